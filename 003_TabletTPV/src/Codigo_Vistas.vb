' Describes the ArtStocks table for queries and holds its rows. ArtStocks_O_SQL declares the
' columns, the key and two optional joins; ArtStocks_O_List owns one such query object;
' ArtStocks_O_Row keeps the values of a single record. A query gets the article or warehouse join
' only if code reads the matching property on the SQL object. The row's Articulos and Almacenes
' properties hold the linked rows as separate objects. Scalar values on a row must be set before
' they can be read, and notices fire only on real changes.
Imports EvnevioDatos

Public Class ArtStocks_O_SQL
	Inherits cDatosSQL

	Public evnevioID As cFieldSQL(Of Int32)
	Public ID_Articulo As cFieldSQL(Of Int32)
	Public ID_Almacen As cFieldSQL(Of Int32)
	Public TipoOrigen As cFieldSQL(Of Int32)
	Public ID_Origen As cFieldSQL(Of Int32)
	Public Lote As cFieldSQL(Of String)
	Public Caducidad As cFieldSQL(Of Date)
	Public Stock As cFieldSQL(Of Decimal)
	Public StockAux As cFieldSQL(Of Decimal)
	Public Coste As cFieldSQL(Of Decimal)
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return Me.evnevioID
		End Get
	End Property
	''' <summary>
	''' The base Init runs first, so the table name set here wins. The name comes from
	''' StructsEvnevio.xAppTablas.ArtStocks rather than a literal, and AliasOriginal is set
	''' separately.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = StructsEvnevio.xAppTablas.ArtStocks
		Me.AliasOriginal = "ArtStocks"
	End Sub

	Private _Articulos As Articulos_O_SQL
	''' <summary>
	''' Articulos and Almacenes follow the same lazy pattern. Each join is added only on its first
	''' read: ID_Articulo matches the article's evnevioID, and ID_Almacen matches the warehouse's
	''' evnevioID. Reading both properties adds both joins, each once.
	''' </summary>
	Public ReadOnly Property Articulos As Articulos_O_SQL
		Get
			If (Me._Articulos Is Nothing) Then
				Me._Articulos = New Articulos_O_SQL()
				' The article join compares ID_Articulo with the article table's verialID field,
				' while the warehouse join below compares ID_Almacen with evnevioID.
				Me._Articulos.JoinTabla(Me, Me.ID_Articulo.IGUAL(Me._Articulos.verialID))
			End If
			Return Me._Articulos
		End Get
	End Property
	Private _Almacenes As Almacenes_O_SQL
	Public ReadOnly Property Almacenes As Almacenes_O_SQL
		Get
			If (Me._Almacenes Is Nothing) Then
				Me._Almacenes = New Almacenes_O_SQL()
				Me._Almacenes.JoinTabla(Me, Me.ID_Almacen.IGUAL(Me._Almacenes.evnevioID))
			End If
			Return Me._Almacenes
		End Get
	End Property
End Class

Public Class ArtStocks_O_List
	Inherits DatosList(Of ArtStocks_O_Row)

	Private _SQL As ArtStocks_O_SQL
	Public ReadOnly Property SQL As ArtStocks_O_SQL
		Get
			' The query object is created on first read and kept, so SQL and SQLBase always return
			' the same object. A join added by reading SQL.Articulos therefore stays on the object
			' the base list gets from SQLBase.
			If (Me._SQL Is Nothing) Then Me._SQL = New ArtStocks_O_SQL
			Return Me._SQL
		End Get
	End Property

	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return Me.SQL
		End Get
	End Property
End Class

Public Class ArtStocks_O_Row
	Inherits cRowBase

	Protected l_evnevioID As Boolean
	Protected l_ID_Articulo As Boolean
	Protected l_ID_Almacen As Boolean
	Protected l_TipoOrigen As Boolean
	Protected l_ID_Origen As Boolean
	Protected _evnevioID As Int32
	Protected _ID_Articulo As Int32
	Protected _ID_Almacen As Int32
	Protected _TipoOrigen As Int32
	Protected _ID_Origen As Int32
	Protected l_Lote As Boolean
	Protected _Lote As String
	Protected l_Caducidad As Boolean
	Protected _Caducidad As Date
	Protected l_Stock As Boolean
	Protected l_StockAux As Boolean
	Protected l_Coste As Boolean
	Protected _Stock As Decimal
	Protected _StockAux As Decimal
	Protected _Coste As Decimal


	''' <summary>
	''' Every scalar property here follows one pattern. The getter throws the exception from
	''' NoInicializado until the setter has run once. The setter sets the flag first, then stores
	''' the value and notifies only when Equals reports a change.
	''' </summary>
	Public Property evnevioID As Int32
		Get
			If (Me.l_evnevioID = True) Then Return Me._evnevioID
			Throw Me.NoInicializado("evnevioID")
		End Get
		Set(ByVal value As Int32)
			Me.l_evnevioID = True
			If (Me._evnevioID.Equals(value) = False) Then
				Me._evnevioID = value
				Me.OnPropertyChanged("evnevioID")
			End If
		End Set
	End Property
	Public Property ID_Articulo As Int32
		Get
			If (Me.l_ID_Articulo = True) Then Return Me._ID_Articulo
			Throw Me.NoInicializado("ID_Articulo")
		End Get
		Set(ByVal value As Int32)
			Me.l_ID_Articulo = True
			If (Me._ID_Articulo.Equals(value) = False) Then
				Me._ID_Articulo = value
				Me.OnPropertyChanged("ID_Articulo")
			End If
		End Set
	End Property
	Public Property ID_Almacen As Int32
		Get
			If (Me.l_ID_Almacen = True) Then Return Me._ID_Almacen
			Throw Me.NoInicializado("ID_Almacen")
		End Get
		Set(ByVal value As Int32)
			Me.l_ID_Almacen = True
			If (Me._ID_Almacen.Equals(value) = False) Then
				Me._ID_Almacen = value
				Me.OnPropertyChanged("ID_Almacen")
			End If
		End Set
	End Property
	Public Property Lote As String
		Get
			If (Me.l_Lote = True) Then Return Me._Lote
			Throw Me.NoInicializado("Lote")
		End Get
		Set(ByVal value As String)
			Me.l_Lote = True
			' The comparison is null-aware. With Nothing stored, assigning Nothing changes nothing
			' and raises no notice; with text stored, assigning Nothing makes Equals false, so
			' Nothing is stored and notified. String.Equals is ordinal and case-sensitive, so
			' going from "A1" to "a1" notifies.
			If (Me._Lote Is Nothing = False) Then
				If (Me._Lote.Equals(value) = False) Then
					Me._Lote = value
					Me.OnPropertyChanged("Lote")
				End If
			Else
				If (value Is Nothing = False) Then
					Me._Lote = value
					Me.OnPropertyChanged("Lote")
				End If
			End If
		End Set
	End Property
	Public Property Caducidad As Date
		Get
			If (Me.l_Caducidad = True) Then Return Me._Caducidad
			Throw Me.NoInicializado("Caducidad")
		End Get
		Set(ByVal value As Date)
			Me.l_Caducidad = True
			If (Me._Caducidad.Equals(value) = False) Then
				Me._Caducidad = value
				Me.OnPropertyChanged("Caducidad")
			End If
		End Set
	End Property
	Public Property TipoOrigen As Int32
		Get
			If (Me.l_TipoOrigen = True) Then Return Me._TipoOrigen
			Throw Me.NoInicializado("TipoOrigen")
		End Get
		Set(ByVal value As Int32)
			Me.l_TipoOrigen = True
			If (Me._TipoOrigen.Equals(value) = False) Then
				Me._TipoOrigen = value
				Me.OnPropertyChanged("TipoOrigen")
			End If
		End Set
	End Property
	Public Property ID_Origen As Int32
		Get
			If (Me.l_ID_Origen = True) Then Return Me._ID_Origen
			Throw Me.NoInicializado("ID_Origen")
		End Get
		Set(ByVal value As Int32)
			Me.l_ID_Origen = True
			If (Me._ID_Origen.Equals(value) = False) Then
				Me._ID_Origen = value
				Me.OnPropertyChanged("ID_Origen")
			End If
		End Set
	End Property
	Public Property Stock As Decimal
		Get
			If (Me.l_Stock = True) Then Return Me._Stock
			Throw Me.NoInicializado("Stock")
		End Get
		Set(ByVal value As Decimal)
			Me.l_Stock = True
			' Decimal.Equals compares numeric value, not scale. With 2.5 stored, assigning 2.50
			' counts as equal, so the field keeps 2.5 and raises no notice.
			If (Me._Stock.Equals(value) = False) Then
				Me._Stock = value
				Me.OnPropertyChanged("Stock")
			End If
		End Set
	End Property
	Public Property StockAux As Decimal
		Get
			If (Me.l_StockAux = True) Then Return Me._StockAux
			Throw Me.NoInicializado("StockAux")
		End Get
		Set(ByVal value As Decimal)
			Me.l_StockAux = True
			If (Me._StockAux.Equals(value) = False) Then
				Me._StockAux = value
				Me.OnPropertyChanged("StockAux")
			End If
		End Set
	End Property
	Public Property Coste As Decimal
		Get
			If (Me.l_Coste = True) Then Return Me._Coste
			Throw Me.NoInicializado("Coste")
		End Get
		Set(ByVal value As Decimal)
			Me.l_Coste = True
			If (Me._Coste.Equals(value) = False) Then
				Me._Coste = value
				Me.OnPropertyChanged("Coste")
			End If
		End Set
	End Property


	Protected _Articulos As Articulos_O_Row
	Public Property Articulos As Articulos_O_Row
		Get
			Return Me._Articulos
		End Get
		Set(ByVal value As Articulos_O_Row)
			' There is no equality check here. Every assignment, even of the same row, calls
			' ChangeHandlers with the old and new row, replaces the field and raises the notice.
			' The getter never throws and gives Nothing until a row is set.
			ChangeHandlers(_Articulos, value)
			Me._Articulos = value
			Me.OnPropertyChanged("Articulos")
		End Set
	End Property
	Protected _Almacenes As Almacenes_O_Row
	Public Property Almacenes As Almacenes_O_Row
		Get
			Return Me._Almacenes
		End Get
		Set(ByVal value As Almacenes_O_Row)
			' ChangeHandlers is called before the field is overwritten, so the previous row is the
			' one passed as its first argument.
			ChangeHandlers(_Almacenes, value)
			Me._Almacenes = value
			Me.OnPropertyChanged("Almacenes")
		End Set
	End Property
End Class
