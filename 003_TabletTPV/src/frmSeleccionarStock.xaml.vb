' This is the code-behind for the stock selection window. Its constructor only builds the controls
' defined in XAML.
Imports EvnevioDatos
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Data
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf
Imports DevExpress.Data
Imports DevExpress.Xpf.Editors
Imports System.Windows.Controls


Public Partial Class FrmSeleccionarStock
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

End Class
