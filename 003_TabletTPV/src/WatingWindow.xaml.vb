' A waiting splash window that, when told to close, plays the fade-out storyboard from its
' resources and closes itself once that animation completes; progress calls do nothing.
Imports DevExpress.Xpf.Core
Imports System.Windows.Media.Animation

Public Class WatingWindow
    Implements ISplashScreen
#Region "ISplashScreen Implementation"
    Public Sub CloseSplashScreen() Implements ISplashScreen.CloseSplashScreen
        ' Only starts the animation; the Completed handler attached in the constructor does the
        ' actual closing.
        board.Begin(Me)
    End Sub
    ''' <summary>The fade-out the XAML holds in the window's resources under the key "board".</summary>
    Private ReadOnly Property board As Storyboard
        Get
            Return CType(Resources("board"), Storyboard)
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, which loads the resources holding the storyboard.
        AddHandler board.Completed, New EventHandler(AddressOf OnAnimationCompleted)
    End Sub

    Private Sub OnAnimationCompleted(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler board.Completed, New EventHandler(AddressOf OnAnimationCompleted)
        Me.Close()
    End Sub

    Public Sub SetProgressState(ByVal isIndeterminate As Boolean) Implements ISplashScreen.SetProgressState
    End Sub
    Public Sub Progress(ByVal value As Double) Implements ISplashScreen.Progress
    End Sub
#End Region
End Class
