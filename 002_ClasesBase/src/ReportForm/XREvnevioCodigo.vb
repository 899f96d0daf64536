' Provides a barcode report control whose Tipo chooses the symbology at print time. OnBeforePrint
' saves the current symbology and text, then swaps in a generator and, for some types, drops the
' last character of Text. OnAfterPrint puts both back, so the designer keeps the values the user
' entered. For the two EAN-13 add-on types, CreateBrick builds a panel holding two barcode bricks,
' and PutStateToBrick splits the text and space between them; both methods depend on the same
' child order. The designer and action list expose Tipo, text, orientation, bar width and bindings
' in the smart-tag panel.
Imports System.Design
Imports System.Drawing
Imports System.Drawing.Printing

Imports DevExpress.Data.Browsing.Design
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Localization
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.BrickExporters
Imports System.Resources
Imports System.CodeDom.Compiler
Imports System.ComponentModel.Design
Imports System.Drawing.Imaging

Imports System.ComponentModel
Imports DevExpress.XtraReports.Design
Imports System.Windows
Imports EvnevioCtls

Namespace ReportForm
<DefaultBindablePropertyAttribute("Text"), ToolboxItem(True), ToolboxBitmap(GetType(XREvnevioCodigo)), DXDisplayNameIgnore(), XRDesignerAttribute("ClasesBase.ReportForm.XREvnevioCodigoDesigner")>
Public Class XREvnevioCodigo
    Inherits XRBarCode

    ''' <summary>
    ''' oSymbology and oText hold the values saved in OnBeforePrint so that OnAfterPrint can restore
    ''' them.
    ''' </summary>
    Dim oSymbology As DevExpress.XtraPrinting.BarCode.BarCodeGeneratorBase
    ''' <summary>
    ''' When set, OnAfterPrint removes it from the band and clears it.
    ''' </summary>
    Dim oXrSuplement As XRBarCode
    Dim oText As String

    Public Sub New()
        Tipo = eGestionBarras.NoHacerNada
    End Sub

    Protected Overrides ReadOnly Property DefaultHeight As Integer
        Get
            Return 60
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultWidth As Integer
        Get
            Return 200
        End Get
    End Property

    ''' <summary>
    ''' Serialized with the report and bindable. It defaults to NoHacerNada, which the constructor
    ''' also assigns.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DisplayName("Tipo"), bindable(True), SRCategory(ReportStringId.CatAppearance), XtraSerializableProperty(), DefaultValue(eGestionBarras.NoHacerNada)> _
    Public Property Tipo() As eGestionBarras


    ''' <summary>
    ''' The add-on types return a PanelBrick whose child 0 is the base barcode and child 1 is an
    ''' empty BarCodeBrick for the supplement. PutStateToBrick reads the children by these indexes.
    ''' Every other type returns the base brick unchanged.
    ''' </summary>
    Protected Overrides Function CreateBrick(ByVal childrenBricks As VisualBrick()) As VisualBrick
        Dim brick As VisualBrick = Nothing
        Select Case Tipo
            Case eGestionBarras.ForzarEAN13yADD2, eGestionBarras.ForzarEAN13yADD5
                brick = New PanelBrick
                brick.Bricks.Add(MyBase.CreateBrick(childrenBricks))

                Dim brickAdd As New BarCodeBrick
                brick.Bricks.Add(brickAdd)

            Case Else
                brick = (MyBase.CreateBrick(childrenBricks))
        End Select

        Return (brick)
    End Function

  Protected Overrides Sub PutStateToBrick(ByVal brick As VisualBrick, ByVal ps As PrintingSystemBase)
    Select Case Tipo
      Case eGestionBarras.ForzarEAN13yADD2, eGestionBarras.ForzarEAN13yADD5
        ' The panel itself draws no border. The child bricks receive the control's state below.
        brick.Sides = BorderSide.None
        Dim brickCodigo As BarCodeBrick = DirectCast(brick.Bricks(0), BarCodeBrick)
        Dim brickAdd As BarCodeBrick = DirectCast(brick.Bricks(1), BarCodeBrick)
        ' Both children take the control's base state first, so the supplement shares its
        ' appearance. Only its generator and text are then replaced.
        MyBase.PutStateToBrick(brickCodigo, ps)
        MyBase.PutStateToBrick(brickAdd, ps)

        If Tipo = eGestionBarras.ForzarEAN13yADD2 Then
          brickAdd.Generator = New DevExpress.XtraPrinting.BarCode.UPCSupplemental2Generator() With {.CalcCheckSum = False} ' ' Change the generator.
        Else
          brickAdd.Generator = New DevExpress.XtraPrinting.BarCode.UPCSupplemental5Generator() With {.CalcCheckSum = False} ' ' Change the generator.
        End If

        ' Only the characters after position 13 go to the supplement. For example, a 15-character
        ' text gives the supplement its last 2 characters. A text of 13 characters or fewer gives
        ' an empty supplement.
        brickAdd.Text = If(Text.Length > 13, Text.Substring(13), "")

        ' The main code's width is Module * 103 + 45, limited by the panel width through
        ' ExtensionMethods.Min. With Module 2 and a 300-wide panel this gives 251.
        brickCodigo.Rect = New RectangleF(0, 0, ExtensionMethods.Min(CSng((brickCodigo.Module * 103) + 45), brick.Rect.Width), brick.Rect.Size.Height)
        ' The supplement starts 20 units before the main code ends and fills the rest of the panel
        ' plus those 20 units. With a 300 panel and a 251 main code, it starts at 231 and is 69
        ' wide.
        brickAdd.Rect = New RectangleF(brickCodigo.Rect.Width - 20, 0, brick.Rect.Width - brickCodigo.Rect.Width + 20, brick.Rect.Size.Height)

      Case Else
        MyBase.PutStateToBrick(brick, ps)

    End Select

  End Sub

    ''' <summary>
    ''' The values are saved before the base call, so OnAfterPrint restores the values the control
    ''' had before this print pass.
    ''' </summary>
    Protected Overrides Sub OnBeforePrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        oSymbology = MyBase.Symbology
        oText = Text
        MyBase.OnBeforePrint(e)
        ' A control whose printing a handler cancelled keeps its symbology and text.
        If e.Cancel Then Exit Sub
        Select Case Tipo
            Case eGestionBarras.NoHacerNada
                ' NoHacerNada still replaces the symbology, with Code39 and no checksum.
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.Code39Generator() With {.CalcCheckSum = False}

            Case eGestionBarras.ForzarEAN13
                If Text <> "" Then
                    ' Drops the last character, so "1234567890128" prints as "123456789012". The
                    ' empty check avoids Substring being called with length -1, which throws.
                    Text = Text.Substring(0, Text.Length - 1)
                End If
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN13Generator() With {.CalcCheckSum = False}

            Case eGestionBarras.ForzarEAN13yADD2
                ' The add-on types keep the full Text here. PutStateToBrick passes only the
                ' characters after position 13 to the supplement.
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN13Generator() With {.CalcCheckSum = False}

            Case eGestionBarras.ForzarEAN13yADD5
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN13Generator() With {.CalcCheckSum = False}

            Case eGestionBarras.ForzarEAN8
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN8Generator() With {.CalcCheckSum = False}


            Case eGestionBarras.EAN13Automatico
                If Text <> "" Then
                    Text = Text.Substring(0, Text.Length - 1)
                End If
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN13Generator() With {.CalcCheckSum = False}

            Case eGestionBarras.GTIN
                ' GTIN uses EAN-128 with automatic character-set selection.
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN128Generator() With {.CalcCheckSum = False, .CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto}

            Case eGestionBarras.ISBN
                If Text <> "" Then
                    Text = Text.Substring(0, Text.Length - 1)
                End If
                MyBase.Symbology = New DevExpress.XtraPrinting.BarCode.EAN13Generator() With {.CalcCheckSum = False}
        End Select

    End Sub

    ''' <summary>
    ''' Restores the pre-print symbology and text.
    ''' </summary>
    Protected Overrides Sub OnAfterPrint(ByVal e As EventArgs)
        ' Undoes the swap from OnBeforePrint, including any shortened Text.
        MyBase.Symbology = oSymbology
        Text = oText
        If oXrSuplement IsNot Nothing Then
            ' The supplement control is removed from its band and the reference cleared, so it is
            ' not removed a second time.
            Me.Band.Controls.Remove(oXrSuplement)
            oXrSuplement = Nothing
        End If
    End Sub
End Class

''' <summary>
''' Exposes the protected binding helpers to XREvnevioCodigoActionList.
''' </summary>
Public Class XREvnevioCodigoDesigner : Inherits XRBarCodeDesigner
    ''' <summary>
    ''' Adds the custom action list, which supplies the smart-tag items in GetSortedActionItems.
    ''' </summary>
    Protected Overrides Sub RegisterActionLists(ByVal list As DesignerActionListCollection)
        list.Add(New XREvnevioCodigoActionList(Me))
    End Sub
    ''' <summary>
    ''' Public pass-throughs that let XREvnevioCodigoActionList read and set bindings by property
    ''' name.
    ''' </summary>
    Public Function GetDesignBindingInternal(ByVal propName As String) As DesignBinding
        Return GetDesignBinding(propName)
    End Function

    Public Sub SetBindingInternal(ByVal propName As String, ByVal value As DesignBinding)
        SetBinding(propName, value)
    End Sub
End Class

''' <summary>
''' Smart-tag panel for XREvnevioCodigo: text, Tipo, orientation, bar width and their bindings.
''' </summary>
Public Class XREvnevioCodigoActionList
    Inherits XRBarCodeDesignerActionList3
    Public Sub New(ByVal designer As XRBarCodeDesigner)
        MyBase.New(designer)
    End Sub


    ReadOnly Property Codigo() As XREvnevioCodigo
        Get
            ' Throws InvalidCastException if the component is not an XREvnevioCodigo.
            Return DirectCast(Me.Component, XREvnevioCodigo)
        End Get
    End Property

    Public ReadOnly Property CodigoDesigner As XREvnevioCodigoDesigner
        Get
            ' TryCast gives Nothing when the designer is of another type. TextBinding and
            ' TipoBinding rely on this value not being Nothing.
            Return TryCast(Me.ControlDesigner, XREvnevioCodigoDesigner)
        End Get
    End Property

    Public Shadows Property Text As String
        Get
            Return Codigo.Text
        End Get
        Set(value As String)
            Codigo.Text = value

        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Shadows Property TextBinding As DesignBinding
        Get
            Return CodigoDesigner.GetDesignBindingInternal("Text")
        End Get
        Set(ByVal value As DesignBinding)
            CodigoDesigner.SetBindingInternal("Text", value)
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the control, so editing Tipo in the panel changes the control directly.
    ''' </summary>
    Property Tipo() As eGestionBarras
        Get
            Return Codigo.Tipo
        End Get
        Set(ByVal value As eGestionBarras)
            Codigo.Tipo = value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    Public Shadows Property TipoBinding As DesignBinding
        Get
            Return CodigoDesigner.GetDesignBindingInternal("Tipo")
        End Get
        Set(ByVal value As DesignBinding)
            CodigoDesigner.SetBindingInternal("Tipo", value)
        End Set
    End Property

    Public Shadows Property BarCodeOrientation As DevExpress.XtraPrinting.BarCode.BarCodeOrientation
        Get
            Return Codigo.BarCodeOrientation
        End Get
        Set(ByVal value As DevExpress.XtraPrinting.BarCode.BarCodeOrientation)
            Codigo.BarCodeOrientation = value
        End Set
    End Property

    ''' <summary>
    ''' The name is bracketed because Module is a Visual Basic keyword. The value is the bar width
    ''' used in the main-code width calculation.
    ''' </summary>
    Public Shadows Property [Module]() As Single
        Get
            Return Codigo.Module
        End Get
        Set(ByVal value As Single)
            Codigo.Module = value
        End Set
    End Property

    Public Shadows Property AutoModule() As Boolean
        Get
            Return Codigo.AutoModule
        End Get
        Set(ByVal value As Boolean)
            Codigo.AutoModule = value
        End Set
    End Property

    ''' <summary>
    ''' The arguments are member name, display name, category and description. AutoShow and ShowText
    ''' have no property in this class, so those items are resolved on the inherited action list.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        ' With no designer, the panel is shown empty.
        If designer Is Nothing Then
            Return items
        End If

        items.Add(New DesignerActionPropertyItem("Text", "Texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("TextBinding", "Enlace al texto", "Contenido", "Texto") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("Tipo", "Tipo", "Tipo de código", "Tipo") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("TipoBinding", "Enlace al tipo", "Tipo de código", "Tipo") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("BarCodeOrientation", "Orientación del código", "Orientación", "Apariencia") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("Module", "Anchura de la barra", "Anchura de la barra", "Module") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("AutoModule", "Anchura barras automática", "Anchura barras automática", "Module") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("AutoShow", "Auto show", "Auto show", "Apariencia") With {.AllowAssociate = True})
        items.Add(New DesignerActionPropertyItem("ShowText", "Mostrar texto", "Mostrar texto", "Apariencia") With {.AllowAssociate = True})

        Return items
    End Function

End Class
End Namespace
