' The export of the tablet's documents to the ERP: into its import tables Data_Imp/Data_ImpX (cExportacion.vb, the
' VB6 version) and into its own DocCli/DocCliX/Efectos/DocPro (cExportacionNET.vb, the NET version). The steps that
' run without the progress window: CargarDocumentos, GuardarDocumentos and the others write to the window (oGauge, a
' WPF window) and are not run here; the documents are built as CargarDocumentos loads them, and the batch is run as
' GuardarDocumentos runs it.
Imports System.Data
Imports EvnevioDatos
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class ExportacionTests
    Private ReadOnly db As BaseDatos

    ''' <summary>The export on its own connection to the company's database, with its document steps in reach.</summary>
    Private Class Exportacion
        Inherits cExportacion
        Public Sub New(oADO As cADO)
            oADOorigen = oADO
            dlDatosOrigen = New cDataList(Nothing) With {.ADOactual = oADO}
        End Sub
        ''' <summary>GuardarDoc queues each document's script under its local ID in dlDatosOrigen.</summary>
        Public Function Guardar(ParamArray aDocs As DocsRow()) As cDataList
            For Each rvDoc In aDocs
                tvDocs.Add(rvDoc)
                GuardarDoc(rvDoc)
            Next
            Return dlDatosOrigen
        End Function
        Public Function Comprobar() As Boolean
            Return ComprobarDocumentos()
        End Function
    End Class

    ''' <summary>The NET export on its connection to the company's data database (DB_EMPRESA@E).</summary>
    Private Class ExportacionNET
        Inherits cExportacionNET
        Public Sub New(oADO As cADO)
            oADOorigen = oADO
            dlDatosOrigen = New cDataList(Nothing) With {.ADOactual = oADO}
        End Sub
        Public Function Guardar(ParamArray aDocs As DocsRow()) As cDataList
            For Each rvDoc In aDocs
                tvDocs.Add(rvDoc)
                GuardarDoc(rvDoc)
            Next
            Return dlDatosOrigen
        End Function
        Public Function Comprobar() As Boolean
            Return ComprobarDocumentos()
        End Function
        ''' <summary>As EliminarDocumentos with the history cutoff dFecha: (here) only the documents, then the payments (the collections to the ERP first).</summary>
        Public Function EliminarPagos(dFecha As Date, cSQLDocsBorrar As String) As Boolean
            dFechaHistoricos = dFecha
            dlDatos.Clear()
            With New DocsSQL
                .DELETE(.evnevioID.EN_SQL(cSQLDocsBorrar))
                dlDatos.AddUpdate(.ReturnMe)
            End With
            If Not EliminarVencimientos() Then Return False
            Return dlDatos.Execute(False, False, False, True, Nothing, "", "")
        End Function
    End Class

    Public Sub New(db As BaseDatos)
        Me.db = db
        xAppVars.IsVersionNet = False
        xAppVars.nID_Tablet = 7
        oAppGlobal = New cAppGlobal
        oApoyo = New cApoyo
        oConfig.rvConfig.ID_Almacen = 2
        oConfig.rvConfig.ID_Usuario = 9
        db.CrearTabla(BaseDatos.cDBEmpresa, "Data_Imp", New Data_Imp_O_SQL)
        db.CrearTabla(BaseDatos.cDBEmpresa, "Data_ImpX", New Data_ImpX_O_SQL)
    End Sub

    ''' <summary>As Exportar: a connection of its own on the ERP's database cDB, in the transaction "Exportacion".</summary>
    Private Shared Function Conectar(cDB As String) As cADO
        Dim oADOorigen As New cADO(False, Nothing)
        Assert.True(oADOorigen.OpenConexionServer(BaseDatos.cServidor, cDB, "tpv", "tpv", False, True, False, IsolationLevel.ReadCommitted, Nothing))
        Assert.True(oADOorigen.BeginTrans("Exportacion", 30, False))
        Return oADOorigen
    End Function

    ''' <summary>A client's order as CargarDocumentos loads it: lines (a text is a comment line) and a payment.</summary>
    Private Shared Function Pedido(nDoc As Integer, aLineas As Object(), nPago As Decimal) As DocsRow
        Dim rvDoc As New DocsRow With {.evnevioID = nDoc, .Numero = nDoc, .Tipo = eDocCli_Tipo.Pedido, .Fecha = #3/1/2024#,
                                       .ID_Cliente = 5, .ID_Proveedor = 0, .ID_ComoPago = 1, .ID_TarifaOrigen = 0,
                                       .Clientes = New ClientesRow With {.ID_Origen = 300 + nDoc, .Clientes_Origen = New Clientes_O_Row With {.ID_CuandoPago = 0}}}
        For Each oLinea In aLineas
            If TypeOf oLinea Is String Then
                rvDoc.DocsX.Add(New DocsXRow With {.EsComentario = 1, .Descripcion = oLinea, .Uds = 0, .UdsRegalo = 0, .Precio = 0, .DtoLinea = 0, .PorcentajeIVA = 0, .PorcentajeRE = 0})
            Else
                rvDoc.DocsX.Add(New DocsXRow With {.EsComentario = 0, .Uds = oLinea, .UdsRegalo = 0, .Precio = 1.5D, .DtoLinea = 0, .PorcentajeIVA = 0, .PorcentajeRE = 0, .Comentario = "",
                                                   .Articulos = New ArticulosRow With {.ID_Origen = 500, .Barras = "8400000000017"}})
            End If
        Next
        If nPago <> 0 Then rvDoc.Vencimientos.Add(New VencimientosRow With {.Importe = nPago, .ID_ComoPago = 1})
        Return rvDoc
    End Function

    <Fact>
    Public Sub GuardarDoc_EnviaCadaDocumentoConSusLineasYPagos_YComprobarDocumentosLosCuadra()
        ' A document imported before this export.
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresa}`.Data_Imp (evnevioID) VALUES (40); INSERT INTO `{BaseDatos.cDBEmpresa}`.Data_ImpX (ID_Data_Imp, Uds) VALUES (40, 9)")
        Dim oADOorigen = Conectar(BaseDatos.cDBEmpresa)
        Dim oExportacion As New Exportacion(oADOorigen)

        ' Document 57: lines of 2, 0 and 5 units and a payment; document 58: a comment line. All scripts run in one
        ' batch, each giving back its header's new ID, which GuardarDocumentos keeps as the document's ID_DocDestino.
        Dim rv57 = Pedido(57, {2D, 0D, 5D}, 30D), rv58 = Pedido(58, {"Entregar por la tarde"}, 0D)
        Dim dlScripts = oExportacion.Guardar(rv57, rv58)
        Assert.True(dlScripts.Execute(False, False, False, True, Nothing, "", ""))
        rv57.ID_DocDestino = dlScripts.GetInt32("57") : rv58.ID_DocDestino = dlScripts.GetInt32("58")
        Assert.Equal({41, 42}, {rv57.ID_DocDestino, rv58.ID_DocDestino})
        Assert.Equal(357, oADOorigen.ReturnSQLInt($"SELECT ID_Emisor FROM Data_Imp WHERE evnevioID = 41 AND TipoEmisor = {CInt(eData_Imp_TipoEmisor.Cliente)}"))
        Assert.Equal(4, oADOorigen.ReturnSQLInt("SELECT COUNT(*) FROM Data_ImpX WHERE ID_Data_Imp = 41"))

        ' ComprobarDocumentos: rows and units of each new header match its lines plus payments (4 rows and 7 units for 57).
        Assert.True(oExportacion.Comprobar())
        Assert.True(oADOorigen.CommitTrans("Exportacion"))
        oADOorigen.Dispose()
    End Sub

    ''' <summary>The order as the NET version's CargarDocumentos loads it: also the columns of its own and the client's ERP payment term.</summary>
    Private Shared Function PedidoNET(nDoc As Integer, aLineas As Object(), nPago As Decimal) As DocsRow
        Dim rvDoc = Pedido(nDoc, aLineas, nPago)
        rvDoc.Comentario = "" : rvDoc.FechaEntrega = rvDoc.Fecha : rvDoc.ID_TarifaExcepciones = 0
        rvDoc.Clientes.Clientes_OrigenNET = New Clientes_NET_Row With {.ClientesX = New ClientesX_NET_Row With {.ID_CuandoPago = 0}}
        For Each rvDocX In rvDoc.DocsX
            rvDocX.Descripcion = "Libro" : rvDocX.UdsAuxiliares = 0 : rvDocX.DtoEurosXUd = 0
        Next
        Return rvDoc
    End Function

    ''' <summary>The NET version's session and the ERP tables its export writes, in DB_EMPRESA@E.</summary>
    Private Function VersionNET() As String
        xAppVars.IsVersionNet = True
        xAppVars.cSERVER_ORIGEN_DB_EMPRESA = BaseDatos.cDBEmpresa
        xAppVars.cIdentificadorTablet = "TB-07"
        oConfig.rvConfig.ID_Serie = 4
        For Each t In {("DocCli", CType(New DocCli_NET_SQL, cDatosSQL)), ("DocCliX", New DocCliX_NET_SQL), ("DocPro", New DocPro_NET_SQL),
                       ("DocProX", New DocProX_NET_SQL), ("Efectos", New Efectos_NET_SQL), ("PDAs", New PDAs_NET_SQL),
                       ("PDAs_Sincronizaciones", New PDAs_Sincronizaciones_NET_SQL)}
            db.CrearTabla(BaseDatos.cDBEmpresaDatos, t.Item1, t.Item2)
        Next
        Return BaseDatos.cDBEmpresaDatos
    End Function

    <Fact>
    Public Sub GuardarDocNET_CreaElDocumentoDelClienteConSusLineasYCobros_YElDelProveedor_YComprobarLoSincroniza()
        Dim cEmpDatos = VersionNET()
        db.Ejecutar($"INSERT INTO `{cEmpDatos}`.PDAs (evnevioID, Clave) VALUES (3, 'OTRA'), (6, 'TB07'); INSERT INTO `{cEmpDatos}`.DocCli (verialID) VALUES (20)")
        ' The NET version's connection is on DB_EMPRESA@E.
        Dim oADOorigen = Conectar(cEmpDatos)
        Dim oExportacion As New ExportacionNET(oADOorigen)

        ' Order 57 of client 357 (server ID): lines of 2 and 5 units and a payment of 30; delivery note 58 of supplier 90.
        Dim rv57 = PedidoNET(57, {2D, 5D}, 30D), rv58 = PedidoNET(58, {4D}, 0D)
        rv57.Clientes.Clientes_OrigenNET.ClientesX.ID_CuandoPago = 2
        rv58.ID_Cliente = 0 : rv58.ID_Proveedor = 8 : rv58.Tipo = eDocPro_Tipo.Albaran : rv58.TipoAlbaran = 0 : rv58.NumeroOrigen = "A-1"
        rv58.Proveedores = New ProveedoresRow With {.ID_Origen = 90, .Proveedores_OrigenNET = New Proveedores_NET_Row With {.ProveedoresX = New ProveedoresX_NET_Row With {.ID_CuandoPago = 0}}}
        Dim dlScripts = oExportacion.Guardar(rv57, rv58)
        Assert.True(dlScripts.Execute(False, False, False, True, Nothing, "", ""))
        rv57.ID_DocDestino = dlScripts.GetInt32("57") : rv58.ID_DocDestino = dlScripts.GetInt32("58")
        Assert.Equal({21, 1}, {rv57.ID_DocDestino, rv58.ID_DocDestino})
        Assert.Equal("357 57 4 2", oADOorigen.ReturnSQLValue(Of String)("SELECT CONCAT(ID_Cliente, ' ', Numero, ' ', ID_Serie, ' ', ID_CuandoPago) FROM DocCli WHERE verialID = 21"))
        Assert.Equal(7, oADOorigen.ReturnSQLInt("SELECT SUM(Uds) FROM DocCliX WHERE ID_Documento = 21"))
        Assert.Equal($"357 {CInt(eEfectos_Estado.Pagado)} 30", oADOorigen.ReturnSQLValue(Of String)("SELECT CONCAT(ID_Quien, ' ', Estado, ' ', FLOOR(Importe)) FROM Efectos WHERE ID_Origen = 21"))
        Assert.Equal("90 A-1 4", oADOorigen.ReturnSQLValue(Of String)("SELECT CONCAT(p.ID_Proveedor, ' ', p.NumeroOrigen, ' ', FLOOR(x.Uds)) FROM DocPro p JOIN DocProX x ON x.ID_Documento = p.evnevioID"))

        ' ComprobarDocumentos: each document's lines, units and payments arrived; the tablet's synchronisation is recorded.
        Assert.True(oExportacion.Comprobar())
        Assert.Equal($"6 {CInt(ePDAs_Sincronizacion_Tipo.TabletToServidor)}", oADOorigen.ReturnSQLValue(Of String)("SELECT CONCAT(ID_PDA, ' ', Tipo) FROM PDAs_Sincronizaciones"))
        Assert.True(oADOorigen.CommitTrans("Exportacion"))
        oADOorigen.Dispose()
    End Sub

    <Fact>
    Public Sub EliminarDocumentosNET_EnviaAlERPLosCobrosHechosEnElTablet_YConservaLosPagosDelHistoricoYLosCobrosMarcadosExportados()
        ' The NET session; the ERP's receivables of client 300 that the tablet collects (method 1), as in
        ' CobrosPendientesTests: 20 (invoice 10, 15), 21 (invoice 10, 50) and 22 (delivery note 11, 20).
        Dim cERP = VersionNET()
        xAppVars.cSERVER_ORIGEN_DB_GRUPO = BaseDatos.cDBGrupo
        xAppVars.NombreServidorActual = BaseDatos.cServidor
        xAppVars.cSERVER_ORIGEN_USER = "tpv" : xAppVars.cSERVER_ORIGEN_PASSWORD = "tpv"
        xAppVars.lNoCobrosTiempoReal = False
        oConfig.rvConfig.ID_Empresa = 1
        db.TablasDelPrograma(True, "Docs", "Vencimientos", "Clientes", "MetodosPago")
        db.CrearTabla(cERP, "MetodosPago", New MetodosPago_NET_SQL)
        db.CrearTabla(BaseDatos.cDBEmpresaVentas, "Efectos", New Efectos_NET_SQL)
        Dim cVto = $"{CInt(eEfectos_TipoQuien.Clientes)}, {CInt(eEfectos_TipoOperacion.Vencimiento)}, {CInt(eEfectos_Estado.Pendiente)}, 0, 0, 300"
        db.Ejecutar($"INSERT INTO `{cERP}`.MetodosPago (evnevioID, Opciones, ID_Empresa) VALUES (1, {CInt(eMetodosOpciones.CobrosPendientesPDA)}, 0);
            INSERT INTO `{cERP}`.DocCli (verialID, Tipo, FechaOrigen, ID_Facturado) VALUES (10, {CInt(eDocCli_Tipo.Factura)}, '2024-03-01', 0), (11, {CInt(eDocCli_Tipo.Albaran)}, '2024-02-01', 0);
            INSERT INTO `{cERP}`.Efectos (evnevioID, TipoQuien, TipoOperacion, Estado, ID_Padre, ID_Remesa, ID_Quien, ID_Origen, ID_ComoPago, Importe, Concepto) VALUES
                (20, {cVto}, 10, 1, 15, 'Factura 10'), (21, {cVto}, 10, 1, 50, 'Factura 10 bis'), (22, {cVto}, 11, 1, 20, 'Albarán 11');
            INSERT INTO MetodosPago (evnevioID, Activo, NombreDoc, Como) VALUES (1, 0, 'Contado', 1)")

        ' Brought in for the client, then collected as FrmCobrosPendientes saves them: 20 in full long ago (not exported
        ' since), 30 of 21 today by card (7).
        Dim tvCobros = New cCobrosPendientes().ComprobarCobrosPendientes(300), dHoy = Date.Today.AddHours(10)
        For Each c In {(20, 1, 15D, #3/1/2024 10:00#), (21, 7, 30D, dHoy)}
            With New VencimientosSQL
                .UPDATE(.ID_ComoPago.SET_VALUE(c.Item2, False), .Pagado.SET_VALUE(c.Item3, False), .Fecha.SET_VALUE(c.Item4, False))
                .WHERE(.evnevioID.IGUAL(tvCobros.Single(Function(rv) rv.ID_Origen = c.Item1).evnevioID))
                Assert.True(.ExecuteUpdate)
            End With
        Next
        ' Document 1 of today and 2 of before the cutoff, each with its payment; collection 19 exported long ago.
        db.Ejecutar($"INSERT INTO Docs (evnevioID, Fecha, ID_Cliente) VALUES (1, '{Date.Today:yyyy-MM-dd}', 5), (2, '2024-03-01', 5);
            INSERT INTO Vencimientos (Tipo, ID_Docs, ID_Origen, ID_Quien, Importe, Pagado, Fecha, Flags) VALUES
                (1, 1, NULL, NULL, 30, NULL, NULL, NULL), (1, 2, NULL, NULL, 40, NULL, NULL, NULL),
                (1, NULL, 19, 300, 15, 15, '2024-03-01', {CInt(eVencimientos_Flags.Exportado)})")

        ' The cutoff of nDiasHistoricos = 7 (Exportar), the documents before it deleted, in the export's transaction on
        ' DB_EMPRESA@E.
        Dim dCorte = Date.Today.AddDays(-6), cSQLDocsBorrar As String
        With New DocsSQL
            .SELEC(.evnevioID)
            .WHERE(.Fecha.MENOR(dCorte))
            cSQLDocsBorrar = .GetSQL(True, False, False, True)
        End With
        Dim oADOorigen = Conectar(cERP)
        Assert.True(New ExportacionNET(oADOorigen).EliminarPagos(dCorte, cSQLDocsBorrar))
        Assert.True(oADOorigen.CommitTrans("Exportacion"))
        oADOorigen.Dispose()

        ' The ERP's sales-area database holds the collections not yet exported, paid Efectos of the client naming the
        ' receivable each settles, with the amount, method and date collected.
        Dim dt = db.oADO.ReturnDataTable($"SELECT ID_Existente, ID_Quien, Importe, ID_ComoPago, Estado, FechaPagado FROM [{BaseDatos.cDBEmpresaVentas}].dbo.Efectos ORDER BY ID_Existente")
        Assert.Equal({$"20 300 15 1 {CInt(eEfectos_Estado.Pagado)} 2024-03-01 10:00", $"21 300 30 7 {CInt(eEfectos_Estado.Pagado)} {dHoy:yyyy-MM-dd HH:mm}"},
                     dt.Rows.Cast(Of DataRow).Select(Function(r) $"{r(0)} {r(1)} {r(2):0} {r(3)} {r(4)} {CDate(r(5)):yyyy-MM-dd HH:mm}"))
        ' Kept: today's collection, marked Exportado, which the collections history lists and the purge deletes, and
        ' today's document's payment (the status summary counts it).
        Dim tv As New VencimientosList
        tv.SQL.SELEC(tv.SQL.ID_Docs, tv.SQL.ID_Origen, tv.SQL.Flags)
        tv.SQL.ORDER_BY(tv.SQL.evnevioID)
        Assert.True(tv.Execute)
        Assert.Equal({"0 21 1", "1 0 0"}, tv.Select(Function(rv) $"{rv.ID_Docs} {rv.ID_Origen} {CInt(rv.Flags)}"))
        ' The next refresh no longer offers 20, whose local row went with the old history; 21 is the exported collection.
        Assert.Equal({22, 21}, New cCobrosPendientes().ComprobarCobrosPendientes(300).Select(Function(rv) rv.ID_Origen))
    End Sub

    <Fact>
    Public Sub GuardarDocumentos_SiFallaUnaSentencia_SalirConErrorDeshaceLoEnviado()
        ' The ERP's Data_ImpX lacks the lines' barcode column: the batch inserts the header, then its line fails.
        db.Ejecutar($"ALTER TABLE `{BaseDatos.cDBEmpresa}`.Data_ImpX DROP COLUMN Barras")
        Dim oADOorigen = Conectar(BaseDatos.cDBEmpresa)
        Assert.False(New Exportacion(oADOorigen).Guardar(Pedido(57, {2D}, 0D)).Execute(False, False, False, True, Nothing, "", ""))
        Assert.Equal(1, oADOorigen.ReturnSQLInt("SELECT COUNT(*) FROM Data_Imp"))
        ' GuardarDocumentos returns False and SalirConError rolls the transaction back: the header goes too.
        Assert.True(oADOorigen.RollBackTrans("Exportacion", False))
        Assert.Equal(0, oADOorigen.ReturnSQLInt("SELECT COUNT(*) FROM Data_Imp"))
        oADOorigen.Dispose()
    End Sub

    <Fact>
    Public Sub ComprobarDocumentosNET_SinConexionConElServidor_NoDaPorBuenaLaExportacion()
        Dim oADOorigen = Conectar(VersionNET())
        Dim oExportacion As New ExportacionNET(oADOorigen)
        Dim rv57 = PedidoNET(57, {2D}, 0D)
        Dim dlScripts = oExportacion.Guardar(rv57)
        Assert.True(dlScripts.Execute(False, False, False, True, Nothing, "", ""))
        rv57.ID_DocDestino = dlScripts.GetInt32("57")
        ' The connection to the ERP is lost before the check: it cannot confirm the document, so Exportar rolls back.
        oADOorigen.Dispose()
        Assert.False(oExportacion.Comprobar())
        Assert.Equal(0, db.oADO.ReturnSQLInt($"SELECT COUNT(*) FROM `{BaseDatos.cDBEmpresaDatos}`.DocCli"))
    End Sub

End Class
