' Maps the Versiones table for the data layer in three pieces. VersionesSQL names the table and
' its columns and reports evnevioID as the key. VersionesList lazily creates one VersionesSQL and
' hands that same instance to its base through SQLBase, and VersionesRow stores one record's
' values. Each row property throws until it has been set once, and a setter raises a change notice
' only when the value really differs.
Imports EvnevioDatos

Public Class VersionesSQL
Inherits cDatosSQL
Public evnevioID As cFieldSQL(Of Int32)
Public Fecha As cFieldSQL(Of Date)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "Versiones"
    End Sub
End Class

Public Class VersionesList
Inherits DatosList(Of VersionesRow)
    Private _SQL As VersionesSQL
    Public ReadOnly Property SQL As VersionesSQL
        Get
            If (Me._SQL Is Nothing) Then Me._SQL = New VersionesSQL
            Return Me._SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class

Public Class VersionesRow
Inherits cRowBase
Protected l_evnevioID As Boolean
Protected _evnevioID As Int32
Protected l_Fecha As Boolean
Protected _Fecha As Date
    Public Property evnevioID As Int32
        Get
            If (Me.l_evnevioID = True) Then Return Me._evnevioID
            Throw Me.NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Int32)
            Me.l_evnevioID = True
			' The = comparison gives the same result as the Equals call used in the other row
			' classes. Writing 5 over 5 marks the field as set but raises no notice.
			If (Me._evnevioID = value) = False Then
				Me._evnevioID = value
				Me.OnPropertyChanged("evnevioID")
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
			If (Me._Fecha = value) = False Then
				Me._Fecha = value
				Me.OnPropertyChanged("Fecha")
			End If
		End Set
    End Property
End Class
