' Describes the DocCliX table to the EvnevioDatos query layer and wraps it in a row list.
' DocCliX_O_SQL declares one typed field per column, reports evnevioID as its identifier and fixes
' its table and alias in Init. On first access, its DocCli property creates the parent document
' query and joins it to this one. DocCliX_O_List creates one DocCliX_O_SQL on demand and returns
' that same object through SQL and SQLBase, so base list code and callers build on a single query.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query description for DocCliX, with typed fields grouped by column type: Int32 keys and codes,
''' then String, Decimal and DateTime columns.
''' </summary>
Public Class DocCliX_O_SQL
    Inherits cDatosSQL
    ''' <summary>
    ''' Identifier column of this table, returned by IdentificadorTabla.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Int32)
    Public ID_Documento As cFieldSQL(Of Int32)
    Public ID_Procedencia As cFieldSQL(Of Int32)
    Public TipoOrigen As cFieldSQL(Of Int32)
    Public ID_Origen As cFieldSQL(Of Int32)
    Public ID_DocCliX As cFieldSQL(Of Int32)
    Public NumeroCompuesto As cFieldSQL(Of Int32)
    Public OpcionesCompuesto As cFieldSQL(Of Int32)
    Public FlagsCompuesto As cFieldSQL(Of Int32)
    Public ID_Mantenimiento As cFieldSQL(Of Int32)
    Public ID_Familia As cFieldSQL(Of Int32)
    Public TipoAlbaran As cFieldSQL(Of Int32)
    Public ID_Almacen As cFieldSQL(Of Int32)
    Public TipoPartida As cFieldSQL(Of Int32)
    Public ID_Partida As cFieldSQL(Of Int32)
    Public ID_Usuario As cFieldSQL(Of Int32)
    Public ID_Puesto As cFieldSQL(Of Int32)
    Public ID_AreaVenta As cFieldSQL(Of Int32)
    Public ID_Agente As cFieldSQL(Of Int32)
    Public ID_Atencion As cFieldSQL(Of Int32)
    Public ID_Repartidor As cFieldSQL(Of Int32)
    Public ComoAgente As cFieldSQL(Of Int32)
    Public ComoAtencion As cFieldSQL(Of Int32)
    Public ComoRepartidor As cFieldSQL(Of Int32)
    Public EstadoPedido As cFieldSQL(Of Int32)
    Public ID_Reservador As cFieldSQL(Of Int32)
    Public ID_ClienteAgencia As cFieldSQL(Of Int32)
    Public ID_Mesa As cFieldSQL(Of Int32)
    Public Ocupantes As cFieldSQL(Of Int32)
    Public Ninos As cFieldSQL(Of Int32)
    Public ID_CentralReservas As cFieldSQL(Of Int32)
    Public ID_GrupoImpresion As cFieldSQL(Of Int32)
    Public ID_Comentario As cFieldSQL(Of Int32)
    Public ID_DocOrigen As cFieldSQL(Of Int32)
    Public ID_Especialista As cFieldSQL(Of Int32)
    Public ID_NumColegiado As cFieldSQL(Of Int32)
    Public ID_Tratamiento As cFieldSQL(Of Int32)
    Public NumAnimales As cFieldSQL(Of Int32)
    Public ID_TipoAnimal As cFieldSQL(Of Int32)
    Public ID_ViaAdministracion As cFieldSQL(Of Int32)
    Public Flags As cFieldSQL(Of Int32)
    Public TipoDtoPersona As cFieldSQL(Of Int32)
    Public ID_HabitacionCargo As cFieldSQL(Of Int32)
    Public ID_Arqueo As cFieldSQL(Of Int32)
    Public Concepto As cFieldSQL(Of String)
    Public Lote As cFieldSQL(Of String)
    Public NumReceta As cFieldSQL(Of String)
    Public Precio As cFieldSQL(Of Decimal)
    Public DtoLinea As cFieldSQL(Of Decimal)
    Public DtoGlobal As cFieldSQL(Of Decimal)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public Dto4 As cFieldSQL(Of Decimal)
    Public Dto5 As cFieldSQL(Of Decimal)
    Public Dto6 As cFieldSQL(Of Decimal)
    Public IncrementoDto As cFieldSQL(Of Decimal)
    Public Uds As cFieldSQL(Of Decimal)
    Public UdsRegalo As cFieldSQL(Of Decimal)
    Public UdsAuxiliares As cFieldSQL(Of Decimal)
    Public UdsQuitadas As cFieldSQL(Of Decimal)
    Public ImporteLinea As cFieldSQL(Of Decimal)
    Public ComisionAgente As cFieldSQL(Of Decimal)
    Public ComisionAtencion As cFieldSQL(Of Decimal)
    Public ComisionRepartidor As cFieldSQL(Of Decimal)
    Public DtoComision0Agente As cFieldSQL(Of Decimal)
    Public DtoComision0Atencion As cFieldSQL(Of Decimal)
    Public DtoComision0Repartidor As cFieldSQL(Of Decimal)
    Public PorcentajeIVA As cFieldSQL(Of Decimal)
    Public PorcentajeRE As cFieldSQL(Of Decimal)
    Public Coste As cFieldSQL(Of Decimal)
    Public UdsReservadas As cFieldSQL(Of Decimal)
    Public FechaValidez As cFieldSQL(Of DateTime)
    Public Caducidad As cFieldSQL(Of DateTime)
    Public FechaInicio As cFieldSQL(Of DateTime)
    Public FechaFin As cFieldSQL(Of DateTime)
    ''' <summary>
    ''' Overrides the base identifier hook.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            ' evnevioID is the column this query reports as its table identifier, and the parent
            ' join is built against the parent's own evnevioID.
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' The base Init runs first, then the table and alias are set, so these two assignments come
    ''' after whatever the base sets up.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.DocCliX
        AliasOriginal = "DocCliX"
    End Sub
    ''' <summary>
    ''' Parent document query, Nothing until DocCli is first read.
    ''' </summary>
    Private _DocCli As DocCli_O_SQL
    Public ReadOnly Property DocCli As DocCli_O_SQL
        Get
            ' Lazy creation means a query that never touches DocCli never adds the parent join.
            If _DocCli Is Nothing Then
                _DocCli = New DocCli_O_SQL
                ' Runs only on first access, so the join to the parent document is added once per
                ' query object. The condition matches this line's ID_Documento against the
                ' parent's evnevioID.
                _DocCli.JoinTabla(Of Int32)(Me, ID_Documento.IGUAL(_DocCli.verialID))
            End If
            ' Later reads return the same joined object, so conditions placed on the parent all
            ' apply to one join.
            Return _DocCli
        End Get
    End Property
End Class
''' <summary>
''' Row list for DocCliX whose query object is built on demand.
''' </summary>
Public Class DocCliX_O_List
    Inherits DatosList(Of DocCliX_O_Row)
    ''' <summary>
    ''' Backing field shared by SQL and SQLBase.
    ''' </summary>
    Private _SQL As DocCliX_O_SQL
    Public ReadOnly Property SQL As DocCliX_O_SQL
        Get
            ' Created once per list, so every SQL read returns the same query object and any
            ' conditions set on it are kept.
            If _SQL Is Nothing Then _SQL = New DocCliX_O_SQL
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Exposes the typed query through the base type, so base list code sees the very object
    ''' callers configure through SQL.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
