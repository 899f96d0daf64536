' Describes the Clientes table for the EvnevioDatos query layer. ClientesSQL holds one typed field
' object per column and names the table in Init. Each related-table property builds a joined table
' object the first time it is read, then caches it, so repeated reads reuse one join. ClientesList
' pairs a list of ClientesRow with a single lazily created ClientesSQL and hands that same
' instance to the base class through SQLBase.
Imports EvnevioDatos
Public Class ClientesSQL
	Inherits EvnevioDatos.cDatosSQL

	Public evnevioID As cFieldSQL(Of Int32)
	Public Activo As cFieldSQL(Of Int32)
	Public ID_Pais As cFieldSQL(Of Int32)
	Public ID_Provincia As cFieldSQL(Of Int32)
	Public ID_Ubicacion As cFieldSQL(Of Int32)
	Public RegFiscal As cFieldSQL(Of Int32)
	Public ID_Tarifa As cFieldSQL(Of Int32)
	Public ID_ComoPago As cFieldSQL(Of Int32)
	Public ID_Origen As cFieldSQL(Of Int32)
	Public ID_TarifaExcepciones As cFieldSQL(Of Int32)
	Public ID_Agente1 As cFieldSQL(Of Int32)
	Public ID_Agente2 As cFieldSQL(Of Int32)
	Public ID_Agente3 As cFieldSQL(Of Int32)
	Public ID_Empresa As cFieldSQL(Of Int32)
	Public ID_Zona As cFieldSQL(Of Int32)
	Public OrdenZona As cFieldSQL(Of Int32)
	Public NumDocsRiesgo As cFieldSQL(Of Int32)

	Public FechaAlta As cFieldSQL(Of DateTime)
	Public FechaModificacion As cFieldSQL(Of DateTime)
	Public FechaUltimaVisita As cFieldSQL(Of DateTime)

	Public Nombre As cFieldSQL(Of String)
	Public NombreFiscal As cFieldSQL(Of String)
	Public Apellidos As cFieldSQL(Of String)
	Public NIF As cFieldSQL(Of String)
	Public CPostal As cFieldSQL(Of String)
	Public Direccion As cFieldSQL(Of String)
	Public Telefono1 As cFieldSQL(Of String)
	Public Telefono2 As cFieldSQL(Of String)
	Public Movil As cFieldSQL(Of String)
	Public Fax As cFieldSQL(Of String)
	Public Localidad As cFieldSQL(Of String)
	Public InfoUdsDepositarias As cFieldSQL(Of String)
	Public ComentarioVisita As cFieldSQL(Of String)

	Public DtoLinea As cFieldSQL(Of Decimal)
	Public DtoPPago As cFieldSQL(Of Decimal)
	Public DtoEnvases As cFieldSQL(Of Decimal)
	Public Riesgo As cFieldSQL(Of Decimal)
	Public ImportePendiente As cFieldSQL(Of Decimal)

	Public EtiquetaFiscal As cFieldSQL(Of String)
	''' <summary>
	''' Typed as a bitmask enum, so one stored value can carry several days at once.
	''' </summary>
	Public DiasSemana As cFieldSQL(Of EvnevioCtls.eDiasSemanaBitMask)

	Public Opciones As cFieldSQL(Of cEnums.eClientes_Opciones)

	''' <summary>
	''' evnevioID is the column that identifies a customer row for the base class.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	''' <summary>
	''' The base initialisation runs first, and the table name is assigned after it.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		cTabla = "Clientes"
	End Sub

	Private _Paises As PaisesSQL
	''' <summary>
	''' The join is set up on the first read, matching ID_Pais to the country's evnevioID. Later
	''' reads return the cached object and never call JoinTabla again. The other joined properties
	''' below follow the same pattern.
	''' </summary>
	Public ReadOnly Property Paises As PaisesSQL
		Get
			If _Paises Is Nothing Then
				_Paises = New PaisesSQL()
				_Paises.JoinTabla(Me, False, ID_Pais.IGUAL(_Paises.evnevioID))
			End If
			Return _Paises
		End Get
	End Property
	Private _Provincias As ProvinciasSQL
	Public ReadOnly Property Provincias As ProvinciasSQL
		Get
			If _Provincias Is Nothing Then
				_Provincias = New ProvinciasSQL()
				_Provincias.JoinTabla(Me, False, ID_Provincia.IGUAL(_Provincias.evnevioID))
			End If
			Return _Provincias
		End Get
	End Property
	Private _Ubicaciones As UbicacionesSQL
	Public ReadOnly Property Ubicaciones As UbicacionesSQL
		Get
			If _Ubicaciones Is Nothing Then
				_Ubicaciones = New UbicacionesSQL()
				_Ubicaciones.JoinTabla(Me, False, ID_Ubicacion.IGUAL(_Ubicaciones.evnevioID))
			End If
			Return _Ubicaciones
		End Get
	End Property
	Private _Grupos_Tarifa As GruposSQL
	Public ReadOnly Property Grupos_Tarifa As GruposSQL
		Get
			If _Grupos_Tarifa Is Nothing Then
				_Grupos_Tarifa = New GruposSQL
				' The alias is set before JoinTabla, so the join is made under the name
				' Grupos_Tarifa rather than the Grupos table's default name.
				_Grupos_Tarifa.AliasOriginal = "Grupos_Tarifa"
				_Grupos_Tarifa.JoinTabla(Me, False, ID_Tarifa.IGUAL(_Grupos_Tarifa.evnevioID))
			End If
			Return _Grupos_Tarifa
		End Get
	End Property
	Private _MetodosPago As MetodosPagoSQL
	Public ReadOnly Property MetodosPago As MetodosPagoSQL
		Get
			If _MetodosPago Is Nothing Then
				_MetodosPago = New MetodosPagoSQL()
				_MetodosPago.JoinTabla(Me, False, ID_ComoPago.IGUAL(_MetodosPago.evnevioID))
			End If
			Return _MetodosPago
		End Get
	End Property

	Private _Clientes_Origen As Clientes_O_SQL
	''' <summary>
	''' Joins on ID_Origen and sets its own alias before joining. Clientes_OrigenNET below also
	''' joins on ID_Origen, against a different table type and with a different alias.
	''' </summary>
	Public ReadOnly Property Clientes_Origen As Clientes_O_SQL
		Get
			If _Clientes_Origen Is Nothing Then
				_Clientes_Origen = New Clientes_O_SQL
				_Clientes_Origen.AliasOriginal = "Clientes_Origen"
				_Clientes_Origen.JoinTabla(Me, False, ID_Origen.IGUAL(_Clientes_Origen.evnevioID))
			End If
			Return _Clientes_Origen
		End Get
	End Property

	Private _Clientes_OrigenNET As Clientes_NET_SQL
	Public ReadOnly Property Clientes_OrigenNET As Clientes_NET_SQL
		Get
			If _Clientes_OrigenNET Is Nothing Then
				_Clientes_OrigenNET = New Clientes_NET_SQL
				_Clientes_OrigenNET.AliasOriginal = "Clientes_OrigenNET"
				_Clientes_OrigenNET.JoinTabla(Me, False, ID_Origen.IGUAL(_Clientes_OrigenNET.evnevioID))
			End If
			Return _Clientes_OrigenNET
		End Get
	End Property

	Private _NombreApellidos As cAliasSQL
	Public ReadOnly Property NombreApellidos As cAliasSQL
		Get
			' The concatenation is right-trimmed, so a missing surname leaves no trailing space.
			' For example, Nombre "Ana" with an empty Apellidos gives "Ana " and then "Ana". The
			' result is exposed as a column named NombreApellidos and built only once.
			If _NombreApellidos Is Nothing Then _NombreApellidos = New cAliasSQL(
				CONCAT(Nombre, " ", Apellidos).RTRIM, "NombreApellidos", Me, False)
			Return _NombreApellidos
		End Get
	End Property

	Private _CobrosPendientes As VencimientosSQL
	Public ReadOnly Property CobrosPendientes As VencimientosSQL
		Get
			If _CobrosPendientes Is Nothing Then
				_CobrosPendientes = New VencimientosSQL
				_CobrosPendientes.AliasOriginal = "CobrosPendientes"
				' Unlike the other joins, this one matches ID_Origen against ID_Quien rather than
				' evnevioID. It also passes a second condition built from
				' Flags.BIT_INACTIVO(True), so the join carries both conditions.
				_CobrosPendientes.JoinTabla(Me, False, ID_Origen.IGUAL(_CobrosPendientes.ID_Quien), _CobrosPendientes.Flags.BIT_INACTIVO(True))
			End If
			Return _CobrosPendientes
		End Get
	End Property

	Private _Zonas As ZonasSQL
	Public ReadOnly Property Zonas As ZonasSQL
		Get
			If _Zonas Is Nothing Then
				_Zonas = New ZonasSQL()
				_Zonas.JoinTabla(Me, False, ID_Zona.IGUAL(_Zonas.evnevioID))
			End If
			Return _Zonas
		End Get
	End Property

End Class

Public Class ClientesList
	Inherits EvnevioDatos.DatosList(Of ClientesRow)

	Private _SQL As ClientesSQL
	Public ReadOnly Property SQL As ClientesSQL
		Get
			' Created on first access and then kept for the life of the list.
			If _SQL Is Nothing Then _SQL = New ClientesSQL
			Return _SQL
		End Get
	End Property
	''' <summary>
	''' Returns the same cached instance that SQL exposes. Joins or aliases added through SQL are
	''' therefore on the object the base class works with.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class
