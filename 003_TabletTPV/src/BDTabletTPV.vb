' Maps four database tables (Almacenes, AppBlobs, Arboles and ArtEANAlternativos) onto three
' cooperating classes each: an SQL class that names the table and holds one typed column
' descriptor per column, a List class that ties a row type to a single SQL instance, and a Row
' class that carries one loaded record. A List creates its SQL object on first access and hands
' the same object to the base class through SQLBase. SQL classes can also expose join properties
' that are built on first access; each Row class has a matching property, with the same name, that
' holds the joined row. Every column property on a Row must be assigned before it is read, because
' reading an unassigned one throws.
Imports EvnevioDatos


''' <summary>
''' Column descriptors for the Almacenes table. The public fields are declared here but not assigned
''' in this class, so none of them is created by the code shown.
''' </summary>
Public Class AlmacenesSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Nombre As cFieldSQL(Of String)

    ''' <summary>
    ''' Hands the base class the field that identifies a row. Every SQL class here returns its
    ''' own evnevioID.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first and cTabla is assigned after it returns, so "Almacenes" replaces any
    ''' table name the base Init may set. Keep the base call before the assignment.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "Almacenes"
    End Sub
End Class

''' <summary>
''' Pairs AlmacenesRow with one AlmacenesSQL. The list owns that SQL object and reaches it only
''' through the SQL property.
''' </summary>
Public Class AlmacenesList
    Inherits DatosList(Of AlmacenesRow)

    Private _SQL As AlmacenesSQL
    Public ReadOnly Property SQL As AlmacenesSQL
        Get
            ' Creates the SQL object on first access and returns the same instance every time
            ' after that, so changes made to it through SQL stay in place for the whole life of
            ' this list.
            If _SQL Is Nothing Then
                _SQL = New AlmacenesSQL
            End If
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Returns the same object as SQL, typed as cDatosSQL so base-class code can use it. Because it
    ''' goes through SQL, reading SQLBase first also creates the instance.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

''' <summary>
''' Each column is stored in a protected value field plus an l_ flag that records whether the column
''' has ever been assigned. The flag, not the value, decides whether a read succeeds.
''' </summary>
Public Class AlmacenesRow
    Inherits cRowBase


    Public Property evnevioID As Integer
        Get
            ' A column that was never assigned throws the exception built by NoInicializado
            ' instead of returning its default. For example, on a new row _evnevioID already holds
            ' 0, but reading evnevioID still throws until something assigns it.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the column as loaded. On a new row, evnevioID = 0 sets l_evnevioID to True, leaves
            ' _evnevioID at 0 and raises no notification; a later evnevioID = 5 stores 5 and
            ' notifies.
            l_evnevioID = True
            If _evnevioID <> value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If _Activo <> value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As Integer

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            l_Nombre = True
            ' String.Equals compares by ordinal and is case-sensitive: changing "abc" to "ABC"
            ' notifies. Changing "abc" to Nothing also notifies, because Equals(Nothing) is False,
            ' so the field is cleared.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' When the stored value is Nothing, only a non-null value is stored and notified.
                ' Assigning Nothing to Nothing raises nothing, but l_Nombre has already become
                ' True, so later reads return Nothing instead of throwing.
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Protected l_Nombre As Boolean
    Protected _Nombre As String


End Class

''' <summary>
''' Column descriptors for the AppBlobs table. Recurso is typed Object, so this class puts no
''' restriction on its content.
''' </summary>
Public Class AppBlobsSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public TipoOrigen As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public Orden As cFieldSQL(Of Integer)
    Public TipoRecurso As cFieldSQL(Of Integer)
    Public Funcion As cFieldSQL(Of Integer)
    Public ID_BlobOrigen As cFieldSQL(Of Integer)
    Public Nombre As cFieldSQL(Of String)
    Public DescripcionAmplia As cFieldSQL(Of String)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Recurso As cFieldSQL(Of Object)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "AppBlobs"
    End Sub

    ''' <summary>
    ''' Built once per AppBlobsSQL and then reused, so JoinTabla runs only once for this instance.
    ''' Unlike the other joins in this file, no AliasOriginal is assigned before joining.
    ''' </summary>
    Private _Articulos As ArticulosSQL
    Public ReadOnly Property Articulos As ArticulosSQL
        Get
            If _Articulos Is Nothing Then
                _Articulos = New ArticulosSQL
                ' Matches this table's ID_Origen against the article key, evnevioID.
                _Articulos.JoinTabla(Me, ID_Origen.IGUAL(_Articulos.evnevioID))

            End If
            Return _Articulos
        End Get
    End Property

End Class

Public Class AppBlobsList
    Inherits DatosList(Of AppBlobsRow)

    Private _SQL As AppBlobsSQL
    Public ReadOnly Property SQL As AppBlobsSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New AppBlobsSQL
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
''' Row for AppBlobs. Its column properties follow the same assigned-flag rules as AlmacenesRow, and
''' Articulos holds the row joined through ID_Origen.
''' </summary>
Public Class AppBlobsRow
    Inherits cRowBase


    Public Property evnevioID As Integer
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
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    Public Property TipoOrigen As Integer
        Get
            If l_TipoOrigen Then
                Return _TipoOrigen
            Else
                Throw NoInicializado("TipoOrigen")
            End If
        End Get
        Set(value As Integer)
            l_TipoOrigen = True
            If _TipoOrigen <> value Then
                _TipoOrigen = value
                OnPropertyChanged("TipoOrigen")
            End If
        End Set
    End Property
    Protected l_TipoOrigen As Boolean
    Protected _TipoOrigen As Integer

    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then
                Return _ID_Origen
            Else
                Throw NoInicializado("ID_Origen")
            End If
        End Get
        Set(value As Integer)
            l_ID_Origen = True
            If _ID_Origen <> value Then
                _ID_Origen = value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property
    Protected l_ID_Origen As Boolean
    Protected _ID_Origen As Integer

    Public Property Orden As Integer
        Get
            If l_Orden Then
                Return _Orden
            Else
                Throw NoInicializado("Orden")
            End If
        End Get
        Set(value As Integer)
            l_Orden = True
            If _Orden <> value Then
                _Orden = value
                OnPropertyChanged("Orden")
            End If
        End Set
    End Property
    Protected l_Orden As Boolean
    Protected _Orden As Integer

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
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
    Protected l_Nombre As Boolean
    Protected _Nombre As String

    Public Property DescripcionAmplia As String
        Get
            If l_DescripcionAmplia Then
                Return _DescripcionAmplia
            Else
                Throw NoInicializado("DescripcionAmplia")
            End If
        End Get
        Set(value As String)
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
    Protected l_DescripcionAmplia As Boolean
    Protected _DescripcionAmplia As String

    Public Property TipoRecurso As Integer
        Get
            If l_TipoRecurso Then
                Return _TipoRecurso
            Else
                Throw NoInicializado("TipoRecurso")
            End If
        End Get
        Set(value As Integer)
            l_TipoRecurso = True
            If _TipoRecurso <> value Then
                _TipoRecurso = value
                OnPropertyChanged("TipoRecurso")
            End If
        End Set
    End Property
    Protected l_TipoRecurso As Boolean
    Protected _TipoRecurso As Integer

    Public Property Funcion As Integer
        Get
            If l_Funcion Then
                Return _Funcion
            Else
                Throw NoInicializado("Funcion")
            End If
        End Get
        Set(value As Integer)
            l_Funcion = True
            If _Funcion <> value Then
                _Funcion = value
                OnPropertyChanged("Funcion")
            End If
        End Set
    End Property
    Protected l_Funcion As Boolean
    Protected _Funcion As Integer

    ''' <summary>
    ''' Dates are compared with &lt;&gt;, which compares the full value including the time of day:
    ''' 10:00:00 and 10:00:00.001 differ, so the second assignment notifies.
    ''' </summary>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date

    Public Property ID_BlobOrigen As Integer
        Get
            If l_ID_BlobOrigen Then
                Return _ID_BlobOrigen
            Else
                Throw NoInicializado("ID_BlobOrigen")
            End If
        End Get
        Set(value As Integer)
            l_ID_BlobOrigen = True
            If _ID_BlobOrigen <> value Then
                _ID_BlobOrigen = value
                OnPropertyChanged("ID_BlobOrigen")
            End If
        End Set
    End Property
    Protected l_ID_BlobOrigen As Boolean
    Protected _ID_BlobOrigen As Integer

    Public Property Recurso As Object
        Get
            If l_Recurso Then
                Return _Recurso
            Else
                Throw NoInicializado("Recurso")
            End If
        End Get
        Set(value As Object)
            l_Recurso = True
            ' Object.Equals is virtual. For a type that does not override it, the comparison is by
            ' reference, so assigning a different instance with identical contents still stores
            ' the new instance and notifies. Boxed numbers compare by value.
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
    Protected l_Recurso As Boolean
    Protected _Recurso As Object

    ''' <summary>
    ''' Joined-row properties have no assigned flag. An unset one returns Nothing instead of
    ''' throwing, and assigning it does not change ID_Origen.
    ''' </summary>
    Public Property Articulos As ArticulosRow
        Get
            Return _Articulos
        End Get
        Set(value As ArticulosRow)
            ' ChangeHandlers receives the old row and then the new one, and this must happen
            ' before the field is overwritten; otherwise it would receive the new row twice. The
            ' notification below is raised on every assignment, even when the same row is assigned
            ' again.
            ChangeHandlers(_Articulos, value)
            _Articulos = value
            OnPropertyChanged("Articulos")
        End Set
    End Property
    Protected _Articulos As ArticulosRow

End Class

''' <summary>
''' Column descriptors for Arboles. ID_Padre refers back to evnevioID in the same table, so the join
''' below is a self-join.
''' </summary>
Public Class ArbolesSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_Padre As cFieldSQL(Of Integer)
    Public Clave As cFieldSQL(Of String)
    Public Nombre As cFieldSQL(Of String)
    Public RutaPadre As cFieldSQL(Of String)
    Public CriterioHijos As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "Arboles"
    End Sub

    Private _Arboles_Padre As ArbolesSQL
    Public ReadOnly Property Arboles_Padre As ArbolesSQL
        Get
            If _Arboles_Padre Is Nothing Then
                _Arboles_Padre = New ArbolesSQL
                ' Both this instance and the parent copy name the table "Arboles". The alias,
                ' assigned before JoinTabla is called, gives the parent copy a separate name in
                ' the query. The returned object has its own lazy Arboles_Padre, so each further
                ' access builds one more level.
                _Arboles_Padre.AliasOriginal = "Arboles_Padre"
                ' Matches this node's ID_Padre to the parent's evnevioID. A row whose
                ' ID_Padre matches no evnevioID has no parent row to join.
                _Arboles_Padre.JoinTabla(Me, ID_Padre.IGUAL(_Arboles_Padre.evnevioID))

            End If
            Return _Arboles_Padre
        End Get
    End Property

End Class

Public Class ArbolesList
    Inherits DatosList(Of ArbolesRow)

    Private _SQL As ArbolesSQL
    Public ReadOnly Property SQL As ArbolesSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New ArbolesSQL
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
''' Row for Arboles. Its column properties follow the same assigned-flag rules as AlmacenesRow, and
''' Arboles_Padre holds the joined parent node.
''' </summary>
Public Class ArbolesRow
    Inherits cRowBase


    Public Property evnevioID As Integer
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
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If _Activo <> value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As Integer

    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(value As Integer)
            l_Tipo = True
            If _Tipo <> value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Tipo As Boolean
    Protected _Tipo As Integer

    Public Property Clave As String
        Get
            If l_Clave Then
                Return _Clave
            Else
                Throw NoInicializado("Clave")
            End If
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
    Protected l_Clave As Boolean
    Protected _Clave As String

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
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
    Protected l_Nombre As Boolean
    Protected _Nombre As String

    Public Property RutaPadre As String
        Get
            If l_RutaPadre Then
                Return _RutaPadre
            Else
                Throw NoInicializado("RutaPadre")
            End If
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
    Protected l_RutaPadre As Boolean
    Protected _RutaPadre As String

    Public Property CriterioHijos As String
        Get
            If l_CriterioHijos Then
                Return _CriterioHijos
            Else
                Throw NoInicializado("CriterioHijos")
            End If
        End Get
        Set(value As String)
            l_CriterioHijos = True
            If _CriterioHijos IsNot Nothing Then
                If Not _CriterioHijos.Equals(value) Then
                    _CriterioHijos = value
                    OnPropertyChanged("CriterioHijos")
                End If
            Else
                If value IsNot Nothing Then
                    _CriterioHijos = value
                    OnPropertyChanged("CriterioHijos")
                End If
            End If
        End Set
    End Property
    Protected l_CriterioHijos As Boolean
    Protected _CriterioHijos As String

    ''' <summary>
    ''' Stores only the parent's key. Assigning it neither loads nor clears Arboles_Padre, so the
    ''' two can disagree until the parent row is assigned as well.
    ''' </summary>
    Public Property ID_Padre As Integer
        Get
            If l_ID_Padre Then
                Return _ID_Padre
            Else
                Throw NoInicializado("ID_Padre")
            End If
        End Get
        Set(value As Integer)
            l_ID_Padre = True
            If _ID_Padre <> value Then
                _ID_Padre = value
                OnPropertyChanged("ID_Padre")
            End If
        End Set
    End Property
    Protected l_ID_Padre As Boolean
    Protected _ID_Padre As Integer

    ''' <summary>
    ''' Getting this property returns Nothing when no parent row was assigned, for example for a
    ''' node whose ID_Padre matched no row. It does not throw like the column properties do.
    ''' </summary>
    Public Property Arboles_Padre As ArbolesRow
        Get
            Return _Arboles_Padre
        End Get
        Set(value As ArbolesRow)
            ' The old parent row is passed first, before the field is replaced, so ChangeHandlers
            ' still sees the row being removed.
            ChangeHandlers(_Arboles_Padre, value)
            _Arboles_Padre = value
            OnPropertyChanged("Arboles_Padre")
        End Set
    End Property
    Protected _Arboles_Padre As ArbolesRow

End Class

''' <summary>
''' Column descriptors for ArtEANAlternativos. Two key columns feed three joins: ID_ArticuloOrigen
''' is used by both article joins, and ID_ProveedorOrigen is used by the supplier join.
''' </summary>
Public Class ArtEANAlternativosSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_ArticuloOrigen As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_ProveedorOrigen As cFieldSQL(Of Integer)
    Public CodigoProveedor As cFieldSQL(Of String)
    Public CodigoFisico As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "ArtEANAlternativos"
    End Sub

    Private _ArticulosOrigen As Articulos_O_SQL
    ''' <summary>
    ''' Join to Articulos_O_SQL, matching ID_ArticuloOrigen against that table's evnevioID. It
    ''' is built once and carries its own alias.
    ''' </summary>
    Public ReadOnly Property ArticulosOrigen As Articulos_O_SQL
        Get
            If _ArticulosOrigen Is Nothing Then
                _ArticulosOrigen = New Articulos_O_SQL
                _ArticulosOrigen.AliasOriginal = "ArticulosOrigen"
                ' The comparison here is against verialID on Articulos_O_SQL.
                _ArticulosOrigen.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_ArticulosOrigen.verialID))

            End If
            Return _ArticulosOrigen
        End Get
    End Property

    Private _ArticulosLocal As ArticulosSQL
    ''' <summary>
    ''' Join to ArticulosSQL on a different column: ID_ArticuloOrigen is matched against the
    ''' article's ID_Origen, not its evnevioID. Swapping the target column for evnevioID would
    ''' change which rows match.
    ''' </summary>
    Public ReadOnly Property ArticulosLocal As ArticulosSQL
        Get
            If _ArticulosLocal Is Nothing Then
                _ArticulosLocal = New ArticulosSQL
                ' The two article joins use different aliases ("ArticulosOrigen" and
                ' "ArticulosLocal"), so both can belong to the same query without their names
                ' colliding.
                _ArticulosLocal.AliasOriginal = "ArticulosLocal"
                _ArticulosLocal.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_ArticulosLocal.ID_Origen))

            End If
            Return _ArticulosLocal
        End Get
    End Property

    Private _Proveedores_ProveedorOrigen As Proveedores_O_SQL
    ''' <summary>
    ''' Join to Proveedores_O_SQL, matching ID_ProveedorOrigen against its evnevioID. It is
    ''' built on first access and reused afterwards.
    ''' </summary>
    Public ReadOnly Property Proveedores_ProveedorOrigen As Proveedores_O_SQL
        Get
            If _Proveedores_ProveedorOrigen Is Nothing Then
                _Proveedores_ProveedorOrigen = New Proveedores_O_SQL
                _Proveedores_ProveedorOrigen.AliasOriginal = "Proveedores_ProveedorOrigen"
                ' As with the other joins, this runs only on the first access; later reads return
                ' the same join object without calling JoinTabla again.
                _Proveedores_ProveedorOrigen.JoinTabla(Me, ID_ProveedorOrigen.IGUAL(_Proveedores_ProveedorOrigen.evnevioID))

            End If
            Return _Proveedores_ProveedorOrigen
        End Get
    End Property

End Class

''' <summary>
''' Pairs ArtEANAlternativosRow with one ArtEANAlternativosSQL, created on first access in the same
''' way as AlmacenesList.
''' </summary>
Public Class ArtEANAlternativosList
    Inherits DatosList(Of ArtEANAlternativosRow)

    Private _SQL As ArtEANAlternativosSQL
    Public ReadOnly Property SQL As ArtEANAlternativosSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New ArtEANAlternativosSQL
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
''' Row for ArtEANAlternativos. It has three joined-row properties matching the three join
''' properties of ArtEANAlternativosSQL.
''' </summary>
Public Class ArtEANAlternativosRow
    Inherits cRowBase


    Public Property evnevioID As Integer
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
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    ''' <summary>
    ''' This one key relates the row to both ArticulosOrigen and ArticulosLocal. Assigning it
    ''' updates neither joined row.
    ''' </summary>
    Public Property ID_ArticuloOrigen As Integer
        Get
            If l_ID_ArticuloOrigen Then
                Return _ID_ArticuloOrigen
            Else
                Throw NoInicializado("ID_ArticuloOrigen")
            End If
        End Get
        Set(value As Integer)
            l_ID_ArticuloOrigen = True
            If _ID_ArticuloOrigen <> value Then
                _ID_ArticuloOrigen = value
                OnPropertyChanged("ID_ArticuloOrigen")
            End If
        End Set
    End Property
    Protected l_ID_ArticuloOrigen As Boolean
    Protected _ID_ArticuloOrigen As Integer

    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(value As Integer)
            l_Tipo = True
            If _Tipo <> value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Tipo As Boolean
    Protected _Tipo As Integer

    Public Property ID_ProveedorOrigen As Integer
        Get
            If l_ID_ProveedorOrigen Then
                Return _ID_ProveedorOrigen
            Else
                Throw NoInicializado("ID_ProveedorOrigen")
            End If
        End Get
        Set(value As Integer)
            l_ID_ProveedorOrigen = True
            If _ID_ProveedorOrigen <> value Then
                _ID_ProveedorOrigen = value
                OnPropertyChanged("ID_ProveedorOrigen")
            End If
        End Set
    End Property
    Protected l_ID_ProveedorOrigen As Boolean
    Protected _ID_ProveedorOrigen As Integer

    ''' <summary>
    ''' Same null-safe comparison as Nombre: a case-only change notifies, and assigning Nothing when
    ''' the field already holds Nothing stays silent but marks the column as assigned.
    ''' </summary>
    Public Property CodigoProveedor As String
        Get
            If l_CodigoProveedor Then
                Return _CodigoProveedor
            Else
                Throw NoInicializado("CodigoProveedor")
            End If
        End Get
        Set(value As String)
            l_CodigoProveedor = True
            If _CodigoProveedor IsNot Nothing Then
                If Not _CodigoProveedor.Equals(value) Then
                    _CodigoProveedor = value
                    OnPropertyChanged("CodigoProveedor")
                End If
            Else
                If value IsNot Nothing Then
                    _CodigoProveedor = value
                    OnPropertyChanged("CodigoProveedor")
                End If
            End If
        End Set
    End Property
    Protected l_CodigoProveedor As Boolean
    Protected _CodigoProveedor As String

    Public Property CodigoFisico As String
        Get
            If l_CodigoFisico Then
                Return _CodigoFisico
            Else
                Throw NoInicializado("CodigoFisico")
            End If
        End Get
        Set(value As String)
            l_CodigoFisico = True
            If _CodigoFisico IsNot Nothing Then
                If Not _CodigoFisico.Equals(value) Then
                    _CodigoFisico = value
                    OnPropertyChanged("CodigoFisico")
                End If
            Else
                If value IsNot Nothing Then
                    _CodigoFisico = value
                    OnPropertyChanged("CodigoFisico")
                End If
            End If
        End Set
    End Property
    Protected l_CodigoFisico As Boolean
    Protected _CodigoFisico As String

    ''' <summary>
    ''' Holds the Articulos_O_Row reached through ID_ArticuloOrigen. Its getter returns Nothing when
    ''' unset, and its setter always notifies.
    ''' </summary>
    Public Property ArticulosOrigen As Articulos_O_Row
        Get
            Return _ArticulosOrigen
        End Get
        Set(value As Articulos_O_Row)
            ChangeHandlers(_ArticulosOrigen, value)
            _ArticulosOrigen = value
            OnPropertyChanged("ArticulosOrigen")
        End Set
    End Property
    Protected _ArticulosOrigen As Articulos_O_Row

    ''' <summary>
    ''' Holds the ArticulosRow reached by matching ID_ArticuloOrigen against the article's
    ''' ID_Origen. It is independent of ArticulosOrigen, so one can be set while the other is
    ''' Nothing.
    ''' </summary>
    Public Property ArticulosLocal As ArticulosRow
        Get
            Return _ArticulosLocal
        End Get
        Set(value As ArticulosRow)
            ChangeHandlers(_ArticulosLocal, value)
            _ArticulosLocal = value
            OnPropertyChanged("ArticulosLocal")
        End Set
    End Property
    Protected _ArticulosLocal As ArticulosRow

    ''' <summary>
    ''' Holds the supplier row joined through ID_ProveedorOrigen. ChangeHandlers receives the old
    ''' row and then the new one before the field is replaced, and assigning the same row again
    ''' still notifies.
    ''' </summary>
    Public Property Proveedores_ProveedorOrigen As Proveedores_O_Row
        Get
            Return _Proveedores_ProveedorOrigen
        End Get
        Set(value As Proveedores_O_Row)
            ChangeHandlers(_Proveedores_ProveedorOrigen, value)
            _Proveedores_ProveedorOrigen = value
            OnPropertyChanged("Proveedores_ProveedorOrigen")
        End Set
    End Property
    Protected _Proveedores_ProveedorOrigen As Proveedores_O_Row

End Class
