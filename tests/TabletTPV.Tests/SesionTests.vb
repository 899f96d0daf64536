' The session start (VarsGloblales.InitSesionEmpresa, ModuloGestion.vb) on the local database as the program makes it: the
' pieces that run without WPF. InitSesionEmpresa itself reads AppTabletTPV and My.Computer and is followed by reading.
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class SesionTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        xAppVars.cDB_NAME_TABLET = BaseDatos.cDBTablet
    End Sub

    <Fact>
    Public Sub Releer_SinFilaDaElID0DeLaBaseVacia_YLaFilaGuardadaLaLeeConSuSubserieVB6()
        db.TablasDelPrograma(False, "Config")
        Dim oCfg As New cConfig
        oCfg.Releer(False)
        ' InitSesionEmpresa: no configuration row is an empty database (DBVacia).
        Assert.Equal(0, oCfg.rvConfig.evnevioID)

        With oCfg.rvConfig
            .ID_SubSerie = 4 : .ClaveSubSerie = "B" : .Flags_Procesos = eFlags_Procesos.FacturaCliente Or eFlags_Procesos.GaleriaPrecios
        End With
        oCfg.Save(False)
        oCfg = New cConfig
        oCfg.Releer(False)
        With oCfg.rvConfig
            Assert.NotEqual(0, .evnevioID)
            Assert.Equal((4, "B"), (.ID_SubSerie, .ClaveSubSerie))
            ' The menu enables its tiles by these bits.
            Assert.Equal(eFlags_Procesos.FacturaCliente Or eFlags_Procesos.GaleriaPrecios, CType(.Flags_Procesos, eFlags_Procesos))
        End With
    End Sub

    <Fact>
    Public Sub CArticulos_CargaLosArticulosConSusImagenesFamiliaCategoriaYCodigos_YLasTarifasDeLosClientesDeLaEmpresaNET()
        db.TablasDelPrograma(True, "Config", "Articulos", "AppBlobs", "Grupos", "Familias", "Arboles", "ArtEANAlternativos", "Clientes")
        ' As the import leaves them: images keyed by the local article (ID_Origen = Articulos.evnevioID).
        db.Ejecutar($"USE `{BaseDatos.cDBTablet}`;
            INSERT INTO Config (ID_Empresa) VALUES (2);
            INSERT INTO Familias (evnevioID, Nombre, DecPrecioVentas) VALUES (5, 'Fruta', 3);
            INSERT INTO Arboles (evnevioID, Nombre) VALUES (8, 'Temporada');
            INSERT INTO Articulos (evnevioID, ID_Origen, Nombre, ID_Familia, ID_Categoria1) VALUES (1, 100, 'Manzana', 5, 8), (2, 200, 'Pera', 5, 8);
            INSERT INTO AppBlobs (TipoOrigen, TipoRecurso, ID_Origen) VALUES ({CInt(eAppBlobs_TipoOrigen_O.Articulos)}, {CInt(eAppBlobs_TipoRecurso.JPEG)}, 1),
                ({CInt(eAppBlobs_TipoOrigen_O.Articulos)}, {CInt(eAppBlobs_TipoRecurso.JPEG)}, 1), ({CInt(eAppBlobs_TipoOrigen_O.LogoEmpresa)}, {CInt(eAppBlobs_TipoRecurso.JPEG)}, 2);
            INSERT INTO ArtEANAlternativos (ID_ArticuloOrigen, CodigoProveedor) VALUES (100, 'ean-7');
            INSERT INTO Grupos (evnevioID, Clave, Valor) VALUES (11, 'TARIFAS', 'PVP'), (12, 'TARIFAS', 'Otra empresa');
            INSERT INTO Clientes (Nombre, ID_Tarifa, ID_Empresa) VALUES ('Ana', 11, 2), ('Luis', 12, 3)")
        oConfig = New cConfig
        oConfig.Releer(True)

        Dim oArticulos As New cArticulos
        Assert.Equal({"Manzana", "Pera"}, oArticulos.GetListArticulos(True).Select(Function(rv) rv.Nombre))
        Dim rvArt = oArticulos.GetRowArticulo(100)
        Assert.Equal(2, rvArt.Recursos.Count)
        Assert.Equal((3, "Temporada"), (rvArt.Familias.DecPrecioVentas, rvArt.Arboles.Nombre))
        Assert.Equal("EAN-7", oArticulos.GetListEanAlternativos().Single().CodigoProveedor)
        ' Only the tariffs of the company's clients are offered.
        Assert.Equal((0, -1), (oArticulos(11), oArticulos(12)))
    End Sub

End Class
