' Stand-in for the maker's data layer EvnevioDatos: the module ObjectHelpers, which the project only imports.
Namespace EvnevioDatos
    Public Module ObjectHelpers
    End Module
End Namespace
