' Stand-in for the maker's data layer EvnevioDatos: the module SysDatosConfig, which the project only imports.
Namespace EvnevioDatos
    Public Module SysDatosConfig
    End Module
End Namespace
