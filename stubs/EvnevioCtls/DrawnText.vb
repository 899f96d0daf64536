' Stand-in for EvnevioCtls' DrawnText: what text drawn in code (FormattedText) needs of the screen.
Imports System.Windows
Imports System.Windows.Media

Namespace EvnevioCtls
    Public NotInheritable Class DrawnText
        Private Sub New()
        End Sub

        ''' <summary>The screen's pixels per device-independent unit (1 at 96 dpi): the main window's, else 1.</summary>
        Public Shared ReadOnly Property PixelsPerDip As Double
            Get
                Dim oVentana = Application.Current?.MainWindow
                If oVentana Is Nothing OrElse PresentationSource.FromVisual(oVentana) Is Nothing Then Return 1.0
                Return VisualTreeHelper.GetDpi(oVentana).PixelsPerDip
            End Get
        End Property
    End Class
End Namespace
