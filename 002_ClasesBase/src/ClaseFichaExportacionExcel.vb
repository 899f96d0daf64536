' Edits and runs stored Excel export configurations for a report form. Each configuration is a
' header row in InformesCFG plus one InformesCFGX detail row per exported field. Run picks which
' data list to export, InitVars lists that list's exportable properties in tvOrigen, and the user
' copies fields into tvSeleccionados and orders them there. The FichaDB callbacks load a
' configuration into both lists, validate it, and turn tvSeleccionados into delete, update and
' insert SQL whose detail IDs carry the column order. GenerarFicheroExcel writes the selected
' fields, with their headers, to an xls or xlsx file.
Imports EvnevioAppGlobal
Imports EvnevioAppVars
Imports EvnevioDatos
Imports System.Text
Imports EvnevioCtls
Imports EvnevioDatos.EnumSql
Imports EvnevioCtls.VCficha
Imports EvnevioDatos.DatosList
Imports System.Windows.Controls
Imports ClasesBase.cDatosBase.cBDatosBase.cProcesosBase.cGestionBase


Public Class cFichaExportacionExcel
Inherits cFichaBase
Implements IClaseFicha

	''' <summary>
	''' Must be filled by the caller before Run, which reads xVars.oRptForm, as do InitVars, the
	''' save and search steps and the export.
	''' </summary>
	Public xVars As sVarsFichaExportacion

	Private oFrmFicha As ExcelExportForm
	Private rvInformesCfg As InformesCfg_G_Row
	Private tvOrigen As CamposExportacionExcelList
	Private tvSeleccionados As CamposExportacionExcelList
	Private tvInformesCfgX As InformesCfgX_G_List
	Private sqlInformesCFG As InformesCfg_G_SQL

	Private nProceso As Integer

	''' <summary>
	''' Holds "" for the main data list, or the property name of a sublist chosen in Run. It filters
	''' which configurations load, is stored in SubListExportacion, and picks the properties listed
	''' in tvOrigen.
	''' </summary>
	Private cNombrePropiedadLista As String = ""

	Private Function CanExecute() As Boolean Implements IClaseFicha.CanExecute
		Return True
	End Function
	Public Sub Run(Optional FrmPadre As VWindowBase = Nothing) Implements IClaseFicha.Run
		If Not CanExecute() Then
			WhenClosed_Invoke()
			Exit Sub
		End If
		' The question is asked only when the report offers more than one list. With one or none,
		' cNombrePropiedadLista stays "" and the main list is exported.
		If xVars.oRptForm.tvListasExcel.Count > 1 Then
			' Lists with an empty Descripcion are never offered. If exactly one list has a
			' description, it is taken without showing the menu.
			If xVars.oRptForm.tvListasExcel.SelectRows(Function(rv As ListasExcelRow) rv.Descripcion <> "", False, False, False, Nothing).Count = 1 Then
				cNombrePropiedadLista = xVars.oRptForm.tvListasExcel.SelectRow(Function(rv As ListasExcelRow) rv.Descripcion <> "", Nothing, Nothing).NombrePropiedad
			Else
				Dim oMenu As New EvnevioDialogs.WindowedMenu
				oMenu.Title = "Seleccione que desea exportar"
				Dim nIndice As Integer = -1
				' The tile's Indice is the list's position in tvListasExcel. The Cancel tile
				' carries -1, and closing without a click leaves the initial -1, so both paths end
				' the ficha.
				Dim oTileClick As New EvnevioDialogs.WindowedMenu.WindowedMenuTileClickHandler(Sub(e As VCtile.TileClickEventArgs) nIndice = e.Indice)
				oMenu.Click = oTileClick
				oMenu.IsModal = True
				oMenu.MinWidth = 400
				For n As Integer = 0 To xVars.oRptForm.tvListasExcel.Count - 1
					If xVars.oRptForm.tvListasExcel(n).Descripcion = "" Then Continue For
					oMenu.Tiles.Add(New VCtile With {.Header = xVars.oRptForm.tvListasExcel(n).Descripcion, .Indice = n})
				Next
				oMenu.Tiles.Add(New VCtile With {.Header = "Cancelar", .Indice = -1})
				oMenu.Run()
				If nIndice = -1 Then
					WhenClosed_Invoke()
					Exit Sub
				Else
					cNombrePropiedadLista = xVars.oRptForm.tvListasExcel(nIndice).NombrePropiedad
				End If
			End If
		End If
		lFichaDllClasesBase = True
		oFrmFicha = New ExcelExportForm

		' When no parent window is passed, the report form's own parent window is used.
		Init(Me, oFrmFicha, If(FrmPadre, xVars.oRptForm.oFrmPadre), False, NameOf(oFrmFicha.getNombre), 4, False, "Abriendo la ficha...", 0)
	End Sub

	Private Sub IClaseFicha_InitVars() Implements IClaseFicha.InitVars
		rvInformesCfg = New InformesCfg_G_Row
		sqlInformesCFG = New InformesCfg_G_SQL
		tvOrigen = New CamposExportacionExcelList

		' Only tvOrigen gets the Seleccionada column, which marks fields already copied into
		' tvSeleccionados and is read by grdOrigen_ClickCelda.
		tvOrigen.AddAllColumns()
		tvOrigen.AddColumn(NameOf(CamposExportacionExcelRow.Seleccionada))
		tvSeleccionados = New CamposExportacionExcelList
		tvSeleccionados.AddAllColumns()
		tvInformesCfgX = New InformesCfgX_G_List

		' Depends on cNombrePropiedadLista, so it has to run after Run has chosen the list.
		RefreshListOrigen()

		nProceso = xVars.oRptForm.Proceso
		FichaDB = New cFichaDBBase
		FichaDB.xVars.oColumnsStructure = EvnevioAppBase.oColumnsStructureInformes

		FichaDB.Configure(Me, NameOf(EvnevioAppBase.xTablas.InformesCFG), EvnevioAppBase.cBaseDatosInformes)

		With FichaDB
			' ISNULL makes configurations with a null SubListExportacion count as main-list ones.
			' With cNombrePropiedadLista = "", both null and empty values match.
			.xVars.cFiltro = "TipoInforme = " & xVars.oRptForm.nTipoInforme & " AND Proceso=" & nProceso & " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.ExportacionExcel &
				" AND ISNULL(" & NameOf(sqlInformesCFG.SubListExportacion) & ",'')=" & cNombrePropiedadLista.Comillas(False, False)

			.Init()
		End With
	End Sub

	Private Sub RefreshListOrigen()
		Dim dictProperty As Dictionary(Of String, Type)
		If cNombrePropiedadLista = "" Then
			dictProperty = xVars.oRptForm.tvDatos_DataMember.GetPropertiesUsed("", Nothing, True, True)
		Else
			' The sublist's properties are read from the first data row's list, so in this case
			' the data list needs at least one row.
			dictProperty = CType(CType(xVars.oRptForm.tvDatos_DataMember(0), cRowBase).GetList(cNombrePropiedadLista), Global.EvnevioDatos.IDatosList).GetPropertiesUsed("", Nothing, True, True)
		End If
		For Each e As KeyValuePair(Of String, Type) In dictProperty
			' Properties with no type and image properties are not offered as export fields.
			If e.Value Is Nothing Then
				Continue For
			ElseIf e.Value Is GetType(System.Windows.Media.ImageSource) Then
				Continue For
			Else
				With tvOrigen.AddNew
					.Campo = e.Key
				End With
			End If

		Next
	End Sub

	Private Sub IClaseFicha_InitDAVs() Implements IClaseFicha.InitDAVs
	End Sub

	Private Sub IClaseFicha_CreateHandlers() Implements IClaseFicha.CreateHandlers
		With oFrmFicha
			.AutoHandlers.Txt.TextoChanged(AddressOf ChangeNombre, .getNombre)
			.AutoHandlers.ButtonPanel.Click(AddressOf btnPanelSeleccionar_Click, .btnPanelSeleccionar)
			.AutoHandlers.DataGrid.ClickCelda(AddressOf grdOrigen_ClickCelda, .grdOrigen)
			.AutoHandlers.ButtonPanel.Click(AddressOf btnPanelOrden_Click, .btnPanelOrden)
			.AutoHandlers.Get.Click(AddressOf getRutaExportacion_Click, .getRutaExportacion)
			.AutoHandlers.Txt.TextoChanged(AddressOf getFiltro_TextoChanged, .getFiltro)
		End With
	End Sub

	Protected Overrides Sub LoadControlsInRunTime()
		MyBase.LoadControlsInRunTime()

		rutGeneral.EstadoVisibleCollapsed(False, oFrmFicha.chkSinLineaCabeceras)
		rutGeneral.EstadoVisibleCollapsed(False, oFrmFicha.btnTodos)
	End Sub

	Private Sub AddSeleccion(rvOrigen As CamposExportacionExcelRow, Optional nID As Integer = 0, Optional cCabecera As String = "")
		' Orden continues after the current maximum, or starts at 1 when the list is empty. For
		' example, existing orders 1, 2 and 3 give the new row 4.
		Dim nOrden As Integer = tvSeleccionados.Fn.Max(Function(rv) rv.Orden, 0, Nothing) + 1
		With tvSeleccionados.AddNew
			.Campo = rvOrigen.Campo
			.evnevioID = nID
			.Cabecera = cCabecera
			rvOrigen.Seleccionada = True
			.Orden = nOrden
		End With
	End Sub
	''' <summary>
	''' nRowDestino is an index into tvSeleccionados, and -1 is ignored. The matching tvOrigen row
	''' is found by Campo so its checkbox can be cleared.
	''' </summary>
	Private Sub RemoveSeleccion(nRowDestino As Integer)
		If nRowDestino > -1 Then
			Dim nRowPrevio As Integer = oFrmFicha.grdSeleccionados.CurrentRow
			Dim nRowOrigen As Integer = tvOrigen.SelectIndexRow(Function(rv) rv.Campo = tvSeleccionados(nRowDestino).Campo, Nothing, Nothing)
			tvOrigen(nRowOrigen).Seleccionada = False
			oFrmFicha.grdSeleccionados.DeleteRow(nRowDestino)
			' Renumbering by position assumes the list is already in Orden order, which
			' btnPanelOrden keeps by sorting after every move.
			For n As Integer = 0 To tvSeleccionados.Count - 1
				tvSeleccionados(n).Orden = n + 1
			Next
			' Keeps the cursor near the removed row. For example, removing index 2 of three rows
			' leaves two rows, so the cursor moves to index 1.
			If nRowPrevio > tvSeleccionados.Count - 1 Then
				oFrmFicha.grdSeleccionados.SetCurrentItem(tvSeleccionados.Count - 1, Nothing)
			Else
				oFrmFicha.grdSeleccionados.SetCurrentItem(nRowPrevio, Nothing)
			End If
		End If
	End Sub

	''' <summary>
	''' Buttons are told apart by their upper-cased control name.
	''' </summary>
	Private Sub btnPanelSeleccionar_Click(sender As Object, e As VCbuttonPanel.ClickEventArgs)
		Select Case e.Boton.Name.ToUpper
			Case "BTNNINGUNO"
				tvSeleccionados.Clear()
				For Each rv In tvOrigen
					rv.Seleccionada = False
				Next
			Case "BTNQUITAR"
				Dim nRowPrevio As Integer = oFrmFicha.grdSeleccionados.CurrentRow
				RemoveSeleccion(nRowPrevio)
			Case "BTNADD"
				' CurrentRow indexes VistaGrid, the filtered view the grid shows, so the row is
				' read from VistaGrid and not from tvOrigen.
				Dim nRowOrigen As Integer = oFrmFicha.grdOrigen.CurrentRow
				If nRowOrigen > -1 AndAlso Not tvOrigen.VistaGrid(nRowOrigen).Seleccionada Then
					AddSeleccion(tvOrigen.VistaGrid(nRowOrigen))
					oFrmFicha.grdSeleccionados.SetCurrentItem(tvSeleccionados.Count - 1, Nothing)
				End If
			Case "BTNTODOS"
				' Adds only the rows visible under the current filter that are not already
				' selected.
				For n As Integer = 0 To tvOrigen.VistaGrid.Count - 1
					If tvOrigen.VistaGrid(n).Seleccionada = False Then AddSeleccion(tvOrigen.VistaGrid(n))
				Next
				oFrmFicha.grdSeleccionados.SetCurrentItem(tvSeleccionados.Count - 1, Nothing)
		End Select
	End Sub

	''' <summary>
	''' Each case assumes Orden runs 1..Count in list order. It rewrites only the affected Orden
	''' values, and the sort below then moves the rows.
	''' </summary>
	Private Sub btnPanelOrden_Click(sender As Object, e As VCbuttonPanel.ClickEventArgs)
		Dim nIndicePrevio As Integer = oFrmFicha.grdSeleccionados.CurrentRow

		If nIndicePrevio = -1 Then Exit Sub
		Dim nPosNueva As Integer
		Select Case e.Boton.Name.ToUpper
			Case "BTNPRIMERO"	' Subo al primero
				If nIndicePrevio = 0 Then Exit Sub
				' For example, with orders 1 to 4, moving index 2 gives it Orden 1 and raises
				' indices 0 and 1 to 2 and 3, while index 3 keeps 4.
				tvSeleccionados(nIndicePrevio).Orden = 1
				For n As Integer = 0 To nIndicePrevio - 1
					With tvSeleccionados(n)
						.Orden += 1
					End With
				Next
				nPosNueva = 0
			Case "BTNSUBIR"
				' Up and down swap Orden with the neighbour, so only two values change.
				If nIndicePrevio = 0 Then Exit Sub
				With tvSeleccionados(nIndicePrevio)
					.Orden -= 1
				End With
				With tvSeleccionados(nIndicePrevio - 1)
					.Orden += 1
				End With
				nPosNueva = nIndicePrevio - 1
			Case "BTNBAJAR"
				If nIndicePrevio = tvSeleccionados.Count - 1 Then Exit Sub
				With tvSeleccionados(nIndicePrevio)
					.Orden += 1
				End With
				With tvSeleccionados(nIndicePrevio + 1)
					.Orden -= 1
				End With
				nPosNueva = nIndicePrevio + 1
			Case "BTNULTIMO"
				If nIndicePrevio = tvSeleccionados.Count - 1 Then Exit Sub
				' Moving to the end gives the row Orden Count and lowers every row after it by
				' one.
				tvSeleccionados(nIndicePrevio).Orden = tvSeleccionados.Count
				For n As Integer = nIndicePrevio + 1 To tvSeleccionados.Count - 1
					With tvSeleccionados(n)
						.Orden -= 1
					End With
				Next
				nPosNueva = tvSeleccionados.Count - 1
		End Select
		' The moved row gets ID 0 so the next save inserts it with a new, higher ID. Together with
		' the rule in the save loop, this rewrites every row from that point on, because order is
		' kept only through evnevioID.
		tvSeleccionados(nIndicePrevio).evnevioID = 0
		tvSeleccionados.SortRealAsc(Function(rv) rv.Orden, Nothing, Nothing, Nothing, Nothing)
		oFrmFicha.grdSeleccionados.SetCurrentItem(nPosNueva, Nothing)
	End Sub

	Private Sub getRutaExportacion_Click(sender As Object, e As VCget.ClickEventArgs)
		If e.Zona = VCget.eZonas.Botones Then
			Dim fbd As New System.Windows.Forms.FolderBrowserDialog
			' The dialog opens at the current path, and only OK overwrites the value.
			fbd.SelectedPath = e.VCgetClicked.GetStr
			If fbd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				e.VCgetClicked.Valor = fbd.SelectedPath
			End If
			fbd.Dispose()
		ElseIf e.Zona = VCget.eZonas.Solapa Then
			' A click on the tab area opens the stored folder instead of choosing one.
			WShell.OpenFolder(e.VCgetClicked.GetStr, False, False, False)
		End If
	End Sub
	Private Sub getFiltro_TextoChanged(sender As Object, e As VCtxt.TextoChangedEventArgs)
		If oFrmFicha.getFiltro.IsEmpty Then
			tvOrigen.FilterGrid = Nothing
		Else
			Dim cFiltro As String = oFrmFicha.getFiltro.GetStr.ToUpper
			' Matches against CampoFormateado, the same text used as the default Excel header,
			' with the typed text upper-cased.
			tvOrigen.FilterGrid = Function(rv As CamposExportacionExcelRow) cStr2Where.Where_List(rv.CampoFormateado, "**" & cFiltro, cStr2Where.eWhere.None, True, Nothing)
		End If
	End Sub
	Private Sub grdOrigen_ClickCelda(sender As Object, e As VCdataGridBase.ClickCeldaEventArgs)
		Dim rvOrigen As CamposExportacionExcelRow = e.DataContext
		' The checkbox already holds its new value here, so True means the field has just been
		' ticked.
		Select Case e.ColumnKey.ToUpper
			Case "SELECCIONADA"
				If rvOrigen.Seleccionada Then ' Una nueva
					AddSeleccion(rvOrigen)
					oFrmFicha.grdSeleccionados.SetCurrentItem(tvSeleccionados.Count - 1, Nothing)
				Else ' Antes estaba seleccionada, quito la selección
					Dim nRowDestino As Integer = tvSeleccionados.SelectIndexRow(Function(rv) rv.Campo = rvOrigen.Campo, Nothing, Nothing)
					RemoveSeleccion(nRowDestino)
				End If
		End Select
	End Sub
	Private Sub ChangeNombre(sender As Object, e As VCtxt.TextoChangedEventArgs)
		oFrmFicha.sayNombre.Valor = e.NewText
	End Sub

	Private Sub IClaseFicha_BindingControls() Implements IClaseFicha.BindingControls
		With sqlInformesCFG
			' The ID and the two dates use BindingNoSave, so they are shown but never written by
			' the form.
			FichaDB.AddBinding(oFrmFicha.sayEvnevioID, .evnevioID, "N(7)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
			FichaDB.AddBinding(oFrmFicha.getFechaAlta, .FechaAlta, "D(DDMMAAAA HHMMSS)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
			FichaDB.AddBinding(oFrmFicha.getFechaModificacion, .FechaModificacion, "D(DDMMAAAA HHMMSS)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)

			FichaDB.AddBinding(oFrmFicha.getNombre, .Nombre, "C100", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
			FichaDB.AddBinding(oFrmFicha.chkPersonalizado, .Personalizado, "N(1)", 1, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
			FichaDB.AddBinding(oFrmFicha.getRutaExportacion, .RutaExportacion, "C300", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
			' Both checkboxes share OpcionesExportacion, each bound with its own flag value, so
			' each one toggles one bit. GenerarFicheroExcel reads those bits with TestBit.
			FichaDB.AddBinding(oFrmFicha.chkSinLineaCabeceras, .OpcionesExportacion, "", (cReportFormBase.eInformesCfg_OpcionesExportacion.SinLineaCabeceras), Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
			FichaDB.AddBinding(oFrmFicha.chkFichero_xlsx, .OpcionesExportacion, "", (cReportFormBase.eInformesCfg_OpcionesExportacion.Fichero_xlsx), Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)

			oFrmFicha.grdOrigen.SetDataSource(tvOrigen.VistaGrid)
			oFrmFicha.grdSeleccionados.SetDataSource(tvSeleccionados.VistaGrid)

			FichaDB.ConfigureControls("")
		End With
	End Sub

	Protected Overrides Sub oFichaDB_CambiarEstadoControles(nEstado As cFichaDBBase.eCambiarEstadoControles, oControl As IEvnevioCtls)
		With oFrmFicha
			If nEstado = cFichaDBBase.eCambiarEstadoControles.Abriendo Then
				With .markInfoRutaExportacion
					.Header = "<B>Información</B>"
					.SetContent("Se generará el fichero en la ruta indicada y el nombre del fichero será el<BR>mismo que el nombre de esta configuración con la extensión <B>xls</B> o <B>xlsx</B>." &
						"<BR>Si no indica la ruta se pedirá cada vez que genere el fichero.")
				End With
			ElseIf nEstado = cFichaDBBase.eCambiarEstadoControles.CambiandoEstadoFicha Then
				' Clearing the filter on every state change means an edit always starts with all
				' source fields visible.
				.grdSeleccionados.EditMode = If(FichaDB.IsViewRecord, VCdataGridBase.eEditModes.Locked, VCdataGridBase.eEditModes.Both)
				.getFiltro.BorrarValor()
				rutGeneral.EstadoEdit(Not FichaDB.IsViewRecord, .getFiltro)
			End If

			' In view mode nothing can be changed. Clonar and Borrar are enabled only for
			' configurations created by the user (Personalizado = 1) or in debug runs, the same
			' rule BeforeModificarFicha applies to editing.
			If FichaDB.IsViewRecord Then
				.btnPanelSeleccionar.IsEnabled = False
				.btnPanelOrden.IsEnabled = False
				.grdOrigen.EditMode = VCdataGridBase.eEditModes.Locked
				.grdSeleccionados.EditMode = VCdataGridBase.eEditModes.Locked
				If FichaDB.IsValidRecord Then
					.Ctls.Ficha(eBotones.Clonar).IsEnabled = (rvInformesCfg.Personalizado = 1 OrElse Aplicacion.IsDebug)
					.Ctls.Ficha(eBotones.Borrar).IsEnabled = (rvInformesCfg.Personalizado = 1 OrElse Aplicacion.IsDebug)
				End If
			Else
				.chkPersonalizado.IsEnabled = Aplicacion.IsDebug
				.btnPanelSeleccionar.IsEnabled = True
				.btnPanelOrden.IsEnabled = True
				.grdOrigen.EditMode = VCdataGridBase.eEditModes.Ficha
			End If
			' The locked marker is shown while chkPersonalizado is off, that is for configurations
			' provided by the application.
			rutGeneral.EstadoVisible(.chkPersonalizado.ValorAsBoolean = False, oFrmFicha.vwmaLocked)

		End With
	End Sub

	Protected Overrides Sub oFichaDB_NuevaFicha(lDuplicando As Boolean)
		' A new record starts with nothing selected and every source checkbox cleared.
		FillDatosGridSeleccionados(True)
	End Sub
	Protected Overrides Sub oFichaDB_BeforeNuevaFicha(ByRef lCancel As Boolean, lDuplicando As Boolean)
		If Not Aplicacion.IsDebug Then FichaDB.AddNuevoDefaults(oFrmFicha.chkPersonalizado, True, True, False, False)
	End Sub

	Protected Overrides Sub oFichaDB_BeforeModificarFicha(ByRef lCancel As Boolean)
		' Configurations with Personalizado = 0 can be edited only in debug runs; in every other
		' case the edit is cancelled with a message.
		If rvInformesCfg.Personalizado = 0 AndAlso Not Aplicacion.IsDebug Then
			rutTexto.OK_Message("No puede modificar las fichas proporcionadas por la aplicación", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Advertencia, 0)
			lCancel = True
		Else
			' Todos los demás casos ok la pued editar
		End If
	End Sub

	Protected Overrides Sub oFichaDB_GuardarFichaComprobaciones()
		With oFrmFicha.Validations.Begin
			.TestEmpty(oFrmFicha.getNombre, Nothing)

			' More than 255 selected fields is rejected as an error.
			If tvSeleccionados.Count > 255 Then
				.RegistrarError(oFrmFicha.grdSeleccionados, "Ha seleccionado <B>" & tvSeleccionados.Count & "</B> campos y no puede seleccionar mas de <B>255</B>.", Nothing, -1)
			End If

			' Leaves early on local errors, so the duplicate-name query runs only for otherwise
			' valid input.
			If .HayAlgunError Then Exit Sub

			' This filter has no SubListExportacion condition, so a name must be unique across all
			' lists of the same report type and process.
			Dim cFiltro As String = "TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.ExportacionExcel & " AND Proceso=" & nProceso

			Dim cPrimerCampoRepetido As String = "Ya existe otra exportación con este nombre"
			FichaDB.AddComprobarCampoRepetido("Nombre", oFrmFicha.getNombre, cFiltro, cPrimerCampoRepetido, False)

			FichaDB.ExecuteComprobarCampoRepetido(oFrmFicha.Validations)

			oFrmFicha.Validations.End()
		End With

	End Sub

	Protected Overrides Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByRef lError As Boolean, ByRef cError As String)
		' The key columns are written only when the record is inserted, and later edits leave them
		' unchanged.
		If FichaDB.IsNewRecord Then
			FichaDB.AddUpdate(sqlInformesCFG.TipoInforme, xVars.oRptForm.nTipoInforme)
			FichaDB.AddUpdate(sqlInformesCFG.Tipo, cReportFormBase.eInformesCFG_Tipo.ExportacionExcel)
			FichaDB.AddUpdate(sqlInformesCFG.Proceso, nProceso)
			FichaDB.AddUpdate(sqlInformesCFG.SubListExportacion, cNombrePropiedadLista, False)
		End If

		' tvNoEliminar collects the detail IDs that are updated in place. Every other detail row
		' of this configuration is deleted below.
		Dim tvNoEliminar As New List(Of Integer)
		Dim lPrimeroInsertado As Boolean = False
		Dim oSQLInsert As New StringBuilder

		With tvSeleccionados.SQL
			For Each rv In tvSeleccionados
				' Column order is stored only as ascending evnevioID, since the detail query
				' orders by it. Once one row needs inserting, every later row is inserted too, so
				' their new IDs stay above the earlier ones and the order reloads as shown.
				If FichaDB.IsNewRecord OrElse lPrimeroInsertado OrElse rv.evnevioID = 0 Then
					lPrimeroInsertado = True
					.INSERT(.ID_Origen.SET_VALUE("@ID_Evnevio", False), .Tipo.SET_VALUE(4, False))
				Else
					.WHERE(.evnevioID.IGUAL(rv.evnevioID))
					tvNoEliminar.Add(rv.evnevioID)
				End If
				.UPDATE(.Campo.SET_VALUE(rv.Campo, False), .Cabecera.SET_VALUE(rv.Cabecera, False))
				oSQLInsert.AppendLine(.GetSQL(True, False, False, True))
			Next
			Dim cSQL As String = ""
			' Example: rows with IDs 10, 12 and 11, where 12 has been set to 0 by a move. Row 10
			' is updated and kept, row 12 is inserted, and row 11 is inserted because it follows
			' an insert. The delete then removes the old 11 and 12. With no kept IDs, every detail
			' row is deleted.
			If FichaDB.IsEditRecord Then
				.DELETE(.ID_Origen.IGUAL("@ID_Evnevio"))
				If tvNoEliminar.Any Then .DELETE(.evnevioID.NO_EN(tvNoEliminar, 1))
				cSQL = .GetSQL(True, False, False, True)
			End If
			' The delete SQL comes before the update and insert SQL, so newly inserted rows are
			' never removed by it.
			FichaDB.AddSQLUpdate(cSQL & oSQLInsert.ToString)
		End With

	End Sub

	Protected Overrides Sub oFichaDB_InitClasesDatos()
		Dim rowFicha As DataRow = FichaDB.GetRowTablaFicha
		If rowFicha IsNot Nothing Then
			' The header is read from a copy of the header table, taking its first row.
			Dim rowIF As DataRow = rowFicha.Table.Copy.AsEnumerable(0)
			rvInformesCfg.Init(rowIF)
		Else
			rvInformesCfg.Init()
		End If

		' Loads the detail rows before FillDatosGridSeleccionados rebuilds the selection from
		' them.
		tvInformesCfgX.InitDataTable(FichaDB.dsFichas.Tables(NameOf(EvnevioAppBase.xTablas.InformesCFGX)), False)
		FillDatosGridSeleccionados(False)
	End Sub

	Protected Overrides Sub oFichaDB_ShowFicha()
		With oFrmFicha
			If FichaDB.IsViewRecord Then
				If FichaDB.IsValidRecord Then
				Else
				End If
			End If
		End With
	End Sub

	Private Sub FillDatosGridSeleccionados(lNuevaFicha As Boolean)
		tvSeleccionados.Clear()
		For Each rv As CamposExportacionExcelRow In tvOrigen
			rv.Seleccionada = False
		Next

		' For a new record both lists stay cleared.
		If lNuevaFicha Then Exit Sub
		Dim nRowTvOrigen As Integer
		For Each rvEx In tvInformesCfgX
			nRowTvOrigen = tvOrigen.SelectIndexRow(Function(rv) rv.Campo = rvEx.Campo, Nothing, Nothing)
			' A stored field that is no longer among the data's properties is skipped (the
			' debugger stops in debug runs). It is not put back into tvSeleccionados, so the next
			' save of an edit deletes its row.
			If nRowTvOrigen = -1 Then
				If Aplicacion.IsDebug Then Stop
			Else
				tvOrigen(nRowTvOrigen).Seleccionada = True
				AddSeleccion(tvOrigen(nRowTvOrigen), rvEx.evnevioID, rvEx.Cabecera)
			End If
		Next
	End Sub
	Private Sub IClaseFicha_AddQuerysFichaDB() Implements IClaseFicha.AddQuerysFichaDB
		With tvInformesCfgX.SQL
			.SELEC(.evnevioID, .Campo, .Cabecera)

			.WHERE(.ID_Origen.IGUAL("@ID_Evnevio"))

			' The order of the evnevioID values is the column order of the export. Loading adds
			' rows in this order, and AddSeleccion numbers Orden from it.
			.ORDER_BY(.evnevioID)

			FichaDB.AddQuery(NameOf(EvnevioAppBase.xTablas.InformesCFGX), .GetSQL(True, False, False, True), "", False)

		End With
	End Sub
	Private Sub IClaseFicha_PrimerQuery() Implements IClaseFicha.PrimerQuery
		PrimeraConsulta()
	End Sub

	Private Sub IFormWithDAVs_GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements IFormWithDAVs.GetVarsForDAVs
		Dim cName As String = (CType(oControl, IEvnevioBaseCtl)).Name.ToUpper
	End Sub

	Protected Overrides Sub oFichaDB_BorrarFicha(ByRef lBorrarRegistroDefinitivamente As Boolean)
		' Removes the header and all its detail rows in one command, and marks the record as
		' deleted for good.
		Dim cSQL As String = "DELETE FROM " & EvnevioAppBase.xTablas.InformesCFG & " WHERE EvnevioID=" & FichaDB.ID
		cSQL &= " ; DELETE FROM " & EvnevioAppBase.xTablas.InformesCFGX & " WHERE ID_Origen=" & FichaDB.ID
		DatabaseAccess.ExecuteCommand(cSQL, False, False)
		lBorrarRegistroDefinitivamente = True
	End Sub

	Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IFormWithDAVs.ValidarControles
	End Sub

	Private Sub IFormWithDAVs_PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IFormWithDAVs.PostValidacionControles
	End Sub
	Protected Overrides Sub oFichaDB_ProcesosBotonesFicha(nIndice As Integer)
		If nIndice = cProcesosBotones.eBtnExportacionExcel.GenerarFichero Then GenerarFicheroExcel()
	End Sub

	Protected Overrides Sub oFichaDB_BuscarFicha()
		' Lists the configurations of this report type, process, export type and chosen list, and
		' loads the one picked.
		Dim oMenu As New GridSelectionDialog
		Dim nRow As Integer
		Dim tvListBusc As New InformesCfg_G_List

		With tvListBusc.SQL
			.SELEC(.evnevioID, .Nombre)
			.WHERE(.TipoInforme.IGUAL(xVars.oRptForm.nTipoInforme),
				.Proceso.IGUAL(xVars.oRptForm.nTipoProcesoRpt),
				.Tipo.IGUAL(cReportFormBase.eInformesCFG_Tipo.ExportacionExcel),
				.SubListExportacion.IGUAL(cNombrePropiedadLista))
		End With
		tvListBusc.Execute(False, False, Nothing)

		With oMenu
			.Init(tvListBusc, oFrmFicha)

			.AddColumn("evnevioID", "Ficha", "N(7)", -1, ControlesDEV.DVGridColumn.TipoControl.Texto, False, "")
			.AddColumn("Nombre", "Nombre", "C", 250, ControlesDEV.DVGridColumn.TipoControl.Texto, False, "")

			.Run()
			nRow = .GetSelectRow
		End With
		' A negative row means nothing was picked, and the current record stays.
		If nRow < 0 Then Exit Sub
		FichaDB.FichaRefresh(tvListBusc(nRow).evnevioID, False, Nothing, False)
	End Sub

Private Sub GenerarFicheroExcel()
	Dim tvDatos As Global.EvnevioDatos.IDatosList = xVars.oRptForm.tvDatos_DataMember
	' With no fields selected, no file is produced.
	If tvSeleccionados.Any = False Then
		rutTexto.OK_Message("No ha seleccionado ningún campo para exportar.", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
		Exit Sub
	End If
	' Registers the export columns on the data list in tvSeleccionados order. A field with an
	' empty Cabecera uses its CampoFormateado as header.
	tvDatos.BeginAddColumnsExcel()
	If cNombrePropiedadLista <> "" Then tvDatos.AddCampoListExcel(cNombrePropiedadLista)
	For Each rv In tvSeleccionados
		tvDatos.AddColumnExcel(rv.Campo, If(rv.Cabecera = "", rv.CampoFormateado, rv.Cabecera))
	Next

	' Name, route and options come from rvInformesCfg as last loaded in oFichaDB_InitClasesDatos,
	' while the fields come from the current tvSeleccionados.
	Dim cNombreFichero As String, cNombreFicheroSinExt As String = rvInformesCfg.Nombre

	' Dots and path characters become underscores, so "Ventas.Mes" gives "Ventas_Mes" before the
	' extension is added.
	cNombreFicheroSinExt = cNombreFicheroSinExt.Replace(".", "_")
	cNombreFicheroSinExt = cNombreFicheroSinExt.Replace("\", "_")
	cNombreFicheroSinExt = cNombreFicheroSinExt.Replace("*", "_")
	cNombreFicheroSinExt = cNombreFicheroSinExt.Replace("?", "_")
	For Each cCaracter As Char In System.IO.Path.GetInvalidFileNameChars
		cNombreFicheroSinExt = cNombreFicheroSinExt.Replace(cCaracter, "_"c)
	Next
	Dim lOpenDirectDefaultProgram As Boolean = False
	Dim lFichero_xlsx As Boolean = rvInformesCfg.OpcionesExportacion.TestBit(cReportFormBase.eInformesCfg_OpcionesExportacion.Fichero_xlsx)

	' With no stored route, the user chooses the file and the result is opened with the default
	' program afterwards.
	If rvInformesCfg.RutaExportacion = "" Then
		' pregunto y abro
		lOpenDirectDefaultProgram = True
		Dim oFS As New Microsoft.Win32.SaveFileDialog
		With oFS
			.Title = "Indique el fichero a exportar"
			If lFichero_xlsx Then
				.Filter = "Fichero Excel (*.xlsx)|*.xlsx"
				.FileName = cNombreFicheroSinExt & ".xlsx"
			Else
				.Filter = "Fichero Excel (*.xls)|*.xls"
				.FileName = cNombreFicheroSinExt & ".xls"
			End If

		End With
		If oFS.ShowDialog().Value Then
			cNombreFichero = oFS.FileName
		Else
			Exit Sub
		End If

	Else
		' cargo la ruta guardada en el informe
		cNombreFichero = rvInformesCfg.RutaExportacion
		' Example: route "C:\Export" and name "Ventas_Mes" with the xlsx bit set give
		' "C:\Export\Ventas_Mes.xlsx".
		If cNombreFichero.EndsWith("\") = False Then cNombreFichero &= "\"
		cNombreFichero &= cNombreFicheroSinExt
		If lFichero_xlsx Then
			cNombreFichero &= ".xlsx"
		Else
			cNombreFichero &= ".xls"
		End If
	End If


	' A header line is written unless the SinLineaCabeceras bit is set, on a sheet named "Hoja1".
	tvDatos.GenerarExcel(cNombreFichero, "Hoja1", lOpenDirectDefaultProgram, False, True, Not rvInformesCfg.OpcionesExportacion.TestBit(cReportFormBase.eInformesCfg_OpcionesExportacion.SinLineaCabeceras), False, lFichero_xlsx, False, "")
End Sub

''' <summary>
''' A detail row that adds Orden, the position in the selected list, and a display form of the field
''' name.
''' </summary>
Public Class CamposExportacionExcelRow
	Inherits InformesCfgX_G_Row

	Protected _Orden As Integer
	Protected l_Orden As Boolean
	Public Property Orden As Integer
		Get
			' Reading Orden before it has ever been set throws, so every row needs AddSeleccion or
			' an explicit assignment first.
			If l_Orden Then Return _Orden
			Throw NoInicializado(NameOf(Orden))
		End Get
		Set(value As Integer)
			l_Orden = True
			If _Orden <> value Then
				_Orden = value
				OnPropertyChanged(NameOf(Orden))
			End If
		End Set
	End Property

	''' <summary>
	''' Example: "keyV_Cliente__V_Nombre" loses "key", turns "__" into ".", loses the leading "V_"
	''' and then ".V_", giving "Cliente.Nombre". Setting the property has no effect.
	''' </summary>
	Public Property CampoFormateado As String
		Get
			Dim cRet As String = Campo
			If cRet.StartsWith("key") Then cRet = cRet.Substring(3)
			cRet = cRet.Replace("__", ".")
			If cRet.StartsWith("V_") Then cRet = cRet.Substring(2)
			If cRet.Contains(".V_") Then cRet = cRet.Replace(".V_", ".")
			Return cRet
		End Get
		Set(value As String)
		End Set
	End Property
End Class
Public Class CamposExportacionExcelList
	Inherits DatosList(Of CamposExportacionExcelRow)

	''' <summary>
	''' The SQL builder is created on first use and returned as SQLBase as well, so both names share
	''' one instance.
	''' </summary>
	<NoDispose>
	Private _SQL As InformesCfgX_G_SQL
	Public ReadOnly Property SQL As InformesCfgX_G_SQL
		Get
			If _SQL Is Nothing Then _SQL = New InformesCfgX_G_SQL
			Return _SQL
		End Get
	End Property

	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property


End Class
''' <summary>
''' Carries the report form that supplies the data lists, the report type, the process and the
''' default parent window.
''' </summary>
Public Structure sVarsFichaExportacion
	<NoDispose>
	Public oRptForm As cReportFormBase
End Structure

End Class
