' Prints rich text and, when TextoTam is positive, rewrites the RTF just before printing so every
' character has that font size. The designer registers an action list and makes the base binding
' getter and setter callable. The action list reads and writes TextoTam on the component being
' designed and offers it in the smart tag next to the RTF binding.
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports DevExpress.Data.Browsing.Design
Imports EvnevioCtls

Namespace ReportForm

<DefaultBindableProperty("Rtf")>
<ToolboxItem(True)>
<ToolboxBitmap(GetType(XRRichText))>
<XRDesigner("ClasesBase.ReportForm.XREvnevioRichTextDesigner")>
Public Class XREvnevioRichText
    Inherits XRRichText


    ''' <summary>
    ''' Zero or negative leaves the sizes stored in the RTF unchanged.
    ''' </summary>
    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    Public Property TextoTam As Single


    ''' <summary>
    ''' Para Adecuar MEJOR EL CONTENIDO VERIADNO
    ''' </summary>
    Protected Overrides Sub OnBeforePrint(e As Drawing.Printing.PrintEventArgs)

        MyBase.OnBeforePrint(e)

        ' Runs only with content and a positive size, e.g. TextoTam 10 turns every run to size 10,
        ' whatever its original size.
        If Empty.IsNotEmpty(Rtf) AndAlso TextoTam > 0 Then

            ' A RichEditControl is created only to parse and re-serialize the RTF, and it is
            ' disposed once the text is read back.
            Dim edt As New DevExpress.Xpf.RichEdit.RichEditControl With {.RtfText = Rtf}
            Dim doc = edt.Document
            Dim range = doc.Range

            ' The range covers the whole document, and the change applies only after
            ' EndUpdateCharacters.
            Dim newCharacterProperties = doc.BeginUpdateCharacters(range)
            newCharacterProperties.FontSize = TextoTam
            doc.EndUpdateCharacters(newCharacterProperties)

            ' Rtf itself is overwritten, so later prints start from text that is already resized.
            Rtf = edt.RtfText
            edt.Dispose()

        End If

    End Sub

End Class


Public Class XREvnevioRichTextDesigner
    Inherits XRRichTextDesigner

    Protected Overrides Sub RegisterActionLists(list As DesignerActionListCollection)
        list.Add(New XREvnevioRichTextActionList(Me))
    End Sub


    Function GetDesignBindingInternal(ByVal propName As String) As DesignBinding

        Return MyBase.GetDesignBinding(propName)

    End Function

    Sub SetBindingInternal(ByVal propName As String, ByVal value As DesignBinding)

        MyBase.SetBinding(propName, value)

    End Sub

End Class


Public Class XREvnevioRichTextActionList
    Inherits XRRichTextBoxBaseDesignerActionList1


    Sub New(ByVal designer As XRTextControlDesigner)
        MyBase.New(designer)
    End Sub

    Public ReadOnly Property RichText() As XREvnevioRichText

        Get
            ' CType throws if the component is not this control type.
            Return CType(Me.Component, XREvnevioRichText)
        End Get

    End Property

    Public ReadOnly Property RichTextDesigner() As XREvnevioRichTextDesigner

        Get
            ' Yields Nothing when the designer is a different type.
            Return TryCast(ControlDesigner, XREvnevioRichTextDesigner)
        End Get

    End Property

    ''' <summary>
    ''' Makes the property grid reload after the size changes.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    Public Property TextoTam As Single

        Get
            Return RichText.TextoTam
        End Get

        Set(ByVal value As Single)
            RichText.TextoTam = value
        End Set

    End Property


    'Función para incrustar las propiedades en la interfaz del diseñador
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection

        Dim actionList As New DesignerActionItemCollection

        ' Without a designer the list is empty and the smart tag shows no items.
        If designer IsNot Nothing Then

            '1ª propiedad Seleccionador de DATABINDING
            actionList.Add(New DesignerActionPropertyItem(
                                "RtfBinding",
                                "Rtf Data Binding", ""))

            actionList.Add(New DesignerActionPropertyItem(
                                   "TextoTam",
                                   "Forzar tamaño texto", ""))


        End If

        Return actionList

    End Function

End Class

End Namespace
