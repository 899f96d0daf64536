' Describes the Proveedores table for query building. Each public cFieldSQL field stands for a
' typed column. Init ties the object to the Proveedores table entry and alias, and
' IdentificadorTabla returns evnevioID as the row key. Four read-only properties each build a
' related table object on first access, join it to this one through JoinTabla, and cache it, so
' later reads reuse that same join. Proveedores_O_List creates one Proveedores_O_SQL on demand and
' returns it from both SQL and SQLBase, so its Proveedores_O_Row list works through a single table
' description.
Imports EvnevioDatos

Public Class Proveedores_O_SQL
	Inherits cDatosSQL
	''' <summary>
	''' Row key column. IdentificadorTabla returns it, and ProveedoresLocal matches it against
	''' ID_Origen of the joined table.
	''' </summary>
	Public evnevioID As cFieldSQL(Of Integer)
	Public Activo As cFieldSQL(Of Integer)
	Public ID_Central As cFieldSQL(Of Integer)
	Public Tipo As cFieldSQL(Of Integer)
	''' <summary>
	''' Together with ID_FichaFiscal above, this links to another Proveedores row through its
	''' evnevioID, as the two Ficha join properties below show.
	''' </summary>
	Public ID_FichaFiscal As cFieldSQL(Of Integer)
	Public ID_FichaVarios As cFieldSQL(Of Integer)
	Public ID_Grupo As cFieldSQL(Of Integer)
	Public ID_Nombre As cFieldSQL(Of Integer)
	Public ID_EtiquetaFiscal As cFieldSQL(Of Integer)
	Public ID_EtiquetaEnvio As cFieldSQL(Of Integer)
	Public RegFiscal As cFieldSQL(Of Integer)
	Public ID_Transportista As cFieldSQL(Of Integer)
	Public TipoPortes As cFieldSQL(Of Integer)
	Public ID_Horario As cFieldSQL(Of Integer)
	Public ID_ComoPago As cFieldSQL(Of Integer)
	Public ID_CuandoPago As cFieldSQL(Of Integer)
	Public ID_Cuenta As cFieldSQL(Of Integer)
	Public ID_CuentaGastos As cFieldSQL(Of Integer)
	Public ID_Retencion As cFieldSQL(Of Integer)
	Public CodigoFOX As cFieldSQL(Of Integer)
	Public ID_Aviso As cFieldSQL(Of Integer)
	Public SINLI_Flags As cFieldSQL(Of Integer)
	Public Opciones As cFieldSQL(Of Integer)
	Public Cod_InfoTarifa As cFieldSQL(Of Integer)
	Public DiaPago1 As cFieldSQL(Of Integer)
	Public DiaPago2 As cFieldSQL(Of Integer)
	Public ID_Comentario As cFieldSQL(Of Integer)
	Public FechaAlta As cFieldSQL(Of Date)
	Public FechaModificacion As cFieldSQL(Of Date)
	Public FechaSincronizacion As cFieldSQL(Of Date)
	Public Aux1 As cFieldSQL(Of String)
	Public Aux2 As cFieldSQL(Of String)
	Public Aux3 As cFieldSQL(Of String)
	Public Aux4 As cFieldSQL(Of String)
	Public Aux5 As cFieldSQL(Of String)
	Public Aux6 As cFieldSQL(Of String)
	Public NombreFiscal As cFieldSQL(Of String)
	Public UsarDireccion As cFieldSQL(Of String)
	Public BuzonFANDE As cFieldSQL(Of String)
	Public BuzonFANDE2 As cFieldSQL(Of String)
	Public BuzonFANDE3 As cFieldSQL(Of String)
	Public EMailFANDE As cFieldSQL(Of String)
	Public URL_Web As cFieldSQL(Of String)
	Public Cod_NuestraEmpresa As cFieldSQL(Of String)
	Public DtoPPago As cFieldSQL(Of Decimal)
	Public DtoLinea As cFieldSQL(Of Decimal)
	Public Riesgo As cFieldSQL(Of Decimal)
	Public PorcentajeIVADefecto As cFieldSQL(Of Decimal)
	Public PedidoMinimo As cFieldSQL(Of Decimal)
	
	''' <summary>
	''' Rows of this table are identified by the evnevioID column.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	
	Protected Overrides Sub Init()
		' The base initialisation runs first, so the table and alias assigned after it replace any
		' values it may have set.
		MyBase.Init()
		cTabla = StructsEvnevio.xAppTablas.Proveedores
		AliasOriginal = "Proveedores"
	End Sub
	
	Private _Proveedores_FichaFiscal As ProveedoresSQL
	Public ReadOnly Property Proveedores_FichaFiscal As ProveedoresSQL
		Get
			' The object is built once per instance and cached, so JoinTabla runs only on the
			' first read and every later read returns the same joined object.
			If _Proveedores_FichaFiscal Is Nothing Then
				_Proveedores_FichaFiscal = New ProveedoresSQL
				' Up to three ProveedoresSQL objects can join Proveedores onto this table, and
				' each gets its own alias so their columns stay apart in one query.
				_Proveedores_FichaFiscal.AliasOriginal = "Proveedores_FichaFiscal"
				_Proveedores_FichaFiscal.JoinTabla(Me,ID_FichaFiscal.IGUAL(_Proveedores_FichaFiscal.evnevioID))
			End If
			Return _Proveedores_FichaFiscal
		End Get
	End Property
	
	Private _Proveedores_FichaVarios As ProveedoresSQL
	Public ReadOnly Property Proveedores_FichaVarios As ProveedoresSQL
		Get
			If _Proveedores_FichaVarios Is Nothing Then
				_Proveedores_FichaVarios = New ProveedoresSQL
				_Proveedores_FichaVarios.AliasOriginal = "Proveedores_FichaVarios"
				_Proveedores_FichaVarios.JoinTabla(Me,ID_FichaVarios.IGUAL(_Proveedores_FichaVarios.evnevioID))
			End If
			Return _Proveedores_FichaVarios
		End Get
	End Property
	
	Private _Nombres As Nombres_O_SQL
	Public ReadOnly Property Nombres As Nombres_O_SQL
		Get
			If _Nombres Is Nothing Then
				_Nombres = New Nombres_O_SQL
				' No alias is set here, because only this one Nombres join exists per object.
				_Nombres.JoinTabla(Me,ID_Nombre.IGUAL(_Nombres.evnevioID))
			End If
			Return _Nombres
		End Get
	End Property
	
	Private _ProveedoresLocal As ProveedoresSQL
	Public ReadOnly Property ProveedoresLocal As ProveedoresSQL
		Get
			If _ProveedoresLocal Is Nothing Then
				_ProveedoresLocal = New ProveedoresSQL
				_ProveedoresLocal.AliasOriginal = "ProveedoresLocal"
				' The direction is reversed from the other joins: this row's evnevioID is matched
				' to ID_Origen on the joined row, which finds rows that point back to this one.
				_ProveedoresLocal.JoinTabla(Me,evnevioID.IGUAL(_ProveedoresLocal.ID_Origen))
			End If
			Return _ProveedoresLocal
		End Get
	End Property
	
	
End Class
'###################################################################################
Public Class Proveedores_O_List
Inherits DatosList(Of Proveedores_O_Row)
	Private _SQL As Proveedores_O_SQL

	Public ReadOnly Property SQL As Proveedores_O_SQL
		Get
			' Created on first use. SQLBase below returns this same instance.
			If _SQL Is Nothing Then _SQL = New Proveedores_O_SQL
			Return _SQL
		End Get
	End Property
	
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			' The base list class works through SQLBase, so it shares the object that SQL exposes
			' rather than getting a separate copy.
			Return SQL
		End Get
	End Property
End Class
