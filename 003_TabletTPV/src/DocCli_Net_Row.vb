Imports EvnevioDatos

''' <summary>
''' Row for one customer sales document. Each scalar field pairs a backing value with an l_ flag
''' that records whether it has been assigned. A row filled by a partial load therefore exposes only
''' the fields that load set; reading the rest throws.
''' </summary>
Public Class DocCli_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each number here equals the PropID on the matching property and the Case in SetValue.
    ''' Changing a number in one place without the others sends values to a different field. Some
    ''' members, such as TipoGestion, TipoAlbaran and TipoPortes, have no property in this class.
    ''' </summary>
    Public Enum Props
        ''' <summary>
        ''' Props.evnevioID pairs with the property named verialID (PropID 1) and with the fields
        ''' l_evnevioID and _evnevioID. The enum member and the property do not share a name, so a
        ''' search by one name misses the other.
        ''' </summary>
        evnevioID = 1
        ''' <summary>
        ''' FechaAlta through ID_Puesto (2 to 5) each have a property and a SetValue Case with the
        ''' same number, so SetValue(3, x, lSet) reaches FechaModificacion.
        ''' </summary>
        FechaAlta = 2
        FechaModificacion = 3
        ID_Usuario = 4
        ID_Puesto = 5
        ''' <summary>
        ''' Tipo (6) is typed as cEnums.eDocCli_Tipo, and SetValue casts xValue to that enum before
        ''' assigning it.
        ''' </summary>
        Tipo = 6
        ''' <summary>
        ''' TipoGestion (7) has no property and no Case in SetValue. SetValue(7, x, lSet) therefore
        ''' ends in Case Else, returns lSet False and leaves the row unchanged.
        ''' </summary>
        TipoGestion = 7
        Descripcion = 8
        ''' <summary>
        ''' TipoAlbaran (9) has no property here either. Only the string properties
        ''' TipoAlbaranCadena (100) and TipoAlbaranCadenaAbreviado (101) exist, and SetValue has no
        ''' Case 9.
        ''' </summary>
        TipoAlbaran = 9
        ID_Serie = 10
        ID_GrupoSeries = 11
        ''' <summary>
        ''' Numero (12) is an Integer property, while NumeroOrigen (13) is a String property, so the
        ''' two convert xValue differently in SetValue.
        ''' </summary>
        Numero = 12
        NumeroOrigen = 13
        Fecha = 14
        FechaOrigen = 15
        FechaValidez = 16
        ''' <summary>
        ''' Estado (17) is declared after Fecha (14) in the class body, but only this number, the
        ''' PropID and the Case must agree. Declaration order plays no part.
        ''' </summary>
        Estado = 17
        ''' <summary>
        ''' FlagEstadoBloqueado (18) is stored as Integer, not Boolean. A Boolean True passed
        ''' through SetValue becomes -1 by Visual Basic conversion.
        ''' </summary>
        FlagEstadoBloqueado = 18
        ID_Facturado = 19
        ID_Cliente = 20
        ID_Agente1 = 21
        ID_Agente2 = 22
        ID_Agente3 = 23
        ID_Autorizacion = 24
        ID_Almacen = 25
        ID_RemitenteCliente = 26
        ID_RemitenteContacto = 27
        ID_EnvioCliente = 28
        ID_EnvioContacto = 29
        ID_ComoPago = 30
        ID_CuandoPago = 31
        ''' <summary>
        ''' Peso (32) is Decimal and Bultos (33) is Integer. A Double 2.5 sent to Bultos through
        ''' SetValue becomes 2, while the same Double sent to Peso keeps its fraction.
        ''' </summary>
        Peso = 32
        Bultos = 33
        DtoGlobal = 34
        DtoPPago = 35
        Dto4 = 36
        Dto5 = 37
        Dto6 = 38
        IncrementoDto = 39
        ''' <summary>
        ''' TipoPortes (40) has no property or Case, so SetValue numbers jump from 39 to 41. Only
        ''' TipoPortesCadena (96) is stored.
        ''' </summary>
        TipoPortes = 40
        Suplidos = 41
        ConceptoSuplidos = 42
        Retencion = 43
        ID_Retencion = 44
        RegFiscal = 45
        ''' <summary>
        ''' OpcionesCalculo (46) has no property. SetValue goes from Case 45 (RegFiscal) straight to
        ''' Case 47 (BaseImponible).
        ''' </summary>
        OpcionesCalculo = 46
        BaseImponible = 47
        TotalImporte = 48
        Aux1 = 49
        Aux2 = 50
        Aux3 = 51
        Aux4 = 52
        Aux5 = 53
        Aux6 = 54
        ''' <summary>
        ''' Cambio (55) is a Decimal property. TipoCambio (56) right after it has no property and no
        ''' Case.
        ''' </summary>
        Cambio = 55
        TipoCambio = 56
        ID_CierreCaja = 57
        ID_FacturaRectificada = 58
        ID_Tarifa = 59
        ID_TarifaExcepciones = 60
        TituloDoc = 61
        ID_AreaVenta = 62
        ID_Delegacion = 63
        ID_Reservador = 64
        ID_ClienteAgencia = 65
        FechaEntrada = 66
        FechaSalida = 67
        ID_Devolucion = 68
        ID_WebClient = 69
        ID_FormaEnvio = 70
        ID_Asiento = 71
        ID_TipoContingente = 72
        ID_Transportista = 73
        ID_Tecnico = 74
        ID_Veterinario = 75
        ID_ContactoExterno = 76
        FechaReserva = 77
        NexoHstHotel = 78
        ''' <summary>
        ''' TipoINE (79) has no property. SetValue has Case 78 and Case 80 but nothing for 79.
        ''' </summary>
        TipoINE = 79
        ImporteNuevosPuntos = 80
        ImporteDtoPuntos = 81
        FechaEntrega = 82
        FechaFacturarAPartirDe = 83
        IncotermCode = 84
        IncotermInfo = 85
        ResumenContenido = 86
        NotaImprimible = 87
        CausaFacturaRectificativa = 88
        EtiquetaCliente = 89
        ID_Moneda2 = 90
        ValorMoneda2 = 91
        TotalImporteMoneda2 = 92
        Comentario = 93
        ID_InversionSP = 94
        ''' <summary>
        ''' RegFiscalCadena (95) through NIF (104) are flagged fields stored in this class. All of
        ''' them are strings except FechaAltaCambioHora (102), which is a Date.
        ''' </summary>
        RegFiscalCadena = 95
        TipoPortesCadena = 96
        TipoCadena = 97
        TipoCadenaAbreviada = 98
        TipoCadenaSemiAbreviada = 99
        TipoAlbaranCadena = 100
        TipoAlbaranCadenaAbreviado = 101
        FechaAltaCambioHora = 102
        NombreFiscal = 103
        NIF = 104
        ''' <summary>
        ''' From 105 on, only GruposSeries (108) and Clientes (110) have properties in this class,
        ''' and SetValue handles only 110. Every other number in this range returns lSet False.
        ''' </summary>
        Usuarios = 105
        Puestos = 106
        Series = 107
        ''' <summary>
        ''' GruposSeries (108) has a property with PropID(108), but SetValue has no Case 108. It can
        ''' only be linked by assigning the property directly.
        ''' </summary>
        GruposSeries = 108
        DocCli_Facturado = 109
        ''' <summary>
        ''' Clientes (110) is the only linked-row member that SetValue accepts. The value must be a
        ''' Clientes_NET_Row or Nothing.
        ''' </summary>
        Clientes = 110
        Comisionistas_Agente1 = 111
        Comisionistas_Agente2 = 112
        Comisionistas_Agente3 = 113
        Personal_Autorizacion = 114
        Almacenes = 115
        Clientes_RemitenteCliente = 116
        Nombres_RemitenteContacto = 117
        Clientes_EnvioCliente = 118
        Nombres_EnvioContacto = 119
        MetodosPago = 120
        PlazosPago = 121
        Retenciones = 122
        DocCli_CierreCaja = 123
        DocCli_FacturaRectificada = 124
        TarifasArticulos_Tarifa = 125
        TarifasArticulos_TarifaExcepciones = 126
        AreasVenta = 127
        Delegaciones = 128
        Clientes_Reservador = 129
        Clientes_ClienteAgencia = 130
        DocCli_Devolucion = 131
        WebClients = 132
        Logi_Formas = 133
        Asientos = 134
        Arboles_TipoContingente = 135
        Transportistas = 136
        Tecnicos = 137
        Veterinarios = 138
        ContactosExternos = 139
        Monedas_Moneda2 = 140
        DocPro_InversionSP = 141
        TieneEvento = 142
        ''' <summary>
        ''' CamposAuxiliares (143) is the highest number and has no property. Vencimientos and
        ''' DocCliX have no member here and no PropID, so SetValue cannot reach them.
        ''' </summary>
        CamposAuxiliares = 143
    End Enum

    ''' <summary>
    ''' The l_ flags start False and only the property setters turn them True. No code in this class
    ''' sets them back to False.
    ''' </summary>
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' One flag per Integer property, in the same order as the backing fields below. A new Integer
    ''' property needs a flag, a backing field, the property, a Props member and a SetValue Case,
    ''' all kept in step.
    ''' </summary>
    Protected l_ID_Usuario As Boolean
    Protected l_ID_Puesto As Boolean
    Protected l_ID_Serie As Boolean
    Protected l_ID_GrupoSeries As Boolean
    Protected l_Numero As Boolean
    Protected l_FlagEstadoBloqueado As Boolean
    Protected l_ID_Facturado As Boolean
    Protected l_ID_Cliente As Boolean
    Protected l_ID_Agente1 As Boolean
    Protected l_ID_Agente2 As Boolean
    Protected l_ID_Agente3 As Boolean
    Protected l_ID_Autorizacion As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_ID_RemitenteCliente As Boolean
    Protected l_ID_RemitenteContacto As Boolean
    Protected l_ID_EnvioCliente As Boolean
    Protected l_ID_EnvioContacto As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_CuandoPago As Boolean
    Protected l_Bultos As Boolean
    Protected l_ID_Retencion As Boolean
    Protected l_ID_CierreCaja As Boolean
    Protected l_ID_FacturaRectificada As Boolean
    Protected l_ID_Tarifa As Boolean
    Protected l_ID_TarifaExcepciones As Boolean
    Protected l_ID_AreaVenta As Boolean
    Protected l_ID_Delegacion As Boolean
    Protected l_ID_Reservador As Boolean
    Protected l_ID_ClienteAgencia As Boolean
    Protected l_ID_Devolucion As Boolean
    Protected l_ID_WebClient As Boolean
    Protected l_ID_FormaEnvio As Boolean
    Protected l_ID_Asiento As Boolean
    Protected l_ID_TipoContingente As Boolean
    Protected l_ID_Transportista As Boolean
    Protected l_ID_Tecnico As Boolean
    Protected l_ID_Veterinario As Boolean
    Protected l_ID_ContactoExterno As Boolean
    Protected l_NexoHstHotel As Boolean
    Protected l_ID_Moneda2 As Boolean
    Protected l_ID_InversionSP As Boolean
    ''' <summary>
    ''' Backing values keep their type default (0, Nothing or Date.MinValue) until assigned. Only
    ''' the l_ flag tells an unset field from a stored zero.
    ''' </summary>
    Protected _evnevioID As Integer
    ''' <summary>
    ''' Integer backing fields start at 0. Assigning 0 to a fresh row marks the field loaded but
    ''' raises no PropertyChanged, because 0 &lt;&gt; 0 is False.
    ''' </summary>
    Protected _ID_Usuario As Integer
    Protected _ID_Puesto As Integer
    Protected _ID_Serie As Integer
    Protected _ID_GrupoSeries As Integer
    Protected _Numero As Integer
    ''' <summary>
    ''' Integer rather than Boolean. Any whole number can be stored here, and the setter only
    ''' compares numbers.
    ''' </summary>
    Protected _FlagEstadoBloqueado As Integer
    Protected _ID_Facturado As Integer
    Protected _ID_Cliente As Integer
    Protected _ID_Agente1 As Integer
    Protected _ID_Agente2 As Integer
    Protected _ID_Agente3 As Integer
    Protected _ID_Autorizacion As Integer
    Protected _ID_Almacen As Integer
    Protected _ID_RemitenteCliente As Integer
    Protected _ID_RemitenteContacto As Integer
    Protected _ID_EnvioCliente As Integer
    Protected _ID_EnvioContacto As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_CuandoPago As Integer
    ''' <summary>
    ''' _Bultos is a count held as Integer. A Decimal or Double arriving through SetValue is rounded
    ''' to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Protected _Bultos As Integer
    Protected _ID_Retencion As Integer
    Protected _ID_CierreCaja As Integer
    Protected _ID_FacturaRectificada As Integer
    Protected _ID_Tarifa As Integer
    Protected _ID_TarifaExcepciones As Integer
    Protected _ID_AreaVenta As Integer
    Protected _ID_Delegacion As Integer
    Protected _ID_Reservador As Integer
    Protected _ID_ClienteAgencia As Integer
    Protected _ID_Devolucion As Integer
    Protected _ID_WebClient As Integer
    Protected _ID_FormaEnvio As Integer
    Protected _ID_Asiento As Integer
    Protected _ID_TipoContingente As Integer
    Protected _ID_Transportista As Integer
    Protected _ID_Tecnico As Integer
    Protected _ID_Veterinario As Integer
    Protected _ID_ContactoExterno As Integer
    ''' <summary>
    ''' _NexoHstHotel is stored and compared like the ID_ fields, through the same flag-then-compare
    ''' setter.
    ''' </summary>
    Protected _NexoHstHotel As Integer
    Protected _ID_Moneda2 As Integer
    Protected _ID_InversionSP As Integer

    ''' <summary>
    ''' Flags for the Date fields. They are set by the matching setter even when the value equals
    ''' the current one.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_Fecha As Boolean
    Protected l_FechaOrigen As Boolean
    Protected l_FechaValidez As Boolean
    Protected l_FechaEntrada As Boolean
    Protected l_FechaSalida As Boolean
    Protected l_FechaReserva As Boolean
    Protected l_FechaEntrega As Boolean
    Protected l_FechaFacturarAPartirDe As Boolean

    ''' <summary>
    ''' Date backing fields start at Date.MinValue, midnight on 1 January of year 1. A getter still
    ''' throws until the flag is set, so that value never leaks out of an unset field.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _Fecha As Date
    Protected _FechaOrigen As Date
    Protected _FechaValidez As Date
    Protected _FechaEntrada As Date
    Protected _FechaSalida As Date
    Protected _FechaReserva As Date
    Protected _FechaEntrega As Date
    Protected _FechaFacturarAPartirDe As Date

    ''' <summary>
    ''' Tipo keeps its flag and its enum-typed field next to each other, apart from the other
    ''' groups.
    ''' </summary>
    Protected l_Tipo As Boolean
    ''' <summary>
    ''' _Tipo starts at the enum's numeric value 0, whatever member that is. The getter throws
    ''' regardless until Tipo has been assigned.
    ''' </summary>
    Protected _Tipo As cEnums.eDocCli_Tipo
    ''' <summary>
    ''' Flags for the String properties, which share the Nothing-to-"" setter pattern.
    ''' </summary>
    Protected l_Descripcion As Boolean
    Protected l_NumeroOrigen As Boolean
    Protected l_ConceptoSuplidos As Boolean
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_TituloDoc As Boolean
    Protected l_IncotermCode As Boolean
    Protected l_IncotermInfo As Boolean
    Protected l_ResumenContenido As Boolean
    Protected l_NotaImprimible As Boolean
    Protected l_CausaFacturaRectificativa As Boolean
    Protected l_EtiquetaCliente As Boolean
    Protected l_Comentario As Boolean

    ''' <summary>
    ''' String backing fields start as Nothing. The setters use that Nothing to recognise the first
    ''' assignment and always notify on it.
    ''' </summary>
    Protected _Descripcion As String
    Protected _NumeroOrigen As String
    Protected _ConceptoSuplidos As String
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _TituloDoc As String
    Protected _IncotermCode As String
    Protected _IncotermInfo As String
    Protected _ResumenContenido As String
    Protected _NotaImprimible As String
    Protected _CausaFacturaRectificativa As String
    Protected _EtiquetaCliente As String
    Protected _Comentario As String

    ''' <summary>
    ''' Flags for the Decimal properties.
    ''' </summary>
    Protected l_Peso As Boolean
    Protected l_DtoGlobal As Boolean
    Protected l_DtoPPago As Boolean
    Protected l_Dto4 As Boolean
    Protected l_Dto5 As Boolean
    Protected l_Dto6 As Boolean
    Protected l_IncrementoDto As Boolean
    Protected l_Suplidos As Boolean
    Protected l_Retencion As Boolean
    Protected l_BaseImponible As Boolean
    Protected l_TotalImporte As Boolean
    Protected l_Cambio As Boolean
    Protected l_ImporteNuevosPuntos As Boolean
    Protected l_ImporteDtoPuntos As Boolean
    Protected l_ValorMoneda2 As Boolean
    Protected l_TotalImporteMoneda2 As Boolean

    ''' <summary>
    ''' Decimal backing fields start at 0. Assigning 0D or 0.00D to a fresh row sets the flag and
    ''' raises nothing.
    ''' </summary>
    Protected _Peso As Decimal
    Protected _DtoGlobal As Decimal
    Protected _DtoPPago As Decimal
    Protected _Dto4 As Decimal
    Protected _Dto5 As Decimal
    Protected _Dto6 As Decimal
    Protected _IncrementoDto As Decimal
    Protected _Suplidos As Decimal
    Protected _Retencion As Decimal
    Protected _BaseImponible As Decimal
    Protected _TotalImporte As Decimal
    Protected _Cambio As Decimal
    Protected _ImporteNuevosPuntos As Decimal
    Protected _ImporteDtoPuntos As Decimal
    Protected _ValorMoneda2 As Decimal
    Protected _TotalImporteMoneda2 As Decimal

    ''' <summary>
    ''' RegFiscal keeps its flag and enum field as a pair, like Tipo and Estado.
    ''' </summary>
    Protected l_RegFiscal As Boolean
    ''' <summary>
    ''' _RegFiscal starts at numeric value 0 of eRegFiscal. The getter throws until RegFiscal is
    ''' assigned.
    ''' </summary>
    Protected _RegFiscal As cEnums.eRegFiscal

    ''' <summary>
    ''' From here each flag is declared right next to its backing field. Setters and getters treat
    ''' these fields like those grouped above.
    ''' </summary>
    Protected l_RegFiscalCadena As Boolean
    Protected _RegFiscalCadena As String
    Protected l_TipoPortesCadena As Boolean
    Protected _TipoPortesCadena As String
    Protected l_TipoCadena As Boolean
    Protected _TipoCadena As String
    Protected l_TipoCadenaAbreviada As Boolean
    Protected _TipoCadenaAbreviada As String
    Protected l_TipoCadenaSemiAbreviada As Boolean
    Protected _TipoCadenaSemiAbreviada As String
    Protected l_TipoAlbaranCadena As Boolean
    Protected _TipoAlbaranCadena As String
    Protected l_TipoAlbaranCadenaAbreviado As Boolean
    Protected _TipoAlbaranCadenaAbreviado As String
    ''' <summary>
    ''' FechaAltaCambioHora is a Date among these strings. It starts at Date.MinValue and compares
    ''' by ticks like the other dates.
    ''' </summary>
    Protected l_FechaAltaCambioHora As Boolean
    Protected _FechaAltaCambioHora As Date
    Protected l_NombreFiscal As Boolean
    Protected _NombreFiscal As String
    Protected l_NIF As Boolean
    Protected _NIF As String

    ''' <summary>
    ''' Estado is the last flagged field. Its setter is reached by direct assignment or by SetValue
    ''' Case 17.
    ''' </summary>
    Protected l_Estado As Boolean
    ''' <summary>
    ''' _Estado starts at numeric value 0 of eDocCli_Estado, but the getter throws until Estado is
    ''' assigned.
    ''' </summary>
    Protected _Estado As cEnums.eDocCli_Estado


    ''' <summary>
    ''' Linked rows have no loaded flag: the getter returns Nothing when no client has been linked
    ''' instead of throwing.
    ''' </summary>
    Protected _Clientes As Clientes_NET_Row
    ''' <summary>
    ''' PropID 110 matches Props.Clientes and SetValue Case 110.
    ''' </summary>
    <PropID(110)>
    Public Property Clientes As Clientes_NET_Row
        Get
            ' Nothing is returned both before any link and after an explicit unlink with Nothing.
            ' The two cases cannot be told apart from here.
            Return _Clientes
        End Get
        Set(ByVal value As Clientes_NET_Row)
            ' ChangeHandlers receives both the previous and the new row, so it has to run before
            ' _Clientes is overwritten. After the assignment the previous row is no longer
            ' reachable from here.
            ChangeHandlers(_Clientes, value)
            ' Assigning a row here does not change ID_Cliente, and setting ID_Cliente does not
            ' change this row. The integer key and the linked row are kept separately and can
            ' disagree.
            _Clientes = value
            ' Raised on every assignment, including the same row or Nothing again, unlike the
            ' scalar setters, which compare first.
            OnPropertyChanged("Clientes")
        End Set
    End Property

    ''' <summary>
    ''' No loaded flag and no SetValue Case. _GruposSeries stays Nothing until GruposSeries is
    ''' assigned directly.
    ''' </summary>
    Protected _GruposSeries As GruposSeries_NET_Row
    ''' <summary>
    ''' PropID 108 matches Props.GruposSeries, but SetValue has no Case 108. Setting it by number
    ''' returns lSet False.
    ''' </summary>
    <PropID(108)>
    Public Property GruposSeries As GruposSeries_NET_Row
        Get
            ' Returns Nothing when no group row has been linked. It never throws.
            Return _GruposSeries
        End Get
        Set(ByVal value As GruposSeries_NET_Row)
            ' Same order as Clientes: handlers are swapped while the old reference is still held.
            ChangeHandlers(_GruposSeries, value)
            ' ID_GrupoSeries is not updated here. A group row and the integer key are set
            ' independently.
            _GruposSeries = value
            ' Like Clientes, this notifies on every assignment, even when the same row is assigned
            ' again.
            OnPropertyChanged("GruposSeries")
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing.
    ''' </summary>
    Public ReadOnly Property Vencimientos As Efectos_NET_List
        Get
            ' Only the first read allocates. Later reads return the same instance, so a caller may
            ' keep the reference and see all later additions.
            If _Vencimientos Is Nothing Then
                ' The list starts empty. This class adds nothing to it.
                _Vencimientos = New Efectos_NET_List
                ' ControlarCambios is copied only when the list is created. Changing the row's
                ' setting later does not reach a list already built.
                _Vencimientos.ControlarCambios = ControlarCambios
            End If
            ' Returns the same list on each read, never Nothing.
            Return _Vencimientos
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Vencimientos is read once. Code in this class or a subclass that reads
    ''' _Vencimientos directly has to allow for Nothing.
    ''' </summary>
    Protected _Vencimientos As Efectos_NET_List

    ''' <summary>
    ''' No PropID, so SetValue cannot fill it. It is reachable only through this getter.
    ''' </summary>
    Public ReadOnly Property DocCliX As DocCliX_NET_List
        Get
            ' Created on first read like Vencimientos. It takes the row's ControlarCambios only at
            ' that moment.
            If _DocCliX Is Nothing Then
                ' Allocated only when _DocCliX is Nothing. The list starts empty and is reused on
                ' every later read.
                _DocCliX = New DocCliX_NET_List
                _DocCliX.ControlarCambios = ControlarCambios
            End If
            ' Never Nothing once this getter has run.
            Return _DocCliX
        End Get
    End Property
    ''' <summary>
    ''' Nothing until DocCliX is first read. Subclasses touching the field directly must check for
    ''' that.
    ''' </summary>
    Protected _DocCliX As DocCliX_NET_List


    ''' <summary>
    ''' PropID 1 matches Props.evnevioID and SetValue Case 1. The literal "verialID" passed to
    ''' NoInicializado and OnPropertyChanged must follow any rename of the property.
    ''' </summary>
    <PropID(1)>
    Public Property verialID As Integer
        Get
            ' Reading a field that was never assigned throws the exception built by NoInicializado
            ' instead of returning the type default. A caller must only read fields its load
            ' actually set.
            If l_evnevioID Then
                ' Returns the stored number, which may be 0 once the flag is set. 0 alone does not
                ' mean unset.
                Return _evnevioID
            Else
                ' The exception is built by NoInicializado and thrown here, so nothing after this
                ' line in the getter runs.
                Throw NoInicializado("verialID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the comparison, so assigning the value already held still
            ' marks the field as loaded. On a new row _evnevioID is 0, so assigning 0 sets the
            ' flag but raises no PropertyChanged. Every value-type setter here follows this order.
            l_evnevioID = True
            ' Notifies only on a real change, so repeated assignments of the same value do not
            ' refresh bindings.
            If _evnevioID <> Value Then
                ' Stored only when it differs. Example: 0 held and 15 assigned stores 15 and
                ' notifies. Assigning 15 again only sets the flag.
                _evnevioID = Value
                OnPropertyChanged("verialID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 2 matches Props.FechaAlta and SetValue Case 2. There a String xValue is parsed as a
    ''' date under the current culture, so the same text can give different dates on machines with
    ''' different settings.
    ''' </summary>
    <PropID(2)>
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then
                ' Returns the stored Date, including Date.MinValue if that was assigned
                ' explicitly.
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            ' Date equality compares ticks only. Assigning a Date with the same ticks but another
            ' Kind raises nothing and keeps the stored Kind.
            If _FechaAlta <> Value Then
                _FechaAlta = Value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 3. Assigning Date.MinValue to a fresh row sets the flag but raises nothing, because
    ''' the field already holds Date.MinValue.
    ''' </summary>
    <PropID(3)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As Date)
            ' Setting the flag first means a failed comparison cannot leave a stored value without
            ' its flag. Nothing between here and the comparison can throw.
            l_FechaModificacion = True
            If _FechaModificacion <> Value Then
                _FechaModificacion = Value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 4 matches Props.ID_Usuario and SetValue Case 4. A Long above Integer.MaxValue passed
    ''' through SetValue throws OverflowException before this setter runs.
    ''' </summary>
    <PropID(4)>
    Public Property ID_Usuario As Integer
        Get
            If l_ID_Usuario Then
                Return _ID_Usuario
            Else
                Throw NoInicializado("ID_Usuario")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Usuario = True
            If _ID_Usuario <> Value Then
                _ID_Usuario = Value
                OnPropertyChanged("ID_Usuario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 5. Example: SetValue(5, "7", lSet) parses "7" to 7, sets the flag, stores 7 over 0,
    ''' notifies and leaves lSet True.
    ''' </summary>
    <PropID(5)>
    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then
                Return _ID_Puesto
            Else
                Throw NoInicializado("ID_Puesto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Puesto = True
            If _ID_Puesto <> Value Then
                _ID_Puesto = Value
                OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 6 matches Props.Tipo and SetValue Case 6, which casts xValue to eDocCli_Tipo before
    ''' calling this setter.
    ''' </summary>
    <PropID(6)>
    Public Property Tipo As cEnums.eDocCli_Tipo
        Get
            ' The getter checks only the flag. It does not check that _Tipo is a defined member of
            ' eDocCli_Tipo.
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal Value As cEnums.eDocCli_Tipo)
            l_Tipo = True
            ' Enum values compare as their underlying numbers. Nothing checks that Value is a
            ' defined member.
            If _Tipo <> Value Then
                _Tipo = Value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 8 matches Props.Descripcion and SetValue Case 8. A non-string xValue such as 12
    ''' arrives here as "12".
    ''' </summary>
    <PropID(8)>
    Public Property Descripcion As String
        Get
            If l_Descripcion Then
                Return _Descripcion
            Else
                Throw NoInicializado("Descripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Descripcion = True
            ' Nothing is stored as "", so once assigned the getter never returns Nothing. The same
            ' rule holds for every string property in this class.
            If Value Is Nothing Then Value = ""
            ' The backing field is Nothing only before the first assignment, so the first set
            ' always notifies, even when the value is "".
            If _Descripcion IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so changing "abc" to "ABC" stores
                ' the new text and notifies.
                If Not _Descripcion.Equals(Value) Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                _Descripcion = Value
                OnPropertyChanged("Descripcion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 10. ID_Serie and ID_GrupoSeries are independent, and setting one never changes the
    ''' other.
    ''' </summary>
    <PropID(10)>
    Public Property ID_Serie As Integer
        Get
            If l_ID_Serie Then
                Return _ID_Serie
            Else
                Throw NoInicializado("ID_Serie")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Serie = True
            If _ID_Serie <> Value Then
                _ID_Serie = Value
                OnPropertyChanged("ID_Serie")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 11. Setting this key does not link or replace the GruposSeries row, and the row does
    ''' not set this key.
    ''' </summary>
    <PropID(11)>
    Public Property ID_GrupoSeries As Integer
        Get
            If l_ID_GrupoSeries Then
                Return _ID_GrupoSeries
            Else
                Throw NoInicializado("ID_GrupoSeries")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_GrupoSeries = True
            If _ID_GrupoSeries <> Value Then
                _ID_GrupoSeries = Value
                OnPropertyChanged("ID_GrupoSeries")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 12. A Double 12.5 through SetValue becomes 12 and 13.5 becomes 14, because the
    ''' conversion rounds to even.
    ''' </summary>
    <PropID(12)>
    Public Property Numero As Integer
        Get
            If l_Numero Then
                Return _Numero
            Else
                Throw NoInicializado("Numero")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Numero = True
            If _Numero <> Value Then
                _Numero = Value
                OnPropertyChanged("Numero")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 13 matches Props.NumeroOrigen. Unlike Numero it holds text, so "007" keeps its
    ''' leading zeros.
    ''' </summary>
    <PropID(13)>
    Public Property NumeroOrigen As String
        Get
            If l_NumeroOrigen Then
                Return _NumeroOrigen
            Else
                Throw NoInicializado("NumeroOrigen")
            End If
        End Get
        Set(ByVal Value As String)
            ' Example: "A1" stored, then Nothing assigned, stores "" and notifies. Assigning
            ' Nothing once more stores nothing new and raises nothing.
            l_NumeroOrigen = True
            If Value Is Nothing Then Value = ""
            If _NumeroOrigen IsNot Nothing Then
                If Not _NumeroOrigen.Equals(Value) Then
                    _NumeroOrigen = Value
                    OnPropertyChanged("NumeroOrigen")
                End If
            Else
                _NumeroOrigen = Value
                OnPropertyChanged("NumeroOrigen")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 14 matches Props.Fecha and SetValue Case 14.
    ''' </summary>
    <PropID(14)>
    Public Property Fecha As Date
        Get
            If l_Fecha Then
                Return _Fecha
            Else
                Throw NoInicializado("Fecha")
            End If
        End Get
        Set(ByVal Value As Date)
            ' Flag first, then a comparison by ticks. An identical Date still marks Fecha as
            ' loaded without a notification.
            l_Fecha = True
            If _Fecha <> Value Then
                _Fecha = Value
                OnPropertyChanged("Fecha")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 17 matches Props.Estado and SetValue Case 17, which casts to eDocCli_Estado first.
    ''' </summary>
    <PropID(17)>
    Public Property Estado As cEnums.eDocCli_Estado
        Get
            ' Before any assignment this throws, even though _Estado already holds the value 0.
            If l_Estado Then
                Return _Estado
            Else
                Throw NoInicializado("Estado")
            End If
        End Get
        Set(ByVal Value As cEnums.eDocCli_Estado)
            l_Estado = True
            ' Enum values compare by number, so assigning the numeric value already held raises
            ' nothing.
            If _Estado <> Value Then
                _Estado = Value
                OnPropertyChanged("Estado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 15. FechaOrigen has no tie to Fecha in this class, and either can be set without the
    ''' other.
    ''' </summary>
    <PropID(15)>
    Public Property FechaOrigen As Date
        Get
            If l_FechaOrigen Then
                Return _FechaOrigen
            Else
                Throw NoInicializado("FechaOrigen")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaOrigen = True
            If _FechaOrigen <> Value Then
                _FechaOrigen = Value
                OnPropertyChanged("FechaOrigen")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 16 matches Props.FechaValidez and SetValue Case 16.
    ''' </summary>
    <PropID(16)>
    Public Property FechaValidez As Date
        Get
            If l_FechaValidez Then
                Return _FechaValidez
            Else
                Throw NoInicializado("FechaValidez")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaValidez = True
            If _FechaValidez <> Value Then
                _FechaValidez = Value
                OnPropertyChanged("FechaValidez")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 18. An Integer, not a Boolean. Through SetValue True becomes -1 and False becomes 0.
    ''' </summary>
    <PropID(18)>
    Public Property FlagEstadoBloqueado As Integer
        Get
            If l_FlagEstadoBloqueado Then
                Return _FlagEstadoBloqueado
            Else
                Throw NoInicializado("FlagEstadoBloqueado")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_FlagEstadoBloqueado = True
            ' On a fresh row, False (0) raises nothing and True (-1) notifies, because only -1
            ' differs from the starting 0.
            If _FlagEstadoBloqueado <> Value Then
                _FlagEstadoBloqueado = Value
                OnPropertyChanged("FlagEstadoBloqueado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 19 matches Props.ID_Facturado and SetValue Case 19. It is a plain integer, with no
    ''' linked row property in this class.
    ''' </summary>
    <PropID(19)>
    Public Property ID_Facturado As Integer
        Get
            If l_ID_Facturado Then
                Return _ID_Facturado
            Else
                Throw NoInicializado("ID_Facturado")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Facturado = True
            If _ID_Facturado <> Value Then
                _ID_Facturado = Value
                OnPropertyChanged("ID_Facturado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 20. Example: SetValue(20, 42, lSet) on a new row sets the flag, sees 0 &lt;&gt; 42,
    ''' stores 42, notifies "ID_Cliente" and ends with lSet True.
    ''' </summary>
    <PropID(20)>
    Public Property ID_Cliente As Integer
        Get
            If l_ID_Cliente Then
                Return _ID_Cliente
            Else
                Throw NoInicializado("ID_Cliente")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Cliente = True
            ' Changing this key leaves the Clientes row as it was. Callers that rely on both must
            ' set both.
            If _ID_Cliente <> Value Then
                _ID_Cliente = Value
                OnPropertyChanged("ID_Cliente")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 21. The three agent keys 21 to 23 are separate fields with separate flags, so loading
    ''' one does not mark the others loaded.
    ''' </summary>
    <PropID(21)>
    Public Property ID_Agente1 As Integer
        Get
            If l_ID_Agente1 Then
                Return _ID_Agente1
            Else
                Throw NoInicializado("ID_Agente1")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente1 = True
            If _ID_Agente1 <> Value Then
                _ID_Agente1 = Value
                OnPropertyChanged("ID_Agente1")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 22 matches Props.ID_Agente2 and SetValue Case 22.
    ''' </summary>
    <PropID(22)>
    Public Property ID_Agente2 As Integer
        Get
            If l_ID_Agente2 Then
                Return _ID_Agente2
            Else
                Throw NoInicializado("ID_Agente2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente2 = True
            If _ID_Agente2 <> Value Then
                _ID_Agente2 = Value
                OnPropertyChanged("ID_Agente2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 23 matches Props.ID_Agente3 and SetValue Case 23.
    ''' </summary>
    <PropID(23)>
    Public Property ID_Agente3 As Integer
        Get
            If l_ID_Agente3 Then
                Return _ID_Agente3
            Else
                Throw NoInicializado("ID_Agente3")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente3 = True
            If _ID_Agente3 <> Value Then
                _ID_Agente3 = Value
                OnPropertyChanged("ID_Agente3")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 24 matches Props.ID_Autorizacion and SetValue Case 24.
    ''' </summary>
    <PropID(24)>
    Public Property ID_Autorizacion As Integer
        Get
            If l_ID_Autorizacion Then
                Return _ID_Autorizacion
            Else
                Throw NoInicializado("ID_Autorizacion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Autorizacion = True
            If _ID_Autorizacion <> Value Then
                _ID_Autorizacion = Value
                OnPropertyChanged("ID_Autorizacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 25 matches Props.ID_Almacen and SetValue Case 25.
    ''' </summary>
    <PropID(25)>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then
                Return _ID_Almacen
            Else
                Throw NoInicializado("ID_Almacen")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Almacen = True
            If _ID_Almacen <> Value Then
                _ID_Almacen = Value
                OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 26. ID_RemitenteCliente and ID_RemitenteContacto (27) are set independently. Nothing
    ''' here keeps them consistent.
    ''' </summary>
    <PropID(26)>
    Public Property ID_RemitenteCliente As Integer
        Get
            If l_ID_RemitenteCliente Then
                Return _ID_RemitenteCliente
            Else
                Throw NoInicializado("ID_RemitenteCliente")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_RemitenteCliente = True
            If _ID_RemitenteCliente <> Value Then
                _ID_RemitenteCliente = Value
                OnPropertyChanged("ID_RemitenteCliente")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 27 matches Props.ID_RemitenteContacto and SetValue Case 27.
    ''' </summary>
    <PropID(27)>
    Public Property ID_RemitenteContacto As Integer
        Get
            If l_ID_RemitenteContacto Then
                Return _ID_RemitenteContacto
            Else
                Throw NoInicializado("ID_RemitenteContacto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_RemitenteContacto = True
            If _ID_RemitenteContacto <> Value Then
                _ID_RemitenteContacto = Value
                OnPropertyChanged("ID_RemitenteContacto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 28. Like the Remitente pair, ID_EnvioCliente and ID_EnvioContacto (29) have no link
    ''' between them in this class.
    ''' </summary>
    <PropID(28)>
    Public Property ID_EnvioCliente As Integer
        Get
            If l_ID_EnvioCliente Then
                Return _ID_EnvioCliente
            Else
                Throw NoInicializado("ID_EnvioCliente")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_EnvioCliente = True
            If _ID_EnvioCliente <> Value Then
                _ID_EnvioCliente = Value
                OnPropertyChanged("ID_EnvioCliente")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 29 matches Props.ID_EnvioContacto and SetValue Case 29.
    ''' </summary>
    <PropID(29)>
    Public Property ID_EnvioContacto As Integer
        Get
            If l_ID_EnvioContacto Then
                Return _ID_EnvioContacto
            Else
                Throw NoInicializado("ID_EnvioContacto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_EnvioContacto = True
            If _ID_EnvioContacto <> Value Then
                _ID_EnvioContacto = Value
                OnPropertyChanged("ID_EnvioContacto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 30 matches Props.ID_ComoPago and SetValue Case 30.
    ''' </summary>
    <PropID(30)>
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then
                Return _ID_ComoPago
            Else
                Throw NoInicializado("ID_ComoPago")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ComoPago = True
            If _ID_ComoPago <> Value Then
                _ID_ComoPago = Value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 31 matches Props.ID_CuandoPago and SetValue Case 31.
    ''' </summary>
    <PropID(31)>
    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then
                Return _ID_CuandoPago
            Else
                Throw NoInicializado("ID_CuandoPago")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CuandoPago = True
            If _ID_CuandoPago <> Value Then
                _ID_CuandoPago = Value
                OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 32. Through SetValue an Integer 3 arrives as Decimal 3, and a String "2.5" is parsed
    ''' under the current culture's number format.
    ''' </summary>
    <PropID(32)>
    Public Property Peso As Decimal
        Get
            If l_Peso Then
                Return _Peso
            Else
                Throw NoInicializado("Peso")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Peso = True
            ' Decimal comparison ignores scale. With 1.0 stored, assigning 1.00 counts as equal,
            ' keeps 1.0 and raises nothing. The same holds for every Decimal property here.
            If _Peso <> Value Then
                _Peso = Value
                OnPropertyChanged("Peso")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 33 matches Props.Bultos and SetValue Case 33.
    ''' </summary>
    <PropID(33)>
    Public Property Bultos As Integer
        Get
            If l_Bultos Then
                Return _Bultos
            Else
                Throw NoInicializado("Bultos")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Bultos = True
            If _Bultos <> Value Then
                _Bultos = Value
                OnPropertyChanged("Bultos")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 34. The stored number is kept as given. No range such as 0 to 100 is checked here.
    ''' </summary>
    <PropID(34)>
    Public Property DtoGlobal As Decimal
        Get
            If l_DtoGlobal Then
                Return _DtoGlobal
            Else
                Throw NoInicializado("DtoGlobal")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoGlobal = True
            ' -0 and 0 compare equal as Decimal, so assigning one over the other raises nothing.
            If _DtoGlobal <> Value Then
                _DtoGlobal = Value
                OnPropertyChanged("DtoGlobal")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 35 matches Props.DtoPPago and SetValue Case 35.
    ''' </summary>
    <PropID(35)>
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then
                Return _DtoPPago
            Else
                Throw NoInicializado("DtoPPago")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoPPago = True
            If _DtoPPago <> Value Then
                _DtoPPago = Value
                OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 36. Dto4, Dto5 and Dto6 each have their own flag, so loading one leaves the others
    ''' unreadable.
    ''' </summary>
    <PropID(36)>
    Public Property Dto4 As Decimal
        Get
            If l_Dto4 Then
                Return _Dto4
            Else
                Throw NoInicializado("Dto4")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Dto4 = True
            If _Dto4 <> Value Then
                _Dto4 = Value
                OnPropertyChanged("Dto4")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 37 matches Props.Dto5 and SetValue Case 37.
    ''' </summary>
    <PropID(37)>
    Public Property Dto5 As Decimal
        Get
            If l_Dto5 Then
                Return _Dto5
            Else
                Throw NoInicializado("Dto5")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Dto5 = True
            If _Dto5 <> Value Then
                _Dto5 = Value
                OnPropertyChanged("Dto5")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 38 matches Props.Dto6 and SetValue Case 38.
    ''' </summary>
    <PropID(38)>
    Public Property Dto6 As Decimal
        Get
            If l_Dto6 Then
                Return _Dto6
            Else
                Throw NoInicializado("Dto6")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Dto6 = True
            If _Dto6 <> Value Then
                _Dto6 = Value
                OnPropertyChanged("Dto6")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 39 matches Props.IncrementoDto and SetValue Case 39. It is not combined with the Dto
    ''' fields anywhere in this class.
    ''' </summary>
    <PropID(39)>
    Public Property IncrementoDto As Decimal
        Get
            If l_IncrementoDto Then
                Return _IncrementoDto
            Else
                Throw NoInicializado("IncrementoDto")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_IncrementoDto = True
            If _IncrementoDto <> Value Then
                _IncrementoDto = Value
                OnPropertyChanged("IncrementoDto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 41. Its text counterpart ConceptoSuplidos (42) is a separate field with its own flag.
    ''' </summary>
    <PropID(41)>
    Public Property Suplidos As Decimal
        Get
            If l_Suplidos Then
                Return _Suplidos
            Else
                Throw NoInicializado("Suplidos")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Suplidos = True
            If _Suplidos <> Value Then
                _Suplidos = Value
                OnPropertyChanged("Suplidos")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 42. A row may have Suplidos loaded and ConceptoSuplidos unloaded, and reading the
    ''' latter then throws.
    ''' </summary>
    <PropID(42)>
    Public Property ConceptoSuplidos As String
        Get
            If l_ConceptoSuplidos Then
                Return _ConceptoSuplidos
            Else
                Throw NoInicializado("ConceptoSuplidos")
            End If
        End Get
        Set(ByVal Value As String)
            ' The flag is set before Nothing is replaced by "", so even a Nothing assignment makes
            ' the getter return "" from then on.
            l_ConceptoSuplidos = True
            If Value Is Nothing Then Value = ""
            If _ConceptoSuplidos IsNot Nothing Then
                If Not _ConceptoSuplidos.Equals(Value) Then
                    _ConceptoSuplidos = Value
                    OnPropertyChanged("ConceptoSuplidos")
                End If
            Else
                _ConceptoSuplidos = Value
                OnPropertyChanged("ConceptoSuplidos")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 43 matches Props.Retencion and SetValue Case 43. It is a Decimal amount, separate
    ''' from the ID_Retencion key.
    ''' </summary>
    <PropID(43)>
    Public Property Retencion As Decimal
        Get
            If l_Retencion Then
                Return _Retencion
            Else
                Throw NoInicializado("Retencion")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Retencion = True
            If _Retencion <> Value Then
                _Retencion = Value
                OnPropertyChanged("Retencion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 44. Setting this key does not touch Retencion, and neither field is derived from the
    ''' other here.
    ''' </summary>
    <PropID(44)>
    Public Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then
                Return _ID_Retencion
            Else
                Throw NoInicializado("ID_Retencion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Retencion = True
            If _ID_Retencion <> Value Then
                _ID_Retencion = Value
                OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 45 matches Props.RegFiscal and SetValue Case 45. Its text form is held separately in
    ''' RegFiscalCadena (95).
    ''' </summary>
    <PropID(45)>
    Public Property RegFiscal As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw NoInicializado("RegFiscal")
            End If
        End Get
        Set(ByVal Value As cEnums.eRegFiscal)
            l_RegFiscal = True
            ' Changing RegFiscal does not update RegFiscalCadena. The two fields are set
            ' independently.
            If _RegFiscal <> Value Then
                _RegFiscal = Value
                OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 47. BaseImponible is stored as given. This class computes no totals from discounts or
    ''' lines.
    ''' </summary>
    <PropID(47)>
    Public Property BaseImponible As Decimal
        Get
            If l_BaseImponible Then
                Return _BaseImponible
            Else
                Throw NoInicializado("BaseImponible")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_BaseImponible = True
            If _BaseImponible <> Value Then
                _BaseImponible = Value
                OnPropertyChanged("BaseImponible")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 48 matches Props.TotalImporte and SetValue Case 48. It is not derived from
    ''' BaseImponible here.
    ''' </summary>
    <PropID(48)>
    Public Property TotalImporte As Decimal
        Get
            If l_TotalImporte Then
                Return _TotalImporte
            Else
                Throw NoInicializado("TotalImporte")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_TotalImporte = True
            If _TotalImporte <> Value Then
                _TotalImporte = Value
                OnPropertyChanged("TotalImporte")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 49. Aux1 to Aux6 (49 to 54) share the same string setter, each with its own flag.
    ''' </summary>
    <PropID(49)>
    Public Property Aux1 As String
        Get
            If l_Aux1 Then
                Return _Aux1
            Else
                Throw NoInicializado("Aux1")
            End If
        End Get
        Set(ByVal Value As String)
            ' Example: on a new row, assigning "" sets the flag, stores "" and still notifies,
            ' because _Aux1 was Nothing.
            l_Aux1 = True
            If Value Is Nothing Then Value = ""
            If _Aux1 IsNot Nothing Then
                If Not _Aux1.Equals(Value) Then
                    _Aux1 = Value
                    OnPropertyChanged("Aux1")
                End If
            Else
                _Aux1 = Value
                OnPropertyChanged("Aux1")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 50 matches Props.Aux2 and SetValue Case 50.
    ''' </summary>
    <PropID(50)>
    Public Property Aux2 As String
        Get
            If l_Aux2 Then
                Return _Aux2
            Else
                Throw NoInicializado("Aux2")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux2 = True
            If Value Is Nothing Then Value = ""
            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(Value) Then
                    _Aux2 = Value
                    OnPropertyChanged("Aux2")
                End If
            Else
                _Aux2 = Value
                OnPropertyChanged("Aux2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 51 matches Props.Aux3 and SetValue Case 51.
    ''' </summary>
    <PropID(51)>
    Public Property Aux3 As String
        Get
            If l_Aux3 Then
                Return _Aux3
            Else
                Throw NoInicializado("Aux3")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux3 = True
            If Value Is Nothing Then Value = ""
            If _Aux3 IsNot Nothing Then
                If Not _Aux3.Equals(Value) Then
                    _Aux3 = Value
                    OnPropertyChanged("Aux3")
                End If
            Else
                _Aux3 = Value
                OnPropertyChanged("Aux3")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 52 matches Props.Aux4 and SetValue Case 52.
    ''' </summary>
    <PropID(52)>
    Public Property Aux4 As String
        Get
            If l_Aux4 Then
                Return _Aux4
            Else
                Throw NoInicializado("Aux4")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux4 = True
            If Value Is Nothing Then Value = ""
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(Value) Then
                    _Aux4 = Value
                    OnPropertyChanged("Aux4")
                End If
            Else
                _Aux4 = Value
                OnPropertyChanged("Aux4")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 53 matches Props.Aux5 and SetValue Case 53.
    ''' </summary>
    <PropID(53)>
    Public Property Aux5 As String
        Get
            If l_Aux5 Then
                Return _Aux5
            Else
                Throw NoInicializado("Aux5")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux5 = True
            If Value Is Nothing Then Value = ""
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(Value) Then
                    _Aux5 = Value
                    OnPropertyChanged("Aux5")
                End If
            Else
                _Aux5 = Value
                OnPropertyChanged("Aux5")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 54 matches Props.Aux6 and SetValue Case 54, the last of the Aux fields.
    ''' </summary>
    <PropID(54)>
    Public Property Aux6 As String
        Get
            If l_Aux6 Then
                Return _Aux6
            Else
                Throw NoInicializado("Aux6")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux6 = True
            If Value Is Nothing Then Value = ""
            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(Value) Then
                    _Aux6 = Value
                    OnPropertyChanged("Aux6")
                End If
            Else
                _Aux6 = Value
                OnPropertyChanged("Aux6")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 55. Cambio is a Decimal. The adjacent Props.TipoCambio (56) has no property to go
    ''' with it.
    ''' </summary>
    <PropID(55)>
    Public Property Cambio As Decimal
        Get
            If l_Cambio Then
                Return _Cambio
            Else
                Throw NoInicializado("Cambio")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Cambio = True
            If _Cambio <> Value Then
                _Cambio = Value
                OnPropertyChanged("Cambio")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 57 matches Props.ID_CierreCaja and SetValue Case 57.
    ''' </summary>
    <PropID(57)>
    Public Property ID_CierreCaja As Integer
        Get
            If l_ID_CierreCaja Then
                Return _ID_CierreCaja
            Else
                Throw NoInicializado("ID_CierreCaja")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CierreCaja = True
            If _ID_CierreCaja <> Value Then
                _ID_CierreCaja = Value
                OnPropertyChanged("ID_CierreCaja")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 58 matches Props.ID_FacturaRectificada and SetValue Case 58. The related text
    ''' CausaFacturaRectificativa (88) is set separately.
    ''' </summary>
    <PropID(58)>
    Public Property ID_FacturaRectificada As Integer
        Get
            If l_ID_FacturaRectificada Then
                Return _ID_FacturaRectificada
            Else
                Throw NoInicializado("ID_FacturaRectificada")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FacturaRectificada = True
            If _ID_FacturaRectificada <> Value Then
                _ID_FacturaRectificada = Value
                OnPropertyChanged("ID_FacturaRectificada")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 59. ID_Tarifa and ID_TarifaExcepciones (60) are independent keys with separate flags.
    ''' </summary>
    <PropID(59)>
    Public Property ID_Tarifa As Integer
        Get
            If l_ID_Tarifa Then
                Return _ID_Tarifa
            Else
                Throw NoInicializado("ID_Tarifa")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tarifa = True
            If _ID_Tarifa <> Value Then
                _ID_Tarifa = Value
                OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 60 matches Props.ID_TarifaExcepciones and SetValue Case 60.
    ''' </summary>
    <PropID(60)>
    Public Property ID_TarifaExcepciones As Integer
        Get
            If l_ID_TarifaExcepciones Then
                Return _ID_TarifaExcepciones
            Else
                Throw NoInicializado("ID_TarifaExcepciones")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaExcepciones = True
            If _ID_TarifaExcepciones <> Value Then
                _ID_TarifaExcepciones = Value
                OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 61. Assigning the same text twice notifies only once, on the first assignment.
    ''' </summary>
    <PropID(61)>
    Public Property TituloDoc As String
        Get
            If l_TituloDoc Then
                Return _TituloDoc
            Else
                Throw NoInicializado("TituloDoc")
            End If
        End Get
        Set(ByVal Value As String)
            l_TituloDoc = True
            If Value Is Nothing Then Value = ""
            If _TituloDoc IsNot Nothing Then
                If Not _TituloDoc.Equals(Value) Then
                    _TituloDoc = Value
                    OnPropertyChanged("TituloDoc")
                End If
            Else
                _TituloDoc = Value
                OnPropertyChanged("TituloDoc")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 62 matches Props.ID_AreaVenta and SetValue Case 62.
    ''' </summary>
    <PropID(62)>
    Public Property ID_AreaVenta As Integer
        Get
            If l_ID_AreaVenta Then
                Return _ID_AreaVenta
            Else
                Throw NoInicializado("ID_AreaVenta")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_AreaVenta = True
            If _ID_AreaVenta <> Value Then
                _ID_AreaVenta = Value
                OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 63 matches Props.ID_Delegacion and SetValue Case 63.
    ''' </summary>
    <PropID(63)>
    Public Property ID_Delegacion As Integer
        Get
            If l_ID_Delegacion Then
                Return _ID_Delegacion
            Else
                Throw NoInicializado("ID_Delegacion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion <> Value Then
                _ID_Delegacion = Value
                OnPropertyChanged("ID_Delegacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 64 matches Props.ID_Reservador and SetValue Case 64.
    ''' </summary>
    <PropID(64)>
    Public Property ID_Reservador As Integer
        Get
            If l_ID_Reservador Then
                Return _ID_Reservador
            Else
                Throw NoInicializado("ID_Reservador")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Reservador = True
            If _ID_Reservador <> Value Then
                _ID_Reservador = Value
                OnPropertyChanged("ID_Reservador")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 65 matches Props.ID_ClienteAgencia and SetValue Case 65. It is separate from
    ''' ID_Cliente and from the Clientes row.
    ''' </summary>
    <PropID(65)>
    Public Property ID_ClienteAgencia As Integer
        Get
            If l_ID_ClienteAgencia Then
                Return _ID_ClienteAgencia
            Else
                Throw NoInicializado("ID_ClienteAgencia")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ClienteAgencia = True
            If _ID_ClienteAgencia <> Value Then
                _ID_ClienteAgencia = Value
                OnPropertyChanged("ID_ClienteAgencia")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 66. FechaEntrada and FechaSalida (67) are stored independently. No order between them
    ''' is checked.
    ''' </summary>
    <PropID(66)>
    Public Property FechaEntrada As Date
        Get
            If l_FechaEntrada Then
                Return _FechaEntrada
            Else
                Throw NoInicializado("FechaEntrada")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaEntrada = True
            If _FechaEntrada <> Value Then
                _FechaEntrada = Value
                OnPropertyChanged("FechaEntrada")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 67 matches Props.FechaSalida and SetValue Case 67.
    ''' </summary>
    <PropID(67)>
    Public Property FechaSalida As Date
        Get
            If l_FechaSalida Then
                Return _FechaSalida
            Else
                Throw NoInicializado("FechaSalida")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaSalida = True
            If _FechaSalida <> Value Then
                _FechaSalida = Value
                OnPropertyChanged("FechaSalida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 68 matches Props.ID_Devolucion and SetValue Case 68.
    ''' </summary>
    <PropID(68)>
    Public Property ID_Devolucion As Integer
        Get
            If l_ID_Devolucion Then
                Return _ID_Devolucion
            Else
                Throw NoInicializado("ID_Devolucion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Devolucion = True
            If _ID_Devolucion <> Value Then
                _ID_Devolucion = Value
                OnPropertyChanged("ID_Devolucion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 69 matches Props.ID_WebClient and SetValue Case 69.
    ''' </summary>
    <PropID(69)>
    Public Property ID_WebClient As Integer
        Get
            If l_ID_WebClient Then
                Return _ID_WebClient
            Else
                Throw NoInicializado("ID_WebClient")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_WebClient = True
            If _ID_WebClient <> Value Then
                _ID_WebClient = Value
                OnPropertyChanged("ID_WebClient")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 70 matches Props.ID_FormaEnvio and SetValue Case 70.
    ''' </summary>
    <PropID(70)>
    Public Property ID_FormaEnvio As Integer
        Get
            If l_ID_FormaEnvio Then
                Return _ID_FormaEnvio
            Else
                Throw NoInicializado("ID_FormaEnvio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FormaEnvio = True
            If _ID_FormaEnvio <> Value Then
                _ID_FormaEnvio = Value
                OnPropertyChanged("ID_FormaEnvio")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 71 matches Props.ID_Asiento and SetValue Case 71.
    ''' </summary>
    <PropID(71)>
    Public Property ID_Asiento As Integer
        Get
            If l_ID_Asiento Then
                Return _ID_Asiento
            Else
                Throw NoInicializado("ID_Asiento")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Asiento = True
            If _ID_Asiento <> Value Then
                _ID_Asiento = Value
                OnPropertyChanged("ID_Asiento")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 72 matches Props.ID_TipoContingente and SetValue Case 72.
    ''' </summary>
    <PropID(72)>
    Public Property ID_TipoContingente As Integer
        Get
            If l_ID_TipoContingente Then
                Return _ID_TipoContingente
            Else
                Throw NoInicializado("ID_TipoContingente")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TipoContingente = True
            If _ID_TipoContingente <> Value Then
                _ID_TipoContingente = Value
                OnPropertyChanged("ID_TipoContingente")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 73 matches Props.ID_Transportista and SetValue Case 73.
    ''' </summary>
    <PropID(73)>
    Public Property ID_Transportista As Integer
        Get
            If l_ID_Transportista Then
                Return _ID_Transportista
            Else
                Throw NoInicializado("ID_Transportista")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Transportista = True
            If _ID_Transportista <> Value Then
                _ID_Transportista = Value
                OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 74 matches Props.ID_Tecnico and SetValue Case 74.
    ''' </summary>
    <PropID(74)>
    Public Property ID_Tecnico As Integer
        Get
            If l_ID_Tecnico Then
                Return _ID_Tecnico
            Else
                Throw NoInicializado("ID_Tecnico")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tecnico = True
            If _ID_Tecnico <> Value Then
                _ID_Tecnico = Value
                OnPropertyChanged("ID_Tecnico")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 75 matches Props.ID_Veterinario and SetValue Case 75.
    ''' </summary>
    <PropID(75)>
    Public Property ID_Veterinario As Integer
        Get
            If l_ID_Veterinario Then
                Return _ID_Veterinario
            Else
                Throw NoInicializado("ID_Veterinario")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Veterinario = True
            If _ID_Veterinario <> Value Then
                _ID_Veterinario = Value
                OnPropertyChanged("ID_Veterinario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 76 matches Props.ID_ContactoExterno and SetValue Case 76.
    ''' </summary>
    <PropID(76)>
    Public Property ID_ContactoExterno As Integer
        Get
            If l_ID_ContactoExterno Then
                Return _ID_ContactoExterno
            Else
                Throw NoInicializado("ID_ContactoExterno")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ContactoExterno = True
            If _ID_ContactoExterno <> Value Then
                _ID_ContactoExterno = Value
                OnPropertyChanged("ID_ContactoExterno")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 77 matches Props.FechaReserva and SetValue Case 77.
    ''' </summary>
    <PropID(77)>
    Public Property FechaReserva As Date
        Get
            If l_FechaReserva Then
                Return _FechaReserva
            Else
                Throw NoInicializado("FechaReserva")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaReserva = True
            If _FechaReserva <> Value Then
                _FechaReserva = Value
                OnPropertyChanged("FechaReserva")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 78 matches Props.NexoHstHotel and SetValue Case 78, the last number before the gap at
    ''' 79.
    ''' </summary>
    <PropID(78)>
    Public Property NexoHstHotel As Integer
        Get
            If l_NexoHstHotel Then
                Return _NexoHstHotel
            Else
                Throw NoInicializado("NexoHstHotel")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NexoHstHotel = True
            If _NexoHstHotel <> Value Then
                _NexoHstHotel = Value
                OnPropertyChanged("NexoHstHotel")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 80. ImporteNuevosPuntos and ImporteDtoPuntos (81) are stored as given. Neither is
    ''' computed from the other.
    ''' </summary>
    <PropID(80)>
    Public Property ImporteNuevosPuntos As Decimal
        Get
            If l_ImporteNuevosPuntos Then
                Return _ImporteNuevosPuntos
            Else
                Throw NoInicializado("ImporteNuevosPuntos")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_ImporteNuevosPuntos = True
            If _ImporteNuevosPuntos <> Value Then
                _ImporteNuevosPuntos = Value
                OnPropertyChanged("ImporteNuevosPuntos")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 81 matches Props.ImporteDtoPuntos and SetValue Case 81.
    ''' </summary>
    <PropID(81)>
    Public Property ImporteDtoPuntos As Decimal
        Get
            If l_ImporteDtoPuntos Then
                Return _ImporteDtoPuntos
            Else
                Throw NoInicializado("ImporteDtoPuntos")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_ImporteDtoPuntos = True
            If _ImporteDtoPuntos <> Value Then
                _ImporteDtoPuntos = Value
                OnPropertyChanged("ImporteDtoPuntos")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 82 matches Props.FechaEntrega and SetValue Case 82.
    ''' </summary>
    <PropID(82)>
    Public Property FechaEntrega As Date
        Get
            If l_FechaEntrega Then
                Return _FechaEntrega
            Else
                Throw NoInicializado("FechaEntrega")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaEntrega = True
            If _FechaEntrega <> Value Then
                _FechaEntrega = Value
                OnPropertyChanged("FechaEntrega")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 83 matches Props.FechaFacturarAPartirDe and SetValue Case 83.
    ''' </summary>
    <PropID(83)>
    Public Property FechaFacturarAPartirDe As Date
        Get
            If l_FechaFacturarAPartirDe Then
                Return _FechaFacturarAPartirDe
            Else
                Throw NoInicializado("FechaFacturarAPartirDe")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaFacturarAPartirDe = True
            If _FechaFacturarAPartirDe <> Value Then
                _FechaFacturarAPartirDe = Value
                OnPropertyChanged("FechaFacturarAPartirDe")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 84. The text is stored as given. Case matters, so "fob" replacing "FOB" counts as a
    ''' change.
    ''' </summary>
    <PropID(84)>
    Public Property IncotermCode As String
        Get
            If l_IncotermCode Then
                Return _IncotermCode
            Else
                Throw NoInicializado("IncotermCode")
            End If
        End Get
        Set(ByVal Value As String)
            l_IncotermCode = True
            If Value Is Nothing Then Value = ""
            If _IncotermCode IsNot Nothing Then
                If Not _IncotermCode.Equals(Value) Then
                    _IncotermCode = Value
                    OnPropertyChanged("IncotermCode")
                End If
            Else
                _IncotermCode = Value
                OnPropertyChanged("IncotermCode")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 85 matches Props.IncotermInfo and SetValue Case 85.
    ''' </summary>
    <PropID(85)>
    Public Property IncotermInfo As String
        Get
            If l_IncotermInfo Then
                Return _IncotermInfo
            Else
                Throw NoInicializado("IncotermInfo")
            End If
        End Get
        Set(ByVal Value As String)
            l_IncotermInfo = True
            If Value Is Nothing Then Value = ""
            If _IncotermInfo IsNot Nothing Then
                If Not _IncotermInfo.Equals(Value) Then
                    _IncotermInfo = Value
                    OnPropertyChanged("IncotermInfo")
                End If
            Else
                _IncotermInfo = Value
                OnPropertyChanged("IncotermInfo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 86 matches Props.ResumenContenido and SetValue Case 86.
    ''' </summary>
    <PropID(86)>
    Public Property ResumenContenido As String
        Get
            If l_ResumenContenido Then
                Return _ResumenContenido
            Else
                Throw NoInicializado("ResumenContenido")
            End If
        End Get
        Set(ByVal Value As String)
            l_ResumenContenido = True
            If Value Is Nothing Then Value = ""
            If _ResumenContenido IsNot Nothing Then
                If Not _ResumenContenido.Equals(Value) Then
                    _ResumenContenido = Value
                    OnPropertyChanged("ResumenContenido")
                End If
            Else
                _ResumenContenido = Value
                OnPropertyChanged("ResumenContenido")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 87 matches Props.NotaImprimible and SetValue Case 87.
    ''' </summary>
    <PropID(87)>
    Public Property NotaImprimible As String
        Get
            If l_NotaImprimible Then
                Return _NotaImprimible
            Else
                Throw NoInicializado("NotaImprimible")
            End If
        End Get
        Set(ByVal Value As String)
            l_NotaImprimible = True
            If Value Is Nothing Then Value = ""
            If _NotaImprimible IsNot Nothing Then
                If Not _NotaImprimible.Equals(Value) Then
                    _NotaImprimible = Value
                    OnPropertyChanged("NotaImprimible")
                End If
            Else
                _NotaImprimible = Value
                OnPropertyChanged("NotaImprimible")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 88 matches Props.CausaFacturaRectificativa and SetValue Case 88.
    ''' </summary>
    <PropID(88)>
    Public Property CausaFacturaRectificativa As String
        Get
            If l_CausaFacturaRectificativa Then
                Return _CausaFacturaRectificativa
            Else
                Throw NoInicializado("CausaFacturaRectificativa")
            End If
        End Get
        Set(ByVal Value As String)
            l_CausaFacturaRectificativa = True
            If Value Is Nothing Then Value = ""
            If _CausaFacturaRectificativa IsNot Nothing Then
                If Not _CausaFacturaRectificativa.Equals(Value) Then
                    _CausaFacturaRectificativa = Value
                    OnPropertyChanged("CausaFacturaRectificativa")
                End If
            Else
                _CausaFacturaRectificativa = Value
                OnPropertyChanged("CausaFacturaRectificativa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 89 matches Props.EtiquetaCliente and SetValue Case 89.
    ''' </summary>
    <PropID(89)>
    Public Property EtiquetaCliente As String
        Get
            If l_EtiquetaCliente Then
                Return _EtiquetaCliente
            Else
                Throw NoInicializado("EtiquetaCliente")
            End If
        End Get
        Set(ByVal Value As String)
            l_EtiquetaCliente = True
            If Value Is Nothing Then Value = ""
            If _EtiquetaCliente IsNot Nothing Then
                If Not _EtiquetaCliente.Equals(Value) Then
                    _EtiquetaCliente = Value
                    OnPropertyChanged("EtiquetaCliente")
                End If
            Else
                _EtiquetaCliente = Value
                OnPropertyChanged("EtiquetaCliente")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 90. ID_Moneda2, ValorMoneda2 (91) and TotalImporteMoneda2 (92) are separate fields,
    ''' and none is updated when another changes.
    ''' </summary>
    <PropID(90)>
    Public Property ID_Moneda2 As Integer
        Get
            If l_ID_Moneda2 Then
                Return _ID_Moneda2
            Else
                Throw NoInicializado("ID_Moneda2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Moneda2 = True
            If _ID_Moneda2 <> Value Then
                _ID_Moneda2 = Value
                OnPropertyChanged("ID_Moneda2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 91 matches Props.ValorMoneda2 and SetValue Case 91.
    ''' </summary>
    <PropID(91)>
    Public Property ValorMoneda2 As Decimal
        Get
            If l_ValorMoneda2 Then
                Return _ValorMoneda2
            Else
                Throw NoInicializado("ValorMoneda2")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_ValorMoneda2 = True
            If _ValorMoneda2 <> Value Then
                _ValorMoneda2 = Value
                OnPropertyChanged("ValorMoneda2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 92. It is stored as given, not computed from TotalImporte and ValorMoneda2 in this
    ''' class.
    ''' </summary>
    <PropID(92)>
    Public Property TotalImporteMoneda2 As Decimal
        Get
            If l_TotalImporteMoneda2 Then
                Return _TotalImporteMoneda2
            Else
                Throw NoInicializado("TotalImporteMoneda2")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_TotalImporteMoneda2 = True
            If _TotalImporteMoneda2 <> Value Then
                _TotalImporteMoneda2 = Value
                OnPropertyChanged("TotalImporteMoneda2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 93 matches Props.Comentario and SetValue Case 93.
    ''' </summary>
    <PropID(93)>
    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal Value As String)
            l_Comentario = True
            If Value Is Nothing Then Value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(Value) Then
                    _Comentario = Value
                    OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = Value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 94 matches Props.ID_InversionSP and SetValue Case 94.
    ''' </summary>
    <PropID(94)>
    Public Property ID_InversionSP As Integer
        Get
            If l_ID_InversionSP Then
                Return _ID_InversionSP
            Else
                Throw NoInicializado("ID_InversionSP")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_InversionSP = True
            If _ID_InversionSP <> Value Then
                _ID_InversionSP = Value
                OnPropertyChanged("ID_InversionSP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropID 95. This text is held apart from RegFiscal, so a caller changing one must change the
    ''' other itself.
    ''' </summary>
    <PropID(95)>
    Public Property RegFiscalCadena As String
        Get
            If l_RegFiscalCadena Then
                Return _RegFiscalCadena
            Else
                Throw NoInicializado("RegFiscalCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_RegFiscalCadena = True
            If Value Is Nothing Then Value = ""
            If _RegFiscalCadena IsNot Nothing Then
                If Not _RegFiscalCadena.Equals(Value) Then
                    _RegFiscalCadena = Value
                    OnPropertyChanged("RegFiscalCadena")
                End If
            Else
                _RegFiscalCadena = Value
                OnPropertyChanged("RegFiscalCadena")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 96. There is no TipoPortes property. This string is the only form of it stored in the
    ''' row.
    ''' </summary>
    <PropID(96)>
    Public Property TipoPortesCadena As String
        Get
            If l_TipoPortesCadena Then
                Return _TipoPortesCadena
            Else
                Throw NoInicializado("TipoPortesCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoPortesCadena = True
            If Value Is Nothing Then Value = ""
            If _TipoPortesCadena IsNot Nothing Then
                If Not _TipoPortesCadena.Equals(Value) Then
                    _TipoPortesCadena = Value
                    OnPropertyChanged("TipoPortesCadena")
                End If
            Else
                _TipoPortesCadena = Value
                OnPropertyChanged("TipoPortesCadena")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 97. TipoCadena, TipoCadenaAbreviada and TipoCadenaSemiAbreviada (97 to 99) are not
    ''' derived from Tipo here. Each is assigned on its own.
    ''' </summary>
    <PropID(97)>
    Public Property TipoCadena As String
        Get
            If l_TipoCadena Then
                Return _TipoCadena
            Else
                Throw NoInicializado("TipoCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoCadena = True
            If Value Is Nothing Then Value = ""
            If _TipoCadena IsNot Nothing Then
                If Not _TipoCadena.Equals(Value) Then
                    _TipoCadena = Value
                    OnPropertyChanged("TipoCadena")
                End If
            Else
                _TipoCadena = Value
                OnPropertyChanged("TipoCadena")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 98 matches Props.TipoCadenaAbreviada and SetValue Case 98.
    ''' </summary>
    <PropID(98)>
    Public Property TipoCadenaAbreviada As String
        Get
            If l_TipoCadenaAbreviada Then
                Return _TipoCadenaAbreviada
            Else
                Throw NoInicializado("TipoCadenaAbreviada")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoCadenaAbreviada = True
            If Value Is Nothing Then Value = ""
            If _TipoCadenaAbreviada IsNot Nothing Then
                If Not _TipoCadenaAbreviada.Equals(Value) Then
                    _TipoCadenaAbreviada = Value
                    OnPropertyChanged("TipoCadenaAbreviada")
                End If
            Else
                _TipoCadenaAbreviada = Value
                OnPropertyChanged("TipoCadenaAbreviada")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 99 matches Props.TipoCadenaSemiAbreviada and SetValue Case 99.
    ''' </summary>
    <PropID(99)>
    Public Property TipoCadenaSemiAbreviada As String
        Get
            If l_TipoCadenaSemiAbreviada Then
                Return _TipoCadenaSemiAbreviada
            Else
                Throw NoInicializado("TipoCadenaSemiAbreviada")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoCadenaSemiAbreviada = True
            If Value Is Nothing Then Value = ""
            If _TipoCadenaSemiAbreviada IsNot Nothing Then
                If Not _TipoCadenaSemiAbreviada.Equals(Value) Then
                    _TipoCadenaSemiAbreviada = Value
                    OnPropertyChanged("TipoCadenaSemiAbreviada")
                End If
            Else
                _TipoCadenaSemiAbreviada = Value
                OnPropertyChanged("TipoCadenaSemiAbreviada")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 100. There is no TipoAlbaran property, so this string and TipoAlbaranCadenaAbreviado
    ''' are the only forms kept.
    ''' </summary>
    <PropID(100)>
    Public Property TipoAlbaranCadena As String
        Get
            If l_TipoAlbaranCadena Then
                Return _TipoAlbaranCadena
            Else
                Throw NoInicializado("TipoAlbaranCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoAlbaranCadena = True
            If Value Is Nothing Then Value = ""
            If _TipoAlbaranCadena IsNot Nothing Then
                If Not _TipoAlbaranCadena.Equals(Value) Then
                    _TipoAlbaranCadena = Value
                    OnPropertyChanged("TipoAlbaranCadena")
                End If
            Else
                _TipoAlbaranCadena = Value
                OnPropertyChanged("TipoAlbaranCadena")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 101 matches Props.TipoAlbaranCadenaAbreviado and SetValue Case 101.
    ''' </summary>
    <PropID(101)>
    Public Property TipoAlbaranCadenaAbreviado As String
        Get
            If l_TipoAlbaranCadenaAbreviado Then
                Return _TipoAlbaranCadenaAbreviado
            Else
                Throw NoInicializado("TipoAlbaranCadenaAbreviado")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoAlbaranCadenaAbreviado = True
            If Value Is Nothing Then Value = ""
            If _TipoAlbaranCadenaAbreviado IsNot Nothing Then
                If Not _TipoAlbaranCadenaAbreviado.Equals(Value) Then
                    _TipoAlbaranCadenaAbreviado = Value
                    OnPropertyChanged("TipoAlbaranCadenaAbreviado")
                End If
            Else
                _TipoAlbaranCadenaAbreviado = Value
                OnPropertyChanged("TipoAlbaranCadenaAbreviado")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 102. It is a Date stored independently of FechaAlta. Setting one leaves the other and
    ''' its flag as they were.
    ''' </summary>
    <PropID(102)>
    Public Property FechaAltaCambioHora As Date
        Get
            If l_FechaAltaCambioHora Then
                Return _FechaAltaCambioHora
            Else
                Throw NoInicializado("FechaAltaCambioHora")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAltaCambioHora = True
            If _FechaAltaCambioHora <> Value Then
                _FechaAltaCambioHora = Value
                OnPropertyChanged("FechaAltaCambioHora")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 103. NombreFiscal and NIF (104) are stored on the row itself. Neither is read from
    ''' the Clientes row.
    ''' </summary>
    <PropID(103)>
    Public Property NombreFiscal As String
        Get
            If l_NombreFiscal Then
                Return _NombreFiscal
            Else
                Throw NoInicializado("NombreFiscal")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreFiscal = True
            If Value Is Nothing Then Value = ""
            If _NombreFiscal IsNot Nothing Then
                If Not _NombreFiscal.Equals(Value) Then
                    _NombreFiscal = Value
                    OnPropertyChanged("NombreFiscal")
                End If
            Else
                _NombreFiscal = Value
                OnPropertyChanged("NombreFiscal")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PropID 104, the last flagged scalar property and the last numbered Case before 110 in
    ''' SetValue.
    ''' </summary>
    <PropID(104)>
    Public Property NIF As String
        Get
            If l_NIF Then
                Return _NIF
            Else
                Throw NoInicializado("NIF")
            End If
        End Get
        Set(ByVal Value As String)
            l_NIF = True
            If Value Is Nothing Then Value = ""
            If _NIF IsNot Nothing Then
                If Not _NIF.Equals(Value) Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            Else
                _NIF = Value
                OnPropertyChanged("NIF")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Sets one field by its PropID number. Each value goes through the property's setter, so
    ''' loaded flags and change notifications behave as for a direct assignment. Nothing arrives as
    ''' the type default (0, Date.MinValue, or "" for strings) and still marks the field as loaded.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' xValue is converted to each property's type by Visual Basic's late conversion. A Double
        ' 2.5 becomes Integer 2 and 3.5 becomes 4, because it rounds to even. A String such as
        ' "12" is parsed. A value that cannot be converted throws InvalidCastException before the
        ' setter runs, so the field, its flag and lSet are left as they were.
        Select Case nID_Property
            ' Each Case number must equal the PropID on the property it assigns. Case 1 reaches
            ' verialID, whose enum member is named evnevioID.
            Case 1
                ' Through the setter: on a new row, 0 sets only the flag, while any other number
                ' also stores it and notifies.
                verialID = xValue
            Case 2
                ' A Date xValue passes straight through. A String is parsed, and text that is not
                ' a date throws InvalidCastException with lSet unchanged.
                FechaAlta = xValue
            Case 3
                FechaModificacion = xValue
            Case 4
                ID_Usuario = xValue
            Case 5
                ID_Puesto = xValue
            ' Case 7 and Case 9 are absent. TipoGestion and TipoAlbaran fall to Case Else.
            Case 6
                ' CType adds no range check, so a number outside the defined eDocCli_Tipo members
                ' is stored as is.
                Tipo = CType(xValue, cEnums.eDocCli_Tipo)
            Case 8
                ' Nothing becomes "" inside the setter, and a number becomes its text, so 12
                ' arrives as "12".
                Descripcion = xValue
            Case 10
                ID_Serie = xValue
            Case 11
                ID_GrupoSeries = xValue
            Case 12
                ' A Long that does not fit in Integer throws OverflowException here, before
                ' Numero's flag is touched.
                Numero = xValue
            Case 13
                NumeroOrigen = xValue
            Case 14
                Fecha = xValue
            Case 15
                FechaOrigen = xValue
            Case 16
                FechaValidez = xValue
            Case 17
                ' Like Tipo, the cast adds no member check, so any number is stored.
                Estado = CType(xValue, cEnums.eDocCli_Estado)
            Case 18
                ' A Boolean xValue arrives as -1 for True and 0 for False through Visual Basic
                ' conversion.
                FlagEstadoBloqueado = xValue
            Case 19
                ID_Facturado = xValue
            Case 20
                ' This sets only the integer key. It does not load or replace the Clientes row,
                ' which only Case 110 or a direct assignment sets.
                ID_Cliente = xValue
            Case 21
                ID_Agente1 = xValue
            Case 22
                ID_Agente2 = xValue
            Case 23
                ID_Agente3 = xValue
            Case 24
                ID_Autorizacion = xValue
            Case 25
                ID_Almacen = xValue
            Case 26
                ID_RemitenteCliente = xValue
            Case 27
                ID_RemitenteContacto = xValue
            Case 28
                ID_EnvioCliente = xValue
            Case 29
                ID_EnvioContacto = xValue
            Case 30
                ID_ComoPago = xValue
            Case 31
                ID_CuandoPago = xValue
            Case 32
                ' An Integer or Double xValue is widened or converted to Decimal before Peso's
                ' setter compares it.
                Peso = xValue
            Case 33
                Bultos = xValue
            Case 34
                DtoGlobal = xValue
            Case 35
                DtoPPago = xValue
            Case 36
                Dto4 = xValue
            Case 37
                Dto5 = xValue
            Case 38
                Dto6 = xValue
            Case 39
                IncrementoDto = xValue
            ' Case 40 is absent, so TipoPortes falls to Case Else.
            Case 41
                Suplidos = xValue
            Case 42
                ConceptoSuplidos = xValue
            Case 43
                Retencion = xValue
            Case 44
                ID_Retencion = xValue
            Case 45
                ' As with Tipo, any number is accepted and stored even if eRegFiscal defines no
                ' member for it.
                RegFiscal = CType(xValue, cEnums.eRegFiscal)
            ' Case 46 (OpcionesCalculo) is absent, so numbering goes 45 to 47.
            Case 47
                BaseImponible = xValue
            Case 48
                TotalImporte = xValue
            Case 49
                Aux1 = xValue
            Case 50
                Aux2 = xValue
            Case 51
                Aux3 = xValue
            Case 52
                Aux4 = xValue
            Case 53
                Aux5 = xValue
            Case 54
                Aux6 = xValue
            ' Case 56 (TipoCambio) is absent. Only Cambio at 55 is handled.
            Case 55
                Cambio = xValue
            Case 57
                ID_CierreCaja = xValue
            Case 58
                ID_FacturaRectificada = xValue
            Case 59
                ID_Tarifa = xValue
            Case 60
                ID_TarifaExcepciones = xValue
            Case 61
                TituloDoc = xValue
            Case 62
                ID_AreaVenta = xValue
            Case 63
                ID_Delegacion = xValue
            Case 64
                ID_Reservador = xValue
            Case 65
                ID_ClienteAgencia = xValue
            Case 66
                FechaEntrada = xValue
            Case 67
                FechaSalida = xValue
            Case 68
                ID_Devolucion = xValue
            Case 69
                ID_WebClient = xValue
            Case 70
                ID_FormaEnvio = xValue
            Case 71
                ID_Asiento = xValue
            Case 72
                ID_TipoContingente = xValue
            Case 73
                ID_Transportista = xValue
            Case 74
                ID_Tecnico = xValue
            Case 75
                ID_Veterinario = xValue
            Case 76
                ID_ContactoExterno = xValue
            Case 77
                FechaReserva = xValue
            ' Case 79 (TipoINE) is absent, so SetValue(79, x, lSet) returns lSet False.
            Case 78
                NexoHstHotel = xValue
            Case 80
                ImporteNuevosPuntos = xValue
            Case 81
                ImporteDtoPuntos = xValue
            Case 82
                FechaEntrega = xValue
            Case 83
                FechaFacturarAPartirDe = xValue
            Case 84
                IncotermCode = xValue
            Case 85
                IncotermInfo = xValue
            Case 86
                ResumenContenido = xValue
            Case 87
                NotaImprimible = xValue
            Case 88
                CausaFacturaRectificativa = xValue
            Case 89
                EtiquetaCliente = xValue
            Case 90
                ID_Moneda2 = xValue
            Case 91
                ValorMoneda2 = xValue
            Case 92
                TotalImporteMoneda2 = xValue
            Case 93
                Comentario = xValue
            Case 94
                ID_InversionSP = xValue
            Case 95
                RegFiscalCadena = xValue
            Case 96
                TipoPortesCadena = xValue
            Case 97
                TipoCadena = xValue
            Case 98
                TipoCadenaAbreviada = xValue
            Case 99
                TipoCadenaSemiAbreviada = xValue
            Case 100
                TipoAlbaranCadena = xValue
            Case 101
                TipoAlbaranCadenaAbreviado = xValue
            ' The only Date among the Cases from 95 on. Its xValue follows the same date
            ' conversion as Case 2.
            Case 102
                FechaAltaCambioHora = xValue
            Case 103
                NombreFiscal = xValue
            Case 104
                ' Last scalar Case. Numbers 105 to 143, except 110, reach Case Else.
                NIF = xValue
            ' The assignment converts xValue as a reference. A row of any other type throws before
            ' the setter runs, and lSet keeps its previous value.
            Case 110
                ' Passing Nothing unlinks the client. An object that is not a Clientes_NET_Row
                ' throws InvalidCastException.
                Clientes = xValue
            ' Any number without a Case here reports lSet False and changes nothing. That includes
            ' numbers of properties this class does have, such as 108 (GruposSeries).
            Case Else
                lSet = False
                ' Leaving here skips the lSet = True after End Select, so an unknown number never
                ' reports success.
                Return
        End Select
        ' Reached only after a matched setter returned without throwing.
        lSet = True
    End Sub


End Class
