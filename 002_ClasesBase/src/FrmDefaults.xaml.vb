' Declares the FrmDefaults dialog as a VWindowDialog, with no members here.
Imports EvnevioCtls
Imports EvnevioDatos

Public Class FrmDefaults
    Inherits EvnevioCtls.VWindowDialog
End Class
