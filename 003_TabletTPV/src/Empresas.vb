''' <summary>
''' Describes the company table for a query builder and offers a list bound to it. Empresas_NET_SQL
''' adds typed field handles and three computed aliases, each built on first read from the NIF, name
''' and surname fields and then cached on that builder instance. Empresas_NET_List creates one such
''' builder on demand and hands that same instance to its generic base through SQLBase.
''' </summary>
Public Class Empresas_NET_SQL
    Inherits DatosPersonales_NET_SQL

    Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaCreacion As EvnevioDatos.cFieldSQL(Of Date)

    Public NIF As EvnevioDatos.cFieldSQL(Of String)

    Public Apellido1 As EvnevioDatos.cFieldSQL(Of String)
    Public Apellido2 As EvnevioDatos.cFieldSQL(Of String)
    Public URL_Web As EvnevioDatos.cFieldSQL(Of String)
    Public Mascara_IBAN As EvnevioDatos.cFieldSQL(Of String)
    Public TextoProteccionDatos As EvnevioDatos.cFieldSQL(Of String)
    Public TextoRegMercantil As EvnevioDatos.cFieldSQL(Of String)
    Public TextoInversionSP As EvnevioDatos.cFieldSQL(Of String)
    Public NombreDto3 As EvnevioDatos.cFieldSQL(Of String)
    Public NombreDto4 As EvnevioDatos.cFieldSQL(Of String)
    Public NombreDto5 As EvnevioDatos.cFieldSQL(Of String)
    Public NombreDto6 As EvnevioDatos.cFieldSQL(Of String)
    Public Comentario As EvnevioDatos.cFieldSQL(Of String)

    Public RegFiscal As EvnevioDatos.cFieldSQL(Of cEnums.eRegFiscal)
    Public NumPuestos As EvnevioDatos.cFieldSQL(Of Integer)
    Public OpcionesPrivacidad As EvnevioDatos.cFieldSQL(Of Integer)
    Public DigitosVisiblesIBANextranjero As EvnevioDatos.cFieldSQL(Of Integer)
    Public NecesitaActualizarCierre As EvnevioDatos.cFieldSQL(Of Integer)

    Public ID_GrupoSeriesDefecto As EvnevioDatos.cFieldSQL(Of Integer)
    Public EjerciciosSaldo As EvnevioDatos.cFieldSQL(Of cEnums.eEmpresas_EjerciciosSaldo)
    Public PorcentajeIVADefecto As EvnevioDatos.cFieldSQL(Of Decimal)
    Public Opciones As EvnevioDatos.cFieldSQL(Of cEnums.eEmpresas_Opciones)
    Public PermitirCambiarFechaDocs As EvnevioDatos.cFieldSQL(Of cEnums.eEmpresas_PermitirCambiarFechaDocs)


    Private _NIFSinParentesis As EvnevioDatos.cAliasSQL
    Public ReadOnly Property NIFSinParentesis As EvnevioDatos.cAliasSQL
        Get
            ' Strips one pair of enclosing parentheses. When the first character is "(" and the
            ' last is ")", it takes LEN-2 characters starting at position 2. With SQL's one-based
            ' SUBSTRING, "(B123)" (6 characters) gives "B123". Any other value, such as "B123)",
            ' passes through unchanged.
            If _NIFSinParentesis Is Nothing Then _NIFSinParentesis = New EvnevioDatos.cAliasSQL(Me.IIF(Me.Y(Me.NIF.LEFT(1).IGUAL("("), Me.NIF.RIGHT(1).IGUAL(")")), Me.NIF.SUBSTRING(2, (Me.NIF.LEN - 2)), Me.NIF), "NIFSinParentesis", Me)
            Return _NIFSinParentesis
        End Get
    End Property

    Private _NombreApellidos As EvnevioDatos.cAliasSQL
    Public ReadOnly Property NombreApellidos As EvnevioDatos.cAliasSQL
        Get
            ' RTRIM removes only trailing blanks, so "Ana", "Ruiz", "" yields "Ana Ruiz". An empty
            ' first surname with a second one present leaves a double space in the middle.
            If _NombreApellidos Is Nothing Then _NombreApellidos = New EvnevioDatos.cAliasSQL(Me.CONCAT(Me.Nombre, " ", Me.Apellido1, " ", Me.Apellido2).RTRIM, "NombreApellidos", Me)
            Return _NombreApellidos
        End Get
    End Property

    Private _Apellidos As EvnevioDatos.cAliasSQL
    Public ReadOnly Property Apellidos As EvnevioDatos.cAliasSQL
        Get
            If _Apellidos Is Nothing Then _Apellidos = New EvnevioDatos.cAliasSQL(Me.CONCAT(Me.Apellido1, " ", Me.Apellido2).RTRIM, "Apellidos", Me)
            Return _Apellidos
        End Get
    End Property


    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            ' evnevioID is not declared in this class, so this key comes from
            ' DatosPersonales_NET_SQL.
            Return Me.evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()

        ' These are assigned after MyBase.Init, so they replace anything the base Init set for
        ' them.
        Me.cTabla = StructsEvnevio.xAppTablas.Empresas
        Me.AliasOriginal = "Empresas"
    End Sub

End Class

Public Class Empresas_NET_List
    Inherits EvnevioDatos.DatosList(Of Empresas_NET_Row)

    Private _SQL As Empresas_NET_SQL
    Public ReadOnly Property SQL As Empresas_NET_SQL
        Get
            ' The builder is created on first read. SQL and SQLBase then return this same object,
            ' so conditions set through either are seen through the other.
            If _SQL Is Nothing Then _SQL = New Empresas_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class
