''' <summary>
''' Describes the profile table for the EvnevioDatos data layer in three cooperating types.
''' Perfiles_NET_SQL declares one typed column field per stored value, plus a supplier table joined
''' on first use. Perfiles_NET_List hands one cached Perfiles_NET_SQL instance to its base list as
''' SQLBase. Perfiles_NET_Row holds one record's values and assigns them by number through SetValue,
''' whose case numbers follow the Props enum and the PropID attribute on each property. Every scalar
''' row property keeps a loaded flag beside its value, so reading one that was never assigned
''' throws; assignment marks it loaded and raises a change notification only when the stored value
''' differs.
''' </summary>
Public Class Perfiles_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    ''' <summary>
    ''' Key column of the profile table; IdentificadorTabla below hands this same field to the base
    ''' class as the table's identifier.
    ''' </summary>
    Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' Foreign key matched against the supplier's evnevioID in the Proveedores join below.
    ''' </summary>
    Public ID_Proveedor As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' Six generic integer columns, mirrored one to one by the row's UsoAux1 to UsoAux6 properties
    ''' (Props 13 to 18); nothing in this class limits their values.
    ''' </summary>
    Public UsoAux1 As EvnevioDatos.cFieldSQL(Of Integer)
    Public UsoAux2 As EvnevioDatos.cFieldSQL(Of Integer)
    Public UsoAux3 As EvnevioDatos.cFieldSQL(Of Integer)
    Public UsoAux4 As EvnevioDatos.cFieldSQL(Of Integer)
    Public UsoAux5 As EvnevioDatos.cFieldSQL(Of Integer)
    Public UsoAux6 As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' Two more generic integer columns, matching the row's AuxProp1 and AuxProp2 (Props 19 and
    ''' 20).
    ''' </summary>
    Public AuxProp1 As EvnevioDatos.cFieldSQL(Of Integer)
    Public AuxProp2 As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' Four integer columns for purchase and sale prices and units; any range check on them is left
    ''' to the code that reads or writes them.
    ''' </summary>
    Public DecPrecioCompras As EvnevioDatos.cFieldSQL(Of Integer)
    Public DecPrecioVentas As EvnevioDatos.cFieldSQL(Of Integer)
    Public DecUdsCompras As EvnevioDatos.cFieldSQL(Of Integer)
    Public DecUdsVentas As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' These four Gestion columns are plain integers, unlike the other Gestion columns below, which
    ''' are typed with enums; the row properties keep the same split.
    ''' </summary>
    Public GestionSerie As EvnevioDatos.cFieldSQL(Of Integer)
    Public GestionLotes As EvnevioDatos.cFieldSQL(Of Integer)
    Public GestionCaducidad As EvnevioDatos.cFieldSQL(Of Integer)
    Public GestionPartidas As EvnevioDatos.cFieldSQL(Of Integer)
    ''' <summary>
    ''' Status column typed with the shared eDBStatus enum rather than a Boolean, so it can hold
    ''' every value that enum defines.
    ''' </summary>
    Public Activo As EvnevioDatos.cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)
    ''' <summary>
    ''' Text columns; the matching row setters turn Nothing into an empty string before storing.
    ''' </summary>
    Public Nombre As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux1 As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux2 As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux3 As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux4 As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux5 As EvnevioDatos.cFieldSQL(Of String)
    Public NomAux6 As EvnevioDatos.cFieldSQL(Of String)
    Public Comentario As EvnevioDatos.cFieldSQL(Of String)
    ''' <summary>
    ''' Enum-typed columns; the row exposes each with the same enum type, so a value read into a row
    ''' keeps its enum meaning.
    ''' </summary>
    Public GestionStock As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_GestionStock)
    Public GestionCoste As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_GestionCoste)
    Public GestionBarras As EvnevioDatos.cFieldSQL(Of ClasesBase.eGestionBarras)
    Public GestionTarifas As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_GestionTarifas)
    Public ActualizarCoste As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_ActualizarCoste)
    Public Opciones As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_Opciones)
    Public AutoStk As EvnevioDatos.cFieldSQL(Of cEnums.ePerfiles_AutoStk)

    ''' <summary>
    ''' Tells the base class which field identifies a record; returning the key field lets the base
    ''' build key-based conditions without knowing the column name.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Sets up the table mapping; the base Init runs first, so the table and alias assigned after
    ''' it are the values left in place.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        ' Picks the application table from the xAppTablas enumeration, while the alias assigned
        ' next is the text name the base class keeps as AliasOriginal.
        cTabla = StructsEvnevio.xAppTablas.Familias
        AliasOriginal = "Perfiles"
    End Sub

    ''' <summary>
    ''' Cache for the joined supplier table; it stays Nothing until the Proveedores property is
    ''' first read.
    ''' </summary>
    Private _Proveedores As ProveedoresSQL
    ''' <summary>
    ''' Builds the supplier table and registers its join on first access, then returns the same
    ''' instance, so repeated reads add the join to this query only once.
    ''' </summary>
    Public ReadOnly Property Proveedores As ProveedoresSQL
        Get
            If _Proveedores Is Nothing Then
                _Proveedores = New ProveedoresSQL
                ' The join condition is profile ID_Proveedor equal to supplier evnevioID, so each
                ' profile matches at most the suppliers with that ID.
                _Proveedores.JoinTabla(Me, {ID_Proveedor.IGUAL(_Proveedores.evnevioID)})
            End If
            ' Later reads skip the If block and return the cached, already joined instance.
            Return _Proveedores
        End Get
    End Property
End Class
''' <summary>
''' Typed list of profile rows; its only job here is to supply the query definition the base list
''' works with.
''' </summary>
Public Class Perfiles_NET_List
    Inherits EvnevioDatos.DatosList(Of Perfiles_NET_Row)

    ''' <summary>
    ''' Created on first use of SQL, so a list that never touches its query definition never builds
    ''' one.
    ''' </summary>
    Private _SQL As Perfiles_NET_SQL
    Public ReadOnly Property SQL As Perfiles_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Perfiles_NET_SQL
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Returns the same cached instance as SQL, so changes made through SQL (for example reading
    ''' Proveedores to add the join) are seen by the base list.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase() As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
''' <summary>
''' One profile record held in memory, with change notification and a numeric property index used by
''' SetValue.
''' </summary>
Public Class Perfiles_NET_Row
    Inherits EvnevioDatos.cRowBase

    ''' <summary>
    ''' Numeric ids for the row's properties; each PropID attribute and each SetValue case uses the
    ''' same number. For example, Nombre = 5, so SetValue(5, "Main", ok) runs the Nombre setter.
    ''' Renumbering an entry means changing both places.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        ID_Proveedor = 6
        NomAux1 = 7
        NomAux2 = 8
        NomAux3 = 9
        NomAux4 = 10
        NomAux5 = 11
        NomAux6 = 12
        UsoAux1 = 13
        UsoAux2 = 14
        UsoAux3 = 15
        UsoAux4 = 16
        UsoAux5 = 17
        UsoAux6 = 18
        AuxProp1 = 19
        AuxProp2 = 20
        DecPrecioCompras = 21
        DecPrecioVentas = 22
        DecUdsCompras = 23
        DecUdsVentas = 24
        GestionStock = 25
        GestionCoste = 26
        GestionBarras = 27
        GestionSerie = 28
        GestionLotes = 29
        GestionCaducidad = 30
        GestionPartidas = 31
        GestionTarifas = 32
        ActualizarCoste = 33
        Opciones = 34
        AutoStk = 35
        Comentario = 36
        ''' <summary>
        ''' The only id with no loaded flag behind it; it carries a related supplier row, not a
        ''' column value.
        ''' </summary>
        Proveedores = 37
    End Enum

    ''' <summary>
    ''' Loaded flags: each starts False and is set to True by its property setter, and the getter
    ''' throws while it is still False.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Proveedor As Boolean
    Protected l_UsoAux1 As Boolean
    Protected l_UsoAux2 As Boolean
    Protected l_UsoAux3 As Boolean
    Protected l_UsoAux4 As Boolean
    Protected l_UsoAux5 As Boolean
    Protected l_UsoAux6 As Boolean
    Protected l_AuxProp1 As Boolean
    Protected l_AuxProp2 As Boolean
    Protected l_DecPrecioCompras As Boolean
    Protected l_DecPrecioVentas As Boolean
    Protected l_DecUdsCompras As Boolean
    Protected l_DecUdsVentas As Boolean
    Protected l_GestionSerie As Boolean
    Protected l_GestionLotes As Boolean
    Protected l_GestionCaducidad As Boolean
    Protected l_GestionPartidas As Boolean
    ''' <summary>
    ''' Backing values start at the type defaults (0 for Integer, the zero Date), but those defaults
    ''' cannot be read, because the getters check the flags first.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _ID_Proveedor As Integer
    Protected _UsoAux1 As Integer
    Protected _UsoAux2 As Integer
    Protected _UsoAux3 As Integer
    Protected _UsoAux4 As Integer
    Protected _UsoAux5 As Integer
    Protected _UsoAux6 As Integer
    Protected _AuxProp1 As Integer
    Protected _AuxProp2 As Integer
    Protected _DecPrecioCompras As Integer
    Protected _DecPrecioVentas As Integer
    Protected _DecUdsCompras As Integer
    Protected _DecUdsVentas As Integer
    Protected _GestionSerie As Integer
    Protected _GestionLotes As Integer
    Protected _GestionCaducidad As Integer
    Protected _GestionPartidas As Integer
    Protected l_Activo As Boolean
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected l_Nombre As Boolean
    Protected l_NomAux1 As Boolean
    Protected l_NomAux2 As Boolean
    Protected l_NomAux3 As Boolean
    Protected l_NomAux4 As Boolean
    Protected l_NomAux5 As Boolean
    Protected l_NomAux6 As Boolean
    Protected l_Comentario As Boolean
    ''' <summary>
    ''' String backing fields start as Nothing; the setters never store Nothing, so once a field is
    ''' assigned it holds at least an empty string.
    ''' </summary>
    Protected _Nombre As String
    Protected _NomAux1 As String
    Protected _NomAux2 As String
    Protected _NomAux3 As String
    Protected _NomAux4 As String
    Protected _NomAux5 As String
    Protected _NomAux6 As String
    Protected _Comentario As String
    Protected l_GestionStock As Boolean
    Protected _GestionStock As cEnums.ePerfiles_GestionStock
    Protected l_GestionCoste As Boolean
    Protected _GestionCoste As cEnums.ePerfiles_GestionCoste
    Protected l_GestionBarras As Boolean
    Protected _GestionBarras As ClasesBase.eGestionBarras
    Protected l_GestionTarifas As Boolean
    Protected _GestionTarifas As cEnums.ePerfiles_GestionTarifas
    Protected l_ActualizarCoste As Boolean
    Protected _ActualizarCoste As cEnums.ePerfiles_ActualizarCoste
    Protected l_Opciones As Boolean
    Protected _Opciones As cEnums.ePerfiles_Opciones
    Protected l_AutoStk As Boolean
    Protected _AutoStk As cEnums.ePerfiles_AutoStk
    ''' <summary>
    ''' Related supplier row; it has no loaded flag, so reading it before assignment returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Protected _Proveedores As ProveedoresRow

    ''' <summary>
    ''' Pattern shared by every scalar property: the getter returns the value only after a set,
    ''' otherwise it throws the exception built by NoInicializado with the property name. The setter
    ''' marks the value loaded even when it is unchanged.
    ''' </summary>
    <PropID(Props.evnevioID)>
    Public Property evnevioID As Integer
        Get
            ' Reading evnevioID on a fresh row throws; setting it to 0 first makes the read return
            ' 0, although no change event was raised.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            l_evnevioID = True
            ' The event fires only on a real change: setting 7 twice raises OnPropertyChanged
            ' once, but both calls leave the flag True.
            If Not _evnevioID = value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    <PropID(Props.Activo)>
    Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
        Get
            ' Enum values are compared by their underlying number, so assigning the current status
            ' again raises no event.
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            If Not _Activo = value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The two date properties follow the same flag and compare pattern; Date equality compares the
    ''' full value, including the time part.
    ''' </summary>
    <PropID(Props.FechaAlta)>
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(value As Date)
            l_FechaAlta = True
            If Not _FechaAlta = value Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    <PropID(Props.FechaModificacion)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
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
    ''' String variant of the pattern: Nothing is normalised to "", and the first assignment always
    ''' notifies.
    ''' </summary>
    <PropID(Props.Nombre)>
    Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre = True
            ' Nothing becomes "" here, so a later comparison never calls Equals on a Nothing
            ' value.
            If value Is Nothing Then value = ""
            ' Equals on strings is ordinal and case sensitive, so changing "abc" to "ABC" raises a
            ' change event.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing ID_Proveedor does not touch the Proveedores row property; the two are kept
    ''' separately in this class.
    ''' </summary>
    <PropID(Props.ID_Proveedor)>
    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("ID_Proveedor")
        End Get
        Set(value As Integer)
            l_ID_Proveedor = True
            If Not _ID_Proveedor = value Then
                _ID_Proveedor = value
                OnPropertyChanged("ID_Proveedor")
            End If
        End Set
    End Property
    ''' <summary>
    ''' NomAux1 to NomAux6 repeat the Nombre setter logic: Nothing becomes "", and the first
    ''' assignment always notifies.
    ''' </summary>
    <PropID(Props.NomAux1)>
    Public Property NomAux1 As String
        Get
            If l_NomAux1 Then Return _NomAux1 Else Throw NoInicializado("NomAux1")
        End Get
        Set(value As String)
            l_NomAux1 = True
            If value Is Nothing Then value = ""
            If _NomAux1 IsNot Nothing Then
                If Not _NomAux1.Equals(value) Then
                    _NomAux1 = value
                    OnPropertyChanged("NomAux1")
                End If
            Else
                _NomAux1 = value
                OnPropertyChanged("NomAux1")
            End If
        End Set
    End Property
    <PropID(Props.NomAux2)>
    Public Property NomAux2 As String
        Get
            If l_NomAux2 Then Return _NomAux2 Else Throw NoInicializado("NomAux2")
        End Get
        Set(value As String)
            l_NomAux2 = True
            If value Is Nothing Then value = ""
            If _NomAux2 IsNot Nothing Then
                If Not _NomAux2.Equals(value) Then
                    _NomAux2 = value
                    OnPropertyChanged("NomAux2")
                End If
            Else
                _NomAux2 = value
                OnPropertyChanged("NomAux2")
            End If
        End Set
    End Property
    <PropID(Props.NomAux3)>
    Public Property NomAux3 As String
        Get
            If l_NomAux3 Then Return _NomAux3 Else Throw NoInicializado("NomAux3")
        End Get
        Set(value As String)
            l_NomAux3 = True
            If value Is Nothing Then value = ""
            If _NomAux3 IsNot Nothing Then
                If Not _NomAux3.Equals(value) Then
                    _NomAux3 = value
                    OnPropertyChanged("NomAux3")
                End If
            Else
                _NomAux3 = value
                OnPropertyChanged("NomAux3")
            End If
        End Set
    End Property
    <PropID(Props.NomAux4)>
    Public Property NomAux4 As String
        Get
            If l_NomAux4 Then Return _NomAux4 Else Throw NoInicializado("NomAux4")
        End Get
        Set(value As String)
            l_NomAux4 = True
            If value Is Nothing Then value = ""
            If _NomAux4 IsNot Nothing Then
                If Not _NomAux4.Equals(value) Then
                    _NomAux4 = value
                    OnPropertyChanged("NomAux4")
                End If
            Else
                _NomAux4 = value
                OnPropertyChanged("NomAux4")
            End If
        End Set
    End Property
    <PropID(Props.NomAux5)>
    Public Property NomAux5 As String
        Get
            If l_NomAux5 Then Return _NomAux5 Else Throw NoInicializado("NomAux5")
        End Get
        Set(value As String)
            l_NomAux5 = True
            If value Is Nothing Then value = ""
            If _NomAux5 IsNot Nothing Then
                If Not _NomAux5.Equals(value) Then
                    _NomAux5 = value
                    OnPropertyChanged("NomAux5")
                End If
            Else
                _NomAux5 = value
                OnPropertyChanged("NomAux5")
            End If
        End Set
    End Property
    <PropID(Props.NomAux6)>
    Public Property NomAux6 As String
        Get
            If l_NomAux6 Then Return _NomAux6 Else Throw NoInicializado("NomAux6")
        End Get
        Set(value As String)
            l_NomAux6 = True
            If value Is Nothing Then value = ""
            If _NomAux6 IsNot Nothing Then
                If Not _NomAux6.Equals(value) Then
                    _NomAux6 = value
                    OnPropertyChanged("NomAux6")
                End If
            Else
                _NomAux6 = value
                OnPropertyChanged("NomAux6")
            End If
        End Set
    End Property
    ''' <summary>
    ''' UsoAux1 to UsoAux6 follow the integer pattern: flag on every set, event only when the number
    ''' changes.
    ''' </summary>
    <PropID(Props.UsoAux1)>
    Public Property UsoAux1 As Integer
        Get
            If l_UsoAux1 Then Return _UsoAux1 Else Throw NoInicializado("UsoAux1")
        End Get
        Set(value As Integer)
            l_UsoAux1 = True
            If Not _UsoAux1 = value Then
                _UsoAux1 = value
                OnPropertyChanged("UsoAux1")
            End If
        End Set
    End Property
    <PropID(Props.UsoAux2)>
    Public Property UsoAux2 As Integer
        Get
            If l_UsoAux2 Then Return _UsoAux2 Else Throw NoInicializado("UsoAux2")
        End Get
        Set(value As Integer)
            l_UsoAux2 = True
            If Not _UsoAux2 = value Then
                _UsoAux2 = value
                OnPropertyChanged("UsoAux2")
            End If
        End Set
    End Property
    <PropID(Props.UsoAux3)>
    Public Property UsoAux3 As Integer
        Get
            If l_UsoAux3 Then Return _UsoAux3 Else Throw NoInicializado("UsoAux3")
        End Get
        Set(value As Integer)
            l_UsoAux3 = True
            If Not _UsoAux3 = value Then
                _UsoAux3 = value
                OnPropertyChanged("UsoAux3")
            End If
        End Set
    End Property
    <PropID(Props.UsoAux4)>
    Public Property UsoAux4 As Integer
        Get
            If l_UsoAux4 Then Return _UsoAux4 Else Throw NoInicializado("UsoAux4")
        End Get
        Set(value As Integer)
            l_UsoAux4 = True
            If Not _UsoAux4 = value Then
                _UsoAux4 = value
                OnPropertyChanged("UsoAux4")
            End If
        End Set
    End Property
    <PropID(Props.UsoAux5)>
    Public Property UsoAux5 As Integer
        Get
            If l_UsoAux5 Then Return _UsoAux5 Else Throw NoInicializado("UsoAux5")
        End Get
        Set(value As Integer)
            l_UsoAux5 = True
            If Not _UsoAux5 = value Then
                _UsoAux5 = value
                OnPropertyChanged("UsoAux5")
            End If
        End Set
    End Property
    <PropID(Props.UsoAux6)>
    Public Property UsoAux6 As Integer
        Get
            If l_UsoAux6 Then Return _UsoAux6 Else Throw NoInicializado("UsoAux6")
        End Get
        Set(value As Integer)
            l_UsoAux6 = True
            If Not _UsoAux6 = value Then
                _UsoAux6 = value
                OnPropertyChanged("UsoAux6")
            End If
        End Set
    End Property
    ''' <summary>
    ''' AuxProp1 and AuxProp2 use the same integer pattern as the UsoAux properties.
    ''' </summary>
    <PropID(Props.AuxProp1)>
    Public Property AuxProp1 As Integer
        Get
            If l_AuxProp1 Then Return _AuxProp1 Else Throw NoInicializado("AuxProp1")
        End Get
        Set(value As Integer)
            l_AuxProp1 = True
            If Not _AuxProp1 = value Then
                _AuxProp1 = value
                OnPropertyChanged("AuxProp1")
            End If
        End Set
    End Property
    <PropID(Props.AuxProp2)>
    Public Property AuxProp2 As Integer
        Get
            If l_AuxProp2 Then Return _AuxProp2 Else Throw NoInicializado("AuxProp2")
        End Get
        Set(value As Integer)
            l_AuxProp2 = True
            If Not _AuxProp2 = value Then
                _AuxProp2 = value
                OnPropertyChanged("AuxProp2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The four Dec properties store any Integer they are given; nothing here checks for negative
    ''' or large counts.
    ''' </summary>
    <PropID(Props.DecPrecioCompras)>
    Public Property DecPrecioCompras As Integer
        Get
            If l_DecPrecioCompras Then Return _DecPrecioCompras Else Throw NoInicializado("DecPrecioCompras")
        End Get
        Set(value As Integer)
            l_DecPrecioCompras = True
            If Not _DecPrecioCompras = value Then
                _DecPrecioCompras = value
                OnPropertyChanged("DecPrecioCompras")
            End If
        End Set
    End Property
    <PropID(Props.DecPrecioVentas)>
    Public Property DecPrecioVentas As Integer
        Get
            If l_DecPrecioVentas Then Return _DecPrecioVentas Else Throw NoInicializado("DecPrecioVentas")
        End Get
        Set(value As Integer)
            l_DecPrecioVentas = True
            If Not _DecPrecioVentas = value Then
                _DecPrecioVentas = value
                OnPropertyChanged("DecPrecioVentas")
            End If
        End Set
    End Property
    <PropID(Props.DecUdsCompras)>
    Public Property DecUdsCompras As Integer
        Get
            If l_DecUdsCompras Then Return _DecUdsCompras Else Throw NoInicializado("DecUdsCompras")
        End Get
        Set(value As Integer)
            l_DecUdsCompras = True
            If Not _DecUdsCompras = value Then
                _DecUdsCompras = value
                OnPropertyChanged("DecUdsCompras")
            End If
        End Set
    End Property
    <PropID(Props.DecUdsVentas)>
    Public Property DecUdsVentas As Integer
        Get
            If l_DecUdsVentas Then Return _DecUdsVentas Else Throw NoInicializado("DecUdsVentas")
        End Get
        Set(value As Integer)
            l_DecUdsVentas = True
            If Not _DecUdsVentas = value Then
                _DecUdsVentas = value
                OnPropertyChanged("DecUdsVentas")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Enum properties from here on compare by their underlying value, like Activo.
    ''' </summary>
    <PropID(Props.GestionStock)>
    Public Property GestionStock As cEnums.ePerfiles_GestionStock
        Get
            If l_GestionStock Then Return _GestionStock Else Throw NoInicializado("GestionStock")
        End Get
        Set(value As cEnums.ePerfiles_GestionStock)
            l_GestionStock = True
            If Not _GestionStock = value Then
                _GestionStock = value
                OnPropertyChanged("GestionStock")
            End If
        End Set
    End Property
    <PropID(Props.GestionCoste)>
    Public Property GestionCoste As cEnums.ePerfiles_GestionCoste
        Get
            If l_GestionCoste Then Return _GestionCoste Else Throw NoInicializado("GestionCoste")
        End Get
        Set(value As cEnums.ePerfiles_GestionCoste)
            l_GestionCoste = True
            If Not _GestionCoste = value Then
                _GestionCoste = value
                OnPropertyChanged("GestionCoste")
            End If
        End Set
    End Property
    <PropID(Props.GestionBarras)>
    Public Property GestionBarras As ClasesBase.eGestionBarras
        Get
            If l_GestionBarras Then Return _GestionBarras Else Throw NoInicializado("GestionBarras")
        End Get
        Set(value As ClasesBase.eGestionBarras)
            l_GestionBarras = True
            If Not _GestionBarras = value Then
                _GestionBarras = value
                OnPropertyChanged("GestionBarras")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The four integer Gestion properties sit between the enum ones to follow the Props order, not
    ''' the declaration order of the fields.
    ''' </summary>
    <PropID(Props.GestionSerie)>
    Public Property GestionSerie As Integer
        Get
            If l_GestionSerie Then Return _GestionSerie Else Throw NoInicializado("GestionSerie")
        End Get
        Set(value As Integer)
            l_GestionSerie = True
            If Not _GestionSerie = value Then
                _GestionSerie = value
                OnPropertyChanged("GestionSerie")
            End If
        End Set
    End Property
    <PropID(Props.GestionLotes)>
    Public Property GestionLotes As Integer
        Get
            If l_GestionLotes Then Return _GestionLotes Else Throw NoInicializado("GestionLotes")
        End Get
        Set(value As Integer)
            l_GestionLotes = True
            If Not _GestionLotes = value Then
                _GestionLotes = value
                OnPropertyChanged("GestionLotes")
            End If
        End Set
    End Property
    <PropID(Props.GestionCaducidad)>
    Public Property GestionCaducidad As Integer
        Get
            If l_GestionCaducidad Then Return _GestionCaducidad Else Throw NoInicializado("GestionCaducidad")
        End Get
        Set(value As Integer)
            l_GestionCaducidad = True
            If Not _GestionCaducidad = value Then
                _GestionCaducidad = value
                OnPropertyChanged("GestionCaducidad")
            End If
        End Set
    End Property
    <PropID(Props.GestionPartidas)>
    Public Property GestionPartidas As Integer
        Get
            If l_GestionPartidas Then Return _GestionPartidas Else Throw NoInicializado("GestionPartidas")
        End Get
        Set(value As Integer)
            l_GestionPartidas = True
            If Not _GestionPartidas = value Then
                _GestionPartidas = value
                OnPropertyChanged("GestionPartidas")
            End If
        End Set
    End Property
    ''' <summary>
    ''' GestionTarifas, ActualizarCoste, Opciones and AutoStk follow the same enum pattern.
    ''' </summary>
    <PropID(Props.GestionTarifas)>
    Public Property GestionTarifas As cEnums.ePerfiles_GestionTarifas
        Get
            If l_GestionTarifas Then Return _GestionTarifas Else Throw NoInicializado("GestionTarifas")
        End Get
        Set(value As cEnums.ePerfiles_GestionTarifas)
            l_GestionTarifas = True
            If Not _GestionTarifas = value Then
                _GestionTarifas = value
                OnPropertyChanged("GestionTarifas")
            End If
        End Set
    End Property
    <PropID(Props.ActualizarCoste)>
    Public Property ActualizarCoste As cEnums.ePerfiles_ActualizarCoste
        Get
            If l_ActualizarCoste Then Return _ActualizarCoste Else Throw NoInicializado("ActualizarCoste")
        End Get
        Set(value As cEnums.ePerfiles_ActualizarCoste)
            l_ActualizarCoste = True
            If Not _ActualizarCoste = value Then
                _ActualizarCoste = value
                OnPropertyChanged("ActualizarCoste")
            End If
        End Set
    End Property
    <PropID(Props.Opciones)>
    Public Property Opciones As cEnums.ePerfiles_Opciones
        Get
            If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
        End Get
        Set(value As cEnums.ePerfiles_Opciones)
            l_Opciones = True
            If Not _Opciones = value Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    <PropID(Props.AutoStk)>
    Public Property AutoStk As cEnums.ePerfiles_AutoStk
        Get
            If l_AutoStk Then Return _AutoStk Else Throw NoInicializado("AutoStk")
        End Get
        Set(value As cEnums.ePerfiles_AutoStk)
            l_AutoStk = True
            If Not _AutoStk = value Then
                _AutoStk = value
                OnPropertyChanged("AutoStk")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Comentario follows the Nombre string rules.
    ''' </summary>
    <PropID(Props.Comentario)>
    Public Property Comentario As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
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
    ''' Unlike the other properties, this one has no loaded check on read and no equality check on
    ''' write.
    ''' </summary>
    <PropID(Props.Proveedores)>
    Public Property Proveedores As ProveedoresRow
        Get
            Return _Proveedores
        End Get
        Set(value As ProveedoresRow)
            ' ChangeHandlers gets the old and new rows before the field is overwritten, so it
            ' still sees the previous instance.
            ChangeHandlers(_Proveedores, value)
            _Proveedores = value
            ' Raised on every assignment, even when the same row or Nothing is assigned again.
            OnPropertyChanged("Proveedores")
        End Set
    End Property

    ''' <summary>
    ''' Assigns a value by numeric property id and reports through lSet whether the id was
    ''' recognised. xValue is converted implicitly to the target property's type, so a value that
    ''' does not convert throws before lSet is written.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        ' Case numbers must match the Props enum; a number with no case here falls to Case Else,
        ' even if it exists in Props.
        Select Case nID_Property
            Case 1 'evnevioID
                evnevioID = xValue
            Case 2 'Activo
                Activo = xValue
            Case 3 'FechaAlta
                FechaAlta = xValue
            Case 4 'FechaModificacion
                FechaModificacion = xValue
            Case 5 'Nombre
                ' A Nothing string value reaches the Nombre setter, which stores it as "".
                Nombre = xValue
            Case 6 'ID_Proveedor
                ID_Proveedor = xValue
            Case 7 'NomAux1
                NomAux1 = xValue
            Case 8 'NomAux2
                NomAux2 = xValue
            Case 9 'NomAux3
                NomAux3 = xValue
            Case 10 'NomAux4
                NomAux4 = xValue
            Case 11 'NomAux5
                NomAux5 = xValue
            Case 12 'NomAux6
                NomAux6 = xValue
            Case 13 'UsoAux1
                UsoAux1 = xValue
            Case 14 'UsoAux2
                UsoAux2 = xValue
            Case 15 'UsoAux3
                UsoAux3 = xValue
            Case 16 'UsoAux4
                UsoAux4 = xValue
            Case 17 'UsoAux5
                UsoAux5 = xValue
            Case 18 'UsoAux6
                UsoAux6 = xValue
            Case 19 'AuxProp1
                AuxProp1 = xValue
            Case 20 'AuxProp2
                AuxProp2 = xValue
            Case 21 'DecPrecioCompras
                DecPrecioCompras = xValue
            Case 22 'DecPrecioVentas
                DecPrecioVentas = xValue
            Case 23 'DecUdsCompras
                DecUdsCompras = xValue
            Case 24 'DecUdsVentas
                DecUdsVentas = xValue
            Case 25 'GestionStock
                GestionStock = xValue
            Case 26 'GestionCoste
                GestionCoste = xValue
            Case 27 'GestionBarras
                GestionBarras = xValue
            Case 28 'GestionSerie
                GestionSerie = xValue
            Case 29 'GestionLotes
                GestionLotes = xValue
            Case 30 'GestionCaducidad
                GestionCaducidad = xValue
            Case 31 'GestionPartidas
                GestionPartidas = xValue
            Case 32 'GestionTarifas
                GestionTarifas = xValue
            Case 33 'ActualizarCoste
                ActualizarCoste = xValue
            Case 34 'Opciones
                Opciones = xValue
            Case 35 'AutoStk
                AutoStk = xValue
            Case 36 'Comentario
                Comentario = xValue
            ' xValue must be a ProveedoresRow or Nothing; Nothing clears the related row and still
            ' raises a change event.
            Case 37 'Proveedores
                Proveedores = xValue
            ' Unknown ids change nothing: SetValue(38, 1, ok) leaves every value as it was and
            ' sets ok to False.
            Case Else
                lSet = False
                Exit Sub
        End Select
        ' Reached only after a known case assigned without throwing; if a setter or a conversion
        ' throws, lSet keeps the value the caller passed in.
        lSet = True
    End Sub


End Class
