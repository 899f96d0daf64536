Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class cFichaDBBase
	Implements IDisposable, INotifyVWindowClosed

	Public Sub AddCampoOrden(oCampo As cAlias, nTipoCampo As CamposOrdenRow.eTipoCampo)
		Dim drOrder As CamposOrdenRow

		drOrder = tvCamposOrden.AddNew
		drOrder.Campo = oCampo
		drOrder.TipoCampo = nTipoCampo
		drOrder = Nothing
	End Sub
	''' <summary>
	''' Begin clears the order fields; End refreshes the record once with the new order.
	''' </summary>
	Public Sub BeginCambiarCamposOrden()
		tvCamposOrden.Clear()
	End Sub
	Public Sub EndCambiarCamposOrden()
		FichaRefresh(0, False, Nothing, False)
	End Sub
	''' <summary>
	''' Stores the current row's order values for the next navigation filter. With no row they are
	''' cleared, and the filter falls back to the null defaults.
	''' </summary>
	Private Sub AsignarValoresCamposOrden(Optional ByVal drDatos As DataRow = Nothing)
		Dim drDBOrden As CamposOrdenRow

		If tvCamposOrden.Count = 0 Then Exit Sub

		For Each drOrden In tvCamposOrden
			drDBOrden = drOrden
			If drDatos Is Nothing Then
				drDBOrden.LastValor = Nothing
			Else
				Dim cAlias As String

				' Without an alias, a plain column expression is read from the row under its
				' column name.
				If drDBOrden.Campo.GetAliasStr = "" AndAlso TypeOf drDBOrden.Campo.Sentencia Is ICampo Then
					cAlias = CType(drDBOrden.Campo.Sentencia, ICampo).GetCampo
				Else
					cAlias = drDBOrden.Campo.GetAliasStr
				End If
				drDBOrden.LastValor = RowObj(drDatos, cAlias, Nothing)
			End If
		Next
	End Sub
	''' <summary>
	''' Builds the keyset filter that finds the row after (or before) the current one, in the order
	''' set by AddCampoOrden, using the values stored by AsignarValoresCamposOrden. For example,
	''' with fields A then B, last values 5 and 'x', and a forward move, the filter is: if A=5 and
	''' B='x' then evnevioID &gt; nLastID, otherwise A&gt;=5 and, when A=5, B&gt;='x'. Rows that
	''' are equal on every field are therefore ordered by evnevioID.
	''' </summary>
	Private Function GetSQLWhereCamposOrden(nMove As eMove) As String
		Dim cValorActual As String
		Dim cValorAnterior As String
		Dim cCampoActual As String
		Dim cCampoAnterior As String
		Dim cConcat1 As String
		Dim cConcat2 As String
		Dim cCsql As String
		Dim lSwitchIf As Boolean
		Dim lPrimerCampo As Boolean

		' Substring(5) later drops the leading " AND ". This check guarantees at least one field,
		' so those strings are never empty when trimmed.
		If tvCamposOrden.Count = 0 Then Return ""

		cValorActual = ""
		cValorAnterior = ""
		cCampoActual = ""
		cCampoAnterior = ""
		cConcat1 = ""
		cConcat2 = ""
		cCsql = ""
		' Only Anterior and RapidoAnteriores compare downwards; every other move compares upwards.
		lSwitchIf = nMove.InList(eMove.Anterior, eMove.RapidoAnteriores)
		lPrimerCampo = True

		For Each drOrden In tvCamposOrden
			Dim drCampoOrden As CamposOrdenRow

			drCampoOrden = drOrden

			''Pasamos el valor al SQL
			With drCampoOrden
				Select Case .TipoCampo
					Case CamposOrdenRow.eTipoCampo.Numerico
						' A null last value falls back to the same default used in ISNULL on the
						' column, so null values and null columns compare as equal.
						If .LastValor Is Nothing Then
							cValorActual = "0"
						Else
							cValorActual = CDec(.LastValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
						End If

						cCampoActual = .Campo.Sentencia.ISNULL(0).GetSQL

					Case CamposOrdenRow.eTipoCampo.Caracter
						If .LastValor Is Nothing Then
							cValorActual = "''"
						Else
							cValorActual = CStr(.LastValor).Comillas
						End If
						cCampoActual = .Campo.Sentencia.ISNULL("").GetSQL

					Case CamposOrdenRow.eTipoCampo.Fecha
						If .LastValor Is Nothing Then
							cValorActual = ToSQLString(#1/1/1753#)
						Else
							cValorActual = CDate(.LastValor).ToSQLString
						End If
						cCampoActual = .Campo.Sentencia.ISNULL(#1/1/1753#).GetSQL
				End Select

				' cConcat2 tests equality on all fields and selects the tie case, which is decided
				' by evnevioID.
				cConcat2 &= " AND " & cCampoActual & "=" & cValorActual

				If lPrimerCampo = True Then
					''El primer campo del 'Order by'
					cCsql &= " AND " & cCampoActual & If(lSwitchIf = True, "<=", ">=") & cValorActual
					lPrimerCampo = False
				Else
					''El resto de los campos
					cConcat1 &= " AND " & cCampoAnterior & "=" & cValorAnterior
					cCsql &= " AND (CASE WHEN " & cConcat1.Substring(5) & " THEN (CASE WHEN " & cCampoActual & If(lSwitchIf = True, "<=", ">=") & cValorActual & " THEN 1 ELSE 0 END) ELSE 1 END)=1"
				End If
				cCampoAnterior = cCampoActual
				cValorAnterior = cValorActual
			End With
		Next

		''Se añaden los iguales
		Return "(CASE WHEN " & cConcat2.Substring(5) & " THEN (CASE WHEN " & cMainTable & ".evnevioID" & If(lSwitchIf = True, "<", ">") & nLastID & " THEN 1 ELSE 0 END) ELSE (CASE WHEN " & cCsql.Substring(5) & " THEN 1 ELSE 0 END) END)=1"
	End Function
	''' <summary>
	''' Fields sort DESC only for Ultimo and Anterior. Each item ends in ", ", so the caller must
	''' append a final order item after it.
	''' </summary>
	Private Function GetSQLOrderCamposOrden(nMove As eMove) As String
		Dim cCsql As String

		If tvCamposOrden.Count = 0 Then Return ""

		cCsql = ""
		For Each drOrden In tvCamposOrden
			Dim drCampoOrden As CamposOrdenRow

			drCampoOrden = drOrden
			With drCampoOrden
				cCsql &= .Campo.Sentencia.GetSQL &
					If(nMove.InList(eMove.Ultimo, eMove.Anterior), " DESC, ", " ASC, ")
			End With
		Next

		Return cCsql
	End Function

	''//******************************//''
	''//*****CONFIGURACIÓN DE LOS******//''
	''//******LAYOUT EN CONTROLES******//''

	''//****************//''
	''//*****CONFIG******//''
	''//**CONFIGCONTROL**//''
	''//**CONFIGFICHA***//''

	Public Sub ConfigureControls(Optional cSufijoNameControls As String = "")
		' One effect instance is shared by every control marked in this pass. ShadowDepth 0 keeps
		' the shadow centred, so it shows as a glow around the border.
		Dim ltBlackBorder As Effects.DropShadowEffect = New Effects.DropShadowEffect

		ltBlackBorder.Color = Colors.Red
		ltBlackBorder.ShadowDepth = 0 ''No mostrar la sombra
		ltBlackBorder.BlurRadius = 5  ''La radio del difuminado de la sombra

		dicControlsFRM = Form.FrameworkElements.InternalDictionary
		For Each oItemDic In dicControlsFRM
			Dim ctl As FrameworkElement

			ctl = oItemDic.Value

			''Si se cambia el sufijo, sólo procesar los que terminen en éste
			If cSufijoNameControls <> "" AndAlso Not ctl.Name.EndsWith(cSufijoNameControls) Then
				Continue For
			End If

			''No procesar los contenedores
			If TypeOf ctl Is DataGrid OrElse
				TypeOf ctl Is System.Windows.Controls.Grid OrElse
				TypeOf ctl Is ScrollViewer OrElse
				TypeOf ctl Is VCdataPanel OrElse
				TypeOf ctl Is VCgridPanel OrElse
				TypeOf ctl Is System.Windows.Controls.StackPanel Then
				Continue For
			End If

			''Evento automaticos de la ficha

			If TypeOf ctl Is VCficha Then
				Form.AutoHandlers.Ficha.Click(New VCficha.VCficha_ClickEventHandler(AddressOf CtlFichaEvents),
										   Form.Ctls.Ficha)

				''El evento click debe estar a nivel de página
				Form.AutoHandlers.Button.MouseClick(New MouseClickEventHandler(AddressOf ProcesosBotones),
										   Form.Ctls.PanelFicha)
			Else
				Dim cBind As String
				Dim rBind As BindingRow

				' A control without a name cannot be matched to a binding.
				If ctl.Name = "" Then
					Continue For
				End If

				''**Si no lo encuentra, se crea nuevamente con lo que hay**''

				cBind = ctl.Name
				rBind = Nothing

				If dicBindings.ContainsKey(cBind) Then
					rBind = dicBindings.Item(cBind)
				End If

				If rBind Is Nothing Then
					AddControl2Bindings(ctl.Name, ctl)
				Else
					''TipoBinding y ControlObject
					If rBind.TipoBinding = eBindingFicha.NoExistControl Then
						rBind.TipoBinding = eBindingFicha.Binding
					End If
					rBind.ControlObject = ctl

					''Configurar solo los 'IEvnevioValorCtls' (VCget, VCtxt)
					If TypeOf ctl Is IEvnevioValorCtls Then
						With DirectCast(ctl, IEvnevioValorCtls)
							''Debería funcionar, ya que si en la BBDD está vacio, devuelve cSinMascara
							If rBind.Mascara <> "" Then
								.Mascara = rBind.Mascara
							End If
							If rBind.DAV IsNot Nothing Then
								rBind.DAV.ConfigureCtl(ctl)
							End If
						End With
					End If

					''Configurar DAV si es un control
					If TypeOf ctl Is Control Then
						If rBind.DAV Is Nothing Then
							''Si tiene un validador genérico para 'IEvnevioValorCtls'
							If TypeOf ctl Is IEvnevioValorCtls And rBind.UsarDAV_Validacion Then
								ValidationHandler.AddHandlersControl(oDAV_Validacion, ctl)
							End If
						Else
							ValidationHandler.AddHandlersControl(rBind.DAV, ctl)
						End If
						If rBind.DAV IsNot Nothing Then
							rBind.DAV.ConfigureCtl(ctl)
						End If
					ElseIf TypeOf ctl Is VCbuttonPanel AndAlso rBind.DAV IsNot Nothing Then
						AddHandler DirectCast(ctl, VCbuttonPanel).Changed, AddressOf rBind.DAV.Changed
					End If
				End If

				' In debug builds, unbound controls outside data grid footers are marked and given
				' a tooltip.
				If TypeOf ctl Is IEvnevioCtls Then
					Select Case DirectCast(ctl, IEvnevioCtls).CtlType
						Case eCtlType.GET
							With DirectCast(ctl, VCget)
								If rBind Is Nothing Then
									If Aplicacion.IsDebug Then
										If .PARTS IsNot Nothing AndAlso
									  .PARTS.Text IsNot Nothing AndAlso
									  .PARTS.Text.PARTS IsNot Nothing AndAlso
									  .PARTS.Text.PARTS.Border IsNot Nothing AndAlso Not .VC_base.IsInDataGridFooter Then
											.PARTS.Text.PARTS.Border.Effect = ltBlackBorder
											ctl.ToolTip = "Falta el 'binding'"
										End If
									End If
								Else
									If rBind.DAV Is Nothing Then
										' Zonas is a flag set; a GET with the DAV zone but no DAV
										' in its binding is marked.
										If CInt(.Zonas) And VCget.eZonas.DAV Then
											If Aplicacion.IsDebug AndAlso .PARTS IsNot Nothing AndAlso
											  .PARTS.Text IsNot Nothing AndAlso
											  .PARTS.Text.PARTS IsNot Nothing AndAlso
											  .PARTS.Text.PARTS.Border IsNot Nothing Then
												.PARTS.Text.PARTS.Border.Effect = ltBlackBorder
												.PARTS.Text.BorderBrush = Brushes.Green ''El control text Part
												ctl.ToolTip = "Falta el 'DAV' en el 'binding'"
											End If
										End If
									End If
								End If
							End With

						Case eCtlType.TEXT_PERMANENCE
							With DirectCast(ctl, VCtxt)
								If rBind Is Nothing Then
									If Aplicacion.IsDebug Then
										If .PARTS IsNot Nothing AndAlso
									  .PARTS.Border IsNot Nothing AndAlso Not .VC_base.IsInDataGridFooter Then
											.PARTS.Border.Effect = ltBlackBorder
											ctl.ToolTip = "Falta el 'binding'"
										End If
									End If
								End If
							End With

						Case eCtlType.CHK
							With DirectCast(ctl, VCchk)
								If rBind Is Nothing Then
									If Aplicacion.IsDebug Then
										''Si está en un VCgroup, la comprobación se hace en el VCgroup
										If Not .VC_base.IsInDataGridFooter AndAlso (.ParentGroup Is Nothing OrElse Not dicBindings.ContainsKey(.ParentGroup.Name)) Then
											.BorderBrush = Brushes.Cyan
											.BorderThickness = New Thickness(1)
											ctl.ToolTip = "Falta el 'binding'"
										End If
									End If
								Else
									' A MascaraBits above zero maps the box to bits of the column.
									If rBind.MascaraBits > 0 Then
										.BitMaskValue = rBind.MascaraBits
									End If
								End If
							End With

						Case eCtlType.GROUP
							''Chequeamos que debe existir un binding con el grupo
							''Tanto los chk como los radio
							With DirectCast(ctl, VCgroup)
								If rBind Is Nothing AndAlso Aplicacion.IsDebug AndAlso
							  (.IsRadioGroup OrElse .IsCheckBoxGroup) AndAlso
							  Not .VC_base.IsInDataGridFooter Then
									.Background = Brushes.Cyan
									ctl.ToolTip = "Falta el 'binding'"
								End If
							End With

					End Select
				End If
			End If
		Next

		''NOEXISTE
		SetControlsToNoExist()
	End Sub
	Private Sub ProcesosBotones(sender As Object, e As MouseClickEventArgs)
		Dim oCtl As VCbtn

		If Not TypeOf e.Source Is VCbtn Then Exit Sub

		' Stored before the menu is shown so the handlers can read the keys held at click time.
		ModifierKeys = e.ModifierKeys

		Try
			Dim nOpcion As Integer
			oCtl = e.Source
			' Integer.MinValue marks a button with no action.
			If oCtl.Indice = Integer.MinValue Then
				Exit Sub
			End If
			If oFichaBase.lFichaDllClasesBase = True Then
				nOpcion = EvnevioAppBase.oBtnProcesos_ClasesBase.MostrarMenu(oFichaBase.nBtn_Ficha, oCtl.Indice, oCtl, Me)
			Else
				nOpcion = EvnevioAppBase.oBtnProcesos.MostrarMenu(oFichaBase.nBtn_Ficha, oCtl.Indice, oCtl, Me)
			End If

			''LAS ACCIONES INTERNAS Y EXTERNAS DEBERIAN SER = -2, actualizar EVNEVIO!!!
			If nOpcion = -2 Then
				nOpcion = oCtl.Indice
			End If
			If nOpcion <> -1 Then
				RaiseEvent ProcesosBotonesFicha(nOpcion)
			Else
				oCtl.Focus()
			End If

		Catch ex As Exception
			' Stop only breaks when VC_Error.Show returns True.
			If VC_Error.Show(ex) Then Stop
		End Try
	End Sub
	''' <summary>
	''' Called after the controls are bound. Only bindings of these types whose control is absent
	''' from the form are demoted to NoExistControl. The name is uppercased before the lookup, so it
	''' only matches keys stored in upper case.
	''' </summary>
	Sub SetControlsToNoExist()
		For Each rDB In tvBindings
			If rDB.TipoBinding.InList(eBindingFicha.BindingNoSave, eBindingFicha.EnabledWhenEdit, eBindingFicha.EnabledWhenShow) Then
				If Not dicControlsFRM.Keys.Contains(rDB.Control.ToUpper) Then
					rDB.TipoBinding = eBindingFicha.NoExistControl
				End If
			End If
		Next
	End Sub

	''//***************************//''
	''//*****CONTROL2FIELD********//''
	''//*********Y*****************//''
	''//*FIELD2CONTROL**************//''

	Private Sub Field2Control()
		Dim ctl As FrameworkElement = Nothing
		Dim campo As String
		Dim sEx As String
		Dim drRow As DataRow = Nothing

		''Coge sólo el primer registro para la ficha
		If dsFichas.Tables(cMainTable).Rows.Count > 0 Then
			drRow = dsFichas.Tables(cMainTable).Rows(0)
		End If

		For Each rBind In Me.tvBindings
			Try
				Dim vDato As Object
				Dim vDatoUser As Object
				Dim vIDsRelacionados As Object

				vDato = Nothing
				vDatoUser = Nothing
				vIDsRelacionados = Nothing

				''ESTA IMPLEMENTACIÓN ES PROVISIONAL
				''El valor 0 en 'Value'ya sería negativo, los controles 'noexist' deberían tener '-1', '-32', etc...
				''Esta decisión hay que pensarla mejor
				''POR AHORA, SI ES MENOR DE CERO, NO PROCESAR
				If rBind.TipoBinding < 0 Then

					' Negative binding types have no control to fill, but the expression is still
					' evaluated, with the last argument True.
					GetValorExpresion(rBind, drRow, vDato, vIDsRelacionados, True)
					Continue For
				End If

				ctl = rBind.ControlObject
				sEx = rBind.Expresion

				' With no record, each control is cleared and no value is read.
				If dsFichas.Tables(cMainTable).Rows.Count = 0 Then
					If TypeOf ctl Is IEvnevioValorCtls Then
						DirectCast(ctl, IEvnevioValorCtls).BorrarValor()
					ElseIf TypeOf ctl Is ControlesDEV.DVRichEdit Then
						With DirectCast(ctl, ControlesDEV.DVRichEdit)
							.HorizontalRulerOptions.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
							If rBind.Mascara.ToUpper = "HTML" Then
								.HtmlText = ""
							Else
								.RtfText = ""
							End If
						End With
					ElseIf TypeOf ctl Is RichTextBox Then
						RutTexto.SetRtf(DirectCast(ctl, RichTextBox), "")
					ElseIf TypeOf ctl Is ControlesDEV.DVRichEditBars Then
						If rBind.Mascara.ToUpper = "HTML" Then
							DirectCast(ctl, ControlesDEV.DVRichEditBars).HtmlText = ""
						Else
							DirectCast(ctl, ControlesDEV.DVRichEditBars).RtfText = ""
						End If

					ElseIf TypeOf ctl Is VCColorPicker Then
						' With no record, the picker is reset to a fixed color.
						DirectCast(ctl, VCColorPicker).Color = &HFFFFFF

					End If
					Continue For
				End If

				If rBind.DelegateFunc IsNot Nothing Then
					' The delegate runs on the control's dispatcher, and its result is both the
					' value shown and the original value. A VCget also reads the expression so its
					' code can be set from vDato.
					vDatoUser = ctl.Dispatcher.Invoke(rBind.DelegateFunc, rBind, Me, False)
					rBind.ValorOriginal = vDatoUser
					If ctl.GetType Is GetType(VCget) Then
						GetValorExpresion(rBind, drRow, vDato, vIDsRelacionados, False)
					End If

				Else
					If sEx <> "" Then
						GetValorExpresion(rBind, drRow, vDato, vIDsRelacionados, False)
					ElseIf rBind.SQLColumn <> "" Then
						campo = rBind.SQLColumn
						vDato = RowObj(drRow, campo)
					Else
						' A binding with no delegate, expression or column has nothing to show.
						rBind.ValorOriginal = Nothing
						Continue For
					End If
				End If

				''Conversión de TimeSpan a Horas
				If vDato IsNot Nothing AndAlso TypeOf vDato Is TimeSpan Then
					vDato = New Hora(vDato)
				End If
				If rBind.ValorOriginal IsNot Nothing AndAlso TypeOf rBind.ValorOriginal Is TimeSpan Then
					rBind.ValorOriginal = New Hora(rBind.ValorOriginal)
				End If

				''Pasar el tipo de control al tipo de campo
				Select Case ctl.GetType
					Case GetType(VCchk)
						With DirectCast(ctl, VCchk)
							If vDato IsNot Nothing Then
								' Without a mask, only a value of 1 checks the box. With
								' MascaraBits 4 and a value of 6, the box is checked because 6 And
								' 4 is 4.
								If rBind.MascaraBits = 0 Then
									.IsChecked = CInt(vDato) = 1
								Else
									.IsChecked = (Convertir.ToInt(vDato) And rBind.MascaraBits) <> 0
								End If
							End If
						End With

					Case GetType(VCtxt)
						With DirectCast(ctl, VCtxt)
							If vDatoUser IsNot Nothing Then
								.Valor = vDatoUser
							Else
								If vDato IsNot Nothing Then
									.Valor = vDato
								End If
							End If
						End With

					Case GetType(VCpassword)
						With DirectCast(ctl, VCpassword)
							If vDatoUser IsNot Nothing Then
								.Valor = vDatoUser
							Else
								If vDato IsNot Nothing Then
									.Valor = vDato
								End If
							End If
						End With

					Case GetType(VCget)
						With DirectCast(ctl, VCget)
							If vDatoUser IsNot Nothing Then
								.Codigo = CInt(vDato)
								.Valor = vDatoUser
							Else
								If vDato Is Nothing And vIDsRelacionados Is Nothing Then
									''Sin datos que mostrar
								ElseIf vIDsRelacionados IsNot Nothing Then
									''Información relacionada con el 'get' cargado
									If .EditMode.InList(VCget.eEditMode.ListaAutoSearch, VCget.eEditMode.ListaSoloSi) Then
										''Si es una lista, selecciona los datos por su ID
										.SetValueForList(CInt(vIDsRelacionados))
									Else
										.Codigo = CInt(vIDsRelacionados)
										.Valor = vDato
									End If
								ElseIf .EditMode.InList(VCget.eEditMode.ListaAutoSearch, VCget.eEditMode.ListaSoloSi) Then
									If .DatosLista Is Nothing Then
										''Se ha cargado una columna de IDs de una lista
										If .Tags.ContainsKey("LISTA_IDs") Then
											''Como la lista no está cargada, almaceno los datos en el tag
											''Posteriormente se cargaran con el load de la lista
											.Tags.Item("LISTA_IDs") = vDato
										Else
											If .TipoDatoControl = eTipoDatoControl.Codigos Then
												If vDato.GetType = GetType(String) Then
													.Valor = vDato
												Else
													.Codigo = CInt(vDato)
												End If
											Else
												.Valor = vDato
											End If
										End If
									Else
										If .Tags.ContainsKey("NOUSARCODIGOLISTA") Then
											''Son listas con código autoincremental
											.Valor = vDato
										Else
											''El código puede ser diferente del ID
											.SetValueForList(CInt(vDato))
											' If the list has no entry whose code matches the ID,
											' an error text is shown instead of a wrong code.
											If .Codigo <> CInt(vDato) Then
												.Valor = String.Format("ERROR: Valor {0} no encontrado", CInt(vDato))
											End If
										End If
									End If
								ElseIf sEx.ToUpper.Contains("ID_") Then
									Dim cDB_ID As String

									cDB_ID = RightChar(sEx, ".")

									''No hay lista, el valor mostrado será el código que aparece en BBDD si el control es Codigos.
									''Si el control no es de código se le da la 'Expresion' entera.

									If (CInt(.Zonas) And VCget.eZonas.DC) > 0 Or (CInt(.Zonas) And VCget.eZonas.DAV) > 0 Then
										''Si tiene dropcontainer, saca los datos a través del código
										''La seleccion de elementos desde dropcontainer viene con ID_
										.Codigo = CInt(vDato)
									Else
										''La seleccion desde una búsqueda viene por la expresión directamente
										.Valor = CInt(vDato)
									End If

								Else
									If .DatosLista Is Nothing Then
										.Valor = vDato
									Else
										''ese es el código que aparecerá como código en la lista
										''Siempre es codigo, no puede ser expresión, porque se va a
										''buscar en la tabla
										.SetValueForList(CInt(vDato))
									End If
								End If
							End If
						End With

					Case GetType(VCgroup)
						''Asignar el valor booleano al 'Switch'
						If DirectCast(ctl, VCgroup).IsCheckBoxGroup Then
							If rBind.MascaraBits = 0 Then
								DirectCast(ctl, VCgroup).Valor = CInt(vDato)
							Else
								DirectCast(ctl, VCgroup).Valor = If((Convertir.ToInt(vDato) And rBind.MascaraBits) > 0, 1, 0)
							End If
						Else
							If rBind.MascaraBits = 0 Then
								DirectCast(ctl, VCgroup).AltValue = CInt(vDato)
							Else
								DirectCast(ctl, VCgroup).AltValue = If((Convertir.ToInt(vDato) And rBind.MascaraBits) > 0, 1, 0)
							End If
						End If

					Case GetType(ControlesDEV.DVRichEdit)
						''RichTextBox
						With DirectCast(ctl, ControlesDEV.DVRichEdit)
							.HorizontalRulerOptions.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
							If rBind.Mascara.ToUpper = "HTML" Then
								' Cleared first so a null value does not leave the previous
								' record's text.
								.HtmlText = Nothing
								If vDatoUser Is Nothing Then
									If vDato IsNot Nothing Then
										.HtmlText = vDato
									End If
								Else
									.HtmlText = vDatoUser
								End If
							Else
								.RtfText = Nothing
								If vDatoUser Is Nothing Then
									If vDato IsNot Nothing Then
										.RtfText = vDato
									End If

								Else
									.RtfText = vDatoUser
								End If
							End If
						End With

					Case GetType(RichTextBox)
						''RichTextBox
						With DirectCast(ctl, RichTextBox)
							''Necesario para el retorno de carro si está oculto y los cambios de tamaño
							RutTexto.SetRtf(DirectCast(ctl, RichTextBox), "")
							If vDatoUser Is Nothing Then
								If vDato IsNot Nothing Then
									RutTexto.SetRtf(DirectCast(ctl, RichTextBox), vDato)
								End If
							Else
								RutTexto.SetRtf(DirectCast(ctl, RichTextBox), vDatoUser)
							End If
						End With

					Case GetType(ControlesDEV.DVRichEditBars)
						''RichTextBox
						With DirectCast(ctl, ControlesDEV.DVRichEditBars)
							.ReglaVisibilidad = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden

							If rBind.Mascara.ToUpper = "HTML" Then
								.HtmlText = ""
								If vDatoUser Is Nothing Then
									If vDato IsNot Nothing Then
										.HtmlText = vDato
									End If
								Else
									.HtmlText = vDatoUser
								End If
							Else
								.RtfText = ""
								If vDatoUser Is Nothing Then
									If vDato IsNot Nothing Then
										.RtfText = vDato
									End If

								Else
									.RtfText = vDatoUser
								End If
							End If
						End With
					Case GetType(VCColorPicker)
						''ColorPicker
						DirectCast(ctl, VCColorPicker).Color = CInt(vDato)
				End Select

			Catch ex As Exception
				' The error is reported for this binding, and the loop continues with the next
				' one.
				RutTexto.OK_Message("Ver que pasa en field2control" & If(ctl Is Nothing, "", ". Control: " & ctl.Name & "<BR><BR>" & ex.Message))
			End Try
		Next

	End Sub


End Class
