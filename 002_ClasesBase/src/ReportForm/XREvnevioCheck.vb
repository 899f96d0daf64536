' Provides a report check box that, outside printing, shows its Text as a bracketed placeholder
' naming the data member bound to Text, and shows the real text while the report prints.
' OnBeforePrint sets lPrinting and OnAfterPrint clears it, so the Text getter depends on that pair
' running around each print pass. XREvnevioCheckDesigner replaces the standard smart-tag panel
' with XREvnevioCheckActionList and makes its binding helpers public. The action list uses those
' helpers to read and write the Text and CheckState bindings.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.Data.Browsing.Design
Imports DevExpress.Utils
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraReports.UI
Imports EvnevioCtls

Namespace ReportForm
<DefaultBindableProperty("Text"), ToolboxItem(True), ToolboxBitmap(GetType(XRCheckBox)), XRDesigner("ClasesBase.ReportForm.XREvnevioCheckDesigner")> Public Class XREvnevioCheck
    Inherits XRCheckBox

    ''' <summary>
    ''' True only between OnBeforePrint and OnAfterPrint. While it is set, the Text getter returns
    ''' the stored text instead of the binding placeholder.
    ''' </summary>
    Dim lPrinting As Boolean

    Public Sub New()
        lPrinting = False
    End Sub

    Protected Overrides ReadOnly Property DefaultHeight As Integer
        Get
            Return 20
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultWidth As Integer
        Get
            Return 120
        End Get
    End Property

    ''' <summary>
    ''' Outside printing, the first binding whose PropertyName is "Text" decides the result. With no
    ''' such binding, the stored text is returned.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), Category("Format"), Bindable(True)> Public Overrides Property Text As String
        Get
            If lPrinting Then
                Return MyBase.Text
            End If

            For Each oB As XRBinding In DataBindings

                If oB.PropertyName = "Text" Then

                    'Obtenemos el nombre del atributo enlazado
                    Dim atrName As String = ""
                    ' Each segment yielded by Reversed gets a leading dot, and Substring(1)
                    ' removes the first dot. For example, segments "Nombre" and "Cliente" build
                    ' ".Nombre.Cliente", which returns "[Nombre.Cliente]".
                    For Each sAtr As String In DirectCast(oB.DataMember.Split("."c), System.Collections.IEnumerable).Reversed
                        atrName &= "." & sAtr
                    Next
                    Return "[" & atrName.Substring(1) & "]"
                End If
            Next
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is set before the base call, so anything the base before-print handling reads from
    ''' Text already gets the real value.
    ''' </summary>
    Protected Overrides Sub OnBeforePrint(ByVal e As PrintEventArgs)
        lPrinting = True
        MyBase.OnBeforePrint(e)
    End Sub

    Protected Overrides Sub OnAfterPrint(ByVal e As EventArgs)
        ' Clearing the flag makes the designer show the binding placeholder again after rendering.
        lPrinting = False
    End Sub

End Class

Public Class XREvnevioCheckDesigner
    Inherits XRCheckBoxDesigner

    ''' <summary>
    ''' Adds the custom action list, which supplies the smart-tag items in GetSortedActionItems.
    ''' </summary>
    Protected Overrides Sub RegisterActionLists(ByVal list As DesignerActionListCollection)
        list.Add(New XREvnevioCheckActionList(Me))
    End Sub
    ''' <summary>
    ''' Public pass-through so XREvnevioCheckActionList can read a binding by property name.
    ''' </summary>
    Public Function GetDesignBindingInternal(ByVal propName As String) As DesignBinding
        Return GetDesignBinding(propName)
    End Function

    Public Sub SetBindingInternal(ByVal propName As String, ByVal value As DesignBinding)
        SetBinding(propName, value)
    End Sub
End Class

''' <summary>
''' Smart-tag panel for XREvnevioCheck: text, checked state and a binding for each.
''' </summary>
Public Class XREvnevioCheckActionList
    Inherits XRCheckBoxDesignerActionList

    Public Sub New(ByVal designer As XRCheckBoxDesigner)
        MyBase.New(designer)
    End Sub

    ReadOnly Property Check() As XREvnevioCheck
        Get
            Return DirectCast(Me.Component, XREvnevioCheck)
        End Get
    End Property

    Public ReadOnly Property CheckDesigner As XREvnevioCheckDesigner
        Get
            ' TryCast gives Nothing when the designer is of another type. TextBinding and
            ' CheckStateBinding rely on this value not being Nothing.
            Return TryCast(Me.ControlDesigner, XREvnevioCheckDesigner)
        End Get
    End Property

    Public Shadows Property Text As String
        Get
            Return Check.Text
        End Get
        Set(value As String)
            Check.Text = value

        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Shadows Property TextBinding As DesignBinding
        Get
            Return CheckDesigner.GetDesignBindingInternal("Text")
        End Get
        Set(ByVal value As DesignBinding)
            CheckDesigner.SetBindingInternal("Text", value)
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Property CheckStateBinding As DesignBinding
        Get
            Return CheckDesigner.GetDesignBindingInternal("CheckState")
        End Get
        Set(ByVal value As DesignBinding)
            CheckDesigner.SetBindingInternal("CheckState", value)
        End Set
    End Property

    ''' <summary>
    ''' The arguments are member name, display name, category and description. The category groups
    ''' the items into "Contenido" and "Valor". No CheckState property is declared in this class, so
    ''' that item is resolved on the inherited action list.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        ' With no designer, the panel is shown empty.
        If designer Is Nothing Then
            Return items
        End If

        items.Add(New DesignerActionPropertyItem("Text", "Texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("TextBinding", "Enlace al texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("CheckState", "Valor", "Valor", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("CheckStateBinding", "Enlace al valor", "Valor", "Texto") With {.AllowAssociate = True})

        Return items
    End Function

End Class
End Namespace
