' Describes the Proveedores table for query building. ProveedoresSQL names the table and its
' columns, and ProveedoresList hands out one cached ProveedoresSQL. PaisesSQL, ProvinciasSQL,
' MetodosPagoSQL and the two origin tables are joined only when their property is first read. Each
' join matches one foreign-key column of Proveedores against the related table's evnevioID.
Imports EvnevioDatos

''' <summary>
''' Maps the "Proveedores" table with evnevioID as the key.
''' </summary>
Public Class ProveedoresSQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public RegFiscal As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public Apellidos As cFieldSQL(Of String)
    Public NIF As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)
    Public Direccion As cFieldSQL(Of String)
    Public Telefono1 As cFieldSQL(Of String)
    Public Telefono2 As cFieldSQL(Of String)
    Public Movil As cFieldSQL(Of String)
    Public Fax As cFieldSQL(Of String)
    Public Localidad As cFieldSQL(Of String)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public DtoLinea As cFieldSQL(Of Decimal)
    ''' <summary>
    ''' Private caches for the lazily built joins and alias; each stays Nothing until its property
    ''' is first read.
    ''' </summary>
    Private _NombreApellidos As cAliasSQL
    Private _Paises As PaisesSQL
    Private _Provincias As ProvinciasSQL
    Private _MetodosPago As MetodosPagoSQL
    Private _Proveedores_Origen As Proveedores_O_SQL
    Private _Proveedores_OrigenNET As Proveedores_NET_SQL

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' cTabla is assigned after MyBase.Init, replacing whatever the base initialisation left there.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Proveedores"
    End Sub
    Public ReadOnly Property Paises As PaisesSQL
        Get
            If _Paises Is Nothing Then
                _Paises = New PaisesSQL
                ' JoinTabla is called only inside the Nothing check, so repeated reads of Paises
                ' reuse the same object and call JoinTabla once.
                _Paises.JoinTabla(Me, ID_Pais.IGUAL(_Paises.evnevioID))
            End If
            Return _Paises
        End Get
    End Property
    Public ReadOnly Property Provincias As ProvinciasSQL
        Get
            If _Provincias Is Nothing Then
                _Provincias = New ProvinciasSQL
                _Provincias.JoinTabla(Me, ID_Provincia.IGUAL(_Provincias.evnevioID))
            End If
            Return _Provincias
        End Get
    End Property
    Public ReadOnly Property MetodosPago As MetodosPagoSQL
        Get
            If _MetodosPago Is Nothing Then
                _MetodosPago = New MetodosPagoSQL
                _MetodosPago.JoinTabla(Me, ID_ComoPago.IGUAL(_MetodosPago.evnevioID))
            End If
            Return _MetodosPago
        End Get
    End Property
    Public ReadOnly Property Proveedores_Origen As Proveedores_O_SQL
        Get
            If _Proveedores_Origen Is Nothing Then
                _Proveedores_Origen = New Proveedores_O_SQL
                ' Proveedores_Origen and Proveedores_OrigenNET both join on ID_Origen; each is
                ' given a distinct AliasOriginal before JoinTabla is called.
                _Proveedores_Origen.AliasOriginal = "Proveedores_Origen"
                _Proveedores_Origen.JoinTabla(Me, ID_Origen.IGUAL(_Proveedores_Origen.evnevioID))
            End If
            Return _Proveedores_Origen
        End Get
    End Property
    Public ReadOnly Property Proveedores_OrigenNET As Proveedores_NET_SQL
        Get
            If _Proveedores_OrigenNET Is Nothing Then
                _Proveedores_OrigenNET = New Proveedores_NET_SQL
                _Proveedores_OrigenNET.AliasOriginal = "Proveedores_OrigenNET"
                _Proveedores_OrigenNET.JoinTabla(Me, ID_Origen.IGUAL(_Proveedores_OrigenNET.evnevioID))
            End If
            Return _Proveedores_OrigenNET
        End Get
    End Property
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            ' Built once from CONCAT of Nombre, a single space and Apellidos, passed through
            ' RTRIM, and exposed under the name NombreApellidos.
            If _NombreApellidos Is Nothing Then
                _NombreApellidos = New cAliasSQL(
                    CONCAT(Nombre, " ", Apellidos).RTRIM,
                    "NombreApellidos", Me, False)
            End If
            Return _NombreApellidos
        End Get
    End Property
End Class

Public Class ProveedoresList
    Inherits DatosList(Of ProveedoresRow)

#Region "Informacion Tabla"
    Private _SQL As ProveedoresSQL
    Public ReadOnly Property SQL As ProveedoresSQL
        Get
            ' Lazily created and cached in the same way as GruposList.SQL, so SQL and SQLBase
            ' return one shared ProveedoresSQL.
            If _SQL Is Nothing Then
                _SQL = New ProveedoresSQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
#End Region

End Class
