' Validates date entry controls and lets the user fill them from preset lists of single dates or
' date ranges. Click sends combo-button clicks to Validar with forcing on, and Validate sends
' ordinary edits there only when the value has changed. Validar either shows a list, or the
' calendar, and writes the chosen date or range. Otherwise it goes straight to the limit check in
' ValidarLimiteFechas and then PostValidacion. The settings in xFiltros (limits, whether empty is
' allowed, calendar-only mode and the desde/hasta controls) are shared by every call, and each
' preset leaves its code in the control's "CodigoFecha" tag.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioCtls.VCget


Public Class cDAV_Fecha
	Inherits ValidationHandler

	''' <summary>
	''' Codes 1 to 20 are the single-date choices of the normal combo, and 21 to 31 are the range
	''' choices of the alt combo. The lists store these values as CodigoLista, and Validar's Select
	''' Case maps the selected row back through them, so a value must not be reused.
	''' </summary>
	Private Enum eFechasComboFecha
		' Combo normal / Combo Alt
		Calendario = 1
		Hoy = 2
		Ayer = 3
		Mañana = 4
		PrSemana = 5
		UlSemana = 6
		PrMes = 7
		UlMes = 8
		PrTrimestre = 9
		UlTrimestre = 10
		PrAño = 11
		UlAño = 12
		PrSemanaAnterior = 13
		UlSemanaAnterior = 14
		PrMesAnterior = 15
		UlMesAnterior = 16
		PrTrimestreAnterior = 17
		UlTrimestreAnterior = 18
		PrAñoAnterior = 19
		UlAñoAnterior = 20

		' Combo Alt
		VaciarFechas = 21
		AyerHoy = 22
		HoyMañana = 23
		Semana = 24
		Mes = 25
		Trimestre = 26
		Año = 27
		SemanaAnterior = 28
		MesAnterior = 29
		TrimestreAnterior = 30
		AñoAnterior = 31
	End Enum

	''' <summary>
	''' Configuration read on every validation, so callers should set it before the control is
	''' validated.
	''' </summary>
	Public xFiltros As New sFiltros

	Public Class sFiltros
		Public lSoloMostrarCalendario As Boolean
		''' <summary>
		''' This default value works as "no limit": ValidarLimiteFechas skips a bound still equal to
		''' it, so that exact date cannot itself serve as a real limit.
		''' </summary>
		Public dFechaLimiteInferior As Date = #1/1/1753#
		Public dFechaLimiteSuperior As Date = #1/1/1753#
		''' <summary>
		''' When True, an empty control passes ValidarLimiteFechas and the alt combo includes the
		''' "En blanco" option; when False, an empty value fails the limit check and the blank
		''' option is hidden.
		''' </summary>
		Public lPermitirVacia As Boolean = True

		' Indica las fechas previas. NO PERMITE HEREDAR
		Public oGetFechaDesde As VCget
		''' <summary>
		''' Read only when the validated control is not a VCflt; alt-combo range choices write into
		''' these two controls.
		''' </summary>
		Public oGetFechaHasta As VCget
	End Class

#Region "Listas combo"
	''' <summary>
	''' Built once in the constructor and never changed. Row order is display order, and Validar
	''' resolves the selected row index against the same list it displayed.
	''' </summary>
	Private ReadOnly tvListaCombo As CodigoValorList
	Private ReadOnly tvListaAltCombo As CodigoValorList
	Private ReadOnly tvListaAltComboSinVaciarFechas As CodigoValorList
#End Region


	''' <summary>
	''' AsignaVariablesDAV receives the parent object before the three choice lists are built.
	''' </summary>
	Sub New(oPadre As Object)
		AsignaVariablesDAV(oPadre)

#Region "Listas combo"
		tvListaCombo = New CodigoValorList
		With tvListaCombo
			.AddCodigoValorLista(eFechasComboFecha.Calendario, "Calendario")
			.AddCodigoValorLista(eFechasComboFecha.Hoy, "Hoy")
			.AddCodigoValorLista(eFechasComboFecha.Ayer, "Ayer")
			.AddCodigoValorLista(eFechasComboFecha.Mañana, "Mañana")
			.AddCodigoValorLista(eFechasComboFecha.PrSemana, "Primer día SEMANA")
			.AddCodigoValorLista(eFechasComboFecha.UlSemana, "Último día SEMANA")
			.AddCodigoValorLista(eFechasComboFecha.PrMes, "Primer día MES")
			.AddCodigoValorLista(eFechasComboFecha.UlMes, "Último día MES")
			.AddCodigoValorLista(eFechasComboFecha.PrTrimestre, "Primer día TRIMESTRE")
			.AddCodigoValorLista(eFechasComboFecha.UlTrimestre, "Último día TRIMESTRE")
			.AddCodigoValorLista(eFechasComboFecha.PrAño, "Primer día AÑO")
			.AddCodigoValorLista(eFechasComboFecha.UlAño, "Último día AÑO")
			.AddCodigoValorLista(eFechasComboFecha.PrSemanaAnterior, "Primer día SEMANA anterior")
			.AddCodigoValorLista(eFechasComboFecha.UlSemanaAnterior, "Último día SEMANA anterior")
			.AddCodigoValorLista(eFechasComboFecha.PrMesAnterior, "Primer día MES anterior")
			.AddCodigoValorLista(eFechasComboFecha.UlMesAnterior, "Último día MES anterior")
			.AddCodigoValorLista(eFechasComboFecha.PrTrimestreAnterior, "Primer día TRIMESTRE anterior")
			.AddCodigoValorLista(eFechasComboFecha.UlTrimestreAnterior, "Último día TRIMESTRE anterior")
			.AddCodigoValorLista(eFechasComboFecha.PrAñoAnterior, "Primer día AÑO anterior")
			.AddCodigoValorLista(eFechasComboFecha.UlAñoAnterior, "Último día AÑO anterior")
		End With

		' The alt combo holds range choices that fill both the desde and the hasta control at
		' once.
		tvListaAltCombo = New CodigoValorList
		With tvListaAltCombo
			' Combo Alt
			.AddCodigoValorLista(eFechasComboFecha.VaciarFechas, "En blanco")
			.AddCodigoValorLista(eFechasComboFecha.AyerHoy, "Ayer y hoy")
			.AddCodigoValorLista(eFechasComboFecha.HoyMañana, "Hoy y mañana")
			.AddCodigoValorLista(eFechasComboFecha.Semana, "SEMANA")
			.AddCodigoValorLista(eFechasComboFecha.Mes, "MES")
			.AddCodigoValorLista(eFechasComboFecha.Trimestre, "TRIMESTRE")
			.AddCodigoValorLista(eFechasComboFecha.Año, "AÑO")
			.AddCodigoValorLista(eFechasComboFecha.SemanaAnterior, "SEMANA anterior")
			.AddCodigoValorLista(eFechasComboFecha.MesAnterior, "MES anterior")
			.AddCodigoValorLista(eFechasComboFecha.TrimestreAnterior, "TRIMESTRE anterior")
			.AddCodigoValorLista(eFechasComboFecha.AñoAnterior, "AÑO anterior")
		End With

		' The same as tvListaAltCombo without VaciarFechas; Validar shows it when
		' xFiltros.lPermitirVacia is False, so the user cannot blank a range that must not be
		' empty.
		tvListaAltComboSinVaciarFechas = New CodigoValorList
		With tvListaAltComboSinVaciarFechas
			' Combo Alt
			.AddCodigoValorLista(eFechasComboFecha.AyerHoy, "Ayer y hoy")
			.AddCodigoValorLista(eFechasComboFecha.HoyMañana, "Hoy y mañana")
			.AddCodigoValorLista(eFechasComboFecha.Semana, "SEMANA")
			.AddCodigoValorLista(eFechasComboFecha.Mes, "MES")
			.AddCodigoValorLista(eFechasComboFecha.Trimestre, "TRIMESTRE")
			.AddCodigoValorLista(eFechasComboFecha.Año, "AÑO")
			.AddCodigoValorLista(eFechasComboFecha.SemanaAnterior, "SEMANA anterior")
			.AddCodigoValorLista(eFechasComboFecha.MesAnterior, "MES anterior")
			.AddCodigoValorLista(eFechasComboFecha.TrimestreAnterior, "TRIMESTRE anterior")
			.AddCodigoValorLista(eFechasComboFecha.AñoAnterior, "AÑO anterior")
		End With
#End Region

	End Sub

	''' <summary>
	''' Only the combo button zone is handled; it forces validation with the click arguments and
	''' marks the routed event Handled so the click goes no further. The Boolean result of Validar
	''' is ignored here.
	''' </summary>
	Public Overrides Sub Click(sender As Object, e As ClickEventArgs)
		Select Case e.Zona
			Case VCget.eFlagsZonas.Boton_Combo_CtlDAV
				Validar(e.VCgetClicked, True, Nothing, e)
				CType(e, RoutedEventArgs).Handled = True
		End Select
	End Sub

	''' <summary>
	''' Unchanged values skip validation entirely; otherwise a False result from Validar cancels the
	''' validation event.
	''' </summary>
	Public Overrides Sub Validate(sender As Object, e As ValidarEventArgs)
		If Not HaCambiado(e) Then Exit Sub
		e.Cancel = Not Validar(e.ctlValidado, False, e, Nothing)
	End Sub

	''' <summary>
	''' Has two paths. With lForzar True (from Click) it shows a choice list and applies the preset.
	''' eClick must then be non-null, because eClick.AltCombo is read. With lForzar False (from
	''' Validate) it only checks limits and calls PostValidacion. It returns False on cancel or
	''' failure and True when the value is accepted.
	''' </summary>
	Private Overloads Function Validar(oGet As IVCtxt, lForzar As Boolean, eValidar As ValidarEventArgs, eClick As ClickEventArgs) As Boolean
		Dim eVal As eValidar_DAV

		' Observaciones:
		' . Esta función sólo puede ser llamada desde el Validate() con control bloqueante (e.ctlValidado)
		' o desde el Click()

		eVal = Raise_Validar_DAV(oGet, lForzar, eValidar)
		' Vacio returns True here, before ValidarLimiteFechas runs, so lPermitirVacia is not
		' consulted on this result.
		Select Case eVal
			Case eValidar_DAV.SeCancelo : Return False
			Case eValidar_DAV.Vacio : Return True
		End Select

		' Runs for both paths, before any list is shown or any limit is checked.
		LlenakvVars(oGet, xFiltros, eValidar, eClick)

		If lForzar Then
			Using oValidFecha As New cValidCombo
				With oValidFecha
					' Configuramos el combo de presentación
					.xVars.lAltCombo = eClick.AltCombo

					' Si no es el combo alt y el lSoloMostrarCalendario o bien no se permiten las fechas vacias entonces presenta los calendarios
					If Not eClick.AltCombo And xFiltros.lSoloMostrarCalendario Then
						' Exit Function leaves the Boolean result at its default False, before the
						' calendar has returned a date. The date arrives later through
						' MostrarCalendario's WhenClosed callback.
						oGet.AsVCget.Internals.AutoResetOriginalText = False
						MostrarCalendario(oGet)
						Exit Function
					End If

					' Chooses the list: alt combo with empty allowed uses tvListaAltCombo, alt
					' combo without it uses tvListaAltComboSinVaciarFechas, and the normal combo
					' uses tvListaCombo. The same expression must pick the same list in the Select
					' Case below.
					.InitFromList(oGet.AsVCget, If(eClick.AltCombo, If(xFiltros.lPermitirVacia, tvListaAltCombo, tvListaAltComboSinVaciarFechas), tvListaCombo), True, "", "CodigoLista", True)
					.AddColumn("ValorLista", "Valor", "C", If(eClick.AltCombo, 125, 175))
					' Starts at -1 and receives the selected row from Run. If Run returns False,
					' the If block is skipped and control falls through to the plain limit check
					' and PostValidacion after End Using, which also resets the tag to 0.
					Dim iFila As Integer = -1
					If .Run(False, Me, False, iFila) Then
						Dim oVCtxtFechaDesde As VCget
						Dim oVCtxtFechaHasta As VCget

						' Obtenemos los controles
						' Si el control desde o hasta no están como filtro los obtenemos del xFiltros, para evitar pérdidas de referencias
						If TypeOf oGet Is VCflt Then
							If CType(oGet, VCflt).Hasta = "*" Then
								oVCtxtFechaDesde = oGet.AsVCget
								oVCtxtFechaHasta = CType(oGet, VCflt).FiltroHasta.AsVCget
							Else
								oVCtxtFechaDesde = CType(oGet, VCflt).FiltroDesde.AsVCget
								oVCtxtFechaHasta = oGet.AsVCget
							End If
						Else
							' For plain controls, the range targets come from xFiltros. The range
							' cases below dereference them without a Nothing check, so both must
							' be set before an alt-combo range is chosen.
							oVCtxtFechaDesde = xFiltros.oGetFechaDesde
							oVCtxtFechaHasta = xFiltros.oGetFechaHasta
						End If

						' Inicializamos los controles de fecha
						If eClick.AltCombo Then
							If oVCtxtFechaDesde IsNot Nothing Then oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", 0)
							If oVCtxtFechaHasta IsNot Nothing Then oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", 0)
						Else
							oGet.Tags.AddOrUpdate("CodigoFecha", 0)
						End If

						' Maps the selected row index to its eFechasComboFecha code, through the
						' same list expression used to display the rows.
						Select Case If(eClick.AltCombo, If(xFiltros.lPermitirVacia, tvListaAltCombo, tvListaAltComboSinVaciarFechas)(iFila).CodigoLista, tvListaCombo(iFila).CodigoLista)
							Case eFechasComboFecha.Calendario
								' Returns False at once, as in calendar-only mode; the date is
								' applied later by the dialog's callback, without the limit check
								' below.
								MostrarCalendario(oGet)
								Exit Function


							' COMBO NORMAL
							Case eFechasComboFecha.Hoy
								' Each single-date choice writes the date that FechaAjustada
								' computes into oGet and stores the matching eFechaAjustada code
								' in its tag. That records which preset produced the value.
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Hoy)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Hoy))
							Case eFechasComboFecha.Ayer
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Ayer)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Ayer))
							Case eFechasComboFecha.Mañana
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Mañana)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Mañana))
							Case eFechasComboFecha.PrSemana
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.LunesSemana)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.LunesSemana))
							Case eFechasComboFecha.UlSemana
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.DomingoSemana)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.DomingoSemana))
							Case eFechasComboFecha.PrMes
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaMes)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaMes))
							Case eFechasComboFecha.UlMes
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaMes)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaMes))
							Case eFechasComboFecha.PrTrimestre
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaTrimestre)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaTrimestre))
							Case eFechasComboFecha.UlTrimestre
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaTrimestre)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaTrimestre))
							Case eFechasComboFecha.PrAño
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaAño)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaAño))
							Case eFechasComboFecha.UlAño
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaAño)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaAño))
							Case eFechasComboFecha.PrMesAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaMesAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaMesAnterior))
							Case eFechasComboFecha.UlMesAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaMesAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaMesAnterior))
							Case eFechasComboFecha.PrSemanaAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaSemanaAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaSemanaAnterior))
							Case eFechasComboFecha.UlSemanaAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaSemanaAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaSemanaAnterior))
							Case eFechasComboFecha.PrTrimestreAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaTrimestreAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaTrimestreAnterior))
							Case eFechasComboFecha.UlTrimestreAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaTrimestreAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaTrimestreAnterior))
							Case eFechasComboFecha.PrAñoAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaAñoAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaAñoAnterior))
							Case eFechasComboFecha.UlAñoAnterior
								oGet.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaAñoAnterior)
								oGet.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaAñoAnterior))


							' COMBO ALT
							Case eFechasComboFecha.VaciarFechas

								' Vaciamos las fechas
								oVCtxtFechaDesde.BorrarValor()
								' The blank choice still stores nonzero codes
								' (BlancoDesde/BlancoHasta), so an empty range that came from this
								' choice can be told apart from one left empty by hand.
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.BlancoDesde))
								oVCtxtFechaHasta.BorrarValor()
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.BlancoHasta))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							' Writes yesterday into the desde control and today into the hasta
							' control, tagging each with its own code. For example, with today
							' being the 10th, desde becomes the 9th and hasta the 10th.
							Case eFechasComboFecha.AyerHoy

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Ayer)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Ayer))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Hoy)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Hoy))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.HoyMañana

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Hoy)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Hoy))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.Mañana)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.Mañana))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							' Fills the current week: desde gets LunesSemana and hasta gets
							' DomingoSemana.
							Case eFechasComboFecha.Semana

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.LunesSemana)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.LunesSemana))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.DomingoSemana)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.DomingoSemana))


								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.Mes

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaMes)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaMes))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaMes)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaMes))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.Trimestre

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaTrimestre)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaTrimestre))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaTrimestre)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaTrimestre))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.Año

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaAño)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaAño))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaAño)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaAño))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							' The previous-period ranges pair PrimerDia...Anterior with
							' UltimoDia...Anterior for the desde and hasta controls respectively.
							Case eFechasComboFecha.SemanaAnterior

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaSemanaAnterior)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaSemanaAnterior))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaSemanaAnterior)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaSemanaAnterior))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.MesAnterior

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaMesAnterior)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaMesAnterior))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaMesAnterior)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaMesAnterior))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.TrimestreAnterior

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaTrimestreAnterior)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaTrimestreAnterior))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaTrimestreAnterior)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaTrimestreAnterior))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)
							Case eFechasComboFecha.AñoAnterior

								' Desde
								oVCtxtFechaDesde.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.PrimerDiaAñoAnterior)
								oVCtxtFechaDesde.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.PrimerDiaAñoAnterior))

								' Hasta
								oVCtxtFechaHasta.Valor = RutFechaHora.FechaAjustada(RutFechaHora.eFechaAjustada.UltimoDiaAñoAnterior)
								oVCtxtFechaHasta.Tags.AddOrUpdate("CodigoFecha", CInt(RutFechaHora.eFechaAjustada.UltimoDiaAñoAnterior))

								' Hacemos que por defecto sea mayor que el desde, para que funcione
								SetTipoFiltroDefecto(oVCtxtFechaDesde, oVCtxtFechaHasta)

						End Select

						' Only oGet is checked against the limits. When a range choice fills the
						' partner control, that partner's new value is not range-checked here.
						If ValidarLimiteFechas(oGet) = False Then Return False

						' On success the preset's CodigoFecha tag is kept, unlike the path below,
						' which resets it.
						If PostValidacion(oGet, lForzar, eValidar) Then
							oGet.ResetOriginalText()
							Return True
						Else
							Return False
						End If
					End If

				End With
			End Using
		End If

		' Reached for typed edits and when the list is dismissed without a selection.
		If ValidarLimiteFechas(oGet) = False Then Return False

		If PostValidacion(oGet, lForzar, eValidar) Then
			' A manually entered or kept value is no longer tied to a preset, so its code returns
			' to 0.
			oGet.Tags.AddOrUpdate("CodigoFecha", 0)
			oGet.ResetOriginalText()
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Both controls get MayorQue when the desde is a VCflt. The hasta is cast without its own type
	''' check, so it must be a VCflt whenever the desde is one.
	''' </summary>
	Private Sub SetTipoFiltroDefecto(oGetDesde As VCget, oGetHasta As VCget)
		If TypeOf oGetDesde Is VCflt Then
			CType(oGetDesde, VCflt).TipoFiltro = VCflt.eTipoFiltro.MayorQue
			CType(oGetHasta, VCflt).TipoFiltro = VCflt.eTipoFiltro.MayorQue
		End If
	End Sub

	''' <summary>
	''' Empty values pass only if lPermitirVacia. Bounds are inclusive because the comparisons are
	''' strict. For example, with a lower limit of the 10th, the 10th passes, while the 9th shows
	''' the error, moves focus to the control and returns False.
	''' </summary>
	Private Function ValidarLimiteFechas(oGet As IVCtxt) As Boolean
		' Validamos los límites de fecha
		If oGet.IsEmpty Then
			Return xFiltros.lPermitirVacia
		Else
			' Si ninguna de las fechas límite está definida es que no hay restricción
			If xFiltros.dFechaLimiteInferior = #1/1/1753# And xFiltros.dFechaLimiteSuperior = #1/1/1753# Then Return True

			' Each bound is tested only when it was changed from the default, so a lower bound
			' alone or an upper bound alone works.
			If xFiltros.dFechaLimiteInferior <> #1/1/1753# Then
				If oGet.GetDate < xFiltros.dFechaLimiteInferior Then
					RutTexto.SetFocusWithErrorMsg(String.Format("La fecha no puede ser inferior a {0}", xFiltros.dFechaLimiteInferior.ToShortDateString), oGet, "Validación de datos", True)
					Return False
				End If
			End If

			If xFiltros.dFechaLimiteSuperior <> #1/1/1753# Then
				If oGet.GetDate > xFiltros.dFechaLimiteSuperior Then
					RutTexto.SetFocusWithErrorMsg(String.Format("La fecha no puede ser superior a {0}", xFiltros.dFechaLimiteSuperior.ToShortDateString), oGet, "Validación de datos", True)
					Return False
				End If
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Opens the calendar dialog on the control's current date, or on today's date if the control
	''' is empty.
	''' </summary>
	Private Sub MostrarCalendario(oGet As IVCtxt)
		Dim oCal As New cDlgcalendario
		With oCal
			.xVars.dFecha = If(oGet.IsEmpty, Date.Today, oGet.GetDate)
			.xVars.lModoRapido = True
			' Captures oGet and writes the picked date only when the dialog closes with lOk.
			' Cancelling leaves the control unchanged, and no limit check runs on the picked date
			' here.
			.WhenClosed = Sub() If .xVars.lOk Then oGet.Valor = .xVars.dFecha
			.WaitFrmPadre = True
			' The dialog is run against oFrmPadre with WaitFrmPadre set.
			.Run(oFrmPadre)
		End With
	End Sub
End Class
