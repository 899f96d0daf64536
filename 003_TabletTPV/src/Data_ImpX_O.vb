' Describes the columns of the Data_ImpX table to the EvnevioDatos layer and pairs that
' description with a list type for its rows. Data_ImpX_O_SQL declares one typed field per column,
' grouped as integers, strings, decimals and dates, and on Init records the table constant and
' alias it belongs to. Data_ImpX_O_List creates a single Data_ImpX_O_SQL on first use and hands it
' to its DatosList base through SQLBase, so a list and its column description always travel
' together.
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' Column map for the Data_ImpX table. Each public field stands for one column, and evnevioID is
''' the key returned below.
''' </summary>
Public Class Data_ImpX_O_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Data_Imp As cFieldSQL(Of Integer)
    Public TipoContenido As cFieldSQL(Of Integer)
    Public TipoOrigen As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)

    Public TipoFicha As cFieldSQL(Of Integer)
    Public ID_CuentaEspecial As cFieldSQL(Of Integer)

    Public ID_GrupoImpuesto As cFieldSQL(Of Integer)
    Public ID_Familia As cFieldSQL(Of Integer)
    Public ID_Categoria1 As cFieldSQL(Of Integer)
    Public ID_PaisPublicacion As cFieldSQL(Of Integer)
    Public ID_Fabricante As cFieldSQL(Of Integer)
    Public Paginas As cFieldSQL(Of Integer)
    Public Ancho As cFieldSQL(Of Integer)
    Public Alto As cFieldSQL(Of Integer)
    Public Grueso As cFieldSQL(Of Integer)

    Public Fande_Encuadernacion As cFieldSQL(Of Integer)
    Public Fande_IdiomaOriginal As cFieldSQL(Of Integer)
    Public Fande_IdiomaPublicacion As cFieldSQL(Of Integer)
    Public Fande_Estado As cFieldSQL(Of Integer)
    Public Fande_TipoProducto As cFieldSQL(Of Integer)
    Public Fande_Audiencia As cFieldSQL(Of Integer)
    Public Fande_NivelLectura As cFieldSQL(Of Integer)
    Public NivelTexto As cFieldSQL(Of Integer)
    Public ID_Curso As cFieldSQL(Of Integer)
    Public ID_Asignatura As cFieldSQL(Of Integer)
    Public ComunidadAutonoma As cFieldSQL(Of Integer)

    Public Volumenes As cFieldSQL(Of Integer)
    Public NumIlustracionesColor As cFieldSQL(Of Integer)

    Public Articulos_Opciones As cFieldSQL(Of Integer)
    Public TipoPrecio As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)

    Public FlagsDocX As cFieldSQL(Of Integer)
    Public TipoArbol As cFieldSQL(Of Integer)
    Public ID_RamaOriginal As cFieldSQL(Of Integer)
    Public ID_RamaPadreOriginal As cFieldSQL(Of Integer)
    Public ComprarUdsAux As cFieldSQL(Of Integer)

    Public Nombre As cFieldSQL(Of String)
    Public Barras As cFieldSQL(Of String)
    Public BarrasProveedor As cFieldSQL(Of String)
    Public ObraCompleta As cFieldSQL(Of String)
    Public Subtitulo As cFieldSQL(Of String)
    Public Edicion As cFieldSQL(Of String)
    Public PalabrasClave As cFieldSQL(Of String)
    Public Coleccion As cFieldSQL(Of String)
    Public NumeroColeccion As cFieldSQL(Of String)
    Public NumeroVolumen As cFieldSQL(Of String)
    Public DatosMedio As cFieldSQL(Of String)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)

    Public PrecioVenta As cFieldSQL(Of Decimal)
    Public PrecioCoste As cFieldSQL(Of Decimal)
    Public DtoLinea As cFieldSQL(Of Decimal)
    Public Uds As cFieldSQL(Of Decimal)
    Public UdsAux As cFieldSQL(Of Decimal)
    Public UdsRegalo As cFieldSQL(Of Decimal)

    Public BaseImponible As cFieldSQL(Of Decimal)
    Public PorcentajeIVA As cFieldSQL(Of Decimal)
    Public PorcentajeRE As cFieldSQL(Of Decimal)
    Public ImporteIVA As cFieldSQL(Of Decimal)
    Public ImporteRE As cFieldSQL(Of Decimal)
    Public Peso As cFieldSQL(Of Decimal)
    Public ImportePago As cFieldSQL(Of Decimal)


    Public FechaInicioValidez As cFieldSQL(Of Date)
    Public FechaFinValidez As cFieldSQL(Of Date)
    Public FechaEdicion As cFieldSQL(Of Date)
    Public FechaDisponibilidad As cFieldSQL(Of Date)

    ''' <summary>
    ''' Hands the base class the evnevioID field object itself, typed as cAliasSQL, as the table's
    ''' identifier.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property


    Protected Overrides Sub Init()
        ' MyBase.Init runs first, so the table and alias set on the next two lines are the values
        ' left in place after it, whatever the base assigns to them.
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Data_ImpX
        AliasOriginal = "Data_ImpX"
    End Sub

End Class

''' <summary>
''' Holds Data_ImpX records as Data_ImpX_O_Row items and supplies the base list with the matching
''' column description through SQLBase.
''' </summary>
Public Class Data_ImpX_O_List
    Inherits DatosList(Of Data_ImpX_O_Row)


    Private _SQL As Data_ImpX_O_SQL

    ''' <summary>
    ''' Created on first read and then kept in _SQL, so every read through SQL or SQLBase on one
    ''' list returns the same Data_ImpX_O_SQL instance.
    ''' </summary>
    Public ReadOnly Property SQL As Data_ImpX_O_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Data_ImpX_O_SQL
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Returns the same instance as SQL under the base type cDatosSQL, so base-class code works
    ''' with this list's column map without knowing its concrete type.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
