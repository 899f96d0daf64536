' Code-behind for the FrmGrupos XAML view; it declares no members.
Imports EvnevioCtls

Public Class FrmGrupos

End Class
