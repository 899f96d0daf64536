' Stand-in for EvnevioCtls' VWindowBase: the base of the maker's windows, a WPF Window with its own run/wait protocol.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading

Namespace EvnevioCtls
    Public Class VWindowBase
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

        ''' <summary>Scale of the window's content (1 = 100%); callers size and place the window with it.</summary>
        Public Property WindowZoom As Double = 1.0
        ''' <summary>Scale of the window's frame (title bar and side panels).</summary>
        Public Property FrameZoom As Double = 1.0

        Public ReadOnly Property AutoHandlers As VWindowAutoHandlers
        Public ReadOnly Property Advanced As VWindowAdvanced
        Public ReadOnly Property Internals As VWindowInternals
        Public ReadOnly Property PARTS As VWindowParts

        Private lContenidoCargado As Boolean
        Private nCloseMode As eCloseModes = eCloseModes.CloseWindow
        Private ReadOnly stkFrames As New Stack(Of DispatcherFrame)
        Private nLiberacionesPendientes As Integer

        Public Sub New()
            AutoHandlers = New VWindowAutoHandlers
            Advanced = New VWindowAdvanced
            Internals = New VWindowInternals(Me)
            PARTS = New VWindowParts
        End Sub

        ''' <summary>
        ''' Loads the run-time content (once), shows the window unless Advanced.KeepWindowHiddenFromStart or the
        ''' caller made it Hidden (it shows when its Visibility becomes Visible), and queues OnWindowReady on
        ''' the dispatcher. True when the window is open.
        ''' </summary>
        Public Overridable Function Run() As Boolean
            If Not lContenidoCargado Then
                lContenidoCargado = True
                OnLoadRuntimeContent()
            End If
            If Not Advanced.KeepWindowHiddenFromStart AndAlso Visibility <> Visibility.Hidden Then Show()
            Dispatcher.BeginInvoke(DispatcherPriority.Loaded, New Action(AddressOf OnWindowReady))
            Return True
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

        ''' <summary>
        ''' Enables or disables the window (while a child window is in front of it). With lMostrarEncima the
        ''' child window is owned by this one, so it stays above it.
        ''' </summary>
        Public Sub EnabledWindow(lEnabled As Boolean, Optional lShowShadow As Boolean = False, Optional oVentanaHija As Window = Nothing,
                                 Optional lMostrarEncima As Boolean = False, Optional lModal As Boolean = False)
            IsEnabled = lEnabled
            If Not lEnabled AndAlso lMostrarEncima AndAlso oVentanaHija IsNot Nothing AndAlso oVentanaHija IsNot Me Then oVentanaHija.Owner = Me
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

        ''' <summary>Called while closing, with the close mode; set Cancel to keep the window open.</summary>
        Public Overridable Overloads Sub OnClosing(e As ClosingEventArgs)
        End Sub

        Protected Overrides Sub OnClosing(e As CancelEventArgs)
            Dim oArgs As New ClosingEventArgs(nCloseMode)
            OnClosing(oArgs)
            nCloseMode = eCloseModes.CloseWindow
            e.Cancel = oArgs.Cancel
            MyBase.OnClosing(e)
        End Sub

        Protected Overrides Sub OnClosed(e As EventArgs)
            AutoHandlers.RemoveAll()
            MyBase.OnClosed(e)
        End Sub

        ''' <summary>Centres the window on oRelativeToWindow, or else on the desktop's work area.</summary>
        Public Overridable Sub RepositionWindow(Optional oRelativeToWindow As Window = Nothing)
            Dim rLimites As Rect = If(oRelativeToWindow IsNot Nothing,
                                      New Rect(oRelativeToWindow.Left, oRelativeToWindow.Top, oRelativeToWindow.ActualWidth, oRelativeToWindow.ActualHeight),
                                      GetDesktopLimits(Me))
            Dim nAncho As Double = If(ActualWidth > 0, ActualWidth, Width)
            Dim nAlto As Double = If(ActualHeight > 0, ActualHeight, Height)
            Internals.SetWindowPos(rLimites.Left + (rLimites.Width - nAncho) / 2, rLimites.Top + (rLimites.Height - nAlto) / 2, -1, -1)
        End Sub

        ''' <summary>The desktop's work area (the screen less the task bar), in device-independent units.</summary>
        Public Shared Function GetDesktopLimits(oWindow As Window) As Rect
            Return SystemParameters.WorkArea
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>Releases the handlers attached through AutoHandlers.</summary>
        Protected Overridable Sub Dispose(lDisposing As Boolean)
            If lDisposing Then AutoHandlers.RemoveAll()
        End Sub
    End Class

    ''' <summary>Less common window switches.</summary>
    Public Class VWindowAdvanced
        ''' <summary>Run does not show the window; it appears when its Visibility is set to Visible.</summary>
        Public Property KeepWindowHiddenFromStart As Boolean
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
