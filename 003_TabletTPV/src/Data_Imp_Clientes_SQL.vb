' Maps the Data_Imp_Clientes table through three classes. Data_Imp_Clientes_O_SQL derives from
' cDatosSQL, declares one typed cFieldSQL per column, names the table in Init and offers evnevioID
' as its identifier. Data_Imp_Clientes_O_List derives from DatosList typed on the row class,
' creates that descriptor lazily, and gives the same instance to typed callers and to base code.
' Data_Imp_Clientes_O_Row holds one value per column under the same names. Every row property has
' a Boolean flag recording whether it was assigned, and reading it before any assignment throws,
' so a row must be filled before it is read. Setters raise OnPropertyChanged only when the stored
' value really changes.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports EvnevioDatos

''' <summary>
''' Column descriptors for queries on this table. Each field is declared Shadows, so it hides a
''' same-named base member only when reached through a Data_Imp_Clientes_O_SQL reference. Code
''' holding the object as cDatosSQL, such as the list's SQLBase result, resolves those names to the
''' base members instead.
''' </summary>
Public Class Data_Imp_Clientes_O_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' Besides naming its column, this descriptor is what IdentificadorTabla returns to cDatosSQL
    ''' as the table identifier.
    ''' </summary>
    Public Shadows evnevioID As cFieldSQL(Of Int32)
    ''' <summary>
    ''' RectificarDatos and evnevioID are the two Int32 columns; every other descriptor here is
    ''' String.
    ''' </summary>
    Public Shadows RectificarDatos As cFieldSQL(Of Int32)
    Public Shadows NIF As cFieldSQL(Of String)
    Public Shadows Nombre As cFieldSQL(Of String)
    Public Shadows Localidad As cFieldSQL(Of String)
    Public Shadows LocalidadAux As cFieldSQL(Of String)
    Public Shadows Provincia As cFieldSQL(Of String)
    Public Shadows Pais As cFieldSQL(Of String)
    Public Shadows CPostal As cFieldSQL(Of String)
    Public Shadows Direccion As cFieldSQL(Of String)
    Public Shadows EMail1 As cFieldSQL(Of String)
    Public Shadows Telefono1 As cFieldSQL(Of String)
    Public Shadows Fax As cFieldSQL(Of String)
    ''' <summary>
    ''' The Env_ group repeats Nombre through Fax except Pais, and has no counterpart of NIF, so
    ''' code copying one group into the other has to treat those two columns on their own.
    ''' </summary>
    Public Shadows Env_Nombre As cFieldSQL(Of String)
    Public Shadows Env_Localidad As cFieldSQL(Of String)
    Public Shadows Env_LocalidadAux As cFieldSQL(Of String)
    Public Shadows Env_Provincia As cFieldSQL(Of String)
    Public Shadows Env_CPostal As cFieldSQL(Of String)
    Public Shadows Env_Direccion As cFieldSQL(Of String)
    Public Shadows Env_EMail1 As cFieldSQL(Of String)
    Public Shadows Env_Telefono1 As cFieldSQL(Of String)
    Public Shadows Env_Fax As cFieldSQL(Of String)

    ''' <summary>
    ''' Override of the base hook through which cDatosSQL gets the identifying column; pointing it
    ''' at another descriptor changes which column the base treats as this table's identifier.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Calls the base Init first and only then sets cTabla and AliasOriginal, so these two
    ''' assignments overwrite anything the base might place in them; moving them above MyBase.Init
    ''' would let the base have the last word.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()

        cTabla = StructsEvnevio.xAppTablas.Data_Imp_Clientes

        ' AliasOriginal is a literal written separately from cTabla, so renaming the xAppTablas
        ' entry leaves this string unchanged.
        AliasOriginal = "Data_Imp_Clientes"
    End Sub
End Class

''' <summary>
''' List type tying Data_Imp_Clientes_O_Row to its query descriptor; callers use SQL for typed
''' column access, while SQLBase fills the base class's overridable member with the same object.
''' </summary>
Public Class Data_Imp_Clientes_O_List
    Inherits DatosList(Of Data_Imp_Clientes_O_Row)

    ''' <summary>
    ''' Stays Nothing until the first read of SQL or SQLBase; once set, nothing in this class
    ''' replaces it.
    ''' </summary>
    Private _SQL As Data_Imp_Clientes_O_SQL

    ''' <summary>
    ''' Returns the typed descriptor, so callers reach column fields such as SQL.NIF without casting
    ''' from cDatosSQL.
    ''' </summary>
    Public Overloads ReadOnly Property SQL As Data_Imp_Clientes_O_SQL
        Get
            ' Lazy creation: the first call builds the descriptor and every later call returns
            ' that same object, so anything set on it stays in place for the life of the list.
            If _SQL Is Nothing Then _SQL = New Data_Imp_Clientes_O_SQL()

            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Goes through SQL rather than reading _SQL, so base code asking first still triggers the lazy
    ''' creation and never gets Nothing, and both properties return one shared instance.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' One record of the table, with properties named after the descriptor fields of
''' Data_Imp_Clientes_O_SQL. Each string value has three states a reader must tell apart: never
''' assigned (reading throws), assigned Nothing, and assigned text.
''' </summary>
Public Class Data_Imp_Clientes_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' The l_ flags start False as Boolean defaults; only the property setters in this class set
    ''' them True, and nothing in this class sets them back to False.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_RectificarDatos As Boolean
    ''' <summary>
    ''' Backing values start at 0 and mean something only while their l_ flag is True; a derived
    ''' class writing them directly bypasses both the flag and the change notification.
    ''' </summary>
    Protected _evnevioID As Int32
    Protected _RectificarDatos As Int32
    Protected l_NIF As Boolean
    Protected l_Nombre As Boolean
    Protected l_Localidad As Boolean
    Protected l_LocalidadAux As Boolean
    Protected l_Provincia As Boolean
    Protected l_Pais As Boolean
    Protected l_CPostal As Boolean
    Protected l_Direccion As Boolean
    Protected l_EMail1 As Boolean
    Protected l_Telefono1 As Boolean
    Protected l_Fax As Boolean
    Protected l_Env_Nombre As Boolean
    Protected l_Env_Localidad As Boolean
    Protected l_Env_LocalidadAux As Boolean
    Protected l_Env_Provincia As Boolean
    Protected l_Env_CPostal As Boolean
    Protected l_Env_Direccion As Boolean
    Protected l_Env_EMail1 As Boolean
    Protected l_Env_Telefono1 As Boolean
    Protected l_Env_Fax As Boolean
    ''' <summary>
    ''' String backing fields start as Nothing, the same value an explicit assignment of Nothing
    ''' leaves, so only the l_ flag tells unassigned apart from assigned Nothing.
    ''' </summary>
    Protected _NIF As String
    Protected _Nombre As String
    Protected _Localidad As String
    Protected _LocalidadAux As String
    Protected _Provincia As String
    Protected _Pais As String
    Protected _CPostal As String
    Protected _Direccion As String
    Protected _EMail1 As String
    Protected _Telefono1 As String
    Protected _Fax As String
    Protected _Env_Nombre As String
    Protected _Env_Localidad As String
    Protected _Env_LocalidadAux As String
    Protected _Env_Provincia As String
    Protected _Env_CPostal As String
    Protected _Env_Direccion As String
    Protected _Env_EMail1 As String
    Protected _Env_Telefono1 As String
    Protected _Env_Fax As String


    ''' <summary>
    ''' Reading before any assignment is an error, not a default 0, so code that builds rows must
    ''' set this property before anything reads it.
    ''' </summary>
    Public Property evnevioID As Int32
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                ' NoInicializado builds the exception thrown here; the name passed must match the
                ' property's name so the error points at the right member.
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set
            ' The flag is set before the comparison, so assigning the current value still
            ' makes the property readable. Example: on a fresh row _evnevioID is 0, so
            ' evnevioID = 0 marks it assigned but raises no OnPropertyChanged.
            l_evnevioID = True
            If Not _evnevioID.Equals(Value) Then
                _evnevioID = Value
                ' The name string must match the property name exactly. Listeners waiting for
                ' "evnevioID" will not see a change if the property is renamed and the string
                ' is not.
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change detection copes with Nothing on either side: a non-Nothing current value is compared
    ''' with String.Equals, and a Nothing current value counts as changed only when the new value is
    ''' not Nothing.
    ''' </summary>
    Public Property NIF As String
        Get
            If l_NIF Then
                Return _NIF
            Else
                Throw NoInicializado("NIF")
            End If
        End Get
        Set
            ' Set before any comparison, so every assignment, even of Nothing or of the same text,
            ' makes the getter stop throwing.
            l_NIF = True
            If _NIF IsNot Nothing Then
                ' String.Equals compares ordinally and case-sensitively, so changing "x1" to "X1"
                ' raises the event. Assigning Nothing over a stored value makes Equals return
                ' False, so the field becomes Nothing and the event fires.
                If Not _NIF.Equals(Value) Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            Else
                ' Example: on a fresh row, NIF = Nothing leaves _NIF as Nothing and raises no
                ' event, but NIF now reads as Nothing instead of throwing.
                If Value IsNot Nothing Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as evnevioID: assigning 0 on a fresh row sets the flag without a
    ''' notification.
    ''' </summary>
    Public Property RectificarDatos As Int32
        Get
            If l_RectificarDatos Then
                Return _RectificarDatos
            Else
                Throw NoInicializado("RectificarDatos")
            End If
        End Get
        Set
            l_RectificarDatos = True
            If Not _RectificarDatos.Equals(Value) Then
                _RectificarDatos = Value
                OnPropertyChanged("RectificarDatos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as NIF; its name appears as a string in the getter and in both
    ''' OnPropertyChanged calls, and all three must change together with the property name.
    ''' </summary>
    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(Value) Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            Else
                If Value IsNot Nothing Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property

    Public Property Localidad As String
        Get
            If l_Localidad Then
                Return _Localidad
            Else
                Throw NoInicializado("Localidad")
            End If
        End Get
        Set
            l_Localidad = True
            If _Localidad IsNot Nothing Then
                If Not _Localidad.Equals(Value) Then
                    _Localidad = Value
                    OnPropertyChanged("Localidad")
                End If
            Else
                If Value IsNot Nothing Then
                    _Localidad = Value
                    OnPropertyChanged("Localidad")
                End If
            End If
        End Set
    End Property

    Public Property LocalidadAux As String
        Get
            If l_LocalidadAux Then
                Return _LocalidadAux
            Else
                Throw NoInicializado("LocalidadAux")
            End If
        End Get
        Set
            l_LocalidadAux = True
            If _LocalidadAux IsNot Nothing Then
                If Not _LocalidadAux.Equals(Value) Then
                    _LocalidadAux = Value
                    OnPropertyChanged("LocalidadAux")
                End If
            Else
                If Value IsNot Nothing Then
                    _LocalidadAux = Value
                    OnPropertyChanged("LocalidadAux")
                End If
            End If
        End Set
    End Property

    Public Property Provincia As String
        Get
            If l_Provincia Then
                Return _Provincia
            Else
                Throw NoInicializado("Provincia")
            End If
        End Get
        Set
            l_Provincia = True
            If _Provincia IsNot Nothing Then
                If Not _Provincia.Equals(Value) Then
                    _Provincia = Value
                    OnPropertyChanged("Provincia")
                End If
            Else
                If Value IsNot Nothing Then
                    _Provincia = Value
                    OnPropertyChanged("Provincia")
                End If
            End If
        End Set
    End Property

    Public Property Pais As String
        Get
            If l_Pais Then
                Return _Pais
            Else
                Throw NoInicializado("Pais")
            End If
        End Get
        Set
            l_Pais = True
            If _Pais IsNot Nothing Then
                If Not _Pais.Equals(Value) Then
                    _Pais = Value
                    OnPropertyChanged("Pais")
                End If
            Else
                If Value IsNot Nothing Then
                    _Pais = Value
                    OnPropertyChanged("Pais")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as a String, so a code such as "01234" keeps its leading zero.
    ''' </summary>
    Public Property CPostal As String
        Get
            If l_CPostal Then
                Return _CPostal
            Else
                Throw NoInicializado("CPostal")
            End If
        End Get
        Set
            l_CPostal = True
            If _CPostal IsNot Nothing Then
                If Not _CPostal.Equals(Value) Then
                    _CPostal = Value
                    OnPropertyChanged("CPostal")
                End If
            Else
                If Value IsNot Nothing Then
                    _CPostal = Value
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
        Set
            l_Direccion = True
            If _Direccion IsNot Nothing Then
                If Not _Direccion.Equals(Value) Then
                    _Direccion = Value
                    OnPropertyChanged("Direccion")
                End If
            Else
                If Value IsNot Nothing Then
                    _Direccion = Value
                    OnPropertyChanged("Direccion")
                End If
            End If
        End Set
    End Property

    Public Property EMail1 As String
        Get
            If l_EMail1 Then
                Return _EMail1
            Else
                Throw NoInicializado("EMail1")
            End If
        End Get
        Set
            l_EMail1 = True
            If _EMail1 IsNot Nothing Then
                If Not _EMail1.Equals(Value) Then
                    _EMail1 = Value
                    OnPropertyChanged("EMail1")
                End If
            Else
                If Value IsNot Nothing Then
                    _EMail1 = Value
                    OnPropertyChanged("EMail1")
                End If
            End If
        End Set
    End Property

    Public Property Telefono1 As String
        Get
            If l_Telefono1 Then
                Return _Telefono1
            Else
                Throw NoInicializado("Telefono1")
            End If
        End Get
        Set
            l_Telefono1 = True
            If _Telefono1 IsNot Nothing Then
                If Not _Telefono1.Equals(Value) Then
                    _Telefono1 = Value
                    OnPropertyChanged("Telefono1")
                End If
            Else
                If Value IsNot Nothing Then
                    _Telefono1 = Value
                    OnPropertyChanged("Telefono1")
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
        Set
            l_Fax = True
            If _Fax IsNot Nothing Then
                If Not _Fax.Equals(Value) Then
                    _Fax = Value
                    OnPropertyChanged("Fax")
                End If
            Else
                If Value IsNot Nothing Then
                    _Fax = Value
                    OnPropertyChanged("Fax")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Env_ properties have their own flags and backing fields; assigning Nombre does not set
    ''' or mark Env_Nombre, so each Env_ value must be assigned separately before it is read.
    ''' </summary>
    Public Property Env_Nombre As String
        Get
            If l_Env_Nombre Then
                Return _Env_Nombre
            Else
                Throw NoInicializado("Env_Nombre")
            End If
        End Get
        Set
            l_Env_Nombre = True
            If _Env_Nombre IsNot Nothing Then
                If Not _Env_Nombre.Equals(Value) Then
                    _Env_Nombre = Value
                    OnPropertyChanged("Env_Nombre")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Nombre = Value
                    OnPropertyChanged("Env_Nombre")
                End If
            End If
        End Set
    End Property

    Public Property Env_Localidad As String
        Get
            If l_Env_Localidad Then
                Return _Env_Localidad
            Else
                Throw NoInicializado("Env_Localidad")
            End If
        End Get
        Set
            l_Env_Localidad = True
            If _Env_Localidad IsNot Nothing Then
                If Not _Env_Localidad.Equals(Value) Then
                    _Env_Localidad = Value
                    OnPropertyChanged("Env_Localidad")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Localidad = Value
                    OnPropertyChanged("Env_Localidad")
                End If
            End If
        End Set
    End Property

    Public Property Env_LocalidadAux As String
        Get
            If l_Env_LocalidadAux Then
                Return _Env_LocalidadAux
            Else
                Throw NoInicializado("Env_LocalidadAux")
            End If
        End Get
        Set
            l_Env_LocalidadAux = True
            If _Env_LocalidadAux IsNot Nothing Then
                If Not _Env_LocalidadAux.Equals(Value) Then
                    _Env_LocalidadAux = Value
                    OnPropertyChanged("Env_LocalidadAux")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_LocalidadAux = Value
                    OnPropertyChanged("Env_LocalidadAux")
                End If
            End If
        End Set
    End Property

    Public Property Env_Provincia As String
        Get
            If l_Env_Provincia Then
                Return _Env_Provincia
            Else
                Throw NoInicializado("Env_Provincia")
            End If
        End Get
        Set
            l_Env_Provincia = True
            If _Env_Provincia IsNot Nothing Then
                If Not _Env_Provincia.Equals(Value) Then
                    _Env_Provincia = Value
                    OnPropertyChanged("Env_Provincia")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Provincia = Value
                    OnPropertyChanged("Env_Provincia")
                End If
            End If
        End Set
    End Property

    Public Property Env_CPostal As String
        Get
            If l_Env_CPostal Then
                Return _Env_CPostal
            Else
                Throw NoInicializado("Env_CPostal")
            End If
        End Get
        Set
            l_Env_CPostal = True
            If _Env_CPostal IsNot Nothing Then
                If Not _Env_CPostal.Equals(Value) Then
                    _Env_CPostal = Value
                    OnPropertyChanged("Env_CPostal")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_CPostal = Value
                    OnPropertyChanged("Env_CPostal")
                End If
            End If
        End Set
    End Property

    Public Property Env_Direccion As String
        Get
            If l_Env_Direccion Then
                Return _Env_Direccion
            Else
                Throw NoInicializado("Env_Direccion")
            End If
        End Get
        Set
            l_Env_Direccion = True
            If _Env_Direccion IsNot Nothing Then
                If Not _Env_Direccion.Equals(Value) Then
                    _Env_Direccion = Value
                    OnPropertyChanged("Env_Direccion")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Direccion = Value
                    OnPropertyChanged("Env_Direccion")
                End If
            End If
        End Set
    End Property

    Public Property Env_EMail1 As String
        Get
            If l_Env_EMail1 Then
                Return _Env_EMail1
            Else
                Throw NoInicializado("Env_EMail1")
            End If
        End Get
        Set
            l_Env_EMail1 = True
            If _Env_EMail1 IsNot Nothing Then
                If Not _Env_EMail1.Equals(Value) Then
                    _Env_EMail1 = Value
                    OnPropertyChanged("Env_EMail1")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_EMail1 = Value
                    OnPropertyChanged("Env_EMail1")
                End If
            End If
        End Set
    End Property

    Public Property Env_Telefono1 As String
        Get
            If l_Env_Telefono1 Then
                Return _Env_Telefono1
            Else
                Throw NoInicializado("Env_Telefono1")
            End If
        End Get
        Set
            l_Env_Telefono1 = True
            If _Env_Telefono1 IsNot Nothing Then
                If Not _Env_Telefono1.Equals(Value) Then
                    _Env_Telefono1 = Value
                    OnPropertyChanged("Env_Telefono1")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Telefono1 = Value
                    OnPropertyChanged("Env_Telefono1")
                End If
            End If
        End Set
    End Property

    Public Property Env_Fax As String
        Get
            If l_Env_Fax Then
                Return _Env_Fax
            Else
                Throw NoInicializado("Env_Fax")
            End If
        End Get
        Set
            l_Env_Fax = True
            If _Env_Fax IsNot Nothing Then
                If Not _Env_Fax.Equals(Value) Then
                    _Env_Fax = Value
                    OnPropertyChanged("Env_Fax")
                End If
            Else
                If Value IsNot Nothing Then
                    _Env_Fax = Value
                    OnPropertyChanged("Env_Fax")
                End If
            End If
        End Set
    End Property


End Class
