' Describes the ProveedoresX table with the same three-part layout: a query object exposing its
' columns as typed fields, a list that lazily creates and shares one such query object, and a row
' class holding loaded values. Rows are filled through SetValue, which maps each handled Props ID
' to a typed setter. Each row property keeps a loaded flag next to its value and throws through
' NoInicializado when read before being set. It raises OnPropertyChanged only when an assignment
' changes the stored value.
Imports EvnevioDatos
Imports StructsEvnevio
''' <summary>
''' Tabla: ProveedoresX 
''' Visibilidad: NET 
''' </summary>
Public Class ProveedoresX_NET_SQL
  Inherits cDatosSQL
  ''' <summary>
  ''' This query object derives directly from cDatosSQL, so it declares its own evnevioID column,
  ''' and IdentificadorTabla returns it.
  ''' </summary>
  Public evnevioID As cFieldSQL(Of Integer)
  Public ID_Proveedor As cFieldSQL(Of Integer)
  Public ID_Empresa As cFieldSQL(Of Integer)
  Public ID_ComoPago As cFieldSQL(Of Integer)
  Public ID_CuandoPago As cFieldSQL(Of Integer)
  Public DiaPago1 As cFieldSQL(Of Integer)
  Public DiaPago2 As cFieldSQL(Of Integer)
  Public ID_Serie As cFieldSQL(Of Integer)
  ''' <summary>
  ''' The two discount columns are Decimal; every other column here is Integer.
  ''' </summary>
  Public DtoLinea As cFieldSQL(Of Decimal)
  Public DtoPPago As cFieldSQL(Of Decimal)
  ''' <summary>
  ''' evnevioID is the table identifier, so it is the key this query object reports for the
  ''' ProveedoresX table.
  ''' </summary>
  Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
    Get
      Return evnevioID
    End Get
  End Property
  ''' <summary>
  ''' Base initialisation runs first, and the table and alias are assigned after it so that these
  ''' two values are the ones left in place.
  ''' </summary>
  Protected Overrides Sub Init()
    MyBase.Init()
    Me.cTabla = xAppTablas.ProveedoresX
    Me.AliasOriginal = "ProveedoresX"
  End Sub
End Class
''' <summary>
''' The query object is created on the first read of SQL and returned again by SQLBase, so the typed
''' and base-typed views are one instance.
''' </summary>
Public Class ProveedoresX_NET_List
  Inherits DatosList(Of ProveedoresX_NET_Row)
  Dim _SQL As ProveedoresX_NET_SQL
  Public ReadOnly Property SQL As ProveedoresX_NET_SQL
    Get
      If _SQL Is Nothing Then _SQL = New ProveedoresX_NET_SQL
      Return _SQL
    End Get
  End Property
  Public Overrides ReadOnly Property SQLBase As cDatosSQL
    Get
      Return Me.SQL
    End Get
  End Property
End Class
''' <summary>
''' Tabla: ProveedoresX 
''' Visibilidad: NET 
''' </summary>
Public Class ProveedoresX_NET_Row
  Inherits cRowBase
  ''' <summary>
  ''' Loaded flags start False, so the getter of a column that was never assigned throws instead of
  ''' returning 0.
  ''' </summary>
  Protected l_evnevioID As Boolean
  Protected l_ID_Proveedor As Boolean
  Protected l_ID_Empresa As Boolean
  Protected l_ID_ComoPago As Boolean
  Protected l_ID_CuandoPago As Boolean
  Protected l_DiaPago1 As Boolean
  Protected l_DiaPago2 As Boolean
  Protected l_ID_Serie As Boolean
  Protected _evnevioID As Integer
  Protected _ID_Proveedor As Integer
  Protected _ID_Empresa As Integer
  Protected _ID_ComoPago As Integer
  Protected _ID_CuandoPago As Integer
  Protected _DiaPago1 As Integer
  Protected _DiaPago2 As Integer
  Protected _ID_Serie As Integer
  Protected l_DtoLinea As Boolean
  Protected l_DtoPPago As Boolean
  Protected _DtoLinea As Decimal
  Protected _DtoPPago As Decimal
  ''' <summary>
  ''' A first assignment of 0 marks evnevioID as loaded but raises no OnPropertyChanged, because the
  ''' backing field already holds 0. Integer columns that follow behave the same way.
  ''' </summary>
  <PropID(ProveedoresX_NET_Row.Props.evnevioID)>
  Public Property evnevioID As Integer
    Get
      If l_evnevioID Then
        Return _evnevioID
      Else
        Throw Me.NoInicializado("evnevioID")
      End If
    End Get
    Set(value As Integer)
      l_evnevioID = True
      If Not _evnevioID = value Then
        _evnevioID = value
        OnPropertyChanged("evnevioID")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.ID_Proveedor)>
  Public Property ID_Proveedor As Integer
    Get
      If l_ID_Proveedor Then
        Return _ID_Proveedor
      Else
        Throw Me.NoInicializado("ID_Proveedor")
      End If
    End Get
    Set(value As Integer)
      l_ID_Proveedor = True
      If Not _ID_Proveedor = value Then
        _ID_Proveedor = value
        OnPropertyChanged("ID_Proveedor")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.ID_Empresa)>
  Public Property ID_Empresa As Integer
    Get
      If l_ID_Empresa Then
        Return _ID_Empresa
      Else
        Throw Me.NoInicializado("ID_Empresa")
      End If
    End Get
    Set(value As Integer)
      l_ID_Empresa = True
      If Not _ID_Empresa = value Then
        _ID_Empresa = value
        OnPropertyChanged("ID_Empresa")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.ID_ComoPago)>
  Public Property ID_ComoPago As Integer
    Get
      If l_ID_ComoPago Then
        Return _ID_ComoPago
      Else
        Throw Me.NoInicializado("ID_ComoPago")
      End If
    End Get
    Set(value As Integer)
      l_ID_ComoPago = True
      If Not _ID_ComoPago = value Then
        _ID_ComoPago = value
        OnPropertyChanged("ID_ComoPago")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.ID_CuandoPago)>
  Public Property ID_CuandoPago As Integer
    Get
      If l_ID_CuandoPago Then
        Return _ID_CuandoPago
      Else
        Throw Me.NoInicializado("ID_CuandoPago")
      End If
    End Get
    Set(value As Integer)
      l_ID_CuandoPago = True
      If Not _ID_CuandoPago = value Then
        _ID_CuandoPago = value
        OnPropertyChanged("ID_CuandoPago")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.DiaPago1)>
  Public Property DiaPago1 As Integer
    Get
      If l_DiaPago1 Then
        Return _DiaPago1
      Else
        Throw Me.NoInicializado("DiaPago1")
      End If
    End Get
    Set(value As Integer)
      l_DiaPago1 = True
      If Not _DiaPago1 = value Then
        _DiaPago1 = value
        OnPropertyChanged("DiaPago1")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.DiaPago2)>
  Public Property DiaPago2 As Integer
    Get
      If l_DiaPago2 Then
        Return _DiaPago2
      Else
        Throw Me.NoInicializado("DiaPago2")
      End If
    End Get
    Set(value As Integer)
      l_DiaPago2 = True
      If Not _DiaPago2 = value Then
        _DiaPago2 = value
        OnPropertyChanged("DiaPago2")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.ID_Serie)>
  Public Property ID_Serie As Integer
    Get
      If l_ID_Serie Then
        Return _ID_Serie
      Else
        Throw Me.NoInicializado("ID_Serie")
      End If
    End Get
    Set(value As Integer)
      l_ID_Serie = True
      If Not _ID_Serie = value Then
        _ID_Serie = value
        OnPropertyChanged("ID_Serie")
      End If
    End Set
  End Property
  ''' <summary>
  ''' Decimal equality compares numeric value and ignores scale. Assigning 1.00 over a stored 1.0
  ''' therefore raises no change event and keeps 1.0 as the stored value.
  ''' </summary>
  <PropID(ProveedoresX_NET_Row.Props.DtoLinea)>
  Public Property DtoLinea As Decimal
    Get
      If l_DtoLinea Then
        Return _DtoLinea
      Else
        Throw Me.NoInicializado("DtoLinea")
      End If
    End Get
    Set(value As Decimal)
      l_DtoLinea = True
      If Not _DtoLinea = value Then
        _DtoLinea = value
        OnPropertyChanged("DtoLinea")
      End If
    End Set
  End Property
  <PropID(ProveedoresX_NET_Row.Props.DtoPPago)>
  Public Property DtoPPago As Decimal
    Get
      If l_DtoPPago Then
        Return _DtoPPago
      Else
        Throw Me.NoInicializado("DtoPPago")
      End If
    End Get
    Set(value As Decimal)
      l_DtoPPago = True
      If Not _DtoPPago = value Then
        _DtoPPago = value
        OnPropertyChanged("DtoPPago")
      End If
    End Set
  End Property
  ''' <summary>
  ''' Maps Props IDs 1 to 10 to the typed setters, converting xValue implicitly from Object. Values
  ''' loaded by ID therefore get the same loaded flag and change rules as direct assignment, and a
  ''' value that cannot be converted throws from the assignment.
  ''' </summary>
  Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
    Select Case nID_Property
      Case Props.evnevioID
        Me.evnevioID = xValue
      Case Props.ID_Proveedor
        Me.ID_Proveedor = xValue
      Case Props.ID_Empresa
        Me.ID_Empresa = xValue
      Case Props.ID_ComoPago
        Me.ID_ComoPago = xValue
      Case Props.ID_CuandoPago
        Me.ID_CuandoPago = xValue
      Case Props.DiaPago1
        Me.DiaPago1 = xValue
      Case Props.DiaPago2
        Me.DiaPago2 = xValue
      Case Props.ID_Serie
        Me.ID_Serie = xValue
      Case Props.DtoLinea
        Me.DtoLinea = xValue
      Case Props.DtoPPago
        Me.DtoPPago = xValue
      ' Unknown IDs, and Proveedores, Empresas, MetodosPago, PlazosPago and Series (11 to 15),
      ' have no case here. They set lSet to False without touching the row.
      Case Else
        lSet = False
        Exit Sub
    End Select
    lSet = True
  End Sub
  ''' <summary>
  ''' These numbers must match the PropID attributes above. Renumbering an entry changes which
  ''' property an incoming ID reaches, and entries 11 to 15 have no property in this class.
  ''' </summary>
  Public Enum Props
    evnevioID = 1
    ID_Proveedor = 2
    ID_Empresa = 3
    ID_ComoPago = 4
    ID_CuandoPago = 5
    DiaPago1 = 6
    DiaPago2 = 7
    ID_Serie = 8
    DtoLinea = 9
    DtoPPago = 10
    Proveedores = 11
    Empresas = 12
    MetodosPago = 13
    PlazosPago = 14
    Series = 15
  End Enum
End Class
