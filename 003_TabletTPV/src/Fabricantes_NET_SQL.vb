' Describes the Fabricantes table in three parts: a query object exposing typed column fields,
' derived SQL expressions and an on-demand join to a local table; a list that owns one such query
' object; and a row class holding loaded values. The list creates its query object on first use
' and returns that same instance as SQLBase. Values reach a row through SetValue, which routes
' each numeric Props ID to the typed property carrying the same PropID. Each of those row
' properties pairs its value with a loaded flag, so reading a column that was never assigned
' throws instead of returning a default.
Imports EvnevioDatos
Imports StructsEvnevio
Imports ClasesBase
''' <summary>
''' Tabla: Fabricantes 
''' Visibilidad: NET 
''' </summary>
Public Class Fabricantes_NET_SQL
  Inherits DatosPersonales_NET_SQL
  ''' <summary>
  ''' Each public field is a typed column handle used to build expressions against the Fabricantes
  ''' table; the type argument is the .NET type the column is treated as, so Activo is handled as
  ''' the eDBStatus enum.
  ''' </summary>
  Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
  Public FechaAlta As cFieldSQL(Of Date)
  Public FechaModificacion As cFieldSQL(Of Date)
  Public NIF As cFieldSQL(Of String)
  Public Apellido1 As cFieldSQL(Of String)
  Public Apellido2 As cFieldSQL(Of String)
  Public AliasNombre As cFieldSQL(Of String)
  Public Cargo As cFieldSQL(Of String)
  Public URL_Web As cFieldSQL(Of String)
  Public Aux1 As cFieldSQL(Of String)
  Public Aux2 As cFieldSQL(Of String)
  Public Aux3 As cFieldSQL(Of String)
  Public Aux4 As cFieldSQL(Of String)
  Public Aux5 As cFieldSQL(Of String)
  Public Aux6 As cFieldSQL(Of String)
  Public Comentario As cFieldSQL(Of String)
  Public Tipo As cFieldSQL(Of Integer)
  Public WEDC As cFieldSQL(Of Integer)
  Public ID_Proveedor As cFieldSQL(Of Integer)
  ''' <summary>
  ''' Backing fields for the lazily built members below; each stays Nothing until its property is
  ''' first read, and the same object is returned afterwards, so each derived expression is built at
  ''' most once per query object.
  ''' </summary>
  Dim _NIFSinParentesis As cAliasSQL
  Dim _FabricantesLocal As FabricantesSQL
  Dim _NombreApellidos As cAliasSQL
  Dim _Apellidos As cAliasSQL
  ''' <summary>
  ''' The inherited evnevioID column is reported as the identifier, and it is the same column the
  ''' FabricantesLocal join matches against.
  ''' </summary>
  Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
    Get
      Return evnevioID
    End Get
  End Property
  ''' <summary>
  ''' MyBase.Init runs first, and the table and alias are assigned after it, so these two values are
  ''' the ones left in place whatever the base sets.
  ''' </summary>
  Protected Overrides Sub Init()
    MyBase.Init()
    Me.cTabla = xAppTablas.Fabricantes
    Me.AliasOriginal = "Fabricantes"
  End Sub
  ''' <summary>
  ''' The join is registered only on first access and matches evnevioID to
  ''' FabricantesLocal.ID_Origen. The separate alias FabricantesLocal keeps its columns apart from
  ''' the Fabricantes ones.
  ''' </summary>
  Public ReadOnly Property FabricantesLocal As FabricantesSQL
    Get
      If _FabricantesLocal Is Nothing Then
        ' _FabricantesLocal is assigned before the With block so the join condition can already
        ' read its ID_Origen column. The alias is set before JoinTabla so it is in place when the
        ' join is registered.
        _FabricantesLocal = New FabricantesSQL : With _FabricantesLocal
          .AliasOriginal = "FabricantesLocal"
          .JoinTabla(Me, evnevioID.IGUAL(_FabricantesLocal.ID_Origen))
        End With
      End If
      Return _FabricantesLocal
    End Get
  End Property
  ''' <summary>
  ''' Strips one pair of enclosing parentheses from NIF: when the first character is "(" and the
  ''' last is ")", it takes LEN-2 characters from position 2, otherwise NIF is returned as is.
  ''' Example: "(B1234)" has length 7, so SUBSTRING(2, 5) gives "B1234". "B1234" and "(B1234" fail
  ''' the test and pass through unchanged. A NIF of exactly "()" yields an empty string.
  ''' </summary>
  Public ReadOnly Property NIFSinParentesis As cAliasSQL
    Get
      If _NIFSinParentesis Is Nothing Then _
      _NIFSinParentesis = New cAliasSQL(Me.IIF(Me.Y(NIF.LEFT(1).IGUAL("("), NIF.RIGHT(1).IGUAL(")")),
                                 NIF.SUBSTRING(2, NIF.LEN.MENOS(2)),
                                 NIF), "NIFSinParentesis", Me, False)
      Return _NIFSinParentesis
    End Get
  End Property
  ''' <summary>
  ''' Joins Nombre, Apellido1 and Apellido2 with single spaces and right-trims, so an empty
  ''' Apellido2 leaves no trailing blank: "Ana", "Ruiz", "" gives "Ana Ruiz". Only trailing spaces
  ''' go, so an empty Apellido1 with a filled Apellido2 keeps a double space in the middle.
  ''' </summary>
  Public ReadOnly Property NombreApellidos As cAliasSQL
    Get
      If _NombreApellidos Is Nothing Then _
      _NombreApellidos = New cAliasSQL(Me.CONCAT(Me.Nombre, " ", Me.Apellido1, " ", Me.Apellido2).RTRIM, "NombreApellidos", Me, False)
      Return _NombreApellidos
    End Get
  End Property
  ''' <summary>
  ''' Same pattern without the first name: "Ruiz" and "" give "Ruiz", while "" and "Gil" give " Gil"
  ''' because RTRIM keeps the leading space.
  ''' </summary>
  Public ReadOnly Property Apellidos As cAliasSQL
    Get
      If _Apellidos Is Nothing Then _
      _Apellidos = New cAliasSQL(Me.CONCAT(Me.Apellido1, " ", Me.Apellido2).RTRIM, "Apellidos", Me, False)
      Return _Apellidos
    End Get
  End Property
End Class
''' <summary>
''' The query object is created on the first read of SQL and kept for the life of the list, so
''' conditions added through SQL sit on the same object SQLBase returns.
''' </summary>
Public Class Fabricantes_NET_List
  Inherits DatosList(Of Fabricantes_NET_Row)
  Dim _SQL As Fabricantes_NET_SQL
  Public ReadOnly Property SQL As Fabricantes_NET_SQL
    Get
      If _SQL Is Nothing Then _SQL = New Fabricantes_NET_SQL
      Return _SQL
    End Get
  End Property
  ''' <summary>
  ''' Returns the typed instance rather than a new one, so the base-typed view and the typed view
  ''' stay the same object.
  ''' </summary>
  Public Overrides ReadOnly Property SQLBase As cDatosSQL
    Get
      Return Me.SQL
    End Get
  End Property
End Class
''' <summary>
''' Tabla: Fabricantes 
''' Visibilidad: NET 
''' </summary>
Public Class Fabricantes_NET_Row
  Inherits DatosPersonales_NET_Row
  ''' <summary>
  ''' Each column has a pair of fields. The l_ flag records whether the value has been assigned at
  ''' least once, and the backing field holds that value. Flags start False, so a row whose column
  ''' was never loaded throws from that column's getter.
  ''' </summary>
  Protected l_Activo As Boolean
  Protected _Activo As cFichaDBBase.eDBStatus
  Protected l_FechaAlta As Boolean
  Protected l_FechaModificacion As Boolean
  Protected _FechaAlta As Date
  Protected _FechaModificacion As Date
  Protected l_NIF As Boolean
  Protected l_Apellido1 As Boolean
  Protected l_Apellido2 As Boolean
  Protected l_AliasNombre As Boolean
  Protected l_Cargo As Boolean
  Protected l_URL_Web As Boolean
  Protected l_Aux1 As Boolean
  Protected l_Aux2 As Boolean
  Protected l_Aux3 As Boolean
  Protected l_Aux4 As Boolean
  Protected l_Aux5 As Boolean
  Protected l_Aux6 As Boolean
  Protected l_Comentario As Boolean
  Protected _NIF As String
  Protected _Apellido1 As String
  Protected _Apellido2 As String
  Protected _AliasNombre As String
  Protected _Cargo As String
  Protected _URL_Web As String
  Protected _Aux1 As String
  Protected _Aux2 As String
  Protected _Aux3 As String
  Protected _Aux4 As String
  Protected _Aux5 As String
  Protected _Aux6 As String
  Protected _Comentario As String
  Protected l_Tipo As Boolean
  Protected l_WEDC As Boolean
  Protected l_ID_Proveedor As Boolean
  Protected _Tipo As Integer
  Protected _WEDC As Integer
  Protected _ID_Proveedor As Integer
  Protected l_NIFSinParentesis As Boolean
  Protected _NIFSinParentesis As String
  Protected l_NombreApellidos As Boolean
  Protected _NombreApellidos As String
  Protected l_Apellidos As Boolean
  Protected _Apellidos As String
  ''' <summary>
  ''' Joined local row; it has no loaded flag and reads back Nothing until assigned.
  ''' </summary>
  Protected _FabricantesLocal As FabricantesRow
  ''' <summary>
  ''' Pattern shared by the value-typed properties: the getter returns the value only once the
  ''' loaded flag is set, otherwise it throws the exception built by NoInicializado with the
  ''' property name. The setter sets the flag even when the value is unchanged, and raises
  ''' OnPropertyChanged only on a real change. The backing field starts at the type's default, so a
  ''' first assignment of enum value 0 marks the column loaded but raises no change event.
  ''' </summary>
  <PropID(Fabricantes_NET_Row.Props.Activo)>
  Public Property Activo As cFichaDBBase.eDBStatus
    Get
      If l_Activo Then
        Return _Activo
      Else
        Throw Me.NoInicializado("Activo")
      End If
    End Get
    Set(value As cFichaDBBase.eDBStatus)
      l_Activo = True
      If Not _Activo = value Then
        _Activo = value
        OnPropertyChanged("Activo")
      End If
    End Set
  End Property
  ''' <summary>
  ''' Dates follow the same rule: a first assignment equal to Date's default value marks FechaAlta
  ''' loaded without raising a change event.
  ''' </summary>
  <PropID(Fabricantes_NET_Row.Props.FechaAlta)>
  Public Property FechaAlta As Date
    Get
      If l_FechaAlta Then
        Return _FechaAlta
      Else
        Throw Me.NoInicializado("FechaAlta")
      End If
    End Get
    Set(value As Date)
      l_FechaAlta = True
      If Not _FechaAlta = value Then
        _FechaAlta = value
        OnPropertyChanged("FechaAlta")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.FechaModificacion)>
  Public Property FechaModificacion As Date
    Get
      If l_FechaModificacion Then
        Return _FechaModificacion
      Else
        Throw Me.NoInicializado("FechaModificacion")
      End If
    End Get
    Set(value As Date)
      l_FechaModificacion = True
      If Not _FechaModificacion = value Then
        _FechaModificacion = value
        OnPropertyChanged("FechaModificacion")
      End If
    End Set
  End Property
  ''' <summary>
  ''' Pattern shared by the string properties: Nothing is stored as "", so once set the getter never
  ''' returns Nothing. The backing field starts as Nothing, so the first assignment always raises
  ''' OnPropertyChanged, even for "". Later assignments raise it only when String.Equals finds a
  ''' difference, and that comparison is ordinal, so a change of letter case counts.
  ''' </summary>
  <PropID(Fabricantes_NET_Row.Props.NIF)>
  Public Property NIF As String
    Get
      If l_NIF Then
        Return _NIF
      Else
        Throw Me.NoInicializado("NIF")
      End If
    End Get
    Set(value As String)
      l_NIF = True
      If value Is Nothing Then value = ""
      If Not _NIF Is Nothing Then
        If Not _NIF.Equals(value) Then
          _NIF = value
          OnPropertyChanged("NIF")
        End If
      Else
        _NIF = value
        OnPropertyChanged("NIF")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Apellido1)>
  Public Property Apellido1 As String
    Get
      If l_Apellido1 Then
        Return _Apellido1
      Else
        Throw Me.NoInicializado("Apellido1")
      End If
    End Get
    Set(value As String)
      l_Apellido1 = True
      If value Is Nothing Then value = ""
      If Not _Apellido1 Is Nothing Then
        If Not _Apellido1.Equals(value) Then
          _Apellido1 = value
          OnPropertyChanged("Apellido1")
        End If
      Else
        _Apellido1 = value
        OnPropertyChanged("Apellido1")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Apellido2)>
  Public Property Apellido2 As String
    Get
      If l_Apellido2 Then
        Return _Apellido2
      Else
        Throw Me.NoInicializado("Apellido2")
      End If
    End Get
    Set(value As String)
      l_Apellido2 = True
      If value Is Nothing Then value = ""
      If Not _Apellido2 Is Nothing Then
        If Not _Apellido2.Equals(value) Then
          _Apellido2 = value
          OnPropertyChanged("Apellido2")
        End If
      Else
        _Apellido2 = value
        OnPropertyChanged("Apellido2")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.AliasNombre)>
  Public Property AliasNombre As String
    Get
      If l_AliasNombre Then
        Return _AliasNombre
      Else
        Throw Me.NoInicializado("AliasNombre")
      End If
    End Get
    Set(value As String)
      l_AliasNombre = True
      If value Is Nothing Then value = ""
      If Not _AliasNombre Is Nothing Then
        If Not _AliasNombre.Equals(value) Then
          _AliasNombre = value
          OnPropertyChanged("AliasNombre")
        End If
      Else
        _AliasNombre = value
        OnPropertyChanged("AliasNombre")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Cargo)>
  Public Property Cargo As String
    Get
      If l_Cargo Then
        Return _Cargo
      Else
        Throw Me.NoInicializado("Cargo")
      End If
    End Get
    Set(value As String)
      l_Cargo = True
      If value Is Nothing Then value = ""
      If Not _Cargo Is Nothing Then
        If Not _Cargo.Equals(value) Then
          _Cargo = value
          OnPropertyChanged("Cargo")
        End If
      Else
        _Cargo = value
        OnPropertyChanged("Cargo")
      End If
    End Set
  End Property
  ''' <summary>
  ''' Tipo and WEDC are stored as raw integers with no range check, so any Integer is accepted.
  ''' </summary>
  <PropID(Fabricantes_NET_Row.Props.Tipo)>
  Public Property Tipo As Integer
    Get
      If l_Tipo Then
        Return _Tipo
      Else
        Throw Me.NoInicializado("Tipo")
      End If
    End Get
    Set(value As Integer)
      l_Tipo = True
      If Not _Tipo = value Then
        _Tipo = value
        OnPropertyChanged("Tipo")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.WEDC)>
  Public Property WEDC As Integer
    Get
      If l_WEDC Then
        Return _WEDC
      Else
        Throw Me.NoInicializado("WEDC")
      End If
    End Get
    Set(value As Integer)
      l_WEDC = True
      If Not _WEDC = value Then
        _WEDC = value
        OnPropertyChanged("WEDC")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.URL_Web)>
  Public Property URL_Web As String
    Get
      If l_URL_Web Then
        Return _URL_Web
      Else
        Throw Me.NoInicializado("URL_Web")
      End If
    End Get
    Set(value As String)
      l_URL_Web = True
      If value Is Nothing Then value = ""
      If Not _URL_Web Is Nothing Then
        If Not _URL_Web.Equals(value) Then
          _URL_Web = value
          OnPropertyChanged("URL_Web")
        End If
      Else
        _URL_Web = value
        OnPropertyChanged("URL_Web")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.ID_Proveedor)>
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
  <PropID(Fabricantes_NET_Row.Props.Aux1)>
  Public Property Aux1 As String
    Get
      If l_Aux1 Then
        Return _Aux1
      Else
        Throw Me.NoInicializado("Aux1")
      End If
    End Get
    Set(value As String)
      l_Aux1 = True
      If value Is Nothing Then value = ""
      If Not _Aux1 Is Nothing Then
        If Not _Aux1.Equals(value) Then
          _Aux1 = value
          OnPropertyChanged("Aux1")
        End If
      Else
        _Aux1 = value
        OnPropertyChanged("Aux1")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Aux2)>
  Public Property Aux2 As String
    Get
      If l_Aux2 Then
        Return _Aux2
      Else
        Throw Me.NoInicializado("Aux2")
      End If
    End Get
    Set(value As String)
      l_Aux2 = True
      If value Is Nothing Then value = ""
      If Not _Aux2 Is Nothing Then
        If Not _Aux2.Equals(value) Then
          _Aux2 = value
          OnPropertyChanged("Aux2")
        End If
      Else
        _Aux2 = value
        OnPropertyChanged("Aux2")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Aux3)>
  Public Property Aux3 As String
    Get
      If l_Aux3 Then
        Return _Aux3
      Else
        Throw Me.NoInicializado("Aux3")
      End If
    End Get
    Set(value As String)
      l_Aux3 = True
      If value Is Nothing Then value = ""
      If Not _Aux3 Is Nothing Then
        If Not _Aux3.Equals(value) Then
          _Aux3 = value
          OnPropertyChanged("Aux3")
        End If
      Else
        _Aux3 = value
        OnPropertyChanged("Aux3")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Aux4)>
  Public Property Aux4 As String
    Get
      If l_Aux4 Then
        Return _Aux4
      Else
        Throw Me.NoInicializado("Aux4")
      End If
    End Get
    Set(value As String)
      l_Aux4 = True
      If value Is Nothing Then value = ""
      If Not _Aux4 Is Nothing Then
        If Not _Aux4.Equals(value) Then
          _Aux4 = value
          OnPropertyChanged("Aux4")
        End If
      Else
        _Aux4 = value
        OnPropertyChanged("Aux4")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Aux5)>
  Public Property Aux5 As String
    Get
      If l_Aux5 Then
        Return _Aux5
      Else
        Throw Me.NoInicializado("Aux5")
      End If
    End Get
    Set(value As String)
      l_Aux5 = True
      If value Is Nothing Then value = ""
      If Not _Aux5 Is Nothing Then
        If Not _Aux5.Equals(value) Then
          _Aux5 = value
          OnPropertyChanged("Aux5")
        End If
      Else
        _Aux5 = value
        OnPropertyChanged("Aux5")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Aux6)>
  Public Property Aux6 As String
    Get
      If l_Aux6 Then
        Return _Aux6
      Else
        Throw Me.NoInicializado("Aux6")
      End If
    End Get
    Set(value As String)
      l_Aux6 = True
      If value Is Nothing Then value = ""
      If Not _Aux6 Is Nothing Then
        If Not _Aux6.Equals(value) Then
          _Aux6 = value
          OnPropertyChanged("Aux6")
        End If
      Else
        _Aux6 = value
        OnPropertyChanged("Aux6")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Comentario)>
  Public Property Comentario As String
    Get
      If l_Comentario Then
        Return _Comentario
      Else
        Throw Me.NoInicializado("Comentario")
      End If
    End Get
    Set(value As String)
      l_Comentario = True
      If value Is Nothing Then value = ""
      If Not _Comentario Is Nothing Then
        If Not _Comentario.Equals(value) Then
          _Comentario = value
          OnPropertyChanged("Comentario")
        End If
      Else
        _Comentario = value
        OnPropertyChanged("Comentario")
      End If
    End Set
  End Property
  ''' <summary>
  ''' NIFSinParentesis, NombreApellidos and Apellidos hold the values of the SQL expressions of the
  ''' same names. The row never recomputes them, so changing NIF or the name parts on a row leaves
  ''' these values as they were until they are set again.
  ''' </summary>
  <PropID(Fabricantes_NET_Row.Props.NIFSinParentesis)>
  Public Property NIFSinParentesis As String
    Get
      If l_NIFSinParentesis Then
        Return _NIFSinParentesis
      Else
        Throw Me.NoInicializado("NIFSinParentesis")
      End If
    End Get
    Set(value As String)
      l_NIFSinParentesis = True
      If value Is Nothing Then value = ""
      If Not _NIFSinParentesis Is Nothing Then
        If Not _NIFSinParentesis.Equals(value) Then
          _NIFSinParentesis = value
          OnPropertyChanged("NIFSinParentesis")
        End If
      Else
        _NIFSinParentesis = value
        OnPropertyChanged("NIFSinParentesis")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.NombreApellidos)>
  Public Property NombreApellidos As String
    Get
      If l_NombreApellidos Then
        Return _NombreApellidos
      Else
        Throw Me.NoInicializado("NombreApellidos")
      End If
    End Get
    Set(value As String)
      l_NombreApellidos = True
      If value Is Nothing Then value = ""
      If Not _NombreApellidos Is Nothing Then
        If Not _NombreApellidos.Equals(value) Then
          _NombreApellidos = value
          OnPropertyChanged("NombreApellidos")
        End If
      Else
        _NombreApellidos = value
        OnPropertyChanged("NombreApellidos")
      End If
    End Set
  End Property
  <PropID(Fabricantes_NET_Row.Props.Apellidos)>
  Public Property Apellidos As String
    Get
      If l_Apellidos Then
        Return _Apellidos
      Else
        Throw Me.NoInicializado("Apellidos")
      End If
    End Get
    Set(value As String)
      l_Apellidos = True
      If value Is Nothing Then value = ""
      If Not _Apellidos Is Nothing Then
        If Not _Apellidos.Equals(value) Then
          _Apellidos = value
          OnPropertyChanged("Apellidos")
        End If
      Else
        _Apellidos = value
        OnPropertyChanged("Apellidos")
      End If
    End Set
  End Property
  Public Property FabricantesLocal As FabricantesRow
    Get
      Return _FabricantesLocal
    End Get
    Set(value As FabricantesRow)
      ' The current and incoming rows go to ChangeHandlers before the field is overwritten,
      ' because after the assignment the old row is no longer reachable from here.
      ChangeHandlers(_FabricantesLocal, value)
      _FabricantesLocal = value
      ' Raised on every assignment, including when the same row is assigned again.
      OnPropertyChanged("FabricantesLocal")
    End Set
  End Property
  ''' <summary>
  ''' Routes a Props ID to its typed setter, so values loaded by ID go through the same rules as
  ''' direct assignment: Nothing becomes "", the loaded flag is set, and change events fire. xValue
  ''' is converted implicitly from Object, and a value that cannot be converted throws from the
  ''' assignment.
  ''' </summary>
  Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
    Select Case nID_Property
      Case Props.Activo
        Me.Activo = xValue
      Case Props.FechaAlta
        Me.FechaAlta = xValue
      Case Props.FechaModificacion
        Me.FechaModificacion = xValue
      Case Props.NIF
        Me.NIF = xValue
      Case Props.Apellido1
        Me.Apellido1 = xValue
      Case Props.Apellido2
        Me.Apellido2 = xValue
      Case Props.AliasNombre
        Me.AliasNombre = xValue
      Case Props.Cargo
        Me.Cargo = xValue
      Case Props.Tipo
        Me.Tipo = xValue
      Case Props.WEDC
        Me.WEDC = xValue
      Case Props.URL_Web
        Me.URL_Web = xValue
      Case Props.ID_Proveedor
        Me.ID_Proveedor = xValue
      Case Props.Aux1
        Me.Aux1 = xValue
      Case Props.Aux2
        Me.Aux2 = xValue
      Case Props.Aux3
        Me.Aux3 = xValue
      Case Props.Aux4
        Me.Aux4 = xValue
      Case Props.Aux5
        Me.Aux5 = xValue
      Case Props.Aux6
        Me.Aux6 = xValue
      Case Props.Comentario
        Me.Comentario = xValue
      Case Props.NIFSinParentesis
        Me.NIFSinParentesis = xValue
      Case Props.NombreApellidos
        Me.NombreApellidos = xValue
      Case Props.Apellidos
        Me.Apellidos = xValue
      ' IDs with no case, such as Proveedores (23) or any number outside the enum, set lSet to
      ' False and leave the row untouched, so the caller can tell the ID was not handled.
      Case Else
        lSet = False
        Exit Sub
    End Select
    ' Reached only after a case matched; lSet is True even when the setter found the value
    ' unchanged.
    lSet = True
  End Sub
  ''' <summary>
  ''' These numbers are shared by the PropID attributes and by SetValue, so they must stay aligned;
  ''' renumbering an entry changes which property an incoming ID reaches. FabricantesLocal has no
  ''' entry and cannot be set by ID.
  ''' </summary>
  Public Enum Props
    Activo = 1
    FechaAlta = 2
    FechaModificacion = 3
    NIF = 4
    Apellido1 = 5
    Apellido2 = 6
    AliasNombre = 7
    Cargo = 8
    Tipo = 9
    WEDC = 10
    URL_Web = 11
    ID_Proveedor = 12
    Aux1 = 13
    Aux2 = 14
    Aux3 = 15
    Aux4 = 16
    Aux5 = 17
    Aux6 = 18
    Comentario = 19
    NIFSinParentesis = 20
    NombreApellidos = 21
    Apellidos = 22
    Proveedores = 23
  End Enum
End Class
