' Shows a payment dialog that splits a document's total across up to three payment-method and
' amount lines, then replaces that document's due-payment rows with the result. Run starts a
' waiting window on its own STA thread while the main form is built through Init.
' ReConfigureControls closes that window once masks, totals and editor states are set. InitVars
' reads the document from xVars and loads its existing rows and the selectable methods. Edits keep
' a running difference, and OK saves only when the three amounts add up exactly to the total;
' xVars.lOK records whether that save happened.
Imports System.Windows
Imports System.Windows.Threading
Imports ClasesBase
Imports DevExpress.Xpf.Core
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cDlgPago
    Inherits ClasesBase.cDialogoBasePadre
    Implements IClaseDialog

    ''' <summary>
    ''' Input and output of the dialog. rvDoc must be set before InitVars: its evnevioID, Total and
    ''' ID_ComoPago are read. A non-Nothing rvCliente switches the method filter to the customer
    ''' case. lOK becomes True only after a successful save on OK and False on Cancel.
    ''' </summary>
    Public Class sVars
        Public Property rvDoc As DocsRow
        Public Property rvCliente As ClientesRow
        Public Property rvProveedor As ProveedoresRow
        Public Property lOK As Boolean
    End Class

    <NoDispose> Public xVars As New sVars
    Private oFrmDlg As FrmPago
    Private oFrmPadre As ThemedWindow = Nothing
    Private nID_Doc As Integer
    Private lEsCliente As Boolean
    Private tvMetodoPago As New MetodosPagoList
    Private tvVencimientos As New VencimientosList
    ''' <summary>
    ''' Document total copied in InitVars; it is the figure the three amounts must match and the
    ''' base for the adjust buttons.
    ''' </summary>
    Private nImporte As Decimal
    ''' <summary>
    ''' Sum of the three amounts, refreshed only by CalcularDiferencia; OK compares it to nImporte,
    ''' so it must be recomputed after every amount change.
    ''' </summary>
    Private nImporteVencimientos As Decimal
    Private oVWFrmPadre As VWindowBase = Nothing
    Private oFrmAbriendo As FrmAbriendo
    ''' <summary>
    ''' Signalled by the background thread once oFrmAbriendo exists, so CerrarAbriendo never reaches
    ''' the form before it is assigned.
    ''' </summary>
    Private oAbriendoCreado As New System.Threading.ManualResetEventSlim(False)

    Public ReadOnly Property Formulario As EvnevioCtls.VWindowBase Implements ClasesBase.IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return True
    End Function

    ''' <summary>
    ''' Stores the parent so ClosingDlg can end its wait state and ReConfigureControls can
    ''' reposition against it; the VWindowBase overload leaves oFrmPadre as Nothing.
    ''' </summary>
    Public Sub Run(ByVal FrmPadre As ThemedWindow)
        oFrmPadre = FrmPadre
        Run()
    End Sub

    Public Sub Run(ByVal FrmPadre As VWindowBase)
        oVWFrmPadre = FrmPadre
        Run()
    End Sub

    Private Sub Run()
        ' The waiting window gets its own STA thread because WPF windows require STA, and its
        ' ShowDialog blocks that thread until CerrarAbriendo closes it; meanwhile this thread
        ' builds FrmPago.
        Dim Thread = New System.Threading.Thread(AddressOf MostrarAbriendo)
        Thread.SetApartmentState(System.Threading.ApartmentState.STA)
        Thread.Start()

        VarsGloblales.oApoyo.HideTeclado()

        oFrmDlg = New FrmPago

        Init(Me, oFrmDlg, Nothing, True, True, True, False, "Abriendo la pantalla...", False, True)
    End Sub

    Private Sub MostrarAbriendo()
        ' Runs on the background thread; the form is created there, so it belongs to that thread's
        ' dispatcher.
        oFrmAbriendo = New FrmAbriendo
        oAbriendoCreado.Set()
        oFrmAbriendo.ShowDialog()
    End Sub

    Private lCerradoAbriendo As Boolean = False
    Private Sub CerrarAbriendo()
        ' The flag makes repeat calls no-ops. Wait blocks until MostrarAbriendo has created the
        ' form, and Close is marshalled through the form's own Dispatcher because only its owning
        ' thread may touch it.
        If Not lCerradoAbriendo Then
            oAbriendoCreado.Wait()
            oFrmAbriendo.Dispatcher.BeginInvoke(Sub()
                                                    oFrmAbriendo.Close()
                                                    oFrmAbriendo = Nothing
                                                End Sub)
        End If
        lCerradoAbriendo = True
    End Sub

    Private Sub InitVars() Implements IClaseDialog.InitVars
        With xVars
            ' nID_Doc and lEsCliente must be set before CargarDatos, which filters rows by the
            ' document and chooses the method filter from the customer flag.
            nID_Doc = .rvDoc.evnevioID
            lEsCliente = .rvCliente IsNot Nothing

            nImporte = .rvDoc.Total

            CargarDatos()
        End With
    End Sub

    Private Sub InitDAVs() Implements ClasesBase.IClaseDialog.InitDAVs
    End Sub

    Public Sub ReConfigureControls() Implements ClasesBase.IClaseDialog.ReConfigureControls
        ' Numeric format with the currency's decimal count, e.g. 2 decimals gives "N2".
        Dim sMask As String = "N" & StructsEvnevio.xAppVars.nDecimalesDivisa

        With oFrmDlg
            .sayImporte.Mask = sMask
            .sayDiferencia.Mask = sMask
            .getImporteVencimiento1.Mask = sMask
            .getImporteVencimiento2.Mask = sMask
            .getImporteVencimiento3.Mask = sMask


            ' Totals are computed and read-only states applied before the waiting window is
            ' closed, so the form is consistent when it becomes the only one visible.
            CalcularDiferencia()
            CambiarEstadoControles()
            CerrarAbriendo()

            .RepositionWindow(oFrmPadre)
        End With
    End Sub

    Public Sub CreateHandlers() Implements ClasesBase.IClaseDialog.CreateHandlers
        With oFrmDlg
            With .AutoHandlers
                ' All six buttons share one handler, which tells them apart by e.OriginalSource.
                .Button.Click(AddressOf Botones_Click, oFrmDlg.btnOk, oFrmDlg.btnCancel, oFrmDlg.btnAjusPago1, oFrmDlg.btnAjusPago2, oFrmDlg.btnAjusPago3, oFrmDlg.btnTeclado)

                ' The three amount editors share one handler that recomputes the difference; the
                ' three method combos share one that refreshes which amounts are editable.
                .Add(DevExpress.Xpf.Editors.BaseEdit.EditValueChangedEvent, New DevExpress.Xpf.Editors.EditValueChangedEventHandler(AddressOf getImporteVencimiento1_EditValueChanged), oFrmDlg.getImporteVencimiento1, oFrmDlg.getImporteVencimiento2, oFrmDlg.getImporteVencimiento3)
                .Add(DevExpress.Xpf.Editors.BaseEdit.EditValueChangedEvent, New DevExpress.Xpf.Editors.EditValueChangedEventHandler(AddressOf getComoPago1_EditValueChanged), oFrmDlg.getComoPago1, oFrmDlg.getComoPago2, oFrmDlg.getComoPago3)

                .Add(UIElement.GotFocusEvent, New RoutedEventHandler(AddressOf Editor_GotFocus), oFrmDlg.getImporteVencimiento1, oFrmDlg.getImporteVencimiento2, oFrmDlg.getImporteVencimiento3)
                ' Attached to the whole grid; the handler shows the on-screen keyboard only when
                ' the press lands on an editor.
                .Add(UIElement.PreviewMouseDownEvent, New RoutedEventHandler(AddressOf Editor_PreviewMouseDown), oFrmDlg.grdPrincipal)

            End With
        End With
    End Sub

    Private Sub Editor_PreviewMouseDown(sender As Object, e As RoutedEventArgs)
        If TypeOf e.OriginalSource Is DevExpress.Xpf.Editors.BaseEdit Then
            VarsGloblales.oApoyo.ShowTeclado()
        End If
    End Sub

    Private Sub Editor_GotFocus(o As Object, e1 As RoutedEventArgs)
        ' SelectAll is posted rather than called directly so it runs after the current focus
        ' processing. The cast assumes each of the three amount editors is a TextEdit.
        Dispatcher.CurrentDispatcher.BeginInvoke(Sub() CType(o, DevExpress.Xpf.Editors.TextEdit).SelectAll())
    End Sub

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements ClasesBase.IClaseDialog.GetVarsForDAVs
    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements ClasesBase.IClaseDialog.PostValidacionControles
    End Sub

    Private Sub Botones_Click(sender As Object, e As RoutedEventArgs)
        If e.OriginalSource Is oFrmDlg.btnOk Then
            ' Exact decimal equality: a total of 50.00 split 30 + 20 + 0 passes, while any
            ' leftover difference blocks the save.
            If nImporteVencimientos = nImporte Then
                Dim oData As New cDataList
                Dim rvMetodoPago As MetodosPagoRow = Nothing
                Dim dictMetodosPago As New Dictionary(Of Integer, Decimal)
                Dim oSQLVenc = tvVencimientos.SQL

                ' The delete of every existing row of the document is queued first, so the inserts
                ' replace rows rather than add to them. Nothing runs until Execute, so an Exit Sub
                ' below leaves the stored rows unchanged.
                oSQLVenc.DELETE(oSQLVenc.ID_Docs.IGUAL(nID_Doc))
                oData.AddUpdate(oSQLVenc.ReturnMe())

                ' Zero-amount lines are skipped; a non-zero amount requires a chosen method.
                If CDec(oFrmDlg.getImporteVencimiento1.EditValue) <> 0 Then
                    If oFrmDlg.getComoPago1.SelectedItemValue Is Nothing Then
                        VarsGloblales.oApoyo.ShowMessage("Debe establecer un valor para la forma de pago 1", FrmMessage.eTipoMensaje.Error)
                        Exit Sub
                    End If
                    rvMetodoPago = CType(oFrmDlg.getComoPago1.SelectedItemValue, MetodosPagoRow)

                    ' Cheque, cash and on-account amounts are collected per method ID to become
                    ' one row each. Other methods are inserted directly, one row per line.
                    If rvMetodoPago.Como.InList({eMetodos_Como.Talon, eMetodos_Como.Efectivo, eMetodos_Como.ACuenta}) Then
                        dictMetodosPago.Add(rvMetodoPago.evnevioID, CDec(oFrmDlg.getImporteVencimiento1.EditValue))
                    Else
                        oSQLVenc.INSERT(oSQLVenc.ID_ComoPago.SET_VALUE(CType(oFrmDlg.getComoPago1.SelectedItemValue, MetodosPagoRow).evnevioID),
                                        oSQLVenc.Importe.SET_VALUE(CDec(oFrmDlg.getImporteVencimiento1.EditValue)),
                                        oSQLVenc.ID_Docs.SET_VALUE(nID_Doc))

                        oData.AddUpdate(oSQLVenc.ReturnMe())
                    End If
                End If

                If CDec(oFrmDlg.getImporteVencimiento2.EditValue) <> 0 Then
                    If oFrmDlg.getComoPago2.SelectedItemValue Is Nothing Then
                        VarsGloblales.oApoyo.ShowMessage("Debe establecer un valor para la forma de pago 2", FrmMessage.eTipoMensaje.Error)
                        Exit Sub
                    End If
                    rvMetodoPago = CType(oFrmDlg.getComoPago2.SelectedItemValue, MetodosPagoRow)

                    If dictMetodosPago.ContainsKey(rvMetodoPago.evnevioID) Then
                        dictMetodosPago(rvMetodoPago.evnevioID) += CDec(oFrmDlg.getImporteVencimiento2.EditValue)
                    Else
                        If rvMetodoPago.Como.InList({eMetodos_Como.Talon, eMetodos_Como.Efectivo, eMetodos_Como.ACuenta}) Then
                            dictMetodosPago.Add(rvMetodoPago.evnevioID, CDec(oFrmDlg.getImporteVencimiento2.EditValue))
                        Else
                            oSQLVenc.INSERT(oSQLVenc.ID_ComoPago.SET_VALUE(CType(oFrmDlg.getComoPago2.SelectedItemValue, MetodosPagoRow).evnevioID),
                                        oSQLVenc.Importe.SET_VALUE(CDec(oFrmDlg.getImporteVencimiento2.EditValue)),
                                        oSQLVenc.ID_Docs.SET_VALUE(nID_Doc))

                            oData.AddUpdate(oSQLVenc.ReturnMe())
                        End If
                    End If
                End If

                If CDec(oFrmDlg.getImporteVencimiento3.EditValue) <> 0 Then
                    If oFrmDlg.getComoPago3.SelectedItemValue Is Nothing Then
                        VarsGloblales.oApoyo.ShowMessage("Debe establecer un valor para la forma de pago 3", FrmMessage.eTipoMensaje.Error)
                        Exit Sub
                    End If
                    rvMetodoPago = CType(oFrmDlg.getComoPago3.SelectedItemValue, MetodosPagoRow)

                    If dictMetodosPago.ContainsKey(rvMetodoPago.evnevioID) Then
                        dictMetodosPago(rvMetodoPago.evnevioID) += CDec(oFrmDlg.getImporteVencimiento3.EditValue)
                    Else
                        oSQLVenc.INSERT(oSQLVenc.ID_ComoPago.SET_VALUE(CType(oFrmDlg.getComoPago3.SelectedItemValue, MetodosPagoRow).evnevioID),
                                    oSQLVenc.Importe.SET_VALUE(CDec(oFrmDlg.getImporteVencimiento3.EditValue)),
                                    oSQLVenc.ID_Docs.SET_VALUE(nID_Doc))

                        oData.AddUpdate(oSQLVenc.ReturnMe())
                    End If
                End If

                ' Collected methods are inserted after the direct rows, one row per method with
                ' its summed amount.
                For Each pair In dictMetodosPago
                    oSQLVenc.INSERT(oSQLVenc.ID_ComoPago.SET_VALUE(pair.Key),
                                    oSQLVenc.Importe.SET_VALUE(pair.Value),
                                    oSQLVenc.ID_Docs.SET_VALUE(nID_Doc))

                    oData.AddUpdate(oSQLVenc.ReturnMe())
                Next

                ' The delete and all inserts run in this one Execute; lOK is set and the dialog
                ' closed only after it returns.
                oData.Execute(True, False, False, True, Nothing, "", "")

                xVars.lOK = True
                oFrmDlg.Close()
                oSQLVenc = Nothing
            Else
                VarsGloblales.oApoyo.ShowMessage("El total de las formas de pago debe ser igual al importe a pagar", FrmMessage.eTipoMensaje.Error)
            End If
        ElseIf e.OriginalSource Is oFrmDlg.btnCancel Then
            xVars.lOK = False
            oFrmDlg.Close()
        ElseIf e.OriginalSource Is oFrmDlg.btnAjusPago1 Then
            Dim Resto = nImporte - CDec(oFrmDlg.getImporteVencimiento2.EditValue) - CDec(oFrmDlg.getImporteVencimiento3.EditValue)

            If Resto < 0 Then
                Resto = 0
            End If
            oFrmDlg.getImporteVencimiento1.EditValue = Resto

            CalcularDiferencia()
        ElseIf e.OriginalSource Is oFrmDlg.btnAjusPago2 Then
            Dim Resto = nImporte - CDec(oFrmDlg.getImporteVencimiento1.EditValue) - CDec(oFrmDlg.getImporteVencimiento3.EditValue)

            If Resto < 0 Then
                Resto = 0
            End If
            oFrmDlg.getImporteVencimiento2.EditValue = Resto

            CalcularDiferencia()
        ElseIf e.OriginalSource Is oFrmDlg.btnAjusPago3 Then
            Dim Resto = nImporte - CDec(oFrmDlg.getImporteVencimiento1.EditValue) - CDec(oFrmDlg.getImporteVencimiento2.EditValue)

            If Resto < 0 Then
                Resto = 0
            End If
            oFrmDlg.getImporteVencimiento3.EditValue = Resto

            CalcularDiferencia()
        ElseIf e.OriginalSource Is oFrmDlg.btnTeclado Then
            VarsGloblales.oApoyo.ShowTeclado()
        End If
    End Sub

    Public Sub ValidarControles(ByVal oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements ClasesBase.IClaseDialog.ValidarControles
    End Sub

    ''' <summary>
    ''' Queues two selects on one cDataList and runs them in a single Execute, then fills the three
    ''' method combos and the amounts.
    ''' </summary>
    Private Sub CargarDatos()
        Dim oData As New cDataList
        Dim oSQL As VencimientosSQL = tvVencimientos.SQL

        oSQL.SELEC(oSQL.evnevioID, oSQL.Tipo, oSQL.ID_Docs,
                   oSQL.ID_ComoPago, oSQL.Importe)

        oSQL.WHERE(oSQL.ID_Docs.IGUAL(nID_Doc))

        oData.AddSelect(tvVencimientos, "", False, False, Nothing)
        oSQL = Nothing

        Dim oSQLMP As MetodosPagoSQL = tvMetodoPago.SQL

        oSQLMP.SELEC(cSelecs.GetAllCamposSelectMetodosPago(tvMetodoPago.SQL))

        ' Only method rows whose Activo column equals 0 are offered.
        oSQLMP.WHERE(oSQLMP.Activo.IGUAL(0))

        ' Customers are never offered bank-order (Orden) methods; otherwise card (Tarjeta) methods are left out.
        If lEsCliente Then
            oSQLMP.WHERE(oSQLMP.Como.DISTINTO(eMetodos_Como.Orden))
        Else
            oSQLMP.WHERE(oSQLMP.Como.DISTINTO(eMetodos_Como.Tarjeta))
        End If

        oSQLMP.ORDER_BY(oSQLMP.NombreDoc)

        oData.AddSelect(tvMetodoPago, "", False, False, Nothing)
        oSQLMP = Nothing

        oData.Execute(True, False, False, True, Nothing, "", "")

        With oFrmDlg.getComoPago1
            .ItemsSource = tvMetodoPago.VistaDEV
            ' Each combo starts cleared, so a slot with no matching row shows no method.
            .SelectedIndex = -1
        End With

        With oFrmDlg.getComoPago2
            .ItemsSource = tvMetodoPago.VistaDEV
            .SelectedIndex = -1
        End With

        With oFrmDlg.getComoPago3
            .ItemsSource = tvMetodoPago.VistaDEV
            .SelectedIndex = -1
        End With

        With oFrmDlg
            If tvVencimientos.Count = 0 Then
                .getComoPago1.SelectedItem = tvMetodoPago.SelectRow(Function(rv As MetodosPagoRow) rv.evnevioID = xVars.rvDoc.ID_ComoPago, Nothing, Nothing)
                .getImporteVencimiento1.EditValue = nImporte
            Else
                If tvVencimientos.VistaGrid.Count >= 1 Then
                    .getComoPago1.SelectedItem = tvMetodoPago.SelectRow(Function(rv As MetodosPagoRow) rv.evnevioID = tvVencimientos.Item(0).ID_ComoPago, Nothing, Nothing)
                    .getImporteVencimiento1.EditValue = tvVencimientos.Item(0).Importe
                Else
                    .getComoPago1.SelectedIndex = -1
                    .getImporteVencimiento1.EditValue = 0
                End If

                If tvVencimientos.VistaGrid.Count >= 2 Then
                    .getComoPago2.SelectedItem = tvMetodoPago.SelectRow(Function(rv As MetodosPagoRow) rv.evnevioID = tvVencimientos.Item(1).ID_ComoPago, Nothing, Nothing)
                    .getImporteVencimiento2.EditValue = tvVencimientos.Item(1).Importe
                Else
                    .getComoPago2.SelectedIndex = -1
                    .getImporteVencimiento2.EditValue = 0
                End If

                If tvVencimientos.VistaGrid.Count >= 3 Then
                    .getComoPago3.SelectedItem = tvMetodoPago.SelectRow(Function(rv As MetodosPagoRow) rv.evnevioID = tvVencimientos.Item(2).ID_ComoPago, Nothing, Nothing)
                    .getImporteVencimiento3.EditValue = tvVencimientos.Item(2).Importe
                Else
                    .getComoPago3.SelectedIndex = -1
                    .getImporteVencimiento3.EditValue = 0
                End If
            End If
        End With
    End Sub

    Private Sub CalcularDiferencia()
        With oFrmDlg
            ' CDec turns a Nothing EditValue into 0. Example: total 100 with 60 + 25 + 0 leaves a
            ' difference of 15.
            nImporteVencimientos = CDec(.getImporteVencimiento1.EditValue) + CDec(.getImporteVencimiento2.EditValue) + CDec(.getImporteVencimiento3.EditValue)

            .sayImporte.EditValue = nImporte
            .sayDiferencia.EditValue = nImporte - nImporteVencimientos
        End With
    End Sub

    Private Sub getImporteVencimiento1_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalcularDiferencia()
    End Sub

    Private Sub getComoPago1_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' A line without a method has its amount forced to 0 and made read-only, so only lines with a
    ''' chosen method count toward the sum.
    ''' </summary>
    Private Sub CambiarEstadoControles()
        With oFrmDlg
            If .getComoPago1.SelectedIndex = -1 Then
                .getImporteVencimiento1.EditValue = 0D
                .getImporteVencimiento1.IsReadOnly = True
            Else
                .getImporteVencimiento1.IsReadOnly = False
            End If

            If .getComoPago2.SelectedIndex = -1 Then
                .getImporteVencimiento2.EditValue = 0D
                .getImporteVencimiento2.IsReadOnly = True
            Else
                .getImporteVencimiento2.IsReadOnly = False
            End If

            If .getComoPago3.SelectedIndex = -1 Then
                .getImporteVencimiento3.EditValue = 0D
                .getImporteVencimiento3.IsReadOnly = True
            Else
                .getImporteVencimiento3.IsReadOnly = False
            End If
        End With
    End Sub

    Protected Overrides Sub ClosingDlg(e As VWindowBase.ClosingEventArgs)
        ' Ends the wait state of whichever parent Run received; at most one of the two fields is
        ' set.
        If oFrmPadre IsNot Nothing Then
            oFrmPadre.EndWait()
        End If
        If oVWFrmPadre IsNot Nothing Then
            oVWFrmPadre.EndWait()
        End If
    End Sub
End Class
