' Maps the Visitas table. VisitasSQL declares its columns and a lazily added join to Clientes.
' VisitasList owns one VisitasSQL and exposes it both typed and as the base cDatosSQL. VisitasRow
' holds one record's values plus an optional linked ClientesRow. Row values throw when read before
' being set, and their setters mark the field as set before deciding whether to notify.
Imports EvnevioDatos

#Region "Visitas"
Public Class VisitasSQL
Inherits cDatosSQL
Public evnevioID As cFieldSQL(Of Int32)
Public ID_Cliente As cFieldSQL(Of Int32)
Public Activo As cFieldSQL(Of Int32)
Public Fecha As cFieldSQL(Of Date)
Public Contacto As cFieldSQL(Of String)
Public Observaciones As cFieldSQL(Of String)
    ''' <summary>
    ''' The key column reported to the base class is evnevioID.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        ' This runs after MyBase.Init, so this name replaces whatever the base may have put in
        ' cTabla.
        Me.cTabla = "Visitas"
    End Sub

    Private _Clientes As ClientesSQL
''' <summary>
''' The join is built on first read and cached. JoinTabla therefore runs once per VisitasSQL, and
''' later reads return the same ClientesSQL without adding a second join. The join matches
''' Visitas.ID_Cliente to Clientes.evnevioID. Only a query that reads this property ever calls
''' JoinTabla for Clientes.
''' </summary>
Public ReadOnly Property Clientes As ClientesSQL
         Get
             If (Me._Clientes Is Nothing) Then
                 Me._Clientes = New ClientesSQL()
                 Me._Clientes.JoinTabla(Me, Me.ID_Cliente.IGUAL(Me._Clientes.evnevioID))
             End If
             Return Me._Clientes
         End Get
     End Property

End Class

Public Class VisitasList
Inherits DatosList(Of VisitasRow)
    Private _SQL As VisitasSQL
    Public ReadOnly Property SQL As VisitasSQL
        Get
            ' The query object is created once per list. Every later read of SQL or SQLBase
            ' returns that same instance, so joins and settings added to it persist for the life
            ' of the list.
            If (Me._SQL Is Nothing) Then Me._SQL = New VisitasSQL
            Return Me._SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

Public Class VisitasRow
Inherits cRowBase
Protected l_evnevioID As Boolean
Protected l_ID_Cliente As Boolean
Protected l_Activo As Boolean
Protected _evnevioID As Int32
Protected _ID_Cliente As Int32
Protected _Activo As Int32
Protected l_Fecha As Boolean
Protected _Fecha As Date
Protected l_Contacto As Boolean
Protected l_Observaciones As Boolean
Protected _Contacto As String
Protected _Observaciones As String
    ''' <summary>
    ''' The Int32 properties in this row share one shape. The flag records that a value was
    ''' assigned, and the getter refuses to return the default 0 before that. The setter notifies
    ''' only when Equals sees a different number.
    ''' </summary>
    Public Property evnevioID As Int32
        Get
            If (Me.l_evnevioID = True) Then Return Me._evnevioID
            Throw Me.NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Int32)
            Me.l_evnevioID = True
            If (Me._evnevioID.Equals(value) = False) Then
                Me._evnevioID = value
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property ID_Cliente As Int32
        Get
            If (Me.l_ID_Cliente = True) Then Return Me._ID_Cliente
            Throw Me.NoInicializado("ID_Cliente")
        End Get
        Set(ByVal value As Int32)
            Me.l_ID_Cliente = True
            If (Me._ID_Cliente.Equals(value) = False) Then
                Me._ID_Cliente = value
                Me.OnPropertyChanged("ID_Cliente")
            End If
        End Set
    End Property
    Public Property Activo As Int32
        Get
            If (Me.l_Activo = True) Then Return Me._Activo
            Throw Me.NoInicializado("Activo")
        End Get
        Set(ByVal value As Int32)
            Me.l_Activo = True
            ' Activo is an Int32, so any number, not just 0 or 1, is stored and compared as given.
            If (Me._Activo.Equals(value) = False) Then
                Me._Activo = value
                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property Fecha As Date
        Get
            If (Me.l_Fecha = True) Then Return Me._Fecha
            Throw Me.NoInicializado("Fecha")
        End Get
        Set(ByVal value As Date)
            Me.l_Fecha = True
            ' Date.Equals compares ticks, so two dates on the same day but at different times
            ' count as different and notify.
            If (Me._Fecha.Equals(value) = False) Then
                Me._Fecha = value
                Me.OnPropertyChanged("Fecha")
            End If
        End Set
    End Property
    Public Property Contacto As String
        Get
            If (Me.l_Contacto = True) Then Return Me._Contacto
            Throw Me.NoInicializado("Contacto")
        End Get
        Set(ByVal value As String)
            Me.l_Contacto = True
            ' When both the old and new text are Nothing, no notice fires. Going from text to
            ' Nothing makes Equals return False, so Nothing is stored and notified.
            If (Me._Contacto Is Nothing = False) Then
                If (Me._Contacto.Equals(value) = False) Then
                    Me._Contacto = value
                    Me.OnPropertyChanged("Contacto")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Contacto = value
                    Me.OnPropertyChanged("Contacto")
                End If
            End If
        End Set
    End Property
    Public Property Observaciones As String
        Get
            If (Me.l_Observaciones = True) Then Return Me._Observaciones
            Throw Me.NoInicializado("Observaciones")
        End Get
        Set(ByVal value As String)
            Me.l_Observaciones = True
            ' Null handling is the same as in Contacto. An empty string differs from Nothing, so
            ' going from Nothing to "" stores it and notifies.
            If (Me._Observaciones Is Nothing = False) Then
                If (Me._Observaciones.Equals(value) = False) Then
                    Me._Observaciones = value
                    Me.OnPropertyChanged("Observaciones")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Observaciones = value
                    Me.OnPropertyChanged("Observaciones")
                End If
            End If
        End Set
    End Property
Protected _Clientes As ClientesRow
    Public Property Clientes As ClientesRow
        Get
            Return Me._Clientes
        End Get
        Set(ByVal value As ClientesRow)
            ' ChangeHandlers gets the previous client row and the new one before the field
            ' changes. The notice then fires on every set, even when the same row is assigned
            ' again.
            ChangeHandlers(_Clientes, value)
            Me._Clientes = value
            Me.OnPropertyChanged("Clientes")
        End Set
    End Property
End Class
#End Region
