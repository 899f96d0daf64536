' Describes the Tarifas table for the EvnevioDatos data layer through three cooperating types.
' TarifasSQL holds one typed column object per column and builds joins to related tables on
' demand. TarifasList owns a single TarifasSQL and hands it to its DatosList base as SQLBase.
' TarifasRow holds one record's values, and each scalar value carries a flag that is set on its
' first assignment; reading a value before then throws. Each join in TarifasSQL is created and
' passed to JoinTabla only when its property is first read, and later reads reuse that instance.
Imports EvnevioDatos

''' <summary>
''' Clase autogenerada para la tabla 'Tarifas'.
''' </summary>
Public Class TarifasSQL
    Inherits cDatosSQL

    ''' <summary>
    ''' The join properties below call IGUAL on ID_Categoria, ID_CriterioTarifa, ID_GrupoClientes,
    ''' ID_ArticuloOrigen and ID_FabricanteOrigen, so these fields must already hold column objects
    ''' when a join is first built.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Categoria As cFieldSQL(Of Integer)
    Public ID_CriterioTarifa As cFieldSQL(Of Integer)
    Public ID_GrupoClientes As cFieldSQL(Of Integer)
    Public Como As cFieldSQL(Of Integer)
    Public ID_ArticuloOrigen As cFieldSQL(Of Integer)
    Public ID_FabricanteOrigen As cFieldSQL(Of Integer)
    Public Valor As cFieldSQL(Of Decimal)
    Public DtoAdicional As cFieldSQL(Of Decimal)
    Public UdsMin As cFieldSQL(Of Decimal)
    Public DtoEurosXUd As cFieldSQL(Of Decimal)
    Public FechaInicial As cFieldSQL(Of DateTime)
    Public FechaFinal As cFieldSQL(Of DateTime)

    ''' <summary>
    ''' Cache for the join properties. Each field stays Nothing until its property is first read,
    ''' and from then on the same instance is returned.
    ''' </summary>
    Private _Arboles_Categoria As ArbolesSQL
    Private _Grupos_CriterioTarifa As GruposSQL
    Private _Grupos_GrupoClientes As GruposSQL
    Private _Articulos_ArticuloOrigen As Articulos_O_SQL
    Private _Fabricantes_FabricanteOrigen As Fabricantes_O_SQL

    ''' <summary>
    ''' evnevioID is the column the base class uses to identify a Tarifas record.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Runs the base initialisation before naming the table, so the 'Tarifas' value assigned here
    ''' is what cTabla holds once Init returns.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Tarifas"
    End Sub

    ''' <summary>
    ''' On first access, a new ArbolesSQL is given its alias and registered against this query with
    ''' ID_Categoria equal to the tree's evnevioID. The check on Nothing keeps JoinTabla from
    ''' running twice for one TarifasSQL.
    ''' </summary>
    Public ReadOnly Property Arboles_Categoria As ArbolesSQL
        Get
            If _Arboles_Categoria Is Nothing Then
                _Arboles_Categoria = New ArbolesSQL
                _Arboles_Categoria.AliasOriginal = "Arboles_Categoria"
                _Arboles_Categoria.JoinTabla(Me, ID_Categoria.IGUAL(_Arboles_Categoria.evnevioID))
            End If
            Return _Arboles_Categoria
        End Get
    End Property

    ''' <summary>
    ''' GruposSQL is joined twice, through ID_CriterioTarifa here and ID_GrupoClientes below. Each
    ''' join gets its own instance and its own AliasOriginal string, so the two joins to the same
    ''' table stay separate.
    ''' </summary>
    Public ReadOnly Property Grupos_CriterioTarifa As GruposSQL
        Get
            If _Grupos_CriterioTarifa Is Nothing Then
                _Grupos_CriterioTarifa = New GruposSQL
                _Grupos_CriterioTarifa.AliasOriginal = "Grupos_CriterioTarifa"
                _Grupos_CriterioTarifa.JoinTabla(Me, ID_CriterioTarifa.IGUAL(_Grupos_CriterioTarifa.evnevioID))
            End If
            Return _Grupos_CriterioTarifa
        End Get
    End Property

    Public ReadOnly Property Grupos_GrupoClientes As GruposSQL
        Get
            If _Grupos_GrupoClientes Is Nothing Then
                _Grupos_GrupoClientes = New GruposSQL
                _Grupos_GrupoClientes.AliasOriginal = "Grupos_GrupoClientes"
                _Grupos_GrupoClientes.JoinTabla(Me, ID_GrupoClientes.IGUAL(_Grupos_GrupoClientes.evnevioID))
            End If
            Return _Grupos_GrupoClientes
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other joins in this class, the condition built here compares ID_ArticuloOrigen
    ''' with the article's verialID column, not its evnevioID.
    ''' </summary>
    Public ReadOnly Property Articulos_ArticuloOrigen As Articulos_O_SQL
        Get
            If _Articulos_ArticuloOrigen Is Nothing Then
                _Articulos_ArticuloOrigen = New Articulos_O_SQL
                _Articulos_ArticuloOrigen.AliasOriginal = "Articulos_ArticuloOrigen"
                ' The join compares the article's evnevioID with ID_ArticuloOrigen; the maker
                ' join below works the same way with ID_FabricanteOrigen.
                _Articulos_ArticuloOrigen.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_Articulos_ArticuloOrigen.verialID))
            End If
            Return _Articulos_ArticuloOrigen
        End Get
    End Property

    ''' <summary>
    ''' The maker join matches ID_FabricanteOrigen against the maker's evnevioID.
    ''' </summary>
    Public ReadOnly Property Fabricantes_FabricanteOrigen As Fabricantes_O_SQL
        Get
            If _Fabricantes_FabricanteOrigen Is Nothing Then
                _Fabricantes_FabricanteOrigen = New Fabricantes_O_SQL
                _Fabricantes_FabricanteOrigen.AliasOriginal = "Fabricantes_FabricanteOrigen"
                _Fabricantes_FabricanteOrigen.JoinTabla(Me, ID_FabricanteOrigen.IGUAL(_Fabricantes_FabricanteOrigen.evnevioID))
            End If
            Return _Fabricantes_FabricanteOrigen
        End Get
    End Property
End Class
''' <summary>
''' Clase autogenerada para la tabla 'Tarifas'.
''' </summary>
Public Class TarifasList
    Inherits DatosList(Of TarifasRow)

    ''' <summary>
    ''' Created on the first read of SQL and then reused, so SQL and SQLBase always hand out the
    ''' same TarifasSQL.
    ''' </summary>
    Private _SQL As TarifasSQL
    Public ReadOnly Property SQL As TarifasSQL
        Get
            If _SQL Is Nothing Then _SQL = New TarifasSQL
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Exposes the typed query to the DatosList base as a plain cDatosSQL.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' Clase autogenerada para la tabla 'Tarifas'.
''' </summary>
Public Class TarifasRow
    Inherits cRowBase
    ''' <summary>
    ''' Each l_ flag records whether its value has been assigned at least once. While a flag is
    ''' False, the getter throws, so an unloaded column cannot be mistaken for zero or an empty
    ''' date.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Categoria As Boolean
    Protected l_ID_CriterioTarifa As Boolean
    Protected l_ID_GrupoClientes As Boolean
    Protected l_Como As Boolean
    Protected l_ID_ArticuloOrigen As Boolean
    Protected l_ID_FabricanteOrigen As Boolean
    Protected _evnevioID As Integer
    Protected _ID_Categoria As Integer
    Protected _ID_CriterioTarifa As Integer
    Protected _ID_GrupoClientes As Integer
    Protected _Como As Integer
    Protected _ID_ArticuloOrigen As Integer
    Protected _ID_FabricanteOrigen As Integer

    Protected l_Valor As Boolean
    Protected l_DtoAdicional As Boolean
    Protected l_UdsMin As Boolean
    Protected l_DtoEurosXUd As Boolean
    Protected _Valor As Decimal
    Protected _DtoAdicional As Decimal
    Protected _UdsMin As Decimal
    Protected _DtoEurosXUd As Decimal

    Protected l_FechaInicial As Boolean
    Protected l_FechaFinal As Boolean
    Protected _FechaInicial As DateTime
    Protected _FechaFinal As DateTime

    ''' <summary>
    ''' Related rows have no l_ flag, so their getters return Nothing until a row is assigned.
    ''' </summary>
    Protected _Arboles_Categoria As ArbolesRow
    Protected _Grupos_CriterioTarifa As GruposRow
    Protected _Grupos_GrupoClientes As GruposRow
    Protected _Articulos_ArticuloOrigen As Articulos_O_Row
    Protected _Fabricantes_FabricanteOrigen As Fabricantes_O_Row

    Public Property evnevioID As Integer
        Get
            ' The property name is passed to NoInicializado and its result is thrown, so the error
            ' names the unset column.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning the default still marks the
            ' value as set. For example, on a new row, evnevioID = 0 sets l_evnevioID, finds that
            ' 0 equals 0 and raises no OnPropertyChanged, yet the getter now returns 0 instead of
            ' throwing.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property ID_Categoria As Integer
        Get
            If l_ID_Categoria Then Return _ID_Categoria Else Throw NoInicializado("ID_Categoria")
        End Get
        Set(value As Integer)
            l_ID_Categoria = True
            If Not _ID_Categoria.Equals(value) Then
                _ID_Categoria = value
                OnPropertyChanged("ID_Categoria")
            End If
        End Set
    End Property
    Public Property ID_CriterioTarifa As Integer
        Get
            If l_ID_CriterioTarifa Then Return _ID_CriterioTarifa Else Throw NoInicializado("ID_CriterioTarifa")
        End Get
        Set(value As Integer)
            l_ID_CriterioTarifa = True
            If Not _ID_CriterioTarifa.Equals(value) Then
                _ID_CriterioTarifa = value
                OnPropertyChanged("ID_CriterioTarifa")
            End If
        End Set
    End Property
    Public Property ID_GrupoClientes As Integer
        Get
            If l_ID_GrupoClientes Then Return _ID_GrupoClientes Else Throw NoInicializado("ID_GrupoClientes")
        End Get
        Set(value As Integer)
            l_ID_GrupoClientes = True
            If Not _ID_GrupoClientes.Equals(value) Then
                _ID_GrupoClientes = value
                OnPropertyChanged("ID_GrupoClientes")
            End If
        End Set
    End Property
    Public Property Como As Integer
        Get
            If l_Como Then Return _Como Else Throw NoInicializado("Como")
        End Get
        Set(value As Integer)
            l_Como = True
            If Not _Como.Equals(value) Then
                _Como = value
                OnPropertyChanged("Como")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal.Equals compares by value, so after Valor = 1.0D, assigning 1.00D counts as equal:
    ''' the stored 1.0D is kept and no OnPropertyChanged is raised.
    ''' </summary>
    Public Property Valor As Decimal
        Get
            If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
        End Get
        Set(value As Decimal)
            l_Valor = True
            If Not _Valor.Equals(value) Then
                _Valor = value
                OnPropertyChanged("Valor")
            End If
        End Set
    End Property
    Public Property DtoAdicional As Decimal
        Get
            If l_DtoAdicional Then Return _DtoAdicional Else Throw NoInicializado("DtoAdicional")
        End Get
        Set(value As Decimal)
            l_DtoAdicional = True
            If Not _DtoAdicional.Equals(value) Then
                _DtoAdicional = value
                OnPropertyChanged("DtoAdicional")
            End If
        End Set
    End Property
    ''' <summary>
    ''' DateTime.Equals compares ticks only, so assigning the same instant with a different Kind is
    ''' treated as no change and keeps the old Kind.
    ''' </summary>
    Public Property FechaInicial As DateTime
        Get
            If l_FechaInicial Then Return _FechaInicial Else Throw NoInicializado("FechaInicial")
        End Get
        Set(value As DateTime)
            l_FechaInicial = True
            If Not _FechaInicial.Equals(value) Then
                _FechaInicial = value
                OnPropertyChanged("FechaInicial")
            End If
        End Set
    End Property
    Public Property FechaFinal As DateTime
        Get
            If l_FechaFinal Then Return _FechaFinal Else Throw NoInicializado("FechaFinal")
        End Get
        Set(value As DateTime)
            l_FechaFinal = True
            If Not _FechaFinal.Equals(value) Then
                _FechaFinal = value
                OnPropertyChanged("FechaFinal")
            End If
        End Set
    End Property
    Public Property UdsMin As Decimal
        Get
            If l_UdsMin Then Return _UdsMin Else Throw NoInicializado("UdsMin")
        End Get
        Set(value As Decimal)
            l_UdsMin = True
            If Not _UdsMin.Equals(value) Then
                _UdsMin = value
                OnPropertyChanged("UdsMin")
            End If
        End Set
    End Property
    Public Property DtoEurosXUd As Decimal
        Get
            If l_DtoEurosXUd Then Return _DtoEurosXUd Else Throw NoInicializado("DtoEurosXUd")
        End Get
        Set(value As Decimal)
            l_DtoEurosXUd = True
            If Not _DtoEurosXUd.Equals(value) Then
                _DtoEurosXUd = value
                OnPropertyChanged("DtoEurosXUd")
            End If
        End Set
    End Property
    Public Property ID_ArticuloOrigen As Integer
        Get
            If l_ID_ArticuloOrigen Then Return _ID_ArticuloOrigen Else Throw NoInicializado("ID_ArticuloOrigen")
        End Get
        Set(value As Integer)
            l_ID_ArticuloOrigen = True
            If Not _ID_ArticuloOrigen.Equals(value) Then
                _ID_ArticuloOrigen = value
                OnPropertyChanged("ID_ArticuloOrigen")
            End If
        End Set
    End Property
    Public Property ID_FabricanteOrigen As Integer
        Get
            If l_ID_FabricanteOrigen Then Return _ID_FabricanteOrigen Else Throw NoInicializado("ID_FabricanteOrigen")
        End Get
        Set(value As Integer)
            l_ID_FabricanteOrigen = True
            If Not _ID_FabricanteOrigen.Equals(value) Then
                _ID_FabricanteOrigen = value
                OnPropertyChanged("ID_FabricanteOrigen")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The old and new rows go to ChangeHandlers before the field is overwritten, and
    ''' OnPropertyChanged is raised even when the same row is assigned again. Setting this property
    ''' leaves ID_Categoria unchanged, and the other related-row setters below behave the same way
    ''' with their ID_ fields.
    ''' </summary>
    Public Property Arboles_Categoria As ArbolesRow
        Get
            Return _Arboles_Categoria
        End Get
        Set(value As ArbolesRow)
            ChangeHandlers(_Arboles_Categoria, value)
            _Arboles_Categoria = value
            OnPropertyChanged("Arboles_Categoria")
        End Set
    End Property
    Public Property Grupos_CriterioTarifa As GruposRow
        Get
            Return _Grupos_CriterioTarifa
        End Get
        Set(value As GruposRow)
            ChangeHandlers(_Grupos_CriterioTarifa, value)
            _Grupos_CriterioTarifa = value
            OnPropertyChanged("Grupos_CriterioTarifa")
        End Set
    End Property
    Public Property Grupos_GrupoClientes As GruposRow
        Get
            Return _Grupos_GrupoClientes
        End Get
        Set(value As GruposRow)
            ChangeHandlers(_Grupos_GrupoClientes, value)
            _Grupos_GrupoClientes = value
            OnPropertyChanged("Grupos_GrupoClientes")
        End Set
    End Property
    Public Property Articulos_ArticuloOrigen As Articulos_O_Row
        Get
            Return _Articulos_ArticuloOrigen
        End Get
        Set(value As Articulos_O_Row)
            ChangeHandlers(_Articulos_ArticuloOrigen, value)
            _Articulos_ArticuloOrigen = value
            OnPropertyChanged("Articulos_ArticuloOrigen")
        End Set
    End Property
    Public Property Fabricantes_FabricanteOrigen As Fabricantes_O_Row
        Get
            Return _Fabricantes_FabricanteOrigen
        End Get
        Set(value As Fabricantes_O_Row)
            ChangeHandlers(_Fabricantes_FabricanteOrigen, value)
            _Fabricantes_FabricanteOrigen = value
            OnPropertyChanged("Fabricantes_FabricanteOrigen")
        End Set
    End Property
End Class
