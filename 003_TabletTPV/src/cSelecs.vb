' Builds the column lists used to read whole records from each data table, and the row filters
' that limit which Clientes and Grupos rows are read. Each GetAllCamposSelect function takes a
' table's query object, collects a fixed set of its column aliases in a list and returns them as
' an array. When xAppVars.IsVersionNet is set, it appends further columns after the base set.
' AddFiltroTarifasClientes builds a Clientes subquery through AddFiltroNETClientes, so both
' filters depend on the same oConfig.rvConfig agent and company values.
Imports ClasesBase
Imports EvnevioDatos
Imports StructsEvnevio

Public Class cSelecs


    ''' <summary>
    ''' Returns the 35 base columns, ending with StockTotal, and 39 when IsVersionNet is set. The
    ''' extra columns always come last, so the leading column order is the same in both versions.
    ''' </summary>
    Public Shared Function GetAllCamposSelectArticulos(oArticulos As ArticulosSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oArticulos
            oAlias.AddRange({ .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Opciones, .Barras, .Nombre, .NombreCorto, .TipoFicha, .ID_Familia, .ID_GrupoImpuesto, .ID_Categoria1, .ID_CriterioTarifa, .Aux1, .Aux2, .Aux3, .Aux4, .Aux5, .Aux6, .Coste, .Precio, .Edicion, .FechaEdicion, .Paginas, .Volumenes, .NumeroVolumen, .ID_Coleccion, .DatosMedio, .ID_Origen, .ID_ProveedorOrigen, .ID_FabricanteOrigen, .Descripcion, .FechaStock, .StockAlmacen, .StockTotal})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.ID_CuentaEspecial)
                oAlias.Add(.ID_ArticuloEnvase)
                oAlias.Add(.RelacionUdsAux)
                oAlias.Add(.VenderUdsAux)
            End If
        End With
        Return oAlias.ToArray
    End Function


    ''' <summary>
    ''' Returns 18 base columns, or 21 with FechaEntrega, ID_TarifaExcepciones and Comentario
    ''' appended when IsVersionNet is set.
    ''' </summary>
    Public Shared Function GetAllCamposSelectDocs(oDocs As DocsSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oDocs
            oAlias.AddRange({ .evnevioID, .Fecha, .Tipo, .TipoAlbaran, .ID_SerieOrigen, .ID_SubSerieOrigen, .Numero, .ID_PuestoOrigen, .ID_UsuarioOrigen, .ID_TarifaOrigen, .DtoDefecto, .ID_Cliente, .ID_Proveedor, .ID_ComoPago, .ID_DocDestino, .Total, .NumeroOrigen, .Flags})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.FechaEntrega)
                oAlias.Add(.ID_TarifaExcepciones)
                oAlias.Add(.Comentario)
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Returns 16 base columns, or 20 when IsVersionNet is set, with ID_DocsX first among the
    ''' extras.
    ''' </summary>
    Public Shared Function GetAllCamposSelectDocsX(oDocsX As DocsXSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oDocsX
            oAlias.AddRange({ .evnevioID, .ID_Docs, .ID_Articulo, .Barras, .Nombre, .Descripcion, .Coste, .Precio, .DtoLinea, .Uds, .UdsRegalo, .PorcentajeIVA, .PorcentajeRE, .EsComentario, .Comentario, .Flags})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.ID_DocsX)
                oAlias.Add(.UdsDepositarias)
                oAlias.Add(.UdsAuxiliares)
                oAlias.Add(.DtoEurosXUd)
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Returns the same 11 columns whichever version is running, because nothing is added under
    ''' IsVersionNet.
    ''' </summary>
    Public Shared Function GetAllCamposSelectAppBlobs(oAppBlobs As AppBlobsSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oAppBlobs
            oAlias.AddRange({ .evnevioID, .TipoOrigen, .ID_Origen, .Orden, .Nombre, .DescripcionAmplia, .TipoRecurso, .Funcion, .FechaModificacion, .ID_BlobOrigen, .Recurso})
            If xAppVars.IsVersionNet Then
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Returns 12 base columns, with DtoEurosXUd as a 13th when IsVersionNet is set.
    ''' </summary>
    Public Shared Function GetAllCamposSelectTarifas(oTarifas As TarifasSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oTarifas
            oAlias.AddRange({ .evnevioID, .ID_Categoria, .ID_CriterioTarifa, .ID_GrupoClientes, .Como, .Valor, .DtoAdicional, .FechaInicial, .FechaFinal, .UdsMin, .ID_ArticuloOrigen, .ID_FabricanteOrigen})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.DtoEurosXUd)
            End If
        End With
        Return oAlias.ToArray
    End Function


    ''' <summary>
    ''' Returns the same 22 columns in either version.
    ''' </summary>
    Public Shared Function GetAllCamposSelectProveedores(oProveedores As ProveedoresSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oProveedores
            oAlias.AddRange({ .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Nombre, .Apellidos, .Tipo, .NIF, .ID_Pais, .ID_Provincia, .CPostal, .Direccion, .Telefono1, .Telefono2, .Movil, .Fax, .RegFiscal, .DtoPPago, .DtoLinea, .ID_ComoPago, .ID_Origen, .Localidad})
            If xAppVars.IsVersionNet Then
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Returns the same 5 columns in either version.
    ''' </summary>
    Public Shared Function GetAllCamposSelectMetodosPago(oMetodosPago As MetodosPagoSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oMetodosPago
            oAlias.AddRange({ .evnevioID, .Activo, .FechaModificacion, .NombreDoc, .Como})
            If xAppVars.IsVersionNet Then
            End If
        End With
        Return oAlias.ToArray
    End Function


    ''' <summary>
    ''' Returns 23 base columns, or 41 when IsVersionNet is set. The agent and ID_Empresa columns
    ''' that AddFiltroNETClientes filters on are selected only under that same flag.
    ''' </summary>
    Public Shared Function GetAllCamposSelectClientes(oClientes As ClientesSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oClientes
            oAlias.AddRange({ .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Nombre, .Apellidos, .NIF, .ID_Pais, .ID_Provincia, .CPostal, .Direccion, .Telefono1, .Telefono2, .Movil, .Fax, .RegFiscal, .DtoLinea, .DtoPPago, .ID_Tarifa, .ID_ComoPago, .ID_Origen, .Localidad, .EtiquetaFiscal})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.DiasSemana)
                oAlias.Add(.Opciones)
                oAlias.Add(.ID_Agente1)
                oAlias.Add(.ID_Agente2)
                oAlias.Add(.ID_Agente3)
                oAlias.Add(.InfoUdsDepositarias)
                oAlias.Add(.Riesgo)
                oAlias.Add(.NumDocsRiesgo)
                oAlias.Add(.DtoEnvases)
                oAlias.Add(.FechaUltimaVisita)
                oAlias.Add(.ComentarioVisita)
                oAlias.Add(.ID_TarifaExcepciones)
                oAlias.Add(.NombreFiscal)
                oAlias.Add(.ID_Empresa)
                oAlias.Add(.ID_Zona)
                oAlias.Add(.ID_Ubicacion)
                oAlias.Add(.OrdenZona)
                oAlias.Add(.ImportePendiente)
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Adds nothing unless IsVersionNet is set. Agent ids of 0 are skipped, so with ID_Agente1 7
    ''' and ID_Agente2 0 the list is {7}. A row then passes when ID_Origen is 0 or any of its three
    ''' agent columns holds 7. With both ids 0, no agent condition is added, and the ID_Empresa
    ''' condition is still applied.
    ''' </summary>
    Public Shared Sub AddFiltroNETClientes(oClientes As ClientesSQL)
        If xAppVars.IsVersionNet Then
            With oClientes
                Dim alAgentes As New List(Of Integer)
                'Podrán ver clientes sin  agente(agente=''Empresa'')+los que tiene asignado
                If oConfig.rvConfig.ID_Agente1 <> 0 Then alAgentes.Add(oConfig.rvConfig.ID_Agente1)
                If oConfig.rvConfig.ID_Agente2 <> 0 Then alAgentes.Add(oConfig.rvConfig.ID_Agente2)
                If alAgentes.Count > 0 Then
                    .WHERE_OR(.ID_Origen.IGUAL(0), .ID_Agente1.EN(1, alAgentes), .ID_Agente2.EN(1, alAgentes), .ID_Agente3.EN(1, alAgentes))
                End If
                .WHERE(.ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
            End With
        End If
    End Sub

    ''' <summary>
    ''' Adds nothing unless IsVersionNet is set. It collects the distinct ID_Tarifa values of the
    ''' Clientes rows that pass AddFiltroNETClientes and turns that query into SQL text. A group is
    ''' then kept when its evnevioID is in that result or its OpcionesTarifasArticulos passes
    ''' BIT_ACTIVO(2).
    ''' </summary>
    Public Shared Sub AddFiltroTarifasClientes(oGruposSQL As GruposSQL)
        If xAppVars.IsVersionNet Then
            Dim cSQL As String

            Dim oClientes As New ClientesSQL
            With oClientes
                .SELECT_DISTINCT(.ID_Tarifa)
                ' Applies the same agent and company conditions to the subquery, so only tariffs
                ' of Clientes rows this configuration allows count.
                AddFiltroNETClientes(oClientes)

                cSQL = .GetSQL(True, False, False, True)
            End With
            With oGruposSQL
                .WHERE_OR(.evnevioID.EN_SQL(cSQL), .OpcionesTarifasArticulos.BIT_ACTIVO(2))
            End With
        End If
    End Sub


    ''' <summary>
    ''' Returns 5 base columns, with 9 more appended as one block when IsVersionNet is set.
    ''' </summary>
    Public Shared Function GetAllCamposSelectVencimientos(oVencimientos As VencimientosSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oVencimientos
            oAlias.AddRange({ .evnevioID, .Tipo, .ID_Docs, .ID_ComoPago, .Importe})
            If xAppVars.IsVersionNet Then
                oAlias.AddRange({ .Concepto, .ID_Origen, .ID_Quien, .ID_DocOrigen, .Pagado, .Fecha, .FechaDocOrigen, .Flags, .TipoDocOrigen})
            End If
        End With
        Return oAlias.ToArray
    End Function


    ''' <summary>
    ''' Returns 7 base columns. OpcionesTarifasArticulos is selected only under IsVersionNet, the
    ''' same condition under which AddFiltroTarifasClientes filters on it.
    ''' </summary>
    Public Shared Function GetAllCamposSelectGrupos(oGrupos As GruposSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oGrupos
            oAlias.AddRange({ .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Clave, .Valor, .Orden})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.OpcionesTarifasArticulos)
                oAlias.Add(.ID_TarifaPrecioBase)
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' Returns the same 3 columns in either version.
    ''' </summary>
    Public Shared Function GetAllCamposSelectPaises(oPaises As PaisesSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oPaises
            oAlias.AddRange({ .evnevioID, .Nombre, .NombreCorto})
            If xAppVars.IsVersionNet Then
            End If
        End With
        Return oAlias.ToArray
    End Function

    ''' <summary>
    ''' The last base alias is taken from the Clientes member of the Visitas query, not from Visitas
    ''' itself. Activo is added only when IsVersionNet is set.
    ''' </summary>
    Public Shared Function GetAllCamposSelectVisitas(oVisitas As VisitasSQL) As cAlias()
        Dim oAlias As New List(Of cAlias)
        With oVisitas
            oAlias.AddRange({ .evnevioID, .ID_Cliente, .Fecha, .Contacto, .Observaciones, .Clientes.ID_Origen})
            If xAppVars.IsVersionNet Then
                oAlias.Add(.Activo)
            End If

        End With
        Return oAlias.ToArray
    End Function


End Class
