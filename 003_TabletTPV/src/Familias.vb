' Maps the Familias table in three cooperating classes. Familias_O_SQL declares its integer and
' string columns and offers two lazily built joins: one back onto this same table through
' ID_Padre, and one to Proveedores through ID_Proveedor. Familias_O_List ties a typed list of
' Familias_O_Row to a single Familias_O_SQL that it creates on first use and hands to the base
' class through SQLBase. Each Familias_O_Row keeps a value field and an assigned flag per column;
' reading before assignment throws, and assignments notify listeners only when the value changes.
' The row's Familias_Padre and Proveedores properties hold related rows and mirror the two joins
' by name.
Imports EvnevioDatos

Public Class Familias_O_SQL
	Inherits cDatosSQL

	''' <summary>
	''' Every column is a typed cFieldSQL. The Integer ones pair with Integer properties of
	''' Familias_O_Row and the String ones with String properties of the same name.
	''' </summary>
	Public verialID As cFieldSQL(Of Integer)

	Public Activo As cFieldSQL(Of Integer)


	''' <summary>
	''' ID_Padre is the column the Familias_Padre join compares with the parent instance's verialID.
	''' </summary>
	Public ID_Padre As cFieldSQL(Of Integer)


	''' <summary>
	''' ID_Proveedor is matched against Proveedores_O_SQL.evnevioID in the Proveedores join, not
	''' against a verialID column.
	''' </summary>
	Public ID_Proveedor As cFieldSQL(Of Integer)


	Public DecPrecioCompras As cFieldSQL(Of Integer)


	Public DecPrecioVentas As cFieldSQL(Of Integer)


	Public DecUdsCompras As cFieldSQL(Of Integer)


	Public DecUdsVentas As cFieldSQL(Of Integer)


	Public GestionStock As cFieldSQL(Of Integer)


	Public GestionCoste As cFieldSQL(Of Integer)


	Public GestionBarras As cFieldSQL(Of Integer)


	Public GestionSerie As cFieldSQL(Of Integer)


	Public GestionLotes As cFieldSQL(Of Integer)


	Public GestionCaducidad As cFieldSQL(Of Integer)


	Public GestionPartidas As cFieldSQL(Of Integer)


	Public GestionTarifas As cFieldSQL(Of Integer)


	Public ActualizarCoste As cFieldSQL(Of Integer)


	Public ID_Propiedad1 As cFieldSQL(Of Integer)


	Public ID_Propiedad2 As cFieldSQL(Of Integer)


	Public ID_Propiedad3 As cFieldSQL(Of Integer)


	Public Opciones As cFieldSQL(Of Integer)


	Public AutoStk As cFieldSQL(Of Integer)


	Public ID_Comentario As cFieldSQL(Of Integer)


	Public Nombre As cFieldSQL(Of String)


	Public RutaPadre As cFieldSQL(Of String)


	Public Clave As cFieldSQL(Of String)


	Public NomAux1 As cFieldSQL(Of String)


	Public NomAux2 As cFieldSQL(Of String)


	Public NomAux3 As cFieldSQL(Of String)


	Public NomAux4 As cFieldSQL(Of String)


	Public NomAux5 As cFieldSQL(Of String)


	Public NomAux6 As cFieldSQL(Of String)


	Public UsoAux As cFieldSQL(Of String)


	Public AuxProp As cFieldSQL(Of String)


	''' <summary>
	''' The key column for this table is verialID, as in Autores_O_SQL.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return verialID
		End Get
	End Property

	''' <summary>
	''' The base initialisation runs before this class assigns its table constant and the alias
	''' 'Familias'.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()

		cTabla = StructsEvnevio.xAppTablas.Familias
		AliasOriginal = "Familias"

	End Sub

	Private _Familias_Padre As Familias_O_SQL
	''' <summary>
	''' This is a self-join: the parent is another Familias_O_SQL, so it is given the alias
	''' Familias_Padre before JoinTabla, and the two instances of the table carry different alias
	''' names. The condition pairs this ID_Padre with the parent's verialID, so a family whose
	''' ID_Padre is 12 meets the family whose verialID is 12. Each level is created only on first
	''' read, so a grandparent join exists only if code reads Familias_Padre.Familias_Padre.
	''' </summary>
	Public ReadOnly Property Familias_Padre As Familias_O_SQL
		Get
			If _Familias_Padre Is Nothing Then
				_Familias_Padre = New Familias_O_SQL
				_Familias_Padre.AliasOriginal = "Familias_Padre"
				_Familias_Padre.JoinTabla(Me, ID_Padre.IGUAL(_Familias_Padre.verialID))
			End If
			Return _Familias_Padre
		End Get
	End Property
	Private _Proveedores As Proveedores_O_SQL
	''' <summary>
	''' The Proveedores_O_SQL is created and joined once, on first read. The condition is built by
	''' IGUAL from ID_Proveedor and the supplier's evnevioID, and later reads return the cached
	''' instance without calling JoinTabla again.
	''' </summary>
	Public ReadOnly Property Proveedores As Proveedores_O_SQL
		Get
			If _Proveedores Is Nothing Then
				_Proveedores = New Proveedores_O_SQL
				_Proveedores.JoinTabla(Me, ID_Proveedor.IGUAL(_Proveedores.evnevioID))
			End If
			Return _Proveedores
		End Get
	End Property
End Class


Public Class Familias_O_List
	Inherits DatosList(Of Familias_O_Row)

	Private _SQL As Familias_O_SQL
	''' <summary>
	''' This typed member replaces the base SQL. It is built on first access and reused, so SQL and
	''' SQLBase in one list always return the same Familias_O_SQL, including any joins already added
	''' to it.
	''' </summary>
	Public Shadows ReadOnly Property SQL As Familias_O_SQL
		Get
			If _SQL Is Nothing Then _SQL = New Familias_O_SQL
			Return _SQL
		End Get
	End Property

	''' <summary>
	''' Base code that only knows cDatosSQL reaches the typed instance through this override.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
		Get
			Return SQL
		End Get
	End Property
End Class

Public Class Familias_O_Row
	Inherits cRowBase

	''' <summary>
	''' There is one Boolean per Integer column, and all start False. A column that is never
	''' assigned stays unreadable: its getter throws the exception NoInicializado returns.
	''' </summary>
	Protected l_verialID, l_Activo, l_ID_Padre, l_ID_Proveedor, l_DecPrecioCompras, l_DecPrecioVentas, l_DecUdsCompras, l_DecUdsVentas, l_GestionStock, l_GestionCoste, l_GestionBarras, l_GestionSerie, l_GestionLotes, l_GestionCaducidad, l_GestionPartidas, l_GestionTarifas, l_ActualizarCoste, l_ID_Propiedad1, l_ID_Propiedad2, l_ID_Propiedad3, l_Opciones, l_AutoStk, l_ID_Comentario As Boolean
	''' <summary>
	''' Backing values start at 0, but a 0 is never returned before its flag is set, so a stored 0
	''' and an unset column stay distinct.
	''' </summary>
	Protected _verialID, _Activo, _ID_Padre, _ID_Proveedor, _DecPrecioCompras, _DecPrecioVentas, _DecUdsCompras, _DecUdsVentas, _GestionStock, _GestionCoste, _GestionBarras, _GestionSerie, _GestionLotes, _GestionCaducidad, _GestionPartidas, _GestionTarifas, _ActualizarCoste, _ID_Propiedad1, _ID_Propiedad2, _ID_Propiedad3, _Opciones, _AutoStk, _ID_Comentario As Integer
	''' <summary>
	''' Setting the value marks it loaded even when it equals the current one. For example,
	''' assigning 0 to a fresh row raises no notification, since 0 equals the default, yet the
	''' getter then returns 0 instead of throwing.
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
	Public Property Activo As Integer
		Get
			If Not l_Activo Then Throw NoInicializado("Activo")
			Return _Activo
		End Get
		Set(value As Integer)
			l_Activo = True
			If Not _Activo.Equals(value) Then
				_Activo = value
				OnPropertyChanged("Activo")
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
			' String setters avoid calling Equals on Nothing. When the current value is Nothing, a
			' new value is stored only if it is not Nothing; otherwise Equals decides. So 'A' to
			' 'A' is silent, while 'A' to Nothing clears the field and notifies.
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

	Protected l_RutaPadre As Boolean
	Protected _RutaPadre As String
	''' <summary>
	''' RutaPadre is stored and notified like Nombre; nothing here keeps it in step with ID_Padre or
	''' Familias_Padre.
	''' </summary>
	Public Property RutaPadre As String
		Get
			If Not l_RutaPadre Then Throw NoInicializado("RutaPadre")
			Return _RutaPadre
		End Get
		Set(value As String)
			l_RutaPadre = True
			If _RutaPadre IsNot Nothing Then
				If Not _RutaPadre.Equals(value) Then
					_RutaPadre = value
					OnPropertyChanged("RutaPadre")
				End If
			Else
				If value IsNot Nothing Then
					_RutaPadre = value
					OnPropertyChanged("RutaPadre")
				End If
			End If
		End Set
	End Property

	Protected l_Clave As Boolean
	Protected _Clave As String
	Public Property Clave As String
		Get
			If Not l_Clave Then Throw NoInicializado("Clave")
			Return _Clave
		End Get
		Set(value As String)
			l_Clave = True
			If _Clave IsNot Nothing Then
				If Not _Clave.Equals(value) Then
					_Clave = value
					OnPropertyChanged("Clave")
				End If
			Else
				If value IsNot Nothing Then
					_Clave = value
					OnPropertyChanged("Clave")
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Changing ID_Padre raises only its own notification; the Familias_Padre row is neither
	''' cleared nor reloaded here.
	''' </summary>
	Public Property ID_Padre As Integer
		Get
			If Not l_ID_Padre Then Throw NoInicializado("ID_Padre")
			Return _ID_Padre
		End Get
		Set(value As Integer)
			l_ID_Padre = True
			If Not _ID_Padre.Equals(value) Then
				_ID_Padre = value
				OnPropertyChanged("ID_Padre")
			End If
		End Set
	End Property
	''' <summary>
	''' ID_Proveedor and the Proveedores row are likewise set independently of each other.
	''' </summary>
	Public Property ID_Proveedor As Integer
		Get
			If Not l_ID_Proveedor Then Throw NoInicializado("ID_Proveedor")
			Return _ID_Proveedor
		End Get
		Set(value As Integer)
			l_ID_Proveedor = True
			If Not _ID_Proveedor.Equals(value) Then
				_ID_Proveedor = value
				OnPropertyChanged("ID_Proveedor")
			End If
		End Set
	End Property

	''' <summary>
	''' NomAux1 to NomAux6, UsoAux and AuxProp follow the Nombre setter pattern, each with its own
	''' flag, so setting one leaves the others unreadable until they are assigned.
	''' </summary>
	Protected l_NomAux1 As Boolean
	Protected _NomAux1 As String
	Public Property NomAux1 As String
		Get
			If Not l_NomAux1 Then Throw NoInicializado("NomAux1")
			Return _NomAux1
		End Get
		Set(value As String)
			l_NomAux1 = True
			If _NomAux1 IsNot Nothing Then
				If Not _NomAux1.Equals(value) Then
					_NomAux1 = value
					OnPropertyChanged("NomAux1")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux1 = value
					OnPropertyChanged("NomAux1")
				End If
			End If
		End Set
	End Property

	Protected l_NomAux2 As Boolean
	Protected _NomAux2 As String
	Public Property NomAux2 As String
		Get
			If Not l_NomAux2 Then Throw NoInicializado("NomAux2")
			Return _NomAux2
		End Get
		Set(value As String)
			l_NomAux2 = True
			If _NomAux2 IsNot Nothing Then
				If Not _NomAux2.Equals(value) Then
					_NomAux2 = value
					OnPropertyChanged("NomAux2")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux2 = value
					OnPropertyChanged("NomAux2")
				End If
			End If
		End Set
	End Property

	Protected l_NomAux3 As Boolean
	Protected _NomAux3 As String
	Public Property NomAux3 As String
		Get
			If Not l_NomAux3 Then Throw NoInicializado("NomAux3")
			Return _NomAux3
		End Get
		Set(value As String)
			l_NomAux3 = True
			If _NomAux3 IsNot Nothing Then
				If Not _NomAux3.Equals(value) Then
					_NomAux3 = value
					OnPropertyChanged("NomAux3")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux3 = value
					OnPropertyChanged("NomAux3")
				End If
			End If
		End Set
	End Property

	Protected l_NomAux4 As Boolean
	Protected _NomAux4 As String
	Public Property NomAux4 As String
		Get
			If Not l_NomAux4 Then Throw NoInicializado("NomAux4")
			Return _NomAux4
		End Get
		Set(value As String)
			l_NomAux4 = True
			If _NomAux4 IsNot Nothing Then
				If Not _NomAux4.Equals(value) Then
					_NomAux4 = value
					OnPropertyChanged("NomAux4")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux4 = value
					OnPropertyChanged("NomAux4")
				End If
			End If
		End Set
	End Property

	Protected l_NomAux5 As Boolean
	Protected _NomAux5 As String
	Public Property NomAux5 As String
		Get
			If Not l_NomAux5 Then Throw NoInicializado("NomAux5")
			Return _NomAux5
		End Get
		Set(value As String)
			l_NomAux5 = True
			If _NomAux5 IsNot Nothing Then
				If Not _NomAux5.Equals(value) Then
					_NomAux5 = value
					OnPropertyChanged("NomAux5")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux5 = value
					OnPropertyChanged("NomAux5")
				End If
			End If
		End Set
	End Property

	Protected l_NomAux6 As Boolean
	Protected _NomAux6 As String
	Public Property NomAux6 As String
		Get
			If Not l_NomAux6 Then Throw NoInicializado("NomAux6")
			Return _NomAux6
		End Get
		Set(value As String)
			l_NomAux6 = True
			If _NomAux6 IsNot Nothing Then
				If Not _NomAux6.Equals(value) Then
					_NomAux6 = value
					OnPropertyChanged("NomAux6")
				End If
			Else
				If value IsNot Nothing Then
					_NomAux6 = value
					OnPropertyChanged("NomAux6")
				End If
			End If
		End Set
	End Property

	Protected l_UsoAux As Boolean
	Protected _UsoAux As String
	Public Property UsoAux As String
		Get
			If Not l_UsoAux Then Throw NoInicializado("UsoAux")
			Return _UsoAux
		End Get
		Set(value As String)
			l_UsoAux = True
			If _UsoAux IsNot Nothing Then
				If Not _UsoAux.Equals(value) Then
					_UsoAux = value
					OnPropertyChanged("UsoAux")
				End If
			Else
				If value IsNot Nothing Then
					_UsoAux = value
					OnPropertyChanged("UsoAux")
				End If
			End If
		End Set
	End Property

	Protected l_AuxProp As Boolean
	Protected _AuxProp As String
	Public Property AuxProp As String
		Get
			If Not l_AuxProp Then Throw NoInicializado("AuxProp")
			Return _AuxProp
		End Get
		Set(value As String)
			l_AuxProp = True
			If _AuxProp IsNot Nothing Then
				If Not _AuxProp.Equals(value) Then
					_AuxProp = value
					OnPropertyChanged("AuxProp")
				End If
			Else
				If value IsNot Nothing Then
					_AuxProp = value
					OnPropertyChanged("AuxProp")
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' The Dec, Gestion, ID_Propiedad, Opciones, AutoStk and ID_Comentario properties repeat the
	''' verialID pattern. Integer Equals compares by value, so only a real change notifies.
	''' </summary>
	Public Property DecPrecioCompras As Integer
		Get
			If Not l_DecPrecioCompras Then Throw NoInicializado("DecPrecioCompras")
			Return _DecPrecioCompras
		End Get
		Set(value As Integer)
			l_DecPrecioCompras = True
			If Not _DecPrecioCompras.Equals(value) Then
				_DecPrecioCompras = value
				OnPropertyChanged("DecPrecioCompras")
			End If
		End Set
	End Property
	Public Property DecPrecioVentas As Integer
		Get
			If Not l_DecPrecioVentas Then Throw NoInicializado("DecPrecioVentas")
			Return _DecPrecioVentas
		End Get
		Set(value As Integer)
			l_DecPrecioVentas = True
			If Not _DecPrecioVentas.Equals(value) Then
				_DecPrecioVentas = value
				OnPropertyChanged("DecPrecioVentas")
			End If
		End Set
	End Property
	Public Property DecUdsCompras As Integer
		Get
			If Not l_DecUdsCompras Then Throw NoInicializado("DecUdsCompras")
			Return _DecUdsCompras
		End Get
		Set(value As Integer)
			l_DecUdsCompras = True
			If Not _DecUdsCompras.Equals(value) Then
				_DecUdsCompras = value
				OnPropertyChanged("DecUdsCompras")
			End If
		End Set
	End Property
	Public Property DecUdsVentas As Integer
		Get
			If Not l_DecUdsVentas Then Throw NoInicializado("DecUdsVentas")
			Return _DecUdsVentas
		End Get
		Set(value As Integer)
			l_DecUdsVentas = True
			If Not _DecUdsVentas.Equals(value) Then
				_DecUdsVentas = value
				OnPropertyChanged("DecUdsVentas")
			End If
		End Set
	End Property
	Public Property GestionStock As Integer
		Get
			If Not l_GestionStock Then Throw NoInicializado("GestionStock")
			Return _GestionStock
		End Get
		Set(value As Integer)
			l_GestionStock = True
			If Not _GestionStock.Equals(value) Then
				_GestionStock = value
				OnPropertyChanged("GestionStock")
			End If
		End Set
	End Property
	Public Property GestionCoste As Integer
		Get
			If Not l_GestionCoste Then Throw NoInicializado("GestionCoste")
			Return _GestionCoste
		End Get
		Set(value As Integer)
			l_GestionCoste = True
			If Not _GestionCoste.Equals(value) Then
				_GestionCoste = value
				OnPropertyChanged("GestionCoste")
			End If
		End Set
	End Property
	Public Property GestionBarras As Integer
		Get
			If Not l_GestionBarras Then Throw NoInicializado("GestionBarras")
			Return _GestionBarras
		End Get
		Set(value As Integer)
			l_GestionBarras = True
			If Not _GestionBarras.Equals(value) Then
				_GestionBarras = value
				OnPropertyChanged("GestionBarras")
			End If
		End Set
	End Property
	Public Property GestionSerie As Integer
		Get
			If Not l_GestionSerie Then Throw NoInicializado("GestionSerie")
			Return _GestionSerie
		End Get
		Set(value As Integer)
			l_GestionSerie = True
			If Not _GestionSerie.Equals(value) Then
				_GestionSerie = value
				OnPropertyChanged("GestionSerie")
			End If
		End Set
	End Property
	Public Property GestionLotes As Integer
		Get
			If Not l_GestionLotes Then Throw NoInicializado("GestionLotes")
			Return _GestionLotes
		End Get
		Set(value As Integer)
			l_GestionLotes = True
			If Not _GestionLotes.Equals(value) Then
				_GestionLotes = value
				OnPropertyChanged("GestionLotes")
			End If
		End Set
	End Property
	Public Property GestionCaducidad As Integer
		Get
			If Not l_GestionCaducidad Then Throw NoInicializado("GestionCaducidad")
			Return _GestionCaducidad
		End Get
		Set(value As Integer)
			l_GestionCaducidad = True
			If Not _GestionCaducidad.Equals(value) Then
				_GestionCaducidad = value
				OnPropertyChanged("GestionCaducidad")
			End If
		End Set
	End Property
	Public Property GestionPartidas As Integer
		Get
			If Not l_GestionPartidas Then Throw NoInicializado("GestionPartidas")
			Return _GestionPartidas
		End Get
		Set(value As Integer)
			l_GestionPartidas = True
			If Not _GestionPartidas.Equals(value) Then
				_GestionPartidas = value
				OnPropertyChanged("GestionPartidas")
			End If
		End Set
	End Property
	Public Property GestionTarifas As Integer
		Get
			If Not l_GestionTarifas Then Throw NoInicializado("GestionTarifas")
			Return _GestionTarifas
		End Get
		Set(value As Integer)
			l_GestionTarifas = True
			If Not _GestionTarifas.Equals(value) Then
				_GestionTarifas = value
				OnPropertyChanged("GestionTarifas")
			End If
		End Set
	End Property
	Public Property ActualizarCoste As Integer
		Get
			If Not l_ActualizarCoste Then Throw NoInicializado("ActualizarCoste")
			Return _ActualizarCoste
		End Get
		Set(value As Integer)
			l_ActualizarCoste = True
			If Not _ActualizarCoste.Equals(value) Then
				_ActualizarCoste = value
				OnPropertyChanged("ActualizarCoste")
			End If
		End Set
	End Property
	Public Property ID_Propiedad1 As Integer
		Get
			If Not l_ID_Propiedad1 Then Throw NoInicializado("ID_Propiedad1")
			Return _ID_Propiedad1
		End Get
		Set(value As Integer)
			l_ID_Propiedad1 = True
			If Not _ID_Propiedad1.Equals(value) Then
				_ID_Propiedad1 = value
				OnPropertyChanged("ID_Propiedad1")
			End If
		End Set
	End Property
	Public Property ID_Propiedad2 As Integer
		Get
			If Not l_ID_Propiedad2 Then Throw NoInicializado("ID_Propiedad2")
			Return _ID_Propiedad2
		End Get
		Set(value As Integer)
			l_ID_Propiedad2 = True
			If Not _ID_Propiedad2.Equals(value) Then
				_ID_Propiedad2 = value
				OnPropertyChanged("ID_Propiedad2")
			End If
		End Set
	End Property
	Public Property ID_Propiedad3 As Integer
		Get
			If Not l_ID_Propiedad3 Then Throw NoInicializado("ID_Propiedad3")
			Return _ID_Propiedad3
		End Get
		Set(value As Integer)
			l_ID_Propiedad3 = True
			If Not _ID_Propiedad3.Equals(value) Then
				_ID_Propiedad3 = value
				OnPropertyChanged("ID_Propiedad3")
			End If
		End Set
	End Property
	Public Property Opciones As Integer
		Get
			If Not l_Opciones Then Throw NoInicializado("Opciones")
			Return _Opciones
		End Get
		Set(value As Integer)
			l_Opciones = True
			If Not _Opciones.Equals(value) Then
				_Opciones = value
				OnPropertyChanged("Opciones")
			End If
		End Set
	End Property
	Public Property AutoStk As Integer
		Get
			If Not l_AutoStk Then Throw NoInicializado("AutoStk")
			Return _AutoStk
		End Get
		Set(value As Integer)
			l_AutoStk = True
			If Not _AutoStk.Equals(value) Then
				_AutoStk = value
				OnPropertyChanged("AutoStk")
			End If
		End Set
	End Property
	Public Property ID_Comentario As Integer
		Get
			If Not l_ID_Comentario Then Throw NoInicializado("ID_Comentario")
			Return _ID_Comentario
		End Get
		Set(value As Integer)
			l_ID_Comentario = True
			If Not _ID_Comentario.Equals(value) Then
				_ID_Comentario = value
				OnPropertyChanged("ID_Comentario")
			End If
		End Set
	End Property
	''' <summary>
	''' Related rows have no loaded flag: Familias_Padre returns Nothing until assigned, so callers
	''' check for Nothing rather than catch an exception.
	''' </summary>
	Protected _Familias_Padre As Familias_O_Row
	Public Property Familias_Padre As Familias_O_Row
		Get
			Return _Familias_Padre
		End Get
		Set(value As Familias_O_Row)
			' ChangeHandlers receives the previous row before the field is overwritten. The
			' notification then fires on every assignment, even when the same row is assigned
			' again.
			ChangeHandlers(_Familias_Padre, value)
			_Familias_Padre = value
			OnPropertyChanged("Familias_Padre")
		End Set
	End Property
	Protected _Proveedores As Proveedores_O_Row
	Public Property Proveedores As Proveedores_O_Row
		Get
			Return _Proveedores
		End Get
		Set(value As Proveedores_O_Row)
			' As with Familias_Padre, ChangeHandlers sees the outgoing and incoming supplier rows
			' before the swap, and every assignment notifies.
			ChangeHandlers(_Proveedores, value)
			_Proveedores = value
			OnPropertyChanged("Proveedores")
		End Set
	End Property
End Class
