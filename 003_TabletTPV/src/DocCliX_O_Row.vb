''' <summary>
''' Holds one record's worth of Integer, Decimal, Date and String values, each paired with a Boolean
''' flag that records whether it has been assigned, plus a reference to a DocCli_O_Row object. Every
''' scalar getter returns its backing field only once that flag is True, and otherwise throws what
''' NoInicializado returns for the property name. So a fresh instance refuses every scalar read
''' until a caller assigns the value. Every scalar setter raises the flag first, then stores the
''' value and calls OnPropertyChanged only when it differs. The DocCli reference has no flag; its
''' setter hands old and new objects to ChangeHandlers before storing and always notifies.
''' </summary>
Public Class DocCliX_O_Row
  Inherits EvnevioDatos.cRowBase

#Region "Variables"
  ''' <summary>
  ''' Each l_ flag starts False, the Boolean default, and only its own property setter turns it
  ''' True; no member of this class ever sets one back to False, so once a property has been
  ''' assigned it stays readable for the life of the object.
  ''' </summary>
  Protected l_evnevioID As Boolean
  ''' <summary>
  ''' Flag and backing field are separate Protected members, so a derived class that writes
  ''' _ID_Documento directly leaves l_ID_Documento False and the getter still throws; such code must
  ''' set both, or go through the property, which also handles the change notification.
  ''' </summary>
  Protected l_ID_Documento As Boolean
  Protected l_ID_Procedencia As Boolean
  Protected l_TipoOrigen As Boolean
  Protected l_ID_Origen As Boolean
  Protected l_ID_DocCliX As Boolean
  Protected l_NumeroCompuesto As Boolean
  Protected l_OpcionesCompuesto As Boolean
  Protected l_FlagsCompuesto As Boolean
  Protected l_ID_Mantenimiento As Boolean
  Protected l_ID_Familia As Boolean
  Protected l_TipoAlbaran As Boolean
  Protected l_ID_Almacen As Boolean
  Protected l_TipoPartida As Boolean
  Protected l_ID_Partida As Boolean
  Protected l_ID_Usuario As Boolean
  Protected l_ID_Puesto As Boolean
  Protected l_ID_AreaVenta As Boolean
  Protected l_ID_Agente As Boolean
  Protected l_ID_Atencion As Boolean
  Protected l_ID_Repartidor As Boolean
  Protected l_ComoAgente As Boolean
  Protected l_ComoAtencion As Boolean
  Protected l_ComoRepartidor As Boolean
  Protected l_EstadoPedido As Boolean
  Protected l_ID_Reservador As Boolean
  Protected l_ID_ClienteAgencia As Boolean
  Protected l_ID_Mesa As Boolean
  Protected l_Ocupantes As Boolean
  Protected l_Ninos As Boolean
  Protected l_ID_CentralReservas As Boolean
  Protected l_ID_GrupoImpresion As Boolean
  Protected l_ID_Comentario As Boolean
  Protected l_ID_DocOrigen As Boolean
  Protected l_ID_Especialista As Boolean
  Protected l_ID_NumColegiado As Boolean
  Protected l_ID_Tratamiento As Boolean
  Protected l_NumAnimales As Boolean
  Protected l_ID_TipoAnimal As Boolean
  Protected l_ID_ViaAdministracion As Boolean
  Protected l_Flags As Boolean
  Protected l_TipoDtoPersona As Boolean
  Protected l_ID_HabitacionCargo As Boolean
  Protected l_ID_Arqueo As Boolean

  ''' <summary>
  ''' Backing Integers start at 0, but that 0 is never handed out until the matching flag is set;
  ''' assigning 0 to a fresh object flips the flag without any OnPropertyChanged call, because
  ''' 0.Equals(0) is True.
  ''' </summary>
  Protected _evnevioID As Integer
  Protected _ID_Documento As Integer
  Protected _ID_Procedencia As Integer
  Protected _TipoOrigen As Integer
  Protected _ID_Origen As Integer
  Protected _ID_DocCliX As Integer
  Protected _NumeroCompuesto As Integer
  Protected _OpcionesCompuesto As Integer
  Protected _FlagsCompuesto As Integer
  Protected _ID_Mantenimiento As Integer
  Protected _ID_Familia As Integer
  Protected _TipoAlbaran As Integer
  Protected _ID_Almacen As Integer
  Protected _TipoPartida As Integer
  Protected _ID_Partida As Integer
  Protected _ID_Usuario As Integer
  Protected _ID_Puesto As Integer
  Protected _ID_AreaVenta As Integer
  Protected _ID_Agente As Integer
  Protected _ID_Atencion As Integer
  Protected _ID_Repartidor As Integer
  Protected _ComoAgente As Integer
  Protected _ComoAtencion As Integer
  Protected _ComoRepartidor As Integer
  Protected _EstadoPedido As Integer
  Protected _ID_Reservador As Integer
  Protected _ID_ClienteAgencia As Integer
  Protected _ID_Mesa As Integer
  Protected _Ocupantes As Integer
  Protected _Ninos As Integer
  Protected _ID_CentralReservas As Integer
  Protected _ID_GrupoImpresion As Integer
  Protected _ID_Comentario As Integer
  Protected _ID_DocOrigen As Integer
  Protected _ID_Especialista As Integer
  Protected _ID_NumColegiado As Integer
  Protected _ID_Tratamiento As Integer
  Protected _NumAnimales As Integer
  Protected _ID_TipoAnimal As Integer
  Protected _ID_ViaAdministracion As Integer
  Protected _Flags As Integer
  Protected _TipoDtoPersona As Integer
  Protected _ID_HabitacionCargo As Integer
  Protected _ID_Arqueo As Integer

  ''' <summary>
  ''' The String properties need a setter shaped differently from the value-type ones, because
  ''' calling Equals on a field that is still Nothing would throw a NullReferenceException.
  ''' </summary>
  Protected l_Concepto As Boolean
  Protected l_Lote As Boolean
  Protected l_NumReceta As Boolean

  ''' <summary>
  ''' These start as Nothing, and a getter whose flag is set can still return Nothing when the last
  ''' assignment was Nothing.
  ''' </summary>
  Protected _Concepto As String
  Protected _Lote As String
  Protected _NumReceta As String

  Protected l_Precio As Boolean
  Protected l_DtoLinea As Boolean
  Protected l_DtoGlobal As Boolean
  Protected l_DtoPPago As Boolean
  Protected l_Dto4 As Boolean
  Protected l_Dto5 As Boolean
  Protected l_Dto6 As Boolean
  Protected l_IncrementoDto As Boolean
  Protected l_Uds As Boolean
  Protected l_UdsRegalo As Boolean
  Protected l_UdsAuxiliares As Boolean
  Protected l_UdsQuitadas As Boolean
  Protected l_ImporteLinea As Boolean
  Protected l_ComisionAgente As Boolean
  Protected l_ComisionAtencion As Boolean
  Protected l_ComisionRepartidor As Boolean
  Protected l_DtoComision0Agente As Boolean
  Protected l_DtoComision0Atencion As Boolean
  Protected l_DtoComision0Repartidor As Boolean
  Protected l_PorcentajeIVA As Boolean
  Protected l_PorcentajeRE As Boolean
  Protected l_Coste As Boolean
  Protected l_UdsReservadas As Boolean

  ''' <summary>
  ''' Decimal fields default to 0 and keep whatever scale the value had when it was first stored;
  ''' Decimal has no NaN, so the Equals test in each setter is a plain numeric comparison.
  ''' </summary>
  Protected _Precio As Decimal
  Protected _DtoLinea As Decimal
  Protected _DtoGlobal As Decimal
  Protected _DtoPPago As Decimal
  Protected _Dto4 As Decimal
  Protected _Dto5 As Decimal
  Protected _Dto6 As Decimal
  Protected _IncrementoDto As Decimal
  Protected _Uds As Decimal
  Protected _UdsRegalo As Decimal
  Protected _UdsAuxiliares As Decimal
  Protected _UdsQuitadas As Decimal
  Protected _ImporteLinea As Decimal
  Protected _ComisionAgente As Decimal
  Protected _ComisionAtencion As Decimal
  Protected _ComisionRepartidor As Decimal
  Protected _DtoComision0Agente As Decimal
  Protected _DtoComision0Atencion As Decimal
  Protected _DtoComision0Repartidor As Decimal
  Protected _PorcentajeIVA As Decimal
  Protected _PorcentajeRE As Decimal
  Protected _Coste As Decimal
  Protected _UdsReservadas As Decimal

  Protected l_FechaValidez As Boolean
  Protected l_Caducidad As Boolean
  Protected l_FechaInicio As Boolean
  Protected l_FechaFin As Boolean

  ''' <summary>
  ''' Each Date field defaults to Date.MinValue, which the flag hides: an unassigned date throws on
  ''' read rather than returning that minimum.
  ''' </summary>
  Protected _FechaValidez As Date
  Protected _Caducidad As Date
  Protected _FechaInicio As Date
  Protected _FechaFin As Date

#End Region

#Region "Propiedades"
  ''' <summary>
  ''' Trace of the pattern every scalar property shares: on a new object a read throws; assigning 5
  ''' sets l_evnevioID to True, finds 0.Equals(5) False, stores 5 and calls
  ''' OnPropertyChanged("evnevioID"); assigning 5 again only rewrites the flag and calls nothing.
  ''' </summary>
  Public Property evnevioID() As Integer
    Get
      ' The guard tests the flag, not the value, so a 0 that was really assigned is returned while
      ' a 0 that was never assigned is refused.
      If l_evnevioID Then
        Return _evnevioID
      Else
        ' The result of NoInicializado is thrown with the property name, so the failure identifies
        ' which property was read too early; code outside the class cannot test the Protected
        ' flag, so it must either assign first or handle the exception.
        Throw NoInicializado("evnevioID")
      End If
    End Get
    Set(ByVal Value As Integer)
      ' Setting the flag ahead of the comparison means a repeated or default-valued assignment
      ' still counts as initializing the property, even though no notification follows.
      l_evnevioID = True
      ' The comparison keeps OnPropertyChanged from running on assignments that change nothing,
      ' and because the field is written before the call, anything the call triggers that reads
      ' the property already sees the new value.
      If Not _evnevioID.Equals(Value) Then
        _evnevioID = Value
        OnPropertyChanged("evnevioID")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The name literals passed to NoInicializado and OnPropertyChanged must match the property name
  ''' exactly; renaming the property without editing both strings leaves them reporting the old
  ''' name.
  ''' </summary>
  Public Property ID_Documento() As Integer
    Get
      If l_ID_Documento Then
        Return _ID_Documento
      Else
        Throw NoInicializado("ID_Documento")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Documento = True
      If Not _ID_Documento.Equals(Value) Then
        _ID_Documento = Value
        OnPropertyChanged("ID_Documento")
      End If
    End Set
  End Property

  Public Property ID_Procedencia() As Integer
    Get
      If l_ID_Procedencia Then
        Return _ID_Procedencia
      Else
        Throw NoInicializado("ID_Procedencia")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Procedencia = True
      If Not _ID_Procedencia.Equals(Value) Then
        _ID_Procedencia = Value
        OnPropertyChanged("ID_Procedencia")
      End If
    End Set
  End Property

  ''' <summary>
  ''' TipoOrigen and ID_Origen, like every pair of properties here, are never validated together:
  ''' each is stored on its own, in whatever order the caller assigns them, and each changed value
  ''' produces its own OnPropertyChanged call.
  ''' </summary>
  Public Property TipoOrigen() As Integer
    Get
      If l_TipoOrigen Then
        Return _TipoOrigen
      Else
        Throw NoInicializado("TipoOrigen")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_TipoOrigen = True
      If Not _TipoOrigen.Equals(Value) Then
        _TipoOrigen = Value
        OnPropertyChanged("TipoOrigen")
      End If
    End Set
  End Property

  Public Property ID_Origen() As Integer
    Get
      If l_ID_Origen Then
        Return _ID_Origen
      Else
        Throw NoInicializado("ID_Origen")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Origen = True
      If Not _ID_Origen.Equals(Value) Then
        _ID_Origen = Value
        OnPropertyChanged("ID_Origen")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Any Integer is accepted, negatives and 0 included; once assigned, 0 is an ordinary stored
  ''' value and is distinct from the unassigned state, which throws.
  ''' </summary>
  Public Property ID_DocCliX() As Integer
    Get
      If l_ID_DocCliX Then
        Return _ID_DocCliX
      Else
        Throw NoInicializado("ID_DocCliX")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_DocCliX = True
      If Not _ID_DocCliX.Equals(Value) Then
        _ID_DocCliX = Value
        OnPropertyChanged("ID_DocCliX")
      End If
    End Set
  End Property

  ''' <summary>
  ''' NumeroCompuesto, OpcionesCompuesto and FlagsCompuesto are independent fields; assigning all
  ''' three makes up to three separate OnPropertyChanged calls, one per changed value, with no
  ''' batching.
  ''' </summary>
  Public Property NumeroCompuesto() As Integer
    Get
      If l_NumeroCompuesto Then
        Return _NumeroCompuesto
      Else
        Throw NoInicializado("NumeroCompuesto")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_NumeroCompuesto = True
      If Not _NumeroCompuesto.Equals(Value) Then
        _NumeroCompuesto = Value
        OnPropertyChanged("NumeroCompuesto")
      End If
    End Set
  End Property

  Public Property OpcionesCompuesto() As Integer
    Get
      If l_OpcionesCompuesto Then
        Return _OpcionesCompuesto
      Else
        Throw NoInicializado("OpcionesCompuesto")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_OpcionesCompuesto = True
      If Not _OpcionesCompuesto.Equals(Value) Then
        _OpcionesCompuesto = Value
        OnPropertyChanged("OpcionesCompuesto")
      End If
    End Set
  End Property

  Public Property FlagsCompuesto() As Integer
    Get
      If l_FlagsCompuesto Then
        Return _FlagsCompuesto
      Else
        Throw NoInicializado("FlagsCompuesto")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_FlagsCompuesto = True
      If Not _FlagsCompuesto.Equals(Value) Then
        _FlagsCompuesto = Value
        OnPropertyChanged("FlagsCompuesto")
      End If
    End Set
  End Property

  Public Property ID_Mantenimiento() As Integer
    Get
      If l_ID_Mantenimiento Then
        Return _ID_Mantenimiento
      Else
        Throw NoInicializado("ID_Mantenimiento")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Mantenimiento = True
      If Not _ID_Mantenimiento.Equals(Value) Then
        _ID_Mantenimiento = Value
        OnPropertyChanged("ID_Mantenimiento")
      End If
    End Set
  End Property

  Public Property ID_Familia() As Integer
    Get
      If l_ID_Familia Then
        Return _ID_Familia
      Else
        Throw NoInicializado("ID_Familia")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Familia = True
      If Not _ID_Familia.Equals(Value) Then
        _ID_Familia = Value
        OnPropertyChanged("ID_Familia")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Trace of the String setter: field Nothing and Value "A" takes the Else branch, stores and
  ''' notifies; field "A" and Value Nothing finds "A".Equals(Nothing) False, so Nothing is stored
  ''' and notified; Nothing over Nothing stores nothing and notifies nothing, yet the flag is now
  ''' True, so later reads return Nothing instead of throwing.
  ''' </summary>
  Public Property Concepto() As String
    Get
      If l_Concepto Then
        Return _Concepto
      Else
        Throw NoInicializado("Concepto")
      End If
    End Get
    Set(ByVal Value As String)
      l_Concepto = True
      ' Branching on whether the current field is Nothing is what lets the comparison below call
      ' Equals on the field safely; without it a first assignment would throw before storing
      ' anything.
      If _Concepto IsNot Nothing Then
        ' String.Equals with one String argument is ordinal and case-sensitive, so changing "abc"
        ' to "ABC" counts as a change: it is stored and notified.
        If Not _Concepto.Equals(Value) Then
          _Concepto = Value
          OnPropertyChanged("Concepto")
        End If
      Else
        ' From a Nothing field only a non-Nothing value is a change; assigning Nothing here just
        ' marks the property as assigned.
        If Value IsNot Nothing Then
          _Concepto = Value
          OnPropertyChanged("Concepto")
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Decimal trace: on a fresh object Precio = 12.5 stores 12.5 and notifies; Precio = 12.50 then
  ''' finds 12.5.Equals(12.50) True, so the field keeps 12.5 with one decimal place and nothing is
  ''' notified.
  ''' </summary>
  Public Property Precio() As Decimal
    Get
      If l_Precio Then
        Return _Precio
      Else
        Throw NoInicializado("Precio")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Precio = True
      If Not _Precio.Equals(Value) Then
        _Precio = Value
        OnPropertyChanged("Precio")
      End If
    End Set
  End Property

  Public Property DtoLinea() As Decimal
    Get
      If l_DtoLinea Then
        Return _DtoLinea
      Else
        Throw NoInicializado("DtoLinea")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoLinea = True
      If Not _DtoLinea.Equals(Value) Then
        _DtoLinea = Value
        OnPropertyChanged("DtoLinea")
      End If
    End Set
  End Property

  Public Property DtoGlobal() As Decimal
    Get
      If l_DtoGlobal Then
        Return _DtoGlobal
      Else
        Throw NoInicializado("DtoGlobal")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoGlobal = True
      If Not _DtoGlobal.Equals(Value) Then
        _DtoGlobal = Value
        OnPropertyChanged("DtoGlobal")
      End If
    End Set
  End Property

  Public Property DtoPPago() As Decimal
    Get
      If l_DtoPPago Then
        Return _DtoPPago
      Else
        Throw NoInicializado("DtoPPago")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoPPago = True
      If Not _DtoPPago.Equals(Value) Then
        _DtoPPago = Value
        OnPropertyChanged("DtoPPago")
      End If
    End Set
  End Property

  Public Property Dto4() As Decimal
    Get
      If l_Dto4 Then
        Return _Dto4
      Else
        Throw NoInicializado("Dto4")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Dto4 = True
      If Not _Dto4.Equals(Value) Then
        _Dto4 = Value
        OnPropertyChanged("Dto4")
      End If
    End Set
  End Property

  Public Property Dto5() As Decimal
    Get
      If l_Dto5 Then
        Return _Dto5
      Else
        Throw NoInicializado("Dto5")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Dto5 = True
      If Not _Dto5.Equals(Value) Then
        _Dto5 = Value
        OnPropertyChanged("Dto5")
      End If
    End Set
  End Property

  Public Property Dto6() As Decimal
    Get
      If l_Dto6 Then
        Return _Dto6
      Else
        Throw NoInicializado("Dto6")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Dto6 = True
      If Not _Dto6.Equals(Value) Then
        _Dto6 = Value
        OnPropertyChanged("Dto6")
      End If
    End Set
  End Property

  Public Property IncrementoDto() As Decimal
    Get
      If l_IncrementoDto Then
        Return _IncrementoDto
      Else
        Throw NoInicializado("IncrementoDto")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_IncrementoDto = True
      If Not _IncrementoDto.Equals(Value) Then
        _IncrementoDto = Value
        OnPropertyChanged("IncrementoDto")
      End If
    End Set
  End Property

  ''' <summary>
  ''' No setter in this class checks a range: negative, zero or very large values are stored exactly
  ''' as given, so any limits have to be enforced by the caller.
  ''' </summary>
  Public Property Uds() As Decimal
    Get
      If l_Uds Then
        Return _Uds
      Else
        Throw NoInicializado("Uds")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Uds = True
      If Not _Uds.Equals(Value) Then
        _Uds = Value
        OnPropertyChanged("Uds")
      End If
    End Set
  End Property

  Public Property UdsRegalo() As Decimal
    Get
      If l_UdsRegalo Then
        Return _UdsRegalo
      Else
        Throw NoInicializado("UdsRegalo")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_UdsRegalo = True
      If Not _UdsRegalo.Equals(Value) Then
        _UdsRegalo = Value
        OnPropertyChanged("UdsRegalo")
      End If
    End Set
  End Property

  Public Property UdsAuxiliares() As Decimal
    Get
      If l_UdsAuxiliares Then
        Return _UdsAuxiliares
      Else
        Throw NoInicializado("UdsAuxiliares")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_UdsAuxiliares = True
      If Not _UdsAuxiliares.Equals(Value) Then
        _UdsAuxiliares = Value
        OnPropertyChanged("UdsAuxiliares")
      End If
    End Set
  End Property

  Public Property UdsQuitadas() As Decimal
    Get
      If l_UdsQuitadas Then
        Return _UdsQuitadas
      Else
        Throw NoInicializado("UdsQuitadas")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_UdsQuitadas = True
      If Not _UdsQuitadas.Equals(Value) Then
        _UdsQuitadas = Value
        OnPropertyChanged("UdsQuitadas")
      End If
    End Set
  End Property

  ''' <summary>
  ''' This class never derives one property from another: ImporteLinea changes only when it is
  ''' itself assigned, whatever happens to Precio, Uds or the Dto values.
  ''' </summary>
  Public Property ImporteLinea() As Decimal
    Get
      If l_ImporteLinea Then
        Return _ImporteLinea
      Else
        Throw NoInicializado("ImporteLinea")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_ImporteLinea = True
      If Not _ImporteLinea.Equals(Value) Then
        _ImporteLinea = Value
        OnPropertyChanged("ImporteLinea")
      End If
    End Set
  End Property

  Public Property TipoAlbaran() As Integer
    Get
      If l_TipoAlbaran Then
        Return _TipoAlbaran
      Else
        Throw NoInicializado("TipoAlbaran")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_TipoAlbaran = True
      If Not _TipoAlbaran.Equals(Value) Then
        _TipoAlbaran = Value
        OnPropertyChanged("TipoAlbaran")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Reading FechaValidez before it is set throws rather than returning Date.MinValue, so a caller
  ''' cannot tell an empty date by comparing against the minimum; it must assign first.
  ''' </summary>
  Public Property FechaValidez() As Date
    Get
      If l_FechaValidez Then
        Return _FechaValidez
      Else
        Throw NoInicializado("FechaValidez")
      End If
    End Get
    Set(ByVal Value As Date)
      l_FechaValidez = True
      ' Date.Equals compares only the tick count, so assigning the same instant with a different
      ' Kind, Local versus Utc, leaves the old value and its Kind in place and raises no
      ' notification.
      If Not _FechaValidez.Equals(Value) Then
        _FechaValidez = Value
        OnPropertyChanged("FechaValidez")
      End If
    End Set
  End Property

  Public Property ID_Almacen() As Integer
    Get
      If l_ID_Almacen Then
        Return _ID_Almacen
      Else
        Throw NoInicializado("ID_Almacen")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Almacen = True
      If Not _ID_Almacen.Equals(Value) Then
        _ID_Almacen = Value
        OnPropertyChanged("ID_Almacen")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Lote and NumReceta repeat Concepto's setter line for line, so any change to how Nothing is
  ''' handled has to be made in all three to keep them consistent.
  ''' </summary>
  Public Property Lote() As String
    Get
      If l_Lote Then
        Return _Lote
      Else
        Throw NoInicializado("Lote")
      End If
    End Get
    Set(ByVal Value As String)
      l_Lote = True
      If _Lote IsNot Nothing Then
        If Not _Lote.Equals(Value) Then
          _Lote = Value
          OnPropertyChanged("Lote")
        End If
      Else
        If Value IsNot Nothing Then
          _Lote = Value
          OnPropertyChanged("Lote")
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Time of day takes part in the comparison: the same calendar day at a different time is a
  ''' change, and it is stored and notified.
  ''' </summary>
  Public Property Caducidad() As Date
    Get
      If l_Caducidad Then
        Return _Caducidad
      Else
        Throw NoInicializado("Caducidad")
      End If
    End Get
    Set(ByVal Value As Date)
      l_Caducidad = True
      If Not _Caducidad.Equals(Value) Then
        _Caducidad = Value
        OnPropertyChanged("Caducidad")
      End If
    End Set
  End Property

  Public Property TipoPartida() As Integer
    Get
      If l_TipoPartida Then
        Return _TipoPartida
      Else
        Throw NoInicializado("TipoPartida")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_TipoPartida = True
      If Not _TipoPartida.Equals(Value) Then
        _TipoPartida = Value
        OnPropertyChanged("TipoPartida")
      End If
    End Set
  End Property

  Public Property ID_Partida() As Integer
    Get
      If l_ID_Partida Then
        Return _ID_Partida
      Else
        Throw NoInicializado("ID_Partida")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Partida = True
      If Not _ID_Partida.Equals(Value) Then
        _ID_Partida = Value
        OnPropertyChanged("ID_Partida")
      End If
    End Set
  End Property

  Public Property ID_Usuario() As Integer
    Get
      If l_ID_Usuario Then
        Return _ID_Usuario
      Else
        Throw NoInicializado("ID_Usuario")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Usuario = True
      If Not _ID_Usuario.Equals(Value) Then
        _ID_Usuario = Value
        OnPropertyChanged("ID_Usuario")
      End If
    End Set
  End Property

  Public Property ID_Puesto() As Integer
    Get
      If l_ID_Puesto Then
        Return _ID_Puesto
      Else
        Throw NoInicializado("ID_Puesto")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Puesto = True
      If Not _ID_Puesto.Equals(Value) Then
        _ID_Puesto = Value
        OnPropertyChanged("ID_Puesto")
      End If
    End Set
  End Property

  Public Property ID_AreaVenta() As Integer
    Get
      If l_ID_AreaVenta Then
        Return _ID_AreaVenta
      Else
        Throw NoInicializado("ID_AreaVenta")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_AreaVenta = True
      If Not _ID_AreaVenta.Equals(Value) Then
        _ID_AreaVenta = Value
        OnPropertyChanged("ID_AreaVenta")
      End If
    End Set
  End Property

  ''' <summary>
  ''' ID_Agente and ComoAgente, and likewise the Atencion and Repartidor pairs below, are stored
  ''' separately; nothing here keeps them consistent with each other or with the matching Comision
  ''' and DtoComision0 values.
  ''' </summary>
  Public Property ID_Agente() As Integer
    Get
      If l_ID_Agente Then
        Return _ID_Agente
      Else
        Throw NoInicializado("ID_Agente")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Agente = True
      If Not _ID_Agente.Equals(Value) Then
        _ID_Agente = Value
        OnPropertyChanged("ID_Agente")
      End If
    End Set
  End Property

  Public Property ID_Atencion() As Integer
    Get
      If l_ID_Atencion Then
        Return _ID_Atencion
      Else
        Throw NoInicializado("ID_Atencion")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Atencion = True
      If Not _ID_Atencion.Equals(Value) Then
        _ID_Atencion = Value
        OnPropertyChanged("ID_Atencion")
      End If
    End Set
  End Property

  Public Property ID_Repartidor() As Integer
    Get
      If l_ID_Repartidor Then
        Return _ID_Repartidor
      Else
        Throw NoInicializado("ID_Repartidor")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Repartidor = True
      If Not _ID_Repartidor.Equals(Value) Then
        _ID_Repartidor = Value
        OnPropertyChanged("ID_Repartidor")
      End If
    End Set
  End Property

  Public Property ComoAgente() As Integer
    Get
      If l_ComoAgente Then
        Return _ComoAgente
      Else
        Throw NoInicializado("ComoAgente")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ComoAgente = True
      If Not _ComoAgente.Equals(Value) Then
        _ComoAgente = Value
        OnPropertyChanged("ComoAgente")
      End If
    End Set
  End Property

  Public Property ComoAtencion() As Integer
    Get
      If l_ComoAtencion Then
        Return _ComoAtencion
      Else
        Throw NoInicializado("ComoAtencion")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ComoAtencion = True
      If Not _ComoAtencion.Equals(Value) Then
        _ComoAtencion = Value
        OnPropertyChanged("ComoAtencion")
      End If
    End Set
  End Property

  Public Property ComoRepartidor() As Integer
    Get
      If l_ComoRepartidor Then
        Return _ComoRepartidor
      Else
        Throw NoInicializado("ComoRepartidor")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ComoRepartidor = True
      If Not _ComoRepartidor.Equals(Value) Then
        _ComoRepartidor = Value
        OnPropertyChanged("ComoRepartidor")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Commission values accept any Decimal, including negatives; the setter's only test is whether
  ''' the new value is numerically equal to the one stored.
  ''' </summary>
  Public Property ComisionAgente() As Decimal
    Get
      If l_ComisionAgente Then
        Return _ComisionAgente
      Else
        Throw NoInicializado("ComisionAgente")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_ComisionAgente = True
      If Not _ComisionAgente.Equals(Value) Then
        _ComisionAgente = Value
        OnPropertyChanged("ComisionAgente")
      End If
    End Set
  End Property

  Public Property ComisionAtencion() As Decimal
    Get
      If l_ComisionAtencion Then
        Return _ComisionAtencion
      Else
        Throw NoInicializado("ComisionAtencion")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_ComisionAtencion = True
      If Not _ComisionAtencion.Equals(Value) Then
        _ComisionAtencion = Value
        OnPropertyChanged("ComisionAtencion")
      End If
    End Set
  End Property

  Public Property ComisionRepartidor() As Decimal
    Get
      If l_ComisionRepartidor Then
        Return _ComisionRepartidor
      Else
        Throw NoInicializado("ComisionRepartidor")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_ComisionRepartidor = True
      If Not _ComisionRepartidor.Equals(Value) Then
        _ComisionRepartidor = Value
        OnPropertyChanged("ComisionRepartidor")
      End If
    End Set
  End Property

  Public Property DtoComision0Agente() As Decimal
    Get
      If l_DtoComision0Agente Then
        Return _DtoComision0Agente
      Else
        Throw NoInicializado("DtoComision0Agente")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoComision0Agente = True
      If Not _DtoComision0Agente.Equals(Value) Then
        _DtoComision0Agente = Value
        OnPropertyChanged("DtoComision0Agente")
      End If
    End Set
  End Property

  Public Property DtoComision0Atencion() As Decimal
    Get
      If l_DtoComision0Atencion Then
        Return _DtoComision0Atencion
      Else
        Throw NoInicializado("DtoComision0Atencion")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoComision0Atencion = True
      If Not _DtoComision0Atencion.Equals(Value) Then
        _DtoComision0Atencion = Value
        OnPropertyChanged("DtoComision0Atencion")
      End If
    End Set
  End Property

  Public Property DtoComision0Repartidor() As Decimal
    Get
      If l_DtoComision0Repartidor Then
        Return _DtoComision0Repartidor
      Else
        Throw NoInicializado("DtoComision0Repartidor")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_DtoComision0Repartidor = True
      If Not _DtoComision0Repartidor.Equals(Value) Then
        _DtoComision0Repartidor = Value
        OnPropertyChanged("DtoComision0Repartidor")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored as a raw Integer; no set of allowed codes is checked, so any value is kept and notified
  ''' like any other.
  ''' </summary>
  Public Property EstadoPedido() As Integer
    Get
      If l_EstadoPedido Then
        Return _EstadoPedido
      Else
        Throw NoInicializado("EstadoPedido")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_EstadoPedido = True
      If Not _EstadoPedido.Equals(Value) Then
        _EstadoPedido = Value
        OnPropertyChanged("EstadoPedido")
      End If
    End Set
  End Property

  Public Property ID_Reservador() As Integer
    Get
      If l_ID_Reservador Then
        Return _ID_Reservador
      Else
        Throw NoInicializado("ID_Reservador")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Reservador = True
      If Not _ID_Reservador.Equals(Value) Then
        _ID_Reservador = Value
        OnPropertyChanged("ID_Reservador")
      End If
    End Set
  End Property

  Public Property ID_ClienteAgencia() As Integer
    Get
      If l_ID_ClienteAgencia Then
        Return _ID_ClienteAgencia
      Else
        Throw NoInicializado("ID_ClienteAgencia")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_ClienteAgencia = True
      If Not _ID_ClienteAgencia.Equals(Value) Then
        _ID_ClienteAgencia = Value
        OnPropertyChanged("ID_ClienteAgencia")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Nothing ties FechaFin to FechaInicio: either may be set alone, in any order, and an end
  ''' earlier than the start is stored as given.
  ''' </summary>
  Public Property FechaInicio() As Date
    Get
      If l_FechaInicio Then
        Return _FechaInicio
      Else
        Throw NoInicializado("FechaInicio")
      End If
    End Get
    Set(ByVal Value As Date)
      l_FechaInicio = True
      If Not _FechaInicio.Equals(Value) Then
        _FechaInicio = Value
        OnPropertyChanged("FechaInicio")
      End If
    End Set
  End Property

  Public Property FechaFin() As Date
    Get
      If l_FechaFin Then
        Return _FechaFin
      Else
        Throw NoInicializado("FechaFin")
      End If
    End Get
    Set(ByVal Value As Date)
      l_FechaFin = True
      If Not _FechaFin.Equals(Value) Then
        _FechaFin = Value
        OnPropertyChanged("FechaFin")
      End If
    End Set
  End Property

  Public Property ID_Mesa() As Integer
    Get
      If l_ID_Mesa Then
        Return _ID_Mesa
      Else
        Throw NoInicializado("ID_Mesa")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Mesa = True
      If Not _ID_Mesa.Equals(Value) Then
        _ID_Mesa = Value
        OnPropertyChanged("ID_Mesa")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Ocupantes and Ninos are independent Integers; nothing here keeps one within the other or
  ''' rejects negative counts.
  ''' </summary>
  Public Property Ocupantes() As Integer
    Get
      If l_Ocupantes Then
        Return _Ocupantes
      Else
        Throw NoInicializado("Ocupantes")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_Ocupantes = True
      If Not _Ocupantes.Equals(Value) Then
        _Ocupantes = Value
        OnPropertyChanged("Ocupantes")
      End If
    End Set
  End Property

  Public Property Ninos() As Integer
    Get
      If l_Ninos Then
        Return _Ninos
      Else
        Throw NoInicializado("Ninos")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_Ninos = True
      If Not _Ninos.Equals(Value) Then
        _Ninos = Value
        OnPropertyChanged("Ninos")
      End If
    End Set
  End Property

  Public Property ID_CentralReservas() As Integer
    Get
      If l_ID_CentralReservas Then
        Return _ID_CentralReservas
      Else
        Throw NoInicializado("ID_CentralReservas")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_CentralReservas = True
      If Not _ID_CentralReservas.Equals(Value) Then
        _ID_CentralReservas = Value
        OnPropertyChanged("ID_CentralReservas")
      End If
    End Set
  End Property

  Public Property ID_GrupoImpresion() As Integer
    Get
      If l_ID_GrupoImpresion Then
        Return _ID_GrupoImpresion
      Else
        Throw NoInicializado("ID_GrupoImpresion")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_GrupoImpresion = True
      If Not _ID_GrupoImpresion.Equals(Value) Then
        _ID_GrupoImpresion = Value
        OnPropertyChanged("ID_GrupoImpresion")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored exactly as given with no range or scale check; 21 and 0.21 are both accepted and are
  ''' different values, so callers must agree on the convention themselves.
  ''' </summary>
  Public Property PorcentajeIVA() As Decimal
    Get
      If l_PorcentajeIVA Then
        Return _PorcentajeIVA
      Else
        Throw NoInicializado("PorcentajeIVA")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_PorcentajeIVA = True
      If Not _PorcentajeIVA.Equals(Value) Then
        _PorcentajeIVA = Value
        OnPropertyChanged("PorcentajeIVA")
      End If
    End Set
  End Property

  Public Property PorcentajeRE() As Decimal
    Get
      If l_PorcentajeRE Then
        Return _PorcentajeRE
      Else
        Throw NoInicializado("PorcentajeRE")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_PorcentajeRE = True
      If Not _PorcentajeRE.Equals(Value) Then
        _PorcentajeRE = Value
        OnPropertyChanged("PorcentajeRE")
      End If
    End Set
  End Property

  Public Property Coste() As Decimal
    Get
      If l_Coste Then
        Return _Coste
      Else
        Throw NoInicializado("Coste")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_Coste = True
      If Not _Coste.Equals(Value) Then
        _Coste = Value
        OnPropertyChanged("Coste")
      End If
    End Set
  End Property

  Public Property ID_Comentario() As Integer
    Get
      If l_ID_Comentario Then
        Return _ID_Comentario
      Else
        Throw NoInicializado("ID_Comentario")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Comentario = True
      If Not _ID_Comentario.Equals(Value) Then
        _ID_Comentario = Value
        OnPropertyChanged("ID_Comentario")
      End If
    End Set
  End Property

  Public Property ID_DocOrigen() As Integer
    Get
      If l_ID_DocOrigen Then
        Return _ID_DocOrigen
      Else
        Throw NoInicializado("ID_DocOrigen")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_DocOrigen = True
      If Not _ID_DocOrigen.Equals(Value) Then
        _ID_DocOrigen = Value
        OnPropertyChanged("ID_DocOrigen")
      End If
    End Set
  End Property

  ''' <summary>
  ''' UdsReservadas is a separate Decimal from Uds, UdsRegalo, UdsAuxiliares and UdsQuitadas;
  ''' assigning one never adjusts any of the others.
  ''' </summary>
  Public Property UdsReservadas() As Decimal
    Get
      If l_UdsReservadas Then
        Return _UdsReservadas
      Else
        Throw NoInicializado("UdsReservadas")
      End If
    End Get
    Set(ByVal Value As Decimal)
      l_UdsReservadas = True
      If Not _UdsReservadas.Equals(Value) Then
        _UdsReservadas = Value
        OnPropertyChanged("UdsReservadas")
      End If
    End Set
  End Property

  Public Property ID_Especialista() As Integer
    Get
      If l_ID_Especialista Then
        Return _ID_Especialista
      Else
        Throw NoInicializado("ID_Especialista")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Especialista = True
      If Not _ID_Especialista.Equals(Value) Then
        _ID_Especialista = Value
        OnPropertyChanged("ID_Especialista")
      End If
    End Set
  End Property

  ''' <summary>
  ''' A value set to Nothing on purpose and a value never set give different results here: the first
  ''' returns Nothing, the second throws.
  ''' </summary>
  Public Property NumReceta() As String
    Get
      If l_NumReceta Then
        Return _NumReceta
      Else
        Throw NoInicializado("NumReceta")
      End If
    End Get
    Set(ByVal Value As String)
      l_NumReceta = True
      If _NumReceta IsNot Nothing Then
        If Not _NumReceta.Equals(Value) Then
          _NumReceta = Value
          OnPropertyChanged("NumReceta")
        End If
      Else
        If Value IsNot Nothing Then
          _NumReceta = Value
          OnPropertyChanged("NumReceta")
        End If
      End If
    End Set
  End Property

  Public Property ID_NumColegiado() As Integer
    Get
      If l_ID_NumColegiado Then
        Return _ID_NumColegiado
      Else
        Throw NoInicializado("ID_NumColegiado")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_NumColegiado = True
      If Not _ID_NumColegiado.Equals(Value) Then
        _ID_NumColegiado = Value
        OnPropertyChanged("ID_NumColegiado")
      End If
    End Set
  End Property

  Public Property ID_Tratamiento() As Integer
    Get
      If l_ID_Tratamiento Then
        Return _ID_Tratamiento
      Else
        Throw NoInicializado("ID_Tratamiento")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Tratamiento = True
      If Not _ID_Tratamiento.Equals(Value) Then
        _ID_Tratamiento = Value
        OnPropertyChanged("ID_Tratamiento")
      End If
    End Set
  End Property

  ''' <summary>
  ''' An Integer count with no lower bound: 0 and negatives are stored and notified like any other
  ''' change.
  ''' </summary>
  Public Property NumAnimales() As Integer
    Get
      If l_NumAnimales Then
        Return _NumAnimales
      Else
        Throw NoInicializado("NumAnimales")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_NumAnimales = True
      If Not _NumAnimales.Equals(Value) Then
        _NumAnimales = Value
        OnPropertyChanged("NumAnimales")
      End If
    End Set
  End Property

  Public Property ID_TipoAnimal() As Integer
    Get
      If l_ID_TipoAnimal Then
        Return _ID_TipoAnimal
      Else
        Throw NoInicializado("ID_TipoAnimal")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_TipoAnimal = True
      If Not _ID_TipoAnimal.Equals(Value) Then
        _ID_TipoAnimal = Value
        OnPropertyChanged("ID_TipoAnimal")
      End If
    End Set
  End Property

  Public Property ID_ViaAdministracion() As Integer
    Get
      If l_ID_ViaAdministracion Then
        Return _ID_ViaAdministracion
      Else
        Throw NoInicializado("ID_ViaAdministracion")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_ViaAdministracion = True
      If Not _ID_ViaAdministracion.Equals(Value) Then
        _ID_ViaAdministracion = Value
        OnPropertyChanged("ID_ViaAdministracion")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The whole Integer is compared at once, so a difference in any single bit makes Equals False
  ''' and produces one notification, while assigning an identical value produces none.
  ''' </summary>
  Public Property Flags() As Integer
    Get
      If l_Flags Then
        Return _Flags
      Else
        Throw NoInicializado("Flags")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_Flags = True
      If Not _Flags.Equals(Value) Then
        _Flags = Value
        OnPropertyChanged("Flags")
      End If
    End Set
  End Property

  Public Property TipoDtoPersona() As Integer
    Get
      If l_TipoDtoPersona Then
        Return _TipoDtoPersona
      Else
        Throw NoInicializado("TipoDtoPersona")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_TipoDtoPersona = True
      If Not _TipoDtoPersona.Equals(Value) Then
        _TipoDtoPersona = Value
        OnPropertyChanged("TipoDtoPersona")
      End If
    End Set
  End Property

  Public Property ID_HabitacionCargo() As Integer
    Get
      If l_ID_HabitacionCargo Then
        Return _ID_HabitacionCargo
      Else
        Throw NoInicializado("ID_HabitacionCargo")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_HabitacionCargo = True
      If Not _ID_HabitacionCargo.Equals(Value) Then
        _ID_HabitacionCargo = Value
        OnPropertyChanged("ID_HabitacionCargo")
      End If
    End Set
  End Property

  ''' <summary>
  ''' ID_Arqueo closes the scalar properties; a new one needs its own l_ flag, its own backing field
  ''' and matching name literals in this same get/set shape, or its reads will not be guarded.
  ''' </summary>
  Public Property ID_Arqueo() As Integer
    Get
      If l_ID_Arqueo Then
        Return _ID_Arqueo
      Else
        Throw NoInicializado("ID_Arqueo")
      End If
    End Get
    Set(ByVal Value As Integer)
      l_ID_Arqueo = True
      If Not _ID_Arqueo.Equals(Value) Then
        _ID_Arqueo = Value
        OnPropertyChanged("ID_Arqueo")
      End If
    End Set
  End Property

#End Region

#Region "Foraneas"

  ''' <summary>
  ''' Unlike the scalar fields this reference has no flag: reading DocCli before it is set returns
  ''' Nothing instead of throwing.
  ''' </summary>
  Protected _DocCli As DocCli_O_Row
  Public Property DocCli() As DocCli_O_Row
    Get
      Return _DocCli
    End Get
    Set(ByVal value As DocCli_O_Row)
      ' ChangeHandlers receives the old reference while _DocCli still holds it; moving the
      ' assignment above this call would hand it the new object twice, and the previous object
      ' would never be passed.
      ChangeHandlers(_DocCli, value)
      _DocCli = value
      ' No equality test guards this setter: reassigning the same object, or Nothing over Nothing,
      ' still calls ChangeHandlers with the same reference on both sides and calls
      ' OnPropertyChanged("DocCli").
      OnPropertyChanged("DocCli")
    End Set
  End Property

#End Region

End Class
