' Lets the user pick a price tariff for the gallery, either directly or through a customer whose
' own tariff and fiscal regime are then taken over. Run shows a "FrmAbriendo" splash on its own
' STA thread and then builds the form through Init. ReConfigureControls loads the customers and
' tariffs in one batched query, closes the splash and positions the window. The edit-value
' handlers and the customer search write the chosen tariff id and fiscal regime into xVars, and
' the buttons set lOK before closing. When lNoPermitirBajarVentas holds and a customer is chosen,
' the tariff editor is locked to that customer's tariff.
Imports System.Windows
Imports System.Windows.Controls
Imports ClasesBase
Imports EvnevioCtls
Imports EvnevioDatos
Imports DevExpress.Xpf.Core

Public Class cDlgGaleriaPrecios
    Inherits cDialogoBasePadre
    Implements IClaseDialog

    ''' <summary>
    ''' Result of the dialog; lOK becomes True only through the accept button.
    ''' </summary>
    <NoDispose> Public xVars As New sVars
    Public Class sVars
        Public Property lOK As Boolean
        Public Property nID_Tarifa As Integer
        Public Property nRegFiscal As eRegFiscal
    End Class

    Private oFrmDlg As FrmGaleriaPrecios
    Private oFrmPadre As ThemedWindow

    Private tvTarifas As GruposList
    Private tvClientes As ClientesList
    Private nID_Cliente As Integer
    ''' <summary>
    ''' True only on the Net version with the NoPermitirBajarVentas profile bit set (see InitVars);
    ''' it drives the tariff lock in ActualizarDatosCliente and editors_PopupOpening.
    ''' </summary>
    Private lNoPermitirBajarVentas As Boolean

    Private oFrmAbriendo As FrmAbriendo
    Private lCerradoAbriendo As Boolean = False
    ''' <summary>
    ''' Signalled once the splash thread has assigned oFrmAbriendo, so CerrarAbriendo never touches
    ''' the field before it exists, even if the form is ready first.
    ''' </summary>
    Private ReadOnly oAbriendoCreado As New System.Threading.ManualResetEvent(False)


    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return True
    End Function

    Overloads Sub Run(FrmPadre As ThemedWindow)
        oFrmPadre = FrmPadre
        Run()
    End Sub

    Private Overloads Sub Run()
        ' WPF windows need an STA thread; ShowDialog in MostrarAbriendo keeps this thread alive
        ' until the splash is closed.
        Dim s As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf MostrarAbriendo))
        s.SetApartmentState(System.Threading.ApartmentState.STA)
        s.Start()
        oApoyo.HideTeclado()
        oFrmDlg = New FrmGaleriaPrecios
        Init(Me, oFrmDlg, Nothing, True, True, True, False, "Abriendo la pantalla...", False, True)
    End Sub

    Private Sub MostrarAbriendo()
        oFrmAbriendo = New FrmAbriendo
        oAbriendoCreado.Set()
        oFrmAbriendo.ShowDialog()
    End Sub

    Private Sub CerrarAbriendo()
        If Not lCerradoAbriendo Then
            ' Waits for the splash to exist, then closes it through its own Dispatcher because the
            ' window belongs to the splash thread; closing it ends ShowDialog and lets that thread
            ' finish.
            oAbriendoCreado.WaitOne()
            oFrmAbriendo.Dispatcher.BeginInvoke(New Action(Sub()
                                                                    oFrmAbriendo.Close()
                                                                    oFrmAbriendo = Nothing
                                                                End Sub))
        End If
        ' Set unconditionally so any later call does nothing.
        lCerradoAbriendo = True
    End Sub

    Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
        With oFrmDlg
            .AutoHandlers.Button.Click(AddressOf btnAceptarCancelar_Click, .btnAceptar, .btnCancelar)
            .AutoHandlers.Add(DevExpress.Xpf.Editors.BaseEdit.EditValueChangedEvent, New DevExpress.Xpf.Editors.EditValueChangedEventHandler(AddressOf getTarifa_EditValueChanged), .getTarifa)
            .AutoHandlers.Add(DevExpress.Xpf.Editors.BaseEdit.EditValueChangedEvent, New DevExpress.Xpf.Editors.EditValueChangedEventHandler(AddressOf getCliente_EditValueChanged), .getCliente)
            .AutoHandlers.Button.Click(AddressOf btnSearchCliente_Click, .btnFichaCliente, .btnSearchCliente)

            .AutoHandlers.Add(DevExpress.Xpf.Editors.PopupBaseEdit.PopupOpeningEvent, New DevExpress.Xpf.Editors.OpenPopupEventHandler(AddressOf editors_PopupOpening), .getTarifa)
        End With
    End Sub

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
    End Sub

    Public Sub InitDAVs() Implements IClaseDialog.InitDAVs

    End Sub

    Public Sub InitVars() Implements IClaseDialog.InitVars
        tvTarifas = New GruposList
        tvClientes = New ClientesList()
        lNoPermitirBajarVentas = xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(eOpciones_Perfil.NoPermitirBajarVentas)
    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles

    End Sub

    Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
        With oFrmDlg
            ' Data is loaded before the splash is closed, so the splash stays visible while the
            ' query runs.
            RefreshData()
            CerrarAbriendo()
            .RepositionWindow(oFrmPadre)
        End With
    End Sub

    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles

    End Sub

    Public Sub RefreshData()
        ' Both selects go into the same cDataList and are run together by the single Execute
        ' below.
        Dim rvDLClientes = New cDataList
        With tvClientes.SQL
            .SELEC(GetAllCamposSelectClientes(tvClientes.SQL))
            .SELEC(.NombreApellidos, .Paises.Nombre, .Provincias.Nombre)
            AddFiltroNETClientes(tvClientes.SQL)
            .ORDER_BY(.NombreApellidos)
            rvDLClientes.AddSelect(tvClientes)
        End With

        With tvTarifas.SQL
            .SELEC(.evnevioID, .Valor)
            .WHERE(.Clave = "TARIFAS")
            AddFiltroTarifasClientes(tvTarifas.SQL)
            .ORDER_BY(.Valor)
            rvDLClientes.AddSelect(tvTarifas)
        End With
        rvDLClientes.Execute()

        With oFrmDlg.getTarifa
            .ItemsSource = tvTarifas.VistaDEV
            ' The default tariff is matched by its Valor text, not by id; an empty setting or a
            ' name with no match leaves nothing preselected.
            Dim rvTarifaDefecto = If(Empty.IsEmpty(xAppVars.tarifaGaleriaDefecto), Nothing, tvTarifas.SelectRow(Function(rv) rv.Valor = xAppVars.tarifaGaleriaDefecto))
            If rvTarifaDefecto IsNot Nothing Then
                .SelectedItem = rvTarifaDefecto
            End If
        End With
        oFrmDlg.getCliente.ItemsSource = tvClientes.VistaDEV
    End Sub

    Private Sub btnAceptarCancelar_Click(sender As Object, e As RoutedEventArgs)
        Select Case DirectCast(e.OriginalSource, Button).Name.ToUpper
            Case "BTNACEPTAR"
                xVars.lOK = True
                oFrmDlg.Close()
            Case "BTNCANCELAR"
                xVars.lOK = False
                oFrmDlg.Close()
        End Select
    End Sub

    Private Sub getTarifa_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' CInt(Nothing) gives 0, so clearing the editor stores tariff id 0.
        xVars.nID_Tarifa = CInt(e.NewValue)
    End Sub

    Private Sub getCliente_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' When no row matches, rvCliente is Nothing and ActualizarDatosCliente only unlocks the
        ' tariff editor.
        Dim rvCliente = tvClientes.SelectRow(Function(rv) rv.evnevioID = CInt(e.NewValue))
        If xAppVars.IsVersionNet AndAlso rvCliente IsNot Nothing AndAlso rvCliente.Opciones.TestBit(eClientes_Opciones.BloquearVentasTablet) Then
            oApoyo.ShowMessage("El cliente seleccionado está bloqueado", FrmMessage.eTipoMensaje.Error)
            oFrmDlg.getCliente.Clear()
            ' Resets the selected customer and unlocks the tariff, matching the state with no
            ' customer chosen.
            nID_Cliente = 0
            oFrmDlg.getTarifa.IsReadOnly = False
        Else
            ActualizarDatosCliente(rvCliente)
        End If
    End Sub

    Private Sub btnSearchCliente_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the customer window only if none is already open.
        If Not Application.Current.Windows.OfType(Of FrmClientes)().Any Then
            Dim oFormSearchCliente As New FrmClientes()
            ' Both buttons share this handler; only the search button opens the window in
            ' selection mode, so the ficha button never changes the selection.
            oFormSearchCliente.xVars.lModoSeleccionar = (sender Is oFrmDlg.btnSearchCliente)
            oFormSearchCliente.Run(oFrmDlg)
            oFrmDlg.Wait()
            If oFormSearchCliente.xVars.lModoSeleccionar AndAlso oFormSearchCliente.xVars.lOk Then
                ' The customer is looked up again in tvClientes so the selected item is the
                ' instance held by the editor's items source; a customer not in that list yields
                ' Nothing.
                ActualizarDatosCliente(tvClientes.SelectRow(Function(rv) rv.evnevioID = oFormSearchCliente.xVars.rvCliente.evnevioID))
            End If
        End If
    End Sub

    ''' <summary>
    ''' With Nothing, only the tariff editor is unlocked; otherwise the customer's id, tariff and
    ''' fiscal regime are copied and both editors are pointed at the matching rows.
    ''' </summary>
    Private Sub ActualizarDatosCliente(rvClienteActual As ClientesRow)
        If rvClienteActual IsNot Nothing Then
            nID_Cliente = rvClienteActual.evnevioID
            xVars.nID_Tarifa = rvClienteActual.ID_Tarifa
            xVars.nRegFiscal = rvClienteActual.RegFiscal

            With oFrmDlg
                .getCliente.SelectedItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = nID_Cliente)
                .getTarifa.SelectedItem = tvTarifas.SelectRow(Function(rv) rv.evnevioID = xVars.nID_Tarifa)
            End With
        End If

        ' For example, with a customer chosen and lNoPermitirBajarVentas True the tariff becomes
        ' read-only; with the flag False it always stays editable.
        oFrmDlg.getTarifa.IsReadOnly = (rvClienteActual IsNot Nothing) AndAlso lNoPermitirBajarVentas
    End Sub
    Private Sub editors_PopupOpening(sender As Object, e As DevExpress.Xpf.Editors.OpenPopupEventArgs)
        ' Blocks the tariff dropdown while a customer is selected under the same restriction.
        e.Cancel = (nID_Cliente > 0) AndAlso lNoPermitirBajarVentas
    End Sub

    Protected Overrides Sub ClosingDlg(e As VWindowBase.ClosingEventArgs)
        ' Releases the parent's wait state only when Run was given a parent window.
        If oFrmPadre IsNot Nothing Then
            oFrmPadre.EndWait()
        End If
    End Sub

End Class
