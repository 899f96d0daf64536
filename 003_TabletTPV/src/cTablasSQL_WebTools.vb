' Defines typed data-access classes for four tables: WebClients, Usuarios, UsuariosPerfilesX and
' CamposUpdImportacion. Each table has a cDatosSQL subclass that declares its columns as typed
' fields, names evnevioID as the identifier and sets the table code and alias in Init. Each table
' also has a DatosList subclass that creates one such query on first use and returns it through
' both SQL and SQLBase. The cRowBase classes hold values behind loaded flags and are filled
' through SetValue, which uses the numbers from each Props enum. Those same numbers appear in the
' PropID attributes on the properties. The Usuarios query joins UsuariosPerfilesX on ID_Perfil,
' and the Usuarios row exposes a child list of UsuariosPerfilesX rows.
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' Query definition for the WebClients table, with evnevioID as its only mapped field.
''' </summary>
Public Class WebClients_NET_SQL : Inherits cDatosSQL


    ''' <summary>
    ''' This field is typed as Integer and is also returned by IdentificadorTabla as a cAliasSQL, so
    ''' changing its type affects the identifier as well.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)

    ''' <summary>
    ''' evnevioID is the field returned as this table's identifier.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first, and the table code and alias are assigned after it, so these two
    ''' values replace whatever the base step left in them. The table is identified by a code from
    ''' StructsEvnevio.xAppTablas, while the alias is a literal string.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        Me.cTabla = StructsEvnevio.xAppTablas.WebClients
        Me.AliasOriginal = "WebClients"

    End Sub

End Class


''' <summary>
''' This list of WebClients rows owns exactly one query object, which is created the first time SQL
''' is read.
''' </summary>
Public Class WebClients_NET_List : Inherits DatosList(Of WebClients_NET_Row)

    Private _SQL As WebClients_NET_SQL

    ''' <summary>
    ''' The first read builds a WebClients_NET_SQL, and every later read returns that same instance.
    ''' Settings applied through it therefore persist for the life of the list.
    ''' </summary>
    Public ReadOnly Property SQL() As WebClients_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New WebClients_NET_SQL()
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' This exposes the typed query as cDatosSQL for code that only knows the base list. Because it
    ''' reads SQL, it triggers the same lazy creation and returns the identical object, so changes
    ''' made through either property are seen by both.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class


''' <summary>
''' Typed row for WebClients. The value has a loaded flag (l_evnevioID) beside its backing
''' field.
''' </summary>
Public Class WebClients_NET_Row : Inherits cRowBase

    ''' <summary>
    ''' SetValue dispatches on these numbers, and each property's PropID attribute carries the same
    ''' number. An enum value, its attribute and its SetValue branch must therefore be changed
    ''' together.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
    End Enum

    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer
    <PropID(Props.evnevioID)> _
    Public Property evnevioID() As Integer
        Get
            ' Reading before any assignment throws the exception built by NoInicializado with the
            ' property name. It does not return the default 0, so an unset value cannot be
            ' mistaken for a loaded one.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' The flag is raised before the equality test. On a fresh row the backing field is
            ' already 0, so setting 0 marks the value as loaded but exits without a change
            ' notification.
            l_evnevioID = True
            ' Only a different value reaches OnPropertyChanged. Setting 5 twice notifies once, the
            ' first time.
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    ''' <summary>
    ''' Assignment goes through the public property rather than the backing field, so the loaded
    ''' flag and change notification behave as they do for any other caller. lSet returns True after
    ''' a matched branch and False for an unknown number; for example, SetValue(2, x, ok) leaves ok
    ''' False and assigns nothing.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            ' xValue is an Object that is converted implicitly to Integer by Visual Basic's
            ' conversion rules. If the conversion fails, the exception leaves SetValue before lSet
            ' is assigned.
            Case Props.evnevioID : evnevioID = xValue
            Case Else
                lSet = False
                Exit Sub
        End Select

        lSet = True
    End Sub


End Class


''' <summary>
''' This query definition covers Usuarios: integer, date, string and enum-typed columns, with
''' evnevioID as the identifier. It also offers a join to UsuariosPerfilesX that is built on demand.
''' </summary>
Public Class Usuarios_NET_G_SQL : Inherits cDatosSQL


    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Perfil As cFieldSQL(Of Integer)

    Public OpcionesTareas As cFieldSQL(Of Integer)

    'Apariencia
    Public FondoVisible As cFieldSQL(Of Integer)
    Public Idioma As cFieldSQL(Of Integer)

    'Tablets
    Public ID_Cfg_Fondo As cFieldSQL(Of Integer)
    Public ID_Cfg_Menu As cFieldSQL(Of Integer)

    ''' <summary>
    ''' Activo is typed with the cFichaDBBase.eDBStatus enum rather than a plain number, so
    ''' conditions built on this column work in that enum.
    ''' </summary>
    Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)

    Public Nombre As cFieldSQL(Of String)
    Public NombreCorto As cFieldSQL(Of String)
    Public Clave As cFieldSQL(Of String)
    Public LoginTPVExt As cFieldSQL(Of String)

    Public SeriesPermitidas As cFieldSQL(Of String)

    'Apariencia
    Public FondoDefaults As cFieldSQL(Of String)
    Public Toolbar As cFieldSQL(Of String)
    Public HotKeys As cFieldSQL(Of String)
    Public OpcionesInformesGestion As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public NotificacionesTareas As cFieldSQL(Of String)
    Public FirmaEmails As cFieldSQL(Of String)

    'Privada
    Public CausaBorradoFichas As cFieldSQL(Of cEnums.eUsuarios_CausaBorradoFichas)

    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' This follows the same order as the other tables: base setup first, then the Usuarios table
    ''' code and alias, which overwrite anything the base left.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Usuarios
        Me.AliasOriginal = "Usuarios"
    End Sub

    ''' <summary>
    ''' This holds the joined UsuariosPerfilesX query and stays Nothing until the property below is
    ''' first read.
    ''' </summary>
    Private _UsuariosPerfilesX As UsuariosPerfilesX_NET_G_SQL
    Public ReadOnly Property UsuariosPerfilesX() As UsuariosPerfilesX_NET_G_SQL
        Get
            ' The join is built only once. Later reads return the cached instance, so the join is
            ' attached to this query one time no matter how often the property is used.
            If _UsuariosPerfilesX Is Nothing Then
                _UsuariosPerfilesX = New UsuariosPerfilesX_NET_G_SQL()
                ' Ordenable is turned off for the joined table, and its alias is set before
                ' JoinTabla links it to this query.
                _UsuariosPerfilesX.Ordenable = False
                _UsuariosPerfilesX.AliasOriginal = "UsuariosPerfilesX"
                ' The join condition pairs this table's ID_Perfil with the child's ID_Perfil
                ' through IGUAL, so a Usuarios row matches the UsuariosPerfilesX rows that share
                ' its ID_Perfil. JoinTabla is called on the child, with Me as the table it joins
                ' to.
                _UsuariosPerfilesX.JoinTabla(Me, ID_Perfil.IGUAL(_UsuariosPerfilesX.ID_Perfil))
            End If
            Return _UsuariosPerfilesX
        End Get
    End Property

End Class

''' <summary>
''' This list applies the same lazy, single-query pattern to Usuarios rows, and SQLBase hands out
''' the same Usuarios_NET_G_SQL instance.
''' </summary>
Public Class Usuarios_NET_G_List : Inherits DatosList(Of Usuarios_NET_G_Row)

    Private _SQL As Usuarios_NET_G_SQL

    Public ReadOnly Property SQL() As Usuarios_NET_G_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Usuarios_NET_G_SQL()
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

''' <summary>
''' Typed row for Usuarios. Every value property follows the loaded-flag pattern of evnevioID,
''' and string properties also turn Nothing into "".
''' </summary>
Public Class Usuarios_NET_G_Row : Inherits cRowBase

    ''' <summary>
    ''' Property numbers run from 1 to 18 explicitly. After that the sequence continues implicitly
    ''' and then explicitly again up to 30.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        NombreCorto = 6
        Clave = 7
        LoginTPVExt = 8
        ID_Perfil = 9
        SeriesPermitidas = 10
        OpcionesTareas = 11
        FondoVisible = 12
        FondoDefaults = 13
        Toolbar = 14
        HotKeys = 15
        Idioma = 16
        OpcionesInformesGestion = 17
        CausaBorradoFichas = 18
        ''' <summary>
        ''' NivelConfigurador, Opciones and OpcionesApariencia have no explicit value, so by Visual
        ''' Basic's rule they take 19, 20 and 21 after CausaBorradoFichas = 18. Adding an unnumbered
        ''' member between them would shift these values, and 22 would then be used twice.
        ''' </summary>
        NivelConfigurador
        Opciones
        OpcionesApariencia
        ID_Cfg_Fondo = 22
        Comentario = 23
        ID_Cfg_Menu = 24
        NotificacionesTareas = 25
        FirmaEmails = 26

        'Internas
        UsuariosPerfiles = 27
        ''' <summary>
        ''' The members numbered 27 to 30, like 19 to 21, have no property and no SetValue branch in
        ''' this class. Passing any of these numbers to SetValue returns lSet False.
        ''' </summary>
        Cfg_Fondo = 28
        Cfg_Menu = 29

        UsuariosX = 30
    End Enum

    ''' <summary>
    ''' Each property pairs one l_ flag with one _ backing field of the same name. The fields are
    ''' grouped by type: integers first, then the status enum and dates, then strings, then the
    ''' deletion-cause enum.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Perfil As Boolean
    Protected l_OpcionesTareas As Boolean
    Protected l_FondoVisible As Boolean
    Protected l_Idioma As Boolean
    Protected l_ID_Cfg_Fondo As Boolean
    Protected l_ID_Cfg_Menu As Boolean

    Protected _evnevioID As Integer
    Protected _ID_Perfil As Integer
    Protected _OpcionesTareas As Integer
    Protected _FondoVisible As Integer
    Protected _Idioma As Integer
    Protected _ID_Cfg_Fondo As Integer
    Protected _ID_Cfg_Menu As Integer

    Protected l_Activo As Boolean
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean

    ''' <summary>
    ''' Until set, _Activo holds the enum's zero value and the dates hold Date's default value. The
    ''' getters never expose these defaults because the loaded flags start False.
    ''' </summary>
    Protected _Activo As cFichaDBBase.eDBStatus
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date

    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean
    Protected l_Clave As Boolean
    Protected l_LoginTPVExt As Boolean

    Protected l_SeriesPermitidas As Boolean

    Protected l_FondoDefaults As Boolean
    Protected l_Toolbar As Boolean
    Protected l_HotKeys As Boolean
    Protected l_OpcionesInformesGestion As Boolean
    Protected l_Comentario As Boolean
    Protected l_NotificacionesTareas As Boolean
    Protected l_FirmaEmails As Boolean

    ''' <summary>
    ''' String backing fields start as Nothing. The setters rely on this, so that the first
    ''' assignment always counts as a change.
    ''' </summary>
    Protected _Nombre As String
    Protected _NombreCorto As String
    Protected _Clave As String
    Protected _LoginTPVExt As String

    Protected _SeriesPermitidas As String

    Protected _FondoDefaults As String
    Protected _Toolbar As String
    Protected _HotKeys As String
    Protected _OpcionesInformesGestion As String
    Protected _Comentario As String
    Protected _NotificacionesTareas As String
    Protected _FirmaEmails As String

    Protected l_CausaBorradoFichas As Boolean
    Protected _CausaBorradoFichas As cEnums.eUsuarios_CausaBorradoFichas

    <PropID(Props.evnevioID)> _
    Public Property evnevioID() As Integer
        Get
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            l_evnevioID = True
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    <PropID(Props.Activo)> _
    Public Property Activo() As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(ByVal value As cFichaDBBase.eDBStatus)
            l_Activo = True
            ' The enum is compared by its underlying value, so only a different number raises the
            ' change notification.
            If _Activo = value Then Exit Property
            _Activo = value
            OnPropertyChanged("Activo")
        End Set
    End Property

    <PropID(Props.FechaAlta)> _
    Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            ' Date equality compares the full value, time included, so two values on the same day
            ' that differ by one second still count as a change.
            If _FechaAlta = value Then Exit Property
            _FechaAlta = value
            OnPropertyChanged("FechaAlta")
        End Set
    End Property

    <PropID(Props.FechaModificacion)> _
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If _FechaModificacion = value Then Exit Property
            _FechaModificacion = value
            OnPropertyChanged("FechaModificacion")
        End Set
    End Property

    <PropID(Props.Nombre)> _
    Public Property Nombre() As String
        Get
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' Nothing is normalised to "". After any assignment the stored string and the getter's
            ' result are never Nothing.
            If value Is Nothing Then value = ""
            ' On the first assignment _Nombre is still Nothing, so Equals is skipped and even ""
            ' is stored with a notification. After that, String.Equals compares ordinally and
            ' case-sensitively: changing "Ana" to "ANA" notifies, while setting "Ana" to "Ana"
            ' exits silently.
            If Not _Nombre Is Nothing Then
                If _Nombre.Equals(value) Then Exit Property
            End If
            _Nombre = value
            OnPropertyChanged("Nombre")
        End Set
    End Property

    <PropID(Props.NombreCorto)> _
    Public Property NombreCorto() As String
        Get
            If l_NombreCorto Then Return _NombreCorto Else Throw NoInicializado("NombreCorto")
        End Get
        Set(ByVal value As String)
            l_NombreCorto = True
            If value Is Nothing Then value = ""
            If Not _NombreCorto Is Nothing Then
                If _NombreCorto.Equals(value) Then Exit Property
            End If
            _NombreCorto = value
            OnPropertyChanged("NombreCorto")
        End Set
    End Property

    <PropID(Props.Clave)> _
    Public Property Clave() As String
        Get
            If l_Clave Then Return _Clave Else Throw NoInicializado("Clave")
        End Get
        Set(ByVal value As String)
            l_Clave = True
            If value Is Nothing Then value = ""
            If Not _Clave Is Nothing Then
                If _Clave.Equals(value) Then Exit Property
            End If
            _Clave = value
            OnPropertyChanged("Clave")
        End Set
    End Property

    <PropID(Props.LoginTPVExt)> _
    Public Property LoginTPVExt() As String
        Get
            If l_LoginTPVExt Then Return _LoginTPVExt Else Throw NoInicializado("LoginTPVExt")
        End Get
        Set(ByVal value As String)
            l_LoginTPVExt = True
            If value Is Nothing Then value = ""
            If Not _LoginTPVExt Is Nothing Then
                If _LoginTPVExt.Equals(value) Then Exit Property
            End If
            _LoginTPVExt = value
            OnPropertyChanged("LoginTPVExt")
        End Set
    End Property

    <PropID(Props.ID_Perfil)> _
    Public Property ID_Perfil() As Integer
        Get
            If l_ID_Perfil Then Return _ID_Perfil Else Throw NoInicializado("ID_Perfil")
        End Get
        Set(ByVal value As Integer)
            l_ID_Perfil = True
            If _ID_Perfil = value Then Exit Property
            _ID_Perfil = value
            OnPropertyChanged("ID_Perfil")
        End Set
    End Property

    <PropID(Props.SeriesPermitidas)> _
    Public Property SeriesPermitidas() As String
        Get
            If l_SeriesPermitidas Then Return _SeriesPermitidas Else Throw NoInicializado("SeriesPermitidas")
        End Get
        Set(ByVal value As String)
            l_SeriesPermitidas = True
            ' This setter follows the same normalisation and first-assignment rule as Nombre. A
            ' Nothing passed through SetValue ends up stored as "".
            If value Is Nothing Then value = ""
            If Not _SeriesPermitidas Is Nothing Then
                If _SeriesPermitidas.Equals(value) Then Exit Property
            End If
            _SeriesPermitidas = value
            OnPropertyChanged("SeriesPermitidas")
        End Set
    End Property

    <PropID(Props.OpcionesTareas)> _
    Public Property OpcionesTareas() As Integer
        Get
            If l_OpcionesTareas Then Return _OpcionesTareas Else Throw NoInicializado("OpcionesTareas")
        End Get
        Set(ByVal value As Integer)
            l_OpcionesTareas = True
            If _OpcionesTareas = value Then Exit Property
            _OpcionesTareas = value
            OnPropertyChanged("OpcionesTareas")
        End Set
    End Property

    <PropID(Props.FondoVisible)> _
    Public Property FondoVisible() As Integer
        Get
            If l_FondoVisible Then Return _FondoVisible Else Throw NoInicializado("FondoVisible")
        End Get
        Set(ByVal value As Integer)
            l_FondoVisible = True
            If _FondoVisible = value Then Exit Property
            _FondoVisible = value
            OnPropertyChanged("FondoVisible")
        End Set
    End Property

    <PropID(Props.FondoDefaults)> _
    Public Property FondoDefaults() As String
        Get
            If l_FondoDefaults Then Return _FondoDefaults Else Throw NoInicializado("FondoDefaults")
        End Get
        Set(ByVal value As String)
            l_FondoDefaults = True
            If value Is Nothing Then value = ""
            If Not _FondoDefaults Is Nothing Then
                If _FondoDefaults.Equals(value) Then Exit Property
            End If
            _FondoDefaults = value
            OnPropertyChanged("FondoDefaults")
        End Set
    End Property

    <PropID(Props.Toolbar)> _
    Public Property Toolbar() As String
        Get
            If l_Toolbar Then Return _Toolbar Else Throw NoInicializado("Toolbar")
        End Get
        Set(ByVal value As String)
            l_Toolbar = True
            If value Is Nothing Then value = ""
            If Not _Toolbar Is Nothing Then
                If _Toolbar.Equals(value) Then Exit Property
            End If
            _Toolbar = value
            OnPropertyChanged("Toolbar")
        End Set
    End Property

    <PropID(Props.HotKeys)> _
    Public Property HotKeys() As String
        Get
            If l_HotKeys Then Return _HotKeys Else Throw NoInicializado("HotKeys")
        End Get
        Set(ByVal value As String)
            l_HotKeys = True
            If value Is Nothing Then value = ""
            If Not _HotKeys Is Nothing Then
                If _HotKeys.Equals(value) Then Exit Property
            End If
            _HotKeys = value
            OnPropertyChanged("HotKeys")
        End Set
    End Property

    <PropID(Props.Idioma)> _
    Public Property Idioma() As Integer
        Get
            If l_Idioma Then Return _Idioma Else Throw NoInicializado("Idioma")
        End Get
        Set(ByVal value As Integer)
            l_Idioma = True
            If _Idioma = value Then Exit Property
            _Idioma = value
            OnPropertyChanged("Idioma")
        End Set
    End Property

    <PropID(Props.OpcionesInformesGestion)> _
    Public Property OpcionesInformesGestion() As String
        Get
            If l_OpcionesInformesGestion Then Return _OpcionesInformesGestion Else Throw NoInicializado("OpcionesInformesGestion")
        End Get
        Set(ByVal value As String)
            l_OpcionesInformesGestion = True
            If value Is Nothing Then value = ""
            If Not _OpcionesInformesGestion Is Nothing Then
                If _OpcionesInformesGestion.Equals(value) Then Exit Property
            End If
            _OpcionesInformesGestion = value
            OnPropertyChanged("OpcionesInformesGestion")
        End Set
    End Property

    <PropID(Props.CausaBorradoFichas)> _
    Public Property CausaBorradoFichas() As cEnums.eUsuarios_CausaBorradoFichas
        Get
            If l_CausaBorradoFichas Then Return _CausaBorradoFichas Else Throw NoInicializado("CausaBorradoFichas")
        End Get
        Set(ByVal value As cEnums.eUsuarios_CausaBorradoFichas)
            ' The flag is set even when the value equals the current backing value, so assigning
            ' the enum's zero value to a fresh row marks it as loaded without notifying.
            l_CausaBorradoFichas = True
            If _CausaBorradoFichas = value Then Exit Property
            _CausaBorradoFichas = value
            OnPropertyChanged("CausaBorradoFichas")
        End Set
    End Property

    <PropID(Props.ID_Cfg_Fondo)> _
    Public Property ID_Cfg_Fondo() As Integer
        Get
            If l_ID_Cfg_Fondo Then Return _ID_Cfg_Fondo Else Throw NoInicializado("ID_Cfg_Fondo")
        End Get
        Set(ByVal value As Integer)
            l_ID_Cfg_Fondo = True
            If _ID_Cfg_Fondo = value Then Exit Property
            _ID_Cfg_Fondo = value
            OnPropertyChanged("ID_Cfg_Fondo")
        End Set
    End Property

    <PropID(Props.Comentario)> _
    Public Property Comentario() As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(ByVal value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If Not _Comentario Is Nothing Then
                If _Comentario.Equals(value) Then Exit Property
            End If
            _Comentario = value
            OnPropertyChanged("Comentario")
        End Set
    End Property

    <PropID(Props.ID_Cfg_Menu)> _
    Public Property ID_Cfg_Menu() As Integer
        Get
            If l_ID_Cfg_Menu Then Return _ID_Cfg_Menu Else Throw NoInicializado("ID_Cfg_Menu")
        End Get
        Set(ByVal value As Integer)
            l_ID_Cfg_Menu = True
            If _ID_Cfg_Menu = value Then Exit Property
            _ID_Cfg_Menu = value
            OnPropertyChanged("ID_Cfg_Menu")
        End Set
    End Property

    <PropID(Props.NotificacionesTareas)> _
    Public Property NotificacionesTareas() As String
        Get
            If l_NotificacionesTareas Then Return _NotificacionesTareas Else Throw NoInicializado("NotificacionesTareas")
        End Get
        Set(ByVal value As String)
            l_NotificacionesTareas = True
            If value Is Nothing Then value = ""
            If Not _NotificacionesTareas Is Nothing Then
                If _NotificacionesTareas.Equals(value) Then Exit Property
            End If
            _NotificacionesTareas = value
            OnPropertyChanged("NotificacionesTareas")
        End Set
    End Property

    <PropID(Props.FirmaEmails)> _
    Public Property FirmaEmails() As String
        Get
            If l_FirmaEmails Then Return _FirmaEmails Else Throw NoInicializado("FirmaEmails")
        End Get
        Set(ByVal value As String)
            l_FirmaEmails = True
            If value Is Nothing Then value = ""
            If Not _FirmaEmails Is Nothing Then
                If _FirmaEmails.Equals(value) Then Exit Property
            End If
            _FirmaEmails = value
            OnPropertyChanged("FirmaEmails")
        End Set
    End Property

    ''' <summary>
    ''' This list of UsuariosPerfilesX rows is created on demand. No SetValue branch fills it, and
    ''' Props.UsuariosPerfiles has no case.
    ''' </summary>
    Protected _UsuariosPerfilesX As UsuariosPerfilesX_NET_G_List
    Public ReadOnly Property UsuariosPerfilesX() As UsuariosPerfilesX_NET_G_List
        Get
            If _UsuariosPerfilesX Is Nothing Then
                _UsuariosPerfilesX = New UsuariosPerfilesX_NET_G_List()
                ' The row's ControlarCambios value is handed to the list only here, at creation.
                ' Later changes to the row's setting are not copied over by this property.
                _UsuariosPerfilesX.ControlarCambios = Me.ControlarCambios
            End If
            Return _UsuariosPerfilesX
        End Get
    End Property


    ''' <summary>
    ''' There are 23 branches, one for each property that has a flag and backing field. For example,
    ''' SetValue(5, "Ana", ok) sets Nombre to "Ana" and returns ok True, while SetValue(20, x, ok)
    ''' returns ok False and changes nothing.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            Case Props.evnevioID : evnevioID = xValue
            ' The boxed value is converted implicitly to cFichaDBBase.eDBStatus. The setter
            ' compares numbers only and does not check that the value is a defined enum member.
            Case Props.Activo : Activo = xValue
            Case Props.FechaAlta : FechaAlta = xValue
            Case Props.FechaModificacion : FechaModificacion = xValue

            ' A Nothing here reaches the Nombre setter and is stored as "". A value that cannot be
            ' converted to String raises an exception before lSet is assigned.
            Case Props.Nombre : Nombre = xValue
            Case Props.NombreCorto : NombreCorto = xValue
            Case Props.Clave : Clave = xValue
            Case Props.LoginTPVExt : LoginTPVExt = xValue

            Case Props.ID_Perfil : ID_Perfil = xValue
            Case Props.SeriesPermitidas : SeriesPermitidas = xValue
            Case Props.OpcionesTareas : OpcionesTareas = xValue
            Case Props.FondoVisible : FondoVisible = xValue
            Case Props.FondoDefaults : FondoDefaults = xValue
            Case Props.Toolbar : Toolbar = xValue
            Case Props.HotKeys : HotKeys = xValue
            Case Props.Idioma : Idioma = xValue
            Case Props.OpcionesInformesGestion : OpcionesInformesGestion = xValue

            Case Props.CausaBorradoFichas : CausaBorradoFichas = xValue

            Case Props.ID_Cfg_Fondo : ID_Cfg_Fondo = xValue
            Case Props.Comentario : Comentario = xValue
            Case Props.ID_Cfg_Menu : ID_Cfg_Menu = xValue
            Case Props.NotificacionesTareas : NotificacionesTareas = xValue
            Case Props.FirmaEmails : FirmaEmails = xValue

            Case Else
                lSet = False
                Exit Sub
        End Select

        lSet = True
    End Sub

End Class


''' <summary>
''' Query definition for the UsuariosPerfilesX table, with evnevioID as its identifier.
''' </summary>
Public Class UsuariosPerfilesX_NET_G_SQL : Inherits cDatosSQL


    ''' <summary>
    ''' evnevioID is the identifier, and ID_Perfil is the column the Usuarios query joins on through
    ''' IGUAL.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Perfil As cFieldSQL(Of Integer)
    Public Opcion As cFieldSQL(Of Integer)
    Public Valor As cFieldSQL(Of Integer)

    ''' <summary>
    ''' Familia is typed with cEnums.eUP_Familia, so conditions on this column take that enum rather
    ''' than an integer.
    ''' </summary>
    Public Familia As cFieldSQL(Of cEnums.eUP_Familia)

    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base setup runs first, and then the UsuariosPerfilesX table code and alias are set. The
    ''' joined instance created by the Usuarios query reassigns the same alias after construction.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        Me.cTabla = StructsEvnevio.xAppTablas.UsuariosPerfilesX
        Me.AliasOriginal = "UsuariosPerfilesX"

    End Sub

End Class

''' <summary>
''' This is the list type that Usuarios_NET_G_Row exposes as its child collection. It uses the same
''' lazy single-query pattern.
''' </summary>
Public Class UsuariosPerfilesX_NET_G_List : Inherits DatosList(Of UsuariosPerfilesX_NET_G_Row)

    Private _SQL As UsuariosPerfilesX_NET_G_SQL

    Public ReadOnly Property SQL() As UsuariosPerfilesX_NET_G_SQL
        Get
            If _SQL Is Nothing Then _SQL = New UsuariosPerfilesX_NET_G_SQL()
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

''' <summary>
''' This row has five properties numbered 1 to 5 in Props. Unlike the Usuarios row, every Props
''' member here has a SetValue branch.
''' </summary>
Public Class UsuariosPerfilesX_NET_G_Row : Inherits cRowBase

    Public Enum Props
        evnevioID = 1
        ID_Perfil = 2
        Opcion = 3
        Familia = 4
        Valor = 5
    End Enum

    Protected l_evnevioID As Boolean
    Protected l_ID_Perfil As Boolean
    Protected l_Opcion As Boolean
    Protected l_Valor As Boolean

    Protected _evnevioID As Integer
    Protected _ID_Perfil As Integer
    Protected _Opcion As Integer
    Protected _Valor As Integer

    <PropID(Props.evnevioID)> _
    Public Property evnevioID() As Integer
        Get
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' As in the other rows, the flag is raised before the comparison, so setting the
            ' default 0 still marks the value as loaded.
            l_evnevioID = True
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    <PropID(Props.ID_Perfil)> _
    Public Property ID_Perfil() As Integer
        Get
            If l_ID_Perfil Then Return _ID_Perfil Else Throw NoInicializado("ID_Perfil")
        End Get
        Set(ByVal value As Integer)
            l_ID_Perfil = True
            If _ID_Perfil = value Then Exit Property
            _ID_Perfil = value
            OnPropertyChanged("ID_Perfil")
        End Set
    End Property

    <PropID(Props.Opcion)> _
    Public Property Opcion() As Integer
        Get
            If l_Opcion Then Return _Opcion Else Throw NoInicializado("Opcion")
        End Get
        Set(ByVal value As Integer)
            l_Opcion = True
            If _Opcion = value Then Exit Property
            _Opcion = value
            OnPropertyChanged("Opcion")
        End Set
    End Property


    ''' <summary>
    ''' Familia's flag and backing field are declared beside its property rather than with the other
    ''' fields. They work exactly like the others.
    ''' </summary>
    Protected l_Familia As Boolean
    Protected _Familia As cEnums.eUP_Familia
    <PropID(Props.Familia)> _
    Public Property Familia() As cEnums.eUP_Familia
        Get
            If l_Familia Then Return _Familia Else Throw NoInicializado("Familia")
        End Get
        Set(ByVal value As cEnums.eUP_Familia)
            l_Familia = True
            ' Only a change in the underlying enum value raises OnPropertyChanged.
            If _Familia = value Then Exit Property
            _Familia = value
            OnPropertyChanged("Familia")
        End Set
    End Property

    <PropID(Props.Valor)> _
    Public Property Valor() As Integer
        Get
            If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
        End Get
        Set(ByVal value As Integer)
            l_Valor = True
            If _Valor = value Then Exit Property
            _Valor = value
            OnPropertyChanged("Valor")
        End Set
    End Property

    ''' <summary>
    ''' SetValue(4, v, ok) converts v to cEnums.eUP_Familia and sets Familia. Any number outside 1
    ''' to 5 returns ok False without assigning anything.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            Case Props.evnevioID : evnevioID = xValue
            Case Props.ID_Perfil : ID_Perfil = xValue
            Case Props.Opcion : Opcion = xValue
            Case Props.Familia : Familia = xValue
            Case Props.Valor : Valor = xValue
            Case Else
                lSet = False
                Exit Sub
        End Select

        lSet = True
    End Sub

End Class

''' <summary>
''' This query definition covers CamposUpdImportacion, with evnevioID as the identifier. Besides
''' ID_Ficha, Tabla and Campo, each value has a column per data type: ValorStr and ValorMemo for
''' strings, ValorNum for Decimal and ValorFecha for Date.
''' </summary>
Public Class CamposUpdImportacion_NET_SQL : Inherits cDatosSQL


    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Ficha As cFieldSQL(Of Integer)
    Public Tabla As cFieldSQL(Of String)
    Public Campo As cFieldSQL(Of String)
    Public ValorStr As cFieldSQL(Of String)
    Public ValorMemo As cFieldSQL(Of String)
    ''' <summary>
    ''' ValorNum is Decimal, unlike the Integer columns elsewhere in this file, so fractional
    ''' numbers keep their exact decimal digits.
    ''' </summary>
    Public ValorNum As cFieldSQL(Of Decimal)
    Public ValorFecha As cFieldSQL(Of Date)

    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base setup runs before the CamposUpdImportacion table code and alias are assigned,
    ''' matching the order used by every query class here.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        Me.cTabla = StructsEvnevio.xAppTablas.CamposUpdImportacion
        Me.AliasOriginal = "CamposUpdImportacion"

    End Sub

End Class

''' <summary>
''' This list owns one CamposUpdImportacion_NET_SQL, created the first time SQL is read and returned
''' unchanged by SQLBase.
''' </summary>
Public Class CamposUpdImportacion_NET_List : Inherits DatosList(Of CamposUpdImportacion_NET_Row)

    Private _SQL As CamposUpdImportacion_NET_SQL

    Public ReadOnly Property SQL() As CamposUpdImportacion_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New CamposUpdImportacion_NET_SQL()
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class
