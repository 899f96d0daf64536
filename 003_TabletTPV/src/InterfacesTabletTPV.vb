' Defines typed records and query descriptors for several tables, plus an import update record.
' Each *_Row class keeps every column in a backing field paired with an l_ flag that its setter
' raises, and getters throw until that flag is set. Setters raise OnPropertyChanged only when the
' stored value actually differs. Each *_SQL class lists its columns as cFieldSQL fields, names its
' table in Init, and builds its joins to related tables on first access. Each *_List class creates
' its SQL descriptor on first use and returns that same instance through SQLBase.
Imports EvnevioDatos
Imports ClasesBase
Imports StructsEvnevio

''' <summary>
''' Row for one field-level update: a table name, a column name, a record id, and the new value in
''' one of four typed slots. A generic loader can fill it by property number through SetValue.
''' </summary>
Public Class CamposUpdImportacion_NET_Row
	Inherits cRowBase

	''' <summary>
	''' Each l_ flag is True once its property's setter has run, even if the value did not change.
	''' Getters check only this flag, never the backing field.
	''' </summary>
	Protected l_evnevioID As Boolean
	Protected l_ID_Ficha As Boolean

	Protected _evnevioID As Integer
	Protected _ID_Ficha As Integer

	Protected l_Tabla As Boolean
	Protected l_Campo As Boolean
	Protected l_ValorStr As Boolean
	Protected l_ValorMemo As Boolean

	Protected _Tabla As String
	Protected _Campo As String
	Protected _ValorStr As String
	Protected _ValorMemo As String


	Protected l_ValorNum As Boolean
	Protected _ValorNum As Decimal
	Protected l_ValorFecha As Boolean
	Protected _ValorFecha As DateTime

	''' <summary>
	''' These numbers must match the PropID attributes and the SetValue cases. Renumbering one
	''' without the others would send loaded values to the wrong property.
	''' </summary>
	Enum Props
		evnevioID = 1
		Tabla = 2
		Campo = 3
		ID_Ficha = 4
		ValorNum = 5
		ValorFecha = 6
		ValorStr = 7
		ValorMemo = 8

	End Enum

	''' <summary>
	''' Reading before any assignment throws the exception built by NoInicializado, even though the
	''' backing field already holds 0.
	''' </summary>
	<PropID(Props.evnevioID)>
	Public Property evnevioID() As Integer
		Get
			If l_evnevioID Then
				Return _evnevioID
			Else
				Throw NoInicializado("evnevioID")
			End If
		End Get
		Set(ByVal value As Integer)
			' The flag is set before the comparison, so assigning the current value still marks
			' the property as loaded. On a new row, evnevioID = 0 sets the flag but raises no
			' change, because the field already holds 0.
			l_evnevioID = True
			If _evnevioID <> value Then
				_evnevioID = value
				OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property

	<PropID(Props.Tabla)>
	Public Property Tabla() As String
		Get
			If l_Tabla Then
				Return _Tabla
			Else
				Throw NoInicializado("Tabla")
			End If
		End Get
		Set(ByVal value As String)
			l_Tabla = True
			' Nothing is stored as "". Assigning Nothing to a fresh row therefore stores "",
			' raises a change, and later reads return "" rather than Nothing.
			If value Is Nothing Then value = ""
			' Nothing is normalized, so once assigned _Tabla is never Nothing again. The Else
			' branch runs only on the first assignment and always raises a change, even for "".
			If _Tabla IsNot Nothing Then
				If Not _Tabla.Equals(value) Then
					_Tabla = value
					OnPropertyChanged("Tabla")
				End If
			Else
				_Tabla = value
				OnPropertyChanged("Tabla")
			End If
		End Set
	End Property
	<PropID(Props.Campo)>
	Public Property Campo() As String
		Get
			If l_Campo Then
				Return _Campo
			Else
				Throw NoInicializado("Campo")
			End If
		End Get
		Set(ByVal value As String)
			l_Campo = True
			If value Is Nothing Then value = ""
			If _Campo IsNot Nothing Then
				' String.Equals is ordinal and case-sensitive. Replacing "Precio" with "PRECIO"
				' counts as a change and raises the event.
				If Not _Campo.Equals(value) Then
					_Campo = value
					OnPropertyChanged("Campo")
				End If
			Else
				_Campo = value
				OnPropertyChanged("Campo")
			End If
		End Set
	End Property


	<PropID(Props.ID_Ficha)>
	Public Property ID_Ficha() As Integer
		Get
			If l_ID_Ficha Then
				Return _ID_Ficha
			Else
				Throw NoInicializado("ID_Ficha")
			End If
		End Get
		Set(ByVal value As Integer)
			l_ID_Ficha = True
			If _ID_Ficha <> value Then
				_ID_Ficha = value
				OnPropertyChanged("ID_Ficha")
			End If
		End Set
	End Property


	<PropID(Props.ValorNum)>
	Public Property ValorNum() As Decimal
		Get
			If l_ValorNum Then
				Return _ValorNum
			Else
				Throw NoInicializado("ValorNum")
			End If
		End Get
		Set(ByVal value As Decimal)
			l_ValorNum = True
			' Decimal equality ignores scale. Setting 1.00 over a stored 1.0 raises no change and
			' keeps the stored 1.0.
			If _ValorNum <> value Then
				_ValorNum = value
				OnPropertyChanged("ValorNum")
			End If

		End Set
	End Property
	<PropID(Props.ValorFecha)>
	Public Property ValorFecha() As DateTime
		Get
			If l_ValorFecha Then
				Return _ValorFecha
			Else
				Throw NoInicializado("ValorFecha")
			End If
		End Get
		Set(ByVal value As DateTime)
			l_ValorFecha = True
			' DateTime inequality compares ticks only. A value that differs only in Kind raises no
			' change and leaves the old Kind stored.
			If _ValorFecha <> value Then
				_ValorFecha = value
				OnPropertyChanged("ValorFecha")
			End If

		End Set
	End Property
	<PropID(Props.ValorStr)>
	Public Property ValorStr() As String
		Get
			If l_ValorStr Then
				Return _ValorStr
			Else
				Throw NoInicializado("ValorStr")
			End If
		End Get
		Set(ByVal value As String)
			l_ValorStr = True
			If value Is Nothing Then value = ""
			If _ValorStr IsNot Nothing Then
				If Not _ValorStr.Equals(value) Then
					_ValorStr = value
					OnPropertyChanged("ValorStr")
				End If
			Else
				_ValorStr = value
				OnPropertyChanged("ValorStr")
			End If
		End Set
	End Property
	<PropID(Props.ValorMemo)>
	Public Property ValorMemo() As String
		Get
			If l_ValorMemo Then
				Return _ValorMemo
			Else
				Throw NoInicializado("ValorMemo")
			End If
		End Get
		Set(ByVal value As String)
			l_ValorMemo = True
			If value Is Nothing Then value = ""
			If _ValorMemo IsNot Nothing Then
				If Not _ValorMemo.Equals(value) Then
					_ValorMemo = value
					OnPropertyChanged("ValorMemo")
				End If
			Else
				_ValorMemo = value
				OnPropertyChanged("ValorMemo")
			End If
		End Set
	End Property


	''' <summary>
	''' Maps a numeric property id to its setter, so every assignment here still runs the setter's
	''' flag and change logic. For example, id 5 with a boxed Integer 7 sets ValorNum to 7D, and
	''' lSet returns True.
	''' </summary>
	Public Overrides Sub SetValue(nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
		Select Case nID_Property
			Case Props.evnevioID
				' CType from Object uses VB runtime conversion. A boxed Nothing becomes 0, and a
				' boxed Long outside the Integer range throws OverflowException.
				evnevioID = CType(xValue, Integer)
			Case Props.Tabla
				Tabla = CType(xValue, String)
			Case Props.Campo
				Campo = CType(xValue, String)
			Case Props.ID_Ficha
				ID_Ficha = CType(xValue, Integer)
			Case Props.ValorNum
				ValorNum = CType(xValue, Decimal)
			Case Props.ValorFecha
				ValorFecha = CType(xValue, DateTime)
			Case Props.ValorStr
				ValorStr = CType(xValue, String)
			Case Props.ValorMemo
				ValorMemo = CType(xValue, String)

			' An unrecognized id, such as 9 here, changes no field and returns with lSet False, so
			' the caller can tell the property was not applied.
			Case Else
				lSet = False
				Exit Sub
		End Select
		' This line is reached only through a matched Case, because the Else branch exits first.
		lSet = True
	End Sub

End Class
''' <summary>
''' Query descriptor for the zones table, holding one typed column field per column of the row
''' class.
''' </summary>
Public Class Zonas_NET_SQL
	Inherits cDatosSQL

	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Delegacion As cFieldSQL(Of Integer)
	''' <summary>
	''' This column is typed with the eDBStatus enum rather than a raw number, so conditions built
	''' on it take enum values.
	''' </summary>
	Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
	Public FechaAlta As cFieldSQL(Of DateTime)
	Public FechaModificacion As cFieldSQL(Of DateTime)
	Public Nombre As cFieldSQL(Of String)
	Public Longitud As cFieldSQL(Of Decimal)
	Public Latitud As cFieldSQL(Of Decimal)
	Public Radio As cFieldSQL(Of Decimal)


	''' <summary>
	''' evnevioID is the field that identifies a record of this table.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	''' <summary>
	''' MyBase.Init runs first, so the table and alias assigned here come after anything the base
	''' initialization sets.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()

		cTabla = xAppTablas.Zonas
		AliasOriginal = "Zonas"

	End Sub

End Class

''' <summary>
''' Typed list of zone rows. Its descriptor is created on the first SQL access and reused
''' afterwards.
''' </summary>
Public Class Zonas_NET_List
	Inherits EvnevioDatos.DatosList(Of Zonas_NET_Row)

	Private _SQL As Zonas_NET_SQL
	Public ReadOnly Property SQL() As Zonas_NET_SQL
		Get
			If _SQL Is Nothing Then
				_SQL = New Zonas_NET_SQL
			End If
			Return _SQL
		End Get
	End Property
	''' <summary>
	''' Returns the same cached descriptor as SQL, so base-class code and callers share one instance
	''' and its joins.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property

End Class
''' <summary>
''' Zone row following the same flag-and-change pattern. ID_Delegacion is numbered 9, after the
''' other properties, even though its field is declared near the top.
''' </summary>
Public Class Zonas_NET_Row
	Inherits EvnevioDatos.cRowBase


	Enum Props
		evnevioID = 1
		Activo = 2
		FechaAlta = 3
		FechaModificacion = 4
		Nombre = 5
		Longitud = 6
		Latitud = 7
		Radio = 8
		ID_Delegacion = 9
	End Enum


	Protected l_evnevioID As Boolean
	Protected l_ID_Delegacion As Boolean
	Protected _evnevioID As Integer
	<PropID(Props.evnevioID)>
	Public Property evnevioID() As Integer
		Get
			' Single-line If: the value is returned when loaded, otherwise the NoInicializado
			' exception is thrown.
			If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
		End Get
		Set(ByVal Value As Integer)
			l_evnevioID = True
			If _evnevioID <> Value Then
				_evnevioID = Value
				OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property
	Protected _ID_Delegacion As Integer

	Protected l_Activo As Boolean
	<PropID(Props.Activo)>
	Public Property Activo() As cFichaDBBase.eDBStatus
		Get
			If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
		End Get
		Set(ByVal Value As cFichaDBBase.eDBStatus)
			l_Activo = True
			If _Activo <> Value Then
				_Activo = Value
				OnPropertyChanged("Activo")
			End If
		End Set
	End Property
	Protected _Activo As cFichaDBBase.eDBStatus


	Protected l_FechaAlta As Boolean
	Protected l_FechaModificacion As Boolean


	Protected _FechaAlta As DateTime
	<PropID(Props.FechaAlta)>
	Public Property FechaAlta() As DateTime
		Get
			If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
		End Get
		Set(ByVal Value As DateTime)
			l_FechaAlta = True
			If _FechaAlta <> Value Then
				_FechaAlta = Value
				OnPropertyChanged("FechaAlta")
			End If
		End Set
	End Property
	Protected _FechaModificacion As DateTime
	<PropID(Props.FechaModificacion)>
	Public Property FechaModificacion() As DateTime
		Get
			If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
		End Get
		Set(ByVal Value As DateTime)
			l_FechaModificacion = True
			If _FechaModificacion <> Value Then
				_FechaModificacion = Value
				OnPropertyChanged("FechaModificacion")
			End If
		End Set
	End Property

	Protected l_Nombre As Boolean
	Protected _Nombre As String
	<PropID(Props.Nombre)>
	Public Property Nombre() As String
		Get
			If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
		End Get
		Set(ByVal Value As String)
			l_Nombre = True
			' As in the import row, Nothing is stored as "", so a loaded Nombre is never Nothing.
			If Value Is Nothing Then Value = ""
			If _Nombre IsNot Nothing Then
				If Not _Nombre.Equals(Value) Then
					_Nombre = Value
					OnPropertyChanged("Nombre")
				End If
			Else
				_Nombre = Value
				OnPropertyChanged("Nombre")
			End If
		End Set
	End Property

	Protected l_Longitud As Boolean
	Protected l_Latitud As Boolean
	Protected l_Radio As Boolean

	Protected _Longitud As Decimal
	<PropID(Props.Longitud)>
	Public Property Longitud() As Decimal
		Get
			If l_Longitud Then Return _Longitud Else Throw NoInicializado("Longitud")
		End Get
		Set(ByVal Value As Decimal)
			l_Longitud = True
			If _Longitud <> Value Then
				_Longitud = Value
				OnPropertyChanged("Longitud")
			End If
		End Set
	End Property

	Protected _Latitud As Decimal
	<PropID(Props.Latitud)>
	Public Property Latitud() As Decimal
		Get
			If l_Latitud Then Return _Latitud Else Throw NoInicializado("Latitud")
		End Get
		Set(ByVal Value As Decimal)
			l_Latitud = True
			If _Latitud <> Value Then
				_Latitud = Value
				OnPropertyChanged("Latitud")
			End If
		End Set
	End Property

	Protected _Radio As Decimal
	<PropID(Props.Radio)>
	Public Property Radio() As Decimal
		Get
			If l_Radio Then Return _Radio Else Throw NoInicializado("Radio")
		End Get
		Set(ByVal Value As Decimal)
			l_Radio = True
			If _Radio <> Value Then
				_Radio = Value
				OnPropertyChanged("Radio")
			End If
		End Set
	End Property
	<PropID(Props.ID_Delegacion)>
	Public Property ID_Delegacion() As Integer
		Get
			If l_ID_Delegacion Then Return _ID_Delegacion Else Throw NoInicializado("ID_Delegacion")
		End Get
		Set(ByVal Value As Integer)
			l_ID_Delegacion = True
			If _ID_Delegacion <> Value Then
				_ID_Delegacion = Value
				OnPropertyChanged("ID_Delegacion")
			End If
		End Set
	End Property

	''' <summary>
	''' Same dispatch as the import row, but with nine ids. Id 9 sets ID_Delegacion, and any other
	''' number, such as 10, leaves lSet False.
	''' </summary>
	Public Overrides Sub SetValue(nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
		Select Case nID_Property
			Case Props.evnevioID
				evnevioID = CType(xValue, Integer)
			Case Props.Activo
				Activo = CType(xValue, cFichaDBBase.eDBStatus)
			Case Props.FechaAlta
				FechaAlta = CType(xValue, DateTime)
			Case Props.FechaModificacion
				FechaModificacion = CType(xValue, DateTime)
			Case Props.Nombre
				Nombre = CType(xValue, String)
			Case Props.Longitud
				Longitud = CType(xValue, Decimal)
			Case Props.Latitud
				Latitud = CType(xValue, Decimal)
			Case Props.Radio
				Radio = CType(xValue, Decimal)
			Case Props.ID_Delegacion
				ID_Delegacion = CType(xValue, Integer)
			Case Else
				lSet = False
				Exit Sub
		End Select
		lSet = True
	End Sub

End Class
''' <summary>
''' Query descriptor for the remote blob table. It offers two lazily built joins: to articles and to
''' local blob copies.
''' </summary>
Public Class AppBlobs_O_SQL
	Inherits cDatosSQL

	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Origen As cFieldSQL(Of Integer)
	Public Orden As cFieldSQL(Of Integer)
	Public TipoRecurso As cFieldSQL(Of Integer)
	Public ID_BlobOrigen As cFieldSQL(Of Integer)
	''' <summary>
	''' The origin type column is typed with an enum. The article join filters on it.
	''' </summary>
	Public TipoOrigen As cFieldSQL(Of cEnums.eAppBlobs_TipoOrigen_O)

	Public Nombre As cFieldSQL(Of String)
	Public DescripcionAmplia As cFieldSQL(Of String)
	Public FechaModificacion As cFieldSQL(Of DateTime)
	Public Recurso As cFieldSQL(Of Object)

	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	Protected Overrides Sub Init()
		MyBase.Init()

		cTabla = xAppTablas.AppBlobs
		AliasOriginal = "AppBlobs"

	End Sub


	''' <summary>
	''' Shadows hides any base member with this name, so code holding a cDatosSQL reference does not
	''' reach this join. The descriptor is cached, so JoinTabla runs once per instance.
	''' </summary>
	Public Shadows ReadOnly Property Articulos As Articulos_O_SQL
		Get
			If _Articulos Is Nothing Then
				_Articulos = New Articulos_O_SQL
				' Both conditions must hold. A blob whose ID_Origen equals an article id but whose
				' TipoOrigen differs does not join.
				_Articulos.JoinTabla(Me, {ID_Origen.IGUAL(_Articulos.verialID), TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.Articulos)})
			End If
			Return _Articulos
		End Get
	End Property

	Public ReadOnly Property AppBlobsLocal As AppBlobsSQL
		Get
			If _AppBlobsLocal Is Nothing Then
				_AppBlobsLocal = New AppBlobsSQL
				_AppBlobsLocal.AliasOriginal = "AppBlobsLocal"
				' The join runs from this blob's evnevioID to the local blob's ID_BlobOrigen, so
				' one blob here can match several local rows.
				_AppBlobsLocal.JoinTabla(Me, {evnevioID.IGUAL(_AppBlobsLocal.ID_BlobOrigen)})
			End If
			Return _AppBlobsLocal
		End Get
	End Property
	Private _Articulos As Articulos_O_SQL
	Private _AppBlobsLocal As AppBlobsSQL
End Class
Public Class AppBlobs_O_List
	Inherits EvnevioDatos.DatosList(Of AppBlobs_O_Row)

	Private _SQL As AppBlobs_O_SQL
	Public ReadOnly Property SQL() As AppBlobs_O_SQL
		Get
			If _SQL Is Nothing Then
				_SQL = New AppBlobs_O_SQL
			End If
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class
''' <summary>
''' Remote blob row. Unlike the import and zone rows, it has no PropID attributes or SetValue
''' override, and its string and object setters keep Nothing instead of turning it into "".
''' </summary>
Public Class AppBlobs_O_Row
	Inherits EvnevioDatos.cRowBase

	Protected l_evnevioID As Boolean
	Protected l_TipoOrigen As Boolean
	Protected l_ID_Origen As Boolean
	Protected l_Orden As Boolean
	Protected l_TipoRecurso As Boolean
	Protected l_ID_BlobOrigen As Boolean

	Protected _evnevioID As Integer
	Protected _ID_Origen As Integer
	Protected _Orden As Integer
	Protected _TipoRecurso As Integer
	Protected _ID_BlobOrigen As Integer
	Protected _TipoOrigen As cEnums.eAppBlobs_TipoOrigen_O

	Protected l_Nombre As Boolean
	Protected l_DescripcionAmplia As Boolean
	Protected _Nombre As String
	Protected _DescripcionAmplia As String


	Protected l_FechaModificacion As Boolean
	Protected _FechaModificacion As DateTime


	Protected l_Recurso As Boolean
	Protected _Recurso As Object


	Public Property evnevioID() As Integer
		Get
			If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
		End Get
		Set(ByVal value As Integer)
			l_evnevioID = True
			' Integer.Equals gives the same result as <> here. The event is raised only for a
			' different number.
			If Not _evnevioID.Equals(value) Then
				_evnevioID = value
				OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property

	Public Property TipoOrigen As cEnums.eAppBlobs_TipoOrigen_O
		Get
			If l_TipoOrigen Then Return _TipoOrigen Else Throw NoInicializado("TipoOrigen")
		End Get
		Set(ByVal value As cEnums.eAppBlobs_TipoOrigen_O)
			l_TipoOrigen = True
			If Not _TipoOrigen.Equals(value) Then
				_TipoOrigen = value
				OnPropertyChanged("TipoOrigen")
			End If
		End Set
	End Property

	Public Property ID_Origen() As Integer
		Get
			If l_ID_Origen Then Return _ID_Origen Else Throw NoInicializado("ID_Origen")
		End Get
		Set(ByVal value As Integer)
			l_ID_Origen = True
			If Not _ID_Origen.Equals(value) Then
				_ID_Origen = value
				OnPropertyChanged("ID_Origen")
			End If
		End Set
	End Property

	Public Property Orden() As Integer
		Get
			If l_Orden Then Return _Orden Else Throw NoInicializado("Orden")
		End Get
		Set(ByVal value As Integer)
			l_Orden = True
			If Not _Orden.Equals(value) Then
				_Orden = value
				OnPropertyChanged("Orden")
			End If
		End Set
	End Property

	Public Property Nombre() As String
		Get
			If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
		End Get
		Set(ByVal value As String)
			l_Nombre = True
			' Nothing is kept as is. A fresh row given Nothing stays Nothing with no event but
			' reads back Nothing without throwing. A stored "x" replaced by Nothing raises a
			' change.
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

	Public Property DescripcionAmplia() As String
		Get
			If l_DescripcionAmplia Then Return _DescripcionAmplia Else Throw NoInicializado("DescripcionAmplia")
		End Get
		Set(ByVal value As String)
			l_DescripcionAmplia = True
			If _DescripcionAmplia IsNot Nothing Then
				If Not _DescripcionAmplia.Equals(value) Then
					_DescripcionAmplia = value
					OnPropertyChanged("DescripcionAmplia")
				End If
			Else
				If value IsNot Nothing Then
					_DescripcionAmplia = value
					OnPropertyChanged("DescripcionAmplia")
				End If
			End If
		End Set
	End Property

	Public Property TipoRecurso() As Integer
		Get
			If l_TipoRecurso Then Return _TipoRecurso Else Throw NoInicializado("TipoRecurso")
		End Get
		Set(ByVal value As Integer)
			l_TipoRecurso = True
			If Not _TipoRecurso.Equals(value) Then
				_TipoRecurso = value
				OnPropertyChanged("TipoRecurso")
			End If
		End Set
	End Property

	Public Property FechaModificacion() As DateTime
		Get
			If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
		End Get
		Set(ByVal value As DateTime)
			l_FechaModificacion = True
			If Not _FechaModificacion.Equals(value) Then
				_FechaModificacion = value
				OnPropertyChanged("FechaModificacion")
			End If
		End Set
	End Property

	Public Property ID_BlobOrigen() As Integer
		Get
			If l_ID_BlobOrigen Then Return _ID_BlobOrigen Else Throw NoInicializado("ID_BlobOrigen")
		End Get
		Set(ByVal value As Integer)
			l_ID_BlobOrigen = True
			If Not _ID_BlobOrigen.Equals(value) Then
				_ID_BlobOrigen = value
				OnPropertyChanged("ID_BlobOrigen")
			End If
		End Set
	End Property

	Public Property Recurso() As Object
		Get
			If l_Recurso Then Return _Recurso Else Throw NoInicializado("Recurso")
		End Get
		Set(ByVal value As Object)
			l_Recurso = True
			' Object.Equals decides whether this is a change. For types that don't override
			' Equals, such as arrays, a new instance with the same contents still counts as a
			' change.
			If _Recurso IsNot Nothing Then
				If Not _Recurso.Equals(value) Then
					_Recurso = value
					OnPropertyChanged("Recurso")
				End If
			Else
				If value IsNot Nothing Then
					_Recurso = value
					OnPropertyChanged("Recurso")
				End If
			End If
		End Set
	End Property


	''' <summary>
	''' Navigation to the joined article row. It has no loaded flag, so it returns Nothing until
	''' assigned instead of throwing.
	''' </summary>
	Public Overloads Property Articulos() As Articulos_O_Row
		Get
			Return _Articulos
		End Get
		Set(ByVal value As Articulos_O_Row)

			' ChangeHandlers receives the old row before the field is overwritten, because the old
			' reference is lost after assignment. The change event is raised even when the same
			' instance is assigned again.
			ChangeHandlers(_Articulos, value)
			_Articulos = value
			OnPropertyChanged("Articulos")
		End Set
	End Property


	Public Overloads Property AppBlobsLocal() As AppBlobsRow
		Get
			Return _AppBlobsLocal
		End Get
		Set(ByVal value As AppBlobsRow)
			ChangeHandlers(_AppBlobsLocal, value)
			_AppBlobsLocal = value
			OnPropertyChanged("AppBlobsLocal")
		End Set
	End Property

	Protected _Articulos As Articulos_O_Row

	Protected _AppBlobsLocal As AppBlobsRow


End Class
''' <summary>
''' Query descriptor for the article-supplier table, with lazily built joins to articles and
''' suppliers.
''' </summary>
Public Class ArtProveedor_O_SQL
	Inherits cDatosSQL

	Public evnevioID As cFieldSQL(Of Integer)
	Public ID_Articulo As cFieldSQL(Of Integer)
	Public ID_Proveedor As cFieldSQL(Of Integer)
	Public Pactado As cFieldSQL(Of Integer)
	Public BarrasProveedor As cFieldSQL(Of String)
	Public Precio As cFieldSQL(Of Decimal)
	Public Dto As cFieldSQL(Of Decimal)
	Public Fecha As cFieldSQL(Of DateTime)


	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	Protected Overrides Sub Init()
		MyBase.Init()

		cTabla = xAppTablas.ArtProveedor
		AliasOriginal = "ArtProveedor"

	End Sub

	''' <summary>
	''' Cached on first access like the joins on the blob descriptor. Shadows hides any base member
	''' named Articulos when the descriptor is used through a base reference.
	''' </summary>
	Public Shadows ReadOnly Property Articulos As Articulos_O_SQL
		Get
			If _Articulos Is Nothing Then
				_Articulos = New Articulos_O_SQL
				' Joins on ID_Articulo only, so each supplier term matches at most the article
				' with that evnevioID.
				_Articulos.JoinTabla(Me, {ID_Articulo.IGUAL(_Articulos.verialID)})
			End If
			Return _Articulos
		End Get
	End Property

	Public Shadows ReadOnly Property Proveedores As Proveedores_O_SQL
		Get
			If _Proveedores Is Nothing Then
				_Proveedores = New Proveedores_O_SQL
				' Joins on ID_Proveedor against the supplier's evnevioID, built once like the
				' article join.
				_Proveedores.JoinTabla(Me, {ID_Proveedor.IGUAL(_Proveedores.evnevioID)})
			End If
			Return _Proveedores
		End Get
	End Property
	Private _Articulos As Articulos_O_SQL
	Private _Proveedores As Proveedores_O_SQL

End Class
''' <summary>
''' Typed list of article-supplier rows. It creates its descriptor once and exposes it through
''' SQLBase.
''' </summary>
Public Class ArtProveedor_O_List
	Inherits EvnevioDatos.DatosList(Of ArtProveedor_O_Row)

	Private _SQL As ArtProveedor_O_SQL
	Public ReadOnly Property SQL() As ArtProveedor_O_SQL
		Get
			If _SQL Is Nothing Then
				_SQL = New ArtProveedor_O_SQL
			End If
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property


End Class
''' <summary>
''' Article-supplier row with the same per-field flag pattern. It has no SetValue override, and its
''' only string column keeps Nothing as is.
''' </summary>
Public Class ArtProveedor_O_Row
	Inherits EvnevioDatos.cRowBase

	Protected l_evnevioID As Boolean
	Protected l_ID_Articulo As Boolean
	Protected l_ID_Proveedor As Boolean
	Protected l_Pactado As Boolean


	Protected _evnevioID As Integer
	Protected _ID_Articulo As Integer
	Protected _ID_Proveedor As Integer
	Protected _Pactado As Integer


	Protected l_BarrasProveedor As Boolean
	Protected _BarrasProveedor As String
	Protected l_Precio As Boolean
	Protected l_Dto As Boolean
	Protected _Precio As Decimal
	Protected _Dto As Decimal

	Protected l_Fecha As Boolean
	Protected _Fecha As DateTime

	Public Property evnevioID() As Integer
		Get
			If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
		End Get
		Set(ByVal value As Integer)
			l_evnevioID = True
			If _evnevioID <> value Then
				_evnevioID = value
				OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property

	Public Property ID_Articulo() As Integer
		Get
			If l_ID_Articulo Then Return _ID_Articulo Else Throw NoInicializado("ID_Articulo")
		End Get
		Set(ByVal value As Integer)
			l_ID_Articulo = True
			If _ID_Articulo <> value Then
				_ID_Articulo = value
				OnPropertyChanged("ID_Articulo")
			End If
		End Set
	End Property

	Public Property ID_Proveedor() As Integer
		Get
			If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("ID_Proveedor")
		End Get
		Set(ByVal value As Integer)
			l_ID_Proveedor = True
			If _ID_Proveedor <> value Then
				_ID_Proveedor = value
				OnPropertyChanged("ID_Proveedor")
			End If
		End Set
	End Property

	Public Property BarrasProveedor() As String
		Get
			If l_BarrasProveedor Then Return _BarrasProveedor Else Throw NoInicializado("BarrasProveedor")
		End Get
		Set(ByVal value As String)
			l_BarrasProveedor = True
			' With nothing stored and Nothing assigned, no event is raised, but the flag makes
			' later reads return Nothing without throwing.
			If _BarrasProveedor IsNot Nothing Then
				If Not _BarrasProveedor.Equals(value) Then
					_BarrasProveedor = value
					OnPropertyChanged("BarrasProveedor")
				End If
			Else
				If value IsNot Nothing Then
					_BarrasProveedor = value
					OnPropertyChanged("BarrasProveedor")
				End If
			End If
		End Set
	End Property

	Public Property Precio() As Decimal
		Get
			If l_Precio Then Return _Precio Else Throw NoInicializado("Precio")
		End Get
		Set(ByVal value As Decimal)
			l_Precio = True
			' As elsewhere, Decimal comparison ignores scale. Replacing 10.5 with 10.50 raises no
			' change.
			If _Precio <> value Then
				_Precio = value
				OnPropertyChanged("Precio")
			End If
		End Set
	End Property

	Public Property Dto() As Decimal
		Get
			If l_Dto Then Return _Dto Else Throw NoInicializado("Dto")
		End Get
		Set(ByVal value As Decimal)
			l_Dto = True
			If _Dto <> value Then
				_Dto = value
				OnPropertyChanged("Dto")
			End If
		End Set
	End Property

	Public Property Fecha() As DateTime
		Get
			If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
		End Get
		Set(ByVal value As DateTime)
			l_Fecha = True
			' Ticks-only comparison: a Fecha differing only in DateTimeKind is treated as
			' unchanged.
			If _Fecha <> value Then
				_Fecha = value
				OnPropertyChanged("Fecha")
			End If
		End Set
	End Property

	Public Property Pactado() As Integer
		Get
			If l_Pactado Then Return _Pactado Else Throw NoInicializado("Pactado")
		End Get
		Set(ByVal value As Integer)
			l_Pactado = True
			If _Pactado <> value Then
				_Pactado = value
				OnPropertyChanged("Pactado")
			End If
		End Set
	End Property


	Public Overloads Property Articulos() As Articulos_O_Row
		Get
			Return _Articulos
		End Get
		Set(ByVal value As Articulos_O_Row)
			' The outgoing supplier-term article is handed to ChangeHandlers before being
			' replaced. The event fires on every assignment, including Nothing.
			ChangeHandlers(_Articulos, value)
			_Articulos = value
			OnPropertyChanged("Articulos")
		End Set
	End Property

	Public Overloads Property Proveedores() As Proveedores_O_Row
		Get
			Return _Proveedores
		End Get
		Set(ByVal value As Proveedores_O_Row)
			ChangeHandlers(_Proveedores, value)
			_Proveedores = value
			OnPropertyChanged("Proveedores")
		End Set
	End Property
	''' <summary>
	''' The navigation fields are Protected, so derived classes can set them directly without
	''' ChangeHandlers or a change event.
	''' </summary>
	Protected _Articulos As Articulos_O_Row
	Protected _Proveedores As Proveedores_O_Row


End Class
