' Describes the Nombres table for query building, with one cFieldSQL per column and evnevioID as
' the row identifier, plus two joins and one computed alias that are created on demand. The first
' read of Paises or Provincias creates the related table description and calls JoinTabla once,
' with ID_Pais or ID_Provincia equal to that table's evnevioID, so a query carries only the joins
' it actually touched. NombresList owns a single NombresSQL, created on the first read of SQL or
' SQLBase.
Imports EvnevioDatos

Public Class NombresSQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public Sexo As cFieldSQL(Of Integer)
    Public Opciones As cFieldSQL(Of Integer)
    Public ID_Ficha As cFieldSQL(Of Integer)
    Public TipoFicha As cFieldSQL(Of Integer)
    Public ID_Etiqueta As cFieldSQL(Of Integer)
    Public ID_Comentario As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public FechaNacimiento As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public Apellidos As cFieldSQL(Of String)
    Public Cargo As cFieldSQL(Of String)
    Public NIF As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)
    Public LocalidadAux As cFieldSQL(Of String)
    Public Direccion As cFieldSQL(Of String)
    Public Telefono1 As cFieldSQL(Of String)
    Public Telefono2 As cFieldSQL(Of String)
    Public Movil As cFieldSQL(Of String)
    Public Fax As cFieldSQL(Of String)
    Public Email1 As cFieldSQL(Of String)
    Public Email2 As cFieldSQL(Of String)
    Public Localidad As cFieldSQL(Of String)
    Public Web As cFieldSQL(Of String)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        ' The table name is given here as a literal, and this class sets no AliasOriginal.
        Me.cTabla = "Nombres"
    End Sub

    Private _Paises As PaisesSQL
    Public ReadOnly Property Paises As PaisesSQL
        Get
            If _Paises Is Nothing Then
                _Paises = New PaisesSQL
                _Paises.JoinTabla(Me, ID_Pais.IGUAL(_Paises.evnevioID))
            End If
            Return _Paises
        End Get
    End Property
    Private _Provincias As ProvinciasSQL
    Public ReadOnly Property Provincias As ProvinciasSQL
        Get
            If _Provincias Is Nothing Then
                _Provincias = New ProvinciasSQL
                _Provincias.JoinTabla(Me, ID_Provincia.IGUAL(_Provincias.evnevioID))
            End If
            Return _Provincias
        End Get
    End Property

    Private _NombreApellidos As cAliasSQL
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            ' Concatenates Nombre, a space and Apellidos, then trims the right end, so Nombre
            ' 'Ana' with empty Apellidos yields 'Ana' rather than 'Ana '. The alias is built on
            ' the first read, and later reads reuse that same object.
            If _NombreApellidos Is Nothing Then _NombreApellidos = New cAliasSQL(CONCAT(Nombre, " ", Apellidos).RTRIM, "NombreApellidos", Me, False)
            Return _NombreApellidos
        End Get
    End Property
End Class

Public Class NombresList
    Inherits DatosList(Of NombresRow)

    Public ReadOnly Property SQL As NombresSQL
        Get
            ' SQLBase reads through this property, so both return the same instance and see the
            ' same conditions.
            If _SQL Is Nothing Then _SQL = New NombresSQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    Private _SQL As NombresSQL

End Class
