' Builds the SQL behind the report form on the shared tvDatos.SQLBase. JoinsAndFields adds SELECT
' expressions, either from every bound field or, in search mode, from the pipe-separated search
' keys and sort order. It then calls GenerarWhereSQL, which walks the bound filter controls and
' turns each value that counts as set into a WHERE condition. ReturnFilter runs that pair twice:
' once for an ID-only subquery and once for the full query. The AddOtraConsulta family queues
' extra queries as rows of tvOtrasConsultas. AddSQLSelect and AddSQLWhere are raised after the
' built-in parts so handlers can append their own.
Imports EvnevioCtls
Imports EvnevioDatos
Imports DevExpress.Xpf.Grid
Imports EvnevioGlobalResources
Imports EvnevioGlobalResources.cTools
Imports EvnevioDatos.cTypeTools
Imports EvnevioCtls.cTemaControles
Imports System.Windows
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Printing
Imports DevExpress.Xpf.RichEdit

Partial Public Class cReportFormBase


#Region "Procesos previos"
	''' <summary>
	''' With lReturnFilter False, fills the select list and the field descriptions, then builds the
	''' WHERE. With True, skips the select building, builds the WHERE, then replaces the select list
	''' with oCampoID_Buscado alone so the query returns only IDs. With no bound fields it exits
	''' before building any SELECT or WHERE.
	''' </summary>
	Private Sub JoinsAndFields(Optional lReturnFilter As Boolean = False)

		If tvBindingsFields.Count = 0 Then Exit Sub

		Dim cCampos As String = cCamposBusqueda

		' Descriptions are rebuilt on every call, so the second call made by ReturnFilter does not
		' keep stale entries.
		dicDescripcionesCampos.Clear()

		Dim cPartes As String()
		Dim cParte As String


		If lReturnFilter = False Then
			' Search mode selects only the fields named in cCamposBusqueda, in that order; for
			' example "A|B" selects A's expression and then B's.
			If nTipoProcesoRpt = nProcBusqueda Then
				cPartes = cCampos.Split("|")

				For Each cParte In cPartes
					Dim BFR As BindingFieldsRow = tvBindingsFields.SelectRow(Function(r) r.Key = cParte, Nothing, Nothing)
					If BFR Is Nothing Then
						' A key that is not a bound field falls back to the search-properties row,
						' where each set column from CampoForzado1 to CampoForzado5 adds one
						' select expression and no description. A key found in neither table is
						' skipped.
						Dim PBR As PropiedadesBusquedaRow = tvPropiedadesBusquedaOrden.SelectRow(Function(r) r.Key = cParte, Nothing, Nothing)
						If PBR Is Nothing Then Continue For
						For iCampoForzado As Integer = 1 To 5
							If PBR("CampoForzado" & iCampoForzado) IsNot Nothing Then tvDatos.SQLBase.SELEC(PBR("CampoForzado" & iCampoForzado))
						Next
					Else
						tvDatos.SQLBase.SELEC(BFR.ExpresionSQL)
						AddDescripcion(cParte, BFR.Descripcion)
					End If
				Next

				' The searched ID and name fields are selected whenever they are defined, beside
				' the user's chosen columns.
				If oCampoID_Buscado IsNot Nothing Then
					tvDatos.SQLBase.SELEC(oCampoID_Buscado)
				End If
				If oCampoNombreBuscado IsNot Nothing Then
					tvDatos.SQLBase.SELEC(oCampoNombreBuscado)
				End If

				If oClaseReport.xVarsRpt.oDAV IsNot Nothing Then
					' The TOP value is read before AddFieldsBusqueda and written back after it, so
					' the fields it adds leave the row limit unchanged.
					Dim nTopSelect As Integer = tvDatos.SQLBase.GetTopSelect
					oClaseReport.xVarsRpt.oDAV.AddFieldsBusqueda(tvDatos)
					tvDatos.SQLBase.ChangeTopSelect(nTopSelect)
				End If

				For Each oCampoForzado In lstCamposForzadosBusqueda
					tvDatos.SQLBase.SELEC(oCampoForzado)
				Next

				' Each sort part looks like "campo DIR", and LeftChar keeps the text before the
				' first space, so "Fecha DESC" looks up "Fecha". That field is selected as well.
				If cOrdenProceso <> "" Then
					cPartes = cOrdenProceso.Split("|")
					For Each cParte In cPartes
						Dim cCampo As String = RutTexto.LeftChar(cParte, " ", False)
						Dim BFR As BindingFieldsRow = tvBindingsFields.SelectRow(Function(r) r.Key = cCampo, Nothing, Nothing)
						If BFR Is Nothing Then
							Dim PBR As PropiedadesBusquedaRow = tvPropiedadesBusquedaOrden.SelectRow(Function(r) r.Key = cCampo, Nothing, Nothing)
							If PBR Is Nothing Then Continue For
							For iCampoForzado As Integer = 1 To 5
								If PBR("CampoForzado" & iCampoForzado) IsNot Nothing Then tvDatos.SQLBase.SELEC(PBR("CampoForzado" & iCampoForzado))
							Next
						Else
							tvDatos.SQLBase.SELEC(BFR.ExpresionSQL)
						End If
					Next
				End If
			Else
				' Outside search mode, every bound field is selected and described.
				For Each BFR As BindingFieldsRow In tvBindingsFields
					tvDatos.SQLBase.SELEC(BFR.ExpresionSQL)

					' An empty description is derived from the expression's table and field, then
					' stored back in the row so later calls reuse it.
					If BFR.Descripcion = "" Then

						Dim cTablaNombre As String = ""
						Dim cTablaPrefijo As String = ""
						Dim cCampoGet As String = ""
						Dim lTablaPrincipal As Boolean

						If TypeOf BFR.ExpresionSQL.Sentencia Is ITyped AndAlso CType(BFR.ExpresionSQL.Sentencia, ITyped).IsCampo Then
							Dim Campo As ICampo = BFR.ExpresionSQL.Sentencia
							cTablaNombre = cStringsReport.GetTablaDescripcion(CType(Campo, ITyped).GetTablaSQL)
							cTablaPrefijo = CType(Campo, ITyped).GetTablaSQL.cAlias
							cCampoGet = CType(Campo, ITyped).GetCampo
							' lTablaPrincipal is True when the table has an oTablaPadre and is
							' passed as is to GetDescripcion.
							lTablaPrincipal = (CType(Campo, ITyped).GetTablaSQL.oTablaPadre IsNot Nothing)
						ElseIf TypeOf BFR.ExpresionSQL Is cAliasSQL Then
							Dim oAliasSQL As cAliasSQL = BFR.ExpresionSQL
							Dim oTablaSQL As cDatosSQL = oAliasSQL.GetTablaSQL
							cTablaNombre = cStringsReport.GetTablaDescripcion(oAliasSQL.GetTablaSQL)
							cTablaPrefijo = oTablaSQL.cAlias
							cCampoGet = oAliasSQL.GetAliasStr
							lTablaPrincipal = (oTablaSQL.oTablaPadre IsNot Nothing)
							oTablaSQL = Nothing
						End If

						If cTablaNombre <> "" Then
							BFR.Descripcion = cStringsReport.GetDescripcion(cTablaNombre, cTablaPrefijo, cCampoGet, lTablaPrincipal, nTipoInforme).cDescripcion
						Else
							' When no table could be resolved, the expression's alias text becomes
							' the description.
							BFR.Descripcion = BFR.ExpresionSQL.GetAliasStr
						End If

					End If
					AddDescripcion(BFR.Key, BFR.Descripcion)
				Next
			End If

			' Raised after the built-in columns, so handler fields come last in the select list.
			RaiseEvent AddSQLSelect()
		End If

		' The WHERE is built in both modes, so the ID-only query filters the same way as the full
		' one.
		GenerarWhereSQL()

		If lReturnFilter Then
			' Without an ID field a message is shown and the select list is left as built;
			' ReturnFilter checks the same field and stops.
			If oCampoID_Buscado Is Nothing Then
				OK_Message("Para usar la pantalla de informes para retornar un filtro hay que especificar el campo del ID. Consulte con Evnevio Soft", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
				If EvnevioCtls.Aplicacion.IsDebug Then Stop
			Else
				tvDatos.SQLBase.LimpiarSelect()
				tvDatos.SQLBase.SELEC(oCampoID_Buscado)
			End If
		End If

	End Sub


	''' <summary>
	''' Walks tvBindingsControls in order, skipping manual bindings, ignored controls, bindings with
	''' neither a filter expression nor OR fields, and controls hidden while the parent form is
	''' visible. Each other control whose value counts as set adds conditions by control type.
	''' Checkboxes tied to option-list values are gathered into one IN list per field. BindingOr
	''' checkboxes are gathered into one OR group per expression.
	''' </summary>
	Private Sub GenerarWhereSQL()

		' cCampoAnterior, oAliasSQLWhere and lstNumbers hold the pending IN list for the current
		' field across loop iterations.
		Dim cCampoAnterior As String = ""
		Dim lstNumbers As New List(Of Integer)
		Dim dicLstWheresOr As New Dictionary(Of cAliasSQL, List(Of cSentencia))
		Dim lstAliasSQLWheresGroup As New List(Of cAliasSQL)
		Dim oAliasSQLWhere As cAliasSQL = Nothing

		If oClaseReport.CargarFormularioInformes Then
			For Each rBCR As BindingControlsRow In tvBindingsControls
				With rBCR
					If .TipoBinding = eBindingRpt.BindingManual Then
						Continue For
					End If
					Dim oCtl As IEvnevioValorCtls = .Control
					If oCtl.IsIgnored Then Continue For
					' The visibility test applies only while the parent form itself is visible, so
					' a form not yet shown filters on every control.
					If CType(oFrmPadre, UIElement).IsVisible AndAlso CType(oCtl, IEvnevioCtls).AsControl.IsVisible = False Then Continue For

					If .ExpresionFiltroSQL Is Nothing AndAlso .lstCamposOr Is Nothing Then
						Continue For
					End If
					Dim cCampo As String
					If .ExpresionFiltroSQL Is Nothing Then
						cCampo = ""
					Else
						If .ExpresionFiltroSQL.Sentencia.IsField Then
							' cCampo is the filter expression's alias and is compared with
							' cCampoAnterior to detect a change of field between consecutive rows.
							cCampo = CType(CType(.ExpresionFiltroSQL.Sentencia, ITyped).GetAlias, String)
						Else
							cCampo = CType(.ExpresionFiltroSQL.GetAlias, String)
						End If
					End If

					' A row for a different field flushes the pending list first. For example,
					' rows for field X with values 1 and 4 followed by a row for Y emit X IN (1,4)
					' before Y is handled. Rows of one field therefore have to be adjacent to
					' share a list.
					If cCampoAnterior <> "" AndAlso cCampoAnterior <> cCampo Then
						If oAliasSQLWhere IsNot Nothing Then
							tvDatos.SQLBase.WHERE(oAliasSQLWhere.Sentencia.EN(lstNumbers, 1))
						End If
						oAliasSQLWhere = Nothing
						lstNumbers.Clear()
						cCampoAnterior = ""
					End If

					If CType(oCtl, IEvnevioCtls).CtlType = eCtlType.Filtro Then
						' For range popups, the applied "from" control is the one evaluated.
						If CType(oCtl, VCflt).IsRangePopup Then
							oCtl = CType(oCtl, VCflt).ControlDesdeAplicado
						End If
					End If

					' An empty control adds nothing except in two cases. A filter still goes on
					' when its applied type is not Igual, or when its "to" control exists and is
					' set or not Igual. A three-state checkbox still goes on when it holds True or
					' False.
					If oCtl.IsEmpty Then
						If CType(oCtl, IEvnevioCtls).CtlType = eCtlType.Filtro Then
							With CType(oCtl, VCflt)
								If .TipoFiltroAplicado = VCflt.eTipoFiltro.Igual Then
									If .ControlHastaAplicado Is Nothing Then
										Continue For
									ElseIf .ControlHastaAplicado IsNot Nothing AndAlso _
									(.ControlHastaAplicado.IsEmpty AndAlso .ControlHastaAplicado.TipoFiltroAplicado = VCflt.eTipoFiltro.Igual) Then
										Continue For
									End If
								End If
							End With
						ElseIf CType(oCtl, IEvnevioCtls).CtlType = eCtlType.Checkbox Then
							With CType(oCtl, VCchk)
								If .IsThreeState Then
									If .IsChecked Is Nothing Then
										Continue For
									End If
								Else
									Continue For
								End If
							End With
						Else
							Continue For
						End If
					End If

					Dim Codigo As Integer
					' Bit-mask bindings take the code from VCget.Codigo or VCgroup.AltValue and
					' pass it to WhereTriState together with MascaraBits.
					If .TipoBinding = eBindingRpt.BindingMascaraBits Then
						If TypeOf oCtl Is VCget Then
							Codigo = CType(oCtl, VCget).Codigo
						ElseIf TypeOf oCtl Is VCgroup Then
							Codigo = CType(oCtl, VCgroup).AltValue
						Else
							OK_Message("Ver que pasa", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Exclamacion, 0)
						End If

						tvDatos.SQLBase.WHERE(cStr2Where.WhereTriState(CType(.ExpresionFiltroSQL, cSentencia), .MascaraBits, Codigo))
					Else
						' The date-only or time-only expression is written back into the row's
						' ExpresionFiltroSQL before the condition is built from it.
						Select Case .TipoFiltroDateTime
							Case eTipoFiltroDateTime.Normal
							Case eTipoFiltroDateTime.SoloFecha
								.ExpresionFiltroSQL = CType(CType(.ExpresionFiltroSQL, cAlias).Sentencia, cSentencia).SOLO_FECHA()
							Case eTipoFiltroDateTime.SoloHora
								.ExpresionFiltroSQL = CType(CType(.ExpresionFiltroSQL, cAlias).Sentencia, cSentencia).SOLO_HORA()
							Case Else

						End Select
						Select Case CType(oCtl, IEvnevioCtls).CtlType
							Case eCtlType.GetCtl
								' OR binding: each field in lstCamposOr is matched against the
								' same code and the results are joined by cOR. For example, fields
								' A and B with code 7 give one condition on A OR one on B.
								If .FiltroOr Then
									Dim lstWheresOr As New List(Of cSentencia)
									For Each rCampoOr As cAliasSQL In .lstCamposOr
										lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, CType(oCtl, VCget).Codigo, Nothing, cStr2Where.eWhere.None, False, Nothing, False))
									Next
									tvDatos.SQLBase.WHERE(New cOR(lstWheresOr.ToArray))
								Else
									' A code of 0 filters on the control's text value instead of
									' the code.
									If CType(oCtl, VCget).Codigo <> 0 Then
										tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cSentencia), CType(oCtl, VCget).Codigo, Nothing, cStr2Where.eWhere.None, False, Nothing, False))
									Else
										tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cSentencia), CType(oCtl, VCget).Valor, Nothing, cStr2Where.eWhere.None, False, Nothing, False))
									End If
								End If

							Case eCtlType.Checkbox
								With CType(.Control, VCchk)
									If .IsThreeState Then
										If .IsChecked Is Nothing Then
											Continue For
										End If
									End If

									' A two-state checkbox in group mode takes one of two paths.
									' With an option value, it joins the IN list when checked.
									' Without one, it adds a single WhereGroupCheckBox per filter
									' expression, and lstAliasSQLWheresGroup stops repeats.
									If .IsThreeState = False AndAlso .ModoFiltro_VCgroup <> 0 Then
										If rBCR.ValorListaOpciones IsNot Nothing Then
											If .ValorAsBoolean Then
												'bug 2012-01-16: si hay varios filtros al mismo campo (They Must Be Or) este if saltaba porque el campo era el mismo
												If cCampoAnterior <> cCampo Then
													cCampoAnterior = cCampo
													If oAliasSQLWhere Is Nothing Then
														oAliasSQLWhere = rBCR.ExpresionFiltroSQL
													End If
												End If
												' For example, three checked boxes on one field with
												' values 1, 2 and 5 leave lstNumbers as {1, 2, 5}.
												lstNumbers.Add(rBCR.ValorListaOpciones)
											End If
										Else
											If lstAliasSQLWheresGroup.Contains(rBCR.ExpresionFiltroSQL) = False Then
												tvDatos.SQLBase.WHERE(cStr2Where.WhereGroupCheckBox(CType(rBCR.ExpresionFiltroSQL, cAlias), .Valor_VCgroup, .ModoFiltro_VCgroup))
												lstAliasSQLWheresGroup.Add(rBCR.ExpresionFiltroSQL)
											End If
										End If
									ElseIf rBCR.TipoBinding = eBindingRpt.BindingOr Then
										Debug.Assert(False)
										If dicLstWheresOr.ContainsKey(rBCR.ExpresionFiltroSQL) = False Then
											dicLstWheresOr.Add(rBCR.ExpresionFiltroSQL, New List(Of cSentencia))
										End If
										' Conditions are grouped by expression and emitted as cOR
										' groups after the loop.
										dicLstWheresOr(rBCR.ExpresionFiltroSQL).Add(cStr2Where.WhereCheckBox(CType(rBCR.ExpresionFiltroSQL, cAlias), If(.ValorAsBoolean, 1, 0), rBCR.MascaraBits))
									Else
										' The checkbox value is passed as 1 or 0 together with the
										' binding's bit mask.
										tvDatos.SQLBase.WHERE(cStr2Where.WhereCheckBox(CType(rBCR.ExpresionFiltroSQL, cAlias), If(.ValorAsBoolean, 1, 0), rBCR.MascaraBits))
									End If
								End With
							Case eCtlType.TextBox
								If .FiltroOr Then
									Dim lstWheresOr As New List(Of cSentencia)
									For Each rCampoOr As cAliasSQL In .lstCamposOr
										If .TipoBinding = eBindingRpt.BindingCodigos Then
											lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, CType(oCtl, VCtxt).ValorObject, Nothing, cStr2Where.eWhere.Codigos, False, Nothing, False))
										Else
											lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, CType(oCtl, VCtxt).ValorObject, Nothing, cStr2Where.eWhere.None, False, Nothing, False))
										End If
									Next
									tvDatos.SQLBase.WHERE(New cOR(lstWheresOr.ToArray))
								Else
									' BindingCodigos uses the Codigos match mode, BindingCCC
									' builds its condition from the whole text control, and any
									' other binding uses a plain match on ValorObject.
									If .TipoBinding = eBindingRpt.BindingCodigos Then
										tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), CType(oCtl, VCtxt).ValorObject, Nothing, cStr2Where.eWhere.Codigos, False, Nothing, False))
									ElseIf .TipoBinding = eBindingRpt.BindingCCC Then
										tvDatos.SQLBase.WHERE(cStr2Where.WhereCCC(CType(oCtl, VCtxt), CType(.ExpresionFiltroSQL, cAliasSql)))
									Else
										tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), CType(oCtl, VCtxt).ValorObject, Nothing, cStr2Where.eWhere.None, False, Nothing, False))
									End If
								End If
							Case eCtlType.Group
								' An AltValue of -1 adds no condition.
								If CType(oCtl, VCgroup).AltValue <> -1 Then
									tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), CType(oCtl, VCgroup).AltValue, Nothing, cStr2Where.eWhere.Igual, False, Nothing, False))
								End If

							Case eCtlType.Filtro
								Dim oFiltro As VCflt = CType(oCtl, VCflt)

								' The match operator is derived from the filter's applied state
								' and the binding's SqlDbType, and it picks the Lista, range or
								' single-value path below.
								Dim eTipoFiltro As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFiltro, .SqlDbType)

								If .FiltroOr Then
									Dim lstWheresOr As New List(Of cSentencia)
									For Each rCampoOr As cAliasSQL In .lstCamposOr
										' BindingID filters use FiltroLista for list mode,
										' otherwise Codigo, and add nothing when the code is -1.
										If .TipoBinding = eBindingRpt.BindingID Then
											If eTipoFiltro = cStr2Where.eWhere.Lista Then
												lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, oFiltro.FiltroLista, Nothing, eTipoFiltro, False, Nothing, False))
											Else
												If CType(oFiltro, VCget).Codigo <> -1 Then
													lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, CType(oFiltro, VCget).Codigo, Nothing, eTipoFiltro, False, Nothing, False))
												End If
											End If
										Else
											' While FiltroDesde is set, no field of the OR list
											' gets a condition.
											If oFiltro.FiltroDesde IsNot Nothing Then
												Continue For
											ElseIf oFiltro.ControlHastaAplicado IsNot Nothing Then
												' With a "to" control applied, a from-to range
												' condition is built.
												lstWheresOr.Add(cStr2Where.WhereDesdeHasta(oFiltro, rCampoOr, .SqlDbType, Nothing))
											Else
												If eTipoFiltro = cStr2Where.eWhere.Lista Then
													lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, oFiltro.FiltroLista, Nothing, eTipoFiltro, False, Nothing, False))
												Else
													lstWheresOr.Add(cStr2Where.WhereStr(rCampoOr, CType(oFiltro, VCget).ValorObject, Nothing, eTipoFiltro, False, Nothing, False))
												End If
											End If
										End If
									Next
									tvDatos.SQLBase.WHERE(New cOR(lstWheresOr.ToArray))
								Else
									If .TipoBinding = eBindingRpt.BindingID Then
										If eTipoFiltro = cStr2Where.eWhere.Lista Then
											tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), oFiltro.FiltroLista, Nothing, eTipoFiltro, False, Nothing, False))
										Else
											If CType(oFiltro, VCget).Codigo <> -1 Then
												tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), CType(oFiltro, VCget).Codigo, Nothing, eTipoFiltro, False, Nothing, False))
											End If
										End If
									Else
										' While FiltroDesde is set, this binding adds no
										' condition.
										If oFiltro.FiltroDesde IsNot Nothing Then
											Continue For
										ElseIf oFiltro.ControlHastaAplicado IsNot Nothing Then
											tvDatos.SQLBase.WHERE(cStr2Where.WhereDesdeHasta(oFiltro, CType(.ExpresionFiltroSQL, cAliasSql), .SqlDbType, Nothing))
										Else
											If eTipoFiltro = cStr2Where.eWhere.Lista Then
												tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), oFiltro.FiltroLista, Nothing, eTipoFiltro, False, Nothing, False))
											Else
												tvDatos.SQLBase.WHERE(cStr2Where.WhereStr(CType(.ExpresionFiltroSQL, cAliasSql), CType(oFiltro, VCget).ValorObject, Nothing, eTipoFiltro, False, Nothing, False))
											End If
										End If
									End If
								End If
							Case Else
								Continue For
						End Select
					End If
				End With
			Next
		End If

		' Emits the IN list still pending after the last row.
		If cCampoAnterior <> "" Then
			If oAliasSQLWhere IsNot Nothing Then
				tvDatos.SQLBase.WHERE(oAliasSQLWhere.Sentencia.EN(lstNumbers, 1))
			End If
		End If

		' Each expression's collected checkbox conditions become one OR group.
		For nWhereOr As Integer = 0 To dicLstWheresOr.Count - 1
			tvDatos.SQLBase.WHERE(New cOR(dicLstWheresOr.ElementAt(nWhereOr).Value.ToArray))
		Next

		If oClaseReport.xVarsRpt.oDAV IsNot Nothing Then
			oClaseReport.xVarsRpt.oDAV.AddFiltrosBusqueda(tvDatos)
		End If

		' lstWheres is emptied before AddSQLWhere, so handlers start from an empty list on every
		' build.
		lstWheres.Clear()
		RaiseEvent AddSQLWhere()
	End Sub

	''' <summary>
	''' Reads the bindings, then runs JoinsAndFields(True) to capture the ID-only SQL as the
	''' subquery. It then runs JoinsAndFields(False) on the same SQLBase for the full query. Both
	''' strings go to GetSubQueryReturnFilter handlers, and the result is stored in xVarsBuscar with
	''' the state AplicarFiltro.
	''' </summary>
	Public Sub ReturnFilter(ByRef xVarsBuscar As sBuscarReport)

		LeerBindingsAndFields()

		Dim cSubquery As String = ""

		JoinsAndFields(True)

		' Without an ID field, xVarsBuscar is left unchanged.
		If oCampoID_Buscado Is Nothing Then Exit Sub

		cSubquery = tvDatos.SQLBase.GetSQL(False, False, False, True)

		JoinsAndFields(False)

		Dim cConsulta = tvDatos.SQLBase.GetSQL(False, False, False, True)


		RaiseEvent GetSubQueryReturnFilter(cConsulta, cSubquery)

		' Unless lRetSubQuery is set, the SQL is tagged, giving "@SUBQUERY=" followed by the
		' subquery text.
		If Not oClaseReport.xVarsRpt.lRetSubQuery Then cSubquery = "@SUBQUERY=" & cSubquery

		xVarsBuscar.cSubQuery = cSubquery
		xVarsBuscar.nEstadoRetSubQuery = eEstadoRetSubQuery.AplicarFiltro
	End Sub

#End Region

#Region "Otras consultas"
	''' <summary>
	''' Queues a query to run, optionally with a subquery filter field and a main-table field;
	''' lMostrarEnInforme decides whether it appears in the report.
	''' </summary>
	Public Sub AddOtraConsulta(cNombreTabla As String, tvDatosConsulta As IDatosList, Optional oCampoFiltroSubQuery As cAliasSQL = Nothing, Optional oCampoTablaPrincipal As cAliasSQL = Nothing, Optional lMostrarEnInforme As Boolean = True)
		Try
			With tvOtrasConsultas.AddNew
				.NombreTabla = cNombreTabla
				.tvDatos = tvDatosConsulta
				.CampoFiltroSubQuery = oCampoFiltroSubQuery
				.CampoTablaPrincipal = oCampoTablaPrincipal
				.EjecutarConsulta = True
				.MostrarEnInforme = lMostrarEnInforme
			End With
		Catch ex As Exception
			Stop
		End Try
	End Sub

	''' <summary>
	''' Same as above, but the query is given as SQL text.
	''' </summary>
	Public Sub AddOtraConsulta(cNombreTabla As String, cConsultaSQL As String, tvDatosConsulta As IDatosList, Optional lMostrarEnInforme As Boolean = True)
		With tvOtrasConsultas.AddNew
			.NombreTabla = cNombreTabla
			.ConsultaSQL = cConsultaSQL
			.tvDatos = tvDatosConsulta
			.EjecutarConsulta = True
			.MostrarEnInforme = lMostrarEnInforme
		End With
	End Sub

	''' <summary>
	''' Queues a query whose result is stored under cKey rather than shown in the report.
	''' </summary>
	Public Sub AddOtraConsulta_GetValor(cKey As String, oDatosSQL As cDatosSQL)
		With tvOtrasConsultas.AddNew
			.NombreTabla = cKey
			.DatosSQL = oDatosSQL
			.EjecutarConsulta = True
			.MostrarEnInforme = False
		End With
	End Sub

	Public Sub AddOtraConsulta_GetValor(cKey As String, cConsultaSQL As String)
		With tvOtrasConsultas.AddNew
			.NombreTabla = cKey
			.ConsultaSQL = cConsultaSQL
			.EjecutarConsulta = True
			.MostrarEnInforme = False
		End With
	End Sub

	''' <summary>
	''' Like the GetValor variants, with ListaDeValores set on the queued row.
	''' </summary>
	Public Sub AddOtraConsulta_GetLista(cKey As String, oDatosSQL As cDatosSQL)
		With tvOtrasConsultas.AddNew
			.NombreTabla = cKey
			.DatosSQL = oDatosSQL
			.EjecutarConsulta = True
			.MostrarEnInforme = False
			.ListaDeValores = True
		End With
	End Sub

	Public Sub AddOtraConsulta_GetLista(cKey As String, cConsultaSQL As String)
		With tvOtrasConsultas.AddNew
			.NombreTabla = cKey
			.ConsultaSQL = cConsultaSQL
			.EjecutarConsulta = True
			.MostrarEnInforme = False
			.ListaDeValores = True
		End With
	End Sub

	''' <summary>
	''' Registers the extra data and makes it the report's DataMember; lOcultar_tvDatos records
	''' whether the main query's data is hidden.
	''' </summary>
	Public Sub AddOtrosDatos_DataMember(cNombreTabla As String, tvOtrosDatos As IDatosList, lOcultarDatosConsultaPrincipal As Boolean)
		AddOtrosDatos(cNombreTabla, tvOtrosDatos)
		DataMember = cNombreTabla
		lOcultar_tvDatos = lOcultarDatosConsultaPrincipal
	End Sub
#End Region


End Class
