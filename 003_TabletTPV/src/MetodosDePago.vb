Imports EvnevioDatos

''' <summary>
''' Maps the "MetodosPago" table with evnevioID as the key. ProveedoresSQL.MetodosPago joins it on
''' ID_ComoPago = evnevioID.
''' </summary>
Public Class MetodosPagoSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Como As cFieldSQL(Of Integer)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public NombreDoc As cFieldSQL(Of String)
    ''' <summary>
    ''' The evnevioID field also serves as the table identifier. It is returned as a cAliasSQL, so
    ''' the base class reaches the key through this same field object and not through a copy of it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        ' The base Init runs first and cTabla is set after it. Because of this order, the table
        ' name written here is the one that remains even if the base Init assigns its own.
        MyBase.Init()

        cTabla = "MetodosPago"
    End Sub
End Class


''' <summary>
''' A typed list of MetodosPagoRow items. Its table description comes from the SQL property, through
''' the SQLBase override.
''' </summary>
Public Class MetodosPagoList
    Inherits DatosList(Of MetodosPagoRow)


#Region "Informacion Tabla"
    ''' <summary>
    ''' Created on first access and reused, so every call to SQLBase returns this same object.
    ''' </summary>
    Private _SQL As MetodosPagoSQL
    Public ReadOnly Property SQL As MetodosPagoSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New MetodosPagoSQL
            End If
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Returns the same lazily created instance as SQL, typed as the base class. Code working
    ''' through DatosList and code using SQL directly therefore share one MetodosPagoSQL object and
    ''' any state set on it.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
#End Region
End Class


''' <summary>
''' Same pattern as the other rows. Reading a property before its setter has run throws
''' NoInicializado.
''' </summary>
Public Class MetodosPagoRow
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag records whether the matching setter has run at least once. The flags start
    ''' False, so on a new row every getter throws until the row is filled.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_Como As Boolean

    ''' <summary>
    ''' These backing values default to 0 (or Nothing for the string). They are never returned while
    ''' their flag is still False.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _Como As Integer

    Protected l_FechaModificacion As Boolean

    Protected _FechaModificacion As Date

    Protected l_NombreDoc As Boolean

    Protected _NombreDoc As String
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Marked as set even when the value does not change, so assigning 0 still makes the
            ' getter usable.
            l_evnevioID = True
            ' Integer.Equals compares values, so a notification is raised only on a real change.
            ' Setting 5 and then 5 again raises it once.
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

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
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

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
            ' DateTime.Equals compares ticks only and ignores Kind. Changing a value from Local to
            ' Utc with the same ticks raises no notification.
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property NombreDoc As String
        Get
            If l_NombreDoc Then
                Return _NombreDoc
            Else
                Throw NoInicializado("NombreDoc")
            End If
        End Get
        Set(value As String)
            l_NombreDoc = True
            ' Nothing-safe comparison. Nothing to "" raises a change, and Nothing to Nothing
            ' raises none.
            If _NombreDoc IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so "Tarjeta" to "tarjeta" raises a
                ' change. Setting Nothing over a non-null value also raises one, because
                ' Equals(Nothing) is False.
                If Not _NombreDoc.Equals(value) Then
                    _NombreDoc = value
                    OnPropertyChanged("NombreDoc")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreDoc = value
                    OnPropertyChanged("NombreDoc")
                End If
            End If
        End Set
    End Property

    Public Property Como As Integer
        Get
            If l_Como Then
                Return _Como
            Else
                Throw NoInicializado("Como")
            End If
        End Get
        Set(value As Integer)
            l_Como = True
            If Not _Como.Equals(value) Then
                _Como = value
                ' The notification names the property with a literal string. If the property is
                ' renamed, this string must be renamed with it, or listeners will keep receiving
                ' the old name.
                OnPropertyChanged("Como")
            End If
        End Set
    End Property

End Class
