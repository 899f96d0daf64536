' A client's pending collections (cCobrosPendientes.vb, NET version only: its callers FrmClientes, FrmDocsClientes and
' FrmArticulos offer them with IsVersionNet): the ERP's receivables (Efectos) into the local Vencimientos and
' Clientes.ImportePendiente, the new ones marked in the ERP. The windows that follow (FrmCobrosPendientes, the
' payment dialog cDlgPagoCobroPendiente over FrmPagoCobroPendiente, and the save of the amounts collected) are WPF
' windows and are followed by reading.
Imports ClasesBase
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class CobrosPendientesTests

    Private ReadOnly db As BaseDatos
    Private Const cTab As String = BaseDatos.cDBTablet, cERP As String = BaseDatos.cDBEmpresaDatos
    ''' <summary>The ERP's receivables already taken by the sales areas (Efectos.ID_Existente).</summary>
    Private Const cDBVentas As String = BaseDatos.cDBEmpresaVentas

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' The session of the NET version: the ERP is this same server (TABLET.INI's SERVER_ORIGEN_*).
        xAppVars.IsVersionNet = True
        xAppVars.cDB_NAME_TABLET = cTab
        xAppVars.cSERVER_ORIGEN_DB_EMPRESA = BaseDatos.cDBEmpresa
        xAppVars.cSERVER_ORIGEN_DB_GRUPO = BaseDatos.cDBGrupo
        xAppVars.NombreServidorActual = BaseDatos.cServidor
        xAppVars.cSERVER_ORIGEN_USER = "tpv"
        xAppVars.cSERVER_ORIGEN_PASSWORD = "tpv"
        xAppVars.lNoCobrosTiempoReal = False
        xAppVars.lDeudasTotales = True
        oAppGlobal = New cAppGlobal
        oApoyo = New cApoyo
        oConfig.rvConfig.ID_Empresa = 1
        db.TablasDelPrograma(True, "Vencimientos", "Clientes", "MetodosPago")
        db.CrearTabla(cDBVentas, "Efectos", New Efectos_NET_SQL)
        db.CrearTabla(cERP, "Efectos", New Efectos_NET_SQL)
        db.CrearTabla(cERP, "DocCli", New DocCli_NET_SQL)
        db.CrearTabla(cERP, "MetodosPago", New MetodosPago_NET_SQL)

        Dim nPDA = CInt(eMetodosOpciones.CobrosPendientesPDA)
        Dim cVto = $"{CInt(eEfectos_TipoQuien.Clientes)}, {CInt(eEfectos_TipoOperacion.Vencimiento)}, {CInt(eEfectos_Estado.Pendiente)}, 0, 0"
        ' Client 300 owes: invoice 10 (50, method 1, which goes to the tablet), delivery note 11 (20); delivery
        ' note 12 is invoiced already; invoice 13 (70) is paid by method 2, which stays in the ERP: it only counts in
        ' the client's pending amount; receivable 25 was taken by a sales area; 26 is another client's.
        db.Ejecutar($"INSERT INTO `{cERP}`.MetodosPago (evnevioID, Opciones, ID_Empresa) VALUES (1, {nPDA}, 0), (2, 0, 1);
            INSERT INTO `{cERP}`.DocCli (verialID, Tipo, FechaOrigen, ID_Facturado) VALUES
                (10, {CInt(eDocCli_Tipo.Factura)}, '2024-03-01', 0), (11, {CInt(eDocCli_Tipo.Albaran)}, '2024-02-01', 0),
                (12, {CInt(eDocCli_Tipo.Albaran)}, '2024-01-01', 10), (13, {CInt(eDocCli_Tipo.Factura)}, '2024-03-05', 0);
            INSERT INTO `{cERP}`.Efectos (evnevioID, TipoQuien, TipoOperacion, Estado, ID_Padre, ID_Remesa, ID_Quien, ID_Origen, ID_ComoPago, Importe, Concepto, Opciones) VALUES
                (21, {cVto}, 300, 10, 1, 50, 'Factura 10', 0), (22, {cVto}, 300, 11, 1, 20, 'Albarán 11', 0), (23, {cVto}, 300, 12, 1, 30, 'Albarán 12', 0),
                (24, {cVto}, 300, 13, 2, 70, 'Factura 13', 0), (25, {cVto}, 300, 10, 1, 5, 'Factura 10 bis', 0), (26, {cVto}, 400, 10, 1, 9, 'Otro', 0);
            INSERT INTO `{cDBVentas}`.Efectos (ID_Existente) VALUES (25);
            USE `{cTab}`;
            INSERT INTO MetodosPago (evnevioID, Activo, NombreDoc, Como) VALUES (1, 0, 'Contado', 1), (7, 0, 'Tarjeta', 2);
            INSERT INTO Clientes (evnevioID, ID_Origen, Nombre, ImportePendiente) VALUES (1, 300, 'Ana', 99), (2, 400, 'Luis', 88);
            INSERT INTO Vencimientos (Tipo, ID_Origen, ID_Quien, ID_DocOrigen, Importe, Pagado, Flags, ID_ComoPago, Concepto) VALUES
                (1, 20, 300, 9, 15, 0, 0, 1, 'Ya cobrado en el ERP'), (1, 22, 300, 11, 25, 0, 0, 7, 'Albarán 11 antes'), (1, 0, 300, 0, 8, 8, {CInt(eVencimientos_Flags.Inmutable)}, 1, 'Cobrado en el tablet')")
    End Sub

    ''' <summary>The client's local collections, "ID_Origen Importe Pagado ID_ComoPago Concepto".</summary>
    Private Shared Function VencimientosLocales() As String()
        Dim tv As New VencimientosList
        With tv.SQL
            .SELEC(.ID_Origen, .Importe, .Pagado, .ID_ComoPago, .Concepto)
            .ORDER_BY(.ID_Origen)
        End With
        Assert.True(tv.Execute)
        Return tv.Select(Function(rv) $"{rv.ID_Origen} {rv.Importe:0} {rv.Pagado:0} {rv.ID_ComoPago} {rv.Concepto}").ToArray
    End Function

    Private Function ImportesPendientes() As String
        Return String.Join(" ", {1, 2}.Select(Function(n) db.oADO.ReturnSQLValue(Of Object)($"SELECT ImportePendiente FROM Clientes WHERE evnevioID = {n}", Nothing)).Select(Function(o) If(o Is Nothing OrElse IsDBNull(o), "-", CDec(o).ToString("0"))))
    End Function

    <Fact>
    Public Sub ComprobarCobrosPendientes_TraeLosEfectosDelERPALosVencimientosYAlPendienteDelCliente_YMarcaLosNuevos()
        ' The buttons of FrmClientes/FrmDocsClientes/FrmArticulos: the client's ID in the ERP and the list of its local
        ' collections they have shown (FrmDocsClientes.MostrarCobrosPendientesCliente), refilled.
        Dim tvPrevios As New VencimientosList
        With tvPrevios.SQL
            .SELEC(cSelecs.GetAllCamposSelectVencimientos(tvPrevios.SQL))
            .WHERE(.ID_Quien.IGUAL(300), .Flags.BIT_INACTIVO(1))
        End With
        Assert.True(tvPrevios.Execute)
        Dim tv = New cCobrosPendientes().ComprobarCobrosPendientes(300, tvPrevios)
        Assert.Same(tvPrevios, tv)

        ' The list for FrmCobrosPendientes: the client's collections that are not the tablet's own, oldest document first.
        Assert.Equal({"22 Albarán 11 Tarjeta", "21 Factura 10 Contado"}, tv.Select(Function(rv) $"{rv.ID_Origen} {rv.Concepto} {rv.V_MetodoPagoNombre}"))
        ' 20 is no longer pending in the ERP; 22 takes the ERP's amount and keeps its local payment method.
        Assert.Equal({"0 8 8 1 Cobrado en el tablet", "21 50 0 1 Factura 10", "22 20 0 7 Albarán 11"}, VencimientosLocales())
        ' The debt the tablet does not collect (method 2) is the client's pending amount; the other client's stays.
        Assert.Equal("70 88", ImportesPendientes())
        ' Only the new receivable is marked in the ERP.
        Assert.Equal({CInt(eEfectos_Opciones.NoFacturarComisiones), 0},
                     {21, 22}.Select(Function(n) db.oADO.ReturnSQLInt($"SELECT Opciones FROM [{cERP}].dbo.Efectos WHERE evnevioID = {n}")))
        Assert.Null(db.oADO.TransaccionActual)
    End Sub

    <Fact>
    Public Sub ComprobarCobrosPendientes_SiNoSePuedenMarcarEnElERP_DeshaceLosCambiosLocales()
        Dim aVencimientos = VencimientosLocales()
        ' The ERP refuses the mark of the new receivables (a column it lacks).
        db.Ejecutar($"ALTER TABLE `{cERP}`.Efectos DROP COLUMN Opciones")

        ' The rollback comes before the error message, a window that cannot open here (no WPF): the call ends there.
        Dim ex = Record.Exception(Function() New cCobrosPendientes().ComprobarCobrosPendientes(300))
        Assert.Contains("cApoyo.ShowMessage", ex.StackTrace)

        Assert.Equal(aVencimientos, VencimientosLocales())
        Assert.Equal("99 88", ImportesPendientes())
        Assert.Null(db.oADO.TransaccionActual)
        Assert.Equal("", db.oADO.GetLastNameLinkedServer)
    End Sub

End Class
