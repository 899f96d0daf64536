' The record screens: clients (FrmClientes), suppliers (FrmProveedores), client visits (FrmVisitasClientes), the
' document history of clients and suppliers (FrmHistoricoDocumentos), the collections history (FrmHistoricoCobros) and a
' client's last sales (FrmUltimasVentas). The windows (and the lists nested in them) cannot be created without WPF: each
' test sends the statements the window builds through the program's query, list and row classes, on MariaDB, and checks
' what the screen then lists or saves. The buttons, grids, the NIF/CIF check, the reports and the close handlers that
' release the waiting caller are followed by reading.
Imports EvnevioCtls
Imports EvnevioDatos
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

''' <summary>
''' Drives each record screen's data path without its window. Every test seeds the tablet database
''' through Sesion, builds the same select, insert, update or delete objects the screen would, runs
''' them, and checks the rows that come back. Sesion must run first in each test: it sets the shared
''' xAppVars.IsVersionNet flag and replaces the global oConfig, and both ListaClientes and the
''' client insert read them. The tests share the "BaseDatos" collection fixture, so xUnit runs them
''' one at a time, and the constructor creates the tables before each test.
''' </summary>
<Collection("BaseDatos")>
Public Class FichasTests
    ''' <summary>
    ''' Shared database fixture handed in by the collection; its oADO object runs the helper queries
    ''' and checks below.
    ''' </summary>
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' Each pair names a table and the query class whose columns shape it; all 18 are created
        ' in the tablet database.
        For Each oTabla In New (String, cDatosSQL)() {("Config", New ConfigSQL), ("Clientes", New ClientesSQL), ("Paises", New PaisesSQL),
                ("Provincias", New ProvinciasSQL), ("Ubicaciones", New UbicacionesSQL), ("Zonas", New ZonasSQL), ("Grupos", New GruposSQL),
                ("MetodosPago", New MetodosPagoSQL), ("Vencimientos", New VencimientosSQL), ("Docs", New DocsSQL), ("DocsX", New DocsXSQL),
                ("Articulos", New ArticulosSQL), ("Familias", New FamiliasSQL), ("HstVentas", New HstVentasSQL), ("AppBlobs", New AppBlobsSQL),
                ("Nombres", New NombresSQL), ("Visitas", New VisitasSQL), ("Proveedores", New ProveedoresSQL)}
            db.CrearTabla(BaseDatos.cDBTablet, oTabla.Item1, oTabla.Item2)
        Next
    End Sub

    ''' <summary>The session of the version: its configuration row (the NET version's company 2).</summary>
    Private Sub Sesion(lNet As Boolean, Optional cDatos As String = "")
        ' ListaClientes branches on this global, so it must match lNet before any list is built.
        xAppVars.IsVersionNet = lNet
        ' The Config row for company 2 goes in first, in the same batch as the test's seed rows,
        ' which land in the tablet database chosen by USE.
        db.Ejecutar($"USE `{BaseDatos.cDBTablet}`; INSERT INTO Config (ID_Empresa) VALUES (2); {cDatos}")
        ' A fresh cConfig read from that row; the client insert takes ID_Empresa from it, which
        ' keeps the new client inside the list's company filter.
        oConfig = New cConfig
        oConfig.Releer(lNet)
    End Sub

    ''' <summary>FrmClientes.RefreshData's customer list.</summary>
    Private Shared Function ListaClientes() As ClientesList
        Dim tvClientes As New ClientesList
        With tvClientes.SQL
            ' NET version only: each client row is joined to its pending collections and their
            ' payment method, plus the zone and location names, so one client can come back with
            ' several collections.
            If xAppVars.IsVersionNet Then
                .SELECT_TABLA(.CobrosPendientes, .CobrosPendientes.MetodosPago)
                .SELEC(cSelecs.GetAllCamposSelectVencimientos(.CobrosPendientes))
                .SELEC(.CobrosPendientes.MetodosPago.NombreDoc)
                .SELEC(.Zonas.Nombre, .Ubicaciones.Nombre, .Ubicaciones.ID_Provincia, .Ubicaciones.Provincias.Nombre)
            End If
            ' In the NET test the list is expected to drop the client of company 3 and keep both
            ' company 2 clients.
            cSelecs.AddFiltroNETClientes(tvClientes.SQL)
            .SELEC(cSelecs.GetAllCamposSelectClientes(tvClientes.SQL))
            .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre, .Grupos_Tarifa.Valor, .MetodosPago.NombreDoc)
            If xAppVars.IsVersionNet Then
                If xAppVars.lGestionarZonas Then .ORDER_BY(.OrdenZona)
                ' FechaDocOrigen comes last so a client's collections arrive oldest first, e.g. 5
                ' (February) before 25 (March) for the imported client.
                .ORDER_BY(.NombreApellidos, .evnevioID, .CobrosPendientes.FechaDocOrigen)
            Else
                .ORDER_BY(.NombreApellidos, .evnevioID)
            End If
        End With
        ' Asserting here means every caller gets a list that actually ran.
        Assert.True(tvClientes.Execute())
        Return tvClientes
    End Function

    <Fact>
    Public Sub Clientes_GuardarInsertaYModifica_YLaListaLosMuestraConSusDatos()
        ' Collections reach their client through ID_Origen: Vencimientos.ID_Quien 300 points at
        ' 'Importado', whose ID_Origen is 300.
        Sesion(True, "INSERT INTO Paises (evnevioID, Nombre) VALUES (1, 'España'); INSERT INTO Provincias (evnevioID, Nombre, ID_Pais) VALUES (7, 'Madrid', 1);
            INSERT INTO Grupos (evnevioID, Clave, Valor) VALUES (11, 'TARIFAS', 'PVP'); INSERT INTO MetodosPago (evnevioID, NombreDoc) VALUES (3, 'Contado');
            INSERT INTO Zonas (evnevioID, Nombre) VALUES (4, 'Norte');
            INSERT INTO Clientes (Nombre, ID_Origen, ID_Empresa) VALUES ('De otra empresa', 299, 3), ('Importado', 300, 2);
            INSERT INTO Vencimientos (ID_Quien, ID_ComoPago, Importe, FechaDocOrigen) VALUES (300, 3, 25, '2024-03-01'), (300, 3, 5, '2024-02-01')")
        ' btnGuardar, a new client: its values, then INSERT_EXECUTE gives its id.
        Dim nID As Integer
        ' A throwaway list: only its SQL builder is used to write the row.
        With New ClientesList().SQL
            ' DiasSemana stores the days as a bitmask, here Lunes Or Jueves; ID_Ubicacion is
            ' written as NULL rather than left out.
            .UPDATE(.Nombre.SET_VALUE("Ana"), .Apellidos.SET_VALUE("Ruiz"), .NIF.SET_VALUE("12345678Z"), .ID_Pais.SET_VALUE(1), .ID_Tarifa.SET_VALUE(11),
                    .ID_ComoPago.SET_VALUE(3), .RegFiscal.SET_VALUE(eRegFiscal.RE), .NombreFiscal.SET_VALUE("Ruiz SL"), .ID_Zona.SET_VALUE(4), .OrdenZona.SET_VALUE(2),
                    .ID_Ubicacion.SET_NULL, .DiasSemana.SET_VALUE(CInt(eDiasSemanaBitMask.Lunes Or eDiasSemanaBitMask.Jueves)), .ID_Provincia.SET_VALUE(7))
            ' Company taken from the configuration read by Sesion, i.e. 2.
            .UPDATE(.ID_Empresa.SET_VALUE(oConfig.rvConfig.ID_Empresa))
            ' The last field goes in with the INSERT itself, whose return value is the new row's
            ' id, checked positive below.
            nID = .INSERT_EXECUTE(.FechaAlta.SET_VALUE(Now))
        End With
        Assert.True(nID > 0)

        ' The clients of the tablet's company; an imported one comes with its pending collections, oldest first.
        Dim tvClientes = ListaClientes()
        ' Ordered by NombreApellidos, so 'Ana Ruiz' precedes 'Importado'; 'De otra empresa' does
        ' not appear.
        Assert.Equal({"Ana Ruiz", "Importado"}, tvClientes.Select(Function(r) r.NombreApellidos))
        ' Index 1 is the imported client; its two collections come nested in the row, oldest
        ' first.
        Assert.Equal({5D, 25D}, tvClientes(1).CobrosPendientes.Select(Function(r) r.Importe))
        Dim rv = tvClientes(0)
        Assert.Equal((nID, "Ana Ruiz", "12345678Z", "Ruiz SL"), (rv.evnevioID, rv.NombreApellidos, rv.NIF, rv.NombreFiscal))
        Assert.Equal(("España", "Madrid", "PVP", "Contado", "Norte"), (rv.Paises.Nombre, rv.Provincias.Nombre, rv.Grupos_Tarifa.Valor, rv.MetodosPago.NombreDoc, rv.Zonas.Nombre))
        Assert.Equal((eRegFiscal.RE, 2), (rv.RegFiscal, rv.OrdenZona))
        ' Lunes Or Jueves sets the Jueves bit but not the Martes one.
        Assert.True(rv.DiasSemana.TestBit(eDiasSemanaBitMask.Jueves) AndAlso Not rv.DiasSemana.TestBit(eDiasSemanaBitMask.Martes))

        ' btnGuardar, the client shown: an UPDATE of its row.
        With New ClientesList().SQL
            ' Only the name and modification date change; the WHERE limits the update to the new
            ' client.
            .UPDATE(.Nombre.SET_VALUE("Eva"), .FechaModificacion.SET_VALUE(Now))
            .WHERE(.evnevioID = nID)
            Assert.True(.ExecuteUpdate())
        End With
        ' 'Eva Ruiz' still sorts before 'Importado', so First is the updated client, and its
        ' surname survived the partial update.
        Assert.Equal("Eva Ruiz", ListaClientes().First.NombreApellidos)
    End Sub

    <Fact>
    Public Sub Clientes_UnNIFDeOtroClienteSeRechaza_YUnClienteConDocumentosNoSeElimina()
        ' Non-NET session; client 2 owns one document, client 1 none.
        Sesion(False, "INSERT INTO Clientes (evnevioID, Nombre, NIF) VALUES (1, 'Ana', '12345678Z'), (2, 'Luis', 'B12345674');
            INSERT INTO Docs (Tipo, ID_Cliente) VALUES (3, 2)")
        ' btnGuardar's NIF check: the first client with that NIF, the client being edited left out.
        Dim ClienteConNIF = Function(cNIF As String, nEditando As Integer)
                                ' Returns the id of a client with that NIF, or 0 when there is
                                ' none; nEditando 0 stands for a new client, so no row is
                                ' excluded.
                                With New ClientesSQL
                                    .SELECT_TOP(1, .evnevioID)
                                    .WHERE(.NIF = cNIF)
                                    ' Only when editing: the edited client's own row must not
                                    ' count as a clash.
                                    If nEditando > 0 Then .WHERE(.evnevioID <> nEditando)
                                    Return db.oADO.ReturnSQLInt(.GetSQL(True))
                                End With
                            End Function
        Assert.Equal(1, ClienteConNIF("12345678Z", 0))     ' a new client with Ana's NIF
        Assert.Equal(1, ClienteConNIF("12345678Z", 2))     ' Luis given Ana's NIF
        Assert.Equal(0, ClienteConNIF("12345678Z", 1))     ' Ana keeps her own
        ' No SQL error was recorded, so the 0 above is an empty result and not a failed query.
        Assert.Equal(0, db.oADO.nLastError)

        ' btnEliminar: the documents of the client block the DELETE.
        Dim Documentos = Function(nID As Integer)
                             ' COUNT always yields one row, so the result is the count itself, 0
                             ' for a client without documents.
                             Dim oDocs As New DocsSQL
                             oDocs.SELEC(oDocs.COUNT)
                             oDocs.WHERE(oDocs.ID_Cliente = nID)
                             Return db.oADO.ReturnSQLInt(oDocs.GetSQL(True))
                         End Function
        ' Luis (2) has a document and is kept; Ana (1) has none, so she is the one deleted.
        Assert.Equal((1, 0), (Documentos(2), Documentos(1)))
        Dim tvClientes As New ClientesList
        With tvClientes.SQL
            ' The DELETE runs through the list's Execute, whereas the updates use ExecuteUpdate.
            .DELETE()
            .WHERE(.evnevioID = 1)
            Assert.True(tvClientes.Execute())
        End With
        ' Single fails unless exactly one client remains.
        Assert.Equal("Luis", ListaClientes().Single.Nombre)
    End Sub

    <Fact>
    Public Sub Proveedores_GuardarSinProvinciaYLuegoConElla_YEliminar()
        Sesion(False, "INSERT INTO Paises (evnevioID, Nombre) VALUES (1, 'España'); INSERT INTO Provincias (evnevioID, Nombre, ID_Pais) VALUES (7, 'Madrid', 1)")
        Dim tvProveedores As New ProveedoresList
        ' Each call builds a new list and query, so every check reads the table afresh.
        Dim Lista = Function()
                        Dim tv As New ProveedoresList
                        With tv.SQL
                            .SELEC(cSelecs.GetAllCamposSelectProveedores(tv.SQL))
                            .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre)
                            .ORDER_BY(.NombreApellidos, .evnevioID)
                        End With
                        Assert.True(tv.Execute())
                        Return tv
                    End Function
        ' btnGuardar: the province is optional, left out when none is chosen.
        Dim nID As Integer
        With tvProveedores.SQL
            ' No ID_Provincia is set, and the empty Apellidos leaves NombreApellidos as 'Frutas'
            ' alone.
            .UPDATE(.NIF.SET_VALUE("B1"), .Nombre.SET_VALUE("Frutas"), .Apellidos.SET_VALUE(""), .ID_Pais.SET_VALUE(1))
            nID = .INSERT_EXECUTE(.FechaAlta.SET_VALUE(Date.Now))
        End With
        Dim rv = Lista().Single
        ' Without a province the row's ID_Provincia reads 0, while the country join still fills
        ' Paises.Nombre.
        Assert.Equal((nID, "Frutas", "España", 0), (rv.evnevioID, rv.NombreApellidos, rv.Paises.Nombre, rv.ID_Provincia))

        ' The same builder serves the later UPDATE and DELETE, each with its own WHERE on the
        ' saved id.
        With tvProveedores.SQL
            .UPDATE(.ID_Provincia.SET_VALUE(7), .FechaModificacion.SET_VALUE(Date.Now))
            .WHERE(.evnevioID.IGUAL(nID))
            Assert.True(.ExecuteUpdate())
        End With
        Assert.Equal("Madrid", Lista().Single.Provincias.Nombre)

        ' btnEliminar
        With tvProveedores.SQL
            .DELETE()
            .WHERE(.evnevioID.IGUAL(nID))
            Assert.True(tvProveedores.Execute())
        End With
        ' The supplier row is gone.
        Assert.Empty(Lista())
    End Sub

    <Fact>
    Public Sub Visitas_LaVisitaGuardadaSeListaConSuCliente_SinLasDeRuta_YElInformeTieneEmpresaYLogo()
        ' Two Nombres rows and two blobs, only one of each being the company and its logo, so the
        ' report queries below must pick by type.
        Sesion(True, $"INSERT INTO Clientes (evnevioID, Nombre, Apellidos, ID_Empresa) VALUES (5, 'Ana', 'Ruiz', 2);
            INSERT INTO Nombres (Nombre, TipoFicha) VALUES ('Mi empresa', {CInt(eNombres_TipoFicha.NuestraEmpresa)}), ('Un cliente', {CInt(eNombres_TipoFicha.Clientes)});
            INSERT INTO AppBlobs (TipoOrigen, TipoRecurso, ID_Origen) VALUES ({CInt(eAppBlobs_TipoOrigen_O.LogoEmpresa)}, {CInt(eAppBlobs_TipoRecurso.JPEG)}, 1), ({CInt(eAppBlobs_TipoOrigen_O.Articulos)}, {CInt(eAppBlobs_TipoRecurso.JPEG)}, 1)")
        Dim tvVisitas As New VisitasList
        ' btnGuardar, a new visit.
        With tvVisitas.SQL
            ' The window's visit leaves Activo unset.
            .UPDATE(.Contacto.SET_VALUE("Juan"), .ID_Cliente.SET_VALUE(5), .Fecha.SET_VALUE(#3/1/2024#), .Observaciones.SET_VALUE("Pedido en mayo"))
            Assert.True(.INSERT_EXECUTE() > 0)
        End With
        ' The route visit that FrmDocsClientes.UpdateVisita logs (Activo 1) is not one of this window's.
        With New VisitasSQL
            ' Same client, a day later; without the Activo filter it would top the list, since
            ' dates sort newest first.
            .INSERT(.ID_Cliente.SET_VALUE(5), .Fecha.SET_VALUE(#3/2/2024#), .Activo.SET_VALUE(1, False))
            Assert.True(.ExecuteUpdate())
        End With

        ' RefreshData
        Dim o = tvVisitas.SQL
        o.SELEC(cSelecs.GetAllCamposSelectVisitas(tvVisitas.SQL))
        o.SELEC(o.Clientes.NombreApellidos)
        ' The saved visit, whose Activo was never set, is expected to pass this filter, and the
        ' route visit with Activo 1 to be dropped.
        o.WHERE(o.Activo.DISTINTO(1))
        o.ORDER_BY(o.Fecha.DESC(), o.evnevioID)
        Assert.True(tvVisitas.Execute())
        Dim rv = tvVisitas.Single
        ' The client's name comes through the join on ID_Cliente 5.
        Assert.Equal(("Juan", "Pedido en mayo", #3/1/2024#, "Ana Ruiz"), (rv.Contacto, rv.Observaciones, rv.Fecha, rv.Clientes.NombreApellidos))

        ' btnDocumento: the company record and its logo for DocVisita.repx.
        Dim tvEmpresa As New NombresList, tvLogo As New AppBlobsList
        With tvEmpresa.SQL
            .SELEC(.Nombre, .NombreApellidos, .Paises.Nombre, .Provincias.Nombre)
            .WHERE(.TipoFicha.IGUAL(eNombres_TipoFicha.NuestraEmpresa))
        End With
        With tvLogo.SQL
            .SELEC(cSelecs.GetAllCamposSelectAppBlobs(tvLogo.SQL))
            .WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.LogoEmpresa))
        End With
        ' Both selects run together in one Execute of cDataList, each filling its own list.
        Dim oData As New cDataList
        oData.AddSelect(tvEmpresa)
        oData.AddSelect(tvLogo)
        Assert.True(oData.Execute())
        ' Single: the client-type Nombres row and the article's blob are filtered out.
        Assert.Equal("Mi empresa", tvEmpresa.Single.Nombre)
        Assert.Equal(CInt(eAppBlobs_TipoOrigen_O.LogoEmpresa), tvLogo.Single.TipoOrigen)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub HistoricoDocumentos_ListaLosExportadosDelClienteOProveedor_ConSusLineasValoradas(lClientes As Boolean)
        ' Docs 1 and 3 carry Flags 1 and doc 2 none; doc 1 has an article line and a comment line,
        ' docs 2 and 3 one article line each.
        Sesion(True, "INSERT INTO Clientes (evnevioID, Nombre, Apellidos) VALUES (5, 'Ana', 'Ruiz'); INSERT INTO Proveedores (evnevioID, Nombre) VALUES (6, 'Frutas SL');
            INSERT INTO MetodosPago (evnevioID, NombreDoc) VALUES (1, 'Contado'); INSERT INTO Articulos (evnevioID, Nombre) VALUES (20, 'Pera');
            INSERT INTO Docs (evnevioID, Tipo, Numero, Fecha, ID_Cliente, ID_Proveedor, ID_ComoPago, Flags, NumeroOrigen) VALUES
               (1, 3, 10, '2024-03-01', 5, NULL, 1, 1, NULL), (2, 3, 11, '2024-03-02', 5, NULL, 1, NULL, NULL), (3, 2, NULL, '2024-03-03', NULL, 6, 1, 1, 'P-77');
            INSERT INTO DocsX (ID_Docs, ID_Articulo, Precio, Uds, UdsRegalo, PorcentajeIVA, EsComentario, Descripcion) VALUES
               (1, 20, 2.5, 5, 1, 21, NULL, NULL), (1, NULL, NULL, NULL, NULL, NULL, 1, 'Nota'), (2, 20, 9, 9, NULL, 21, NULL, NULL), (3, 20, 1.5, 7, 2, 10, NULL, NULL)")
        ' ValorarLineadoc below is called on the global oApoyo, so it must exist first.
        oApoyo = New cApoyo
        xAppVars.lContenidoHistoricoDocsComentarios = False
        ' Run: the documents kept after their export, of clients or of suppliers.
        Dim tvDocs As New DocsList
        With tvDocs.SQL
            .SELEC(cSelecs.GetAllCamposSelectDocs(tvDocs.SQL))
            .SELEC(.MetodosPago.NombreDoc, .Clientes.NombreApellidos, .Proveedores.NombreApellidos)
            ' Only documents with the export flag; the test expects doc 2, with NULL Flags, never
            ' to appear.
            .WHERE(.Flags.BIT_ACTIVO(eDocs_Flags.Exportado))
            ' Clients and suppliers share Docs; which owner column is filled decides the side.
            If lClientes Then .WHERE(.ID_Cliente > 0) Else .WHERE(.ID_Proveedor > 0)
            .ORDER_BY(.Numero)
        End With
        Assert.True(tvDocs.Execute(False, False, Nothing))
        Dim rvDoc = tvDocs.Single
        ' A client document is shown by its Numero, a supplier one by NumeroOrigen, since doc 3
        ' has no Numero.
        Assert.Equal(If(lClientes, ("10", "Ana Ruiz"), ("P-77", "Frutas SL")),
                     If(lClientes, (CStr(rvDoc.Numero), rvDoc.Clientes.NombreApellidos), (rvDoc.NumeroOrigen, rvDoc.Proveedores.NombreApellidos)))
        Assert.Equal("Contado", rvDoc.MetodosPago.NombreDoc)

        ' Their lines but the comments, each valued on its charged units.
        Dim tvDocsX As New DocsXConTotalList
        With tvDocsX.SQL
            .SELEC(cSelecs.GetAllCamposSelectDocsX(tvDocsX.SQL))
            ' Total is a placeholder decimal column, filled in code once the rows are loaded.
            .SELEC(.ADD_DEC("Total", 0), .Articulos.Nombre, .Articulos.ID_Origen, .Docs.Fecha, .Docs.Clientes.DtoLinea, .Articulos.Barras)
            ' Doc 1's 'Nota' comment line drops out here.
            .WHERE(.EsComentario = eFiltroComboTriState_T10.No)
            ' Lines of the listed documents only: doc 1 for clients, doc 3 for suppliers, never
            ' doc 2.
            .WHERE(.ID_Docs.EN(tvDocs.Fn.DistinctValues(Function(rv) rv.evnevioID), 1))
        End With
        Assert.True(tvDocsX.Execute(False, False, Nothing))
        Dim rvDocX = tvDocsX.Single
        ' Valued on charged units, Uds minus UdsRegalo: 2.5 × (5 − 1) = 10 for the client line and
        ' 1.5 × (7 − 2) = 7.5 for the supplier line, the totals expected below.
        rvDocX.Total = oApoyo.ValorarLineadoc(False, rvDocX.Precio, rvDocX.Uds - rvDocX.UdsRegalo, rvDocX.DtoLinea, 0, 0, 0, 0, 0, 0, Not lClientes,
                                              rvDocX.PorcentajeIVA, rvDocX.PorcentajeRE, 0)
        Assert.Equal(("Pera", If(lClientes, 10D, 7.5D)), (rvDocX.Articulos.Nombre, rvDocX.Total))
    End Sub

    <Fact>
    Public Sub HistoricoCobros_ListaLosCobrosExportadosConSuClienteYMetodoDePago()
        ' Collections reach their client through ID_Quien matched to the client's ID_Origen: 300
        ' is Ana, 301 is Bea.
        Sesion(True, $"INSERT INTO Clientes (evnevioID, ID_Origen, Nombre, Apellidos) VALUES (5, 300, 'Ana', 'Ruiz'), (6, 301, 'Bea', NULL);
            INSERT INTO MetodosPago (evnevioID, NombreDoc) VALUES (1, 'Contado'), (2, 'Tarjeta');
            INSERT INTO Vencimientos (Tipo, ID_Quien, ID_ComoPago, Importe, Pagado, Concepto, Fecha, Flags) VALUES
              ({CInt(eEfectos_TipoQuien.Clientes)}, 301, 2, 100, 40, 'Fra 1', '2024-03-01', {CInt(eVencimientos_Flags.Exportado)}),
              ({CInt(eEfectos_TipoQuien.Clientes)}, 300, 1, 10, 10, 'Fra 2', '2024-02-01', {CInt(eVencimientos_Flags.Exportado)}),
              ({CInt(eEfectos_TipoQuien.Clientes)}, 300, 1, 5, NULL, 'Pendiente', '2024-03-05', NULL)")
        Dim tvCobros As New VencimientosList
        With tvCobros.SQL
            .SELEC(cSelecs.GetAllCamposSelectVencimientos(tvCobros.SQL))
            .SELEC(.MetodosPago.NombreDoc, .ClientesQuien.NombreApellidos)
            ' Only exported collections; the third row, with NULL Flags, is dropped.
            .WHERE(.Flags.BIT_ACTIVO(1))
            ' Sorted by client name first, so Ana's row precedes Bea's whatever their dates.
            .ORDER_BY(.ClientesQuien.Nombre, .Fecha)
        End With
        ' Bea has no surname, so her NombreApellidos is just 'Bea'; the amount read is Pagado, 40
        ' of her 100.
        Assert.True(tvCobros.Execute())
        ' GetFilteredData's rows for HistoricoCobros.repx: date, client, concept, method, amount paid.
        Assert.Equal({("Ana Ruiz", "Fra 2", "Contado", 10D), ("Bea", "Fra 1", "Tarjeta", 40D)},
                     tvCobros.Select(Function(rv) (rv.ClientesQuien.NombreApellidos, rv.Concepto, rv.MetodosPago.NombreDoc, rv.Pagado)))
    End Sub

    <Fact>
    Public Sub UltimasVentas_UneElHistoricoYLasLineasDeOtrosDocumentos_YGuardarAñadeLasElegidas()
        ' The history rows belong to client origins 300 and 301; docs 1 and 2 are client 5's and
        ' doc 3 is client 6's; doc 1 holds a sale, a comment and a gift line.
        Sesion(True, "INSERT INTO Familias (evnevioID, Nombre) VALUES (1, 'Fruta');
            INSERT INTO Articulos (evnevioID, ID_Origen, Nombre, Coste, ID_Familia) VALUES (20, 200, 'Pera', 1, 1), (21, 201, 'Uva', 2, 1);
            INSERT INTO HstVentas (Fecha, ID_ClienteOrigen, ID_ArticuloOrigen, Precio, Uds, ID_Documento) VALUES
              ('2024-01-01', 300, 200, 2, 10, 900), ('2024-01-05', 301, 201, 9, 1, 903);
            INSERT INTO Docs (evnevioID, Tipo, Fecha, ID_Cliente) VALUES (1, 3, '2024-02-01', 5), (2, 3, '2024-02-02', 5), (3, 3, '2024-02-03', 6);
            INSERT INTO DocsX (ID_Docs, ID_Articulo, Precio, Uds, EsComentario, Flags) VALUES
              (1, 21, 3, 4, NULL, NULL), (1, NULL, NULL, NULL, 1, NULL), (1, 20, 0, 1, NULL, " & CInt(eDocsX_Flags.Regalo) & "), (2, 20, 2, 1, NULL, NULL), (3, 20, 2, 8, NULL, NULL)")
        ' The history half reads only ID_Origen; the document half reads only ID_Cliente and the
        ' document id.
        Dim rvCliente As New ClientesRow With {.evnevioID = 5, .ID_Origen = 300}
        Dim rvDoc As New DocsRow With {.evnevioID = 2, .ID_Cliente = 5}
        ' Run: the client's history and the lines of its other documents, as one list.
        Dim tvVentas As New HstVentasList
        ' First half of the union: the client's history rows, joined to the local article for its
        ' name, cost and family.
        Dim oHst As New HstVentasSQL
        oHst.SELEC(oHst.Precio, oHst.Uds, oHst.UdsRegalo, oHst.DtoLinea, oHst.ID_ArticuloOrigen, oHst.Fecha, oHst.ID_Documento, oHst.ID_Procedencia,
                   oHst.Articulos_Local.Barras, oHst.Articulos_Local.Nombre, oHst.Articulos_Local.evnevioID, oHst.Articulos_Local.ID_Origen,
                   oHst.Articulos_Local.Coste, oHst.Articulos_Local.ID_GrupoImpuesto, oHst.ADD_DATE("FechaProximaCompra"), oHst.ADD_DEC("UdsPorDia"),
                   oHst.Articulos_Local.Familias.GestionLotes, oHst.Articulos_Local.Familias.GestionCaducidad)
        ' Extra columns are added after the first list; the second half adds the same ones in the
        ' same order, because UNION ALL pairs columns by position.
        oHst.SELEC(oHst.Articulos_Local.ID_ArticuloEnvase)
        oHst.SELEC(oHst.UdsAuxiliares, oHst.DtoEurosXUd)
        ' Matched on the client's origin id 300, so the 301 row drops out.
        oHst.WHERE(oHst.ID_ClienteOrigen.IGUAL(rvCliente.ID_Origen))
        ' ReturnMe hands the built select to the list's query as one branch of the UNION ALL.
        tvVentas.SQL.UNION_ALL(oHst.ReturnMe)
        Dim oX As New DocsXSQL
        ' Second half: document lines renamed to the first half's column names, the
        ' keyArticulos_Local__ aliases letting the loaded rows fill Articulos_Local like a history
        ' row; ID_Procedencia is a constant 0 that keeps the column counts equal.
        oX.SELEC(oX.Precio, oX.Uds, oX.UdsRegalo, oX.DtoLinea, oX.Articulos.ID_Origen.AS_ALIAS("ID_ArticuloOrigen"), oX.Docs.Fecha.AS_ME,
                 oX.ID_Docs.AS_ALIAS("ID_Documento"), oX.ADD_INT("ID_Procedencia", 0), oX.Articulos.Barras.AS_ALIAS("keyArticulos_Local__Barras"),
                 oX.Articulos.Nombre.AS_ALIAS("keyArticulos_Local__Nombre"), oX.Articulos.evnevioID.AS_ALIAS("keyArticulos_Local__evnevioID"),
                 oX.Articulos.ID_Origen.AS_ALIAS("keyArticulos_Local__ID_Origen"), oX.Articulos.Coste.AS_ALIAS("keyArticulos_Local__Coste"),
                 oX.Articulos.ID_GrupoImpuesto.AS_ALIAS("keyArticulos_Local__ID_GrupoImpuesto"), oX.ADD_DATE("FechaProximaCompra"), oX.ADD_DEC("UdsPorDia"),
                 oX.Articulos.Familias.GestionLotes.AS_ALIAS("keyArticulos_Local__Familias__GestionLotes"),
                 oX.Articulos.Familias.GestionCaducidad.AS_ALIAS("keyArticulos_Local__Familias__GestionCaducidad"))
        oX.SELEC(oX.Articulos.ID_ArticuloEnvase)
        oX.SELEC(oX.UdsAuxiliares, oX.DtoEurosXUd)
        ' The document being edited, comment lines and gifts are left out.
        oX.WHERE(oX.Docs.ID_Cliente.IGUAL(rvDoc.ID_Cliente), oX.ID_Docs.DISTINTO(rvDoc.evnevioID), oX.EsComentario.IGUAL(0))
        ' Drops doc 1's Pera line, which is flagged Regalo.
        oX.WHERE(oX.Flags.BIT_INACTIVO(eDocsX_Flags.Regalo))
        tvVentas.SQL.UNION_ALL(oX.ReturnMe)
        ' Sorted by alias names, since the union's columns have no single table behind them; the
        ' result is the 2024-01-01 history row, then doc 1's Uva line.
        tvVentas.SQL.ORDER_BY("Fecha", "ID_Documento", "keyArticulos_Local__Nombre")
        Assert.True(tvVentas.Execute())
        ' ID_Documento is 900 for the history row and the document id 1 for the document line.
        Assert.Equal({(#1/1/2024#, "Pera", 10D, 900), (#2/1/2024#, "Uva", 4D, 1)},
                     tvVentas.Select(Function(rv) (rv.Fecha, rv.Articulos_Local.Nombre, rv.Uds, rv.ID_Documento)))

        ' btnGuardar: each chosen sale a new line of the document, its id read back from the batch.
        Dim tvDocX As New DocsXConTotalList
        Dim oDS As New cDataList
        ' Both rows of the list are chosen.
        For Each nRow In {0, 1}
            Dim rvVenta = tvVentas(nRow)
            With tvDocX.SQL
                ' '&' binds looser than '+', so the variables are @ID_Evnevio1 and @ID_Evnevio2;
                ' each INSERT stores its new id in one of them.
                .INSERT("@ID_Evnevio" & nRow + 1, .Precio.SET_VALUE(rvVenta.Precio), .Coste.SET_VALUE(rvVenta.Articulos_Local.Coste),
                        .ID_Articulo.SET_VALUE(rvVenta.Articulos_Local.evnevioID), .Uds.SET_VALUE(rvVenta.Uds), .ID_Docs.SET_VALUE(rvDoc.evnevioID))
                ' Each INSERT and the select that reads its variable back are queued in one
                ' cDataList and run together by the single Execute below.
                oDS.AddUpdate(.ReturnMe())
                ' Keys '1' and '2' are how GetInt32 reads the ids back after Execute.
                oDS.AddSelectObject(CStr(nRow + 1), "SELECT @ID_Evnevio" & nRow + 1 & ";" & vbCrLf)
            End With
        Next
        Assert.True(oDS.Execute())
        Dim tvLineas As New DocsXList
        With tvLineas.SQL
            .SELEC(.evnevioID, .ID_Articulo, .Uds, .Coste)
            ' Doc 2 already had a Pera line of 1 unit, so the check below filters on Uds <> 1 to
            ' keep only the two added lines.
            .WHERE(.ID_Docs = rvDoc.evnevioID)
            .ORDER_BY(.evnevioID)
        End With
        Assert.True(tvLineas.Execute())
        ' Cost is copied from the article, 1 for Pera and 2 for Uva; units are as sold, 10 and 4.
        Assert.Equal({(oDS.GetInt32("1"), 20, 10D, 1D), (oDS.GetInt32("2"), 21, 4D, 2D)},
                     tvLineas.Where(Function(r) r.Uds <> 1).Select(Function(r) (r.evnevioID, r.ID_Articulo, r.Uds, r.Coste)))
    End Sub

End Class
