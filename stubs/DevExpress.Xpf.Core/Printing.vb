' Stand-in for DevExpress 19.1's WPF printing (DevExpress.Xpf.Printing): the document preview control, which shows nothing here.
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/printing", "DevExpress.Xpf.Printing")>

Namespace DevExpress.Xpf.Printing
    ''' <summary>Previews a report or document (DocumentSource) with its command bar; here it only keeps the settings.</summary>
    Public Class DocumentPreviewControl
        Inherits DevExpress.Xpf.DocumentViewer.DocumentViewerControl
    End Class
End Namespace
