' Stand-in for EvnevioCtls' VWindowDialog: the maker's dialog window (run by a dialog class, which waits for it to close), whose Closing is a routed event.
Imports System.ComponentModel
Imports System.Windows

Namespace EvnevioCtls
    Public Class VWindowDialog
        Inherits VWindow

        ''' <summary>Raised when the dialog is closing and nothing cancelled it.</summary>
        Public Shared ReadOnly ClosingEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Closing", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(VWindowDialog))

        ''' <summary>The dialog's closing, once nobody cancelled it (Window.Closing is the cancellable one before it).</summary>
        Public Shadows Custom Event Closing As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(ClosingEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(ClosingEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Protected Overrides Sub OnClosing(e As CancelEventArgs)
            MyBase.OnClosing(e)
            If Not e.Cancel Then MyBase.RaiseEvent(New RoutedEventArgs(ClosingEvent, Me))
        End Sub
    End Class
End Namespace
