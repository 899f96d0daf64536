' Exposes a list of DocsXRow records bound to one DocsXSQL, created lazily and shared through SQL
' and SQLBase.
Imports EvnevioDatos

Public Class DocsXList
    Inherits DatosList(Of DocsXRow)

    Private _SQL As DocsXSQL
    Public ReadOnly Property SQL As DocsXSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New DocsXSQL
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
