''' <summary>
''' Code-behind for FrmGaleriaPrecios.xaml, the price-gallery dialog that cDlgGaleriaPrecios runs; the controls named
''' there become fields of this class.
''' </summary>
Public Class FrmGaleriaPrecios

End Class
