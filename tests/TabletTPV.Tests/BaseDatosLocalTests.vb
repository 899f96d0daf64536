' The local database's price procedure (cApoyo.CrearBaseDatos installs it: ProcTarifa.sql in the VB6 version, the CLR
' assembly SqlServerProject.dll in the NET one) and the prices cApoyo.GetPrecioTarifa gets from it on MariaDB; the rules of
' the rows are those of ProcTarifa.sql (GetTarifaTablet is a stand-in's).
' CrearBaseDatos and CrearProcedimientosAlmacenados cannot run here (a WPF DoEvents; AppTabletTPV, a WPF Application).
Imports ClasesBase
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

''' <summary>
''' Installs the price procedure of either program version into a database of its own, writes tariff
''' rows, and checks the prices and discounts that cApoyo.GetPrecioTarifa returns for one fixed
''' article. The constructor creates the database with empty Tarifas and Grupos tables and points
''' both the shared connection and cDB_NAME_TABLET at it, so every lookup reads there. Each test
''' calls Instalar first, then Fila to add rows, then asks for a price. Dispose moves the connection
''' back to the tablet's database before dropping this one.
''' </summary>
<Collection("BaseDatos")>
Public Class BaseDatosLocalTests
    Implements IDisposable

    Private Const cDB As String = "tpv_test_precios"
    ''' <summary>
    ''' The date on which every price is asked; rows whose FechaFinal comes before it no longer
    ''' apply.
    ''' </summary>
    Private Shared ReadOnly dFecha As New Date(2025, 6, 15)
    Private ReadOnly db As BaseDatos

    ''' <summary>The article: ERP id 100, tariff criterion 20, manufacturer 30, category 40, price 20, cost 12.</summary>
    Private ReadOnly rvArticulo As New ArticulosRow With {.ID_Origen = 100, .ID_CriterioTarifa = 20, .ID_FabricanteOrigen = 30, .ID_Categoria1 = 40,
                                                          .Precio = 20D, .Coste = 12D, .Familias = New FamiliasRow With {.DecPrecioVentas = 2, .DecUdsVentas = 2}}

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' xUnit builds a new instance for each test, so each test starts from an empty database.
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`; CREATE DATABASE `{cDB}`")
        Assert.True(db.oADO.ChangeDataBase(cDB))
        xAppVars.cDB_NAME_TABLET = cDB
        db.CrearTabla(cDB, "Tarifas", New TarifasSQL)
        db.CrearTabla(cDB, "Grupos", New GruposSQL)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection leaves this database before it is dropped, so it is not left on a
        ' database that no longer exists.
        db.oADO.ChangeDataBase(BaseDatos.cDBTablet)
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`")
    End Sub

    ''' <summary>Installs the version's procedure as CrearBaseDatos does.</summary>
    Private Sub Instalar(lNet As Boolean)
        xAppVars.IsVersionNet = lNet
        With PublicGlobalInstances.DatabaseAccess
            If lNet Then
                ' The statements of cApoyo.CrearProcedimientosAlmacenados, with the path it builds.
                .ExecuteCommand($"USE [{cDB}] ;IF ISNULL((SELECT object_id FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GetTarifaTablet]') AND Type IN (N'AF', N'FN', N'FS', N'FT', N'IF', N'TF', N'P', N'PC')),0)!=0 DROP PROCEDURE [dbo].[GetTarifaTablet] ; " &
                                $"IF ISNULL((SELECT ASSEMBLYPROPERTY('SqlServerProject','simplename')),0)!=0 DROP ASSEMBLY SqlServerProject ; ALTER DATABASE {cDB} SET trustworthy ON ; ALTER AUTHORIZATION ON Database::{cDB} TO [sa] ; ", True)
                ' Each step is checked on its own, so a failure names the statement that caused it
                ' rather than a later one.
                Assert.Equal("", .cLastMsgError)
                ' The assembly is loaded from the test's working directory, so
                ' SqlServerProject.dll must be copied beside the tests.
                .ExecuteCommand("CREATE ASSEMBLY SqlServerProject AUTHORIZATION [dbo] FROM '" & Environment.CurrentDirectory & "\SqlServerProject.dll' WITH PERMISSION_SET = UNSAFE ; ", True)
                Assert.Equal("", .cLastMsgError)
                .ExecuteCommand("CREATE PROCEDURE [dbo].[GetTarifaTablet] @nID_Articulo INT, @nID_CriterioTarifa INT, @nID_Fabricante INT, @nID_Categoria INT, @nUds MONEY, @nID_Tarifa INT, @nID_TarifaEx INT, @dFecha DATETIME, @nMostrarTodo INT " &
                                "AS EXTERNAL NAME [SqlServerProject].[SqlServerProject.SP].[GetTarifaTablet]")
            Else
                ' ProcTarifa.sql, read from the working directory and sent whole.
                .ExecuteCommand(New IO.StreamReader("ProcTarifa.sql").ReadToEnd, False, False)
            End If
            Assert.Equal("", .cLastMsgError)
        End With
    End Sub

    ''' <summary>
    ''' A row of tariff nTarifa (Tarifas.ID_GrupoClientes); an empty criterion (0) fits every article. Como PrecioDirecto
    ''' is 1 in both versions (eTarifas_Como_VB6, eTarifas_Como_NET).
    ''' </summary>
    Private Sub Fila(nTarifa As Integer, nComo As Integer, nValor As Decimal, Optional nArticulo As Integer = 0, Optional nFabricante As Integer = 0,
                     Optional nCategoria As Integer = 0, Optional nUdsMin As Decimal = 0, Optional cFechaFinal As String = "NULL",
                     Optional nDtoAdicional As Decimal = 0, Optional nDtoEurosXUd As Decimal = 0)
        ' The invariant culture writes decimals with a dot whatever the current culture is.
        ' cFechaFinal goes in unquoted, so callers pass NULL or a quoted SQL literal.
        db.Ejecutar(FormattableString.Invariant($"INSERT INTO `{cDB}`.Tarifas (ID_GrupoClientes, Como, Valor, ID_ArticuloOrigen, ID_FabricanteOrigen, ID_Categoria, UdsMin, FechaFinal, DtoAdicional, DtoEurosXUd)
            VALUES ({nTarifa}, {nComo}, {nValor}, {nArticulo}, {nFabricante}, {nCategoria}, {nUdsMin}, {cFechaFinal}, {nDtoAdicional}, {nDtoEurosXUd})"))
    End Sub

    Private Function Precio(nUds As Decimal, nTarifa As Integer, Optional nTarifaEx As Integer = 0) As Decimal
        ' The discount is passed as 0, so these checks look only at the returned price.
        Return New cApoyo().GetPrecioTarifa(rvArticulo, nUds, nTarifa, nTarifaEx, dFecha, 0, False)
    End Function

    <Fact>
    Public Sub VB6_ProcTarifaSql_SeInstalaYDaElPrecioDirectoYElDescuentoDeLaFilaDelArticulo()
        Instalar(False)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 7.5D, nArticulo:=100, nDtoAdicional:=4)

        Dim nDto As Decimal = 10
        ' Passing 10 and getting 4 back shows that the row's additional discount replaces the one
        ' passed in.
        Assert.Equal(7.5D, New cApoyo().GetPrecioTarifa(rvArticulo, 1, 5, 0, dFecha, nDto, False))
        Assert.Equal(4D, nDto)
    End Sub

    <Fact>
    Public Sub VB6_ElPorcentajeSobreElPrecioYElMargenSobreElCoste_DanElPrecioRedondeado()
        Instalar(False)
        Fila(5, cEnums.eTarifas_Como_VB6.DtoPrecio, -12.5D, nFabricante:=30)
        Fila(6, cEnums.eTarifas_Como_VB6.MargenCoste, 12.5D, nFabricante:=30)

        ' A percentage of -12.5 on price 20 gives 20 × 0.875 = 17.5. A margin of 12.5 on cost 12
        ' gives 12 × 1.125 = 13.5. Both are rounded to the family's 2 price decimals.
        Assert.Equal(17.5D, Precio(1, 5))
        Assert.Equal(13.5D, Precio(1, 6))
    End Sub

    <Fact>
    Public Sub NET_GetTarifaTablet_SeInstalaYDaElPorcentajeSobreElPrecioDelFabricanteYSuDescuentoPorUnidad()
        Instalar(True)
        Fila(5, cEnums.eTarifas_Como_NET.DtoPrecio, -10, nFabricante:=30, nDtoEurosXUd:=0.5D)

        Dim nDto As Decimal = 10, nUdsRegalo As Decimal, nDtoEurosXUd As Decimal
        ' -10% of 20 gives 18. The percentage is already in the price, so the discount comes back
        ' as 0 and the row's 0.5 per unit comes back separately.
        Assert.Equal(18D, New cApoyo().GetPrecioTarifa(rvArticulo, 1, 5, 0, dFecha, nDto, False, nUdsRegalo, nDtoEurosXUd))
        Assert.Equal(0D, nDto)
        Assert.Equal(0.5D, nDtoEurosXUd)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SinFilaQueLeToque_ElPrecioDelArticuloYSuDescuento(lNet As Boolean)
        Instalar(lNet)
        Fila(5, cEnums.eTarifas_Como_NET.PrecioDirecto, 7, nArticulo:=101)
        Fila(6, cEnums.eTarifas_Como_NET.PrecioDirecto, 8, nArticulo:=100)

        Dim nDto As Decimal = 10
        ' Tariff 5 has a row only for article 101, and article 100's row belongs to tariff 6. So
        ' the article's own price of 20 and the caller's discount of 10 stay.
        Assert.Equal(20D, New cApoyo().GetPrecioTarifa(rvArticulo, 1, 5, 0, dFecha, nDto, False))
        Assert.Equal(10D, nDto)
    End Sub

    <Fact>
    Public Sub VB6_LaFilaMasConcreta_ElArticuloSobreElFabricanteYEsteSobreLaCategoria()
        Instalar(False)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 9, nCategoria:=40)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 8, nFabricante:=30)
        ' The manufacturer row wins over the category row, and the article row added next wins
        ' over both.
        Assert.Equal(8D, Precio(1, 5))

        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 7, nArticulo:=100)
        Assert.Equal(7D, Precio(1, 5))
    End Sub

    <Fact>
    Public Sub VB6_LaTarifaDeExcepciones_PasaPorDelanteDeLaNormal()
        Instalar(False)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 7, nArticulo:=100)
        Fila(6, cEnums.eTarifas_Como_VB6.PrecioDirecto, 6, nCategoria:=40)

        ' The category row of exception tariff 6 gives 6, even though normal tariff 5 has a more
        ' specific article row.
        Assert.Equal(6D, Precio(1, 5, 6))
    End Sub

    <Fact>
    Public Sub VB6_UnaFilaValeDesdeSusUdsMinYHastaSuFechaFinal()
        Instalar(False)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 7, nArticulo:=100)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 6, nArticulo:=100, nUdsMin:=10)
        Fila(5, cEnums.eTarifas_Como_VB6.PrecioDirecto, 5, nArticulo:=100, cFechaFinal:="'2025-06-14'")

        ' With 9 units the 10-unit minimum is not reached, so 7 applies; with 12 units it is, so 6
        ' applies. The row priced 5 ended the day before dFecha and never applies.
        Assert.Equal(7D, Precio(9, 5))
        Assert.Equal(6D, Precio(12, 5))
    End Sub

    <Fact>
    Public Sub NET_LaTarifaConTarifaBase_ParteDelPrecioDelArticuloEnLaBase()
        Instalar(True)
        ' Tariff 5 takes tariff 8 as its base through Grupos.ID_TarifaPrecioBase.
        db.Ejecutar($"INSERT INTO `{cDB}`.Grupos (evnevioID, Clave, Valor, ID_TarifaPrecioBase) VALUES (5, 'TARIFAS', 'Mayoristas', 8), (8, 'TARIFAS', 'Base', 0)")
        Fila(8, cEnums.eTarifas_Como_NET.PrecioDirecto, 15, nArticulo:=100)
        Assert.Equal(15D, Precio(1, 5))

        Fila(5, cEnums.eTarifas_Como_NET.DtoPrecio, -10, nFabricante:=30)
        ' The -10% of tariff 5 now starts from base tariff 8's price: 15 × 0.9 = 13.5.
        Assert.Equal(13.5D, Precio(1, 5))
    End Sub
End Class
