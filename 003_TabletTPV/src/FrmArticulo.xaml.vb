Imports TabletTPV.Pedidos
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' Name must stay equal to x:Class in FrmArticulo.xaml, which supplies this window's controls.
''' </summary>
Public Class FrmArticulo

End Class
