' Stand-in for the maker's data layer EvnevioDatos: the module EnumSql, which the project only imports.
Namespace EvnevioDatos
    Public Module EnumSql
    End Module
End Namespace
