' Stand-in for the maker's data layer EvnevioDatos: the enums of the query builder and of its callers.
Namespace EvnevioDatos

    ''' <summary>Sort direction.</summary>
    Public Enum eOrden
        Asc = 0
        Desc = 1
        ''' <summary>Adds to the current sort instead of replacing it.</summary>
        Add = 2
    End Enum

    ''' <summary>Data types of declared variables and columns.</summary>
    Public Enum eSystemType
        [String] = 0
        [Boolean] = 1
        KTipoEntero = 2
    End Enum

    ''' <summary>SQL data types of CAST.</summary>
    Public Enum eTipoDatoSQL
        KTipoNumerico = 0
    End Enum

    ''' <summary>Origin of an image or resource.</summary>
    Public Enum TipoOrigen
        ''' <summary>The company logo (the LogoEmpresa origin of AppBlobs).</summary>
        Logo = 4
    End Enum

    ''' <summary>Who a receivable or payable belongs to.</summary>
    Public Enum eTipoQuien
        Prov = 2
    End Enum

    ''' <summary>Kind of receivable/payable.</summary>
    Public Enum eEfectosTipo
        Cobro = 1
    End Enum

End Namespace
