' Loads a saved report preset into the form's filter controls, and checks and describes the date
' filters used by reports. ActualizaControlesWithPreSet reads the preset's stored values and its
' printer in one batched query. It writes each value into the control bound under the stored name,
' then applies the header model and order combos and finally the printer. ChkFechasInformes and
' Chk29FebreroComparado validate date pairs, showing an error and focusing the offending control
' on the first failure. GetStringInfoFiltrosByControl turns the applied date filter into readable
' text, and the overridable members return neutral defaults for derived report forms.
Imports DevExpress.XtraPrinting
Imports System.Windows

Imports EvnevioAppBase
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioDatos.RutTexto
Imports EvnevioDatos.RutFechaHora
Imports EvnevioCtls.VC_Mensaje
Imports EvnevioDatos.RutReflection
Imports EvnevioImpresion.Informes
Imports EvnevioAppBase.GlobalResourcesDal
Imports EvnevioImpresion

Partial Public Class cReportFormBase
	Implements IDisposable

	''' <summary>
	''' Restores every stored control value of a preset. The name lookup in tvBindingsControls
	''' decides whether a value goes to a control or to oClaseReport.
	''' </summary>
	Sub ActualizaControlesWithPreSet(
		Optional nID_PreSet As Integer = 0)

		' With no id given, the preset currently selected in rptControl is used; if that is also 0
		' there is nothing to load.
		If nID_PreSet = 0 Then nID_PreSet = rptControl.getPreSets.Codigo
		If nID_PreSet = 0 Then Exit Sub

		'GET DE VALORES
		Dim oValores As New ValoresInformesCfg_G_List
		Dim loValores As IEvnevioValorCtls
		Dim oDAV As ValidationHandler
		Dim oCtrl As VCget
        Dim oADP As New cDataList
        Dim oRowValor As ValoresInformesCfg_G_Row

		Dim cImpresora As String

        ' Stored values are the rows with Tipo 1 for this preset; the query is only queued in oADP
        ' and runs together with the printer query at Execute.
        With New InformesCfgX_G_SQL
            .SELEC(.TipoFecha, .EsRango, .Control, .Valor, .ValorHasta, .TipoFiltroBusqueda, .TipoFiltroHasta)
            .WHERE(.Tipo.IGUAL(1), .ID_Origen.IGUAL(nID_PreSet))
            oADP.AddSelect(.GetSQL, oValores)
        End With

		'Añadimos la impresora
		cImpresora = "SELECT TOP 1 Imp.Nombre AS Impresora" &
						 " FROM " & xTablas.InformesCFGX & " Inf" &
						 " LEFT JOIN " & xTablas.Impresoras & " Imp" &
						 " ON Inf.ID_Dispositivo=Imp.ID_Dispositivo AND Imp.ID_Puesto={0}" &
						 " WHERE Inf.Tipo={1} AND Inf.ID_Origen={2} AND ISNULL(Inf.ID_Puesto,0) IN(0,{0}) ORDER BY ISNULL(Inf.ID_Puesto,0) DESC"

		' Printer rows use Tipo 2. ISNULL(ID_Puesto,0) IN(0,puesto) with ORDER BY DESC makes TOP 1
		' prefer the row for this workstation: with rows for puesto 0 and 7 and current puesto 7,
		' the 7 row wins.
		cImpresora = String.Format(cImpresora, xVarsRpt.nID_Puesto, 2,
							   nID_PreSet)
		oADP.AddSelectObject("Impresora", cImpresora)
		oADP.Execute()

		For Each oPresets As ValoresInformesCfg_G_Row In oValores
			With oPresets

				Dim cControl As String = .Control
				' Values whose name has no bound control are handed to the report class instead of
				' being dropped.
				Dim oBinding As BindingControlsRow = tvBindingsControls.SelectRow(Function(oB) oB.Nombre = cControl)

				If oBinding Is Nothing Then
					oClaseReport.SetValorPresetSinControl(cControl, oPresets.Valor)
				Else
					loValores = oBinding.Control

					oDAV = oBinding.DAV

					Try
						If Not loValores Is Nothing Then
							' The header combos are skipped here because they are applied after
							' the loop through ModeloChanged/OrdenChanged or setValueForList.
							If loValores.Name.ToUpper.InList("GETMODELO", "GETORDEN") Then
								Continue For
							End If

							' List-type filters are excluded here; their value is applied below in
							' the ctFilter case through FiltroLista.
							If TypeOf (loValores) Is VCget AndAlso
							  .TipoFiltroBusqueda <> VCflt.eTipoFiltro.stoFiltroLista Then
								oCtrl = loValores

								' For a lookup DAV, an integer value not excluded by
								' NoGuardarCodigoPresets is treated as a stored code. Only the
								' code is restored and the visible text is re-read from the
								' database.
								If Not oDAV Is Nothing AndAlso
								  Not TypeOf oDAV Is cDAV_Validacion AndAlso
								  Not TypeOf oDAV Is cDAV_Fecha AndAlso
								  Not TypeOf oDAV Is cDAV_ListaGet AndAlso (
													 Integer.TryParse(.Valor, 0) AndAlso Not oBinding.NoGuardarCodigoPresets
														   ) Then
									'hay un dav y no tiene que traducirse como texto así que sólo importamos la posición
									oCtrl.Codigo = .Valor
									' A code of 0 or less has no record to name, so the text is
									' cleared rather than queried.
									If oCtrl.Codigo > 0 Then
										oCtrl.Valor = DatabaseAccess.ReturnSQLValue(Of String)(oDAV.NameByIDSQL(oCtrl.Codigo), "", False)
									Else
										oCtrl.Valor = ""
									End If
								ElseIf Not oCtrl.DatosLista Is Nothing Then
									oCtrl.setValueForList(.Valor)
								' A positive TipoFecha marks a relative date: the actual date is
								' recomputed now by FechaAjustada instead of using the stored
								' text.
								ElseIf .TipoFecha > 0 Then
									oCtrl.Valor = FechaAjustada(.TipoFecha)
									'aquí pone el tipo de fecha en el Tag porque el control
									'sistema de informes tiene esa posibilidad de saber que fecha usar
									oCtrl.Tags.AddOrUpdate("CodigoFecha", .TipoFecha)
								Else
									If .Valor = "" Then
										oCtrl.BorrarValor()
									ElseIf DirectCast(loValores, VCget).TipoDatoControl = eTipoDatoControl.tdcFecha Then
										' Date controls get the stored string converted with
										' CDate, so the stored text must parse as a date in the
										' current culture.
										oCtrl.Valor = CDate(.Valor)
									Else
										oCtrl.Valor = .Valor
									End If
								End If

							ElseIf TypeOf (loValores) Is VCtxt Then
								If .Valor = "" Then
									loValores.BorrarValor()
								ElseIf DirectCast(loValores, VCtxt).TipoDatoControl = eTipoDatoControl.tdcFecha Then
									loValores.Valor = CDate(.Valor)
								Else
									loValores.Valor = .Valor
								End If
							End If

							' Runs after the value assignment above, adding the type-specific
							' state: filter mode, check state or group mode.
							Select Case loValores.CtlType
								Case eCtlType.ctFilter
									Dim oFlt As VCflt = loValores

									' For a range preset both ends and both filter types are set
									' in one call; otherwise only the search mode is restored.
									If .EsRango > 0 Then
										oFlt.SetRangeValues(.Valor, .ValorHasta, .TipoFiltroBusqueda, .TipoFiltroHasta)
									Else
										If .TipoFiltroBusqueda = VCflt.eTipoFiltro.stoFiltroLista Then
											oFlt.TipoFiltro = .TipoFiltroBusqueda
											' The DAV gets a chance to set the alternative display
											' text before the list value itself is assigned.
											If Not oDAV Is Nothing Then oDAV.Presets_FiltroListaAltText(oFlt, .Valor)
											oFlt.FiltroLista = .Valor
										Else
											oFlt.TipoFiltro = .TipoFiltroBusqueda
										End If
									End If
								Case eCtlType.ctCheck
									' A stored -1 restores the indeterminate state (Nothing); 1
									' means checked and any other number unchecked.
									If CInt(.Valor) = -1 Then
                                        CType(loValores, VCchk).IsChecked = Nothing
									Else
                                        CType(loValores, VCchk).IsChecked = CInt(.Valor) = 1
									End If
								Case eCtlType.ctGroup
									With CType(loValores, VCgroup)
										' In code mode the stored number is the selected code; in
										' any other mode it is the filter mode to switch to.
										If .ModoFiltro = VCgroup.eModoFiltro.stoCodigos Then
											.AltValue = CInt(oPresets.Valor)
										Else
											.ModoFiltro = CInt(oPresets.Valor)
										End If
									End With
							End Select
						Else
							' Reached when a binding exists but has no control attached.
							OK_Message("Ver que pasa")
						End If
					Catch ex As Exception
						' Any failure in one value is reported and the loop continues with the
						' next value; Stop only runs when VC_Error.Show returns True.
						If VC_Error.Show(ex) Then Stop
					End Try
				End If
			End With
		Next

		'cargamos los de los Combos de la cabecera, que se guardan con nombre "getModelo" y "getOrden"
		oRowValor = oValores.SelectRow(Function(oValor) oValor.Control = "getModelo")
		If Not oRowValor Is Nothing Then
			' When the report form is loaded, setting the combo's list value is enough; otherwise
			' ModeloChanged is called directly with the stored id.
			If oClaseReport.CargarFormularioInformes Then
				rptControl.getModelo.setValueForList(CInt(oRowValor.Valor))
			Else
				ModeloChanged(CInt(oRowValor.Valor))
			End If
		End If

		oRowValor = oValores.SelectRow(Function(oValor) oValor.Control = "getOrden")
		If Not oRowValor Is Nothing Then
            If oClaseReport.CargarFormularioInformes Then
                rptControl.getOrden.setValueForList(CInt(oRowValor.Valor))
			Else
				OrdenChanged(CInt(oRowValor.Valor))
			End If
		End If

		' The printer is replaced only when the query returned a name. Paper source and resolution
		' are reset because they belong to the previous printer.
		cImpresora = oADP.GetStr("Impresora")
		If cImpresora <> "" Then
			OpcionesImpresion.FuentePapel = ""
			OpcionesImpresion.Resolucion = Nothing
			OpcionesImpresion.Impresora = cImpresora
		End If


	End Sub
	''' <summary>
	''' Returns Nothing here; derived forms override it to supply device validation.
	''' </summary>
	Overridable Function GetDAV_Dispositivo(oPadre As Object) As ValidationHandler
		'Función para sobrescribir en las renovaciones
		'Mostrar un navegador con los dispositivos disponibles
		Return Nothing
	End Function

	''' <summary>
	''' Empty hook for derived forms; nothing is stored at this level.
	''' </summary>
	Overridable Sub AddBandejaSalida(oMail As EvnevioMailSender,
                                     cInfoError As String)

		'Inserta el email en la bandeja de salida
		'El Sub está para sobrescribir

	End Sub

	''' <summary>
	''' Empty hook for derived forms; the PDF at cRutaPDF is left unchanged here.
	''' </summary>
	Overridable Sub FirmarPDF(cRutaPDF As String)
		'Este Sub está para sobrescribir
	End Sub

	''' <summary>
	''' Values are tested as bit flags with And, so AmbosObligatorios (4) is its own bit while
	''' AlMenosUnoObligatorio (3) overlaps both single-end bits.
	''' </summary>
	Enum eChkFechaObligatoria
		NoObligatorio = 0
		InferiorObligatorio = 1
		SuperioresObligatorio = 2
		AmbosObligatorios = 4
		AlMenosUnoObligatorio = 3
	End Enum

    ''' <summary>
    ''' Also tested with And: Quincenal (5) carries both the Mensual and NoComprobar bits,
    ''' SinHabilitacionPeriodo (12) carries the NoComprobar bit, and Error (-1) has every bit set.
    ''' </summary>
    Enum eChkFechaPeriodo
        SinCambiaro = 0
        Mensual = 1
        Anual = 2
        Quincenal = 5
        NoComprobar = 4
        SinHabilitacionPeriodo = 12
        [Error] = -1
    End Enum


	''' <summary>
	''' For a filter control the end date is its applied Hasta control.
	''' </summary>
	Function ChkFechasInformes(getFecha As VCflt,
							   nObligaloriedad As eChkFechaObligatoria,
							   Optional nPeriodo As eChkFechaPeriodo = eChkFechaPeriodo.NoComprobar) As Boolean

		Return ChkFechasInformes(getFecha, getFecha.ControlHastaAplicado, nObligaloriedad, nPeriodo)
	End Function

    ''' <summary>
    ''' Checks in a fixed order: mandatory ends, start after end, yearly rules, monthly rules,
    ''' one-year span, 31-day span. The first failing rule shows its message, focuses the control
    ''' and returns False.
    ''' </summary>
    Function ChkFechasInformes(getFecha As IVCtxt,
							   getFechaHasta As IVCtxt,
							   nObligaloriedad As eChkFechaObligatoria,
							   Optional nPeriodo As eChkFechaPeriodo = eChkFechaPeriodo.NoComprobar) As Boolean

        If (nObligaloriedad And eChkFechaObligatoria.AmbosObligatorios) > 0 AndAlso (getFecha.IsEmpty OrElse getFechaHasta.IsEmpty) Then
            SetFocusWithErrorMsg("La fecha inicial y la final no pueden estar en blanco", getFecha)
            Return False
        Else
        If (nObligaloriedad And eChkFechaObligatoria.InferiorObligatorio) > 0 AndAlso getFecha.IsEmpty Then
			SetFocusWithErrorMsg("La fecha inicial no puede estar en blanco", getFecha)
			Return False
            ElseIf (nObligaloriedad And eChkFechaObligatoria.SuperioresObligatorio) > 0 AndAlso getFechaHasta.IsEmpty Then
                SetFocusWithErrorMsg("La fecha final no puede estar en blanco", getFechaHasta)
                Return False
            ElseIf (nObligaloriedad And eChkFechaObligatoria.AlMenosUnoObligatorio) > 0 AndAlso (getFecha.IsEmpty AndAlso getFechaHasta.IsEmpty) Then
				SetFocusWithErrorMsg("La fecha inicial o la final no puede estar en blanco", getFecha)
				Return False
            ElseIf Not getFechaHasta.IsEmpty AndAlso getFechaHasta.GetDate < getFecha.GetDate Then
				SetFocusWithErrorMsg("La fecha inicial no puede ser mayor que la final", getFecha)
				Return False
            Else
                ' The yearly bit requires a single calendar year running exactly from 1 January to
                ' 31 December.
                If (nPeriodo And eChkFechaPeriodo.Anual) > 0 AndAlso Not getFecha.GetDate.Year = getFechaHasta.GetDate.Year Then
                    SetFocusWithErrorMsg("Los años de las fechas no pueden ser distintos", getFecha)
                    Return False
                ElseIf (nPeriodo And eChkFechaPeriodo.Anual) > 0 AndAlso (Not getFecha.GetDate.Day = 1 OrElse
                    Not getFecha.GetDate.Month = 1) Then
                    SetFocusWithErrorMsg("La fecha inicial debe ser el día 1 de Enero", getFecha)
                    Return False
                ElseIf (nPeriodo And eChkFechaPeriodo.Anual) > 0 AndAlso
                    (Not getFechaHasta.GetDate.Day = 31 OrElse Not getFechaHasta.GetDate.Month = 12) Then
                    SetFocusWithErrorMsg("La fecha final debe ser el día 31 de diciembre", getFechaHasta)
                    Return False
                End If

                ' The monthly bit compares only month numbers and the day bounds, requiring day 1
                ' to the month's last day as given by DiasMes.
                If (nPeriodo And eChkFechaPeriodo.Mensual) > 0 AndAlso
                    Not getFecha.GetDate.Month = getFechaHasta.GetDate.Month Then
                    SetFocusWithErrorMsg("Los meses de las fechas no pueden ser distintos", getFecha)
                    Return False
                ElseIf (nPeriodo And eChkFechaPeriodo.Mensual) > 0 AndAlso Not getFecha.GetDate.Day = 1 Then
                    SetFocusWithErrorMsg("La fecha inicial debe ser día 1", getFecha)
                    Return False
                ElseIf (nPeriodo And eChkFechaPeriodo.Mensual) > 0 AndAlso
                    Not getFechaHasta.GetDate.Day = DiasMes(getFechaHasta.GetDate) Then
                    SetFocusWithErrorMsg("La fecha final debe ser el día " & DiasMes(getFechaHasta.GetDate),
                                         getFechaHasta)
                    Return False
                End If

                ' The NoComprobar bit limits the span to one year. 01/03/2023 to 02/03/2024 fails
                ' because the end minus a year, 02/03/2023, is later than the start, while an end
                ' of 01/03/2024 passes.
                If (nPeriodo And eChkFechaPeriodo.NoComprobar) > 0 AndAlso Not getFechaHasta.IsEmpty AndAlso
                    getFechaHasta.GetDate.AddYears(-1) > getFecha.GetDate Then

                    SetFocusWithErrorMsg("El rango de fechas no puede ser superior a un año", getFecha)
                    Return False
                End If

                ' The monthly bit also caps the distance at 31 days as measured by DateDiffDays.
                If (nPeriodo And eChkFechaPeriodo.Mensual) > 0 AndAlso Not getFecha.IsEmpty AndAlso Not getFechaHasta.IsEmpty AndAlso
                   DateDiffDays(getFecha.GetDate, getFechaHasta.GetDate) > 31 Then

                    SetFocusWithErrorMsg("El rango de fechas no puede ser superior a 31 días", getFecha)
                    Return False
                End If

            End If
		End If

		' All applicable checks passed.
		Return True

	End Function

    ''' <summary>
    ''' Rejects a comparison when either non-empty date is 29 February, since that day cannot be
    ''' matched in the previous year.
    ''' </summary>
    Function Chk29FebreroComparado(getFecha As IVCtxt,
								   getFechaHasta As IVCtxt) As Boolean

        Dim lFecha = Not getFecha.IsEmpty AndAlso getFecha.GetDate.Month = 2 AndAlso getFecha.GetDate.Day = 29
        Dim lHasta = Not getFechaHasta.IsEmpty AndAlso getFechaHasta.GetDate.Month = 2 AndAlso getFechaHasta.GetDate.Day = 29

		If lFecha Or lHasta Then
			SetFocusWithErrorMsg("No se puede comparar los datos solamente del día 29<BR>de febrero porque el año anterior no tiene ese día", getFecha)
			Return False

		Else
			Return True
		End If

    End Function
	''' <summary>
	''' For a filter control the second date is taken from its applied Hasta control.
	''' </summary>
	Function Chk29FebreroComparado(getFecha As VCflt) As Boolean
		Return Chk29FebreroComparado(getFecha, getFecha.ControlHastaAplicado)
	End Function
    ''' <summary>
    ''' Overridable defaults: the base returns an empty string here, and the members below do
    ''' nothing or return True, empty or Nothing.
    ''' </summary>
    Overridable Function ModelosInforme_CanBeDelete(nID As Integer, nTipo As eInformesCFG_Tipo) As String
        'sobreescribir en reports
        Return ""
    End Function
    Overridable Function Presets_CanBeDelete(nID As Integer) As String
        'sobreescribir en reports
        Return ""
    End Function

    Overridable Sub RefreshDescripciones()

    End Sub
    Overridable Function GuardarDescripciones(tvDescripciones As cDlgDescripcionesCampos.DescripcionesCamposList) As Boolean
        Return True
    End Function

    Overridable Function GetInformesCfgXDelegacion(nID_InformesCfg As Integer) As String
        Return ""
    End Function

    Overridable Function GetDicInformesCfgXDelegacion(lstIDs_InformesCfg As List(Of Integer)) As Dictionary(Of Integer, String)
        Return Nothing
    End Function

    Overridable Sub GuardarInformesCfgXDelegacion(nID_InformesCfg As Integer, cDelegaciones As String)
    End Sub

    Overridable Function GetJSonModelo(aModelo As Byte(), cNombre As String) As String
        Return ""
    End Function

	''' <summary>
	''' Builds the caption for a filter control and its FiltroHasta. It returns "" when both ends
	''' are missing or ignored, and the "Sin filtro" text only if lDevolverTextoSinFiltro.
	''' </summary>
	Function GetStringInfoFiltrosByControl(oControl As VCflt, Optional ByVal cNombrePeriodo As String = "Periodo", Optional lDevolverTextoSinFiltro As Boolean = True) As String

        Dim oControlHasta As VCflt = If(oControl Is Nothing, Nothing, oControl.FiltroHasta)
        'control desde o hasta ignorado?
        If (oControl Is Nothing OrElse oControl.IsIgnored) AndAlso (oControlHasta Is Nothing OrElse oControlHasta.IsIgnored) Then
            Return ""
        ElseIf CtrlFechaIsEmpty(oControl) AndAlso CtrlFechaIsEmpty(oControlHasta) Then
            'control desde y hasta vacios
            If lDevolverTextoSinFiltro Then
                Return $"Sin filtro de {cNombrePeriodo.ToLower}."
            Else
                Return ""
            End If
        ElseIf oControl.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFecha AndAlso Not CtrlFechaIsEmpty(oControl) Then
            Return $"{cNombrePeriodo}: {oControl.GetDate.ToShortDateString}"
        ElseIf (oControl.TipoFiltroAplicado.InList(VCflt.eTipoFiltro.stoFiltroFechaDesde, VCflt.eTipoFiltro.stoFiltroFechaDesdeIncluido) AndAlso Not CtrlFechaIsEmpty(oControl) AndAlso
               oControlHasta IsNot Nothing AndAlso oControlHasta.TipoFiltroAplicado.InList(VCflt.eTipoFiltro.stoFiltroFechaHasta, VCflt.eTipoFiltro.stoFiltroFechaHastaIncluido) AndAlso Not CtrlFechaIsEmpty(oControlHasta)) Then

            ' The shown dates follow the filter type: the DesdeIncluido type shows the stored date
            ' plus one day and HastaIncluido minus one, so DesdeIncluido on 10/05 reads 11/05.
            Dim dFechaDesdeAplicado = If(oControl.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechaDesde, oControl.GetDate, oControl.GetDate.AddDays(1))
            Dim dFechaHastaAplicado = If(oControlHasta.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechaHasta, oControlHasta.GetDate, oControlHasta.GetDate.AddDays(-1))
            Return $"{cNombrePeriodo}: {dFechaDesdeAplicado.ToShortDateString} - {dFechaHastaAplicado.ToShortDateString}"
        ElseIf oControl.TipoFiltroAplicado.InList(VCflt.eTipoFiltro.stoFiltroFechaDesde, VCflt.eTipoFiltro.stoFiltroFechaDesdeIncluido) AndAlso
                Not CtrlFechaIsEmpty(oControl) AndAlso CtrlFechaIsEmpty(oControlHasta) Then
            Dim dFechaDesdeAplicado = If(oControl.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechaDesde, oControl.GetDate, oControl.GetDate.AddDays(1))
            Return $"{cNombrePeriodo} desde: {dFechaDesdeAplicado.ToShortDateString}"
        ElseIf CtrlFechaIsEmpty(oControl) AndAlso Not CtrlFechaIsEmpty(oControlHasta) AndAlso
                oControlHasta.TipoFiltroAplicado.InList(VCflt.eTipoFiltro.stoFiltroFechaHasta, VCflt.eTipoFiltro.stoFiltroFechaHastaIncluido) Then
            Dim dFechaHastaAplicado = If(oControlHasta.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechaHasta, oControlHasta.GetDate, oControlHasta.GetDate.AddDays(-1))
            Return $"{cNombrePeriodo} hasta: {dFechaHastaAplicado.ToShortDateString}"
        ElseIf Not CtrlFechaIsEmpty(oControl) AndAlso oControl.TipoFiltroAplicado.InList(VCflt.eTipoFiltro.stoFiltroFechaHasta, VCflt.eTipoFiltro.stoFiltroFechaHastaIncluido) Then
            Dim dFechaHastaAplicado = If(oControl.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechaHasta, oControl.GetDate, oControl.GetDate.AddDays(-1))
            Return $"{cNombrePeriodo} hasta: {dFechaHastaAplicado.ToShortDateString}"
        ElseIf Not CtrlFechaIsEmpty(oControl) AndAlso oControl.TipoFiltroAplicado = VCflt.eTipoFiltro.stoFiltroFechasDistintas Then
            Return $"{cNombrePeriodo} distinto de: {oControl.GetDate.ToShortDateString}"
        Else
            Return ""
        End If

	End Function


	''' <summary>
	''' Caption for two plain date controls. Equal dates are tested before the range case, so a
	''' one-day range prints a single date.
	''' </summary>
	Function GetStringInfoFiltrosByControl(oControl As VCget,
										   oControlHasta As VCget,
										   Optional ByVal cNombrePeriodo As String = "Periodo",
										   Optional lDevolverTextoSinFiltro As Boolean = True) As String

		'control desde o hasta ignorado?
		If (oControl Is Nothing OrElse oControl.IsIgnored) AndAlso (oControlHasta Is Nothing OrElse oControlHasta.IsIgnored) Then
			Return ""
		ElseIf oControl.IsEmpty AndAlso oControlHasta.IsEmpty Then
				'control desde y hasta vacios
				If lDevolverTextoSinFiltro Then
					Return $"Sin filtro de {cNombrePeriodo.ToLower}."
				Else
					Return ""
				End If
		ElseIf oControl.GetDate = oControlHasta.GetDate Then
			Return $"{cNombrePeriodo}: {oControl.GetDate.ToShortDateString}"
		ElseIf oControl.IsNotEmpty AndAlso oControlHasta.IsNotEmpty Then
			Return $"{cNombrePeriodo}: {oControl.GetDate.ToShortDateString} - {oControlHasta.GetDate.ToShortDateString}"
		ElseIf oControl.IsNotEmpty Then
			Return $"{cNombrePeriodo} desde: {oControl.GetDate.ToShortDateString}"
		ElseIf oControlHasta.IsNotEmpty Then
			Return $"{cNombrePeriodo} hasta: {oControlHasta.GetDate.ToShortDateString}"
		Else
			Return ""
		End If

	End Function

	''' <summary>
	''' A missing control counts as empty, as does an ignored one, so callers can pass a null end
	''' control.
	''' </summary>
	Private Function CtrlFechaIsEmpty(oCtrlFecha As VCflt) As Boolean
		If oCtrlFecha Is Nothing Then
			Return True
		Else
			Return oCtrlFecha.IsEmpty OrElse oCtrlFecha.IsIgnored
		End If
	End Function

End Class
