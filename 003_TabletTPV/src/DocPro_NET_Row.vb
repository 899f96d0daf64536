' Defines a data row that keeps each value in a protected backing field paired with a Boolean
' loaded flag, so reading a value that was never assigned throws instead of returning a default.
' Every value setter marks its flag, stores the value only when it differs, and then calls
' OnPropertyChanged with the property's name. String setters first turn Nothing into an empty
' string. Callers that work by number go through SetValue, which maps an integer id to the
' matching setter; those ids agree with the PropID attributes and the Props enum, so the three
' must change together. Two child lists are created on first read and take the row's
' ControlarCambios value at that moment, while one related row is held in Proveedores without any
' loaded flag.
Imports EvnevioDatos

''' <summary>
''' Each value property follows one pattern: the getter tests its l_ flag and otherwise throws the
''' object that NoInicializado builds from the property name, and the setter sets the flag before
''' comparing. A new row therefore starts with every value unreadable and becomes readable one field
''' at a time as values are assigned, either directly or through SetValue.
''' </summary>
Public Class DocPro_NET_Row
    Inherits cRowBase
#Region " Variables "
    ''' <summary>
    ''' Backing value and loaded flag for evnevioID. The flag, not the value, decides whether the
    ''' getter returns or throws, so 0 is a valid loaded value.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' Numbers 1 to 68 name the value properties below and match both their PropID attributes and
    ''' the Case labels in SetValue. Numbers 69 to 91 name related rows and lists. Of those higher
    ''' numbers, SetValue handles only 77, so passing any other id from 69 to 91 returns lSet =
    ''' False and stores nothing.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        FechaAlta = 2
        FechaModificacion = 3
        Fecha = 4
        FechaOrigen = 5
        FechaValidez = 6
        Tipo = 7
        TipoAlbaran = 8
        Estado = 9
        ID_Serie = 10
        ID_GrupoSeries = 11
        Numero = 12
        NumeroOrigen = 13
        ID_Puesto = 14
        ID_Usuario = 15
        ID_AreaCompra = 16
        ID_Delegacion = 17
        ID_Facturado = 18
        ID_FacturaRectificada = 19
        ID_Proveedor = 20
        ID_Distribuidor = 21
        ID_Visita = 22
        ID_Atencion = 23
        ID_Transportista = 24
        ID_Autorizacion = 25
        ID_Recepcion = 26
        ID_Almacen = 27
        ID_ComoPago = 28
        ID_CuandoPago = 29
        Peso = 30
        Bultos = 31
        DtoGlobal = 32
        DtoPPago = 33
        Dto4 = 34
        Dto5 = 35
        Dto6 = 36
        IncrementoDto = 37
        TipoPortes = 38
        Suplidos = 39
        Importacion = 40
        Aranceles = 41
        ConceptoSuplidos = 42
        Retencion = 43
        ID_Retencion = 44
        RegFiscal = 45
        BaseImponible = 46
        TotalImporte = 47
        IVANoDeducible = 48
        Aux1 = 49
        Aux2 = 50
        Aux3 = 51
        Aux4 = 52
        Aux5 = 53
        Aux6 = 54
        ID_InversionSP = 55
        ''' <summary>
        ''' From here on the names refer to related data rather than stored scalar values; of this
        ''' group only Proveedores (77) appears as a PropID attribute in this class.
        ''' </summary>
        ID_Devolucion = 56
        ID_Asiento = 57
        IncotermCode = 58
        IncotermInfo = 59
        NotaImprimible = 60
        CausaFacturaRectificativa = 61
        Comentario = 62
        RegFiscalCadena = 63
        TipoCadena = 64
        TipoCadenaAbreviada = 65
        TipoAlbaranCadena = 66
        TipoAlbaranCadenaAbreviado = 67
        TipoPortesCadena = 68
        Series = 69
        GruposSeries = 70
        Puestos = 71
        Usuarios = 72
        AreasCompra = 73
        Delegaciones = 74
        DocPro_Facturado = 75
        DocPro_FacturaRectificada = 76
        Proveedores = 77
        ''' <summary>
        ''' Adding a member here does not make it settable by number on its own, because SetValue
        ''' dispatches only the numbers listed in its Select Case.
        ''' </summary>
        Proveedores_Distribuidor = 78
        Nombres_Visita = 79
        Nombres_Atencion = 80
        Transportistas = 81
        Personal_Autorizacion = 82
        Personal_Recepcion = 83
        Almacenes = 84
        MetodosPago = 85
        PlazosPago = 86
        Retenciones = 87
        DocCli_InversionSP = 88
        DocPro_Devolucion = 89
        Asientos = 90
        CamposAuxiliares = 91
    End Enum
    ''' <summary>
    ''' This attribute number must equal Props.evnevioID and the Case 1 label in SetValue; dispatch
    ''' by id depends on all three staying the same.
    ''' </summary>
    <cRowBase.PropID(1)>
    Public Property evnevioID As Integer
        Get
            ' The read never falls back to a default: until a setter call or SetValue(1, ...) has
            ' run, every read throws, so callers have to assign or load a value before reading it.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' The loaded flag is set before the comparison, so an assignment that leaves the value
            ' unchanged still makes the field readable. For example, on a fresh row evnevioID = 0
            ' sets the flag and raises no PropertyChanged, because the backing field is already 0.
            ' After that the getter returns 0 instead of throwing.
            l_evnevioID = True
            If Me._evnevioID <> value Then
                _evnevioID = value
                ' The event is raised only after the backing field holds the new value, so a
                ' handler that reads evnevioID back gets the new number, not the old one.
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Date is a value type, so before any assignment the field already holds Date.MinValue; only
    ''' l_FechaAlta stops the getter from returning that as if it were a real date.
    ''' </summary>
    Protected _FechaAlta As Date
    ''' <summary>
    ''' Nothing in this class sets an l_ flag back to False, so once a value has been assigned it
    ''' stays readable for the life of the row.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    <cRowBase.PropID(2)>
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            ' The flag is set even when the new date equals the current one, so assigning
            ' Date.MinValue to a fresh row makes FechaAlta readable without raising
            ' PropertyChanged.
            l_FechaAlta = True
            ' Date inequality compares ticks only, so two values with the same ticks but a
            ' different Kind count as equal; the stored value and its Kind are then left
            ' unchanged.
            If _FechaAlta <> value Then
                _FechaAlta = value
                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set

    End Property
    Protected _FechaModificacion As Date
    Protected l_FechaModificacion As Boolean
    <cRowBase.PropID(3)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                ' The event fires once per real change; assigning the same FechaModificacion twice
                ' in a row raises nothing the second time.
                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Fecha has no link to FechaAlta or FechaModificacion in this class; each date has its own
    ''' field and flag, and setting one never touches the others.
    ''' </summary>
    Protected _Fecha As Date
    Protected l_Fecha As Boolean
    <cRowBase.PropID(4)>
    Public Property Fecha As Date
        Get
            If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
        End Get
        Set(ByVal value As Date)
            l_Fecha = True
            If _Fecha <> value Then
                _Fecha = value
                Me.OnPropertyChanged("Fecha")
            End If
        End Set

    End Property
    Protected _FechaOrigen As Date
    Protected l_FechaOrigen As Boolean
    <cRowBase.PropID(5)>
    Public Property FechaOrigen As Date
        Get
            If l_FechaOrigen Then Return _FechaOrigen Else Throw NoInicializado("FechaOrigen")
        End Get
        Set(ByVal value As Date)
            l_FechaOrigen = True
            If _FechaOrigen <> value Then
                _FechaOrigen = value
                Me.OnPropertyChanged("FechaOrigen")
            End If
        End Set

    End Property
    ''' <summary>
    ''' No range or ordering check is made against Fecha or FechaOrigen, so any Date, including one
    ''' earlier than Fecha, is stored as given.
    ''' </summary>
    Protected _FechaValidez As Date
    Protected l_FechaValidez As Boolean
    <cRowBase.PropID(6)>
    Public Property FechaValidez As Date
        Get
            If l_FechaValidez Then Return _FechaValidez Else Throw NoInicializado("FechaValidez")
        End Get
        Set(ByVal value As Date)
            l_FechaValidez = True
            If _FechaValidez <> value Then
                _FechaValidez = value
                Me.OnPropertyChanged("FechaValidez")
            End If
        End Set

    End Property
    ''' <summary>
    ''' The unset field holds the enum's zero value whether or not cEnums.eDocPro_Tipo names that
    ''' value; only l_Tipo records whether a real value was assigned.
    ''' </summary>
    Protected _Tipo As cEnums.eDocPro_Tipo
    Protected l_Tipo As Boolean
    <cRowBase.PropID(7)>
    Public Property Tipo As cEnums.eDocPro_Tipo
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(ByVal value As cEnums.eDocPro_Tipo)
            l_Tipo = True
            ' Enum values are compared by their underlying number, and the setter does not check
            ' that value is a defined member, so an out-of-range number that converts is stored
            ' and notified like any other.
            If _Tipo <> value Then
                _Tipo = value
                Me.OnPropertyChanged("Tipo")
            End If
        End Set

    End Property
    Protected _TipoAlbaran As cEnums.eDocPro_TipoAlbaran
    Protected l_TipoAlbaran As Boolean
    <cRowBase.PropID(8)>
    Public Property TipoAlbaran As cEnums.eDocPro_TipoAlbaran
        Get
            If l_TipoAlbaran Then Return _TipoAlbaran Else Throw NoInicializado("TipoAlbaran")
        End Get
        Set(ByVal value As cEnums.eDocPro_TipoAlbaran)
            l_TipoAlbaran = True
            ' TipoAlbaran is independent of Tipo: this setter neither reads nor adjusts Tipo, so
            ' any combination of the two can be stored.
            If _TipoAlbaran <> value Then
                _TipoAlbaran = value
                Me.OnPropertyChanged("TipoAlbaran")
            End If
        End Set

    End Property
    Protected _Estado As cEnums.eDocPro_Estado
    Protected l_Estado As Boolean
    <cRowBase.PropID(9)>
    Public Property Estado As cEnums.eDocPro_Estado
        Get
            If l_Estado Then Return _Estado Else Throw NoInicializado("Estado")
        End Get
        Set(ByVal value As cEnums.eDocPro_Estado)
            l_Estado = True
            ' Changing Estado only records the new number and raises the event; no other field in
            ' this row changes with it.
            If _Estado <> value Then
                _Estado = value
                Me.OnPropertyChanged("Estado")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Integer ids start at 0 like evnevioID. Once the flag is set, 0 is returned like any other
    ''' id, so only l_ID_Serie can tell an unassigned field from one assigned 0.
    ''' </summary>
    Protected _ID_Serie As Integer
    Protected l_ID_Serie As Boolean
    <cRowBase.PropID(10)>
    Public Property ID_Serie As Integer
        Get
            If l_ID_Serie Then Return _ID_Serie Else Throw NoInicializado("ID_Serie")
        End Get
        Set(ByVal value As Integer)
            l_ID_Serie = True
            If _ID_Serie <> value Then
                _ID_Serie = value
                Me.OnPropertyChanged("ID_Serie")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_GrupoSeries is stored separately from ID_Serie; assigning one neither checks nor updates
    ''' the other.
    ''' </summary>
    Protected _ID_GrupoSeries As Integer
    Protected l_ID_GrupoSeries As Boolean
    <cRowBase.PropID(11)>
    Public Property ID_GrupoSeries As Integer
        Get
            If l_ID_GrupoSeries Then Return _ID_GrupoSeries Else Throw NoInicializado("ID_GrupoSeries")
        End Get
        Set(ByVal value As Integer)
            l_ID_GrupoSeries = True
            If _ID_GrupoSeries <> value Then
                _ID_GrupoSeries = value
                Me.OnPropertyChanged("ID_GrupoSeries")
            End If
        End Set

    End Property
    Protected _Numero As Integer
    Protected l_Numero As Boolean
    <cRowBase.PropID(12)>
    Public Property Numero As Integer
        Get
            If l_Numero Then Return _Numero Else Throw NoInicializado("Numero")
        End Get
        Set(ByVal value As Integer)
            ' Example: on a fresh row, Numero = 5 sets l_Numero, stores 5 and raises
            ' PropertyChanged("Numero"); assigning 5 again leaves everything as it is and raises
            ' nothing.
            l_Numero = True
            If _Numero <> value Then
                _Numero = value
                Me.OnPropertyChanged("Numero")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Unlike the numeric fields, this string field starts as Nothing, which matters for the
    ''' first-assignment branch in the setter below.
    ''' </summary>
    Protected _NumeroOrigen As String
    Protected l_NumeroOrigen As Boolean
    <cRowBase.PropID(13)>
    Public Property NumeroOrigen As String
        Get
            If l_NumeroOrigen Then Return _NumeroOrigen Else Throw NoInicializado("NumeroOrigen")
        End Get
        Set(ByVal value As String)
            l_NumeroOrigen = True
            ' Nothing is replaced by an empty string before any comparison, so once the flag is
            ' set the getter never returns Nothing, and assigning Nothing to a field that already
            ' holds an empty string raises no event.
            If value Is Nothing Then value = ""
            ' The IsNot Nothing test guards the Equals call. On the first assignment the field is
            ' still Nothing, so the Else branch stores the value and raises PropertyChanged even
            ' when that value is an empty string.
            If _NumeroOrigen IsNot Nothing Then
                ' String.Equals with a single string argument compares ordinally and is
                ' case-sensitive, so changing "a1" to "A1" counts as a change and raises the
                ' event.
                If Not _NumeroOrigen.Equals(value) Then
                    _NumeroOrigen = value
                    Me.OnPropertyChanged("NumeroOrigen")
                End If
            Else
                _NumeroOrigen = value
                Me.OnPropertyChanged("NumeroOrigen")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_Puesto and ID_Usuario are plain numbers with no lookup or validation in this class; any
    ''' Integer, including negatives and 0, is stored as given.
    ''' </summary>
    Protected _ID_Puesto As Integer
    Protected l_ID_Puesto As Boolean
    <cRowBase.PropID(14)>
    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
        End Get
        Set(ByVal value As Integer)
            l_ID_Puesto = True
            If _ID_Puesto <> value Then
                _ID_Puesto = value
                Me.OnPropertyChanged("ID_Puesto")
            End If
        End Set

    End Property
    Protected _ID_Usuario As Integer
    Protected l_ID_Usuario As Boolean
    <cRowBase.PropID(15)>
    Public Property ID_Usuario As Integer
        Get
            If l_ID_Usuario Then Return _ID_Usuario Else Throw NoInicializado("ID_Usuario")
        End Get
        Set(ByVal value As Integer)
            l_ID_Usuario = True
            If _ID_Usuario <> value Then
                _ID_Usuario = value
                Me.OnPropertyChanged("ID_Usuario")
            End If
        End Set

    End Property
    Protected _ID_AreaCompra As Integer
    Protected l_ID_AreaCompra As Boolean
    <cRowBase.PropID(16)>
    Public Property ID_AreaCompra As Integer
        Get
            If l_ID_AreaCompra Then Return _ID_AreaCompra Else Throw NoInicializado("ID_AreaCompra")
        End Get
        Set(ByVal value As Integer)
            l_ID_AreaCompra = True
            If _ID_AreaCompra <> value Then
                _ID_AreaCompra = value
                Me.OnPropertyChanged("ID_AreaCompra")
            End If
        End Set

    End Property
    Protected _ID_Delegacion As Integer
    Protected l_ID_Delegacion As Boolean
    <cRowBase.PropID(17)>
    Public Property ID_Delegacion As Integer
        Get
            If l_ID_Delegacion Then Return _ID_Delegacion Else Throw NoInicializado("ID_Delegacion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion <> value Then
                _ID_Delegacion = value
                Me.OnPropertyChanged("ID_Delegacion")
            End If
        End Set

    End Property
    Protected _ID_Facturado As Integer
    Protected l_ID_Facturado As Boolean
    <cRowBase.PropID(18)>
    Public Property ID_Facturado As Integer
        Get
            If l_ID_Facturado Then Return _ID_Facturado Else Throw NoInicializado("ID_Facturado")
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so even assigning 0 to a fresh row makes
            ' ID_Facturado readable, as with every other Integer field here.
            l_ID_Facturado = True
            If _ID_Facturado <> value Then
                _ID_Facturado = value
                Me.OnPropertyChanged("ID_Facturado")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_FacturaRectificada and CausaFacturaRectificativa have separate flags, so setting the id
    ''' leaves the cause unreadable until it is assigned too.
    ''' </summary>
    Protected _ID_FacturaRectificada As Integer
    Protected l_ID_FacturaRectificada As Boolean
    <cRowBase.PropID(19)>
    Public Property ID_FacturaRectificada As Integer
        Get
            If l_ID_FacturaRectificada Then Return _ID_FacturaRectificada Else Throw NoInicializado("ID_FacturaRectificada")
        End Get
        Set(ByVal value As Integer)
            l_ID_FacturaRectificada = True
            If _ID_FacturaRectificada <> value Then
                _ID_FacturaRectificada = value
                Me.OnPropertyChanged("ID_FacturaRectificada")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_Proveedor is a plain Integer and is not kept in step with the Proveedores row property;
    ''' assigning either one leaves the other as it was.
    ''' </summary>
    Protected _ID_Proveedor As Integer
    Protected l_ID_Proveedor As Boolean
    <cRowBase.PropID(20)>
    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("ID_Proveedor")
        End Get
        Set(ByVal value As Integer)
            l_ID_Proveedor = True
            If _ID_Proveedor <> value Then
                _ID_Proveedor = value
                Me.OnPropertyChanged("ID_Proveedor")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_Distribuidor is independent of ID_Proveedor; both may hold the same number or different
    ''' ones, and neither setter looks at the other.
    ''' </summary>
    Protected _ID_Distribuidor As Integer
    Protected l_ID_Distribuidor As Boolean
    <cRowBase.PropID(21)>
    Public Property ID_Distribuidor As Integer
        Get
            If l_ID_Distribuidor Then Return _ID_Distribuidor Else Throw NoInicializado("ID_Distribuidor")
        End Get
        Set(ByVal value As Integer)
            l_ID_Distribuidor = True
            If _ID_Distribuidor <> value Then
                _ID_Distribuidor = value
                Me.OnPropertyChanged("ID_Distribuidor")
            End If
        End Set

    End Property
    Protected _ID_Visita As Integer
    Protected l_ID_Visita As Boolean
    <cRowBase.PropID(22)>
    Public Property ID_Visita As Integer
        Get
            If l_ID_Visita Then Return _ID_Visita Else Throw NoInicializado("ID_Visita")
        End Get
        Set(ByVal value As Integer)
            l_ID_Visita = True
            If _ID_Visita <> value Then
                _ID_Visita = value
                Me.OnPropertyChanged("ID_Visita")
            End If
        End Set

    End Property
    Protected _ID_Atencion As Integer
    Protected l_ID_Atencion As Boolean
    <cRowBase.PropID(23)>
    Public Property ID_Atencion As Integer
        Get
            If l_ID_Atencion Then Return _ID_Atencion Else Throw NoInicializado("ID_Atencion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Atencion = True
            If _ID_Atencion <> value Then
                _ID_Atencion = value
                Me.OnPropertyChanged("ID_Atencion")
            End If
        End Set

    End Property
    Protected _ID_Transportista As Integer
    Protected l_ID_Transportista As Boolean
    <cRowBase.PropID(24)>
    Public Property ID_Transportista As Integer
        Get
            If l_ID_Transportista Then Return _ID_Transportista Else Throw NoInicializado("ID_Transportista")
        End Get
        Set(ByVal value As Integer)
            l_ID_Transportista = True
            If _ID_Transportista <> value Then
                _ID_Transportista = value
                Me.OnPropertyChanged("ID_Transportista")
            End If
        End Set

    End Property
    Protected _ID_Autorizacion As Integer
    Protected l_ID_Autorizacion As Boolean
    <cRowBase.PropID(25)>
    Public Property ID_Autorizacion As Integer
        Get
            If l_ID_Autorizacion Then Return _ID_Autorizacion Else Throw NoInicializado("ID_Autorizacion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Autorizacion = True
            If _ID_Autorizacion <> value Then
                _ID_Autorizacion = value
                Me.OnPropertyChanged("ID_Autorizacion")
            End If
        End Set

    End Property
    Protected _ID_Recepcion As Integer
    Protected l_ID_Recepcion As Boolean
    <cRowBase.PropID(26)>
    Public Property ID_Recepcion As Integer
        Get
            If l_ID_Recepcion Then Return _ID_Recepcion Else Throw NoInicializado("ID_Recepcion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Recepcion = True
            If _ID_Recepcion <> value Then
                _ID_Recepcion = value
                Me.OnPropertyChanged("ID_Recepcion")
            End If
        End Set

    End Property
    Protected _ID_Almacen As Integer
    Protected l_ID_Almacen As Boolean
    <cRowBase.PropID(27)>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen Else Throw NoInicializado("ID_Almacen")
        End Get
        Set(ByVal value As Integer)
            l_ID_Almacen = True
            If _ID_Almacen <> value Then
                _ID_Almacen = value
                Me.OnPropertyChanged("ID_Almacen")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_ComoPago and ID_CuandoPago are separate fields; changing one raises PropertyChanged only
    ''' under its own name.
    ''' </summary>
    Protected _ID_ComoPago As Integer
    Protected l_ID_ComoPago As Boolean
    <cRowBase.PropID(28)>
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then Return _ID_ComoPago Else Throw NoInicializado("ID_ComoPago")
        End Get
        Set(ByVal value As Integer)
            l_ID_ComoPago = True
            If _ID_ComoPago <> value Then
                _ID_ComoPago = value
                Me.OnPropertyChanged("ID_ComoPago")
            End If
        End Set

    End Property
    Protected _ID_CuandoPago As Integer
    Protected l_ID_CuandoPago As Boolean
    <cRowBase.PropID(29)>
    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then Return _ID_CuandoPago Else Throw NoInicializado("ID_CuandoPago")
        End Get
        Set(ByVal value As Integer)
            l_ID_CuandoPago = True
            If _ID_CuandoPago <> value Then
                _ID_CuandoPago = value
                Me.OnPropertyChanged("ID_CuandoPago")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Peso is a Decimal, so assigned values keep their exact scale unless an equal value is
    ''' assigned, as the comparison below shows.
    ''' </summary>
    Protected _Peso As Decimal
    Protected l_Peso As Boolean
    <cRowBase.PropID(30)>
    Public Property Peso As Decimal
        Get
            If l_Peso Then Return _Peso Else Throw NoInicializado("Peso")
        End Get
        Set(ByVal value As Decimal)
            l_Peso = True
            ' Decimal equality ignores trailing zeros. If _Peso holds 1.0 and 1.00 is assigned,
            ' the values compare equal, no event is raised, and the stored value keeps its single
            ' decimal place.
            If _Peso <> value Then
                _Peso = value
                Me.OnPropertyChanged("Peso")
            End If
        End Set

    End Property
    Protected _Bultos As Integer
    Protected l_Bultos As Boolean
    <cRowBase.PropID(31)>
    Public Property Bultos As Integer
        Get
            If l_Bultos Then Return _Bultos Else Throw NoInicializado("Bultos")
        End Get
        Set(ByVal value As Integer)
            ' Any Integer is accepted, negative included; no count limit is enforced in this
            ' setter.
            l_Bultos = True
            If _Bultos <> value Then
                _Bultos = value
                Me.OnPropertyChanged("Bultos")
            End If
        End Set

    End Property
    ''' <summary>
    ''' DtoGlobal, DtoPPago, Dto4, Dto5, Dto6 and IncrementoDto are independent fields. None of
    ''' these setters bounds the value or combines it with the others.
    ''' </summary>
    Protected _DtoGlobal As Decimal
    Protected l_DtoGlobal As Boolean
    <cRowBase.PropID(32)>
    Public Property DtoGlobal As Decimal
        Get
            If l_DtoGlobal Then Return _DtoGlobal Else Throw NoInicializado("DtoGlobal")
        End Get
        Set(ByVal value As Decimal)
            l_DtoGlobal = True
            If _DtoGlobal <> value Then
                _DtoGlobal = value
                Me.OnPropertyChanged("DtoGlobal")
            End If
        End Set

    End Property
    Protected _DtoPPago As Decimal
    Protected l_DtoPPago As Boolean
    <cRowBase.PropID(33)>
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then Return _DtoPPago Else Throw NoInicializado("DtoPPago")
        End Get
        Set(ByVal value As Decimal)
            l_DtoPPago = True
            If _DtoPPago <> value Then
                _DtoPPago = value
                Me.OnPropertyChanged("DtoPPago")
            End If
        End Set

    End Property
    Protected _Dto4 As Decimal
    Protected l_Dto4 As Boolean
    <cRowBase.PropID(34)>
    Public Property Dto4 As Decimal
        Get
            If l_Dto4 Then Return _Dto4 Else Throw NoInicializado("Dto4")
        End Get
        Set(ByVal value As Decimal)
            l_Dto4 = True
            If _Dto4 <> value Then
                _Dto4 = value
                Me.OnPropertyChanged("Dto4")
            End If
        End Set

    End Property
    Protected _Dto5 As Decimal
    Protected l_Dto5 As Boolean
    <cRowBase.PropID(35)>
    Public Property Dto5 As Decimal
        Get
            If l_Dto5 Then Return _Dto5 Else Throw NoInicializado("Dto5")
        End Get
        Set(ByVal value As Decimal)
            l_Dto5 = True
            If _Dto5 <> value Then
                _Dto5 = value
                Me.OnPropertyChanged("Dto5")
            End If
        End Set

    End Property
    Protected _Dto6 As Decimal
    Protected l_Dto6 As Boolean
    <cRowBase.PropID(36)>
    Public Property Dto6 As Decimal
        Get
            If l_Dto6 Then Return _Dto6 Else Throw NoInicializado("Dto6")
        End Get
        Set(ByVal value As Decimal)
            l_Dto6 = True
            If _Dto6 <> value Then
                _Dto6 = value
                Me.OnPropertyChanged("Dto6")
            End If
        End Set

    End Property
    Protected _IncrementoDto As Decimal
    Protected l_IncrementoDto As Boolean
    <cRowBase.PropID(37)>
    Public Property IncrementoDto As Decimal
        Get
            If l_IncrementoDto Then Return _IncrementoDto Else Throw NoInicializado("IncrementoDto")
        End Get
        Set(ByVal value As Decimal)
            l_IncrementoDto = True
            If _IncrementoDto <> value Then
                _IncrementoDto = value
                Me.OnPropertyChanged("IncrementoDto")
            End If
        End Set

    End Property
    ''' <summary>
    ''' TipoPortes is an enum and TipoPortesCadena is a separate string field; setting one does not
    ''' update the other, so they stay in step only when both are assigned.
    ''' </summary>
    Protected _TipoPortes As cEnums.eTipoPortes
    Protected l_TipoPortes As Boolean
    <cRowBase.PropID(38)>
    Public Property TipoPortes As cEnums.eTipoPortes
        Get
            If l_TipoPortes Then Return _TipoPortes Else Throw NoInicializado("TipoPortes")
        End Get
        Set(ByVal value As cEnums.eTipoPortes)
            l_TipoPortes = True
            If _TipoPortes <> value Then
                _TipoPortes = value
                Me.OnPropertyChanged("TipoPortes")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Suplidos and ConceptoSuplidos are unlinked: an amount can be stored with the concept still
    ''' unreadable, and the reverse.
    ''' </summary>
    Protected _Suplidos As Decimal
    Protected l_Suplidos As Boolean
    <cRowBase.PropID(39)>
    Public Property Suplidos As Decimal
        Get
            If l_Suplidos Then Return _Suplidos Else Throw NoInicializado("Suplidos")
        End Get
        Set(ByVal value As Decimal)
            l_Suplidos = True
            If _Suplidos <> value Then
                _Suplidos = value
                Me.OnPropertyChanged("Suplidos")
            End If
        End Set

    End Property
    Protected _Importacion As Decimal
    Protected l_Importacion As Boolean
    <cRowBase.PropID(40)>
    Public Property Importacion As Decimal
        Get
            If l_Importacion Then Return _Importacion Else Throw NoInicializado("Importacion")
        End Get
        Set(ByVal value As Decimal)
            l_Importacion = True
            If _Importacion <> value Then
                _Importacion = value
                Me.OnPropertyChanged("Importacion")
            End If
        End Set

    End Property
    Protected _Aranceles As Decimal
    Protected l_Aranceles As Boolean
    <cRowBase.PropID(41)>
    Public Property Aranceles As Decimal
        Get
            If l_Aranceles Then Return _Aranceles Else Throw NoInicializado("Aranceles")
        End Get
        Set(ByVal value As Decimal)
            l_Aranceles = True
            If _Aranceles <> value Then
                _Aranceles = value
                Me.OnPropertyChanged("Aranceles")
            End If
        End Set

    End Property
    Protected _ConceptoSuplidos As String
    Protected l_ConceptoSuplidos As Boolean
    <cRowBase.PropID(42)>
    Public Property ConceptoSuplidos As String
        Get
            If l_ConceptoSuplidos Then Return _ConceptoSuplidos Else Throw NoInicializado("ConceptoSuplidos")
        End Get
        Set(ByVal value As String)
            l_ConceptoSuplidos = True
            ' As with every string property here, Nothing becomes an empty string, so the getter
            ' never hands back Nothing after the first assignment.
            If value Is Nothing Then value = ""
            If _ConceptoSuplidos IsNot Nothing Then
                If Not _ConceptoSuplidos.Equals(value) Then
                    _ConceptoSuplidos = value
                    Me.OnPropertyChanged("ConceptoSuplidos")
                End If
            Else
                _ConceptoSuplidos = value
                Me.OnPropertyChanged("ConceptoSuplidos")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Retencion is stored as given and is not derived from ID_Retencion or BaseImponible in this
    ''' class.
    ''' </summary>
    Protected _Retencion As Decimal
    Protected l_Retencion As Boolean
    <cRowBase.PropID(43)>
    Public Property Retencion As Decimal
        Get
            If l_Retencion Then Return _Retencion Else Throw NoInicializado("Retencion")
        End Get
        Set(ByVal value As Decimal)
            l_Retencion = True
            If _Retencion <> value Then
                _Retencion = value
                Me.OnPropertyChanged("Retencion")
            End If
        End Set

    End Property
    Protected _ID_Retencion As Integer
    Protected l_ID_Retencion As Boolean
    <cRowBase.PropID(44)>
    Public Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then Return _ID_Retencion Else Throw NoInicializado("ID_Retencion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Retencion = True
            If _ID_Retencion <> value Then
                _ID_Retencion = value
                Me.OnPropertyChanged("ID_Retencion")
            End If
        End Set

    End Property
    ''' <summary>
    ''' The enum field starts at its zero value, and RegFiscalCadena is its own string field with
    ''' its own flag, so assigning RegFiscal leaves that string as it was.
    ''' </summary>
    Protected _RegFiscal As cEnums.eRegFiscal
    Protected l_RegFiscal As Boolean
    <cRowBase.PropID(45)>
    Public Property RegFiscal As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then Return _RegFiscal Else Throw NoInicializado("RegFiscal")
        End Get
        Set(ByVal value As cEnums.eRegFiscal)
            l_RegFiscal = True
            If _RegFiscal <> value Then
                _RegFiscal = value
                Me.OnPropertyChanged("RegFiscal")
            End If
        End Set

    End Property
    ''' <summary>
    ''' BaseImponible is a stored value, not a computed one; changing discounts or other amounts
    ''' does not recompute it.
    ''' </summary>
    Protected _BaseImponible As Decimal
    Protected l_BaseImponible As Boolean
    <cRowBase.PropID(46)>
    Public Property BaseImponible As Decimal
        Get
            If l_BaseImponible Then Return _BaseImponible Else Throw NoInicializado("BaseImponible")
        End Get
        Set(ByVal value As Decimal)
            l_BaseImponible = True
            If _BaseImponible <> value Then
                _BaseImponible = value
                Me.OnPropertyChanged("BaseImponible")
            End If
        End Set

    End Property
    ''' <summary>
    ''' TotalImporte is not derived from BaseImponible, the discounts or Retencion in this class, so
    ''' changing those leaves the total as it was until it is assigned itself.
    ''' </summary>
    Protected _TotalImporte As Decimal
    Protected l_TotalImporte As Boolean
    <cRowBase.PropID(47)>
    Public Property TotalImporte As Decimal
        Get
            If l_TotalImporte Then Return _TotalImporte Else Throw NoInicializado("TotalImporte")
        End Get
        Set(ByVal value As Decimal)
            l_TotalImporte = True
            If _TotalImporte <> value Then
                _TotalImporte = value
                Me.OnPropertyChanged("TotalImporte")
            End If
        End Set

    End Property
    ''' <summary>
    ''' IVANoDeducible follows the same Decimal pattern: exact scale is kept, and changes that
    ''' differ only in trailing zeros are ignored.
    ''' </summary>
    Protected _IVANoDeducible As Decimal
    Protected l_IVANoDeducible As Boolean
    <cRowBase.PropID(48)>
    Public Property IVANoDeducible As Decimal
        Get
            If l_IVANoDeducible Then Return _IVANoDeducible Else Throw NoInicializado("IVANoDeducible")
        End Get
        Set(ByVal value As Decimal)
            l_IVANoDeducible = True
            If _IVANoDeducible <> value Then
                _IVANoDeducible = value
                Me.OnPropertyChanged("IVANoDeducible")
            End If
        End Set

    End Property
    ''' <summary>
    ''' The six Aux fields share one pattern and differ only in their PropID, 49 to 54. Each starts
    ''' as Nothing and holds at least an empty string after its first assignment.
    ''' </summary>
    Protected _Aux1 As String
    Protected l_Aux1 As Boolean
    <cRowBase.PropID(49)>
    Public Property Aux1 As String
        Get
            If l_Aux1 Then Return _Aux1 Else Throw NoInicializado("Aux1")
        End Get
        Set(ByVal value As String)
            l_Aux1 = True
            ' Assigning Nothing to a fresh Aux1 stores an empty string and still raises
            ' PropertyChanged, because the backing field was Nothing and the Else branch skips the
            ' comparison.
            If value Is Nothing Then value = ""
            If _Aux1 IsNot Nothing Then
                If Not _Aux1.Equals(value) Then
                    _Aux1 = value
                    Me.OnPropertyChanged("Aux1")
                End If
            Else
                _Aux1 = value
                Me.OnPropertyChanged("Aux1")
            End If
        End Set

    End Property
    Protected _Aux2 As String
    Protected l_Aux2 As Boolean
    <cRowBase.PropID(50)>
    Public Property Aux2 As String
        Get
            If l_Aux2 Then Return _Aux2 Else Throw NoInicializado("Aux2")
        End Get
        Set(ByVal value As String)
            l_Aux2 = True
            If value Is Nothing Then value = ""
            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(value) Then
                    _Aux2 = value
                    Me.OnPropertyChanged("Aux2")
                End If
            Else
                _Aux2 = value
                Me.OnPropertyChanged("Aux2")
            End If
        End Set

    End Property
    Protected _Aux3 As String
    Protected l_Aux3 As Boolean
    <cRowBase.PropID(51)>
    Public Property Aux3 As String
        Get
            If l_Aux3 Then Return _Aux3 Else Throw NoInicializado("Aux3")
        End Get
        Set(ByVal value As String)
            l_Aux3 = True
            If value Is Nothing Then value = ""
            If _Aux3 IsNot Nothing Then
                If Not _Aux3.Equals(value) Then
                    _Aux3 = value
                    Me.OnPropertyChanged("Aux3")
                End If
            Else
                _Aux3 = value
                Me.OnPropertyChanged("Aux3")
            End If
        End Set

    End Property
    Protected _Aux4 As String
    Protected l_Aux4 As Boolean
    <cRowBase.PropID(52)>
    Public Property Aux4 As String
        Get
            If l_Aux4 Then Return _Aux4 Else Throw NoInicializado("Aux4")
        End Get
        Set(ByVal value As String)
            l_Aux4 = True
            If value Is Nothing Then value = ""
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(value) Then
                    _Aux4 = value
                    Me.OnPropertyChanged("Aux4")
                End If
            Else
                _Aux4 = value
                Me.OnPropertyChanged("Aux4")
            End If
        End Set

    End Property
    Protected _Aux5 As String
    Protected l_Aux5 As Boolean
    <cRowBase.PropID(53)>
    Public Property Aux5 As String
        Get
            If l_Aux5 Then Return _Aux5 Else Throw NoInicializado("Aux5")
        End Get
        Set(ByVal value As String)
            l_Aux5 = True
            If value Is Nothing Then value = ""
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(value) Then
                    _Aux5 = value
                    Me.OnPropertyChanged("Aux5")
                End If
            Else
                _Aux5 = value
                Me.OnPropertyChanged("Aux5")
            End If
        End Set

    End Property
    Protected _Aux6 As String
    Protected l_Aux6 As Boolean
    <cRowBase.PropID(54)>
    Public Property Aux6 As String
        Get
            If l_Aux6 Then Return _Aux6 Else Throw NoInicializado("Aux6")
        End Get
        Set(ByVal value As String)
            l_Aux6 = True
            If value Is Nothing Then value = ""
            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(value) Then
                    _Aux6 = value
                    Me.OnPropertyChanged("Aux6")
                End If
            Else
                _Aux6 = value
                Me.OnPropertyChanged("Aux6")
            End If
        End Set

    End Property
    ''' <summary>
    ''' ID_InversionSP, ID_Devolucion and ID_Asiento are plain Integers with the usual flag rule; 0
    ''' is a readable value once assigned.
    ''' </summary>
    Protected _ID_InversionSP As Integer
    Protected l_ID_InversionSP As Boolean
    <cRowBase.PropID(55)>
    Public Property ID_InversionSP As Integer
        Get
            If l_ID_InversionSP Then Return _ID_InversionSP Else Throw NoInicializado("ID_InversionSP")
        End Get
        Set(ByVal value As Integer)
            l_ID_InversionSP = True
            If _ID_InversionSP <> value Then
                _ID_InversionSP = value
                Me.OnPropertyChanged("ID_InversionSP")
            End If
        End Set

    End Property
    Protected _ID_Devolucion As Integer
    Protected l_ID_Devolucion As Boolean
    <cRowBase.PropID(56)>
    Public Property ID_Devolucion As Integer
        Get
            If l_ID_Devolucion Then Return _ID_Devolucion Else Throw NoInicializado("ID_Devolucion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Devolucion = True
            If _ID_Devolucion <> value Then
                _ID_Devolucion = value
                Me.OnPropertyChanged("ID_Devolucion")
            End If
        End Set

    End Property
    Protected _ID_Asiento As Integer
    Protected l_ID_Asiento As Boolean
    <cRowBase.PropID(57)>
    Public Property ID_Asiento As Integer
        Get
            If l_ID_Asiento Then Return _ID_Asiento Else Throw NoInicializado("ID_Asiento")
        End Get
        Set(ByVal value As Integer)
            l_ID_Asiento = True
            If _ID_Asiento <> value Then
                _ID_Asiento = value
                Me.OnPropertyChanged("ID_Asiento")
            End If
        End Set

    End Property
    ''' <summary>
    ''' IncotermCode and IncotermInfo accept any string, including empty, with no length or format
    ''' check in these setters.
    ''' </summary>
    Protected _IncotermCode As String
    Protected l_IncotermCode As Boolean
    <cRowBase.PropID(58)>
    Public Property IncotermCode As String
        Get
            If l_IncotermCode Then Return _IncotermCode Else Throw NoInicializado("IncotermCode")
        End Get
        Set(ByVal value As String)
            l_IncotermCode = True
            If value Is Nothing Then value = ""
            If _IncotermCode IsNot Nothing Then
                If Not _IncotermCode.Equals(value) Then
                    _IncotermCode = value
                    Me.OnPropertyChanged("IncotermCode")
                End If
            Else
                _IncotermCode = value
                Me.OnPropertyChanged("IncotermCode")
            End If
        End Set

    End Property
    Protected _IncotermInfo As String
    Protected l_IncotermInfo As Boolean
    <cRowBase.PropID(59)>
    Public Property IncotermInfo As String
        Get
            If l_IncotermInfo Then Return _IncotermInfo Else Throw NoInicializado("IncotermInfo")
        End Get
        Set(ByVal value As String)
            l_IncotermInfo = True
            If value Is Nothing Then value = ""
            If _IncotermInfo IsNot Nothing Then
                If Not _IncotermInfo.Equals(value) Then
                    _IncotermInfo = value
                    Me.OnPropertyChanged("IncotermInfo")
                End If
            Else
                _IncotermInfo = value
                Me.OnPropertyChanged("IncotermInfo")
            End If
        End Set

    End Property
    ''' <summary>
    ''' NotaImprimible and Comentario are separate fields; a change to one raises PropertyChanged
    ''' only under its own name.
    ''' </summary>
    Protected _NotaImprimible As String
    Protected l_NotaImprimible As Boolean
    <cRowBase.PropID(60)>
    Public Property NotaImprimible As String
        Get
            If l_NotaImprimible Then Return _NotaImprimible Else Throw NoInicializado("NotaImprimible")
        End Get
        Set(ByVal value As String)
            l_NotaImprimible = True
            If value Is Nothing Then value = ""
            If _NotaImprimible IsNot Nothing Then
                If Not _NotaImprimible.Equals(value) Then
                    _NotaImprimible = value
                    Me.OnPropertyChanged("NotaImprimible")
                End If
            Else
                _NotaImprimible = value
                Me.OnPropertyChanged("NotaImprimible")
            End If
        End Set

    End Property
    Protected _CausaFacturaRectificativa As String
    Protected l_CausaFacturaRectificativa As Boolean
    <cRowBase.PropID(61)>
    Public Property CausaFacturaRectificativa As String
        Get
            If l_CausaFacturaRectificativa Then Return _CausaFacturaRectificativa Else Throw NoInicializado("CausaFacturaRectificativa")
        End Get
        Set(ByVal value As String)
            l_CausaFacturaRectificativa = True
            If value Is Nothing Then value = ""
            If _CausaFacturaRectificativa IsNot Nothing Then
                If Not _CausaFacturaRectificativa.Equals(value) Then
                    _CausaFacturaRectificativa = value
                    Me.OnPropertyChanged("CausaFacturaRectificativa")
                End If
            Else
                _CausaFacturaRectificativa = value
                Me.OnPropertyChanged("CausaFacturaRectificativa")
            End If
        End Set

    End Property
    Protected _Comentario As String
    Protected l_Comentario As Boolean
    <cRowBase.PropID(62)>
    Public Property Comentario As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(ByVal value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = value
                Me.OnPropertyChanged("Comentario")
            End If
        End Set

    End Property
    ''' <summary>
    ''' The Cadena strings are plain stored fields like the others; nothing in this class fills them
    ''' from the matching enum values, so a caller must assign them itself.
    ''' </summary>
    Protected _RegFiscalCadena As String
    Protected l_RegFiscalCadena As Boolean
    <cRowBase.PropID(63)>
    Public Property RegFiscalCadena As String
        Get
            If l_RegFiscalCadena Then Return _RegFiscalCadena Else Throw NoInicializado("RegFiscalCadena")
        End Get
        Set(ByVal value As String)
            l_RegFiscalCadena = True
            If value Is Nothing Then value = ""
            If _RegFiscalCadena IsNot Nothing Then
                If Not _RegFiscalCadena.Equals(value) Then
                    _RegFiscalCadena = value
                    Me.OnPropertyChanged("RegFiscalCadena")
                End If
            Else
                _RegFiscalCadena = value
                Me.OnPropertyChanged("RegFiscalCadena")
            End If
        End Set

    End Property
    Protected _TipoCadena As String
    Protected l_TipoCadena As Boolean
    <cRowBase.PropID(64)>
    Public Property TipoCadena As String
        Get
            If l_TipoCadena Then Return _TipoCadena Else Throw NoInicializado("TipoCadena")
        End Get
        Set(ByVal value As String)
            l_TipoCadena = True
            If value Is Nothing Then value = ""
            If _TipoCadena IsNot Nothing Then
                If Not _TipoCadena.Equals(value) Then
                    _TipoCadena = value
                    Me.OnPropertyChanged("TipoCadena")
                End If
            Else
                _TipoCadena = value
                Me.OnPropertyChanged("TipoCadena")
            End If
        End Set

    End Property
    Protected _TipoCadenaAbreviada As String
    Protected l_TipoCadenaAbreviada As Boolean
    <cRowBase.PropID(65)>
    Public Property TipoCadenaAbreviada As String
        Get
            If l_TipoCadenaAbreviada Then Return _TipoCadenaAbreviada Else Throw NoInicializado("TipoCadenaAbreviada")
        End Get
        Set(ByVal value As String)
            l_TipoCadenaAbreviada = True
            If value Is Nothing Then value = ""
            If _TipoCadenaAbreviada IsNot Nothing Then
                If Not _TipoCadenaAbreviada.Equals(value) Then
                    _TipoCadenaAbreviada = value
                    Me.OnPropertyChanged("TipoCadenaAbreviada")
                End If
            Else
                _TipoCadenaAbreviada = value
                Me.OnPropertyChanged("TipoCadenaAbreviada")
            End If
        End Set

    End Property
    Protected _TipoAlbaranCadena As String
    Protected l_TipoAlbaranCadena As Boolean
    <cRowBase.PropID(66)>
    Public Property TipoAlbaranCadena As String
        Get
            If l_TipoAlbaranCadena Then Return _TipoAlbaranCadena Else Throw NoInicializado("TipoAlbaranCadena")
        End Get
        Set(ByVal value As String)
            l_TipoAlbaranCadena = True
            If value Is Nothing Then value = ""
            If _TipoAlbaranCadena IsNot Nothing Then
                If Not _TipoAlbaranCadena.Equals(value) Then
                    _TipoAlbaranCadena = value
                    Me.OnPropertyChanged("TipoAlbaranCadena")
                End If
            Else
                _TipoAlbaranCadena = value
                Me.OnPropertyChanged("TipoAlbaranCadena")
            End If
        End Set

    End Property
    Protected _TipoAlbaranCadenaAbreviado As String
    Protected l_TipoAlbaranCadenaAbreviado As Boolean
    <cRowBase.PropID(67)>
    Public Property TipoAlbaranCadenaAbreviado As String
        Get
            If l_TipoAlbaranCadenaAbreviado Then Return _TipoAlbaranCadenaAbreviado Else Throw NoInicializado("TipoAlbaranCadenaAbreviado")
        End Get
        Set(ByVal value As String)
            l_TipoAlbaranCadenaAbreviado = True
            If value Is Nothing Then value = ""
            If _TipoAlbaranCadenaAbreviado IsNot Nothing Then
                If Not _TipoAlbaranCadenaAbreviado.Equals(value) Then
                    _TipoAlbaranCadenaAbreviado = value
                    Me.OnPropertyChanged("TipoAlbaranCadenaAbreviado")
                End If
            Else
                _TipoAlbaranCadenaAbreviado = value
                Me.OnPropertyChanged("TipoAlbaranCadenaAbreviado")
            End If
        End Set

    End Property
    Protected _TipoPortesCadena As String
    Protected l_TipoPortesCadena As Boolean
    <cRowBase.PropID(68)>
    Public Property TipoPortesCadena As String
        Get
            If l_TipoPortesCadena Then Return _TipoPortesCadena Else Throw NoInicializado("TipoPortesCadena")
        End Get
        Set(ByVal value As String)
            l_TipoPortesCadena = True
            If value Is Nothing Then value = ""
            If _TipoPortesCadena IsNot Nothing Then
                If Not _TipoPortesCadena.Equals(value) Then
                    _TipoPortesCadena = value
                    Me.OnPropertyChanged("TipoPortesCadena")
                End If
            Else
                _TipoPortesCadena = value
                Me.OnPropertyChanged("TipoPortesCadena")
            End If
        End Set

    End Property

#End Region

#Region " Relaciones "
#Region " ... 1 a Varios "

    ''' <summary>
    ''' Backs Vencimientos. It stays Nothing until the property is first read, unless a subclass
    ''' assigns it directly.
    ''' </summary>
    Protected _Vencimientos As Efectos_NET_List
    Public ReadOnly Property Vencimientos As Efectos_NET_List
        Get
            ' Because the list is created on first read, Vencimientos never returns Nothing. A
            ' list already placed in _Vencimientos is returned as it is, without its
            ' ControlarCambios being touched.
            If _Vencimientos Is Nothing Then
                _Vencimientos = New Efectos_NET_List()
                ' ControlarCambios is copied only when the list is created. Changing the row's
                ' ControlarCambios later does not reach a list that already exists.
                _Vencimientos.ControlarCambios = Me.ControlarCambios
            End If
            Return _Vencimientos
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as Vencimientos. The two lists are independent, so reading one does not
    ''' create the other.
    ''' </summary>
    Protected _DocProX As DocProX_NET_List
    Public ReadOnly Property DocProX As DocProX_NET_List
        Get
            If _DocProX Is Nothing Then
                _DocProX = New DocProX_NET_List()
                _DocProX.ControlarCambios = Me.ControlarCambios
            End If
            Return _DocProX
        End Get
    End Property

#End Region

#Region " ... 1 a 1 "

    ''' <summary>
    ''' Holds the related provider row. It has no loaded flag, so the getter returns Nothing until a
    ''' row is assigned instead of throwing as the value properties do.
    ''' </summary>
    Protected _Proveedores As Proveedores_NET_Row
    <cRowBase.PropID(77)>
    Public Property Proveedores As Proveedores_NET_Row
        Get
            Return _Proveedores
        End Get
        Set(ByVal value As Proveedores_NET_Row)
            ' ChangeHandlers receives the old and the new row before the field is overwritten;
            ' once the next line runs, the old reference would no longer be available to pass.
            ChangeHandlers(_Proveedores, value)
            _Proveedores = value
            ' The event is raised on every assignment, even when value is the object already held
            ' or Nothing replaces Nothing, because no comparison is made.
            Me.OnPropertyChanged("Proveedores")
        End Set
    End Property
#End Region

#Region " ... Varios a Varios "

#End Region
#End Region

#Region " SetValue "
    ''' <summary>
    ''' Sets a property by numeric id, with the same effects as assigning it directly: the loaded
    ''' flag is set, strings have Nothing turned into an empty string, and change notification
    ''' follows the property's own rules. lSet reports whether the id was recognised.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' xValue is an Object and each assignment converts it to the property's type at run time.
        ' For example, SetValue(12, "42", ok) stores 42 in Numero, while a value that cannot be
        ' converted throws and leaves lSet as the caller passed it.
        Select Case nID_Property
            ' Nothing converts to 0 for Integer properties, so SetValue(1, Nothing, ok) makes
            ' evnevioID readable as 0 rather than leaving it unassigned.
            Case 1 : Me.evnevioID = xValue
            ' For Date properties Nothing converts to Date.MinValue. On a fresh row that equals
            ' the backing value, so only the flag changes and no event is raised.
            Case 2 : Me.FechaAlta = xValue
            Case 3 : Me.FechaModificacion = xValue
            Case 4 : Me.Fecha = xValue
            Case 5 : Me.FechaOrigen = xValue
            Case 6 : Me.FechaValidez = xValue
            ' Enum properties accept a boxed number and convert it to the enum type. The setter
            ' does no range check, so the number is stored as converted.
            Case 7 : Me.Tipo = xValue
            Case 8 : Me.TipoAlbaran = xValue
            Case 9 : Me.Estado = xValue
            Case 10 : Me.ID_Serie = xValue
            Case 11 : Me.ID_GrupoSeries = xValue
            Case 12 : Me.Numero = xValue
            ' The conversion passes Nothing through unchanged for string properties, and the
            ' setter then turns it into an empty string.
            Case 13 : Me.NumeroOrigen = xValue
            Case 14 : Me.ID_Puesto = xValue
            Case 15 : Me.ID_Usuario = xValue
            Case 16 : Me.ID_AreaCompra = xValue
            Case 17 : Me.ID_Delegacion = xValue
            Case 18 : Me.ID_Facturado = xValue
            Case 19 : Me.ID_FacturaRectificada = xValue
            Case 20 : Me.ID_Proveedor = xValue
            Case 21 : Me.ID_Distribuidor = xValue
            Case 22 : Me.ID_Visita = xValue
            Case 23 : Me.ID_Atencion = xValue
            Case 24 : Me.ID_Transportista = xValue
            Case 25 : Me.ID_Autorizacion = xValue
            Case 26 : Me.ID_Recepcion = xValue
            Case 27 : Me.ID_Almacen = xValue
            Case 28 : Me.ID_ComoPago = xValue
            Case 29 : Me.ID_CuandoPago = xValue
            ' Decimal properties take any boxed number that converts to Decimal, and the setter
            ' then applies its scale-insensitive comparison. For example, 2 and 2.00 count as
            ' equal.
            Case 30 : Me.Peso = xValue
            Case 31 : Me.Bultos = xValue
            Case 32 : Me.DtoGlobal = xValue
            Case 33 : Me.DtoPPago = xValue
            Case 34 : Me.Dto4 = xValue
            Case 35 : Me.Dto5 = xValue
            Case 36 : Me.Dto6 = xValue
            Case 37 : Me.IncrementoDto = xValue
            Case 38 : Me.TipoPortes = xValue
            Case 39 : Me.Suplidos = xValue
            Case 40 : Me.Importacion = xValue
            Case 41 : Me.Aranceles = xValue
            Case 42 : Me.ConceptoSuplidos = xValue
            Case 43 : Me.Retencion = xValue
            Case 44 : Me.ID_Retencion = xValue
            Case 45 : Me.RegFiscal = xValue
            Case 46 : Me.BaseImponible = xValue
            Case 47 : Me.TotalImporte = xValue
            Case 48 : Me.IVANoDeducible = xValue
            Case 49 : Me.Aux1 = xValue
            Case 50 : Me.Aux2 = xValue
            Case 51 : Me.Aux3 = xValue
            Case 52 : Me.Aux4 = xValue
            Case 53 : Me.Aux5 = xValue
            Case 54 : Me.Aux6 = xValue
            Case 55 : Me.ID_InversionSP = xValue
            Case 56 : Me.ID_Devolucion = xValue
            Case 57 : Me.ID_Asiento = xValue
            Case 58 : Me.IncotermCode = xValue
            Case 59 : Me.IncotermInfo = xValue
            Case 60 : Me.NotaImprimible = xValue
            Case 61 : Me.CausaFacturaRectificativa = xValue
            Case 62 : Me.Comentario = xValue
            Case 63 : Me.RegFiscalCadena = xValue
            Case 64 : Me.TipoCadena = xValue
            Case 65 : Me.TipoCadenaAbreviada = xValue
            Case 66 : Me.TipoAlbaranCadena = xValue
            Case 67 : Me.TipoAlbaranCadenaAbreviado = xValue
            Case 68 : Me.TipoPortesCadena = xValue
            ' xValue must be a Proveedores_NET_Row or Nothing here; any other object throws during
            ' the conversion before lSet is set.
            Case 77 : Me.Proveedores = xValue '... este era el de 1:1
            ' Any id without a case, including 69 to 76, 78 to 91 and numbers outside the Props
            ' range such as 0 or -1, returns lSet = False and leaves the row unchanged.
            Case Else : lSet = False : Exit Sub
        End Select
        ' This is reached only after a setter returns normally. It reports that the id was
        ' recognised, not that the value changed, so storing an equal value still sets lSet =
        ' True.
        lSet = True
    End Sub

#End Region

End Class
