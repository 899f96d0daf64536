' Exposes a list of DocsRow records bound to one DocsSQL, created on first use and returned by
' both SQL and the SQLBase override.
Imports EvnevioDatos

Public Class DocsList
    Inherits DatosList(Of DocsRow)

    Private _SQL As DocsSQL
    Public ReadOnly Property SQL As DocsSQL
        Get
            ' Lazily built, so the SQL object exists only once something asks for it.
            If _SQL Is Nothing Then
                _SQL = New DocsSQL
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
