' Stand-in for the maker's data layer EvnevioDatos: the module Titulos, which the project only imports.
Namespace EvnevioDatos
    Public Module Titulos
    End Module
End Namespace
