Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input

Imports DevExpress.Xpf.Grid

''' <summary>
''' The detailed gallery: large cards of the articles the caller passes, with their tariff prices when asked. With
''' AllowSelect, a tap on a card adds the article to (or edits its line in) the caller's document.
''' </summary>
Public Class FrmGaleriaDetallada
    Inherits ThemedWindow

    ''' <summary>
    ''' Set by the caller before Run. The prices shown are the ones already stored in the rows.
    ''' </summary>
    Public Class sVars
        Public Property lMostrarPrecios As Boolean
        Public Property lstArticulos As BindingList(Of ArticulosTarifasRow)
        Public Property AllowSelect As Boolean
        Public Property oFrmArticulos As FrmArticulos
        Public Property tvDocX As DocsXConTotalList
    End Class

    Public xVars As New sVars

    Private oFrmPadre As ThemedWindow
    Private lDownOnRow As Boolean = False

    ''' <summary>
    ''' Show is modeless: the caller waits on this window, and closing it ends that wait.
    ''' </summary>
    Public Sub Run(frmPadre As ThemedWindow)
        oFrmPadre = frmPadre
        grdGaleriaDetallada.Tag = If(xVars.lMostrarPrecios, Visibility.Visible, Visibility.Collapsed)
        grdGaleriaDetallada.ItemsSource = xVars.lstArticulos
        Show()
    End Sub

    Private Sub CardView_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' As in the document's own gallery, a tap counts only when press and release land on a row.
        lDownOnRow = view.CalcHitInfo(e.OriginalSource).InRow
    End Sub

    Private Sub CardView_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If Not lDownOnRow Then Exit Sub
        lDownOnRow = False
        If Not xVars.AllowSelect OrElse xVars.oFrmArticulos Is Nothing Then Exit Sub
        If Not view.CalcHitInfo(e.OriginalSource).InRow Then Exit Sub

        Dim rvArticulo As ArticulosTarifasRow = CType(grdGaleriaDetallada.CurrentItem, ArticulosTarifasRow)
        If rvArticulo Is Nothing Then Exit Sub

        With xVars.oFrmArticulos
            Select Case .AvisoArticuloSeleccionado(rvArticulo)
                Case 1
                    .AddArticulo(rvArticulo, Me)
                Case 2
                    .MostrarOpcionesArticulo(xVars.tvDocX.SelectRow(Function(rv As DocsXConTotalRow) rv.ID_Articulo = rvArticulo.evnevioID), rvArticulo, Me, True)
            End Select
        End With
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Close()
    End Sub

    Private Sub ThemedWindow_Closed(sender As Object, e As EventArgs)
        grdGaleriaDetallada.ItemsSource = Nothing
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
    End Sub

End Class
