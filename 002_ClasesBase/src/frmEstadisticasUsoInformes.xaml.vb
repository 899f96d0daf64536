' Code-behind class for the usage statistics window; it declares no members of its own.
Imports EvnevioCtls
Public Class UsageStatisticsWindow
End Class
