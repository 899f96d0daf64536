' Stand-in for the maker's data layer EvnevioDatos: the error codes compared with cADO.nLastError.
Namespace EvnevioDatos
    Public NotInheritable Class cError
        Public Const SCP_NoError As Integer = 0
    End Class

    ''' <summary>Error codes of the connection (cADO.nLastError); 0 is no error.</summary>
    Public Enum eError
        None = 0
    End Enum
End Namespace
