Imports EvnevioCtls

''' <summary>
''' Payment window of one pending collection (cDlgPagoCobroPendiente). Its layout and named controls are declared in XAML.
''' </summary>
Public Class FrmPagoCobroPendiente
    Inherits VWindowBase
End Class
