' Describes the branch table for the data layer as a set of typed column fields, together with a
' lazily joined owning company, and exposes that description to a row list. Delegaciones_NET_SQL
' builds on DatosPersonales_NET_SQL: Init runs the base setup and then binds the table and its
' alias. The row identifier is evnevioID, and reading Empresas attaches a join from the company
' table on ID_Empresa. Delegaciones_NET_List holds one Delegaciones_NET_SQL, created on first use,
' and returns that same object through both its typed SQL property and the SQLBase override, so
' joins added through either one are seen by the other.
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' Typed column map for the branch table. Each field's generic argument fixes the value type of its
''' column: option and type settings use cEnums enumerations, and calendar times use Hora rather
''' than Date.
''' </summary>
Public Class Delegaciones_NET_SQL
    Inherits DatosPersonales_NET_SQL

    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public FechaCreacion As cFieldSQL(Of Date)
    Public URL_Web As cFieldSQL(Of String)
    Public Usuarios As cFieldSQL(Of String)
    Public SeriesPermitidas As cFieldSQL(Of String)
    Public SMS_Login As cFieldSQL(Of String)
    Public SMS_Password As cFieldSQL(Of String)
    Public SMS_Remitente As cFieldSQL(Of String)
    Public ConceptoEntregasCtaPersonal As cFieldSQL(Of String)
    Public CliConceptoEntregasCta As cFieldSQL(Of String)
    Public ProConceptoEntregasCta As cFieldSQL(Of String)
    Public Hotel_NombreFicheroPolicia As cFieldSQL(Of String)
    Public Hotel_RutaFicheroPolicia As cFieldSQL(Of String)
    Public Hotel_CodigoEstablecimiento As cFieldSQL(Of String)
    Public Hotel_CodigoEstablecimientoINE As cFieldSQL(Of String)
    Public Cent_RutaDatos As cFieldSQL(Of String)
    Public Cent_InicioDelimitador As cFieldSQL(Of String)
    Public Cent_FinDelimitador As cFieldSQL(Of String)
    Public Cent_CaracterSeparacion As cFieldSQL(Of String)
    Public Cent_ExtensionesFacturables As cFieldSQL(Of String)
    Public Cent_ExtensionesNoFacturables As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public ID_Empresa As cFieldSQL(Of Integer)
    Public ID_FichaPrincipal As cFieldSQL(Of Integer)
    Public ID_TarifaAux1 As cFieldSQL(Of Integer)
    Public ID_TarifaAux2 As cFieldSQL(Of Integer)
    Public ID_TarifaAux3 As cFieldSQL(Of Integer)
    Public ID_TarifaAux4 As cFieldSQL(Of Integer)
    Public ID_TarifaAux5 As cFieldSQL(Of Integer)
    Public ID_SerieDefecto As cFieldSQL(Of Integer)
    Public ID_MetodoEfectivo As cFieldSQL(Of Integer)
    Public ID_AgenteDefecto As cFieldSQL(Of Integer)
    Public ID_TransportistaDefecto As cFieldSQL(Of Integer)
    Public ID_CabeceraInformes As cFieldSQL(Of Integer)
    Public ID_PieInformes As cFieldSQL(Of Integer)
    Public ID_CabeceraDocA4 As cFieldSQL(Of Integer)
    Public ID_PieDocA4 As cFieldSQL(Of Integer)
    Public ID_CabeceraDocA5 As cFieldSQL(Of Integer)
    Public ID_PieDocA5 As cFieldSQL(Of Integer)
    Public NumDecimalesUdsInformes As cFieldSQL(Of Integer)
    Public NumDecimalesPreciosInformes As cFieldSQL(Of Integer)
    Public ID_ClienteVarios As cFieldSQL(Of Integer)
    Public ID_CliMetodoCobroDefecto As cFieldSQL(Of Integer)
    Public ID_CliPeriodicidadDefecto As cFieldSQL(Of Integer)
    Public ID_CliTarifaArticulosDefecto As cFieldSQL(Of Integer)
    Public ID_CliTarifaExcepcionesDefecto As cFieldSQL(Of Integer)
    Public ID_CliTarifaHotelDefecto As cFieldSQL(Of Integer)
    Public ID_CliGrupoSeriesEntregasACta As cFieldSQL(Of Integer)
    Public CliFacturasCopiasDefecto As cFieldSQL(Of Integer)
    Public CliAlbaranesCopiasDefecto As cFieldSQL(Of Integer)
    Public CliPresupuestosCopiasDefecto As cFieldSQL(Of Integer)
    Public CliTicketsCopiasDefecto As cFieldSQL(Of Integer)
    Public ID_ProMetodoPagoDefecto As cFieldSQL(Of Integer)
    Public ID_ProPeriodicidadDefecto As cFieldSQL(Of Integer)
    Public ProDiaPago1 As cFieldSQL(Of Integer)
    Public ProDiaPago2 As cFieldSQL(Of Integer)
    Public Hotel_NumeroFicheroPolicia As cFieldSQL(Of Integer)
    Public ID_ArticuloCentralita As cFieldSQL(Of Integer)
    Public Cent_SeparadorDecimal As cFieldSQL(Of Integer)
    ''' <summary>
    ''' From here on, the Cent_ integers come in Posicion/Ancho pairs named for the same item, so
    ''' add or remove both members of a pair together.
    ''' </summary>
    Public Cent_ExtensionPosicion As cFieldSQL(Of Integer)
    Public Cent_ExtensionAncho As cFieldSQL(Of Integer)
    Public Cent_DiaPosicion As cFieldSQL(Of Integer)
    Public Cent_DiaAncho As cFieldSQL(Of Integer)
    Public Cent_MesPosicion As cFieldSQL(Of Integer)
    Public Cent_MesAncho As cFieldSQL(Of Integer)
    Public Cent_YearPosicion As cFieldSQL(Of Integer)
    Public Cent_YearAncho As cFieldSQL(Of Integer)
    Public Cent_HoraLlamadaPosicion As cFieldSQL(Of Integer)
    Public Cent_HoraLlamadaAncho As cFieldSQL(Of Integer)
    Public Cent_MinutoLlamadaPosicion As cFieldSQL(Of Integer)
    Public Cent_MinutoLlamadaAncho As cFieldSQL(Of Integer)
    Public Cent_HorasDuracionPosicion As cFieldSQL(Of Integer)
    Public Cent_HorasDuracionAncho As cFieldSQL(Of Integer)
    Public Cent_MinutosDuracionPosicion As cFieldSQL(Of Integer)
    Public Cent_MinutosDuracionAncho As cFieldSQL(Of Integer)
    Public Cent_SegundosDuracionPosicion As cFieldSQL(Of Integer)
    Public Cent_SegundosDuracionAncho As cFieldSQL(Of Integer)
    Public Cent_NumeroPasosPosicion As cFieldSQL(Of Integer)
    Public Cent_NumeroPasosAncho As cFieldSQL(Of Integer)
    Public Cent_ImportePosicion As cFieldSQL(Of Integer)
    Public Cent_ImporteAncho As cFieldSQL(Of Integer)
    Public Cent_NumeroMarcadoPosicion As cFieldSQL(Of Integer)
    Public Cent_NumeroMarcadoAncho As cFieldSQL(Of Integer)
    ''' <summary>
    ''' These settings are stored as cEnums enumerations, so code reading them compares against
    ''' those enumeration members rather than raw numbers.
    ''' </summary>
    Public CopiarUbicacion As cFieldSQL(Of cEnums.eDelegaciones_CopiarUbicacion)
    Public Opciones As cFieldSQL(Of cEnums.eDelegaciones_Opciones)
    Public HoraInicioCalendario As cFieldSQL(Of Hora)
    Public HoraFinCalendario As cFieldSQL(Of Hora)
    Public OpcionesInformes As cFieldSQL(Of cEnums.eDelegaciones_OpcionesInformes)
    Public CliRiesgoDefecto As cFieldSQL(Of Decimal)
    Public Cent_Ganancia As cFieldSQL(Of Decimal)
    Public CliTipoDefecto As cFieldSQL(Of cEnums.eClientes_Tipo)
    Public CliTipoPortesDefecto As cFieldSQL(Of cEnums.eTipoPortes)
    Public ProTipoPortesDefecto As cFieldSQL(Of cEnums.eTipoPortes)
    Public CliUsarDirFacturasDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public CliUsarDirAlbaranesDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public CliUsarDirPresupuestosDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public CliUsarDirTicketsDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public ProUsarDirPedidosDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public ProUsarDirPresupuestosDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public ProUsarDirDevolucionesDefecto As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public CliOpciones As cFieldSQL(Of cEnums.eDelegaciones_CliOpciones)
    Public CliModoOCREvnevio As cFieldSQL(Of cEnums.eDelegaciones_CliModoOCREvnevio)
    Public ProOpciones As cFieldSQL(Of cEnums.eDelegaciones_ProOpciones)
    Public ProAvisoPrecioPactado As cFieldSQL(Of cEnums.eDelegaciones_ProAvisoPrecioPactado)
    Public Hotel_TipoEstablecimientoINE As cFieldSQL(Of cEnums.eDelegaciones_Hotel_TipoEstablecimientoINE)
    Public Hotel_CategoriaINE As cFieldSQL(Of cEnums.eDelegaciones_Hotel_CategoriaINE)
    Public Cent_TipoOrigen As cFieldSQL(Of cEnums.eDelegaciones_Cent_TipoOrigen)
    Public Cent_TipoCobro As cFieldSQL(Of cEnums.eDelegaciones_Cent_TipoCobro)
    Public Cent_Opciones As cFieldSQL(Of cEnums.eDelegaciones_Cent_Opciones)

    ''' <summary>
    ''' The base setup runs first, so the table and alias set after it are the ones left in place,
    ''' even if MyBase.Init assigns its own values.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Delegaciones
        Me.AliasOriginal = "Delegaciones"
    End Sub

    ''' <summary>
    ''' The row identifier is evnevioID. The Empresas join matches on the company's evnevioID the
    ''' same way.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Backing field for Empresas. It stays Nothing until the property is first read, so queries
    ''' built before that point carry no company join.
    ''' </summary>
    Private _Empresas As Empresas_NET_SQL
    ''' <summary>
    ''' Company that owns the branch. It is joined so that the company's evnevioID equals this
    ''' row's ID_Empresa.
    ''' </summary>
    Public ReadOnly Property Empresas As Empresas_NET_SQL
        Get
            ' The join is added only on the first read, and later reads return the same instance,
            ' so reading Empresas repeatedly does not register the join twice.
            If _Empresas Is Nothing Then
                _Empresas = New Empresas_NET_SQL()
                ' JoinTabla receives Me, so the join belongs to this SQL object; another
                ' Delegaciones_NET_SQL builds its own Empresas instance and its own join.
                _Empresas.JoinTabla(Me, _Empresas.evnevioID.IGUAL(Me.ID_Empresa))
            End If
            Return _Empresas
        End Get
    End Property
End Class


''' <summary>
''' Row list for branches, pairing DatosList's Delegaciones_NET_Row items with the branch SQL
''' description.
''' </summary>
Public Class Delegaciones_NET_List
    Inherits DatosList(Of Delegaciones_NET_Row)

    Private _SQL As Delegaciones_NET_SQL
    ''' <summary>
    ''' Overloads hides any base member named SQL by name and gives callers the branch-typed object.
    ''' The instance is created on first read and reused afterwards.
    ''' </summary>
    Public Overloads ReadOnly Property SQL As Delegaciones_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Delegaciones_NET_SQL()
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Returns the same object as SQL rather than a new one, so generic code working through
    ''' cDatosSQL and typed callers share the same columns and joins; a fresh instance here would
    ''' split them.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class
