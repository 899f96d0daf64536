' Main tile menu of the tablet application: it decides which tiles can be used from the global
' application state, the configuration flags and a local lock toggle, then opens the matching
' windows or runs maintenance processes. HabilitarOpciones sets most of the tile availability; it
' runs from the constructor and again after each action here that can change its inputs: database
' creation, import, configuration and the lock toggle. Here the application state moves from NoDB
' to DBVacia when database creation succeeds, and to Completo when an import succeeds; a failed
' creation sets it back to NoDB. Most tiles open a child window only when no window of that type
' is already open. The server combo lists the configured server names and writes the chosen one
' back to xAppVars.NombreServidorActual.
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports ClasesBase
Imports ClasesBase.PublicGlobalInstances
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class FrmMenuMetro
    Inherits ThemedWindow

    ''' <summary>
    ''' Set from outside this class; the Closed handler calls AppClosed on it, so it has to be
    ''' assigned before this window closes.
    ''' </summary>
    Public oFrmMain As FrmMain
    ''' <summary>
    ''' Declared WithEvents, but its Tick handler is attached and detached by hand in Loaded and
    ''' Unloaded rather than through a Handles clause.
    ''' </summary>
    Private WithEvents oTimerDebugInfo As DispatcherTimer
    ''' <summary>
    ''' Lock toggle, False at start. While False, HabilitarOpciones keeps create, import and export
    ''' disabled and the server combo locked. Each click on tileDesbloquearDatos flips it.
    ''' </summary>
    Private lDesbloqueadosDatos As Boolean = False

    Sub New()
        MyBase.New()
        InitializeComponent()

        ' Fills the server combo before HabilitarOpciones runs, so HabilitarOpciones can then
        ' override the combo's IsEnabled for the current state.
        RefreshNombresServidores()

        ' In non-Net builds the four supplier tiles are made visible; any other visibility they
        ' have is set outside this file.
        If Not xAppVars.IsVersionNet Then
            tileProveedores.Visibility = Visibility.Visible
            tileAlbaranProveedor.Visibility = Visibility.Visible
            tilePedidoProveedor.Visibility = Visibility.Visible
            tileHistoricoDocumentosProveedor.Visibility = Visibility.Visible
        End If

        ' Same condition as the block above; in non-Net builds the collections history and status
        ' summary tiles are hidden.
        If Not xAppVars.IsVersionNet Then
            tileHistoricoCobros.Visibility = Visibility.Collapsed
            tileResumenEstado.Visibility = Visibility.Collapsed
        End If

        HabilitarOpciones()
    End Sub

    Private Sub FrmMenuMetro_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If Aplicacion.IsDebug OrElse Aplicacion.IsInEvnevioHQ Then
            ' The one-second memory readout only runs in debug builds or at EvnevioHQ. Unloaded
            ' removes the handler under the same condition.
            oTimerDebugInfo = New DispatcherTimer(DispatcherPriority.Normal) With {.Interval = New TimeSpan(0, 0, 1)}
            AddHandler oTimerDebugInfo.Tick, AddressOf UpdateDebugInfo
            oTimerDebugInfo.Start()
        End If
    End Sub

    ''' <summary>
    ''' Tick handler for the debug timer. It forces a full collection first, so the number shows
    ''' memory still reachable rather than garbage waiting to be collected. The value is divided by
    ''' 1000, not 1024: 2,345,678 bytes displays as 2,345.7 KB.
    ''' </summary>
    Private Sub UpdateDebugInfo(ByVal sender As Object, ByVal e As EventArgs)
        GC.Collect()
        lblTotalMemory.Text = String.Format("GC.TotalMemory(false) = {0:#,##0.0} KB", GC.GetTotalMemory(False) / 1000.0)
        Console.WriteLine(String.Format("GC.TotalMemory(false) = {0:#,##0.0} KB", GC.GetTotalMemory(False) / 1000.0))
    End Sub

    Private Sub FrmMenuMetro_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        If Aplicacion.IsDebug OrElse Aplicacion.IsInEvnevioHQ Then
            ' Uses the same condition as Loaded, so the timer is only touched when Loaded created
            ' it.
            oTimerDebugInfo.Stop()
            RemoveHandler oTimerDebugInfo.Tick, AddressOf UpdateDebugInfo
        End If
    End Sub

    ''' <summary>
    ''' Builds the combo list from up to two configured server names. Each row's code is the row
    ''' count before it was added, so codes are 0 and 1 in insertion order and match the combo
    ''' indexes.
    ''' </summary>
    Private Sub RefreshNombresServidores()
        Dim oLista As cListaGet = New cListaGet(False, True)
        If Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME) Then
            oLista.AddRow(oLista.RowsCount, xAppVars.cSERVER_ORIGEN_NAME.Trim, False, "", True)
        End If
        If Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME_2) Then
            oLista.AddRow(oLista.RowsCount, xAppVars.cSERVER_ORIGEN_NAME_2.Trim, False, "", True)
        End If

        If oLista.RowsCount > 0 Then
            getNombreServidor.ItemsSource = oLista.DataSource
            ' Looks up the row whose text equals the current server name. Its code is used as the
            ' selected index; if no row matches, index 0 is selected. Example: only the second
            ' name is configured, so it gets code 0 and is selected either way.
            Dim oRowLista As CodigoValorRow = oLista.oDtLista.SelectRow(Function(rv) rv.ValorLista = xAppVars.NombreServidorActual.Trim, Nothing, Nothing)
            getNombreServidor.SelectedIndex = If(oRowLista IsNot Nothing, oRowLista.CodigoLista, 0)
        End If
        ' The combo can only be edited when data is unlocked and both server names are configured,
        ' because with a single name there is nothing to switch to.
        getNombreServidor.IsEnabled = (lDesbloqueadosDatos AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME_2) AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME))
    End Sub

    ''' <summary>
    ''' Sets tile availability for the three application states. States not listed in the Select
    ''' leave the tiles as they are. NoDB disables everything except database creation when
    ''' unlocked. DBVacia also allows import and the server combo. Completo enables tiles according
    ''' to configuration flags, history days and the lock.
    ''' </summary>
    Private Sub HabilitarOpciones()
        Select Case oAppGlobal.EstadoAplicacion
            Case eEstadoAplicacion.NoDB
                tileClientes.IsEnabled = False
                tileAlbaranCliente.IsEnabled = False
                tilePedidoCliente.IsEnabled = False
                tileFacturaCliente.IsEnabled = False
                tileVisitas.IsEnabled = False
                tileHistoricoDocumentosCliente.IsEnabled = False
                tileHistoricoCobros.IsEnabled = False
                tileResumenEstado.IsEnabled = False
                tileProveedores.IsEnabled = False
                tileAlbaranProveedor.IsEnabled = False
                tilePedidoProveedor.IsEnabled = False
                tileHistoricoDocumentosProveedor.IsEnabled = False
                tileGaleria.IsEnabled = False
                tileActualizarStock.IsEnabled = False
                ' The image extraction and reduction tiles stay hidden unless the state is
                ' Completo and xAppVars.lIsDebug is set.
                tileExtraerImagenes.Visibility = Visibility.Collapsed
                tileReducirImagenes.Visibility = Visibility.Collapsed
                tileCrearDB.IsEnabled = lDesbloqueadosDatos
                tileImportar.IsEnabled = False
                tileExportar.IsEnabled = False
                getNombreServidor.IsEnabled = False
                lblNombreEmpresa.Text = ""
            Case eEstadoAplicacion.DBVacia
                tileClientes.IsEnabled = False
                tileAlbaranCliente.IsEnabled = False
                tilePedidoCliente.IsEnabled = False
                tileFacturaCliente.IsEnabled = False
                tileVisitas.IsEnabled = False
                tileHistoricoDocumentosCliente.IsEnabled = False
                tileHistoricoCobros.IsEnabled = False
                tileResumenEstado.IsEnabled = False
                tileProveedores.IsEnabled = False
                tileAlbaranProveedor.IsEnabled = False
                tilePedidoProveedor.IsEnabled = False
                tileHistoricoDocumentosProveedor.IsEnabled = False
                tileGaleria.IsEnabled = False
                tileActualizarStock.IsEnabled = False
                tileExtraerImagenes.Visibility = Visibility.Collapsed
                tileReducirImagenes.Visibility = Visibility.Collapsed
                tileCrearDB.IsEnabled = lDesbloqueadosDatos
                tileImportar.IsEnabled = lDesbloqueadosDatos
                tileExportar.IsEnabled = False
                getNombreServidor.IsEnabled = (lDesbloqueadosDatos AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME_2) AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME))
                lblNombreEmpresa.Text = ""

            Case eEstadoAplicacion.Completo
                tileClientes.IsEnabled = True
                ' Each document tile is enabled when its bit in Flags_Procesos is set: the And
                ' gives a non-zero value, and CBool turns that into True.
                tileAlbaranCliente.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.AlbaranCliente))
                tilePedidoCliente.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.PedidoCliente))
                tileFacturaCliente.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.FacturaCliente))
                tileVisitas.IsEnabled = True
                ' Not binds tighter than AndAlso, so this reads as history days > 0 and at least
                ' one of the customer delivery note, order or invoice bits set. Example: only the
                ' invoice bit set with nDiasHistoricos = 30 gives True; nDiasHistoricos = 0 always
                ' gives False.
                tileHistoricoDocumentosCliente.IsEnabled = (xAppVars.nDiasHistoricos > 0 AndAlso (Not ((oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.AlbaranCliente)) <= 0 AndAlso (oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.PedidoCliente)) <= 0) OrElse CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.FacturaCliente))))
                ' Needs both a positive history period and the HistoricoCobros bit in the import
                ' flags, not the process flags.
                tileHistoricoCobros.IsEnabled = (xAppVars.nDiasHistoricos > 0 AndAlso CBool(oConfig.rvConfig.Flags_Importacion And CInt(eFlags_Importacion.HistoricoCobros)))
                tileResumenEstado.IsEnabled = True
                tileProveedores.IsEnabled = True
                tileAlbaranProveedor.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.AlbaranProveedor))
                tilePedidoProveedor.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.PedidoProveedor))
                ' Supplier history needs history days > 0 and at least one of the supplier
                ' delivery note or order bits.
                tileHistoricoDocumentosProveedor.IsEnabled = (xAppVars.nDiasHistoricos > 0 AndAlso (CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.AlbaranProveedor)) OrElse CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.PedidoProveedor))))
                tileGaleria.IsEnabled = CBool(oConfig.rvConfig.Flags_Procesos And CInt(eFlags_Procesos.GaleriaPrecios))
                tileActualizarStock.IsEnabled = True
                tileExtraerImagenes.Visibility = CType(If(xAppVars.lIsDebug, Visibility.Visible, Visibility.Collapsed), Visibility)
                tileReducirImagenes.Visibility = CType(If(xAppVars.lIsDebug, Visibility.Visible, Visibility.Collapsed), Visibility)
                tileCrearDB.IsEnabled = lDesbloqueadosDatos
                tileImportar.IsEnabled = lDesbloqueadosDatos
                tileExportar.IsEnabled = lDesbloqueadosDatos
                getNombreServidor.IsEnabled = (lDesbloqueadosDatos AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME_2) AndAlso Empty.IsNotEmpty(xAppVars.cSERVER_ORIGEN_NAME))
                ' The label shows the NombreApellidos value of the record whose TipoFicha equals
                ' NuestraEmpresa. The empty string passed to ReturnSQLValue is the default
                ' argument given for the call.
                Dim cNombre As String = ""
                Dim oSQL As NombresSQL = New NombresSQL
                oSQL.SELEC({oSQL.NombreApellidos})
                oSQL.WHERE(oSQL.TipoFicha.IGUAL(CInt(eNombres_TipoFicha.NuestraEmpresa)))
                cNombre = oADO.ReturnSQLValue(Of String)(oSQL.GetSQL(True, False, False, True), "", False)
                oSQL = Nothing
                lblNombreEmpresa.Text = cNombre
        End Select
    End Sub

    Private Sub tilePedidoCliente_Click(sender As Object, e As EventArgs) Handles tilePedidoCliente.Click
        ' Single-instance guard. All three customer document tiles use the same window type, so
        ' while any one of them is open, clicks on the other two do nothing. The document type is
        ' set on xVars before Run.
        If Not Application.Current.Windows.OfType(Of FrmDocsClientes).Any Then
            Dim oFrmDocsClientes As New FrmDocsClientes
            oFrmDocsClientes.xVars.nTipoDoc = eDocCli_Tipo.Pedido
            oFrmDocsClientes.Run(Me)
            Wait(oFrmDocsClientes)
        End If
    End Sub

    Private Sub tileAlbaranCliente_Click(sender As Object, e As EventArgs) Handles tileAlbaranCliente.Click
        If Not Application.Current.Windows.OfType(Of FrmDocsClientes).Any Then
            Dim oFrmDocsClientes As New FrmDocsClientes
            oFrmDocsClientes.xVars.nTipoDoc = eDocCli_Tipo.Albaran
            oFrmDocsClientes.Run(Me)
            Wait(oFrmDocsClientes)
        End If
    End Sub

    Private Sub tileFacturaCliente_Click(sender As Object, e As EventArgs) Handles tileFacturaCliente.Click
        If Not Application.Current.Windows.OfType(Of FrmDocsClientes).Any Then
            Dim oFrmDocsClientes As New FrmDocsClientes
            oFrmDocsClientes.xVars.nTipoDoc = eDocCli_Tipo.Factura
            oFrmDocsClientes.Run(Me)
            Wait(oFrmDocsClientes)
        End If
    End Sub

    Private Sub tilePedidoProveedor_Click(sender As Object, e As EventArgs) Handles tilePedidoProveedor.Click
        ' Same guard as the customer documents: the supplier order and delivery note tiles share
        ' one FrmDocsProveedores window at a time.
        If Not Application.Current.Windows.OfType(Of FrmDocsProveedores).Any Then
            Dim oFrmDocsProveedores As New FrmDocsProveedores
            oFrmDocsProveedores.xVars.nTipoDoc = eDocPro_Tipo.Pedido
            oFrmDocsProveedores.Run(Me)
            Wait(oFrmDocsProveedores)
        End If
    End Sub

    Private Sub tileAlbaranProveedor_Click(sender As Object, e As EventArgs) Handles tileAlbaranProveedor.Click
        If Not Application.Current.Windows.OfType(Of FrmDocsProveedores).Any Then
            Dim oFrmDocsProveedores As New FrmDocsProveedores
            oFrmDocsProveedores.xVars.nTipoDoc = eDocPro_Tipo.Albaran
            oFrmDocsProveedores.Run(Me)
            Wait(oFrmDocsProveedores)
        End If
    End Sub

    ''' <summary>
    ''' The whole window is disabled while the import runs, so no tile can be started again, and it
    ''' is re-enabled at the end. The Net or non-Net importer is chosen by the same build flag used
    ''' in the constructor.
    ''' </summary>
    Private Sub tileImportar_Click(sender As Object, e As EventArgs) Handles tileImportar.Click
        Me.IsEnabled = False
        Dim lOK As Boolean
        If xAppVars.IsVersionNet Then
            Dim oImportacion As cImportacionNET = New cImportacionNET
            lOK = oImportacion.Importar()
        Else
            Dim oImportacion As cImportacion = New cImportacion
            lOK = oImportacion.Importar()
        End If
        ' A successful import is what moves the state to Completo. HabilitarOpciones then
        ' re-evaluates the tiles against the flags, and the shared oArticulos is created the first
        ' time or refreshed on later runs.
        If lOK Then
            oAppGlobal.EstadoAplicacion = eEstadoAplicacion.Completo
            HabilitarOpciones()
            If oArticulos Is Nothing Then
                oArticulos = New cArticulos
            Else
                oArticulos.Refresh()
            End If
        End If
        Me.IsEnabled = True
    End Sub

    Private Sub tileClientes_Click(sender As Object, e As EventArgs) Handles tileClientes.Click
        If Not Application.Current.Windows.OfType(Of FrmClientes).Any Then
            Dim oFrmClientes As New FrmClientes
            oFrmClientes.Run(Me)
            Wait(oFrmClientes)
        End If
    End Sub

    Private Sub tileHistoricoCobros_Click(sender As Object, e As EventArgs) Handles tileHistoricoCobros.Click
        If Not Application.Current.Windows.OfType(Of FrmHistoricoCobros).Any Then
            Dim oFrmHistoricoCobros As New FrmHistoricoCobros
            oFrmHistoricoCobros.Run(Me)
            Wait(oFrmHistoricoCobros)
        End If
    End Sub

    Private Sub tileResumenEstado_Click(sender As Object, e As EventArgs) Handles tileResumenEstado.Click
        ' Calls the report directly, with no window-instance check, so repeated clicks each call
        ' VerInforme.
        cReportResumenEstado.VerInforme()
    End Sub

    Private Sub tileHistoricoDocumentosCliente_Click(sender As Object, e As EventArgs) Handles tileHistoricoDocumentosCliente.Click
        If Not Application.Current.Windows.OfType(Of FrmHistoricoDocumentos).Any Then
            Dim oFrmHistoricoDocumentos As New FrmHistoricoDocumentos
            ' lClientes = True selects customer history; the supplier tile below opens the same
            ' window type without setting it.
            oFrmHistoricoDocumentos.xVars.lClientes = True
            oFrmHistoricoDocumentos.Run(Me)
            Wait(oFrmHistoricoDocumentos)
        End If
    End Sub

    Private Sub tileHistoricoDocumentosProveedor_Click(sender As Object, e As EventArgs) Handles tileHistoricoDocumentosProveedor.Click
        If Not Application.Current.Windows.OfType(Of FrmHistoricoDocumentos).Any Then
            Dim oFrmHistoricoDocumentos As New FrmHistoricoDocumentos
            oFrmHistoricoDocumentos.Run(Me)
            Wait(oFrmHistoricoDocumentos)
        End If
    End Sub

    Private Sub tileVisitas_Click(sender As Object, e As EventArgs) Handles tileVisitas.Click
        If Not Application.Current.Windows.OfType(Of FrmVisitasClientes).Any Then
            Dim oFrmVisitasClientes As New FrmVisitasClientes
            oFrmVisitasClientes.Run(Me)
            Wait(oFrmVisitasClientes)
        End If
    End Sub

    Private Sub tileProveedores_Click(sender As Object, e As EventArgs) Handles tileProveedores.Click
        If Not Application.Current.Windows.OfType(Of FrmProveedores).Any Then
            Dim oFrmProveedores As New FrmProveedores
            oFrmProveedores.Run(Me)
            Wait(oFrmProveedores)
        End If
    End Sub

    Private Sub tileGaleria_Click(sender As Object, e As EventArgs) Handles tileGaleria.Click
        ' Opens the price-list dialog first; the gallery opens only if the dialog reports lOK.
        Dim oDlgGaleriaPrecios As New cDlgGaleriaPrecios
        oDlgGaleriaPrecios.Run(Me)
        Wait(oDlgGaleriaPrecios.Formulario)
        If oDlgGaleriaPrecios.xVars.lOK Then
            Dim oFrmGaleria As New FrmGaleria
            oFrmGaleria.xVars.nID_Tarifa = oDlgGaleriaPrecios.xVars.nID_Tarifa
            ' A fiscal regime of 0 from the dialog means none was chosen, so the company regime
            ' from the configuration is used instead.
            oFrmGaleria.xVars.nRegFiscal = If(oDlgGaleriaPrecios.xVars.nRegFiscal = 0, CType(oConfig.rvConfig.RegFiscalEmpresa, eRegFiscal), oDlgGaleriaPrecios.xVars.nRegFiscal)
            oFrmGaleria.Run(Me)
            Wait(oFrmGaleria)
        End If
    End Sub

    Private Sub tileActualizarStock_Click(sender As Object, e As EventArgs) Handles tileActualizarStock.Click
        Me.IsEnabled = False
        ' Tries cStock built with True first and falls back to cStock built with False when that
        ' one is not connected. The error message appears only when both fail.
        Dim oStock As cStock = New cStock(True)
        If Not oStock.IsConnected Then
            oStock = New cStock(False)
        End If
        If Not oStock.IsConnected Then
            oApoyo.ShowMessage("No se pudo conectar con el servidor para realizar la actualización.", FrmMessage.eTipoMensaje.Error)
        Else
            If oStock.ActualizarStock() Then
                oApoyo.ShowMessage("El stock se actualizó correctamente", FrmMessage.eTipoMensaje.Info)
            Else
                oApoyo.ShowMessage("Ocurrió un error durante la actualización del stock.", FrmMessage.eTipoMensaje.Error)
            End If
        End If
        Me.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Writes each article image stored as a blob to a new folder under C:\, one file per barcode.
    ''' Failures are collected in Errores.txt instead of stopping the loop.
    ''' </summary>
    Private Sub tileExtraerImagenes_Click(sender As Object, e As EventArgs) Handles tileExtraerImagenes.Click
        Dim oBlobs As New AppBlobsList
        With oBlobs.SQL
            .SELEC(.Articulos.Barras, .Recurso)
            .WHERE(.TipoOrigen.IGUAL(CInt(eAppBlobs_TipoOrigen_O.Articulos)))
        End With
        oBlobs.Execute(False, False, Nothing)

        If oBlobs.Count = 0 Then
            oApoyo.ShowMessage("No se encontraron imágenes que extraer", FrmMessage.eTipoMensaje.Warning)
            Exit Sub
        End If

        Dim oFrmGauge = New FrmGauge(oBlobs.Count, "Extrayendo imágenes de los artículos", 0, False) With {.InformacionDetallada = ""}
        oFrmGauge.Show()

        ' The folder name has minute resolution (yyyyMMddHHmm). A second run in the same minute
        ' reuses the same folder, because CreateDirectory does not fail on an existing directory.
        Dim cCarpetaDestino As String = "Tablet_" + DateTime.Now.ToString("yyyyMMddHHmm")
        Directory.CreateDirectory("C:\" + cCarpetaDestino)
        Dim cRutaRaiz As String = "C:\" + cCarpetaDestino + "\"
        Dim nProceso As Integer = 0
        Dim cErrores As New System.Text.StringBuilder
        For Each FileRow As AppBlobsRow In oBlobs
            ' The counter goes up before the null check, so rows without image data still move the
            ' gauge, and it ends at oBlobs.Count.
            nProceso += 1
            oFrmGauge.Valor = nProceso
            If FileRow.Recurso Is Nothing Then
                Continue For
            End If
            Try
                ' The stored bytes are written unchanged, named after the article barcode with a
                ' .jpg extension. A write error only adds a line for that barcode.
                File.WriteAllBytes(cRutaRaiz + FileRow.Articulos.Barras + ".jpg", CType(FileRow.Recurso, Byte()))
            Catch oError As Exception
                cErrores.AppendLine(FileRow.Articulos.Barras + ": " + oError.Message)
            End Try
        Next

        oFrmGauge.Close()

        If cErrores.Length > 0 Then
            ' Errores.txt is written only when at least one file failed; the final message adds
            ' its path only in that case.
            File.WriteAllText(cRutaRaiz & "Errores.txt", cErrores.ToString)
        End If
        oApoyo.ShowMessage("Imagenes extraídas en: " & cRutaRaiz & If(cErrores.Length > 0, vbCrLf & vbCrLf & "Fichero de errores: " & cRutaRaiz & "Errores.txt", ""), FrmMessage.eTipoMensaje.Info)
    End Sub

    ''' <summary>
    ''' Asks for a maximum size in pixels and shrinks every stored article image whose width or
    ''' height is larger. The result is saved back to the same blob row.
    ''' </summary>
    Private Sub tileReducirImagenes_Click(sender As Object, e As EventArgs) Handles tileReducirImagenes.Click
        Dim oFrmGet As New FrmGet
        oFrmGet.Etiqueta = "Tamaño máximo (en píxeles)"
        oFrmGet.Contenido = ""
        oFrmGet.Width = 400
        ' A four-character limit on a value that passes EsNumero keeps the size at most 9999,
        ' which the CInt below relies on.
        oFrmGet.LongitudMaxima = 4
        oFrmGet.Run()
        If oFrmGet.Resultado Then
            If Not RutTexto.EsNumero(oFrmGet.Contenido.Trim) Then
                oApoyo.ShowMessage("Debe establecer un valor numérico para el tamaño máximo", FrmMessage.eTipoMensaje.Error)
            Else
                Dim oBlobs As New AppBlobsList
                With oBlobs.SQL
                    .SELEC(.evnevioID, .Recurso)
                    .WHERE(.TipoOrigen.IGUAL(CInt(eAppBlobs_TipoOrigen_O.Articulos)))
                End With
                oBlobs.Execute(False, False, Nothing)

                If oBlobs.Count = 0 Then
                    oApoyo.ShowMessage("No se encontraron imágenes que procesar", FrmMessage.eTipoMensaje.Warning)
                    Exit Sub
                End If

                Dim oFrmGauge = New FrmGauge(oBlobs.Count, "Reduciendo imágenes de los artículos", 0, False) With {.InformacionDetallada = ""}
                oFrmGauge.Show()

                Dim nProceso As Integer = 0
                Dim nMaxValor As Integer = CInt(oFrmGet.Contenido.Trim())
                For Each FileRow As AppBlobsRow In oBlobs
                    nProceso += 1
                    oFrmGauge.Valor = nProceso
                    If FileRow.Recurso Is Nothing Then
                        Continue For
                    End If
                    ' The image is decoded from the stored bytes only to read its pixel size and
                    ' to supply the source for resizing.
                    Dim oMemStream As New MemoryStream(CType(FileRow.Recurso, Byte()))
                    Dim oEvnevioImage As System.Windows.Media.Imaging.BitmapFrame = System.Windows.Media.Imaging.BitmapFrame.Create(oMemStream)
                    ' Images within the limit are left unchanged. The longer side gets the limit
                    ' and the other argument is 0. Example: limit 600, a 1200x800 image uses (600,
                    ' 0) and an 800x1200 image uses (0, 600). A square image goes to the height
                    ' branch.
                    If oEvnevioImage.PixelWidth > nMaxValor OrElse oEvnevioImage.PixelHeight > nMaxValor Then
                        Dim oImageResized As System.Windows.Media.Imaging.BitmapSource
                        If oEvnevioImage.PixelWidth > oEvnevioImage.PixelHeight Then
                            oImageResized = cGestionImagenes.ChangeImageSize(DirectCast(oEvnevioImage, System.Windows.Media.Imaging.BitmapSource), nMaxValor, 0)
                        Else
                            oImageResized = cGestionImagenes.ChangeImageSize(DirectCast(oEvnevioImage, System.Windows.Media.Imaging.BitmapSource), 0, nMaxValor)
                        End If
                        Dim oBlobsSQL As AppBlobsSQL = New AppBlobsSQL
                        ' The resized image is stored under the row's evnevioID, so it replaces
                        ' the original blob of that row.
                        oBlobsSQL.Recurso.STORE_IMAGE(oImageResized, FileRow.evnevioID, 2, Nothing)
                        oBlobsSQL = Nothing
                    End If
                Next

                oFrmGauge.Close()
                oApoyo.ShowMessage("El proceso ha terminado correctamente", FrmMessage.eTipoMensaje.Info)
            End If
        End If
        oFrmGet = Nothing
    End Sub

    Private Sub tileSalir_Click(sender As Object, e As EventArgs) Handles tileSalir.Click
        Me.Close()
    End Sub

    Private Sub tileCrearDB_Click(sender As Object, e As EventArgs) Handles tileCrearDB.Click
        ' The error appears only when both the tablet identifier and the source database group are
        ' empty; either one alone is enough to continue.
        If xAppVars.cIdentificadorTablet = "" AndAlso xAppVars.cSERVER_ORIGEN_DB_GRUPO = "" Then
            oApoyo.ShowMessage("Realice correctamente la configuración del tablet", FrmMessage.eTipoMensaje.Error)
            Exit Sub
        End If

        ' The password check comes before the window is disabled, so a refusal needs no re-enable.
        If Not ContraseñaAcceso() Then Exit Sub

        Me.IsEnabled = False
        If oAppGlobal.EstadoAplicacion <> eEstadoAplicacion.NoDB Then
            If Not oApoyo.YN_Message("¡Atención! Ya existe la base de datos" & vbNewLine &
                                "Si se vuelve a crear se perderán TODOS los datos actuales." & vbNewLine &
                                "¿Está seguro de que desea continuar?") Then
                Me.IsEnabled = True
                Exit Sub
            End If
            ' An existing database is dropped before recreating it. The connection first moves to
            ' Master, because a database cannot be dropped while in use. SINGLE_USER WITH ROLLBACK
            ' IMMEDIATE disconnects other sessions. Doubling "]" escapes the name inside the
            ' brackets.
            oADO.ChangeDataBase("Master", False, False)
            oADO.ExecuteCommand("ALTER DATABASE [" + Replace(xAppVars.cDB_NAME_TABLET, "]", "]]") + "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE", False, False)
            oADO.ExecuteCommand("DROP DATABASE [" + Replace(xAppVars.cDB_NAME_TABLET, "]", "]]") + "]", False, False)
        Else
            If Not oApoyo.YN_Message("¿Desea crear la base de datos?") Then
                Me.IsEnabled = True
                Exit Sub
            End If
        End If

        ' If creation fails, any partly created database is dropped the same way and the state
        ' goes back to NoDB. On success the state becomes DBVacia, so import is the next available
        ' step.
        If Not cApoyo.CrearBaseDatos() Then
            oADO.ChangeDataBase("Master", False, False)
            oADO.ExecuteCommand("ALTER DATABASE [" + Replace(xAppVars.cDB_NAME_TABLET, "]", "]]") + "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE", False, False)
            oADO.ExecuteCommand("DROP DATABASE [" + Replace(xAppVars.cDB_NAME_TABLET, "]", "]]") + "]", False, False)
            oApoyo.ShowMessage("Hubo un problema al crear la base de datos", FrmMessage.eTipoMensaje.Info)
            oAppGlobal.EstadoAplicacion = eEstadoAplicacion.NoDB
        Else
            oApoyo.ShowMessage("La base de datos se ha creado correctamente", FrmMessage.eTipoMensaje.Info)
            oAppGlobal.EstadoAplicacion = eEstadoAplicacion.DBVacia
        End If
        HabilitarOpciones()
        Me.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Export does not change the application state; on success only the shared article list is
    ''' refreshed.
    ''' </summary>
    Private Sub tileExportar_Click(sender As Object, e As EventArgs) Handles tileExportar.Click
        Me.IsEnabled = False
        Dim lOK As Boolean
        If xAppVars.IsVersionNet Then
            Dim oExportacion As cExportacionNET = New cExportacionNET
            lOK = oExportacion.Exportar
        Else
            Dim oExportacion As cExportacion = New cExportacion
            lOK = oExportacion.Exportar
        End If
        If lOK Then
            oArticulos.Refresh()
        End If
        Me.IsEnabled = True
    End Sub

    Private Sub tileConfiguracion_Click(sender As Object, e As EventArgs) Handles tileConfiguracion.Click
        If ContraseñaAcceso() Then
            Dim oFrmConfig As New FrmConfig
            oFrmConfig.Run(Me)
            Wait(oFrmConfig)
            ' Configuration may have changed the server names and the flags, so the combo and the
            ' tiles are rebuilt. The background re-reads the current ColorTheme resource.
            RefreshNombresServidores()
            HabilitarOpciones()
            fondoMenu.Background = CType(Application.Current.Resources.Item("ColorTheme"), Brush)
        End If
    End Sub

    ''' <summary>
    ''' Ends the company session, then waits for the startup thread if it is still running, so the
    ''' rest of shutdown does not overlap with it. Only after that is the main window told the
    ''' application closed.
    ''' </summary>
    Private Sub DXWindow_Closed(ByVal sender As Object, ByVal e As EventArgs)

        EndSesionEmpresa()
        If EvnevioAppCore.IsRunningStartupThread Then
            Console.WriteLine("Sincronizando thread de inicio de la aplicación (el thread principal está esperando a que finalice '{0}')", EvnevioAppCore.StartUpThread.Name)
            EvnevioAppCore.StartUpThread.Join()
            Console.WriteLine("Thread de inicio de la aplicación sincronizada")
        End If
        oFrmMain.AppClosed(True)
    End Sub

    Private Sub tileDesbloquearDatos_Click(sender As Object, e As EventArgs) Handles tileDesbloquearDatos.Click
        With tileDesbloquearDatos
            ' Each click flips the lock, updates the tile's caption, color and icon, then re-runs
            ' HabilitarOpciones. In NoDB the server combo stays disabled whatever the lock says.
            lDesbloqueadosDatos = Not lDesbloqueadosDatos
            If lDesbloqueadosDatos Then
                .Header = "Procesos desbloqueados"
                .Background = Brushes.DarkGreen
                imgLock.ImgMisc = EvnevioCtls.StockImages.Misc.Unlock
            Else
                .Header = "Procesos bloqueados"
                .Background = Brushes.DarkRed
                imgLock.ImgMisc = EvnevioCtls.StockImages.Misc.Lock
            End If
            HabilitarOpciones()
        End With
    End Sub

    Private Sub getNombreServidor_EditValueChanged(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles getNombreServidor.EditValueChanged
        ' A change with no previous value, such as the first selection, is ignored, so filling the
        ' combo does not write back the server name. Only a real change of index stores the
        ' selected row's trimmed text as the current server.
        If e.OldValue Is Nothing Then Exit Sub
        If CInt(e.NewValue) <> CInt(e.OldValue) Then
            xAppVars.NombreServidorActual = CType(getNombreServidor.SelectedItem, CodigoValorRow).ValorLista.Trim
        End If
    End Sub
End Class
