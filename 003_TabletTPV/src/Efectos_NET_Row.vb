' Represents one Efectos record as typed properties. Each value sits in a field paired with a
' Boolean loaded flag that starts False. A getter returns the value only once its flag is set;
' otherwise it throws the exception that NoInicializado builds for the property name. A setter
' raises the flag, stores the value and calls OnPropertyChanged only when the value differs. Each
' scalar property carries a cRowBase.PropID number, and SetValue maps that number back to the
' property, so generic code can fill the row by number with an untyped value. The Props enum
' repeats those numbers, and four reference properties hold related row objects without flags.
Imports EvnevioDatos

'''<summary>
''' Provides a strong-typed row of Efectos
'''</summary>
Public Class Efectos_NET_Row
	Inherits cRowBase

#Region "Declaraciones"
	''' <summary>
	''' Loaded flags, one for each scalar value field. They default to False, so every typed
	''' property throws on read until it has been assigned once. Only the matching setter sets a
	''' flag, and nothing in this class clears one again, so a filled row keeps reporting its fields
	''' as loaded.
	''' </summary>
	Protected l_verialID As Boolean
	Protected l_ID_Origen As Boolean
	Protected l_ID_GrupoSeries As Boolean
	Protected l_ID_ComoPago As Boolean
	Protected l_ID_Quien As Boolean
	Protected l_ID_Padre As Boolean
	Protected l_ID_Consolidado As Boolean
	Protected l_ID_AsientoPagado As Boolean
	Protected l_ID_AsientoFormalizacion As Boolean
	Protected l_ID_AsientoAlBanco As Boolean
	Protected l_ID_AsientoRechazo As Boolean
	Protected l_ID_AsientoDudosoCobro As Boolean
	Protected l_ID_AsientoIncobrable As Boolean
	Protected l_ID_AsientoAgrupacion As Boolean
	Protected l_ID_Remesa As Boolean
	Protected l_ID_Rechazado As Boolean
	Protected l_ID_CuentaBancaria As Boolean
	Protected l_ID_Mandato As Boolean
	Protected l_ID_Usuario As Boolean
	Protected l_ID_Puesto As Boolean
	Protected l_ID_Arqueo As Boolean
	Protected l_ID_CierreCaja As Boolean
	Protected l_ID_DocHotel As Boolean
	Protected l_GrupoFactura As Boolean
	Protected l_ID_Pedido As Boolean
	Protected l_ID_NominaAtrasos As Boolean
	Protected l_ID_Cajon As Boolean
	Protected l_Realizado As Boolean
	Protected l_ID_Delegacion As Boolean
	Protected l_ID_Existente As Boolean

	''' <summary>
	''' Backing values for the Integer properties. Their default of 0 cannot be told apart from a
	''' stored 0, which is why each getter checks the paired l_ flag and not the value itself.
	''' </summary>
	Protected _verialID As Integer
	Protected _ID_Origen As Integer
	Protected _ID_GrupoSeries As Integer
	Protected _ID_ComoPago As Integer
	Protected _ID_Quien As Integer
	Protected _ID_Padre As Integer
	Protected _ID_Consolidado As Integer
	Protected _ID_AsientoPagado As Integer
	Protected _ID_AsientoFormalizacion As Integer
	Protected _ID_AsientoAlBanco As Integer
	Protected _ID_AsientoRechazo As Integer
	Protected _ID_AsientoDudosoCobro As Integer
	Protected _ID_AsientoIncobrable As Integer
	Protected _ID_AsientoAgrupacion As Integer
	Protected _ID_Remesa As Integer
	Protected _ID_Rechazado As Integer
	Protected _ID_CuentaBancaria As Integer
	Protected _ID_Mandato As Integer
	Protected _ID_Usuario As Integer
	Protected _ID_Puesto As Integer
	Protected _ID_Arqueo As Integer
	Protected _ID_CierreCaja As Integer
	Protected _ID_DocHotel As Integer
	Protected _GrupoFactura As Integer
	Protected _ID_Pedido As Integer
	Protected _ID_NominaAtrasos As Integer
	Protected _ID_Cajon As Integer
	Protected _Realizado As Integer
	Protected _ID_Delegacion As Integer
	Protected _ID_Existente As Integer

	''' <summary>
	''' Flags and values for the DateTime properties. An unassigned value field holds
	''' DateTime.MinValue, but no getter returns it while the flag is still False.
	''' </summary>
	Protected l_FechaAlta As Boolean
	Protected l_FechaModificacion As Boolean
	Protected l_Fecha As Boolean
	Protected l_FechaPagado As Boolean
	Protected l_FechaRechazo As Boolean
	Protected l_FechaFormalizacion As Boolean
	Protected l_FechaAlBanco As Boolean
	Protected l_FechaDudosoCobro As Boolean
	Protected l_FechaIncobrable As Boolean
	Protected l_FechaAgrupacion As Boolean
	Protected l_FechaEmision As Boolean
	Protected l_FechaConfirmacionPago As Boolean

	Protected _FechaAlta As DateTime
	Protected _FechaModificacion As DateTime
	Protected _Fecha As DateTime
	Protected _FechaPagado As DateTime
	Protected _FechaRechazo As DateTime
	Protected _FechaFormalizacion As DateTime
	Protected _FechaAlBanco As DateTime
	Protected _FechaDudosoCobro As DateTime
	Protected _FechaIncobrable As DateTime
	Protected _FechaAgrupacion As DateTime
	Protected _FechaEmision As DateTime
	Protected _FechaConfirmacionPago As DateTime

	Protected l_TipoQuien As Boolean
	Protected l_TipoOperacion As Boolean
	Protected l_TipoEfecto As Boolean

	''' <summary>
	''' Enum-typed values, with the enums taken from cEnums. Until they are assigned they hold the
	''' enum's zero value, which the getters keep hidden behind the loaded flags.
	''' </summary>
	Protected _TipoQuien As cEnums.eEfectos_TipoQuien
	Protected _TipoOperacion As cEnums.eEfectos_TipoOperacion
	Protected _TipoEfecto As cEnums.eEfectos_TipoEfecto


	Protected l_Importe As Boolean
	Protected l_PorcentajeDescuento As Boolean
	Protected l_ImporteDescuento As Boolean
	Protected l_PorcentajeComision As Boolean
	Protected l_ImporteComision As Boolean

	''' <summary>
	''' Decimal amounts and percentages. This class computes none of them from the others: setting
	''' Importe and PorcentajeDescuento leaves ImporteDescuento exactly as it was.
	''' </summary>
	Protected _Importe As Decimal
	Protected _PorcentajeDescuento As Decimal
	Protected _ImporteDescuento As Decimal
	Protected _PorcentajeComision As Decimal
	Protected _ImporteComision As Decimal

	Protected l_Referencia As Boolean
	Protected l_NumeroTarjeta As Boolean
	Protected l_Concepto As Boolean
	Protected l_Comentario As Boolean

	''' <summary>
	''' String values start as Nothing. Their setters turn a Nothing argument into an empty string,
	''' so once a string property has been assigned, its field is never Nothing again.
	''' </summary>
	Protected _Referencia As String
	Protected _NumeroTarjeta As String
	Protected _Concepto As String
	Protected _Comentario As String

	Protected l_Estado As Boolean
	Protected l_Opciones As Boolean

	Protected _Estado As cEnums.eEfectos_Estado
	Protected _Opciones As cEnums.eEfectos_Opciones


	''' <summary>
	''' Text forms of the state. EstadoCadena and EstadoRealCadena are stored independently of
	''' Estado and EstadoReal. Changing an enum value does not update its string here, and changing
	''' a string does not update its enum.
	''' </summary>
	Protected l_EstadoCadena As Boolean
	Protected _EstadoCadena As String
	Protected l_EstadoRealCadena As Boolean
	Protected _EstadoRealCadena As String

	Protected l_NombreApellidosQuien As Boolean
	Protected l_ID_FichaFiscalQuien As Boolean
	Protected l_UbicacionQuien As Boolean
	Protected l_NIFQuien As Boolean

	Protected _NombreApellidosQuien As String
	''' <summary>
	''' The only Integer among the Quien values. It has its own flag, like the strings around it.
	''' </summary>
	Protected _ID_FichaFiscalQuien As Integer
	Protected _UbicacionQuien As String
	Protected _NIFQuien As String

	''' <summary>
	''' A second set of dates, state, options and IDs, with their own flags and PropID numbers 63 to
	''' 76. Each one is stored apart from the field of the same name without the Real suffix, and no
	''' code in this class copies one into the other.
	''' </summary>
	Protected l_FechaReal As Boolean
	Protected l_FechaPagadoReal As Boolean
	Protected l_FechaAgrupacionReal As Boolean
	Protected l_FechaFormalizacionReal As Boolean
	Protected l_FechaAlBancoReal As Boolean
	Protected l_FechaRechazoReal As Boolean
	Protected l_FechaDudosoCobroReal As Boolean
	Protected l_FechaIncobrableReal As Boolean
	Protected l_EstadoReal As Boolean
	Protected l_OpcionesReal As Boolean
	Protected l_ID_ComoPagoReal As Boolean
	Protected l_ID_CuentaBancariaReal As Boolean
	Protected l_ID_AsientoPagadoReal As Boolean
	Protected l_ID_RemesaReal As Boolean

	Protected _FechaReal As DateTime
	Protected _FechaPagadoReal As DateTime
	Protected _FechaAgrupacionReal As DateTime
	Protected _FechaFormalizacionReal As DateTime
	Protected _FechaAlBancoReal As DateTime
	Protected _FechaRechazoReal As DateTime
	Protected _FechaDudosoCobroReal As DateTime
	Protected _FechaIncobrableReal As DateTime
	Protected _EstadoReal As cEnums.eEfectos_Estado
	Protected _OpcionesReal As cEnums.eEfectos_Opciones
	Protected _ID_ComoPagoReal As Integer
	Protected _ID_CuentaBancariaReal As Integer
	Protected _ID_AsientoPagadoReal As Integer
	Protected _ID_RemesaReal As Integer

	''' <summary>
	''' Related row objects. They have no loaded flags, so their getters return whatever reference
	''' is held (Nothing on a new row) instead of throwing.
	''' </summary>
	Protected _VencimientosLocal As VencimientosRow
	Protected _MetodosPago As MetodosPago_NET_Row
	Protected _Efectos_Padre As Efectos_NET_Row
	Protected _DocCli_Origen As DocCli_NET_Row

#End Region

#Region "Propiedades"
	''' <remarks/>
	<cRowBase.PropID(1)>
	Public Property evnevioID() As Integer
		Get
			' Reading before any assignment throws instead of returning 0. Example: on a new row,
			' reading evnevioID fails with the exception NoInicializado builds for "evnevioID".
			' After evnevioID = 0, the same read returns 0.
			If l_verialID Then
				Return (_verialID)
			Else
				Throw NoInicializado("evnevioID")
			End If
		End Get
		Set
			' The loaded flag is raised before the comparison, and it is raised even when the
			' value does not change. Assigning the default therefore marks the field loaded
			' without any notification. Example: on a new row, evnevioID = 0 sets l_verialID to
			' True, yet no "evnevioID" change is reported, because _verialID already holds 0.
			l_verialID = True
			If Not _verialID = value Then
				_verialID = value
				' The notification is raised after the field is updated, so a handler reading
				' evnevioID sees the new value.
				OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(2)>
	 Public Property FechaAlta As DateTime
	 Get
		If l_FechaAlta Then
			 Return _FechaAlta
		 Else
			Throw NoInicializado("FechaAlta")
		End If
	 End Get
     Set
        l_FechaAlta = True
        ' DateTime equality compares ticks only. Assigning the same instant with a different
        ' DateTimeKind therefore counts as no change: the field keeps the old Kind and no
        ' notification is raised.
        If Not _FechaAlta = value Then
           _FechaAlta = value
           OnPropertyChanged("FechaAlta")
         End If
     End Set
	 End Property

	''' <remarks/>
	<cRowBase.PropID(3)>
	 Public Property FechaModificacion As DateTime
	 Get
		If l_FechaModificacion Then
			 Return _FechaModificacion
		 Else
			Throw NoInicializado("FechaModificacion")
		End If
	 End Get
     Set
        l_FechaModificacion = True
        If Not _FechaModificacion = value Then
           _FechaModificacion = value
           OnPropertyChanged("FechaModificacion")
         End If
     End Set
	 End Property


	''' <remarks/>
	<cRowBase.PropID(4)>
	Public Property ID_Origen() As Integer
		Get
			If l_ID_Origen Then
				Return (_ID_Origen)
			Else
				Throw NoInicializado("ID_Origen")
			End If
		End Get
		Set
			' ID_Origen is separate from the DocCli_Origen object. Assigning this number does not
			' load or replace the related row, and no code in this class keeps the two in step.
			l_ID_Origen = True
			If Not _ID_Origen = value Then
				_ID_Origen = value
				OnPropertyChanged("ID_Origen")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(5)>
	Public Property TipoQuien As cEnums.eEfectos_TipoQuien
		Get
			If l_TipoQuien Then
				Return (_TipoQuien)
			Else
				Throw NoInicializado("TipoQuien")
			End If
		End Get
		Set(value As cEnums.eEfectos_TipoQuien)
			l_TipoQuien = True
			If Not _TipoQuien = value Then
				_TipoQuien = value
				OnPropertyChanged("TipoQuien")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(6)>
	Public Property TipoOperacion As cEnums.eEfectos_TipoOperacion
		Get
			If l_TipoOperacion Then
				Return (_TipoOperacion)
			Else
				Throw NoInicializado("TipoOperacion")
			End If
		End Get
		Set
			l_TipoOperacion = True
			If Not _TipoOperacion = value Then
				_TipoOperacion = value
				OnPropertyChanged("TipoOperacion")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(7)>
	Public Property TipoEfecto As cEnums.eEfectos_TipoEfecto
		Get
			If l_TipoEfecto Then
				Return (_TipoEfecto)
			Else
				Throw NoInicializado("TipoEfecto")
			End If
		End Get
		Set
			l_TipoEfecto = True
			If Not _TipoEfecto = value Then
				_TipoEfecto = value
				OnPropertyChanged("TipoEfecto")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(8)>
	Public Property ID_GrupoSeries() As Integer
		Get
			If l_ID_GrupoSeries Then
				Return (_ID_GrupoSeries)
			Else
				Throw NoInicializado("ID_GrupoSeries")
			End If
		End Get
		Set
			l_ID_GrupoSeries = True
			If Not _ID_GrupoSeries = value Then
				_ID_GrupoSeries = value
				OnPropertyChanged("ID_GrupoSeries")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(9)>
	Public Property ID_ComoPago() As Integer
		Get
			If l_ID_ComoPago Then
				Return (_ID_ComoPago)
			Else
				Throw NoInicializado("ID_ComoPago")
			End If
		End Get
		Set
			l_ID_ComoPago = True
			If Not _ID_ComoPago = value Then
				_ID_ComoPago = value
				OnPropertyChanged("ID_ComoPago")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(10)>
	Public Property ID_Quien() As Integer
		Get
			If l_ID_Quien Then
				Return (_ID_Quien)
			Else
				Throw NoInicializado("ID_Quien")
			End If
		End Get
		Set
			l_ID_Quien = True
			If Not _ID_Quien = value Then
				_ID_Quien = value
				OnPropertyChanged("ID_Quien")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(11)>
	Public Property ID_Padre() As Integer
		Get
			If l_ID_Padre Then
				Return (_ID_Padre)
			Else
				Throw NoInicializado("ID_Padre")
			End If
		End Get
		Set
			' Holds a number only. The Efectos_Padre object is set separately, so changing
			' ID_Padre leaves that reference as it was.
			l_ID_Padre = True
			If Not _ID_Padre = value Then
				_ID_Padre = value
				OnPropertyChanged("ID_Padre")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(12)>
	Public Property ID_Consolidado() As Integer
		Get
			If l_ID_Consolidado Then
				Return (_ID_Consolidado)
			Else
				Throw NoInicializado("ID_Consolidado")
			End If
		End Get
		Set
			l_ID_Consolidado = True
			If Not _ID_Consolidado = value Then
				_ID_Consolidado = value
				OnPropertyChanged("ID_Consolidado")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(13)>
	 Public Property Fecha As DateTime
	 Get
		If l_Fecha Then
			 Return _Fecha
		 Else
			Throw NoInicializado("Fecha")
		End If
	 End Get
     Set
		l_Fecha = True
		If Not _Fecha = value Then
		_Fecha = value
		OnPropertyChanged("Fecha")
		End If
     End Set
	 End Property

	''' <remarks/>
	<cRowBase.PropID(14)>
	Public Property FechaPagado As DateTime
		Get
			If l_FechaPagado Then
				Return _FechaPagado
			Else
				Throw NoInicializado("FechaPagado")
			End If
		End Get
		Set
			l_FechaPagado = True
			If Not _FechaPagado = value Then
				_FechaPagado = value
				OnPropertyChanged("FechaPagado")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(15)>
    Public Property ID_AsientoPagado() As Integer
        Get
            If l_ID_AsientoPagado Then
                Return (_ID_AsientoPagado)
            Else
                Throw NoInicializado("ID_AsientoPagado")
            End If
        End Get
        Set
            l_ID_AsientoPagado = True
            If Not _ID_AsientoPagado = value Then
                _ID_AsientoPagado = value
                OnPropertyChanged("ID_AsientoPagado")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(16)>
	Public Property FechaRechazo As DateTime
		Get
			If l_FechaRechazo Then
				Return _FechaRechazo
			Else
				Throw NoInicializado("FechaRechazo")
			End If
		End Get
		Set
			l_FechaRechazo = True
			If Not _FechaRechazo = value Then
				_FechaRechazo = value
				OnPropertyChanged("FechaRechazo")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(17)>
	Public Property Importe() As Decimal
		Get
			If l_Importe Then
				Return (_Importe)
			Else
				Throw NoInicializado("Importe")
			End If
		End Get
		Set
			l_Importe = True
			' Decimal comparison ignores trailing zeros. Example: with Importe holding 10.5,
			' assigning 10.50 compares equal. The field keeps 10.5 with one decimal place, and no
			' "Importe" notification is raised.
			If Not _Importe = value Then
				_Importe = value
				OnPropertyChanged("Importe")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(18)>
    Public Property FechaFormalizacion As DateTime
        Get
            If l_FechaFormalizacion Then
                Return _FechaFormalizacion
            Else
                Throw NoInicializado("FechaFormalizacion")
            End If
        End Get
        Set
            l_FechaFormalizacion = True
            If Not _FechaFormalizacion = value Then
                _FechaFormalizacion = value
                OnPropertyChanged("FechaFormalizacion")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(19)>
    Public Property ID_AsientoFormalizacion() As Integer
        Get
            If l_ID_AsientoFormalizacion Then
                Return (_ID_AsientoFormalizacion)
            Else
                Throw NoInicializado("ID_AsientoFormalizacion")
            End If
        End Get
        Set
            l_ID_AsientoFormalizacion = True
            If Not _ID_AsientoFormalizacion = value Then
                _ID_AsientoFormalizacion = value
                OnPropertyChanged("ID_AsientoFormalizacion")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(20)>
    Public Property FechaAlBanco As DateTime
        Get
            If l_FechaAlBanco Then
                Return _FechaAlBanco
            Else
                Throw NoInicializado("FechaAlBanco")
            End If
        End Get
        Set
            l_FechaAlBanco = True
            If Not _FechaAlBanco = value Then
                _FechaAlBanco = value
                OnPropertyChanged("FechaAlBanco")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(21)>
    Public Property PorcentajeDescuento() As Decimal
        Get
            If l_PorcentajeDescuento Then
                Return (_PorcentajeDescuento)
            Else
                Throw NoInicializado("PorcentajeDescuento")
            End If
        End Get
        Set
            l_PorcentajeDescuento = True
            If Not _PorcentajeDescuento = value Then
                _PorcentajeDescuento = value
                OnPropertyChanged("PorcentajeDescuento")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(22)>
    Public Property ID_AsientoAlBanco() As Integer
        Get
            If l_ID_AsientoAlBanco Then
                Return (_ID_AsientoAlBanco)
            Else
                Throw NoInicializado("ID_AsientoAlBanco")
            End If
        End Get
        Set
            l_ID_AsientoAlBanco = True
            If Not _ID_AsientoAlBanco = value Then
                _ID_AsientoAlBanco = value
                OnPropertyChanged("ID_AsientoAlBanco")
			End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(23)>
    Public Property ID_AsientoRechazo() As Integer
        Get
            If l_ID_AsientoRechazo Then
                Return (_ID_AsientoRechazo)
            Else
                Throw NoInicializado("ID_AsientoRechazo")
            End If
        End Get
        Set
            l_ID_AsientoRechazo = True
            If Not _ID_AsientoRechazo = value Then
                _ID_AsientoRechazo = value
                OnPropertyChanged("ID_AsientoRechazo")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(24)>
    Public Property ImporteDescuento() As Decimal
        Get
            If l_ImporteDescuento Then
                Return (_ImporteDescuento)
            Else
                Throw NoInicializado("ImporteDescuento")
            End If
        End Get
        Set
            l_ImporteDescuento = True
            If Not _ImporteDescuento = value Then
                _ImporteDescuento = value
                OnPropertyChanged("ImporteDescuento")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(25)>
    Public Property FechaDudosoCobro As DateTime
        Get
            If l_FechaDudosoCobro Then
                Return _FechaDudosoCobro
            Else
                Throw NoInicializado("FechaDudosoCobro")
            End If
        End Get
        Set
            l_FechaDudosoCobro = True
            If Not _FechaDudosoCobro = value Then
                _FechaDudosoCobro = value
                OnPropertyChanged("FechaDudosoCobro")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(26)>
    Public Property ID_AsientoDudosoCobro() As Integer
        Get
            If l_ID_AsientoDudosoCobro Then
                Return (_ID_AsientoDudosoCobro)
            Else
                Throw NoInicializado("ID_AsientoDudosoCobro")
            End If
        End Get
        Set
            l_ID_AsientoDudosoCobro = True
            If Not _ID_AsientoDudosoCobro = value Then
                _ID_AsientoDudosoCobro = value
                OnPropertyChanged("ID_AsientoDudosoCobro")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(27)>
    Public Property FechaIncobrable As DateTime
        Get
            If l_FechaIncobrable Then
                Return _FechaIncobrable
            Else
                Throw NoInicializado("FechaIncobrable")
            End If
        End Get
        Set
            l_FechaIncobrable = True
            If Not _FechaIncobrable = value Then
                _FechaIncobrable = value
                OnPropertyChanged("FechaIncobrable")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(28)>
    Public Property ID_AsientoIncobrable() As Integer
        Get
            If l_ID_AsientoIncobrable Then
                Return (_ID_AsientoIncobrable)
            Else
                Throw NoInicializado("ID_AsientoIncobrable")
            End If
        End Get
        Set
            l_ID_AsientoIncobrable = True
            If Not _ID_AsientoIncobrable = value Then
                _ID_AsientoIncobrable = value
                OnPropertyChanged("ID_AsientoIncobrable")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(29)>
    Public Property FechaAgrupacion As DateTime
        Get
            If l_FechaAgrupacion Then
                Return _FechaAgrupacion
            Else
                Throw NoInicializado("FechaAgrupacion")
            End If
        End Get
        Set
            l_FechaAgrupacion = True
            If Not _FechaAgrupacion = value Then
                _FechaAgrupacion = value
                OnPropertyChanged("FechaAgrupacion")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(55)>
	Public Property FechaEmision As DateTime
		Get
			' FechaEmision carries PropID 55 even though it is declared between IDs 29 and 30.
			' SetValue and the Props enum go by the number, not by the position in the class.
			If l_FechaEmision Then
				Return _FechaEmision
			Else
				Throw NoInicializado("FechaEmision")
			End If
		End Get
		Set
			l_FechaEmision = True
			If Not _FechaEmision = value Then
				_FechaEmision = value
				OnPropertyChanged("FechaEmision")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(56)>
	Public Property FechaConfirmacionPago As DateTime
		Get
			If l_FechaConfirmacionPago Then
				Return _FechaConfirmacionPago
			Else
				Throw NoInicializado("FechaConfirmacionPago")
			End If
		End Get
		Set
			l_FechaConfirmacionPago = True
			If Not _FechaConfirmacionPago = value Then
				_FechaConfirmacionPago = value
				OnPropertyChanged("FechaConfirmacionPago")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(30)>
    Public Property ID_AsientoAgrupacion() As Integer
        Get
            If l_ID_AsientoAgrupacion Then
                Return (_ID_AsientoAgrupacion)
            Else
                Throw NoInicializado("ID_AsientoAgrupacion")
            End If
        End Get
        Set
            l_ID_AsientoAgrupacion = True
            If Not _ID_AsientoAgrupacion = value Then
                _ID_AsientoAgrupacion = value
                OnPropertyChanged("ID_AsientoAgrupacion")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(31)>
    Public Property ID_Remesa() As Integer
        Get
            If l_ID_Remesa Then
                Return (_ID_Remesa)
            Else
                Throw NoInicializado("ID_Remesa")
            End If
        End Get
        Set
            l_ID_Remesa = True
            If Not _ID_Remesa = value Then
                _ID_Remesa = value
                OnPropertyChanged("ID_Remesa")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(32)>
	Public Property Referencia() As String
		Get
			If l_Referencia Then
				Return (_Referencia)
			Else
				Throw NoInicializado("Referencia")
			End If
		End Get
		Set
			l_Referencia = True
			' A Nothing argument becomes an empty string before any comparison. Clearing the value
			' therefore stores "", and once the flag is set the getter never returns Nothing.
			If value Is Nothing Then value = ""
			' The first assignment finds the field still Nothing and always notifies, even for an
			' empty string. Example: on a new row, Referencia = Nothing stores "" and raises
			' "Referencia". A second Referencia = "" finds the values equal and raises nothing.
			If Not _Referencia Is Nothing Then
				' String.Equals with one string argument is an ordinal, case-sensitive comparison.
				' So "ab" replacing "AB" counts as a change and is stored and notified.
				If Not _Referencia.Equals(value) Then
					_Referencia = value
					OnPropertyChanged("Referencia")
				End If
			Else
				_Referencia = value
				OnPropertyChanged("Referencia")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(33)>
	Public Property ID_Rechazado() As Integer
		Get
			If l_ID_Rechazado Then
				Return (_ID_Rechazado)
			Else
				Throw NoInicializado("ID_Rechazado")
			End If
		End Get
		Set
			l_ID_Rechazado = True
			If Not _ID_Rechazado = value Then
				_ID_Rechazado = value
				OnPropertyChanged("ID_Rechazado")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(34)>
	Public Property Estado As cEnums.eEfectos_Estado
		Get
			If l_Estado Then
				Return (_Estado)
			Else
				Throw NoInicializado("Estado")
			End If
		End Get
		Set
			l_Estado = True
			' Only the enum field is written. Example: on a row where both Estado and EstadoCadena
			' are loaded, changing Estado leaves the old EstadoCadena text in place.
			If Not _Estado = value Then
				_Estado = value
				OnPropertyChanged("Estado")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(35)>
    Public Property ID_CuentaBancaria() As Integer
        Get
            If l_ID_CuentaBancaria Then
                Return (_ID_CuentaBancaria)
            Else
                Throw NoInicializado("ID_CuentaBancaria")
            End If
        End Get
        Set
            l_ID_CuentaBancaria = True
            If Not _ID_CuentaBancaria = value Then
                _ID_CuentaBancaria = value
                OnPropertyChanged("ID_CuentaBancaria")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(36)>
    Public Property ID_Mandato() As Integer
        Get
            If l_ID_Mandato Then
                Return (_ID_Mandato)
            Else
                Throw NoInicializado("ID_Mandato")
            End If
        End Get
        Set
            l_ID_Mandato = True
            If Not _ID_Mandato = value Then
                _ID_Mandato = value
                OnPropertyChanged("ID_Mandato")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(37)>
    Public Property ID_Usuario() As Integer
        Get
            If l_ID_Usuario Then
                Return (_ID_Usuario)
            Else
                Throw NoInicializado("ID_Usuario")
            End If
        End Get
        Set
            l_ID_Usuario = True
            If Not _ID_Usuario = value Then
                _ID_Usuario = value
                OnPropertyChanged("ID_Usuario")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(38)>
    Public Property ID_Puesto() As Integer
        Get
            If l_ID_Puesto Then
                Return (_ID_Puesto)
            Else
                Throw NoInicializado("ID_Puesto")
            End If
        End Get
        Set
            l_ID_Puesto = True
            If Not _ID_Puesto = value Then
                _ID_Puesto = value
                OnPropertyChanged("ID_Puesto")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(39)>
    Public Property ID_Arqueo() As Integer
        Get
            If l_ID_Arqueo Then
                Return (_ID_Arqueo)
            Else
                Throw NoInicializado("ID_Arqueo")
            End If
        End Get
        Set
            l_ID_Arqueo = True
            If Not _ID_Arqueo = value Then
                _ID_Arqueo = value
                OnPropertyChanged("ID_Arqueo")
			End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(40)>
    Public Property ID_CierreCaja() As Integer
        Get
            If l_ID_CierreCaja Then
                Return (_ID_CierreCaja)
            Else
                Throw NoInicializado("ID_CierreCaja")
            End If
        End Get
        Set
            l_ID_CierreCaja = True
            If Not _ID_CierreCaja = value Then
                _ID_CierreCaja = value
                OnPropertyChanged("ID_CierreCaja")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(41)>
	Public Property Opciones As cEnums.eEfectos_Opciones
		Get
			If l_Opciones Then
				Return (_Opciones)
			Else
				Throw NoInicializado("Opciones")
			End If
		End Get
		Set
			' The options value is compared by its underlying number. Assigning the same number
			' again is not a change; any different number is stored and notified.
			l_Opciones = True
			If Not _Opciones = value Then
				_Opciones = value
				OnPropertyChanged("Opciones")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(42)>
	Public Property NumeroTarjeta() As String
		Get
			If l_NumeroTarjeta Then
				Return (_NumeroTarjeta)
			Else
				Throw NoInicializado("NumeroTarjeta")
			End If
		End Get
		Set
			l_NumeroTarjeta = True
			' The string is stored exactly as given, with no trimming or formatting. A value that
			' differs only by surrounding spaces therefore counts as a change.
			If value Is Nothing Then value = ""
			If Not _NumeroTarjeta Is Nothing Then
				If Not _NumeroTarjeta.Equals(value) Then
					_NumeroTarjeta = value
					OnPropertyChanged("NumeroTarjeta")
				End If
			Else
				_NumeroTarjeta = value
				OnPropertyChanged("NumeroTarjeta")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(43)>
    Public Property PorcentajeComision() As Decimal
        Get
            If l_PorcentajeComision Then
                Return (_PorcentajeComision)
            Else
                Throw NoInicializado("PorcentajeComision")
            End If
        End Get
        Set
            ' PorcentajeComision and ImporteComision are stored separately, and neither setter
            ' touches the other. Changing the percentage leaves the stored commission amount as it
            ' was.
            l_PorcentajeComision = True
            If Not _PorcentajeComision = value Then
                _PorcentajeComision = value
                OnPropertyChanged("PorcentajeComision")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(44)>
    Public Property ImporteComision() As Decimal
        Get
            If l_ImporteComision Then
                Return (_ImporteComision)
            Else
                Throw NoInicializado("ImporteComision")
            End If
        End Get
        Set
            l_ImporteComision = True
            If Not _ImporteComision = value Then
                _ImporteComision = value
                OnPropertyChanged("ImporteComision")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(45)>
    Public Property ID_DocHotel() As Integer
        Get
            If l_ID_DocHotel Then
                Return (_ID_DocHotel)
            Else
                Throw NoInicializado("ID_DocHotel")
            End If
        End Get
        Set
            l_ID_DocHotel = True
            If Not _ID_DocHotel = value Then
                _ID_DocHotel = value
                OnPropertyChanged("ID_DocHotel")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(46)>
    Public Property GrupoFactura() As Integer
        Get
            If l_GrupoFactura Then
                Return (_GrupoFactura)
            Else
                Throw NoInicializado("GrupoFactura")
            End If
        End Get
        Set
            l_GrupoFactura = True
            If Not _GrupoFactura = value Then
                _GrupoFactura = value
                OnPropertyChanged("GrupoFactura")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(47)>
    Public Property ID_Pedido() As Integer
        Get
            If l_ID_Pedido Then
                Return (_ID_Pedido)
            Else
                Throw NoInicializado("ID_Pedido")
            End If
        End Get
        Set
            l_ID_Pedido = True
            If Not _ID_Pedido = value Then
                _ID_Pedido = value
                OnPropertyChanged("ID_Pedido")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(48)>
    Public Property ID_NominaAtrasos() As Integer
        Get
            If l_ID_NominaAtrasos Then
                Return (_ID_NominaAtrasos)
            Else
                Throw NoInicializado("ID_NominaAtrasos")
            End If
        End Get
        Set
            l_ID_NominaAtrasos = True
            If Not _ID_NominaAtrasos = value Then
                _ID_NominaAtrasos = value
                OnPropertyChanged("ID_NominaAtrasos")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(49)>
    Public Property ID_Cajon() As Integer
        Get
            If l_ID_Cajon Then
                Return (_ID_Cajon)
            Else
                Throw NoInicializado("ID_Cajon")
            End If
        End Get
        Set
            l_ID_Cajon = True
            If Not _ID_Cajon = value Then
                _ID_Cajon = value
                OnPropertyChanged("ID_Cajon")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(50)>
	Public Property Concepto() As String
		Get
			If l_Concepto Then
				Return (_Concepto)
			Else
				Throw NoInicializado("Concepto")
			End If
		End Get
		Set
			l_Concepto = True
			If value Is Nothing Then value = ""
			If Not _Concepto Is Nothing Then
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


	''' <remarks/>
	<cRowBase.PropID(51)>
    Public Property Realizado() As Integer
        Get
            If l_Realizado Then
                Return (_Realizado)
            Else
                Throw NoInicializado("Realizado")
            End If
        End Get
        Set
            ' Realizado is an Integer, not a Boolean, and the setter checks no range, so any
            ' number is stored as given.
            l_Realizado = True
            If Not _Realizado = value Then
                _Realizado = value
                OnPropertyChanged("Realizado")
            End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(52)>
    Public Property ID_Delegacion() As Integer
        Get
            If l_ID_Delegacion Then
                Return (_ID_Delegacion)
            Else
                Throw NoInicializado("ID_Delegacion")
            End If
        End Get
        Set
            l_ID_Delegacion = True
            If Not _ID_Delegacion = value Then
                _ID_Delegacion = value
                OnPropertyChanged("ID_Delegacion")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(53)>
	Public Property Comentario() As String
		Get
			If l_Comentario Then
				Return (_Comentario)
			Else
				Throw NoInicializado("Comentario")
			End If
		End Get
		Set
			l_Comentario = True
			If value Is Nothing Then value = ""
			If Not _Comentario Is Nothing Then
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
	''' <remarks/>
	<cRowBase.PropID(57)>
	Public Property EstadoCadena() As String
		Get
			If l_EstadoCadena Then
				Return (_EstadoCadena)
			Else
				Throw NoInicializado("EstadoCadena")
			End If
		End Get
		Set
			l_EstadoCadena = True
			If value Is Nothing Then value = ""
			If Not _EstadoCadena Is Nothing Then
				If Not _EstadoCadena.Equals(value) Then
					_EstadoCadena = value
					OnPropertyChanged("EstadoCadena")
				End If
			Else
				_EstadoCadena = value
				OnPropertyChanged("EstadoCadena")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(58)>
	Public Property EstadoRealCadena() As String
		Get
			If l_EstadoRealCadena Then
				Return (_EstadoRealCadena)
			Else
				Throw NoInicializado("EstadoRealCadena")
			End If
		End Get
		Set
			l_EstadoRealCadena = True
			If value Is Nothing Then value = ""
			If Not _EstadoRealCadena Is Nothing Then
				If Not _EstadoRealCadena.Equals(value) Then
					_EstadoRealCadena = value
					OnPropertyChanged("EstadoRealCadena")
				End If
			Else
				_EstadoRealCadena = value
				OnPropertyChanged("EstadoRealCadena")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(59)>
	Public Property NombreApellidosQuien() As String
		Get
			' The Quien text fields are plain stored values. Changing ID_Quien or TipoQuien does
			' not clear or reload them, so they keep their previous text until assigned again.
			If l_NombreApellidosQuien Then
				Return (_NombreApellidosQuien)
			Else
				Throw NoInicializado("NombreApellidosQuien")
			End If
		End Get
		Set
			l_NombreApellidosQuien = True
			If value Is Nothing Then value = ""
			If Not _NombreApellidosQuien Is Nothing Then
				If Not _NombreApellidosQuien.Equals(value) Then
					_NombreApellidosQuien = value
					OnPropertyChanged("NombreApellidosQuien")
				End If
			Else
				_NombreApellidosQuien = value
				OnPropertyChanged("NombreApellidosQuien")
			End If
		End Set
	End Property

	<cRowBase.PropID(60)>
    Public Property ID_FichaFiscalQuien() As Integer
        Get
            ' PropID 60 binds this property to case 60 of SetValue and to
            ' Props.ID_FichaFiscalQuien.
            If l_ID_FichaFiscalQuien Then
                Return (_ID_FichaFiscalQuien)
            Else
                Throw NoInicializado("ID_FichaFiscalQuien")
            End If
        End Get
        Set
            l_ID_FichaFiscalQuien = True
            If Not _ID_FichaFiscalQuien = value Then
                _ID_FichaFiscalQuien = value
                OnPropertyChanged("ID_FichaFiscalQuien")
			End If
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(61)>
	Public Property UbicacionQuien() As String
		Get
			If l_UbicacionQuien Then
				Return (_UbicacionQuien)
			Else
				Throw NoInicializado("UbicacionQuien")
			End If
		End Get
		Set
			l_UbicacionQuien = True
			If value Is Nothing Then value = ""
			If Not _UbicacionQuien Is Nothing Then
				If Not _UbicacionQuien.Equals(value) Then
					_UbicacionQuien = value
					OnPropertyChanged("UbicacionQuien")
				End If
			Else
				_UbicacionQuien = value
				OnPropertyChanged("UbicacionQuien")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(62)>
	Public Property NIFQuien() As String
		Get
			If l_NIFQuien Then
				Return (_NIFQuien)
			Else
				Throw NoInicializado("NIFQuien")
			End If
		End Get
		Set
			l_NIFQuien = True
			If value Is Nothing Then value = ""
			If Not _NIFQuien Is Nothing Then
				If Not _NIFQuien.Equals(value) Then
					_NIFQuien = value
					OnPropertyChanged("NIFQuien")
				End If
			Else
				_NIFQuien = value
				OnPropertyChanged("NIFQuien")
			End If
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(63)>
    Public Property FechaReal As DateTime
        Get
            If l_FechaReal Then
                Return _FechaReal
            Else
                Throw NoInicializado("FechaReal")
            End If
        End Get
        Set
            l_FechaReal = True
            If Not _FechaReal = value Then
                _FechaReal = value
                OnPropertyChanged("FechaReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(64)>
    Public Property FechaPagadoReal As DateTime
        Get
            If l_FechaPagadoReal Then
                Return _FechaPagadoReal
            Else
                Throw NoInicializado("FechaPagadoReal")
            End If
        End Get
        Set
            l_FechaPagadoReal = True
            If Not _FechaPagadoReal = value Then
                _FechaPagadoReal = value
                OnPropertyChanged("FechaPagadoReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(65)>
    Public Property FechaAgrupacionReal As DateTime
        Get
            If l_FechaAgrupacionReal Then
                Return _FechaAgrupacionReal
            Else
                Throw NoInicializado("FechaAgrupacionReal")
            End If
        End Get
        Set
            l_FechaAgrupacionReal = True
            If Not _FechaAgrupacionReal = value Then
                _FechaAgrupacionReal = value
                OnPropertyChanged("FechaAgrupacionReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(66)>
    Public Property FechaFormalizacionReal As DateTime
        Get
            If l_FechaFormalizacionReal Then
                Return _FechaFormalizacionReal
            Else
                Throw NoInicializado("FechaFormalizacionReal")
            End If
        End Get
        Set
            l_FechaFormalizacionReal = True
            If Not _FechaFormalizacionReal = value Then
                _FechaFormalizacionReal = value
                OnPropertyChanged("FechaFormalizacionReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(67)>
    Public Property FechaAlBancoReal As DateTime
        Get
            If l_FechaAlBancoReal Then
                Return _FechaAlBancoReal
            Else
                Throw NoInicializado("FechaAlBancoReal")
            End If
        End Get
        Set
            l_FechaAlBancoReal = True
            If Not _FechaAlBancoReal = value Then
                _FechaAlBancoReal = value
                OnPropertyChanged("FechaAlBancoReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(68)>
    Public Property FechaRechazoReal As DateTime
        Get
            If l_FechaRechazoReal Then
                Return _FechaRechazoReal
            Else
                Throw NoInicializado("FechaRechazoReal")
            End If
        End Get
        Set
            l_FechaRechazoReal = True
            If Not _FechaRechazoReal = value Then
                _FechaRechazoReal = value
                OnPropertyChanged("FechaRechazoReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(69)>
    Public Property FechaDudosoCobroReal As DateTime
        Get
            If l_FechaDudosoCobroReal Then
                Return _FechaDudosoCobroReal
            Else
                Throw NoInicializado("FechaDudosoCobroReal")
            End If
        End Get
        Set
            l_FechaDudosoCobroReal = True
            If Not _FechaDudosoCobroReal = value Then
                _FechaDudosoCobroReal = value
                OnPropertyChanged("FechaDudosoCobroReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(70)>
    Public Property FechaIncobrableReal As DateTime
        Get
            If l_FechaIncobrableReal Then
                Return _FechaIncobrableReal
            Else
                Throw NoInicializado("FechaIncobrableReal")
            End If
        End Get
        Set
            l_FechaIncobrableReal = True
            If Not _FechaIncobrableReal = value Then
                _FechaIncobrableReal = value
                OnPropertyChanged("FechaIncobrableReal")
            End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(71)>
	Public Property EstadoReal As cEnums.eEfectos_Estado
		Get
			If l_EstadoReal Then
				Return (_EstadoReal)
			Else
				Throw NoInicializado("EstadoReal")
			End If
		End Get
		Set
			l_EstadoReal = True
			If Not _EstadoReal = value Then
				_EstadoReal = value
				OnPropertyChanged("EstadoReal")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(72)>
	Public Property OpcionesReal As cEnums.eEfectos_Opciones
		Get
			If l_OpcionesReal Then
				Return (_OpcionesReal)
			Else
				Throw NoInicializado("OpcionesReal")
			End If
		End Get
		Set
			l_OpcionesReal = True
			If Not _OpcionesReal = value Then
				_OpcionesReal = value
				OnPropertyChanged("OpcionesReal")
			End If
		End Set
	End Property
	''' <remarks/>
	<cRowBase.PropID(73)>
    Public Property ID_ComoPagoReal() As Integer
        Get
            If l_ID_ComoPagoReal Then
                Return (_ID_ComoPagoReal)
            Else
                Throw NoInicializado("ID_ComoPagoReal")
            End If
        End Get
        Set
            ' Independent of ID_ComoPago and of the MetodosPago row. Each of the three is assigned
            ' on its own.
            l_ID_ComoPagoReal = True
            If Not _ID_ComoPagoReal = value Then
                _ID_ComoPagoReal = value
                OnPropertyChanged("ID_ComoPagoReal")
			End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(74)>
    Public Property ID_CuentaBancariaReal() As Integer
        Get
            If l_ID_CuentaBancariaReal Then
                Return (_ID_CuentaBancariaReal)
            Else
                Throw NoInicializado("ID_CuentaBancariaReal")
            End If
        End Get
        Set
            l_ID_CuentaBancariaReal = True
            If Not _ID_CuentaBancariaReal = value Then
                _ID_CuentaBancariaReal = value
                OnPropertyChanged("ID_CuentaBancariaReal")
			End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(75)>
    Public Property ID_AsientoPagadoReal() As Integer
        Get
            If l_ID_AsientoPagadoReal Then
                Return (_ID_AsientoPagadoReal)
            Else
                Throw NoInicializado("ID_AsientoPagadoReal")
            End If
        End Get
        Set
            l_ID_AsientoPagadoReal = True
            If Not _ID_AsientoPagadoReal = value Then
                _ID_AsientoPagadoReal = value
                OnPropertyChanged("ID_AsientoPagadoReal")
			End If
        End Set
    End Property
	''' <remarks/>
	<cRowBase.PropID(76)>
    Public Property ID_RemesaReal() As Integer
        Get
            If l_ID_RemesaReal Then
                Return (_ID_RemesaReal)
            Else
                Throw NoInicializado("ID_RemesaReal")
            End If
        End Get
        Set
            l_ID_RemesaReal = True
            If Not _ID_RemesaReal = value Then
                _ID_RemesaReal = value
                OnPropertyChanged("ID_RemesaReal")
			End If
        End Set
    End Property

	''' <remarks/>
	Public Property VencimientosLocal() As VencimientosRow
		Get
			' There is no loaded check here, so a missing row shows as Nothing. Callers test for
			' Nothing; there is no NoInicializado exception to catch.
			Return _VencimientosLocal
		End Get
		Set
			' ChangeHandlers receives both the outgoing and the incoming reference before the
			' field is overwritten, so the old object can still be reached. The notification below
			' is raised on every assignment, with no equality test. Example: assigning the same
			' VencimientosRow twice raises "VencimientosLocal" twice.
			ChangeHandlers(_VencimientosLocal, Value)
			_VencimientosLocal = Value
			OnPropertyChanged("VencimientosLocal")
		End Set
	End Property

	''' <remarks/>
	Public Property MetodosPago() As MetodosPago_NET_Row
		Get
			' This property and VencimientosLocal carry no PropID, so no number passed to SetValue
			' reaches them. They are filled only by direct assignment.
			Return _MetodosPago
		End Get
		Set
			ChangeHandlers(_MetodosPago, Value)
			_MetodosPago = Value
			OnPropertyChanged("MetodosPago")
		End Set
	End Property

	''' <remarks/>
	<cRowBase.PropID(85)>
    Public Property Efectos_Padre() As Efectos_NET_Row
        Get
            Return _Efectos_Padre
        End Get
        Set
            ' Efectos_Padre has PropID 85, but SetValue has no case 85. A call with that number
            ' reports lSet = False and leaves the reference untouched. Setting this property also
            ' leaves the ID_Padre number unchanged.
            ChangeHandlers(_Efectos_Padre, Value)
            _Efectos_Padre = Value
            OnPropertyChanged("Efectos_Padre")
        End Set
    End Property

	''' <remarks/>
	<cRowBase.PropID(77)>
    Public Property DocCli_Origen() As DocCli_NET_Row
        Get
            Return _DocCli_Origen
        End Get
        Set
            ' PropID 77 likewise has no case in SetValue, so this reference can be changed only
            ' through the property itself.
            ChangeHandlers(_DocCli_Origen, Value)
            _DocCli_Origen = Value
			OnPropertyChanged("DocCli_Origen")
        End Set
    End Property


	''' <remarks/>
	<cRowBase.PropID(54)>
    Public Property ID_Existente() As Integer
        Get
            If l_ID_Existente Then
                Return (_ID_Existente)
            Else
                Throw NoInicializado("ID_Existente")
            End If
        End Get
        Set
            ' ID 54 is declared last among the properties, yet it is dispatched through case 54 of
            ' SetValue like the others.
            l_ID_Existente = True
            If Not _ID_Existente = value Then
                _ID_Existente = value
                OnPropertyChanged("ID_Existente")
			End If
        End Set
    End Property

#End Region

#Region "Miembros de  cRow"
	''' <remarks/>
	Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
		' Sends an untyped value to the property whose PropID equals nID_Property, so that
		' property's setter does the flagging and notification. lSet reports whether the number
		' was recognised: True after any handled case, False for an unknown number. Example:
		' SetValue(17, 12.5D, ok) sets Importe and leaves ok True, while SetValue(85, row, ok)
		' leaves ok False and changes nothing.
		Select Case nID_Property
			Case 1
				' Assigning an Object to a typed property converts it at run time. A Nothing
				' xValue becomes 0 and marks the field loaded. If the conversion fails, for
				' example with a DBNull or a non-numeric string for an Integer, the exception
				' escapes before lSet is written. In that case lSet keeps whatever the caller
				' passed in, and the field's flag stays as it was.
				evnevioID = xValue
			Case 2
				FechaAlta = xValue
			Case 3
				FechaModificacion = xValue
			Case 4
				ID_Origen = xValue
			Case 5
				' An Integer xValue is converted to the enum without checking that a named member
				' exists, so any number is stored.
				TipoQuien = xValue
			Case 6
				TipoOperacion = xValue
			Case 7
				TipoEfecto = xValue
			Case 8
				ID_GrupoSeries = xValue
			Case 9
				ID_ComoPago = xValue
			Case 10
				ID_Quien = xValue
			Case 11
				ID_Padre = xValue
			Case 12
				ID_Consolidado = xValue
			Case 13
				Fecha = xValue
			Case 14
				FechaPagado = xValue
			Case 15
                ID_AsientoPagado = xValue
            Case 16
				FechaRechazo = xValue
			Case 17
				Importe = xValue
			Case 18
				FechaFormalizacion = xValue
			Case 19
                ID_AsientoFormalizacion = xValue
            Case 20
				FechaAlBanco = xValue
			Case 21
				PorcentajeDescuento = xValue
			Case 22
                ID_AsientoAlBanco = xValue
			Case 23
                ID_AsientoRechazo = xValue
            Case 24
				ImporteDescuento = xValue
            Case 25
				FechaDudosoCobro = xValue
			Case 26
                ID_AsientoDudosoCobro = xValue
            Case 27
				FechaIncobrable = xValue
			Case 28
                ID_AsientoIncobrable = xValue
            Case 29
				FechaAgrupacion = xValue
			Case 30
                ID_AsientoAgrupacion = xValue
            Case 31
                ID_Remesa = xValue
            Case 32
				' For string properties, a Nothing xValue passes through unchanged and the setter
				' stores it as "".
				Referencia = xValue
            Case 33
                ID_Rechazado = xValue
            Case 34
				Estado = xValue
			Case 35
                ID_CuentaBancaria = xValue
            Case 36
                ID_Mandato = xValue
            Case 37
                ID_Usuario = xValue
            Case 38
                ID_Puesto = xValue
            Case 39
                ID_Arqueo = xValue
            Case 40
                ID_CierreCaja = xValue
            Case 41
				Opciones = xValue
			Case 42
				NumeroTarjeta = xValue
			Case 43
                PorcentajeComision = xValue
            Case 44
                ImporteComision = xValue
            Case 45
                ID_DocHotel = xValue
            Case 46
                GrupoFactura = xValue
            Case 47
                ID_Pedido = xValue
            Case 48
                ID_NominaAtrasos = xValue
            Case 49
                ID_Cajon = xValue
            Case 50
				Concepto = xValue
			Case 51
                Realizado = xValue
            Case 52
                ID_Delegacion = xValue
            Case 53
				Comentario = xValue
			Case 54
                ID_Existente = xValue
            Case 57
				EstadoCadena = xValue
			Case 58
				EstadoRealCadena = xValue
			Case 59
				NombreApellidosQuien = xValue
			Case 60
                ID_FichaFiscalQuien = xValue
            Case 61
				UbicacionQuien = xValue
			Case 62
				NIFQuien = xValue
			Case 63
                FechaReal = xValue
            Case 64
                FechaPagadoReal = xValue
            Case 65
                FechaAgrupacionReal = xValue
            Case 66
                FechaFormalizacionReal = xValue
            Case 67
                FechaAlBancoReal = xValue
            Case 68
                FechaRechazoReal = xValue
            Case 69
                FechaDudosoCobroReal = xValue
            Case 70
                FechaIncobrableReal = xValue
            Case 71
				EstadoReal = xValue
			Case 72
				OpcionesReal = xValue
			Case 73
                ID_ComoPagoReal = xValue
            Case 74
                ID_CuentaBancariaReal = xValue
            Case 75
                ID_AsientoPagadoReal = xValue
            Case 76
                ID_RemesaReal = xValue
            ' FechaEmision and FechaConfirmacionPago, IDs 55 and 56, are matched here at the end.
            ' The order of the Cases does not matter, because the numbers are distinct and only
            ' the matching Case runs.
            Case 55
                FechaEmision = xValue
            Case 56
                FechaConfirmacionPago = xValue
            Case Else
				' Any number without a case lands here, including every value from 77 upward and
				' any zero or negative number. lSet becomes False, and Exit Sub skips the line
				' that would set it True.
				lSet = False
				Exit Sub
		End Select
		' Reached only after a handled case completed without an exception.
		lSet = True
	End Sub

#End Region

	''' <remarks/>
	Public Enum Props As Integer
		''' <summary>
		''' The name verialID here refers to the evnevioID property and its l_verialID and _verialID
		''' fields. The value 1 is what PropID and SetValue rely on.
		''' </summary>
		verialID = 1
		FechaAlta = 2
		FechaModificacion = 3
		ID_Origen = 4
		TipoQuien = 5
		TipoOperacion = 6
		TipoEfecto = 7
		ID_GrupoSeries = 8
		ID_ComoPago = 9
		ID_Quien = 10
		ID_Padre = 11
		ID_Consolidado = 12
		Fecha = 13
		FechaPagado = 14
		ID_AsientoPagado = 15
		FechaRechazo = 16
		Importe = 17
		FechaFormalizacion = 18
		ID_AsientoFormalizacion = 19
		FechaAlBanco = 20
		PorcentajeDescuento = 21
		ID_AsientoAlBanco = 22
		ID_AsientoRechazo = 23
		ImporteDescuento = 24
		FechaDudosoCobro = 25
		ID_AsientoDudosoCobro = 26
		FechaIncobrable = 27
		ID_AsientoIncobrable = 28
		FechaAgrupacion = 29
		ID_AsientoAgrupacion = 30
		ID_Remesa = 31
		Referencia = 32
		ID_Rechazado = 33
		Estado = 34
		ID_CuentaBancaria = 35
		ID_Mandato = 36
		ID_Usuario = 37
		ID_Puesto = 38
		ID_Arqueo = 39
		ID_CierreCaja = 40
		Opciones = 41
		NumeroTarjeta = 42
		PorcentajeComision = 43
		ImporteComision = 44
		ID_DocHotel = 45
		GrupoFactura = 46
		ID_Pedido = 47
		ID_NominaAtrasos = 48
		ID_Cajon = 49
		Concepto = 50
		Realizado = 51
		ID_Delegacion = 52
		Comentario = 53
		ID_Existente = 54
		''' <summary>
		''' 55 and 56 appear here in numeric order, although their properties are declared between
		''' IDs 29 and 30.
		''' </summary>
		FechaEmision = 55
		FechaConfirmacionPago = 56
		EstadoCadena = 57
		EstadoRealCadena = 58
		NombreApellidosQuien = 59
		ID_FichaFiscalQuien = 60
		UbicacionQuien = 61
		NIFQuien = 62
		FechaReal = 63
		FechaPagadoReal = 64
		FechaAgrupacionReal = 65
		FechaFormalizacionReal = 66
		FechaAlBancoReal = 67
		FechaRechazoReal = 68
		FechaDudosoCobroReal = 69
		FechaIncobrableReal = 70
		EstadoReal = 71
		OpcionesReal = 72
		ID_ComoPagoReal = 73
		ID_CuentaBancariaReal = 74
		ID_AsientoPagadoReal = 75
		ID_RemesaReal = 76
		''' <summary>
		''' From 77 on, only DocCli_Origen (77) and Efectos_Padre (85) match a PropID on a property
		''' of this class. SetValue handles none of the values from 77 upward.
		''' </summary>
		DocCli_Origen = 77
		DocPro_Origen = 78
		Nominas_Origen = 79
		GruposSeries = 80
		MetodosPago = 81
		Clientes_Quien = 82
		Proveedores_Quien = 83
		Personal_Quien = 84
		Efectos_Padre = 85
		Efectos_Consolidado = 86
		Asientos_AsientoPagado = 87
		Asientos_AsientoFormalizacion = 88
		Asientos_AsientoAlBanco = 89
		Asientos_AsientoRechazo = 90
		Asientos_AsientoDudosoCobro = 91
		Asientos_AsientoIncobrable = 92
		Asientos_AsientoAgrupacion = 93
		Remesas = 94
		Efectos_Rechazado = 95
		CuentasBancarias = 96
		Mandatos = 97
		Usuarios = 98
		Puestos = 99
		Arqueos = 100
		DocCli_CierreCaja = 101
		DocHotel = 102
		DocCli_Pedido = 103
		Nominas_NominaAtrasos = 104
		Cajones = 105
		Delegaciones = 106
		AreasVenta = 107
		MetodosPagoReal = 108
		CuentasBancariasReal = 109
		''' <summary>
		''' 110 is the highest value. A new scalar property needs one number that agrees across its
		''' PropID attribute, a Props member and a SetValue case.
		''' </summary>
		RemesasReal = 110
	End Enum

End Class
