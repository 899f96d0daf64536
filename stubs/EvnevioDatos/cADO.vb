' Stand-in for the maker's data layer EvnevioDatos: the connection object, on MariaDB through MySqlConnector.
Imports System.Data

Namespace EvnevioDatos
    Public Class cADO
        ''' <summary>The principal connection, the one created with New cADO(True); the data layer runs on it by default.</summary>
        Friend Shared Property Principal As cADO

        ''' <summary>
        ''' Runs a T-SQL batch (translated for MariaDB) with its values as parameters (names "@__p0", "@__p1"…)
        ''' inside the connection's open transaction, and returns every result set in order; Nothing on error,
        ''' with nLastError and cLastMsgError set.
        ''' </summary>
        Friend Function EjecutarLote(cSQL As String, oParams As IDictionary(Of String, Object), Optional lOcultarError As Boolean = False) As DataSet
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
