' Describes tax rates as a query builder, a list and a row. The builder lists the rate columns
' alongside activity, lock, comment and start-date columns, and offers one cached join to the tax
' group. The rate columns are eight purchase and eight sale IVA slots plus RECompra2, REVenta2 and
' IGIC_Minorista. The list owns a single builder created on first use, and its rows hold one
' record each with a loaded flag per column. A row can also carry the joined group as
' Grupos_GrupoImpuesto, whose setter and that of ID_GrupoImpuesto never touch each other.
Imports EvnevioDatos
Imports StructsEvnevio

Public Class Impuestos_O_SQL
	Inherits cDatosSQL
	''' <summary>
	''' Each public field is a typed column handle, and its Integer, Date or Decimal type matches
	''' the row property of the same name.
	''' </summary>
	Public evnevioID As cFieldSQL(Of Integer)
	Public Activo As cFieldSQL(Of Integer)
	Public ID_GrupoImpuesto As cFieldSQL(Of Integer)
	Public Bloqueada As cFieldSQL(Of Integer)
	Public ID_Comentario As cFieldSQL(Of Integer)
	Public FechaInicial As cFieldSQL(Of Date)
	Public IVACompra1 As cFieldSQL(Of Decimal)
	Public IVACompra2 As cFieldSQL(Of Decimal)
	Public IVACompra3 As cFieldSQL(Of Decimal)
	Public IVACompra4 As cFieldSQL(Of Decimal)
	Public IVACompra5 As cFieldSQL(Of Decimal)
	Public IVACompra6 As cFieldSQL(Of Decimal)
	Public IVACompra7 As cFieldSQL(Of Decimal)
	Public IVACompra8 As cFieldSQL(Of Decimal)
	Public RECompra2 As cFieldSQL(Of Decimal)
	Public IVAVenta1 As cFieldSQL(Of Decimal)
	Public IVAVenta2 As cFieldSQL(Of Decimal)
	Public IVAVenta3 As cFieldSQL(Of Decimal)
	Public IVAVenta4 As cFieldSQL(Of Decimal)
	Public IVAVenta5 As cFieldSQL(Of Decimal)
	Public IVAVenta6 As cFieldSQL(Of Decimal)
	Public IVAVenta7 As cFieldSQL(Of Decimal)
	Public IVAVenta8 As cFieldSQL(Of Decimal)
	Public REVenta2 As cFieldSQL(Of Decimal)
	Public IGIC_Minorista As cFieldSQL(Of Decimal)
	''' <summary>
	''' evnevioID is the key column the base class uses to identify a row of this table.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return evnevioID
		End Get
	End Property
	''' <summary>
	''' Base Init runs first, and table and alias are set afterwards so they are the values this
	''' builder ends with.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		Me.cTabla = xAppTablas.Impuestos
		Me.AliasOriginal = "Impuestos"
	End Sub
	''' <summary>
	''' Joins the tax group by matching ID_GrupoImpuesto against the group's evnevioID. The builder
	''' is created on first read and cached, so later reads return the same instance and JoinTabla
	''' runs once per Impuestos_O_SQL.
	''' </summary>
	Public ReadOnly Property Grupos_GrupoImpuesto As Grupos_O_SQL
		Get
			If _Grupos_GrupoImpuesto Is Nothing Then
				_Grupos_GrupoImpuesto = New Grupos_O_SQL
				' The alias names the relationship instead of the table and is fixed before
				' JoinTabla runs.
				_Grupos_GrupoImpuesto.AliasOriginal = "Grupos_GrupoImpuesto"
				' Joins onto Me with ID_GrupoImpuesto equal to the group builder's verialID
				' column.
				_Grupos_GrupoImpuesto.JoinTabla(Me, ID_GrupoImpuesto.IGUAL(_Grupos_GrupoImpuesto.verialID))
			End If
			Return _Grupos_GrupoImpuesto
		End Get
	End Property
	Dim _Grupos_GrupoImpuesto As Grupos_O_SQL
End Class
Public Class Impuestos_O_List
	Inherits DatosList(Of Impuestos_O_Row)
	Private _SQL As Impuestos_O_SQL
	Public ReadOnly Property SQL As Impuestos_O_SQL
		Get
			' One builder per list, created on first read and reused by every later read and by
			' SQLBase.
			If _SQL Is Nothing Then _SQL = New Impuestos_O_SQL
			Return _SQL
		End Get
	End Property
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class
Public Class Impuestos_O_Row
	Inherits cRowBase
	''' <summary>
	''' Each column pairs an l_ flag with a backing field, and the flag records that the column has
	''' been assigned at least once.
	''' </summary>
	Protected l_evnevioID As Boolean
	Protected l_Activo As Boolean
	Protected l_ID_GrupoImpuesto As Boolean
	Protected l_Bloqueada As Boolean
	Protected l_ID_Comentario As Boolean
	Protected _evnevioID As Integer
	Protected _Activo As Integer
	Protected _ID_GrupoImpuesto As Integer
	Protected _Bloqueada As Integer
	Protected _ID_Comentario As Integer
''' <summary>
''' FechaInicial follows the same flag-and-field pattern with a Date backing field, which holds
''' Date.MinValue until it is assigned.
''' </summary>
Protected l_FechaInicial as Boolean
Protected _FechaInicial as Date
	''' <summary>
	''' Rate slots 1 to 8 exist on both the purchase and the sale side, and the RE column exists
	''' only for slot 2 on each side.
	''' </summary>
	Protected l_IVACompra1 As Boolean
	Protected l_IVACompra2 As Boolean
	Protected l_IVACompra3 As Boolean
	Protected l_IVACompra4 As Boolean
	Protected l_IVACompra5 As Boolean
	Protected l_IVACompra6 As Boolean
	Protected l_IVACompra7 As Boolean
	Protected l_IVACompra8 As Boolean
	Protected l_RECompra2 As Boolean
	Protected l_IVAVenta1 As Boolean
	Protected l_IVAVenta2 As Boolean
	Protected l_IVAVenta3 As Boolean
	Protected l_IVAVenta4 As Boolean
	Protected l_IVAVenta5 As Boolean
	Protected l_IVAVenta6 As Boolean
	Protected l_IVAVenta7 As Boolean
	Protected l_IVAVenta8 As Boolean
	Protected l_REVenta2 As Boolean
	Protected l_IGIC_Minorista As Boolean
	Protected _IVACompra1 As Decimal
	Protected _IVACompra2 As Decimal
	Protected _IVACompra3 As Decimal
	Protected _IVACompra4 As Decimal
	Protected _IVACompra5 As Decimal
	Protected _IVACompra6 As Decimal
	Protected _IVACompra7 As Decimal
	Protected _IVACompra8 As Decimal
	Protected _RECompra2 As Decimal
	Protected _IVAVenta1 As Decimal
	Protected _IVAVenta2 As Decimal
	Protected _IVAVenta3 As Decimal
	Protected _IVAVenta4 As Decimal
	Protected _IVAVenta5 As Decimal
	Protected _IVAVenta6 As Decimal
	Protected _IVAVenta7 As Decimal
	Protected _IVAVenta8 As Decimal
	Protected _REVenta2 As Decimal
	Protected _IGIC_Minorista As Decimal
	Public Property evnevioID As Integer
		Get
			If l_evnevioID Then
				Return _evnevioID
			Else
				Throw NoInicializado(NameOf(evnevioID))
			End If
		End Get
		Set(value As Integer)
			' The flag is set before the equality test, so assigning the current value still marks
			' the column as loaded but raises no PropertyChanged. On a new row, setting evnevioID
			' to 0 marks it loaded and notifies nothing, because the field already holds 0.
			l_evnevioID = True
			If _evnevioID = value Then Exit Property
			_evnevioID = value
			OnPropertyChanged(NameOf(evnevioID))
		End Set
	End Property
	Public Property Activo As Integer
		Get
			If l_Activo Then
				Return _Activo
			Else
				Throw NoInicializado(NameOf(Activo))
			End If
		End Get
		Set(value As Integer)
			l_Activo = True
			If _Activo = value Then Exit Property
			_Activo = value
			OnPropertyChanged(NameOf(Activo))
		End Set
	End Property
	Public Property ID_GrupoImpuesto As Integer
		Get
			If l_ID_GrupoImpuesto Then
				Return _ID_GrupoImpuesto
			Else
				' Unassigned columns throw the exception built by NoInicializado rather than
				' return 0, so only columns that have been assigned can be read.
				Throw NoInicializado(NameOf(ID_GrupoImpuesto))
			End If
		End Get
		Set(value As Integer)
			l_ID_GrupoImpuesto = True
			If _ID_GrupoImpuesto = value Then Exit Property
			_ID_GrupoImpuesto = value
			OnPropertyChanged(NameOf(ID_GrupoImpuesto))
		End Set
	End Property
Public Property FechaInicial As Date
Get
If l_FechaInicial Then
Return _FechaInicial
Else
Throw NoInicializado(NameOf(FechaInicial))
End If
End Get
Set(value As Date)
l_FechaInicial = True
' Date equality compares the full value including the time, so 1 March at 00:00 and at 10:30
' differ and the change is reported.
If _FechaInicial = value Then Exit Property
_FechaInicial = value
OnPropertyChanged(NameOf(FechaInicial))
End Set
End Property
Public Property IVACompra1 As Decimal
Get
If l_IVACompra1 Then
Return _IVACompra1
Else
Throw NoInicializado(NameOf(IVACompra1))
End If
End Get
Set(value As Decimal)
' Decimal equality is by value, not scale: with 21 stored, assigning 21.00 exits here, so the
' field keeps 21 and no change is reported.
l_IVACompra1 = True
If _IVACompra1 = value Then Exit Property
_IVACompra1 = value
OnPropertyChanged(NameOf(IVACompra1))
End Set
End Property
Public Property IVACompra2 As Decimal
Get
If l_IVACompra2 Then
Return _IVACompra2
Else
Throw NoInicializado(NameOf(IVACompra2))
End If
End Get
Set(value As Decimal)
l_IVACompra2 = True
If _IVACompra2 = value Then Exit Property
_IVACompra2 = value
OnPropertyChanged(NameOf(IVACompra2))
End Set
End Property
Public Property IVACompra3 As Decimal
Get
If l_IVACompra3 Then
Return _IVACompra3
Else
Throw NoInicializado(NameOf(IVACompra3))
End If
End Get
Set(value As Decimal)
l_IVACompra3 = True
If _IVACompra3 = value Then Exit Property
_IVACompra3 = value
OnPropertyChanged(NameOf(IVACompra3))
End Set
End Property
Public Property IVACompra4 As Decimal
Get
If l_IVACompra4 Then
Return _IVACompra4
Else
Throw NoInicializado(NameOf(IVACompra4))
End If
End Get
Set(value As Decimal)
l_IVACompra4 = True
If _IVACompra4 = value Then Exit Property
_IVACompra4 = value
OnPropertyChanged(NameOf(IVACompra4))
End Set
End Property
Public Property IVACompra5 As Decimal
Get
If l_IVACompra5 Then
Return _IVACompra5
Else
Throw NoInicializado(NameOf(IVACompra5))
End If
End Get
Set(value As Decimal)
l_IVACompra5 = True
If _IVACompra5 = value Then Exit Property
_IVACompra5 = value
OnPropertyChanged(NameOf(IVACompra5))
End Set
End Property
Public Property IVACompra6 As Decimal
Get
If l_IVACompra6 Then
Return _IVACompra6
Else
Throw NoInicializado(NameOf(IVACompra6))
End If
End Get
Set(value As Decimal)
l_IVACompra6 = True
If _IVACompra6 = value Then Exit Property
_IVACompra6 = value
OnPropertyChanged(NameOf(IVACompra6))
End Set
End Property
Public Property IVACompra7 As Decimal
Get
If l_IVACompra7 Then
Return _IVACompra7
Else
Throw NoInicializado(NameOf(IVACompra7))
End If
End Get
Set(value As Decimal)
l_IVACompra7 = True
If _IVACompra7 = value Then Exit Property
_IVACompra7 = value
OnPropertyChanged(NameOf(IVACompra7))
End Set
End Property
Public Property IVACompra8 As Decimal
Get
If l_IVACompra8 Then
Return _IVACompra8
Else
Throw NoInicializado(NameOf(IVACompra8))
End If
End Get
Set(value As Decimal)
l_IVACompra8 = True
If _IVACompra8 = value Then Exit Property
_IVACompra8 = value
OnPropertyChanged(NameOf(IVACompra8))
End Set
End Property
Public Property RECompra2 As Decimal
	Get
		If l_RECompra2 Then
			Return _RECompra2
		Else
			Throw NoInicializado(NameOf(RECompra2))
		End If
	End Get
	Set(value As Decimal)
		' Same rule for the purchase surcharge: going from 5.2 to 5.20 stores nothing new and
		' notifies nothing.
		l_RECompra2 = True
		If _RECompra2 = value Then Exit Property
		_RECompra2 = value
		OnPropertyChanged(NameOf(RECompra2))
	End Set
End Property
	Public Property IVAVenta1 As Decimal
		Get
			If l_IVAVenta1 Then
				Return _IVAVenta1
			Else
				Throw NoInicializado(NameOf(IVAVenta1))
			End If
		End Get
		Set(value As Decimal)
			' Sale-side slots mirror the purchase ones, each with its own flag, so loading
			' IVACompra1 does not make IVAVenta1 readable.
			l_IVAVenta1 = True
			If _IVAVenta1 = value Then Exit Property
			_IVAVenta1 = value
			OnPropertyChanged(NameOf(IVAVenta1))
		End Set
	End Property
	Public Property IVAVenta2 As Decimal
		Get
			If l_IVAVenta2 Then
				Return _IVAVenta2
			Else
				Throw NoInicializado(NameOf(IVAVenta2))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta2 = True
			If _IVAVenta2 = value Then Exit Property
			_IVAVenta2 = value
			OnPropertyChanged(NameOf(IVAVenta2))
		End Set
	End Property
	Public Property IVAVenta3 As Decimal
		Get
			If l_IVAVenta3 Then
				Return _IVAVenta3
			Else
				Throw NoInicializado(NameOf(IVAVenta3))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta3 = True
			If _IVAVenta3 = value Then Exit Property
			_IVAVenta3 = value
			OnPropertyChanged(NameOf(IVAVenta3))
		End Set
	End Property
	Public Property IVAVenta4 As Decimal
		Get
			If l_IVAVenta4 Then
				Return _IVAVenta4
			Else
				Throw NoInicializado(NameOf(IVAVenta4))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta4 = True
			If _IVAVenta4 = value Then Exit Property
			_IVAVenta4 = value
			OnPropertyChanged(NameOf(IVAVenta4))
		End Set
	End Property
	Public Property IVAVenta5 As Decimal
		Get
			If l_IVAVenta5 Then
				Return _IVAVenta5
			Else
				Throw NoInicializado(NameOf(IVAVenta5))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta5 = True
			If _IVAVenta5 = value Then Exit Property
			_IVAVenta5 = value
			OnPropertyChanged(NameOf(IVAVenta5))
		End Set
	End Property
	Public Property IVAVenta6 As Decimal
		Get
			If l_IVAVenta6 Then
				Return _IVAVenta6
			Else
				Throw NoInicializado(NameOf(IVAVenta6))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta6 = True
			If _IVAVenta6 = value Then Exit Property
			_IVAVenta6 = value
			OnPropertyChanged(NameOf(IVAVenta6))
		End Set
	End Property
	Public Property IVAVenta7 As Decimal
		Get
			If l_IVAVenta7 Then
				Return _IVAVenta7
			Else
				Throw NoInicializado(NameOf(IVAVenta7))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta7 = True
			If _IVAVenta7 = value Then Exit Property
			_IVAVenta7 = value
			OnPropertyChanged(NameOf(IVAVenta7))
		End Set
	End Property
	Public Property IVAVenta8 As Decimal
		Get
			If l_IVAVenta8 Then
				Return _IVAVenta8
			Else
				Throw NoInicializado(NameOf(IVAVenta8))
			End If
		End Get
		Set(value As Decimal)
			l_IVAVenta8 = True
			If _IVAVenta8 = value Then Exit Property
			_IVAVenta8 = value
			OnPropertyChanged(NameOf(IVAVenta8))
		End Set
	End Property
Public Property REVenta2 As Decimal
Get
If l_REVenta2 Then
Return _REVenta2
Else
Throw NoInicializado(NameOf(REVenta2))
End If
End Get
Set(value As Decimal)
l_REVenta2 = True
If _REVenta2 = value Then Exit Property
_REVenta2 = value
OnPropertyChanged(NameOf(REVenta2))
End Set
End Property
	Public Property IGIC_Minorista As Decimal
		Get
			If l_IGIC_Minorista Then
				Return _IGIC_Minorista
			Else
				Throw NoInicializado(NameOf(IGIC_Minorista))
			End If
		End Get
		Set(value As Decimal)
			' IGIC_Minorista has no numbered siblings, and its flag is as independent as the
			' others.
			l_IGIC_Minorista = True
			If _IGIC_Minorista = value Then Exit Property
			_IGIC_Minorista = value
			OnPropertyChanged(NameOf(IGIC_Minorista))
		End Set
	End Property
	Public Property Bloqueada As Integer
		Get
			If l_Bloqueada Then
				Return _Bloqueada
			Else
				Throw NoInicializado(NameOf(Bloqueada))
			End If
		End Get
		Set(value As Integer)
			' Bloqueada is held as an Integer, not a Boolean, so any integer is accepted and only
			' an equal value is ignored.
			l_Bloqueada = True
			If _Bloqueada = value Then Exit Property
			_Bloqueada = value
			OnPropertyChanged(NameOf(Bloqueada))
		End Set
	End Property
	Public Property ID_Comentario As Integer
		Get
			If l_ID_Comentario Then
				Return _ID_Comentario
			Else
				Throw NoInicializado(NameOf(ID_Comentario))
			End If
		End Get
		Set(value As Integer)
			' ID_Comentario is kept as a plain integer, and this row type has no Comentarios row
			' property to go with it.
			l_ID_Comentario = True
			If _ID_Comentario = value Then Exit Property
			_ID_Comentario = value
			OnPropertyChanged(NameOf(ID_Comentario))
		End Set
	End Property
	Protected _Grupos_GrupoImpuesto As Grupos_O_Row
	Public Property Grupos_GrupoImpuesto As Grupos_O_Row
		Get
			Return _Grupos_GrupoImpuesto
		End Get
		Set(value As Grupos_O_Row)
			' ChangeHandlers gets the outgoing row while the field still holds it, then the new
			' row is stored and the change is always announced, even for the same row;
			' ID_GrupoImpuesto is left unchanged.
			ChangeHandlers(_Grupos_GrupoImpuesto, value)
			_Grupos_GrupoImpuesto = value
			OnPropertyChanged(NameOf(Grupos_GrupoImpuesto))
		End Set
	End Property
End Class
