' A PDF viewer set up for reading: page-width zoom, a ribbon command bar, and the outline,
' attachment and thumbnail panels hidden. After initialization it installs its own command
' provider, which removes the open-from-web and close ribbon items.
Option Explicit On
Option Strict On

Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.PdfViewer

Public Class DVSimplePDFViewer
    Inherits DevExpress.Xpf.PdfViewer.PdfViewerControl

    Public Sub New()
        MyBase.New()

        Dim bFinLlamada As Boolean
        bFinLlamada = False

        ZoomMode = DevExpress.Xpf.DocumentViewer.ZoomMode.PageWidth
        CommandBarStyle = DevExpress.Xpf.DocumentViewer.CommandBarStyle.Ribbon
        IsTabStop = False

        DevExpress.Xpf.Ribbon.RibbonControl.SetAllowAddingToToolbar(Me, False)
        OutlinesViewerSettings = New DevExpress.Xpf.PdfViewer.PdfOutlinesViewerSettings With {.HideOutlinesViewer = True}
        AttachmentsViewerSettings = New DevExpress.Xpf.PdfViewer.PdfAttachmentsViewerSettings With {.HideAttachmentsViewer = True}
        ThumbnailsViewerSettings = New DevExpress.Xpf.PdfViewer.PdfThumbnailsViewerSettings With {.HideThumbnailsViewer = True}
    End Sub

    Protected Overrides Sub OnInitialized(e As System.EventArgs)
        ' Initialized is raised after markup properties are applied, so the provider set below
        ' replaces any CommandProvider given in XAML.
        MyBase.OnInitialized(e)

        Dim oProveedor As New PdfCommandProvider

        'Eliminamos los botones que no nos interesan
        oProveedor.Actions.Add(New RemoveBarItemAndLinkAction With {.ItemName = "bOpenFromWeb"})
        oProveedor.Actions.Add(New RemoveBarItemAndLinkAction With {.ItemName = "bClose"})

        CommandProvider = oProveedor
    End Sub
End Class
