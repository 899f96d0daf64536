' Describes the DocCli table for query building, with one typed column field per table column and
' verialID as the identifying column. Init binds the description to the DocCli table and alias and
' marks Tipo as non-nullable. Four read-only properties lazily create descriptors for related
' tables. On first access each is joined to this one through JoinTabla and then cached, so later
' accesses reuse the same join.
Imports EvnevioDatos
Public Class DocCli_NET_SQL
    Inherits cDatosSQL
    ''' <summary>
    ''' Identifying column, returned by IdentificadorTabla and used as the join key by Vencimientos
    ''' and DocCliX.
    ''' </summary>
    Public verialID As cFieldSQL(Of Integer)
     Public ID_Usuario As cFieldSQL(Of Integer)
     Public ID_Puesto As cFieldSQL(Of Integer)
     Public ID_Serie As cFieldSQL(Of Integer)
     Public ID_GrupoSeries As cFieldSQL(Of Integer)
     Public Numero As cFieldSQL(Of Integer)
     Public FlagEstadoBloqueado As cFieldSQL(Of Integer)
     Public ID_Facturado As cFieldSQL(Of Integer)
     Public ID_Cliente As cFieldSQL(Of Integer)
     Public ID_Agente1 As cFieldSQL(Of Integer)
     Public ID_Agente2 As cFieldSQL(Of Integer)
     Public ID_Agente3 As cFieldSQL(Of Integer)
     Public ID_Autorizacion As cFieldSQL(Of Integer)
     Public ID_Almacen As cFieldSQL(Of Integer)
     Public ID_RemitenteCliente As cFieldSQL(Of Integer)
     Public ID_RemitenteContacto As cFieldSQL(Of Integer)
     Public ID_EnvioCliente As cFieldSQL(Of Integer)
     Public ID_EnvioContacto As cFieldSQL(Of Integer)
     Public ID_ComoPago As cFieldSQL(Of Integer)
     Public ID_CuandoPago As cFieldSQL(Of Integer)
     Public Bultos As cFieldSQL(Of Integer)
     Public ID_Retencion As cFieldSQL(Of Integer)
     Public ID_CierreCaja As cFieldSQL(Of Integer)
     Public ID_FacturaRectificada As cFieldSQL(Of Integer)
     Public ID_Tarifa As cFieldSQL(Of Integer)
     Public ID_TarifaExcepciones As cFieldSQL(Of Integer)
     Public ID_AreaVenta As cFieldSQL(Of Integer)
     Public ID_Delegacion As cFieldSQL(Of Integer)
     Public ID_Reservador As cFieldSQL(Of Integer)
     Public ID_ClienteAgencia As cFieldSQL(Of Integer)
     Public ID_Devolucion As cFieldSQL(Of Integer)
     Public ID_WebClient As cFieldSQL(Of Integer)
     Public ID_FormaEnvio As cFieldSQL(Of Integer)
     Public ID_Asiento As cFieldSQL(Of Integer)
     Public ID_TipoContingente As cFieldSQL(Of Integer)
     Public ID_Transportista As cFieldSQL(Of Integer)
     Public ID_Tecnico As cFieldSQL(Of Integer)
     Public ID_Veterinario As cFieldSQL(Of Integer)
     Public ID_ContactoExterno As cFieldSQL(Of Integer)
     Public NexoHstHotel As cFieldSQL(Of Integer)
     Public ID_Moneda2 As cFieldSQL(Of Integer)
     Public ID_InversionSP As cFieldSQL(Of Integer)
     Public FechaAlta As cFieldSQL(Of Date)
     Public FechaModificacion As cFieldSQL(Of Date)
     Public Fecha As cFieldSQL(Of Date)
     Public FechaOrigen As cFieldSQL(Of Date)
     Public FechaValidez As cFieldSQL(Of Date)
     Public FechaEntrada As cFieldSQL(Of Date)
     Public FechaSalida As cFieldSQL(Of Date)
     Public FechaReserva As cFieldSQL(Of Date)
     Public FechaEntrega As cFieldSQL(Of Date)
     Public FechaFacturarAPartirDe As cFieldSQL(Of Date)
     ''' <summary>
     ''' Typed by an enum. Init marks it CanBeNull = False, the only column given that setting here.
     ''' </summary>
     Public Tipo As cFieldSQL(Of cEnums.eDocCli_Tipo)
     Public Descripcion As cFieldSQL(Of String)
     Public NumeroOrigen As cFieldSQL(Of String)
     Public ConceptoSuplidos As cFieldSQL(Of String)
     Public Aux1 As cFieldSQL(Of String)
     Public Aux2 As cFieldSQL(Of String)
     Public Aux3 As cFieldSQL(Of String)
     Public Aux4 As cFieldSQL(Of String)
     Public Aux5 As cFieldSQL(Of String)
     Public Aux6 As cFieldSQL(Of String)
     Public TituloDoc As cFieldSQL(Of String)
     Public IncotermCode As cFieldSQL(Of String)
     Public IncotermInfo As cFieldSQL(Of String)
     Public ResumenContenido As cFieldSQL(Of String)
     Public NotaImprimible As cFieldSQL(Of String)
     Public CausaFacturaRectificativa As cFieldSQL(Of String)
     Public EtiquetaCliente As cFieldSQL(Of String)
     Public Comentario As cFieldSQL(Of String)
     Public Peso As cFieldSQL(Of Decimal)
     Public DtoGlobal As cFieldSQL(Of Decimal)
     Public DtoPPago As cFieldSQL(Of Decimal)
     Public Dto4 As cFieldSQL(Of Decimal)
     Public Dto5 As cFieldSQL(Of Decimal)
     Public Dto6 As cFieldSQL(Of Decimal)
     Public IncrementoDto As cFieldSQL(Of Decimal)
     Public Suplidos As cFieldSQL(Of Decimal)
     Public Retencion As cFieldSQL(Of Decimal)
     Public BaseImponible As cFieldSQL(Of Decimal)
     Public TotalImporte As cFieldSQL(Of Decimal)
     Public Cambio As cFieldSQL(Of Decimal)
     Public ImporteNuevosPuntos As cFieldSQL(Of Decimal)
     Public ImporteDtoPuntos As cFieldSQL(Of Decimal)
     Public ValorMoneda2 As cFieldSQL(Of Decimal)
     Public TotalImporteMoneda2 As cFieldSQL(Of Decimal)
     Public RegFiscal As cFieldSQL(Of cEnums.eRegFiscal)
     Public Estado As cFieldSQL(Of cEnums.eDocCli_Estado)
  ''' <summary>
  ''' Tells the base class which column identifies a row; here the document key verialID.
  ''' </summary>
  Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property
    ''' <summary>
    ''' Runs the base initialisation first, then sets the table, alias and nullability for this
    ''' table, so these values take precedence over any base defaults.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
         cTabla = StructsEvnevio.xAppTablas.DocCli
         AliasOriginal = "DocCli"
         Tipo.CanBeNull = False
    End Sub
    ''' <summary>
    ''' Cached join descriptor; stays Nothing until Clientes is first read.
    ''' </summary>
    Private _Clientes As Clientes_NET_SQL
    Public ReadOnly Property Clientes As Clientes_NET_SQL
        Get
            ' Creating and joining only once keeps repeated reads from adding the same join again.
            If _Clientes Is Nothing Then
                _Clientes = New Clientes_NET_SQL
                ' Joins on this table's ID_Cliente equal to the client table's evnevioID: a
                ' document points to one client.
                _Clientes.JoinTabla(Me,{ID_Cliente.IGUAL(_Clientes.evnevioID)})
            End If
            Return _Clientes
        End Get
    End Property
    Private _Vencimientos As Efectos_NET_SQL
    ''' <summary>
    ''' Joins rows of Efectos under the alias "Vencimientos"; the alias is set before JoinTabla so
    ''' the join uses it.
    ''' </summary>
    Public ReadOnly Property Vencimientos As Efectos_NET_SQL
        Get
            If _Vencimientos Is Nothing Then
                _Vencimientos = New Efectos_NET_SQL
                ' Ordenable is turned off for this joined table, as for DocCliX but not for
                ' Clientes or GruposSeries.
                _Vencimientos.Ordenable = False
                _Vencimientos.AliasOriginal = "Vencimientos"
                ' All three conditions are passed together: TipoQuien and TipoOperacion both equal
                ' 1, and ID_Origen equals this document's verialID, so several rows can match one
                ' document.
                _Vencimientos.JoinTabla(Me,{_Vencimientos.TipoQuien.IGUAL(1),_Vencimientos.TipoOperacion.IGUAL(1),_Vencimientos.ID_Origen.IGUAL(verialID)})
            End If
            Return _Vencimientos
        End Get
    End Property
    Private _DocCliX As DocCliX_NET_SQL
    Public ReadOnly Property DocCliX As DocCliX_NET_SQL
        Get
            ' Same lazy pattern; the join goes from the detail table's ID_Documento to this
            ' document's key.
            If _DocCliX Is Nothing Then
                _DocCliX = New DocCliX_NET_SQL
                _DocCliX.Ordenable = False
                _DocCliX.AliasOriginal = "DocCliX"
                _DocCliX.JoinTabla(Me,{_DocCliX.ID_Documento.IGUAL(verialID)})
            End If
            Return _DocCliX
        End Get
    End Property
    Private _GruposSeries As GruposSeries_NET_SQL
    Public ReadOnly Property GruposSeries As GruposSeries_NET_SQL
        Get
            ' Like Clients, joins from this table's foreign key ID_GrupoSeries to the related
            ' table's evnevioID.
            If _GruposSeries Is Nothing Then
                _GruposSeries = New GruposSeries_NET_SQL
                _GruposSeries.JoinTabla(Me,{ID_GrupoSeries.IGUAL(_GruposSeries.evnevioID)})
            End If
            Return _GruposSeries
        End Get
    End Property
    
End Class
