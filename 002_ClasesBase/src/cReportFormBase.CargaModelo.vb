' Picks a report configuration row, sets up its print options and printer, and loads its layout,
' with a header and footer, into the form's report. SelectModelo finds the InformesCfg row and
' chooses the printer, then calls LoadOpcionesImpresion and LoadModelo. LoadModelo builds the
' report in one of three ways: from stored bytes (on this thread, or on a background STA thread
' through LoadingModelo), from a compressed file, or as an empty design. Each way ends in
' CloneModelo, which rebuilds the Aux copy. The fields lLoadingModelo, lCancelLoadingModelo and
' tLoadingModelo are shared with the loading thread, and WaitLoadingModelo blocks callers until
' that thread has finished.
Imports System.Xml.Serialization
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioGlobalResources

Imports DevExpress.Data.Filtering
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraScheduler.Reporting

Partial Public Class cReportFormBase
	Implements IDisposable


#Region "Variables"

#End Region

#Region "Routine"

	Public Sub SelectModelo(Optional ByVal nID As Integer = 0, Optional ByVal lLoadModelo As Boolean = True, Optional lDesdeAjustes As Boolean = False) ' Este recupera el row del ModeloActual
		' In search mode only the Opciones of the row with that ID are kept in cCamposBusqueda; no
		' print options or layout are loaded, and an nID of 0 is not replaced by the current
		' model.
		If nTipoProcesoRpt = nProcBusqueda Then
			Dim oInformesCfg As InformesCfg_G_Row = tvInformesCFG.SelectRow(Function(ByVal t As InformesCfg_G_Row) t.evnevioID = nID, Nothing, Nothing)

			'Si no hay ningun ModeloBuscador en el Index correspondiente devolvemos Cadena Vacia
			cCamposBusqueda = If(oInformesCfg Is Nothing, "", oInformesCfg.Opciones)
			Exit Sub
		End If

		' An ID of 0 means the model currently chosen: it is read from the model list control when
		' the reports form is shown, otherwise from nID_ModeloGet.
		If nID = 0 Then
			If oClaseReport.CargarFormularioInformes Then
				nID = rptControl.getModelo.Codigo
			Else
				nID = nID_ModeloGet
			End If
		End If

		' nRowInformesCfg keeps the index of the row found; when no row has the ID it is negative
		' and the method returns, leaving the current report, print options and EsScheduler as
		' they were.
		nRowInformesCfg = tvInformesCFG.SelectIndexRow(Function(ByVal t As InformesCfg_G_Row) t.evnevioID = nID, Nothing, Nothing)
		If nRowInformesCfg < 0 Then Exit Sub

		Dim oRow As InformesCfg_G_Row = tvInformesCFG(nRowInformesCfg)
		' Brings the model selection into line with the chosen ID, either in the list control or
		' through ModeloChanged, before the design is loaded.
		If oClaseReport.CargarFormularioInformes Then
			rptControl.getModelo.SetValueForList(nID, False)
		Else
			ModeloChanged(nID, 0)
		End If

		' EsScheduler must be set before LoadModelo runs, because LoadModelo, LoadingModelo and
		' CloneModelo all read it to choose scheduler or normal report classes.
		EsScheduler = (oRow.Scheduler <> 0)
		If lLoadModelo Then
			Dim cImpresoraDefecto As String = ""
			' lOldModeloTicadora has no value before the first call. A default printer from
			' xVarsRpt is taken only then, or when the ticadora kind differs from the last row.
			' For example, a normal row followed by a ticadora row switches to cTicadoraDefecto;
			' two normal rows in a row leave cImpresoraDefecto as "", so the printer already held
			' in OpcionesImpresion is kept.
			If lOldModeloTicadora <> (oRow.ModeloTicadora <> 0) OrElse Not lOldModeloTicadora.HasValue Then
				lOldModeloTicadora = (oRow.ModeloTicadora <> 0)
				If oRow.ModeloTicadora Then
					If xVarsRpt.cTicadoraDefecto <> "" Then cImpresoraDefecto = xVarsRpt.cTicadoraDefecto
				Else
					If xVarsRpt.cImpresoraDefecto <> "" Then cImpresoraDefecto = xVarsRpt.cImpresoraDefecto
				End If
			End If
			' Unless the call comes from the settings, the printer is overridden in this order.
			' Event handlers may supply a single printer, used for any row. Failing that, the
			' handlers' normal or ticadora printer that matches the row is used. cImpresoraForzada
			' then overrides everything.
			If lDesdeAjustes = False Then
				Dim xArgs As New SeleccionarImpresorasEventArgs With {.cImpresoraUnica = "", .cImpresoraNormal = "", .cImpresoraTicadora = ""}
				RaiseEvent SeleccionarImpresoras(xArgs)
				If xArgs.cImpresoraUnica <> "" Then
					cImpresoraDefecto = xArgs.cImpresoraUnica
				ElseIf xArgs.cImpresoraNormal <> "" OrElse xArgs.cImpresoraTicadora <> "" Then
					If oRow.ModeloTicadora Then
						If xArgs.cImpresoraTicadora <> "" Then cImpresoraDefecto = xArgs.cImpresoraTicadora
					Else
						If xArgs.cImpresoraNormal <> "" Then cImpresoraDefecto = xArgs.cImpresoraNormal
					End If
				End If
				If oClaseReport.xVarsRpt.cImpresoraForzada <> "" Then cImpresoraDefecto = oClaseReport.xVarsRpt.cImpresoraForzada
			End If

			LoadOpcionesImpresion(oRow.OpcionesImpresion, oRow.NumCopias, oRow.OrigenPapel, oRow.CalidadImpresion, oRow.AnchoPapel, oRow.LargoPapel, oRow.MargenIzquierdo, oRow.MargenDerecho,
								  oRow.MargenSuperior, oRow.MargenInferior, cImpresoraDefecto)
			' The row's own header design wins. Without one, OpcionesCabecera picks the
			' delegation's generic header, its A4 or A5 document header, or none, and any other
			' value also leaves no header. The footer below follows the same rule with
			' OpcionesPie.
			Dim xCabecera = oRow.InformesCfg_CabeceraInforme.Design
			If xCabecera Is Nothing Then
				Select Case (oRow.OpcionesCabecera)
					Case eInformesCfg_OpcionesCabeceraPie.Normal
						xCabecera = xVarsRpt.CabeceraInformesDelegacion
					Case eInformesCfg_OpcionesCabeceraPie.Ninguno
						xCabecera = Nothing
					Case eInformesCfg_OpcionesCabeceraPie.DocA4
						xCabecera = xVarsRpt.CabeceraDocA4Delegacion
					Case eInformesCfg_OpcionesCabeceraPie.DocA5
						xCabecera = xVarsRpt.CabeceraDocA5Delegacion
				End Select
			End If

			Dim xPie = oRow.InformesCfg_PieInforme.Design
			If xPie Is Nothing Then
				Select Case (oRow.OpcionesPie)
					Case eInformesCfg_OpcionesCabeceraPie.Normal
						xPie = xVarsRpt.PieInformesDelegacion
					Case eInformesCfg_OpcionesCabeceraPie.Ninguno
						xPie = Nothing
					Case eInformesCfg_OpcionesCabeceraPie.DocA4
						xPie = xVarsRpt.PieDocA4Delegacion
					Case eInformesCfg_OpcionesCabeceraPie.DocA5
						xPie = xVarsRpt.PieDocA5Delegacion
				End Select
			End If

			' A row with ID_ModeloDesign = 0 uses its own evnevioID as the design ID.
			LoadModelo(oRow.Modelo, "", True, xCabecera, xPie, eTipoModeloVacio.Contenido, If(oRow.ID_ModeloDesign = 0, oRow.evnevioID, oRow.ID_ModeloDesign))
		End If
	End Sub

	''' <summary>
	''' OpcionesImpresion is created on first use and then updated in place. Empty paper-source or
	''' quality strings keep the values set before, while copies, colour, duplex, collation, order,
	''' scaling, paper and margins are always overwritten.
	''' </summary>
	Private Sub LoadOpcionesImpresion(ByVal nOpcionesImpresion As eInformesCfg_OpcionesImpresion, ByVal nNumCopias As Integer, ByVal cOrigenPapel As String,
									 ByVal cCalidadImpresion As String, ByVal nAnchoPapel As Decimal, ByVal nLargoPapel As Decimal, ByVal nMargenIzquierdo As Decimal, ByVal nMargenDerecho As Decimal,
									 ByVal nMargenSuperior As Decimal, ByVal nMargenInferior As Decimal, Optional ByVal cNombreImpresora As String = "")
		' A stored copy count of 0 is taken as one copy.
		If nNumCopias = 0 Then nNumCopias = 1
		If OpcionesImpresion Is Nothing Then OpcionesImpresion = New PrintOptions(oFrmPadre)
		With OpcionesImpresion
			.NumeroCopias = nNumCopias
			If cOrigenPapel <> "" Then .FuentePapel = cOrigenPapel
			If cCalidadImpresion <> "" Then .ResolucionCadena = cCalidadImpresion
			' The Color bit wins over BlancoYNegro; when neither is set, the printer's default is
			' used.
			If nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.Color) Then
				.Color = PrintOptions.eOpcionesColor.Si
			ElseIf nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.BlancoYNegro) Then
				.Color = PrintOptions.eOpcionesColor.No
			Else
				.Color = PrintOptions.eOpcionesColor.PorDefecto
			End If
			' The printer used to find the device row is the name passed in, else the one already
			' in OpcionesImpresion, else the system default printer given by a new
			' PrinterSettings.
			Dim cImpresora As String
			If cNombreImpresora <> "" Then
				cImpresora = cNombreImpresora
			ElseIf .Impresora <> "" Then
				cImpresora = .Impresora
			Else
				Dim oPrinter As New System.Drawing.Printing.PrinterSettings
				cImpresora = oPrinter.PrinterName
			End If
			' The device is matched by Dispositivos.NombreFirmaSqlPrint equal to the printer name.
			' When there is no device table or no match, the Dispositivo_ values from an earlier
			' call stay in place.
			Dim oRowDispositivo As cRowBase = If(xVarsRpt.tvDispositivos Is Nothing, Nothing, xVarsRpt.tvDispositivos.SelectRow(Function(ByVal t As cRowBase) t.GetItem("Dispositivos.NombreFirmaSqlPrint") = cImpresora, Nothing, Nothing))
			If oRowDispositivo IsNot Nothing Then
				.Dispositivo_BlancoYNegro = CType(oRowDispositivo.GetItem("Dispositivos.Opciones"), eDispositivos_Opciones).TestBit(eDispositivos_Opciones.ImprimirBlancoYNegro)
				.Dispositivo_AnchoPapel = oRowDispositivo.GetItem("Dispositivos.AnchoPapel")
				.Dispositivo_LargoPapel = oRowDispositivo.GetItem("Dispositivos.AltoPapel")
			End If
			.Duplex = nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.DobleCara)
			' Collation and auto-scaling are on unless their "No" bits are set.
			.Collate = Not nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.NoCopiasIntercaladas)
			.OrdenInverso = nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.OrdenInverso)
			.AutoEscalar = Not nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.NoAutoescalar)
			' PapelModelo wins over PapelTamañoForzado, and otherwise the printer's paper is used.
			' The width and length are stored in every case.
			If (nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.PapelModelo)) Then
				.OpcionesPapel = PrintOptions.eOpcionesPapel.Informe
			ElseIf (nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.PapelTamañoForzado)) Then
				.OpcionesPapel = PrintOptions.eOpcionesPapel.Fijo
			Else
				.OpcionesPapel = PrintOptions.eOpcionesPapel.Impresora
			End If
			.AnchoPapel = nAnchoPapel
			.LargoPapel = nLargoPapel
			' MargenesModelo uses the report's margins. With all four margins at 0, minimum
			' margins are used. Any non-zero margin makes all four custom; for example, left 10
			' and the rest 0 gives custom margins of 10, 0, 0, 0.
			If (nOpcionesImpresion.TestBit(eInformesCfg_OpcionesImpresion.MargenesModelo)) Then
				.OpcionesMargenes = PrintOptions.eOpcionesMargenes.Informe
			ElseIf (nMargenSuperior = 0 AndAlso nMargenInferior = 0 AndAlso nMargenIzquierdo = 0 AndAlso nMargenDerecho = 0) Then
				.OpcionesMargenes = PrintOptions.eOpcionesMargenes.Minimos
			Else
				.OpcionesMargenes = PrintOptions.eOpcionesMargenes.Personalizados
				.Margenes.Left = nMargenIzquierdo
				.Margenes.Right = nMargenDerecho
				.Margenes.Top = nMargenSuperior
				.Margenes.Bottom = nMargenInferior
			End If
			' The printer only changes when a name was passed; an empty name keeps the printer
			' chosen before.
			If cNombreImpresora <> "" Then .Impresora = cNombreImpresora
		End With
	End Sub

	Public Sub LoadModelo(Optional Contenido As Object = Nothing, Optional ByVal cFileName As String = "", Optional lLoadEnSegundoPlano As Boolean = False,
						  Optional ByVal Cabecera As Object = Nothing, Optional ByVal Pie As Object = Nothing, Optional nTipoModeloVacio As eTipoModeloVacio = eTipoModeloVacio.Contenido, Optional nID_Design As Integer = 0)
		' Stored content that is Nothing or DBNull falls through to the file path, and then to an
		' empty design.
		If Contenido IsNot Nothing AndAlso Not VB6.IsDBNull(Contenido) Then
			If lLoadEnSegundoPlano Then
				' A pending background load is cancelled and awaited first. lLoadingModelo is set
				' before Start, so a WaitLoadingModelo call made right after this returns already
				' waits for the new thread.
				WaitLoadingModelo(True)
				lLoadingModelo = True
				tLoadingModelo = New Threading.Thread(AddressOf LoadingModeloThread)
				Dim LoadingModelo As New sReportContent With {.Contenido = Contenido, .Cabecera = Cabecera, .Pie = Pie, .nID_Design = nID_Design}
				tLoadingModelo.Name = "Loading Modelo"
				tLoadingModelo.SetApartmentState(Threading.ApartmentState.STA)
				tLoadingModelo.Start(LoadingModelo)
			Else
				' Loading on this thread waits for any background load without cancelling it.
				WaitLoadingModelo()
				LoadingModelo(Contenido, Cabecera, Pie, nID_Design)
			End If

		ElseIf cFileName <> "" Then
			WaitLoadingModelo()
			' Report objects are created only when they are missing, so an existing report is
			' reused and only its layout is replaced from the decompressed file.
			Dim oFileStream As New IO.FileStream(cFileName, IO.FileMode.Open)
			If EsScheduler Then
				If oXtraSchedulerReport Is Nothing Then
					oXtraSchedulerReport = New cXtraSchedulerReport
					oXtraSchedulerReportAux = New cXtraSchedulerReport
				End If
				oXtraSchedulerReport.LoadLayout(Descomprimir(oFileStream))
			Else
				If oXtraReport Is Nothing Then
					oXtraReport = New cXtraReport
					oXtraReportAux = New cXtraReport
					' The Aux report's background page-build strategy is replaced by the
					' dispatcher one; CloneModelo does the same each time it rebuilds Aux.
					oXtraReportAux.PrintingSystem.ReplaceService(Of DevExpress.XtraPrinting.Native.BackgroundPageBuildEngineStrategy)(New DevExpress.Xpf.Printing.Native.DispatcherPageBuildStrategy)
					LoadNewModelo = True
				End If
				oXtraReport.LoadLayout(Descomprimir(oFileStream))
			End If
			nID_DesignCargado = nID_Design
			CloneModelo()
		Else
			' An empty design: an existing report is disposed and recreated on A4, and the first
			' time both the main and Aux reports are created. A Cabecera or Pie type leaves only a
			' page header or page footer band, which is done by removing the detail band in a
			' scheduler report and by clearing all bands in a normal one.
			WaitLoadingModelo()
			If EsScheduler Then
				If oXtraSchedulerReport IsNot Nothing Then
					oXtraSchedulerReport.Dispose()
					oXtraSchedulerReport = New cXtraSchedulerReport
					oXtraSchedulerReport.PaperKind = System.Drawing.Printing.PaperKind.A4
				Else
					oXtraSchedulerReport = New cXtraSchedulerReport
					oXtraSchedulerReportAux = New cXtraSchedulerReport
				End If
				If nTipoModeloVacio = eTipoModeloVacio.Cabecera Then
					oXtraSchedulerReport.Bands.Add(New PageHeaderBand)
					oXtraSchedulerReport.Bands.Remove(oXtraSchedulerReport.Bands.GetBandByType(GetType(DetailBand)))
				ElseIf nTipoModeloVacio = eTipoModeloVacio.Pie Then
					oXtraSchedulerReport.Bands.Add(New PageFooterBand)
					oXtraSchedulerReport.Bands.Remove(oXtraSchedulerReport.Bands.GetBandByType(GetType(DetailBand)))
				End If
			Else
				If oXtraReport IsNot Nothing Then
					oXtraReport.Dispose()
					oXtraReport = New cXtraReport
					oXtraReport.PaperKind = System.Drawing.Printing.PaperKind.A4
				Else
					oXtraReport = New cXtraReport
					oXtraReportAux = New cXtraReport
				End If
				LoadNewModelo = True
				If nTipoModeloVacio = eTipoModeloVacio.Cabecera Then
					oXtraReport.Bands.Clear()
					oXtraReport.Bands.Add(New PageHeaderBand)
				ElseIf nTipoModeloVacio = eTipoModeloVacio.Pie Then
					oXtraReport.Bands.Clear()
					oXtraReport.Bands.Add(New PageFooterBand)
				End If
			End If
			' This path and the file path end in a non-forced CloneModelo, which skips the copy
			' while NoClonarModelo is set.
			nID_DesignCargado = nID_Design
			CloneModelo()
		End If
	End Sub

	''' <summary>
	''' The InformesCfg row whose Design the last LoadModelo loaded (0 for a file or an empty
	''' design); the model editor saves the design back to it.
	''' </summary>
	Friend nID_DesignCargado As Integer

	''' <summary>
	''' Builds the report from a stored design (compressed bytes) and puts the header and footer
	''' designs, when given, in its page header and page footer bands; the new report replaces
	''' the current one and ReportAux is cloned from it. A load cancelled by WaitLoadingModelo(True)
	''' leaves the current report as it was.
	''' </summary>
	Private Sub LoadingModelo(ByVal Contenido As Object, ByVal Cabecera As Object, ByVal Pie As Object, ByVal nID_Design As Integer)
		' The new report is built completely before the current one is touched. A cancellation,
		' seen only after building, therefore just disposes the new report.
		Dim oNuevo As XtraReport = If(EsScheduler, DirectCast(New cXtraSchedulerReport, XtraReport), New cXtraReport)
		oNuevo.LoadLayout(Descomprimir(New IO.MemoryStream(CType(Contenido, Byte()))))
		PonerBandaDeDiseño(oNuevo, Cabecera, BandKind.PageHeader)
		PonerBandaDeDiseño(oNuevo, Pie, BandKind.PageFooter)
		If lCancelLoadingModelo Then
			oNuevo.Dispose()
			Exit Sub
		End If

		If EsScheduler Then
			If oXtraSchedulerReport IsNot Nothing Then oXtraSchedulerReport.Dispose()
			oXtraSchedulerReport = DirectCast(oNuevo, cXtraSchedulerReport)
		Else
			If oXtraReport IsNot Nothing Then oXtraReport.Dispose()
			oXtraReport = DirectCast(oNuevo, cXtraReport)
			LoadNewModelo = True
		End If
		nID_DesignCargado = nID_Design
		' The clone is forced because this may run on the loading thread while lLoadingModelo is
		' still True. A non-forced CloneModelo would call WaitLoadingModelo and wait on its own
		' thread forever. Forcing it also ignores NoClonarModelo.
		CloneModelo(True)
	End Sub

	''' <summary>
	''' A header or footer design (a report holding that band) lends its band to oReport, in place
	''' of the band of that kind oReport had. No design (Nothing or DBNull) changes nothing.
	''' </summary>
	Private Sub PonerBandaDeDiseño(oReport As XtraReport, Diseño As Object, nTipoBanda As BandKind)
		' Anything but a byte array, such as Nothing or DBNull, leaves oReport unchanged.
		If Not TypeOf Diseño Is Byte() Then Exit Sub
		Using oDiseño As New XtraReport
			oDiseño.LoadLayout(Descomprimir(New IO.MemoryStream(DirectCast(Diseño, Byte()))))
			Dim oBanda As Band = oDiseño.Bands(nTipoBanda)
			' A design without a band of that kind leaves oReport's own band in place.
			If oBanda Is Nothing Then Exit Sub
			' The band is taken out of the temporary report before the Using block disposes that
			' report, so it survives and moves into oReport.
			oDiseño.Bands.Remove(oBanda)
			If oReport.Bands(nTipoBanda) IsNot Nothing Then oReport.Bands.Remove(oReport.Bands(nTipoBanda))
			oReport.Bands.Add(oBanda)
		End Using
	End Sub

	''' <summary>
	''' ReportAux, the copy that is bound to the data and printed or previewed, is made again from
	''' the loaded report's layout; the copy used before is thrown away. Nothing is cloned while
	''' NoClonarModelo has the report itself printed, unless lForzar (a new model was loaded).
	''' </summary>
	Public Sub CloneModelo(Optional lForzar As Boolean = False)
		If NoClonarModelo AndAlso Not lForzar Then Exit Sub
		' A non-forced clone first waits, without cancelling, for a background load, so the copy
		' is made from the finished report.
		If Not lForzar Then WaitLoadingModelo(False)
		' With no report loaded, the existing Aux copy is kept unchanged.
		If Report Is Nothing Then Exit Sub
		Using oLayout As New IO.MemoryStream
			Report.SaveLayout(oLayout)
			' The stream is rewound after SaveLayout; otherwise LoadLayout would start reading at
			' its end.
			oLayout.Position = 0
			If EsScheduler Then
				If oXtraSchedulerReportAux IsNot Nothing Then oXtraSchedulerReportAux.Dispose()
				oXtraSchedulerReportAux = New cXtraSchedulerReport
				oXtraSchedulerReportAux.LoadLayout(oLayout)
			Else
				If oXtraReportAux IsNot Nothing Then oXtraReportAux.Dispose()
				oXtraReportAux = New cXtraReport
				oXtraReportAux.PrintingSystem.ReplaceService(Of DevExpress.XtraPrinting.Native.BackgroundPageBuildEngineStrategy)(New DevExpress.Xpf.Printing.Native.DispatcherPageBuildStrategy)
				oXtraReportAux.LoadLayout(oLayout)
			End If
		End Using
	End Sub

	''' <summary>
	''' Runs as the body of tLoadingModelo, with the sReportContent passed to Start.
	''' </summary>
	Private Sub LoadingModeloThread(ByVal xReportContent As Object)
		Dim xContenido As sReportContent = xReportContent
		LoadingModelo(xContenido.Contenido, xContenido.Cabecera, xContenido.Pie, xContenido.nID_Design)

		xContenido = Nothing

		' Clearing the flag releases any WaitLoadingModelo loop running on other threads.
		lLoadingModelo = False
		tLoadingModelo = Nothing
	End Sub

	''' <summary>
	''' Polls every 100 ms until no background load is running. With lCanCancelLoading the cancel
	''' flag is raised first, so a running LoadingModelo disposes its result instead of installing
	''' it. For example, calling WaitLoadingModelo(True) during a load returns once the thread ends,
	''' with the old report still current.
	''' </summary>
	Public Sub WaitLoadingModelo(Optional ByVal lCanCancelLoading As Boolean = False)
		If lCanCancelLoading Then
			lCancelLoadingModelo = True
		End If

		Do While lLoadingModelo
			Threading.Thread.Sleep(100)
		Loop
		' The cancel flag is reset once the wait ends, so the next load is not cancelled by this
		' call.
		lCancelLoadingModelo = False
	End Sub

#End Region

End Class
