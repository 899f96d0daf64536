' The stock refresh from the ERP (cStock.vb): the menu's tile (FrmMenuMetro.tileActualizarStock_Click) refreshes every
' local article, the article dialog's button (cDlgArticulo, btnRefreshStock) one. The tile and the button themselves
' (their message windows) are followed by reading; cStock runs here as they call it.
Imports ClasesBase
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class StockTests

    Private ReadOnly db As BaseDatos
    Private Const cEmp As String = BaseDatos.cDBEmpresa, cTab As String = BaseDatos.cDBTablet

    Public Sub New(db As BaseDatos)
        Me.db = db
        xAppVars.cDB_NAME_TABLET = cTab
        xAppVars.cSERVER_ORIGEN_DB_EMPRESA = cEmp
        xAppVars.cSERVER_ORIGEN_DB_GRUPO = BaseDatos.cDBGrupo
        xAppVars.NombreServidorActual = "SERVIDOR"
    End Sub

    ''' <summary>
    ''' The local articles: 100 of a family that keeps lots, 200 and 300 of one that does not; and the session
    ''' (warehouse 2, sales area 1, the public IP given), the articles loaded in memory as the session does.
    ''' </summary>
    Private Sub Tablet(lVersionNet As Boolean)
        db.TablasDelPrograma(lVersionNet, "Config", "Articulos", "Familias", "AppBlobs", "Grupos", "Arboles", "ArtEANAlternativos", "Clientes")
        If lVersionNet Then db.TablasDelPrograma(True, "ArtStocks")
        db.Ejecutar($"USE `{cTab}`;
            INSERT INTO Familias (evnevioID, Nombre, GestionLotes, GestionCaducidad) VALUES (5, 'Lotes', 1, 0), (6, 'Sin lotes', 0, 0);
            INSERT INTO Articulos (evnevioID, ID_Origen, Nombre, ID_Familia, StockAlmacen, StockTotal) VALUES (1, 100, 'Yogur', 5, 99, 99), (2, 200, 'Pan', 6, 99, 99), (3, 300, 'Sal', 6, 99, 99)")
        If lVersionNet Then db.Ejecutar($"INSERT INTO `{cTab}`.ArtStocks (ID_Articulo, ID_Almacen, Lote, Stock) VALUES (100, 2, 'VIEJO', 40)")
        oAppGlobal = New cAppGlobal
        oApoyo = New cApoyo
        oConfig.rvConfig.ID_Almacen = 2
        oConfig.rvConfig.ID_AreaVenta = 1
        oConfig.rvConfig.IP_Publica = "203.0.113.9"
        oArticulos = New cArticulos
    End Sub

    ''' <summary>Articulos' "ID_Origen StockAlmacen/StockTotal" and whether FechaStock is set, as the local database holds them.</summary>
    Private Shared Function StocksLocales() As String()
        Dim tvArts As New ArticulosList
        With tvArts.SQL
            .SELEC(.ID_Origen, .StockAlmacen, .StockTotal, .FechaStock)
            .ORDER_BY(.ID_Origen)
        End With
        Assert.True(tvArts.Execute)
        Return tvArts.Select(Function(rv) $"{rv.ID_Origen} {rv.StockAlmacen:0}/{rv.StockTotal:0} {rv.FechaStock > Date.MinValue}").ToArray
    End Function

    ''' <summary>The local lot rows, "ID_Articulo ID_Almacen Lote Stock".</summary>
    Private Shared Function LotesLocales() As String()
        Dim tvStocks As New ArtStocksList
        With tvStocks.SQL
            .SELEC(.ID_Articulo, .ID_Almacen, .Lote, .Stock)
            .ORDER_BY(.ID_Articulo, .Lote)
        End With
        Assert.True(tvStocks.Execute)
        Return tvStocks.Select(Function(rv) $"{rv.ID_Articulo} {rv.ID_Almacen} {rv.Lote} {rv.Stock:0}").ToArray
    End Function

    <Fact>
    Public Sub ActualizarStock_NET_PorIPPublica_SumaElAlmacenYElTotalMenosLoVendido_YRehaceLosLotes()
        Tablet(True)
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "ArtStocks", New ArtStocks_NET_SQL)
        db.CrearTabla(BaseDatos.cDBEmpresaVentas, "DocCliX", New DocCliX_NET_SQL)
        ' 100: lot L1 (10) here, 5 in warehouse 3 and an empty lot; 200: 4 here with no lot; 999 is not a local article.
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.ArtStocks (ID_Articulo, ID_Almacen, Lote, Stock) VALUES
                (100, 2, 'L1', 10), (100, 3, '{cStock.cSIN_LOTE}', 5), (100, 2, 'L0', 0), (200, 2, '{cStock.cSIN_LOTE}', 4), (999, 2, 'L1', 50);
            INSERT INTO `{BaseDatos.cDBEmpresaVentas}`.DocCliX (ID_Origen, ID_Almacen, ID_AreaVenta, TipoOrigen, Uds, Lote) VALUES
                (100, 2, 1, {CInt(eDocX_TipoOrigen.Articulo)}, 3, 'L1'), (200, 2, 9, {CInt(eDocX_TipoOrigen.Articulo)}, 1, '')")

        ' The tile: the public IP first.
        Dim oStock As New cStock(True)
        Assert.True(oStock.IsConnected AndAlso oStock.IsPublicIP)
        Assert.True(oStock.ActualizarStock())

        ' 100: 10 - 3 sold here, 15 - 3 overall; 200: 4 (its sale is another area's); 300: no stock.
        Assert.Equal({"100 7/12 True", "200 4/4 True", "300 0/0 True"}, StocksLocales())
        Assert.Equal({"100 2 L1 7"}, LotesLocales())
        ' The articles in memory follow.
        Assert.Equal((7D, 12D), (oArticulos.GetRowArticulo(100).StockAlmacen, oArticulos.GetRowArticulo(100).StockTotal))
    End Sub

    <Fact>
    Public Sub ActualizarStock_VB6_PorIPPublica_SumaElAlmacenYElTotal()
        Tablet(False)
        db.CrearTabla(cEmp, "ArtStocks", New ArtStocks_O_SQL)
        db.Ejecutar($"INSERT INTO `{cEmp}`.ArtStocks (ID_Articulo, ID_Almacen, Stock) VALUES (100, 2, 10), (100, 3, 5), (200, 3, 4), (999, 2, 50)")

        Dim oStock As New cStock(True)
        Assert.True(oStock.IsConnected AndAlso oStock.IsPublicIP)
        Assert.True(oStock.ActualizarStock())

        Assert.Equal({"100 10/15 True", "200 0/4 True", "300 0/0 True"}, StocksLocales())
        Assert.Equal((0D, 4D), (oArticulos.GetRowArticulo(200).StockAlmacen, oArticulos.GetRowArticulo(200).StockTotal))
    End Sub

    <Fact>
    Public Sub ActualizarStockDeUnArticulo_NET_PorElServidor_GuardaSuStockYSusLotes()
        Tablet(True)
        oConfig.rvConfig.IP_Publica = ""
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "ArtStocks", New ArtStocks_NET_SQL)
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.ArtStocks (ID_Articulo, ID_Almacen, Lote, Stock) VALUES (100, 2, 'L1', 10), (100, 2, 'L2', 6), (100, 3, 'L1', 5), (200, 2, 'L1', 8)")

        ' The dialog: its article as the article list holds it (with its family).
        Dim rvArticulo = oArticulos.GetRowArticulo(100)
        Dim oStock As New cStock(True)
        Assert.True(oStock.IsConnected)
        Assert.False(oStock.IsPublicIP)
        Assert.True(oStock.ActualizarStock(rvArticulo))

        Assert.Equal((16D, 21D), (rvArticulo.StockAlmacen, rvArticulo.StockTotal))
        Assert.Equal("100 16/21 True", StocksLocales()(0))
        Assert.Equal({"100 2 L1 10", "100 2 L2 6"}, LotesLocales())
    End Sub

    <Fact>
    Public Sub ActualizarStock_NET_SiFallanLosLotesLocales_NoDaElStockPorGuardado()
        Tablet(True)
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "ArtStocks", New ArtStocks_NET_SQL)
        db.CrearTabla(BaseDatos.cDBEmpresaVentas, "DocCliX", New DocCliX_NET_SQL)
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.ArtStocks (ID_Articulo, ID_Almacen, Lote, Stock) VALUES (100, 2, 'L1', 10);
            DROP TABLE `{cTab}`.ArtStocks")

        ' The lot rows cannot be rebuilt, so no article is written: the error message comes, a window that cannot
        ' open here (no WPF), and the call ends there.
        Dim ex = Record.Exception(Function() New cStock(True).ActualizarStock())
        Assert.Contains("cApoyo.ShowMessage", ex?.StackTrace)

        Assert.Equal({"100 99/99 False", "200 99/99 False", "300 99/99 False"}, StocksLocales())
        Assert.Equal(99D, oArticulos.GetRowArticulo(100).StockAlmacen)
    End Sub

    <Fact>
    Public Sub SinConexion_NoEstaConectado_YNoCambiaNada()
        Tablet(False)
        ' No connection to the server: the linked server cannot be added.
        Dim oADO = PublicGlobalInstances.DatabaseAccess
        PublicGlobalInstances.DatabaseAccess = New EvnevioDatos.cADO(False, Nothing)
        Try
            Dim oStock As New cStock(False)
            Assert.False(oStock.IsConnected)
            Assert.False(oStock.ActualizarStock())
            Assert.False(oStock.ActualizarStock(oArticulos.GetRowArticulo(100)))
        Finally
            PublicGlobalInstances.DatabaseAccess = oADO
        End Try
        Assert.Equal({"100 99/99 False", "200 99/99 False", "300 99/99 False"}, StocksLocales())
    End Sub

End Class
