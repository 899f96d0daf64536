' Maps the Zonas table with the same three-part layout. ZonasSQL lists the evnevioID, Activo and
' Nombre columns and names evnevioID as the key. ZonasList creates its ZonasSQL on demand and
' returns it through both SQL and SQLBase, and ZonasRow holds one record.
Imports EvnevioDatos

Public Class ZonasSQL
Inherits cDatosSQL
Public evnevioID As cFieldSQL(Of Int32)
Public Activo As cFieldSQL(Of Int32)
Public Nombre As cFieldSQL(Of String)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        ' This is set after MyBase.Init, so the literal table name is what the base class uses.
        Me.cTabla = "Zonas"
    End Sub

End Class

Public Class ZonasList
Inherits DatosList(Of ZonasRow)
    Private _SQL As ZonasSQL
    Public ReadOnly Property SQL As ZonasSQL
        Get
            If (Me._SQL Is Nothing) Then Me._SQL = New ZonasSQL
            Return Me._SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

Public Class ZonasRow
Inherits cRowBase
Protected l_evnevioID As Boolean
Protected l_Activo As Boolean
Protected _evnevioID As Int32
Protected _Activo As Int32
Protected l_Nombre As Boolean
Protected _Nombre As String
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
    Public Property Nombre As String
        Get
            If (Me.l_Nombre = True) Then Return Me._Nombre
            Throw Me.NoInicializado("Nombre")
        End Get
        Set(ByVal value As String)
            Me.l_Nombre = True
            ' A stored Nothing followed by Nothing leaves the row untouched. A stored "Norte"
            ' followed by Nothing stores Nothing and notifies, because Equals(Nothing) is False.
            If (Me._Nombre Is Nothing = False) Then
                If (Me._Nombre.Equals(value) = False) Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            Else
                If (value Is Nothing = False) Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Public Property Activo As Int32
        Get
            If (Me.l_Activo = True) Then Return Me._Activo
            Throw Me.NoInicializado("Activo")
        End Get
        Set(ByVal value As Int32)
            ' The flag is set even when the value matches, so writing 0 to a fresh row makes
            ' Activo readable as 0 without any notice.
            Me.l_Activo = True
            If (Me._Activo.Equals(value) = False) Then
                Me._Activo = value
                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property

End Class
