''' <summary>
''' An empty dialog window deriving from VWindowDialog, with no code in its body.
''' </summary>
Public Class ImageOrderDialog: Inherits EvnevioCtls.VWindowDialog
    
End Class
