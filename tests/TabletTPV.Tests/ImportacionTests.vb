' The import from the ERP (cImportacion.vb, the VB6 version): its steps that run without the progress window.
' ImportarConfig and the other steps write to the window (oGauge, a WPF window) and are not run here.
Imports EvnevioDatos
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

''' <summary>
''' Runs two steps of cImportacion against the ERP tables, reached through a linked server, and
''' checks the tablet tables they fill. The constructor sets the non-NET flag and the source
''' database names, adds the linked server, and then lets cAppGlobal.ConfigureTablasRemotas name the
''' remote tables. The nested Importacion class exposes the steps to the tests. The whole-table test
''' wraps the step in the "Importacion" transaction itself, as Importar does, so it can check both a
''' rollback and a commit.
''' </summary>
<Collection("BaseDatos")>
Public Class ImportacionTests
    Private ReadOnly db As BaseDatos

    ''' <summary>The import, with its whole-table step in reach.</summary>
    Private Class Importacion
        Inherits cImportacion
        ''' <summary>
        ''' Public wrapper so the tests can run the inherited step from outside the class.
        ''' </summary>
        Public Sub TablasEnteras()
            ImportarTablasEnteras()
        End Sub
        Public Function CodigosAlternativos() As Boolean
            Return ImportarArtEANAlternativos()
        End Function
    End Class

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' As cImportacion.Importar: the ERP through a linked server, its tables named by cAppGlobal.ConfigureTablasRemotas.
        xAppVars.IsVersionNet = False
        ' The version and source databases are set first, ahead of the linked server and the table
        ' names.
        xAppVars.cSERVER_ORIGEN_DB_EMPRESA = BaseDatos.cDBEmpresa
        xAppVars.cSERVER_ORIGEN_DB_GRUPO = BaseDatos.cDBGrupo
        Assert.True(db.oADO.AddLinkedServerOld("SERVIDOR", "SQL Server", "tpv", "tpv"))
        oAppGlobal = New cAppGlobal
        oAppGlobal.ConfigureTablasRemotas()
    End Sub

    <Fact>
    Public Sub ImportarTablasEnteras_CambiaLosGruposPorLosDelServidorConSusIDs_YSalirConErrorLosDejaComoEstaban()
        Dim cEmp = BaseDatos.cDBEmpresa, cGrp = BaseDatos.cDBGrupo, cTab = BaseDatos.cDBTablet
        ' Origin tables go in the company database and their tablet counterparts in the tablet
        ' one; the next loop does the same for the group database.
        For Each t In {("Almacenes", New Almacenes_O_SQL, New AlmacenesSQL), ("Arboles", New Arboles_O_SQL, New ArbolesSQL),
                       ("Impuestos", New Impuestos_O_SQL, New ImpuestosSQL), ("MetodosPago", New MetodosPago_O_SQL, New MetodosPagoSQL),
                       ("Grupos", New Grupos_O_SQL, New GruposSQL), ("Familias", New Familias_O_SQL, New FamiliasSQL)}
            db.CrearTabla(cEmp, t.Item1, t.Item2)
            db.CrearTabla(cTab, t.Item1, t.Item3)
        Next
        db.CrearTabla(cEmp, "Nombres", New Nombres_O_SQL)
        For Each t In {("Paises", New Paises_O_SQL, New PaisesSQL), ("Provincias", New Provincias_O_SQL, New ProvinciasSQL),
                       ("Usuarios", New Usuarios_O_SQL, New UsuariosSQL)}
            db.CrearTabla(cGrp, t.Item1, t.Item2)
            db.CrearTabla(cTab, t.Item1, t.Item3)
        Next
        ' The server has four groups; the tablet has one old TARIFAS group with id 99.
        db.Ejecutar($"INSERT INTO `{cEmp}`.Grupos (verialID, Clave, Valor) VALUES (3, 'IMPUESTOS', 'General'), (8, 'TARIFAS', 'PVP'), (9, 'ZONAS', 'Norte'), (12, 'COLECCIONES', 'Libros');
            INSERT INTO `{cTab}`.Grupos (evnevioID, Clave, Valor) VALUES (99, 'TARIFAS', 'Antigua')")

        ' Importar runs its steps in the transaction "Importacion"; SalirConError rolls it back.
        Assert.True(db.oADO.BeginTrans("Importacion", , False))
        Dim oImportacion As New Importacion
        ' Run inside the transaction; rolling back must bring back group 99.
        oImportacion.TablasEnteras()
        Assert.True(db.oADO.RollBackTrans("Importacion"))
        Assert.Equal({"99 TARIFAS Antigua"}, GruposLocales())

        Assert.True(db.oADO.BeginTrans("Importacion", , False))
        ' The same instance runs again, this time committed: the server's ids are kept, 99 is
        ' gone, and the test expects the ZONAS group 9 not to be copied.
        oImportacion.TablasEnteras()
        Assert.True(db.oADO.CommitTrans("Importacion"))
        Assert.Equal({"3 IMPUESTOS General", "8 TARIFAS PVP", "12 COLECCIONES Libros"}, GruposLocales())
    End Sub

    <Fact>
    Public Sub ImportarArtEANAlternativos_TraeLosCodigosDeProveedor_YDaPorBuenaLaImportacion()
        Dim cEmp = BaseDatos.cDBEmpresa, cTab = BaseDatos.cDBTablet
        db.CrearTabla(cEmp, "Articulos", New Articulos_O_SQL)
        db.CrearTabla(cEmp, "Familias", New Familias_O_SQL)
        db.CrearTabla(cEmp, "ArtProveedor", New ArtProveedor_O_SQL)
        db.CrearTabla(cTab, "ArtEANAlternativos", New ArtEANAlternativosSQL)
        ' Article 1 goes to tablet 7; supplier 4 sells it under its own code.
        xAppVars.nID_Tablet = 7
        ' Turns on the alternative supplier codes in the import flags.
        oConfig.rvConfig.Flags_Importacion = cEnums.eFlags_Importacion.ArticulosAlternativosProv
        db.Ejecutar($"INSERT INTO `{cEmp}`.Familias (verialID, GestionSerie) VALUES (2, 0);
            INSERT INTO `{cEmp}`.Articulos (verialID, Activo, tipocompuesto, TipoFicha, Lista_PDAs, ID_Familia) VALUES (1, 0, 0, 1, ',7,', 2);
            INSERT INTO `{cEmp}`.ArtProveedor (ID_Articulo, ID_Proveedor, BarrasProveedor) VALUES (1, 4, 'P-100')")

        ' The batch (truncate and inserts) runs, and the step says so.
        Assert.True(New Importacion().CodigosAlternativos())
        Dim tv As New ArtEANAlternativosList
        With tv.SQL
            .SELEC(.ID_ArticuloOrigen, .ID_ProveedorOrigen, .CodigoProveedor)
        End With
        Assert.True(tv.Execute)
        ' One row: article 1, supplier 4, code P-100.
        Assert.Equal({"1 4 P-100"}, tv.Select(Function(rv) $"{rv.ID_ArticuloOrigen} {rv.ID_ProveedorOrigen} {rv.CodigoProveedor}"))
    End Sub

    ''' <summary>
    ''' Tablet groups as "id clave valor" strings in id order, so one array compare checks ids and
    ''' values together.
    ''' </summary>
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
