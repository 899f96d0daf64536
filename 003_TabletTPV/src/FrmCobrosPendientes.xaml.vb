' A WPF window lists pending collections in a grid, lets the user choose which to pay and how
' much, and writes those choices back to the database. The caller fills xVars (the list and any
' other debt) and then calls Run(frmPadre). Rows that already carry a payment start out selected.
' Clicks on the Seleccionado column add, edit or remove a row's payment and keep the two on-screen
' totals in step. Saving queues one update per affected row, runs them together and sets xVars.lOK
' before closing.
Imports System.Windows
Imports System.Windows.Input
Imports EvnevioCtls
Imports EvnevioDatos

Public Class FrmCobrosPendientes
    Public Class sVars
        Public tvCobrosPendientes As VencimientosList
        ''' <summary>
        ''' Set True only by btnGuardar_Click; both buttons close the window.
        ''' </summary>
        Public lOK As Boolean
        Public nImportePendiente As Decimal
    End Class

    Public xVars As New sVars
    Dim tvCobrosPendientes As VencimientosList
    ''' <summary>
    ''' Holds positions in VistaDEV, not IDs; the unbound Seleccionado column and btnGuardar_Click
    ''' both read selection from here.
    ''' </summary>
    Dim lstSeleccionados As New List(Of Integer)
    ''' <summary>
    ''' Kept so that closing can call EndWait on the parent.
    ''' </summary>
    Dim oFrmPadre As ThemedWindow

    Public Shadows Sub Run(ByVal frmPadre As ThemedWindow) 'Del Dialog
        oFrmPadre = frmPadre
        oApoyo.HideTeclado()
        Run()
    End Sub

    Private Shadows Sub Run() 'Del Dialog
        Dim oRow As VencimientosRow
        Dim nCont As Integer

        ' xVars.tvCobrosPendientes must be assigned before Run, because the first use of it is the
        ' FilterGrid assignment below.
        tvCobrosPendientes = xVars.tvCobrosPendientes

        tvCobrosPendientes.FilterGrid = Function(rv) rv.TipoDocOrigen.InList(cCobrosPendientes.ObtenerTiposCobrosMostrar.ToArray())
        For nCont = 0 To tvCobrosPendientes.VistaDEV.Count - 1 'ver Vencimientos list
            oRow = tvCobrosPendientes.VistaDEV(nCont)
            If oRow.Pagado <> 0 Then
                oRow.Seleccionada = True
                lstSeleccionados.Add(nCont)
            End If
            ' The totals add up every row, selected or not. For example, Importe 100 with Pagado
            ' 40 adds 60 to pending and 40 to paid.
            Me.sayImportePendiente.EditValue = CDec(Me.sayImportePendiente.EditValue) + (oRow.Importe - oRow.Pagado)
            Me.sayImportePagado.EditValue = CDec(Me.sayImportePagado.EditValue) + oRow.Pagado
        Next

        grdCobrosPendientes.ItemsSource = tvCobrosPendientes.VistaDEV

        If xVars.nImportePendiente > 0 Then
            sayImporteDeuda.Visibility = Visibility.Visible
            ' With nDecimalesDivisa at 2, the format string becomes "N2".
            sayImporteDeuda.Text = "Otras deudas: " + xVars.nImportePendiente.ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa) + "€"
        End If

        Me.Show()
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click
        ' Updates are only queued here, then sent in a single Execute call at the end.
        Dim oDL As New cDataList(Nothing)
        Dim oT As New VencimientosSQL
        ' Selected rows store their current payment method, amount and date.
        For Each nRow As Integer In lstSeleccionados
            oT.UPDATE(
                oT.ID_ComoPago.SET_VALUE(tvCobrosPendientes.VistaDEV(nRow).ID_ComoPago, False),
                oT.Pagado.SET_VALUE(tvCobrosPendientes.VistaDEV(nRow).Pagado, False),
                oT.Fecha.SET_VALUE(tvCobrosPendientes.VistaDEV(nRow).Fecha, False))
            oT.WHERE(oT.evnevioID.IGUAL(tvCobrosPendientes.VistaDEV(nRow).evnevioID))
            oDL.AddUpdate(oT.ReturnMe)
        Next
        ' Rows that still have a date but are not selected keep their method and amount, and their
        ' Fecha is set to NULL.
        For Each oRow As VencimientosRow In tvCobrosPendientes.SelectRows(Function(rv) IsNotEmpty(rv.Fecha) AndAlso rv.Seleccionada = False, False, False, False, Nothing)
            oT.UPDATE(
                oT.ID_ComoPago.SET_VALUE(oRow.ID_ComoPago, False),
                oT.Pagado.SET_VALUE(oRow.Pagado, False),
                oT.Fecha.SET_NULL)
            oT.WHERE(oT.evnevioID.IGUAL(oRow.evnevioID))
            oDL.AddUpdate(oT.ReturnMe)
        Next
        oT = Nothing
        oDL.Execute(True, False, False, True, Nothing, "", "")

        xVars.lOK = True
        Me.Close()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        If oApoyo.YN_Message("¿Estás seguro de que deseas salir sin guardar los cambios?") = True Then
            xVars.lOK = False
            Me.Close()
        End If
    End Sub

    Private Sub ThemedWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)

        If (oFrmPadre IsNot Nothing) Then
            oFrmPadre.EndWait()
        End If
    End Sub

    Private Sub ThemedWindow_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' The checkbox column has no bound field; its checked state is read from lstSeleccionados by
    ''' list index.
    ''' </summary>
    Private Sub grdCobrosPendientes_CustomUnboundColumnData(sender As Object, e As DevExpress.Xpf.Grid.GridColumnDataEventArgs) Handles grdCobrosPendientes.CustomUnboundColumnData
        If e.IsGetData = True Then
            e.Value = lstSeleccionados.Contains(e.ListSourceRowIndex)
        ElseIf e.IsSetData = True Then
            e.Value = Not CBool(e.Value)
        End If
    End Sub

    Private Sub Editor_PreviewMouseUp(sender As Object, e As MouseEventArgs) Handles grdCobrosPendientes.PreviewMouseUp
        Dim oTableView As DevExpress.Xpf.Grid.TableView = grdCobrosPendientes.View

        Dim nRow As Integer
        Dim oInfo As DevExpress.Xpf.Grid.TableViewHitInfo = oTableView.CalcHitInfo(e.OriginalSource)

        If oInfo.RowHandle >= 0 Then
            ' Converting the row handle to a list index makes it match ListSourceRowIndex and the
            ' indexes stored in lstSeleccionados.
            nRow = grdCobrosPendientes.GetListIndexByRowHandle(oInfo.RowHandle)
            If nRow >= 0 Then
                If oInfo.Column IsNot Nothing AndAlso oInfo.Column.Name = "Seleccionado" Then
                    Dim oRow = tvCobrosPendientes.VistaDEV(nRow)
                    ' Must stay paired with EndDataUpdate at the end of this block, on every path.
                    grdCobrosPendientes.BeginDataUpdate()
                    Dim lAvisar As Boolean = False
                    If lstSeleccionados.Contains(nRow) Then
                        Dim resp As Boolean = True
                        ' A selected row with no payment is deselected straight away, with no
                        ' question asked.
                        If oRow.Pagado <> 0 Then
                            Dim oFrmMessage As New FrmMessage
                            With oFrmMessage
                                .TipoMensaje = FrmMessage.eTipoMensaje.Question
                                .Mensaje = "¿Qué desea hacer con el importe pagado (" & oRow.Pagado.Redondear(2, 0) & ")?"
                                .TextoBotonOK = "Eliminar"
                                .TextoBotonCancel = "Editar"
                                .ShowDialog()
                                resp = .Resultado
                            End With
                        End If
                        ' When Resultado is True, the amount moves back from paid to pending and
                        ' the row's Pagado is cleared. For example, Pagado 30 adds 30 to pending,
                        ' takes 30 from paid and leaves Pagado at 0.
                        If resp = True Then
                            lstSeleccionados.Remove(nRow)
                            oRow.Seleccionada = False
                            Me.sayImportePendiente.EditValue = CDec(Me.sayImportePendiente.EditValue) + oRow.Pagado
                            Me.sayImportePagado.EditValue = CDec(Me.sayImportePagado.EditValue) - oRow.Pagado
                            tvCobrosPendientes.VistaDEV(nRow).Pagado = 0
                        Else
                            ' Any other answer leaves the row selected and opens the payment
                            ' dialog to edit it.
                            e.Handled = True
                            lAvisar = True
                        End If
                    Else
                        lAvisar = True
                    End If

                    If lAvisar = True Then
                        Dim oDlg As New cDlgPagoCobroPendiente
                        Dim OldPagado As Decimal
                        OldPagado = oRow.Pagado
                        oDlg.xVars.rvVencimiento = oRow
                        ' The window stays disabled until Wait returns, so the grid cannot take
                        ' another click while the dialog is open.
                        Me.IsEnabled = False
                        oDlg.Run(Me)
                        Wait(oDlg.Formulario)
                        Me.IsEnabled = True
                        If oDlg.xVars.lOK Then
                            If Not lstSeleccionados.Contains(nRow) Then
                                lstSeleccionados.Add(nRow)
                            End If
                            oRow.Seleccionada = True
                            ' Only the change is applied to the totals. For example, OldPagado 30
                            ' and a new Pagado of 50 take 20 from pending and add 20 to paid.
                            Me.sayImportePendiente.EditValue = CDec(Me.sayImportePendiente.EditValue) + OldPagado - oRow.Pagado
                            Me.sayImportePagado.EditValue = CDec(Me.sayImportePagado.EditValue) - OldPagado + oRow.Pagado
                        End If
                    End If
                    grdCobrosPendientes.EndDataUpdate()
                End If
            End If
        End If
    End Sub

End Class
