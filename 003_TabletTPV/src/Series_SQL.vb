' Maps the Series table three ways: a query description, a typed row and a list. Series_O_SQL
' holds one cFieldSQL per column. Series_O_Row keeps a value and a loaded flag for each column:
' the setter sets the flag, and the getter throws the exception built by NoInicializado while the
' flag is still False. Series_O_List ties its rows to one Series_O_SQL, created the first time it
' is read. Setters raise OnPropertyChanged only when the stored value actually changes.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query description of the Series table, with one cFieldSQL per column. Rows are identified by
''' evnevioID, which IdentificadorTabla returns.
''' </summary>
Public Class Series_O_SQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Privada As cFieldSQL(Of Integer)
    Public Imponible As cFieldSQL(Of Integer)
    Public Opciones As cFieldSQL(Of Integer)
    Public ID_Filial As cFieldSQL(Of Integer)
    Public ID_Comentario As cFieldSQL(Of Integer)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public FechaSincronizacion As cFieldSQL(Of Date)
    Public Clave As cFieldSQL(Of String)
    Public Nombre As cFieldSQL(Of String)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        ' The physical name comes from xAppTablas.Series, while AliasOriginal holds the fixed name
        ' 'Series' apart from it.
        Me.cTabla = xAppTablas.Series
        Me.AliasOriginal = "Series"
    End Sub

End Class

Public Class Series_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag records whether its column has ever been assigned. All flags start False, so
    ''' every getter on a fresh row throws until a value is set.
    ''' </summary>
    Protected l_evnevioID, l_Activo, l_Privada, l_Imponible, l_Opciones, l_ID_Filial, l_ID_Comentario As Boolean
    ''' <summary>
    ''' The backing values start at the type defaults (0, Date's minimum value, Nothing), but none
    ''' is returned before its matching flag is True.
    ''' </summary>
    Protected _evnevioID, _Activo, _Privada, _Imponible, _Opciones, _ID_Filial, _ID_Comentario As Integer
    Protected l_FechaModificacion, l_FechaSincronizacion As Boolean
    Protected _FechaModificacion, _FechaSincronizacion As Date
    Protected l_Clave, l_Nombre As Boolean
    Protected _Clave, _Nombre As String

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                ' Reading before any assignment throws instead of returning 0, so an unassigned
                ' column cannot be read as a real zero.
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison. Assigning the default 0 to a new row
            ' therefore marks the column as loaded without raising a change, and later reads
            ' return 0 instead of throwing.
            l_evnevioID = True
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
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property FechaSincronizacion As Date
        Get
            If l_FechaSincronizacion Then
                Return _FechaSincronizacion
            Else
                Throw NoInicializado("FechaSincronizacion")
            End If
        End Get
        Set(value As Date)
            l_FechaSincronizacion = True
            If Not _FechaSincronizacion.Equals(value) Then
                _FechaSincronizacion = value
                OnPropertyChanged("FechaSincronizacion")
            End If
        End Set
    End Property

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
            ' Strings need this split because calling Equals on Nothing would throw. With 'A'
            ' stored, setting Nothing evaluates 'A'.Equals(Nothing), which is False, so the field
            ' clears and the change is raised. With Nothing stored, only a value other than
            ' Nothing counts as a change.
            If _Clave IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so changing 'abc' to 'ABC' counts
                ' as a change and raises the event.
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

    Public Property Privada As Integer
        Get
            If l_Privada Then
                Return _Privada
            Else
                Throw NoInicializado("Privada")
            End If
        End Get
        Set(value As Integer)
            l_Privada = True
            If Not _Privada.Equals(value) Then
                _Privada = value
                OnPropertyChanged("Privada")
            End If
        End Set
    End Property

    Public Property Imponible As Integer
        Get
            If l_Imponible Then
                Return _Imponible
            Else
                Throw NoInicializado("Imponible")
            End If
        End Get
        Set(value As Integer)
            l_Imponible = True
            If Not _Imponible.Equals(value) Then
                _Imponible = value
                OnPropertyChanged("Imponible")
            End If
        End Set
    End Property

    Public Property Opciones As Integer
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(value As Integer)
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    Public Property ID_Filial As Integer
        Get
            If l_ID_Filial Then
                Return _ID_Filial
            Else
                Throw NoInicializado("ID_Filial")
            End If
        End Get
        Set(value As Integer)
            l_ID_Filial = True
            If Not _ID_Filial.Equals(value) Then
                _ID_Filial = value
                OnPropertyChanged("ID_Filial")
            End If
        End Set
    End Property

    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then
                Return _ID_Comentario
            Else
                Throw NoInicializado("ID_Comentario")
            End If
        End Get
        Set(value As Integer)
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property

End Class

''' <summary>
''' Binds Series_O_Row items to the Series query description, which the list exposes through
''' SQLBase.
''' </summary>
Public Class Series_O_List
    Inherits DatosList(Of Series_O_Row)

    Public ReadOnly Property SQL As Series_O_SQL
        Get
            ' Created on the first read. SQLBase returns this same object, so the conditions added
            ' through SQL are the ones the base list works with.
            If _SQL Is Nothing Then _SQL = New Series_O_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    Private _SQL As Series_O_SQL

End Class
