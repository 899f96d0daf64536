Imports System.Windows
Imports System.Windows.Input
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls

Partial Public Class DVGrid

#Region "Clicks en controles de celda"
    ''' <summary>
    ''' A click on a zone of a lookup field (VCget) in a data cell is raised as ClickCelda for its column, carrying the
    ''' field's own click arguments in VCgetParameters.
    ''' </summary>
    Private Sub OnVCgetClick(ByVal sender As Object, ByVal e As VCget.ClickEventArgs)
        Dim oGet As VCget = If(e.VCgetClicked, TryCast(e.OriginalSource, VCget))
        Dim oCelda As GridCellData = TryCast(oGet?.DataContext, GridCellData)
        If oCelda Is Nothing OrElse oCelda.RowData.Row Is Nothing Then Return
        e.Handled = True
        RaiseClickCelda(oCelda, oGet.Name, MouseButton.Left, e)
    End Sub

    ''' <summary>
    ''' A press on a data cell of a check box column (VCchk) is raised as ClickCelda for that column. The check box is
    ''' usually disabled (ChkToggleEnabled), so the press reaches the grid from the cell and the host decides what it does.
    ''' The press is not marked handled, so the row still gets the focus.
    ''' </summary>
    Private Sub OnVCchkClick(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        Dim oCelda As GridCellData = TryCast(TryCast(e.OriginalSource, FrameworkElement)?.DataContext, GridCellData)
        If oCelda Is Nothing OrElse oCelda.RowData.Row Is Nothing Then Return
        Dim oCol As DVGridColumn = DVGridExtensions.Columna(oCelda)
        If oCol Is Nothing OrElse (oCol.Control <> DVGridColumn.TipoControl.VCchk AndAlso oCol.Control <> DVGridColumn.TipoControl.SiNo) Then Return
        RaiseClickCelda(oCelda, oCol.ColumnKey, e.ChangedButton, Nothing)
    End Sub

    Private Sub RaiseClickCelda(oCelda As GridCellData, cColumnKey As String, nBoton As MouseButton, oVCgetParameters As VCget.ClickEventArgs)
        Dim oArgs As New ClickCeldaEventArgs With {
            .Source = Me,
            .ColumnKey = cColumnKey,
            .RowData = oCelda.RowData.Row,
            .Row = GetListIndexByRowHandle(oCelda.RowData.RowHandle.Value),
            .MouseButton = nBoton,
            .VCgetParameters = oVCgetParameters
        }
        MyBase.RaiseEvent(oArgs)
    End Sub
#End Region

End Class
