Partial Public Class DocCliX_NET_Row
	Inherits EvnevioDatos.cRowBase

	''' <summary>
	''' Every backing field below is paired with an l_ flag. The flag starts False and only a
	''' property setter turns it True. While it is False, the getter throws NoInicializado, so a
	''' zero, Nothing or default date sitting in a field never counts as a value.
	''' </summary>
	Protected l_evnevioID As Boolean
	''' <summary>
	''' Each flag tracks only its own property. Assigning ID_Documento makes ID_Documento readable
	''' but leaves every other getter throwing until that property is assigned as well. The setters
	''' only ever write True to these flags, so no setter can make a property unreadable again once
	''' it has been set.
	''' </summary>
	Protected l_ID_Documento As Boolean
	Protected l_ID_Procedencia As Boolean
	Protected l_ID_Origen As Boolean
	Protected l_ID_DocCliX As Boolean
	Protected l_ID_SubCompuesto As Boolean
	Protected l_NexoDivision As Boolean
	Protected l_NumeroCompuesto As Boolean
	Protected l_ID_Mantenimiento As Boolean
	Protected l_ID_Almacen As Boolean
	Protected l_ID_Partida As Boolean
	Protected l_ID_Usuario As Boolean
	Protected l_ID_Puesto As Boolean
	Protected l_ID_AreaVenta As Boolean
	Protected l_ID_Agente1 As Boolean
	Protected l_ID_Agente2 As Boolean
	Protected l_ID_Agente3 As Boolean
	Protected l_EstadoPedido As Boolean
	Protected l_ID_Reservador As Boolean
	Protected l_ID_ClienteAgencia As Boolean
	Protected l_ID_Mesa As Boolean
	Protected l_Ocupantes As Boolean
	Protected l_Ninos As Boolean
	Protected l_ID_GrupoImpresion As Boolean
	Protected l_ID_GrupoActoEvento As Boolean
	Protected l_ID_DocxMenu As Boolean
	Protected l_NumeroMenu As Boolean
	Protected l_ID_DocOrigen As Boolean
	Protected l_ID_Tecnico As Boolean
	Protected l_ID_Veterinario As Boolean
	Protected l_ID_ContactoExterno As Boolean
	Protected l_ID_HabitacionCargo As Boolean
	Protected l_Camas1 As Boolean
	Protected l_Camas2 As Boolean
	Protected l_ID_Arqueo As Boolean
	Protected l_ID_TipoActo As Boolean
	Protected l_ID_MontajeSalon As Boolean


	''' <summary>
	''' These start at 0. A subclass that writes one of them directly leaves the l_ flag alone and
	''' raises no change event, so reads still throw until the property itself is set.
	''' </summary>
	Protected _evnevioID As Integer
	''' <summary>
	''' Reading ID_Documento returns this field only while l_ID_Documento is True. A row given
	''' document 0 and a row never given a document both hold 0 here, and only the flag tells them
	''' apart.
	''' </summary>
	Protected _ID_Documento As Integer
	Protected _ID_Procedencia As Integer
	Protected _ID_Origen As Integer
	Protected _ID_DocCliX As Integer
	Protected _ID_SubCompuesto As Integer
	Protected _NexoDivision As Integer
	Protected _NumeroCompuesto As Integer
	Protected _ID_Mantenimiento As Integer
	Protected _ID_Almacen As Integer
	Protected _ID_Partida As Integer
	Protected _ID_Usuario As Integer
	Protected _ID_Puesto As Integer
	Protected _ID_AreaVenta As Integer
	Protected _ID_Agente1 As Integer
	Protected _ID_Agente2 As Integer
	Protected _ID_Agente3 As Integer
	Protected _EstadoPedido As Integer
	Protected _ID_Reservador As Integer
	Protected _ID_ClienteAgencia As Integer
	Protected _ID_Mesa As Integer
	Protected _Ocupantes As Integer
	Protected _Ninos As Integer
	Protected _ID_GrupoImpresion As Integer
	Protected _ID_GrupoActoEvento As Integer
	Protected _ID_DocxMenu As Integer
	Protected _NumeroMenu As Integer
	Protected _ID_DocOrigen As Integer
	Protected _ID_Tecnico As Integer
	Protected _ID_Veterinario As Integer
	Protected _ID_ContactoExterno As Integer
	Protected _ID_HabitacionCargo As Integer
	Protected _Camas1 As Integer
	Protected _Camas2 As Integer
	Protected _ID_Arqueo As Integer
	Protected _ID_TipoActo As Integer
	Protected _ID_MontajeSalon As Integer


	''' <summary>
	''' Enum fields follow the same flag-and-field pairing. Their setters store whatever enum value
	''' arrives, defined member or not.
	''' </summary>
	Protected l_TipoOrigen As Boolean
	''' <summary>
	''' Holds the enum's zero value until assigned, whether or not zero is a named member. The
	''' TipoOrigen getter hides it behind l_TipoOrigen in the same way the numeric fields are
	''' hidden.
	''' </summary>
	Protected _TipoOrigen As cEnums.eDocX_TipoOrigen
	''' <summary>
	''' The Decimal flags gate reads in the same way. A Precio field of 0 with l_Precio True reads
	''' as 0, while the same 0 with the flag False throws.
	''' </summary>
	Protected l_PorcentajeComponente As Boolean
	Protected l_UdsBaseComponente As Boolean
	Protected l_Precio As Boolean
	Protected l_PrecioMoneda2 As Boolean
	Protected l_DtoLinea As Boolean
	Protected l_DtoGlobal As Boolean
	Protected l_DtoPPago As Boolean
	Protected l_Dto4 As Boolean
	Protected l_Dto5 As Boolean
	Protected l_Dto6 As Boolean
	Protected l_IncrementoDto As Boolean
    Protected l_DtoEuros As Boolean
    Protected l_DtoEurosXUd As Boolean
	Protected l_Uds As Boolean
	Protected l_UdsRegalo As Boolean
	Protected l_UdsAuxiliares As Boolean
	Protected l_UdsQuitadas As Boolean
	Protected l_UdsDevueltas As Boolean
	Protected l_UdsPerdidas As Boolean
	Protected l_ImporteLinea As Boolean
	Protected l_ImporteLineaMoneda2 As Boolean
	Protected l_ComisionAgente1 As Boolean
	Protected l_ComisionAgente2 As Boolean
	Protected l_ComisionAgente3 As Boolean
	Protected l_DtoComision0Agente1 As Boolean
	Protected l_DtoComision0Agente2 As Boolean
	Protected l_DtoComision0Agente3 As Boolean
	Protected l_PorcentajeIVA As Boolean
	Protected l_PorcentajeRE As Boolean
	Protected l_Coste As Boolean
	Protected l_UdsReservadas As Boolean
	Protected l_UdsServidas As Boolean

	''' <summary>
	''' The Decimal setters compare by numeric value, not by scale. With 1.0 stored, setting 1.00
	''' raises no event and 1.0 stays stored.
	''' </summary>
	Protected _PorcentajeComponente As Decimal
	Protected _UdsBaseComponente As Decimal
	Protected _Precio As Decimal
	Protected _PrecioMoneda2 As Decimal
	Protected _DtoLinea As Decimal
	Protected _DtoGlobal As Decimal
	Protected _DtoPPago As Decimal
	Protected _Dto4 As Decimal
	Protected _Dto5 As Decimal
	Protected _Dto6 As Decimal
    Protected _IncrementoDto As Decimal
    Protected _DtoEuros As Decimal
    Protected _DtoEurosXUd As Decimal
    Protected _Uds As Decimal
	Protected _UdsRegalo As Decimal
	Protected _UdsAuxiliares As Decimal
	Protected _UdsQuitadas As Decimal
	Protected _UdsDevueltas As Decimal
	Protected _UdsPerdidas As Decimal
	Protected _ImporteLinea As Decimal
	Protected _ImporteLineaMoneda2 As Decimal
	Protected _ComisionAgente1 As Decimal
	Protected _ComisionAgente2 As Decimal
	Protected _ComisionAgente3 As Decimal
	Protected _DtoComision0Agente1 As Decimal
	Protected _DtoComision0Agente2 As Decimal
	Protected _DtoComision0Agente3 As Decimal
	Protected _PorcentajeIVA As Decimal
	Protected _PorcentajeRE As Decimal
	Protected _Coste As Decimal
	Protected _UdsReservadas As Decimal
	Protected _UdsServidas As Decimal


	''' <summary>
	''' OpcionesCompuesto declares its flag and its field on adjacent lines, unlike the grouped
	''' Integer and Decimal declarations above, but the pairing rule is the same.
	''' </summary>
	Protected l_OpcionesCompuesto As Boolean
	Protected _OpcionesCompuesto As cEnums.eDocX_OpcionesCompuesto
	''' <summary>
	''' The five String properties share one setter shape: set the flag, turn Nothing into "", then
	''' compare ordinally. Any change to how Nothing is treated therefore has to be made in each of
	''' Concepto, Observaciones, Lote, Comentario and NumReceta.
	''' </summary>
	Protected l_Concepto As Boolean
	Protected l_Observaciones As Boolean
	Protected l_Lote As Boolean
	Protected l_Comentario As Boolean
	Protected l_NumReceta As Boolean

	''' <summary>
	''' String fields hold Nothing until first set. The setters store "" in place of Nothing, so
	''' once a flag is True the getter never returns Nothing.
	''' </summary>
	Protected _Concepto As String
	Protected _Observaciones As String
	Protected _Lote As String
	Protected _Comentario As String
	Protected _NumReceta As String

	Protected l_TipoAlbaran As Boolean
	Protected _TipoAlbaran As cEnums.eDocCli_TipoAlbaran
	''' <summary>
	''' These flags serve the six plain Date properties. FechaHoraInicio, FechaInicioCambioHora and
	''' FechaHoraFin have their own flags further down, and setting any of them leaves these
	''' untouched.
	''' </summary>
	Protected l_FechaValidez As Boolean
	Protected l_Caducidad As Boolean
	Protected l_FechaInicio As Boolean
	Protected l_FechaFin As Boolean
	Protected l_FechaGratisDesde As Boolean
	Protected l_FechaGratisHasta As Boolean

	''' <summary>
	''' Date comparisons in the setters use the tick count only. Setting the same instant with a
	''' different Kind raises no event and keeps the old Kind.
	''' </summary>
	Protected _FechaValidez As Date
	Protected _Caducidad As Date
	Protected _FechaInicio As Date
	Protected _FechaFin As Date
	Protected _FechaGratisDesde As Date
	Protected _FechaGratisHasta As Date


	Protected l_TipoPartida As Boolean
	Protected _TipoPartida As cEnums.eArtStocks_TipoOrigen

	''' <summary>
	''' Agents 1, 2 and 3 each have an ID, a Como value, a commission and a DtoComision0 value. Each
	''' of those twelve properties has its own flag, so setting ID_Agente1 alone leaves ComoAgente1
	''' and ComisionAgente1 throwing on read.
	''' </summary>
	Protected l_ComoAgente1 As Boolean
	Protected l_ComoAgente2 As Boolean
	Protected l_ComoAgente3 As Boolean

	Protected _ComoAgente1 As cEnums.eGruposComisiones_Como
	Protected _ComoAgente2 As cEnums.eGruposComisiones_Como
	Protected _ComoAgente3 As cEnums.eGruposComisiones_Como

    Protected l_HoraInicio As Boolean
    Protected l_HoraFin As Boolean

    ''' <summary>
    ''' Unlike the string fields, these can still be Nothing after their flag is True, because their
    ''' setters do not replace Nothing.
    ''' </summary>
    Protected _HoraInicio As EvnevioCtls.Hora
    Protected _HoraFin As EvnevioCtls.Hora

    Protected l_Regimen As Boolean
	Protected _Regimen As cEnums.eRegimen

	Protected l_OpcionesHotel As Boolean
	Protected _OpcionesHotel As cEnums.eDocX_OpcionesHotel

    Protected l_TipoDtoPersona As Boolean
    Protected _TipoDtoPersona As cEnums.eDocX_TipoDtoPersona

    ''' <summary>
    ''' FechaHoraInicio holds a full Date, time included. Moving it from 08:00 to 09:00 on the same
    ''' day counts as a change and raises one event.
    ''' </summary>
    Protected l_FechaHoraInicio As Boolean
    Protected _FechaHoraInicio As Date

    ''' <summary>
    ''' FechaInicioCambioHora is stored exactly as given. Nothing here derives it from
    ''' FechaHoraInicio or FechaInicio, or checks it against them.
    ''' </summary>
    Protected l_FechaInicioCambioHora As Boolean
    Protected _FechaInicioCambioHora As Date

    ''' <summary>
    ''' FechaHoraFin is never compared with FechaHoraInicio, so an end earlier than the start is
    ''' accepted and stored.
    ''' </summary>
    Protected l_FechaHoraFin As Boolean
    Protected _FechaHoraFin As Date

    ''' <summary>
    ''' PrecioImp is stored apart from Precio. Setting either one leaves the other's value and flag
    ''' as they were and raises no event for it.
    ''' </summary>
    Protected l_PrecioImp As Boolean
    Protected _PrecioImp As Decimal

    ''' <summary>
    ''' The Flags field starts as 0, with no bits set. A first assignment of 0 therefore marks the
    ''' property set without raising an event, while a first assignment of any other combination
    ''' raises one.
    ''' </summary>
    Protected l_Flags As Boolean
    Protected _Flags As cEnums.eDocCliX_Flags

    ''' <summary>
    ''' _DocCli has no l_ flag. It reads as Nothing until assigned, and its getter never throws.
    ''' </summary>
    Protected _DocCli As DocCli_NET_Row

	''' <summary>
	''' All value properties below repeat this shape: throw on reading when unset, mark set on
	''' writing, and raise a change only when the value differs.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(1)> Public Property evnevioID() As Integer
		Get
			' The property name is passed so the exception identifies which field was read before
			' being set.
			If l_evnevioID Then Return _evnevioID Else Throw MyBase.NoInicializado("evnevioID")
		End Get
		Set(ByVal value As Integer)
			' The flag is set before the comparison, so assigning a value equal to the current one
			' still marks the property as set, but raises no event. On a new row, evnevioID = 0
			' makes the getter return 0 instead of throwing, and no listener hears of it.
			l_evnevioID = True
			If Not (_evnevioID = value) Then
				' The field is written before OnPropertyChanged runs, so a handler that reads the
				' property sees the new value.
				_evnevioID = value
				MyBase.OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property

	''' <summary>
	''' The PropID numbers here run from 1 to 98 in declaration order with no gaps. A new property
	''' needs both an unused PropID and a matching Case in SetValue, or SetValue reports it as
	''' unhandled.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(2)> Public Property ID_Documento() As Integer
		Get
			' NoInicializado only builds the exception, and the Throw here is what ends the read.
			' The getter therefore never hands back a default for an unset field.
			If l_ID_Documento Then Return _ID_Documento Else Throw MyBase.NoInicializado("ID_Documento")
		End Get
		Set(ByVal value As Integer)
			' Flag first, comparison second. On a new row, ID_Documento = 5 marks the property set
			' and raises one event, and a second ID_Documento = 5 raises nothing.
			l_ID_Documento = True
			' Not (a = b) on Integers behaves exactly like a <> b. With 5 stored, a new 5 skips
			' the block and a new 6 enters it.
			If Not (_ID_Documento = value) Then
				_ID_Documento = value
				MyBase.OnPropertyChanged("ID_Documento")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(3)> Public Property ID_Procedencia() As Integer
		Get
			If l_ID_Procedencia Then Return _ID_Procedencia Else Throw MyBase.NoInicializado("ID_Procedencia")
		End Get
		Set(ByVal value As Integer)
			l_ID_Procedencia = True
			If Not (_ID_Procedencia = value) Then
				_ID_Procedencia = value
				MyBase.OnPropertyChanged("ID_Procedencia")
			End If
		End Set
	End Property

	''' <summary>
	''' Enum values compare by their underlying numbers. Two member names defined with the same
	''' number count as equal, so switching from one to the other raises no TipoOrigen event.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(4)> Public Property TipoOrigen() As cEnums.eDocX_TipoOrigen
		Get
			If l_TipoOrigen Then Return _TipoOrigen Else Throw MyBase.NoInicializado("TipoOrigen")
		End Get
		Set(ByVal value As cEnums.eDocX_TipoOrigen)
			l_TipoOrigen = True
			If Not (_TipoOrigen = value) Then
				_TipoOrigen = value
				MyBase.OnPropertyChanged("TipoOrigen")
			End If
		End Set
	End Property

	''' <summary>
	''' ID_Origen and TipoOrigen have separate flags. Reading ID_Origen after only TipoOrigen was
	''' set still throws.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(5)> Public Property ID_Origen() As Integer
		Get
			If l_ID_Origen Then Return _ID_Origen Else Throw MyBase.NoInicializado("ID_Origen")
		End Get
		Set(ByVal value As Integer)
			l_ID_Origen = True
			If Not (_ID_Origen = value) Then
				_ID_Origen = value
				MyBase.OnPropertyChanged("ID_Origen")
			End If
		End Set
	End Property

	''' <summary>
	''' SetValue(6, …) reaches this same setter. A row filled by id and one filled by property name
	''' therefore end with the same flag state and raise the same events.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(6)> Public Property ID_DocCliX() As Integer
		Get
			If l_ID_DocCliX Then Return _ID_DocCliX Else Throw MyBase.NoInicializado("ID_DocCliX")
		End Get
		Set(ByVal value As Integer)
			l_ID_DocCliX = True
			If Not (_ID_DocCliX = value) Then
				_ID_DocCliX = value
				MyBase.OnPropertyChanged("ID_DocCliX")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(7)> Public Property ID_SubCompuesto() As Integer
		Get
			If l_ID_SubCompuesto Then Return _ID_SubCompuesto Else Throw MyBase.NoInicializado("ID_SubCompuesto")
		End Get
		Set(ByVal value As Integer)
			l_ID_SubCompuesto = True
			If Not (_ID_SubCompuesto = value) Then
				_ID_SubCompuesto = value
				MyBase.OnPropertyChanged("ID_SubCompuesto")
			End If
		End Set
	End Property

	''' <summary>
	''' Negative values and values above 100 are stored as given, because the only test before the
	''' store is inequality with the current value.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(8)> Public Property PorcentajeComponente() As Decimal
		Get
			If l_PorcentajeComponente Then Return _PorcentajeComponente Else Throw MyBase.NoInicializado("PorcentajeComponente")
		End Get
		Set(ByVal value As Decimal)
			l_PorcentajeComponente = True
			If _PorcentajeComponente <> value Then
				_PorcentajeComponente = value
				MyBase.OnPropertyChanged("PorcentajeComponente")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(9)> Public Property UdsBaseComponente() As Decimal
		Get
			If l_UdsBaseComponente Then Return _UdsBaseComponente Else Throw MyBase.NoInicializado("UdsBaseComponente")
		End Get
		Set(ByVal value As Decimal)
			l_UdsBaseComponente = True
			If _UdsBaseComponente <> value Then
				_UdsBaseComponente = value
				MyBase.OnPropertyChanged("UdsBaseComponente")
			End If
		End Set
	End Property

	''' <summary>
	''' Any Integer is accepted here, including 0 and negatives, with no range check before the
	''' store.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(10)> Public Property NexoDivision() As Integer
		Get
			If l_NexoDivision Then Return _NexoDivision Else Throw MyBase.NoInicializado("NexoDivision")
		End Get
		Set(ByVal value As Integer)
			l_NexoDivision = True
			If Not (_NexoDivision = value) Then
				_NexoDivision = value
				MyBase.OnPropertyChanged("NexoDivision")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(11)> Public Property NumeroCompuesto() As Integer
		Get
			If l_NumeroCompuesto Then Return _NumeroCompuesto Else Throw MyBase.NoInicializado("NumeroCompuesto")
		End Get
		Set(ByVal value As Integer)
			l_NumeroCompuesto = True
			If Not (_NumeroCompuesto = value) Then
				_NumeroCompuesto = value
				MyBase.OnPropertyChanged("NumeroCompuesto")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(12)> Public Property OpcionesCompuesto() As cEnums.eDocX_OpcionesCompuesto
		Get
			If l_OpcionesCompuesto Then Return _OpcionesCompuesto Else Throw MyBase.NoInicializado("OpcionesCompuesto")
		End Get
		Set(ByVal value As cEnums.eDocX_OpcionesCompuesto)
			l_OpcionesCompuesto = True
			' A stored 3 and a new 3 count as equal even if 3 is not a named member of the enum,
			' so no event is raised.
			If Not (_OpcionesCompuesto = value) Then
				_OpcionesCompuesto = value
				MyBase.OnPropertyChanged("OpcionesCompuesto")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(13)> Public Property ID_Mantenimiento() As Integer
		Get
			If l_ID_Mantenimiento Then Return _ID_Mantenimiento Else Throw MyBase.NoInicializado("ID_Mantenimiento")
		End Get
		Set(ByVal value As Integer)
			l_ID_Mantenimiento = True
			If Not (_ID_Mantenimiento = value) Then
				_ID_Mantenimiento = value
				MyBase.OnPropertyChanged("ID_Mantenimiento")
			End If
		End Set
	End Property

	''' <summary>
	''' No length limit is applied. A string of any length is stored, and it is compared whole
	''' against the stored one.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(14)> Public Property Concepto() As String
		Get
			If l_Concepto Then Return _Concepto Else Throw MyBase.NoInicializado("Concepto")
		End Get
		Set(ByVal value As String)
			' The flag is set before Nothing is replaced. Even Concepto = Nothing on a new row
			' leaves the property readable, and it then returns "".
			l_Concepto = True
			' Setting Nothing and setting "" store the same value here.
			If value Is Nothing Then value = ""
			' The field is Nothing only before the first assignment through this setter. That
			' first case goes to the Else branch, which stores the value and raises the event
			' without comparing.
			If _Concepto IsNot Nothing Then
				' String.Equals compares ordinally and case-sensitively. Replacing "abc" with
				' "ABC" counts as a change.
				If Not _Concepto.Equals(value) Then
					_Concepto = value
					MyBase.OnPropertyChanged("Concepto")
				End If
			Else
				' Because the first assignment always reaches this line, it raises the event even
				' for "" or Nothing. On a new row, Concepto = "" fires one Concepto change, and a
				' second Concepto = "" fires none.
				_Concepto = value
				MyBase.OnPropertyChanged("Concepto")
			End If
		End Set
	End Property

	''' <summary>
	''' The steps are the same as Concepto's. Trailing spaces count, so replacing "x" with "x "
	''' raises the event.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(15)> Public Property Observaciones() As String
		Get
			If l_Observaciones Then Return _Observaciones Else Throw MyBase.NoInicializado("Observaciones")
		End Get
		Set(ByVal value As String)
			l_Observaciones = True
			If value Is Nothing Then value = ""
			If _Observaciones IsNot Nothing Then
				If Not _Observaciones.Equals(value) Then
					_Observaciones = value
					MyBase.OnPropertyChanged("Observaciones")
				End If
			Else
				_Observaciones = value
				MyBase.OnPropertyChanged("Observaciones")
			End If
		End Set
	End Property

	''' <summary>
	''' Negative prices are stored as given, since the sign is never checked.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(16)> Public Property Precio() As Decimal
		Get
			If l_Precio Then Return _Precio Else Throw MyBase.NoInicializado("Precio")
		End Get
		Set(ByVal value As Decimal)
			l_Precio = True
			' With 12.50 stored, a new 12.5 skips the block. A new 12.51 stores that value and
			' raises the Precio event.
			If _Precio <> value Then
				_Precio = value
				MyBase.OnPropertyChanged("Precio")
			End If
		End Set
	End Property

	''' <summary>
	''' PrecioMoneda2 is never derived from Precio here. Each is set and notified on its own, so
	''' changing Precio leaves PrecioMoneda2 at its last value.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(17)> Public Property PrecioMoneda2() As Decimal
		Get
			If l_PrecioMoneda2 Then Return _PrecioMoneda2 Else Throw MyBase.NoInicializado("PrecioMoneda2")
		End Get
		Set(ByVal value As Decimal)
			l_PrecioMoneda2 = True
			If _PrecioMoneda2 <> value Then
				_PrecioMoneda2 = value
				MyBase.OnPropertyChanged("PrecioMoneda2")
			End If
		End Set
	End Property

	''' <summary>
	''' DtoLinea through Dto6 are plain stored numbers. Nothing in this class combines them, orders
	''' them or limits them to a range.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(18)> Public Property DtoLinea() As Decimal
		Get
			If l_DtoLinea Then Return _DtoLinea Else Throw MyBase.NoInicializado("DtoLinea")
		End Get
		Set(ByVal value As Decimal)
			l_DtoLinea = True
			If _DtoLinea <> value Then
				_DtoLinea = value
				MyBase.OnPropertyChanged("DtoLinea")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(19)> Public Property DtoGlobal() As Decimal
		Get
			If l_DtoGlobal Then Return _DtoGlobal Else Throw MyBase.NoInicializado("DtoGlobal")
		End Get
		Set(ByVal value As Decimal)
			l_DtoGlobal = True
			If _DtoGlobal <> value Then
				_DtoGlobal = value
				MyBase.OnPropertyChanged("DtoGlobal")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(20)> Public Property DtoPPago() As Decimal
		Get
			If l_DtoPPago Then Return _DtoPPago Else Throw MyBase.NoInicializado("DtoPPago")
		End Get
		Set(ByVal value As Decimal)
			l_DtoPPago = True
			If _DtoPPago <> value Then
				_DtoPPago = value
				MyBase.OnPropertyChanged("DtoPPago")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(21)> Public Property Dto4() As Decimal
		Get
			If l_Dto4 Then Return _Dto4 Else Throw MyBase.NoInicializado("Dto4")
		End Get
		Set(ByVal value As Decimal)
			l_Dto4 = True
			If _Dto4 <> value Then
				_Dto4 = value
				MyBase.OnPropertyChanged("Dto4")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(22)> Public Property Dto5() As Decimal
		Get
			If l_Dto5 Then Return _Dto5 Else Throw MyBase.NoInicializado("Dto5")
		End Get
		Set(ByVal value As Decimal)
			l_Dto5 = True
			If _Dto5 <> value Then
				_Dto5 = value
				MyBase.OnPropertyChanged("Dto5")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(23)> Public Property Dto6() As Decimal
		Get
			If l_Dto6 Then Return _Dto6 Else Throw MyBase.NoInicializado("Dto6")
		End Get
		Set(ByVal value As Decimal)
			l_Dto6 = True
			If _Dto6 <> value Then
				_Dto6 = value
				MyBase.OnPropertyChanged("Dto6")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(24)> Public Property IncrementoDto() As Decimal
		Get
			If l_IncrementoDto Then Return _IncrementoDto Else Throw MyBase.NoInicializado("IncrementoDto")
		End Get
		Set(ByVal value As Decimal)
			l_IncrementoDto = True
			If _IncrementoDto <> value Then
				_IncrementoDto = value
				MyBase.OnPropertyChanged("IncrementoDto")
			End If
		End Set
	End Property

	''' <summary>
	''' DtoEuros and DtoEurosXUd are stored separately. Setting one neither recomputes the other nor
	''' raises the other's event.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(25)> Public Property DtoEuros() As Decimal
		Get
			If l_DtoEuros Then Return _DtoEuros Else Throw MyBase.NoInicializado("DtoEuros")
		End Get
		Set(ByVal value As Decimal)
			l_DtoEuros = True
			If _DtoEuros <> value Then
				_DtoEuros = value
				MyBase.OnPropertyChanged("DtoEuros")
			End If
		End Set
	End Property

	''' <summary>
	''' The per-unit amount is never multiplied by Uds here. With DtoEurosXUd 0.5 and Uds 4,
	''' DtoEuros keeps whatever was last assigned to it rather than becoming 2.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(26)> Public Property DtoEurosXUd() As Decimal
		Get
			If l_DtoEurosXUd Then Return _DtoEurosXUd Else Throw MyBase.NoInicializado("DtoEurosXUd")
		End Get
		Set(ByVal value As Decimal)
			l_DtoEurosXUd = True
			If _DtoEurosXUd <> value Then
				_DtoEurosXUd = value
				MyBase.OnPropertyChanged("DtoEurosXUd")
			End If
		End Set
	End Property

	''' <summary>
	''' Uds accepts 0 and negative quantities. The only test before storing is inequality with the
	''' current value.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(27)> Public Property Uds() As Decimal
		Get
			If l_Uds Then Return _Uds Else Throw MyBase.NoInicializado("Uds")
		End Get
		Set(ByVal value As Decimal)
			l_Uds = True
			' A fractional quantity such as 0.5 is kept exactly, because Decimal represents it
			' without binary rounding.
			If _Uds <> value Then
				_Uds = value
				MyBase.OnPropertyChanged("Uds")
			End If
		End Set
	End Property

	''' <summary>
	''' UdsRegalo, UdsAuxiliares, UdsQuitadas, UdsDevueltas, UdsPerdidas, UdsReservadas and
	''' UdsServidas are independent values. None is checked against Uds, so UdsDevueltas 5 is stored
	''' even when Uds is 2.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(28)> Public Property UdsRegalo() As Decimal
		Get
			If l_UdsRegalo Then Return _UdsRegalo Else Throw MyBase.NoInicializado("UdsRegalo")
		End Get
		Set(ByVal value As Decimal)
			l_UdsRegalo = True
			If _UdsRegalo <> value Then
				_UdsRegalo = value
				MyBase.OnPropertyChanged("UdsRegalo")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(29)> Public Property UdsAuxiliares() As Decimal
		Get
			If l_UdsAuxiliares Then Return _UdsAuxiliares Else Throw MyBase.NoInicializado("UdsAuxiliares")
		End Get
		Set(ByVal value As Decimal)
			l_UdsAuxiliares = True
			If _UdsAuxiliares <> value Then
				_UdsAuxiliares = value
				MyBase.OnPropertyChanged("UdsAuxiliares")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(30)> Public Property UdsQuitadas() As Decimal
		Get
			If l_UdsQuitadas Then Return _UdsQuitadas Else Throw MyBase.NoInicializado("UdsQuitadas")
		End Get
		Set(ByVal value As Decimal)
			l_UdsQuitadas = True
			If _UdsQuitadas <> value Then
				_UdsQuitadas = value
				MyBase.OnPropertyChanged("UdsQuitadas")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(31)> Public Property UdsDevueltas() As Decimal
		Get
			If l_UdsDevueltas Then Return _UdsDevueltas Else Throw MyBase.NoInicializado("UdsDevueltas")
		End Get
		Set(ByVal value As Decimal)
			l_UdsDevueltas = True
			If _UdsDevueltas <> value Then
				_UdsDevueltas = value
				MyBase.OnPropertyChanged("UdsDevueltas")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(32)> Public Property UdsPerdidas() As Decimal
		Get
			If l_UdsPerdidas Then Return _UdsPerdidas Else Throw MyBase.NoInicializado("UdsPerdidas")
		End Get
		Set(ByVal value As Decimal)
			l_UdsPerdidas = True
			If _UdsPerdidas <> value Then
				_UdsPerdidas = value
				MyBase.OnPropertyChanged("UdsPerdidas")
			End If
		End Set
	End Property

	''' <summary>
	''' No setter here recomputes this amount. Changing Precio, Uds or any discount raises only that
	''' property's own change event, and ImporteLinea keeps its old value until it is set itself.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(33)> Public Property ImporteLinea() As Decimal
		Get
			If l_ImporteLinea Then Return _ImporteLinea Else Throw MyBase.NoInicializado("ImporteLinea")
		End Get
		Set(ByVal value As Decimal)
			l_ImporteLinea = True
			If _ImporteLinea <> value Then
				_ImporteLinea = value
				MyBase.OnPropertyChanged("ImporteLinea")
			End If
		End Set
	End Property

	''' <summary>
	''' Like PrecioMoneda2, this amount is not converted from ImporteLinea here. It changes only
	''' when it is assigned itself.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(34)> Public Property ImporteLineaMoneda2() As Decimal
		Get
			If l_ImporteLineaMoneda2 Then Return _ImporteLineaMoneda2 Else Throw MyBase.NoInicializado("ImporteLineaMoneda2")
		End Get
		Set(ByVal value As Decimal)
			l_ImporteLineaMoneda2 = True
			If _ImporteLineaMoneda2 <> value Then
				_ImporteLineaMoneda2 = value
				MyBase.OnPropertyChanged("ImporteLineaMoneda2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(35)> Public Property TipoAlbaran() As cEnums.eDocCli_TipoAlbaran
		Get
			If l_TipoAlbaran Then Return _TipoAlbaran Else Throw MyBase.NoInicializado("TipoAlbaran")
		End Get
		Set(ByVal value As cEnums.eDocCli_TipoAlbaran)
			l_TipoAlbaran = True
			If Not (_TipoAlbaran = value) Then
				_TipoAlbaran = value
				MyBase.OnPropertyChanged("TipoAlbaran")
			End If
		End Set
	End Property

	''' <summary>
	''' A Date keeps its time part. Two values on the same day at different times compare unequal
	''' and raise a change.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(36)> Public Property FechaValidez() As Date
		Get
			If l_FechaValidez Then Return _FechaValidez Else Throw MyBase.NoInicializado("FechaValidez")
		End Get
		Set(ByVal value As Date)
			l_FechaValidez = True
			' On a new row the field already holds the default Date. Setting that value passes
			' this test as equal, so the flag becomes True but no event is raised.
			If _FechaValidez <> value Then
				_FechaValidez = value
				MyBase.OnPropertyChanged("FechaValidez")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(37)> Public Property ID_Almacen() As Integer
		Get
			If l_ID_Almacen Then Return _ID_Almacen Else Throw MyBase.NoInicializado("ID_Almacen")
		End Get
		Set(ByVal value As Integer)
			l_ID_Almacen = True
			If Not (_ID_Almacen = value) Then
				_ID_Almacen = value
				MyBase.OnPropertyChanged("ID_Almacen")
			End If
		End Set
	End Property

	''' <summary>
	''' Lote and Caducidad are separate properties with separate flags. Setting a lot neither
	''' requires an expiry date nor sets one.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(38)> Public Property Lote() As String
		Get
			If l_Lote Then Return _Lote Else Throw MyBase.NoInicializado("Lote")
		End Get
		Set(ByVal value As String)
			l_Lote = True
			' After this line value is never Nothing, so the Equals call below is always given a
			' real string.
			If value Is Nothing Then value = ""
			If _Lote IsNot Nothing Then
				If Not _Lote.Equals(value) Then
					_Lote = value
					MyBase.OnPropertyChanged("Lote")
				End If
			Else
				_Lote = value
				MyBase.OnPropertyChanged("Lote")
			End If
		End Set
	End Property

	''' <summary>
	''' A past date is accepted. The setter compares only against the stored value, never against
	''' the current date.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(39)> Public Property Caducidad() As Date
		Get
			If l_Caducidad Then Return _Caducidad Else Throw MyBase.NoInicializado("Caducidad")
		End Get
		Set(ByVal value As Date)
			l_Caducidad = True
			If _Caducidad <> value Then
				_Caducidad = value
				MyBase.OnPropertyChanged("Caducidad")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(40)> Public Property TipoPartida() As cEnums.eArtStocks_TipoOrigen
		Get
			If l_TipoPartida Then Return _TipoPartida Else Throw MyBase.NoInicializado("TipoPartida")
		End Get
		Set(ByVal value As cEnums.eArtStocks_TipoOrigen)
			l_TipoPartida = True
			If Not (_TipoPartida = value) Then
				_TipoPartida = value
				MyBase.OnPropertyChanged("TipoPartida")
			End If
		End Set
	End Property

	''' <summary>
	''' TipoPartida and ID_Partida are independent. Setting one leaves the other throwing on read
	''' until it is assigned.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(41)> Public Property ID_Partida() As Integer
		Get
			If l_ID_Partida Then Return _ID_Partida Else Throw MyBase.NoInicializado("ID_Partida")
		End Get
		Set(ByVal value As Integer)
			l_ID_Partida = True
			If Not (_ID_Partida = value) Then
				_ID_Partida = value
				MyBase.OnPropertyChanged("ID_Partida")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(42)> Public Property ID_Usuario() As Integer
		Get
			If l_ID_Usuario Then Return _ID_Usuario Else Throw MyBase.NoInicializado("ID_Usuario")
		End Get
		Set(ByVal value As Integer)
			l_ID_Usuario = True
			If Not (_ID_Usuario = value) Then
				_ID_Usuario = value
				MyBase.OnPropertyChanged("ID_Usuario")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(43)> Public Property ID_Puesto() As Integer
		Get
			If l_ID_Puesto Then Return _ID_Puesto Else Throw MyBase.NoInicializado("ID_Puesto")
		End Get
		Set(ByVal value As Integer)
			l_ID_Puesto = True
			If Not (_ID_Puesto = value) Then
				_ID_Puesto = value
				MyBase.OnPropertyChanged("ID_Puesto")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(44)> Public Property ID_AreaVenta() As Integer
		Get
			If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw MyBase.NoInicializado("ID_AreaVenta")
		End Get
		Set(ByVal value As Integer)
			l_ID_AreaVenta = True
			If Not (_ID_AreaVenta = value) Then
				_ID_AreaVenta = value
				MyBase.OnPropertyChanged("ID_AreaVenta")
			End If
		End Set
	End Property

	''' <summary>
	''' Agent IDs are not checked for duplicates. The same ID can be stored in ID_Agente1,
	''' ID_Agente2 and ID_Agente3 at once.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(45)> Public Property ID_Agente1() As Integer
		Get
			If l_ID_Agente1 Then Return _ID_Agente1 Else Throw MyBase.NoInicializado("ID_Agente1")
		End Get
		Set(ByVal value As Integer)
			l_ID_Agente1 = True
			If Not (_ID_Agente1 = value) Then
				_ID_Agente1 = value
				MyBase.OnPropertyChanged("ID_Agente1")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(46)> Public Property ID_Agente2() As Integer
		Get
			If l_ID_Agente2 Then Return _ID_Agente2 Else Throw MyBase.NoInicializado("ID_Agente2")
		End Get
		Set(ByVal value As Integer)
			l_ID_Agente2 = True
			If Not (_ID_Agente2 = value) Then
				_ID_Agente2 = value
				MyBase.OnPropertyChanged("ID_Agente2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(47)> Public Property ID_Agente3() As Integer
		Get
			If l_ID_Agente3 Then Return _ID_Agente3 Else Throw MyBase.NoInicializado("ID_Agente3")
		End Get
		Set(ByVal value As Integer)
			l_ID_Agente3 = True
			If Not (_ID_Agente3 = value) Then
				_ID_Agente3 = value
				MyBase.OnPropertyChanged("ID_Agente3")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(48)> Public Property ComoAgente1() As cEnums.eGruposComisiones_Como
		Get
			If l_ComoAgente1 Then Return _ComoAgente1 Else Throw MyBase.NoInicializado("ComoAgente1")
		End Get
		Set(ByVal value As cEnums.eGruposComisiones_Como)
			l_ComoAgente1 = True
			If Not (_ComoAgente1 = value) Then
				_ComoAgente1 = value
				MyBase.OnPropertyChanged("ComoAgente1")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(49)> Public Property ComoAgente2() As cEnums.eGruposComisiones_Como
		Get
			If l_ComoAgente2 Then Return _ComoAgente2 Else Throw MyBase.NoInicializado("ComoAgente2")
		End Get
		Set(ByVal value As cEnums.eGruposComisiones_Como)
			l_ComoAgente2 = True
			If Not (_ComoAgente2 = value) Then
				_ComoAgente2 = value
				MyBase.OnPropertyChanged("ComoAgente2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(50)> Public Property ComoAgente3() As cEnums.eGruposComisiones_Como
		Get
			If l_ComoAgente3 Then Return _ComoAgente3 Else Throw MyBase.NoInicializado("ComoAgente3")
		End Get
		Set(ByVal value As cEnums.eGruposComisiones_Como)
			l_ComoAgente3 = True
			If Not (_ComoAgente3 = value) Then
				_ComoAgente3 = value
				MyBase.OnPropertyChanged("ComoAgente3")
			End If
		End Set
	End Property

	''' <summary>
	''' Commissions are stored as given. No value here is computed from ImporteLinea, the agent IDs
	''' or the Como values.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(51)> Public Property ComisionAgente1() As Decimal
		Get
			If l_ComisionAgente1 Then Return _ComisionAgente1 Else Throw MyBase.NoInicializado("ComisionAgente1")
		End Get
		Set(ByVal value As Decimal)
			l_ComisionAgente1 = True
			If _ComisionAgente1 <> value Then
				_ComisionAgente1 = value
				MyBase.OnPropertyChanged("ComisionAgente1")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(52)> Public Property ComisionAgente2() As Decimal
		Get
			If l_ComisionAgente2 Then Return _ComisionAgente2 Else Throw MyBase.NoInicializado("ComisionAgente2")
		End Get
		Set(ByVal value As Decimal)
			l_ComisionAgente2 = True
			If _ComisionAgente2 <> value Then
				_ComisionAgente2 = value
				MyBase.OnPropertyChanged("ComisionAgente2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(53)> Public Property ComisionAgente3() As Decimal
		Get
			If l_ComisionAgente3 Then Return _ComisionAgente3 Else Throw MyBase.NoInicializado("ComisionAgente3")
		End Get
		Set(ByVal value As Decimal)
			l_ComisionAgente3 = True
			If _ComisionAgente3 <> value Then
				_ComisionAgente3 = value
				MyBase.OnPropertyChanged("ComisionAgente3")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(54)> Public Property DtoComision0Agente1() As Decimal
		Get
			If l_DtoComision0Agente1 Then Return _DtoComision0Agente1 Else Throw MyBase.NoInicializado("DtoComision0Agente1")
		End Get
		Set(ByVal value As Decimal)
			l_DtoComision0Agente1 = True
			If _DtoComision0Agente1 <> value Then
				_DtoComision0Agente1 = value
				MyBase.OnPropertyChanged("DtoComision0Agente1")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(55)> Public Property DtoComision0Agente2() As Decimal
		Get
			If l_DtoComision0Agente2 Then Return _DtoComision0Agente2 Else Throw MyBase.NoInicializado("DtoComision0Agente2")
		End Get
		Set(ByVal value As Decimal)
			l_DtoComision0Agente2 = True
			If _DtoComision0Agente2 <> value Then
				_DtoComision0Agente2 = value
				MyBase.OnPropertyChanged("DtoComision0Agente2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(56)> Public Property DtoComision0Agente3() As Decimal
		Get
			If l_DtoComision0Agente3 Then Return _DtoComision0Agente3 Else Throw MyBase.NoInicializado("DtoComision0Agente3")
		End Get
		Set(ByVal value As Decimal)
			l_DtoComision0Agente3 = True
			If _DtoComision0Agente3 <> value Then
				_DtoComision0Agente3 = value
				MyBase.OnPropertyChanged("DtoComision0Agente3")
			End If
		End Set
	End Property

	''' <summary>
	''' EstadoPedido is a plain Integer rather than an enum, so SetValue converts it with CInt and
	''' any Integer value is stored.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(57)> Public Property EstadoPedido() As Integer
		Get
			If l_EstadoPedido Then Return _EstadoPedido Else Throw MyBase.NoInicializado("EstadoPedido")
		End Get
		Set(ByVal value As Integer)
			l_EstadoPedido = True
			If Not (_EstadoPedido = value) Then
				_EstadoPedido = value
				MyBase.OnPropertyChanged("EstadoPedido")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(58)> Public Property ID_Reservador() As Integer
		Get
			If l_ID_Reservador Then Return _ID_Reservador Else Throw MyBase.NoInicializado("ID_Reservador")
		End Get
		Set(ByVal value As Integer)
			l_ID_Reservador = True
			If Not (_ID_Reservador = value) Then
				_ID_Reservador = value
				MyBase.OnPropertyChanged("ID_Reservador")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(59)> Public Property ID_ClienteAgencia() As Integer
		Get
			If l_ID_ClienteAgencia Then Return _ID_ClienteAgencia Else Throw MyBase.NoInicializado("ID_ClienteAgencia")
		End Get
		Set(ByVal value As Integer)
			l_ID_ClienteAgencia = True
			If Not (_ID_ClienteAgencia = value) Then
				_ID_ClienteAgencia = value
				MyBase.OnPropertyChanged("ID_ClienteAgencia")
			End If
		End Set
	End Property

	''' <summary>
	''' FechaInicio and FechaFin are never checked against each other, so an end before the start is
	''' kept as given.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(60)> Public Property FechaInicio() As Date
		Get
			If l_FechaInicio Then Return _FechaInicio Else Throw MyBase.NoInicializado("FechaInicio")
		End Get
		Set(ByVal value As Date)
			l_FechaInicio = True
			If _FechaInicio <> value Then
				_FechaInicio = value
				MyBase.OnPropertyChanged("FechaInicio")
			End If
		End Set
	End Property

	''' <summary>
	''' The getter returns the stored Hora reference itself. If that object can be changed in place,
	''' such a change does not pass through this setter, so no HoraInicio event is raised for it.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(61)> Public Property HoraInicio() As EvnevioCtls.Hora
		Get
			' Only HoraInicio and HoraFin consult the shared cRowBase.NoThrow switch. While it is
			' on, reading an unset hour returns the field as it is, which is Nothing on a new row,
			' instead of throwing.
			If l_HoraInicio OrElse EvnevioDatos.cRowBase.NoThrow Then Return _HoraInicio Else Throw MyBase.NoInicializado("HoraInicio")
		End Get
		Set(ByVal value As EvnevioCtls.Hora)
			l_HoraInicio = True
			' Comparison goes through the stored instance's Equals with the new value boxed. A
			' different Hora instance that this Equals accepts as equal replaces nothing and
			' raises no event.
			If _HoraInicio IsNot Nothing Then
				' When value is Nothing but a Hora is stored, the outcome depends on Hora's
				' Equals. If it returns False, Nothing replaces the stored hour and the event
				' fires.
				If Not _HoraInicio.Equals(CObj(value)) Then
					_HoraInicio = value
					MyBase.OnPropertyChanged("HoraInicio")
				End If
			Else
				' Setting Nothing while the field is still Nothing only turns the flag on. After
				' that the getter returns Nothing without throwing, even with NoThrow off.
				If value IsNot Nothing Then
					_HoraInicio = value
					MyBase.OnPropertyChanged("HoraInicio")
				End If
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(62)> Public Property FechaFin() As Date
		Get
			If l_FechaFin Then Return _FechaFin Else Throw MyBase.NoInicializado("FechaFin")
		End Get
		Set(ByVal value As Date)
			l_FechaFin = True
			If _FechaFin <> value Then
				_FechaFin = value
				MyBase.OnPropertyChanged("FechaFin")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(63)> Public Property HoraFin() As EvnevioCtls.Hora
		Get
			' Reads follow the same NoThrow rule as HoraInicio.
			If l_HoraFin OrElse EvnevioDatos.cRowBase.NoThrow Then Return _HoraFin Else Throw MyBase.NoInicializado("HoraFin")
		End Get
		Set(ByVal value As EvnevioCtls.Hora)
			l_HoraFin = True
			' The set and compare steps match HoraInicio: Nothing is not replaced by "" or any
			' default.
			If _HoraFin IsNot Nothing Then
				If Not _HoraFin.Equals(CObj(value)) Then
					_HoraFin = value
					MyBase.OnPropertyChanged("HoraFin")
				End If
			Else
				If value IsNot Nothing Then
					_HoraFin = value
					MyBase.OnPropertyChanged("HoraFin")
				End If
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(64)> Public Property ID_Mesa() As Integer
		Get
			If l_ID_Mesa Then Return _ID_Mesa Else Throw MyBase.NoInicializado("ID_Mesa")
		End Get
		Set(ByVal value As Integer)
			l_ID_Mesa = True
			If Not (_ID_Mesa = value) Then
				_ID_Mesa = value
				MyBase.OnPropertyChanged("ID_Mesa")
			End If
		End Set
	End Property

	''' <summary>
	''' Ocupantes and Ninos are separate counts. Nothing requires Ninos to be at most Ocupantes, so
	''' Ocupantes 2 with Ninos 5 is stored as given.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(65)> Public Property Ocupantes() As Integer
		Get
			If l_Ocupantes Then Return _Ocupantes Else Throw MyBase.NoInicializado("Ocupantes")
		End Get
		Set(ByVal value As Integer)
			l_Ocupantes = True
			If Not (_Ocupantes = value) Then
				_Ocupantes = value
				MyBase.OnPropertyChanged("Ocupantes")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(66)> Public Property Ninos() As Integer
		Get
			If l_Ninos Then Return _Ninos Else Throw MyBase.NoInicializado("Ninos")
		End Get
		Set(ByVal value As Integer)
			l_Ninos = True
			If Not (_Ninos = value) Then
				_Ninos = value
				MyBase.OnPropertyChanged("Ninos")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(67)> Public Property Regimen() As cEnums.eRegimen
		Get
			If l_Regimen Then Return _Regimen Else Throw MyBase.NoInicializado("Regimen")
		End Get
		Set(ByVal value As cEnums.eRegimen)
			l_Regimen = True
			If Not (_Regimen = value) Then
				_Regimen = value
				MyBase.OnPropertyChanged("Regimen")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(68)> Public Property ID_GrupoImpresion() As Integer
		Get
			If l_ID_GrupoImpresion Then Return _ID_GrupoImpresion Else Throw MyBase.NoInicializado("ID_GrupoImpresion")
		End Get
		Set(ByVal value As Integer)
			l_ID_GrupoImpresion = True
			If Not (_ID_GrupoImpresion = value) Then
				_ID_GrupoImpresion = value
				MyBase.OnPropertyChanged("ID_GrupoImpresion")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(69)> Public Property ID_GrupoActoEvento() As Integer
		Get
			If l_ID_GrupoActoEvento Then Return _ID_GrupoActoEvento Else Throw MyBase.NoInicializado("ID_GrupoActoEvento")
		End Get
		Set(ByVal value As Integer)
			l_ID_GrupoActoEvento = True
			If Not (_ID_GrupoActoEvento = value) Then
				_ID_GrupoActoEvento = value
				MyBase.OnPropertyChanged("ID_GrupoActoEvento")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(70)> Public Property ID_DocxMenu() As Integer
		Get
			If l_ID_DocxMenu Then Return _ID_DocxMenu Else Throw MyBase.NoInicializado("ID_DocxMenu")
		End Get
		Set(ByVal value As Integer)
			l_ID_DocxMenu = True
			If Not (_ID_DocxMenu = value) Then
				_ID_DocxMenu = value
				MyBase.OnPropertyChanged("ID_DocxMenu")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(71)> Public Property NumeroMenu() As Integer
		Get
			If l_NumeroMenu Then Return _NumeroMenu Else Throw MyBase.NoInicializado("NumeroMenu")
		End Get
		Set(ByVal value As Integer)
			l_NumeroMenu = True
			If Not (_NumeroMenu = value) Then
				_NumeroMenu = value
				MyBase.OnPropertyChanged("NumeroMenu")
			End If
		End Set
	End Property

	''' <summary>
	''' PorcentajeIVA and PorcentajeRE are stored rates only. Nothing here applies them to Precio,
	''' PrecioImp or ImporteLinea.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(72)> Public Property PorcentajeIVA() As Decimal
		Get
			If l_PorcentajeIVA Then Return _PorcentajeIVA Else Throw MyBase.NoInicializado("PorcentajeIVA")
		End Get
		Set(ByVal value As Decimal)
			l_PorcentajeIVA = True
			If _PorcentajeIVA <> value Then
				_PorcentajeIVA = value
				MyBase.OnPropertyChanged("PorcentajeIVA")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(73)> Public Property PorcentajeRE() As Decimal
		Get
			If l_PorcentajeRE Then Return _PorcentajeRE Else Throw MyBase.NoInicializado("PorcentajeRE")
		End Get
		Set(ByVal value As Decimal)
			l_PorcentajeRE = True
			If _PorcentajeRE <> value Then
				_PorcentajeRE = value
				MyBase.OnPropertyChanged("PorcentajeRE")
			End If
		End Set
	End Property

	''' <summary>
	''' Coste can exceed Precio, because no margin check is made before storing.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(74)> Public Property Coste() As Decimal
		Get
			If l_Coste Then Return _Coste Else Throw MyBase.NoInicializado("Coste")
		End Get
		Set(ByVal value As Decimal)
			l_Coste = True
			If _Coste <> value Then
				_Coste = value
				MyBase.OnPropertyChanged("Coste")
			End If
		End Set
	End Property

	''' <summary>
	''' The same Nothing-to-"" rule as Concepto applies. A comment made only of spaces is kept as it
	''' is, not trimmed.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(75)> Public Property Comentario() As String
		Get
			If l_Comentario Then Return _Comentario Else Throw MyBase.NoInicializado("Comentario")
		End Get
		Set(ByVal value As String)
			l_Comentario = True
			If value Is Nothing Then value = ""
			If _Comentario IsNot Nothing Then
				If Not _Comentario.Equals(value) Then
					_Comentario = value
					MyBase.OnPropertyChanged("Comentario")
				End If
			Else
				_Comentario = value
				MyBase.OnPropertyChanged("Comentario")
			End If
		End Set
	End Property

	''' <summary>
	''' ID_DocOrigen is separate from ID_Origen and ID_Procedencia, and each of the three has its
	''' own flag and its own change event.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(76)> Public Property ID_DocOrigen() As Integer
		Get
			If l_ID_DocOrigen Then Return _ID_DocOrigen Else Throw MyBase.NoInicializado("ID_DocOrigen")
		End Get
		Set(ByVal value As Integer)
			l_ID_DocOrigen = True
			If Not (_ID_DocOrigen = value) Then
				_ID_DocOrigen = value
				MyBase.OnPropertyChanged("ID_DocOrigen")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(77)> Public Property UdsReservadas() As Decimal
		Get
			If l_UdsReservadas Then Return _UdsReservadas Else Throw MyBase.NoInicializado("UdsReservadas")
		End Get
		Set(ByVal value As Decimal)
			l_UdsReservadas = True
			If _UdsReservadas <> value Then
				_UdsReservadas = value
				MyBase.OnPropertyChanged("UdsReservadas")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(78)> Public Property UdsServidas() As Decimal
		Get
			If l_UdsServidas Then Return _UdsServidas Else Throw MyBase.NoInicializado("UdsServidas")
		End Get
		Set(ByVal value As Decimal)
			l_UdsServidas = True
			If _UdsServidas <> value Then
				_UdsServidas = value
				MyBase.OnPropertyChanged("UdsServidas")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(79)> Public Property ID_Tecnico() As Integer
		Get
			If l_ID_Tecnico Then Return _ID_Tecnico Else Throw MyBase.NoInicializado("ID_Tecnico")
		End Get
		Set(ByVal value As Integer)
			l_ID_Tecnico = True
			If Not (_ID_Tecnico = value) Then
				_ID_Tecnico = value
				MyBase.OnPropertyChanged("ID_Tecnico")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(80)> Public Property ID_Veterinario() As Integer
		Get
			If l_ID_Veterinario Then Return _ID_Veterinario Else Throw MyBase.NoInicializado("ID_Veterinario")
		End Get
		Set(ByVal value As Integer)
			l_ID_Veterinario = True
			If Not (_ID_Veterinario = value) Then
				_ID_Veterinario = value
				MyBase.OnPropertyChanged("ID_Veterinario")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(81)> Public Property ID_ContactoExterno() As Integer
		Get
			If l_ID_ContactoExterno Then Return _ID_ContactoExterno Else Throw MyBase.NoInicializado("ID_ContactoExterno")
		End Get
		Set(ByVal value As Integer)
			l_ID_ContactoExterno = True
			If Not (_ID_ContactoExterno = value) Then
				_ID_ContactoExterno = value
				MyBase.OnPropertyChanged("ID_ContactoExterno")
			End If
		End Set
	End Property

	''' <summary>
	''' Because NumReceta is a String, leading zeros survive. "007" and "7" are different values,
	''' and switching between them raises the event.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(82)> Public Property NumReceta() As String
		Get
			If l_NumReceta Then Return _NumReceta Else Throw MyBase.NoInicializado("NumReceta")
		End Get
		Set(ByVal value As String)
			l_NumReceta = True
			If value Is Nothing Then value = ""
			If _NumReceta IsNot Nothing Then
				If Not _NumReceta.Equals(value) Then
					_NumReceta = value
					MyBase.OnPropertyChanged("NumReceta")
				End If
			Else
				_NumReceta = value
				MyBase.OnPropertyChanged("NumReceta")
			End If
		End Set
	End Property

	''' <summary>
	''' The whole enum value is compared. Changing any bit raises a single Flags event, and
	''' assigning the same combination raises none.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(83)> Public Property Flags() As cEnums.eDocCliX_Flags
		Get
			If l_Flags Then Return _Flags Else Throw MyBase.NoInicializado("Flags")
		End Get
		Set(ByVal value As cEnums.eDocCliX_Flags)
			l_Flags = True
			If Not (_Flags = value) Then
				_Flags = value
				MyBase.OnPropertyChanged("Flags")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(84)> Public Property OpcionesHotel() As cEnums.eDocX_OpcionesHotel
		Get
			If l_OpcionesHotel Then Return _OpcionesHotel Else Throw MyBase.NoInicializado("OpcionesHotel")
		End Get
		Set(ByVal value As cEnums.eDocX_OpcionesHotel)
			l_OpcionesHotel = True
			If Not (_OpcionesHotel = value) Then
				_OpcionesHotel = value
				MyBase.OnPropertyChanged("OpcionesHotel")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(85)> Public Property TipoDtoPersona() As cEnums.eDocX_TipoDtoPersona
		Get
			If l_TipoDtoPersona Then Return _TipoDtoPersona Else Throw MyBase.NoInicializado("TipoDtoPersona")
		End Get
		Set(ByVal value As cEnums.eDocX_TipoDtoPersona)
			l_TipoDtoPersona = True
			If Not (_TipoDtoPersona = value) Then
				_TipoDtoPersona = value
				MyBase.OnPropertyChanged("TipoDtoPersona")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(86)> Public Property ID_HabitacionCargo() As Integer
		Get
			If l_ID_HabitacionCargo Then Return _ID_HabitacionCargo Else Throw MyBase.NoInicializado("ID_HabitacionCargo")
		End Get
		Set(ByVal value As Integer)
			l_ID_HabitacionCargo = True
			If Not (_ID_HabitacionCargo = value) Then
				_ID_HabitacionCargo = value
				MyBase.OnPropertyChanged("ID_HabitacionCargo")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(87)> Public Property FechaGratisDesde() As Date
		Get
			If l_FechaGratisDesde Then Return _FechaGratisDesde Else Throw MyBase.NoInicializado("FechaGratisDesde")
		End Get
		Set(ByVal value As Date)
			l_FechaGratisDesde = True
			If _FechaGratisDesde <> value Then
				_FechaGratisDesde = value
				MyBase.OnPropertyChanged("FechaGratisDesde")
			End If
		End Set
	End Property

	''' <summary>
	''' Nothing here checks this date against FechaGratisDesde. Either one can be set alone and in
	''' any order, and an end before the start is stored as given.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(88)> Public Property FechaGratisHasta() As Date
		Get
			If l_FechaGratisHasta Then Return _FechaGratisHasta Else Throw MyBase.NoInicializado("FechaGratisHasta")
		End Get
		Set(ByVal value As Date)
			l_FechaGratisHasta = True
			If _FechaGratisHasta <> value Then
				_FechaGratisHasta = value
				MyBase.OnPropertyChanged("FechaGratisHasta")
			End If
		End Set
	End Property

	''' <summary>
	''' Camas1 and Camas2 have separate flags. A row can have Camas1 readable while Camas2 still
	''' throws.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(89)> Public Property Camas1() As Integer
		Get
			If l_Camas1 Then Return _Camas1 Else Throw MyBase.NoInicializado("Camas1")
		End Get
		Set(ByVal value As Integer)
			l_Camas1 = True
			If Not (_Camas1 = value) Then
				_Camas1 = value
				MyBase.OnPropertyChanged("Camas1")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(90)> Public Property Camas2() As Integer
		Get
			If l_Camas2 Then Return _Camas2 Else Throw MyBase.NoInicializado("Camas2")
		End Get
		Set(ByVal value As Integer)
			l_Camas2 = True
			If Not (_Camas2 = value) Then
				_Camas2 = value
				MyBase.OnPropertyChanged("Camas2")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(91)> Public Property ID_Arqueo() As Integer
		Get
			If l_ID_Arqueo Then Return _ID_Arqueo Else Throw MyBase.NoInicializado("ID_Arqueo")
		End Get
		Set(ByVal value As Integer)
			l_ID_Arqueo = True
			If Not (_ID_Arqueo = value) Then
				_ID_Arqueo = value
				MyBase.OnPropertyChanged("ID_Arqueo")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(92)> Public Property ID_TipoActo() As Integer
		Get
			If l_ID_TipoActo Then Return _ID_TipoActo Else Throw MyBase.NoInicializado("ID_TipoActo")
		End Get
		Set(ByVal value As Integer)
			l_ID_TipoActo = True
			If Not (_ID_TipoActo = value) Then
				_ID_TipoActo = value
				MyBase.OnPropertyChanged("ID_TipoActo")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(93)> Public Property ID_MontajeSalon() As Integer
		Get
			If l_ID_MontajeSalon Then Return _ID_MontajeSalon Else Throw MyBase.NoInicializado("ID_MontajeSalon")
		End Get
		Set(ByVal value As Integer)
			l_ID_MontajeSalon = True
			If Not (_ID_MontajeSalon = value) Then
				_ID_MontajeSalon = value
				MyBase.OnPropertyChanged("ID_MontajeSalon")
			End If
		End Set
	End Property

	''' <summary>
	''' This is kept apart from FechaInicio and HoraInicio. Setting any one of them neither updates
	''' the others nor raises their change events.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(94)> Public Property FechaHoraInicio() As Date
		Get
			If l_FechaHoraInicio Then Return _FechaHoraInicio Else Throw MyBase.NoInicializado("FechaHoraInicio")
		End Get
		Set(ByVal value As Date)
			l_FechaHoraInicio = True
			If _FechaHoraInicio <> value Then
				_FechaHoraInicio = value
				MyBase.OnPropertyChanged("FechaHoraInicio")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(95)> Public Property FechaInicioCambioHora() As Date
		Get
			If l_FechaInicioCambioHora Then Return _FechaInicioCambioHora Else Throw MyBase.NoInicializado("FechaInicioCambioHora")
		End Get
		Set(ByVal value As Date)
			l_FechaInicioCambioHora = True
			If _FechaInicioCambioHora <> value Then
				_FechaInicioCambioHora = value
				MyBase.OnPropertyChanged("FechaInicioCambioHora")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(96)> Public Property FechaHoraFin() As Date
		Get
			If l_FechaHoraFin Then Return _FechaHoraFin Else Throw MyBase.NoInicializado("FechaHoraFin")
		End Get
		Set(ByVal value As Date)
			l_FechaHoraFin = True
			If _FechaHoraFin <> value Then
				_FechaHoraFin = value
				MyBase.OnPropertyChanged("FechaHoraFin")
			End If
		End Set
	End Property

	<EvnevioDatos.cRowBase.PropID(97)> Public Property PrecioImp() As Decimal
		Get
			If l_PrecioImp Then Return _PrecioImp Else Throw MyBase.NoInicializado("PrecioImp")
		End Get
		Set(ByVal value As Decimal)
			l_PrecioImp = True
			If _PrecioImp <> value Then
				_PrecioImp = value
				MyBase.OnPropertyChanged("PrecioImp")
			End If
		End Set
	End Property

	''' <summary>
	''' PropID 98 is the last id, and it belongs to the only property here without an l_ flag.
	''' SetValue reaches it through Case 98.
	''' </summary>
	<EvnevioDatos.cRowBase.PropID(98)> Public Property DocCli() As DocCli_NET_Row
		Get
			' On a row where DocCli was never assigned this returns Nothing rather than throwing,
			' so a caller has to test for Nothing before using the result.
			Return _DocCli
		End Get
		Set(ByVal value As DocCli_NET_Row)
			' ChangeHandlers receives the outgoing row and the incoming one, so it must run while
			' _DocCli still holds the old reference.
			MyBase.ChangeHandlers(_DocCli, value)
			' The field is replaced even when value is Nothing. After DocCli = Nothing,
			' ChangeHandlers has seen the old row and Nothing, and the getter returns Nothing.
			_DocCli = value
			' There is no equality check here. Assigning the same row again still calls
			' ChangeHandlers and raises the DocCli change.
			MyBase.OnPropertyChanged("DocCli")
		End Set
	End Property

	''' <summary>
	''' Sets one property by its numeric id and reports through lSet whether the id was handled.
	''' Every branch goes through the public setter. Flags and change events therefore behave as for
	''' a direct assignment, including marking the property set when the value is unchanged.
	''' </summary>
	Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
		' Only ids 1 to 98 are handled. Each Case number has to equal the PropID on the property
		' it sets.
		Select Case nID_Property
			Case 1
				' CInt rounds fractions to the nearest even number: 2.5 becomes 2 and 3.5 becomes
				' 4. Nothing becomes 0. DBNull.Value or a non-numeric string throws
				' InvalidCastException, and numbers outside the Integer range throw
				' OverflowException.
				evnevioID = CInt(xValue)
			Case 2
				' CInt rounds to even, so a boxed Decimal 7.5 gives 8 and 6.5 gives 6. A boxed
				' True gives -1.
				ID_Documento = CInt(xValue)
			Case 3
				' A numeric string such as "42" converts to 42 before the setter sees it.
				ID_Procedencia = CInt(xValue)
			Case 4
				' An enum cast accepts any number without checking that it is a defined member.
				' Nothing becomes 0.
				TipoOrigen = CType(xValue, cEnums.eDocX_TipoOrigen)
			Case 5
				ID_Origen = CInt(xValue)
			Case 6
				' The conversion runs before the setter is called. A failing CInt leaves
				' l_ID_DocCliX and _ID_DocCliX exactly as they were.
				ID_DocCliX = CInt(xValue)
			Case 7
				ID_SubCompuesto = CInt(xValue)
			Case 8
				' CDec turns Nothing into 0 and parses numeric strings with the current culture.
				' DBNull.Value throws InvalidCastException.
				PorcentajeComponente = CDec(xValue)
			Case 9
				' A boxed Double such as 2.5 converts to Decimal 2.5. A Double beyond the Decimal
				' range, such as 1E30, throws OverflowException before the setter runs.
				UdsBaseComponente = CDec(xValue)
			Case 10
				NexoDivision = CInt(xValue)
			Case 11
				NumeroCompuesto = CInt(xValue)
			Case 12
				' A boxed 0 on a new row marks OpcionesCompuesto set without an event, because the
				' field already holds 0.
				OpcionesCompuesto = CType(xValue, cEnums.eDocX_OpcionesCompuesto)
			Case 13
				ID_Mantenimiento = CInt(xValue)
			Case 14
				' CStr(Nothing) gives Nothing, which the setter then stores as "".
				Concepto = CStr(xValue)
			Case 15
				' DBNull.Value makes CStr throw InvalidCastException, so a null column value has
				' to be turned into Nothing or "" before it is passed here.
				Observaciones = CStr(xValue)
			Case 16
				' A boxed Integer 12 converts to Decimal 12. That value equals a stored 12.00, so
				' the property stays unchanged and no Precio event is raised.
				Precio = CDec(xValue)
			Case 17
				PrecioMoneda2 = CDec(xValue)
			Case 18
				DtoLinea = CDec(xValue)
			Case 19
				DtoGlobal = CDec(xValue)
			Case 20
				DtoPPago = CDec(xValue)
			Case 21
				Dto4 = CDec(xValue)
			Case 22
				Dto5 = CDec(xValue)
			Case 23
				Dto6 = CDec(xValue)
			Case 24
				IncrementoDto = CDec(xValue)
			Case 25
				DtoEuros = CDec(xValue)
			Case 26
				DtoEurosXUd = CDec(xValue)
			Case 27
				' A boxed String "abc" makes CDec throw InvalidCastException before the setter is
				' reached, so Uds keeps its previous value and flag.
				Uds = CDec(xValue)
			Case 28
				UdsRegalo = CDec(xValue)
			Case 29
				UdsAuxiliares = CDec(xValue)
			Case 30
				UdsQuitadas = CDec(xValue)
			Case 31
				UdsDevueltas = CDec(xValue)
			Case 32
				UdsPerdidas = CDec(xValue)
			Case 33
				' ImporteLinea arrives already computed. SetValue does not derive it from any
				' value set through the other cases.
				ImporteLinea = CDec(xValue)
			Case 34
				ImporteLineaMoneda2 = CDec(xValue)
			Case 35
				TipoAlbaran = CType(xValue, cEnums.eDocCli_TipoAlbaran)
			Case 36
				' CDate(Nothing) gives the default Date value. The property is then marked set and
				' returns that value instead of throwing.
				FechaValidez = CDate(xValue)
			Case 37
				ID_Almacen = CInt(xValue)
			Case 38
				' A boxed number becomes its string form, so 123 becomes "123". That string is
				' then compared ordinally with the stored lot.
				Lote = CStr(xValue)
			Case 39
				' A string is parsed as a date by CDate. A boxed Double is not accepted and throws
				' InvalidCastException before the setter runs.
				Caducidad = CDate(xValue)
			Case 40
				TipoPartida = CType(xValue, cEnums.eArtStocks_TipoOrigen)
			Case 41
				ID_Partida = CInt(xValue)
			Case 42
				ID_Usuario = CInt(xValue)
			Case 43
				ID_Puesto = CInt(xValue)
			Case 44
				ID_AreaVenta = CInt(xValue)
			Case 45
				ID_Agente1 = CInt(xValue)
			Case 46
				ID_Agente2 = CInt(xValue)
			Case 47
				ID_Agente3 = CInt(xValue)
			Case 48
				' ComoAgente1, ComoAgente2 and ComoAgente3 share one enum type, so the same number
				' can be passed to all three ids.
				ComoAgente1 = CType(xValue, cEnums.eGruposComisiones_Como)
			Case 49
				ComoAgente2 = CType(xValue, cEnums.eGruposComisiones_Como)
			Case 50
				ComoAgente3 = CType(xValue, cEnums.eGruposComisiones_Como)
			Case 51
				ComisionAgente1 = CDec(xValue)
			Case 52
				ComisionAgente2 = CDec(xValue)
			Case 53
				ComisionAgente3 = CDec(xValue)
			Case 54
				DtoComision0Agente1 = CDec(xValue)
			Case 55
				DtoComision0Agente2 = CDec(xValue)
			Case 56
				DtoComision0Agente3 = CDec(xValue)
			Case 57
				' EstadoPedido goes through CInt rather than an enum CType, matching its Integer
				' property type.
				EstadoPedido = CInt(xValue)
			Case 58
				ID_Reservador = CInt(xValue)
			Case 59
				ID_ClienteAgencia = CInt(xValue)
			Case 60
				' The whole Date is taken, time included. Nothing here strips the time to leave a
				' bare date.
				FechaInicio = CDate(xValue)
			Case 61
				' Nothing passes through unchanged. Any object that is not a Hora throws
				' InvalidCastException.
				HoraInicio = CType(xValue, EvnevioCtls.Hora)
			Case 62
				FechaFin = CDate(xValue)
			Case 63
				' If HoraFin is still Nothing, passing Nothing here only sets l_HoraFin and raises
				' no event.
				HoraFin = CType(xValue, EvnevioCtls.Hora)
			Case 64
				ID_Mesa = CInt(xValue)
			Case 65
				Ocupantes = CInt(xValue)
			Case 66
				Ninos = CInt(xValue)
			Case 67
				Regimen = CType(xValue, cEnums.eRegimen)
			Case 68
				ID_GrupoImpresion = CInt(xValue)
			Case 69
				ID_GrupoActoEvento = CInt(xValue)
			Case 70
				ID_DocxMenu = CInt(xValue)
			Case 71
				NumeroMenu = CInt(xValue)
			Case 72
				PorcentajeIVA = CDec(xValue)
			Case 73
				PorcentajeRE = CDec(xValue)
			Case 74
				Coste = CDec(xValue)
			Case 75
				' Comentario gets Nothing when xValue is Nothing, and the setter stores "". A
				' second SetValue(75, Nothing) then raises no event.
				Comentario = CStr(xValue)
			Case 76
				ID_DocOrigen = CInt(xValue)
			Case 77
				UdsReservadas = CDec(xValue)
			Case 78
				UdsServidas = CDec(xValue)
			Case 79
				ID_Tecnico = CInt(xValue)
			Case 80
				ID_Veterinario = CInt(xValue)
			Case 81
				ID_ContactoExterno = CInt(xValue)
			Case 82
				NumReceta = CStr(xValue)
			Case 83
				' The boxed number replaces the whole flag set, so any bit not passed is cleared.
				' With 3 stored, an xValue of 1 stores 1 and drops the bit worth 2, raising one
				' Flags event.
				Flags = CType(xValue, cEnums.eDocCliX_Flags)
			Case 84
				OpcionesHotel = CType(xValue, cEnums.eDocX_OpcionesHotel)
			Case 85
				TipoDtoPersona = CType(xValue, cEnums.eDocX_TipoDtoPersona)
			Case 86
				' A boxed Long within the Integer range, such as 150, converts to 150. A value
				' beyond that range throws OverflowException, and ID_HabitacionCargo is left
				' unchanged.
				ID_HabitacionCargo = CInt(xValue)
			Case 87
				FechaGratisDesde = CDate(xValue)
			Case 88
				FechaGratisHasta = CDate(xValue)
			Case 89
				' Camas1 and Camas2 arrive through separate ids, so filling both takes two
				' SetValue calls.
				Camas1 = CInt(xValue)
			Case 90
				Camas2 = CInt(xValue)
			Case 91
				ID_Arqueo = CInt(xValue)
			Case 92
				ID_TipoActo = CInt(xValue)
			Case 93
				ID_MontajeSalon = CInt(xValue)
			Case 94
				' FechaHoraInicio is set without touching FechaInicio or HoraInicio, even though
				' ids 60 and 61 set those two.
				FechaHoraInicio = CDate(xValue)
			Case 95
				FechaInicioCambioHora = CDate(xValue)
			Case 96
				FechaHoraFin = CDate(xValue)
			Case 97
				PrecioImp = CDec(xValue)
			Case 98
				' This goes through the DocCli setter, so ChangeHandlers and the change event run
				' even when the same row is passed again.
				DocCli = CType(xValue, DocCli_NET_Row)
			' Ids of 0 or below and ids of 99 or above all land here.
			Case Else
				' No field or flag is touched for an id this method does not handle. lSet False
				' tells the caller to deal with the id elsewhere.
				lSet = False
				' Exit Sub skips the lSet = True below, so an unhandled id always returns with
				' lSet False.
				Exit Sub
		End Select
		' This is reached only after the conversion and the setter have both returned. If either
		' throws, lSet keeps whatever the caller passed in.
		lSet = True
	End Sub

End Class
