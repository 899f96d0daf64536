' Maps a table of document lines to typed query columns and to an in-memory row, with a link to
' the header table. DocProX_NET_SQL declares one column object per field and adds a join to the
' header query only when its DocPro property is first read. DocProX_NET_List keeps a single query
' instance and hands that same instance to its base through SQLBase. DocProX_NET_Row stores each
' value next to a loaded flag, throws when a value is read before it is set, and raises a change
' notification only when a setter receives a new value. SetValue routes a value to a setter by
' numeric property ID, so the Props enum, the PropID attributes and its Case list must use the
' same numbers.
Imports EvnevioDatos
Public Class DocProX_NET_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' Nothing in this class assigns these column fields. Init reads ID_Documento right after
    ''' MyBase.Init(), so the field must already hold an object by then or that line fails with a
    ''' null reference.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Documento As cFieldSQL(Of Integer)

    ''' <summary>
    ''' These Integer columns hold the keys of related records. ID_Documento is the only one that
    ''' Init and the DocPro join use.
    ''' </summary>
    Public ID_Origen As cFieldSQL(Of Integer)
    Public ID_AreaCompra As cFieldSQL(Of Integer)
    Public ID_Procedencia As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)
    Public ID_Partida As cFieldSQL(Of Integer)
    Public ID_DocOrigen As cFieldSQL(Of Integer)

    ''' <summary>
    ''' The enum-typed columns match the row's enum properties. On the row side, SetValue turns the
    ''' raw value into the enum through CInt.
    ''' </summary>
    Public TipoOrigen As cFieldSQL(Of cEnums.eDocX_TipoOrigen)
    Public Concepto As cFieldSQL(Of String)
    Public Lote As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)

    ''' <summary>
    ''' Decimal columns, including the discounts, unit counts and percentages. The row keeps each of
    ''' them as a non-nullable Decimal.
    ''' </summary>
    Public Precio As cFieldSQL(Of Decimal)
    Public DtoLinea As cFieldSQL(Of Decimal)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public DtoGlobal As cFieldSQL(Of Decimal)
    Public Dto4 As cFieldSQL(Of Decimal)
    Public Dto5 As cFieldSQL(Of Decimal)
    Public Dto6 As cFieldSQL(Of Decimal)
    Public IncrementoDto As cFieldSQL(Of Decimal)
    Public DtoEuros As cFieldSQL(Of Decimal)
    Public Uds As cFieldSQL(Of Decimal)
    Public UdsRegalo As cFieldSQL(Of Decimal)
    Public UdsAuxiliares As cFieldSQL(Of Decimal)
    Public UdsQuitadas As cFieldSQL(Of Decimal)
    Public ImporteLinea As cFieldSQL(Of Decimal)
    Public PorcentajeIVA As cFieldSQL(Of Decimal)
    Public PorcentajeRE As cFieldSQL(Of Decimal)
    Public Costeanterior As cFieldSQL(Of Decimal)

    ''' <summary>
    ''' The Date columns map to non-nullable Date fields on the row, so the row has no null date. An
    ''' unset date shows up only as a loaded flag that is still False.
    ''' </summary>
    Public TipoAlbaran As cFieldSQL(Of cEnums.eDocPro_TipoAlbaran)
    Public FechaValidez As cFieldSQL(Of Date)
    Public Caducidad As cFieldSQL(Of Date)
    Public FechaCosteAnterior As cFieldSQL(Of Date)
    Public TipoPartida As cFieldSQL(Of cEnums.eArtStocks_TipoOrigen)


    ''' <summary>
    ''' evnevioID is the column returned as this table's identifier. The DocPro join matches a
    ''' line's ID_Documento against the header's evnevioID.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' MyBase.Init() runs first, so the table, alias and nullability set below replace anything the
    ''' base assigned to those same members.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()

        cTabla = StructsEvnevio.xAppTablas.DocProX
        AliasOriginal = "DocProX"

        ' ID_Documento is the only column marked here as not nullable. Every other column keeps
        ' whatever setting the base gives it.
        ID_Documento.CanBeNull = False

    End Sub

    ''' <summary>
    ''' The header query is cached in this field, so the join in DocPro is added at most once for
    ''' each DocProX_NET_SQL instance. Every read returns that same joined object.
    ''' </summary>
    Dim _DocPro As DocPro_NET_SQL
    Public ReadOnly Property DocPro As DocPro_NET_SQL
        Get
            If _DocPro Is Nothing Then
                _DocPro = New DocPro_NET_SQL
                ' Reading DocPro is what adds this join, so a query that never reads it has no
                ' header join. Lines match headers where ID_Documento equals the header's
                ' evnevioID.
                _DocPro.JoinTabla(Me, ID_Documento.IGUAL(_DocPro.evnevioID))
            End If
            Return _DocPro
        End Get

    End Property

End Class
''' <summary>
''' A typed list of DocProX_NET_Row items whose query side is a single DocProX_NET_SQL instance.
''' </summary>
Public Class DocProX_NET_List
    Inherits DatosList(Of DocProX_NET_Row)


    Dim _SQL As DocProX_NET_SQL
    ''' <summary>
    ''' Shadows hides the base member named SQL instead of overriding it. Code that holds this list
    ''' through a base-typed reference does not reach this property, which is why SQLBase also
    ''' returns the instance.
    ''' </summary>
    Public Shadows ReadOnly Property SQL As DocProX_NET_SQL
        Get
            ' Lazy creation means SQL and SQLBase always return one shared object. Columns,
            ' filters or joins set up through SQL are therefore the ones the base sees through
            ' SQLBase.
            If _SQL Is Nothing Then
                _SQL = New DocProX_NET_SQL
            End If
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' This override is the overridable path to the typed query. It returns the same cached
    ''' instance as SQL.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
Public Class DocProX_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag records whether its value has been set at least once. This lets a getter tell a
    ''' value that was never loaded apart from a real 0, "" or default Date, which the backing field
    ''' alone cannot show.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Documento As Boolean
    Protected _evnevioID As Integer
    Protected _ID_Documento As Integer

    Protected l_TipoOrigen As Boolean

    Protected l_ID_Origen As Boolean
    Protected l_ID_AreaCompra As Boolean
    Protected l_ID_Procedencia As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_ID_Partida As Boolean
    Protected l_ID_DocOrigen As Boolean


    Protected _ID_Origen As Integer
    Protected _ID_AreaCompra As Integer
    Protected _ID_Procedencia As Integer
    Protected _ID_Almacen As Integer
    Protected _ID_Partida As Integer
    Protected _ID_DocOrigen As Integer

    ''' <summary>
    ''' Backing field for TipoOrigen. Its loaded flag is l_TipoOrigen, declared further up.
    ''' </summary>
    Protected _TipoOrigen As cEnums.eDocX_TipoOrigen
    Protected l_Concepto As Boolean
    Protected l_Lote As Boolean
    Protected l_Comentario As Boolean
    ''' <summary>
    ''' The string fields start as Nothing. After the first assignment they hold at least "",
    ''' because each string setter replaces Nothing with an empty string.
    ''' </summary>
    Protected _Concepto As String
    Protected _Lote As String
    Protected _Comentario As String

    Protected l_Precio As Boolean
    Protected l_DtoLinea As Boolean
    Protected l_DtoPPago As Boolean
    Protected l_DtoGlobal As Boolean
    Protected l_Dto4 As Boolean
    Protected l_Dto5 As Boolean
    Protected l_Dto6 As Boolean
    Protected l_IncrementoDto As Boolean
    Protected l_DtoEuros As Boolean
    Protected l_Uds As Boolean
    Protected l_UdsRegalo As Boolean
    Protected l_UdsAuxiliares As Boolean
    Protected l_UdsQuitadas As Boolean
    Protected l_ImporteLinea As Boolean
    Protected l_PorcentajeIVA As Boolean
    Protected l_PorcentajeRE As Boolean
    Protected l_Costeanterior As Boolean

    ''' <summary>
    ''' The Decimal fields start at 0. Until the matching l_ flag turns True, reading the property
    ''' throws, even though the field holds 0.
    ''' </summary>
    Protected _Precio As Decimal
    Protected _DtoLinea As Decimal
    Protected _DtoPPago As Decimal
    Protected _DtoGlobal As Decimal
    Protected _Dto4 As Decimal
    Protected _Dto5 As Decimal
    Protected _Dto6 As Decimal
    Protected _IncrementoDto As Decimal
    Protected _DtoEuros As Decimal
    Protected _Uds As Decimal
    Protected _UdsRegalo As Decimal
    Protected _UdsAuxiliares As Decimal
    Protected _UdsQuitadas As Decimal
    Protected _ImporteLinea As Decimal
    Protected _PorcentajeIVA As Decimal
    Protected _PorcentajeRE As Decimal
    Protected _Costeanterior As Decimal


    Protected l_TipoAlbaran As Boolean
    Protected l_FechaValidez As Boolean
    Protected l_Caducidad As Boolean
    Protected l_FechaCosteAnterior As Boolean
    Protected l_TipoPartida As Boolean

    ''' <summary>
    ''' The backing fields for the enums and dates. Their getters and setters follow the same
    ''' loaded-flag pattern as the numeric fields.
    ''' </summary>
    Protected _TipoAlbaran As cEnums.eDocPro_TipoAlbaran
    Protected _FechaValidez As Date
    Protected _Caducidad As Date
    Protected _FechaCosteAnterior As Date
    Protected _TipoPartida As cEnums.eArtStocks_TipoOrigen


    ''' <summary>
    ''' Numeric IDs that SetValue uses as Case labels and that each property repeats in its PropID
    ''' attribute. Changing a number here without changing the attribute, or the reverse, sends
    ''' values to the wrong setter. IDs 36 to 42 have no property or Case in this class, so SetValue
    ''' returns lSet = False for them.
    ''' </summary>
    Enum Props
        evnevioID = 1
        ID_Documento = 2
        TipoOrigen = 3
        ID_Origen = 4
        ID_AreaCompra = 5
        ID_Procedencia = 6
        Concepto = 7
        Precio = 8
        DtoLinea = 9
        DtoPPago = 10
        DtoGlobal = 11
        Dto4 = 12
        Dto5 = 13
        Dto6 = 14
        IncrementoDto = 15
        DtoEuros = 16
        Uds = 17
        UdsRegalo = 18
        UdsAuxiliares = 19
        UdsQuitadas = 20
        ImporteLinea = 21
        TipoAlbaran = 22
        FechaValidez = 23
        ID_Almacen = 24
        Lote = 25
        Caducidad = 26
        TipoPartida = 27
        ID_Partida = 28
        PorcentajeIVA = 29
        PorcentajeRE = 30
        ID_DocOrigen = 31
        Costeanterior = 32
        FechaCosteAnterior = 33
        Comentario = 34
        DocPro = 35
        Articulos = 36
        AreasCompra = 37
        DocPro_Procedencia = 38
        Almacenes = 39
        DocPro_Partida = 40
        DocPro_DocOrigen = 41
        NumerosSerieEnLinea = 42
    End Enum


    ''' <summary>
    ''' Must stay equal to Props.evnevioID.
    ''' </summary>
    <PropID(1)>
    Public Property evnevioID As Integer
        Get
            ' Reading before any set throws the exception that NoInicializado builds, so callers
            ' must load or assign the value first.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the field as loaded. For example, setting 0 on a fresh row makes the getter return 0
            ' and raises no event, because _evnevioID is already 0.
            l_evnevioID = True
            If _evnevioID <> value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This value is what the query-side join compares with the header's identifier.
    ''' </summary>
    <PropID(2)>
    Public Property ID_Documento As Integer
        Get
            If l_ID_Documento Then
                Return _ID_Documento
            Else
                Throw NoInicializado("ID_Documento")
            End If
        End Get
        Set(value As Integer)
            l_ID_Documento = True
            If _ID_Documento <> value Then
                _ID_Documento = value
                OnPropertyChanged("ID_Documento")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Enum values are compared by their underlying number. Only a different number raises
    ''' TipoOrigen.
    ''' </summary>
    <PropID(3)>
    Public Property TipoOrigen As cEnums.eDocX_TipoOrigen
        Get
            If l_TipoOrigen Then
                Return _TipoOrigen
            Else
                Throw NoInicializado("TipoOrigen")
            End If
        End Get
        Set(value As cEnums.eDocX_TipoOrigen)
            l_TipoOrigen = True
            If _TipoOrigen <> value Then
                _TipoOrigen = value
                OnPropertyChanged("TipoOrigen")
            End If
        End Set
    End Property

    <PropID(4)>
    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then
                Return _ID_Origen
            Else
                Throw NoInicializado("ID_Origen")
            End If
        End Get
        Set(value As Integer)
            l_ID_Origen = True
            If _ID_Origen <> value Then
                _ID_Origen = value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property

    <PropID(5)>
    Public Property ID_AreaCompra As Integer
        Get
            If l_ID_AreaCompra Then
                Return _ID_AreaCompra
            Else
                Throw NoInicializado("ID_AreaCompra")
            End If
        End Get
        Set(value As Integer)
            l_ID_AreaCompra = True
            If _ID_AreaCompra <> value Then
                _ID_AreaCompra = value
                OnPropertyChanged("ID_AreaCompra")
            End If
        End Set
    End Property

    <PropID(6)>
    Public Property ID_Procedencia As Integer
        Get
            If l_ID_Procedencia Then
                Return _ID_Procedencia
            Else
                Throw NoInicializado("ID_Procedencia")
            End If
        End Get
        Set(value As Integer)
            l_ID_Procedencia = True
            If _ID_Procedencia <> value Then
                _ID_Procedencia = value
                OnPropertyChanged("ID_Procedencia")
            End If
        End Set
    End Property

    <PropID(7)>
    Public Property Concepto As String
        Get
            If l_Concepto Then
                Return _Concepto
            Else
                Throw NoInicializado("Concepto")
            End If
        End Get
        Set(value As String)
            l_Concepto = True
            ' Normalising Nothing to "" means the getter never returns Nothing once this property
            ' has been set.
            If value Is Nothing Then value = ""
            ' The first assignment goes to the Else branch and always raises an event, even for
            ' "". This also avoids calling Equals on a Nothing field.
            If _Concepto IsNot Nothing Then
                ' String.Equals compares ordinally, so changing only the case, for example "abc"
                ' to "ABC", counts as a change and raises the event.
                If Not _Concepto.Equals(value) Then
                    _Concepto = value
                    OnPropertyChanged("Concepto")
                End If
            Else
                _Concepto = value
                OnPropertyChanged("Concepto")
            End If
        End Set
    End Property

    <PropID(8)>
    Public Property Precio As Decimal
        Get
            If l_Precio Then
                Return _Precio
            Else
                Throw NoInicializado("Precio")
            End If
        End Get
        Set(value As Decimal)
            l_Precio = True
            ' Decimal equality compares numeric value, not scale. Assigning 1.00 when the field
            ' holds 1.0 raises no event, and the stored value keeps scale 1.
            If _Precio <> value Then
                _Precio = value
                OnPropertyChanged("Precio")
            End If
        End Set
    End Property

    <PropID(9)>
    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then
                Return _DtoLinea
            Else
                Throw NoInicializado("DtoLinea")
            End If
        End Get
        Set(value As Decimal)
            l_DtoLinea = True
            If _DtoLinea <> value Then
                _DtoLinea = value
                OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property

    <PropID(10)>
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then
                Return _DtoPPago
            Else
                Throw NoInicializado("DtoPPago")
            End If
        End Get
        Set(value As Decimal)
            l_DtoPPago = True
            If _DtoPPago <> value Then
                _DtoPPago = value
                OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property

    <PropID(11)>
    Public Property DtoGlobal As Decimal
        Get
            If l_DtoGlobal Then
                Return _DtoGlobal
            Else
                Throw NoInicializado("DtoGlobal")
            End If
        End Get
        Set(value As Decimal)
            l_DtoGlobal = True
            If _DtoGlobal <> value Then
                _DtoGlobal = value
                OnPropertyChanged("DtoGlobal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dto4, Dto5 and Dto6 follow the same pattern as the other discounts, each with its own flag
    ''' and event name.
    ''' </summary>
    <PropID(12)>
    Public Property Dto4 As Decimal
        Get
            If l_Dto4 Then
                Return _Dto4
            Else
                Throw NoInicializado("Dto4")
            End If
        End Get
        Set(value As Decimal)
            l_Dto4 = True
            If _Dto4 <> value Then
                _Dto4 = value
                OnPropertyChanged("Dto4")
            End If
        End Set
    End Property

    <PropID(13)>
    Public Property Dto5 As Decimal
        Get
            If l_Dto5 Then
                Return _Dto5
            Else
                Throw NoInicializado("Dto5")
            End If
        End Get
        Set(value As Decimal)
            l_Dto5 = True
            If _Dto5 <> value Then
                _Dto5 = value
                OnPropertyChanged("Dto5")
            End If
        End Set
    End Property

    <PropID(14)>
    Public Property Dto6 As Decimal
        Get
            If l_Dto6 Then
                Return _Dto6
            Else
                Throw NoInicializado("Dto6")
            End If
        End Get
        Set(value As Decimal)
            l_Dto6 = True
            If _Dto6 <> value Then
                _Dto6 = value
                OnPropertyChanged("Dto6")
            End If
        End Set
    End Property

    <PropID(15)>
    Public Property IncrementoDto As Decimal
        Get
            If l_IncrementoDto Then
                Return _IncrementoDto
            Else
                Throw NoInicializado("IncrementoDto")
            End If
        End Get
        Set(value As Decimal)
            l_IncrementoDto = True
            If _IncrementoDto <> value Then
                _IncrementoDto = value
                OnPropertyChanged("IncrementoDto")
            End If
        End Set
    End Property

    <PropID(16)>
    Public Property DtoEuros As Decimal
        Get
            If l_DtoEuros Then
                Return _DtoEuros
            Else
                Throw NoInicializado("DtoEuros")
            End If
        End Get
        Set(value As Decimal)
            l_DtoEuros = True
            If _DtoEuros <> value Then
                _DtoEuros = value
                OnPropertyChanged("DtoEuros")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uds, UdsRegalo, UdsAuxiliares and UdsQuitadas are independent values. No setter here keeps
    ''' any one of them in step with another or with ImporteLinea.
    ''' </summary>
    <PropID(17)>
    Public Property Uds As Decimal
        Get
            If l_Uds Then
                Return _Uds
            Else
                Throw NoInicializado("Uds")
            End If
        End Get
        Set(value As Decimal)
            l_Uds = True
            If _Uds <> value Then
                _Uds = value
                OnPropertyChanged("Uds")
            End If
        End Set
    End Property

    <PropID(18)>
    Public Property UdsRegalo As Decimal
        Get
            If l_UdsRegalo Then
                Return _UdsRegalo
            Else
                Throw NoInicializado("UdsRegalo")
            End If
        End Get
        Set(value As Decimal)
            l_UdsRegalo = True
            If _UdsRegalo <> value Then
                _UdsRegalo = value
                OnPropertyChanged("UdsRegalo")
            End If
        End Set
    End Property

    <PropID(19)>
    Public Property UdsAuxiliares As Decimal
        Get
            If l_UdsAuxiliares Then
                Return _UdsAuxiliares
            Else
                Throw NoInicializado("UdsAuxiliares")
            End If
        End Get
        Set(value As Decimal)
            l_UdsAuxiliares = True
            If _UdsAuxiliares <> value Then
                _UdsAuxiliares = value
                OnPropertyChanged("UdsAuxiliares")
            End If
        End Set
    End Property

    <PropID(20)>
    Public Property UdsQuitadas As Decimal
        Get
            If l_UdsQuitadas Then
                Return _UdsQuitadas
            Else
                Throw NoInicializado("UdsQuitadas")
            End If
        End Get
        Set(value As Decimal)
            l_UdsQuitadas = True
            If _UdsQuitadas <> value Then
                _UdsQuitadas = value
                OnPropertyChanged("UdsQuitadas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ImporteLinea is stored as given. Nothing in this row computes it from price, units or
    ''' discounts.
    ''' </summary>
    <PropID(21)>
    Public Property ImporteLinea As Decimal
        Get
            If l_ImporteLinea Then
                Return _ImporteLinea
            Else
                Throw NoInicializado("ImporteLinea")
            End If
        End Get
        Set(value As Decimal)
            l_ImporteLinea = True
            If _ImporteLinea <> value Then
                _ImporteLinea = value
                OnPropertyChanged("ImporteLinea")
            End If
        End Set
    End Property

    <PropID(22)>
    Public Property TipoAlbaran As cEnums.eDocPro_TipoAlbaran
        Get
            If l_TipoAlbaran Then
                Return _TipoAlbaran
            Else
                Throw NoInicializado("TipoAlbaran")
            End If
        End Get
        Set(value As cEnums.eDocPro_TipoAlbaran)
            l_TipoAlbaran = True
            If _TipoAlbaran <> value Then
                _TipoAlbaran = value
                OnPropertyChanged("TipoAlbaran")
            End If
        End Set
    End Property

    <PropID(23)>
    Public Property FechaValidez As Date
        Get
            If l_FechaValidez Then
                Return _FechaValidez
            Else
                Throw NoInicializado("FechaValidez")
            End If
        End Get
        Set(value As Date)
            l_FechaValidez = True
            ' Date values compare by ticks, so two values on the same day that differ only in time
            ' still count as a change and raise the event.
            If _FechaValidez <> value Then
                _FechaValidez = value
                OnPropertyChanged("FechaValidez")
            End If
        End Set
    End Property

    <PropID(24)>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then
                Return _ID_Almacen
            Else
                Throw NoInicializado("ID_Almacen")
            End If
        End Get
        Set(value As Integer)
            l_ID_Almacen = True
            If _ID_Almacen <> value Then
                _ID_Almacen = value
                OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property

    <PropID(25)>
    Public Property Lote As String
        Get
            If l_Lote Then
                Return _Lote
            Else
                Throw NoInicializado("Lote")
            End If
        End Get
        Set(value As String)
            l_Lote = True
            ' Lote uses the same Nothing-to-empty normalisation and first-set event as Concepto.
            If value Is Nothing Then value = ""
            If _Lote IsNot Nothing Then
                If Not _Lote.Equals(value) Then
                    _Lote = value
                    OnPropertyChanged("Lote")
                End If
            Else
                _Lote = value
                OnPropertyChanged("Lote")
            End If
        End Set
    End Property

    <PropID(26)>
    Public Property Caducidad As Date
        Get
            If l_Caducidad Then
                Return _Caducidad
            Else
                Throw NoInicializado("Caducidad")
            End If
        End Get
        Set(value As Date)
            l_Caducidad = True
            If _Caducidad <> value Then
                _Caducidad = value
                OnPropertyChanged("Caducidad")
            End If
        End Set
    End Property

    <PropID(27)>
    Public Property TipoPartida As cEnums.eArtStocks_TipoOrigen
        Get
            If l_TipoPartida Then
                Return _TipoPartida
            Else
                Throw NoInicializado("TipoPartida")
            End If
        End Get
        Set(value As cEnums.eArtStocks_TipoOrigen)
            l_TipoPartida = True
            If _TipoPartida <> value Then
                _TipoPartida = value
                OnPropertyChanged("TipoPartida")
            End If
        End Set
    End Property

    <PropID(28)>
    Public Property ID_Partida As Integer
        Get
            If l_ID_Partida Then
                Return _ID_Partida
            Else
                Throw NoInicializado("ID_Partida")
            End If
        End Get
        Set(value As Integer)
            l_ID_Partida = True
            If _ID_Partida <> value Then
                _ID_Partida = value
                OnPropertyChanged("ID_Partida")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PorcentajeIVA and PorcentajeRE are plain stored Decimals. No range check here limits them to
    ''' 0 to 100.
    ''' </summary>
    <PropID(29)>
    Public Property PorcentajeIVA As Decimal
        Get
            If l_PorcentajeIVA Then
                Return _PorcentajeIVA
            Else
                Throw NoInicializado("PorcentajeIVA")
            End If
        End Get
        Set(value As Decimal)
            l_PorcentajeIVA = True
            If _PorcentajeIVA <> value Then
                _PorcentajeIVA = value
                OnPropertyChanged("PorcentajeIVA")
            End If
        End Set
    End Property

    <PropID(30)>
    Public Property PorcentajeRE As Decimal
        Get
            If l_PorcentajeRE Then
                Return _PorcentajeRE
            Else
                Throw NoInicializado("PorcentajeRE")
            End If
        End Get
        Set(value As Decimal)
            l_PorcentajeRE = True
            If _PorcentajeRE <> value Then
                _PorcentajeRE = value
                OnPropertyChanged("PorcentajeRE")
            End If
        End Set
    End Property

    <PropID(31)>
    Public Property ID_DocOrigen As Integer
        Get
            If l_ID_DocOrigen Then
                Return _ID_DocOrigen
            Else
                Throw NoInicializado("ID_DocOrigen")
            End If
        End Get
        Set(value As Integer)
            l_ID_DocOrigen = True
            If _ID_DocOrigen <> value Then
                _ID_DocOrigen = value
                OnPropertyChanged("ID_DocOrigen")
            End If
        End Set
    End Property

    <PropID(32)>
    Public Property Costeanterior As Decimal
        Get
            If l_Costeanterior Then
                Return _Costeanterior
            Else
                Throw NoInicializado("Costeanterior")
            End If
        End Get
        Set(value As Decimal)
            l_Costeanterior = True
            If _Costeanterior <> value Then
                _Costeanterior = value
                OnPropertyChanged("Costeanterior")
            End If
        End Set
    End Property

    <PropID(33)>
    Public Property FechaCosteAnterior As Date
        Get
            If l_FechaCosteAnterior Then
                Return _FechaCosteAnterior
            Else
                Throw NoInicializado("FechaCosteAnterior")
            End If
        End Get
        Set(value As Date)
            l_FechaCosteAnterior = True
            If _FechaCosteAnterior <> value Then
                _FechaCosteAnterior = value
                OnPropertyChanged("FechaCosteAnterior")
            End If
        End Set
    End Property

    <PropID(34)>
    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(value As String)
            l_Comentario = True
            ' Comentario follows the same normalisation as Concepto, so CStr(Nothing) from
            ' SetValue ends up stored as "".
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Unlike the scalar values, this link has no loaded flag. Reading it before it is set returns
    ''' Nothing instead of throwing.
    ''' </summary>
    Protected _DocPro As DocPro_NET_Row
    <PropID(35)>
    Public Property DocPro As DocPro_NET_Row
        Get
            Return _DocPro
        End Get
        Set(value As DocPro_NET_Row)
            ' ChangeHandlers gets the old reference before the field is overwritten. It must run
            ' first, because once the assignment below runs the previous row can no longer be
            ' reached.
            ChangeHandlers(_DocPro, value)
            _DocPro = value
            ' There is no equality check here, so assigning the same row again still raises
            ' DocPro.
            OnPropertyChanged("DocPro")
        End Set
    End Property


    ''' <summary>
    ''' Assignments go through the public setters, so values set here mark the loaded flag and raise
    ''' change events just like direct assignments. lSet tells the caller whether the ID was
    ''' recognised.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.evnevioID
                ' CInt rounds fractional values to the nearest even integer, so 2.5 becomes 2 and
                ' 3.5 becomes 4. A DBNull value makes the conversion throw before the setter runs.
                evnevioID = CInt(xValue)
            Case Props.ID_Documento
                ID_Documento = CInt(xValue)
            Case Props.TipoOrigen
                ' Any integer converts to the enum through CType, even one that matches no named
                ' member. No check here rejects such values.
                TipoOrigen = CType(CInt(xValue), cEnums.eDocX_TipoOrigen)
            Case Props.ID_Origen
                ID_Origen = CInt(xValue)
            Case Props.ID_AreaCompra
                ID_AreaCompra = CInt(xValue)
            Case Props.ID_Procedencia
                ID_Procedencia = CInt(xValue)
            Case Props.Concepto
                ' CStr turns Nothing into Nothing, and the Concepto setter then stores "". A
                ' DBNull value, by contrast, makes CStr throw.
                Concepto = CStr(xValue)
            Case Props.Precio
                ' CDec on a string parses it with the current culture, so the decimal separator
                ' the input expects depends on that culture.
                Precio = CDec(xValue)
            Case Props.DtoLinea
                DtoLinea = CDec(xValue)
            Case Props.DtoPPago
                DtoPPago = CDec(xValue)
            Case Props.DtoGlobal
                DtoGlobal = CDec(xValue)
            Case Props.Dto4
                Dto4 = CDec(xValue)
            Case Props.Dto5
                Dto5 = CDec(xValue)
            Case Props.Dto6
                Dto6 = CDec(xValue)
            Case Props.IncrementoDto
                IncrementoDto = CDec(xValue)
            Case Props.DtoEuros
                DtoEuros = CDec(xValue)
            Case Props.Uds
                Uds = CDec(xValue)
            Case Props.UdsRegalo
                UdsRegalo = CDec(xValue)
            Case Props.UdsAuxiliares
                UdsAuxiliares = CDec(xValue)
            Case Props.UdsQuitadas
                UdsQuitadas = CDec(xValue)
            Case Props.ImporteLinea
                ImporteLinea = CDec(xValue)
            Case Props.TipoAlbaran
                TipoAlbaran = CType(CInt(xValue), cEnums.eDocPro_TipoAlbaran)
            Case Props.FechaValidez
                ' CDate parses string input with the current culture's date format. A value that
                ' parses in one culture can fail or give a different date in another.
                FechaValidez = CDate(xValue)
            Case Props.ID_Almacen
                ID_Almacen = CInt(xValue)
            Case Props.Lote
                Lote = CStr(xValue)
            Case Props.Caducidad
                Caducidad = CDate(xValue)
            Case Props.TipoPartida
                TipoPartida = CType(CInt(xValue), cEnums.eArtStocks_TipoOrigen)
            Case Props.ID_Partida
                ID_Partida = CInt(xValue)
            Case Props.PorcentajeIVA
                PorcentajeIVA = CDec(xValue)
            Case Props.PorcentajeRE
                PorcentajeRE = CDec(xValue)
            Case Props.ID_DocOrigen
                ID_DocOrigen = CInt(xValue)
            Case Props.Costeanterior
                Costeanterior = CDec(xValue)
            Case Props.FechaCosteAnterior
                FechaCosteAnterior = CDate(xValue)
            Case Props.Comentario
                Comentario = CStr(xValue)
            Case Props.DocPro
                ' CType accepts Nothing, which clears the link through the DocPro setter. Any
                ' object that is not a DocPro_NET_Row makes the cast throw.
                DocPro = CType(xValue, DocPro_NET_Row)
            ' Unknown IDs, including 36 to 42, leave every value untouched. Exit Sub skips the
            ' lSet = True below, so the caller sees False.
            Case Else
                lSet = False
                Exit Sub
        End Select
        ' Reached only after a matching Case has run its setter without throwing. A conversion
        ' failure leaves lSet as the caller passed it in.
        lSet = True
    End Sub
End Class
