''' <summary>
''' Declares the window type with no members of its own.
''' </summary>
Public Class FrmAbriendo

End Class
