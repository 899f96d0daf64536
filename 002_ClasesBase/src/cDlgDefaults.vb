' Lets the user choose the default preset and the control to focus for one report form and
' process, either globally or per workstation, and saves that choice to the InformesCFG and
' InformesCFGX tables. Run stores the report form and process and calls Init. InitVars builds the
' control list, which FillDatosGridPuestos needs. ReConfigureControls then calls
' FillDatosGridPuestos, which loads the stored header and detail rows in one batch and fills the
' two combos and the workstation rows. The change handlers keep unchecked rows in step with the
' global combos, and btnAceptar_Click rewrites all detail rows in one SQL batch. All of these
' share nID_Default, tvPuestosCFG and the two code/value lists.
Partial Public Class cDlgDefaults
	Inherits cDialogoBasePadre
	Implements IClaseDialog

	''' <summary>
	''' Created in Run and returned by Formulario; every handler below reads its controls.
	''' </summary>
	Private oFrmDlg As FrmDefaults
	''' <summary>
	''' Rows are filled by the workstation query in FillDatosGridPuestos and bound to grdOpciones
	''' through VistaGrid.
	''' </summary>
	Public Class PuestosCFGList
		Inherits EvnevioDatos.DatosList(Of PuestosCFGRow)
	End Class
	''' <summary>
	''' One row per workstation. Each value has an l_ flag that is set on the first assignment, and
	''' reading a value before that throws the exception returned by NoInicializado. Setters raise
	''' OnPropertyChanged only when the stored value really changes.
	''' </summary>
	Public Class PuestosCFGRow
		Inherits EvnevioDatos.cRowBase

		''' <summary>
		''' 1 when the workstation has its own configuration. ActualizarPuestosDesmarcados
		''' overwrites rows with 0, and btnAceptar_Click skips them.
		''' </summary>
		Protected _chkDato As Integer
		Protected _ID_Puesto As Integer
		Protected _ID_PreSets As Integer
		''' <summary>
		''' Position in oRptForm.tvControlesFocoDefaults, or -1 for none. It is also the code in
		''' tvCtls, so it can index that list directly when saving.
		''' </summary>
		Protected _NumRowControlFocus As Integer
		Protected _NombrePuesto As String
		Protected _ControlFocus As String
		Protected _NombrePreSets As String
		''' <summary>
		''' Initialisation flags checked by the getters; they are separate from the values because 0
		''' and Nothing are valid stored values.
		''' </summary>
		Protected l_chkDato As Boolean
		Protected l_ID_Puesto As Boolean
		Protected l_ID_PreSets As Boolean
		Protected l_NumRowControlFocus As Boolean
		Protected l_NombrePuesto As Boolean
		Protected l_ControlFocus As Boolean
		Protected l_NombrePreSets As Boolean

		Public Property chkDato As Integer
			Get
				If l_chkDato Then
					Return _chkDato
				Else
					Throw MyBase.NoInicializado("chkDato")
				End If
			End Get
			Set(ByVal value As Integer)
				' The flag is set before the comparison, so assigning the default 0 to a fresh row
				' still makes it readable, although no change event is raised.
				l_chkDato = True
				If Not _chkDato = value Then
					_chkDato = value
					MyBase.OnPropertyChanged("chkDato")
				End If
			End Set
		End Property

		Public Property ID_Puesto As Integer
			Get
				If l_ID_Puesto Then
					Return _ID_Puesto
				Else
					Throw MyBase.NoInicializado("ID_Puesto")
				End If
			End Get
			Set(ByVal value As Integer)
				l_ID_Puesto = True
				If Not _ID_Puesto = value Then
					_ID_Puesto = value
					MyBase.OnPropertyChanged("ID_Puesto")
				End If
			End Set
		End Property

		Public Property ID_PreSets As Integer
			Get
				If l_ID_PreSets Then
					Return _ID_PreSets
				Else
					Throw MyBase.NoInicializado("ID_PreSets")
				End If
			End Get
			Set(ByVal value As Integer)
				l_ID_PreSets = True
				If Not _ID_PreSets = value Then
					_ID_PreSets = value
					MyBase.OnPropertyChanged("ID_PreSets")
				End If
			End Set
		End Property

		Public Property NumRowControlFocus As Integer
			Get
				If l_NumRowControlFocus Then
					Return _NumRowControlFocus
				Else
					Throw MyBase.NoInicializado("NumRowControlFocus")
				End If
			End Get
			Set(ByVal value As Integer)
				l_NumRowControlFocus = True
				If Not _NumRowControlFocus = value Then
					_NumRowControlFocus = value
					MyBase.OnPropertyChanged("NumRowControlFocus")
				End If
			End Set
		End Property

		Public Property NombrePuesto As String
			Get
				If l_NombrePuesto Then
					Return _NombrePuesto
				Else
					Throw MyBase.NoInicializado("NombrePuesto")
				End If
			End Get
			Set(ByVal value As String)
				l_NombrePuesto = True
				' Null-safe comparison. Assigning Nothing when the field is already Nothing raises
				' no event. Assigning Nothing over a non-null value fails Equals, so the field is
				' cleared and the event is raised.
				If _NombrePuesto IsNot Nothing Then
					If Not _NombrePuesto.Equals(value) Then
						_NombrePuesto = value
						MyBase.OnPropertyChanged("NombrePuesto")
					End If
				Else
					If value IsNot Nothing Then
						_NombrePuesto = value
						MyBase.OnPropertyChanged("NombrePuesto")
					End If
				End If
			End Set
		End Property

		Public Property ControlFocus As String
			Get
				If l_ControlFocus Then
					Return _ControlFocus
				Else
					Throw MyBase.NoInicializado("ControlFocus")
				End If
			End Get
			Set(ByVal value As String)
				l_ControlFocus = True
				If _ControlFocus IsNot Nothing Then
					If Not _ControlFocus.Equals(value) Then
						_ControlFocus = value
						MyBase.OnPropertyChanged("ControlFocus")
					End If
				Else
					If value IsNot Nothing Then
						_ControlFocus = value
						MyBase.OnPropertyChanged("ControlFocus")
					End If
				End If
			End Set
		End Property

		Public Property NombrePreSets As String
			Get
				If l_NombrePreSets Then
					Return _NombrePreSets
				Else
					Throw MyBase.NoInicializado("NombrePreSets")
				End If
			End Get
			Set(ByVal value As String)
				l_NombrePreSets = True
				If _NombrePreSets IsNot Nothing Then
					If Not _NombrePreSets.Equals(value) Then
						_NombrePreSets = value
						MyBase.OnPropertyChanged("NombrePreSets")
					End If
				Else
					If value IsNot Nothing Then
						_NombrePreSets = value
						MyBase.OnPropertyChanged("NombrePreSets")
					End If
				End If
			End Set
		End Property
	End Class

	''' <summary>
	''' Only created when a Puestos table name is configured; every use below sits behind the same
	''' check.
	''' </summary>
	Private tvPuestosCFG As PuestosCFGList
	Private nProceso As Integer
	''' <summary>
	''' EvnevioID of the stored header for this report type and process. 0 means none was found, and
	''' btnAceptar_Click then inserts a header instead of updating one.
	''' </summary>
	Private nID_Default As Integer
	<EvnevioCtls.NoDispose()>
	Private oRptForm As cReportFormBase
	Private oValidPreSets As cValidGet
	Private oValidCtlFocus As cValidGet
	Private oDAV_ListaGet As cDAV_ListaGet

	''' <summary>
	''' Code 0 is "(Ninguna configuración)", followed by one entry per preset EvnevioID for this
	''' process.
	''' </summary>
	Private tvConfiguraciones As EvnevioDatos.CodigoValorList
	Private tvConfiguraciones_DataSource As EvnevioCtls.Data.DataSourceBase
	''' <summary>
	''' Code -1 is "(Ninguno)", then codes 0..n-1 match positions in tvControlesFocoDefaults.
	''' </summary>
	Private tvCtls As EvnevioDatos.CodigoValorList
	Private tvControles_DataSource As EvnevioCtls.Data.DataSourceBase

	Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
		Return True
	End Function

	Public Sub Run(ByVal FrmPadre As EvnevioCtls.VWindowInformes, ByVal RptForm As cReportFormBase, ByVal nProcesoActual As Integer)
		If Not CanExecute() Then
			WhenClosed_Invoke()
			Exit Sub
		End If

		' The form and report form must be set before Init, because the interface methods it
		' triggers use oFrmDlg and oRptForm.
		oFrmDlg = New FrmDefaults
		oRptForm = RptForm
		nProceso = nProcesoActual

		Init(Me, oFrmDlg, FrmPadre, False, True, True, False, "Abriendo la pantalla...", False, True)
	End Sub

	Public ReadOnly Property Formulario As EvnevioCtls.VWindowBase Implements IClaseDialog.Formulario
		Get
			Return oFrmDlg
		End Get
	End Property

	Public Sub GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByVal eClick As EvnevioCtls.VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
	End Sub

	Public Sub InitDAVs() Implements IClaseDialog.InitDAVs
		' One list DAV is shared by both combo validators and by the grid cell clicks.
		oDAV_ListaGet = New cDAV_ListaGet(Me, Nothing)
	End Sub

	''' <summary>
	''' Example: with two focusable controls, tvCtls holds codes -1, 0 and 1. The code picked in a
	''' combo can then be used as an index into tvControlesFocoDefaults.
	''' </summary>
	Public Sub InitVars() Implements IClaseDialog.InitVars
		Dim i As Integer

		tvCtls = New EvnevioDatos.CodigoValorList
		tvCtls.AddCodigoValorLista(-1, "(Ninguno)", "", True, False)
		For i = 0 To oRptForm.tvControlesFocoDefaults.Count - 1
			tvCtls.AddCodigoValorLista(i, oRptForm.tvControlesFocoDefaults(i).Descripcion, "", True, False)
		Next
		tvControles_DataSource = tvCtls.ToDataSource
	End Sub

	Protected Overrides Sub LoadControlsInRunTime()

		oFrmDlg.lblInfo.Text = "<B>Información:</B><BR>" &
			"Seleccione qué opciones por defecto deben guardarse para que así aparezcan cada vez que utilice esta pantalla de informes." & "<BR>" &
			"Las opciones son independientes para cada proceso. Pueden indicarse de manera global (para todos los puestos) o individualmente para cada puesto."

		' Passes whether a workstation table is configured, together with the info label, the grid
		' and the option group.
		EvnevioDatos.rutGeneral.EstadoVisibleCollapsed(EvnevioAppBase.xTablas.Puestos <> "", oFrmDlg.lblInfo, oFrmDlg.grdOpciones, oFrmDlg.optIndividuales)
	End Sub


	''' <summary>
	''' Queues every query on one cDataList and runs them with a single Execute, so SQL variables
	''' declared in one statement are visible to the later ones.
	''' </summary>
	Private Sub FillDatosGridPuestos()
		Dim cSQL As String = ""
		Dim cCodCtlFocus As String, nPosPuesto As Integer, nPosCtlFocus As Integer, dFechaAlta As Date, lHasConfig As Boolean
		Dim tv As New InformesCfgX_G_List
		Dim oADO As New EvnevioDatos.cDataList(Nothing)
		Dim tvDelegacion As Dictionary(Of Integer, String) = Nothing
		Dim oTablas = EvnevioAppBase.xTablas()

		' The workstation query returns placeholder columns so each row already has every property
		' initialised before the stored detail rows are applied to it.
		If EvnevioAppBase.xTablas.Puestos <> "" Then
			cSQL = "SELECT 0 AS chkDato" &
					", EvnevioID AS ID_Puesto" &
					", Nombre AS NombrePuesto" &
					", 0 AS NumRowControlFocus" &
					", '' AS ControlFocus" &
					", 0 AS ID_PreSets" &
					", '' AS NombrePreSets" &
					" FROM " & oTablas.Puestos

			tvPuestosCFG = New PuestosCFGList
			oADO.AddSelect(cSQL, tvPuestosCFG, "", False, False, Nothing)
		End If

		' Declares the header variables at the start of the batch. The two SELECT objects and the
		' detail query below depend on them, so they must stay in this order within the same
		' Execute.
		cSQL = "DECLARE @ID_InformesCFG int, @FechaAlta DateTime" &
					" ; SELECT @ID_InformesCFG = EvnevioID, @FechaAlta = FechaAlta " &
						" FROM " & oTablas.InformesCFG &
						" WHERE TipoInforme = " & oRptForm.nTipoInforme &
								" AND Proceso=" & nProceso &
								" AND Tipo=" & 4 &
					" ; "

		cSQL &= "SELECT @ID_InformesCFG"
		oADO.AddSelectObject("ID_InformesCFG", cSQL)

		cSQL = "SELECT @FechaAlta"
		oADO.AddSelectObject("FechaAlta", cSQL)

		' Detail rows of the header found above, matched through the @ID_InformesCFG variable
		' rather than a literal ID.
		With tv.SQL
			.SELEC(.Control, .ID_Puesto, .ID_Presets, .InformesCfg.Nombre)
			.WHERE(CType(.Tipo, EvnevioDatos.cSentencia).IGUAL(3), CType(.ID_Origen, EvnevioDatos.cSentencia).IGUAL("@ID_InformesCFG"))
		End With

		oADO.AddSelect(tv, "", False, False, Nothing)

		oADO.Execute(True, False, False, True, Nothing, "", "")

		' Read only after Execute. A value of 0 is treated below as no stored header.
		nID_Default = oADO.GetInt32("ID_InformesCFG")
		dFechaAlta = oADO.GetDate("FechaAlta")

		'Los precets disponibles
		tvConfiguraciones = New EvnevioDatos.CodigoValorList
		tvConfiguraciones.AddCodigoValorLista(0, "(Ninguna configuración)", "", True, False)

		'['][18/01/2019]: configuraciones de informes por delegación, sólo si el usuario tiene restringidas las delegaciones
		If oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones = False AndAlso oRptForm.xVarsRpt.nID_DelegacionActual > 0 Then
			' Only built for users whose delegations are restricted and who have a current
			' delegation above 0; otherwise tvDelegacion stays Nothing and no preset is filtered
			' out.
			tvDelegacion = oRptForm.GetDicInformesCfgXDelegacion(oRptForm.tvInformesCFG.Fn.DistinctValues(Function(rv) rv.evnevioID))
		End If

		For Each rCfg In oRptForm.tvInformesCFG.SelectRows(Function(rv) rv.Proceso = nProceso AndAlso rv.Tipo = cReportFormBase.eInformesCFG_Tipo.Preset, False, False, False, Nothing)
			' Wrapping both sides in commas matches whole IDs only. With list "2,5", delegation 5
			' gives ",2,5," Like "*,5,*", so the preset is kept. Delegation 1 does not match, so
			' it is skipped. Presets with no dictionary entry are always kept.
			If tvDelegacion IsNot Nothing AndAlso tvDelegacion.Any AndAlso tvDelegacion.ContainsKey(rCfg.evnevioID) AndAlso Not ("," & tvDelegacion(rCfg.evnevioID) & "," Like "*," & oRptForm.xVarsRpt.nID_DelegacionActual & ",*") Then
				'[###]: no añadir la pre-configuración si no pertenece a la delegación actual del usuario
				Continue For
			End If

			tvConfiguraciones.AddCodigoValorLista(rCfg.evnevioID, rCfg.Nombre, "", True, False)
		Next

		tvConfiguraciones_DataSource = tvConfiguraciones.ToDataSource

		oFrmDlg.getPreSets.DatosLista = tvConfiguraciones_DataSource
		oFrmDlg.getCtlFocus.DatosLista = tvControles_DataSource

		' Starts from no preset and no control; the stored global line, if any, replaces these
		' below.
		oFrmDlg.getPreSets.SetValueForList(0, False)
		oFrmDlg.getCtlFocus.SetValueForList(-1, False)

		' No stored header, so unchecked rows just copy the defaults just set on the combos.
		If nID_Default = 0 Then
			'no hay preset
			If EvnevioAppBase.xTablas.Puestos <> "" Then
				ActualizarPuestosDesmarcados()
			End If
			Exit Sub
		Else
			'carga todos los datos
			For Each rFila In tv

				' Stored control names are converted back to list positions; an empty name means
				' -1, no control.
				cCodCtlFocus = rFila.Control
				If cCodCtlFocus <> "" Then
					nPosCtlFocus = oRptForm.tvControlesFocoDefaults.SelectIndexRow(Function(rv) rv.ControlName = cCodCtlFocus, Nothing, Nothing)
				Else
					nPosCtlFocus = -1
				End If

				' A row with ID_Puesto 0 is the global line and sets the combos. Its preset is
				' applied only when above 0.
				If rFila.ID_Puesto = 0 Then
					oFrmDlg.getCtlFocus.SetValueForList(nPosCtlFocus, False)
					If rFila.ID_Presets > 0 Then
						oFrmDlg.getPreSets.SetValueForList(rFila.ID_Presets, False)
					End If
				Else
					' Stored rows for workstations that no longer appear in tvPuestosCFG are
					' ignored.
					nPosPuesto = tvPuestosCFG.SelectIndexRow(Function(rv) rv.ID_Puesto = rFila.ID_Puesto, Nothing, Nothing)

					If nPosPuesto = -1 Then
						Continue For
					End If

					lHasConfig = True
					tvPuestosCFG(nPosPuesto).chkDato = 1
					tvPuestosCFG(nPosPuesto).NumRowControlFocus = nPosCtlFocus
					tvPuestosCFG(nPosPuesto).ControlFocus = tvCtls.GetValorByCodigo(nPosCtlFocus)
					tvPuestosCFG(nPosPuesto).ID_PreSets = rFila.ID_Presets
					If tvPuestosCFG(nPosPuesto).ID_PreSets = 0 Then
						tvPuestosCFG(nPosPuesto).NombrePreSets = "(Ninguna configuración)"
					Else
						' Turns the preset ID back into its name through the same list the combo
						' uses.
						tvPuestosCFG(nPosPuesto).NombrePreSets = tvConfiguraciones.GetValorByCodigo(tvPuestosCFG(nPosPuesto).ID_PreSets)
					End If

				End If
			Next

			' Records the loaded codes as the combos' previous values once loading ends.
			oFrmDlg.getPreSets.PreviousValue = oFrmDlg.getPreSets.Codigo
			oFrmDlg.getCtlFocus.PreviousValue = oFrmDlg.getCtlFocus.Codigo

			If EvnevioAppBase.xTablas.Puestos <> "" Then
				' Workstations without stored rows take the global values. If any stored
				' workstation row was found, AltValue 2 leaves the grid editable.
				ActualizarPuestosDesmarcados()
				If lHasConfig Then
					oFrmDlg.optIndividuales.AltValue = 2
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Copies the global preset and control into every row with chkDato 0, so the grid shows the
	''' values those workstations actually inherit.
	''' </summary>
	Private Sub ActualizarPuestosDesmarcados()
		Dim i As Integer, nPosConfig As Integer

		For Each r As PuestosCFGRow In tvPuestosCFG
			With r
				If .chkDato = 0 Then
					.ID_PreSets = oFrmDlg.getPreSets.Codigo
					For i = 0 To tvConfiguraciones.Count - 1
						If tvConfiguraciones(i).CodigoLista = oFrmDlg.getPreSets.Codigo Then
							nPosConfig = i
							Exit For
						End If
					Next
					.NombrePreSets = tvConfiguraciones(nPosConfig).ValorLista
					' The control combo code is the list position, so it is stored directly as
					' NumRowControlFocus.
					.NumRowControlFocus = oFrmDlg.getCtlFocus.Codigo
					.ControlFocus = tvCtls.GetValorByCodigo(oFrmDlg.getCtlFocus.Codigo)
				End If
			End With
		Next
	End Sub

	Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
		With oFrmDlg
			.AutoHandlers.OkCancel.Aceptar(AddressOf btnAceptar_Click, .OkCancel)
			.AutoHandlers.OkCancel.Cancelar(AddressOf btnCancelar_Click, .OkCancel)
			.AutoHandlers.Get.CodigoChanged(AddressOf getPreSets_Change, .getPreSets)
			.AutoHandlers.Get.CodigoChanged(AddressOf getCtlFocus_Change, .getCtlFocus)
			.AutoHandlers.Group.ValorChanged(AddressOf optIndividuales_ValorChanged, .optIndividuales)
			.AutoHandlers.DataGrid.ClickCelda(AddressOf grdOpciones_ClickCelda, .grdOpciones)
			.AutoHandlers.DataGrid.ItemTemplateApplied(AddressOf grdOpciones_ItemTemplateApplied, .grdOpciones)
		End With
	End Sub
	Public Sub ValidarControles(ByVal oControl As EvnevioCtls.IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
	End Sub
	Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
	End Sub

	Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
		' Needs oDAV_ListaGet from InitDAVs to have already run.
		oValidPreSets = New cValidGet(oFrmDlg.getPreSets, oDAV_ListaGet)
		oValidCtlFocus = New cValidGet(oFrmDlg.getCtlFocus, oDAV_ListaGet)

		FillDatosGridPuestos()

		If EvnevioAppBase.xTablas.Puestos <> "" Then
			' The grid is bound only after FillDatosGridPuestos has created and filled
			' tvPuestosCFG.
			oFrmDlg.grdOpciones.SetDataSource(tvPuestosCFG.VistaGrid)
		End If
	End Sub

	''' <summary>
	''' Builds one SQL batch. The header is inserted or updated, old detail rows are deleted, and
	''' then the global line and one line per checked workstation are inserted.
	''' </summary>
	Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

		Dim cSQL As String = ""
		Dim cSQLBaseCfg As String, cDatoBaseCfg As String, cControl As String

		With EvnevioAppBase.xTablas()
			If nID_Default = 0 Then
				' el registro no existe: debe añadirse
				cDatoBaseCfg = "@ID_Default"
				cSQLBaseCfg = "DECLARE @ID_Default int ; "
				cSQLBaseCfg &= "INSERT INTO " & .InformesCFG & " (Nombre, TipoInforme, Proceso, Tipo, Personalizado, FechaAlta)" &
								" VALUES ('Opciones del proceso'," & oRptForm.nTipoInforme &
																", " & nProceso &
																", " & 4 &
																", 1" &
																", " & Date.Now.ToSQLString(False, False) &
								") ; SET @ID_Default = @@Identity ; "
			Else
				' Existing header: the numeric ID is used as text in the detail inserts.
				cDatoBaseCfg = nID_Default
				cSQLBaseCfg = "UPDATE " & .InformesCFG & " SET FechaModificacion = " & Date.Now.ToSQLString(False, False) &
					" WHERE EvnevioID = " & nID_Default &
					" ; "
				cSQLBaseCfg &= "DELETE FROM " & .InformesCFGX & " WHERE ID_Origen=" & cDatoBaseCfg & " ; "
			End If

			' The global line is written only when something is chosen. Example: preset 0 and
			' control -1 write nothing; preset 0 and control 1 write a line with control name 1
			' and preset 0.
			If oFrmDlg.getPreSets.Codigo <= 0 AndAlso oFrmDlg.getCtlFocus.Codigo < 0 Then
				'no hay preset
			Else
				'[18/01/2019]:
				'Este trozo estaba menos controlado, así que lo he adaptado a como está en el código más abajo con puestos
				If oFrmDlg.getCtlFocus.Codigo >= 0 Then
					' The control combo code is an index into tvControlesFocoDefaults.
					cControl = oRptForm.tvControlesFocoDefaults(oFrmDlg.getCtlFocus.Codigo).ControlName
				Else
					cControl = ""
				End If

				'la linia puesto queda a NULL
				cSQL &= "INSERT INTO " & .InformesCFGX & " (Tipo, ID_Origen, ID_Puesto, Control, ID_PreSets)" &
								" VALUES (" & 3 &
										", " & cDatoBaseCfg &
										", " & "NULL" &
										", " & cControl.ToSQLString &
										", " & oFrmDlg.getPreSets.Codigo.ToSQL() &
								") ; "
			End If

			If EvnevioAppBase.xTablas.Puestos <> "" Then
				For Each r As PuestosCFGRow In tvPuestosCFG

					With r
						' Unchecked workstations get no line and follow the global line instead.
						If .chkDato = 0 Then
							Continue For
						End If

						If .NumRowControlFocus >= 0 Then
							cControl = oRptForm.tvControlesFocoDefaults(.NumRowControlFocus).ControlName
						Else
							cControl = ""
						End If

						cSQL &= "INSERT INTO " & EvnevioAppBase.xTablas.InformesCFGX & " (Tipo, ID_Origen, ID_Puesto, Control, ID_PreSets)" &
									" VALUES (" & 3 &
											", " & cDatoBaseCfg &
											", " & .ID_Puesto &
											", " & cControl.ToSQLString &
											", " & .ID_PreSets.ToSQL() &
									") ; "
					End With
				Next
			End If

			' The header statement is sent only when there are detail lines to insert. When there
			' are none and a header exists, the header and its details are deleted. When there is
			' no header either, nothing is executed.
			If cSQL <> "" Then
				cSQL = cSQLBaseCfg & cSQL
				PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL, False, False)
			Else
				If nID_Default > 0 Then
					cSQL = "DELETE FROM " & .InformesCFG & " WHERE EvnevioID = " & nID_Default &
							" ; DELETE FROM " & .InformesCFGX & " WHERE ID_Origen = " & nID_Default & " ; "
					PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL, False, False)
				End If
			End If

		End With

		oFrmDlg.Close()
	End Sub

	Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		oFrmDlg.Close()
	End Sub

	''' <summary>
	''' Both combo changes re-propagate the global values to unchecked rows.
	''' </summary>
	Private Sub getPreSets_Change(ByVal sender As Object, ByVal e As EvnevioCtls.VCget.CodigoChangedEventArgs)
		If EvnevioAppBase.xTablas.Puestos <> "" Then
			ActualizarPuestosDesmarcados()
		End If
	End Sub
	Private Sub getCtlFocus_Change(ByVal sender As Object, ByVal e As EvnevioCtls.VCget.CodigoChangedEventArgs)
		If EvnevioAppBase.xTablas.Puestos <> "" Then
			ActualizarPuestosDesmarcados()
		End If
	End Sub

	''' <summary>
	''' Value 1 makes the grid read-only, unchecks every workstation and resets each row to the
	''' global values. Any other value makes cells editable with a single click.
	''' </summary>
	Private Sub optIndividuales_ValorChanged(ByVal sender As Object, ByVal e As EvnevioCtls.VCgroup.ValorChangedEventArgs)
		If EvnevioAppBase.xTablas.Puestos = "" Then
			Exit Sub
		End If

		With oFrmDlg
			If .optIndividuales.AltValue = 1 Then
				.grdOpciones.EditMode = EvnevioCtls.VCdataGridBase.eEditModes.NoEdit

				For Each rPuesto In tvPuestosCFG
					rPuesto.chkDato = 0
				Next
				ActualizarPuestosDesmarcados()
			Else
				.grdOpciones.EditMode = EvnevioCtls.VCdataGridBase.eEditModes.SingleClick
			End If
		End With
	End Sub

	''' <summary>
	''' Preset and control cells open their list through the shared DAV. Toggling the checkbox
	''' enables or disables those two cells, and unchecking also resets them to the current global
	''' combo values.
	''' </summary>
	Private Sub grdOpciones_ClickCelda(ByVal sender As Object, ByVal e As EvnevioCtls.VCdataGridBase.ClickCeldaEventArgs)

		Select Case e.ColumnKey
			Case "PreSets", "ControlFocus"
				oDAV_ListaGet.Click(sender, e.VCgetParameters)

			Case "Seleccionar"

				With e.GetColumn(Of EvnevioCtls.VCchk)("Seleccionar")
					EvnevioDatos.rutGeneral.EstadoList(.ValorAsBoolean, _
																	 e.GetColumn(Of EvnevioCtls.VCget)("ControlFocus"), _
																	 e.GetColumn(Of EvnevioCtls.VCget)("PreSets")
																	)
					If Not .ValorAsBoolean Then
						e.GetColumn(Of EvnevioCtls.VCget)("PreSets").SetCodeAndValue(oFrmDlg.getPreSets.Codigo, oFrmDlg.getPreSets.GetStr, True, False)
						e.GetColumn(Of EvnevioCtls.VCget)("ControlFocus").SetCodeAndValue(oFrmDlg.getCtlFocus.Codigo, oFrmDlg.getCtlFocus.GetStr, True, False)
					End If
				End With
		End Select
	End Sub

	''' <summary>
	''' Runs for each grid row template. It sets the two cells' enabled state from the checkbox and
	''' assigns the shared lists only when a cell has none yet.
	''' </summary>
	Private Sub grdOpciones_ItemTemplateApplied(ByVal sender As Object, ByVal e As EvnevioCtls.VCdataGridBase.ItemTemplateAppliedEventArgs)
		Dim getPreSetsCol As EvnevioCtls.VCget = e.GetColumn(Of EvnevioCtls.VCget)("PreSets")
		Dim getCtlFocusCol As EvnevioCtls.VCget = e.GetColumn(Of EvnevioCtls.VCget)("ControlFocus")

		EvnevioDatos.rutGeneral.EstadoList(e.GetColumn(Of EvnevioCtls.VCchk)("Seleccionar").ValorAsBoolean, _
																		 getPreSetsCol, _
																		 getCtlFocusCol _
																		)

		With getPreSetsCol
			If .DatosLista Is Nothing Then
				.DatosLista = tvConfiguraciones_DataSource
			End If
		End With
		With getCtlFocusCol
			If .DatosLista Is Nothing Then
				.DatosLista = tvControles_DataSource
			End If
		End With
	End Sub


End Class
