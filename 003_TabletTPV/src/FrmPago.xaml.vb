''' <summary>
''' Holds no members, so this part of the class adds no behaviour.
''' </summary>
Public Class FrmPago

End Class
