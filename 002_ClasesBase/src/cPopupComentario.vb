' Shows a read-only rich-text balloon next to a control, displaying TextContent in the chosen
' Format under the Title header. Run builds the content with DefineContent, attaches the Opened,
' Closed and PreviewKeyDown handlers, and shows the balloon. The balloon starts transparent and is
' made visible once it has opened; Escape closes it, and closing disposes the editor and detaches
' the handlers. Format, TextContent and Title are read only while Run builds the balloon, so they
' must be set before calling it.
Imports System.Windows

Public Class cPopupComentario

    ''' <summary>
    ''' These fields hold the balloon and editor of the latest Run call, so the event handlers can
    ''' reach them.
    ''' </summary>
    Dim oBalloon As EvnevioCtls.VCballoon
    Dim oRichEdit As DevExpress.Xpf.RichEdit.RichEditControl

    Public Property Format As ControlesDEV.RichTextEditorWindow.eTextFormat
    Public Property TextContent As String
    Public Property Title As String

    Public Sub Run(oRelativeControl As EvnevioCtls.IEvnevioCtls)
        ' Opacity starts at 0 so the balloon stays invisible until oBalloon_Opened raises it.
        oBalloon = New EvnevioCtls.VCballoon With {
            .Opacity = 0,
            .Content = DefineContent(),
            .Icon = EvnevioCtls.StockImages.GetImageSource(EvnevioCtls.StockImages.Ficha.Informacion),
            .Header = Title
        }

        Call EvnevioCtls.VC_CommonProps.SetIsMouseRightButtonEnabled(oBalloon, False)

        AddHandler oBalloon.Opened, AddressOf oBalloon_Opened
        AddHandler oBalloon.Closed, AddressOf oBalloon_Closed
        AddHandler oBalloon.PreviewKeyDown, AddressOf oBalloon_PreviewKeyDown

        Dim oProperties As New EvnevioCtls.VCballoon.Properties()
        oBalloon.Show(oRelativeControl, oProperties)
    End Sub
    Private Sub oBalloon_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Escape Then oBalloon.ClosePopup(False)
    End Sub
    Private Sub oBalloon_Opened(sender As Object, e As RoutedEventArgs)
        ' The handler detaches itself on the first Opened, so the opacity change is queued only
        ' once per Run.
        RemoveHandler oBalloon.Opened, AddressOf oBalloon_Opened
        ' Queuing at Background priority delays visibility until higher-priority dispatcher work,
        ' such as layout and rendering, has run.
        oBalloon.BeginInvoke(Sub()
                                 oBalloon.Opacity = 1
                             End Sub, System.Windows.Threading.DispatcherPriority.Background)
    End Sub
    Private Sub oBalloon_Closed(sender As Object, e As RoutedEventArgs)
        ' The editor is created anew on each Run, so it is disposed whenever its balloon closes.
        oRichEdit.Dispose()

        RemoveHandler oBalloon.Closed, AddressOf oBalloon_Closed
        RemoveHandler oBalloon.PreviewKeyDown, AddressOf oBalloon_PreviewKeyDown
    End Sub
    Private Function DefineContent() As UIElement
        oRichEdit = New DevExpress.Xpf.RichEdit.RichEditControl With {
            .ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple,
            .Background = System.Windows.Media.Brushes.White,
            .HorizontalScrollBarVisibility = Visibility.Hidden,
            .VerticalScrollBarVisibility = Visibility.Visible,
            .ShowBorder = False,
            .ShowCaretInReadOnly = False,
            .ReadOnly = True
        }

        With oRichEdit.Options
            .HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
            .VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        End With

        ' A format outside these five cases leaves the editor empty.
        Select Case Me.Format
            Case ControlesDEV.RichTextEditorWindow.eTextFormat.TextoPlano
                oRichEdit.Text = TextContent
            Case ControlesDEV.RichTextEditorWindow.eTextFormat.Rtf
                oRichEdit.RtfText = TextContent
            Case ControlesDEV.RichTextEditorWindow.eTextFormat.Html
                oRichEdit.HtmlText = TextContent
            Case ControlesDEV.RichTextEditorWindow.eTextFormat.Mht
                oRichEdit.MhtText = TextContent
            Case ControlesDEV.RichTextEditorWindow.eTextFormat.WordML
                oRichEdit.WordMLText = TextContent
        End Select

        ' The editor is placed in a 700-wide panel with the row setting "325", and its vertical
        ' scrollbar is always shown for longer text.
        Dim oGridPanel As New EvnevioCtls.VCgridPanel With {
            .Rows = "325",
            .Width = 700
        }
        oGridPanel.Children.Add(oRichEdit)

        Return oGridPanel
    End Function
End Class
