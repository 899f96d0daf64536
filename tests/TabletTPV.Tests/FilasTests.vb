' The rows of the ERP's tables filled by the data layer from the columns their query classes select.
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

<Collection("BaseDatos")>
Public Class FilasTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' As cAppGlobal.ConfigureTablasRemotasNET names the company's tables, through the linked server.
        Assert.True(db.oADO.AddLinkedServerOld("SERVIDOR", "SQL Server", "tpv", "tpv"))
        Dim cTablaEmpresa = "[" & db.oADO.GetLastNameLinkedServer & "]." & BaseDatos.cDBEmpresa
        xAppTablas.Articulos = cTablaEmpresa & "@E.dbo.Articulos"
        xAppTablas.Clientes = cTablaEmpresa & "@E.dbo.Clientes"
    End Sub

    <Fact>
    Public Sub ListasNET_LasFilasLeenLaClaveConElNombreQueSuConsultaSelecciona()
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "Articulos", New Articulos_NET_SQL)
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "Clientes", New Clientes_NET_SQL)
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.Articulos (verialID, Nombre) VALUES (31, 'Lapiz');
            INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.Clientes (evnevioID, Nombre) VALUES (42, 'Ana')")

        Dim oArts As New Articulos_NET_List
        oArts.SQL.SELEC(oArts.SQL.verialID, oArts.SQL.Nombre)
        Assert.True(oArts.Execute)
        Assert.Equal(31, Assert.Single(oArts).verialID)
        ' Clientes_NET_Row takes its key from DatosPersonales_NET_Row, as Clientes_NET_SQL from DatosPersonales_NET_SQL.
        Dim oClis As New Clientes_NET_List
        oClis.SQL.SELEC(oClis.SQL.evnevioID, oClis.SQL.Nombre)
        Assert.True(oClis.Execute)
        Assert.Equal(42, Assert.Single(oClis).evnevioID)
    End Sub

    <Fact>
    Public Sub DocCliNET_SetValue_GuardaElEstadoPorSuPropID()
        ' A row load hands each column over by its PropID (Estado is 17); 3 is the stored flags Impreso and Enviado.
        Dim rvDoc As New DocCli_NET_Row
        Dim lSet As Boolean
        rvDoc.SetValue(DocCli_NET_Row.Props.Estado, 3, lSet)
        Assert.True(lSet)
        Assert.Equal(cEnums.eDocCli_Estado.Impreso Or cEnums.eDocCli_Estado.Enviado, rvDoc.Estado)
    End Sub

End Class
