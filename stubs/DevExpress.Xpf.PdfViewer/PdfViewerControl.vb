' Stand-in for DevExpress 19.1's PDF viewer control: a plain WPF control, no rendering.
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.DocumentViewer
Imports DevExpress.Xpf.Ribbon

Namespace DevExpress.Xpf.PdfViewer
    Public Class PdfOutlinesViewerSettings
        Public Property HideOutlinesViewer As Boolean
    End Class

    Public Class PdfAttachmentsViewerSettings
        Public Property HideAttachmentsViewer As Boolean
    End Class

    Public Class PdfThumbnailsViewerSettings
        Public Property HideThumbnailsViewer As Boolean
    End Class

    ''' <summary>The viewer's commands; Actions change its command bar (RemoveBarItemAndLinkAction takes a button out by name).</summary>
    Public Class PdfCommandProvider
        Public ReadOnly Property Actions As New BarManagerActionCollection
    End Class

    ''' <summary>Shows the PDF file or stream of DocumentSource, with its commands on a ribbon (its logical child).</summary>
    Public Class PdfViewerControl
        Inherits DocumentViewerControl

        Private ReadOnly oRibbon As New RibbonControl

        Public Sub New()
            AddLogicalChild(oRibbon)
        End Sub

        Protected Overrides ReadOnly Property LogicalChildren As IEnumerator
            Get
                Return New Object() {oRibbon}.GetEnumerator()
            End Get
        End Property

        Public Property CommandProvider As New PdfCommandProvider
        Public Property OutlinesViewerSettings As New PdfOutlinesViewerSettings
        Public Property AttachmentsViewerSettings As New PdfAttachmentsViewerSettings
        Public Property ThumbnailsViewerSettings As New PdfThumbnailsViewerSettings
    End Class
End Namespace
