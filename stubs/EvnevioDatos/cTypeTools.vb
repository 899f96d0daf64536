' Stand-in for the maker's data layer EvnevioDatos: the module cTypeTools, which the project only imports.
Namespace EvnevioDatos
    Public Module cTypeTools
    End Module
End Namespace
