' Maps the Articulos table for the query layer: public cFieldSQL fields stand for its columns,
' verialID serves as the table's identifier, and read-only properties add joined tables and
' computed column aliases. Perfiles, ArticulosLocal and ArtDelegaciones each build their join the
' first time they are read and keep it. The computed aliases read those properties, so reading an
' alias such as CosteDelegacion or TieneStockEspecial is enough to add the join it needs. The
' cost, price, supplier and state columns are private and reach callers only through the Base
' aliases, the _InsUpd accessors and the delegation expressions. Articulos_NET_List holds one
' lazily created instance of this class as its query definition.
Imports EvnevioDatos
Public Class Articulos_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public verialID As cFieldSQL(Of Integer)

    ''' <summary>
    ''' Hands verialID to the base class as this table's identifier column.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    Public ActivoInternet As cFieldSQL(Of Integer)
    Public OpcionesInternet As cFieldSQL(Of Integer)
    Public UdsComposicion As cFieldSQL(Of Integer)
    Public CantidadUnidadMedida As cFieldSQL(Of Integer)
    Public Fande_Estado As cFieldSQL(Of Integer)
    Public ID_Agrupado As cFieldSQL(Of Integer)
    Public ID_Perfil As cFieldSQL(Of Integer)
    Public ID_CuentaEspecial As cFieldSQL(Of Integer)
    Public ID_Impuesto As cFieldSQL(Of Integer)
    Public ID_Fabricante As cFieldSQL(Of Integer)
    Public ID_Categoria As cFieldSQL(Of Integer)
    Public ID_CriterioTarifa As cFieldSQL(Of Integer)
    Public ID_CriterioComision As cFieldSQL(Of Integer)
    Public ID_GrupoSpa As cFieldSQL(Of Integer)
    Public ID_GrupoArticulosDoc As cFieldSQL(Of Integer)
    Public ID_GrupoCalendario As cFieldSQL(Of Integer)
    Public ID_GrupoCubiculo As cFieldSQL(Of Integer)
    Public VenderUdsAux As cFieldSQL(Of Integer)
    Public ComprarUdsAux As cFieldSQL(Of Integer)
    Public NumDimensiones As cFieldSQL(Of Integer)
    Public ID_ArticuloStock As cFieldSQL(Of Integer)
    Public CopiasEtiquetasEstanteria As cFieldSQL(Of Integer)
    Public CopiasReceta As cFieldSQL(Of Integer)
    Public OrdenImpresion As cFieldSQL(Of Integer)
    Public ID_AreaVenta As cFieldSQL(Of Integer)
    Public Ancho As cFieldSQL(Of Integer)
    Public Alto As cFieldSQL(Of Integer)
    Public Grueso As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public Paginas As cFieldSQL(Of Integer)
    Public Volumenes As cFieldSQL(Of Integer)
    Public ID_Coleccion As cFieldSQL(Of Integer)
    Public Fande_Audiencia As cFieldSQL(Of Integer)
    Public Fande_NivelLectura As cFieldSQL(Of Integer)
    Public NivelTexto As cFieldSQL(Of Integer)
    Public ID_Curso As cFieldSQL(Of Integer)
    Public ID_Asignatura As cFieldSQL(Of Integer)
    Public ComunidadAutonoma As cFieldSQL(Of Integer)
    Public Fande_IdiomaOriginal As cFieldSQL(Of Integer)
    Public Fande_IdiomaPublicacion As cFieldSQL(Of Integer)
    Public Fande_Encuadernacion As cFieldSQL(Of Integer)
    Public NumIlustracionesColor As cFieldSQL(Of Integer)
    Public Fande_TipoProducto As cFieldSQL(Of Integer)
    Public Cod_InfoTarifa As cFieldSQL(Of Integer)
    Public ID_Empresa As cFieldSQL(Of Integer)
    Public Color As cFieldSQL(Of Integer)
    Public ID_TipoTratamiento As cFieldSQL(Of Integer)
    Public ID_TipoPaqueteCircuito As cFieldSQL(Of Integer)
    Public OcupacionMaximaDia As cFieldSQL(Of Integer)
    Public ID_ArticuloEcoTasas As cFieldSQL(Of Integer)
    Public ID_ArticuloEnvase As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of DateTime)                 'Fecha Alta Ud.Central
    Public FechaModificacion As cFieldSQL(Of DateTime)         'Fecha Modificación Ud.Central
    Public FechaEdicion As cFieldSQL(Of DateTime)              'Fecha Alta Local
    Public FechaDeCambio As cFieldSQL(Of DateTime)               'Fecha Modificacion Local
    Public FechaDisponibilidad As cFieldSQL(Of DateTime)
    Public FechaInicioVenta As cFieldSQL(Of DateTime)
    Public Opciones As cFieldSQL(Of cEnums.eArticulos_Opciones)
    Public OpcionesCargo As cFieldSQL(Of cEnums.eArticulos_OpcionesCargo)
    Public OpcionesSpa As cFieldSQL(Of cEnums.eArticulos_OpcionesSpa)
    Public TipoCompuesto As cFieldSQL(Of cEnums.eArticulos_TipoCompuesto)
    Public UnidadMedidaComponente As cFieldSQL(Of cEnums.eUnidadesMedida)
    Public MultiploRedondeo As cFieldSQL(Of Decimal)
    Public StkMin As cFieldSQL(Of Decimal)
    Public StkMax As cFieldSQL(Of Decimal)
    Public PrecioFijoComponente As cFieldSQL(Of Decimal)
    Public RelacionUdsAux As cFieldSQL(Of Decimal)
    Public Peso As cFieldSQL(Of Decimal)
    Public RelacionUdsOCU As cFieldSQL(Of Decimal)
    Public UdsArticuloStock As cFieldSQL(Of Decimal)
    Public ProximoPrecio As cFieldSQL(Of Decimal)
    Public PorcentajePuntos As cFieldSQL(Of Decimal)
    Public PrecioEcoTasas As cFieldSQL(Of Decimal)
    Public Barras As cFieldSQL(Of String)
    Public Nombre As cFieldSQL(Of String)
    Public NombreCorto As cFieldSQL(Of String)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public Ubicacion As cFieldSQL(Of String)
    Public NombreUds As cFieldSQL(Of String)
    Public NombreUdsAux As cFieldSQL(Of String)
    Public NombreUdsOCU As cFieldSQL(Of String)
    Public Garantia As cFieldSQL(Of String)
    Public ObraCompleta As cFieldSQL(Of String)
    Public Subtitulo As cFieldSQL(Of String)
    Public Menciones As cFieldSQL(Of String)
    Public PalabrasClave As cFieldSQL(Of String)
    Public Edicion As cFieldSQL(Of String)
    Public NumeroVolumen As cFieldSQL(Of String)
    Public NumeroColeccion As cFieldSQL(Of String)
    Public DatosCubierta As cFieldSQL(Of String)
    Public DatosIlustraciones As cFieldSQL(Of String)
    Public DatosMedio As cFieldSQL(Of String)
    Public Nexo As cFieldSQL(Of String)
    Public URL_Web As cFieldSQL(Of String)
    Public Descripcion As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public GestionBarras As cFieldSQL(Of ClasesBase.eGestionBarras)
    Public TipoFicha As cFieldSQL(Of cEnums.eArticulos_TipoFicha)
    Public CopiasEtiquetasArticulo As cFieldSQL(Of cEnums.eArticulos_CopiasEtiquetas)
    Public MascaraTipoHosteleria As cFieldSQL(Of cEnums.eHosteleria_Tipo)
    Public RegimenDefecto As cFieldSQL(Of cEnums.eArticulos_RegimenDefecto)
    Public GestionStock As cFieldSQL(Of cEnums.ePerfiles_GestionStock)
    Public AutoStk As cFieldSQL(Of cEnums.ePerfiles_AutoStk)
    Public DuracionPreparacion As cFieldSQL(Of EvnevioCtls.Hora)
    Public DuracionTotal As cFieldSQL(Of EvnevioCtls.Hora)
    Public TiempoTrabajador As cFieldSQL(Of EvnevioCtls.Hora)
    Public OpcionesEcoTasas As cFieldSQL(Of cEnums.eArticulos_OpcionesEcoTasas)
#Region " Delegaciones "

    ''' <summary>
    ''' These columns are declared with Dim, so they are private to the class. Outside code reaches
    ''' them only through the Base aliases, the _InsUpd accessors and the Delegacion expressions
    ''' below.
    ''' </summary>
    Dim ID_Proveedor As cFieldSQL(Of Integer)
    Dim ID_Estado As cFieldSQL(Of Integer)
    Dim Coste As cFieldSQL(Of Decimal)
    Dim CosteUltimo As cFieldSQL(Of Decimal)
    Dim CostePonderado As cFieldSQL(Of Decimal)
    Dim Precio As cFieldSQL(Of Decimal)

#End Region
#Region "Referencias"
    Private _TipoFichaCadena As cAliasSQL
    Private _Perfiles As Perfiles_NET_SQL
    Private _ArticulosLocal As ArticulosSQL
#End Region
#Region "Delegaciones"
    Private _CosteDelegacion As cAliasSQL
    Private _CosteUltimoDelegacion As cAliasSQL
    Private _CostePonderadoDelegacion As cAliasSQL
    Private _PrecioDelegacion As cAliasSQL
    Private _ID_ProveedorDelegacion As cAliasSQL
    Private _ID_EstadoDelegacion As cAliasSQL
#End Region
#Region "Agregados"
    Private _TieneStockEspecial As cAliasSQL

    Private _EsGenerico As cAliasSQL
    Private _EsMenu As cAliasSQL

    Private _PrecioTarifaAux1 As cAliasSQL
    Private _PrecioTarifaAux2 As cAliasSQL
    Private _PrecioTarifaAux3 As cAliasSQL
    Private _PrecioTarifaAux4 As cAliasSQL
    Private _PrecioTarifaAux5 As cAliasSQL

    Private _ArtDelegaciones As ArtDelegaciones_NET_SQL

#End Region

    ''' <summary>
    ''' The base initialisation runs first, and the table and alias are set after it. If the base
    ''' assigns an alias, this assignment is the one that stays.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Articulos
        Me.AliasOriginal = "Articulos"
    End Sub

    ''' <summary>
    ''' Joins Perfiles on ID_Perfil = Perfiles.evnevioID the first time it is read and returns the
    ''' same joined instance afterwards. Repeated reads, for example from TieneStockEspecial,
    ''' therefore never call JoinTabla a second time.
    ''' </summary>
    Public ReadOnly Property Perfiles As Perfiles_NET_SQL
        Get
            If _Perfiles Is Nothing Then
                _Perfiles = New Perfiles_NET_SQL()
                _Perfiles.JoinTabla(Me, ID_Perfil.IGUAL(_Perfiles.evnevioID))
            End If
            Return _Perfiles
        End Get
    End Property

    ''' <summary>
    ''' Joins the local articles table where its ID_Origen matches this article's verialID, under
    ''' the alias ArticulosLocal. The alias is assigned before JoinTabla is called, and as with
    ''' Perfiles the join is made once and cached.
    ''' </summary>
    Public ReadOnly Property ArticulosLocal As ArticulosSQL
        Get
            If _ArticulosLocal Is Nothing Then
                _ArticulosLocal = New ArticulosSQL()
                _ArticulosLocal.AliasOriginal = "ArticulosLocal"
                _ArticulosLocal.JoinTabla(Me, verialID.IGUAL(_ArticulosLocal.ID_Origen))
            End If
            Return _ArticulosLocal
        End Get
    End Property

    ''' <summary>
    ''' Joins ArtDelegaciones on two conditions: the row must belong to this article (ID_Articulo =
    ''' verialID) and to the delegation in VarsGloblales.oConfig.rvConfig.ID_Delegacion. That
    ''' delegation id is read only at the first access, and the cached join keeps the condition
    ''' built then.
    ''' </summary>
    Public ReadOnly Property ArtDelegaciones As ArtDelegaciones_NET_SQL
        Get
            If _ArtDelegaciones Is Nothing Then
                _ArtDelegaciones = New ArtDelegaciones_NET_SQL()
                _ArtDelegaciones.AliasOriginal = "ArtDelegaciones"
                _ArtDelegaciones.JoinTabla(Me, _ArtDelegaciones.ID_Articulo.IGUAL(verialID), _ArtDelegaciones.ID_Delegacion.IGUAL(VarsGloblales.oConfig.rvConfig.ID_Delegacion))
            End If
            Return _ArtDelegaciones
        End Get
    End Property

    Public ReadOnly Property CosteDelegacion As cAliasSQL
        Get
            ' Builds an expression that takes the delegation's Coste when the joined
            ' ArtDelegaciones row has an evnevioID above 0 and a Coste above -1, and the article's
            ' own Coste otherwise. For example, a delegation Coste of 12.5 gives 12.5, while a
            ' delegation Coste of -1 falls back to Articulos.Coste. The expression is built once
            ' and cached, and building it creates the ArtDelegaciones join.
            If _CosteDelegacion Is Nothing Then _CosteDelegacion = New cAliasSQL(Me.IIF(Me.Y(ArtDelegaciones.evnevioID.MAYOR(0), ArtDelegaciones.Coste.MAYOR(-1)), ArtDelegaciones.Coste, Coste), "CosteDelegacion", Me, False)
            Return _CosteDelegacion
        End Get
    End Property

    Public ReadOnly Property PrecioDelegacion As cAliasSQL
        Get
            ' Applies the same rule as CosteDelegacion to Precio. A delegation Precio of -1, or a
            ' delegation row whose evnevioID is not above 0, yields the article's own Precio.
            If _PrecioDelegacion Is Nothing Then _PrecioDelegacion = New cAliasSQL(Me.IIF(Me.Y(ArtDelegaciones.evnevioID.MAYOR(0), ArtDelegaciones.Precio.MAYOR(-1)), ArtDelegaciones.Precio, Precio), "PrecioDelegacion", Me, False)
            Return _PrecioDelegacion
        End Get
    End Property

    Public ReadOnly Property ID_ProveedorDelegacion As cAliasSQL
        Get
            ' Applies the same selection to the supplier: ArtDelegaciones.ID_Proveedor is used
            ' only when it is above -1 and the delegation row has a positive evnevioID. For
            ' example, a delegation ID_Proveedor of 0 passes the test and replaces the article's
            ' own supplier.
            If _ID_ProveedorDelegacion Is Nothing Then _ID_ProveedorDelegacion = New cAliasSQL(Me.IIF(Me.Y(ArtDelegaciones.evnevioID.MAYOR(0), ArtDelegaciones.ID_Proveedor.MAYOR(-1)), ArtDelegaciones.ID_Proveedor, ID_Proveedor), "ID_ProveedorDelegacion", Me, False)
            Return _ID_ProveedorDelegacion
        End Get
    End Property

    Public ReadOnly Property TieneStockEspecial As cAliasSQL
        Get
            ' Yields 1 when any of the joined profile's GestionLotes, GestionCaducidad,
            ' GestionPartidas or GestionSerie columns equals 1, and 0 otherwise. A profile with
            ' only GestionSerie = 1 still gives 1. Reading Perfiles here creates the profile join
            ' if it does not exist yet.
            If _TieneStockEspecial Is Nothing Then _TieneStockEspecial = New cAliasSQL(Me.IIF(Me.O(Perfiles.GestionLotes.IGUAL(1), Perfiles.GestionCaducidad.IGUAL(1), Perfiles.GestionPartidas.IGUAL(1), Perfiles.GestionSerie.IGUAL(1)), 1, 0), "TieneStockEspecial", Me, False)
            Return _TieneStockEspecial
        End Get
    End Property

    Public ReadOnly Property EsGenerico As cAliasSQL
        Get
            ' Tests only bit 16 of Opciones, so other bits never change the result. Opciones = 18
            ' gives 18 AND 16 = 16, which is above 0, so the result is 1; Opciones = 15 gives 0,
            ' so the result is 0.
            If _EsGenerico Is Nothing Then _EsGenerico = New cAliasSQL(Me.IIF(Me.BIT_AND(Opciones, 16).MAYOR(0), 1, 0), "EsGenerico", Me, False)
            Return _EsGenerico
        End Get
    End Property

    ''' <summary>
    ''' Unlike the cached aliases above, each Base alias creates a new cAliasSQL on every read. Each
    ''' one exposes its private column under a fixed name, here PrecioBase.
    ''' </summary>
    Public ReadOnly Property PrecioBase As cAliasSQL
        Get
            Return New cAliasSQL(Precio, "PrecioBase", Me, False)
        End Get
    End Property

    ''' <summary>
    ''' Returns the private Precio field object itself rather than an alias wrapping it. The other
    ''' _InsUpd accessors below do the same for their own columns.
    ''' </summary>
    Public ReadOnly Property PrecioBase_InsUpd As cFieldSQL(Of Decimal)
        Get
            Return Precio
        End Get
    End Property

    Public ReadOnly Property CosteBase As cAliasSQL
        Get
            Return New cAliasSQL(Coste, "CosteBase", Me, False)
        End Get
    End Property

    Public ReadOnly Property CosteBase_InsUpd As cFieldSQL(Of Decimal)
        Get
            Return Coste
        End Get
    End Property

    Public ReadOnly Property CosteUltimoBase As cAliasSQL
        Get
            Return New cAliasSQL(CosteUltimo, "CosteUltimoBase", Me, False)
        End Get
    End Property

    Public ReadOnly Property CosteUltimoBase_InsUpd As cFieldSQL(Of Decimal)
        Get
            Return CosteUltimo
        End Get
    End Property

    Public ReadOnly Property CostePonderadoBase As cAliasSQL
        Get
            Return New cAliasSQL(CostePonderado, "CostePonderadoBase", Me, False)
        End Get
    End Property

    Public ReadOnly Property CostePonderadoBase_InsUpd As cFieldSQL(Of Decimal)
        Get
            Return CostePonderado
        End Get
    End Property

    Public ReadOnly Property ID_ProveedorBase As cAliasSQL
        Get
            Return New cAliasSQL(ID_Proveedor, "ID_ProveedorBase", Me, False)
        End Get
    End Property

    Public ReadOnly Property ID_ProveedorBase_InsUpd As cFieldSQL(Of Integer)
        Get
            Return ID_Proveedor
        End Get
    End Property

    Public ReadOnly Property ID_EstadoBase As cAliasSQL
        Get
            Return New cAliasSQL(ID_Estado, "ID_EstadoBase", Me, False)
        End Get
    End Property

    Public ReadOnly Property ID_EstadoBase_InsUpd As cFieldSQL(Of Integer)
        Get
            Return ID_Estado
        End Get
    End Property

End Class

''' <summary>
''' Keeps one Articulos_NET_SQL for the list, created on the first read of SQL. SQLBase returns that
''' same instance, so joins and aliases added through either property belong to one query
''' definition.
''' </summary>
Public Class Articulos_NET_List
    Inherits DatosList(Of Articulos_NET_Row)
    Private _SQL As Articulos_NET_SQL
    Public Overloads ReadOnly Property SQL As Articulos_NET_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New Articulos_NET_SQL()
            End If

            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Gives the base DatosList the typed query object as a cDatosSQL, creating it first if SQL has
    ''' not been read yet.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class
