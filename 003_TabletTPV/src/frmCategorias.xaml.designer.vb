Option Strict On
Option Explicit On

Partial Public Class FrmCategorias
    Inherits ThemedWindow
End Class
