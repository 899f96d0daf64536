' Shows a customer grid beside a panel of editors, and lets the user browse, filter, create, edit,
' delete or pick a customer. Run reads the caller's settings in xVars, loads data through
' RefreshData and shows the window. From then on, the nEstado mode decides three things: which
' button group and editors MostrarBotones enables, whether AsignarValores copies the focused row
' into the editors, and whether editor changes act as column filters in ChangeFilters.
' btnGuardar_Click validates the NIF with ValidarNIF and Check_CIF, checks for duplicates, then
' updates or inserts the customer and reloads the list. In selection mode, btnSeleccionar_Click
' returns the chosen row through xVars and closes the window, and DXWindow_Closed calls EndWait on
' whichever parent was passed to Run.
Imports ClasesBase.PublicGlobalInstances
Imports System.Windows.Controls
Imports DevExpress.Data.Extensions
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioGlobalResources

Public Class FrmClientes


    ''' <summary>
    ''' Current mode. MostrarBotones lays out the window from it, and AsignarValores skips filling
    ''' editors in Seleccionando and MoreFilters. ChangeFilters does nothing in Modificando,
    ''' Get_PopupOpening blocks combos in Viendo, and the editors' mouse handler shows the keyboard
    ''' outside Viendo.
    ''' </summary>
    Private nEstado As eMostrarBotones
    ''' <summary>
    ''' True after a MoreFilters search has been turned into an ID list by btnSeleccionar_Click.
    ''' While it is set, ChangeFilters leaves that list untouched and the quick filter box stays
    ''' read-only in Viendo.
    ''' </summary>
    Private lFiltroAplicado As Boolean
    ''' <summary>
    ''' ID of the customer that was focused when Nuevo was pressed, so that Cancelar can focus it
    ''' again. It is zero when there was none or when editing through Modificar.
    ''' </summary>
    Private nID_ClienteBeforeNew As Integer
    ''' <summary>
    ''' Only one of the two parents is set, depending on which Run overload was called.
    ''' DXWindow_Closed calls EndWait on whichever one is set.
    ''' </summary>
    Private oFrmPadre As ThemedWindow
    Private oVWFrmPadre As EvnevioCtls.VWindowBase


    ''' <summary>
    ''' Customer rows bound to the grid. RefreshData reloads them every time; the other lists below
    ''' are reloaded only when it is called with lSoloClientes = False.
    ''' </summary>
    Dim tvClientes As New ClientesList
    Dim tvPaises As New PaisesList
    ''' <summary>
    ''' Provinces and locations are not loaded by RefreshData. The country and province selection
    ''' handlers refill them.
    ''' </summary>
    Dim tvProvincias As New ProvinciasList
    Dim tvUbicaciones As New UbicacionesList
    Dim tvTarifas As New GruposList
    Dim tvMetodosPago As New MetodosPagoList
    Dim tvZonas As New ZonasList
    ''' <summary>
    ''' The customer currently shown or being edited. Nothing means that btnGuardar_Click will
    ''' insert a new customer instead of updating one; ClearControls resets it to Nothing.
    ''' </summary>
    Dim rvCliente As ClientesRow = Nothing
    ''' <summary>
    ''' Input and output parameters: the caller sets the mode and filters before Run and reads lOk
    ''' and rvCliente once the window has closed.
    ''' </summary>
    Public xVars As New sVars
    Public Class sVars
        ''' <summary>
        ''' Set to True only by btnSeleccionar_Click after a valid pick, and set to False by
        ''' btnCancelarSeleccion_Click.
        ''' </summary>
        Public Property lOk As Boolean
        Public Property lModoSeleccionar As Boolean
        Public Property rvCliente As ClientesRow
        Public Property nID_Zona As Integer     'Para que se muestren sólo los clientes de esa ZONA
        Public Property nID_ClienteActual As Integer    'Para que cuando se muestre la lista de clientes se muestre seleccionado este cliente
    End Class

    ''' <summary>
    ''' Seleccionando and MoreFilters share one layout, in which every editor becomes a search
    ''' field. They differ only in the button label and in what btnSeleccionar_Click does.
    ''' </summary>
    Private Enum eMostrarBotones
        Viendo
        Modificando
        Seleccionando
        MoreFilters
    End Enum

    ''' <summary>
    ''' Both overloads store their parent and then call the shared Run, so EndWait can be called on
    ''' that parent when the window closes.
    ''' </summary>
    Public Sub Run(ByVal FrmPadre As ThemedWindow)
        Me.oFrmPadre = FrmPadre
        Run()
    End Sub
    Public Sub Run(ByVal FrmPadre As EvnevioCtls.VWindowBase)
        Me.oVWFrmPadre = FrmPadre
        Run()
    End Sub
    ''' <summary>
    ''' The mode is set before anything else because AsignarValores reads it. RefreshData must run
    ''' before the preselected customer is looked up in tvClientes. In Seleccionando mode
    ''' AsignarValores returns at once, so only the grid focus moves to xVars.nID_ClienteActual.
    ''' </summary>
    Private Sub Run()
        If xVars.lModoSeleccionar Then nEstado = eMostrarBotones.Seleccionando Else nEstado = eMostrarBotones.Viendo
        ' The Net version shows fiscal name, zone, zone order and location. The other version
        ' shows the free-text Localidad field instead.
        itemNombreFiscal.Visibility = If(xAppVars.IsVersionNet, Visibility.Visible, Visibility.Collapsed)
        itemZona.Visibility = If(xAppVars.IsVersionNet, Visibility.Visible, Visibility.Collapsed)
        itemOrdenZona.Visibility = If(xAppVars.IsVersionNet, Visibility.Visible, Visibility.Collapsed)
        itemUbicacion.Visibility = If(xAppVars.IsVersionNet, Visibility.Visible, Visibility.Collapsed)
        itemLocalidad.Visibility = If(Not xAppVars.IsVersionNet, Visibility.Visible, Visibility.Collapsed)
        gpDiasSemana.Visibility = If(xAppVars.lGestionarRutas, Visibility.Visible, Visibility.Collapsed)

        RefreshData(False)
        MostrarBotones()
        If xVars.nID_ClienteActual > 0 Then
            rvCliente = tvClientes.SelectRow(Function(rv) rv.evnevioID = xVars.nID_ClienteActual)
            AsignarValores()
            grdClientes.CurrentItem = rvCliente
        End If
        Me.Show()
    End Sub

    ''' <summary>
    ''' Queues all needed selects into one cDataList and runs them in a single Execute. Afterwards
    ''' it patches the Net customer rows and rebinds the grid. With lSoloClientes = True, only
    ''' customers are reloaded and the combo sources keep their current lists and selections; this
    ''' is used after save, delete and collections.
    ''' </summary>
    Public Sub RefreshData(ByVal lSoloClientes As Boolean)
        Dim oDL As New cDataList()

        With tvClientes.SQL
            ' In the Net version, each customer row also brings its pending collections
            ' (vencimientos) with their payment method, plus the names of its zone, location and
            ' location province. AsignarValores and btnCobrosPendientes_Click use these
            ' CobrosPendientes.
            If xAppVars.IsVersionNet Then
                .SELECT_TABLA(.CobrosPendientes, .CobrosPendientes.MetodosPago)
                .SELEC(cSelecs.GetAllCamposSelectVencimientos(.CobrosPendientes))
                .SELEC(.CobrosPendientes.MetodosPago.NombreDoc)
                .SELEC(.Zonas.Nombre, .Ubicaciones.Nombre, .Ubicaciones.ID_Provincia, .Ubicaciones.Provincias.Nombre)
            End If
            cSelecs.AddFiltroNETClientes(tvClientes.SQL)
            .SELEC(cSelecs.GetAllCamposSelectClientes(tvClientes.SQL))
            .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre, .Grupos_Tarifa.Valor, .MetodosPago.NombreDoc)

            ' A zone of zero or less means that all customers are listed.
            If xVars.nID_Zona > 0 Then
                .WHERE(.ID_Zona = xVars.nID_Zona)
            End If

            ' With zone management on, rows sort first by OrdenZona, so the grid follows the route
            ' order. The trailing FechaDocOrigen key orders each customer's collections by
            ' document date.
            If xAppVars.IsVersionNet Then
                If xAppVars.lGestionarZonas Then
                    .ORDER_BY(.OrdenZona)
                End If
                .ORDER_BY(.NombreApellidos, .evnevioID, .CobrosPendientes.FechaDocOrigen)
            Else
                .ORDER_BY(.NombreApellidos, .evnevioID)
            End If

            oDL.AddSelect(tvClientes)
        End With

        If lSoloClientes = False Then
            With tvPaises.SQL
                .SELEC(cSelecs.GetAllCamposSelectPaises(tvPaises.SQL))
                .ORDER_BY(.Nombre, .NombreCorto)
                oDL.AddSelect(tvPaises)
            End With

            With tvTarifas.SQL
                .SELEC(cSelecs.GetAllCamposSelectGrupos(tvTarifas.SQL))
                ' Only Grupos rows whose Clave is TARIFAS act as tariffs, with a further customer
                ' tariff filter from cSelecs.
                .WHERE(.Clave = "TARIFAS")
                cSelecs.AddFiltroTarifasClientes(tvTarifas.SQL)
                oDL.AddSelect(tvTarifas)
            End With

            With tvMetodosPago.SQL
                .SELEC(cSelecs.GetAllCamposSelectMetodosPago(tvMetodosPago.SQL))
                ' Payment methods of type Devolucion cannot be a customer's default payment.
                .WHERE(.Como <> eMetodos_Como.Devolucion)
                oDL.AddSelect(tvMetodosPago)
            End With

            If xAppVars.IsVersionNet Then
                With tvZonas.SQL
                    .SELEC(.ALL)
                    .ORDER_BY(.Nombre)
                    oDL.AddSelect(tvZonas)
                End With
            End If
        End If

        oDL.Execute(True)

        ' In the Net version, Localidad is overwritten with the location name so that the grid
        ' column and its filter show it. A province is taken from the location only when the
        ' customer has none. For example, ID_Provincia 0 with ID_Ubicacion 12 gets location 12's
        ' province ID and name.
        If xAppVars.IsVersionNet Then
            For Each rv In tvClientes
                rv.Localidad = rv.Ubicaciones.Nombre
                If rv.ID_Provincia = 0 AndAlso rv.ID_Ubicacion > 0 Then
                    rv.ID_Provincia = rv.Ubicaciones.ID_Provincia
                    rv.Provincias.Nombre = rv.Ubicaciones.Provincias.Nombre
                End If
            Next
        End If
        ' Combo sources are rebound only when their lists were reloaded above.
        If lSoloClientes = False Then
            getPais.ItemsSource = tvPaises.VistaDEV
            getTarifa.ItemsSource = tvTarifas.VistaDEV
            getComoPago.ItemsSource = tvMetodosPago.VistaDEV
            If xAppVars.IsVersionNet Then getZona.ItemsSource = tvZonas.VistaDEV
        End If
        grdClientes.ItemsSource = tvClientes.VistaDEV
        grdClientes.RefreshData()
    End Sub

    ''' <summary>
    ''' Reloads the province list for the newly selected country. Clearing the selection does not
    ''' run the query, so the previous province list stays bound.
    ''' </summary>
    Private Sub cbxPais_SelectedIndexChanged(sender As Object, e As System.Windows.RoutedEventArgs) Handles getPais.SelectedIndexChanged
        If getPais.SelectedItem IsNot Nothing Then
            Dim rv As PaisesRow = getPais.SelectedItem
            With tvProvincias.SQL
                .SELEC(.Nombre, .evnevioID)
                .WHERE(.ID_Pais = rv.evnevioID)
                .ORDER_BY(.Nombre)
            End With
            tvProvincias.Execute()
            getProvincia.ItemsSource = tvProvincias.VistaGrid
        End If
    End Sub

    ''' <summary>
    ''' Locations exist only in the Net version; elsewhere a province change loads nothing.
    ''' </summary>
    Private Sub cbxProvincia_SelectedIndexChanged(sender As Object, e As System.Windows.RoutedEventArgs) Handles getProvincia.SelectedIndexChanged
        If Not xAppVars.IsVersionNet Then Exit Sub

        If getProvincia.SelectedItem IsNot Nothing Then
            Dim rv As ProvinciasRow = getProvincia.SelectedItem
            With tvUbicaciones.SQL
                .SELEC(.Nombre, .evnevioID)
                .WHERE(.ID_Provincia = rv.evnevioID)
                .ORDER_BY(.Nombre)
            End With
            tvUbicaciones.Execute()
            getUbicacion.ItemsSource = tvUbicaciones.VistaGrid
        End If
    End Sub

    ''' <summary>
    ''' Empties every editor and sets rvCliente to Nothing, so a later save takes the insert path.
    ''' Zone order goes to 0 rather than blank.
    ''' </summary>
    Private Sub ClearControls()
        Me.rvCliente = Nothing
        getNIF.EditValue = ""
        getVerialID.EditValue = ""
        getNombre.Text = ""
        getNombreFiscal.Text = ""
        getApellidos.Text = ""
        getTelefono.Text = ""
        getDireccion.EditValue = ""
        getLocalidad.EditValue = ""
        getCPostal.EditValue = ""
        getTelefono.EditValue = ""
        getMovil.EditValue = ""
        getPais.SelectedIndex = -1
        getProvincia.SelectedIndex = -1
        getUbicacion.SelectedIndex = -1
        getTarifa.SelectedIndex = -1
        getComoPago.SelectedIndex = -1
        optRegFiscalGeneral.IsChecked = False
        optRegFiscalEquivalencia.IsChecked = False
        getZona.SelectedIndex = -1
        getOrdenZona.EditValue = 0
        chkLunes.IsChecked = False
        chkMartes.IsChecked = False
        chkMiercoles.IsChecked = False
        chkJueves.IsChecked = False
        chkViernes.IsChecked = False
        chkSabado.IsChecked = False
        chkDomingo.IsChecked = False

    End Sub


    ''' <summary>
    ''' Zone and zone order are read before ClearControls wipes them and restored afterwards. This
    ''' way consecutive new customers keep the same zone settings.
    ''' </summary>
    Private Sub btnNuevo_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnNuevo.Click
        nID_ClienteBeforeNew = 0
        If rvCliente IsNot Nothing Then nID_ClienteBeforeNew = rvCliente.evnevioID

        Dim nID_Zona As Integer
        Dim nOrden_Zona As Integer
        If xAppVars.IsVersionNet Then
            If getZona.SelectedIndex >= 0 Then nID_Zona = DirectCast(getZona.SelectedItem, ZonasRow).evnevioID
            nOrden_Zona = getOrdenZona.Text
        End If

        ClearControls()
        If xAppVars.IsVersionNet Then
            If nID_Zona > 0 Then
                getZona.SelectedItem = tvZonas.SelectRow(Function(rv) rv.evnevioID = nID_Zona)
            End If
            getOrdenZona.EditValue = nOrden_Zona
        End If
        ' New customers default to the general regime, and to the country named ESPAÑA when that
        ' row exists. Selecting that country also loads its provinces through
        ' cbxPais_SelectedIndexChanged.
        optRegFiscalGeneral.IsChecked = True
        grdClientes.CurrentItem = Nothing
        nEstado = eMostrarBotones.Modificando
        Dim rvDefaultPais As PaisesRow = tvPaises.SelectRow(Function(rv) rv.Nombre.ToUpper = "ESPAÑA")
        If rvDefaultPais IsNot Nothing Then getPais.SelectedItem = rvDefaultPais
        MostrarBotones()
        getNIF.Focus()
    End Sub

    ''' <summary>
    ''' Customers with ID_Origen &gt; 0 cannot be edited here. rvCliente stays set, so saving
    ''' updates this row, and nID_ClienteBeforeNew is cleared so that Cancelar does not jump to
    ''' another customer.
    ''' </summary>
    Private Sub btnNModificar_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnModificar.Click
        If rvCliente Is Nothing Then
            oApoyo.ShowMessage("Debe seleccionar un cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If
        If rvCliente.ID_Origen > 0 Then
            oApoyo.ShowMessage("Los clientes importados sólo se pueden modificar desde el programa principal.", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        nID_ClienteBeforeNew = 0
        nEstado = eMostrarBotones.Modificando
        MostrarBotones()
        getNIF.Focus()
    End Sub

    ''' <summary>
    ''' Works as a toggle. If an ID-list filter is applied, it clears the flag and the quick filter
    ''' and then rebuilds the filters, which ChangeFilters now allows because the flag is off.
    ''' Otherwise it clears the editors and enters MoreFilters, where they act as column filters.
    ''' </summary>
    Private Sub btnMoreFilters_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnMoreFilters.Click
        If lFiltroAplicado Then
            lFiltroAplicado = False
            fltClientes.Text = ""
            MostrarBotones()
            ChangeFilters()
        Else
            fltClientes.Text = ""
            ClearControls()
            grdClientes.CurrentItem = Nothing
            nEstado = eMostrarBotones.MoreFilters
            MostrarBotones()
            getNIF.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in this order, and each one aborts with a message: NIF present, NIF valid, NIF
    ''' not already used, name, country, province (Spain only), tariff and payment method. Only then
    ''' does it write the row, reload the customers and refocus the saved one.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnGuardar.Click
        If String.IsNullOrEmpty(getNIF.Text) Then
            oApoyo.ShowMessage("Debe especificar el NIF del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        Else
            ' getNIF.Text is passed ByRef. VB copies the normalized NIF back into the text
            ' box, and that value is the one checked for duplicates and saved below.
            If ValidarNIF(getNIF.Text) = False Then
                oApoyo.ShowMessage("El NIF introducido no es un NIF español válido. Si se trata de un NIF extranjero correcto introduzcalo entre parantesis para omitir la validación.", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If
            ' Looks for any other customer with the same normalized NIF. When editing, the
            ' customer's own ID is excluded, so keeping an unchanged NIF is allowed. A positive ID
            ' means a duplicate; a nonzero nLastError stops the save.
            With New ClientesSQL
                .SELECT_TOP(1, .evnevioID)
                .WHERE(.NIF = getNIF.Text)
                If rvCliente IsNot Nothing Then
                    ' Validación de casos al modificar un cliente
                    .WHERE(.evnevioID <> rvCliente.evnevioID)
                End If
                Dim nID_Cliente As Integer = oADO.ReturnSQLInt(.GetSQL(True))
                If oADO.nLastError <> 0 Then
                    oApoyo.ShowMessage("Hubo un problema al acceder a la base de datos de clientes para comprobar si el NIF existía previamente.", FrmMessage.eTipoMensaje.Error)
                    Exit Sub
                ElseIf nID_Cliente > 0 Then
                    oApoyo.ShowMessage("Ya existe un cliente con ese NIF. Contacte con Sistemas Ejemplo para más información.", FrmMessage.eTipoMensaje.Error)
                    Exit Sub
                End If
            End With
        End If

        If String.IsNullOrEmpty(getNombre.Text) Then
            oApoyo.ShowMessage("Debe especificar el nombre del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        If getPais.SelectedIndex = -1 Then
            oApoyo.ShowMessage("Debe especificar el pais del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        ' The province is required only when the selected country's upper-cased name is ESPAÑA.
        Dim rvPais As PaisesRow = getPais.SelectedItem
        If rvPais.Nombre.ToUpper = "ESPAÑA" AndAlso getProvincia.SelectedIndex = -1 Then
            oApoyo.ShowMessage("Debe especificar la provincia del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        If getTarifa.SelectedIndex = -1 Then
            oApoyo.ShowMessage("Debe especificar la tarifa del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        If getComoPago.SelectedIndex = -1 Then
            oApoyo.ShowMessage("Debe especificar el método de pago por defecto del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        ' Todo correcto: cumplimentar las variables desde los objetos de interface
        Dim rvPaisCliente As PaisesRow = getPais.SelectedItem
        Dim rvProvinciaCliente As ProvinciasRow = getProvincia.SelectedItem
        Dim rvUbicacionCliente As UbicacionesRow = Nothing
        If xAppVars.IsVersionNet Then rvUbicacionCliente = getUbicacion.SelectedItem
        Dim rvTarifaCliente As GruposRow = getTarifa.SelectedItem
        Dim rvComoPagoCliente As MetodosPagoRow = getComoPago.SelectedItem
        ' getZona may have no selection, which leaves rvZonaCliente as Nothing. Below, that clears
        ' the zone.
        Dim rvZonaCliente As ZonasRow = getZona.SelectedItem
        Dim nID_ClienteModificado As Integer = 0

        With tvClientes.SQL
            ' Rellenar los valores del cliente
            .UPDATE(.Nombre.SET_VALUE(getNombre.Text), _
                    .Apellidos.SET_VALUE(getApellidos.Text), _
                    .NIF.SET_VALUE(getNIF.Text), _
                    .Telefono1.SET_VALUE(getTelefono.Text), _
                    .Movil.SET_VALUE(getMovil.Text), _
                    .ID_Pais.SET_VALUE(rvPaisCliente.evnevioID), _
                    .Direccion.SET_VALUE(getDireccion.Text), _
                    .CPostal.SET_VALUE(getCPostal.Text), _
                    .ID_Tarifa.SET_VALUE(rvTarifaCliente.evnevioID), _
                    .ID_ComoPago.SET_VALUE(rvComoPagoCliente.evnevioID), _
                    .RegFiscal.SET_VALUE(If(InList(oConfig.rvConfig.RegFiscalEmpresa, 3, 8),
                                            oConfig.rvConfig.RegFiscalEmpresa,
                                            If(optRegFiscalGeneral.IsChecked, cEnums.eRegFiscal.IVA, cEnums.eRegFiscal.RE))))

            ' Agents are written only when the configuration sets them, so an update otherwise
            ' keeps the customer's current agents.
            If xAppVars.IsVersionNet Then
                .UPDATE(.NombreFiscal.SET_VALUE(getNombreFiscal.Text))
                If oConfig.rvConfig.ID_Agente1 <> 0 Then .UPDATE(.ID_Agente1.SET_VALUE(oConfig.rvConfig.ID_Agente1))
                If oConfig.rvConfig.ID_Agente2 <> 0 Then .UPDATE(.ID_Agente2.SET_VALUE(oConfig.rvConfig.ID_Agente2))

                ' OrdenZona is written only for a zone with a positive ID. Without a zone, ID_Zona
                ' becomes NULL and OrdenZona is not touched.
                If rvZonaCliente IsNot Nothing Then
                    .UPDATE(.ID_Zona.SET_VALUE(rvZonaCliente.evnevioID))
                    If rvZonaCliente.evnevioID > 0 Then .UPDATE(.OrdenZona.SET_VALUE(CInt(getOrdenZona.Text)))
                Else
                    .UPDATE(.ID_Zona.SET_NULL)
                End If

                If rvUbicacionCliente IsNot Nothing Then
                    .UPDATE(.ID_Ubicacion.SET_VALUE(rvUbicacionCliente.evnevioID))
                Else
                    .UPDATE(.ID_Ubicacion.SET_NULL)
                End If

                ' Starts from 0 and ORs in one flag per checked day. For example, only Lunes and
                ' Viernes checked stores the integer value of Lunes Or Viernes.
                Dim enumDias As eDiasSemanaBitMask = Nothing
                If chkLunes.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Lunes
                If chkMartes.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Martes
                If chkMiercoles.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Miercoles
                If chkJueves.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Jueves
                If chkViernes.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Viernes
                If chkSabado.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Sabado
                If chkDomingo.IsChecked Then enumDias = enumDias Or eDiasSemanaBitMask.Domingo
                .UPDATE(.DiasSemana.SET_VALUE(CInt(enumDias)))
            Else
                .UPDATE(.Localidad.SET_VALUE(getLocalidad.Text))
            End If

            ' With no province selected, nothing is written, so an update keeps the stored
            ' province.
            If rvProvinciaCliente IsNot Nothing Then .UPDATE(.ID_Provincia.SET_VALUE(rvProvinciaCliente.evnevioID))

            ' rvCliente decides the path: set means update by its ID with FechaModificacion, and
            ' Nothing means insert with FechaAlta.
            If rvCliente IsNot Nothing Then
                ' El cliente ya existía. Actualización
                nID_ClienteModificado = rvCliente.evnevioID
                .UPDATE(.FechaModificacion.SET_VALUE(Now))
                .WHERE(.evnevioID = rvCliente.evnevioID)
                .ExecuteUpdate()
            Else
                ' El cliente es nuevo. Inserción
                If xAppVars.IsVersionNet Then
                    .UPDATE(.ID_Empresa.SET_VALUE(oConfig.rvConfig.ID_Empresa))
                End If
                ' INSERT_EXECUTE returns the new evnevioID. It is used to exclude the new row from
                ' the shift and to refocus it afterwards.
                nID_ClienteModificado = .INSERT_EXECUTE(.FechaAlta.SET_VALUE(Now))
                ' The shift happens only on insert in the Net version, with a positive zone and
                ' order. For example, a new customer placed at order 3 in zone 4 moves zone 4's
                ' customers at orders 3, 4 and 5 to 4, 5 and 6, while the new row keeps 3. Edits
                ' never shift other customers.
                If xAppVars.IsVersionNet AndAlso rvZonaCliente IsNot Nothing AndAlso rvZonaCliente.evnevioID > 0 AndAlso CInt(getOrdenZona.Text) > 0 Then
                    ' Si el cliente está en una zona con conflicto de ordenación, se realiza desplazamiento del resto de clientes de esa ZONA y ORDEN hacia abajo (ORDEN+1)
                    Dim nOrdenZona As Integer = CInt(getOrdenZona.Text)
                    Dim nID_Zona As Integer = rvZonaCliente.evnevioID
                    .UPDATE(.OrdenZona.SET_VALUE(.OrdenZona + 1))
                    .WHERE(.ID_Zona = nID_Zona, .OrdenZona >= nOrdenZona, .evnevioID <> nID_ClienteModificado)
                    oADO.ExecuteCommand(.GetSQL(True))
                End If
            End If
        End With

        ' Only the customers are reloaded, so the lookup combos keep their lists. Focus then moves
        ' back to the saved customer by ID.
        RefreshData(True)
        nEstado = eMostrarBotones.Viendo
        MostrarBotones()
        grdClientes.CurrentItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = nID_ClienteModificado)
    End Sub

    ''' <summary>
    ''' First normalizes cNIF in place: it drops hyphens, dots and spaces and upper-cases the rest.
    ''' An empty value, or one wrapped in parentheses, passes without checks. A first character
    ''' below "A", such as a digit, takes the numeric NIF path; anything else goes to Check_CIF.
    ''' </summary>
    Public Function ValidarNIF(ByRef cNIF As String) As Boolean
        cNIF = cNIF.Replace("-", "").Replace(".", "").Replace(" ", "").ToUpper
        If cNIF.Trim = "" Or (cNIF.Left(1) = "(" And cNIF.Right(1) = ")") Then Return True
        If cNIF.Left(1) < "A" Then
            'NIF
            Dim nWeight_ControlNumeric As String = If(cNIF.Length > 1, cNIF.Substring(1, 1), "")
            If Not cNIF.Length.InList(7, 8, 9) Or nWeight_ControlNumeric < "0" Or nWeight_ControlNumeric > "9" Then
                Return False
            Else
                Dim nWeight_ControlChar As String = cNIF.Right(1)
                ' El último caracter puede ser numérico o por el contrario una letra de control o incluso tampoco estar
                ' Pero no puede ser numérico con más de 8 caracteres de longitud (9 con la comprobación de letra)
                If RutTexto.EsNumero(nWeight_ControlChar) And cNIF.Length = 9 Then
                    Return False
                Else
                    ' The numeric part, without the letter if there is one, is zero-padded to 8
                    ' digits. For example, "1234567" becomes "01234567".
                    If RutTexto.EsNumero(nWeight_ControlChar) Then
                        nWeight_ControlChar = Convertir.ToInt(cNIF).ToString.PadLeft(8, "0")
                    Else
                        nWeight_ControlChar = Convertir.ToInt(cNIF.Left(cNIF.Length - 1)).ToString.PadLeft(8, "0")
                    End If
                    ' The control letter is the table character at number Mod 23. For example,
                    ' 12345678 Mod 23 = 14 picks the letter at index 14, and 1234567 Mod 23 = 19
                    ' picks index 19.
                    Dim LetraControl As String = "TRWAGMYFPDXBNJZSQVHLCKE".Substring(Convertir.ToInt(nWeight_ControlChar) Mod 23, 1)
                    ' With no letter typed, cNIF is rewritten as the padded number plus the
                    ' computed letter and accepted. With a matching letter, a 7-digit number gets
                    ' a leading zero. A wrong letter fails.
                    If RutTexto.EsNumero(cNIF.Right(1)) Then
                        cNIF = nWeight_ControlChar & LetraControl
                        Return True
                    ElseIf LetraControl = cNIF.Right(1) Then
                        If cNIF.Length = 8 Then
                            cNIF = "0" & cNIF
                        End If
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        Else
            'CIF
            Return Check_CIF(cNIF)
        End If
    End Function
    ''' <summary>
    ''' cCIF is ByVal: a NIE's X, Y or Z becomes its digit only for the check, and the NIF saved
    ''' keeps its letter.
    ''' </summary>
    Private Function Check_CIF(ByVal cCIF As String) As Boolean
        ' Needs exactly 9 characters with a digit in second position.
        Dim nWeight_ControlNumeric As String = If(cCIF.Length > 1, cCIF.Substring(1, 1), "")
        If Not cCIF.Length = 9 Or nWeight_ControlNumeric < "0" Or nWeight_ControlNumeric > "9" Then
            Return False
        Else
            Dim nWeight_ControlChar As String
            ' X, Y or Z is replaced by its index in "XYZ" (0, 1 or 2). The first 8 characters,
            ' taken as a number Mod 23, then pick the letter that the last character must equal.
            ' For example, "X1234567" followed by a letter becomes 01234567, and 1234567 Mod 23 =
            ' 19 selects index 19.
            If InList(cCIF.Left(1), "X", "Y", "Z") Then
                cCIF = "XYZ".IndexOf(cCIF.Left(1), StringComparison.Ordinal) & cCIF.Substring(1)
                nWeight_ControlChar = "TRWAGMYFPDXBNJZSQVHLCKE".Substring(Convertir.ToInt(cCIF.Left(8)) Mod 23, 1)
                Return cCIF.Right(1) = nWeight_ControlChar
            Else
                'pcIF_Codiciones = 9: Sumar los digitos impares de la izquierda en pares (los dos primeros codigios son el valor)
                '    Multiplicar por dos los digitos pares y sumar todas las cifras de ese resultado
                Dim nSum As Integer = 0
                ' lp runs from 2 to 8 and reads the seven digits after the first letter. Odd lp
                ' adds the digit. Even lp doubles it, and for digits of 5 or more adds the digit
                ' sum of the double: 7 gives 14 Mod 10 + 1 = 5.
                For lp As Integer = 2 To 8
                    Dim nValor As Integer = Convertir.ToInt(cCIF.Substring(lp - 1, 1))
                    nSum += If(lp Mod 2 = 1, nValor, If(nValor < 5, nValor * 2, nValor * 2 Mod 10 + 1))
                Next
                ' Example "B12345674": even positions 1, 3, 5, 7 give 2 + 6 + 1 + 5 = 14; odd
                ' positions 2, 4, 6 give 12; total 26. B is in the digit group, so (10 - 6) Mod 10
                ' = 4, which matches the final "4".
                If InList(cCIF.Left(1), "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "U", "V") Then
                    nSum = (10 - nSum Mod 10) Mod 10
                    nWeight_ControlChar = Chr(Asc("0") + nSum)
                ElseIf InList(cCIF.Left(1), "N", "P", "Q", "R", "S", "W") Then
                    nSum = 10 - nSum Mod 10
                    nWeight_ControlChar = Chr(Asc("@") + nSum)
                Else
                    ' Any other first letter shows a warning naming the NIF and its letter.
                    oApoyo.ShowMessage("No ha sido posible validar el NIF: " & cCIF & " por comenzar por la letra " & cCIF.Left(1) & "." & vbCrLf & vbCrLf & _
                                       "Compruebe si el NIF introducido es correcto y, si es el caso, póngase en contacto con Sistemas Ejemplo, S.L." & vbCrLf & _
                                       "para diagnosticar el problema: es posible que la norma de asignación o validación haya cambiado." & vbCrLf & vbCrLf & _
                                       "Al no ser posible validarlo, el programa actuará asumiendo que es correcto.", FrmMessage.eTipoMensaje.Warning)
                    nWeight_ControlChar = cCIF.Left(1)
                End If
                Return cCIF.Right(1) = nWeight_ControlChar
            End If
        End If
    End Function


    ''' <summary>
    ''' Deletion is refused for no selection, for an imported customer (ID_Origen &gt; 0), on a
    ''' query error, or when any document references the customer. Only after a yes to the
    ''' confirmation is the row deleted by ID. The customers are then reloaded and the editors
    ''' cleared.
    ''' </summary>
    Private Sub btnEliminar_Click_1(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnEliminar.Click
        ' Empezar comprobando si el cliente dispone de documentos porque eso inhibiría la eliminación del cliente
        If rvCliente IsNot Nothing Then
            If rvCliente.ID_Origen > 0 Then
                oApoyo.ShowMessage("Los clientes importados sólo se pueden eliminar desde el programa de gestión." & vbCrLf & "Si desea que este cliente no se importe configurelo adecuadamente en el programa.", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If
            Dim DimeDocumentos As New DocsSQL
            DimeDocumentos.SELEC(DimeDocumentos.COUNT)
            DimeDocumentos.WHERE(DimeDocumentos.ID_Cliente = rvCliente.evnevioID)
            Dim nDocumentos As Integer = oADO.ReturnSQLInt(DimeDocumentos.GetSQL(True))
            If oADO.nLastError <> 0 Then
                oApoyo.ShowMessage("Hubo un problema al acceder a la base de datos de clientes para comprobar si existen documentos asociados a este cliente.", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            ElseIf nDocumentos > 0 Then
                oApoyo.ShowMessage("Este cliente no puede eliminarse ya que tiene documentos asociados.", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If

            If oApoyo.YN_Message("Desea realmente eliminar este cliente?") Then
                With tvClientes.SQL
                    .DELETE()
                    .WHERE(.evnevioID = rvCliente.evnevioID)
                    tvClientes.Execute()
                End With

                RefreshData(True)
                ClearControls()
                grdClientes.CurrentItem = Nothing
            End If
        Else
            oApoyo.ShowMessage("Debe seleccionar el cliente que desea eliminar", FrmMessage.eTipoMensaje.Error)
        End If

    End Sub


    ''' <summary>
    ''' ComprobarCobrosPendientes receives ID_Origen and the collections loaded with the row. A
    ''' Nothing result does nothing, and an empty list disables the button. Otherwise the row's list
    ''' is replaced and FrmCobrosPendientes is shown and waited on; customers are reloaded only when
    ''' it reports lOK.
    ''' </summary>
    Private Sub btnCobrosPendientes_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnCobrosPendientes.Click
        If rvCliente Is Nothing Then
            oApoyo.ShowMessage("Debe seleccionar un cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If
        With New cCobrosPendientes
            Dim tvCobrosPendientes As VencimientosList = .ComprobarCobrosPendientes(rvCliente.ID_Origen, rvCliente.CobrosPendientes)

            If tvCobrosPendientes IsNot Nothing Then
                If tvCobrosPendientes.Count = 0 Then
                    btnCobrosPendientes.IsEnabled = False
                Else
                    rvCliente.CobrosPendientes = tvCobrosPendientes
                    Dim FrmCobros As New FrmCobrosPendientes
                    FrmCobros.xVars.tvCobrosPendientes = rvCliente.CobrosPendientes
                    FrmCobros.xVars.nImportePendiente = rvCliente.ImportePendiente
                    FrmCobros.Run(Me)
                    Wait(FrmCobros)
                    If FrmCobros.xVars.lOK Then
                        RefreshData(True)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSalir.Click
        Close()
    End Sub

    ''' <summary>
    ''' Fields edited in the editors are never written to rvCliente, so AsignarValores restores the
    ''' stored values. After Nuevo, rvCliente is Nothing and the editors are cleared. The customer
    ''' remembered at Nuevo, if any, is then selected again and shown.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnCancelar.Click
        nEstado = eMostrarBotones.Viendo
        MostrarBotones()
        AsignarValores()

        If nID_ClienteBeforeNew > 0 Then
            rvCliente = tvClientes.SelectRow(Function(rv) rv.evnevioID = nID_ClienteBeforeNew)
            grdClientes.SelectedItem = rvCliente
            AsignarValores()
        End If
    End Sub

    ''' <summary>
    ''' A row change with no focused row leaves the editors as they are.
    ''' </summary>
    Private Sub CardView_FocusedRowChanged_1(sender As Object, e1 As CurrentItemChangedEventArgs)
        rvCliente = DirectCast(grdClientes.GetFocusedRow(), ClientesRow)
        If rvCliente Is Nothing Then Exit Sub
        AsignarValores()
    End Sub

    ''' <summary>
    ''' In Seleccionando and MoreFilters the editors are search inputs. Filling them would fire
    ''' EditValueChanged, and ChangeFilters would then filter the grid to that one customer. With no
    ''' customer, the editors are cleared.
    ''' </summary>
    Private Sub AsignarValores()
        If nEstado.InList(eMostrarBotones.Seleccionando, eMostrarBotones.MoreFilters) Then
            Exit Sub
        End If

        If rvCliente IsNot Nothing Then
            If xAppVars.IsVersionNet Then
                ' When bit 32 of Flags_Importacion is set, the button is enabled only if the row
                ' has at least one collection passing FiltroCobrosPendientes. Otherwise the
                ' button's state is left unchanged.
                If (oConfig.rvConfig.Flags_Importacion And 32) <> 0 Then btnCobrosPendientes.IsEnabled = (rvCliente.CobrosPendientes.SelectRows(AddressOf cCobrosPendientes.FiltroCobrosPendientes).Count > 0)
                ' MarcaBloqueado is shown when the BloquearVentasTablet option bit is set. The
                ' same bit makes btnSeleccionar_Click refuse the pick.
                MarcaBloqueado.Visibility = If(rvCliente.Opciones.TestBit(cEnums.eClientes_Opciones.BloquearVentasTablet), Visibility.Visible, Visibility.Collapsed)
            Else
                btnCobrosPendientes.Visibility = Visibility.Collapsed
            End If

            getNIF.EditValue = rvCliente.NIF
            getNombre.Text = rvCliente.Nombre
            If xAppVars.IsVersionNet Then
                getNombreFiscal.Text = rvCliente.NombreFiscal
                getZona.SelectedItem = tvZonas.SelectRow(Function(rv) rv.evnevioID = rvCliente.ID_Zona)
                getOrdenZona.EditValue = rvCliente.OrdenZona
                chkLunes.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Lunes)
                chkMartes.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Martes)
                chkMiercoles.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Miercoles)
                chkJueves.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Jueves)
                chkViernes.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Viernes)
                chkSabado.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Sabado)
                chkDomingo.IsChecked = rvCliente.DiasSemana.TestBit(eDiasSemanaBitMask.Domingo)
            End If
            getVerialID.EditValue = rvCliente.ID_Origen
            getApellidos.Text = rvCliente.Apellidos
            getTelefono.Text = rvCliente.Telefono1
            getMovil.EditValue = rvCliente.Movil
            ' The country is set before the province, and the province before the location. Each
            ' selection handler then refills the next list before the row's ID is looked up in it.
            getPais.SelectedItem = tvPaises.SelectRow(Function(rv) rv.evnevioID = rvCliente.ID_Pais)
            getProvincia.SelectedItem = tvProvincias.SelectRow(Function(rv) rv.evnevioID = rvCliente.ID_Provincia)
            If xAppVars.IsVersionNet Then
                getUbicacion.SelectedItem = tvUbicaciones.SelectRow(Function(rv) rv.evnevioID = rvCliente.ID_Ubicacion)
            Else
                getLocalidad.EditValue = rvCliente.Localidad
            End If
            getDireccion.EditValue = rvCliente.Direccion
            getCPostal.EditValue = rvCliente.CPostal
            getTarifa.SelectedItem = tvTarifas.SelectRow(Function(tv) tv.evnevioID = rvCliente.ID_Tarifa)
            getComoPago.SelectedItem = tvMetodosPago.SelectRow(Function(tv) tv.evnevioID = rvCliente.ID_ComoPago)
            ' A RegFiscal that is neither IVA nor RE leaves both radio buttons unchecked.
            optRegFiscalGeneral.IsChecked = rvCliente.RegFiscal = cEnums.eRegFiscal.IVA
            optRegFiscalEquivalencia.IsChecked = rvCliente.RegFiscal = cEnums.eRegFiscal.RE
        Else
            ClearControls()
        End If

    End Sub

    ''' <summary>
    ''' Sets, for the current nEstado, which button group is visible, whether the grid is enabled,
    ''' and which editors are read-only.
    ''' </summary>
    Private Sub MostrarBotones()
        Select Case nEstado
            Case eMostrarBotones.Viendo
                lgModificando.Visibility = System.Windows.Visibility.Collapsed
                lgViendo.Visibility = System.Windows.Visibility.Visible
                lgSeleccionando.Visibility = System.Windows.Visibility.Collapsed

                grdClientes.IsEnabled = True

                getNIF.IsReadOnly = True
                getVerialID.IsReadOnly = True
                getNombre.IsReadOnly = True
                getNombreFiscal.IsReadOnly = True
                getApellidos.IsReadOnly = True
                getPais.IsReadOnly = True
                getProvincia.IsReadOnly = True
                getUbicacion.IsReadOnly = True
                getDireccion.IsReadOnly = True
                getLocalidad.IsReadOnly = True
                getCPostal.IsReadOnly = True
                getTarifa.IsReadOnly = True
                getComoPago.IsReadOnly = True
                getTelefono.IsReadOnly = True
                getMovil.IsReadOnly = True
                ' In Viendo, the quick filter can be typed in unless an ID-list filter is applied.
                ' The filter button's icon then switches to delete so that pressing it removes the
                ' filter.
                fltClientes.IsReadOnly = lFiltroAplicado

                itemRegFiscal.Visibility = Visibility.Collapsed

                btnMoreFilters.IsEnabled = True
                If lFiltroAplicado Then
                    txtFiltroAplicado.Visibility = Visibility.Visible
                    imgMoreFilters.ImgFicha = Ficha.Borrar
                Else
                    txtFiltroAplicado.Visibility = Visibility.Collapsed
                    imgMoreFilters.ImgMisc = Misc.Search
                End If

                getZona.IsReadOnly = True
                getOrdenZona.IsReadOnly = True
                chkLunes.IsEnabled = False
                chkMartes.IsEnabled = False
                chkMiercoles.IsEnabled = False
                chkJueves.IsEnabled = False
                chkViernes.IsEnabled = False
                chkSabado.IsEnabled = False
                chkDomingo.IsEnabled = False

            Case eMostrarBotones.Modificando
                ' While editing, the grid is disabled so that a row change cannot replace
                ' rvCliente before saving. getVerialID stays read-only.
                oApoyo.ShowTeclado()
                lgModificando.Visibility = System.Windows.Visibility.Visible
                lgViendo.Visibility = System.Windows.Visibility.Collapsed
                lgSeleccionando.Visibility = System.Windows.Visibility.Collapsed

                grdClientes.IsEnabled = False

                getNIF.IsReadOnly = False
                getVerialID.IsReadOnly = True
                getNombre.IsReadOnly = False
                getNombreFiscal.IsReadOnly = False
                getApellidos.IsReadOnly = False
                getPais.IsReadOnly = False
                getProvincia.IsReadOnly = False
                getUbicacion.IsReadOnly = False
                getDireccion.IsReadOnly = False
                getLocalidad.IsReadOnly = False
                getCPostal.IsReadOnly = False
                getTarifa.IsReadOnly = False
                getComoPago.IsReadOnly = False
                getTelefono.IsReadOnly = False
                getMovil.IsReadOnly = False
                fltClientes.IsReadOnly = True

                ' The regime choice is offered only in the Net version and when RegFiscalEmpresa
                ' is not 3 or 8. This matches the rule btnGuardar_Click uses.
                itemRegFiscal.Visibility = If(xAppVars.IsVersionNet AndAlso Not InList(oConfig.rvConfig.RegFiscalEmpresa, 3, 8), _
                                              Visibility.Visible, Visibility.Collapsed)

                btnMoreFilters.IsEnabled = False
                imgMoreFilters.ImgMisc = Misc.Search
                txtFiltroAplicado.Visibility = Visibility.Collapsed
                getZona.IsReadOnly = False
                getOrdenZona.IsReadOnly = False
                chkLunes.IsEnabled = True
                chkMartes.IsEnabled = True
                chkMiercoles.IsEnabled = True
                chkJueves.IsEnabled = True
                chkViernes.IsEnabled = True
                chkSabado.IsEnabled = True
                chkDomingo.IsEnabled = True

            ' Every editor, including getVerialID, is writable here because each one feeds a grid
            ' column filter in ChangeFilters.
            Case eMostrarBotones.Seleccionando, eMostrarBotones.MoreFilters
                lgModificando.Visibility = System.Windows.Visibility.Collapsed
                lgViendo.Visibility = System.Windows.Visibility.Collapsed
                lgSeleccionando.Visibility = System.Windows.Visibility.Visible
                lblBtnSeleccionar.Text = If(nEstado = eMostrarBotones.Seleccionando, "Seleccionar", "Aplicar filtro")

                grdClientes.IsEnabled = True

                getNIF.IsReadOnly = False
                getVerialID.IsReadOnly = False
                getNombre.IsReadOnly = False
                getNombreFiscal.IsReadOnly = False
                getApellidos.IsReadOnly = False
                getPais.IsReadOnly = False
                getProvincia.IsReadOnly = False
                getUbicacion.IsReadOnly = False
                getLocalidad.IsReadOnly = False
                getDireccion.IsReadOnly = False
                getCPostal.IsReadOnly = False
                getTarifa.IsReadOnly = False
                getComoPago.IsReadOnly = False
                getTelefono.IsReadOnly = False
                getMovil.IsReadOnly = False
                fltClientes.IsReadOnly = False

                itemRegFiscal.Visibility = Visibility.Collapsed

                btnMoreFilters.IsEnabled = False
                imgMoreFilters.ImgMisc = Misc.Search
                txtFiltroAplicado.Visibility = Visibility.Collapsed
                getZona.IsReadOnly = False
                getOrdenZona.IsReadOnly = False
                chkLunes.IsEnabled = True
                chkMartes.IsEnabled = True
                chkMiercoles.IsEnabled = True
                chkJueves.IsEnabled = True
                chkViernes.IsEnabled = True
                chkSabado.IsEnabled = True
                chkDomingo.IsEnabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Leaving MoreFilters returns to Viendo; since ClearControls left rvCliente as Nothing, the
    ''' editors stay empty. In Seleccionando, cancelling closes the window with lOk = False.
    ''' </summary>
    Private Sub btnCancelarSeleccion_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnCancelarSeleccion.Click
        If nEstado = eMostrarBotones.MoreFilters Then
            nEstado = eMostrarBotones.Viendo
            MostrarBotones()
            AsignarValores()
        Else
            xVars.lOk = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' In MoreFilters, the visible rows are frozen into an ID list that becomes the grid filter.
    ''' For example, 7 of 120 rows visible leaves exactly those 7. A filter showing all rows or none
    ''' is rejected. In Seleccionando, the focused customer is returned unless the Net block bit is
    ''' set.
    ''' </summary>
    Private Sub btnSeleccionar_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSeleccionar.Click
        If nEstado = eMostrarBotones.MoreFilters Then
            If grdClientes.VisibleRowCount = tvClientes.Count OrElse grdClientes.VisibleRowCount = 0 Then
                oApoyo.ShowMessage("Debe establecer algún criterio válido para filtrar clientes", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If

            nEstado = eMostrarBotones.Viendo

            Dim listClientes As New List(Of Integer)
            For lp As Integer = 0 To grdClientes.VisibleRowCount - 1
                listClientes.Add(DirectCast(grdClientes.GetRow(lp), ClientesRow).evnevioID)
            Next
            tvClientes.FilterGrid = Function(rv) rv.evnevioID.InList(listClientes.ToArray)

            lFiltroAplicado = True
            MostrarBotones()
            AsignarValores()
        Else
            If rvCliente Is Nothing Then
                oApoyo.ShowMessage("Debe seleccionar un cliente", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If

            If xAppVars.IsVersionNet Then
                If rvCliente.Opciones.TestBit(cEnums.eClientes_Opciones.BloquearVentasTablet) Then
                    oApoyo.ShowMessage("El cliente seleccionado está bloqueado", FrmMessage.eTipoMensaje.Error)
                    Exit Sub
                End If
            End If

            xVars.rvCliente = rvCliente
            xVars.lOk = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Releases the parent that Run stored, so its wait ends when this window closes.
    ''' </summary>
    Private Sub DXWindow_Closed(sender As Object, e As EventArgs)
        If Me.oFrmPadre IsNot Nothing Then Me.oFrmPadre.EndWait()
        If Me.oVWFrmPadre IsNot Nothing Then Me.oVWFrmPadre.EndWait()
    End Sub

    Private Sub fltClientes_PreviewMouseDown(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles fltClientes.PreviewMouseDown
        oApoyo.ShowTeclado()
    End Sub

    ''' <summary>
    ''' Shows the keyboard only when the editors are writable, which is every mode except Viendo.
    ''' </summary>
    Private Sub lgEditores_PreviewMouseDown(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles lgEditores.PreviewMouseDown
        If nEstado <> eMostrarBotones.Viendo Then
            oApoyo.ShowTeclado()
        End If
    End Sub


    ''' <summary>
    ''' Every filterable editor routes its changes here. In Modificando, ChangeFilters ignores them.
    ''' </summary>
    Private Sub fltClientes_EditValueChanged(sender As Object, e As EditValueChangedEventArgs) Handles fltClientes.EditValueChanged, getCPostal.EditValueChanged, getLocalidad.EditValueChanged, getNIF.EditValueChanged, getVerialID.EditValueChanged, getNombre.EditValueChanged, getApellidos.EditValueChanged, getPais.EditValueChanged, getProvincia.EditValueChanged, getUbicacion.EditValueChanged, getDireccion.EditValueChanged, getComoPago.EditValueChanged, getTarifa.EditValueChanged, getTelefono.EditValueChanged, getMovil.EditValueChanged, getOrdenZona.EditValueChanged, getZona.EditValueChanged
        ChangeFilters()
    End Sub


    ''' <summary>
    ''' Combos cannot open in Viendo, so a read-only selection cannot be changed through the popup.
    ''' </summary>
    Private Sub Get_PopupOpening(sender As Object, e As DevExpress.Xpf.Editors.OpenPopupEventArgs) Handles getZona.PopupOpening, getUbicacion.PopupOpening, getTarifa.PopupOpening, getProvincia.PopupOpening, getPais.PopupOpening, getComoPago.PopupOpening
        e.Cancel = nEstado = eMostrarBotones.Viendo
    End Sub

    ''' <summary>
    ''' BeginInvoke delays SelectAll until the focus event has finished being handled.
    ''' </summary>
    Private Sub textEdit_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) _
        Handles fltClientes.GotFocus, getCPostal.GotFocus, getLocalidad.GotFocus, getNIF.GotFocus, _
       getNombre.GotFocus, getNombreFiscal.GotFocus, getApellidos.GotFocus, getPais.GotFocus, _
       getProvincia.GotFocus, getUbicacion.GotFocus, getDireccion.GotFocus, getComoPago.GotFocus, _
       getTarifa.GotFocus, getTelefono.GotFocus, getMovil.GotFocus, getZona.GotFocus

        ' En algunas ocasiones el texto del TextEdit no se selecciona. En ésta ocasión no será así. (investiguese porque si!!)
        Me.Dispatcher.BeginInvoke(Sub() DirectCast(sender, TextEdit).SelectAll())
    End Sub

    ''' <summary>
    ''' Exits while editing, or while an ID-list filter is applied, so that the frozen list is not
    ''' replaced. BeginDataUpdate and EndDataUpdate make the grid recalculate once for all the
    ''' filter changes.
    ''' </summary>
    Private Sub ChangeFilters()
        If nEstado = eMostrarBotones.Modificando OrElse lFiltroAplicado Then Exit Sub
        Dim grd As GridControl = grdClientes
        grd.BeginDataUpdate()

        If Not RutTexto.IsNullOrEmpty(fltClientes.Text) Then
            ' All-digit text filters on ID_Origen prefixes and sorts by that column; for example,
            ' "12" keeps 12, 120 and 1234. Other text matches anywhere in NombreApellidos,
            ' ignoring case. The predicates read fltClientes.Text each time they run.
            If RutTexto.EsNumero(fltClientes.Text.ToUpper) Then
                tvClientes.FilterGrid = Function(rv) CStr(rv.ID_Origen).StartsWith(fltClientes.Text)
                grd.SortBy("ID_Origen")
            Else
                tvClientes.FilterGrid = Function(rv) rv.NombreApellidos.ToUpper.Contains(fltClientes.Text.ToUpper)
            End If
        Else
            ' An empty box removes the quick filter and any sort set by the numeric branch.
            tvClientes.FilterGrid = Nothing
            grd.ClearSorting()
        End If

        ' In the search modes, each editor's text becomes its column's AutoFilterValue. In every
        ' other mode all of them are cleared, so leftover search values cannot hide rows.
        If nEstado.InList(eMostrarBotones.Seleccionando, eMostrarBotones.MoreFilters) Then
            grd.Columns.Item("NIF").AutoFilterValue = getNIF.Text
            grd.Columns.Item("ID_Origen").AutoFilterValue = getVerialID.Text
            grd.Columns.Item("Nombre").AutoFilterValue = getNombre.Text
            grd.Columns.Item("Apellidos").AutoFilterValue = getApellidos.Text
            grd.Columns.Item("Paises.Nombre").AutoFilterValue = getPais.Text
            grd.Columns.Item("Provincias.Nombre").AutoFilterValue = getProvincia.Text
            grd.Columns.Item("Ubicaciones.Nombre").AutoFilterValue = getUbicacion.Text
            grd.Columns.Item("Direccion").AutoFilterValue = getDireccion.Text
            grd.Columns.Item("Localidad").AutoFilterValue = getLocalidad.Text
            grd.Columns.Item("CPostal").AutoFilterValue = getCPostal.Text
            grd.Columns.Item("Telefono1").AutoFilterValue = getTelefono.Text
            grd.Columns.Item("Movil").AutoFilterValue = getMovil.Text
            grd.Columns.Item("Grupos_Tarifa.Valor").AutoFilterValue = getTarifa.Text
            grd.Columns.Item("MetodosPago.NombreDoc").AutoFilterValue = getComoPago.Text
            grd.Columns.Item("Zonas.Nombre").AutoFilterValue = getZona.Text
            grd.Columns.Item("OrdenZona").AutoFilterValue = getOrdenZona.Text
        Else
            grd.Columns.Item("NIF").AutoFilterValue = Nothing
            grd.Columns.Item("ID_Origen").AutoFilterValue = Nothing
            grd.Columns.Item("Nombre").AutoFilterValue = Nothing
            grd.Columns.Item("Apellidos").AutoFilterValue = Nothing
            grd.Columns.Item("Paises.Nombre").AutoFilterValue = Nothing
            grd.Columns.Item("Provincias.Nombre").AutoFilterValue = Nothing
            grd.Columns.Item("Ubicaciones.Nombre").AutoFilterValue = Nothing
            grd.Columns.Item("Localidad").AutoFilterValue = Nothing
            grd.Columns.Item("Direccion").AutoFilterValue = Nothing
            grd.Columns.Item("CPostal").AutoFilterValue = Nothing
            grd.Columns.Item("Telefono1").AutoFilterValue = Nothing
            grd.Columns.Item("Movil").AutoFilterValue = Nothing
            grd.Columns.Item("Grupos_Tarifa.Valor").AutoFilterValue = Nothing
            grd.Columns.Item("MetodosPago.NombreDoc").AutoFilterValue = Nothing
            grd.Columns.Item("Zonas.Nombre").AutoFilterValue = Nothing
            grd.Columns.Item("OrdenZona").AutoFilterValue = Nothing
        End If

        grd.EndDataUpdate()
    End Sub
End Class
