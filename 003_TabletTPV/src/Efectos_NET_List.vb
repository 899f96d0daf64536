' Typed list of Efectos_NET_Row rows. Its SQL description is an Efectos_NET_SQL created on first
' use and reused afterwards, and SQLBase returns that same instance.
Imports EvnevioDatos

Public Class Efectos_NET_List
    Inherits DatosList(Of Efectos_NET_Row)

    Private _SQL As Efectos_NET_SQL
    Public Shadows ReadOnly Property SQL() As Efectos_NET_SQL
        Get
            If IsNothing(_SQL) Then _SQL = New Efectos_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
