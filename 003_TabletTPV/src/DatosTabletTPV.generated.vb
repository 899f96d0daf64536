' Describes four tables (Articulos, ArtStocks, DocsXStock and Autores) on top of the EvnevioDatos
' base classes. Each *SQL class derives from cDatosSQL, names its table in Init, exposes typed
' column fields and creates joins to related tables only on first access. Each *List class derives
' from DatosList and owns one *SQL instance, created on demand and handed to the base through
' SQLBase. The *Row classes derive from cRowBase and track, per column, whether a value was ever
' assigned, so reading an unassigned column throws NoInicializado instead of returning a default.
' Scalar setters notify only on a real change, while related-row setters rewire handlers through
' ChangeHandlers and always notify.
Imports System
Imports System.Xml.Serialization
Imports EvnevioDatos


''' <summary>
''' Query description for the Articulos table: column fields plus join properties that each create
''' their joined query object once and register the join against this instance.
''' </summary>
Public  Class ArticulosSQL
  Inherits cDatosSQL

Public Sub New() 
End Sub

''' <summary>
''' Each public cFieldSQL field stands for one column of the table, typed by its value. The join
''' properties below build their conditions from these fields with IGUAL, so renaming or retyping a
''' field changes the joins that use it.
''' </summary>
Public  evnevioID As cFieldSQL(Of Integer)
Public  Activo As cFieldSQL(Of Integer)
Public  Opciones As cFieldSQL(Of Integer)
Public  TipoFicha As cFieldSQL(Of Integer)
Public  ID_Familia As cFieldSQL(Of Integer)
Public  ID_GrupoImpuesto As cFieldSQL(Of Integer)
Public  ID_Categoria1 As cFieldSQL(Of Integer)
Public  ID_CriterioTarifa As cFieldSQL(Of Integer)
Public  ID_CuentaEspecial As cFieldSQL(Of Integer)
Public  Paginas As cFieldSQL(Of Integer)
Public  Volumenes As cFieldSQL(Of Integer)
Public  ID_Coleccion As cFieldSQL(Of Integer)
Public  ID_Origen As cFieldSQL(Of Integer)
Public  ID_ProveedorOrigen As cFieldSQL(Of Integer)
Public  ID_FabricanteOrigen As cFieldSQL(Of Integer)
Public  ID_ArticuloEnvase As cFieldSQL(Of Integer)
Public  VenderUdsAux As cFieldSQL(Of Integer)
Public  FechaAlta As cFieldSQL(Of Date)
Public  FechaModificacion As cFieldSQL(Of Date)
Public  FechaEdicion As cFieldSQL(Of Date)
Public  FechaStock As cFieldSQL(Of Date)
Public  Barras As cFieldSQL(Of String)
Public  Nombre As cFieldSQL(Of String)
Public  NombreCorto As cFieldSQL(Of String)
Public  Aux1 As cFieldSQL(Of String)
Public  Aux2 As cFieldSQL(Of String)
Public  Aux3 As cFieldSQL(Of String)
Public  Aux4 As cFieldSQL(Of String)
Public  Aux5 As cFieldSQL(Of String)
Public  Aux6 As cFieldSQL(Of String)
Public  Edicion As cFieldSQL(Of String)
Public  NumeroVolumen As cFieldSQL(Of String)
Public  NumeroColeccion As cFieldSQL(Of String)
Public  DatosMedio As cFieldSQL(Of String)
Public  Descripcion As cFieldSQL(Of String)
Public  Coste As cFieldSQL(Of Decimal)
Public  Precio As cFieldSQL(Of Decimal)
Public  StockAlmacen As cFieldSQL(Of Decimal)
Public  StockTotal As cFieldSQL(Of Decimal)
Public  RelacionUdsAux As cFieldSQL(Of Decimal)

Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
  Get
  ' evnevioID is the column this table hands to the base class as its identifier, and every join
  ' here targets it except ArticulosLocal in AutoresSQL.
  Return evnevioID
  End Get
End Property

''' <summary>
''' MyBase.Init runs before the table name is assigned, so any value the base initialisation leaves
''' in cTabla is replaced by "Articulos". Each *SQL class here follows the same order.
''' </summary>
Protected Overrides Sub Init()
  MyBase.Init()
  cTabla = "Articulos"

End Sub

Private _Familias as FamiliasSQL
Public ReadOnly Property Familias() As FamiliasSQL
  Get
' The joined query object is created and JoinTabla is called only while the field is Nothing. For
' example, reading Familias twice registers the Familias join once and returns the same
' FamiliasSQL both times, so callers can reach its columns repeatedly without adding duplicate
' joins.
If _Familias is nothing Then
  _Familias = new FamiliasSQL()
  _Familias.JoinTabla(Me, ID_Familia.IGUAL(_Familias.evnevioID))
End If
Return _Familias
  End Get
End Property

Private _Grupos_GrupoImpuesto as GruposSQL
Public ReadOnly Property Grupos_GrupoImpuesto() As GruposSQL
  Get
' GruposSQL is joined three times from this table, through ID_GrupoImpuesto, ID_CriterioTarifa and
' ID_Coleccion. Each instance gets its own AliasOriginal so the three joins have different
' aliases. The alias is assigned before JoinTabla, so it is already in place when the join is
' registered.
If _Grupos_GrupoImpuesto is nothing Then
  _Grupos_GrupoImpuesto = new GruposSQL()
  _Grupos_GrupoImpuesto.AliasOriginal = "Grupos_GrupoImpuesto"
  _Grupos_GrupoImpuesto.JoinTabla(Me, ID_GrupoImpuesto.IGUAL(_Grupos_GrupoImpuesto.evnevioID))
End If
Return _Grupos_GrupoImpuesto
  End Get
End Property

Private _Arboles as ArbolesSQL
Public ReadOnly Property Arboles() As ArbolesSQL
  Get
If _Arboles is nothing Then
  _Arboles = new ArbolesSQL()
  ' The column for this join is ID_Categoria1, not a column named after the joined table. Unlike
  ' the GruposSQL joins, this one sets no AliasOriginal.
  _Arboles.JoinTabla(Me, ID_Categoria1.IGUAL(_Arboles.evnevioID))
End If
Return _Arboles
  End Get
End Property

Private _Grupos_CriterioTarifa as GruposSQL
Public ReadOnly Property Grupos_CriterioTarifa() As GruposSQL
  Get
If _Grupos_CriterioTarifa is nothing Then
  _Grupos_CriterioTarifa = new GruposSQL()
  _Grupos_CriterioTarifa.AliasOriginal = "Grupos_CriterioTarifa"
  _Grupos_CriterioTarifa.JoinTabla(Me, ID_CriterioTarifa.IGUAL(_Grupos_CriterioTarifa.evnevioID))
End If
Return _Grupos_CriterioTarifa
  End Get
End Property

Private _Grupos_Coleccion as GruposSQL
Public ReadOnly Property Grupos_Coleccion() As GruposSQL
  Get
If _Grupos_Coleccion is nothing Then
  _Grupos_Coleccion = new GruposSQL()
  _Grupos_Coleccion.AliasOriginal = "Grupos_Coleccion"
  _Grupos_Coleccion.JoinTabla(Me, ID_Coleccion.IGUAL(_Grupos_Coleccion.evnevioID))
End If
Return _Grupos_Coleccion
  End Get
End Property

Private _Articulos_Origen as Articulos_O_SQL
Public ReadOnly Property Articulos_Origen() As Articulos_O_SQL
  Get
If _Articulos_Origen is nothing Then
  _Articulos_Origen = new Articulos_O_SQL()
  _Articulos_Origen.AliasOriginal = "Articulos_Origen"
  ' This join compares ID_Origen with verialID of Articulos_O_SQL, not with an evnevioID as the
  ' other joins in this class do.
  _Articulos_Origen.JoinTabla(Me, ID_Origen.IGUAL(_Articulos_Origen.verialID))
End If
Return _Articulos_Origen
  End Get
End Property

Private _Proveedores_ProveedorOrigen as Proveedores_O_SQL
Public ReadOnly Property Proveedores_ProveedorOrigen() As Proveedores_O_SQL
  Get
If _Proveedores_ProveedorOrigen is nothing Then
  _Proveedores_ProveedorOrigen = new Proveedores_O_SQL()
  _Proveedores_ProveedorOrigen.AliasOriginal = "Proveedores_ProveedorOrigen"
  _Proveedores_ProveedorOrigen.JoinTabla(Me, ID_ProveedorOrigen.IGUAL(_Proveedores_ProveedorOrigen.evnevioID))
End If
Return _Proveedores_ProveedorOrigen
  End Get
End Property

Private _Fabricantes_FabricanteOrigen as Fabricantes_O_SQL
Public ReadOnly Property Fabricantes_FabricanteOrigen() As Fabricantes_O_SQL
  Get
If _Fabricantes_FabricanteOrigen is nothing Then
  _Fabricantes_FabricanteOrigen = new Fabricantes_O_SQL()
  _Fabricantes_FabricanteOrigen.AliasOriginal = "Fabricantes_FabricanteOrigen"
  _Fabricantes_FabricanteOrigen.JoinTabla(Me, ID_FabricanteOrigen.IGUAL(_Fabricantes_FabricanteOrigen.evnevioID))
End If
Return _Fabricantes_FabricanteOrigen
  End Get
End Property

End Class

''' <summary>
''' Pairs a DatosList of ArticulosRow with the query description used to load it.
''' </summary>
Public  Class ArticulosList 
Inherits DatosList(Of ArticulosRow)

Private _SQL as ArticulosSQL
Public ReadOnly Property SQL as ArticulosSQL
  Get
    ' The ArticulosSQL is created on the first read and then reused, so changes made to SQL
    ' persist for the life of this list.
    if _SQL is nothing Then
      _SQL = new ArticulosSQL()
    End If
    return _SQL
  End Get
End Property

''' <summary>
''' Gives the base DatosList the same ArticulosSQL instance as SQL, typed as cDatosSQL.
''' </summary>
Public Overrides ReadOnly Property SQLBase() as cDatosSQL
  Get
    return SQL
  End Get
End Property

End Class

''' <summary>
''' Query description for ArtStocks: one row per article, warehouse, lot and expiry date
''' combination, with joins to Articulos and Almacenes.
''' </summary>
Public  Class ArtStocksSQL
  Inherits cDatosSQL

Public Sub New() 
End Sub

Public  evnevioID As cFieldSQL(Of Integer)
Public  ID_Articulo As cFieldSQL(Of Integer)
Public  ID_Almacen As cFieldSQL(Of Integer)
Public  Caducidad As cFieldSQL(Of Date)
Public  Lote As cFieldSQL(Of String)
Public  Stock As cFieldSQL(Of Decimal)

Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
  Get
  Return evnevioID
  End Get
End Property

Protected Overrides Sub Init()
  MyBase.Init()
  cTabla = "ArtStocks"

End Sub

Private _Articulos as ArticulosSQL
''' <summary>
''' Creates one ArticulosSQL joined by ID_Articulo and reuses it on later reads. Because no
''' AliasOriginal is set, this join uses whatever alias ArticulosSQL has by default.
''' </summary>
Public ReadOnly Property Articulos() As ArticulosSQL
  Get
If _Articulos is nothing Then
  _Articulos = new ArticulosSQL()
  _Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.evnevioID))
End If
Return _Articulos
  End Get
End Property

Private _Almacenes as AlmacenesSQL
Public ReadOnly Property Almacenes() As AlmacenesSQL
  Get
If _Almacenes is nothing Then
  _Almacenes = new AlmacenesSQL()
  _Almacenes.JoinTabla(Me, ID_Almacen.IGUAL(_Almacenes.evnevioID))
End If
Return _Almacenes
  End Get
End Property

End Class

Public  Class ArtStocksList 
Inherits DatosList(Of ArtStocksRow)

''' <summary>
''' The DocsXStockList and AutoresList holders below follow the same pattern: one SQL instance
''' created on first read, also returned through SQLBase.
''' </summary>
Private _SQL as ArtStocksSQL
Public ReadOnly Property SQL as ArtStocksSQL
  Get
    if _SQL is nothing Then
      _SQL = new ArtStocksSQL()
    End If
    return _SQL
  End Get
End Property

Public Overrides ReadOnly Property SQLBase() as cDatosSQL
  Get
    return SQL
  End Get
End Property

End Class

''' <summary>
''' Row holding one ArtStocks record, plus optional references to the related Articulos and
''' Almacenes rows.
''' </summary>
Public  Class ArtStocksRow
  Inherits cRowBase

''' <summary>
''' Each l_ flag records whether its column has been assigned at least once. Flags start False, so
''' every column getter throws until the loader or caller sets the matching property.
''' </summary>
Protected l_evnevioID As Boolean
Protected l_ID_Articulo As Boolean
Protected l_ID_Almacen As Boolean
Protected _evnevioID As Integer
Protected _ID_Articulo As Integer
Protected _ID_Almacen As Integer
Protected l_Caducidad As Boolean
Protected l_Lote As Boolean
Protected l_Stock As Boolean
Protected _Caducidad As Date
Protected _Lote As String
Protected _Stock As Decimal

Public Sub New()
End Sub

Public Property evnevioID() As Integer
  Get
  ' Reading before any assignment throws the exception built by NoInicializado, naming the column.
  ' This distinguishes "not loaded" from a legitimate 0.
  If l_evnevioID Then
    Return _evnevioID
  Else
    Throw NoInicializado("evnevioID")
  End If
  End Get
  Set(value As Integer)
  ' The flag is set before the comparison, so assigning a value equal to the current one still
  ' marks the column as loaded. For example, setting evnevioID to 0 on a new row raises no change
  ' event, since 0 equals the default, but later reads return 0 instead of throwing.
  l_evnevioID = True
  If _evnevioID <> value Then
    _evnevioID = value
    OnPropertyChanged("evnevioID")
  End If
  End Set
End Property

Public Property ID_Articulo() As Integer
  Get
  If l_ID_Articulo Then
    Return _ID_Articulo
  Else
    Throw NoInicializado("ID_Articulo")
  End If
  End Get
  Set(value As Integer)
  l_ID_Articulo = True
  If _ID_Articulo <> value Then
    _ID_Articulo = value
    OnPropertyChanged("ID_Articulo")
  End If
  End Set
End Property

Public Property ID_Almacen() As Integer
  Get
  If l_ID_Almacen Then
    Return _ID_Almacen
  Else
    Throw NoInicializado("ID_Almacen")
  End If
  End Get
  Set(value As Integer)
  l_ID_Almacen = True
  If _ID_Almacen <> value Then
    _ID_Almacen = value
    OnPropertyChanged("ID_Almacen")
  End If
  End Set
End Property

Public Property Lote() As String
  Get
  If l_Lote Then
    Return _Lote
  Else
    Throw NoInicializado("Lote")
  End If
  End Get
  Set(value As String)
  l_Lote = True
  ' The setter compares with a Nothing check because calling Equals on a Nothing string would
  ' fail. Nothing to Nothing raises no event. Nothing to "L1" stores and notifies. "L1" to Nothing
  ' stores Nothing and notifies, because "L1".Equals(Nothing) is False.
  If _Lote IsNot nothing Then
    If Not _Lote.Equals(value) Then
     _Lote = value
     OnPropertyChanged("Lote")
    End If
  Else
    If value IsNot nothing Then
      _Lote = value
      OnPropertyChanged("Lote")
    End If
  End If
  End Set
End Property

Public Property Caducidad() As Date
  Get
  If l_Caducidad Then
    Return _Caducidad
  Else
    Throw NoInicializado("Caducidad")
  End If
  End Get
  Set(value As Date)
  l_Caducidad = True
  ' Date.Equals compares full values, so a change in the time part alone also counts as a change
  ' and notifies.
  If Not _Caducidad.Equals(value) Then
    _Caducidad = value
    OnPropertyChanged("Caducidad")
  End If
  End Set
End Property

Public Property Stock() As Decimal
  Get
  If l_Stock Then
    Return _Stock
  Else
    Throw NoInicializado("Stock")
  End If
  End Get
  Set(value As Decimal)
  l_Stock = True
  ' Decimal.Equals treats 1.0 and 1.00 as equal, so assigning the same amount at a different scale
  ' keeps the stored value and raises no event.
  If Not _Stock.Equals(value) Then
    _Stock = value
    OnPropertyChanged("Stock")
  End If
  End Set
End Property


Protected _Articulos As ArticulosRow
Public Property Articulos() As ArticulosRow
  Get
  Return _Articulos
  End Get
  Set(value As ArticulosRow)
  ' ChangeHandlers receives the old and new rows before the field is overwritten, because the old
  ' reference would be lost after the assignment. Unlike the scalar setters, this one notifies
  ' even when the same row is assigned again.
  ChangeHandlers(_Articulos, value)
  _Articulos = value
  OnPropertyChanged("Articulos")
  End Set
End Property


Protected _Almacenes As AlmacenesRow
Public Property Almacenes() As AlmacenesRow
  Get
  Return _Almacenes
  End Get
  Set(value As AlmacenesRow)
  ChangeHandlers(_Almacenes, value)
  _Almacenes = value
  OnPropertyChanged("Almacenes")
  End Set
End Property


End Class

''' <summary>
''' Query description for DocsXStock: lot and expiry quantities tied to a DocsX record through
''' ID_DocsX.
''' </summary>
Public  Class DocsXStockSQL
  Inherits cDatosSQL

Public Sub New() 
End Sub

Public  evnevioID As cFieldSQL(Of Integer)
Public  ID_DocsX As cFieldSQL(Of Integer)
Public  Caducidad As cFieldSQL(Of Date)
Public  Lote As cFieldSQL(Of String)
Public  Uds As cFieldSQL(Of Decimal)
Public  UdsRegalo As cFieldSQL(Of Decimal)

Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
  Get
  Return evnevioID
  End Get
End Property

Protected Overrides Sub Init()
  MyBase.Init()
  cTabla = "DocsXStock"

End Sub

Private _DocsX as DocsXSQL
Public ReadOnly Property DocsX() As DocsXSQL
  Get
If _DocsX is nothing Then
  _DocsX = new DocsXSQL()
  _DocsX.JoinTabla(Me, ID_DocsX.IGUAL(_DocsX.evnevioID))
End If
Return _DocsX
  End Get
End Property

End Class

Public  Class DocsXStockList 
Inherits DatosList(Of DocsXStockRow)

Private _SQL as DocsXStockSQL
Public ReadOnly Property SQL as DocsXStockSQL
  Get
    if _SQL is nothing Then
      _SQL = new DocsXStockSQL()
    End If
    return _SQL
  End Get
End Property

Public Overrides ReadOnly Property SQLBase() as cDatosSQL
  Get
    return SQL
  End Get
End Property

End Class

''' <summary>
''' Row for one DocsXStock record, using the same load-flag and change-notification scheme as
''' ArtStocksRow, with a reference to the owning DocsX row.
''' </summary>
Public  Class DocsXStockRow
  Inherits cRowBase

Protected l_evnevioID As Boolean
Protected l_ID_DocsX As Boolean
Protected _evnevioID As Integer
Protected _ID_DocsX As Integer
Protected l_Caducidad As Boolean
Protected l_Lote As Boolean
Protected l_Uds As Boolean
Protected l_UdsRegalo As Boolean
Protected _Caducidad As Date
Protected _Lote As String
Protected _Uds As Decimal
Protected _UdsRegalo As Decimal

Public Sub New()
End Sub

Public Property evnevioID() As Integer
  Get
  If l_evnevioID Then
    Return _evnevioID
  Else
    Throw NoInicializado("evnevioID")
  End If
  End Get
  Set(value As Integer)
  l_evnevioID = True
  If _evnevioID <> value Then
    _evnevioID = value
    OnPropertyChanged("evnevioID")
  End If
  End Set
End Property

Public Property ID_DocsX() As Integer
  Get
  If l_ID_DocsX Then
    Return _ID_DocsX
  Else
    Throw NoInicializado("ID_DocsX")
  End If
  End Get
  Set(value As Integer)
  l_ID_DocsX = True
  If _ID_DocsX <> value Then
    _ID_DocsX = value
    OnPropertyChanged("ID_DocsX")
  End If
  End Set
End Property

Public Property Lote() As String
  Get
  If l_Lote Then
    Return _Lote
  Else
    Throw NoInicializado("Lote")
  End If
  End Get
  Set(value As String)
  l_Lote = True
  If _Lote IsNot nothing Then
    If Not _Lote.Equals(value) Then
     _Lote = value
     OnPropertyChanged("Lote")
    End If
  Else
    If value IsNot nothing Then
      _Lote = value
      OnPropertyChanged("Lote")
    End If
  End If
  End Set
End Property

Public Property Caducidad() As Date
  Get
  If l_Caducidad Then
    Return _Caducidad
  Else
    Throw NoInicializado("Caducidad")
  End If
  End Get
  Set(value As Date)
  l_Caducidad = True
  If Not _Caducidad.Equals(value) Then
    _Caducidad = value
    OnPropertyChanged("Caducidad")
  End If
  End Set
End Property

Public Property Uds() As Decimal
  Get
  If l_Uds Then
    Return _Uds
  Else
    Throw NoInicializado("Uds")
  End If
  End Get
  Set(value As Decimal)
  ' Uds and UdsRegalo are tracked separately, so a row can have one loaded and the other still
  ' unassigned. Reading the unassigned one throws.
  l_Uds = True
  If Not _Uds.Equals(value) Then
    _Uds = value
    OnPropertyChanged("Uds")
  End If
  End Set
End Property

Public Property UdsRegalo() As Decimal
  Get
  If l_UdsRegalo Then
    Return _UdsRegalo
  Else
    Throw NoInicializado("UdsRegalo")
  End If
  End Get
  Set(value As Decimal)
  l_UdsRegalo = True
  If Not _UdsRegalo.Equals(value) Then
    _UdsRegalo = value
    OnPropertyChanged("UdsRegalo")
  End If
  End Set
End Property


Protected _DocsX As DocsXRow
Public Property DocsX() As DocsXRow
  Get
  Return _DocsX
  End Get
  Set(value As DocsXRow)
  ' The same handler rewiring and unconditional notification as the related-row setters in
  ' ArtStocksRow.
  ChangeHandlers(_DocsX, value)
  _DocsX = value
  OnPropertyChanged("DocsX")
  End Set
End Property


End Class

''' <summary>
''' Query description for Autores, linked to articles through ID_ArticuloOrigen, both in
''' Articulos_O_SQL and in the local Articulos table.
''' </summary>
Public  Class AutoresSQL
  Inherits cDatosSQL

Public Sub New() 
End Sub

Public  evnevioID As cFieldSQL(Of Integer)
Public  ID_ArticuloOrigen As cFieldSQL(Of Integer)
Public  Tipo As cFieldSQL(Of Integer)
Public  Nombre As cFieldSQL(Of String)
Public  Apellidos As cFieldSQL(Of String)

Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
  Get
  Return evnevioID
  End Get
End Property

Protected Overrides Sub Init()
  MyBase.Init()
  cTabla = "Autores"

End Sub

Private _ArticulosOrigen as Articulos_O_SQL
Public ReadOnly Property ArticulosOrigen() As Articulos_O_SQL
  Get
If _ArticulosOrigen is nothing Then
  _ArticulosOrigen = new Articulos_O_SQL()
  _ArticulosOrigen.AliasOriginal = "ArticulosOrigen"
  ' This join matches ID_ArticuloOrigen against verialID of Articulos_O_SQL, with its own alias so
  ' it can coexist with ArticulosLocal.
  _ArticulosOrigen.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_ArticulosOrigen.verialID))
End If
Return _ArticulosOrigen
  End Get
End Property

Private _ArticulosLocal as ArticulosSQL
Public ReadOnly Property ArticulosLocal() As ArticulosSQL
  Get
If _ArticulosLocal is nothing Then
  _ArticulosLocal = new ArticulosSQL()
  _ArticulosLocal.AliasOriginal = "ArticulosLocal"
  ' This joins on ArticulosSQL.ID_Origen, not on its evnevioID, so it finds the local articles
  ' whose ID_Origen equals this author's ID_ArticuloOrigen. Unless ID_Origen is unique, one author
  ' can match several local rows.
  _ArticulosLocal.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_ArticulosLocal.ID_Origen))
End If
Return _ArticulosLocal
  End Get
End Property

Private _NombreApellidos as cAliasSQL
Public ReadOnly Property NombreApellidos() As cAliasSQL
  Get
If _NombreApellidos is Nothing Then
 ' A computed column rather than a table column: CONCAT of Nombre, a single space and Apellidos,
 ' with RTRIM applied, exposed under the name "NombreApellidos". It is built once and cached, so
 ' every read returns the same cAliasSQL for this query.
 _NombreApellidos = New cAliasSQL(CONCAT(Nombre, " ",  Apellidos).RTRIM(),"NombreApellidos" ,Me, False)
End If
return _NombreApellidos
  End Get
End Property

End Class

Public  Class AutoresList 
Inherits DatosList(Of AutoresRow)

Private _SQL as AutoresSQL
Public ReadOnly Property SQL as AutoresSQL
  Get
    if _SQL is nothing Then
      _SQL = new AutoresSQL()
    End If
    return _SQL
  End Get
End Property

Public Overrides ReadOnly Property SQLBase() as cDatosSQL
  Get
    return SQL
  End Get
End Property

End Class

''' <summary>
''' Row for one Autores record. It includes a value for the computed NombreApellidos column and
''' references to both article rows reached through ID_ArticuloOrigen.
''' </summary>
Public  Class AutoresRow
  Inherits cRowBase

Protected l_evnevioID As Boolean
Protected l_ID_ArticuloOrigen As Boolean
Protected l_Tipo As Boolean
Protected _evnevioID As Integer
Protected _ID_ArticuloOrigen As Integer
Protected _Tipo As Integer
Protected l_Nombre As Boolean
Protected l_Apellidos As Boolean
Protected _Nombre As String
Protected _Apellidos As String

Public Sub New()
End Sub

Public Property evnevioID() As Integer
  Get
  If l_evnevioID Then
    Return _evnevioID
  Else
    Throw NoInicializado("evnevioID")
  End If
  End Get
  Set(value As Integer)
  l_evnevioID = True
  ' The integer setters here compare with Equals instead of <>. For Integer both give the same
  ' result, so notifications behave as in the other rows.
  If Not _evnevioID.Equals(value) Then
    _evnevioID = value
    OnPropertyChanged("evnevioID")
  End If
  End Set
End Property

Public Property ID_ArticuloOrigen() As Integer
  Get
  If l_ID_ArticuloOrigen Then
    Return _ID_ArticuloOrigen
  Else
    Throw NoInicializado("ID_ArticuloOrigen")
  End If
  End Get
  Set(value As Integer)
  l_ID_ArticuloOrigen = True
  If Not _ID_ArticuloOrigen.Equals(value) Then
    _ID_ArticuloOrigen = value
    OnPropertyChanged("ID_ArticuloOrigen")
  End If
  End Set
End Property

Public Property Tipo() As Integer
  Get
  If l_Tipo Then
    Return _Tipo
  Else
    Throw NoInicializado("Tipo")
  End If
  End Get
  Set(value As Integer)
  l_Tipo = True
  If Not _Tipo.Equals(value) Then
    _Tipo = value
    OnPropertyChanged("Tipo")
  End If
  End Set
End Property

Public Property Nombre() As String
  Get
  If l_Nombre Then
    Return _Nombre
  Else
    Throw NoInicializado("Nombre")
  End If
  End Get
  Set(value As String)
  l_Nombre = True
  If _Nombre IsNot nothing Then
    If Not _Nombre.Equals(value) Then
     _Nombre = value
     OnPropertyChanged("Nombre")
    End If
  Else
    If value IsNot nothing Then
      _Nombre = value
      OnPropertyChanged("Nombre")
    End If
  End If
  End Set
End Property

Public Property Apellidos() As String
  Get
  If l_Apellidos Then
    Return _Apellidos
  Else
    Throw NoInicializado("Apellidos")
  End If
  End Get
  Set(value As String)
  l_Apellidos = True
  If _Apellidos IsNot nothing Then
    If Not _Apellidos.Equals(value) Then
     _Apellidos = value
     OnPropertyChanged("Apellidos")
    End If
  Else
    If value IsNot nothing Then
      _Apellidos = value
      OnPropertyChanged("Apellidos")
    End If
  End If
  End Set
End Property

''' <summary>
''' Unlike the other backing fields, this flag and value are Public. Code outside the class can
''' assign them directly, which bypasses the setter and raises no OnPropertyChanged.
''' </summary>
Public l_NombreApellidos as Boolean
Public _NombreApellidos as String
Public Property NombreApellidos() As String
  Get
  If l_NombreApellidos Then
    Return _NombreApellidos
  Else
    Throw NoInicializado("NombreApellidos")
  End If
  End Get
  Set(value as string)
  l_NombreApellidos = true
  ' The same null-aware comparison as Nombre and Apellidos: only a transition between different
  ' strings, or between Nothing and a string, raises a change event.
  If _NombreApellidos IsNot nothing Then
    If Not _NombreApellidos.Equals(value) Then
     _NombreApellidos = value
     OnPropertyChanged("NombreApellidos")
    End If
  Else
    If value IsNot nothing Then
      _NombreApellidos = value
      OnPropertyChanged("NombreApellidos")
    End If
  End If
  End Set
End Property

Protected _ArticulosOrigen As Articulos_O_Row
Public Property ArticulosOrigen() As Articulos_O_Row
  Get
  Return _ArticulosOrigen
  End Get
  Set(value As Articulos_O_Row)
  ' ChangeHandlers runs with the previous Articulos_O_Row before it is replaced, then the setter
  ' always notifies.
  ChangeHandlers(_ArticulosOrigen, value)
  _ArticulosOrigen = value
  OnPropertyChanged("ArticulosOrigen")
  End Set
End Property


Protected _ArticulosLocal As ArticulosRow
Public Property ArticulosLocal() As ArticulosRow
  Get
  Return _ArticulosLocal
  End Get
  Set(value As ArticulosRow)
  ' This reference holds one ArticulosRow, although the ArticulosLocal join in AutoresSQL can
  ' match several local articles. Only the row assigned here is kept.
  ChangeHandlers(_ArticulosLocal, value)
  _ArticulosLocal = value
  OnPropertyChanged("ArticulosLocal")
  End Set
End Property


End Class
