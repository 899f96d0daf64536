' Report preview window. The caller fills xVars, then calls Run, which loads the report into the
' viewer, picks a zoom, collects labels named ACCION*, prepares the report and polls at idle
' priority until document creation ends before enabling Print and PDF export. OnWindowReady wires
' keys, toolbar tweaks and label clicks. itemClick defers printing and PDF export through the
' dispatcher and reports both back to the report base. OnClosing undoes the wiring, ends the
' waits, decrements the open-viewer count and forces a compacting collection.
Imports DevExpress.Printing.Core
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core.Native
Imports DevExpress.Xpf.DocumentViewer
Imports DevExpress.Xpf.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraScheduler.Reporting
Imports Microsoft.Win32
Imports System.Runtime
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class ReportViewerWindow

    ''' <summary>
    ''' Inputs for Run. oFrmPadre must be set, because CheckCreatedFinalized and OnClosing call
    ''' EndWait on it without a null check.
    ''' </summary>
    Public Structure sVarsVisorInformes
        <NoDispose> Public oFrmPadre As VWindowBase
        <NoDispose> Public oReportBase As cReportBase
        Public nProceso As Integer
    End Structure

    <NoDispose> Public xVars As sVarsVisorInformes
    Private oReport As IReport

    ''' <summary>
    ''' True while the idle polling runs; OnClosing clears it so a callback still in the queue exits
    ''' at once.
    ''' </summary>
    Private lIsWaiting As Boolean
    ''' <summary>
    ''' Records that the parent's wait was already ended, so OnClosing does not end it a second
    ''' time.
    ''' </summary>
    Private lEndWaitFrmPadre As Boolean

    ''' <summary>
    ''' Process number and data copy taken at Run, then passed back to the report base after a print
    ''' or a PDF export.
    ''' </summary>
    Private nProcesoActual As Integer
    Private tvDatosVisor As IDatosList

    Private lstEtiquetasAccion As List(Of XRLabel)

    ''' <summary>
    ''' Shared by every viewer and incremented on each poll; nothing shown here resets it.
    ''' </summary>
    Public Shared nCntCheckCreatedFinalized As Integer

    Private scrVisor As System.Windows.Controls.ScrollViewer

    Public Overrides Function Run() As Boolean

        tvDatosVisor = xVars.oReportBase.GetListCopyDatosVisor(xVars.nProceso)
        nProcesoActual = xVars.nProceso

        visor.DocumentSource = xVars.oReportBase.ReportForm.ReportAux

        'ZOOM APROPIADO PARA EL TAMAÑO DEL INFORME
        Dim nAncho As Double = If(xVars.oReportBase.ReportForm.ReportAux.ReportUnit = ReportUnit.TenthsOfAMillimeter,
            xVars.oReportBase.ReportForm.ReportAux.PageSize.Width,
            xVars.oReportBase.ReportForm.ReportAux.PageSize.Width * 2.54)

        ' nAncho is the page width in tenths of a millimetre; other units are multiplied by 2.54,
        ' which converts hundredths of an inch. Examples: A4 portrait is 2100 (or 827 × 2.54 ≈
        ' 2100), so it is above 2000 and uses the A4 zoom. A5 at 1480 uses the A5 zoom. An 80 mm
        ' ticket at 800 uses the ticket zoom. Landscape pages always fit to width.
        If xVars.oReportBase.ReportForm.ReportAux.Landscape Then
            visor.ZoomMode = ZoomMode.FitToWidth
        Else
            visor.ZoomMode = ZoomMode.Custom
            If nAncho > 2000 Then
                ' A configured value of 0 means the default: 120 gives a factor of 1.2, and 150
                ' and 200 below give 1.5 and 2.0.
                visor.ZoomFactor = If(xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesA4 = 0, 120, xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesA4) / 100
            ElseIf nAncho > 1000 Then
                visor.ZoomFactor = If(xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesA5 = 0, 150, xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesA5) / 100
            Else
                visor.ZoomFactor = If(xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesTickets = 0, 200, xVars.oReportBase.ReportForm.xVarsRpt.nZoomInformesTickets) / 100
            End If
        End If

        ' Stays disabled until CheckCreatedFinalized sees that document creation has finished.
        Imprimir.IsEnabled = False
        ExportToPDF.IsEnabled = False

        'BUSCAMOS TODAS LAS ETIQUETAS DE "ACCION" PARA ACTIVAR EL CLICK DESDE EL INFORME
        lstEtiquetasAccion = New List(Of XRLabel)
        For Each xrLBL As XRLabel In CType(visor.DocumentSource, XtraReportBase).AllControls(Of XRLabel)()
            ' The name is uppercased first, so "Accion_x" also matches.
            If TypeOf xrLBL Is XRLabel AndAlso xrLBL.Name.ToUpper.StartsWith("ACCION") Then lstEtiquetasAccion.Add(xrLBL)
        Next


        '20181010-PREPARAR ORDEN DE IMPRESION PRIMERO
        '20181004-PREPARAMOS EL REPORT CON EL ORDEN DE IMPRESION ASOCIADO (SI LO TUVIERA)
        '20200525-NO FORZAMOS MOSTRAR IMAGENES PARA LA IMPRESION / PREPARACION
        oReport = xVars.oReportBase.PrepararReportParaMostrar(False, 0, "")
        ' When preparation fails, the window closes and Run returns False without showing
        ' anything.
        If oReport Is Nothing Then
            Me.Close()
            Return False
        End If

        ' Set before the poll is queued, so the first callback does not exit at once.
        lIsWaiting = True
        Me.Dispatcher.BeginInvoke(DispatcherPriority.SystemIdle, New Action(AddressOf CheckCreatedFinalized))

        MyBase.Run()

        ' Blocks Run until EndWait is called in OnClosing; the queued idle callbacks run while the
        ' window is open.
        Me.Wait()


        Return True

    End Function

    ''' <summary>
    ''' Re-queues itself at SystemIdle priority while the report is still creating its document, so
    ''' it only polls when the dispatcher has nothing else to do. Once creation ends, it enables
    ''' Print and PDF and releases the parent's wait.
    ''' </summary>
    Public Sub CheckCreatedFinalized()

        If Not lIsWaiting Then Exit Sub
        nCntCheckCreatedFinalized += 1

        Dim nCnt As Integer = nCntCheckCreatedFinalized

        ' The cast is chosen by EsScheduler, so oReport must be of the matching class or
        ' DirectCast throws.
        If If(xVars.oReportBase.ReportForm.EsScheduler,
            DirectCast(oReport, cXtraSchedulerReport).IsCreatingDocument,
            DirectCast(oReport, cXtraReport).IsCreatingDocument) Then

            Me.Dispatcher.BeginInvoke(DispatcherPriority.SystemIdle, New System.Action(AddressOf CheckCreatedFinalized))
        Else
            lIsWaiting = False
            Imprimir.IsEnabled = True
            ExportToPDF.IsEnabled = True
            xVars.oFrmPadre.EndWait()
            lEndWaitFrmPadre = True
        End If

    End Sub

    Protected Overrides Sub OnWindowReady()

        MyBase.OnWindowReady()

        Me.AutoHandlers.Add(UIElement.PreviewKeyDownEvent, New KeyEventHandler(AddressOf me_PreviewKeyDown), Me)
        ' Hooked to the viewer's Loaded event because its bar container only exists once its
        ' template has loaded.
        Me.AutoHandlers.Add(FrameworkElement.LoadedEvent, New RoutedEventHandler(AddressOf barmanager_loaded), visor)

        For Each lbl As XRLabel In lstEtiquetasAccion
            AddHandler lbl.PreviewClick, AddressOf lbl_PreviewClick
        Next
    End Sub


    Protected Overrides Sub OnClosed(e As EventArgs)

        MyBase.OnClosed(e)


    End Sub

    Private Sub barmanager_loaded(sender As Object, e As RoutedEventArgs)

        Dim barManager As BarContainerControl = DirectCast(LayoutHelper.FindElementByType(DirectCast(sender, FrameworkElement), GetType(BarContainerControl)), BarContainerControl)
        ' Assumes the first bar is a ToolBarControl; any other type makes DirectCast throw.
        Dim toolBar As ToolBarControl = DirectCast(barManager.Bars.First, ToolBarControl)

        toolBar.ShowDragWidget = False
        toolBar.AllowQuickCustomization = False

    End Sub

    ''' <summary>
    ''' Matches the clicked bar item by Name. Work is posted with BeginInvoke so the click handler
    ''' returns before any print or save dialog opens. e.Handled stops the viewer's own command for
    ''' that item.
    ''' </summary>
    Private Sub itemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs)

        If e.Item.Name = "Imprimir" Then

            Me.Dispatcher.BeginInvoke(Sub()

                                          Dim rpt As XtraReport = oReport
                                          Using tool = New ReportPrintTool(rpt)
                                              Try
                                                  ' Any exception, including a cancelled print, is
                                                  ' swallowed, and ImprimiendoDesdeVisor is then
                                                  ' skipped, so it is only reported when Print returns
                                                  ' normally.
                                                  tool.Print(rpt.PrinterName)
                                                  xVars.oReportBase.ImprimiendoDesdeVisor(nProcesoActual, tvDatosVisor)
                                              Catch ex As Exception
                                                  'CANCELADO
                                              End Try
                                          End Using
                                      End Sub)

            e.Handled = True

        ElseIf e.Item.Name = "ExportToPDF" Then

            Me.Dispatcher.BeginInvoke(Sub()

                                          Try
                                              Dim oSaveFileDialog As New SaveFileDialog
                                              oSaveFileDialog.Filter = "Archivo PDF|*.pdf"

                                              ' Cancelling the save dialog leaves before anything
                                              ' is exported or reported.
                                              If Not oSaveFileDialog.ShowDialog.Value Then Exit Sub

                                              Dim cFic As String = oSaveFileDialog.FileName

                                              Dim rpt As XtraReport = oReport
                                              ' The export is written first and then FirmarPDF is
                                              ' called on the same file, before the user is asked
                                              ' whether to open it.
                                              rpt.ExportToPdf(cFic)

                                              'AQUI FIRMAMOS SI APLICA
                                              xVars.oReportBase.ReportForm.FirmarPDF(cFic)

                                              ' A failure to open the file is caught on its own,
                                              ' so GenerandoPDFDesdeVisor still runs.
                                              If RutTexto.YN_Message("Exportación finalizada<BR>¿Desea abrir el archivo?", "Confirmación", VC_Mensaje.eBotones.Si_No, VC_Mensaje.eIconos.Information, 0) Then
                                                  Dim startInfo As New ProcessStartInfo
                                                  With startInfo
                                                      .Verb = "open"
                                                      .FileName = cFic
                                                      .UseShellExecute = True
                                                  End With

                                                  'COMPROBAMOS EL PDF RESULTANTE
                                                  Try
                                                      Process.Start(startInfo)
                                                  Catch ex As Exception
                                                      RutTexto.OK_Message(String.Format("Se ha producido un error intentando abrir el fichero.<BR>Compruebe que tiene acceso al fichero<BR><BR>Error: {0}<BR>Dirección: <B>{1}</B>", ex.Message, cFic), "Error", , VC_Mensaje.eIconos.Error)
                                                  End Try

                                              End If

                                              ' Runs whether or not the user opened the file, but
                                              ' not if the export or the signing threw.
                                              xVars.oReportBase.GenerandoPDFDesdeVisor(nProcesoActual, tvDatosVisor)

                                          Catch ex As Exception
                                              RutTexto.OK_Message("Se ha producido un error exportando el informe en formato PDF.<BR><BR>" & ex.Message, "Error", , VC_Mensaje.eIconos.Error)
                                          End Try
                                      End Sub)

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Escape closes the window; arrow and page keys move focus to the viewer so they scroll the
    ''' document.
    ''' </summary>
    Private Sub me_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs)
        If e.Key = Input.Key.Escape Then
            Me.Close()
        Else
            If e.Key.InList(Input.Key.Down, Input.Key.Up, Input.Key.PageDown, Input.Key.PageUp) Then
                visor.Focus()
            End If
        End If
    End Sub

    Public Overrides Sub OnClosing(e As VWindowBase.ClosingEventArgs)

        ' Cleared first, so a poll still queued does nothing after close.
        lIsWaiting = False

        xVars.oReportBase.CerrandoVisor()

        If oReport IsNot Nothing Then
            oReport.Dispose()

            xVars.oReportBase.RemovePrintHandlers(DirectCast(oReport, DevExpress.XtraReports.UI.XtraReport))

            For Each lbl As XRLabel In lstEtiquetasAccion
                RemoveHandler lbl.PreviewClick, AddressOf lbl_PreviewClick
            Next
        End If
        ' The parent's wait is ended here only if CheckCreatedFinalized never reached that point,
        ' for example when the window closes while the document is still being created.
        If Not lEndWaitFrmPadre Then xVars.oFrmPadre.EndWait()

        ' Releases the Wait that Run is blocked in.
        EndWait()

        lstEtiquetasAccion = Nothing

        xVars.oReportBase.NumVisoresAbiertos -= 1
        ' References are dropped after the viewer count is decremented, because both steps need
        ' oReportBase.
        xVars.oFrmPadre = Nothing
        xVars.oReportBase = Nothing

        ' With CompactOnce set, the forced, blocking gen-2 collection also compacts the large
        ' object heap once.
        GCSettings.LargeObjectHeapCompactionMode = GCLargeObjectHeapCompactionMode.CompactOnce
        GC.Collect(2, GCCollectionMode.Forced, True, True)

    End Sub

    ''' <summary>
    ''' Turns a click on an ACCION label into an action for the report base: the key comes from the
    ''' uppercased label name via RightChar with the "ACCION_" marker, and the text comes from the
    ''' clicked brick. The call runs synchronously on the application dispatcher.
    ''' </summary>
    Private Sub lbl_PreviewClick(sender As Object, e As PreviewMouseEventArgs)
        Dim xrlbl As XRLabel = sender

        Dim xVarsClick As cReportBase.sParamsAccionClickEnVisor = New cReportBase.sParamsAccionClickEnVisor With {
            .cKey = RutTexto.RightChar(xrlbl.Name.ToUpper, "ACCION_", False),
            .TextLabel = e.Brick.Text}

        Application.Current.Dispatcher.Invoke(Sub() xVars.oReportBase.oReportForm_AccionClickEnVisor(xVarsClick))
    End Sub
End Class
