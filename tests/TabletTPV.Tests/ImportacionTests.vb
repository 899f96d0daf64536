' The import from the ERP (cImportacion.vb, not in the build yet: its steps are written out here as it takes them).
Imports EvnevioDatos
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

<Collection("BaseDatos")>
Public Class ImportacionTests
    Private ReadOnly db As BaseDatos
    Private Const nID_Tablet As Integer = 7, nID_Empresa As Integer = 1
    ' Members of enums not in the build yet: eOpcionesConfigFija (settings), eCrearPDAOpciones.
    Private Const kRegimenFiscalEmp As Integer = 11, kCrPDA_IP As Integer = 12, kUsarPuestoAlternativo As Integer = 4

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' cImportacion.Importar reaches the ERP through a linked server, and cAppGlobal.ConfigureTablasRemotasNET names
        ' its tables from it (Series and SubSeries are the ERP's GruposSeries and Series).
        Assert.True(db.oADO.AddLinkedServerOld("SERVIDOR", "SQL Server", "tpv", "tpv"))
        Dim cTablaEmpresa = "[" & db.oADO.GetLastNameLinkedServer & "]." & BaseDatos.cDBEmpresa
        xAppTablas.PDAs = cTablaEmpresa & "@E.dbo.PDAs"
        xAppTablas.Series = cTablaEmpresa & "@E.dbo.GruposSeries"
        xAppTablas.SubSeries = cTablaEmpresa & "@E.dbo.Series"
        xAppTablas.XSettings = cTablaEmpresa & "@E.dbo.XSettings"
        xAppTablas.Grupos = cTablaEmpresa & "@E.dbo.Grupos"
    End Sub

    <Fact>
    Public Sub ImportarConfig_GrabaLaConfiguracionDeLaFichaDelTabletConSuSerieYLosAjustesDelServidor()
        Dim cDB = BaseDatos.cDBEmpresaDatos
        db.CrearTabla(cDB, "PDAs", New PDAs_O_SQL)
        db.CrearTabla(cDB, "GruposSeries", New Series_O_SQL)
        db.CrearTabla(cDB, "Series", New SubSeries_O_SQL)
        db.CrearTabla(cDB, "XSettings", New XSettings_O_SQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Config", New ConfigSQL)
        db.Ejecutar($"INSERT INTO `{cDB}`.GruposSeries (evnevioID, Clave) VALUES (3, 'A'), (4, 'B');
            INSERT INTO `{cDB}`.Series (evnevioID, Clave) VALUES (5, 'T1'), (6, 'T2');
            INSERT INTO `{cDB}`.PDAs (evnevioID, Nombre, ID_Serie, ID_SubSerie, ID_Almacen, ID_Usuario, ID_Puesto, ID_PuestoAlternativo, Flags_Importacion, Flags_Opciones, Flags_Procesos, RutaExportacion)
                VALUES (6, 'Otro', 4, 6, 1, 1, 1, 0, 1, 0, 0, NULL), (7, 'Tablet', 3, 5, 2, 9, 1, 8, 3, {kUsarPuestoAlternativo}, 16, 'visitas');
            INSERT INTO `{cDB}`.XSettings (ID_Setting, ID_Destino, Valor) VALUES ({kRegimenFiscalEmp}, {nID_Empresa}, '2'), ({kCrPDA_IP}, 6, '198.51.100.6'), ({kCrPDA_IP}, {nID_Tablet}, '198.51.100.7')")

        Dim oPDAops = FichaDelTablet()
        Assert.True(oPDAops.Execute)
        Dim oPDAOp As PDAs_O_Row = Assert.Single(oPDAops)
        ' The checks that stop the import: import enabled (bit 1), subseries configured (> 1), a warehouse, a user.
        Assert.True((oPDAOp.Flags_Importacion And 1) <> 0 AndAlso oPDAOp.ID_SubSerie > 1 AndAlso oPDAOp.ID_Almacen <> 0 AndAlso oPDAOp.ID_Usuario <> 0)

        Dim oDL As New cDataList
        Dim oXSOP As New XSettings_O_SQL
        With oXSOP
            .SELEC(.Valor)
            .WHERE(.ID_Setting.IGUAL(kRegimenFiscalEmp), .ID_Destino.IGUAL(nID_Empresa))
        End With
        oDL.AddSelectObject("RegFiscal", oXSOP.ReturnMe)
        With oXSOP
            .SELEC(.Valor)
            .WHERE(.ID_Setting.IGUAL(kCrPDA_IP), .ID_Destino.IGUAL(nID_Tablet))
        End With
        oDL.AddSelectObject("IP", oXSOP.ReturnMe)
        Assert.True(oDL.Execute())

        ' On a new tablet the configuration read is the empty row of cConfig.Releer; the document numbers, read from the
        ' documents' tables (not in the build yet), start at 1.
        Dim rvConfig = Releer()
        With rvConfig
            .ID_Serie = oPDAOp.ID_Serie
            .ClaveSerie = oPDAOp.Series.Clave
            .ID_SubSerie = oPDAOp.ID_SubSerie
            .ClaveSubSerie = oPDAOp.SubSeries.Clave
            .ID_Almacen = oPDAOp.ID_Almacen
            .ID_Puesto = If((oPDAOp.Flags_Opciones And kUsarPuestoAlternativo) <> 0, oPDAOp.ID_PuestoAlternativo, oPDAOp.ID_Puesto)
            .ID_Usuario = oPDAOp.ID_Usuario
            .IP_Publica = oDL.GetStr("IP")
            .NumFacturaSiguiente = 1
            .NumAlbaranSiguiente = 1
            .YearNumber = Date.Today.Year
            .RegFiscalEmpresa = If(oDL.GetInt32("RegFiscal") = 0, cEnums.eRegFiscal.IVA, oDL.GetInt32("RegFiscal"))
            .Flags_Importacion = oPDAOp.Flags_Importacion
            .Flags_Opciones = oPDAOp.Flags_Opciones
            .Flags_Procesos = oPDAOp.Flags_Procesos
            .RutaDocVisitas = oPDAOp.RutaExportacion
        End With
        Save(rvConfig)

        Dim rv = Releer()
        Assert.Equal({"A", "198.51.100.7", "visitas"}, {rv.ClaveSerie, rv.IP_Publica, rv.RutaDocVisitas})
        Assert.Equal({3, 2, 8, 9, 2, 3, 16}, {rv.ID_Serie, rv.ID_Almacen, rv.ID_Puesto, rv.ID_Usuario, rv.RegFiscalEmpresa, rv.Flags_Importacion, rv.Flags_Procesos})
    End Sub

    <Fact>
    Public Sub ImportarConfig_SinLaTablaDelServidor_FallaSinExcepcionYSalirConErrorDeshaceLaTransaccion()
        db.Ejecutar($"DROP TABLE IF EXISTS `{BaseDatos.cDBEmpresaDatos}`.PDAs")
        Assert.True(db.oADO.BeginTrans("Importacion", , False))
        Dim oPDAops = FichaDelTablet()
        Assert.False(oPDAops.Execute)
        Assert.NotEqual(0, db.oADO.nLastError)
        Assert.True(db.oADO.RollBackTrans("Importacion"))
    End Sub

    <Fact>
    Public Sub ImportarTablasEnteras_CambiaLosGruposPorLosDelServidorConSusIDs_YSalirConErrorLosDejaComoEstaban()
        db.CrearTabla(BaseDatos.cDBEmpresaDatos, "Grupos", New Grupos_O_SQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Grupos", New GruposSQL)
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresaDatos}`.Grupos (verialID, Clave, Valor) VALUES (3, 'IMPUESTOS', 'General'), (8, 'TARIFAS', 'PVP'), (9, 'ZONAS', 'Norte'), (12, 'COLECCIONES', 'Libros');
            INSERT INTO `{BaseDatos.cDBTablet}`.Grupos (evnevioID, Clave, Valor) VALUES (99, 'TARIFAS', 'Antigua')")

        ' Importar runs its steps in the transaction "Importacion"; SalirConError rolls it back.
        Assert.True(db.oADO.BeginTrans("Importacion", , False))
        Assert.True(ImportarGrupos())
        Assert.True(db.oADO.RollBackTrans("Importacion"))
        Assert.Equal({"99 TARIFAS Antigua"}, GruposLocales())

        Assert.True(db.oADO.BeginTrans("Importacion", , False))
        Assert.True(ImportarGrupos())
        Assert.True(db.oADO.CommitTrans("Importacion"))
        Assert.Equal({"3 IMPUESTOS General", "8 TARIFAS PVP", "12 COLECCIONES Libros"}, GruposLocales())
    End Sub

    ''' <summary>The tablet's record with its series' and subseries' keys, as ImportarConfig asks for it.</summary>
    Private Shared Function FichaDelTablet() As PDAs_O_List
        Dim oPDAops As New PDAs_O_List
        With oPDAops.SQL
            .SELEC(.ALL, .Series.Clave, .SubSeries.Clave)
            .WHERE(.evnevioID.IGUAL(nID_Tablet))
        End With
        Return oPDAops
    End Function

    ''' <summary>The Grupos part of ImportarTablasEnteras (which names Grupos_O_SQL's key evnevioID; the class calls it verialID).</summary>
    Private Shared Function ImportarGrupos() As Boolean
        Dim oDL As New cDataList, cSQL As String
        Dim oGruposOPs As New Grupos_O_List
        With oGruposOPs.SQL
            .SELEC(.verialID, .Activo, .FechaAlta, .FechaModificacion, .Clave, .Valor, .Orden)
            .WHERE_OR(.Clave.IGUAL("IMPUESTOS"), .Clave.IGUAL("COLECCIONES"), .Clave.IGUAL("CRITERIOSTARIFAS"), .Clave.IGUAL("TARIFAS"))
            cSQL = .GetSQL
        End With
        oDL.AddUpdate("TRUNCATE TABLE Grupos;")
        oDL.AddUpdate("SET IDENTITY_INSERT Grupos ON;")
        With New GruposSQL
            oDL.AddUpdate(.INSERT_SELECT(cSQL, { .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Clave, .Valor, .Orden}))
        End With
        oDL.AddUpdate("SET IDENTITY_INSERT Grupos OFF;")
        Return oDL.Execute()
    End Function

    Private Shared Function GruposLocales() As String()
        Dim tvGrupos As New GruposList
        With tvGrupos.SQL
            .SELEC(.evnevioID, .Clave, .Valor)
            .ORDER_BY(.evnevioID)
        End With
        Assert.True(tvGrupos.Execute)
        Return tvGrupos.Select(Function(rv) $"{rv.evnevioID} {rv.Clave} {rv.Valor}").ToArray
    End Function

End Class
