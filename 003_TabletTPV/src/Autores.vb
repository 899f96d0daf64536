' Maps the Autores table in three parts. Autores_O_SQL names its columns, its key column and two
' derived query pieces. Autores_O_List ties a typed list of Autores_O_Row to one Autores_O_SQL
' that it creates lazily. Autores_O_Row holds one record. The SQL object's Articulos join and
' NombreApellidos alias share their names with row properties. Each scalar row getter throws until
' its setter has run at least once.
Imports EvnevioDatos

Public Class Autores_O_SQL
	Inherits cDatosSQL

	Public verialID As cFieldSQL(Of Integer)

	Public ID_Articulo As cFieldSQL(Of Integer)


	Public Tipo As cFieldSQL(Of Integer)


	Public Nombre As cFieldSQL(Of String)


	Public Apellidos As cFieldSQL(Of String)


	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return verialID
		End Get
	End Property

	Protected Overrides Sub Init()
		MyBase.Init()

		cTabla = StructsEvnevio.xAppTablas.Autores
		AliasOriginal = "Autores"

	End Sub

	Private _Articulos As Articulos_O_SQL
	''' <summary>
	''' The Articulos_O_SQL is created on first read and cached, so JoinTabla runs only once per
	''' Autores_O_SQL. It joins this table on the condition IGUAL builds from ID_Articulo and the
	''' joined verialID.
	''' </summary>
	Public ReadOnly Property Articulos As Articulos_O_SQL
		Get
			If _Articulos Is Nothing Then
				_Articulos = New Articulos_O_SQL
				_Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.verialID))
			End If
			Return _Articulos
		End Get
	End Property

	Private _NombreApellidos As cAliasSQL
	Public ReadOnly Property NombreApellidos As cAliasSQL
		Get
			If _NombreApellidos Is Nothing Then
				' Example: Nombre 'Ana' with an empty Apellidos concatenates to 'Ana ', and RTRIM
				' drops the trailing space to give 'Ana'. The expression is exposed under the name
				' NombreApellidos, the same name as the row property.
				_NombreApellidos = New cAliasSQL(CONCAT(Nombre, " ", Apellidos).RTRIM, "NombreApellidos", Me, False)

			End If
			Return _NombreApellidos
		End Get
	End Property
End Class


Public Class Autores_O_List
	Inherits DatosList(Of Autores_O_Row)

	Private _SQL As Autores_O_SQL
	''' <summary>
	''' Shadows replaces the base list's SQL member with the typed Autores_O_SQL. It is built on
	''' first access and reused, and SQLBase hands that same object to the base class.
	''' </summary>
	Public Shadows ReadOnly Property SQL As Autores_O_SQL
		Get
			If _SQL Is Nothing Then _SQL = New Autores_O_SQL
			Return _SQL
		End Get
	End Property

	Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class

Public Class Autores_O_Row
	Inherits cRowBase

	Protected l_verialID, l_ID_Articulo, l_Tipo As Boolean
	Protected _verialID, _ID_Articulo, _Tipo As Integer
	''' <summary>
	''' The loaded flag is set even when the value is unchanged, but OnPropertyChanged fires only on
	''' a real difference. Assigning 7 twice notifies once.
	''' </summary>
	Public Property verialID As Integer
		Get
			If Not l_verialID Then Throw NoInicializado("verialID")
			Return _verialID
		End Get
		Set(value As Integer)
			l_verialID = True
			If Not _verialID.Equals(value) Then
				_verialID = value
				OnPropertyChanged("verialID")
			End If
		End Set
	End Property
	Public Property ID_Articulo As Integer
		Get
			If Not l_ID_Articulo Then Throw NoInicializado("ID_Articulo")
			Return _ID_Articulo
		End Get
		Set(value As Integer)
			l_ID_Articulo = True
			If Not _ID_Articulo.Equals(value) Then
				_ID_Articulo = value
				OnPropertyChanged("ID_Articulo")
			End If
		End Set
	End Property
	Public Property Tipo As Integer
		Get
			If Not l_Tipo Then Throw NoInicializado("Tipo")
			Return _Tipo
		End Get
		Set(value As Integer)
			l_Tipo = True
			If Not _Tipo.Equals(value) Then
				_Tipo = value
				OnPropertyChanged("Tipo")
			End If
		End Set
	End Property

	Protected l_Nombre As Boolean
	Protected _Nombre As String
	Public Property Nombre As String
		Get
			If Not l_Nombre Then Throw NoInicializado("Nombre")
			Return _Nombre
		End Get
		Set(value As String)
			' Equals is never called on Nothing. Going from Nothing to Nothing raises nothing,
			' while going from 'Ana' to Nothing clears the field and notifies.
			l_Nombre = True
			If _Nombre IsNot Nothing Then
				If Not _Nombre.Equals(value) Then
					_Nombre = value
					OnPropertyChanged("Nombre")
				End If
			Else
				If value IsNot Nothing Then
					_Nombre = value
					OnPropertyChanged("Nombre")
				End If
			End If
		End Set
	End Property

	Protected l_Apellidos As Boolean
	Protected _Apellidos As String
	Public Property Apellidos As String
		Get
			If Not l_Apellidos Then Throw NoInicializado("Apellidos")
			Return _Apellidos
		End Get
		Set(value As String)
			l_Apellidos = True
			If _Apellidos IsNot Nothing Then
				If Not _Apellidos.Equals(value) Then
					_Apellidos = value
					OnPropertyChanged("Apellidos")
				End If
			Else
				If value IsNot Nothing Then
					_Apellidos = value
					OnPropertyChanged("Apellidos")
				End If
			End If
		End Set
	End Property

	Protected _Articulos As Articulos_O_Row
	Public Property Articulos As Articulos_O_Row
		Get
			Return _Articulos
		End Get
		Set(value As Articulos_O_Row)
			' ChangeHandlers gets the old and new rows before the field is replaced. The
			' notification fires on every set, and the getter returns Nothing when unset instead
			' of throwing.
			ChangeHandlers(_Articulos, value)
			_Articulos = value
			OnPropertyChanged("Articulos")
		End Set
	End Property

	Public l_NombreApellidos As Boolean
	Public _NombreApellidos As String
	Public Property NombreApellidos As String
		Get
			If Not l_NombreApellidos Then Throw NoInicializado("NombreApellidos")
			Return _NombreApellidos
		End Get
		Set(value As String)
			l_NombreApellidos = True
			If _NombreApellidos IsNot Nothing Then
				If Not _NombreApellidos.Equals(value) Then
					_NombreApellidos = value
					OnPropertyChanged("NombreApellidos")
				End If
			Else
				If value IsNot Nothing Then
					_NombreApellidos = value
					OnPropertyChanged("NombreApellidos")
				End If
			End If
		End Set
	End Property

End Class
