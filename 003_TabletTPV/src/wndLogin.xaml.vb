Imports EvnevioCtls

''' <summary>
''' Payment window. Its layout and named controls are declared in XAML.
''' </summary>
Public Class FrmPago
    Inherits VWindowBase
End Class
