' Maps the Fabricantes table through three cooperating types. Fabricantes_O_SQL describes its
' columns and lazily builds joins to the names table and to the local manufacturers table.
' Fabricantes_O_List owns one query object of that type and hands it to its base list, and
' Fabricantes_O_Row holds one loaded record. Each row property keeps a "loaded" flag beside its
' value, so reading a column that was never set throws instead of returning a default. Setters
' raise a change notification only when the value really differs.
Imports EvnevioDatos
Imports StructsEvnevio

Public Class Fabricantes_O_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' None of the cFieldSQL fields below is assigned here, but the join properties call IGUAL on
    ''' ID_Nombre and evnevioID, so those fields must already be populated when a join is first
    ''' read.
    ''' </summary>
    Public Sub New()
    End Sub

    Public evnevioID As cFieldSQL(Of Integer)    '(4 posiciones)
    Public Activo As cFieldSQL(Of Integer)      'Sólo los activos pueden coger todas las ofertas comerciales (5 posiciones)
    ''' <summary>
    ''' Example: 3 marks a company that is both Fabricante and Proveedor, and 6 one that is
    ''' Proveedor and Importador. Test a single role with And, e.g. (Tipo And 2) &lt;&gt; 0.
    ''' </summary>
    Public Tipo As cFieldSQL(Of Integer)        '1=Fabricante / 2=Proveedor / 4=Importador. Los códigos se suman según los tipos (2 posiciones)
    Public ID_Nombre As cFieldSQL(Of Integer)  'FK    'ID a la tabla maestra de nombres (5 posiciones)
    Public WEDC As cFieldSQL(Of Integer)       'ID para entrar haciendo SSO en WEDC (6 posiciones)
    Public Cod_InfoTarifa As cFieldSQL(Of Integer)       'ID externo para Info-Tarifa (6 posiciones)
    Public ID_Proveedor As cFieldSQL(Of Integer)       'Código del proveedor de este fabricante en Tarifas2 (7 posiciones)
    Public ID_Comentario As cFieldSQL(Of Integer)    'ID del primer comentario que se hizo sobre esta ficha (6 posiciones)
    Public FechaAlta As cFieldSQL(Of Date)      'Fecha de alta del registro
    Public FechaModificacion As cFieldSQL(Of Date)      'Última fecha de modificación del registro
    Public URL_Web As cFieldSQL(Of String)

    ''' <summary>
    ''' evnevioID is the key column, and FabricantesLocal joins against it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Base initialisation runs first, and then this table's identifier and default alias are set,
    ''' so these two values win over anything the base Init assigns to them.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Fabricantes
        AliasOriginal = "Fabricantes"
    End Sub

#Region "Joins"

    Private _Nombres As Nombres_O_SQL
    Public ReadOnly Property Nombres As Nombres_O_SQL
        Get
            ' The join is created and registered only on the first read. Later reads return the
            ' same object, so reading Nombres repeatedly never calls JoinTabla a second time.
            If _Nombres Is Nothing Then
                _Nombres = New Nombres_O_SQL
                ' This table's ID_Nombre must equal the names table's key column, so each
                ' manufacturer points at one name row.
                _Nombres.JoinTabla(Me, {ID_Nombre.IGUAL(_Nombres.evnevioID)})
            End If
            Return _Nombres
        End Get
    End Property

    Private _FabricantesLocal As FabricantesSQL
    Public ReadOnly Property FabricantesLocal As FabricantesSQL
        Get
            If _FabricantesLocal Is Nothing Then
                _FabricantesLocal = New FabricantesSQL
                ' The alias is changed before JoinTabla runs, so it is already in place when the
                ' join receives this object.
                _FabricantesLocal.AliasOriginal = "FabricantesLocal"
                ' The key direction is reversed compared with Nombres: the foreign key is the
                ' local table's ID_Origen, which points back at this table's evnevioID.
                _FabricantesLocal.JoinTabla(Me, {evnevioID.IGUAL(_FabricantesLocal.ID_Origen)})
            End If
            Return _FabricantesLocal
        End Get
    End Property

#End Region

End Class

Public Class Fabricantes_O_List
    Inherits DatosList(Of Fabricantes_O_Row)

    Public Sub New()
        MyBase.New
    End Sub

    Private _SQL As Fabricantes_O_SQL
    Public ReadOnly Property SQL() As Fabricantes_O_SQL
        Get
            ' Created once per list. SQL and SQLBase both return this same instance, so anything
            ' configured through SQL, such as SQL.Nombres, is configured on the object the base
            ' list receives.
            If _SQL Is Nothing Then
                _SQL = New Fabricantes_O_SQL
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
''' One Fabricantes record. Each column has a protected l_ flag recording whether it was ever
''' assigned, and its getter throws the exception built by NoInicializado until then, even though
''' the backing field already holds 0, Nothing or the default date.
''' </summary>
Public Class Fabricantes_O_Row
    Inherits cRowBase

    Public Sub New()
        MyBase.New
    End Sub

    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Protected l_Activo As Boolean
    Protected _Activo As Integer
    Public Property Activo As Integer
        Get
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(ByVal value As Integer)
            ' The flag is raised before the comparison, so assigning the current value still makes
            ' the column readable. Example: a new row given Activo = 0 becomes readable, but
            ' raises no notification because _Activo is already 0.
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            ' Date.Equals compares ticks only, so a date with the same ticks but a different Kind
            ' is not reported as a change.
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Protected l_Tipo As Boolean
    Protected _Tipo As Integer
    Public Property Tipo As Integer
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(ByVal value As Integer)
            l_Tipo = True
            If Not _Tipo.Equals(value) Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    Protected l_ID_Nombre As Boolean
    Protected _ID_Nombre As Integer
    Public Property ID_Nombre As Integer
        Get
            If l_ID_Nombre Then Return _ID_Nombre Else Throw NoInicializado("ID_Nombre")
        End Get
        Set(ByVal value As Integer)
            l_ID_Nombre = True
            If Not _ID_Nombre.Equals(value) Then
                _ID_Nombre = value
                OnPropertyChanged("ID_Nombre")
            End If
        End Set
    End Property

    Protected l_WEDC As Boolean
    Protected _WEDC As Integer
    Public Property WEDC As Integer
        Get
            If l_WEDC Then Return _WEDC Else Throw NoInicializado("WEDC")
        End Get
        Set(ByVal value As Integer)
            l_WEDC = True
            If Not _WEDC.Equals(value) Then
                _WEDC = value
                OnPropertyChanged("WEDC")
            End If
        End Set
    End Property

    Protected l_URL_Web As Boolean
    Protected _URL_Web As String
    Public Property URL_Web As String
        Get
            If l_URL_Web Then Return _URL_Web Else Throw NoInicializado("URL_Web")
        End Get
        Set(ByVal value As String)
            l_URL_Web = True
            ' Strings need this null branch because calling Equals on a Nothing field would throw.
            ' Nothing to "x" notifies, and "x" to Nothing also notifies because
            ' "x".Equals(Nothing) is False. Nothing to Nothing only marks the column as loaded.
            If Not _URL_Web Is Nothing Then
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value
                    OnPropertyChanged("URL_Web")
                End If
            Else
                If Not value Is Nothing Then
                    _URL_Web = value
                    OnPropertyChanged("URL_Web")
                End If
            End If
        End Set
    End Property

    Protected l_Cod_InfoTarifa As Boolean
    Protected _Cod_InfoTarifa As Integer
    Public Property Cod_InfoTarifa As Integer
        Get
            If l_Cod_InfoTarifa Then Return _Cod_InfoTarifa Else Throw NoInicializado("Cod_InfoTarifa")
        End Get
        Set(ByVal value As Integer)
            l_Cod_InfoTarifa = True
            If Not _Cod_InfoTarifa.Equals(value) Then
                _Cod_InfoTarifa = value
                OnPropertyChanged("Cod_InfoTarifa")
            End If
        End Set
    End Property

    Protected l_ID_Proveedor As Boolean
    Protected _ID_Proveedor As Integer
    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("ID_Proveedor")
        End Get
        Set(ByVal value As Integer)
            l_ID_Proveedor = True
            If Not _ID_Proveedor.Equals(value) Then
                _ID_Proveedor = value
                OnPropertyChanged("ID_Proveedor")
            End If
        End Set
    End Property

    Protected l_ID_Comentario As Boolean
    Protected _ID_Comentario As Integer
    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then Return _ID_Comentario Else Throw NoInicializado("ID_Comentario")
        End Get
        Set(ByVal value As Integer)
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property

#Region "Joins"

    ''' <summary>
    ''' Join rows have no loaded flag. They return Nothing until a row is assigned, and reading them
    ''' never throws.
    ''' </summary>
    Protected _Nombres As Nombres_O_Row
    Public Property Nombres As Nombres_O_Row
        Get
            Return _Nombres
        End Get
        Set(ByVal value As Nombres_O_Row)
            ' ChangeHandlers is called before the field is overwritten, which is what makes its
            ' first argument the outgoing row. The notification is raised on every assignment,
            ' even when the same row is assigned again.
            ChangeHandlers(_Nombres, value)
            _Nombres = value
            OnPropertyChanged("Nombres")
        End Set
    End Property

    Protected _FabricantesLocal As FabricantesRow
    Public Property FabricantesLocal As FabricantesRow
        Get
            Return _FabricantesLocal
        End Get
        Set(ByVal value As FabricantesRow)
            ChangeHandlers(_FabricantesLocal, value)
            _FabricantesLocal = value
            OnPropertyChanged("FabricantesLocal")
        End Set
    End Property

#End Region

End Class
