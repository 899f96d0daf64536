' Exposes a list of FamiliasRow records bound to one FamiliasSQL, created lazily and shared
' through SQL and SQLBase.
Imports EvnevioDatos

Public Class FamiliasList
    Inherits DatosList(Of FamiliasRow)

    Private _SQL As FamiliasSQL
    Public ReadOnly Property SQL As FamiliasSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New FamiliasSQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
