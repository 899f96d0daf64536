' Holds a list of DocCli rows and supplies a single, lazily created DocCli_NET_SQL as the query
' description that the base list uses.
Imports EvnevioDatos
Public Class DocCli_NET_List
    Inherits DatosList(Of DocCli_NET_Row)
    
    Private _SQL As DocCli_NET_SQL
    Public ReadOnly Property SQL As DocCli_NET_SQL
        Get
            If _SQL Is Nothing Then 
                _SQL = New DocCli_NET_SQL
            End If
            Return _SQL
        End Get
    End Property
    Public overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
