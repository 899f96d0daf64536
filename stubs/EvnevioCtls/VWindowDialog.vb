' Stand-in for EvnevioCtls' VWindowDialog: the maker's dialog window (run by a dialog class, which waits for it to close).
Namespace EvnevioCtls
    Public Class VWindowDialog
        Inherits VWindow
    End Class
End Namespace
