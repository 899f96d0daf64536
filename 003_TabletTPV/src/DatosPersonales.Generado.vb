' Defines an abstract base row for a personal-data record: a record ID, foreign keys to country,
' province and location, contact strings, and references to the related country, province and
' location rows. Each scalar property keeps a value field and a Boolean flag that records whether
' the property was ever assigned. Reading a property whose flag is still False throws the
' exception built by NoInicializado instead of returning a default. Setters set the flag, then
' call OnPropertyChanged only when the value actually differs. The three related-row properties
' have no flag and pass the old and new row to ChangeHandlers before replacing it.
Imports EvnevioDatos
Public MustInherit Class DatosPersonales_NET_Row
     Inherits cRowBase
    ''' <summary>
    ''' Assignment flags for the integer properties: each stays False until its setter runs once,
    ''' and the getter checks it to tell "never set" apart from a stored 0.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_ID_Provincia As Boolean
    Protected l_ID_Ubicacion As Boolean


    ''' <summary>
    ''' Integer backing fields start at 0. Derived classes can write them directly, which skips both
    ''' the flag and the change notification.
    ''' </summary>
    Protected _verialID As Integer
    Protected _ID_Pais As Integer
    Protected _ID_Provincia As Integer
    Protected _ID_Ubicacion As Integer


    Protected l_Nombre As Boolean
    Protected l_LocalidadAux As Boolean
    Protected l_CPostal As Boolean
    Protected l_Direccion As Boolean
    Protected l_Telefono1 As Boolean
    Protected l_Telefono2 As Boolean
    Protected l_Movil As Boolean
    Protected l_Fax As Boolean
    Protected l_Email1 As Boolean
    Protected l_Email2 As Boolean
    Protected l_Etiqueta As Boolean

    ''' <summary>
    ''' String backing fields start as Nothing. Their l_ flags tell an unassigned field apart from
    ''' one deliberately set to Nothing.
    ''' </summary>
    Protected _Nombre As String
    Protected _LocalidadAux As String
    Protected _CPostal As String
    Protected _Direccion As String
    Protected _Telefono1 As String
    Protected _Telefono2 As String
    Protected _Movil As String
    Protected _Fax As String
    Protected _Email1 As String
    Protected _Email2 As String
    Protected _Etiqueta As String

    ''' <summary>
    ''' Related rows are held only by reference and have no assignment flag, so reading them before
    ''' they are set returns Nothing rather than throwing.
    ''' </summary>
    Protected _Paises As Paises_NET_Row
    Protected _Provincias As Provincias_NET_Row
    Protected _Ubicaciones As Ubicaciones_NET_Row

    ''' <summary>
    ''' Exposed as evnevioID but stored in _verialID and flagged by l_verialID. The string passed to
    ''' NoInicializado and OnPropertyChanged is the public name.
    ''' </summary>
    Public Property evnevioID As Integer
        Get
            ' Guarding on the flag makes reading an unloaded column fail loudly instead of
            ' silently returning 0.
            If l_verialID Then
                Return _verialID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the property as loaded. For example, on a new row, setting 0 sets l_verialID but
            ' raises no change because _verialID is already 0.
            l_verialID = True
            If Not _verialID.Equals(value) Then
                _verialID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' All eleven string properties below repeat this getter/setter shape, differing only in field
    ''' and property name.
    ''' </summary>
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
            ' The stored value is the one whose Equals is called, so it must be checked for
            ' Nothing first. Otherwise the first assignment on a fresh row would throw a null
            ' reference error.
            If _Nombre IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive: changing "ana" to "Ana" raises a
                ' change. Setting Nothing over a stored value returns False here, so the field is
                ' cleared and a change is raised.
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
    End If
            Else
            ' From Nothing, only a non-Nothing value counts as a change. Nothing over Nothing just
            ' sets the flag.
            If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
    End If
    End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as evnevioID. Setting ID_Pais does not touch the Paises reference, so the two
    ''' can disagree until the caller updates both.
    ''' </summary>
    Public Property ID_Pais As Integer
        Get
            If l_ID_Pais Then
                Return _ID_Pais
            Else
                Throw NoInicializado("ID_Pais")
            End If
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            If Not _ID_Pais.Equals(value) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Independent of ID_Pais. The setter does no consistency check between province and country
    ''' keys.
    ''' </summary>
    Public Property ID_Provincia As Integer
        Get
            If l_ID_Provincia Then
                Return _ID_Provincia
            Else
                Throw NoInicializado("ID_Provincia")
            End If
        End Get
        Set(value As Integer)
            l_ID_Provincia = True
            If Not _ID_Provincia.Equals(value) Then
                _ID_Provincia = value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The first-time-0 behaviour of evnevioID applies here too: the flag is set but no change is
    ''' raised.
    ''' </summary>
    Public Property ID_Ubicacion As Integer
        Get
            If l_ID_Ubicacion Then
                Return _ID_Ubicacion
            Else
                Throw NoInicializado("ID_Ubicacion")
            End If
        End Get
        Set(value As Integer)
            l_ID_Ubicacion = True
            If Not _ID_Ubicacion.Equals(value) Then
                _ID_Ubicacion = value
                OnPropertyChanged("ID_Ubicacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Separate free-text field; it is not derived from ID_Ubicacion or the Ubicaciones row.
    ''' </summary>
    Public Property LocalidadAux As String
        Get
            If l_LocalidadAux Then
                Return _LocalidadAux
            Else
                Throw NoInicializado("LocalidadAux")
    End If
        End Get
        Set(value As String)
            l_LocalidadAux = True
            If _LocalidadAux IsNot Nothing Then
                If Not _LocalidadAux.Equals(value) Then
                    _LocalidadAux = value
                    OnPropertyChanged("LocalidadAux")
    End If
            Else
            If value IsNot Nothing Then
                    _LocalidadAux = value
                    OnPropertyChanged("LocalidadAux")
    End If
    End If
        End Set
    End Property
    ''' <summary>
    ''' An empty string and Nothing are different values here: switching between them raises a
    ''' change.
    ''' </summary>
    Public Property CPostal As String
        Get
            If l_CPostal Then
                Return _CPostal
            Else
                Throw NoInicializado("CPostal")
    End If
        End Get
        Set(value As String)
            l_CPostal = True
            If _CPostal IsNot Nothing Then
                If Not _CPostal.Equals(value) Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
    End If
            Else
            If value IsNot Nothing Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
    End If
    End If
        End Set
    End Property
    Public Property Direccion As String
        Get
            If l_Direccion Then
                Return _Direccion
            Else
                Throw NoInicializado("Direccion")
    End If
        End Get
        Set(value As String)
            l_Direccion = True
            If _Direccion IsNot Nothing Then
                If Not _Direccion.Equals(value) Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
    End If
            Else
            If value IsNot Nothing Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
    End If
    End If
        End Set
    End Property
    ''' <summary>
    ''' Each phone, fax and email field has its own flag, so reading one unset field throws even
    ''' when the others are loaded.
    ''' </summary>
    Public Property Telefono1 As String
        Get
            If l_Telefono1 Then
                Return _Telefono1
            Else
                Throw NoInicializado("Telefono1")
    End If
        End Get
        Set(value As String)
            l_Telefono1 = True
            If _Telefono1 IsNot Nothing Then
                If Not _Telefono1.Equals(value) Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
    End If
            Else
            If value IsNot Nothing Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
    End If
    End If
        End Set
    End Property
    Public Property Telefono2 As String
        Get
            If l_Telefono2 Then
                Return _Telefono2
            Else
                Throw NoInicializado("Telefono2")
    End If
        End Get
        Set(value As String)
            l_Telefono2 = True
            If _Telefono2 IsNot Nothing Then
                If Not _Telefono2.Equals(value) Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
    End If
            Else
            If value IsNot Nothing Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
    End If
    End If
        End Set
    End Property
    Public Property Movil As String
        Get
            If l_Movil Then
                Return _Movil
            Else
                Throw NoInicializado("Movil")
    End If
        End Get
        Set(value As String)
            l_Movil = True
            If _Movil IsNot Nothing Then
                If Not _Movil.Equals(value) Then
                    _Movil = value
                    OnPropertyChanged("Movil")
    End If
            Else
            If value IsNot Nothing Then
                    _Movil = value
                    OnPropertyChanged("Movil")
    End If
    End If
        End Set
    End Property
    Public Property Fax As String
        Get
            If l_Fax Then
                Return _Fax
            Else
                Throw NoInicializado("Fax")
    End If
        End Get
        Set(value As String)
            l_Fax = True
            If _Fax IsNot Nothing Then
                If Not _Fax.Equals(value) Then
                    _Fax = value
                    OnPropertyChanged("Fax")
    End If
            Else
            If value IsNot Nothing Then
                    _Fax = value
                    OnPropertyChanged("Fax")
    End If
    End If
        End Set
    End Property
    Public Property Email1 As String
        Get
            If l_Email1 Then
                Return _Email1
            Else
                Throw NoInicializado("Email1")
    End If
        End Get
        Set(value As String)
            l_Email1 = True
            If _Email1 IsNot Nothing Then
                If Not _Email1.Equals(value) Then
                    _Email1 = value
                    OnPropertyChanged("Email1")
    End If
            Else
            If value IsNot Nothing Then
                    _Email1 = value
                    OnPropertyChanged("Email1")
    End If
    End If
        End Set
    End Property
    Public Property Email2 As String
        Get
            If l_Email2 Then
                Return _Email2
            Else
                Throw NoInicializado("Email2")
    End If
        End Get
        Set(value As String)
            l_Email2 = True
            If _Email2 IsNot Nothing Then
                If Not _Email2.Equals(value) Then
                    _Email2 = value
                    OnPropertyChanged("Email2")
    End If
            Else
            If value IsNot Nothing Then
                    _Email2 = value
                    OnPropertyChanged("Email2")
    End If
    End If
        End Set
    End Property
    ''' <summary>
    ''' Last string property; after this the row holds only object references.
    ''' </summary>
    Public Property Etiqueta As String
        Get
            If l_Etiqueta Then
                Return _Etiqueta
            Else
                Throw NoInicializado("Etiqueta")
    End If
        End Get
        Set(value As String)
            l_Etiqueta = True
            If _Etiqueta IsNot Nothing Then
                If Not _Etiqueta.Equals(value) Then
                    _Etiqueta = value
                    OnPropertyChanged("Etiqueta")
    End If
            Else
            If value IsNot Nothing Then
                    _Etiqueta = value
                    OnPropertyChanged("Etiqueta")
    End If
    End If
        End Set
    End Property
     ''' <summary>
     ''' Unlike the scalar properties, this getter never throws. Setting it raises no
     ''' OnPropertyChanged from this class.
     ''' </summary>
     Public Property Paises As Paises_NET_Row
        Get
            Return _Paises
        End Get
        Set(value As Paises_NET_Row)
           ' ChangeHandlers runs before the assignment, so it receives the outgoing row in the
           ' first argument while _Paises still holds it.
           ChangeHandlers(_Paises,value)
            _Paises = value
        End Set
    End Property
     Public Property Provincias As Provincias_NET_Row
        Get
            Return _Provincias
        End Get
        Set(value As Provincias_NET_Row)
           ' Same order as Paises: the handlers see the old province row first, then the field is
           ' replaced.
           ChangeHandlers(_Provincias,value)
            _Provincias = value
        End Set
    End Property
     Public Property Ubicaciones As Ubicaciones_NET_Row
        Get
            Return _Ubicaciones
        End Get
        Set(value As Ubicaciones_NET_Row)
           ' Same order as the other related rows. Assigning Nothing still calls ChangeHandlers
           ' with the previous row.
           ChangeHandlers(_Ubicaciones,value)
            _Ubicaciones = value
        End Set
    End Property
End Class
