' Stand-in for DevExpress 19.1's document viewer base (DevExpress.Xpf.DocumentViewer): the viewer's settings, no rendering.
Imports System.Windows.Controls

Namespace DevExpress.Xpf.DocumentViewer
    Public Enum ZoomMode
        Custom
        ActualSize
        PageWidth
        FitToWidth
        WholePage
    End Enum

    Public Enum CommandBarStyle
        None
        Bars
        Ribbon
    End Enum

    ''' <summary>Shows a document (DocumentSource: a file path, a stream...) with a command bar; here it only keeps the settings.</summary>
    Public Class DocumentViewerControl
        Inherits Control

        Public Property DocumentSource As Object
        Public Property ZoomMode As ZoomMode = ZoomMode.ActualSize
        ''' <summary>The zoom used when ZoomMode is Custom: 1 is 100%.</summary>
        Public Property ZoomFactor As Double = 1
        Public Property CommandBarStyle As CommandBarStyle = CommandBarStyle.Ribbon
    End Class
End Namespace
