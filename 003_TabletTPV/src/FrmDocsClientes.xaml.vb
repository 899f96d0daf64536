' Shows the customer documents of one type, chosen by xVars.nTipoDoc, and lets the user create,
' re-date, delete and print them and edit their lines in FrmArticulos. When routes or zones are
' managed, it also keeps a grid of customers still pending a visit. Run reads the configuration
' flags, RefreshData loads every list in one batch, and focus changes in either grid set
' rvDocActual and rvClienteActual, which nearly every handler then reads. nEstado switches between
' viewing and modifying, and CambiarEstadoControles must run after each switch to lock or unlock
' the editors and grids. Saving writes the header first and then keeps reopening the lines editor
' until the document has lines or is deleted.
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports ClasesBase
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class FrmDocsClientes
    Inherits ThemedWindow

    ''' <summary>
    ''' Inputs the opener fills before calling Run; nTipoDoc decides which documents are loaded,
    ''' whether they are numbered and which counter in the configuration row they use.
    ''' </summary>
    Public Structure sVarsFrmDocsCli
        Dim nTipoDoc As cEnums.eDocCli_Tipo
    End Structure
    Public xVars As sVarsFrmDocsCli

#Region " Vars "
    ''' <summary>
    ''' Customers for the pending-visit grid, loaded only when routes or zones are managed; in the
    ''' NET version RefreshData overwrites their Localidad and, when missing, their province from
    ''' Ubicaciones.
    ''' </summary>
    Private tvClientesRuta As New ClientesList
    ''' <summary>
    ''' Active visit records; UpdateVisita finds or adds one row per customer here, and
    ''' ChangeFiltrosPendientes uses their dates to drop customers already visited.
    ''' </summary>
    Private tvVisitas As New VisitasList
    ''' <summary>
    ''' Documents of every other type, holding only customer, date and zone, so that a customer who
    ''' got any document on the day is not listed as pending.
    ''' </summary>
    Private tvClientesOtrosDocumentos As New DocsList
    ''' <summary>
    ''' Documents of the current type shown in grdDocsClientes; its FilterGrid is replaced by
    ''' ChangeFiltrosPendientes, but duplicate checks in btnGuardar_Click_1 search every loaded row.
    ''' </summary>
    Private tvDocs As New DocsList
    ''' <summary>
    ''' Lines of the focused document, reloaded by CargarVencimientosDesglose; an empty list after
    ''' the lines editor closes causes the document to be deleted.
    ''' </summary>
    Private tvDocsX As New DocsXConTotalList
    ''' <summary>
    ''' Document being shown or edited; Nothing while creating a new one or when a pending customer
    ''' is focused.
    ''' </summary>
    Private rvDocActual As DocsRow = Nothing
    ''' <summary>
    ''' Customer of the current document, or the one picked in the pending grid or the customer
    ''' combo; it can be set while rvDocActual is Nothing.
    ''' </summary>
    Private rvClienteActual As ClientesRow = Nothing
    Private tvVencimientos As New VencimientosList
    ''' <summary>
    ''' Rates bound to getTarifa; saving reads tvTarifas(getTarifa.SelectedIndex), so the combo
    ''' order must stay the same as the list order.
    ''' </summary>
    Private tvTarifas As New GruposList
    ''' <summary>
    ''' All customers bound to getCliente; with zones managed its FilterGrid narrows the combo to
    ''' the selected zone.
    ''' </summary>
    Private tvClientes As New ClientesList
    ''' <summary>
    ''' Payment methods bound to getComoPago, indexed by the combo's SelectedIndex when saving, like
    ''' tvTarifas.
    ''' </summary>
    Private tvMetodosPago As New MetodosPagoList
    ''' <summary>
    ''' Supplier codes per article, used only by CalcularFactura to fill CodigoProveedor on printed
    ''' lines.
    ''' </summary>
    Private tvArtProveedor As New ArtEANAlternativosList
    ''' <summary>
    ''' Zones for getZona, loaded only while the list is empty, so the row with ID 0 added by
    ''' RefreshData stays first across later reloads.
    ''' </summary>
    Private tvZonas As New ZonasList
    ''' <summary>
    ''' Window that opened this one through Run(frmPadre); its wait state is ended when this window
    ''' closes.
    ''' </summary>
    Private oFrmPadre As ThemedWindow
    Private lGestionRutas As Boolean = False
    Private lGestionCobros As Boolean = False
    Private lNoPermitirBajarVentas As Boolean
    Private lGestionZonas As Boolean = False
    ''' <summary>
    ''' Equal to IsVersionNet; when set, line stock rows are read with the lines and deleted with
    ''' the document.
    ''' </summary>
    Private lStockEspecial As Boolean = False
    Private nEstado As eEstado
    ''' <summary>
    ''' Starts True so grid focus events raised while the window loads are ignored; Run clears it
    ''' after Show, and save and filter code set it around programmatic grid changes.
    ''' </summary>
    Private lNoHacerCardView_FocusedRowChanged As Boolean = True
    Private Enum eClientesRutaMostrar
        Pendientes
        Visitados
    End Enum
    Private Enum eEstado
        Viendo
        Modificando
    End Enum
#End Region

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub
    ''' <summary>
    ''' Releases the opener's wait state; when the window was opened through the parameterless path
    ''' oFrmPadre is Nothing and nothing is done.
    ''' </summary>
    Private Sub DXWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
    End Sub
    ''' <summary>
    ''' Remembers the opener so the Closed handler can call EndWait on it, then follows the normal
    ''' start-up.
    ''' </summary>
    Public Sub Run(ByVal frmPadre As ThemedWindow)
        oFrmPadre = frmPadre
        Run()
    End Sub
    ''' <summary>
    ''' The flags must be set before RefreshData because it reads them to decide which queries to
    ''' queue; the focus handler is enabled only after Show so bindings settling during display
    ''' cannot clear the controls.
    ''' </summary>
    Private Sub Run()

        ' Route, collections, price-lowering and zone options are only honoured in the NET
        ' version; otherwise all four flags stay False.
        lGestionRutas = xAppVars.IsVersionNet AndAlso xAppVars.lGestionarRutas
        ' Collections management depends on bit 32 of Flags_Importacion; without it the
        ' pending-charges button is hidden and both charge methods return early.
        lGestionCobros = xAppVars.IsVersionNet AndAlso (oConfig.rvConfig.Flags_Importacion And 32) <> 0
        lNoPermitirBajarVentas = xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.NoPermitirBajarVentas)
        lGestionZonas = xAppVars.IsVersionNet AndAlso xAppVars.lGestionarZonas

        lStockEspecial = xAppVars.IsVersionNet

        RefreshData(False)

        sayTipo.Text = xVars.nTipoDoc.ToString

        ' Types that carry a document number: invoice and delivery note always, order only in the
        ' NET version; btnGuardar_Click_1 and CrearNuevoDocumento build the same list and must
        ' agree with this one.
        Dim tiposNumDoc As New List(Of cEnums.eDocCli_Tipo)
        tiposNumDoc.Add(cEnums.eDocCli_Tipo.Factura)
        tiposNumDoc.Add(cEnums.eDocCli_Tipo.Albaran)

        If xAppVars.IsVersionNet Then
            tiposNumDoc.Add(cEnums.eDocCli_Tipo.Pedido)

            If lGestionRutas OrElse lGestionZonas Then
                ' With routes or zones the window opens on the pending-customers grid instead of
                ' the document grid.
                ChangeVisitadosPendientes(True)
            End If
        End If

        If Not lGestionZonas AndAlso Not lGestionRutas Then
            panelVisitados.Visibility = Visibility.Collapsed
        End If

        If Not lGestionRutas Then
            panelDiasSemana.Visibility = Visibility.Collapsed
        End If

        If Not lGestionZonas Then
            itemZona.Visibility = Visibility.Collapsed
        End If

        If Not lGestionCobros Then
            btnCobrosPendientesCliente.Visibility = Visibility.Collapsed
        End If

        ' Unnumbered types hide the number label and value, since sayNumero stays empty for them.
        If Not xVars.nTipoDoc.InList(tiposNumDoc.ToArray) Then
            sayNumero.Visibility = Visibility.Collapsed
            lblNumero.Visibility = Visibility.Collapsed
        End If

        ' Orders show no due-date panel; other types bind the due-date grid to tvVencimientos,
        ' which CargarVencimientosDesglose refills per document.
        If xVars.nTipoDoc = cEnums.eDocCli_Tipo.Pedido Then
            gbxVencimientos.Visibility = Visibility.Collapsed
        Else
            grdVencimientos.ItemsSource = tvVencimientos.VistaDEV
        End If

        lblFechaEntrega.Visibility = If(TieneFechaEntrega(), Visibility.Visible, Visibility.Collapsed)

        If xAppVars.lOcultarOpcionesImpresion Then
            btnVer.Visibility = Visibility.Collapsed
            btnImprimir.Visibility = Visibility.Collapsed
            btnEditarModelo.Visibility = Visibility.Collapsed
        End If

        ' Binding errors are suppressed while the window is shown and the previous setting kept in
        ' nb is restored right after.
        Dim nb = VC_Debug.DisableBindingError(TraceEventType.Error, 40, Nothing, True)

        nEstado = eEstado.Viendo
        CambiarEstadoControles()

        Show()

        VC_Debug.RestoreBindingError(nb)

        lNoHacerCardView_FocusedRowChanged = False

    End Sub
    ''' <summary>
    ''' Queues every select in one cDataList and runs it once, then rebinds the controls. lSoloDocs
    ''' True reloads only tvDocs, as done after saving or deleting; False also reloads rates,
    ''' customers, payment methods, supplier codes and the route lists. Reloading creates new row
    ''' objects, so the current document is found again by its ID: if document 57 was focused, the
    ''' row with evnevioID 57 in the new list becomes current.
    ''' </summary>
    Public Sub RefreshData(lSoloDocs As Boolean)
        ' Captured before the reload because rvDocActual still points at a row of the old list
        ' afterwards.
        Dim nIDActualDoc As Integer = If(rvDocActual IsNot Nothing, rvDocActual.evnevioID, 0)

        Dim oData As New cDataList()

        ' Decided before queuing the queries so the zone list and its all-zones row are built only
        ' on the first load; later reloads keep the selection in getZona.
        Dim lInsertarTodasLasZonas As Boolean = lGestionZonas AndAlso tvZonas.Count = 0
        Dim cSQL_Docs = tvDocs.SQL
        cSQL_Docs.SELEC(cSelecs.GetAllCamposSelectDocs(tvDocs.SQL))
        ' Adds the joined customer name, ID, line discount and fiscal regime, plus the rate group,
        ' so the grid and later checks need no extra lookups.
        cSQL_Docs.SELEC(cSQL_Docs.Clientes.NombreApellidos, cSQL_Docs.Clientes.evnevioID, cSQL_Docs.Clientes.DtoLinea, cSQL_Docs.Clientes.RegFiscal, cSQL_Docs.Grupos_Tarifa.evnevioID, cSQL_Docs.Grupos_Tarifa.Valor)
        If lGestionZonas Then cSQL_Docs.SELEC(cSQL_Docs.Clientes.ID_Zona)

        ' ID_Cliente > 0 hides documents that EliminarDocumentoActual voided by negating their
        ' customer ID; only rows of the window's type are read.
        cSQL_Docs.WHERE(cSQL_Docs.ID_Cliente.MAYOR(CInt(0)), cSQL_Docs.Tipo.IGUAL(CInt(xVars.nTipoDoc)), cSQL_Docs.Flags.BIT_INACTIVO(1))
        ' Newest first, then by customer name, with the ID as the final tie-break.
        cSQL_Docs.ORDER_BY(cSQL_Docs.Fecha.DESC, cSQL_Docs.Clientes.NombreApellidos, cSQL_Docs.evnevioID)
        oData.AddSelect(tvDocs)

        If Not lSoloDocs Then
            Dim cSQL_Tarifas = tvTarifas.SQL
            cSQL_Tarifas.SELEC(cSQL_Tarifas.evnevioID, cSQL_Tarifas.Valor)
            cSelecs.AddFiltroTarifasClientes(tvTarifas.SQL)
            ' Rates come from Grupos rows whose Clave is "TARIFAS", narrowed by the customer-rate
            ' filter added just before.
            cSQL_Tarifas.WHERE(cSQL_Tarifas.Clave.IGUAL("TARIFAS"))

            cSQL_Tarifas.ORDER_BY(cSQL_Tarifas.Valor)
            oData.AddSelect(tvTarifas)

            Dim cSQL_Clientes = tvClientes.SQL
            cSQL_Clientes.SELEC(cSelecs.GetAllCamposSelectClientes(tvClientes.SQL))
            cSelecs.AddFiltroNETClientes(tvClientes.SQL)
            cSQL_Clientes.SELEC(cSQL_Clientes.NombreApellidos, cSQL_Clientes.Paises.Nombre, cSQL_Clientes.Provincias.Nombre)
            cSQL_Clientes.ORDER_BY(cSQL_Clientes.NombreApellidos)
            oData.AddSelect(tvClientes)

            Dim cSQL_Pagos = tvMetodosPago.SQL
            cSQL_Pagos.SELEC(cSelecs.GetAllCamposSelectMetodosPago(tvMetodosPago.SQL))
            oData.AddSelect(tvMetodosPago)

            Dim cSQL_ArtProvee = tvArtProveedor.SQL
            cSQL_ArtProvee.SELEC(cSQL_ArtProvee.ID_ArticuloOrigen, cSQL_ArtProvee.CodigoProveedor)
            cSQL_ArtProvee.ORDER_BY(cSQL_ArtProvee.ID_ArticuloOrigen)
            oData.AddSelect(tvArtProveedor)

            If lGestionRutas OrElse lGestionZonas Then
                Dim cSQL_ClientesRuta = tvClientesRuta.SQL
                ' Explicit column list for the pending grid, including visit comment, last visit
                ' date and the days of the week the customer is on the route.
                cSQL_ClientesRuta.SELEC(cSQL_ClientesRuta.evnevioID, cSQL_ClientesRuta.NombreApellidos, cSQL_ClientesRuta.ID_Provincia, cSQL_ClientesRuta.Provincias.Nombre, cSQL_ClientesRuta.Paises.Nombre, cSQL_ClientesRuta.DiasSemana, cSQL_ClientesRuta.NIF, cSQL_ClientesRuta.Direccion, cSQL_ClientesRuta.Telefono1, cSQL_ClientesRuta.Telefono2, cSQL_ClientesRuta.Localidad, cSQL_ClientesRuta.ID_Tarifa, cSQL_ClientesRuta.ID_ComoPago, cSQL_ClientesRuta.ID_Origen, cSQL_ClientesRuta.ComentarioVisita, cSQL_ClientesRuta.FechaUltimaVisita, cSQL_ClientesRuta.DtoLinea)
                ' Risk limits and the location data used to fill locality and province are only
                ' available in the NET version.
                If xAppVars.IsVersionNet Then cSQL_ClientesRuta.SELEC(cSQL_ClientesRuta.Riesgo, cSQL_ClientesRuta.NumDocsRiesgo, cSQL_ClientesRuta.Ubicaciones.Nombre, cSQL_ClientesRuta.Ubicaciones.ID_Provincia, cSQL_ClientesRuta.Ubicaciones.Provincias.Nombre)
                If lGestionZonas Then cSQL_ClientesRuta.SELEC(cSQL_ClientesRuta.ID_Zona)

                cSelecs.AddFiltroNETClientes(tvClientesRuta.SQL)

                ' With zones, the pending grid follows the zone order and then the name.
                If lGestionZonas Then cSQL_ClientesRuta.ORDER_BY(cSQL_ClientesRuta.OrdenZona)
                cSQL_ClientesRuta.ORDER_BY(cSQL_ClientesRuta.NombreApellidos)
                oData.AddSelect(tvClientesRuta)

                Dim cSQL_Visitas = tvVisitas.SQL
                cSQL_Visitas.SELEC(cSelecs.GetAllCamposSelectVisitas(tvVisitas.SQL))
                If lGestionZonas Then cSQL_Visitas.SELEC(cSQL_Visitas.Clientes.ID_Zona)
                cSQL_Visitas.WHERE(cSQL_Visitas.Activo.IGUAL(1))
                oData.AddSelect(tvVisitas)

                Dim cSQL_OtrosDocumentos = tvClientesOtrosDocumentos.SQL
                cSQL_OtrosDocumentos.SELEC(cSQL_OtrosDocumentos.ID_Cliente, cSQL_OtrosDocumentos.Fecha)
                If lGestionZonas Then cSQL_OtrosDocumentos.SELEC(cSQL_OtrosDocumentos.Clientes.ID_Zona)
                ' Documents of the other types for the same customers, so the pending filters can
                ' see any document of the day regardless of type.
                cSQL_OtrosDocumentos.WHERE(cSQL_OtrosDocumentos.ID_Cliente.MAYOR(CInt(0)), cSQL_OtrosDocumentos.Tipo.DISTINTO(CInt(xVars.nTipoDoc)), cSQL_OtrosDocumentos.Flags.BIT_INACTIVO(1))
                oData.AddSelect(tvClientesOtrosDocumentos)

                ' Queued only on the first load; see lInsertarTodasLasZonas.
                If lGestionZonas AndAlso lInsertarTodasLasZonas Then
                    Dim cSQL_Zonas = tvZonas.SQL
                    cSQL_Zonas.SELEC(cSQL_Zonas.evnevioID, cSQL_Zonas.Nombre)
                    oData.AddSelect(tvZonas)
                End If
            End If
        End If

        oData.Execute()

        If Not lSoloDocs Then
            ' ItemsSource is set to Nothing first so each combo rebinds even though the same list
            ' instance is assigned again.
            getTarifa.ItemsSource = Nothing
            getTarifa.ItemsSource = tvTarifas.VistaDEV

            getCliente.ItemsSource = Nothing
            getCliente.ItemsSource = tvClientes.VistaDEV

            getComoPago.ItemsSource = Nothing
            getComoPago.ItemsSource = tvMetodosPago.VistaDEV

            If lGestionZonas AndAlso lInsertarTodasLasZonas Then
                ' Sentinel row with ID 0 meaning every zone; sorting ascending by ID puts it ahead
                ' of any positive ID, and SelectedIndex 0 selects it, which
                ' ChangeFiltrosPendientes reads as no zone filter.
                Dim rvZona = tvZonas.AddNew()
                rvZona.evnevioID = 0
                rvZona.Nombre = "----Todas las zonas----"

                tvZonas.SortRealAsc(Function(rv0) rv0.evnevioID)

                getZona.ItemsSource = Nothing
                getZona.ItemsSource = tvZonas.VistaDEV
                getZona.SelectedIndex = 0
            End If

        End If

        grdDocsClientes.ItemsSource = Nothing
        grdDocsClientes.ItemsSource = tvDocs.VistaDEV
        grdDocsClientes.RefreshData()

        If lGestionRutas OrElse lGestionZonas Then
            If xAppVars.IsVersionNet Then
                ' Edits are grouped between BeginUpdate and EndUpdate; Localidad always takes the
                ' location name, while the province is copied only when the customer has none,
                ' e.g. ID_Provincia 0 and a location in province 8 gives ID_Provincia 8 with its
                ' name.
                tvClientesRuta.BeginUpdate()
                For Each rvCliente In tvClientesRuta
                    rvCliente.Localidad = rvCliente.Ubicaciones.Nombre
                    If rvCliente.ID_Provincia = 0 AndAlso rvCliente.Ubicaciones.ID_Provincia > 0 Then
                        rvCliente.ID_Provincia = rvCliente.Ubicaciones.ID_Provincia
                        rvCliente.Provincias.Nombre = rvCliente.Ubicaciones.Provincias.Nombre
                    End If
                Next
                tvClientesRuta.EndUpdate()
            End If

            grdDocsClientesPendientes.ItemsSource = Nothing
            grdDocsClientesPendientes.ItemsSource = tvClientesRuta.VistaDEV
            grdDocsClientesPendientes.RefreshData()

            ' After every reload the pending filters are rebuilt for today's weekday, which also
            ' rechecks today's toggle button.
            ChangeFiltrosPendientes(Date.Today.DayOfWeek)
        End If

        ' Formats with "N" plus the configured decimals, e.g. nDecimalesDivisa 2 gives the format
        ' "N2"; with no current document 0 is shown.
        sayImporte.Text = If(rvDocActual IsNot Nothing, rvDocActual.Total, 0D).ToString("N" & xAppVars.nDecimalesDivisa)

        ' Re-selects the document by its saved ID; when no row matches, for example after a
        ' deletion, the grid ends with no current item.
        If nIDActualDoc > 0 Then
            grdDocsClientes.CurrentItem = tvDocs.SelectRow(Function(rv) rv.evnevioID = nIDActualDoc, Nothing)
        Else
            grdDocsClientes.CurrentItem = Nothing
        End If

    End Sub
#Region " Cliente "
    ''' <summary>
    ''' Shared by the search and customer-card buttons, and a second FrmClientes is never opened
    ''' while one exists. Search opens it in selection mode; the card button opens it on the current
    ''' customer or, failing that, on the selected pending customer. A confirmed selection updates
    ''' the combos and shows pending charges; any other outcome reloads all data, since the customer
    ''' may have been edited, and then re-focuses the pending customer by ID.
    ''' </summary>
    Private Sub btnSearchCliente_Click(sender As Object, e As RoutedEventArgs) Handles btnSearchCliente.Click, btnFichaCliente.Click

        If Not Application.Current.Windows.OfType(Of FrmClientes).Any() Then

            Dim f As New FrmClientes
            f.xVars.lModoSeleccionar = sender Is btnSearchCliente
            ' With zones managed getZona must have a selected row; RefreshData selects the
            ' all-zones row on the first load.
            f.xVars.nID_Zona = If(lGestionZonas, CType(getZona.SelectedItem, ZonasRow).evnevioID, 0)

            If sender Is btnFichaCliente Then
                If rvClienteActual IsNot Nothing Then
                    f.xVars.nID_ClienteActual = rvClienteActual.evnevioID
                ElseIf grdDocsClientesPendientes.SelectedItem IsNot Nothing Then
                    f.xVars.nID_ClienteActual = CType(grdDocsClientesPendientes.SelectedItem, ClientesRow).evnevioID
                End If
            End If

            f.Run(Me)
            Wait(f)
            If f.xVars.lModoSeleccionar AndAlso f.xVars.lOk Then
                ' The returned customer is looked up again in tvClientes so the combos receive a
                ' row of this window's own list.
                rvClienteActual = tvClientes.SelectRow(Function(rv) rv.evnevioID = f.xVars.rvCliente.evnevioID, Nothing)
                ActualizarDatosCliente()
                MostrarCobrosPendientesCliente()
            Else
                Dim nID As Integer
                ' The pending customer's ID is kept before the reload because RefreshData replaces
                ' every row in tvClientesRuta.
                Dim rvCliente = CType(grdDocsClientesPendientes.SelectedItem, ClientesRow)
                If rvCliente IsNot Nothing Then nID = rvCliente.evnevioID
                RefreshData(False)
                If nID > 0 Then
                    grdDocsClientesPendientes.CurrentItem = tvClientesRuta.SelectRow(Function(rv) rv.evnevioID = nID, Nothing)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' MostrarCobrosPendientesCliente returns True when collections are off or no customer is set,
    ''' so the no-charges message appears only for a real customer with nothing owed.
    ''' </summary>
    Private Sub btnCobrosPendientesCliente_Click(sender As Object, e As RoutedEventArgs) Handles btnCobrosPendientesCliente.Click
        If Not MostrarCobrosPendientesCliente() Then

            oApoyo.ShowMessage("El cliente no tiene cobros pendientes", FrmMessage.eTipoMensaje.Info)
        End If

    End Sub
    ''' <summary>
    ''' Synchronises the customer, rate and payment combos with rvClienteActual. When the customer
    ''' is not in tvClientes, for example because the zone filter leaves it out, SelectedIndex stays
    ''' -1 and the method drops the customer, clears the editors and returns to viewing with the
    ''' current document shown again.
    ''' </summary>
    Private Sub ActualizarDatosCliente()
        If rvClienteActual IsNot Nothing Then
            getCliente.SelectedItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = rvClienteActual.evnevioID, Nothing)
            If getCliente.SelectedIndex = -1 Then
                rvClienteActual = Nothing
                ClearControls()
                nEstado = eEstado.Viendo
                CambiarEstadoControles()
                AsignarValores()
            Else
                ' The customer's default rate and payment method are proposed; SelectRow yields
                ' Nothing for an ID with no row, which leaves the combo empty.
                getTarifa.SelectedItem = tvTarifas.SelectRow(Function(rv) rv.evnevioID = rvClienteActual.ID_Tarifa, Nothing)
                getComoPago.SelectedItem = tvMetodosPago.SelectRow(Function(rv) rv.evnevioID = rvClienteActual.ID_ComoPago, Nothing)
            End If
        End If
    End Sub
#End Region

#Region " Grid Docs "
    ''' <summary>
    ''' Resets the header editors and the due-date list but leaves rvDocActual and rvClienteActual
    ''' untouched; callers change those themselves.
    ''' </summary>
    Private Sub ClearControls()
        sayNumero.Text = ""
        getCliente.SelectedIndex = -1
        sayImporte.Text = 0.ToString("N" & xAppVars.nDecimalesDivisa)
        tvVencimientos.Clear()
        getFecha.EditValue = Date.Today
        getTarifa.SelectedIndex = -1
        getComoPago.SelectedIndex = -1
        getFechaEntrega.Clear()
    End Sub
    ''' <summary>
    ''' Validates in order: date present, unchanged year when editing, delivery date not before the
    ''' document date, then customer, rate and payment. New documents warn when the same customer
    ''' already has one with the same date. The header is written with one batch that returns its ID
    ''' in "ID", then the lines editor is opened until the document has lines or is deleted, and
    ''' finally only the documents are reloaded.
    ''' </summary>
    Private Sub btnGuardar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click
        If getFecha.EditValue Is Nothing Then
            oApoyo.ShowMessage("Debe especificar una fecha para el documento", FrmMessage.eTipoMensaje.Error)
            Exit Sub

        Else

            If rvDocActual IsNot Nothing Then
                With getFecha.DateTime
                    ' An existing document can only be re-dated within its own year; numbering
                    ' restarts per year in CrearNuevoDocumento.
                    If rvDocActual.Fecha.Year <> .Year Then
                        oApoyo.ShowMessage("La nueva fecha debe tener el mismo año que la fecha anterior", FrmMessage.eTipoMensaje.Error)
                        Exit Sub
                    End If
                End With
            End If

            If TieneFechaEntrega() Then
                Dim dFechaEntrega = getFechaEntrega.DateTime
                ' An empty delivery date passes; only a set date earlier than the document date is
                ' rejected.
                If dFechaEntrega.IsNotEmpty AndAlso dFechaEntrega < getFecha.DateTime Then
                    oApoyo.ShowMessage("La fecha de entrega no puede ser anterior a la fecha del documento", FrmMessage.eTipoMensaje.Error)
                    Exit Sub
                End If
            End If
        End If

        If getCliente.SelectedIndex < 0 Then
            oApoyo.ShowMessage("Debe seleccionar un cliente para el documento", FrmMessage.eTipoMensaje.Error)
            Exit Sub

        Else
            If getTarifa.SelectedIndex < 0 Then
                oApoyo.ShowMessage("Debe seleccionar una tarifa para el documento", FrmMessage.eTipoMensaje.Error)
                Exit Sub

            Else
                If getComoPago.SelectedIndex < 0 Then
                    oApoyo.ShowMessage("Debe seleccionar un método de pago para el documento", FrmMessage.eTipoMensaje.Error)
                    Exit Sub

                Else

                    ' Only new documents are checked, against every loaded document of this type
                    ' with the exact same date for the same customer.
                    If rvDocActual Is Nothing AndAlso tvDocs.SelectRows(Function(rv) rv.Fecha = getFecha.DateTime AndAlso rv.ID_Cliente = rvClienteActual.evnevioID).Any Then
                        Dim sTipoDoc As String = oStringsEnums.GetString(1, CInt(xVars.nTipoDoc)).ToLower
                        If Not oApoyo.YN_Message("Ya existe un " & sTipoDoc & " con fecha " & getFecha.DateTime & " para '" & rvClienteActual.NombreApellidos & "'. ¿Desea continuar creando el nuevo " & sTipoDoc & "?") Then
                            ' Declining clears the customer and leaves the window in modifying
                            ' state so the user can choose another.
                            getCliente.Clear()
                            Exit Sub
                        End If
                    End If

                    ' tvDocs stays in update mode until after the lines loop; EndUpdate runs on
                    ' both the success and the error path below.
                    tvDocs.BeginUpdate()

                    Dim lEditing = False
                    Dim oData As New cDataList
                    If rvDocActual IsNot Nothing Then
                        lEditing = True

                        ' Editing path: the in-memory row and an UPDATE carry the same values, and
                        ' the appended select returns the known ID so the shared code after
                        ' Execute works for both paths.
                        Dim cSQL = New DocsSQL
                        With rvDocActual
                            .Clientes = rvClienteActual
                            .ID_Cliente = rvClienteActual.evnevioID

                            ' SelectedIndex is used as a list index; this holds only while the
                            ' combo lists tvTarifas in its own order.
                            .ID_TarifaOrigen = tvTarifas(getTarifa.SelectedIndex).evnevioID

                            If xAppVars.IsVersionNet Then
                                .ID_TarifaExcepciones = rvClienteActual.ID_TarifaExcepciones
                            End If

                            .ID_ComoPago = tvMetodosPago(getComoPago.SelectedIndex).evnevioID
                            .Tipo = xVars.nTipoDoc
                            .Fecha = getFecha.DateTime
                            If TieneFechaEntrega() Then .FechaEntrega = getFechaEntrega.DateTime
                        End With
                        cSQL.UPDATE(cSQL.Tipo.SET_VALUE(CInt(xVars.nTipoDoc), False), cSQL.Fecha.SET_VALUE(getFecha.DateTime, False), cSQL.ID_Cliente.SET_VALUE(rvClienteActual.evnevioID, False), cSQL.ID_TarifaOrigen.SET_VALUE(rvDocActual.ID_TarifaOrigen, False), cSQL.ID_ComoPago.SET_VALUE(rvDocActual.ID_ComoPago, False))
                        If TieneFechaEntrega() Then cSQL.UPDATE(cSQL.FechaEntrega.SET_VALUE(getFechaEntrega.DateTime, False))

                        If xAppVars.IsVersionNet Then
                            cSQL.UPDATE(cSQL.ID_TarifaExcepciones.SET_VALUE(rvClienteActual.ID_TarifaExcepciones, False))
                        End If

                        cSQL.WHERE(cSQL.evnevioID.IGUAL(rvDocActual.evnevioID))
                        oData.AddUpdate(cSQL.ReturnMe)
                        oData.AddSelectObject("ID", "SELECT " & rvDocActual.evnevioID)

                    Else

                        ' New path: the row is added to tvDocs now and receives its database ID
                        ' after Execute.
                        rvDocActual = tvDocs.AddNew
                        With rvDocActual
                            .Clientes = rvClienteActual
                            .ID_Cliente = rvClienteActual.evnevioID
                            .ID_TarifaOrigen = tvTarifas(getTarifa.SelectedIndex).evnevioID

                            If xAppVars.IsVersionNet Then
                                .ID_TarifaExcepciones = rvClienteActual.ID_TarifaExcepciones
                            End If

                            .ID_ComoPago = tvMetodosPago(getComoPago.SelectedIndex).evnevioID
                            .Tipo = xVars.nTipoDoc
                            .Fecha = getFecha.DateTime
                            If TieneFechaEntrega() Then .FechaEntrega = getFechaEntrega.DateTime

                        End With

                        Dim cSQL = New DocsSQL

                        Dim lhaynumero As New List(Of cEnums.eDocCli_Tipo)
                        lhaynumero.Add(cEnums.eDocCli_Tipo.Factura)
                        lhaynumero.Add(cEnums.eDocCli_Tipo.Albaran)
                        If xAppVars.IsVersionNet Then
                            lhaynumero.Add(cEnums.eDocCli_Tipo.Pedido)
                        End If
                        ' Numbered types take the number shown by CrearNuevoDocumento, advance the
                        ' counter to that number plus one and stamp the current year; e.g.
                        ' sayNumero "41" stores Numero 41 and sets NumFacturaSiguiente to 42. The
                        ' configuration is saved before the insert runs.
                        If xVars.nTipoDoc.InList(lhaynumero.ToArray) Then
                            rvDocActual.Numero = CInt(sayNumero.Text)
                            cSQL.INSERT(cSQL.Numero.SET_VALUE(CInt(sayNumero.Text), False))

                            Select Case xVars.nTipoDoc
                                Case cEnums.eDocCli_Tipo.Factura
                                    oConfig.rvConfig.NumFacturaSiguiente = Integer.Parse(sayNumero.Text) + 1
                                Case cEnums.eDocCli_Tipo.Albaran
                                    oConfig.rvConfig.NumAlbaranSiguiente = Integer.Parse(sayNumero.Text) + 1
                                Case cEnums.eDocCli_Tipo.Pedido
                                    oConfig.rvConfig.NumPedidoSiguiente = Integer.Parse(sayNumero.Text) + 1
                            End Select

                            oConfig.rvConfig.YearNumber = Date.Today.Year

                            oConfig.Save(xAppVars.IsVersionNet)
                        End If
                        ' The insert stores the new key in the named SQL variable, and the select
                        ' queued next returns it under "ID".
                        cSQL.INSERT("@ID_Verial", cSQL.Tipo.SET_VALUE(CInt(xVars.nTipoDoc), False), cSQL.Fecha.SET_VALUE(getFecha.DateTime, False), cSQL.ID_Cliente.SET_VALUE(rvClienteActual.evnevioID, False), cSQL.ID_TarifaOrigen.SET_VALUE(rvDocActual.ID_TarifaOrigen, False), cSQL.ID_ComoPago.SET_VALUE(rvDocActual.ID_ComoPago, False))
                        If TieneFechaEntrega() Then cSQL.INSERT(cSQL.FechaEntrega.SET_VALUE(getFechaEntrega.DateTime, False))

                        If xAppVars.IsVersionNet Then
                            cSQL.INSERT(cSQL.ID_TarifaExcepciones.SET_VALUE(rvClienteActual.ID_TarifaExcepciones, False))
                        End If

                        oData.AddUpdate(cSQL.ReturnMe)
                        oData.AddSelectObject("ID", "SELECT @ID_Verial")

                    End If
                    oData.Execute()
                    ' Both paths read the ID from the batch; a value of 0 or less is treated as
                    ' the document not being found.
                    rvDocActual.evnevioID = oData.GetInt32("ID")

                    If rvDocActual.evnevioID > 0 Then
                        ' Focus events are suppressed while the lines editor runs so grid changes
                        ' cannot replace rvDocActual mid-loop.
                        lNoHacerCardView_FocusedRowChanged = True
                        MostrarArticulos()
                        ' The editor reopens for as long as the document has no lines and the user
                        ' agrees; if it is still empty afterwards the document is deleted, which
                        ' may also roll its number back.
                        While tvDocsX.Count = 0 AndAlso oApoyo.YN_Message("No se permiten crear documentos sin contenido. ¿Desea añadir artículos al documento?")
                            MostrarArticulos()
                        End While
                        If tvDocsX.Count = 0 Then
                            EliminarDocumentoActual()
                        End If
                        lNoHacerCardView_FocusedRowChanged = False
                    Else
                        oApoyo.ShowMessage("Error verificando existencia del documento", FrmMessage.eTipoMensaje.Error)
                    End If

                    tvDocs.EndUpdate()

                    ' Back to viewing and reload only the documents; RefreshData re-selects the
                    ' saved document by ID, or none if it was deleted.
                    nEstado = eEstado.Viendo
                    CambiarEstadoControles()

                    RefreshData(True)

                End If
            End If
        End If
    End Sub
    Private Sub btnEliminar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click

        ' Deletion needs a current document and a confirmation.
        If rvDocActual IsNot Nothing AndAlso oApoyo.YN_Message("¿Está seguro que desea eliminar el documento seleccionado ?") Then
            EliminarDocumentoActual()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the current document, its due dates, lines and line stock rows in one batch. If it
    ''' holds the last number issued for its type the counter is rolled back and the row is deleted;
    ''' otherwise the row is kept as a void so the sequence has no gap. E.g. with
    ''' NumFacturaSiguiente 42, deleting invoice 41 sets the counter to 41 and deletes it, while
    ''' deleting invoice 38 keeps row 38 voided. Unnumbered types, and orders outside the NET
    ''' version, are always deleted.
    ''' </summary>
    Private Sub EliminarDocumentoActual()
        Dim nNumDocActual = rvDocActual.Numero
        Dim lSalvarDocList As Boolean = False

        Select Case xVars.nTipoDoc
            Case cEnums.eDocCli_Tipo.Factura
                If nNumDocActual = (oConfig.rvConfig.NumFacturaSiguiente - 1) Then
                    oConfig.rvConfig.NumFacturaSiguiente = nNumDocActual
                    oConfig.Save(xAppVars.IsVersionNet)
                Else
                    lSalvarDocList = True
                End If

            Case cEnums.eDocCli_Tipo.Albaran

                If nNumDocActual = (oConfig.rvConfig.NumAlbaranSiguiente - 1) Then
                    oConfig.rvConfig.NumAlbaranSiguiente = nNumDocActual
                    oConfig.Save(xAppVars.IsVersionNet)
                Else
                    lSalvarDocList = True
                End If

            Case cEnums.eDocCli_Tipo.Pedido
                If xAppVars.IsVersionNet Then

                    If nNumDocActual = (oConfig.rvConfig.NumPedidoSiguiente - 1) Then
                        oConfig.rvConfig.NumPedidoSiguiente = nNumDocActual
                        oConfig.Save(xAppVars.IsVersionNet)
                    Else
                        lSalvarDocList = True
                    End If

                    ' Only NET orders with deposit units on their lines give those units back to
                    ' the customer.
                    If tvDocsX.SelectRows(Function(rv) rv.UdsDepositarias > 0).Any Then
                        'Tenemos que hacer que vuelvan las piezas depositarias
                        Dim cInfoUds = rvClienteActual.InfoUdsDepositarias
                        If cInfoUds.IsNotEmpty Then

                            Dim tvInfoUdsDepositarias As New FrmArticulos.InfoUdsDepositariasList
                            tvInfoUdsDepositarias.AddAllColumns()
                            ' InfoUdsDepositarias holds comma-separated entries of the form
                            ' "article|original:remaining", e.g. "12|5:3,40|2.5:2,", with counts in the
                            ' invariant culture. The trailing comma gives an empty last element, which
                            ' has no "|" and is skipped.
                            Dim aUds1 = cInfoUds.Split(","c)
                            For Each cUds1 In aUds1
                                Dim nPos2 = cUds1.IndexOf("|")
                                If nPos2 >= 0 Then
                                    Dim rvInfo = tvInfoUdsDepositarias.AddNew
                                    rvInfo.ID_Articulo = CInt(cUds1.Left(nPos2))
                                    cUds1 = cUds1.Substring(nPos2 + 1)
                                    nPos2 = cUds1.IndexOf(":")
                                    rvInfo.UdsDepOriginales = Decimal.Parse(cUds1.Left(nPos2), System.Globalization.CultureInfo.InvariantCulture)
                                    rvInfo.UdsDepQuedan = Decimal.Parse(cUds1.Substring(nPos2 + 1), System.Globalization.CultureInfo.InvariantCulture)
                                End If
                            Next

                            ' Each line adds its units to the remaining count of the entry whose
                            ' ID_Articulo equals the line article's ID_Origen; e.g. "12|5:3," with
                            ' a line of 2 units for article 12 becomes "12|5:5,". Lines with no
                            ' matching entry are skipped.
                            For Each rvDocX In tvDocsX.SelectRows(Function(rv) rv.UdsDepositarias > 0)

                                Dim rvInfoUds = tvInfoUdsDepositarias.SelectRow(Function(rv) rv.ID_Articulo = rvDocX.Articulos.ID_Origen, Nothing)
                                If rvInfoUds IsNot Nothing Then rvInfoUds.UdsDepQuedan += rvDocX.UdsDepositarias
                            Next

                            ' Rebuilt in the same format it was parsed from, each entry ending
                            ' with a comma and counts in the invariant culture.
                            Dim sInfoUds = ""
                            For Each rvInfo In tvInfoUdsDepositarias
                                sInfoUds &= rvInfo.ID_Articulo & "|" & rvInfo.UdsDepOriginales.ToString(System.Globalization.CultureInfo.InvariantCulture) & ":" & rvInfo.UdsDepQuedan.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                            Next
                            Dim cSQL = New ClientesSQL
                            cSQL.UPDATE(cSQL.InfoUdsDepositarias.SET_VALUE(sInfoUds, False))
                            cSQL.WHERE(cSQL.evnevioID.IGUAL(rvClienteActual.evnevioID))
                            ' The customer update runs immediately on its own, before the document
                            ' batch below, and the in-memory customer row is updated to match.
                            cSQL.ExecuteUpdate()
                            rvClienteActual.InfoUdsDepositarias = sInfoUds


                        End If
                    End If
                End If
        End Select

        Dim oData As New cDataList

        Dim cSQLDocs = tvDocs.SQL
        If Not lSalvarDocList Then
            cSQLDocs.DELETE()
            cSQLDocs.WHERE(cSQLDocs.evnevioID.IGUAL(rvDocActual.evnevioID))
        Else
            ' Void instead of delete: the customer ID is negated, e.g. 15 becomes -15, so
            ' RefreshData's ID_Cliente > 0 filter hides the row, and the rate, payment, total and
            ' discount are emptied.
            cSQLDocs.UPDATE(cSQLDocs.ID_Cliente.SET_VALUE(rvDocActual.ID_Cliente * -1, False), cSQLDocs.ID_TarifaOrigen.SET_NULL(), cSQLDocs.ID_ComoPago.SET_NULL(), cSQLDocs.Total.SET_NULL(), cSQLDocs.DtoDefecto.SET_NULL())
            If xAppVars.IsVersionNet Then
                cSQLDocs.UPDATE(cSQLDocs.ID_TarifaExcepciones.SET_NULL())
            End If
            cSQLDocs.WHERE(cSQLDocs.evnevioID.IGUAL(rvDocActual.evnevioID))
        End If
        oData.AddUpdate(cSQLDocs.ReturnMe)

        Dim cSQLVto = tvVencimientos.SQL
        cSQLVto.DELETE()
        cSQLVto.WHERE(cSQLVto.ID_Docs.IGUAL(rvDocActual.evnevioID))
        oData.AddUpdate(cSQLVto.ReturnMe)

        Dim cSQLDocsX = tvDocsX.SQL
        cSQLDocsX.DELETE()
        cSQLDocsX.WHERE(cSQLDocsX.ID_Docs.IGUAL(rvDocActual.evnevioID))
        oData.AddUpdate(cSQLDocsX.ReturnMe)

        ' One stock delete per line currently in tvDocsX, so tvDocsX must still hold the lines of
        ' the document being deleted.
        If lStockEspecial Then
            Dim cSQLDocsXStock = New DocsXStockSQL
            For Each rvDocX In tvDocsX
                cSQLDocsXStock.DELETE()
                cSQLDocsXStock.WHERE(cSQLDocsXStock.ID_DocsX.IGUAL(rvDocX.evnevioID))
                oData.AddUpdate(cSQLDocsXStock.ReturnMe)
            Next
        End If

        oData.Execute()

        ' With rvDocActual cleared, RefreshData finds no ID to re-select and leaves the document
        ' grid without a current item.
        rvDocActual = Nothing

        ClearControls()

        RefreshData(True)

    End Sub
    ''' <summary>
    ''' Handles focus changes for both grids and tells them apart by the grid's name; ignored while
    ''' the suppression flag is set.
    ''' </summary>
    Private Sub CardView_FocusedRowChanged(sender As Object, e As DevExpress.Xpf.Grid.CurrentItemChangedEventArgs)
        If lNoHacerCardView_FocusedRowChanged Then Exit Sub
        FocusedRowChanged(CType(sender, GridControl).Name.ToUpper = "GRDDOCSCLIENTESPENDIENTES", e.NewItem)
    End Sub
    ''' <summary>
    ''' A pending-grid row sets only the customer and leaves no current document; a document row
    ''' becomes current and fills every editor.
    ''' </summary>
    Private Sub FocusedRowChanged(ByVal lPendientes As Boolean, ByVal oNewItem As Object)
        If lPendientes Then
            rvDocActual = Nothing
            ClearControls()
            rvClienteActual = CType(oNewItem, ClientesRow)

        Else
            rvDocActual = CType(oNewItem, DocsRow)
            ClearControls()
            AsignarValores()
        End If
    End Sub
    ''' <summary>
    ''' Fills the editors from rvDocActual; with no document it clears the customer and editors
    ''' instead. The customer is taken from tvClientes by ID and is Nothing when the list has no
    ''' such row. Lines and due dates are loaded last, which also recalculates the amount shown.
    ''' </summary>
    Private Sub AsignarValores()
        If rvDocActual Is Nothing Then
            rvClienteActual = Nothing
            ClearControls()
        Else
            rvClienteActual = tvClientes.SelectRow(Function(rv) rv.evnevioID = rvDocActual.ID_Cliente, Nothing)

            sayImporte.Text = rvDocActual.Total.ToString("N" & xAppVars.nDecimalesDivisa)

            ' Number 0 is shown as blank, as for unnumbered types.
            If rvDocActual.Numero = 0 Then
                sayNumero.Text = Nothing
            Else
                sayNumero.Text = rvDocActual.Numero.ToString
            End If

            getFecha.EditValue = rvDocActual.Fecha

            If TieneFechaEntrega() Then

                ' An empty delivery date leaves the editor empty, as ClearControls left it.
                If rvDocActual.FechaEntrega.IsNotEmpty Then
                    getFechaEntrega.EditValue = rvDocActual.FechaEntrega

                End If
            End If

            getCliente.EditValue = rvDocActual.ID_Cliente

            sayTipo.Text = xVars.nTipoDoc.ToString

            getTarifa.SelectedItem = tvTarifas.SelectRow(Function(rv) rv.evnevioID = rvDocActual.ID_TarifaOrigen, Nothing)
            getComoPago.SelectedItem = tvMetodosPago.SelectRow(Function(rv) rv.evnevioID = rvDocActual.ID_ComoPago, Nothing)
            CargarVencimientosDesglose(rvDocActual.evnevioID)
        End If

    End Sub
    ''' <summary>
    ''' Loads the due dates and lines of idDoc in one batch. Each non-comment line without a
    ''' description takes its article's name, each line gets its total from ValorarLineadoc, and the
    ''' amount shown becomes the sum of the Total field over the rows ValorarDoc returns for the
    ''' lines.
    ''' </summary>
    Private Sub CargarVencimientosDesglose(ByVal idDoc As Integer)
        Dim oData As New cDataList

        Dim cSQL_Vencimientos = tvVencimientos.SQL
        cSQL_Vencimientos.SELEC(cSQL_Vencimientos.evnevioID, cSQL_Vencimientos.Tipo, cSQL_Vencimientos.ID_Docs, cSQL_Vencimientos.ID_ComoPago, cSQL_Vencimientos.Importe, cSQL_Vencimientos.MetodosPago.NombreDoc, cSQL_Vencimientos.MetodosPago.evnevioID)
        cSQL_Vencimientos.WHERE(cSQL_Vencimientos.ID_Docs.IGUAL(idDoc))

        oData.AddSelect(tvVencimientos)

        Dim cSQL_DocsX = tvDocsX.SQL
        cSQL_DocsX.SELEC(cSelecs.GetAllCamposSelectDocsX(tvDocsX.SQL))
        cSQL_DocsX.SELEC(cSQL_DocsX.Articulos.ID_Origen, cSQL_DocsX.Articulos.Nombre, cSQL_DocsX.Articulos.NombreCorto, cSQL_DocsX.Articulos.Familias.DecPrecioVentas, cSQL_DocsX.Articulos.Familias.DecUdsVentas, cSQL_DocsX.Articulos.Barras)
        If lStockEspecial Then
            ' When lStockEspecial is set, each line's stock rows are joined in with all their
            ' columns.
            cSQL_DocsX.SELECT_TABLA(cSQL_DocsX.DocsXStock)
            cSQL_DocsX.SELEC(cSQL_DocsX.DocsXStock.ALL)
        End If
        cSQL_DocsX.WHERE(cSQL_DocsX.ID_Docs.IGUAL(idDoc))
        oData.AddSelect(tvDocsX)

        oData.Execute()

        For Each rv In tvDocsX
            ' Lines with EsComentario of 0 or less are treated as article lines.
            If rv.EsComentario <= 0 AndAlso rv.Descripcion = "" Then
                rv.Descripcion = rv.Articulos.Nombre
            End If
            ' The line's value without tax, with the NET version's per-unit discount as in the tax
            ' bases: the printed document's lines and its V_BaseImponible read it.
            rv.Total = oApoyo.ValorarLineadoc(False, rv, False, True)
        Next

        sayImporte.Text = oApoyo.ValorarDoc(tvDocsX, False).Fn.Sum(Function(rvBase) rvBase.Total).ToString("N" & xAppVars.nDecimalesDivisa)

        grdVencimientos.ItemsSource = Nothing
        grdVencimientos.ItemsSource = tvVencimientos.VistaDEV

    End Sub
    ''' <summary>
    ''' Closing raises the Closed handler, which ends the opener's wait.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Close()
    End Sub
    ''' <summary>
    ''' Same rule as saving: the document keeps being edited until it has lines, or is deleted when
    ''' the user gives up.
    ''' </summary>
    Private Sub btnArticulos_Click(sender As Object, e As RoutedEventArgs) Handles btnArticulos.Click
        If rvDocActual IsNot Nothing Then
            MostrarArticulos()
            While tvDocsX.Count = 0 AndAlso oApoyo.YN_Message("No se permiten crear documentos sin contenido. ¿Desea añadir artículos al documento?")
                MostrarArticulos()
            End While
            If tvDocsX.Count = 0 Then
                EliminarDocumentoActual()
            End If
        Else
            oApoyo.ShowMessage("Debe seleccionar un documento", FrmMessage.eTipoMensaje.Error)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmArticulos on the current document and customer and disables this window until it
    ''' closes. After that it recolours the charges button, reloads lines and due dates, shows the
    ''' document row's own Total in place of the sum just set by CargarVencimientosDesglose, and
    ''' refocuses the document in the grid. rvDocActual must not be Nothing.
    ''' </summary>
    Private Sub MostrarArticulos()
        Dim f As New FrmArticulos
        f.xVars.rvDoc = rvDocActual
        f.xVars.rvCliente = rvClienteActual
        f.xVars.lNewDoc = False
        f.Run(Me)
        IsEnabled = False
        Wait(f)
        IsEnabled = True

        ActualizarBotonCobrosPendientes()
        CargarVencimientosDesglose(rvDocActual.evnevioID)

        sayImporte.Text = rvDocActual.Total.ToString("N" & xAppVars.nDecimalesDivisa)
        grdDocsClientes.CurrentItem = rvDocActual
    End Sub
    ''' <summary>
    ''' For a new document the editors are cleared; AsignarValores then either shows the existing
    ''' document again or, with none, also drops the customer.
    ''' </summary>
    Private Sub btnCancelar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnCancelar.Click

        If rvDocActual Is Nothing Then
            ClearControls()
        End If
        nEstado = eEstado.Viendo
        CambiarEstadoControles()
        AsignarValores()
    End Sub
    ''' <summary>
    ''' Editing needs a current document; creating one goes through CrearNuevoDocumento instead.
    ''' </summary>
    Private Sub btnModificar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnModificar.Click
        If rvDocActual IsNot Nothing Then
            nEstado = eEstado.Modificando
            CambiarEstadoControles()
        Else
            oApoyo.ShowMessage("No se ha seleccionado el documento a modificar", FrmMessage.eTipoMensaje.Error)
        End If

    End Sub
#End Region

#Region " Pendientes "

    ''' <summary>
    ''' Starts a new document for the pending customer. CrearNuevoDocumento leaves rvClienteActual
    ''' as it is, so the grid's selection is used only when it is Nothing; the combos are then
    ''' filled from that customer and any pending charges shown.
    ''' </summary>
    Private Sub btnVisitas_Nuevo_Click(sender As Object, e As RoutedEventArgs)
        CrearNuevoDocumento()
        If rvClienteActual Is Nothing Then
            rvClienteActual = CType(grdDocsClientesPendientes.SelectedItem, ClientesRow)
        End If
        ActualizarDatosCliente()
        MostrarCobrosPendientesCliente()
    End Sub
    ''' <summary>
    ''' Marks the customer as visited today. UpdateVisita sets today's date on the in-memory visit
    ''' row, so the rebuilt filters exclude the customer; refiltering uses today's weekday again.
    ''' </summary>
    Private Sub btnVisitas_OK_Click(sender As Object, e As RoutedEventArgs)
        If rvClienteActual Is Nothing Then
            rvClienteActual = CType(grdDocsClientesPendientes.SelectedItem, ClientesRow)
        End If
        If Not UpdateVisita(rvClienteActual, True, False) Then
            oApoyo.ShowMessage("Ocurrió un error al actualizar la información de la visita", FrmMessage.eTipoMensaje.Error)
        Else
            ChangeFiltrosPendientes(Date.Today.DayOfWeek)
        End If
    End Sub
    ''' <summary>
    ''' Edits the visit comment of the selected pending customer and writes it only when it changed;
    ''' the in-memory value is updated only after the write succeeds.
    ''' </summary>
    Private Sub btnVisitas_Informe_Click(sender As Object, e As RoutedEventArgs)
        Dim rvCliente = CType(grdDocsClientesPendientes.SelectedItem, ClientesRow)
        If rvCliente Is Nothing Then Exit Sub

        Dim cComentarioVisita = rvCliente.ComentarioVisita
        If Not EditarComentarioVisita(cComentarioVisita) Then Exit Sub

        If cComentarioVisita <> rvCliente.ComentarioVisita Then
            If Not UpdateVisita(rvCliente, False, True, cComentarioVisita) Then
                oApoyo.ShowMessage("Ocurrió un error al actualizar el comentario", FrmMessage.eTipoMensaje.Error)
            Else
                rvCliente.ComentarioVisita = cComentarioVisita
            End If
        End If

    End Sub
    ''' <summary>
    ''' Keeps one visit row per customer in tvVisitas, creating it with the "###vacio###"
    ''' observation and the active bit when none exists. It queues a customer UPDATE for the last
    ''' visit date and/or comment, plus an INSERT or UPDATE of the visit, and runs them in one
    ''' batch. With both flags False it returns True at once; it returns False when the batch fails.
    ''' A new row whose batch failed keeps ID 0, so the next call inserts it again.
    ''' </summary>
    Private Function UpdateVisita(ByVal rvCliente As ClientesRow, ByVal lActualizarFecha As Boolean, ByVal lActualizarComentario As Boolean, Optional ByVal cComentarioVisita As String = "") As Boolean

        If Not lActualizarComentario AndAlso Not lActualizarFecha Then Return True

        Dim oData As New cDataList()

        Dim rvVisita = tvVisitas.SelectRow(Function(rv) rv.ID_Cliente = rvCliente.evnevioID, Nothing)
        If rvVisita Is Nothing Then
            rvVisita = tvVisitas.AddNew
            With rvVisita
                .ID_Cliente = rvCliente.evnevioID
                .Clientes.ID_Origen = rvCliente.ID_Origen
                .Activo = .Activo.SetBits(1)
                .Observaciones = "###vacio###"
                If lGestionZonas Then
                    .Clientes.ID_Zona = rvCliente.ID_Zona
                End If
            End With
        End If

        Dim cSQLCli = New ClientesSQL
        If lActualizarFecha Then
            rvVisita.Fecha = Date.Today
            cSQLCli.UPDATE(cSQLCli.FechaUltimaVisita.SET_VALUE(Date.Today, False))
        End If

        If lActualizarComentario Then
            rvVisita.Observaciones = cComentarioVisita
            cSQLCli.UPDATE(cSQLCli.ComentarioVisita.SET_VALUE(cComentarioVisita, False))
        End If

        cSQLCli.WHERE(cSQLCli.evnevioID.IGUAL(rvCliente.evnevioID))

        oData.AddUpdate(cSQLCli.ReturnMe)

        Dim cSQLVis = New VisitasSQL
        cSQLVis.UPDATE(cSQLVis.ID_Cliente.SET_VALUE(rvVisita.ID_Cliente, False), cSQLVis.Activo.SET_VALUE(1, False))
        If lActualizarFecha Then
            cSQLVis.UPDATE(cSQLVis.Fecha.SET_VALUE(rvVisita.Fecha, False))
        End If

        ' The observation is always written, so a new visit stores the placeholder when only the
        ' date is updated.
        cSQLVis.UPDATE(cSQLVis.Observaciones.SET_VALUE(rvVisita.Observaciones, False))

        If rvVisita.evnevioID = 0 Then
            cSQLVis.INSERT("@ID_Verial")
            oData.AddUpdate(cSQLVis.ReturnMe)
            oData.AddSelectObject("ID", "SELECT @ID_Verial")
        Else
            cSQLVis.WHERE(cSQLVis.evnevioID.IGUAL(rvVisita.evnevioID))
            oData.AddUpdate(cSQLVis.ReturnMe)
        End If

        If Not oData.Execute() Then Return False

        ' A new visit takes the ID returned by the batch so later calls update it instead of
        ' inserting again.
        If rvVisita.evnevioID = 0 Then rvVisita.evnevioID = oData.GetInt32("ID")

        Return True

    End Function
    ''' <summary>
    ''' Shows a three-line text prompt; on confirm it overwrites the ByRef argument and returns
    ''' True, on cancel the argument is left unchanged.
    ''' </summary>
    Private Function EditarComentarioVisita(ByRef cComentarioVisita As String) As Boolean
        Dim f As New FrmGet
        f.Etiqueta = "Comentario"
        f.Contenido = cComentarioVisita
        f.Lineas = 3
        f.Run()
        If f.Resultado Then
            cComentarioVisita = f.Contenido
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " Aux "
    ''' <summary>
    ''' Applies nEstado to the controls. Viewing enables the grids and makes the editors read-only;
    ''' modifying disables the grids, so focus cannot move to another document mid-edit, and unlocks
    ''' the editors, except the rate when lNoPermitirBajarVentas is set. The day and zone filters
    ''' are disabled while modifying, and in viewing CambiarEstadolgViendo can further disable
    ''' buttons in pending mode.
    ''' </summary>
    Private Sub CambiarEstadoControles()
        btnEditarModelo.IsEnabled = xAppVars.lModeloPersonalizado OrElse Aplicacion.IsDebug

        Select Case nEstado
            Case eEstado.Viendo
                lgViendo.Visibility = Visibility.Visible
                lgModificando.Visibility = Visibility.Collapsed

                grdDocsClientes.IsEnabled = True
                grdDocsClientesPendientes.IsEnabled = True
                grdVencimientos.IsEnabled = True

                getCliente.IsReadOnly = True
                btnSearchCliente.IsEnabled = False
                getTarifa.IsReadOnly = True
                getComoPago.IsReadOnly = True
                grdVencimientos.View.AllowEditing = False
                itemZona.IsEnabled = True
                panelDiasSemana.IsEnabled = True
                panelVisitados.IsEnabled = True

                CambiarEstadolgViendo()

            Case eEstado.Modificando
                lgModificando.Visibility = Visibility.Visible
                lgViendo.Visibility = Visibility.Collapsed

                grdDocsClientes.IsEnabled = False
                grdDocsClientesPendientes.IsEnabled = False
                grdVencimientos.IsEnabled = False

                getCliente.IsReadOnly = False
                btnSearchCliente.IsEnabled = True
                getTarifa.IsReadOnly = lNoPermitirBajarVentas
                getComoPago.IsReadOnly = False
                grdVencimientos.View.AllowEditing = True
                itemZona.IsEnabled = False
                panelDiasSemana.IsEnabled = False
                panelVisitados.IsEnabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Only matters with routes or zones: in pending mode no document is current, so the buttons
    ''' that act on one are disabled.
    ''' </summary>
    Private Sub CambiarEstadolgViendo()
        If Not lGestionRutas AndAlso Not lGestionZonas Then Exit Sub

        Dim lModoPendientes As Boolean = btnPendientes.IsChecked.Value

        btnModificar.IsEnabled = Not lModoPendientes
        btnArticulos.IsEnabled = Not lModoPendientes
        btnVer.IsEnabled = Not lModoPendientes
        btnImprimir.IsEnabled = Not lModoPendientes

        ' Repeats the model-editing rule from CambiarEstadoControles with the pending-mode
        ' condition added.
        btnEditarModelo.IsEnabled = Not lModoPendientes AndAlso (xAppVars.lModeloPersonalizado OrElse Aplicacion.IsDebug)

        btnEliminar.IsEnabled = Not lModoPendientes
    End Sub


    ''' <summary>
    ''' Runs when the customer combo changes. A cleared combo converts to ID 0, which matches no
    ''' customer. Only in the NET version while modifying are locked customers rejected and risk
    ''' limits checked; the AvisoRiesgoNoAvisar bit skips the risk part. A rejection clears the
    ''' combo; otherwise the customer becomes current, the charges button is refreshed, the combos
    ''' are synchronised and the charges dialog is shown only when the customer actually changed.
    ''' </summary>
    Private Sub getCliente_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles getCliente.EditValueChanged

        Dim rvCliente = tvClientes.SelectRow(Function(rv) rv.evnevioID = CInt(e.NewValue), Nothing)

        If xAppVars.IsVersionNet AndAlso rvCliente IsNot Nothing AndAlso nEstado = eEstado.Modificando Then
            With rvCliente
                If .Opciones.TestBit(cEnums.eClientes_Opciones.BloquearVentasTablet) Then
                    oApoyo.ShowMessage("El cliente seleccionado está bloqueado", FrmMessage.eTipoMensaje.Error)
                    getCliente.Clear()
                    Exit Sub
                End If

                If (.Riesgo > 0 OrElse .NumDocsRiesgo > 0) AndAlso Not oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.AvisoRiesgoNoAvisar) Then
                    ' With an amount limit, the debt is total Importe minus total Pagado of the
                    ' customer's due dates, e.g. Riesgo 500 and a debt of 620.40 is over the
                    ' limit.
                    If .Riesgo > 0 Then
                        Dim tvVtos = New VencimientosSQL
                        tvVtos.SELEC(tvVtos.Importe.SUM.MENOS(tvVtos.Pagado.SUM))
                        tvVtos.WHERE(tvVtos.ID_Quien.IGUAL(.ID_Origen), tvVtos.Flags.BIT_INACTIVO(1))
                        Dim nDeuda = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of Decimal)(tvVtos.GetSQL)
                        If nDeuda > .Riesgo Then
                            ' This profile bit turns the warning into a hard refusal; without it
                            ' the user may continue.
                            If oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.AvisoRiesgoNoPermitirCerrarDoc) Then
                                oApoyo.ShowMessage("El cliente seleccionado tiene una deuda que supera el límite permitido.", FrmMessage.eTipoMensaje.Error)
                                getCliente.Clear()
                                Exit Sub
                            Else
                                If Not oApoyo.YN_Message("El cliente seleccionado tiene una deuda que supera el límite permitido." & vbNewLine & "¿Desea continuar creando el documento?") Then
                                    getCliente.Clear()
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        ' Without an amount limit, the count of distinct unpaid source documents
                        ' of the displayed types is used, e.g. NumDocsRiesgo 3 and 3 unpaid
                        ' documents triggers the warning.
                        Dim tvVtos = New VencimientosSQL
                        tvVtos.SELECT_DISTINCT(tvVtos.ID_DocOrigen)
                        tvVtos.WHERE(tvVtos.ID_Quien.IGUAL(.ID_Origen), tvVtos.Flags.BIT_INACTIVO(1))
                        tvVtos.WHERE(tvVtos.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray))
                        tvVtos.WHERE(tvVtos.Importe.MAYOR(CInt(0)), tvVtos.Importe.DISTINTO(tvVtos.Pagado))
                        Dim lstDocs = PublicGlobalInstances.DatabaseAccess.ReturnLstInt(tvVtos.GetSQL)
                        If lstDocs.Count >= .NumDocsRiesgo Then
                            If oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.AvisoRiesgoNoPermitirCerrarDoc) Then
                                oApoyo.ShowMessage(String.Format("El cliente seleccionado tiene {0} documento(s) pendiente(s) de pago.", lstDocs.Count), FrmMessage.eTipoMensaje.Error)
                                getCliente.Clear()
                                Exit Sub
                            Else
                                If Not oApoyo.YN_Message(String.Format("El cliente seleccionado tiene {0} documento(s) pendiente(s) de pago." & vbNewLine & "¿Desea continuar creando el documento?", lstDocs.Count)) Then
                                    getCliente.Clear()
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        End If

        ' The previous customer ID is kept so reselecting the same customer does not show the
        ' charges dialog again.
        Dim nID_ClienteAnterior = If(rvClienteActual Is Nothing, 0, rvClienteActual.evnevioID)

        rvClienteActual = rvCliente
        btnCobrosPendientesCliente.IsEnabled = rvClienteActual IsNot Nothing
        ActualizarBotonCobrosPendientes()

        ActualizarDatosCliente()

        If rvClienteActual IsNot Nothing AndAlso xAppVars.IsVersionNet Then
            If rvClienteActual.evnevioID = nID_ClienteAnterior Then Exit Sub
            MostrarCobrosPendientesCliente()
        End If


    End Sub

    ''' <summary>
    ''' Keeps the weekday currently checked when routes are managed, defaulting to Sunday when none
    ''' is checked, so changing the zone refilters without changing the day.
    ''' </summary>
    Private Sub getZona_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles getZona.EditValueChanged

        Dim nDiaSemana As DayOfWeek = DayOfWeek.Sunday
        If lGestionRutas Then
            'Obtenemos el día de la semana seleccionado para forzarlo
            For Each oChild In panelDiasSemana.Children
                Dim btn = CType(oChild, ToggleButton)
                If btn.IsChecked.GetValueOrDefault Then
                    ' Each day button's Tag holds the integer value of its DayOfWeek.
                    nDiaSemana = CType(CInt(btn.Tag), DayOfWeek)
                    Exit For
                End If
            Next
        End If

        ChangeFiltrosPendientes(nDiaSemana)
    End Sub
    ''' <summary>
    ''' Colours the charges button from the customer's debt: the displayed due-date types' total
    ''' Importe minus total Pagado, plus ImportePendiente. No debt or no customer gives transparent.
    ''' Debt over a positive Riesgo, or a count of unpaid documents reaching NumDocsRiesgo, gives
    ''' yellow; any other non-zero debt, including a negative one, gives light coral. E.g. debt 80
    ''' with Riesgo 50 is yellow, and with both limits 0 it is light coral.
    ''' </summary>
    Private Sub ActualizarBotonCobrosPendientes()

        If Not lGestionCobros Then Exit Sub

        If rvClienteActual IsNot Nothing Then
            Dim oTv = New VencimientosSQL
            oTv.SELEC(oTv.Importe.SUM.MENOS(oTv.Pagado.SUM))
            oTv.WHERE(oTv.ID_Quien.IGUAL(rvClienteActual.ID_Origen), oTv.Flags.BIT_INACTIVO(1))
            oTv.WHERE(oTv.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray))
            Dim nDeuda = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of Decimal)(oTv.GetSQL)
            nDeuda += rvClienteActual.ImportePendiente

            If nDeuda <> 0 Then
                If rvClienteActual.Riesgo > 0 AndAlso nDeuda > rvClienteActual.Riesgo Then
                    viewCobrosPendientesCliente.Background = Brushes.Yellow
                ElseIf rvClienteActual.NumDocsRiesgo > 0 Then
                    Dim tvVtos = New VencimientosSQL
                    tvVtos.SELECT_DISTINCT(tvVtos.ID_DocOrigen)
                    tvVtos.WHERE(tvVtos.ID_Quien.IGUAL(rvClienteActual.ID_Origen), tvVtos.Flags.BIT_INACTIVO(1))
                    tvVtos.WHERE(tvVtos.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray))
                    tvVtos.WHERE(tvVtos.Importe.MAYOR(CInt(0)), tvVtos.Importe.DISTINTO(tvVtos.Pagado))
                    Dim lstDocs = PublicGlobalInstances.DatabaseAccess.ReturnLstInt(tvVtos.GetSQL)
                    If lstDocs.Count >= rvClienteActual.NumDocsRiesgo Then
                        viewCobrosPendientesCliente.Background = Brushes.Yellow
                    Else
                        viewCobrosPendientesCliente.Background = Brushes.LightCoral
                    End If
                Else
                    viewCobrosPendientesCliente.Background = Brushes.LightCoral
                End If
            Else
                viewCobrosPendientesCliente.Background = Brushes.Transparent
            End If
        Else
            viewCobrosPendientesCliente.Background = Brushes.Transparent
        End If
    End Sub
    ''' <summary>
    ''' Shows the customer's pending charges and returns whether there were any. It returns True
    ''' without checking when collections are off or no customer is set. The debt is
    ''' ImportePendiente plus total Importe minus total Pagado of the displayed due dates, e.g. 10 +
    ''' 300 - 250 = 60. With due dates and a non-zero debt a warning is shown and the collections
    ''' window may follow; with no due dates a positive on-account amount only gets a message.
    ''' </summary>
    Private Function MostrarCobrosPendientesCliente() As Boolean

        If Not lGestionCobros Then Return True

        If rvClienteActual Is Nothing Then Return True


        Dim nImporteACuenta = rvClienteActual.ImportePendiente
        Dim nDeudaPendiente As Decimal = 0D
        Dim tvVtos As New VencimientosList
        Dim cSQL = tvVtos.SQL
        cSQL.SELEC(cSelecs.GetAllCamposSelectVencimientos(tvVtos.SQL))
        cSQL.SELEC(cSQL.MetodosPago.NombreDoc)
        cSQL.WHERE(cSQL.ID_Quien.IGUAL(rvClienteActual.ID_Origen), cSQL.Flags.BIT_INACTIVO(1))
        cSQL.WHERE(cSQL.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray))
        cSQL.ORDER_BY(cSQL.FechaDocOrigen)
        tvVtos.Execute(False, False)

        If tvVtos.Count > 0 Then
            nDeudaPendiente = nImporteACuenta + tvVtos.Sum(Function(rv0) rv0.Importe) - tvVtos.Sum(Function(rv0) rv0.Pagado)
            If nDeudaPendiente <> 0D Then
                Dim lIrCobros = False
                Dim f As New FrmMessage
                With f
                    .TipoMensaje = FrmMessage.eTipoMensaje.Warning
                    ' The amount is rounded to two decimals and shown with a euro sign.
                    .Mensaje = rvClienteActual.NombreApellidos & " debe " & nDeudaPendiente.Redondear(2, 0D) & "€"
                    .TextoBotonOK = "Continuar"
                    .TextoBotonCancel = "Ir a cobros"
                    .ShowDialog()
                    lIrCobros = .Resultado
                End With

                ' The collections window opens only when the warning's Resultado comes back False.
                If Not lIrCobros Then
                    Dim cCP = New cCobrosPendientes
                    ' Nothing or an empty list from ComprobarCobrosPendientes means no collections
                    ' window is shown.
                    Dim tvCobrosPendientes = cCP.ComprobarCobrosPendientes(rvClienteActual.ID_Origen, tvVtos)
                    If tvCobrosPendientes IsNot Nothing Then
                        If tvCobrosPendientes.Count > 0 Then
                            Dim f2 As New FrmCobrosPendientes
                            With f2.xVars
                                .tvCobrosPendientes = tvCobrosPendientes
                                .nImportePendiente = nImporteACuenta
                            End With
                            f2.Run(Me)
                            Wait(f2)
                            ' Only a confirmed collection recolours the charges button.
                            If f2.xVars.lOK Then
                                ActualizarBotonCobrosPendientes()
                            End If
                        End If
                    End If
                End If
            End If

        ElseIf nImporteACuenta > 0D Then
            oApoyo.ShowMessage(rvClienteActual.NombreApellidos & " debe " & nImporteACuenta.Redondear(2, 0D) & "€", FrmMessage.eTipoMensaje.Warning)
        End If

        ' True when the due dates leave a non-zero debt or the customer has a positive on-account
        ' amount.
        Return (tvVtos.Count > 0 AndAlso nDeudaPendiente <> 0) OrElse (nImporteACuenta > 0D)

    End Function
#End Region


    Private Sub btnNuevo_Click_1(sender As Object, e As RoutedEventArgs) Handles btnNuevo.Click
        CrearNuevoDocumento()
    End Sub

    ''' <summary>
    ''' Enters modifying state with no current document, today's date and an empty customer and
    ''' rate. rvClienteActual is left as it is. For numbered types it only shows the proposed next
    ''' number; btnGuardar_Click_1 advances the counter when the document is saved.
    ''' </summary>
    Private Sub CrearNuevoDocumento()
        nEstado = eEstado.Modificando
        CambiarEstadoControles()

        rvDocActual = Nothing
        getFecha.EditValue = Date.Today

        getCliente.SelectedIndex = -1
        getTarifa.SelectedIndex = -1
        sayImporte.Text = 0.ToString("N" & xAppVars.nDecimalesDivisa)
        getFechaEntrega.Clear()


        Dim lhaynumero As New List(Of cEnums.eDocCli_Tipo)
        lhaynumero.Add(cEnums.eDocCli_Tipo.Factura)
        lhaynumero.Add(cEnums.eDocCli_Tipo.Albaran)
        If xAppVars.IsVersionNet Then
            lhaynumero.Add(cEnums.eDocCli_Tipo.Pedido)
        End If
        If xVars.nTipoDoc.InList(lhaynumero.ToArray) Then
            Dim nNumDoc As Integer
            Select Case xVars.nTipoDoc
                Case cEnums.eDocCli_Tipo.Factura
                    nNumDoc = oConfig.rvConfig.NumFacturaSiguiente
                Case cEnums.eDocCli_Tipo.Albaran
                    nNumDoc = oConfig.rvConfig.NumAlbaranSiguiente
                Case cEnums.eDocCli_Tipo.Pedido
                    nNumDoc = oConfig.rvConfig.NumPedidoSiguiente
            End Select

            ' A counter year that differs from the current year resets every counter to 1 and
            ' saves, so the first document of a new year is numbered 1; the order counter is reset
            ' only in the NET version.
            If oConfig.rvConfig.YearNumber <> Date.Today.Year Then
                nNumDoc = 1
                With oConfig.rvConfig
                    .YearNumber = Date.Today.Year
                    .NumFacturaSiguiente = 1
                    .NumAlbaranSiguiente = 1
                    If xAppVars.IsVersionNet Then
                        .NumPedidoSiguiente = 1
                    End If
                End With
                oConfig.Save(xAppVars.IsVersionNet)
            End If

            sayNumero.Text = nNumDoc.ToString

        End If

        ' Focus goes to the customer combo, the first required field.
        getCliente.Focus()

    End Sub
#Region " Editores "
    ''' <summary>
    ''' Only acts while modifying, on a tap anywhere except a button inside the editor, which just
    ''' hides the on-screen keyboard. Date editors hide the keyboard and open their calendar unless
    ''' the tap lands in their ButtonsControl; the other editors show the on-screen keyboard.
    ''' </summary>
    Private Sub Editor_PreviewMouseDown(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles getCliente.PreviewMouseDown, getTarifa.PreviewMouseDown, getFecha.PreviewMouseDown, getFechaEntrega.PreviewMouseDown, getComoPago.PreviewMouseDown

        If nEstado = eEstado.Modificando Then

            If CType(e.OriginalSource, UIElement).TryFindParent(Of Button)(Nothing) Is Nothing Then

                If sender Is getFecha Then
                    oApoyo.HideTeclado()
                    If CType(e.OriginalSource, UIElement).TryFindParent(Of ButtonsControl)(Nothing) Is Nothing Then
                        getFecha.ShowPopup()
                    End If
                ElseIf sender Is getFechaEntrega Then
                    oApoyo.HideTeclado()
                    If CType(e.OriginalSource, UIElement).TryFindParent(Of ButtonsControl)(Nothing) Is Nothing Then

                        getFechaEntrega.ShowPopup()
                    End If
                Else
                    oApoyo.ShowTeclado()
                End If
            Else
                oApoyo.HideTeclado()
            End If


        End If

    End Sub
    ''' <summary>
    ''' Popups are blocked outside modifying, and the rate popup also when lowering prices is not
    ''' allowed, matching the read-only rule in CambiarEstadoControles.
    ''' </summary>
    Private Sub gets_PopupOpening(sender As Object, e As DevExpress.Xpf.Editors.OpenPopupEventArgs) Handles getCliente.PopupOpening, getTarifa.PopupOpening, getFecha.PopupOpening, getFechaEntrega.PopupOpening, getComoPago.PopupOpening

        If e.OriginalSource Is getTarifa Then
            e.Cancel = lNoPermitirBajarVentas OrElse nEstado <> eEstado.Modificando
        Else
            e.Cancel = nEstado <> eEstado.Modificando
        End If


    End Sub
    Private Sub textEdit_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles getCliente.GotFocus, getTarifa.GotFocus
        ' The select-all is queued on the dispatcher so it runs after the focus event has
        ' finished.
        Me.Dispatcher.BeginInvoke(Sub() CType(sender, TextEditBase).SelectAll())
    End Sub
    Private Sub Combo_GotFocus(sender As Object, e As RoutedEventArgs)
        Dim oTableView As TableView = CType(CType(sender, GridControl).View, TableView)
        ' The keyboard is shown only when the grid has no focused row.
        If oTableView.FocusedRowHandle < 0 Then
            oApoyo.ShowTeclado()
        End If
        oTableView = Nothing
    End Sub
#End Region


    ''' <summary>
    ''' Shared by view, print and edit-model. It loads the rows exposed as Empresa and Logo, builds
    ''' a dynamic type with the properties Docs, Config, Empresa and Logo that the report binds to,
    ''' and opens the designer, the viewer or the print dialog. The window is disabled meanwhile,
    ''' and a missing report file only produces a message.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs) Handles btnVer.Click, btnImprimir.Click, btnEditarModelo.Click
        If rvDocActual IsNot Nothing Then

            IsEnabled = False

            Dim oData As New cDataList
            Dim tv As New NombresList
            Dim cSQL = tv.SQL
            cSQL.SELEC(cSQL.Nombre, cSQL.Apellidos, cSQL.Direccion, cSQL.Movil, cSQL.Telefono1, cSQL.Telefono2, cSQL.Email1, cSQL.Email2, cSQL.Fax, cSQL.CPostal, cSQL.Localidad, cSQL.LocalidadAux, cSQL.NIF, cSQL.NombreApellidos, cSQL.Web, cSQL.Paises.Nombre, cSQL.Provincias.Nombre)
            cSQL.WHERE(cSQL.TipoFicha.IGUAL(15))
            oData.AddSelect(tv)

            Dim tvBlobs = New AppBlobsList
            Dim cSQLBlobs = tvBlobs.SQL
            cSQLBlobs.SELEC(cSelecs.GetAllCamposSelectAppBlobs(tvBlobs.SQL))
            cSQLBlobs.WHERE(cSQLBlobs.TipoOrigen.IGUAL(4))
            oData.AddSelect(tvBlobs)

            oData.Execute()

            Dim oRep As New cReport

            Dim tv3 As New ConfigList
            tv3.AddAllColumns()
            tv3.Add(CType(oConfig.rvConfig.Clone, ConfigRow))
            ' The configuration row placed in its own list has ClaveSubSerie emptied before the
            ' report reads it.
            tv3(0).ClaveSubSerie = ""
            Dim oTypeBuilder As TypeBuilder = oRep.CrearClaseDinamica
            Dim oTotalesTyposGrupos As New Dictionary(Of String, IList)

            oRep.CrearPropiedadDinamica(oTypeBuilder, "Docs", CalcularFactura(), oTotalesTyposGrupos)
            oRep.CrearPropiedadDinamica(oTypeBuilder, "Config", tv3, oTotalesTyposGrupos)
            oRep.CrearPropiedadDinamica(oTypeBuilder, "Empresa", tv, oTotalesTyposGrupos)
            oRep.CrearPropiedadDinamica(oTypeBuilder, "Logo", tvBlobs, oTotalesTyposGrupos)

            ' The report file is FacturaFile plus ".repx" in the working directory, for every
            ' document type.
            Dim cRepFile = ".\" & xAppVars.FacturaFile & ".repx"
            Dim ds = New cReportDataSource From {
                oRep.GetObjetoDatosDinamico(oTypeBuilder, oTotalesTyposGrupos)}

            If IO.File.Exists(cRepFile) Then
                ' Invoices and delivery notes use their configured copy counts; other types print
                ' one copy.
                Dim nCopias = 1
                Select Case xVars.nTipoDoc
                    Case cEnums.eDocCli_Tipo.Factura
                        nCopias = xAppVars.nCopiasFacturas
                    Case cEnums.eDocCli_Tipo.Albaran
                        nCopias = xAppVars.nCopiasAlbaranes
                End Select

                If sender Is btnEditarModelo Then
                    oRep.LanzarDiseñador(ds, cRepFile)
                ElseIf sender Is btnVer Then
                    oRep.LanzarVisor(ds, cRepFile, nCopias)
                Else
                    oRep.LanzarDialogoImpresion(ds, cRepFile, nCopias)
                End If
                oRep.Dispose()
            Else
                oApoyo.ShowMessage("No se ha encontrado el modelo " & If(xAppVars.lModeloPersonalizado, "personalizado", "") &
                                   " para el documento", FrmMessage.eTipoMensaje.Error)
                oRep.Dispose()
            End If

            IsEnabled = True
        Else
            oApoyo.ShowMessage("Debe seleccionar un documento", FrmMessage.eTipoMensaje.Error)
        End If

    End Sub
    ''' <summary>
    ''' Builds a single-row list holding the current document's header for the report. It relates
    ''' the customer, the lines as "DocX", the due dates and the tax bases to that row, and fills
    ''' each line's CodigoProveedor and empty descriptions first. Reads rvDocActual, tvDocsX and
    ''' tvVencimientos as loaded for the focused document.
    ''' </summary>
    Private Function CalcularFactura() As DocsFacturaList
        Dim tvFactura As New DocsFacturaList
        With tvFactura
            .AddAllColumns()
            Dim rvFactura = .AddNew
            With rvFactura
                .evnevioID = rvDocActual.evnevioID
                .Total = rvDocActual.Total
                .ID_Cliente = rvDocActual.ID_Cliente
                .ID_DocDestino = rvDocActual.ID_DocDestino
                .ID_Proveedor = rvDocActual.ID_Proveedor
                .ID_PuestoOrigen = rvDocActual.ID_PuestoOrigen
                .ID_SerieOrigen = rvDocActual.ID_SerieOrigen
                .ID_SubSerieOrigen = rvDocActual.ID_SubSerieOrigen
                .ID_TarifaOrigen = rvDocActual.ID_TarifaOrigen
                If xAppVars.IsVersionNet Then
                    .ID_TarifaExcepciones = rvDocActual.ID_TarifaExcepciones
                    .Comentario = rvDocActual.Comentario
                End If
                .ID_UsuarioOrigen = rvDocActual.ID_UsuarioOrigen
                .DtoDefecto = rvDocActual.DtoDefecto
                .Fecha = rvDocActual.Fecha
                .Numero = rvDocActual.Numero
                .Tipo = rvDocActual.Tipo
                .TipoAlbaran = rvDocActual.TipoAlbaran
            End With

            .SetRelation(tvClientes, Function(rvDoc As DocsFacturaRow, rvCliente As ClientesRow) rvDoc.ID_Cliente = rvCliente.evnevioID, tvFactura.SQL.Clientes, True)

            For Each rvLinea In tvDocsX
                ' For documents of Tipo 5 with a supplier, the supplier's article code is used
                ' when tvArtProveedor has one; otherwise, as for all other documents, the barcode
                ' is used.
                If rvDocActual.ID_Proveedor > 0 AndAlso rvDocActual.Tipo = 5 Then
                    Dim rvArtProveedor = tvArtProveedor.SelectRow(Function(rv) rv.ID_ArticuloOrigen = rvLinea.Articulos.ID_Origen, Nothing)
                    rvLinea.CodigoProveedor = If(rvArtProveedor Is Nothing, rvLinea.Articulos.Barras, rvArtProveedor.CodigoProveedor)
                Else
                    rvLinea.CodigoProveedor = rvLinea.Articulos.Barras
                End If
                If RutTexto.IsNullOrEmpty(rvLinea.Descripcion) Then rvLinea.Descripcion = rvLinea.Articulos.Nombre
            Next

            ' CodigoProveedor is registered as a column of tvDocsX so the report data exposes it.
            tvDocsX.AddColumn("CodigoProveedor")

            .SetRelation(tvDocsX, Function(rvDoc As DocsFacturaRow, rvDocx As DocsXConTotalRow) rvDoc.evnevioID = rvDocx.ID_Docs, "DocX", True)
            .SetRelation(tvVencimientos, Function(rvDoc As DocsFacturaRow, rvVencimientos As VencimientosRow) rvDoc.evnevioID = rvVencimientos.ID_Docs, tvDocs.SQL.Vencimientos, True)
            ' The predicate is always True, so every base row returned by ValorarDoc belongs to
            ' the single document row.
            .SetRelation(oApoyo.ValorarDoc(tvDocsX, False), Function(rvDoc As DocsFacturaRow, rvBase As BasesRow) True, "Bases", True)
        End With

        Return tvFactura
    End Function

    ''' <summary>
    ''' List type for the report's header rows; its SQL builder is created on first access and
    ''' SQLBase returns that same builder.
    ''' </summary>
    Public Class DocsFacturaList
        Inherits DatosList(Of DocsFacturaRow)

        <NoDispose>
        Private _SQL As DocsSQL

        Public ReadOnly Property SQL As DocsSQL
            Get

                If _SQL Is Nothing Then _SQL = New DocsSQL

                Return _SQL

            End Get
        End Property
        Public Overrides ReadOnly Property SQLBase As cDatosSQL
            Get
                Return Me.SQL
            End Get
        End Property


        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' DocsRow with child lists for the report; CalcularFactura passes the relation names "Bases"
    ''' and "DocX", which match these property names.
    ''' </summary>
    Public Class DocsFacturaRow
        Inherits DocsRow

        Protected _Bases As BasesList
        Protected _DocX As DocsXConTotalList

        Public Sub New()
        End Sub


        Public ReadOnly Property Bases() As BasesList
            Get
                ' Created on first access, taking the row's ControlarCambios setting at that
                ' moment.
                If _Bases Is Nothing Then
                    _Bases = New BasesList
                    _Bases.ControlarCambios = Me.ControlarCambios
                End If

                Return _Bases
            End Get
        End Property
        Public ReadOnly Property DocX() As DocsXConTotalList
            Get
                If _DocX Is Nothing Then
                    _DocX = New DocsXConTotalList
                    _DocX.ControlarCambios = Me.ControlarCambios
                End If

                Return _DocX
            End Get
        End Property
        ''' <summary>
        ''' Sum of the Total of every related line, 0 with no lines; e.g. lines of 10.00 and 5.50
        ''' give 15.50.
        ''' </summary>
        Public ReadOnly Property V_BaseImponible As Decimal
            Get
                Dim nSuma As Decimal = Decimal.Zero
                If DocX.Count > 0 Then
                    nSuma = DocX.Sum(Function(rv) rv.Total)

                End If
                Return nSuma

            End Get
        End Property
    End Class

    ''' <summary>
    ''' The day in the button's Tag becomes the filter day; ChangeFiltrosPendientes then checks that
    ''' button and unchecks the others.
    ''' </summary>
    Private Sub btnDiasSemana_Click(sender As Object, e As RoutedEventArgs) Handles btnLunes.Click, btnMartes.Click, btnMiercoles.Click, btnJueves.Click, btnViernes.Click, btnSabado.Click, btnDomingo.Click

        Dim btn = CType(sender, ToggleButton)
        Dim nDiaSemana = CType(CInt(btn.Tag), DayOfWeek)
        ChangeFiltrosPendientes(nDiaSemana)
    End Sub

    ''' <summary>
    ''' Delivery dates exist only for orders in the NET version; the label, validation, save and
    ''' display all depend on this.
    ''' </summary>
    Private Function TieneFechaEntrega() As Boolean
        Return xAppVars.IsVersionNet AndAlso xVars.nTipoDoc = cEnums.eDocCli_Tipo.Pedido
    End Function
    ''' <summary>
    ''' Rebuilds every filter for day nDia and the selected zone. With routes, the matching day
    ''' button is checked and documents are limited to that weekday. With zones, the customer combo
    ''' and the documents are limited to the zone, with ID 0 meaning all. Pending customers exclude
    ''' anyone whose last visit is today, plus the route and zone rules below, all joined by
    ''' UniteFilter. In visited mode the first listed document then becomes current.
    ''' </summary>
    Private Sub ChangeFiltrosPendientes(nDia As DayOfWeek)

        Dim nID_Zona = If(lGestionZonas, CType(getZona.SelectedItem, ZonasRow).evnevioID, 0)

        Dim f1 As Predicate(Of DocsRow) = Nothing
        Dim f2 As Predicate(Of DocsRow) = Nothing

        If lGestionRutas Then
            For Each oChild In panelDiasSemana.Children
                Dim btn = CType(oChild, ToggleButton)
                If CInt(btn.Tag) = nDia Then
                    btn.IsChecked = True
                Else
                    btn.IsChecked = False
                End If
            Next
            f1 = Function(rv) rv.Fecha.DayOfWeek = nDia
        End If

        If lGestionZonas Then
            getCliente.BeginDataUpdate()
            ' Any previous zone filter is removed before applying the new one, so choosing the
            ' all-zones row leaves the combo unfiltered.
            If tvClientes.FilterGrid IsNot Nothing Then tvClientes.ReponerFilterGrid()

            If nID_Zona > 0 Then
                f2 = Function(rv) rv.Clientes.ID_Zona = nID_Zona
                tvClientes.FilterGrid = Function(rv) rv.ID_Zona = nID_Zona
            End If
            getCliente.EndDataUpdate()
        End If

        ' Focus events are suppressed while the document filter changes so the refreshed grid does
        ' not reset the current document.
        lNoHacerCardView_FocusedRowChanged = True
        grdDocsClientes.BeginDataUpdate()
        tvDocs.FilterGrid = tvDocs.UniteFilter(f1, f2)
        grdDocsClientes.EndDataUpdate()
        lNoHacerCardView_FocusedRowChanged = False

        Dim fnoVisitados As Predicate(Of ClientesRow) = Nothing
        Dim fzona As Predicate(Of ClientesRow) = Nothing

        grdDocsClientesPendientes.BeginDataUpdate()
        If lGestionRutas Then
            ' On a route day a customer is pending when its DiasSemana has that day's bit and no
            ' loaded document of any type and no dated visit falls on that weekday; e.g. a Monday
            ' customer with a document dated on any Monday among the loaded rows is not pending on
            ' Monday.
            fnoVisitados = Function(rv0) rv0.DiasSemana.TestBit(GetDiaSemanaBitMask(nDia)) AndAlso
                               rv0.evnevioID.NotInList(tvDocs.SelectRows(Function(rv2) rv2.Fecha.DayOfWeek = nDia).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                               rv0.evnevioID.NotInList(tvVisitas.SelectRows(Function(rv2) rv2.Fecha.IsNotEmpty AndAlso rv2.Fecha.DayOfWeek = nDia).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                               rv0.evnevioID.NotInList(tvClientesOtrosDocumentos.SelectRows(Function(rv2) rv2.Fecha.DayOfWeek = nDia).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray)
        End If
        If lGestionZonas Then

            ' With all zones, customers with a document of any type or a visit dated today are
            ' dropped.
            If nID_Zona = 0 Then
                fzona = Function(rv0) rv0.evnevioID.NotInList(tvDocs.SelectRows(Function(rv2) rv2.Fecha = Date.Today).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                                rv0.evnevioID.NotInList(tvVisitas.SelectRows(Function(rv2) rv2.Fecha = Date.Today).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                                rv0.evnevioID.NotInList(tvClientesOtrosDocumentos.SelectRows(Function(rv2) rv2.Fecha = Date.Today).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray)
            Else
                ' With a zone chosen, only that zone's customers are kept, dropping those with a
                ' document or visit dated today for a customer of the same zone.
                fzona = Function(rv0) rv0.ID_Zona = nID_Zona AndAlso
                                rv0.evnevioID.NotInList(tvDocs.SelectRows(Function(rv2) rv2.Fecha = Date.Today AndAlso rv2.Clientes.ID_Zona = nID_Zona).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                                rv0.evnevioID.NotInList(tvVisitas.SelectRows(Function(rv2) rv2.Fecha = Date.Today AndAlso rv2.Clientes.ID_Zona = nID_Zona).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray) AndAlso
                                rv0.evnevioID.NotInList(tvClientesOtrosDocumentos.SelectRows(Function(rv2) rv2.Fecha = Date.Today AndAlso rv2.Clientes.ID_Zona = nID_Zona).Fn.DistinctValues(Function(rv2) rv2.ID_Cliente).ToArray)
            End If
        End If
        tvClientesRuta.FilterGrid = tvClientesRuta.UniteFilter(New Predicate(Of ClientesRow)() {Function(rv) rv.FechaUltimaVisita <> Date.Today, fnoVisitados, fzona})
        grdDocsClientesPendientes.EndDataUpdate()

        If btnVisitados.IsChecked.Value AndAlso tvDocs.VistaDEV.Count > 0 Then
            rvDocActual = tvDocs.VistaDEV(0)
            AsignarValores()
        End If

    End Sub
#Region " Pendientes "
    ''' <summary>
    ''' Both mode buttons share this handler; the sender's name tells which mode was chosen.
    ''' </summary>
    Private Sub btnPanelVisitados_Click(sender As Object, e As RoutedEventArgs) Handles btnPendientes.Click, btnVisitados.Click
        Dim btn = CType(sender, ToggleButton)
        ChangeVisitadosPendientes(btn.Name.ToUpper = "BTNPENDIENTES")
    End Sub
    ''' <summary>
    ''' Switches which grid is visible, sets both toggles explicitly, updates the document buttons
    ''' and then treats the visible grid's selection as a focus change. Switching to visited mode
    ''' sets nEstado to Viendo without calling CambiarEstadoControles.
    ''' </summary>
    Private Sub ChangeVisitadosPendientes(ByVal lPendientes As Boolean)
        Dim oNewItem As Object = Nothing

        If lPendientes Then
            btnPendientes.IsChecked = True
            btnVisitados.IsChecked = False
            grdDocsClientes.Visibility = Visibility.Collapsed
            grdDocsClientesPendientes.Visibility = Visibility.Visible
            oNewItem = grdDocsClientesPendientes.SelectedItem

        Else
            nEstado = eEstado.Viendo

            btnPendientes.IsChecked = False
            btnVisitados.IsChecked = True
            grdDocsClientes.Visibility = Visibility.Visible
            grdDocsClientesPendientes.Visibility = Visibility.Collapsed
            oNewItem = grdDocsClientes.SelectedItem
        End If
        CambiarEstadolgViendo()

        FocusedRowChanged(lPendientes, oNewItem)
    End Sub
#End Region

    ''' <summary>
    ''' Overload that maps a date through its weekday.
    ''' </summary>
    Private Function GetDiaSemanaBitMask(dFecha As Date) As eDiasSemanaBitMask
        Return GetDiaSemanaBitMask(dFecha.DayOfWeek)
    End Function
    ''' <summary>
    ''' Maps a weekday to the flag tested against a customer's DiasSemana, e.g. Tuesday gives
    ''' eDiasSemanaBitMask.Martes.
    ''' </summary>
    Private Function GetDiaSemanaBitMask(nDayOfWeek As DayOfWeek) As eDiasSemanaBitMask
        Select Case nDayOfWeek
            Case DayOfWeek.Monday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Lunes
            Case DayOfWeek.Tuesday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Martes
            Case DayOfWeek.Wednesday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Miercoles
            Case DayOfWeek.Thursday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Jueves
            Case DayOfWeek.Friday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Viernes
            Case DayOfWeek.Saturday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Sabado
            Case DayOfWeek.Sunday
                GetDiaSemanaBitMask = eDiasSemanaBitMask.Domingo
        End Select

    End Function
End Class
