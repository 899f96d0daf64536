' Holds one record as typed properties, where each value property is paired with a Boolean flag
' that records whether it has been assigned. Reading a property whose flag is still False throws
' the result of NoInicializado instead of returning the type's default, so callers must load or
' set each property before reading it. Every value setter marks its flag, compares the incoming
' value with the stored one, stores the value and only then calls OnPropertyChanged, and does so
' only when the two differ. String setters first check for Nothing on either side before
' comparing. The Clientes reference works differently: it has no flag, passes the old and new
' objects to ChangeHandlers and raises a change on every assignment.
Option Strict On

Imports EvnevioDatos

''' <summary>
''' OnPropertyChanged and ChangeHandlers are reached through MyBase, while NoInicializado is called
''' unqualified and its return value is thrown, so every getter and setter here depends on members
''' outside this class. Because Option Strict On is set, assigning a Long or a Double to these
''' Integer and Decimal properties needs an explicit conversion at the call site.
''' </summary>
Public Class DocCli_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' These 45 flags serve the Integer properties only. The Date, Decimal and String properties
    ''' declare their flag beside their backing field further down. All flags start False, so a
    ''' newly built row throws on every read until each property is assigned. The flags are
    ''' Protected, so a derived class can test one to see whether a value was loaded without
    ''' catching the exception.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Usuario As Boolean
    Protected l_ID_Puesto As Boolean
    Protected l_Tipo As Boolean
    Protected l_TipoGestion As Boolean
    Protected l_TipoAlbaran As Boolean
    Protected l_ID_Serie As Boolean
    Protected l_ID_SubSerie As Boolean
    Protected l_Numero As Boolean
    Protected l_Estado As Boolean
    Protected l_ID_Facturado As Boolean
    Protected l_ID_Cliente As Boolean
    Protected l_ID_Agente As Boolean
    Protected l_ID_Atencion As Boolean
    Protected l_ID_Repartidor As Boolean
    Protected l_ID_Autorizacion As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_ID_Remitente As Boolean
    Protected l_ID_Envio As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_CuandoPago As Boolean
    Protected l_Bultos As Boolean
    Protected l_TipoPortes As Boolean
    Protected l_ID_ConceptoSuplidos As Boolean
    Protected l_ID_Retencion As Boolean
    Protected l_RegFiscal As Boolean
    Protected l_FormaEnvio As Boolean
    Protected l_TipoCambio As Boolean
    Protected l_ID_CierreCaja As Boolean
    Protected l_ID_Tarifa As Boolean
    Protected l_ID_TarifaExcepciones As Boolean
    Protected l_ID_AreaVenta As Boolean
    Protected l_ID_Reservador As Boolean
    Protected l_ID_ClienteAgencia As Boolean
    Protected l_ID_CentralReservas As Boolean
    Protected l_ID_Devolucion As Boolean
    Protected l_ID_Asiento As Boolean
    Protected l_ID_NotaImprimible As Boolean
    Protected l_ID_Comentario As Boolean
    Protected l_ID_ResumenContenido As Boolean
    Protected l_ID_TipoContingente As Boolean
    Protected l_ID_Especialista As Boolean
    Protected l_ID_Central As Boolean
    Protected l_InversionSP As Boolean
    ''' <summary>
    ''' Nothing in this class sets any flag back to False. Once a property has been assigned, even
    ''' with its default, it stays readable for the life of the object.
    ''' </summary>
    Protected l_ID_InversionSP As Boolean
    ''' <summary>
    ''' The storage uses the stem evnevioID, while the property and the text passed to
    ''' NoInicializado use verialID. Searching for the property name will not find its flag or
    ''' field.
    ''' </summary>
    Public Property verialID As Integer
        Get
            ' Each getter checks only its own flag. A row with ID_Usuario loaded still throws here
            ' if verialID was never assigned.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("verialID")
        End Get
        Set(Value As Integer)
            ' The flag is set before the comparison. So assigning the type's default to a field
            ' that was never loaded marks it loaded without raising any change. Example: on a new
            ' row, verialID = 0 finds _evnevioID already 0, sets l_evnevioID and stays silent.
            ' A later read returns 0 instead of throwing.
            l_evnevioID = True
            If Not _evnevioID.Equals(Value) Then
                ' The field is written before OnPropertyChanged runs. A handler that reads
                ' verialID therefore sees the new value, and if a handler throws, the new value
                ' and the set flag both remain.
                _evnevioID = Value
                ' The name is a plain literal with no compile-time link to the property. Renaming
                ' the property means editing this string and the one given to NoInicializado by
                ' hand.
                MyBase.OnPropertyChanged("verialID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The backing fields are Protected as well. Writing one directly does not set its flag, so a
    ''' derived class that assigns _evnevioID without l_evnevioID still gets NoInicializado on
    ''' read.
    ''' </summary>
    Protected _evnevioID As Integer

    ''' <summary>
    ''' Date.Equals compares ticks only and ignores Kind. Assigning the same moment tagged Utc over
    ''' a stored Local value raises no change and keeps the stored Kind.
    ''' </summary>
    Public Property FechaAlta As Date
        Get
            ' An unassigned Date field holds the type's default of midnight on 1 January of year
            ' 1. The flag check keeps that value from ever reaching a caller as if it were real
            ' data.
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(Value As Date)
            ' Assigning Nothing here converts to that same default Date. On a new row, FechaAlta =
            ' Nothing therefore marks the property loaded and raises nothing.
            l_FechaAlta = True
            If Not _FechaAlta.Equals(Value) Then
                _FechaAlta = Value
                MyBase.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected _FechaAlta As Date
    ''' <summary>
    ''' Unlike the Integer flags grouped at the top, the flags of the Date, Decimal and String
    ''' properties sit right after their backing field.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    ''' <summary>
    ''' Nothing in this class updates FechaModificacion when other properties change. It moves only
    ''' when a caller assigns it.
    ''' </summary>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(Value As Date)
            l_FechaModificacion = True
            ' The comparison includes the time of day, so two values on the same date but an hour
            ' apart count as different and raise a change.
            If Not _FechaModificacion.Equals(Value) Then
                _FechaModificacion = Value
                MyBase.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected _FechaModificacion As Date
    Protected l_FechaModificacion As Boolean

    ''' <summary>
    ''' Assigning the same number twice is silent the second time: ID_Usuario = 7 followed by
    ''' ID_Usuario = 7 stores once and notifies once.
    ''' </summary>
    Public Property ID_Usuario As Integer
        Get
            If l_ID_Usuario Then Return _ID_Usuario Else Throw NoInicializado("ID_Usuario")
        End Get
        Set(Value As Integer)
            l_ID_Usuario = True
            If Not _ID_Usuario.Equals(Value) Then
                _ID_Usuario = Value
                MyBase.OnPropertyChanged("ID_Usuario")
            End If
        End Set
    End Property
    Protected _ID_Usuario As Integer

    ''' <summary>
    ''' No range check is made. Negative values and zero are stored and, if they differ from the
    ''' stored value, notified like any other.
    ''' </summary>
    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
        End Get
        Set(Value As Integer)
            l_ID_Puesto = True
            If Not _ID_Puesto.Equals(Value) Then
                _ID_Puesto = Value
                MyBase.OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property
    Protected _ID_Puesto As Integer

    ''' <summary>
    ''' Tipo is a bare Integer with no validation here, so any value the caller passes is accepted.
    ''' </summary>
    Public Property Tipo As Integer
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(Value As Integer)
            l_Tipo = True
            If Not _Tipo.Equals(Value) Then
                _Tipo = Value
                MyBase.OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected _Tipo As Integer

    ''' <summary>
    ''' As with Tipo, a read before assignment throws rather than returning 0, which lets callers
    ''' tell a property that was never loaded from a stored zero.
    ''' </summary>
    Public Property TipoGestion As Integer
        Get
            If l_TipoGestion Then Return _TipoGestion Else Throw NoInicializado("TipoGestion")
        End Get
        Set(Value As Integer)
            l_TipoGestion = True
            If Not _TipoGestion.Equals(Value) Then
                _TipoGestion = Value
                MyBase.OnPropertyChanged("TipoGestion")
            End If
        End Set
    End Property
    Protected _TipoGestion As Integer

    ''' <summary>
    ''' This property is independent of Tipo and TipoGestion. Setting one neither loads nor changes
    ''' the others.
    ''' </summary>
    Public Property TipoAlbaran As Integer
        Get
            If l_TipoAlbaran Then Return _TipoAlbaran Else Throw NoInicializado("TipoAlbaran")
        End Get
        Set(Value As Integer)
            l_TipoAlbaran = True
            If Not _TipoAlbaran.Equals(Value) Then
                _TipoAlbaran = Value
                MyBase.OnPropertyChanged("TipoAlbaran")
            End If
        End Set
    End Property
    Protected _TipoAlbaran As Integer

    ''' <summary>
    ''' Changing this number does not reset Numero or ID_SubSerie. Each keeps its own flag and
    ''' value.
    ''' </summary>
    Public Property ID_Serie As Integer
        Get
            If l_ID_Serie Then Return _ID_Serie Else Throw NoInicializado("ID_Serie")
        End Get
        Set(Value As Integer)
            l_ID_Serie = True
            If Not _ID_Serie.Equals(Value) Then
                _ID_Serie = Value
                MyBase.OnPropertyChanged("ID_Serie")
            End If
        End Set
    End Property
    Protected _ID_Serie As Integer

    ''' <summary>
    ''' Nothing ties ID_SubSerie to ID_Serie here. Either can be set or read without the other being
    ''' loaded.
    ''' </summary>
    Public Property ID_SubSerie As Integer
        Get
            If l_ID_SubSerie Then Return _ID_SubSerie Else Throw NoInicializado("ID_SubSerie")
        End Get
        Set(Value As Integer)
            l_ID_SubSerie = True
            If Not _ID_SubSerie.Equals(Value) Then
                _ID_SubSerie = Value
                MyBase.OnPropertyChanged("ID_SubSerie")
            End If
        End Set
    End Property
    Protected _ID_SubSerie As Integer

    ''' <summary>
    ''' With Option Strict On, a Long must be converted with CInt before assignment. CInt throws
    ''' OverflowException for values past Integer.MaxValue, so an out-of-range number never reaches
    ''' this setter.
    ''' </summary>
    Public Property Numero As Integer
        Get
            If l_Numero Then Return _Numero Else Throw NoInicializado("Numero")
        End Get
        Set(Value As Integer)
            l_Numero = True
            If Not _Numero.Equals(Value) Then
                _Numero = Value
                MyBase.OnPropertyChanged("Numero")
            End If
        End Set
    End Property
    Protected _Numero As Integer

    Public Property NumeroOrigen As String
        Get
            If l_NumeroOrigen Then Return _NumeroOrigen Else Throw NoInicializado("NumeroOrigen")
        End Get
        Set(Value As String)
            l_NumeroOrigen = True
            ' Calling Equals on a Nothing field would throw NullReferenceException, so the stored
            ' value is checked first. When it is set, String.Equals returns False for a Nothing
            ' argument, so clearing A12 to Nothing stores Nothing and raises a change.
            If _NumeroOrigen IsNot Nothing Then
                ' String.Equals with one argument is ordinal and case-sensitive, so a12 written
                ' over A12 counts as a change.
                If Not _NumeroOrigen.Equals(Value) Then
                    _NumeroOrigen = Value
                    MyBase.OnPropertyChanged("NumeroOrigen")
                End If
            Else
                ' When both the old and the new value are Nothing, no event fires. The flag was
                ' already set above, so the getter then returns Nothing instead of throwing.
                If Value IsNot Nothing Then
                    _NumeroOrigen = Value
                    MyBase.OnPropertyChanged("NumeroOrigen")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The field starts as Nothing, which is why the setter guards its Equals call. A derived class
    ''' that writes it directly must also set l_NumeroOrigen, or reads keep throwing.
    ''' </summary>
    Protected _NumeroOrigen As String
    Protected l_NumeroOrigen As Boolean

    Public Property Fecha As Date
        Get
            If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
        End Get
        Set(Value As Date)
            l_Fecha = True
            If Not _Fecha.Equals(Value) Then
                _Fecha = Value
                MyBase.OnPropertyChanged("Fecha")
            End If
        End Set
    End Property
    Protected _Fecha As Date
    Protected l_Fecha As Boolean

    Public Property FechaOrigen As Date
        Get
            If l_FechaOrigen Then Return _FechaOrigen Else Throw NoInicializado("FechaOrigen")
        End Get
        Set(Value As Date)
            l_FechaOrigen = True
            If Not _FechaOrigen.Equals(Value) Then
                _FechaOrigen = Value
                MyBase.OnPropertyChanged("FechaOrigen")
            End If
        End Set
    End Property
    Protected _FechaOrigen As Date
    Protected l_FechaOrigen As Boolean

    ''' <summary>
    ''' Fecha, FechaOrigen and FechaValidez are stored independently. No ordering between them is
    ''' enforced in this class, so a FechaValidez earlier than Fecha is accepted.
    ''' </summary>
    Public Property FechaValidez As Date
        Get
            If l_FechaValidez Then Return _FechaValidez Else Throw NoInicializado("FechaValidez")
        End Get
        Set(Value As Date)
            l_FechaValidez = True
            If Not _FechaValidez.Equals(Value) Then
                _FechaValidez = Value
                MyBase.OnPropertyChanged("FechaValidez")
            End If
        End Set
    End Property
    Protected _FechaValidez As Date
    Protected l_FechaValidez As Boolean

    ''' <summary>
    ''' Any Integer is accepted as a state. The setter neither checks allowed values nor restricts
    ''' which transitions may happen; it only compares with the stored number.
    ''' </summary>
    Public Property Estado As Integer
        Get
            If l_Estado Then Return _Estado Else Throw NoInicializado("Estado")
        End Get
        Set(Value As Integer)
            l_Estado = True
            If Not _Estado.Equals(Value) Then
                _Estado = Value
                MyBase.OnPropertyChanged("Estado")
            End If
        End Set
    End Property
    Protected _Estado As Integer

    ''' <summary>
    ''' A handler run by OnPropertyChanged may itself assign other properties of this row. Each such
    ''' assignment goes through its own setter, so nested changes notify separately.
    ''' </summary>
    Public Property ID_Facturado As Integer
        Get
            If l_ID_Facturado Then Return _ID_Facturado Else Throw NoInicializado("ID_Facturado")
        End Get
        Set(Value As Integer)
            l_ID_Facturado = True
            If Not _ID_Facturado.Equals(Value) Then
                _ID_Facturado = Value
                MyBase.OnPropertyChanged("ID_Facturado")
            End If
        End Set
    End Property
    Protected _ID_Facturado As Integer

    ''' <summary>
    ''' ID_Cliente and the Clientes object at the end of the class are separate. Setting this number
    ''' does not load or replace Clientes, and assigning Clientes does not change this value.
    ''' </summary>
    Public Property ID_Cliente As Integer
        Get
            If l_ID_Cliente Then Return _ID_Cliente Else Throw NoInicializado("ID_Cliente")
        End Get
        Set(Value As Integer)
            l_ID_Cliente = True
            If Not _ID_Cliente.Equals(Value) Then
                _ID_Cliente = Value
                MyBase.OnPropertyChanged("ID_Cliente")
            End If
        End Set
    End Property
    Protected _ID_Cliente As Integer

    Public Property ID_Agente As Integer
        Get
            If l_ID_Agente Then Return _ID_Agente Else Throw NoInicializado("ID_Agente")
        End Get
        Set(Value As Integer)
            l_ID_Agente = True
            If Not _ID_Agente.Equals(Value) Then
                _ID_Agente = Value
                MyBase.OnPropertyChanged("ID_Agente")
            End If
        End Set
    End Property
    Protected _ID_Agente As Integer

    ''' <summary>
    ''' The flag is set even when the value matches, so a loader that writes 0 leaves this property
    ''' readable as 0 rather than unloaded.
    ''' </summary>
    Public Property ID_Atencion As Integer
        Get
            If l_ID_Atencion Then Return _ID_Atencion Else Throw NoInicializado("ID_Atencion")
        End Get
        Set(Value As Integer)
            l_ID_Atencion = True
            If Not _ID_Atencion.Equals(Value) Then
                _ID_Atencion = Value
                MyBase.OnPropertyChanged("ID_Atencion")
            End If
        End Set
    End Property
    Protected _ID_Atencion As Integer

    Public Property ID_Repartidor As Integer
        Get
            If l_ID_Repartidor Then Return _ID_Repartidor Else Throw NoInicializado("ID_Repartidor")
        End Get
        Set(Value As Integer)
            l_ID_Repartidor = True
            If Not _ID_Repartidor.Equals(Value) Then
                _ID_Repartidor = Value
                MyBase.OnPropertyChanged("ID_Repartidor")
            End If
        End Set
    End Property
    Protected _ID_Repartidor As Integer

    Public Property ID_Autorizacion As Integer
        Get
            If l_ID_Autorizacion Then Return _ID_Autorizacion Else Throw NoInicializado("ID_Autorizacion")
        End Get
        Set(Value As Integer)
            l_ID_Autorizacion = True
            If Not _ID_Autorizacion.Equals(Value) Then
                _ID_Autorizacion = Value
                MyBase.OnPropertyChanged("ID_Autorizacion")
            End If
        End Set
    End Property
    Protected _ID_Autorizacion As Integer

    ''' <summary>
    ''' A write with an unchanged value still matters, because it is the only way to stop the getter
    ''' throwing. Loading code that writes every column can rely on that.
    ''' </summary>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen Else Throw NoInicializado("ID_Almacen")
        End Get
        Set(Value As Integer)
            l_ID_Almacen = True
            If Not _ID_Almacen.Equals(Value) Then
                _ID_Almacen = Value
                MyBase.OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property
    Protected _ID_Almacen As Integer

    Public Property ID_Remitente As Integer
        Get
            If l_ID_Remitente Then Return _ID_Remitente Else Throw NoInicializado("ID_Remitente")
        End Get
        Set(Value As Integer)
            l_ID_Remitente = True
            If Not _ID_Remitente.Equals(Value) Then
                _ID_Remitente = Value
                MyBase.OnPropertyChanged("ID_Remitente")
            End If
        End Set
    End Property
    Protected _ID_Remitente As Integer

    Public Property ID_Envio As Integer
        Get
            If l_ID_Envio Then Return _ID_Envio Else Throw NoInicializado("ID_Envio")
        End Get
        Set(Value As Integer)
            l_ID_Envio = True
            If Not _ID_Envio.Equals(Value) Then
                _ID_Envio = Value
                MyBase.OnPropertyChanged("ID_Envio")
            End If
        End Set
    End Property
    Protected _ID_Envio As Integer

    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then Return _ID_ComoPago Else Throw NoInicializado("ID_ComoPago")
        End Get
        Set(Value As Integer)
            l_ID_ComoPago = True
            If Not _ID_ComoPago.Equals(Value) Then
                _ID_ComoPago = Value
                MyBase.OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    Protected _ID_ComoPago As Integer

    ''' <summary>
    ''' ID_ComoPago and ID_CuandoPago are independent, and neither setter reads the other.
    ''' </summary>
    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then Return _ID_CuandoPago Else Throw NoInicializado("ID_CuandoPago")
        End Get
        Set(Value As Integer)
            l_ID_CuandoPago = True
            If Not _ID_CuandoPago.Equals(Value) Then
                _ID_CuandoPago = Value
                MyBase.OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property
    Protected _ID_CuandoPago As Integer

    ''' <summary>
    ''' Decimal.Equals compares numeric value, not scale. Storing 2.50 over 2.5 raises no change,
    ''' and the field keeps 2.5 with its original scale.
    ''' </summary>
    Public Property Peso As Decimal
        Get
            If l_Peso Then Return _Peso Else Throw NoInicializado("Peso")
        End Get
        Set(Value As Decimal)
            l_Peso = True
            If Not _Peso.Equals(Value) Then
                _Peso = Value
                MyBase.OnPropertyChanged("Peso")
            End If
        End Set
    End Property
    Protected _Peso As Decimal
    Protected l_Peso As Boolean

    ''' <summary>
    ''' A count of -3 is stored and notified like any other number, because the setter has no lower
    ''' bound.
    ''' </summary>
    Public Property Bultos As Integer
        Get
            If l_Bultos Then Return _Bultos Else Throw NoInicializado("Bultos")
        End Get
        Set(Value As Integer)
            l_Bultos = True
            If Not _Bultos.Equals(Value) Then
                _Bultos = Value
                MyBase.OnPropertyChanged("Bultos")
            End If
        End Set
    End Property
    Protected _Bultos As Integer

    ''' <summary>
    ''' The value is stored exactly as passed, with no rounding or range limit. 12.345 stays 12.345,
    ''' and a value above 100 is accepted.
    ''' </summary>
    Public Property DtoGlobal As Decimal
        Get
            If l_DtoGlobal Then Return _DtoGlobal Else Throw NoInicializado("DtoGlobal")
        End Get
        Set(Value As Decimal)
            l_DtoGlobal = True
            If Not _DtoGlobal.Equals(Value) Then
                _DtoGlobal = Value
                MyBase.OnPropertyChanged("DtoGlobal")
            End If
        End Set
    End Property
    Protected _DtoGlobal As Decimal
    Protected l_DtoGlobal As Boolean

    ''' <summary>
    ''' Each discount property is independent. Nothing here combines DtoGlobal, DtoPPago, Dto4, Dto5
    ''' and Dto6, or recomputes any total when one of them changes.
    ''' </summary>
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then Return _DtoPPago Else Throw NoInicializado("DtoPPago")
        End Get
        Set(Value As Decimal)
            l_DtoPPago = True
            If Not _DtoPPago.Equals(Value) Then
                _DtoPPago = Value
                MyBase.OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property
    Protected _DtoPPago As Decimal
    Protected l_DtoPPago As Boolean

    ''' <summary>
    ''' Negative values pass straight through: Dto4 = -5 over a stored 0 stores -5 and raises a
    ''' change.
    ''' </summary>
    Public Property Dto4 As Decimal
        Get
            If l_Dto4 Then Return _Dto4 Else Throw NoInicializado("Dto4")
        End Get
        Set(Value As Decimal)
            l_Dto4 = True
            If Not _Dto4.Equals(Value) Then
                _Dto4 = Value
                MyBase.OnPropertyChanged("Dto4")
            End If
        End Set
    End Property
    Protected _Dto4 As Decimal
    Protected l_Dto4 As Boolean

    Public Property Dto5 As Decimal
        Get
            If l_Dto5 Then Return _Dto5 Else Throw NoInicializado("Dto5")
        End Get
        Set(Value As Decimal)
            l_Dto5 = True
            If Not _Dto5.Equals(Value) Then
                _Dto5 = Value
                MyBase.OnPropertyChanged("Dto5")
            End If
        End Set
    End Property
    Protected _Dto5 As Decimal
    Protected l_Dto5 As Boolean

    Public Property Dto6 As Decimal
        Get
            If l_Dto6 Then Return _Dto6 Else Throw NoInicializado("Dto6")
        End Get
        Set(Value As Decimal)
            l_Dto6 = True
            If Not _Dto6.Equals(Value) Then
                _Dto6 = Value
                MyBase.OnPropertyChanged("Dto6")
            End If
        End Set
    End Property
    Protected _Dto6 As Decimal
    Protected l_Dto6 As Boolean

    ''' <summary>
    ''' This value is stored on its own. No discount property is adjusted by it inside this class.
    ''' </summary>
    Public Property IncrementoDto As Decimal
        Get
            If l_IncrementoDto Then Return _IncrementoDto Else Throw NoInicializado("IncrementoDto")
        End Get
        Set(Value As Decimal)
            l_IncrementoDto = True
            If Not _IncrementoDto.Equals(Value) Then
                _IncrementoDto = Value
                MyBase.OnPropertyChanged("IncrementoDto")
            End If
        End Set
    End Property
    Protected _IncrementoDto As Decimal
    Protected l_IncrementoDto As Boolean

    ''' <summary>
    ''' TipoPortes is stored as a bare Integer. No enumeration restricts it, so callers decide what
    ''' each number means.
    ''' </summary>
    Public Property TipoPortes As Integer
        Get
            If l_TipoPortes Then Return _TipoPortes Else Throw NoInicializado("TipoPortes")
        End Get
        Set(Value As Integer)
            l_TipoPortes = True
            If Not _TipoPortes.Equals(Value) Then
                _TipoPortes = Value
                MyBase.OnPropertyChanged("TipoPortes")
            End If
        End Set
    End Property
    Protected _TipoPortes As Integer

    Public Property Suplidos As Decimal
        Get
            If l_Suplidos Then Return _Suplidos Else Throw NoInicializado("Suplidos")
        End Get
        Set(Value As Decimal)
            l_Suplidos = True
            If Not _Suplidos.Equals(Value) Then
                _Suplidos = Value
                MyBase.OnPropertyChanged("Suplidos")
            End If
        End Set
    End Property
    Protected _Suplidos As Decimal
    Protected l_Suplidos As Boolean

    ''' <summary>
    ''' Suplidos and ID_ConceptoSuplidos are separate properties with separate flags. Loading one
    ''' leaves the other throwing on read.
    ''' </summary>
    Public Property ID_ConceptoSuplidos As Integer
        Get
            If l_ID_ConceptoSuplidos Then Return _ID_ConceptoSuplidos Else Throw NoInicializado("ID_ConceptoSuplidos")
        End Get
        Set(Value As Integer)
            l_ID_ConceptoSuplidos = True
            If Not _ID_ConceptoSuplidos.Equals(Value) Then
                _ID_ConceptoSuplidos = Value
                MyBase.OnPropertyChanged("ID_ConceptoSuplidos")
            End If
        End Set
    End Property
    Protected _ID_ConceptoSuplidos As Integer

    ''' <summary>
    ''' A Retencion of 0 on an unloaded row is a silent load, just as for the Integer properties:
    ''' the flag turns True and no event fires.
    ''' </summary>
    Public Property Retencion As Decimal
        Get
            If l_Retencion Then Return _Retencion Else Throw NoInicializado("Retencion")
        End Get
        Set(Value As Decimal)
            l_Retencion = True
            If Not _Retencion.Equals(Value) Then
                _Retencion = Value
                MyBase.OnPropertyChanged("Retencion")
            End If
        End Set
    End Property
    Protected _Retencion As Decimal
    Protected l_Retencion As Boolean

    ''' <summary>
    ''' Retencion, a Decimal, and ID_Retencion, an Integer, each keep their own flag. Assigning one
    ''' does not load the other.
    ''' </summary>
    Public Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then Return _ID_Retencion Else Throw NoInicializado("ID_Retencion")
        End Get
        Set(Value As Integer)
            l_ID_Retencion = True
            If Not _ID_Retencion.Equals(Value) Then
                _ID_Retencion = Value
                MyBase.OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property
    Protected _ID_Retencion As Integer

    ''' <summary>
    ''' A read before assignment throws. Code that only needs a fallback must either test
    ''' l_RegFiscal from a derived class or catch the exception.
    ''' </summary>
    Public Property RegFiscal As Integer
        Get
            If l_RegFiscal Then Return _RegFiscal Else Throw NoInicializado("RegFiscal")
        End Get
        Set(Value As Integer)
            l_RegFiscal = True
            If Not _RegFiscal.Equals(Value) Then
                _RegFiscal = Value
                MyBase.OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    Protected _RegFiscal As Integer

    ''' <summary>
    ''' BaseImponible and TotalImporte are plain stored values. Changing BaseImponible does not
    ''' recompute TotalImporte, and neither setter looks at the discount properties.
    ''' </summary>
    Public Property BaseImponible As Decimal
        Get
            If l_BaseImponible Then Return _BaseImponible Else Throw NoInicializado("BaseImponible")
        End Get
        Set(Value As Decimal)
            l_BaseImponible = True
            If Not _BaseImponible.Equals(Value) Then
                _BaseImponible = Value
                MyBase.OnPropertyChanged("BaseImponible")
            End If
        End Set
    End Property
    Protected _BaseImponible As Decimal
    Protected l_BaseImponible As Boolean

    ''' <summary>
    ''' As with BaseImponible, a negative total is accepted. Decimal.Equals treats 0 and 0.00 as
    ''' equal, so swapping one for the other is silent.
    ''' </summary>
    Public Property TotalImporte As Decimal
        Get
            If l_TotalImporte Then Return _TotalImporte Else Throw NoInicializado("TotalImporte")
        End Get
        Set(Value As Decimal)
            l_TotalImporte = True
            If Not _TotalImporte.Equals(Value) Then
                _TotalImporte = Value
                MyBase.OnPropertyChanged("TotalImporte")
            End If
        End Set
    End Property
    Protected _TotalImporte As Decimal
    Protected l_TotalImporte As Boolean

    ''' <summary>
    ''' Aux1 to Aux6 share the String setter pattern of NumeroOrigen and set no limit on length.
    ''' Each has its own flag and field.
    ''' </summary>
    Public Property Aux1 As String
        Get
            If l_Aux1 Then Return _Aux1 Else Throw NoInicializado("Aux1")
        End Get
        Set(Value As String)
            l_Aux1 = True
            ' The outer branch exists because _Aux1 is Nothing until its first assignment. Without
            ' it, the first write of any text would throw NullReferenceException inside the
            ' setter.
            If _Aux1 IsNot Nothing Then
                If Not _Aux1.Equals(Value) Then
                    _Aux1 = Value
                    MyBase.OnPropertyChanged("Aux1")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux1 = Value
                    MyBase.OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property
    Protected _Aux1 As String
    Protected l_Aux1 As Boolean

    Public Property Aux2 As String
        Get
            If l_Aux2 Then Return _Aux2 Else Throw NoInicializado("Aux2")
        End Get
        Set(Value As String)
            l_Aux2 = True
            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(Value) Then
                    _Aux2 = Value
                    MyBase.OnPropertyChanged("Aux2")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux2 = Value
                    MyBase.OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property
    Protected _Aux2 As String
    Protected l_Aux2 As Boolean

    Public Property Aux3 As String
        Get
            If l_Aux3 Then Return _Aux3 Else Throw NoInicializado("Aux3")
        End Get
        Set(Value As String)
            l_Aux3 = True
            If _Aux3 IsNot Nothing Then
                ' Leading and trailing spaces count under ordinal comparison, so " X" written over
                ' "X" is reported as a change.
                If Not _Aux3.Equals(Value) Then
                    _Aux3 = Value
                    MyBase.OnPropertyChanged("Aux3")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux3 = Value
                    MyBase.OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property
    Protected _Aux3 As String
    Protected l_Aux3 As Boolean

    Public Property Aux4 As String
        Get
            If l_Aux4 Then Return _Aux4 Else Throw NoInicializado("Aux4")
        End Get
        Set(Value As String)
            l_Aux4 = True
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(Value) Then
                    _Aux4 = Value
                    MyBase.OnPropertyChanged("Aux4")
                End If
            Else
                ' When _Aux4 is Nothing and Value is Nothing, neither branch assigns. The flag set
                ' earlier still makes the property readable.
                If Value IsNot Nothing Then
                    _Aux4 = Value
                    MyBase.OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property
    Protected _Aux4 As String
    Protected l_Aux4 As Boolean

    Public Property Aux5 As String
        Get
            If l_Aux5 Then Return _Aux5 Else Throw NoInicializado("Aux5")
        End Get
        Set(Value As String)
            l_Aux5 = True
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(Value) Then
                    _Aux5 = Value
                    MyBase.OnPropertyChanged("Aux5")
                End If
            Else
                ' Because the field starts as Nothing, the first non-Nothing assignment always
                ' takes this inner branch and always raises a change, even when the data has only
                ' just been loaded.
                If Value IsNot Nothing Then
                    _Aux5 = Value
                    MyBase.OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property
    Protected _Aux5 As String
    Protected l_Aux5 As Boolean

    Public Property Aux6 As String
        Get
            ' The getter can return Nothing once the property is loaded, so callers must still
            ' check for Nothing after the flag test passes.
            If l_Aux6 Then Return _Aux6 Else Throw NoInicializado("Aux6")
        End Get
        Set(Value As String)
            l_Aux6 = True
            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(Value) Then
                    _Aux6 = Value
                    MyBase.OnPropertyChanged("Aux6")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux6 = Value
                    MyBase.OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property
    Protected _Aux6 As String
    Protected l_Aux6 As Boolean

    ''' <summary>
    ''' No link to ID_Envio is kept here. The two are loaded and changed separately.
    ''' </summary>
    Public Property FormaEnvio As Integer
        Get
            If l_FormaEnvio Then Return _FormaEnvio Else Throw NoInicializado("FormaEnvio")
        End Get
        Set(Value As Integer)
            l_FormaEnvio = True
            If Not _FormaEnvio.Equals(Value) Then
                _FormaEnvio = Value
                MyBase.OnPropertyChanged("FormaEnvio")
            End If
        End Set
    End Property
    Protected _FormaEnvio As Integer

    ''' <summary>
    ''' Cambio is a Decimal and TipoCambio an Integer, and nothing here checks one against the
    ''' other. A Cambio of zero is stored without complaint.
    ''' </summary>
    Public Property Cambio As Decimal
        Get
            If l_Cambio Then Return _Cambio Else Throw NoInicializado("Cambio")
        End Get
        Set(Value As Decimal)
            l_Cambio = True
            If Not _Cambio.Equals(Value) Then
                _Cambio = Value
                MyBase.OnPropertyChanged("Cambio")
            End If
        End Set
    End Property
    Protected _Cambio As Decimal
    Protected l_Cambio As Boolean

    Public Property TipoCambio As Integer
        Get
            If l_TipoCambio Then Return _TipoCambio Else Throw NoInicializado("TipoCambio")
        End Get
        Set(Value As Integer)
            l_TipoCambio = True
            If Not _TipoCambio.Equals(Value) Then
                _TipoCambio = Value
                MyBase.OnPropertyChanged("TipoCambio")
            End If
        End Set
    End Property
    Protected _TipoCambio As Integer

    ''' <summary>
    ''' The setter does not refuse updates once a value is present. Reassigning 0 after a nonzero
    ''' number clears it and raises a change event.
    ''' </summary>
    Public Property ID_CierreCaja As Integer
        Get
            If l_ID_CierreCaja Then Return _ID_CierreCaja Else Throw NoInicializado("ID_CierreCaja")
        End Get
        Set(Value As Integer)
            l_ID_CierreCaja = True
            If Not _ID_CierreCaja.Equals(Value) Then
                _ID_CierreCaja = Value
                MyBase.OnPropertyChanged("ID_CierreCaja")
            End If
        End Set
    End Property
    Protected _ID_CierreCaja As Integer

    Public Property ID_Tarifa As Integer
        Get
            If l_ID_Tarifa Then Return _ID_Tarifa Else Throw NoInicializado("ID_Tarifa")
        End Get
        Set(Value As Integer)
            l_ID_Tarifa = True
            If Not _ID_Tarifa.Equals(Value) Then
                _ID_Tarifa = Value
                MyBase.OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property
    Protected _ID_Tarifa As Integer

    ''' <summary>
    ''' This property is independent of ID_Tarifa. Assigning ID_Tarifa leaves this flag as it was.
    ''' </summary>
    Public Property ID_TarifaExcepciones As Integer
        Get
            If l_ID_TarifaExcepciones Then Return _ID_TarifaExcepciones Else Throw NoInicializado("ID_TarifaExcepciones")
        End Get
        Set(Value As Integer)
            l_ID_TarifaExcepciones = True
            If Not _ID_TarifaExcepciones.Equals(Value) Then
                _ID_TarifaExcepciones = Value
                MyBase.OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property
    Protected _ID_TarifaExcepciones As Integer

    ''' <summary>
    ''' This uses the same Nothing-safe setter as the other String properties. Because the
    ''' comparison is ordinal, a title that differs only in letter case still notifies.
    ''' </summary>
    Public Property TituloDoc As String
        Get
            If l_TituloDoc Then Return _TituloDoc Else Throw NoInicializado("TituloDoc")
        End Get
        Set(Value As String)
            l_TituloDoc = True
            If _TituloDoc IsNot Nothing Then
                If Not _TituloDoc.Equals(Value) Then
                    _TituloDoc = Value
                    MyBase.OnPropertyChanged("TituloDoc")
                End If
            Else
                If Value IsNot Nothing Then
                    _TituloDoc = Value
                    MyBase.OnPropertyChanged("TituloDoc")
                End If
            End If
        End Set
    End Property
    Protected _TituloDoc As String
    Protected l_TituloDoc As Boolean

    Public Property ID_AreaVenta As Integer
        Get
            If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw NoInicializado("ID_AreaVenta")
        End Get
        Set(Value As Integer)
            l_ID_AreaVenta = True
            If Not _ID_AreaVenta.Equals(Value) Then
                _ID_AreaVenta = Value
                MyBase.OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property
    Protected _ID_AreaVenta As Integer

    Public Property ID_Reservador As Integer
        Get
            If l_ID_Reservador Then Return _ID_Reservador Else Throw NoInicializado("ID_Reservador")
        End Get
        Set(Value As Integer)
            l_ID_Reservador = True
            If Not _ID_Reservador.Equals(Value) Then
                _ID_Reservador = Value
                MyBase.OnPropertyChanged("ID_Reservador")
            End If
        End Set
    End Property
    Protected _ID_Reservador As Integer

    ''' <summary>
    ''' This value is separate from ID_Cliente and from the Clientes object, and none of the three
    ''' updates the others.
    ''' </summary>
    Public Property ID_ClienteAgencia As Integer
        Get
            If l_ID_ClienteAgencia Then Return _ID_ClienteAgencia Else Throw NoInicializado("ID_ClienteAgencia")
        End Get
        Set(Value As Integer)
            l_ID_ClienteAgencia = True
            If Not _ID_ClienteAgencia.Equals(Value) Then
                _ID_ClienteAgencia = Value
                MyBase.OnPropertyChanged("ID_ClienteAgencia")
            End If
        End Set
    End Property
    Protected _ID_ClienteAgencia As Integer

    Public Property ID_CentralReservas As Integer
        Get
            If l_ID_CentralReservas Then Return _ID_CentralReservas Else Throw NoInicializado("ID_CentralReservas")
        End Get
        Set(Value As Integer)
            l_ID_CentralReservas = True
            If Not _ID_CentralReservas.Equals(Value) Then
                _ID_CentralReservas = Value
                MyBase.OnPropertyChanged("ID_CentralReservas")
            End If
        End Set
    End Property
    Protected _ID_CentralReservas As Integer

    Public Property FechaEntrada As Date
        Get
            If l_FechaEntrada Then Return _FechaEntrada Else Throw NoInicializado("FechaEntrada")
        End Get
        Set(Value As Date)
            l_FechaEntrada = True
            If Not _FechaEntrada.Equals(Value) Then
                _FechaEntrada = Value
                MyBase.OnPropertyChanged("FechaEntrada")
            End If
        End Set
    End Property
    Protected _FechaEntrada As Date
    Protected l_FechaEntrada As Boolean

    ''' <summary>
    ''' No check links FechaSalida to FechaEntrada. A FechaSalida earlier than FechaEntrada is
    ''' stored and notified normally.
    ''' </summary>
    Public Property FechaSalida As Date
        Get
            If l_FechaSalida Then Return _FechaSalida Else Throw NoInicializado("FechaSalida")
        End Get
        Set(Value As Date)
            l_FechaSalida = True
            If Not _FechaSalida.Equals(Value) Then
                _FechaSalida = Value
                MyBase.OnPropertyChanged("FechaSalida")
            End If
        End Set
    End Property
    Protected _FechaSalida As Date
    Protected l_FechaSalida As Boolean

    Public Property ID_Devolucion As Integer
        Get
            If l_ID_Devolucion Then Return _ID_Devolucion Else Throw NoInicializado("ID_Devolucion")
        End Get
        Set(Value As Integer)
            l_ID_Devolucion = True
            If Not _ID_Devolucion.Equals(Value) Then
                _ID_Devolucion = Value
                MyBase.OnPropertyChanged("ID_Devolucion")
            End If
        End Set
    End Property
    Protected _ID_Devolucion As Integer

    Public Property ID_Asiento As Integer
        Get
            If l_ID_Asiento Then Return _ID_Asiento Else Throw NoInicializado("ID_Asiento")
        End Get
        Set(Value As Integer)
            l_ID_Asiento = True
            If Not _ID_Asiento.Equals(Value) Then
                _ID_Asiento = Value
                MyBase.OnPropertyChanged("ID_Asiento")
            End If
        End Set
    End Property
    Protected _ID_Asiento As Integer

    Public Property ID_NotaImprimible As Integer
        Get
            If l_ID_NotaImprimible Then Return _ID_NotaImprimible Else Throw NoInicializado("ID_NotaImprimible")
        End Get
        Set(Value As Integer)
            l_ID_NotaImprimible = True
            If Not _ID_NotaImprimible.Equals(Value) Then
                _ID_NotaImprimible = Value
                MyBase.OnPropertyChanged("ID_NotaImprimible")
            End If
        End Set
    End Property
    Protected _ID_NotaImprimible As Integer

    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then Return _ID_Comentario Else Throw NoInicializado("ID_Comentario")
        End Get
        Set(Value As Integer)
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(Value) Then
                _ID_Comentario = Value
                MyBase.OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property
    Protected _ID_Comentario As Integer

    Public Property ID_ResumenContenido As Integer
        Get
            If l_ID_ResumenContenido Then Return _ID_ResumenContenido Else Throw NoInicializado("ID_ResumenContenido")
        End Get
        Set(Value As Integer)
            l_ID_ResumenContenido = True
            If Not _ID_ResumenContenido.Equals(Value) Then
                _ID_ResumenContenido = Value
                MyBase.OnPropertyChanged("ID_ResumenContenido")
            End If
        End Set
    End Property
    Protected _ID_ResumenContenido As Integer

    Public Property ID_TipoContingente As Integer
        Get
            If l_ID_TipoContingente Then Return _ID_TipoContingente Else Throw NoInicializado("ID_TipoContingente")
        End Get
        Set(Value As Integer)
            l_ID_TipoContingente = True
            If Not _ID_TipoContingente.Equals(Value) Then
                _ID_TipoContingente = Value
                MyBase.OnPropertyChanged("ID_TipoContingente")
            End If
        End Set
    End Property
    Protected _ID_TipoContingente As Integer

    Public Property ID_Especialista As Integer
        Get
            If l_ID_Especialista Then Return _ID_Especialista Else Throw NoInicializado("ID_Especialista")
        End Get
        Set(Value As Integer)
            l_ID_Especialista = True
            If Not _ID_Especialista.Equals(Value) Then
                _ID_Especialista = Value
                MyBase.OnPropertyChanged("ID_Especialista")
            End If
        End Set
    End Property
    Protected _ID_Especialista As Integer

    ''' <summary>
    ''' As with FechaModificacion, this value moves only when a caller assigns it. No setter in this
    ''' class touches it.
    ''' </summary>
    Public Property FechaSincronizacion As Date
        Get
            If l_FechaSincronizacion Then Return _FechaSincronizacion Else Throw NoInicializado("FechaSincronizacion")
        End Get
        Set(Value As Date)
            l_FechaSincronizacion = True
            If Not _FechaSincronizacion.Equals(Value) Then
                _FechaSincronizacion = Value
                MyBase.OnPropertyChanged("FechaSincronizacion")
            End If
        End Set
    End Property
    Protected _FechaSincronizacion As Date
    Protected l_FechaSincronizacion As Boolean

    Public Property ID_Central As Integer
        Get
            If l_ID_Central Then Return _ID_Central Else Throw NoInicializado("ID_Central")
        End Get
        Set(Value As Integer)
            l_ID_Central = True
            If Not _ID_Central.Equals(Value) Then
                _ID_Central = Value
                MyBase.OnPropertyChanged("ID_Central")
            End If
        End Set
    End Property
    Protected _ID_Central As Integer

    ''' <summary>
    ''' Replacing the text VIP with vip raises a change. Assigning VIP again is silent, because
    ''' ordinal Equals finds the two equal.
    ''' </summary>
    Public Property EtiquetaCliente As String
        Get
            If l_EtiquetaCliente Then Return _EtiquetaCliente Else Throw NoInicializado("EtiquetaCliente")
        End Get
        Set(Value As String)
            l_EtiquetaCliente = True
            If _EtiquetaCliente IsNot Nothing Then
                If Not _EtiquetaCliente.Equals(Value) Then
                    _EtiquetaCliente = Value
                    MyBase.OnPropertyChanged("EtiquetaCliente")
                End If
            Else
                If Value IsNot Nothing Then
                    _EtiquetaCliente = Value
                    MyBase.OnPropertyChanged("EtiquetaCliente")
                End If
            End If
        End Set
    End Property
    Protected _EtiquetaCliente As String
    Protected l_EtiquetaCliente As Boolean

    Public Property FechaReserva As Date
        Get
            If l_FechaReserva Then Return _FechaReserva Else Throw NoInicializado("FechaReserva")
        End Get
        Set(Value As Date)
            l_FechaReserva = True
            If Not _FechaReserva.Equals(Value) Then
                _FechaReserva = Value
                MyBase.OnPropertyChanged("FechaReserva")
            End If
        End Set
    End Property
    Protected _FechaReserva As Date
    Protected l_FechaReserva As Boolean

    Public Property ImporteNuevosPuntos As Decimal
        Get
            If l_ImporteNuevosPuntos Then Return _ImporteNuevosPuntos Else Throw NoInicializado("ImporteNuevosPuntos")
        End Get
        Set(Value As Decimal)
            l_ImporteNuevosPuntos = True
            ' Under Decimal.Equals, 10 and 10.000 compare equal, so that swap is silent. Going
            ' from 10 to 10.01 is a change.
            If Not _ImporteNuevosPuntos.Equals(Value) Then
                _ImporteNuevosPuntos = Value
                MyBase.OnPropertyChanged("ImporteNuevosPuntos")
            End If
        End Set
    End Property
    Protected _ImporteNuevosPuntos As Decimal
    Protected l_ImporteNuevosPuntos As Boolean

    ''' <summary>
    ''' The two Importe values are unrelated in this class. Changing one never adjusts the other or
    ''' TotalImporte.
    ''' </summary>
    Public Property ImporteDtoPuntos As Decimal
        Get
            If l_ImporteDtoPuntos Then Return _ImporteDtoPuntos Else Throw NoInicializado("ImporteDtoPuntos")
        End Get
        Set(Value As Decimal)
            l_ImporteDtoPuntos = True
            If Not _ImporteDtoPuntos.Equals(Value) Then
                _ImporteDtoPuntos = Value
                MyBase.OnPropertyChanged("ImporteDtoPuntos")
            End If
        End Set
    End Property
    Protected _ImporteDtoPuntos As Decimal
    Protected l_ImporteDtoPuntos As Boolean

    ''' <summary>
    ''' Assigning Date.MinValue marks FechaEntrega loaded. The getter then returns that value, and
    ''' afterwards nothing distinguishes it from a real date.
    ''' </summary>
    Public Property FechaEntrega As Date
        Get
            If l_FechaEntrega Then Return _FechaEntrega Else Throw NoInicializado("FechaEntrega")
        End Get
        Set(Value As Date)
            l_FechaEntrega = True
            If Not _FechaEntrega.Equals(Value) Then
                _FechaEntrega = Value
                MyBase.OnPropertyChanged("FechaEntrega")
            End If
        End Set
    End Property
    Protected _FechaEntrega As Date
    Protected l_FechaEntrega As Boolean

    ''' <summary>
    ''' This value is compared only with its own stored value, never with Fecha or FechaEntrega.
    ''' </summary>
    Public Property FechaFacturarAPartirDe As Date
        Get
            If l_FechaFacturarAPartirDe Then Return _FechaFacturarAPartirDe Else Throw NoInicializado("FechaFacturarAPartirDe")
        End Get
        Set(Value As Date)
            l_FechaFacturarAPartirDe = True
            If Not _FechaFacturarAPartirDe.Equals(Value) Then
                _FechaFacturarAPartirDe = Value
                MyBase.OnPropertyChanged("FechaFacturarAPartirDe")
            End If
        End Set
    End Property
    Protected _FechaFacturarAPartirDe As Date
    Protected l_FechaFacturarAPartirDe As Boolean

    Public Property InversionSP As Integer
        Get
            If l_InversionSP Then Return _InversionSP Else Throw NoInicializado("InversionSP")
        End Get
        Set(Value As Integer)
            l_InversionSP = True
            If Not _InversionSP.Equals(Value) Then
                _InversionSP = Value
                MyBase.OnPropertyChanged("InversionSP")
            End If
        End Set
    End Property
    Protected _InversionSP As Integer

    ''' <summary>
    ''' Despite the shared stem, InversionSP and ID_InversionSP have unrelated flags and fields.
    ''' Assigning one leaves the other unloaded.
    ''' </summary>
    Public Property ID_InversionSP As Integer
        Get
            If l_ID_InversionSP Then Return _ID_InversionSP Else Throw NoInicializado("ID_InversionSP")
        End Get
        Set(Value As Integer)
            l_ID_InversionSP = True
            If Not _ID_InversionSP.Equals(Value) Then
                _ID_InversionSP = Value
                MyBase.OnPropertyChanged("ID_InversionSP")
            End If
        End Set
    End Property
    Protected _ID_InversionSP As Integer

    ''' <summary>
    ''' Unlike every other property, Clientes has no loaded flag. Its getter never throws and
    ''' returns Nothing until the first assignment.
    ''' </summary>
    Public Property Clientes As Clientes_O_Row
        Get
            Return _Clientes
        End Get
        Set(Value As Clientes_O_Row)
            ' ChangeHandlers receives the old and new objects before the field is overwritten,
            ' because afterwards the old reference would be lost. The call is made even when Value
            ' is the same object or Nothing.
            MyBase.ChangeHandlers(_Clientes, Value)
            _Clientes = Value
            ' No equality test guards this call, so reassigning the same Clientes object still
            ' raises a change.
            MyBase.OnPropertyChanged("Clientes")
        End Set
    End Property
    ''' <summary>
    ''' This field is Protected like the others. A derived class that assigns it directly bypasses
    ''' both ChangeHandlers and the notification.
    ''' </summary>
    Protected _Clientes As Clientes_O_Row

End Class
