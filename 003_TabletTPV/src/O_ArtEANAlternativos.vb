' Describes alternative article codes in three cooperating parts: a query builder that names the
' table's columns, a list that owns one lazily built builder, and a row that holds one record's
' values. A caller shapes the query through the list's SQL property. The list is typed to hold
' rows that carry the scalar columns plus optional Articulos and Proveedores rows for the joined
' tables. Each row column tracks whether it has been assigned, so reading a column that was never
' set throws instead of returning a default.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query builder for alternative article codes. Articulos and Proveedores each add a join on first
''' read, matching ID_Articulo and ID_Proveedor against the other table's evnevioID. Reading one of
''' them does not create the other.
''' </summary>
Public Class ArtEANAlternativos_O_SQL
	Inherits cDatosSQL
	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Articulo As cFieldSQL(Of Integer)
	Public Tipo As cFieldSQL(Of Integer)
	Public ID_Proveedor As cFieldSQL(Of Integer)
	Public CodigoProveedor As cFieldSQL(Of String)
	Public CodigoFisico As cFieldSQL(Of String)
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	''' <summary>
	''' Runs the base Init first and then sets the table and alias, so these two values override
	''' anything the base assigned.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = xAppTablas.ArtEANAlternativos
		Me.AliasOriginal = "ArtEANAlternativos"
	End Sub
	Public ReadOnly Property Articulos As Articulos_O_SQL
		Get
			If _Articulos Is Nothing Then
				_Articulos = New Articulos_O_SQL
				' The join condition compares this builder's ID_Articulo with the article
				' builder's verialID column, and Me is passed as the builder the new one joins
				' onto.
				_Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.verialID))
			End If
			Return _Articulos
		End Get
	End Property
	Dim _Articulos As Articulos_O_SQL
	Public ReadOnly Property Proveedores As Proveedores_O_SQL
		Get
			If _Proveedores Is Nothing Then
				_Proveedores = New Proveedores_O_SQL
				_Proveedores.JoinTabla(Me, ID_Proveedor.IGUAL(_Proveedores.evnevioID))
			End If
			Return _Proveedores
		End Get
	End Property
	Dim _Proveedores As Proveedores_O_SQL
End Class
Public Class ArtEANAlternativos_O_List
	Inherits DatosList(Of ArtEANAlternativos_O_Row)
	Private _SQL As ArtEANAlternativos_O_SQL
	Public ReadOnly Property SQL As ArtEANAlternativos_O_SQL
		Get
			' Built on first read and kept, so every later read, and SQLBase, hand back the same
			' builder along with any joins already created on it.
			If _SQL Is Nothing Then _SQL = New ArtEANAlternativos_O_SQL
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			' Goes through SQL rather than the field, so reading SQLBase first also creates the
			' builder.
			Return SQL
		End Get
	End Property
End Class
Public Class ArtEANAlternativos_O_Row
	Inherits cRowBase
	Protected l_evnevioID As Boolean
	Protected l_ID_Articulo As Boolean
	Protected l_Tipo As Boolean
	Protected l_ID_Proveedor As Boolean
	Protected _evnevioID As Integer
	Protected _ID_Articulo As Integer
	Protected _Tipo As Integer
	Protected _ID_Proveedor As Integer
	Public Property evnevioID As Integer
		Get
			If l_evnevioID Then
				Return _evnevioID
			Else
				' A column that was never assigned cannot be read, so a row missing a column fails
				' on that read instead of quietly yielding 0.
				Throw NoInicializado(NameOf(evnevioID))
			End If
		End Get
		Set(value As Integer)
			l_evnevioID = True
			If _evnevioID = value Then Exit Property
			_evnevioID = value
			OnPropertyChanged(NameOf(evnevioID))
		End Set
	End Property
	Public Property ID_Articulo As Integer
		Get
			If l_ID_Articulo Then
				Return _ID_Articulo
			Else
				Throw NoInicializado(NameOf(ID_Articulo))
			End If
		End Get
		Set(value As Integer)
			l_ID_Articulo = True
			If _ID_Articulo = value Then Exit Property
			_ID_Articulo = value
			OnPropertyChanged(NameOf(ID_Articulo))
		End Set
	End Property
	Public Property Tipo As Integer
		Get
			If l_Tipo Then
				Return _Tipo
			Else
				Throw NoInicializado(NameOf(Tipo))
			End If
		End Get
		Set(value As Integer)
			l_Tipo = True
			If _Tipo = value Then Exit Property
			_Tipo = value
			OnPropertyChanged(NameOf(Tipo))
		End Set
	End Property
	Public Property ID_Proveedor As Integer
		Get
			If l_ID_Proveedor Then
				Return _ID_Proveedor
			Else
				Throw NoInicializado(NameOf(ID_Proveedor))
			End If
		End Get
		Set(value As Integer)
			l_ID_Proveedor = True
			If _ID_Proveedor = value Then Exit Property
			_ID_Proveedor = value
			OnPropertyChanged(NameOf(ID_Proveedor))
		End Set
	End Property
	Protected l_CodigoProveedor As Boolean
	Protected l_CodigoFisico As Boolean
	Protected _CodigoProveedor As String
	Protected _CodigoFisico As String
	Public Property CodigoProveedor As String
		Get
			If l_CodigoProveedor Then
				Return _CodigoProveedor
			Else
				Throw NoInicializado(NameOf(CodigoProveedor))
			End If
		End Get
		Set(value As String)
			l_CodigoProveedor = True
			' With a stored value, Equals is ordinal and case-sensitive, so "ab" to "AB" notifies,
			' and a Nothing value compares unequal, is stored and notifies; with nothing stored,
			' only a non-Nothing value is stored and reported.
			If _CodigoProveedor IsNot Nothing Then
				If _CodigoProveedor.Equals(value) Then Exit Property
				_CodigoProveedor = value
				OnPropertyChanged(NameOf(CodigoProveedor))
			Else
				If value Is Nothing Then Exit Property
				_CodigoProveedor = value
				OnPropertyChanged(NameOf(CodigoProveedor))
			End If
		End Set
	End Property
	Public Property CodigoFisico As String
		Get
			If l_CodigoFisico Then
				Return _CodigoFisico
			Else
				Throw NoInicializado(NameOf(CodigoFisico))
			End If
		End Get
		Set(value As String)
			l_CodigoFisico = True
			If _CodigoFisico IsNot Nothing Then
				If _CodigoFisico.Equals(value) Then Exit Property
				_CodigoFisico = value
				OnPropertyChanged(NameOf(CodigoFisico))
			Else
				If value Is Nothing Then Exit Property
				_CodigoFisico = value
				OnPropertyChanged(NameOf(CodigoFisico))
			End If
		End Set
	End Property
	Protected _Articulos As Articulos_O_Row
	Public Property Articulos As Articulos_O_Row
		Get
			Return _Articulos
		End Get
		Set(value As Articulos_O_Row)
			' ChangeHandlers receives the old and new rows before the field is overwritten, so it
			' still sees the previous row, and the setter notifies even when the same row is
			' assigned again.
			ChangeHandlers(_Articulos, value)
			_Articulos = value
			OnPropertyChanged(NameOf(Articulos))
		End Set
	End Property
	Protected _Proveedores As Proveedores_O_Row
	Public Property Proveedores As Proveedores_O_Row
		Get
			Return _Proveedores
		End Get
		Set(value As Proveedores_O_Row)
			' Same order as Articulos: handlers are swapped while the old supplier row is still
			' held, then the change is always announced.
			ChangeHandlers(_Proveedores, value)
			_Proveedores = value
			OnPropertyChanged(NameOf(Proveedores))
		End Set
	End Property
End Class
