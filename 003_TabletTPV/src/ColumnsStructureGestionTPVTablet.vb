' Builds the catalogue of tables and columns that ColumnsStructureBase works from, by overriding
' CreateStructureColumns and making one AddColumnStructure call per column. Each call passes a
' table name, a column name, an SqlDbType, a length and three Boolean flags. The length is 0 for
' fixed-size types, and for VarChar it is a width or -1. Within a table, the order of the calls is
' the column order, so moving a call changes column positions. xAppVars.IsVersionNet chooses
' between two layouts. When it is True there are 30 tables instead of 25 (ImpuestosX, Ubicaciones,
' Zonas, ArtStocks and DocsXStock are added), many tables gain columns, four VarChar widths grow,
' Config loses its two sub-series columns, and Impuestos takes a different column set.
Imports EvnevioDatos
''' <summary>
''' AddColumnStructure and xAppVars are not declared in this class, so they resolve through
''' ColumnsStructureBase or the imported EvnevioDatos namespace. The class adds no state of its own;
''' its only member is the CreateStructureColumns override, and everything it produces goes through
''' AddColumnStructure calls.
''' </summary>
Public Class ColumnsStructureGestionTPVTablet
    Inherits ColumnsStructureBase

    ''' <summary>
    ''' Registers every column in one pass, table by table. Each table's first call declares
    ''' evnevioID as Int with the first flag set. Newer-edition additions for a table always follow
    ''' its shared columns, so they are the last ones declared for that table. xAppVars.IsVersionNet
    ''' is read again at every branch, so its value has to be settled before this runs. If it
    ''' changed part-way, some tables would get one edition's layout and the rest the other's.
    ''' </summary>
    Protected Overrides Sub CreateStructureColumns()
        '¡¡¡ATENCION QUE ESTE PROCEDIMIENTO SIGUE SIENDO EL ORIGINAL DE GESTIONTPV!!!


    '=====================================================================================
    'ALMACENES
    '=====================================================================================
        AddColumnStructure("Almacenes", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Almacenes has three columns and is the same in both editions. Apart from evnevioID,
        ' Activo is the only column here with the first flag set.
        AddColumnStructure("Almacenes", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Almacenes", "Nombre", SqlDbType.VarChar, 100, False, False, False)

    '=====================================================================================
    'APPBLOBS
    '=====================================================================================
        AddColumnStructure("AppBlobs", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' AppBlobs has eleven columns and no edition differences, and only evnevioID carries the
        ' first flag. TipoOrigen, ID_Origen and Orden come before the text columns, so any code
        ' that reads these columns by position depends on this exact order.
        AddColumnStructure("AppBlobs", "TipoOrigen", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("AppBlobs", "ID_Origen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("AppBlobs", "Orden", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("AppBlobs", "Nombre", SqlDbType.VarChar, 50, False, False, False)
        ' A length of -1 is used here and on every other unbounded text column in this method
        ' (Descripcion, EtiquetaFiscal, InfoUdsDepositarias, ComentarioVisita, Comentario,
        ' Observaciones). ADO.NET uses -1 as the size of a (max) VarChar parameter, so anything
        ' that reads these lengths has to treat -1 as that marker, not as a character count.
        AddColumnStructure("AppBlobs", "DescripcionAmplia", SqlDbType.VarChar, -1, False, False, False)
        AddColumnStructure("AppBlobs", "TipoRecurso", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("AppBlobs", "Funcion", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("AppBlobs", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("AppBlobs", "ID_BlobOrigen", SqlDbType.Int, 0, False, False, False)
        ' Recurso is the only Image column in the catalogue. Like every other fixed-size or binary
        ' type here, it is passed length 0.
        AddColumnStructure("AppBlobs", "Recurso", SqlDbType.Image, 0, False, False, False)

    '=====================================================================================
    'ARBOLES
    '=====================================================================================
        AddColumnStructure("Arboles", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Arboles has eight columns and the same layout in both editions. Three of them carry the
        ' first flag: evnevioID, Activo and ID_Padre. RutaPadre is VarChar(150) and CriterioHijos
        ' is VarChar(75); these widths travel unchanged into AddColumnStructure.
        AddColumnStructure("Arboles", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Arboles", "Tipo", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Arboles", "Clave", SqlDbType.VarChar, 24, False, False, False)
        AddColumnStructure("Arboles", "Nombre", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Arboles", "RutaPadre", SqlDbType.VarChar, 150, False, False, False)
        AddColumnStructure("Arboles", "CriterioHijos", SqlDbType.VarChar, 75, False, False, False)
        AddColumnStructure("Arboles", "ID_Padre", SqlDbType.Int, 0, True, False, False)

    '=====================================================================================
    'ART_EAN_ALTERNATIVOS
    '=====================================================================================
        AddColumnStructure("ArtEANAlternativos", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' ArtEANAlternativos has six columns in both editions, with the first flag only on
        ' evnevioID. CodigoProveedor and CodigoFisico are both VarChar(25), the same width as
        ' Articulos.Barras.
        AddColumnStructure("ArtEANAlternativos", "ID_ArticuloOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("ArtEANAlternativos", "Tipo", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("ArtEANAlternativos", "ID_ProveedorOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("ArtEANAlternativos", "CodigoProveedor", SqlDbType.VarChar, 25, False, False, False)
        AddColumnStructure("ArtEANAlternativos", "CodigoFisico", SqlDbType.VarChar, 25, False, False, False)

    '=====================================================================================
    'ARTICULO
    '=====================================================================================
        AddColumnStructure("Articulos", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Articulos has 36 columns shared by both editions, with evnevioID first, Activo second
        ' and StockTotal 36th. The first flag is set on evnevioID, Activo, Barras, Nombre,
        ' TipoFicha, ID_Familia, ID_GrupoImpuesto, ID_Categoria1, ID_CriterioTarifa and ID_Origen.
        ' Inserting a column anywhere before StockTotal shifts every later position in both
        ' editions.
        AddColumnStructure("Articulos", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Articulos", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Articulos", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Articulos", "Opciones", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Articulos", "Barras", SqlDbType.VarChar, 25, True, False, False)
        AddColumnStructure("Articulos", "Nombre", SqlDbType.VarChar, 100, True, False, False)
        AddColumnStructure("Articulos", "NombreCorto", SqlDbType.VarChar, 15, False, False, False)
        ' TipoFicha is the only column in the whole method whose second flag is True. The third
        ' flag is False on every call, so this line is the one place where the second argument
        ' pattern differs.
        AddColumnStructure("Articulos", "TipoFicha", SqlDbType.TinyInt, 0, True, True, False)
        AddColumnStructure("Articulos", "ID_Familia", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Articulos", "ID_GrupoImpuesto", SqlDbType.Int, 0, True, False, False)
    AddColumnStructure("Articulos", "ID_Categoria1", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
    AddColumnStructure("Articulos", "ID_CriterioTarifa", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Articulos", "Aux1", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Articulos", "Aux2", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Articulos", "Aux3", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Articulos", "Aux4", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Articulos", "Aux5", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Articulos", "Aux6", SqlDbType.VarChar, 50, False, False, False)
        ' Coste and Precio are Decimal with length 0, as is every Decimal in this method. No
        ' precision or scale is passed through this call, so the column definition fixes none
        ' here.
        AddColumnStructure("Articulos", "Coste", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("Articulos", "Precio", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("Articulos", "Edicion", SqlDbType.VarChar, 25, False, False, False)
        ' The six columns commented 'Libros' (FechaEdicion through NumeroColeccion) are declared
        ' unconditionally. They therefore exist in both editions, at positions 24 to 29, whether
        ' or not an article uses them.
        AddColumnStructure("Articulos", "FechaEdicion", SqlDbType.DateTime, 0, False, False, False) 'Libros
        AddColumnStructure("Articulos", "Paginas", SqlDbType.Int, 0, False, False, False) 'Libros
        AddColumnStructure("Articulos", "Volumenes", SqlDbType.SmallInt, 0, False, False, False) 'Libros
        AddColumnStructure("Articulos", "NumeroVolumen", SqlDbType.VarChar, 4, False, False, False) 'Libros
        AddColumnStructure("Articulos", "ID_Coleccion", SqlDbType.Int, 0, False, False, False) 'Libros
        AddColumnStructure("Articulos", "NumeroColeccion", SqlDbType.VarChar, 10, False, False, False) 'Libros
        AddColumnStructure("Articulos", "DatosMedio", SqlDbType.VarChar, 125, False, False, False)
        AddColumnStructure("Articulos", "ID_Origen", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Articulos", "ID_ProveedorOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Articulos", "ID_FabricanteOrigen", SqlDbType.Int, 0, False, False, False)

        'CAMPOS NUEVOS PARA SELECT ESTADISTICAS
        AddColumnStructure("Articulos", "Descripcion", SqlDbType.VarChar, -1, False, False, False)
        ' Descripcion, FechaStock, StockAlmacen and StockTotal take positions 33 to 36 in both
        ' editions. StockAlmacen and StockTotal are Money, which in SQL Server holds four decimal
        ' places, so fractional stock quantities fit.
        AddColumnStructure("Articulos", "FechaStock", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Articulos", "StockAlmacen", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("Articulos", "StockTotal", SqlDbType.Money, 0, False, False, False)

        'AHORA AQUI PORQUE EL SELECT MAX ES NECESARIO EN VERSIONNET SOLO LA 19
        If xAppVars.IsVersionNet Then
            ' These four columns are declared only when IsVersionNet is True. They become
            ' positions 37 to 40 after the 36 shared ones, giving 40 columns; otherwise Articulos
            ' ends at StockTotal. ID_CuentaEspecial carries the first flag. ID_ArticuloEnvase and
            ' RelacionUdsAux are the only Articulos columns that exist in one edition alone.
            AddColumnStructure("Articulos", "ID_CuentaEspecial", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("Articulos", "ID_ArticuloEnvase", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Articulos", "VenderUdsAux", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Articulos", "RelacionUdsAux", SqlDbType.Money, 0, False, False, False)
        End If

    '=====================================================================================
    'AUTORES
    '=====================================================================================
        AddColumnStructure("Autores", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Autores has five columns and no edition differences. The first flag is on evnevioID and
        ' ID_ArticuloOrigen, which is the same pair of flagged columns ArtEANAlternativos would
        ' have if its ID_ArticuloOrigen were flagged; there it is not.
        AddColumnStructure("Autores", "ID_ArticuloOrigen", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Autores", "Tipo", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Autores", "Nombre", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Autores", "Apellidos", SqlDbType.VarChar, 50, False, False, False)

    '=====================================================================================
    'CLIENTE (EL NOMBRE DEL CLIENTE SE HACE PASAR AL NOMBRE FISCAL PORQ SE UTILIZA PARA GUARDAR LOS DATOS FISCALES......)
    '=====================================================================================
        AddColumnStructure("Clientes", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Clientes has 23 shared columns. The first flag is on evnevioID, Activo, NIF, ID_Pais and
        ' ID_Provincia, the same five flagged columns that Nombres and Proveedores use.
        AddColumnStructure("Clientes", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Clientes", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Clientes", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)

        AddColumnStructure("Clientes", "Nombre", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("Clientes", "Apellidos", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Clientes", "NIF", SqlDbType.VarChar, 20, True, False, False)
        AddColumnStructure("Clientes", "ID_Pais", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Clientes", "ID_Provincia", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Clientes", "CPostal", SqlDbType.VarChar, 10, False, False, False)
        ' With IsVersionNet True the If operator yields 75, and otherwise 50. Only the chosen
        ' constant is used, so Direccion is VarChar(75) or VarChar(50). Nombres and Proveedores
        ' use the identical expression, so all three Direccion columns have the same width within
        ' one run.
        AddColumnStructure("Clientes", "Direccion", SqlDbType.VarChar, If(xAppVars.IsVersionNet, 75, 50), False, False, False)
        AddColumnStructure("Clientes", "Telefono1", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Clientes", "Telefono2", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Clientes", "Movil", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Clientes", "Fax", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Clientes", "RegFiscal", SqlDbType.TinyInt, 0, False, False, False)
        ' DtoLinea and DtoPPago are SmallMoney and are declared in that order. Proveedores
        ' declares the same two columns in the opposite order, so the tables cannot be matched by
        ' column position.
        AddColumnStructure("Clientes", "DtoLinea", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Clientes", "DtoPPago", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Clientes", "ID_Tarifa", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Clientes", "ID_ComoPago", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Clientes", "ID_Origen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Clientes", "Localidad", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Clientes", "EtiquetaFiscal", SqlDbType.VarChar, -1, False, False, False)

        'CAMPOS QUE VAYAN ESPECIFICAMENTE EN VERSIONNET (OJO TIENEN Q SER ENTEROS SIEMPRE)
        If xAppVars.IsVersionNet Then
            ' These 18 columns are declared only when IsVersionNet is True. They follow
            ' EtiquetaFiscal as positions 24 to 41, so Clientes has 41 columns in that edition and
            ' 23 otherwise. Within the block only ID_Ubicacion and ID_Empresa carry the first
            ' flag.
            AddColumnStructure("Clientes", "ID_Ubicacion", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("Clientes", "DiasSemana", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Clientes", "Opciones", SqlDbType.SmallInt, 0, False, False, False)
            AddColumnStructure("Clientes", "ID_TarifaExcepciones", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Clientes", "ID_Agente1", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Clientes", "ID_Agente2", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Clientes", "ID_Agente3", SqlDbType.Int, 0, False, False, False)
            ' InfoUdsDepositarias and ComentarioVisita are unbounded VarChar (-1). Riesgo and
            ' ImportePendiente are Money, and NumDocsRiesgo is TinyInt, which caps it at 255.
            AddColumnStructure("Clientes", "InfoUdsDepositarias", SqlDbType.VarChar, -1, False, False, False)
            AddColumnStructure("Clientes", "DtoEnvases", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Clientes", "Riesgo", SqlDbType.Money, 0, False, False, False)
            AddColumnStructure("Clientes", "NumDocsRiesgo", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Clientes", "FechaUltimavisita", SqlDbType.DateTime, 0, False, False, False)
            AddColumnStructure("Clientes", "ComentarioVisita", SqlDbType.VarChar, -1, False, False, False)
            ' NombreFiscal gets the same VarChar(100) width as the shared Nombre column, so a
            ' value that fits one fits the other.
            AddColumnStructure("Clientes", "NombreFiscal", SqlDbType.VarChar, 100, False, False, False)
            AddColumnStructure("Clientes", "ID_Empresa", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("Clientes", "ID_Zona", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Clientes", "OrdenZona", SqlDbType.SmallInt, 0, False, False, False)
            AddColumnStructure("Clientes", "ImportePendiente", SqlDbType.Money, 0, False, False, False)
        End If

    '=====================================================================================
    'CONFIGURACION
    '=====================================================================================
        AddColumnStructure("Config", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Config sets the first flag only on evnevioID in both editions. Unlike most tables here,
        ' its edition-dependent columns are interleaved with shared ones rather than grouped at
        ' the end.
        AddColumnStructure("Config", "ID_Puesto", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Config", "ID_Usuario", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Config", "ID_Almacen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Config", "ID_Serie", SqlDbType.Int, 0, False, False, False)
        ' ClaveSerie is VarChar(8) when IsVersionNet is True and VarChar(5) otherwise. The If
        ' operator picks the width at call time.
        AddColumnStructure("Config", "ClaveSerie", SqlDbType.VarChar, If(xAppVars.IsVersionNet, 8, 5), False, False, False)
        ' ID_SubSerie and ClaveSubSerie are declared only when IsVersionNet is False, directly
        ' after ClaveSerie. In that edition they take positions 7 and 8 and push every later
        ' shared Config column two places down.
        If Not xAppVars.IsVersionNet Then
            AddColumnStructure("Config", "ID_SubSerie", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "ClaveSubSerie", SqlDbType.VarChar, 3, False, False, False)
        End If
        ' NumFacturaSiguiente is the 7th Config column when IsVersionNet is True and the 9th when
        ' it is False, because of the sub-series pair above. NumAlbaranSiguiente follows it in
        ' both editions.
        AddColumnStructure("Config", "NumFacturaSiguiente", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Config", "NumAlbaranSiguiente", SqlDbType.Int, 0, False, False, False)
        ' NumPedidoSiguiente exists only when IsVersionNet is True and sits between
        ' NumAlbaranSiguiente and RegFiscalEmpresa. As a result RegFiscalEmpresa is the 10th
        ' column in that edition and the 11th in the other.
        If xAppVars.IsVersionNet Then
            AddColumnStructure("Config", "NumPedidoSiguiente", SqlDbType.Int, 0, False, False, False)
        End If
        AddColumnStructure("Config", "RegFiscalEmpresa", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Config", "Servidor", SqlDbType.VarChar, 25, False, False, False)
        AddColumnStructure("Config", "IP_Publica", SqlDbType.VarChar, 25, False, False, False)
        AddColumnStructure("Config", "BaseDatos", SqlDbType.VarChar, 25, False, False, False)
        AddColumnStructure("Config", "RutaDocVisitas", SqlDbType.VarChar, 200, False, False, False)
        ' Flags_Opciones, Flags_Procesos and Flags_Importacion are SmallInt, so each holds 16
        ' bits.
        AddColumnStructure("Config", "Flags_Opciones", SqlDbType.SmallInt, 0, False, False, False)
        AddColumnStructure("Config", "Flags_Procesos", SqlDbType.SmallInt, 0, False, False, False)
        AddColumnStructure("Config", "Flags_Importacion", SqlDbType.SmallInt, 0, False, False, False)
        ' YearNumber is the last shared Config column: position 18 when IsVersionNet is True and
        ' 19 otherwise. A layout without IsVersionNet therefore ends here with 19 columns.
        AddColumnStructure("Config", "YearNumber", SqlDbType.SmallInt, 0, False, False, False)
        ''Campos vacios
        If xAppVars.IsVersionNet Then
            ' These eight columns are added only when IsVersionNet is True, at positions 19 to 26,
            ' giving 26 Config columns in that edition against 19 in the other. NombreUdsAux and
            ' ZonasClientes are the only text columns in the block.
            AddColumnStructure("Config", "ID_Empresa", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "ID_Delegacion", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "ID_AreaVenta", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "Opciones_Perfil", SqlDbType.SmallInt, 0, False, False, False)
            AddColumnStructure("Config", "ID_Agente1", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "ID_Agente2", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Config", "NombreUdsAux", SqlDbType.VarChar, 25, False, False, False)
            AddColumnStructure("Config", "ZonasClientes", SqlDbType.VarChar, 50, False, False, False)
        End If

    '=====================================================================================
    'DOCS
    '=====================================================================================
        AddColumnStructure("Docs", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Docs has 18 shared columns, with the first flag only on evnevioID and Flags. Fecha is
        ' DateTime and Numero is Int, and both are the same in either edition.
        AddColumnStructure("Docs", "Fecha", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Docs", "Tipo", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "TipoAlbaran", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Docs", "ID_SerieOrigen", SqlDbType.Int, 0, False, False, False)
        ' ID_SubSerieOrigen is declared in both editions, even though Config only declares
        ' ID_SubSerie when IsVersionNet is False.
        AddColumnStructure("Docs", "ID_SubSerieOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "Numero", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_PuestoOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_UsuarioOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_TarifaOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "DtoDefecto", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Docs", "ID_Cliente", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_Proveedor", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_ComoPago", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Docs", "ID_DocDestino", SqlDbType.Int, 0, False, False, False)
        ' Total is Money, and NumeroOrigen is VarChar(25). Flags, declared next, is the 18th and
        ' last shared Docs column.
        AddColumnStructure("Docs", "Total", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("Docs", "NumeroOrigen", SqlDbType.VarChar, 25, False, False, False)
        'CAMPO FLAGS: SE UTILIZA PARA RESERVAR LOS DOCUMENTOS DE VENTA
        AddColumnStructure("Docs", "Flags", SqlDbType.TinyInt, 0, True, False, False)
        'CAMPOS QUE SE HACEN PASAR SOLO SI EXISTEN EN WEBAPI 
        If xAppVars.IsVersionNet Then
            ' FechaEntrega, ID_TarifaExcepciones and Comentario are appended as positions 19 to 21
            ' only when IsVersionNet is True. Comentario is unbounded (-1), while DocsX.Comentario
            ' is fixed at 200.
            AddColumnStructure("Docs", "FechaEntrega", SqlDbType.DateTime, 0, False, False, False)
            AddColumnStructure("Docs", "ID_TarifaExcepciones", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Docs", "Comentario", SqlDbType.VarChar, -1, False, False, False)
        End If

    '=====================================================================================
    'DOCS_X
    '=====================================================================================
        AddColumnStructure("DocsX", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' DocsX has 16 shared columns. The first flag is on evnevioID, ID_Docs, ID_Articulo,
        ' EsComentario and Flags.
        AddColumnStructure("DocsX", "ID_Docs", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("DocsX", "ID_Articulo", SqlDbType.Int, 0, True, False, False)
        ' Barras (25) and Nombre (100) use the same widths as the matching Articulos columns, so
        ' copying those values into a DocsX row needs no truncation. Descripcion, however, is
        ' VarChar(200) here and -1 in Articulos.
        AddColumnStructure("DocsX", "Barras", SqlDbType.VarChar, 25, False, False, False)
        AddColumnStructure("DocsX", "Nombre", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("DocsX", "Descripcion", SqlDbType.VarChar, 200, False, False, False)
        AddColumnStructure("DocsX", "Coste", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("DocsX", "Precio", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("DocsX", "DtoLinea", SqlDbType.SmallMoney, 0, False, False, False)
        ' Uds and UdsRegalo are Money rather than an integer type, so fractional quantities can be
        ' stored. HstVentas and DocsXStock declare the same two columns with the same type.
        AddColumnStructure("DocsX", "Uds", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("DocsX", "UdsRegalo", SqlDbType.Money, 0, False, False, False)
        ' PorcentajeIVA and PorcentajeRE are SmallMoney, which in SQL Server has four decimal
        ' places and a much smaller range than Money.
        AddColumnStructure("DocsX", "PorcentajeIVA", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("DocsX", "PorcentajeRE", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("DocsX", "EsComentario", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("DocsX", "Comentario", SqlDbType.VarChar, 200, False, False, False)
        AddColumnStructure("DocsX", "Flags", SqlDbType.TinyInt, 0, True, False, False)
        'AMPLIACIONES POR WEBAPI (TENDRIAN Q FUNCIONAR CON CLASES EN BASE A QUE VENGAN VACIOS O ES UNA VERSION W)
        If xAppVars.IsVersionNet Then
            ' ID_DocsX, UdsDepositarias, UdsAuxiliares and DtoEurosXUd are appended as positions
            ' 17 to 20 only when IsVersionNet is True. ID_DocsX carries the first flag, and
            ' DtoEurosXUd is Decimal, like the same-named column in HstVentas and Tarifas.
            AddColumnStructure("DocsX", "ID_DocsX", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("DocsX", "UdsDepositarias", SqlDbType.Money, 0, False, False, False)
            AddColumnStructure("DocsX", "UdsAuxiliares", SqlDbType.Money, 0, False, False, False)
            'TAMBIEN DEBE EXISTIR EN PANTALLA DE PEDIDO....
            AddColumnStructure("DocsX", "DtoEurosXUd", SqlDbType.Decimal, 0, False, False, False)
        End If

    '=====================================================================================
    'FABRICANTES
    '=====================================================================================
        AddColumnStructure("Fabricantes", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Fabricantes has six columns and is the same in both editions. The first flag is on
        ' evnevioID and Activo, and Nombre is VarChar(100).
        AddColumnStructure("Fabricantes", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Fabricantes", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Fabricantes", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Fabricantes", "Nombre", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("Fabricantes", "ID_Origen", SqlDbType.Int, 0, False, False, False)

    '=====================================================================================
    'FAMILIAS => Son los perfiles 
    '=====================================================================================
        AddColumnStructure("Familias", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Familias has fifteen columns in both editions. The first flag is on evnevioID, Activo
        ' and Nombre, and Nombre here is VarChar(50), half the width used in Articulos.
        AddColumnStructure("Familias", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Familias", "Nombre", SqlDbType.VarChar, 50, True, False, False)
        AddColumnStructure("Familias", "DecPrecioCompras", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Familias", "DecPrecioVentas", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Familias", "DecUdsCompras", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Familias", "DecUdsVentas", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        ' The seven Gestion columns, from GestionStock to GestionCaducidad, are all TinyInt.
        ' Opciones, after them, is SmallInt.
        AddColumnStructure("Familias", "GestionStock", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionCoste", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionBarras", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionSerie", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionLotes", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionPartidas", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "GestionCaducidad", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Familias", "Opciones", SqlDbType.SmallInt, 0, False, False, False)

    '=====================================================================================
    'GRUPOS
    '=====================================================================================
        AddColumnStructure("Grupos", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Grupos has seven shared columns, with the first flag on evnevioID and Activo. Clave is
        ' VarChar(20) and Valor is VarChar(100).
        AddColumnStructure("Grupos", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Grupos", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Grupos", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Grupos", "Clave", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Grupos", "Valor", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("Grupos", "Orden", SqlDbType.Int, 0, False, False, False)
        ''Siempre que sea Versionnet, ya que de momento no se esta seleccionando campos flecha de -1 en Web API , los excluyo 
        If xAppVars.IsVersionNet Then
            ' OpcionesTarifasArticulos and ID_TarifaPrecioBase exist only when IsVersionNet is
            ' True. They raise Grupos from 7 to 9 columns.
            AddColumnStructure("Grupos", "OpcionesTarifasArticulos", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Grupos", "ID_TarifaPrecioBase", SqlDbType.Int, 0, False, False, False) 'NO ESTA DOCUMENTADO
        End If

    '=====================================================================================
    'HSTVENTAS
    '=====================================================================================
        AddColumnStructure("HstVentas", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' HstVentas has ten shared columns. The first flag is on evnevioID, ID_Documento and
        ' ID_Procedencia, and the numeric columns mirror DocsX: Precio is Decimal, DtoLinea is
        ' SmallMoney, and Uds and UdsRegalo are Money.
        AddColumnStructure("HstVentas", "Fecha", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("HstVentas", "ID_ClienteOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("HstVentas", "ID_ArticuloOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("HstVentas", "Precio", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("HstVentas", "DtoLinea", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("HstVentas", "Uds", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("HstVentas", "UdsRegalo", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("HstVentas", "ID_Documento", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("HstVentas", "ID_Procedencia", SqlDbType.Int, 0, True, False, False)
        'CAMPOS WebApi
        If xAppVars.IsVersionNet Then
            ' UdsAuxiliares (Money) and DtoEurosXUd (Decimal) are added only when IsVersionNet is
            ' True, making 12 columns. The names and types match the DocsX columns of the same
            ' name.
            AddColumnStructure("HstVentas", "UdsAuxiliares", SqlDbType.Money, 0, False, False, False)
            AddColumnStructure("HstVentas", "DtoEurosXUd", SqlDbType.Decimal, 0, False, False, False)
        End If

    '=====================================================================================
    'IMPUESTOS (OJO QUE ES UNA TABLA VN-->1 VENTA CON EVNEVIO)
    '=====================================================================================
        If xAppVars.IsVersionNet Then
            ' When IsVersionNet is True, Impuestos has only seven columns and its rates move to
            ' ImpuestosX. Here Activo is declared without the first flag, whereas the other layout
            ' sets it.
            AddColumnStructure("Impuestos", "evnevioID", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("Impuestos", "Activo", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
            AddColumnStructure("Impuestos", "FechaAlta", SqlDbType.DateTime, 0, False, False, False) ''Evnevio\Campos vacios
            AddColumnStructure("Impuestos", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False) ''Evnevio\Campos vacios
            AddColumnStructure("Impuestos", "Nombre", SqlDbType.VarChar, 50, False, False, False) ''Evnevio\Campos vacios
            AddColumnStructure("Impuestos", "Bloqueada", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Impuestos", "Comentario", SqlDbType.VarChar, -1, False, False, False)

            ' ImpuestosX is declared only inside this branch, so it is absent from the catalogue
            ' when IsVersionNet is False. Its seven columns hold one rate set per row: IVA,
            ' IVA_REAGP, RE and IGIC are all SmallMoney.
            AddColumnStructure("ImpuestosX", "evnevioID", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("ImpuestosX", "ID_Impuesto", SqlDbType.Int, 0, False, False, False)
            ' FechaInicial is Date here but DateTime in the non-VersionNet Impuestos layout. The
            ' same logical start date therefore has a different type depending on the edition.
            AddColumnStructure("ImpuestosX", "FechaInicial", SqlDbType.Date, 0, False, False, False)
            AddColumnStructure("ImpuestosX", "IVA", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("ImpuestosX", "IVA_REAGP", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("ImpuestosX", "RE", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("ImpuestosX", "IGIC", SqlDbType.SmallMoney, 0, False, False, False)
        Else
            AddColumnStructure("Impuestos", "evnevioID", SqlDbType.Int, 0, True, False, False)
            ' Activo carries the first flag in this layout only; the IsVersionNet layout declares
            ' the same column with it cleared.
            AddColumnStructure("Impuestos", "Activo", SqlDbType.TinyInt, 0, True, False, False)
            AddColumnStructure("Impuestos", "ID_GrupoImpuesto", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Impuestos", "FechaInicial", SqlDbType.DateTime, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra1", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra2", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra3", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra4", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra5", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra6", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra7", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVACompra8", SqlDbType.SmallMoney, 0, False, False, False)
            ' Only index 2 has a surcharge column on each side (RECompra2 and REVenta2). There is
            ' no RE counterpart for the other seven IVA slots.
            AddColumnStructure("Impuestos", "RECompra2", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta1", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta2", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta3", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta4", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta5", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta6", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta7", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "IVAVenta8", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "REVenta2", SqlDbType.SmallMoney, 0, False, False, False)
            ' IGIC_Minorista is the single IGIC column in this layout, compared with the IGIC
            ' column in ImpuestosX when IsVersionNet is True.
            AddColumnStructure("Impuestos", "IGIC_Minorista", SqlDbType.SmallMoney, 0, False, False, False)
            AddColumnStructure("Impuestos", "Bloqueada", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
            AddColumnStructure("Impuestos", "ID_Comentario", SqlDbType.Int, 0, False, False, False) ''Evnevio\Campos vacios
        End If

    '=====================================================================================
    'METODOS DE PAGO
    '=====================================================================================
        AddColumnStructure("MetodosPago", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' MetodosPago has five columns in both editions. The first flag is on evnevioID and
        ' Activo, and Como is TinyInt.
        AddColumnStructure("MetodosPago", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("MetodosPago", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("MetodosPago", "NombreDoc", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("MetodosPago", "Como", SqlDbType.TinyInt, 0, False, False, False)

    '=====================================================================================
    'NOMBRES
    '=====================================================================================
        AddColumnStructure("Nombres", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Nombres has 29 columns. Apart from the Direccion width they do not depend on the
        ' edition, and the first flag sits on evnevioID, Activo, NIF, ID_Pais and ID_Provincia, as
        ' in Clientes and Proveedores.
        AddColumnStructure("Nombres", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Nombres", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Nombres", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Nombres", "Nombre", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("Nombres", "Apellidos", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Nombres", "Alias", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Nombres", "Cargo", SqlDbType.VarChar, 25, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "NIF", SqlDbType.VarChar, 20, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "ID_Pais", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "ID_Provincia", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Localidad", SqlDbType.VarChar, 50, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "CPostal", SqlDbType.VarChar, 10, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "LocalidadAux", SqlDbType.VarChar, 50, False, False, False) ''Evnevio\Campos vacios
        ' This Direccion uses the same 75-or-50 expression as Clientes and Proveedores. Changing
        ' one without the others would give the three tables different widths in the same run.
        AddColumnStructure("Nombres", "Direccion", SqlDbType.VarChar, If(xAppVars.IsVersionNet, 75, 50), False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Telefono1", SqlDbType.VarChar, 20, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Telefono2", SqlDbType.VarChar, 20, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Movil", SqlDbType.VarChar, 20, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Fax", SqlDbType.VarChar, 20, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Email1", SqlDbType.VarChar, 100, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Email2", SqlDbType.VarChar, 100, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Web", SqlDbType.VarChar, 100, False, False, False) ''Evnevio\Campos vacios
        ' FechaNacimiento is DateTime. Sexo and Opciones are TinyInt, so each holds 0 to 255.
        AddColumnStructure("Nombres", "FechaNacimiento", SqlDbType.DateTime, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Sexo", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "Opciones", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "ID_Ficha", SqlDbType.Int, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "TipoFicha", SqlDbType.TinyInt, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "ID_Etiqueta", SqlDbType.Int, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Nombres", "ID_Comentario", SqlDbType.Int, 0, False, False, False) ''Evnevio\Campos vacios

    '=====================================================================================
    'PAIS
    '=====================================================================================
        AddColumnStructure("Paises", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Paises has three columns. Nombre carries the first flag and NombreCorto is only
        ' VarChar(5).
        AddColumnStructure("Paises", "Nombre", SqlDbType.VarChar, 50, True, False, False)
        AddColumnStructure("Paises", "NombreCorto", SqlDbType.VarChar, 5, False, False, False)

    '=====================================================================================
    'PROVEEDORES
    '=====================================================================================
        AddColumnStructure("Proveedores", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Proveedores has 22 columns, and apart from the Direccion width they are the same in both
        ' editions. The address and phone block uses the same widths as Clientes and Nombres.
        AddColumnStructure("Proveedores", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        AddColumnStructure("Proveedores", "FechaAlta", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Proveedores", "FechaModificacion", SqlDbType.DateTime, 0, False, False, False)
        AddColumnStructure("Proveedores", "Nombre", SqlDbType.VarChar, 100, False, False, False)
        AddColumnStructure("Proveedores", "Apellidos", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Proveedores", "Tipo", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Proveedores", "NIF", SqlDbType.VarChar, 20, True, False, False)
        AddColumnStructure("Proveedores", "ID_Pais", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Proveedores", "ID_Provincia", SqlDbType.Int, 0, True, False, False)
        AddColumnStructure("Proveedores", "CPostal", SqlDbType.VarChar, 10, False, False, False)
        AddColumnStructure("Proveedores", "Direccion", SqlDbType.VarChar, If(xAppVars.IsVersionNet, 75, 50), False, False, False)
        AddColumnStructure("Proveedores", "Telefono1", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Proveedores", "Telefono2", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Proveedores", "Movil", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Proveedores", "Fax", SqlDbType.VarChar, 20, False, False, False)
        AddColumnStructure("Proveedores", "RegFiscal", SqlDbType.TinyInt, 0, False, False, False)
        ' DtoPPago comes before DtoLinea here, the reverse of Clientes. Any copy between the two
        ' tables must go by column name, not by position.
        AddColumnStructure("Proveedores", "DtoPPago", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Proveedores", "DtoLinea", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Proveedores", "ID_ComoPago", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Proveedores", "ID_Origen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Proveedores", "Localidad", SqlDbType.VarChar, 50, False, False, False)

    '=====================================================================================
    'PROVINCIAS
    '=====================================================================================
        AddColumnStructure("Provincias", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Provincias has three columns. Nombre is VarChar(30) with the first flag, and ID_Pais
        ' does not carry the flag.
        AddColumnStructure("Provincias", "Nombre", SqlDbType.VarChar, 30, True, False, False)
        AddColumnStructure("Provincias", "ID_Pais", SqlDbType.Int, 0, False, False, False)

    '=====================================================================================
    'UBICACIONES
    '=====================================================================================
        If xAppVars.IsVersionNet Then
            ' Ubicaciones is declared only when IsVersionNet is True. Its four columns set the
            ' first flag on evnevioID, Nombre and CPostal, while ID_Provincia is left without it.
            AddColumnStructure("Ubicaciones", "evnevioID", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("Ubicaciones", "Nombre", SqlDbType.VarChar, 50, True, False, False)
            AddColumnStructure("Ubicaciones", "CPostal", SqlDbType.VarChar, 10, True, False, False)
            AddColumnStructure("Ubicaciones", "ID_Provincia", SqlDbType.Int, 0, False, False, False)
        End If

    '=====================================================================================
    'TARIFAS
    '=====================================================================================
        AddColumnStructure("Tarifas", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Tarifas has twelve shared columns. The first flag is on evnevioID, ID_Categoria,
        ' ID_CriterioTarifa and ID_GrupoClientes.
        AddColumnStructure("Tarifas", "ID_Categoria", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Tarifas", "ID_CriterioTarifa", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Tarifas", "ID_GrupoClientes", SqlDbType.Int, 0, True, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Tarifas", "Como", SqlDbType.TinyInt, 0, False, False, False)
        ' Valor is Decimal and DtoAdicional is SmallMoney. UdsMin is Money, so a minimum quantity
        ' can be fractional.
        AddColumnStructure("Tarifas", "Valor", SqlDbType.Decimal, 0, False, False, False)
        AddColumnStructure("Tarifas", "DtoAdicional", SqlDbType.SmallMoney, 0, False, False, False)
        AddColumnStructure("Tarifas", "FechaInicial", SqlDbType.DateTime, 0, False, False, False) ''Evnevio\Campos vacios
        AddColumnStructure("Tarifas", "FechaFinal", SqlDbType.DateTime, 0, False, False, False)  ''Evnevio\Campos vacios
        AddColumnStructure("Tarifas", "UdsMin", SqlDbType.Money, 0, False, False, False)
        AddColumnStructure("Tarifas", "ID_ArticuloOrigen", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Tarifas", "ID_FabricanteOrigen", SqlDbType.Int, 0, False, False, False)
        'CAMPOS WEBAPI
        If xAppVars.IsVersionNet Then
            ' DtoEurosXUd is added only when IsVersionNet is True, making 13 columns. It has the
            ' same name and Decimal type as in DocsX and HstVentas.
            AddColumnStructure("Tarifas", "DtoEurosXUd", SqlDbType.Decimal, 0, False, False, False)
        End If

    '=====================================================================================
    'USUARIOS
    '=====================================================================================
        AddColumnStructure("Usuarios", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Usuarios has three columns in both editions, with the first flag only on evnevioID.
        ' Clave is VarChar(10).
        AddColumnStructure("Usuarios", "Nombre", SqlDbType.VarChar, 50, False, False, False)
        AddColumnStructure("Usuarios", "Clave", SqlDbType.VarChar, 10, False, False, False)

    '=====================================================================================
    'VENCIMIENTOS
    '=====================================================================================
        AddColumnStructure("Vencimientos", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Vencimientos has five shared columns, with the first flag only on evnevioID. Importe is
        ' Money.
        AddColumnStructure("Vencimientos", "Tipo", SqlDbType.TinyInt, 0, False, False, False)
        AddColumnStructure("Vencimientos", "ID_Docs", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Vencimientos", "ID_ComoPago", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Vencimientos", "Importe", SqlDbType.Money, 0, False, False, False)
        'CAMPOS WEBAPI
        If xAppVars.IsVersionNet Then
            ' Ten columns are appended only when IsVersionNet is True, giving 15. Flags is TinyInt
            ' with the first flag, like Docs.Flags and DocsX.Flags. Concepto, declared next, has a
            ' fixed width of 1000 rather than -1.
            AddColumnStructure("Vencimientos", "Flags", SqlDbType.TinyInt, 0, True, False, False)
            'Posible perdida en datos conversion movil->velneo
            AddColumnStructure("Vencimientos", "Concepto", SqlDbType.VarChar, 1000, False, False, False)
            AddColumnStructure("Vencimientos", "ID_Origen", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Vencimientos", "ID_Quien", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Vencimientos", "ID_DocOrigen", SqlDbType.Int, 0, False, False, False)
            AddColumnStructure("Vencimientos", "Pagado", SqlDbType.Money, 0, False, False, False)
            ' Fecha is DateTime, while FechaDocOrigen and TipoDocOrigen use Date and Int. Pagado
            ' is Money, the same type as Importe.
            AddColumnStructure("Vencimientos", "Fecha", SqlDbType.DateTime, 0, False, False, False)
            AddColumnStructure("Vencimientos", "FechaDocOrigen", SqlDbType.Date, 0, False, False, False)
            AddColumnStructure("Vencimientos", "TipoDocOrigen", SqlDbType.Int, 0, False, False, False)
        End If

    '=====================================================================================
    'VERSIONES
    '=====================================================================================
        AddColumnStructure("Versiones", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Versiones has two columns in both editions: evnevioID and a DateTime Fecha.
        AddColumnStructure("Versiones", "Fecha", SqlDbType.DateTime, 0, False, False, False)

    '=====================================================================================
    'VISITAS
    '=====================================================================================
        AddColumnStructure("Visitas", "evnevioID", SqlDbType.Int, 0, True, False, False)
        ' Visitas has five shared columns. Fecha is Date, so it has no time part, and
        ' Observaciones is unbounded (-1).
        AddColumnStructure("Visitas", "ID_Cliente", SqlDbType.Int, 0, False, False, False)
        AddColumnStructure("Visitas", "Fecha", SqlDbType.Date, 0, False, False, False)
        AddColumnStructure("Visitas", "Contacto", SqlDbType.VarChar, 150, False, False, False)
        AddColumnStructure("Visitas", "Observaciones", SqlDbType.VarChar, -1, False, False, False)
        'AJUSTADO EL 31/01/2023
        If xAppVars.IsVersionNet Then
            ' Activo exists only when IsVersionNet is True and is declared last, as the sixth
            ' column. Almacenes, Articulos and Clientes put Activo second, so position-based
            ' reading differs for this table.
            AddColumnStructure("Visitas", "Activo", SqlDbType.TinyInt, 0, True, False, False)
        End If

    '=====================================================================================
    'ZONAS
    '=====================================================================================
        'ESTAN INVERTIDAS EN LA TABLA FISICA LA COLUMNA ACTIVO Y NOMBRE EN HEIDI....OJO!!!!
        If xAppVars.IsVersionNet Then
            ' Declared here in the order evnevioID, Activo, Nombre, with the first flag set only
            ' on evnevioID.
            AddColumnStructure("Zonas", "evnevioID", SqlDbType.Int, 0, True, False, False)
            ' Zonas exists only when IsVersionNet is True. Unlike Almacenes, Arboles, Articulos
            ' and Familias, its Activo column is declared without the first flag.
            AddColumnStructure("Zonas", "Activo", SqlDbType.TinyInt, 0, False, False, False)
            AddColumnStructure("Zonas", "Nombre", SqlDbType.VarChar, 50, False, False, False)
        End If

    '=====================================================================================
    'ARTICULOS_STOCKS_X_Almacen
    '=====================================================================================
        If xAppVars.IsVersionNet Then
            ' ArtStocks is declared only when IsVersionNet is True. The first flag is on
            ' evnevioID, ID_Articulo and ID_Almacen, Lote is VarChar(30), Caducidad is Date and
            ' Stock is Money.
            AddColumnStructure("ArtStocks", "evnevioID", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("ArtStocks", "ID_Articulo", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("ArtStocks", "ID_Almacen", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("ArtStocks", "Lote", SqlDbType.VarChar, 30, False, False, False)
            AddColumnStructure("ArtStocks", "Caducidad", SqlDbType.Date, 0, False, False, False)
            AddColumnStructure("ArtStocks", "Stock", SqlDbType.Money, 0, False, False, False)
        End If

    '=====================================================================================
    'DOCSXSTOCK
    '=====================================================================================
        If xAppVars.IsVersionNet Then
            ' DocsXStock is declared only when IsVersionNet is True and is the last table
            ' registered. Lote and Caducidad have the same types as in ArtStocks, Uds and
            ' UdsRegalo match DocsX, and the first flag is on evnevioID and ID_DocsX.
            AddColumnStructure("DocsXStock", "evnevioID", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("DocsXStock", "ID_DocsX", SqlDbType.Int, 0, True, False, False)
            AddColumnStructure("DocsXStock", "Lote", SqlDbType.VarChar, 30, False, False, False)
            AddColumnStructure("DocsXStock", "Caducidad", SqlDbType.Date, 0, False, False, False)
            AddColumnStructure("DocsXStock", "Uds", SqlDbType.Money, 0, False, False, False)
            AddColumnStructure("DocsXStock", "UdsRegalo", SqlDbType.Money, 0, False, False, False)
        End If

    End Sub


End Class
