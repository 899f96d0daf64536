' Declares a window class that adds no members to EvnevioCtls.VWindowFicha.
Imports EvnevioDatos

Public Class ReportModelsForm
    Inherits EvnevioCtls.VWindowFicha
End Class
