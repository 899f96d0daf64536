Option Strict On
Option Explicit On

Partial Public Class FrmSeleccionarStock
    Inherits Global.EvnevioCtls.VWindowNaked
End Class
