''' <summary>
''' Holds one Ubicaciones row as properties, each backed by a value field and an l_ flag that
''' records whether it was ever assigned. Reading a property whose flag is still False throws the
''' error built by NoInicializado, so code that reads a column never filled gets an error rather
''' than zero or Nothing. Setters always mark the flag, but raise OnPropertyChanged only when the
''' new value differs from the stored one.
''' </summary>
Public Class Ubicaciones_O_Row
    Inherits EvnevioDatos.cRowBase
    ''' <summary>
    ''' One flag per column. Only the matching setter sets it to True, and nothing in this class
    ''' resets it.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_Provincia As Boolean
    Protected l_Opciones As Boolean

    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_Provincia As Integer
    Protected _Opciones As Integer

    Public Property evnevioID As Integer
        Get
            ' Example: on a new row l_evnevioID is False, so this read throws even though
            ' _evnevioID already holds 0.
            If l_evnevioID Then Return _evnevioID
            Throw [NoInicializado]("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so writing 0 to a fresh row makes it readable
            ' without a change notification, because 0 equals the default.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property Activo As Integer
        Get
            If l_Activo Then Return _Activo
            Throw [NoInicializado]("Activo")
        End Get
        Set(ByVal value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property ID_Provincia As Integer
        Get
            If l_ID_Provincia Then Return _ID_Provincia
            Throw [NoInicializado]("ID_Provincia")
        End Get
        Set(ByVal value As Integer)
            l_ID_Provincia = True
            If Not _ID_Provincia.Equals(value) Then
                _ID_Provincia = value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property
    Protected l_Nombre As Boolean

    Protected _Nombre As String

    Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre
            Throw [NoInicializado]("Nombre")
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' The null check comes first because Equals cannot be called on Nothing. When the old
            ' value exists and the new one is Nothing, Equals returns False, so clearing the value
            ' counts as a change.
            If Not _Nombre Is Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' Nothing replaced by Nothing raises no notification, while Nothing replaced by an
                ' empty string counts as a change.
                If Not value Is Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Protected l_CPostal As Boolean

    Protected _CPostal As String

    Public Property CPostal As String
        Get
            If l_CPostal Then Return _CPostal
            Throw [NoInicializado]("CPostal")
        End Get
        Set(ByVal value As String)
            ' Same pattern as Nombre: the flag is always set, and the notification depends on the
            ' null-aware comparison below.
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

    ''' <summary>
    ''' Follows the Integer pattern above. Its flag and field are declared near the start of the
    ''' class with the other Integer columns.
    ''' </summary>
    Public Property Opciones As Integer
        Get
            If l_Opciones Then Return _Opciones
            Throw [NoInicializado]("Opciones")
        End Get
        Set(ByVal value As Integer)
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
End Class
