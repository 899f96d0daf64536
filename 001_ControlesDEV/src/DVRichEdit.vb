' A read-only DevExpress rich-text editor set up for display: Arial 10, no border, no rulers, and
' no create, open or print commands. Its RtfText dependency property binds two-way by default and
' works with OnRtfTextChanged through the lGetting flag. Reading the property copies the editor's
' current RTF into it, and any other change to the property is written into the base editor.
Option Explicit On
Option Strict On

Imports System.Windows
Imports DevExpress.XtraRichEdit
Imports EvnevioCtls


Public Class DVRichEdit
    Inherits DevExpress.Xpf.RichEdit.RichEditControl

    Public Shared ReadOnly RtfTextProperty As DependencyProperty =
                           DependencyProperty.Register("RtfText",
                            GetType(String),
                            GetType(DVRichEdit),
                            New FrameworkPropertyMetadata(String.Empty,
                                            FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                            AddressOf OnRtfTextChanged))

    ''' <summary>
    ''' True only while the RtfText getter copies the base RTF into the dependency property, so
    ''' OnRtfTextChanged does not write that same text back into the editor.
    ''' </summary>
    Private lGetting As Boolean

    ''' <summary>
    ''' Runs once, before the first instance is built, so the legacy layout engine is on for every
    ''' editor.
    ''' </summary>
    Shared Sub New()
        RichEditControlCompatibility.EnableLegacyLayoutEngine = True
    End Sub

    Public Sub New()
        MyBase.New()
        ActiveViewType = RichEditViewType.Simple
        Unit = DevExpress.Office.DocumentUnit.Centimeter
        ShowBorder = False
        Me.ReadOnly = True

        FontFamily = New System.Windows.Media.FontFamily("Arial")
        FontSize = 10

        Options.Behavior.CreateNew = DocumentCapability.Disabled
        Options.Behavior.Open = DocumentCapability.Disabled
        Options.Behavior.Printing = DocumentCapability.Disabled
    End Sub

    ''' <summary>
    ''' Runs after each document load, so every new document gets the Arial 10 defaults and hidden
    ''' rulers; when Aplicacion.IsInmediate is true nothing is changed.
    ''' </summary>
    Protected Overrides Sub OnDocumentLoaded(sender As Object, e As EventArgs)
        If Aplicacion.IsInmediate Then Exit Sub
        Document.DefaultCharacterProperties.FontName = "Arial"
        Document.DefaultCharacterProperties.FontSize = 10.0F

        Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden
        Options.VerticalRuler.Visibility = RichEditRulerVisibility.Hidden
    End Sub

    ''' <summary>
    ''' Keyboard focus goes to the KeyCodeConverter element rather than to the control itself.
    ''' </summary>
    Public Overloads Sub Focus()
        CType(KeyCodeConverter, UIElement).Focus()
    End Sub

    Private Shared Sub OnRtfTextChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim oControl As DVRichEdit
        oControl = CType(d, DVRichEdit)

        If oControl.lGetting Then Exit Sub

        CType(d, DevExpress.Xpf.RichEdit.RichEditControl).RtfText = CStr(e.NewValue)
    End Sub

    Public Overloads Property RtfText As String
        Get
            Me.lGetting = True
            SetValue(RtfTextProperty, MyBase.RtfText)
            Me.lGetting = False
            Return TryCast(GetValue(RtfTextProperty), String)
        End Get
        Set(value As String)
            SetValue(RtfTextProperty, value)
        End Set
    End Property

    Public Shared Function EscapeStringAsRTF(ByVal cTxt As String) As String
        Dim nSize As Integer = CInt(cTxt.Length * 1.2)
        Dim txtFormateado As New System.Text.StringBuilder(nSize)

        For i = 1 To cTxt.Length

            ' Convert from Unicode---break into 7 bits and 16 bits
            Dim codePoint As UInt32 = CType(AscW(cTxt(i - 1)), UInt32)
            If (codePoint < 32) OrElse (codePoint > 127) Then
                If codePoint <= 255 Then
                    txtFormateado.Append("\'" + codePoint.ToString("x2"))
                Else
                    Dim n As Short = CType((If(codePoint > Short.MaxValue, -CLng((codePoint Xor UInt16.MaxValue) + 1), CLng(codePoint))), Short)
                    txtFormateado.Append("\u" + n.ToString() + "?")
                End If
            Else
                Select Case codePoint
                    Case AscW("\"c) : txtFormateado.Append("\\")
                    Case AscW("{"c) : txtFormateado.Append("\{")
                    Case AscW("}"c) : txtFormateado.Append("\}")
                    Case Else : txtFormateado.Append(cTxt(i - 1))
                End Select
            End If

        Next

        Return txtFormateado.ToString()
    End Function


End Class
