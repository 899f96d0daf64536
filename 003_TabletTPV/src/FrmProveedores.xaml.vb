' Shows a supplier window that lists suppliers in a grid and switches between three states:
' viewing, editing, and picking one supplier for a caller. Run sets the starting state from xVars,
' loads suppliers and countries in one cDataList execution, and shows the window. Focusing a grid
' row fills the editors through AsignarValores. Saving or deleting writes through the
' tvProveedores SQL builder and then reloads only the supplier list. The state in nEstado decides
' which button group is visible, which editors are writable, and whether the editors hold supplier
' data or per-column grid filters.
Imports System.Windows
Imports System.Windows.Input
Imports EvnevioDatos

Public Class FrmProveedores
#Region "DECLARACIONES"
  Private tvProveedores As New ProveedoresList
  Private tvPaises As New PaisesList
  Private tvProvincias As New ProvinciasList

  ''' <summary>
  ''' Supplier shown in the editors; it is Nothing after Nuevo or when no row is focused. btnGuardar
  ''' updates this row when it is set and inserts a new one when it is Nothing, and btnEliminar
  ''' deletes it.
  ''' </summary>
  Private rvProveedor As ProveedoresRow = Nothing

  Private Enum eMostrarBotones
    Viendo
    Modificando
    Seleccionando
  End Enum
  ''' <summary>
  ''' Current screen state; only Run, btnNuevo, btnModificar, btnGuardar and btnCancelar change it,
  ''' and each change is followed by MostrarBotones.
  ''' </summary>
  Private nEstado As eMostrarBotones

  ''' <summary>
  ''' Exchange with the caller: set lModoSeleccionar before Run to open in picking state. After the
  ''' window closes, lOk is True and rvProveedor holds the chosen row only when btnSeleccionar
  ''' closed it.
  ''' </summary>
  Public xVars As New sVars

  Public Class sVars
    Public Property lOk As Boolean
    Public Property lModoSeleccionar As Boolean
    Public Property rvProveedor As ProveedoresRow
  End Class
  Private oFrmPadre As ThemedWindow
  'Para obtener el EndWait al cerrar
  Public Overloads Sub Run(FrmPadre As ThemedWindow)
    ' Kept so DXWindow_Closed can call EndWait on this parent when the window closes.
    oFrmPadre = FrmPadre
    Me.Run()
  End Sub
  Private Overloads Sub Run()
    ' The picking state starts with every editor writable as a filter input; otherwise the window
    ' opens read-only in the viewing state.
    If xVars.lModoSeleccionar Then nEstado = eMostrarBotones.Seleccionando
    If Not xVars.lModoSeleccionar Then nEstado = eMostrarBotones.Viendo
    ' False also loads countries, so the country combo has items before any supplier is shown.
    RefreshData(False)
    MostrarBotones()
    MyBase.Show()
  End Sub


#End Region
#Region "FUNCIONES PRIVADAS"
  ''' <summary>
  ''' Queues the supplier select, plus the country list unless lSoloProveedores is True, into one
  ''' cDataList and runs it once; saving and deleting pass True since countries do not change there.
  ''' The supplier select adds the joined province and country names to the full field list and
  ''' orders by name then evnevioID, so equal names keep a stable order.
  ''' </summary>
  Public Overloads Sub RefreshData(lSoloProveedores As Boolean)
    Dim oDl As New cDataList
    With tvProveedores.SQL
      .SELEC(cSelecs.GetAllCamposSelectProveedores(tvProveedores.SQL))
      .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre)
      .ORDER_BY(.NombreApellidos, .evnevioID)

      oDl.AddSelect(tvProveedores)
    End With

    If Not lSoloProveedores Then
      With tvPaises.SQL
        .SELEC(.Nombre, .NombreCorto, .evnevioID)
        oDl.AddSelect(tvPaises)
      End With
    End If


    oDl.Execute()

    If Not lSoloProveedores Then getPais.ItemsSource = tvPaises.VistaDEV
    grdProveedores.ItemsSource = tvProveedores.VistaDEV

    grdProveedores.RefreshData()
  End Sub

  Private Sub cbxPais_SelectedIndexChanged(sender As Object, e As RoutedEventArgs) Handles getPais.SelectedIndexChanged
    ' Clearing the combo through SelectedIndex -1 returns here and leaves the previous province
    ' list bound.
    If getPais.SelectedItem Is Nothing Then Return
    Dim oPais As PaisesRow = getPais.SelectedItem
    ' Provinces are reloaded on each country change, filtered by that country's evnevioID, so
    ' getProvincia only offers provinces of the chosen country.
    With tvProvincias.SQL
      .SELEC(.Nombre, .evnevioID)
      .WHERE(.ID_Pais.IGUAL(oPais.evnevioID))

      tvProvincias.Execute()
    End With
    With getProvincia
      .ItemsSource = tvProvincias.VistaGrid
    End With
  End Sub
  Private Sub ClearControls()
    rvProveedor = Nothing
    getNIF.Text = ""
    getEvnevioID.Text = ""
    getNombre.Text = ""
    getApellidos.Text = ""
    getTelefono.Text = ""
    getMovil.Text = ""
    getDireccion.Text = ""
    getCPostal.Text = ""
    getPais.SelectedIndex = -1
    getProvincia.SelectedIndex = -1
  End Sub
  Private Sub btnNuevo_Click(sender As Object, e As RoutedEventArgs) Handles btnNuevo.Click
    ClearControls()
    ' Clearing both the grid focus and rvProveedor makes btnGuardar take the insert path.
    grdProveedores.CurrentItem = Nothing

    nEstado = eMostrarBotones.Modificando
    MostrarBotones()
  End Sub
  Private Sub btnNModificar_Click(sender As Object, e As RoutedEventArgs) Handles btnModificar.Click
    nEstado = eMostrarBotones.Modificando
    MostrarBotones()
  End Sub
  Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click
    ' Name and country are required; province is optional and is only written when chosen.
    If String.IsNullOrEmpty(getNombre.Text) Then
      VarsGloblales.oApoyo.ShowMessage("Debe especificar el nombre del proveedor", FrmMessage.eTipoMensaje.Error)
      Return
    End If
    If getPais.SelectedIndex = -1 Then
      VarsGloblales.oApoyo.ShowMessage("Debe especificar el pais del proveedor", FrmMessage.eTipoMensaje.Error)
      Return
    End If

    Dim oPais As PaisesRow = getPais.SelectedItem
    Dim oProv As ProvinciasRow = getProvincia.SelectedItem

    Dim nID As Integer
    ' Receives the saved row's ID so it can be refocused after the reload: the existing evnevioID
    ' on update, or the value returned by INSERT_EXECUTE on insert.
    nID = 0
    With tvProveedores.SQL
      ' The SET values queued here serve both the update and the insert path below.
      .UPDATE(.NIF.SET_VALUE(getNIF.Text),
              .Nombre.SET_VALUE(getNombre.Text),
              .Apellidos.SET_VALUE(getApellidos.Text),
              .Telefono1.SET_VALUE(getTelefono.Text),
              .Movil.SET_VALUE(getMovil.Text),
              .ID_Pais.SET_VALUE(oPais.evnevioID),
              .Direccion.SET_VALUE(getDireccion.Text),
              .CPostal.SET_VALUE(getCPostal.Text))
      ' With no province chosen, ID_Provincia is left out of the statement, so an update keeps the
      ' stored province.
      If oProv IsNot Nothing Then
        .UPDATE(.ID_Provincia.SET_VALUE(oProv.evnevioID))
      End If

      ' Example: editing the supplier with evnevioID 42 sets nID to 42, stamps FechaModificacion,
      ' and updates only WHERE evnevioID = 42. A new supplier instead gets FechaAlta and takes its
      ' ID from the insert.
      If Not rvProveedor Is Nothing Then
        nID = rvProveedor.evnevioID
        .UPDATE(.FechaModificacion.SET_VALUE(Date.Now))
        .WHERE(.evnevioID.IGUAL(rvProveedor.evnevioID))
        .ExecuteUpdate()
      Else
        nID = .INSERT_EXECUTE(.FechaAlta.SET_VALUE(Date.Now))
      End If

    End With

    ' The reload comes before the refocus because the row to focus must be found in the refreshed
    ' list.
    RefreshData(True)

    nEstado = eMostrarBotones.Viendo
    MostrarBotones()

    grdProveedores.CurrentItem = tvProveedores.SelectRow(Function(rv) rv.evnevioID = nID)
  End Sub
  Private Sub btnEliminar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click
    ' Deletion needs a focused supplier and a Yes to the confirmation. Afterwards the list is
    ' reloaded and the editors are cleared, since that row is gone.
    If Not rvProveedor Is Nothing Then
      If VarsGloblales.oApoyo.YN_Message("¿Desea realmente eliminar este proveedor?") Then
        With tvProveedores.SQL
          .DELETE()
          .WHERE(.evnevioID.IGUAL(rvProveedor.evnevioID))
          tvProveedores.Execute()
        End With

        RefreshData(True)
        ClearControls()
        grdProveedores.CurrentItem = Nothing

      End If
    Else
      VarsGloblales.oApoyo.ShowMessage("Debe seleccionar el proveedor que desea eliminar", FrmMessage.eTipoMensaje.Error)
    End If
  End Sub
  Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
    Me.Close()
  End Sub
  Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs) Handles btnCancelar.Click
    nEstado = eMostrarBotones.Viendo
    MostrarBotones()
    ' Reloads the editors from rvProveedor to discard unsaved edits; after Nuevo, rvProveedor is
    ' Nothing, so the editors are cleared instead.
    AsignarValores()
  End Sub

  Private Sub CardView_FocusedRowChanged_1(sender As Object, e As DevExpress.Xpf.Grid.CurrentItemChangedEventArgs)
    ' A Nothing row returns early and leaves the editors as they were.
    rvProveedor = grdProveedores.GetFocusedRow
    If rvProveedor Is Nothing Then Return
    AsignarValores()
  End Sub

  Private Sub AsignarValores()
    ' In the picking state the editors hold column filter text, so filling them from the focused
    ' row would overwrite the user's filters.
    If nEstado = eMostrarBotones.Seleccionando Then Return

    If Not rvProveedor Is Nothing Then
      getNIF.EditValue = rvProveedor.NIF
      getEvnevioID.EditValue = rvProveedor.ID_Origen
      getNombre.Text = rvProveedor.Nombre
      getApellidos.Text = rvProveedor.Apellidos
      getTelefono.Text = rvProveedor.Telefono1
      getMovil.EditValue = rvProveedor.Movil
      ' Country is set before province so that the province list, reloaded when the country
      ' selection changes, can contain the supplier's province.
      getPais.SelectedItem = tvPaises.SelectRow(Function(rv) rv.evnevioID = rvProveedor.ID_Pais, Nothing, Nothing)
      getProvincia.SelectedItem = tvProvincias.SelectRow(Function(rv) rv.evnevioID = rvProveedor.ID_Provincia, Nothing, Nothing)
      getDireccion.EditValue = rvProveedor.Direccion
      getCPostal.EditValue = rvProveedor.CPostal
    Else
      ClearControls()
    End If

  End Sub
  Private Sub MostrarBotones()
    ' Each state shows exactly one of the lgViendo, lgModificando and lgSeleccionando groups.
    Select Case nEstado
      Case eMostrarBotones.Viendo
        lgModificando.Visibility = Visibility.Collapsed
        lgViendo.Visibility = Visibility.Visible
        lgSeleccionando.Visibility = Visibility.Collapsed

        grdProveedores.IsEnabled = True
        getNIF.IsReadOnly = True
        getEvnevioID.IsReadOnly = True
        getNombre.IsReadOnly = True
        getApellidos.IsReadOnly = True
        getPais.IsReadOnly = True
        getProvincia.IsReadOnly = True
        getDireccion.IsReadOnly = True
        getCPostal.IsReadOnly = True
        getTelefono.IsReadOnly = True
        getMovil.IsReadOnly = True
        ' The quick filter stays usable while viewing, so rows can still be searched.
        fltProveedores.IsReadOnly = False
      Case eMostrarBotones.Modificando
        VarsGloblales.oApoyo.ShowTeclado()
        lgModificando.Visibility = Visibility.Visible
        lgViendo.Visibility = Visibility.Collapsed
        lgSeleccionando.Visibility = Visibility.Collapsed

        ' The grid is disabled while editing so the focused supplier cannot change mid-edit.
        ' getEvnevioID stays read-only because ID_Origen is not saved.
        grdProveedores.IsEnabled = False
        getNIF.IsReadOnly = False
        getEvnevioID.IsReadOnly = True
        getNombre.IsReadOnly = False
        getApellidos.IsReadOnly = False
        getPais.IsReadOnly = False
        getProvincia.IsReadOnly = False
        getDireccion.IsReadOnly = False
        getCPostal.IsReadOnly = False
        getTelefono.IsReadOnly = False
        getMovil.IsReadOnly = False
        fltProveedores.IsReadOnly = True
      Case eMostrarBotones.Seleccionando
        lgModificando.Visibility = Visibility.Collapsed
        lgViendo.Visibility = Visibility.Collapsed
        lgSeleccionando.Visibility = Visibility.Visible

        ' Picking makes every editor writable, including getEvnevioID, because ChangeFilters turns
        ' their text into column filters in this state.
        grdProveedores.IsEnabled = True
        getNIF.IsReadOnly = False
        getEvnevioID.IsReadOnly = False
        getNombre.IsReadOnly = False
        getApellidos.IsReadOnly = False
        getPais.IsReadOnly = False
        getProvincia.IsReadOnly = False
        getDireccion.IsReadOnly = False
        getCPostal.IsReadOnly = False
        getTelefono.IsReadOnly = False
        getMovil.IsReadOnly = False
        fltProveedores.IsReadOnly = False
    End Select
  End Sub

  Private Sub getNombre_PreviewMouseDown(sender As Object, e As MouseEventArgs) Handles lgEditores.PreviewMouseDown
    If nEstado = eMostrarBotones.Modificando Then
      VarsGloblales.oApoyo.ShowTeclado()
    End If
  End Sub

  Private Sub btnCancelarSeleccion_Click(sender As Object, e As RoutedEventArgs) Handles btnCancelarSeleccion.Click
    ' Closing without a choice reports lOk False to the caller.
    xVars.lOk = False
    Me.Close()
  End Sub
  Private Sub btnSeleccionar_Click(sender As Object, e As RoutedEventArgs) Handles btnSeleccionar.Click
    If rvProveedor Is Nothing Then
      VarsGloblales.oApoyo.ShowMessage("Debe seleccionar un proveedor", FrmMessage.eTipoMensaje.Error)
    Else
      xVars.rvProveedor = rvProveedor
      xVars.lOk = True
      Me.Close()
    End If
  End Sub


  Private Sub DXWindow_Closed(sender As Object, e As EventArgs)
    If Not oFrmPadre Is Nothing Then oFrmPadre.EndWait()
  End Sub

#End Region
  'Para mostrar el teclado en pantalla
  Private Sub fltClientes_PreviewMouseDown(sender As Object, e As MouseEventArgs) Handles fltProveedores.PreviewMouseDown
    VarsGloblales.oApoyo.ShowTeclado()
  End Sub

  Private Sub lgEditores_PreviewMouseDown(sender As Object, e As MouseEventArgs) Handles lgEditores.PreviewMouseDown
    ' Shows the on-screen keyboard in both the editing and the picking state, where the editors
    ' accept typing.
    If nEstado <> eMostrarBotones.Viendo Then
      VarsGloblales.oApoyo.ShowTeclado()
    End If
  End Sub

  Private Sub getProvincia_PopupOpening(sender As Object, e As DevExpress.Xpf.Editors.OpenPopupEventArgs) Handles getProvincia.PopupOpening, getPais.PopupOpening
    ' The country and province dropdowns cannot open while viewing.
    e.Cancel = nEstado = eMostrarBotones.Viendo
  End Sub

  Private Sub fltClientes_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles getCPostal.EditValueChanged, fltProveedores.EditValueChanged, getApellidos.EditValueChanged, getDireccion.EditValueChanged, getNombre.EditValueChanged, getMovil.EditValueChanged, getPais.EditValueChanged, getProvincia.EditValueChanged, getEvnevioID.EditValueChanged, getTelefono.EditValueChanged, getNIF.EditValueChanged
    ' Any editor or quick-filter change reapplies filtering, so in the picking state each
    ' keystroke narrows the grid.
    ChangeFilters()
  End Sub
  Private Sub ChangeFilters()
    With grdProveedores
      ' BeginDataUpdate and EndDataUpdate wrap all the changes so the grid refreshes once rather
      ' than once per filter.
      .BeginDataUpdate()
      If Not RutTexto.IsNullOrEmpty(fltProveedores.Text) Then
        'Esto debe contener SOLO números
        If RutTexto.EsNumero(fltProveedores.Text.ToUpper) Then
          tvProveedores.FilterGrid = Function(rv) CStr(rv.ID_Origen).StartsWith(fltProveedores.Text)
          .SortBy("ID_Origen")
        Else
          tvProveedores.FilterGrid = Function(rv) rv.NombreApellidos.ToUpper.Contains(fltProveedores.Text.ToUpper)
        End If
      Else
        ' An empty quick filter removes the row filter and the ID_Origen sort.
        tvProveedores.FilterGrid = Nothing
        .ClearSorting()
      End If


      ' Column filters follow the editors only in the picking state. In other states
      ' AsignarValores fills the editors from a row, which raises EditValueChanged, so the filters
      ' are cleared here to keep the grid from narrowing to that row.
      If nEstado = eMostrarBotones.Seleccionando Then
        .Columns("Nombre").AutoFilterValue = getNombre.Text
        .Columns("ID_Origen").AutoFilterValue = getEvnevioID.Text
        .Columns("NIF").AutoFilterValue = getNIF.Text
        .Columns("Apellidos").AutoFilterValue = getApellidos.Text
        .Columns("Paises.Nombre").AutoFilterValue = getPais.Text
        .Columns("Provincias.Nombre").AutoFilterValue = getProvincia.Text
        .Columns("Direccion").AutoFilterValue = getDireccion.Text
        .Columns("CPostal").AutoFilterValue = getCPostal.Text
        .Columns("Telefono1").AutoFilterValue = getTelefono.Text
        .Columns("Movil").AutoFilterValue = getMovil.Text
      Else
        .Columns("NIF").AutoFilterValue = Nothing
        .Columns("Nombre").AutoFilterValue = Nothing
        .Columns("ID_Origen").AutoFilterValue = Nothing
        .Columns("Apellidos").AutoFilterValue = Nothing
        .Columns("Paises.Nombre").AutoFilterValue = Nothing
        .Columns("Provincias.Nombre").AutoFilterValue = Nothing
        .Columns("Direccion").AutoFilterValue = Nothing
        .Columns("CPostal").AutoFilterValue = Nothing
        .Columns("Telefono1").AutoFilterValue = Nothing
        .Columns("Movil").AutoFilterValue = Nothing
      End If
      .EndDataUpdate()
    End With

  End Sub
End Class
