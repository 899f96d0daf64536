' Maps the SubSeries table, which has the same Activo, date, Clave and Nombre columns as Series
' but not its Privada, Imponible, Opciones, ID_Filial or ID_Comentario columns. SubSeries_O_SQL
' describes the columns for queries. SubSeries_O_Row stores each column with a flag that is set on
' the first assignment and checked on every read. SubSeries_O_List binds the rows to one
' SubSeries_O_SQL, created on first use and returned by both SQL and SQLBase.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query description of the SubSeries table: key, active flag, the two dates, Clave and Nombre.
''' Rows are identified by evnevioID.
''' </summary>
Public Class SubSeries_O_SQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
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
        ' The physical name comes from xAppTablas.SubSeries, while AliasOriginal is fixed as
        ' 'SubSeries'.
        Me.cTabla = xAppTablas.SubSeries
        Me.AliasOriginal = "SubSeries"
    End Sub

End Class

Public Class SubSeries_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each flag starts False and turns True on the first assignment to its column. It never goes
    ''' back to False within this class, so a column stays readable once it has been set.
    ''' </summary>
    Protected l_evnevioID, l_Activo As Boolean
    Protected _evnevioID, _Activo As Integer
    Protected l_FechaModificacion, l_FechaSincronizacion As Boolean
    Protected _FechaModificacion, _FechaSincronizacion As Date
    Protected l_Clave, l_Nombre As Boolean
    Protected _Clave, _Nombre As String

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Assignment alone marks the column as loaded, but a notification needs a different
            ' value. For example, setting 5 and then 5 again raises one event, not two.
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
            ' Dates are compared with Equals, so assigning the same moment twice raises only one
            ' change.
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
            ' Equals is never called on a stored Nothing. A change between Nothing and any string,
            ' in either direction, raises the event once.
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

End Class

Public Class SubSeries_O_List
    Inherits DatosList(Of SubSeries_O_Row)

    Public ReadOnly Property SQL As SubSeries_O_SQL
        Get
            ' Created on the first read. SQLBase returns this same instance, so queries built
            ' through SQL are the ones the list uses.
            If _SQL Is Nothing Then _SQL = New SubSeries_O_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    Private _SQL As SubSeries_O_SQL

End Class
