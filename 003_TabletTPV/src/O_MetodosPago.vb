' Declares the payment-method query builder with its columns and table. Alongside it is a list
' that lazily creates one builder and returns it through both SQL and SQLBase, typed to hold
' MetodosPago_O_Row records.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query builder for payment methods, keyed by evnevioID. None of its ID_ columns has a join
''' accessor in this builder.
''' </summary>
Public Class MetodosPago_O_SQL
	Inherits cDatosSQL
	Public evnevioID As cFieldSQL(Of Integer)
	Public Activo As cFieldSQL(Of Integer)
	Public Como As cFieldSQL(Of Integer)
	Public ID_CtaBancaria As cFieldSQL(Of Integer)
	Public ID_Cuenta As cFieldSQL(Of Integer)
	Public ID_AltCuenta As cFieldSQL(Of Integer)
	Public Opciones As cFieldSQL(Of Integer)
	Public ID_CtaGastos As cFieldSQL(Of Integer)
	Public TipoGastosCobro As cFieldSQL(Of Integer)
	Public TipoGastosPago As cFieldSQL(Of Integer)
	Public CodigoFox As cFieldSQL(Of Integer)
	Public ID_Filial As cFieldSQL(Of Integer)
	Public ID_Comentario As cFieldSQL(Of Integer)
	Public ID_NotaCliente As cFieldSQL(Of Integer)
	Public ID_NotaProveedor As cFieldSQL(Of Integer)
	Public FechaModificacion As cFieldSQL(Of Date)
	Public FechaSincronizacion As cFieldSQL(Of Date)
	Public Nombre As cFieldSQL(Of String)
	Public NombreDoc As cFieldSQL(Of String)
	Public NombreTPVExt As cFieldSQL(Of String)
	Public PorcentajeCCobro As cFieldSQL(Of Decimal)
	Public PorcentajeCPago As cFieldSQL(Of Decimal)
	Public ImporteCCobro As cFieldSQL(Of Decimal)
	Public ImporteCPago As cFieldSQL(Of Decimal)
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	''' <summary>
	''' Base Init first, then the table and alias, so these are the values the builder keeps.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = xAppTablas.MetodosPago
		Me.AliasOriginal = "MetodosPago"
	End Sub
End Class
Public Class MetodosPago_O_List
	Inherits DatosList(Of MetodosPago_O_Row)
	Private _SQL As MetodosPago_O_SQL
	Public ReadOnly Property SQL As MetodosPago_O_SQL
		Get
			' Created on first read and then reused, so anything added through SQL stays on the
			' builder that SQLBase returns.
			If _SQL Is Nothing Then _SQL = New MetodosPago_O_SQL
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class
