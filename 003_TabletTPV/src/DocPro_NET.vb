' Column map and list for DocPro documents, plus joins to related tables that are built on demand.
' DocPro_NET_SQL declares the columns, makes Tipo non-nullable during Init, and exposes
' Proveedores, Vencimientos and DocProX. Each of those three creates its related SQL object on
' first read, attaches it to this map with JoinTabla, and returns the cached instance afterwards,
' so each join is registered once however often the property is read. DocPro_NET_List owns one
' DocPro_NET_SQL and gives it to its base class through SQLBase.
Imports EvnevioDatos

Public Class DocPro_NET_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Serie As cFieldSQL(Of Integer)
    Public ID_GrupoSeries As cFieldSQL(Of Integer)
    Public Numero As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)
    Public ID_Usuario As cFieldSQL(Of Integer)
    Public ID_AreaCompra As cFieldSQL(Of Integer)
    Public ID_Delegacion As cFieldSQL(Of Integer)
    Public ID_Facturado As cFieldSQL(Of Integer)
    Public ID_FacturaRectificada As cFieldSQL(Of Integer)
    Public ID_Proveedor As cFieldSQL(Of Integer)
    Public ID_Distribuidor As cFieldSQL(Of Integer)
    Public ID_Visita As cFieldSQL(Of Integer)
    Public ID_Atencion As cFieldSQL(Of Integer)
    Public ID_Transportista As cFieldSQL(Of Integer)
    Public ID_Autorizacion As cFieldSQL(Of Integer)
    Public ID_Recepcion As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_CuandoPago As cFieldSQL(Of Integer)
    Public Bultos As cFieldSQL(Of Integer)
    Public ID_Retencion As cFieldSQL(Of Integer)
    Public ID_InversionSP As cFieldSQL(Of Integer)
    Public ID_Devolucion As cFieldSQL(Of Integer)
    Public ID_Asiento As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Fecha As cFieldSQL(Of Date)
    Public FechaOrigen As cFieldSQL(Of Date)
    Public FechaValidez As cFieldSQL(Of Date)
    Public Tipo As cFieldSQL(Of cEnums.eDocPro_Tipo)
    Public TipoAlbaran As cFieldSQL(Of cEnums.eDocPro_TipoAlbaran)
    Public Estado As cFieldSQL(Of cEnums.eDocPro_Estado)
    Public NumeroOrigen As cFieldSQL(Of String)
    Public ConceptoSuplidos As cFieldSQL(Of String)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public IncotermCode As cFieldSQL(Of String)
    Public IncotermInfo As cFieldSQL(Of String)
    Public NotaImprimible As cFieldSQL(Of String)
    Public CausaFacturaRectificativa As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public Peso As cFieldSQL(Of Decimal)
    Public DtoGlobal As cFieldSQL(Of Decimal)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public Dto4 As cFieldSQL(Of Decimal)
    Public Dto5 As cFieldSQL(Of Decimal)
    Public Dto6 As cFieldSQL(Of Decimal)
    Public IncrementoDto As cFieldSQL(Of Decimal)
    Public Suplidos As cFieldSQL(Of Decimal)
    Public Importacion As cFieldSQL(Of Decimal)
    Public Aranceles As cFieldSQL(Of Decimal)
    Public Retencion As cFieldSQL(Of Decimal)
    Public BaseImponible As cFieldSQL(Of Decimal)
    Public TotalImporte As cFieldSQL(Of Decimal)

    Public IVANoDeducible As cFieldSQL(Of Decimal)
    Public TipoPortes As cFieldSQL(Of cEnums.eTipoPortes)
    Public RegFiscal As cFieldSQL(Of cEnums.eRegFiscal)

    Private _RegFiscalCadena As cAliasSQL
    Private _TipoCadena As cAliasSQL
    Private _TipoCadenaAbreviada As cAliasSQL
    Private _TipoAlbaranCadena As cAliasSQL
    Private _TipoAlbaranCadenaAbreviado As cAliasSQL
    Private _TipoPortesCadena As cAliasSQL

    ''' <summary>
    ''' Gives evnevioID to the base class as the identifier column; Vencimientos and DocProX also
    ''' join on it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Tipo.CanBeNull is set after MyBase.Init, so it overrides whatever the base setup leaves in
    ''' place. Tipo is the only column in this map that is marked this way.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.DocPro
        AliasOriginal = "DocPro"

        Tipo.CanBeNull = False
    End Sub

    ''' <summary>
    ''' The join is built on the first access only. Reading Proveedores once is enough to add it to
    ''' the query, and later reads reuse the same object and condition.
    ''' </summary>
    Private _Proveedores As Proveedores_NET_SQL
    Public ReadOnly Property Proveedores As Proveedores_NET_SQL
        Get
            If _Proveedores Is Nothing Then
                _Proveedores = New Proveedores_NET_SQL
                ' Matches this document's ID_Proveedor to Proveedores.evnevioID.
                _Proveedores.JoinTabla(Me, ID_Proveedor.IGUAL(_Proveedores.evnevioID))
            End If
            Return _Proveedores
        End Get
    End Property

    Private _Vencimientos As Efectos_NET_SQL
    ''' <summary>
    ''' Links to Efectos rows through three conditions passed to a single JoinTabla call. The owner
    ''' kind must equal eTipoQuien.Prov, the operation must equal eEfectosTipo.Cobro, and ID_Origen
    ''' must equal this document's evnevioID. Ordenable and the alias are set before JoinTabla runs,
    ''' so the join is made with the joined table already renamed to Vencimientos.
    ''' </summary>
    Public ReadOnly Property Vencimientos As Efectos_NET_SQL
        Get
            If _Vencimientos Is Nothing Then
                _Vencimientos = New Efectos_NET_SQL
                _Vencimientos.Ordenable = False
                _Vencimientos.AliasOriginal = "Vencimientos"
                _Vencimientos.JoinTabla(Me _
                                        , _Vencimientos.TipoQuien.IGUAL(eTipoQuien.Prov) _
                                        , _Vencimientos.TipoOperacion.IGUAL(eEfectosTipo.Cobro) _
                                        , _Vencimientos.ID_Origen.IGUAL(evnevioID)
                                        )
            End If
            Return _Vencimientos
        End Get
    End Property

    Private _DocProX As DocProX_NET_SQL
    ''' <summary>
    ''' Same pattern as Vencimientos: ordering is turned off and the alias is set before the join is
    ''' added. The join then applies only the single ID_Documento condition.
    ''' </summary>
    Public ReadOnly Property DocProX As DocProX_NET_SQL
        Get
            If _DocProX Is Nothing Then
                _DocProX = New DocProX_NET_SQL
                _DocProX.Ordenable = False
                _DocProX.AliasOriginal = "DocProX"
                ' Document lines, matched on DocProX.ID_Documento = this document's evnevioID.
                _DocProX.JoinTabla(Me _
                                    , _DocProX.ID_Documento.IGUAL(evnevioID)
                                    )
            End If
            Return _DocProX
        End Get
    End Property
End Class

Public Class DocPro_NET_List
    Inherits DatosList(Of DocPro_NET_Row)

    Private _SQL As DocPro_NET_SQL
    ''' <summary>
    ''' Created on first use and shared by SQL and SQLBase. Joins requested through SQL.Proveedores,
    ''' SQL.Vencimientos or SQL.DocProX therefore belong to the same query object the base list
    ''' uses.
    ''' </summary>
    Public ReadOnly Property SQL As DocPro_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New DocPro_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
