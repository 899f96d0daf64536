' Stand-in for EvnevioCtls' VC_Configuracion: the library's settings the program adjusts (windows' zoom and background).
Imports System.Windows.Media

Namespace EvnevioCtls
    Public NotInheritable Class VC_Configuracion
        Private Sub New()
        End Sub

        ''' <summary>The settings of the windows.</summary>
        Public Class WindowsSettings
            ''' <summary>The zoom of the windows' content (1: none).</summary>
            Public Property ZoomFactor As Double = 1
            ''' <summary>The zoom of the frames (title bar, borders).</summary>
            Public Property FrameZoomFactor As Double = 1
            ''' <summary>The background of the windows' content (Nothing: the window's own).</summary>
            Public Property DefaultBackground As Brush
        End Class

        Public Shared ReadOnly Property Windows As New WindowsSettings
    End Class
End Namespace
