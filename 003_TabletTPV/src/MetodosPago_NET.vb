''' <summary>
''' Query definition for the payment-method table. Each public field stands for one column, and
''' evnevioID is returned as IdentificadorTabla.
''' </summary>
Public Class MetodosPago_NET_SQL
  Inherits EvnevioDatos.cDatosSQL

  ''' <summary>
  ''' Key column of the payment-method table. The row class holds the same column under PropID 1,
  ''' and its SetValue fills it through Case 1.
  ''' </summary>
  Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)

  ''' <summary>
  ''' The integer ID_ columns have row properties of the same names in MetodosPago_NET_Row. A column
  ''' added here needs a matching row property, PropID, Props member and SetValue case before a row
  ''' can carry its value.
  ''' </summary>
  Public ID_CtaBancaria As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_Cuenta As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_AltCuenta As EvnevioDatos.cFieldSQL(Of Integer)


  Public ID_CtaGastos As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_CtaDtoEfectos As EvnevioDatos.cFieldSQL(Of Integer)

  Public ActivoInternet As EvnevioDatos.cFieldSQL(Of Integer)

  Public ID_Empresa As EvnevioDatos.cFieldSQL(Of Integer)

  ''' <summary>
  ''' Typed with the same eDBStatus enum that MetodosPago_NET_Row.Activo exposes, so the query field
  ''' and the row property agree on the value type.
  ''' </summary>
  Public Activo As EvnevioDatos.cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
  Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
  Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)
  ''' <summary>
  ''' AplicableA, Como and Opciones are typed with enums from cEnums rather than Integer. The row
  ''' class uses the same enum types for its matching properties.
  ''' </summary>
  Public AplicableA As EvnevioDatos.cFieldSQL(Of cEnums.eMetodosPago_AplicableA)
  Public Nombre As EvnevioDatos.cFieldSQL(Of String)
  Public NombreDoc As EvnevioDatos.cFieldSQL(Of String)
  Public NombreTPVExt As EvnevioDatos.cFieldSQL(Of String)
  Public Comentario As EvnevioDatos.cFieldSQL(Of String)
  Public NotaCliente As EvnevioDatos.cFieldSQL(Of String)
  Public NotaProveedor As EvnevioDatos.cFieldSQL(Of String)
  Public Como As EvnevioDatos.cFieldSQL(Of cEnums.eMetodosComo)
  Public Opciones As EvnevioDatos.cFieldSQL(Of cEnums.eMetodosOpciones)


  ''' <summary>
  ''' TipoGastos, Porcentaje and Importe columns come in triples with the same suffixes (Cobro,
  ''' Pago, DtoEfectos). The row class keeps the same triples under consecutive PropIDs 16 to 24.
  ''' </summary>
  Public TipoGastosCobro As EvnevioDatos.cFieldSQL(Of cEnums.eMetodos_TipoGastos)
  Public TipoGastosPago As EvnevioDatos.cFieldSQL(Of cEnums.eMetodos_TipoGastos)
  Public TipoGastosDtoEfectos As EvnevioDatos.cFieldSQL(Of cEnums.eMetodos_TipoGastos)

  Public PorcentajeCCobro As EvnevioDatos.cFieldSQL(Of Decimal)
  Public PorcentajeCPago As EvnevioDatos.cFieldSQL(Of Decimal)
  Public PorcentajeDtoEfectos As EvnevioDatos.cFieldSQL(Of Decimal)

  Public ImporteCCobro As EvnevioDatos.cFieldSQL(Of Decimal)
  Public ImporteCPago As EvnevioDatos.cFieldSQL(Of Decimal)
  Public ImporteDtoEfectos As EvnevioDatos.cFieldSQL(Of Decimal)


  ''' <summary>
  ''' The field is returned directly as a cAliasSQL. Renaming or removing evnevioID means changing
  ''' this override with it.
  ''' </summary>
  Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
    Get
      Return evnevioID
    End Get
  End Property

  ''' <summary>
  ''' MyBase.Init runs before cTabla and AliasOriginal are assigned. Any value the base Init gives
  ''' these two members is therefore overwritten here, not the other way round.
  ''' </summary>
  Protected Overrides Sub Init()
    MyBase.Init()
    ' cTabla takes the table constant from xAppTablas, while AliasOriginal holds the plain string
    ' "MetodosPago".
    cTabla = StructsEvnevio.xAppTablas.MetodosPago
    AliasOriginal = "MetodosPago"
  End Sub

End Class

''' <summary>
''' Pairs a list of MetodosPago_NET_Row items with a query object that is created on first use and
''' then kept for the life of the list.
''' </summary>
Public Class MetodosPago_NET_List
  Inherits EvnevioDatos.DatosList(Of MetodosPago_NET_Row)

  Private _SQL As MetodosPago_NET_SQL
  Public ReadOnly Property SQL As MetodosPago_NET_SQL
    Get
      ' The first read creates the query, and later reads return that same instance. Every caller
      ' of SQL or SQLBase therefore works on one query object per list.
      If _SQL Is Nothing Then
        _SQL = New MetodosPago_NET_SQL()
      End If
      Return _SQL
    End Get
  End Property

  ''' <summary>
  ''' Goes through SQL rather than _SQL, so reading SQLBase before SQL still triggers creation
  ''' instead of returning Nothing.
  ''' </summary>
  Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
    Get
      Return SQL
    End Get
  End Property

End Class

''' <summary>
''' Holds one record, keeping each column in a backing field paired with an l_ flag that records
''' whether the column has been assigned. Getters throw the exception built by NoInicializado until
''' the setter has run at least once. Setters raise OnPropertyChanged only when the stored value
''' actually changes.
''' </summary>
Public Class MetodosPago_NET_Row
  Inherits EvnevioDatos.cRowBase

  ''' <summary>
  ''' The flags start as False, so a freshly created row reports every property as not initialised.
  ''' This holds even where the backing field's default would look like a valid value.
  ''' </summary>
  Protected l_evnevioID As Boolean
  Protected l_ID_CtaBancaria As Boolean

  Protected l_ID_Cuenta As Boolean
  Protected l_ID_AltCuenta As Boolean
  Protected l_ID_CtaGastos As Boolean
  Protected l_ID_CtaDtoEfectos As Boolean

  Protected l_ActivoInternet As Boolean
  Protected l_ID_Empresa As Boolean
  ''' <summary>
  ''' Numeric, enum and Date backing fields start at their type defaults (0 or the zero date). Those
  ''' defaults never reach a caller, because each getter checks its flag first.
  ''' </summary>
  Protected _evnevioID As Integer
  Protected _ID_CtaBancaria As Integer

  Protected _ID_Cuenta As Integer
  Protected _ID_AltCuenta As Integer
  Protected _ID_CtaGastos As Integer
  Protected _ID_CtaDtoEfectos As Integer
  Protected _ActivoInternet As Integer
  Protected _ID_Empresa As Integer
  Protected l_Activo As Boolean
  Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus
  Protected l_FechaAlta As Boolean
  Protected l_FechaModificacion As Boolean
  Protected _FechaAlta As Date
  Protected _FechaModificacion As Date
  Protected l_AplicableA As Boolean
  Protected _AplicableA As cEnums.eMetodosPago_AplicableA
  Protected l_Nombre As Boolean
  Protected l_NombreDoc As Boolean
  Protected l_NombreTPVExt As Boolean
  Protected l_Comentario As Boolean
  Protected l_NotaCliente As Boolean
  Protected l_NotaProveedor As Boolean
  ''' <summary>
  ''' String backing fields start as Nothing. The setters never store Nothing, since it is replaced
  ''' by "", so after the first set these fields always hold a string.
  ''' </summary>
  Protected _Nombre As String
  Protected _NombreDoc As String
  Protected _NombreTPVExt As String
  Protected _Comentario As String
  Protected _NotaCliente As String
  Protected _NotaProveedor As String
  Protected l_Como As Boolean
  Protected _Como As cEnums.eMetodosComo
  Protected l_Opciones As Boolean
  Protected _Opciones As cEnums.eMetodosOpciones


  Protected l_TipoGastosCobro As Boolean
  Protected l_TipoGastosPago As Boolean
  Protected l_TipoGastosDtoEfectos As Boolean
  Protected _TipoGastosCobro As cEnums.eMetodos_TipoGastos
  Protected _TipoGastosPago As cEnums.eMetodos_TipoGastos
  Protected _TipoGastosDtoEfectos As cEnums.eMetodos_TipoGastos

  Protected l_PorcentajeCCobro As Boolean
  Protected l_PorcentajeCPago As Boolean
  Protected l_PorcentajeDtoEfectos As Boolean
  Protected l_ImporteCCobro As Boolean
  Protected l_ImporteCPago As Boolean
  Protected l_ImporteDtoEfectos As Boolean

  Protected _PorcentajeCCobro As Decimal
  Protected _PorcentajeCPago As Decimal
  Protected _PorcentajeDtoEfectos As Decimal
  Protected _ImporteCCobro As Decimal
  Protected _ImporteCPago As Decimal
  Protected _ImporteDtoEfectos As Decimal

  ''' <summary>
  ''' The number 1 must match both Props.evnevioID and Case 1 in SetValue. The three numbering
  ''' schemes are kept in step only by hand.
  ''' </summary>
  <PropID(1)>
  Public Property evnevioID As Integer
    Get
      ' An unset property does not return its default. It throws, so reading a column that was
      ' never loaded fails loudly instead of yielding 0.
      If l_evnevioID Then
        Return _evnevioID
      Else
        Throw NoInicializado("evnevioID")
      End If
    End Get
    Set(value As Integer)
      ' The flag is raised before the comparison, so even an unchanged value marks the property as
      ' set. Example on a new row: evnevioID = 0 sets l_evnevioID, but 0 = 0 so no event is
      ' raised. A following evnevioID = 5 stores 5 and raises "evnevioID".
      l_evnevioID = True
      ' The empty Then branch means an equal value does nothing beyond setting the flag above.
      If _evnevioID = value Then
      Else
        _evnevioID = value
        OnPropertyChanged("evnevioID")
      End If
    End Set
  End Property

  <PropID(2)>
  Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
    Get
      If l_Activo Then
        Return _Activo
      Else
        Throw NoInicializado("Activo")
      End If
    End Get
    Set(value As ClasesBase.cFichaDBBase.eDBStatus)
      ' The same flag-then-compare pattern applies to enum values. Equality is on the underlying
      ' enum value, so only a different member triggers the event.
      l_Activo = True
      If _Activo = value Then
      Else
        _Activo = value
        OnPropertyChanged("Activo")
      End If
    End Set
  End Property

  <PropID(3)>
  Public Property FechaAlta As Date
    Get
      If l_FechaAlta Then
        Return _FechaAlta
      Else
        Throw NoInicializado("FechaAlta")
      End If
    End Get
    Set(value As Date)
      l_FechaAlta = True
      ' Date equality compares the full date and time value, so a change in the time part alone
      ' still counts as a change and raises the event.
      If _FechaAlta = value Then
      Else
        _FechaAlta = value
        OnPropertyChanged("FechaAlta")
      End If
    End Set
  End Property

  <PropID(4)>
  Public Property FechaModificacion As Date
    Get
      If l_FechaModificacion Then
        Return _FechaModificacion
      Else
        Throw NoInicializado("FechaModificacion")
      End If
    End Get
    Set(value As Date)
      l_FechaModificacion = True
      If _FechaModificacion = value Then
      Else
        _FechaModificacion = value
        OnPropertyChanged("FechaModificacion")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Any value of the enum's underlying type can be stored here. The setter does no range check
  ''' against the defined members.
  ''' </summary>
  <PropID(5)>
  Public Property AplicableA As cEnums.eMetodosPago_AplicableA
    Get
      If l_AplicableA Then
        Return _AplicableA
      Else
        Throw NoInicializado("AplicableA")
      End If
    End Get
    Set(value As cEnums.eMetodosPago_AplicableA)
      l_AplicableA = True
      If _AplicableA = value Then
      Else
        _AplicableA = value
        OnPropertyChanged("AplicableA")
      End If
    End Set
  End Property

  <PropID(6)>
  Public Property Nombre As String
    Get
      If l_Nombre Then
        Return _Nombre
      Else
        Throw NoInicializado("Nombre")
      End If
    End Get
    Set(value As String)
      l_Nombre = True
      ' Nothing is turned into "" before comparing, so assigning Nothing and assigning "" end in
      ' the same stored value.
      If value Is Nothing Then value = ""
      ' String.Equals compares ordinally and case-sensitively. Changing "Efectivo" to "efectivo"
      ' counts as a change and raises the event.
      If _Nombre IsNot Nothing AndAlso Not _Nombre.Equals(value) Then
        _Nombre = value
        OnPropertyChanged("Nombre")
      ElseIf _Nombre Is Nothing Then
        _Nombre = value
        OnPropertyChanged("Nombre")
      Else
      End If
    End Set
  End Property


  <PropID(7)>
  Public Property NombreDoc As String
    Get
      If l_NombreDoc Then
        Return _NombreDoc
      Else
        Throw NoInicializado("NombreDoc")
      End If
    End Get
    Set(value As String)
      l_NombreDoc = True
      If value Is Nothing Then value = ""
      If _NombreDoc IsNot Nothing AndAlso Not _NombreDoc.Equals(value) Then
        _NombreDoc = value
        OnPropertyChanged("NombreDoc")
      ElseIf _NombreDoc Is Nothing Then
        _NombreDoc = value
        OnPropertyChanged("NombreDoc")
      Else
      End If
    End Set
  End Property


  <PropID(8)>
  Public Property NombreTPVExt As String
    Get
      If l_NombreTPVExt Then
        Return _NombreTPVExt
      Else
        Throw NoInicializado("NombreTPVExt")
      End If
    End Get
    Set(value As String)
      l_NombreTPVExt = True
      If value Is Nothing Then value = ""
      If _NombreTPVExt IsNot Nothing AndAlso Not _NombreTPVExt.Equals(value) Then
        _NombreTPVExt = value
        OnPropertyChanged("NombreTPVExt")
      ElseIf _NombreTPVExt Is Nothing Then
        _NombreTPVExt = value
        OnPropertyChanged("NombreTPVExt")
      Else
      End If
    End Set
  End Property

  ''' <summary>
  ''' PropID order differs from the order of the backing fields and of the SQL class's columns. Only
  ''' PropID, the Props value and the SetValue case number must agree; here all three are 9.
  ''' </summary>
  <PropID(9)>
  Public Property Como As cEnums.eMetodosComo
    Get
      If l_Como Then
        Return _Como
      Else
        Throw NoInicializado("Como")
      End If
    End Get
    Set(value As cEnums.eMetodosComo)
      l_Como = True
      If _Como = value Then
      Else
        _Como = value
        OnPropertyChanged("Como")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Follows the same flag, compare and notify pattern as evnevioID. Props.ID_CtaBancaria counts
  ''' out to 10 from evnevioID = 1, matching this PropID.
  ''' </summary>
  <PropID(10)>
  Public Property ID_CtaBancaria As Integer
    Get
      If l_ID_CtaBancaria Then
        Return _ID_CtaBancaria
      Else
        Throw NoInicializado("ID_CtaBancaria")
      End If
    End Get
    Set(value As Integer)
      l_ID_CtaBancaria = True
      If _ID_CtaBancaria = value Then
      Else
        _ID_CtaBancaria = value
        OnPropertyChanged("ID_CtaBancaria")
      End If
    End Set
  End Property

  <PropID(11)>
  Public Property ID_Cuenta As Integer
    Get
      If l_ID_Cuenta Then
        Return _ID_Cuenta
      Else
        Throw NoInicializado("ID_Cuenta")
      End If
    End Get
    Set(value As Integer)
      l_ID_Cuenta = True
      If _ID_Cuenta = value Then
      Else
        _ID_Cuenta = value
        OnPropertyChanged("ID_Cuenta")
      End If
    End Set
  End Property

  <PropID(12)>
  Public Property ID_AltCuenta As Integer
    Get
      If l_ID_AltCuenta Then
        Return _ID_AltCuenta
      Else
        Throw NoInicializado("ID_AltCuenta")
      End If
    End Get
    Set(value As Integer)
      l_ID_AltCuenta = True
      If _ID_AltCuenta = value Then
      Else
        _ID_AltCuenta = value
        OnPropertyChanged("ID_AltCuenta")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Opciones is stored and compared as a single enum value. Equality checks the whole value, so
  ''' any difference, including a combination of members, counts as a change.
  ''' </summary>
  <PropID(13)>
  Public Property Opciones As cEnums.eMetodosOpciones
    Get
      If l_Opciones Then
        Return _Opciones
      Else
        Throw NoInicializado("Opciones")
      End If
    End Get
    Set(value As cEnums.eMetodosOpciones)
      l_Opciones = True
      If _Opciones = value Then
      Else
        _Opciones = value
        OnPropertyChanged("Opciones")
      End If
    End Set
  End Property


  <PropID(14)>
  Public Property ID_CtaGastos As Integer
    Get
      If l_ID_CtaGastos Then
        Return _ID_CtaGastos
      Else
        Throw NoInicializado("ID_CtaGastos")
      End If
    End Get
    Set(value As Integer)
      l_ID_CtaGastos = True
      If _ID_CtaGastos = value Then
      Else
        _ID_CtaGastos = value
        OnPropertyChanged("ID_CtaGastos")
      End If
    End Set
  End Property

  <PropID(15)>
  Public Property ID_CtaDtoEfectos As Integer
    Get
      If l_ID_CtaDtoEfectos Then
        Return _ID_CtaDtoEfectos
      Else
        Throw NoInicializado("ID_CtaDtoEfectos")
      End If
    End Get
    Set(value As Integer)
      l_ID_CtaDtoEfectos = True
      If _ID_CtaDtoEfectos = value Then
      Else
        _ID_CtaDtoEfectos = value
        OnPropertyChanged("ID_CtaDtoEfectos")
      End If
    End Set
  End Property

  <PropID(16)>
  Public Property TipoGastosCobro As cEnums.eMetodos_TipoGastos
    Get
      If l_TipoGastosCobro Then
        Return _TipoGastosCobro
      Else
        Throw NoInicializado("TipoGastosCobro")
      End If
    End Get
    Set(value As cEnums.eMetodos_TipoGastos)
      l_TipoGastosCobro = True
      If _TipoGastosCobro = value Then
      Else
        _TipoGastosCobro = value
        OnPropertyChanged("TipoGastosCobro")
      End If
    End Set
  End Property

  <PropID(17)>
  Public Property TipoGastosPago As cEnums.eMetodos_TipoGastos
    Get
      If l_TipoGastosPago Then
        Return _TipoGastosPago
      Else
        Throw NoInicializado("TipoGastosPago")
      End If
    End Get
    Set(value As cEnums.eMetodos_TipoGastos)
      l_TipoGastosPago = True
      If _TipoGastosPago = value Then
      Else
        _TipoGastosPago = value
        OnPropertyChanged("TipoGastosPago")
      End If
    End Set
  End Property

  <PropID(18)>
  Public Property TipoGastosDtoEfectos As cEnums.eMetodos_TipoGastos
    Get
      If l_TipoGastosDtoEfectos Then
        Return _TipoGastosDtoEfectos
      Else
        Throw NoInicializado("TipoGastosDtoEfectos")
      End If
    End Get
    Set(value As cEnums.eMetodos_TipoGastos)
      l_TipoGastosDtoEfectos = True
      If _TipoGastosDtoEfectos = value Then
      Else
        _TipoGastosDtoEfectos = value
        OnPropertyChanged("TipoGastosDtoEfectos")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Decimal equality compares numeric value, not scale. Setting 1.0 after 1.00 raises no event,
  ''' and the stored value keeps the scale of the earlier assignment.
  ''' </summary>
  <PropID(19)>
  Public Property PorcentajeCCobro As Decimal
    Get
      If l_PorcentajeCCobro Then
        Return _PorcentajeCCobro
      Else
        Throw NoInicializado("PorcentajeCCobro")
      End If
    End Get
    Set(value As Decimal)
      l_PorcentajeCCobro = True
      If _PorcentajeCCobro = value Then
      Else
        _PorcentajeCCobro = value
        OnPropertyChanged("PorcentajeCCobro")
      End If
    End Set
  End Property

  <PropID(20)>
  Public Property PorcentajeCPago As Decimal
    Get
      If l_PorcentajeCPago Then
        Return _PorcentajeCPago
      Else
        Throw NoInicializado("PorcentajeCPago")
      End If
    End Get
    Set(value As Decimal)
      l_PorcentajeCPago = True
      If _PorcentajeCPago = value Then
      Else
        _PorcentajeCPago = value
        OnPropertyChanged("PorcentajeCPago")
      End If
    End Set
  End Property

  <PropID(21)>
  Public Property PorcentajeDtoEfectos As Decimal
    Get
      If l_PorcentajeDtoEfectos Then
        Return _PorcentajeDtoEfectos
      Else
        Throw NoInicializado("PorcentajeDtoEfectos")
      End If
    End Get
    Set(value As Decimal)
      l_PorcentajeDtoEfectos = True
      If _PorcentajeDtoEfectos = value Then
      Else
        _PorcentajeDtoEfectos = value
        OnPropertyChanged("PorcentajeDtoEfectos")
      End If
    End Set
  End Property

  <PropID(22)>
  Public Property ImporteCCobro As Decimal
    Get
      If l_ImporteCCobro Then
        Return _ImporteCCobro
      Else
        Throw NoInicializado("ImporteCCobro")
      End If
    End Get
    Set(value As Decimal)
      l_ImporteCCobro = True
      If _ImporteCCobro = value Then
      Else
        _ImporteCCobro = value
        OnPropertyChanged("ImporteCCobro")
      End If
    End Set
  End Property

  <PropID(23)>
  Public Property ImporteCPago As Decimal
    Get
      If l_ImporteCPago Then
        Return _ImporteCPago
      Else
        Throw NoInicializado("ImporteCPago")
      End If
    End Get
    Set(value As Decimal)
      l_ImporteCPago = True
      If _ImporteCPago = value Then
      Else
        _ImporteCPago = value
        OnPropertyChanged("ImporteCPago")
      End If
    End Set
  End Property

  <PropID(24)>
  Public Property ImporteDtoEfectos As Decimal
    Get
      If l_ImporteDtoEfectos Then
        Return _ImporteDtoEfectos
      Else
        Throw NoInicializado("ImporteDtoEfectos")
      End If
    End Get
    Set(value As Decimal)
      l_ImporteDtoEfectos = True
      If _ImporteDtoEfectos = value Then
      Else
        _ImporteDtoEfectos = value
        OnPropertyChanged("ImporteDtoEfectos")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored as a plain Integer, unlike Activo, which uses an enum. Any integer is accepted without
  ''' a range check.
  ''' </summary>
  <PropID(25)>
  Public Property ActivoInternet As Integer
    Get
      If l_ActivoInternet Then
        Return _ActivoInternet
      Else
        Throw NoInicializado("ActivoInternet")
      End If
    End Get
    Set(value As Integer)
      l_ActivoInternet = True
      If _ActivoInternet = value Then
      Else
        _ActivoInternet = value
        OnPropertyChanged("ActivoInternet")
      End If
    End Set
  End Property

  <PropID(26)>
  Public Property ID_Empresa As Integer
    Get
      If l_ID_Empresa Then
        Return _ID_Empresa
      Else
        Throw NoInicializado("ID_Empresa")
      End If
    End Get
    Set(value As Integer)
      l_ID_Empresa = True
      If _ID_Empresa = value Then
      Else
        _ID_Empresa = value
        OnPropertyChanged("ID_Empresa")
      End If
    End Set
  End Property


  ''' <summary>
  ''' Comentario, NotaCliente and NotaProveedor (PropIDs 27 to 29) use the same Nothing-to-""
  ''' handling and ordinal comparison as Nombre.
  ''' </summary>
  <PropID(27)>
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
      If value Is Nothing Then value = ""
      If _Comentario IsNot Nothing AndAlso Not _Comentario.Equals(value) Then
        _Comentario = value
        OnPropertyChanged("Comentario")
      ElseIf _Comentario Is Nothing Then
        _Comentario = value
        OnPropertyChanged("Comentario")
      Else
      End If
    End Set
  End Property

  <PropID(28)>
  Public Property NotaCliente As String
    Get
      If l_NotaCliente Then
        Return _NotaCliente
      Else
        Throw NoInicializado("NotaCliente")
      End If
    End Get
    Set(value As String)
      l_NotaCliente = True
      If value Is Nothing Then value = ""
      If _NotaCliente IsNot Nothing AndAlso Not _NotaCliente.Equals(value) Then
        _NotaCliente = value
        OnPropertyChanged("NotaCliente")
      ElseIf _NotaCliente Is Nothing Then
        _NotaCliente = value
        OnPropertyChanged("NotaCliente")
      Else
      End If
    End Set
  End Property

  <PropID(29)>
  Public Property NotaProveedor As String
    Get
      If l_NotaProveedor Then
        Return _NotaProveedor
      Else
        Throw NoInicializado("NotaProveedor")
      End If
    End Get
    Set(value As String)
      l_NotaProveedor = True
      If value Is Nothing Then value = ""
      If _NotaProveedor IsNot Nothing AndAlso Not _NotaProveedor.Equals(value) Then
        _NotaProveedor = value
        OnPropertyChanged("NotaProveedor")
      ElseIf _NotaProveedor Is Nothing Then
        _NotaProveedor = value
        OnPropertyChanged("NotaProveedor")
      Else
      End If
    End Set
  End Property

  ''' <summary>
  ''' Dispatches by property number to the typed setters. Each assignment therefore marks the flag
  ''' and may raise OnPropertyChanged, exactly as a direct property set would. xValue is converted
  ''' implicitly to the target type. A value that cannot convert throws, and lSet then keeps
  ''' whatever the caller passed in. Nothing converts to the type default, so it becomes 0 for
  ''' Integer and Decimal, and "" for strings through the setter.
  ''' </summary>
  Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

    Select Case nID_Property
      Case 1
        evnevioID = xValue
      Case 2
        Activo = xValue
      Case 3
        FechaAlta = xValue
      Case 4
        FechaModificacion = xValue
      Case 5
        AplicableA = xValue
      Case 6
        Nombre = xValue
      Case 7
        NombreDoc = xValue
      Case 8
        NombreTPVExt = xValue
      Case 9
        Como = xValue
      Case 10
        ID_CtaBancaria = xValue
      Case 11
        ID_Cuenta = xValue
      Case 12
        ID_AltCuenta = xValue
      Case 13
        Opciones = xValue
      Case 14
        ID_CtaGastos = xValue
      Case 15
        ID_CtaDtoEfectos = xValue
      Case 16
        TipoGastosCobro = xValue
      Case 17
        TipoGastosPago = xValue
      Case 18
        TipoGastosDtoEfectos = xValue
      Case 19
        PorcentajeCCobro = xValue
      Case 20
        PorcentajeCPago = xValue
      Case 21
        PorcentajeDtoEfectos = xValue
      Case 22
        ImporteCCobro = xValue
      Case 23
        ImporteCPago = xValue
      Case 24
        ImporteDtoEfectos = xValue
      Case 25
        ActivoInternet = xValue
      Case 26
        ID_Empresa = xValue
      Case 27
        Comentario = xValue
      Case 28
        NotaCliente = xValue
      Case 29
        NotaProveedor = xValue
      ' Unknown numbers, including Props members 30 to 36, report lSet = False and leave the row
      ' unchanged. Exit Sub skips the final lSet = True.
      Case Else
        lSet = False
        Exit Sub
    End Select

    ' Reached only after a matched case, so lSet is True even when the value was equal and no
    ' event fired.
    lSet = True
  End Sub

  ''' <summary>
  ''' Values run on from evnevioID = 1 without explicit numbers, so inserting or reordering a
  ''' member shifts every later value out of step with the PropID attributes and the cases in
  ''' SetValue. Members from CuentasBancarias (30) to CuentasAplicadas (36) have no row property
  ''' and no case.
  ''' </summary>
  Public Enum Props
    ''' <summary>
    ''' The explicit 1 lines the enum up with PropID(1) and Case 1. Each later member takes the
    ''' previous value plus one.
    ''' </summary>
    evnevioID = 1

    Activo
    FechaAlta
    FechaModificacion
    AplicableA
    Nombre
    NombreDoc
    NombreTPVExt
    Como

    ID_CtaBancaria
    ID_Cuenta
    ID_AltCuenta
    Opciones

    ID_CtaGastos
    ID_CtaDtoEfectos

    TipoGastosCobro
    TipoGastosPago
    TipoGastosDtoEfectos
    PorcentajeCCobro
    PorcentajeCPago
    PorcentajeDtoEfectos
    ImporteCCobro
    ImporteCPago
    ImporteDtoEfectos

    ActivoInternet

    ID_Empresa

    Comentario
    NotaCliente
    NotaProveedor

    CuentasBancarias
    Cuentas
    Cuentas_AltCuenta
    Cuentas_CtaGastos
    Cuentas_CtaDtoEfectos
    Empresas

    CuentasAplicadas

  End Enum

End Class
