' Builds the data a report is generated from, and turns a rendered report into a raw text job for
' a character printer. CrearReportDataSet gets the main list in one of three ways: the caller
' passes it, the SetDatosActuales event supplies it, or it is rebuilt from bindings. It then
' queues the report class's extra queries and the last-used layout and order marks, runs them as
' one batch, and passes the result to the report class's GenerarInforme. AddVariable,
' AddDescripcion and AddTablaExtra fill collections held by the form. ConvertToSoloTexto places
' the page text bricks on a character grid, sorts them by row and column, appends escape codes and
' device header lines, and writes the bytes to a print queue.
Imports System.Data
Imports DevExpress.XtraPrinting
Imports System.IO
Imports DevExpress.XtraReports.UI
Imports System.Windows
Imports EvnevioDatos
Imports System.Drawing
Imports DevExpress.XtraReports
Imports EvnevioCtls

Partial Public Class cReportFormBase
	Implements IDisposable

	''' <summary>
	''' Every failure path sets lCancel and returns Nothing: a failing extra query, a failed
	''' Execute, an empty main result, or an exception in GenerarInforme. Only the exception paths
	''' fill cMsgCancel. lClearDataMember stays True for a caller-supplied list, which is then added
	''' with AddDataLiberaMemoria; a list from SetDatosActuales is added with AddData instead.
	''' </summary>
	Private Function CrearReportDataSet(ByRef lCancel As Boolean, Optional tvDatosActuales As IDatosList = Nothing, Optional ByRef cMsgCancel As String = "") As cDataListReport
		lClearDataMember = True
		If tvDatosActuales Is Nothing Then
			RaiseEvent SetDatosActuales(tvDatosActuales)
			If tvDatosActuales IsNot Nothing Then
				lClearDataMember = False
			End If
		End If

		' With no list, LeerBindingsAndFields runs in non-silent mode, or in silent mode when the
		' report class asks for it. JoinsAndFields runs only once a main list exists.
		If tvDatosActuales Is Nothing Then
			If oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No OrElse oClaseReport.LeerBindingsAndFieldsEnModoSilencioso Then
				LeerBindingsAndFields()
			End If
			If tvDatos IsNot Nothing Then
				JoinsAndFields(False)
			End If
		Else
			tvDatos = tvDatosActuales
		End If

		' Cleared on each call, so rows left from an earlier run are not executed again by the
		' loop below.
		tvOtrasConsultas.Clear()

		Dim oAddDS As New cDataListReport

		If xVarsRpt.oADO_ConsultaDatos IsNot Nothing Then
			oAddDS.ADOactual = xVarsRpt.oADO_ConsultaDatos
		End If
		DirectCast(oClaseReport, IClaseReportForm).OtrasConsultas()

		If oClaseReport.CargarFormularioInformes Then
			' Decrement first, then mark. For this report and process, every layout (Tipo 2) and
			' order (Tipo 3) that holds the last-used bit (1) drops by 1, and 1 becomes NULL; the
			' user's mark (2) stays. Then 1 is ORed into the chosen ones, so NULL becomes 1 and 2
			' becomes 3. Swapping the steps would clear the new mark.
			Dim cSQL As String = "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = (CASE WHEN ISNULL(Defecto,0) - " & eInformesCfg_Defecto.UltimoUsado & "<=0 THEN NULL ELSE ISNULL(Defecto,0) - " & eInformesCfg_Defecto.UltimoUsado & " END) WHERE TipoInforme=" & nTipoInforme & " AND Proceso=" & nTipoProcesoRpt & " AND Tipo IN(" & eInformesCFG_Tipo.Modelo & "," & eInformesCFG_Tipo.Orden & ") AND (ISNULL(Defecto,0) & " & eInformesCfg_Defecto.UltimoUsado & ")<>0 ; " & vbCrLf
			cSQL &= "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = ISNULL(Defecto,0) | " & eInformesCfg_Defecto.UltimoUsado & " WHERE TipoInforme=" & nTipoInforme & " AND Proceso=" & nTipoProcesoRpt & " AND Tipo=" & eInformesCFG_Tipo.Modelo & " AND Nombre=" & rptControl.getModelo.GetStr.Comillas & " ; " & vbCrLf
			cSQL &= "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = ISNULL(Defecto,0) | " & eInformesCfg_Defecto.UltimoUsado & " WHERE TipoInforme=" & nTipoInforme & " AND Proceso=" & nTipoProcesoRpt & " AND Tipo=" & eInformesCFG_Tipo.Orden & " AND Nombre=" & rptControl.getOrden.GetStr.Comillas & " ; " & vbCrLf

			' Without an ADO connection, the mark updates run inside the data set's own Execute.
			' With one, they run at once through the shared database access.
			If xVarsRpt.oADO_ConsultaDatos Is Nothing Then
				oAddDS.AddSelectSinDatos(cSQL)
			Else
				PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL)
			End If
		End If

		' Each registered query is skipped when EjecutarConsulta is False. It is filtered against
		' the main query when CampoTablaPrincipal is set, then added by its source. No SQL text
		' and no DatosSQL uses the list's own SQLBase. No list uses a list or object select, with
		' the text taking precedence over DatosSQL. A list with a source goes through
		' AddSelectLiberaMemoria with the text.
		For Each oConsulta As OtrasConsultasRow In tvOtrasConsultas
			With oConsulta
				Try
					If Not .EjecutarConsulta Then Continue For
					If .CampoTablaPrincipal IsNot Nothing Then
						AplicarSubQueryTablaPrincipal(.tvDatos, .CampoFiltroSubQuery, .CampoTablaPrincipal)
					End If
					If .ConsultaSQL = "" AndAlso .DatosSQL Is Nothing Then
						oAddDS.AddSelect(.tvDatos.SQLBase, .tvDatos, .NombreTabla)
					Else
						If .tvDatos Is Nothing Then
							If .ConsultaSQL = "" Then
								If .ListaDeValores Then
									oAddDS.AddSelectList(.NombreTabla, .DatosSQL)
								Else
									oAddDS.AddSelectObject(.NombreTabla, .DatosSQL)
								End If
							Else
								If .ListaDeValores Then
									oAddDS.AddSelectList(.NombreTabla, .ConsultaSQL)
								Else
									oAddDS.AddSelectObject(.NombreTabla, .ConsultaSQL)
								End If
							End If
						Else
							oAddDS.AddSelectLiberaMemoria(.ConsultaSQL, .tvDatos, .NombreTabla)
						End If
					End If
				Catch ex As Exception
					' The first query that throws stops the whole build. The message is shown
					' unless silent mode suppresses messages.
					If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
					lCancel = True
					cMsgCancel = "Excepción producida al preparar la consulta " & .NombreTabla & ": " & ex.GetType.Name & "<BR>" & ex.Message
					If oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No OrElse Not xVarsRpt.lNoMostrarMensajesModoSilencioso Then
						OK_Message(cMsgCancel, "Error", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Error)
					End If
					Return Nothing
				End Try
			End With
		Next
		' The main list is added last, under cAliasTablaMaster. In debug mode, inside the company,
		' its SQL is also copied to the clipboard.
		If tvDatosActuales Is Nothing Then
			If EvnevioCtls.Aplicacion.ModoDepuracion AndAlso EvnevioCtls.Aplicacion.IsInEvnevioHQ AndAlso tvDatos IsNot Nothing Then
				Try
					System.Windows.Clipboard.SetText(tvDatos.SQLBase.GetSQL(True, False, False, False))
				Catch ex As Exception
					OK_Message("Se ha producido un copiando la consulta SQL al portapapeles.<BR><BR>" & ex.Message, "Error", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Error)
				End Try
			End If
			If tvDatos IsNot Nothing Then
				oAddDS.AddSelectLiberaMemoria(tvDatos.SQLBase, tvDatos, cAliasTablaMaster)
			End If
		Else
			If lClearDataMember Then
				oAddDS.AddDataLiberaMemoria(tvDatosActuales, cAliasTablaMaster)
			Else
				oAddDS.AddData(tvDatosActuales, cAliasTablaMaster)
			End If
		End If

		' The third Execute argument is True only for a non-search process that is not in silent
		' mode.
		If oAddDS.Execute(False, False, nTipoProcesoRpt <> nProcBusqueda AndAlso oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No, True) Then
			If tvDatosActuales Is Nothing Then
				If tvDatos IsNot Nothing Then
					' Only a main list built here records the access history's entry at index 0 as
					' UltimaConsultaSQL.
					UltimaConsultaSQL = PublicGlobalInstances.DatabaseAccess.Historial(0)
				End If
			End If

			If tvDatos IsNot Nothing Then
				' An empty main result cancels unless the persistent flag or the one-time flag
				' allows it. Focus goes back to oCtlOldFocus.
				If tvDatos.Count = 0 AndAlso Not lContinuarConsultaPrincipalSinDatos AndAlso Not Me.ContinuarConsultaPrincipalSinDatos_SoloEstaVez Then
					If oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No OrElse Not xVarsRpt.lNoMostrarMensajesModoSilencioso Then
						OK_Message("No se han seleccionado datos", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion)
					End If
					lCancel = True
					Me.CtlFocus = oCtlOldFocus
					Return Nothing
				End If
			End If

			' In debug builds GenerarInforme runs outside the Try, so its exceptions stop in the
			' debugger instead of becoming a cancel message.
			If EvnevioCtls.Aplicacion.IsDebug Then
				DirectCast(oClaseReport, IClaseReportForm).GenerarInforme(oAddDS, lCancel)
			Else
				Try
					DirectCast(oClaseReport, IClaseReportForm).GenerarInforme(oAddDS, lCancel)
				Catch ex As Exception
					lCancel = True
					cMsgCancel = "Excepción producida al generar informe: " & ex.GetType.Name & "<BR>" & ex.Message
					If oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No OrElse Not xVarsRpt.lNoMostrarMensajesModoSilencioso Then
						OK_Message(cMsgCancel, "Error", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Error)
					End If
					Return Nothing
				End Try
			End If

			Return oAddDS
		Else
			lCancel = True
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Only remembers the current row index in nRowAnterior. A repeated event for the same row
	''' returns early.
	''' </summary>
	Public Sub oXtraReport_DataSourceRowChanged(sender As Object, e As DataSourceRowEventArgs)
		Dim nRow As Integer = e.CurrentRow
		If nRow = nRowAnterior Then Exit Sub
		nRowAnterior = nRow
	End Sub

	''' <summary>
	''' Adds a WHERE on oCampoFiltroSubQuery, built by EN_SQL over the main query's subselect of
	''' oCampoTablaPrincipal. tvDatos must therefore be set before this is called.
	''' </summary>
	Public Sub AplicarSubQueryTablaPrincipal(tvSelect As IDatosList, oCampoFiltroSubQuery As cAliasSQL, oCampoTablaPrincipal As cAliasSQL)
		tvSelect.SQLBase.WHERE(oCampoFiltroSubQuery.Sentencia.EN_SQL(tvDatos.SQLBase.GetSubSelect(oCampoTablaPrincipal)))
	End Sub

	''' <summary>
	''' Same as the overload above, applied directly to a cDatosSQL instead of a list's SQLBase.
	''' </summary>
	Public Sub AplicarSubQueryTablaPrincipal(sqlDatos As cDatosSQL, oCampoFiltroSubQuery As cAliasSQL, oCampoTablaPrincipal As cAliasSQL)
		sqlDatos.WHERE(oCampoFiltroSubQuery.Sentencia.EN_SQL(tvDatos.SQLBase.GetSubSelect(oCampoTablaPrincipal)))
	End Sub

	Public Sub AddDescripcion(cCampo As String, cDescripcion As String)
		dicDescripcionesCampos.Add(cCampo, cDescripcion)
	End Sub

	''' <summary>
	''' Works as an upsert keyed on table and name: an existing variable gets its mask, description
	''' and value overwritten. A table named VARIABLES, in any letter case, hits Stop and returns
	''' without adding anything.
	''' </summary>
	Public Sub AddVariable(cNombre As String, cMascara As String, cDescripcion As String, xValor As Object, Optional cTabla As String = "")
		Dim oFiltro As New TablaNombreFilter
		oFiltro.Nombre2 = cNombre
		oFiltro.TablaName = cTabla
		If oFiltro.TablaName.ToUpper = "VARIABLES" Then Stop : Return
		With tvVariables
			Dim oRowV As VariablesEventosRptRow = .SelectRow(New Predicate(Of VariablesEventosRptRow)(AddressOf oFiltro.MatchesTablaNombre),)
			If oRowV Is Nothing Then
				oRowV = .AddNew
				oRowV.Tabla = oFiltro.TablaName
				oRowV.Nombre = oFiltro.Nombre2
			End If
			oRowV.Mascara = cMascara
			oRowV.Descripcion = cDescripcion
			oRowV.Valor = xValor

		End With
	End Sub

	''' <summary>
	''' The variable AddVariable looks for: the one of table TablaName named Nombre2.
	''' </summary>
	Private Class TablaNombreFilter
		Public Nombre2 As String
		Public TablaName As String

		Public Function MatchesTablaNombre(oRow As VariablesEventosRptRow) As Boolean
			Return oRow.Tabla = TablaName AndAlso oRow.Nombre = Nombre2
		End Function
	End Class

	Public Sub AddTablaExtra(cNombre As String, dtTabla As DataTable)
		dicTablasExtras.Add(cNombre, dtTabla)
	End Sub

	''' <summary>
	''' The grid uses 60 units per column and 120 per line. Fonts of size 24 or more count as double
	''' width and double height. Example: a brick 720 wide and 240 tall at size 10 gives 2 lines of
	''' 12 characters. At size 24 it gives 1 line of 6 characters that spans 12 columns.
	''' </summary>
	Public Sub ConvertToSoloTexto(oReport As IReport)
		Const nAnchoColumnaTexto As Integer = 60
		Const nAltoLineaTexto As Integer = 120

		Dim oPDF As XtraReport = oReport
		Dim tvElementos As New ElementosInformeTextoList
		With tvElementos
			.AddAllColumns()
			Dim oDisp As cRowBase = xVarsRpt.tvDispositivos.SelectRow(Function(oRow) CStr(oRow.GetItem("Nombre")) = OpcionesImpresion.Impresora)

			For Each oPage As Page In oPDF.Pages
				Dim oPageEnumer As PageBrickEnumerator = oPage.GetEnumerator
				While oPageEnumer.MoveNext

					If Not TypeOf oPageEnumer.Current Is TextBrick Then
						Continue While
					Else
						Dim oTextBrick As TextBrick = oPageEnumer.Current

						' The quotient is rounded to the nearest integer, so a height of 180 gives
						' 2 lines. Bricks shorter than half a line give 0, which is raised to 1.
						Dim nLineasTexto As Integer = oTextBrick.Rect.Height / (nAltoLineaTexto * If(oTextBrick.Font.Size >= 24, 2, 1))
						If nLineasTexto = 0 Then
							nLineasTexto = 1
						End If
						' CRLF becomes a single CR, so each break is one character for the search
						' and the skip below.
						Dim cTexto As String = oTextBrick.Text.Trim.Replace(vbCrLf, vbCr)
						For nLineaTexto As Integer = 1 To nLineasTexto
							With .AddNew
								.Y = CInt(oTextBrick.Location.Y) + (nLineaTexto - 1) * nAltoLineaTexto
								' Only opaque pure red (255,0,0) counts as red. Every other colour
								' prints in the normal colour.
								.Rojo = oTextBrick.ForeColor.A = 255 And oTextBrick.ForeColor.R = 255 And oTextBrick.ForeColor.G = 0 And oTextBrick.ForeColor.B = 0
								.Negrita = oTextBrick.Font.Bold
								.Cursiva = oTextBrick.Font.Italic
								.DobleAncho = oTextBrick.Font.Size >= 24
								.X = CInt(oTextBrick.Rect.Location.X / nAnchoColumnaTexto)
								Dim nLongTexto As Integer = CInt(oTextBrick.Rect.Width) \ (nAnchoColumnaTexto * If(.DobleAncho, 2, 1))
								Dim nModoImpressoraSaltoLinea As Integer = nLongTexto
								.Ancho = nLongTexto * If(.DobleAncho, 2, 1)

								Dim cLineaTexto As String = cTexto
								' A CR within the first nLongTexto characters ends this line just
								' before it. Example: "AB" CR "CD" in 12 columns gives "AB" here
								' and "CD" on the next line.
								If cLineaTexto.Length > nLongTexto OrElse cLineaTexto.Contains(vbCr) Then
									Dim nPosCR As Integer = cLineaTexto.Left(Math.Min(nLongTexto, cLineaTexto.Length)).IndexOf(vbCr)
									If nPosCR > -1 Then
										nLongTexto = nPosCR
									End If
								End If
								' Text that overflows keeps its tail for a right-aligned
								' single-line brick, and its head otherwise. In multi-line bricks,
								' a line cut short by a CR is padded back to the full width. The
								' remainder moves to the next grid line, minus one leading CR.
								If cLineaTexto.Length > nLongTexto Then
									If oTextBrick.HorzAlignment = DevExpress.Utils.HorzAlignment.Far AndAlso nLineasTexto = 1 Then
										cLineaTexto = cLineaTexto.Right(nLongTexto)
									Else
										cLineaTexto = cLineaTexto.Left(nLongTexto)
									End If
									If nLineasTexto > 1 AndAlso nLongTexto < nModoImpressoraSaltoLinea Then
										If oTextBrick.HorzAlignment = DevExpress.Utils.HorzAlignment.Far Then
											cLineaTexto = cLineaTexto.PadLeft(nModoImpressoraSaltoLinea)
										Else
											cLineaTexto = cLineaTexto.PadRight(nModoImpressoraSaltoLinea)
										End If
									End If
									cTexto = cTexto.Substring(nLongTexto)
									If cTexto.Left(1) = vbCr Then
										cTexto = cTexto.Substring(1)
									End If
								Else
									' Text that fits is padded to the width by its alignment. For
									' centring, the odd space goes on the left: a gap of 5 gives 3
									' spaces on the left and 2 on the right. Clearing cTexto makes
									' any later lines of the brick blank.
									If oTextBrick.HorzAlignment = DevExpress.Utils.HorzAlignment.Far Then
										cLineaTexto = cLineaTexto.PadLeft(nLongTexto)
									ElseIf oTextBrick.HorzAlignment = DevExpress.Utils.HorzAlignment.Center Then
										Dim nFalta As Integer = nLongTexto - cLineaTexto.Length
										If nFalta > 0 Then
											Dim nFaltaIzq As Integer = nFalta \ 2
											cLineaTexto = cLineaTexto.PadRight(cLineaTexto.Length + nFaltaIzq)
											cLineaTexto = cLineaTexto.PadLeft(cLineaTexto.Length + (nFalta - nFaltaIzq))
										End If
									Else
										cLineaTexto = cLineaTexto.PadRight(nLongTexto)
									End If
									cTexto = ""
								End If
								.Texto = cLineaTexto
							End With
						Next
					End If
				End While
			Next
			Dim cImpresora As String = ""

			' Sorting by Y and then X lets each printer line be written left to right in a single
			' pass.
			.SortRealAsc(Function(oRow1 As ElementosInformeTextoRow) oRow1.Y, Function(oRow1 As ElementosInformeTextoRow) oRow1.X)
			Dim dIniLinea As Decimal = -1
			Dim dPosLinea As Integer
			For Each oRow As ElementosInformeTextoRow In tvElementos
				With oRow
					' A new Y starts a new printer line. The ESC r colour is taken from the first
					' element on that line. dPosLinea counts the columns already written.
					If dIniLinea <> .Y Then
						dPosLinea = 0
						If dIniLinea <> -1 Then
							cImpresora &= vbCrLf
						End If
						dIniLinea = .Y
						cImpresora &= EvnevioDatos.RutTexto.Chr(27) & "r" & If(.Rojo, EvnevioDatos.RutTexto.Chr(1), EvnevioDatos.RutTexto.Chr(0))
					End If
					' A gap is filled with spaces, and Ancho grows by the gap so dPosLinea ends
					' after the text. An overlapped element is skipped if fully covered, else
					' trimmed on the left. A double-width element loses half as many characters:
					' overlap 4 drops 2.
					If dPosLinea < .X Then
						cImpresora &= EvnevioDatos.RutTexto.Chr(27) & EvnevioDatos.RutTexto.Chr(33) & RutTexto.Chr(1) & New String(" "c, .X - dPosLinea)
						.Ancho += .X - dPosLinea
					ElseIf dPosLinea > .X Then
						If dPosLinea - .X >= .Ancho Then Continue For
						.Ancho -= dPosLinea - .X
						If .DobleAncho Then
							.Texto = .Texto.Substring(CInt((dPosLinea - .X) / 2))
						Else
							.Texto = .Texto.Substring(dPosLinea - .X)
						End If
					End If
					' The mode byte is 1 plus 8 for bold, 32 for double width and 64 for italic.
					Dim nExpanded As Byte = 1
					If .Negrita Then
						nExpanded += 8
					End If
					If .DobleAncho Then
						nExpanded += 32
					End If
					If .Cursiva Then
						nExpanded += 64
					End If
					cImpresora &= EvnevioDatos.RutTexto.Chr(27) & EvnevioDatos.RutTexto.Chr(33) & RutTexto.Chr(nExpanded)
					cImpresora &= .Texto
					dPosLinea += .Ancho
				End With
			Next
			cImpresora &= vbCrLf
			' Device settings come from the row matched to the printer name. Header line n is red
			' or expanded when character n-1 of the flag strings is "1", so those strings need at
			' least LineasCabecera characters. ESC m follows the line numbered LineaCorte.
			Dim nRepetirPorLineasCabeceras As Integer = oDisp.GetItem("Dispositivos.LineasAntesCabecera")
			Dim nLineaCorte As Integer = oDisp.GetItem("Dispositivos.LineaCorte")
			Dim nNumLineasCabeceras As Integer = oDisp.GetItem("Dispositivos.LineasCabecera")
			Dim cLineasCabeceraRojo As String = oDisp.GetItem("Dispositivos.LineasRojo")
			Dim cLineasCabLetraExpandida As String = oDisp.GetItem("Dispositivos.LineasLetraExpandida")

			If nRepetirPorLineasCabeceras > 0 Then
				For nLinea As Integer = 1 To nRepetirPorLineasCabeceras
					cImpresora &= EvnevioDatos.RutTexto.Chr(27) & "r" & EvnevioDatos.RutTexto.Chr(0) & EvnevioDatos.RutTexto.Chr(27) & EvnevioDatos.RutTexto.Chr(33) & RutTexto.Chr(1) & vbCrLf
				Next
			End If
			If nNumLineasCabeceras > 0 Then
				For nLinea As Integer = 1 To nNumLineasCabeceras
					Dim bColorLinea As Boolean = cLineasCabeceraRojo(nLinea - 1) = "1"c
					Dim bLineaExpandido As Boolean = cLineasCabLetraExpandida(nLinea - 1) = "1"c
					Dim nExpanded As Byte = 1
					If bLineaExpandido Then
						nExpanded += 32
					End If
					Dim cTexto As String = CStr(oDisp.GetItem("Dispositivos.TextoLinea" & nLinea)).TrimEnd

					cImpresora &= EvnevioDatos.RutTexto.Chr(27) & "r" & If(bColorLinea, RutTexto.Chr(1), RutTexto.Chr(0)) & EvnevioDatos.RutTexto.Chr(27) & EvnevioDatos.RutTexto.Chr(33) & RutTexto.Chr(nExpanded) & cTexto & vbCrLf
					If nLinea = nLineaCorte Then
						cImpresora &= EvnevioDatos.RutTexto.Chr(27) & EvnevioDatos.RutTexto.Chr(109)
					End If
				Next
			End If
			' A copy of the job is written to Print.txt in the current directory before it is
			' sent.
			File.WriteAllText("Print.txt", cImpresora)
			Dim oPrintServer As System.Printing.PrintServer = New System.Printing.PrintServer()
			' For a network printer name such as \\srv\cola, the server is everything before the
			' last backslash. The queue is then looked up by the full name.
			If OpcionesImpresion.Impresora.StartsWith("\\") Then
				oPrintServer.Dispose()
				oPrintServer = New System.Printing.PrintServer(OpcionesImpresion.Impresora.Substring(0, OpcionesImpresion.Impresora.LastIndexOf("\")))
			End If
			Dim oPrintQueue As System.Printing.PrintQueue = oPrintServer.GetPrintQueue(OpcionesImpresion.Impresora)

			Dim oJobInfo As System.Printing.PrintSystemJobInfo = oPrintQueue.AddJob()
			Dim output As Stream = oJobInfo.JobStream
			' Code page 850 turns the string into the bytes sent to the printer.
			Dim bytesToWrite As Byte() = System.Text.Encoding.GetEncoding(850).GetBytes(cImpresora)
			Try
				output.Write(bytesToWrite, 0, bytesToWrite.Length)
			Finally
				output.Close()
				oJobInfo.Dispose()
				oPrintQueue.Dispose()
				oPrintServer.Dispose()
			End Try
		End With

	End Sub

End Class
