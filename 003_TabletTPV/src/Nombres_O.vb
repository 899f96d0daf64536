' Maps the Nombres table in the same three-part shape as the manufacturer mapping. Nombres_O_SQL
' lists the columns, defines two computed aliases (a right-trimmed full name, and the Alias column
' exposed as Web) and lazily builds joins to locations and provinces. Nombres_O_List owns one such
' query object. Nombres_O_Row holds one record and has properties named like both aliases. Every
' column getter throws until its setter has run. Setters notify only on a real change, and string
' columns get a separate null branch.
Imports EvnevioDatos
Imports StructsEvnevio

Public Class Nombres_O_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' Nothing is assigned here, yet NombreApellidos and the joins read Nombre, Apellidos,
    ''' ID_Ubicacion and ID_Provincia, so those fields must be populated before those properties are
    ''' first read.
    ''' </summary>
    Public Sub New()
    End Sub

    Public evnevioID As cFieldSQL(Of Integer)    '(7 posiciones)
    Public Activo As cFieldSQL(Of Integer)      '(2 posiciones)
    ''' <summary>
    ''' ID_Pais is only stored; unlike ID_Provincia and ID_Ubicacion, it has no join property in
    ''' this class.
    ''' </summary>
    Public ID_Pais As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public ID_Ubicacion As cFieldSQL(Of Integer)
    Public Sexo As cFieldSQL(Of Integer)        '0=No aplica/No sabe / 1=Hombre / 2=Mujer / 3=No binario (4 posiciones)
    Public Opciones As cFieldSQL(Of Integer)    '1=Paso Email1 a Email2 (2 posiciones)
    Public ID_Ficha As cFieldSQL(Of Integer)    '(7 posiciones)
    Public TipoFicha As cFieldSQL(Of Integer)   '1=Político / 2=Funcionario / 3=Empresarios (4 posiciones)
    Public ID_Etiqueta As cFieldSQL(Of Integer) 'FK a la tabla de etiquetas (7 posiciones)
    ''' <summary>
    ''' The lower-case spelling is repeated in the row class, which passes exactly "id_comentario"
    ''' to NoInicializado and OnPropertyChanged.
    ''' </summary>
    Public id_comentario As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)      'Fecha de alta del registro
    Public FechaModificacion As cFieldSQL(Of Date)      'Última fecha de modificación del registro
    Public FechaNacimiento As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public Apellidos As cFieldSQL(Of String)
    Public Cargo As cFieldSQL(Of String)
    Public NIF As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)
    Public LocalidadAux As cFieldSQL(Of String)
    Public Direccion As cFieldSQL(Of String)
    Public Telefono1 As cFieldSQL(Of String)
    Public Telefono2 As cFieldSQL(Of String)
    Public Movil As cFieldSQL(Of String)
    Public Fax As cFieldSQL(Of String)
    Public Email1 As cFieldSQL(Of String)
    Public Email2 As cFieldSQL(Of String)

    ''' <summary>
    ''' evnevioID is the key column. Fabricantes_O_SQL joins to it through its ID_Nombre.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Built on first read and cached, so every use through this query object shares one alias
    ''' instance.
    ''' </summary>
    Private _NombreApellidos As cAliasSQL
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            If _NombreApellidos Is Nothing Then
                ' Joins Nombre, a space and Apellidos, then trims only the right end. Example:
                ' "Ana" with "" gives "Ana " and then "Ana". "" with "Ruiz" gives " Ruiz", and its
                ' leading space stays because no left trim is applied.
                _NombreApellidos = New cAliasSQL(CONCAT(Nombre, " ", Apellidos).RTRIM, "NombreApellidos", Me, False)
            End If
            Return _NombreApellidos
        End Get
    End Property

    Private _Web As cAliasSQL
    Public ReadOnly Property Web As cAliasSQL
        Get
            If _Web Is Nothing Then
                ' The column is created by name as "Alias", because this class declares no Alias
                ' field. The alias then exposes it as "Web", the same name as the Web property of
                ' Nombres_O_Row.
                _Web = New cAliasSQL(New cFieldSQL(Of String)("Alias", Me), "Web", Me, False)
            End If
            Return _Web
        End Get
    End Property

    ''' <summary>
    ''' Base setup runs first, and then the mapping is fixed to xAppTablas.Nombres with the default
    ''' alias "Nombres".
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Nombres
        AliasOriginal = "Nombres"
    End Sub

#Region "Joins"

    Private _Ubicaciones As Ubicaciones_O_SQL
    Public ReadOnly Property Ubicaciones As Ubicaciones_O_SQL
        Get
            ' JoinTabla runs once per query object, on the first read of Ubicaciones. Later reads
            ' reuse the same joined object.
            If _Ubicaciones Is Nothing Then
                _Ubicaciones = New Ubicaciones_O_SQL
                ' Links the name straight to a location through this record's ID_Ubicacion,
                ' independent of the province join below.
                _Ubicaciones.JoinTabla(Me, {ID_Ubicacion.IGUAL(_Ubicaciones.evnevioID)})
            End If
            Return _Ubicaciones
        End Get
    End Property

    Private _Provincias As Provincias_O_SQL
    Public ReadOnly Property Provincias As Provincias_O_SQL
        Get
            If _Provincias Is Nothing Then
                _Provincias = New Provincias_O_SQL
                ' The province comes from this table's own ID_Provincia, not from the location's
                ' ID_Provincia column, so reading Provincias does not need the Ubicaciones join.
                _Provincias.JoinTabla(Me, {ID_Provincia.IGUAL(_Provincias.evnevioID)})
            End If
            Return _Provincias
        End Get
    End Property

#End Region

End Class

Public Class Nombres_O_List
    Inherits DatosList(Of Nombres_O_Row)

    Public Sub New()
        MyBase.New
    End Sub

    Private _SQL As Nombres_O_SQL
    Public ReadOnly Property SQL() As Nombres_O_SQL
        Get
            ' SQL and SQLBase share this lazily created instance, so joins configured through
            ' SQL.Ubicaciones or SQL.Provincias belong to the object the base list receives.
            If _SQL Is Nothing Then
                _SQL = New Nombres_O_SQL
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
''' One Nombres record. Every column is guarded by an l_ flag, so a column that was never assigned
''' throws on access instead of looking like 0, Nothing or an empty date.
''' </summary>
Public Class Nombres_O_Row
    Inherits cRowBase

    Public Sub New()
        MyBase.New
    End Sub

    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer
    Public Property evnevioID As Integer
        Get
            ' Example: a row given only evnevioID and Nombre still throws when Cargo or Email1 is
            ' read.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' Because the flag is set before comparing, assigning 0 to a fresh row makes evnevioID
            ' readable without firing a notification.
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
            ' The comparison is by ticks, so a reloaded date with the same ticks but another Kind
            ' is not reported as changed.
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

    Protected l_Nombre As Boolean
    Protected _Nombre As String
    Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' The null check keeps Equals from being called on Nothing. Nothing to "Ana" and "Ana"
            ' to Nothing both notify, while Nothing to Nothing only sets the loaded flag.
            If Not _Nombre Is Nothing Then
                ' The comparison is ordinal and case-sensitive, so "ana" replacing "Ana" is
                ' reported as a change.
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                If Not value Is Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property

    Protected l_Apellidos As Boolean
    Protected _Apellidos As String
    Public Property Apellidos As String
        Get
            If l_Apellidos Then Return _Apellidos Else Throw NoInicializado("Apellidos")
        End Get
        Set(ByVal value As String)
            ' Changing Nombre or Apellidos does not touch NombreApellidos; that property changes
            ' only when it is assigned itself.
            l_Apellidos = True
            If Not _Apellidos Is Nothing Then
                If Not _Apellidos.Equals(value) Then
                    _Apellidos = value
                    OnPropertyChanged("Apellidos")
                End If
            Else
                If Not value Is Nothing Then
                    _Apellidos = value
                    OnPropertyChanged("Apellidos")
                End If
            End If
        End Set
    End Property

    Protected l_Alias As Boolean
    Protected _Alias As String

    Protected l_Cargo As Boolean
    Protected _Cargo As String
    Public Property Cargo As String
        Get
            If l_Cargo Then Return _Cargo Else Throw NoInicializado("Cargo")
        End Get
        Set(ByVal value As String)
            l_Cargo = True
            If Not _Cargo Is Nothing Then
                If Not _Cargo.Equals(value) Then
                    _Cargo = value
                    OnPropertyChanged("Cargo")
                End If
            Else
                If Not value Is Nothing Then
                    _Cargo = value
                    OnPropertyChanged("Cargo")
                End If
            End If
        End Set
    End Property

    Protected l_NIF As Boolean
    Protected _NIF As String
    Public Property NIF As String
        Get
            If l_NIF Then Return _NIF Else Throw NoInicializado("NIF")
        End Get
        Set(ByVal value As String)
            ' No format or length check is made, so any string, including "", is stored as given.
            l_NIF = True
            If Not _NIF Is Nothing Then
                If Not _NIF.Equals(value) Then
                    _NIF = value
                    OnPropertyChanged("NIF")
                End If
            Else
                If Not value Is Nothing Then
                    _NIF = value
                    OnPropertyChanged("NIF")
                End If
            End If
        End Set
    End Property

    Protected l_ID_Pais As Boolean
    Protected _ID_Pais As Integer
    Public Property ID_Pais As Integer
        Get
            If l_ID_Pais Then Return _ID_Pais Else Throw NoInicializado("ID_Pais")
        End Get
        Set(ByVal value As Integer)
            l_ID_Pais = True
            If Not _ID_Pais.Equals(value) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property

    Protected l_ID_Provincia As Boolean
    Protected _ID_Provincia As Integer
    Public Property ID_Provincia As Integer
        Get
            If l_ID_Provincia Then Return _ID_Provincia Else Throw NoInicializado("ID_Provincia")
        End Get
        Set(ByVal value As Integer)
            ' Only the key changes here; the Provincias row further down is a separate property
            ' and is neither cleared nor reloaded.
            l_ID_Provincia = True
            If Not _ID_Provincia.Equals(value) Then
                _ID_Provincia = value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property

    Protected l_ID_Ubicacion As Boolean
    Protected _ID_Ubicacion As Integer
    Public Property ID_Ubicacion As Integer
        Get
            If l_ID_Ubicacion Then Return _ID_Ubicacion Else Throw NoInicializado("ID_Ubicacion")
        End Get
        Set(ByVal value As Integer)
            ' As with ID_Provincia, setting the key leaves the Ubicaciones row as it was.
            l_ID_Ubicacion = True
            If Not _ID_Ubicacion.Equals(value) Then
                _ID_Ubicacion = value
                OnPropertyChanged("ID_Ubicacion")
            End If
        End Set
    End Property

    Protected l_CPostal As Boolean
    Protected _CPostal As String
    Public Property CPostal As String
        Get
            If l_CPostal Then Return _CPostal Else Throw NoInicializado("CPostal")
        End Get
        Set(ByVal value As String)
            ' Kept as text, so leading zeros survive: "08001" and "8001" are different values, and
            ' switching between them notifies.
            l_CPostal = True
            If Not _CPostal Is Nothing Then
                If Not _CPostal.Equals(value) Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
                End If
            Else
                If Not value Is Nothing Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
                End If
            End If
        End Set
    End Property

    Protected l_LocalidadAux As Boolean
    Protected _LocalidadAux As String
    Public Property LocalidadAux As String
        Get
            If l_LocalidadAux Then Return _LocalidadAux Else Throw NoInicializado("LocalidadAux")
        End Get
        Set(ByVal value As String)
            l_LocalidadAux = True
            If Not _LocalidadAux Is Nothing Then
                If Not _LocalidadAux.Equals(value) Then
                    _LocalidadAux = value
                    OnPropertyChanged("LocalidadAux")
                End If
            Else
                If Not value Is Nothing Then
                    _LocalidadAux = value
                    OnPropertyChanged("LocalidadAux")
                End If
            End If
        End Set
    End Property

    Protected l_Direccion As Boolean
    Protected _Direccion As String
    Public Property Direccion As String
        Get
            If l_Direccion Then Return _Direccion Else Throw NoInicializado("Direccion")
        End Get
        Set(ByVal value As String)
            ' Whitespace is not trimmed, so "Mayor 1" and "Mayor 1 " count as different addresses.
            l_Direccion = True
            If Not _Direccion Is Nothing Then
                If Not _Direccion.Equals(value) Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
                End If
            Else
                If Not value Is Nothing Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
                End If
            End If
        End Set
    End Property

    Protected l_Telefono1 As Boolean
    Protected _Telefono1 As String
    Public Property Telefono1 As String
        Get
            If l_Telefono1 Then Return _Telefono1 Else Throw NoInicializado("Telefono1")
        End Get
        Set(ByVal value As String)
            l_Telefono1 = True
            If Not _Telefono1 Is Nothing Then
                If Not _Telefono1.Equals(value) Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
                End If
            Else
                If Not value Is Nothing Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
                End If
            End If
        End Set
    End Property

    Protected l_Telefono2 As Boolean
    Protected _Telefono2 As String
    Public Property Telefono2 As String
        Get
            If l_Telefono2 Then Return _Telefono2 Else Throw NoInicializado("Telefono2")
        End Get
        Set(ByVal value As String)
            l_Telefono2 = True
            If Not _Telefono2 Is Nothing Then
                If Not _Telefono2.Equals(value) Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
                End If
            Else
                ' Nothing and "" are distinct states: going from Nothing to "" stores "" and
                ' notifies.
                If Not value Is Nothing Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
                End If
            End If
        End Set
    End Property

    Protected l_Movil As Boolean
    Protected _Movil As String
    Public Property Movil As String
        Get
            If l_Movil Then Return _Movil Else Throw NoInicializado("Movil")
        End Get
        Set(ByVal value As String)
            l_Movil = True
            If Not _Movil Is Nothing Then
                If Not _Movil.Equals(value) Then
                    _Movil = value
                    OnPropertyChanged("Movil")
                End If
            Else
                If Not value Is Nothing Then
                    _Movil = value
                    OnPropertyChanged("Movil")
                End If
            End If
        End Set
    End Property

    Protected l_Fax As Boolean
    Protected _Fax As String
    Public Property Fax As String
        Get
            If l_Fax Then Return _Fax Else Throw NoInicializado("Fax")
        End Get
        Set(ByVal value As String)
            l_Fax = True
            If Not _Fax Is Nothing Then
                ' The reverse case also counts: "" to Nothing is a change, because
                ' "".Equals(Nothing) is False.
                If Not _Fax.Equals(value) Then
                    _Fax = value
                    OnPropertyChanged("Fax")
                End If
            Else
                If Not value Is Nothing Then
                    _Fax = value
                    OnPropertyChanged("Fax")
                End If
            End If
        End Set
    End Property

    Protected l_Email1 As Boolean
    Protected _Email1 As String
    Public Property Email1 As String
        Get
            If l_Email1 Then Return _Email1 Else Throw NoInicializado("Email1")
        End Get
        Set(ByVal value As String)
            ' Nothing in this setter copies the address into Email2, whatever Opciones holds; that
            ' value is only stored.
            l_Email1 = True
            If Not _Email1 Is Nothing Then
                If Not _Email1.Equals(value) Then
                    _Email1 = value
                    OnPropertyChanged("Email1")
                End If
            Else
                If Not value Is Nothing Then
                    _Email1 = value
                    OnPropertyChanged("Email1")
                End If
            End If
        End Set
    End Property

    Protected l_Email2 As Boolean
    Protected _Email2 As String
    Public Property Email2 As String
        Get
            If l_Email2 Then Return _Email2 Else Throw NoInicializado("Email2")
        End Get
        Set(ByVal value As String)
            l_Email2 = True
            If Not _Email2 Is Nothing Then
                If Not _Email2.Equals(value) Then
                    _Email2 = value
                    OnPropertyChanged("Email2")
                End If
            Else
                If Not value Is Nothing Then
                    _Email2 = value
                    OnPropertyChanged("Email2")
                End If
            End If
        End Set
    End Property

    Protected l_FechaNacimiento As Boolean
    Protected _FechaNacimiento As Date
    Public Property FechaNacimiento As Date
        Get
            If l_FechaNacimiento Then Return _FechaNacimiento Else Throw NoInicializado("FechaNacimiento")
        End Get
        Set(ByVal value As Date)
            ' Date is a value type, so assigning Nothing stores the default Date value rather than
            ' an empty one.
            l_FechaNacimiento = True
            If Not _FechaNacimiento.Equals(value) Then
                _FechaNacimiento = value
                OnPropertyChanged("FechaNacimiento")
            End If
        End Set
    End Property

    Protected l_Sexo As Boolean
    Protected _Sexo As Integer
    Public Property Sexo As Integer
        Get
            If l_Sexo Then Return _Sexo Else Throw NoInicializado("Sexo")
        End Get
        Set(ByVal value As Integer)
            ' There is no range check: 7 is stored just as readily as 0 to 3.
            l_Sexo = True
            If Not _Sexo.Equals(value) Then
                _Sexo = value
                OnPropertyChanged("Sexo")
            End If
        End Set
    End Property

    Protected l_Opciones As Boolean
    Protected _Opciones As Integer
    Public Property Opciones As Integer
        Get
            If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
        End Get
        Set(ByVal value As Integer)
            ' This is a plain assignment, so setting 1 on a row holding 3 replaces the existing
            ' bits rather than adding to them.
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    Protected l_ID_Ficha As Boolean
    Protected _ID_Ficha As Integer
    Public Property ID_Ficha As Integer
        Get
            If l_ID_Ficha Then Return _ID_Ficha Else Throw NoInicializado("ID_Ficha")
        End Get
        Set(ByVal value As Integer)
            l_ID_Ficha = True
            If Not _ID_Ficha.Equals(value) Then
                _ID_Ficha = value
                OnPropertyChanged("ID_Ficha")
            End If
        End Set
    End Property

    Protected l_TipoFicha As Boolean
    Protected _TipoFicha As Integer
    Public Property TipoFicha As Integer
        Get
            If l_TipoFicha Then Return _TipoFicha Else Throw NoInicializado("TipoFicha")
        End Get
        Set(ByVal value As Integer)
            l_TipoFicha = True
            If Not _TipoFicha.Equals(value) Then
                _TipoFicha = value
                OnPropertyChanged("TipoFicha")
            End If
        End Set
    End Property

    Protected l_ID_Etiqueta As Boolean
    Protected _ID_Etiqueta As Integer
    Public Property ID_Etiqueta As Integer
        Get
            If l_ID_Etiqueta Then Return _ID_Etiqueta Else Throw NoInicializado("ID_Etiqueta")
        End Get
        Set(ByVal value As Integer)
            l_ID_Etiqueta = True
            If Not _ID_Etiqueta.Equals(value) Then
                _ID_Etiqueta = value
                OnPropertyChanged("ID_Etiqueta")
            End If
        End Set
    End Property

    Protected l_id_comentario As Boolean
    Protected _id_comentario As Integer
    Public Property id_comentario As Integer
        Get
            If l_id_comentario Then Return _id_comentario Else Throw NoInicializado("id_comentario")
        End Get
        Set(ByVal value As Integer)
            l_id_comentario = True
            If Not _id_comentario.Equals(value) Then
                _id_comentario = value
                OnPropertyChanged("id_comentario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' These two are Public, unlike the other backing fields. Writing _NombreApellidos directly
    ''' sets neither the loaded flag nor a notification, so the getter keeps throwing until the
    ''' property itself is assigned.
    ''' </summary>
    Public l_NombreApellidos As Boolean
    Public _NombreApellidos As String
    Public Property NombreApellidos As String
        Get
            If l_NombreApellidos Then Return _NombreApellidos Else Throw NoInicializado("NombreApellidos")
        End Get
        Set(ByVal value As String)
            l_NombreApellidos = True
            If Not _NombreApellidos Is Nothing Then
                If Not _NombreApellidos.Equals(value) Then
                    _NombreApellidos = value
                    OnPropertyChanged("NombreApellidos")
                End If
            Else
                If Not value Is Nothing Then
                    _NombreApellidos = value
                    OnPropertyChanged("NombreApellidos")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares its name with the Web alias of Nombres_O_SQL, which reads the Alias column.
    ''' </summary>
    Public l_Web As Boolean
    Public _Web As String
    Public Property Web As String
        Get
            If l_Web Then Return _Web Else Throw NoInicializado("Web")
        End Get
        Set(ByVal value As String)
            l_Web = True
            If Not _Web Is Nothing Then
                If Not _Web.Equals(value) Then
                    _Web = value
                    OnPropertyChanged("Web")
                End If
            Else
                If Not value Is Nothing Then
                    _Web = value
                    OnPropertyChanged("Web")
                End If
            End If
        End Set
    End Property

#Region "Joins"

    ''' <summary>
    ''' A join row is Nothing until assigned and never throws on read. Every assignment notifies,
    ''' even when the same row is assigned again.
    ''' </summary>
    Protected _Ubicaciones As Ubicaciones_O_Row
    Public Property Ubicaciones As Ubicaciones_O_Row
        Get
            Return _Ubicaciones
        End Get
        Set(ByVal value As Ubicaciones_O_Row)
            ' ChangeHandlers runs before the field is overwritten, so it receives the outgoing row
            ' first and the incoming one second.
            ChangeHandlers(_Ubicaciones, value)
            _Ubicaciones = value
            OnPropertyChanged("Ubicaciones")
        End Set
    End Property

    Protected _Provincias As Provincias_O_Row
    Public Property Provincias As Provincias_O_Row
        Get
            Return _Provincias
        End Get
        Set(ByVal value As Provincias_O_Row)
            ChangeHandlers(_Provincias, value)
            _Provincias = value
            OnPropertyChanged("Provincias")
        End Set
    End Property

#End Region

End Class
