' Stand-in for the maker's data layer EvnevioDatos: the module RutReflection, which the project only imports.
Namespace EvnevioDatos
    Public Module RutReflection
    End Module
End Namespace
