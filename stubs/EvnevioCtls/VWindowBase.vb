' Stand-in for EvnevioCtls' VWindowBase: the base of the maker's windows, a WPF Window with its own run/wait protocol.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading

Namespace EvnevioCtls
    Partial Public Class VWindowBase
        Inherits Window
        Implements IDisposable

        ''' <summary>How a window is asked to close; OnClosing sees it in ClosingEventArgs.CloseMode.</summary>
        Public Enum eCloseModes
            CloseWindow
            Inmediate
            CloseMainApp
            ForceQuitApp
            MinimizeWindows
        End Enum

        ''' <summary>Switches of a window's run.</summary>
        <Flags>
        Public Enum eWindowOptions
            None = 0
            ''' <summary>Run opens the window although another of its class is open (as AllowMultipleInstances).</summary>
            IgnoreCheckRunning = 1
        End Enum

        ''' <summary>How the window takes its size.</summary>
        Public Enum eSizeModes
            Manual
            ''' <summary>The window wraps its content.</summary>
            WrapContent
        End Enum

        Public Class ClosingEventArgs
            Inherits CancelEventArgs

            Public Sub New(nCloseMode As eCloseModes)
                CloseMode = nCloseMode
            End Sub

            Public ReadOnly Property CloseMode As eCloseModes
        End Class

        ''' <summary>Raised once the window has been run and its content is in place (after OnLoadRuntimeContent).</summary>
        Public Shared ReadOnly ReadyEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Ready", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(VWindowBase))
        ''' <summary>Raised when Run first loads the window's content made at run time.</summary>
        Public Shared ReadOnly LoadRuntimeContentEvent As RoutedEvent = EventManager.RegisterRoutedEvent("LoadRuntimeContent", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(VWindowBase))

        Public Custom Event Ready As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(ReadyEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(ReadyEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Custom Event LoadRuntimeContent As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(LoadRuntimeContentEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(LoadRuntimeContentEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Property SizeMode As eSizeModes = eSizeModes.Manual

        ''' <summary>Scale of the window's content (1 = 100%); callers size and place the window with it.</summary>
        Public Property WindowZoom As Double = 1.0
        ''' <summary>Scale of the window's frame (title bar and side panels).</summary>
        Public Property FrameZoom As Double = 1.0
        ''' <summary>Run opens the window although another window of its class is open.</summary>
        Public Property AllowMultipleInstances As Boolean
        Public Property WindowOptions As eWindowOptions
        ''' <summary>Run centres the window on this one.</summary>
        Public Property WindowToBeCenteredOn As Window
        ''' <summary>Told of the closing (it can cancel it) before the window closes.</summary>
        Public Property NotifyVWindowClosed As INotifyVWindowClosed

        Public ReadOnly Property AutoHandlers As VWindowAutoHandlers
        Public ReadOnly Property Advanced As VWindowAdvanced
        Public ReadOnly Property Internals As VWindowInternals
        Public ReadOnly Property PARTS As VWindowParts

        Private lContenidoCargado As Boolean
        Private nCloseMode As eCloseModes = eCloseModes.CloseWindow
        Private ReadOnly stkFrames As New Stack(Of DispatcherFrame)
        Private nLiberacionesPendientes As Integer
        Private ReadOnly lstAlCerrar As New List(Of Action)

        Public Sub New()
            AutoHandlers = New VWindowAutoHandlers
            Advanced = New VWindowAdvanced(Me)
            Internals = New VWindowInternals(Me)
            PARTS = New VWindowParts
            AddHandler Loaded, Sub() OnLoaded()
        End Sub

        ''' <summary>
        ''' Opens the window: unless multiple instances are allowed, an open window of the same class is activated
        ''' instead and Run returns False. Loads the run-time content (once), centres the window on
        ''' WindowToBeCenteredOn, shows it unless Advanced.KeepWindowHiddenFromStart or the caller made it Hidden
        ''' (it shows when its Visibility becomes Visible), and queues OnWindowReady on the dispatcher.
        ''' True when the window is open.
        ''' </summary>
        Public Overridable Function Run() As Boolean
            Dim oAbierta = VentanaAbiertaDeLaMismaClase()
            If oAbierta IsNot Nothing Then
                oAbierta.Activate()
                Return False
            End If
            If Not lContenidoCargado Then
                lContenidoCargado = True
                OnLoadRuntimeContent()
            End If
            If WindowToBeCenteredOn IsNot Nothing Then RepositionWindow(WindowToBeCenteredOn)
            If Not Advanced.KeepWindowHiddenFromStart AndAlso Visibility <> Visibility.Hidden Then MakeWindowVisible()
            Dispatcher.BeginInvoke(DispatcherPriority.Loaded, New Action(AddressOf OnWindowReady))
            Return True
        End Function

        ''' <summary>Shows the window when Run opens it; a window that shows itself later overrides it.</summary>
        Protected Overridable Sub MakeWindowVisible()
            Show()
        End Sub

        ''' <summary>Called when the window has been loaded (laid out for the first time).</summary>
        Protected Overridable Sub OnLoaded()
        End Sub

        ''' <summary>Another open window of this class, when this one may not open beside it.</summary>
        Private Function VentanaAbiertaDeLaMismaClase() As Window
            If AllowMultipleInstances OrElse (WindowOptions And eWindowOptions.IgnoreCheckRunning) <> 0 OrElse Application.Current Is Nothing Then Return Nothing
            For Each oVentana As Window In Application.Current.Windows
                If oVentana IsNot Me AndAlso oVentana.GetType Is Me.GetType AndAlso oVentana.IsVisible Then Return oVentana
            Next
            Return Nothing
        End Function

        ''' <summary>Raises LoadRuntimeContent; windows override it to build the content made in code.</summary>
        Protected Overridable Sub OnLoadRuntimeContent()
            MyBase.RaiseEvent(New RoutedEventArgs(LoadRuntimeContentEvent, Me))
        End Sub

        ''' <summary>Raises Ready; windows override it to finish their set-up once shown.</summary>
        Protected Overridable Sub OnWindowReady()
            MyBase.RaiseEvent(New RoutedEventArgs(ReadyEvent, Me))
        End Sub

        ''' <summary>Runs a nested dispatcher loop until the matching EndWait (at once if EndWait already came).</summary>
        Public Sub Wait()
            If nLiberacionesPendientes > 0 Then
                nLiberacionesPendientes -= 1
                Return
            End If
            Dim oFrame As New DispatcherFrame
            stkFrames.Push(oFrame)
            Dispatcher.PushFrame(oFrame)
        End Sub

        ''' <summary>Ends the innermost Wait, or lets the next Wait return at once when none is running.</summary>
        Public Sub EndWait()
            If stkFrames.Count > 0 Then
                stkFrames.Pop().Continue = False
            Else
                nLiberacionesPendientes += 1
            End If
        End Sub

        ''' <summary>What runs with a window once it has closed.</summary>
        Public Delegate Sub WhenWindowIsClosed(Of T As VWindowBase)(oVentana As T)

        ''' <summary>Calls oAccion with the window once it has closed (in the order registered).</summary>
        Public Sub RunWhenClosed(Of T As VWindowBase)(oAccion As WhenWindowIsClosed(Of T))
            lstAlCerrar.Add(Sub() oAccion(DirectCast(CObj(Me), T)))
        End Sub

        ''' <summary>As above, for a method that takes the window as its own class (AddressOf without a type argument).</summary>
        Public Sub RunWhenClosed(oAccion As WhenWindowIsClosed(Of VWindowBase))
            lstAlCerrar.Add(Sub() oAccion(Me))
        End Sub

        ''' <summary>
        ''' Enables or disables the window (while a child window is in front of it). With lMostrarEncima the
        ''' child window is owned by this one, so it stays above it.
        ''' </summary>
        Public Sub EnabledWindow(lEnabled As Boolean, Optional lShowShadow As Boolean = False, Optional oVentanaHija As Window = Nothing,
                                 Optional lMostrarEncima As Boolean = False, Optional lModal As Boolean = False)
            IsEnabled = lEnabled
            If Not lEnabled AndAlso lMostrarEncima AndAlso oVentanaHija IsNot Nothing AndAlso oVentanaHija IsNot Me Then oVentanaHija.Owner = Me
        End Sub

        ''' <summary>Runs oAccion on the window's dispatcher, after the work already queued at that priority.</summary>
        Public Sub BeginInvoke(oAccion As Action, Optional nPrioridad As DispatcherPriority = DispatcherPriority.Normal)
            Dispatcher.BeginInvoke(nPrioridad, oAccion)
        End Sub

        ''' <summary>Closes the window with a close mode; Inmediate closes now, the others at the given priority.</summary>
        Public Overloads Sub Close(nModo As eCloseModes, Optional nPrioridad As DispatcherPriority = DispatcherPriority.Normal)
            If nModo = eCloseModes.MinimizeWindows Then
                WindowState = WindowState.Minimized
                Return
            End If
            nCloseMode = nModo
            If nModo = eCloseModes.Inmediate Then
                Close()
            Else
                Dispatcher.BeginInvoke(nPrioridad, New Action(AddressOf Close))
            End If
        End Sub

        ''' <summary>Closes the window once the work already queued on its dispatcher is done.</summary>
        Public Sub CloseAsync()
            Close(eCloseModes.CloseWindow)
        End Sub

        ''' <summary>Called while closing, with the close mode; set Cancel to keep the window open.</summary>
        Public Overridable Overloads Sub OnClosing(e As ClosingEventArgs)
        End Sub

        ''' <summary>The window's own OnClosing, then NotifyVWindowClosed, then Window.Closing's handlers.</summary>
        Protected Overrides Sub OnClosing(e As CancelEventArgs)
            Dim oArgs As New ClosingEventArgs(nCloseMode)
            OnClosing(oArgs)
            NotifyVWindowClosed?.Closing(Me, oArgs)
            nCloseMode = eCloseModes.CloseWindow
            e.Cancel = oArgs.Cancel
            MyBase.OnClosing(e)
        End Sub

        ''' <summary>Detaches the AutoHandlers and runs what RunWhenClosed registered.</summary>
        Protected Overrides Sub OnClosed(e As EventArgs)
            AutoHandlers.RemoveAll()
            MyBase.OnClosed(e)
            Dim lstAcciones = lstAlCerrar.ToList
            lstAlCerrar.Clear()
            For Each oAccion In lstAcciones
                oAccion()
            Next
        End Sub

        ''' <summary>Centres the window on oRelativeToWindow, or else on the desktop's work area.</summary>
        Public Overridable Sub RepositionWindow(Optional oRelativeToWindow As Window = Nothing)
            Dim rLimites As Rect = If(oRelativeToWindow IsNot Nothing,
                                      New Rect(oRelativeToWindow.Left, oRelativeToWindow.Top, oRelativeToWindow.ActualWidth, oRelativeToWindow.ActualHeight),
                                      GetDesktopLimits(Me))
            Dim nAncho As Double = If(ActualWidth > 0, ActualWidth, Width)
            Dim nAlto As Double = If(ActualHeight > 0, ActualHeight, Height)
            If Double.IsNaN(nAncho) OrElse Double.IsNaN(nAlto) Then Return
            Internals.SetWindowPos(rLimites.Left + (rLimites.Width - nAncho) / 2, rLimites.Top + (rLimites.Height - nAlto) / 2, -1, -1)
        End Sub

        ''' <summary>The desktop's work area (the screen less the task bar), in device-independent units.</summary>
        Public Shared Function GetDesktopLimits(oWindow As Window) As Rect
            Return SystemParameters.WorkArea
        End Function

        ''' <summary>
        ''' Translates the control's texts into the application's language. The program's texts are written in it
        ''' and there is no other language's catalogue, so they stay as they are.
        ''' </summary>
        Public Sub TraducirCtl(oControl As FrameworkElement)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>Releases the handlers attached through AutoHandlers.</summary>
        Protected Overridable Sub Dispose(lDisposing As Boolean)
            If lDisposing Then AutoHandlers.RemoveAll()
        End Sub
    End Class

    ''' <summary>Direct placement of the window.</summary>
    Public Class VWindowInternals
        Private ReadOnly oWindow As Window

        Public Sub New(oVentana As Window)
            oWindow = oVentana
        End Sub

        ''' <summary>Moves and sizes the window; a value of -1 keeps the current one.</summary>
        Public Sub SetWindowPos(nLeft As Double, nTop As Double, nWidth As Double, nHeight As Double)
            If nLeft <> -1 Then oWindow.Left = nLeft
            If nTop <> -1 Then oWindow.Top = nTop
            If nWidth <> -1 Then oWindow.Width = nWidth
            If nHeight <> -1 Then oWindow.Height = nHeight
        End Sub
    End Class

    ''' <summary>The parts of the window's frame that code can fill.</summary>
    Public Class VWindowParts
        ''' <summary>The panel at the right of the title bar, for extra buttons.</summary>
        Public ReadOnly Property RightPanel As New StackPanel With {.Orientation = Orientation.Horizontal}
    End Class
End Namespace

Namespace EvnevioCtls.Internal
    ''' <summary>Helpers of the maker's windows.</summary>
    Public Module VWindow_Internals
        ''' <summary>The mouse pointer's position on the screen (device-independent units of the main window), or (0,0) without one.</summary>
        Public Sub GetMousePosition(ByRef oPosicion As Point)
            Dim oVentana = Application.Current?.MainWindow
            If oVentana Is Nothing OrElse PresentationSource.FromVisual(oVentana) Is Nothing Then
                oPosicion = New Point(0, 0)
            Else
                oPosicion = oVentana.PointToScreen(Input.Mouse.GetPosition(oVentana))
            End If
        End Sub
    End Module
End Namespace
