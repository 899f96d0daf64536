' Base window for the tablet screens, which opens maximized with no caption, icon or taskbar
' entry, and snaps back to maximized after any state change. Unless AllowMove is set, it shows an
' FrmAbriendo form from initialization until its first content render. Wait disables the window
' and blocks inside a nested dispatcher frame until EndWait ends that frame, and any activation
' during that time is passed on to the window given to Wait.
Imports System.Windows
Imports System.Windows.Threading

Public Class ThemedWindow
	Inherits DevExpress.Xpf.Core.DXWindow

	''' <summary>
	''' Non-null only while Wait is blocked inside Dispatcher.PushFrame; a second Wait during that
	''' time returns False at once.
	''' </summary>
	Private oDispatcherFrame As DispatcherFrame
	Private lWindowDispatcherWaiting As Boolean
	Public Property AllowMove As Boolean = False
	Private oFrmAbriendo As FrmAbriendo

	Public Sub New()
		MyBase.New

		FontSize = 24
		ShowIcon = False
		ShowTitle = False
		ShowInTaskbar = False
		Icon = EvnevioCtls.StockImages.GetImageSource(EvnevioCtls.StockImages.Logos.EVNEVIO)
		ResizeMode = System.Windows.ResizeMode.NoResize
		WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
		WindowState = System.Windows.WindowState.Maximized
		WindowStyle = System.Windows.WindowStyle.SingleBorderWindow

	End Sub

	''' <summary>
	''' Runs on Loaded, after the template is applied, so the DXWindow caption separator part can be
	''' found by name and collapsed.
	''' </summary>
	Protected Overridable Sub Cargando() Handles MyBase.Loaded
		Dim UIElement = DevExpress.Xpf.Core.Native.LayoutHelper.FindElementByName(Me, DevExpress.Xpf.Core.DXWindow.OtherParts.CaptionSeparator.ToString())
		UIElement.SetValue(System.Windows.UIElement.VisibilityProperty, System.Windows.Visibility.Collapsed)

	End Sub

	''' <summary>
	''' Runs on Initialized, so AllowMove must already be True by then for the FrmAbriendo form to
	''' be skipped.
	''' </summary>
	Protected Overridable Sub OnLoaded() Handles MyBase.Initialized
		If AllowMove = False Then Call MostrarAbriendo()
	End Sub

	Private oWndActivated As Window

	Private Sub MostrarAbriendo()

		oFrmAbriendo = New FrmAbriendo
		oFrmAbriendo.Show()
		Call EvnevioCtls.Aplicacion.DoEvents(DispatcherPriority.Background)

	End Sub

	''' <summary>
	''' oWnd becomes the redirect target that OnActivated activates while the wait lasts.
	''' </summary>
	Public Function Wait(oWnd As Window) As Boolean

		oWndActivated = oWnd
		Return Wait()

	End Function

	Private Function Wait() As Boolean

		IsEnabled = False

		If oDispatcherFrame IsNot Nothing Then Return False

		lWindowDispatcherWaiting = True
		oDispatcherFrame = New DispatcherFrame(True)
		' Blocks here while still pumping messages, until EndWait sets Continue to False; the
		' frame is then cleared so a later Wait can run.
		Dispatcher.PushFrame(oDispatcherFrame)
		oDispatcherFrame = Nothing

		Return True

	End Function

	''' <summary>
	''' Returns False when no Wait is in progress; otherwise it releases the nested frame,
	''' re-enables the window and drops the redirect target.
	''' </summary>
	Public Function EndWait() As Boolean
		If oDispatcherFrame Is Nothing Then Return False
		lWindowDispatcherWaiting = False
		oDispatcherFrame.Continue = False
		oWndActivated = Nothing
		IsEnabled = True
		Return True
	End Function

	Protected Overrides Sub OnActivated(e As EventArgs)
		MyBase.OnActivated(e)
		' Redirect only while a Wait is active, that is, while the window is disabled and has a
		' target.
		If IsEnabled = True OrElse oWndActivated Is Nothing Then Exit Sub
		' Deferred with BeginInvoke so the target is activated after this activation has finished.
		Me.Dispatcher.BeginInvoke(New Action(AddressOf RedirectWindow), DispatcherPriority.Normal)
	End Sub

	Private Sub RedirectWindow()
		If oWndActivated IsNot Nothing Then oWndActivated.Activate()
	End Sub

	Private lRendered As Boolean
	Protected Overrides Sub OnContentRendered(e As EventArgs)
		MyBase.OnContentRendered(e)
		If lRendered = False Then
			' Closes the FrmAbriendo form on its own dispatcher after the first render; lRendered
			' stops later renders from repeating this.
			If oFrmAbriendo IsNot Nothing AndAlso lRendered = False Then Call oFrmAbriendo.Dispatcher.BeginInvoke(Sub() oFrmAbriendo.Close())
			lRendered = True
		End If
	End Sub


	Protected Overrides Sub OnStateChanged(e As EventArgs)
		MyBase.OnStateChanged(e)
		' Any change, such as minimizing, is undone by re-maximizing once the change has
		' completed.
		Dispatcher.BeginInvoke(Sub() WindowState = System.Windows.WindowState.Maximized)
	End Sub

End Class
