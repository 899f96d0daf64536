' Stand-in for the maker's data layer EvnevioDatos: the enums and types nested in the connection object.
Namespace EvnevioDatos
    Partial Public Class cADO

        ''' <summary>nLastError values: 0 is no error (both names are used); any other value is the server's error number.</summary>
        Public Enum eSQLError
            None = 0
            SQLErrNone = 0
            ''' <summary>An error that did not come from the server (no number of its own).</summary>
            SQLErrCliente = -1
        End Enum

        ''' <summary>What an application lock covers; the lock is named by table, ID and subtype, whatever the kind.</summary>
        Public Enum eLocks_Type
            TypeTableAndSub
            IDOnly
            Exclusive
            Ficha
            eLocks_Type_Ficha
            Query
            Bloquear
        End Enum

        ''' <summary>How long xLock waits for a lock held by another session, in seconds (Preguntar: no wait; there is no one to ask).</summary>
        Public Enum eLocks_Retry
            Preguntar = -1
            Segundos3 = 3
            _03_segundos = 3
        End Enum

        ''' <summary>The session's identity for the application locks.</summary>
        Public Class cVarsLocks
            Public cComputerName As String = ""
            Public cGrupoEmpresa As String = ""
            Public cUserNameWindows As String = ""
            Public nID_User As Integer
            Public nPID As Integer
        End Class

    End Class
End Namespace
