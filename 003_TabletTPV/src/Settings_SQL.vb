' Describes two related tables for querying and loading. Settings rows pair Tabla and Propiedad
' with a textual Valor and an integer Tipo. XSettings rows point to a Settings row through
' ID_Setting and carry their own Valor and Fecha, along with ID_Destino and ID_Puesto. Each table
' has an SQL description, a row class with a loaded flag per column, and a list that owns one SQL
' instance created on first use. The XSettings description joins Settings only on demand, and an
' XSettings row can hold a Settings row object next to its plain ID_Setting value.
Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Query description of the Settings table. Each row carries Tabla, Propiedad, Descripcion and a
''' Valor held as text with an integer Tipo. Rows are identified by evnevioID.
''' </summary>
Public Class Settings_O_SQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public Tabla As cFieldSQL(Of String)
    Public Propiedad As cFieldSQL(Of String)
    Public Descripcion As cFieldSQL(Of String)
    Public Valor As cFieldSQL(Of String)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = xAppTablas.Settings
        Me.AliasOriginal = "Settings"
    End Sub

End Class

Public Class Settings_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' Flags and values pair by name: l_Tipo guards _Tipo, l_Valor guards _Valor, and so on. Every
    ''' flag starts False.
    ''' </summary>
    Protected l_evnevioID, l_Tipo As Boolean
    Protected _evnevioID, _Tipo As Integer
    Protected l_Tabla, l_Propiedad, l_Descripcion, l_Valor As Boolean
    Protected _Tabla, _Propiedad, _Descripcion, _Valor As String

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Marks evnevioID as loaded even when the new value matches the current one. For
            ' example, setting 0 on a new row raises no change, but later reads return 0 instead
            ' of throwing.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Tabla As String
        Get
            If l_Tabla Then
                Return _Tabla
            Else
                Throw NoInicializado("Tabla")
            End If
        End Get
        Set(value As String)
            l_Tabla = True
            ' The Nothing check keeps Equals from being called on a null string. Going from
            ' Nothing to Nothing raises nothing, while going from Nothing to 'x', or from 'x' to
            ' Nothing, raises exactly one change.
            If _Tabla IsNot Nothing Then
                If Not _Tabla.Equals(value) Then
                    _Tabla = value
                    OnPropertyChanged("Tabla")
                End If
            Else
                If value IsNot Nothing Then
                    _Tabla = value
                    OnPropertyChanged("Tabla")
                End If
            End If
        End Set
    End Property

    Public Property Propiedad As String
        Get
            If l_Propiedad Then
                Return _Propiedad
            Else
                Throw NoInicializado("Propiedad")
            End If
        End Get
        Set(value As String)
            l_Propiedad = True
            If _Propiedad IsNot Nothing Then
                If Not _Propiedad.Equals(value) Then
                    _Propiedad = value
                    OnPropertyChanged("Propiedad")
                End If
            Else
                If value IsNot Nothing Then
                    _Propiedad = value
                    OnPropertyChanged("Propiedad")
                End If
            End If
        End Set
    End Property

    Public Property Descripcion As String
        Get
            If l_Descripcion Then
                Return _Descripcion
            Else
                Throw NoInicializado("Descripcion")
            End If
        End Get
        Set(value As String)
            l_Descripcion = True
            If _Descripcion IsNot Nothing Then
                If Not _Descripcion.Equals(value) Then
                    _Descripcion = value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                If value IsNot Nothing Then
                    _Descripcion = value
                    OnPropertyChanged("Descripcion")
                End If
            End If
        End Set
    End Property

    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(value As Integer)
            l_Tipo = True
            If Not _Tipo.Equals(value) Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Valor is stored as plain text whatever Tipo holds; this row neither converts it nor checks
    ''' it against Tipo.
    ''' </summary>
    Public Property Valor As String
        Get
            If l_Valor Then
                Return _Valor
            Else
                Throw NoInicializado("Valor")
            End If
        End Get
        Set(value As String)
            l_Valor = True
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            Else
                If value IsNot Nothing Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            End If
        End Set
    End Property

End Class

Public Class Settings_O_List
    Inherits DatosList(Of Settings_O_Row)

    Public ReadOnly Property SQL As Settings_O_SQL
        Get
            ' Created on the first read and shared with SQLBase, so both expose the same Settings
            ' description.
            If _SQL Is Nothing Then _SQL = New Settings_O_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    Private _SQL As Settings_O_SQL

End Class


Public Class XSettings_O_SQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Setting As cFieldSQL(Of Integer)
    Public ID_Destino As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)
    Public Valor As cFieldSQL(Of String)
    Public Fecha As cFieldSQL(Of Date)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        ' The physical name comes from xAppTablas.XSettings, and AliasOriginal stays 'XSettings'.
        ' The Settings description joined through the Settings property sets its own alias in its
        ' own Init.
        Me.cTabla = xAppTablas.XSettings
        Me.AliasOriginal = "XSettings"
    End Sub

    Private _Settings As Settings_O_SQL
    ''' <summary>
    ''' The join to Settings is added on the first read only. Later reads return the same object, so
    ''' the join on ID_Setting = Settings.evnevioID is never added twice. A query that never reads
    ''' this property has no join to Settings.
    ''' </summary>
    Public ReadOnly Property Settings As Settings_O_SQL
        Get
            If _Settings Is Nothing Then
                _Settings = New Settings_O_SQL
                _Settings.JoinTabla(Me, ID_Setting.IGUAL(_Settings.evnevioID))
            End If
            Return _Settings
        End Get
    End Property
End Class

Public Class XSettings_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' The four integer columns share one declaration, but each still has its own flag and its own
    ''' NoInicializado check.
    ''' </summary>
    Protected l_evnevioID, l_ID_Setting, l_ID_Destino, l_ID_Puesto As Boolean
    Protected _evnevioID, _ID_Setting, _ID_Destino, _ID_Puesto As Integer
    Protected l_Valor As Boolean
    Protected _Valor As String
    Protected l_Fecha As Boolean
    Protected _Fecha As Date


    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property ID_Setting As Integer
        Get
            If l_ID_Setting Then
                Return _ID_Setting
            Else
                Throw NoInicializado("ID_Setting")
            End If
        End Get
        Set(value As Integer)
            l_ID_Setting = True
            If Not _ID_Setting.Equals(value) Then
                _ID_Setting = value
                OnPropertyChanged("ID_Setting")
            End If
        End Set
    End Property

    Public Property ID_Destino As Integer
        Get
            If l_ID_Destino Then
                Return _ID_Destino
            Else
                Throw NoInicializado("ID_Destino")
            End If
        End Get
        Set(value As Integer)
            l_ID_Destino = True
            If Not _ID_Destino.Equals(value) Then
                _ID_Destino = value
                OnPropertyChanged("ID_Destino")
            End If
        End Set
    End Property

    Public Property Valor As String
        Get
            If l_Valor Then
                Return _Valor
            Else
                Throw NoInicializado("Valor")
            End If
        End Get
        Set(value As String)
            l_Valor = True
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            Else
                If value IsNot Nothing Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            End If
        End Set
    End Property

    Public Property Fecha As Date
        Get
            If l_Fecha Then
                Return _Fecha
            Else
                Throw NoInicializado("Fecha")
            End If
        End Get
        Set(value As Date)
            l_Fecha = True
            If Not _Fecha.Equals(value) Then
                _Fecha = value
                OnPropertyChanged("Fecha")
            End If
        End Set
    End Property

    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then
                Return _ID_Puesto
            Else
                Throw NoInicializado("ID_Puesto")
            End If
        End Get
        Set(value As Integer)
            l_ID_Puesto = True
            If Not _ID_Puesto.Equals(value) Then
                _ID_Puesto = value
                OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the column properties, this reference has no loaded flag, so reading it before
    ''' assignment returns Nothing instead of throwing. Nothing in this class keeps it in step with
    ''' ID_Setting.
    ''' </summary>
    Protected _Settings As Settings_O_Row
    Public Property Settings As Settings_O_Row
        Get
            Return _Settings
        End Get
        Set(value As Settings_O_Row)
            ' ChangeHandlers receives the outgoing row first, while _Settings still refers to it,
            ' and the incoming row second. Moving this call after the assignment would pass the
            ' new row twice.
            ChangeHandlers(_Settings, value)
            _Settings = value
            ' This event is raised on every assignment, even when the same row object or Nothing
            ' is assigned again, because there is no equality check here.
            OnPropertyChanged("Settings")
        End Set
    End Property
End Class

Public Class XSettings_O_List
    Inherits DatosList(Of XSettings_O_Row)

    Public ReadOnly Property SQL As XSettings_O_SQL
        Get
            ' Created on the first read. SQLBase returns the same object, so any join added
            ' through SQL.Settings is visible to the base list as well.
            If _SQL Is Nothing Then _SQL = New XSettings_O_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    Private _SQL As XSettings_O_SQL

End Class
