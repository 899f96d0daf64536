Imports EvnevioDatos
Imports EvnevioCtls

Public Class ConfigSQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Public ID_Puesto As cFieldSQL(Of Integer)
    Public ID_Usuario As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)
    Public ID_Serie As cFieldSQL(Of Integer)
    Public ID_SubSerie As cFieldSQL(Of Integer)
    Public NumFacturaSiguiente As cFieldSQL(Of Integer)
    Public NumAlbaranSiguiente As cFieldSQL(Of Integer)
    Public NumPedidoSiguiente As cFieldSQL(Of Integer)
    Public RegFiscalEmpresa As cFieldSQL(Of Integer)
    Public Flags_Opciones As cFieldSQL(Of Integer)
    Public Flags_Procesos As cFieldSQL(Of Integer)
    Public Flags_Importacion As cFieldSQL(Of Integer)
    Public YearNumber As cFieldSQL(Of Integer)

    Public ClaveSerie As cFieldSQL(Of String)
    Public ClaveSubSerie As cFieldSQL(Of String)
    Public Servidor As cFieldSQL(Of String)
    Public IP_Publica As cFieldSQL(Of String)
    Public BaseDatos As cFieldSQL(Of String)
    Public RutaDocVisitas As cFieldSQL(Of String)
    Public NombreUdsAux As cFieldSQL(Of String)
    Public ZonasClientes As cFieldSQL(Of String)

    Public ID_Delegacion As cFieldSQL(Of Integer)
    Public ID_Empresa As cFieldSQL(Of Integer)
    Public ID_AreaVenta As cFieldSQL(Of Integer)
    Public ID_Agente1 As cFieldSQL(Of Integer)
    Public ID_Agente2 As cFieldSQL(Of Integer)
    Public Opciones_Perfil As cFieldSQL(Of cEnums.eOpciones_Perfil)


    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = "Config"
    End Sub
End Class

Public Class ConfigList
    Inherits DatosList(Of ConfigRow)

    Private _SQL As ConfigSQL
    Public ReadOnly Property SQL() As ConfigSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New ConfigSQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property
End Class
