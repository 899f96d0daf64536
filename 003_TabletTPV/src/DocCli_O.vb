' Describes the DocCli table for query building and wraps it in a list type. DocCli_O_SQL declares
' one typed cFieldSQL per column and hands verialID to its base as the table identifier. It sets
' its table and alias after the base Init runs and builds a joined client query the first time
' that query is requested. DocCli_O_List creates a single DocCli_O_SQL on first access and returns
' it from both SQL and SQLBase.
Imports EvnevioDatos
Imports StructsEvnevio

#Region " Datos SQL "

Public Class DocCli_O_SQL
	Inherits cDatosSQL

#Region " Campos "

	''' <summary>
	''' Identifier column returned through IdentificadorTabla. The remaining descriptors are grouped
	''' by type: Int32 first, then DateTime, String and Decimal.
	''' </summary>
	Public verialID As cFieldSQL(Of Int32)
'#### CAMPOS SQL
	Public ID_Usuario As cFieldSQL(Of Int32)
	Public ID_Puesto As cFieldSQL(Of Int32)
	Public Tipo As cFieldSQL(Of Int32)
	Public TipoGestion As cFieldSQL(Of Int32)
	Public TipoAlbaran As cFieldSQL(Of Int32)
	Public ID_Serie As cFieldSQL(Of Int32)
	Public ID_SubSerie As cFieldSQL(Of Int32)
	Public Numero As cFieldSQL(Of Int32)
	Public Estado As cFieldSQL(Of Int32)
	Public ID_Facturado As cFieldSQL(Of Int32)
	Public ID_Cliente As cFieldSQL(Of Int32)
	Public ID_Agente As cFieldSQL(Of Int32)
	Public ID_Atencion As cFieldSQL(Of Int32)
	Public ID_Repartidor As cFieldSQL(Of Int32)
	Public ID_Autorizacion As cFieldSQL(Of Int32)
	Public ID_Almacen As cFieldSQL(Of Int32)
	Public ID_Remitente As cFieldSQL(Of Int32)
	Public ID_Envio As cFieldSQL(Of Int32)
	Public ID_ComoPago As cFieldSQL(Of Int32)
	Public ID_CuandoPago As cFieldSQL(Of Int32)
	Public Bultos As cFieldSQL(Of Int32)
	Public TipoPortes As cFieldSQL(Of Int32)
	Public ID_ConceptoSuplidos As cFieldSQL(Of Int32)
	Public ID_Retencion As cFieldSQL(Of Int32)
	Public RegFiscal As cFieldSQL(Of Int32)
	Public FormaEnvio As cFieldSQL(Of Int32)
	Public TipoCambio As cFieldSQL(Of Int32)
	Public ID_CierreCaja As cFieldSQL(Of Int32)
	Public ID_Tarifa As cFieldSQL(Of Int32)
	Public ID_TarifaExcepciones As cFieldSQL(Of Int32)
	Public ID_AreaVenta As cFieldSQL(Of Int32)
	Public ID_Reservador As cFieldSQL(Of Int32)
	Public ID_ClienteAgencia As cFieldSQL(Of Int32)
	Public ID_CentralReservas As cFieldSQL(Of Int32)
	Public ID_Devolucion As cFieldSQL(Of Int32)
	Public ID_Asiento As cFieldSQL(Of Int32)
	Public ID_NotaImprimible As cFieldSQL(Of Int32)
	Public ID_Comentario As cFieldSQL(Of Int32)
	Public ID_ResumenContenido As cFieldSQL(Of Int32)
	Public ID_TipoContingente As cFieldSQL(Of Int32)
	Public ID_Especialista As cFieldSQL(Of Int32)
	Public ID_Central As cFieldSQL(Of Int32)
	Public InversionSP As cFieldSQL(Of Int32)
	Public ID_InversionSP As cFieldSQL(Of Int32)
	Public FechaAlta As cFieldSQL(Of DateTime)
	Public FechaModificacion As cFieldSQL(Of DateTime)
	Public Fecha As cFieldSQL(Of DateTime)
	Public FechaOrigen As cFieldSQL(Of DateTime)
	Public FechaValidez As cFieldSQL(Of DateTime)
	Public FechaEntrada As cFieldSQL(Of DateTime)
	Public FechaSalida As cFieldSQL(Of DateTime)
	Public FechaSincronizacion As cFieldSQL(Of DateTime)
	Public FechaReserva As cFieldSQL(Of DateTime)
	Public FechaEntrega As cFieldSQL(Of DateTime)
	Public FechaFacturarAPartirDe As cFieldSQL(Of DateTime)
	Public NumeroOrigen As cFieldSQL(Of String)
	Public Aux1 As cFieldSQL(Of String)
	Public Aux2 As cFieldSQL(Of String)
	Public Aux3 As cFieldSQL(Of String)
	Public Aux4 As cFieldSQL(Of String)
	Public Aux5 As cFieldSQL(Of String)
	Public Aux6 As cFieldSQL(Of String)
	Public TituloDoc As cFieldSQL(Of String)
	Public EtiquetaCliente As cFieldSQL(Of String)
	Public Peso As cFieldSQL(Of Decimal)
	Public DtoGlobal As cFieldSQL(Of Decimal)
	Public DtoPPago As cFieldSQL(Of Decimal)
	Public Dto4 As cFieldSQL(Of Decimal)
	Public Dto5 As cFieldSQL(Of Decimal)
	Public Dto6 As cFieldSQL(Of Decimal)
	Public IncrementoDto As cFieldSQL(Of Decimal)
	Public Suplidos As cFieldSQL(Of Decimal)
	Public Retencion As cFieldSQL(Of Decimal)
	Public BaseImponible As cFieldSQL(Of Decimal)
	Public TotalImporte As cFieldSQL(Of Decimal)
	Public Cambio As cFieldSQL(Of Decimal)
	Public ImporteNuevosPuntos As cFieldSQL(Of Decimal)
	Public ImporteDtoPuntos As cFieldSQL(Of Decimal)
#End Region

#Region " Propiedades override a través de campos "

	Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
		Get
			Return Me.verialID
		End Get
	End Property

#End Region

#Region " Init "

	''' <summary>
	''' The base Init runs before cTabla and AliasOriginal are assigned, so these two values take
	''' precedence over anything the base sets.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()

		Me.cTabla = xAppTablas.DocCli

		Me.AliasOriginal = "DocCli"
	End Sub

#End Region

#Region " Relaciones Padre "

	Private _Clientes As Clientes_O_SQL
	Public ReadOnly Property Clientes() As Clientes_O_SQL
		Get
			' No alias is assigned to the client query before the join. The join condition pairs
			' ID_Cliente with the client query's evnevioID, so a document with ID_Cliente 42 joins
			' the client whose evnevioID is 42.
			If Me._Clientes Is Nothing Then
				_Clientes = New Clientes_O_SQL
				_Clientes.JoinTabla(Me, Me.ID_Cliente.IGUAL(_Clientes.evnevioID))
			End If

			' Later reads return the cached object, so repeated access does not register the join
			' again.
			Return Me._Clientes
		End Get
	End Property

#End Region

End Class

#End Region

#Region " Datos Lista "

Public Class DocCli_O_List
	Inherits DatosList(Of DocCli_O_Row)

#Region " Datos SQL "

	Private _SQL As DocCli_O_SQL
	Public ReadOnly Property SQL() As DocCli_O_SQL
		Get
			' Created on first access. SQLBase returns this same object, so changes made through
			' either property are visible through the other.
			If Me._SQL Is Nothing Then _SQL = New DocCli_O_SQL

			Return Me._SQL

		End Get
	End Property

	Public Overrides ReadOnly Property SQLBase() As cDatosSQL
		Get
			Return Me.SQL
		End Get
	End Property

#End Region

End Class

#End Region
