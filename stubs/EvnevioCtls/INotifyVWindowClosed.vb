' Stand-in for EvnevioCtls' INotifyVWindowClosed: an object a window tells while it closes.
Namespace EvnevioCtls
    ''' <summary>Set as a window's NotifyVWindowClosed, it hears the window's closing and can cancel it (e.Cancel).</summary>
    Public Interface INotifyVWindowClosed
        Sub Closing(w As VWindowBase, e As VWindowBase.ClosingEventArgs)
    End Interface
End Namespace
