' Maps the comments table through three parts: the SQL builder lists four columns and names the
' table in Init, the list lazily creates and keeps a single builder, and the row stores one record
' with a loaded flag per column. Reading a column before it is assigned throws, and setters report
' a change only when the stored value actually differs.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query builder for the comments table, keyed by evnevioID. It defines no joins.
''' </summary>
Public Class Comentarios_O_SQL
	Inherits cDatosSQL
	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Grupo As cFieldSQL(Of Integer)
	Public Formato As cFieldSQL(Of Integer)
	Public Comentario As cFieldSQL(Of String)
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = xAppTablas.Comentarios
		Me.AliasOriginal = "Comentarios"
	End Sub
End Class
Public Class Comentarios_O_List
	Inherits DatosList(Of Comentarios_O_Row)
	Private _SQL As Comentarios_O_SQL
	Public ReadOnly Property SQL As Comentarios_O_SQL
		Get
			' Lazily created once per list, and the same instance also backs SQLBase.
			If _SQL Is Nothing Then _SQL = New Comentarios_O_SQL
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class
Public Class Comentarios_O_Row
	Inherits cRowBase
	Protected l_evnevioID As Boolean
	Protected l_ID_Grupo As Boolean
	Protected l_Formato As Boolean
	Protected _evnevioID As Integer
	Protected _ID_Grupo As Integer
	Protected _Formato As Integer
	Public Property evnevioID As Integer
		Get
			If l_evnevioID Then
				Return _evnevioID
			Else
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
	Public Property ID_Grupo As Integer
		Get
			If l_ID_Grupo Then
				Return _ID_Grupo
			Else
				Throw NoInicializado(NameOf(ID_Grupo))
			End If
		End Get
		Set(value As Integer)
			' Integer columns compare by value, so setting ID_Grupo to 5 when it already holds 5
			' keeps the flag set but raises no PropertyChanged.
			l_ID_Grupo = True
			If _ID_Grupo = value Then Exit Property
			_ID_Grupo = value
			OnPropertyChanged(NameOf(ID_Grupo))
		End Set
	End Property
	Public Property Formato As Integer
		Get
			If l_Formato Then
				Return _Formato
			Else
				Throw NoInicializado(NameOf(Formato))
			End If
		End Get
		Set(value As Integer)
			l_Formato = True
			If _Formato = value Then Exit Property
			_Formato = value
			OnPropertyChanged(NameOf(Formato))
		End Set
	End Property
	Protected l_Comentario As Boolean
	Protected _Comentario As String
	Public Property Comentario As String
		Get
			If l_Comentario Then
				Return _Comentario
			Else
				Throw NoInicializado(NameOf(Comentario))
			End If
		End Get
		Set(value As String)
			' Assigning Nothing to a fresh row marks Comentario loaded but raises nothing, while
			' replacing existing text with Nothing does notify, since Equals(Nothing) is False.
			l_Comentario = True
			If _Comentario IsNot Nothing Then
				If _Comentario.Equals(value) Then Exit Property
				_Comentario = value
				OnPropertyChanged(NameOf(Comentario))
			Else
				If value Is Nothing Then Exit Property
				_Comentario = value
				OnPropertyChanged(NameOf(Comentario))
			End If
		End Set
	End Property
End Class
