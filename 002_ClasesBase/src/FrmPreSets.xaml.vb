Imports System.Windows
Imports EvnevioCtls


Partial Public Class PresetsForm
    Inherits VWindowFicha

#Region "Constantes y variables"


#End Region

#Region "propiedades"


#End Region



End Class
