''' <summary>
''' Describes one bindable field: its ordering flags and priority, display and edit captions, a
''' description table and field, an SQL type and a cAlias expression, all held in cRowBase rows.
''' Each property has a Protected l_ flag. Its getter throws NoInicializado's exception until the
''' setter has run once, and its setter sets the flag, stores the value and calls OnPropertyChanged
''' only on a real change. PropiedadesOrdenRow, listed by PropiedadesOrdenList, uses the same
''' contract for most of these names, adds NombrePropiedad and spells VisibleEnBusquedas with a
''' trailing s. Because the fields are Protected, a subclass that writes a backing field directly
''' must also set its flag, or reads keep throwing.
''' </summary>
Public Class BindingFieldsRow
    Inherits EvnevioDatos.cRowBase

    ''' <summary>
    ''' An unset Integer holds 0 here, but that 0 is never returned until the matching l_ flag is
    ''' True.
    ''' </summary>
    Protected _chkDato As Integer
    Protected _Orden As Integer
    Protected _ID_DescripcionInformes As Integer
    Protected _Prioridad As Integer

    ''' <summary>
    ''' Booleans start False, yet reading one on a fresh row throws rather than returning False.
    ''' This lets callers tell "never assigned" apart from "assigned False".
    ''' </summary>
    Protected _Ascendente As Boolean
    Protected _Ordenable As Boolean
    Protected _VisibleEnBusqueda As Boolean
    Protected _DescripcionCalculada As Boolean
    Protected _Year As Boolean

    ''' <summary>
    ''' Strings start as Nothing. The setters treat Nothing specially, and once a flag is set a
    ''' getter can legitimately return Nothing.
    ''' </summary>
    Protected _Key As String
    Protected _Expresion As String
    Protected _Mascara As String
    Protected _AliasJoin As String
    Protected _Cabecera As String
    Protected _Descripcion As String
    Protected _TablaDescripcion As String
    Protected _CampoDescripcion As String
    Protected _CabeceraEdit As String
    Protected _DescripcionEdit As String
    Protected _AliasTabla As String

    ''' <summary>
    ''' _SqlDbType is an enum compared with &lt;&gt;, while _ExpresionSQL is a reference whose
    ''' change test is left to cAlias's own Equals.
    ''' </summary>
    Protected _SqlDbType As Data.SqlDbType
    Protected _ExpresionSQL As EvnevioDatos.cAlias

    ''' <summary>
    ''' There is one flag per backing field, and each getter checks only its own flag. A property
    ''' whose flag is never set keeps throwing however its backing field is filled.
    ''' </summary>
    Protected l_chkDato As Boolean
    Protected l_Orden As Boolean
    Protected l_ID_DescripcionInformes As Boolean
    Protected l_Prioridad As Boolean

    Protected l_Ascendente As Boolean
    Protected l_Ordenable As Boolean
    Protected l_VisibleEnBusqueda As Boolean
    Protected l_DescripcionCalculada As Boolean
    Protected l_Year As Boolean

    Protected l_Key As Boolean
    Protected l_Expresion As Boolean
    Protected l_Mascara As Boolean
    Protected l_AliasJoin As Boolean
    Protected l_Cabecera As Boolean
    Protected l_Descripcion As Boolean
    Protected l_TablaDescripcion As Boolean
    Protected l_CampoDescripcion As Boolean
    Protected l_CabeceraEdit As Boolean
    Protected l_DescripcionEdit As Boolean
    Protected l_AliasTabla As Boolean

    Protected l_SqlDbType As Boolean
    Protected l_ExpresionSQL As Boolean

    Public Property chkDato() As Integer
        Get
            If l_chkDato Then
                Return _chkDato
            Else
                ' The exception object comes from the inherited NoInicializado and is built from
                ' this literal name. If the property is renamed, the literal must be updated here
                ' and in OnPropertyChanged below.
                Throw NoInicializado("chkDato")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the comparison, so even a no-op assignment such as chkDato =
            ' 0 on a fresh row makes the property readable. Only the notification is skipped.
            l_chkDato = True
            If _chkDato <> Value Then
                _chkDato = Value
                OnPropertyChanged("chkDato")
            End If
        End Set
    End Property

    Public Property Orden() As Integer
        Get
            If l_Orden Then
                Return _Orden
            Else
                Throw NoInicializado("Orden")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Orden = True
            ' Assigning the same value again, e.g. 3 over 3, leaves the field untouched and raises
            ' nothing. Only a differing value reaches OnPropertyChanged.
            If _Orden <> Value Then
                _Orden = Value
                OnPropertyChanged("Orden")
            End If
        End Set
    End Property

    Public Property ID_DescripcionInformes() As Integer
        Get
            If l_ID_DescripcionInformes Then
                Return _ID_DescripcionInformes
            Else
                Throw NoInicializado("ID_DescripcionInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Changing 5 to 7 stores 7 and notifies once with the literal
            ' "ID_DescripcionInformes". That text, not the property itself, is what
            ' OnPropertyChanged receives.
            l_ID_DescripcionInformes = True
            If _ID_DescripcionInformes <> Value Then
                _ID_DescripcionInformes = Value
                OnPropertyChanged("ID_DescripcionInformes")
            End If
        End Set
    End Property

    Public Property Prioridad() As Integer
        Get
            If l_Prioridad Then
                Return _Prioridad
            Else
                Throw NoInicializado("Prioridad")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' There is no range check, so zero, negative numbers and Int32 extremes are all stored
            ' as given.
            l_Prioridad = True
            If _Prioridad <> Value Then
                _Prioridad = Value
                OnPropertyChanged("Prioridad")
            End If
        End Set
    End Property

    Public Property Ascendente() As Boolean
        Get
            If l_Ascendente Then
                Return _Ascendente
            Else
                Throw NoInicializado("Ascendente")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_Ascendente = True
            ' On a fresh row, setting True notifies (False to True). Setting False marks the
            ' property set silently, because the field already holds False.
            If _Ascendente <> Value Then
                _Ascendente = Value
                OnPropertyChanged("Ascendente")
            End If
        End Set
    End Property
    Public Property Ordenable() As Boolean
        Get
            If l_Ordenable Then
                Return _Ordenable
            Else
                Throw NoInicializado("Ordenable")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_Ordenable = True
            ' Independent of Ascendente; nothing here keeps the two consistent. A row can be
            ' Ascendente = True while Ordenable is False or still unset.
            If _Ordenable <> Value Then
                _Ordenable = Value
                OnPropertyChanged("Ordenable")
            End If
        End Set
    End Property
    Public Property VisibleEnBusqueda() As Boolean
        Get
            If l_VisibleEnBusqueda Then
                Return _VisibleEnBusqueda
            Else
                Throw NoInicializado("VisibleEnBusqueda")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_VisibleEnBusqueda = True
            ' The name here is singular, while PropiedadesOrdenRow's counterpart is
            ' VisibleEnBusquedas. Copying values by property name between the two rows will not
            ' pair these up.
            If _VisibleEnBusqueda <> Value Then
                _VisibleEnBusqueda = Value
                OnPropertyChanged("VisibleEnBusqueda")
            End If
        End Set
    End Property
    Public Property DescripcionCalculada() As Boolean
        Get
            If l_DescripcionCalculada Then
                Return _DescripcionCalculada
            Else
                Throw NoInicializado("DescripcionCalculada")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_DescripcionCalculada = True
            ' Stored on its own; TablaDescripcion and CampoDescripcion are neither cleared nor
            ' checked when this changes.
            If _DescripcionCalculada <> Value Then
                _DescripcionCalculada = Value
                OnPropertyChanged("DescripcionCalculada")
            End If
        End Set
    End Property
    Public Property Year() As Boolean
        Get
            If l_Year Then
                Return _Year
            Else
                Throw NoInicializado("Year")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_Year = True
            ' A Boolean, so the only changes that notify are False to True and back. Reading it
            ' before any assignment throws like the others.
            If _Year <> Value Then
                _Year = Value
                OnPropertyChanged("Year")
            End If
        End Set
    End Property

    Public Property Key() As String
        Get
            If l_Key Then
                Return _Key
            Else
                Throw NoInicializado("Key")
            End If
        End Get
        Set(ByVal Value As String)
            l_Key = True
            ' Null-aware change test used by every String property here. With a current value,
            ' String.Equals is ordinal and case-sensitive: "a" to "A" notifies, and Nothing over
            ' "a" stores Nothing and notifies. With no current value, assigning Nothing only sets
            ' the flag. Any non-Nothing string, including "", is stored and notifies.
            If _Key IsNot Nothing Then
                If Not _Key.Equals(Value) Then
                    _Key = Value
                    OnPropertyChanged("Key")
                End If
            Else
                If Not Value Is Nothing Then
                    _Key = Value
                    OnPropertyChanged("Key")
                End If
            End If
        End Set
    End Property

    Public Property Expresion() As String
        Get
            If l_Expresion Then
                Return _Expresion
            Else
                Throw NoInicializado("Expresion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Expresion = True
            If _Expresion IsNot Nothing Then
                ' Nothing trims the text, so "x " replacing "x" counts as a change and notifies.
                If Not _Expresion.Equals(Value) Then
                    _Expresion = Value
                    OnPropertyChanged("Expresion")
                End If
            Else
                If Not Value Is Nothing Then
                    _Expresion = Value
                    OnPropertyChanged("Expresion")
                End If
            End If
        End Set
    End Property

    Public Property Mascara() As String
        Get
            If l_Mascara Then
                Return _Mascara
            Else
                Throw NoInicializado("Mascara")
            End If
        End Get
        Set(ByVal Value As String)
            l_Mascara = True
            ' The mask text is not validated; any string, including Nothing, is accepted.
            If _Mascara IsNot Nothing Then
                If Not _Mascara.Equals(Value) Then
                    _Mascara = Value
                    OnPropertyChanged("Mascara")
                End If
            Else
                If Not Value Is Nothing Then
                    _Mascara = Value
                    OnPropertyChanged("Mascara")
                End If
            End If
        End Set
    End Property

    Public Property AliasJoin() As String
        Get
            If l_AliasJoin Then
                Return _AliasJoin
            Else
                Throw NoInicializado("AliasJoin")
            End If
        End Get
        Set(ByVal Value As String)
            l_AliasJoin = True
            If _AliasJoin IsNot Nothing Then
                ' Assigning Nothing to a fresh row makes AliasJoin readable, returning Nothing,
                ' without any notification.
                If Not _AliasJoin.Equals(Value) Then
                    _AliasJoin = Value
                    OnPropertyChanged("AliasJoin")
                End If
            Else
                If Not Value Is Nothing Then
                    _AliasJoin = Value
                    OnPropertyChanged("AliasJoin")
                End If
            End If
        End Set
    End Property

    Public Property Cabecera() As String
        Get
            If l_Cabecera Then
                Return _Cabecera
            Else
                Throw NoInicializado("Cabecera")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cabecera = True
            If _Cabecera IsNot Nothing Then
                ' Cabecera and CabeceraEdit are separate fields. Setting one never updates or
                ' notifies for the other.
                If Not _Cabecera.Equals(Value) Then
                    _Cabecera = Value
                    OnPropertyChanged("Cabecera")
                End If
            Else
                If Not Value Is Nothing Then
                    _Cabecera = Value
                    OnPropertyChanged("Cabecera")
                End If
            End If
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            If l_Descripcion Then
                Return _Descripcion
            Else
                Throw NoInicializado("Descripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Descripcion = True
            If _Descripcion IsNot Nothing Then
                ' Descripcion is independent of DescripcionEdit, and neither setter copies into
                ' the other, so both must be assigned to be read.
                If Not _Descripcion.Equals(Value) Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            End If
        End Set
    End Property

    Public Property TablaDescripcion() As String
        Get
            If l_TablaDescripcion Then
                Return _TablaDescripcion
            Else
                Throw NoInicializado("TablaDescripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_TablaDescripcion = True
            If _TablaDescripcion IsNot Nothing Then
                ' Nothing checks that TablaDescripcion and CampoDescripcion are assigned together,
                ' so either can be readable while the other still throws.
                If Not _TablaDescripcion.Equals(Value) Then
                    _TablaDescripcion = Value
                    OnPropertyChanged("TablaDescripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _TablaDescripcion = Value
                    OnPropertyChanged("TablaDescripcion")
                End If
            End If
        End Set
    End Property

    Public Property CampoDescripcion() As String
        Get
            If l_CampoDescripcion Then
                Return _CampoDescripcion
            Else
                Throw NoInicializado("CampoDescripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_CampoDescripcion = True
            If _CampoDescripcion IsNot Nothing Then
                ' Same rule as Key: "Nombre" to "nombre" counts as a change, because the
                ' comparison is case-sensitive.
                If Not _CampoDescripcion.Equals(Value) Then
                    _CampoDescripcion = Value
                    OnPropertyChanged("CampoDescripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _CampoDescripcion = Value
                    OnPropertyChanged("CampoDescripcion")
                End If
            End If
        End Set
    End Property

    Public Property CabeceraEdit() As String
        Get
            If l_CabeceraEdit Then
                Return _CabeceraEdit
            Else
                Throw NoInicializado("CabeceraEdit")
            End If
        End Get
        Set(ByVal Value As String)
            l_CabeceraEdit = True
            If _CabeceraEdit IsNot Nothing Then
                If Not _CabeceraEdit.Equals(Value) Then
                    _CabeceraEdit = Value
                    OnPropertyChanged("CabeceraEdit")
                End If
            Else
                If Not Value Is Nothing Then
                    _CabeceraEdit = Value
                    OnPropertyChanged("CabeceraEdit")
                End If
            End If
        End Set
    End Property

    Public Property DescripcionEdit() As String
        Get
            If l_DescripcionEdit Then
                Return _DescripcionEdit
            Else
                Throw NoInicializado("DescripcionEdit")
            End If
        End Get
        Set(ByVal Value As String)
            l_DescripcionEdit = True
            If _DescripcionEdit IsNot Nothing Then
                If Not _DescripcionEdit.Equals(Value) Then
                    _DescripcionEdit = Value
                    OnPropertyChanged("DescripcionEdit")
                End If
            Else
                If Not Value Is Nothing Then
                    _DescripcionEdit = Value
                    OnPropertyChanged("DescripcionEdit")
                End If
            End If
        End Set
    End Property

    Public Property AliasTabla() As String
        Get
            If l_AliasTabla Then
                Return _AliasTabla
            Else
                Throw NoInicializado("AliasTabla")
            End If
        End Get
        Set(ByVal Value As String)
            l_AliasTabla = True
            If _AliasTabla IsNot Nothing Then
                ' "" and Nothing differ here. Assigning "" to a fresh row stores it and notifies,
                ' while assigning Nothing stores nothing and stays silent.
                If Not _AliasTabla.Equals(Value) Then
                    _AliasTabla = Value
                    OnPropertyChanged("AliasTabla")
                End If
            Else
                If Not Value Is Nothing Then
                    _AliasTabla = Value
                    OnPropertyChanged("AliasTabla")
                End If
            End If
        End Set
    End Property

    Public Property SqlDbType() As Data.SqlDbType
        Get
            If l_SqlDbType Then
                Return _SqlDbType
            Else
                Throw NoInicializado("SqlDbType")
            End If
        End Get
        Set(ByVal Value As Data.SqlDbType)
            l_SqlDbType = True
            ' Enum members are compared by value, e.g. changing SqlDbType.Int to SqlDbType.BigInt
            ' notifies. Any Integer cast to the enum is stored as given.
            If _SqlDbType <> Value Then
                _SqlDbType = Value
                OnPropertyChanged("SqlDbType")
            End If
        End Set
    End Property

    Public Property ExpresionSQL() As EvnevioDatos.cAlias
        Get
            If l_ExpresionSQL Then
                Return _ExpresionSQL
            Else
                Throw NoInicializado("ExpresionSQL")
            End If
        End Get
        Set(ByVal Value As EvnevioDatos.cAlias)
            l_ExpresionSQL = True
            If _ExpresionSQL IsNot Nothing Then
                ' Change detection calls Equals on the stored cAlias instance. Under the default
                ' reference equality, reassigning the same instance after mutating it raises
                ' nothing; only a different instance counts. Assigning Nothing over an instance
                ' stores Nothing and notifies.
                If Not _ExpresionSQL.Equals(Value) Then
                    _ExpresionSQL = Value
                    OnPropertyChanged("ExpresionSQL")
                End If
            Else
                If Not Value Is Nothing Then
                    _ExpresionSQL = Value
                    OnPropertyChanged("ExpresionSQL")
                End If
            End If
        End Set
    End Property

End Class
''' <summary>
''' Typed list of PropiedadesOrdenRow items; all list behaviour comes from EvnevioDatos.DatosList.
''' </summary>
Public Class PropiedadesOrdenList
    Inherits EvnevioDatos.DatosList(Of PropiedadesOrdenRow)
End Class
''' <summary>
''' A separate class with the same read-before-set contract as BindingFieldsRow, not a subclass of
''' it. A BindingFieldsRow cannot stand in for this type, so moving data between them means copying
''' property by property.
''' </summary>
Public Class PropiedadesOrdenRow
    Inherits EvnevioDatos.cRowBase

    Protected _ID_DescripcionInformes As Integer
    Protected _Prioridad As Integer

    Protected _DescripcionCalculada As Boolean
    Protected _Ordenable As Boolean
    Protected _VisibleEnBusquedas As Boolean

    Protected _NombrePropiedad As String
    Protected _Descripcion As String
    Protected _Cabecera As String
    Protected _TablaDescripcion As String
    Protected _CampoDescripcion As String
    Protected _DescripcionEdit As String
    Protected _CabeceraEdit As String
    Protected _AliasTabla As String

    ''' <summary>
    ''' Each flag guards the getter of the field with the same suffix and is set only by that
    ''' property's setter.
    ''' </summary>
    Protected l_ID_DescripcionInformes As Boolean
    Protected l_Prioridad As Boolean
    Protected l_DescripcionCalculada As Boolean
    Protected l_Ordenable As Boolean
    Protected l_VisibleEnBusquedas As Boolean
    Protected l_NombrePropiedad As Boolean
    Protected l_Descripcion As Boolean
    Protected l_Cabecera As Boolean
    Protected l_TablaDescripcion As Boolean
    Protected l_CampoDescripcion As Boolean
    Protected l_DescripcionEdit As Boolean
    Protected l_CabeceraEdit As Boolean
    Protected l_AliasTabla As Boolean

    Public Property ID_DescripcionInformes() As Integer
        Get
            If l_ID_DescripcionInformes Then
                Return _ID_DescripcionInformes
            Else
                Throw NoInicializado("ID_DescripcionInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_DescripcionInformes = True
            ' Same behaviour as BindingFieldsRow.ID_DescripcionInformes, but the two rows hold
            ' separate values and nothing here keeps them in step.
            If _ID_DescripcionInformes <> Value Then
                _ID_DescripcionInformes = Value
                OnPropertyChanged("ID_DescripcionInformes")
            End If
        End Set
    End Property

    Public Property Prioridad() As Integer
        Get
            If l_Prioridad Then
                Return _Prioridad
            Else
                Throw NoInicializado("Prioridad")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Prioridad = True
            If _Prioridad <> Value Then
                _Prioridad = Value
                OnPropertyChanged("Prioridad")
            End If
        End Set
    End Property

    Public Property DescripcionCalculada() As Boolean
        Get
            If l_DescripcionCalculada Then
                Return _DescripcionCalculada
            Else
                Throw NoInicializado("DescripcionCalculada")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_DescripcionCalculada = True
            If _DescripcionCalculada <> Value Then
                _DescripcionCalculada = Value
                OnPropertyChanged("DescripcionCalculada")
            End If
        End Set
    End Property

    Public Property Ordenable() As Boolean
        Get
            If l_Ordenable Then
                Return _Ordenable
            Else
                Throw NoInicializado("Ordenable")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_Ordenable = True
            If _Ordenable <> Value Then
                _Ordenable = Value
                OnPropertyChanged("Ordenable")
            End If
        End Set
    End Property

    Public Property VisibleEnBusquedas() As Boolean
        Get
            If l_VisibleEnBusquedas Then
                Return _VisibleEnBusquedas
            Else
                Throw NoInicializado("VisibleEnBusquedas")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_VisibleEnBusquedas = True
            ' Named with a trailing s, unlike BindingFieldsRow.VisibleEnBusqueda. The notification
            ' text must match this spelling.
            If _VisibleEnBusquedas <> Value Then
                _VisibleEnBusquedas = Value
                OnPropertyChanged("VisibleEnBusquedas")
            End If
        End Set
    End Property

    Public Property NombrePropiedad() As String
        Get
            If l_NombrePropiedad Then
                Return _NombrePropiedad
            Else
                Throw NoInicializado("NombrePropiedad")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombrePropiedad = True
            ' Unlike ListasExcelRow, Nothing stays Nothing here. With "Cliente" stored, assigning
            ' Nothing stores Nothing and notifies, and a later read returns Nothing instead of
            ' throwing.
            If _NombrePropiedad IsNot Nothing Then
                If Not _NombrePropiedad.Equals(Value) Then
                    _NombrePropiedad = Value
                    OnPropertyChanged("NombrePropiedad")
                End If
            Else
                If Not Value Is Nothing Then
                    _NombrePropiedad = Value
                    OnPropertyChanged("NombrePropiedad")
                End If
            End If
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            If l_Descripcion Then
                Return _Descripcion
            Else
                Throw NoInicializado("Descripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Descripcion = True
            If _Descripcion IsNot Nothing Then
                If Not _Descripcion.Equals(Value) Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            End If
        End Set
    End Property

    Public Property Cabecera() As String
        Get
            If l_Cabecera Then
                Return _Cabecera
            Else
                Throw NoInicializado("Cabecera")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cabecera = True
            If _Cabecera IsNot Nothing Then
                If Not _Cabecera.Equals(Value) Then
                    _Cabecera = Value
                    OnPropertyChanged("Cabecera")
                End If
            Else
                If Not Value Is Nothing Then
                    _Cabecera = Value
                    OnPropertyChanged("Cabecera")
                End If
            End If
        End Set
    End Property

    Public Property TablaDescripcion() As String
        Get
            If l_TablaDescripcion Then
                Return _TablaDescripcion
            Else
                Throw NoInicializado("TablaDescripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_TablaDescripcion = True
            If _TablaDescripcion IsNot Nothing Then
                If Not _TablaDescripcion.Equals(Value) Then
                    _TablaDescripcion = Value
                    OnPropertyChanged("TablaDescripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _TablaDescripcion = Value
                    OnPropertyChanged("TablaDescripcion")
                End If
            End If
        End Set
    End Property

    Public Property CampoDescripcion() As String
        Get
            If l_CampoDescripcion Then
                Return _CampoDescripcion
            Else
                Throw NoInicializado("CampoDescripcion")
            End If
        End Get
        Set(ByVal Value As String)
            l_CampoDescripcion = True
            ' Assigning the current text again, e.g. "Nombre" over "Nombre", is a no-op apart from
            ' the flag, which is already True.
            If _CampoDescripcion IsNot Nothing Then
                If Not _CampoDescripcion.Equals(Value) Then
                    _CampoDescripcion = Value
                    OnPropertyChanged("CampoDescripcion")
                End If
            Else
                If Not Value Is Nothing Then
                    _CampoDescripcion = Value
                    OnPropertyChanged("CampoDescripcion")
                End If
            End If
        End Set
    End Property

    Public Property DescripcionEdit() As String
        Get
            If l_DescripcionEdit Then
                Return _DescripcionEdit
            Else
                Throw NoInicializado("DescripcionEdit")
            End If
        End Get
        Set(ByVal Value As String)
            l_DescripcionEdit = True
            If _DescripcionEdit IsNot Nothing Then
                If Not _DescripcionEdit.Equals(Value) Then
                    _DescripcionEdit = Value
                    OnPropertyChanged("DescripcionEdit")
                End If
            Else
                If Not Value Is Nothing Then
                    _DescripcionEdit = Value
                    OnPropertyChanged("DescripcionEdit")
                End If
            End If
        End Set
    End Property

    Public Property CabeceraEdit() As String
        Get
            If l_CabeceraEdit Then
                Return _CabeceraEdit
            Else
                Throw NoInicializado("CabeceraEdit")
            End If
        End Get
        Set(ByVal Value As String)
            l_CabeceraEdit = True
            If _CabeceraEdit IsNot Nothing Then
                If Not _CabeceraEdit.Equals(Value) Then
                    _CabeceraEdit = Value
                    OnPropertyChanged("CabeceraEdit")
                End If
            Else
                If Not Value Is Nothing Then
                    _CabeceraEdit = Value
                    OnPropertyChanged("CabeceraEdit")
                End If
            End If
        End Set
    End Property

    Public Property AliasTabla() As String
        Get
            If l_AliasTabla Then
                Return _AliasTabla
            Else
                Throw NoInicializado("AliasTabla")
            End If
        End Get
        Set(ByVal Value As String)
            l_AliasTabla = True
            If _AliasTabla IsNot Nothing Then
                ' Assigning Nothing twice on a fresh row only sets the flag. Neither assignment
                ' notifies, and the getter then returns Nothing.
                If Not _AliasTabla.Equals(Value) Then
                    _AliasTabla = Value
                    OnPropertyChanged("AliasTabla")
                End If
            Else
                If Not Value Is Nothing Then
                    _AliasTabla = Value
                    OnPropertyChanged("AliasTabla")
                End If
            End If
        End Set
    End Property

End Class
