' Stand-in for StructsEvnevio's shared instances: the session's settings and table names.
Namespace StructsEvnevio
    Public Module AppStructs
        Public xAppVars As New cAppVars
        Public xAppTablas As New cAppTablas
    End Module
End Namespace
