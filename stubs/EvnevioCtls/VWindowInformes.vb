' Stand-in for EvnevioCtls' VWindowInformes: the window of a report's filters, with a record bar and a lower bar of its frame.
Imports System.Windows.Media

Namespace EvnevioCtls
    Public Class VWindowInformes
        Inherits VWindow

        ''' <summary>The controls of the frame that code sets.</summary>
        Public Class FrameControlsSet
            ''' <summary>The icon of the frame's menu button (lMostrarMenu: the menu opens when it is clicked); the stand-in draws no frame.</summary>
            Public Sub SetMenuIcon(oIcono As ImageSource, lMostrarMenu As Boolean)
            End Sub
        End Class

        Public Sub New()
            Ctls = New VWindowFicha.FichaControls(Me)
        End Sub

        Public ReadOnly Property Ctls As VWindowFicha.FichaControls
        Public ReadOnly Property FrameControls As New FrameControlsSet
    End Class
End Namespace
