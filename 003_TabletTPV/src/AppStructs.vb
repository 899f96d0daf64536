' Defines query, list and row classes for four tables: Autores, AppBlobs, Paises and Provincias.
' Each query class derives from cDatosSQL and declares its columns as typed CFieldSQL fields. It
' also returns its key column from IdentificadorTabla and binds its table constant and alias in
' Init. Each list class creates its query object on first use and hands that same object to the
' base through SQLBase. The row classes store each column in a value field next to a Boolean flag,
' so a column that was never assigned throws NoInicializado when read. Row setters raise
' OnPropertyChanged only when the value changes, and where a row overrides SetValue, that method
' sends numeric property IDs to the typed setters.
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' Query definition for the Autores table. Besides the plain column fields, it offers a join to
''' Articulos and a computed full-name column, and both are built only on first read.
''' </summary>
Public Class Autores_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID  As CFieldSQL(Of Integer)
    Public ID_Articulo  As CFieldSQL(Of Integer)
    Public Tipo  As CFieldSQL(Of cEnums.eAutores_Tipo)
    Public Nombre  As CFieldSQL(Of String)
    Public Apellidos  As CFieldSQL(Of String)


    ''' <summary>
    ''' The base class uses evnevioID as the identifying column of this table.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first, and the table and alias are assigned after it, so these two values
    ''' replace whatever the base set during its own initialisation.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Autores
        AliasOriginal = "Autores"
    End Sub

    Private _Articulos As Articulos_NET_SQL
    ''' <summary>
    ''' The joined Articulos query is created on the first read and cached. JoinTabla is therefore
    ''' called once per Autores query object, linking ID_Articulo to the article's verialID, and
    ''' later reads return the same joined instance.
    ''' </summary>
    Public ReadOnly Property Articulos As Articulos_NET_SQL
        Get
            If _Articulos Is Nothing Then
                _Articulos = New Articulos_NET_SQL
                _Articulos.JoinTabla(Me, Me.ID_Articulo.IGUAL(_Articulos.verialID))
            End If
            Return _Articulos
        End Get
    End Property
    
    Private _NombreApellidos As cAliasSQL
    ''' <summary>
    ''' The computed column concatenates Nombre, a space and Apellidos, then trims the right end,
    ''' and exposes the result under the alias NombreApellidos. For example, "Luis" with empty
    ''' Apellidos gives "Luis " and then "Luis", while an empty Nombre with "Ruiz" gives " Ruiz",
    ''' because RTRIM leaves the leading space. The alias object is cached, so every read returns
    ''' the same cAliasSQL.
    ''' </summary>
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            If _NombreApellidos Is Nothing Then
                _NombreApellidos = New cAliasSQL((Me.CONCAT(Me.Nombre, " ", Me.Apellidos)).RTRIM, "NombreApellidos", Me, False)
            End If
            Return _NombreApellidos
        End Get
    End Property
    
End Class
''' <summary>
''' Holds exactly one Autores_NET_SQL, created on first access. SQL and SQLBase return the same
''' object, so joins or conditions added through the typed SQL property are the ones the base list
''' sees.
''' </summary>
Public Class Autores_NET_List
    Inherits EvnevioDatos.DatosList(Of Autores_NET_Row)

    Private _SQL As Autores_NET_SQL
    Public ReadOnly Property SQL As Autores_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Autores_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
''' <summary>
''' Row object for Autores. Each column property is paired with an l_ flag and a backing field, and
''' the PropID numbers on the properties are the ones SetValue and Props use.
''' </summary>
Public Class Autores_NET_Row
    Inherits EvnevioDatos.cRowBase

    ''' <summary>
    ''' The getter refuses to return the field's default until a value has been assigned. The setter
    ''' always marks the flag, even when the value is unchanged. For example, setting 0 on a new row
    ''' makes the property readable but raises no change notification, because the field already
    ''' holds 0.
    ''' </summary>
    <PropID(1)> Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID
            Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            l_evnevioID=True
            If Not _evnevioID = value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer


    <PropID(2)> Public Property ID_Articulo As Integer
        Get
            If l_ID_Articulo Then Return _ID_Articulo
            Throw NoInicializado("ID_Articulo")
        End Get
        Set(value As Integer)
            l_ID_Articulo=True
            If Not _ID_Articulo = value Then
                _ID_Articulo = value
                OnPropertyChanged("ID_Articulo")
            End If
        End Set
    End Property
    Protected l_ID_Articulo As Boolean
    Protected _ID_Articulo As Integer


    <PropID(3)> Public Property Tipo As cEnums.eAutores_Tipo
        Get
            If l_Tipo Then Return _Tipo
            Throw NoInicializado("Tipo")
        End Get
        Set(value As cEnums.eAutores_Tipo)
            l_Tipo=True
            If Not _Tipo = value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Tipo As Boolean
    Protected _Tipo As cEnums.eAutores_Tipo


    ''' <summary>
    ''' The string setters here turn Nothing into "", so once a value is set the getter never
    ''' returns Nothing.
    ''' </summary>
    <PropID(4)> Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre
            Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre = True
            If value Is Nothing Then value = ""
            ' On the first assignment the field is still Nothing, so the change is always raised,
            ' even for "". After that, String.Equals compares ordinally and case-sensitively, so
            ' changing "ana" to "Ana" raises a change.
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
    Protected l_Nombre As Boolean
    Protected _Nombre As String


    <PropID(5)> Public Property Apellidos As String
        Get
            If l_Apellidos Then Return _Apellidos
            Throw NoInicializado("Apellidos")
        End Get
        Set(value As String)
            l_Apellidos = True
            If value Is Nothing Then value = ""
            If _Apellidos IsNot Nothing Then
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
    Protected l_Apellidos As Boolean
    Protected _Apellidos As String


    ''' <summary>
    ''' Stored independently like the other strings. Assigning Nombre or Apellidos on the row does
    ''' not recompute this value.
    ''' </summary>
    <PropID(6)> Public Property NombreApellidos As String
        Get
            If l_NombreApellidos Then Return _NombreApellidos
            Throw NoInicializado("NombreApellidos")
        End Get
        Set(value As String)
            l_NombreApellidos = True
            If value Is Nothing Then value = ""
            If _NombreApellidos IsNot Nothing Then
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
    Protected l_NombreApellidos As Boolean
    Protected _NombreApellidos As String


    ''' <summary>
    ''' This reference property has no flag and returns Nothing until assigned. The setter hands the
    ''' old and new rows to ChangeHandlers before replacing the field, and it raises the change even
    ''' when the same row is assigned again.
    ''' </summary>
    <PropID(7)> Public Property Articulos As ArticulosRow
        Get
            Return _Articulos
        End Get
        Set(value As ArticulosRow)
            ChangeHandlers(_Articulos, value)
            _Articulos = value
            OnPropertyChanged("Articulos")
        End Set
    End Property
    Protected _Articulos As ArticulosRow


    ''' <summary>
    ''' Sends a numeric property ID to the matching typed setter and converts the Object value
    ''' implicitly on assignment. lSet is set to True only after a matched case has finished. An
    ''' unknown ID sets it to False and returns without changing anything. A value that cannot be
    ''' converted, such as DBNull for an Integer column, throws before lSet is written. For example,
    ''' SetValue(4, Nothing, ok) stores "" in Nombre and sets ok to True.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case 1 : Me.evnevioID = xValue
            Case 2 : Me.ID_Articulo = xValue
            Case 3 : Me.Tipo = xValue
            Case 4 : Me.Nombre = xValue
            Case 5 : Me.Apellidos = xValue
            Case 6 : Me.NombreApellidos = xValue
            Case 7 : Me.Articulos = xValue
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

    ''' <summary>
    ''' These values match the PropID attributes and the Case labels in SetValue one to one.
    ''' Renumbering any one of the three requires renumbering the other two.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        ID_Articulo = 2
        Tipo = 3
        Nombre = 4
        Apellidos = 5
        NombreApellidos = 6
        Articulos = 7
    End Enum

End Class
''' <summary>
''' Query definition for the AppBlobs table. Recurso is declared as an Object column, and the only
''' join defined goes to Articulos.
''' </summary>
Public Class AppBlobs_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID  As CFieldSQL(Of Integer)
    Public ID_Origen  As CFieldSQL(Of Integer)
    Public Orden  As CFieldSQL(Of Integer)
    Public ID_BlobOrigen  As CFieldSQL(Of Integer)
    Public TipoOrigen  As CFieldSQL(Of Integer)
    Public Nombre  As CFieldSQL(Of String)
    Public DescripcionAmplia  As CFieldSQL(Of String)
    Public TipoRecurso  As CFieldSQL(Of cEnums.eAppBlobs_TipoRecurso)
    Public Funcion  As CFieldSQL(Of Integer)
    Public FechaModificacion  As CFieldSQL(Of Date)
    Public Recurso  As CFieldSQL(Of Object)


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    ''' <summary>
    ''' As in the other query classes, the base Init runs before the table and alias are assigned.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.AppBlobs
        AliasOriginal = "AppBlobs"
    End Sub


    Private _Articulos As Articulos_NET_SQL
    ''' <summary>
    ''' The join carries two conditions: ID_Origen must equal the article's verialID and TipoOrigen
    ''' must equal 1. A blob row with any other TipoOrigen does not satisfy this join condition,
    ''' even if its ID_Origen matches an article id.
    ''' </summary>
    Public ReadOnly Property Articulos As Articulos_NET_SQL
        Get
            If _Articulos Is Nothing Then
                _Articulos = New Articulos_NET_SQL
                _Articulos.JoinTabla(Me, Me.ID_Origen.IGUAL(_Articulos.verialID), Me.TipoOrigen.IGUAL(1))
            End If
            Return _Articulos
        End Get
    End Property
End Class
''' <summary>
''' Same single, lazily created query object as the other lists, returned both as SQL and as
''' SQLBase.
''' </summary>
Public Class AppBlobs_NET_List
    Inherits EvnevioDatos.DatosList(Of AppBlobs_NET_Row)

    Private _SQL As AppBlobs_NET_SQL
    Public ReadOnly Property SQL As AppBlobs_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New AppBlobs_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
''' <summary>
''' Row object for AppBlobs. Its properties use the same flag-and-field pattern, but the value
''' setters compare with Equals, and the string and Object setters keep Nothing instead of turning
''' it into "".
''' </summary>
Public Class AppBlobs_NET_Row
    Inherits EvnevioDatos.cRowBase


    Protected l_evnevioID As Boolean
    Protected l_ID_Origen As Boolean
    Protected l_Orden As Boolean
    Protected l_ID_BlobOrigen As Boolean
    Protected _evnevioID As Integer
    Protected _ID_Origen As Integer
    Protected _Orden As Integer
    Protected _ID_BlobOrigen As Integer

    ''' <summary>
    ''' For Integer fields, Equals gives the same result as =. The flag is still set on every
    ''' assignment.
    ''' </summary>
    Public Property evnevioID As Integer
            Get
                If l_evnevioID Then Return _evnevioID
                Throw NoInicializado("evnevioID")
            End Get
            Set(value As Integer)
                l_evnevioID = True
                If Not _evnevioID.Equals(value) Then
                    _evnevioID = value
                    OnPropertyChanged("evnevioID")
                End If
            End Set
    End Property

    Protected l_TipoOrigen As Boolean
    Protected _TipoOrigen As Integer
    Public Property TipoOrigen As Integer
            Get
                If l_TipoOrigen Then Return _TipoOrigen
                Throw NoInicializado("TipoOrigen")
            End Get
            Set(value As Integer)
                l_TipoOrigen = True
                If Not _TipoOrigen.Equals(value) Then
                    _TipoOrigen = value
                    OnPropertyChanged("TipoOrigen")
                End If
            End Set
    End Property

    Public Property ID_Origen As Integer
            Get
                If l_ID_Origen Then Return _ID_Origen
                Throw NoInicializado("ID_Origen")
            End Get
            Set(value As Integer)
                l_ID_Origen = True
                If Not _ID_Origen.Equals(value) Then
                    _ID_Origen = value
                    OnPropertyChanged("ID_Origen")
                End If
            End Set
    End Property

    Public Property Orden As Integer
            Get
                If l_Orden Then Return _Orden
                Throw NoInicializado("Orden")
            End Get
            Set(value As Integer)
                l_Orden = True
                If Not _Orden.Equals(value) Then
                    _Orden = value
                    OnPropertyChanged("Orden")
                End If
            End Set
    End Property

    Protected _Nombre As String
    ''' <summary>
    ''' Nothing is stored as given. Assigning Nothing to a field that is already Nothing marks the
    ''' property as loaded without raising a change, and the getter then returns Nothing. Assigning
    ''' Nothing over "x" makes "x".Equals(Nothing) false, so the field becomes Nothing and the
    ''' change is raised.
    ''' </summary>
    Public Property Nombre As String
            Get
                If l_Nombre Then Return _Nombre
                Throw NoInicializado("Nombre")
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

    Protected _DescripcionAmplia As String
    ''' <summary>
    ''' Follows the same Nothing handling as Nombre in this class, so an assigned but absent
    ''' description reads back as Nothing.
    ''' </summary>
    Public Property DescripcionAmplia As String
            Get
                If l_DescripcionAmplia Then Return _DescripcionAmplia
                Throw NoInicializado("DescripcionAmplia")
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

    Protected l_TipoRecurso As Boolean
    Protected _TipoRecurso As cEnums.eAppBlobs_TipoRecurso
    Public Property TipoRecurso As cEnums.eAppBlobs_TipoRecurso
            Get
                If l_TipoRecurso Then Return _TipoRecurso
                Throw NoInicializado("TipoRecurso")
            End Get
            Set(value As cEnums.eAppBlobs_TipoRecurso)
                l_TipoRecurso = True
                If Not _TipoRecurso.Equals(value) Then
                    _TipoRecurso = value
                    OnPropertyChanged("TipoRecurso")
                End If
            End Set
    End Property
    
    Protected l_Funcion As Boolean
    Protected _Funcion As Integer
    Public Property Funcion As Integer
        Get
            If l_Funcion Then Return _Funcion
            Throw NoInicializado("Funcion")
        End Get
        Set(value As Integer)
            l_Funcion = True
            If Not _Funcion.Equals(value) Then
                _Funcion = value
                OnPropertyChanged("Funcion")
            End If
        End Set
    End Property

    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date
    ''' <summary>
    ''' Date.Equals compares the full value, time of day included. A value that differs only in its
    ''' time part therefore raises a change.
    ''' </summary>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion
            Throw NoInicializado("FechaModificacion")
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property ID_BlobOrigen As Integer
        Get
            If l_ID_BlobOrigen Then Return _ID_BlobOrigen
            Throw NoInicializado("ID_BlobOrigen")
        End Get
        Set(value As Integer)
            l_ID_BlobOrigen = True
            If Not _ID_BlobOrigen.Equals(value) Then
                _ID_BlobOrigen = value
                OnPropertyChanged("ID_BlobOrigen")
            End If
        End Set
    End Property

    Protected l_Recurso As Boolean
    Protected _Recurso As Object
    ''' <summary>
    ''' Change detection calls the stored object's Equals. For types that do not override it, such
    ''' as arrays, a new instance with identical content counts as different and raises a change.
    ''' </summary>
    Public Property Recurso As Object
            Get
                If l_Recurso Then Return _Recurso
                Throw NoInicializado("Recurso")
            End Get
            Set(value As Object)
                l_Recurso = True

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


    Protected _Articulos As Articulos_NET_Row
    ''' <summary>
    ''' Works like the Autores row reference: there is no flag, ChangeHandlers receives the old and
    ''' new rows, and the change is raised on every assignment.
    ''' </summary>
    Public Property Articulos As Articulos_NET_Row
            Get
                Return _Articulos
            End Get
            Set(value As Articulos_NET_Row)
                ChangeHandlers(_Articulos, value)
                _Articulos = value
                OnPropertyChanged("Articulos")
            End Set
    End Property

End Class
''' <summary>
''' Query definition for the Paises table. It defines no joins, and Activo is typed with the
''' eDBStatus enumeration.
''' </summary>
Public Class Paises_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID  As CFieldSQL(Of Integer)
    Public ID_EstadisticaPais  As CFieldSQL(Of Integer)
    Public Tipo  As CFieldSQL(Of Integer)
    Public ID_Moneda  As CFieldSQL(Of Integer)
    Public Activo  As CFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta  As CFieldSQL(Of Date)
    Public FechaModificacion  As CFieldSQL(Of Date)
    Public Nombre  As CFieldSQL(Of String)
    Public NombrePolicia  As CFieldSQL(Of String)
    Public ISO2  As CFieldSQL(Of String)
    Public ISO3  As CFieldSQL(Of String)


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Paises
        AliasOriginal = "Paises"
    End Sub

End Class
''' <summary>
''' Holds one Paises_NET_SQL, created on first access and shared between SQL and SQLBase.
''' </summary>
Public Class Paises_NET_List
    Inherits EvnevioDatos.DatosList(Of Paises_NET_Row)

    Private _SQL As Paises_NET_SQL
    Public ReadOnly Property SQL As Paises_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Paises_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
''' <summary>
''' Row object for Paises. Its PropID numbers follow their own order, not the column order of the
''' query class. For example, Activo is 2 and ID_EstadisticaPais is 8, so IDs must be matched by
''' attribute, not by position.
''' </summary>
Public Class Paises_NET_Row
    Inherits EvnevioDatos.cRowBase

    <PropID(1)> Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID
            Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            l_evnevioID=True
            If Not _evnevioID = value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer


    ''' <summary>
    ''' Enum values are compared with =, so only a different member value raises a change.
    ''' </summary>
    <PropID(2)> Public Property Activo As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then Return _Activo
            Throw NoInicializado("Activo")
        End Get
        Set(value As cFichaDBBase.eDBStatus)
            l_Activo=True
            If Not _Activo = value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As cFichaDBBase.eDBStatus


    <PropID(3)> Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta
            Throw NoInicializado("FechaAlta")
        End Get
        Set(value As Date)
            l_FechaAlta=True
            If Not _FechaAlta = value Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date


    <PropID(4)> Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion
            Throw NoInicializado("FechaModificacion")
        End Get
        Set(value As Date)
            l_FechaModificacion=True
            If Not _FechaModificacion = value Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date


    <PropID(5)> Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre
            Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre=True
            ' Nothing becomes "" before the comparison. A first assignment always raises a change,
            ' and later ones raise it only when the ordinal string comparison differs.
            If value Is Nothing Then value = ""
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
    Protected l_Nombre As Boolean
    Protected _Nombre As String


    <PropID(6)> Public Property NombrePolicia As String
        Get
            If l_NombrePolicia Then Return _NombrePolicia
            Throw NoInicializado("NombrePolicia")
        End Get
        Set(value As String)
            l_NombrePolicia=True
            If value Is Nothing Then value = ""
            If _NombrePolicia IsNot Nothing Then
                If Not _NombrePolicia.Equals(value) Then
                    _NombrePolicia = value
                    OnPropertyChanged("NombrePolicia")
                End If
            Else
                _NombrePolicia = value
                OnPropertyChanged("NombrePolicia")
            End If

        End Set
    End Property
    Protected l_NombrePolicia As Boolean
    Protected _NombrePolicia As String


    <PropID(7)> Public Property ISO2 As String
        Get
            If l_ISO2 Then Return _ISO2
            Throw NoInicializado("ISO2")
        End Get
        Set(value As String)
            l_ISO2=True
            If value Is Nothing Then value = ""
            If _ISO2 IsNot Nothing Then
                If Not _ISO2.Equals(value) Then
                    _ISO2 = value
                    OnPropertyChanged("ISO2")
                End If
            Else
                _ISO2 = value
                OnPropertyChanged("ISO2")
            End If

        End Set
    End Property
    Protected l_ISO2 As Boolean
    Protected _ISO2 As String

    <PropID(8)> Public Property ID_EstadisticaPais As Integer
        Get
            If l_ID_EstadisticaPais Then Return _ID_EstadisticaPais
            Throw NoInicializado("ID_EstadisticaPais")
        End Get
        Set(value As Integer)
            l_ID_EstadisticaPais=True
            If Not _ID_EstadisticaPais = value Then
                _ID_EstadisticaPais = value
                OnPropertyChanged("ID_EstadisticaPais")
            End If
        End Set
    End Property
    Protected l_ID_EstadisticaPais As Boolean
    Protected _ID_EstadisticaPais As Integer

    <PropID(9)> Public Property ISO3 As String
        Get
            If l_ISO3 Then Return _ISO3
            Throw NoInicializado("ISO3")
        End Get
        Set(value As String)
            l_ISO3=True
            If value Is Nothing Then value = ""
            If _ISO3 IsNot Nothing Then
                If Not _ISO3.Equals(value) Then
                    _ISO3 = value
                    OnPropertyChanged("ISO3")
                End If
            Else
                _ISO3 = value
                OnPropertyChanged("ISO3")
            End If

        End Set
    End Property
    Protected l_ISO3 As Boolean
    Protected _ISO3 As String

    <PropID(10)> Public Property Tipo As Integer
        Get
            If l_Tipo Then Return _Tipo
            Throw NoInicializado("Tipo")
        End Get
        Set(value As Integer)
            l_Tipo=True
            If Not _Tipo = value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Tipo As Boolean
    Protected _Tipo As Integer

    <PropID(11)> Public Property ID_Moneda As Integer
        Get
            If l_ID_Moneda Then Return _ID_Moneda
            Throw NoInicializado("ID_Moneda")
        End Get
        Set(value As Integer)
            l_ID_Moneda=True
            If Not _ID_Moneda = value Then
                _ID_Moneda = value
                OnPropertyChanged("ID_Moneda")
            End If
        End Set
    End Property
    Protected l_ID_Moneda As Boolean
    Protected _ID_Moneda As Integer

    ''' <summary>
    ''' Handles IDs 1 to 11, matching the PropID attributes above. Props also defines 12 and 13, but
    ''' they have no Case here, so passing them sets lSet to False and changes nothing. As in the
    ''' Autores row, conversion happens on assignment, and a value that cannot be converted throws
    ''' before lSet is written.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case 1 : Me.evnevioID = xValue
            Case 2 : Me.Activo = xValue
            Case 3 : Me.FechaAlta = xValue
            Case 4 : Me.FechaModificacion = xValue
            Case 5 : Me.Nombre = xValue
            Case 6 : Me.NombrePolicia = xValue
            Case 7 : Me.ISO2 = xValue
            Case 8 : Me.ID_EstadisticaPais = xValue
            Case 9 : Me.ISO3 = xValue
            Case 10 : Me.Tipo = xValue
            Case 11 : Me.ID_Moneda = xValue
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

    ''' <summary>
    ''' Values 1 to 11 mirror the PropID attributes. Any change here has to be matched in SetValue.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        NombrePolicia = 6
        ISO2 = 7
        ID_EstadisticaPais = 8
        ISO3 = 9
        Tipo = 10
        ID_Moneda = 11
        Grupos_EstadisticaPais = 12
        Monedas = 13
    End Enum

End Class
''' <summary>
''' Query definition for the Provincias table. It defines no joins. Its key is evnevioID, as in the
''' other tables.
''' </summary>
Public Class Provincias_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    ''' <summary>
    ''' The column fields are typed, so comparisons built on them, such as IGUAL in the join
    ''' properties above, use each column's declared type.
    ''' </summary>
    Public evnevioID  As CFieldSQL(Of Integer)
    Public ID_Grupo  As CFieldSQL(Of Integer)
    Public ID_Region  As CFieldSQL(Of Integer)
    Public ID_Pais  As CFieldSQL(Of Integer)
    Public Activo  As CFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta  As CFieldSQL(Of Date)
    Public FechaModificacion  As CFieldSQL(Of Date)
    Public Nombre  As CFieldSQL(Of String)
    Public CodigoNUTS  As CFieldSQL(Of String)


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The table and alias are bound after the base initialisation, in the same order as the other
    ''' query classes.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Provincias
        AliasOriginal = "Provincias"
    End Sub

End Class
''' <summary>
''' Holds one Provincias_NET_SQL, created on first access. Both SQL and SQLBase return that same
''' instance.
''' </summary>
Public Class Provincias_NET_List
    Inherits EvnevioDatos.DatosList(Of Provincias_NET_Row)

    Private _SQL As Provincias_NET_SQL
    Public ReadOnly Property SQL As Provincias_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Provincias_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
