' Describes the DocCliX table as typed SQL columns for building queries, with DocCliX_NET_SQL
' holding the columns, the table key, a lazily joined DocCli header and two computed date-time
' columns. DocCliX_NET_List creates one DocCliX_NET_SQL on first use and hands that same object to
' its base class as the query behind a list of DocCliX_NET_Row. Reading DocCli or the computed
' properties changes the query, by adding a join or building an expression, so read them before
' the query is used.
Option Explicit On
Option Strict On
Imports EvnevioDatos
Imports EvnevioCtls
''' <summary>Clase DocCliX_NET_SQL (DocCliX)</summary>
Public Class DocCliX_NET_SQL
    Inherits EvnevioDatos.cDatosSQL
	''' <summary>
	''' Each column is a public cFieldSQL typed by its value type. The columns are not created here,
	''' and Init touches ID_Documento right after MyBase.Init, so they must exist once the base Init
	''' has run.
	''' </summary>
	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Documento As cFieldSQL(Of Integer)
	Public ID_Procedencia As cFieldSQL(Of Integer)
	Public ID_Origen As cFieldSQL(Of Integer)
	Public ID_DocCliX As cFieldSQL(Of Integer)
	Public ID_SubCompuesto As cFieldSQL(Of Integer)
	Public NexoDivision As cFieldSQL(Of Integer)
	Public NumeroCompuesto As cFieldSQL(Of Integer)
	Public ID_Mantenimiento As cFieldSQL(Of Integer)
	Public ID_Almacen As cFieldSQL(Of Integer)
	Public ID_Partida As cFieldSQL(Of Integer)
	Public ID_Usuario As cFieldSQL(Of Integer)
	Public ID_Puesto As cFieldSQL(Of Integer)
	Public ID_AreaVenta As cFieldSQL(Of Integer)
	Public ID_Agente1 As cFieldSQL(Of Integer)
	Public ID_Agente2 As cFieldSQL(Of Integer)
	Public ID_Agente3 As cFieldSQL(Of Integer)
	Public EstadoPedido As cFieldSQL(Of Integer)
	Public ID_Reservador As cFieldSQL(Of Integer)
	Public ID_ClienteAgencia As cFieldSQL(Of Integer)
	Public ID_Mesa As cFieldSQL(Of Integer)
	Public Ocupantes As cFieldSQL(Of Integer)
	Public Ninos As cFieldSQL(Of Integer)
	Public ID_GrupoImpresion As cFieldSQL(Of Integer)
	Public ID_GrupoActoEvento As cFieldSQL(Of Integer)
	Public ID_DocxMenu As cFieldSQL(Of Integer)
	Public NumeroMenu As cFieldSQL(Of Integer)
	Public ID_DocOrigen As cFieldSQL(Of Integer)
	Public ID_Tecnico As cFieldSQL(Of Integer)
	Public ID_Veterinario As cFieldSQL(Of Integer)
	Public ID_ContactoExterno As cFieldSQL(Of Integer)
	Public ID_HabitacionCargo As cFieldSQL(Of Integer)
	Public Camas1 As cFieldSQL(Of Integer)
	Public Camas2 As cFieldSQL(Of Integer)
	Public ID_Arqueo As cFieldSQL(Of Integer)
	Public ID_TipoActo As cFieldSQL(Of Integer)
	Public ID_MontajeSalon As cFieldSQL(Of Integer)
	''' <summary>
	''' Enum-typed columns such as this one carry values from cEnums.
	''' </summary>
	Public TipoOrigen As cFieldSQL(Of cEnums.eDocX_TipoOrigen)
	Public PorcentajeComponente As cFieldSQL(Of Decimal)
	Public UdsBaseComponente As cFieldSQL(Of Decimal)
	Public Precio As cFieldSQL(Of Decimal)
	Public PrecioMoneda2 As cFieldSQL(Of Decimal)
	Public DtoLinea As cFieldSQL(Of Decimal)
	Public DtoGlobal As cFieldSQL(Of Decimal)
	Public DtoPPago As cFieldSQL(Of Decimal)
	Public Dto4 As cFieldSQL(Of Decimal)
	Public Dto5 As cFieldSQL(Of Decimal)
	Public Dto6 As cFieldSQL(Of Decimal)
	Public IncrementoDto As cFieldSQL(Of Decimal)
	Public DtoEuros As cFieldSQL(Of Decimal)
	Public DtoEurosXUd As cFieldSQL(Of Decimal)
	Public Uds As cFieldSQL(Of Decimal)
	Public UdsRegalo As cFieldSQL(Of Decimal)
	Public UdsAuxiliares As cFieldSQL(Of Decimal)
	Public UdsQuitadas As cFieldSQL(Of Decimal)
	Public UdsDevueltas As cFieldSQL(Of Decimal)
	Public UdsPerdidas As cFieldSQL(Of Decimal)
	Public ImporteLinea As cFieldSQL(Of Decimal)
	Public ImporteLineaMoneda2 As cFieldSQL(Of Decimal)
	Public ComisionAgente1 As cFieldSQL(Of Decimal)
	Public ComisionAgente2 As cFieldSQL(Of Decimal)
	Public ComisionAgente3 As cFieldSQL(Of Decimal)
	Public DtoComision0Agente1 As cFieldSQL(Of Decimal)
	Public DtoComision0Agente2 As cFieldSQL(Of Decimal)
	Public DtoComision0Agente3 As cFieldSQL(Of Decimal)
	Public PorcentajeIVA As cFieldSQL(Of Decimal)
	Public PorcentajeRE As cFieldSQL(Of Decimal)
	Public Coste As cFieldSQL(Of Decimal)
	Public UdsReservadas As cFieldSQL(Of Decimal)
	Public UdsServidas As cFieldSQL(Of Decimal)
	Public OpcionesCompuesto As cFieldSQL(Of cEnums.eDocX_OpcionesCompuesto)
	Public Concepto As cFieldSQL(Of String)
	Public Observaciones As cFieldSQL(Of String)
	Public Lote As cFieldSQL(Of String)
	Public Comentario As cFieldSQL(Of String)
	Public NumReceta As cFieldSQL(Of String)
	Public TipoAlbaran As cFieldSQL(Of cEnums.eDocCli_TipoAlbaran)
	Public FechaValidez As cFieldSQL(Of Date)
	Public Caducidad As cFieldSQL(Of Date)
	Public FechaInicio As cFieldSQL(Of Date)
	Public FechaFin As cFieldSQL(Of Date)
	Public FechaGratisDesde As cFieldSQL(Of Date)
	Public FechaGratisHasta As cFieldSQL(Of Date)
	Public TipoPartida As cFieldSQL(Of cEnums.eArtStocks_TipoOrigen)
	Public ComoAgente1 As cFieldSQL(Of cEnums.eGruposComisiones_Como)
	Public ComoAgente2 As cFieldSQL(Of cEnums.eGruposComisiones_Como)
	Public ComoAgente3 As cFieldSQL(Of cEnums.eGruposComisiones_Como)
	''' <summary>
	''' The Hora columns pair with FechaInicio and FechaFin in the computed FechaHoraInicio and
	''' FechaHoraFin.
	''' </summary>
	Public HoraInicio As cFieldSQL(Of Hora)
	Public HoraFin As cFieldSQL(Of Hora)
	Public Regimen As cFieldSQL(Of cEnums.eRegimen)
	Public OpcionesHotel As cFieldSQL(Of cEnums.eDocX_OpcionesHotel)
	Public TipoDtoPersona As cFieldSQL(Of cEnums.eDocX_TipoDtoPersona)
	Public Flags As cFieldSQL(Of cEnums.eDocCliX_Flags)

	Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
		Get
			' evnevioID is the key of this table. The header join compares ID_Documento against
			' the equivalent key on DocCli.
			Return Me.evnevioID
		End Get
	End Property
	''' <summary>
	''' MyBase.Init runs first, and only then are the table, the original alias and the ID_Documento
	''' nullability set.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = StructsEvnevio.xAppTablas.DocCliX
		Me.AliasOriginal = "DocCliX"
		' ID_Documento is the column the DocCli join uses, and it is marked as not nullable.
		Me.ID_Documento.CanBeNull = False
	End Sub

	''' <summary>
	''' Holds the cached header query, which stays Nothing until DocCli is first read.
	''' </summary>
	Private _DocCli As DocCli_NET_SQL
	Public ReadOnly Property DocCli() As DocCli_NET_SQL
		Get
			' Later reads return the same instance, so JoinTabla runs once per DocCliX_NET_SQL
			' object.
			If Me._DocCli Is Nothing Then
				Me._DocCli = New DocCli_NET_SQL()
				' The join to the header is registered only the first time DocCli is read. Reading
				' this property therefore adds the header table to this query. The join matches
				' this line's ID_Documento to the header's evnevioID.
				Me._DocCli.JoinTabla(Me, Me.ID_Documento.IGUAL(Me._DocCli.verialID))
			End If
			Return Me._DocCli
		End Get
	End Property

	#Region "Campos Calculados"
	''' <summary>
	''' Holds the cached alias, so the expression is built once and every later read returns the
	''' same object.
	''' </summary>
	Private _FechaHoraInicio As EvnevioDatos.cAliasSQL
	Public ReadOnly Property FechaHoraInicio() As EvnevioDatos.cAliasSQL
		Get
			' Builds CAST(FechaInicio AS DATETIME) + CAST(HoraInicio AS DATETIME), exposed as
			' FechaHoraInicio. A date at midnight plus a time of 14:30 cast to DATETIME gives that
			' same day at 14:30.
			If Me._FechaHoraInicio Is Nothing Then Me._FechaHoraInicio = New EvnevioDatos.cAliasSQL(Me.FechaInicio.CAST("DATETIME").MAS(Me.HoraInicio.CAST("DATETIME")), "FechaHoraInicio", Me, False)
			Return Me._FechaHoraInicio
		End Get
	End Property
	Private _FechaInicioCambioHora As EvnevioDatos.cAliasSQL
	Private _FechaHoraFin As EvnevioDatos.cAliasSQL
	Public ReadOnly Property FechaHoraFin() As EvnevioDatos.cAliasSQL
		Get
			' Builds the same date-plus-time sum from FechaFin and HoraFin, exposed as
			' FechaHoraFin.
			If Me._FechaHoraFin Is Nothing Then Me._FechaHoraFin = New EvnevioDatos.cAliasSQL(Me.FechaFin.CAST("DATETIME").MAS(Me.HoraFin.CAST("DATETIME")), "FechaHoraFin", Me, False)
			Return Me._FechaHoraFin
		End Get
	End Property
	#End Region ' Campos calculados
End Class

''' <summary>
''' Holds a list of DocCliX_NET_Row whose query is the DocCliX_NET_SQL object exposed by SQL.
''' </summary>
Public Class DocCliX_NET_List
    Inherits EvnevioDatos.DatosList(Of DocCliX_NET_Row)

	Private _SQL As DocCliX_NET_SQL
	Public ReadOnly Property SQL() As DocCliX_NET_SQL
		Get
			' Created on first read and reused after that, so callers of SQL and SQLBase all work
			' with one query object.
			If Me._SQL Is Nothing Then Me._SQL = New DocCliX_NET_SQL()
			Return Me._SQL
		End Get
	End Property
	''' <summary>
	''' Returns the same instance as SQL, which ties the base class's query to the columns and joins
	''' callers set up through SQL.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase() As EvnevioDatos.cDatosSQL
		Get
			Return Me.SQL
		End Get
	End Property

End Class
