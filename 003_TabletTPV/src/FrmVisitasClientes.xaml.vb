' Lists, creates, edits, deletes and prints client visits. The window runs in one of two modes,
' chosen by xVars.nID_Cliente. With zero it opens on the browsing grid. With a client ID it opens
' straight on a new visit for that client and closes after saving or cancelling. nEstado drives
' MostrarBotones, which switches the button groups, the read-only editors and the grid, and most
' handlers set nEstado before calling it. rvVisita holds the focused grid row and decides whether
' Guardar updates or inserts, which visit is deleted and which visit the report prints.
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Core
Imports System.Windows
Imports System.Windows.Controls

Public Class FrmVisitasClientes
    ''' <summary>
    ''' Holds the selected visit. Nothing means no visit is selected, and then Guardar inserts a new
    ''' row instead of updating one.
    ''' </summary>
    Private rvVisita As VisitasRow
    ''' <summary>
    ''' Loaded by RefreshData(False). It is both the client combo's source and the list that
    ''' SelectRow searches by ID, so it must be loaded before any client lookup.
    ''' </summary>
    Private tvClientes As New ClientesList
    Private tvVisitas As New VisitasList

    ''' <summary>
    ''' Current screen state, read by MostrarBotones, ChangeFilters, the popup handler and the mouse
    ''' handler.
    ''' </summary>
    Private nEstado As eMostrarBotones
    ''' <summary>
    ''' Set only through the public Run overload. DXWindow_Closed calls EndWait on it when it is
    ''' present.
    ''' </summary>
    Private oFrmPadre As ThemedWindow   'Solo para delegate

    ''' <summary>
    ''' Filled in by the caller before Run. nID_Cliente equal to 0 selects administration mode, and
    ''' any positive value selects direct entry of a visit for that client.
    ''' </summary>
    Public xVars As sVars

    Private Enum eMostrarBotones
        Viendo
        Modificando
    End Enum

    Public Structure sVars
        Public nID_Cliente As Integer
    End Structure

    Public Sub Run(FrmPadre As ThemedWindow)
        oFrmPadre = FrmPadre
        Run()
    End Sub

    ''' <summary>
    ''' Loads visits and clients first, because the client combo and the SelectRow lookup below both
    ''' read tvClientes.
    ''' </summary>
    Private Sub Run()
        RefreshData(False)

        If xVars.nID_Cliente = 0 Then
            'Estoy en modo Administración de visitas
            nEstado = eMostrarBotones.Viendo
            ' An empty export path only raises a warning. The window still opens.
            If oConfig.rvConfig.RutaDocVisitas = "" Then
                oApoyo.ShowMessage("No se ha configurado la ruta para la exportación de las visitas.", FrmMessage.eTipoMensaje.Warning)
            End If

        Else
            'Estoy en modo nuevo mensaje nuevo
            ClearControls()
            grdVisitas.CurrentItem = Nothing
            getFecha.EditValue = Date.Today
            getCliente.SelectedItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = xVars.nID_Cliente)
            nEstado = eMostrarBotones.Modificando
            getContacto.Focus()
        End If
        MostrarBotones()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Adds the visits query, and the clients query when needed, to one cDataList and runs both
    ''' with a single Execute. lSoloVisitas True skips reloading clients; save and delete use it
    ''' because only visits change there.
    ''' </summary>
    Public Sub RefreshData(lSoloVisitas As Boolean)
        Dim oData As New cDataList()

        Dim o = tvVisitas.SQL
        o.SELEC(cSelecs.GetAllCamposSelectVisitas(tvVisitas.SQL))
        ' Adds the client's name to each visit row, next to the visit's own fields.
        o.SELEC(o.Clientes.NombreApellidos)
        ' In the Net version, visits whose Activo equals 1 are left out.
        If xAppVars.IsVersionNet Then o.WHERE(o.Activo.DISTINTO(1))
        ' Newest visits come first, and the ID orders visits that share a date.
        o.ORDER_BY(o.Fecha.DESC(), o.evnevioID)
        oData.AddSelect(tvVisitas)
        If Not lSoloVisitas Then
            With tvClientes.SQL
                .SELEC(cSelecs.GetAllCamposSelectClientes(tvClientes.SQL))
                .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre, .Grupos_Tarifa.Valor, .MetodosPago.NombreDoc)
                ' Applies the shared Net client filter to the clients query before it is ordered.
                cSelecs.AddFiltroNETClientes(tvClientes.SQL)
                .ORDER_BY(.NombreApellidos, .evnevioID)
                oData.AddSelect(tvClientes)
            End With
        End If

        oData.Execute()

        ' The combo source is replaced only when clients were reloaded, so a visits-only refresh
        ' keeps the current client list.
        If Not lSoloVisitas Then getCliente.ItemsSource = tvClientes.VistaDEV
        grdVisitas.ItemsSource = tvVisitas.VistaDEV
    End Sub

    ''' <summary>
    ''' Resets the editors for a new visit. The date defaults to today rather than being left blank.
    ''' </summary>
    Private Sub ClearControls()
        getCliente.SelectedItem = Nothing
        getFecha.EditValue = Date.Today
        getContacto.EditValue = ""
        getObservaciones.Text = ""
    End Sub


    ''' <summary>
    ''' Clears the editors and the grid's current item, then switches to edit mode with the date
    ''' editor focused.
    ''' </summary>
    Private Sub btnNuevo_Click(sender As Object, e As RoutedEventArgs) Handles btnNuevo.Click
        ClearControls()
        grdVisitas.CurrentItem = Nothing
        nEstado = eMostrarBotones.Modificando
        MostrarBotones()
        getFecha.Focus()
    End Sub


    ''' <summary>
    ''' Editing needs a selected visit. rvVisita is kept, so Guardar later updates that row instead
    ''' of inserting.
    ''' </summary>
    Private Sub btnNModificar_Click(sender As Object, e As RoutedEventArgs) Handles btnModificar.Click
        If rvVisita Is Nothing Then
            oApoyo.ShowMessage("Debe seleccionar una visita", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        nEstado = eMostrarBotones.Modificando
        MostrarBotones()
        getFecha.Focus()
    End Sub

    ''' <summary>
    ''' Checks the date and client first, then builds one SET list that serves both paths. With
    ''' rvVisita ID 42 it runs UPDATE WHERE evnevioID = 42 and nID is 42. With no visit selected,
    ''' INSERT_EXECUTE returns the new ID into nID.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click
        If String.IsNullOrEmpty(getFecha.Text) Then
            oApoyo.ShowMessage("Debe especificar la fecha de la visita", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        If getCliente.SelectedItem Is Nothing Then
            oApoyo.ShowMessage("Debe especificar el nombre del cliente", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        Dim rvCliente As ClientesRow = getCliente.SelectedItem
        Dim nID As Integer = 0

        With tvVisitas.SQL
            .UPDATE(.Contacto.SET_VALUE(getContacto.Text),
                    .ID_Cliente.SET_VALUE(rvCliente.evnevioID),
                    .Fecha.SET_VALUE(getFecha.DateTime),
                    .Observaciones.SET_VALUE(getObservaciones.Text)
                )

            If rvVisita IsNot Nothing Then
                nID = rvVisita.evnevioID
                .WHERE(.evnevioID.IGUAL(rvVisita.evnevioID))
                .ExecuteUpdate()
            Else
                nID = .INSERT_EXECUTE()
            End If
        End With

        ' In administration mode, RefreshData replaces the grid source, so the saved row is found
        ' again by nID and focused.
        If xVars.nID_Cliente > 0 Then
            'Estoy en modo nuevo mensaje nuevo
            Me.Close()
        Else
            RefreshData(True)
            nEstado = eMostrarBotones.Viendo
            MostrarBotones()
            grdVisitas.CurrentItem = tvVisitas.SelectRow(Function(rv) rv.evnevioID = nID)
        End If

    End Sub


    ''' <summary>
    ''' Deletes only after the user confirms. It then reloads the visits, clears the editors and
    ''' removes the grid selection, and nEstado is left unchanged.
    ''' </summary>
    Private Sub btnEliminar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click
        If rvVisita IsNot Nothing Then
            If oApoyo.YN_Message("¿Desea realmente eliminar esta visita?") Then
                With tvVisitas.SQL
                    .DELETE()
                    .WHERE(.evnevioID.IGUAL(rvVisita.evnevioID))
                    .ExecuteUpdate()
                End With

                RefreshData(True)
                ClearControls()
                grdVisitas.CurrentItem = Nothing
            End If
        Else
            oApoyo.ShowMessage("Debe seleccionar la visita que desea eliminar", FrmMessage.eTipoMensaje.Error)
        End If

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub


    Private Sub FrmVisitasClientes_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        grdVisitas.ItemsSource = Nothing    'Para evitar el error que se produce al cerrar la ventana y yel GridControl
    End Sub

    ''' <summary>
    ''' In administration mode, AsignarValores puts back the selected visit's stored values, which
    ''' drops unsaved edits, or clears the editors when no visit is selected.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs) Handles btnCancelar.Click
        If xVars.nID_Cliente > 0 Then
            'Estoy en modo nuevo cliente
            Me.Close()
        Else
            'Estoy en Alta de clientes
            nEstado = eMostrarBotones.Viendo
            MostrarBotones()
            AsignarValores()
        End If
    End Sub

    ''' <summary>
    ''' A focus change to no row returns early, so the editors keep what they showed before.
    ''' </summary>
    Private Sub CardView_FocusedRowChanged_1(sender As Object, e1 As CurrentItemChangedEventArgs)
        rvVisita = grdVisitas.GetFocusedRow
        If rvVisita Is Nothing Then Exit Sub

        AsignarValores()

    End Sub

    ''' <summary>
    ''' Copies the visit into the editors. The client is matched by ID against tvClientes, so it
    ''' depends on the clients being loaded.
    ''' </summary>
    Private Sub AsignarValores()
        If rvVisita IsNot Nothing Then
            getFecha.EditValue = rvVisita.Fecha
            getContacto.Text = rvVisita.Contacto
            getObservaciones.Text = rvVisita.Observaciones
            getCliente.SelectedItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = rvVisita.ID_Cliente)
        Else
            ClearControls()
        End If
    End Sub

    ''' <summary>
    ''' Viendo enables the grid and the name filter and makes the editors read-only. Modificando
    ''' does the reverse and also shows the on-screen keyboard. Disabling the grid keeps the
    ''' selection, and so rvVisita, fixed while the user edits.
    ''' </summary>
    Private Sub MostrarBotones()
        Select Case nEstado
            Case eMostrarBotones.Viendo
                Me.lgModificando.Visibility = Visibility.Collapsed
                Me.lgViendo.Visibility = Visibility.Visible
                grdVisitas.IsEnabled = True
                getCliente.IsReadOnly = True
                getContacto.IsReadOnly = True
                getFecha.IsReadOnly = True
                getObservaciones.IsReadOnly = True
                btnSearchCliente.IsEnabled = False
                fltClientes.IsReadOnly = False

            Case eMostrarBotones.Modificando
                oApoyo.ShowTeclado()
                Me.lgModificando.Visibility = Visibility.Visible
                Me.lgViendo.Visibility = Visibility.Collapsed
                grdVisitas.IsEnabled = False
                getCliente.IsReadOnly = False
                getContacto.IsReadOnly = False
                getFecha.IsReadOnly = False
                getObservaciones.IsReadOnly = False
                btnSearchCliente.IsEnabled = True
                fltClientes.IsReadOnly = True


        End Select
    End Sub

    ''' <summary>
    ''' Releases the parent's wait only when the window was opened through Run(FrmPadre).
    ''' </summary>
    Private Sub DXWindow_Closed(sender As Object, e As EventArgs)
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
    End Sub

    Private Sub fltClientes_PreviewMouseDown(sender As Object, e As Input.MouseEventArgs) Handles fltClientes.PreviewMouseDown
        oApoyo.ShowTeclado()
    End Sub

    ''' <summary>
    ''' Acts only in edit mode. A tap outside any Button shows the keyboard, except on the date
    ''' editor, where the keyboard is hidden and the calendar popup opens unless the tap fell inside
    ''' a ButtonsControl. A tap on a Button hides the keyboard.
    ''' </summary>
    Private Sub lgEditores_PreviewMouseDown(sender As Object, e As Input.MouseEventArgs) Handles lgEditores.PreviewMouseDown
        If nEstado = eMostrarBotones.Modificando Then
            If CType(e.OriginalSource, UIElement).TryFindParent(Of Button)() Is Nothing Then
                If sender Is getFecha Then
                    oApoyo.HideTeclado()
                    If CType(e.OriginalSource, UIElement).TryFindParent(Of ButtonsControl)() Is Nothing Then getFecha.ShowPopup()
                Else
                    oApoyo.ShowTeclado()
                End If
            Else
                oApoyo.HideTeclado()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels the client and date dropdowns while browsing, so read-only editors can't be changed
    ''' through their popups.
    ''' </summary>
    Private Sub getProvincia_PopupOpening(sender As Object, e As OpenPopupEventArgs) Handles getCliente.PopupOpening, getFecha.PopupOpening
        e.Cancel = (nEstado = eMostrarBotones.Viendo)
    End Sub

    Private Sub textEdit_GotFocus(sender As Object, e As RoutedEventArgs) Handles fltClientes.GotFocus, getCliente.GotFocus, getFecha.GotFocus, getContacto.GotFocus
        ' Queued through the Dispatcher so that SelectAll runs after focus handling has finished.
        Dispatcher.BeginInvoke(Sub() DirectCast(sender, TextEdit).SelectAll())
    End Sub

    Private Sub fltClientes_EditValueChanged(sender As Object, e As EditValueChangedEventArgs) Handles fltClientes.EditValueChanged
        ChangeFilters()
    End Sub

    ''' <summary>
    ''' Applies the filter text as the auto-filter of the client name column. BeginDataUpdate and
    ''' EndDataUpdate group the change into one grid update. The filter is skipped while editing.
    ''' </summary>
    Private Sub ChangeFilters()
        If nEstado = eMostrarBotones.Modificando Then Exit Sub
        With grdVisitas
            .BeginDataUpdate()
            .Columns("Clientes.NombreApellidos").AutoFilterValue = fltClientes.Text
            .EndDataUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Shows the keyboard only when the grid has no focused row, which is a negative handle.
    ''' </summary>
    Private Sub Combo_GotFocus(sender As Object, e As RoutedEventArgs)
        Dim v = DirectCast(DirectCast(sender, GridControl).View, TableView)
        If v.FocusedRowHandle < 0 Then
            oApoyo.ShowTeclado()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmClientes only when none is already open; otherwise it does nothing.
    ''' btnSearchCliente opens it in selection mode and btnFichaCliente opens it plainly. After Wait
    ''' returns, a confirmed selection is matched by ID in tvClientes and put into the combo.
    ''' </summary>
    Private Sub btnSearchCliente_Click(sender As Object, e As RoutedEventArgs) Handles btnSearchCliente.Click, btnFichaCliente.Click

        If Application.Current.Windows.OfType(Of FrmClientes).Any Then
            'Clientes ya está cargado, no hago nada
        Else
            Dim Child As New FrmClientes
            'Carga única de la ventana de clientes.

            Child.xVars.lModoSeleccionar = (sender Is btnSearchCliente)
            Child.Run(Me)
            Wait(Child)

            If Child.xVars.lModoSeleccionar AndAlso Child.xVars.lOk Then
                getCliente.SelectedItem = tvClientes.SelectRow(Function(rv) rv.evnevioID = Child.xVars.rvCliente.evnevioID)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs a selected visit. The window is disabled while the company record and logo load in one
    ''' Execute, a report model is built from them, and the report is shown or printed. It is
    ''' enabled again at the end, whether or not the report file exists.
    ''' </summary>
    Private Sub btnDocumento_Click(sender As Object, e As RoutedEventArgs) Handles btnMostrarDocumento.Click, btnImprimir.Click
        If rvVisita Is Nothing Then
            oApoyo.ShowMessage("Debe seleccionar un documento", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        Me.IsEnabled = False

        Dim oData As New cDataList

        'Datos de la empresa
        Dim tvCliente As New NombresList
        With tvCliente.SQL
            .SELEC(.Nombre, .Apellidos, .Direccion, .Movil, .Telefono1, .Telefono2, .Email1, .Email2, .Fax, .CPostal,
                   .Localidad, .LocalidadAux, .NIF, .NombreApellidos, .Web,
                   .Paises.Nombre, .Provincias.Nombre)
            .WHERE(.TipoFicha.IGUAL(cEnums.eNombres_TipoFicha.NuestraEmpresa))
            oData.AddSelect(tvCliente)
        End With

        'Logo de mi empresa
        Dim tvLogo As New AppBlobsList
        With tvLogo.SQL
            .SELEC(cSelecs.GetAllCamposSelectAppBlobs(tvLogo.SQL))
            .WHERE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa))
            oData.AddSelect(tvLogo)
        End With

        oData.Execute()

        Dim oReport As New cReport
        Dim tvConfig As New ConfigList
        tvConfig.AddAllColumns()
        tvConfig.Add(oConfig.rvConfig.Clone)
        tvConfig(0).ClaveSubSerie = ""  'Aquí van los datos del moelo
        ' Builds a list with the same structure that holds only the selected visit, so the
        ' report's Visitas data has one row.
        Dim tvVisita = DirectCast(tvVisitas.CloneEstructura, VisitasList)
        tvVisita.ImportRow(rvVisita)
        ' The model gets four named properties, Visitas, Config, Empresa and Logo, whose data
        ' lists are recorded in DataSourcePropsDic.
        Dim Model = oReport.CrearClaseDinamica()
        Dim DataSourcePropsDic = New System.Collections.Generic.Dictionary(Of String, IList)
        oReport.CrearPropiedadDinamica(Model, "Visitas", tvVisita, DataSourcePropsDic)
        oReport.CrearPropiedadDinamica(Model, "Config", tvConfig, DataSourcePropsDic)
        oReport.CrearPropiedadDinamica(Model, "Empresa", tvCliente, DataSourcePropsDic)
        oReport.CrearPropiedadDinamica(Model, "Logo", tvLogo, DataSourcePropsDic)

        Dim DataModel = New ClasesBase.cReportDataSource()
        DataModel.Add(oReport.GetObjetoDatosDinamico(Model, DataSourcePropsDic))

        ' The report path is the configured document name with .repx appended. A missing file
        ' shows an error instead of opening the report.
        Dim cRptFile = xAppVars.cDocVistaClienteFile & ".repx"

        If System.IO.File.Exists(cRptFile) Then
            ' Mostrar opens the designer in debug builds and the viewer otherwise. Imprimir opens
            ' the print dialog.
            If sender Is btnMostrarDocumento Then
                If Aplicacion.IsDebug Then
                    oReport.LanzarDiseñador(DataModel, cRptFile)
                Else
                    oReport.LanzarVisor(DataModel, cRptFile, 1)
                End If
            Else
                oReport.LanzarDialogoImpresion(DataModel, cRptFile, 1)
            End If

            oReport.Dispose()

        Else
            oApoyo.ShowMessage("No se ha encontrado el modelo para el documento", FrmMessage.eTipoMensaje.Error)
        End If
        Me.IsEnabled = True

    End Sub

End Class
