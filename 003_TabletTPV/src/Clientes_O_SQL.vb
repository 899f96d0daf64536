' Describes the client table as typed column objects, names the table and its default alias in
' Init, and offers joined query objects built on demand. Each join property creates its related
' object on first read, may give it its own alias, and registers it against this instance through
' JoinTabla with an equality condition between a column here and one there. The object is then
' cached, so later reads reuse it. The two self-joins get their own alias names, so the same
' client table can appear under three names in one query.
Imports EvnevioDatos

Public Class Clientes_O_SQL
    Inherits cDatosSQL
    ''' <summary>
    ''' evnevioID plays two roles: it is the value of IdentificadorTabla, and it is the target of
    ''' the FichaFiscal and FichaVarios self-joins. It is also the source column for the
    ''' ClientesLocal join, where the match runs the other way.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Int32)
    Public Activo As cFieldSQL(Of Int32)
    Public ID_Central As cFieldSQL(Of Int32)
    Public Tipo As cFieldSQL(Of Int32)
    Public ID_FichaFiscal As cFieldSQL(Of Int32)
    Public ID_FichaVarios As cFieldSQL(Of Int32)
    Public ID_Grupo As cFieldSQL(Of Int32)
    Public ID_Nombre As cFieldSQL(Of Int32)
    Public ID_EtiquetaFiscal As cFieldSQL(Of Int32)
    Public ID_EtiquetaEnvio As cFieldSQL(Of Int32)
    Public RegFiscal As cFieldSQL(Of Int32)
    Public ID_Agente As cFieldSQL(Of Int32)
    Public ID_Transportista As cFieldSQL(Of Int32)
    Public TipoPortes As cFieldSQL(Of Int32)
    Public ID_Horario As cFieldSQL(Of Int32)
    Public ID_Tarifa As cFieldSQL(Of Int32)
    Public ID_TarifaExcepciones As cFieldSQL(Of Int32)
    Public ID_ComoPago As cFieldSQL(Of Int32)
    Public ID_CuandoPago As cFieldSQL(Of Int32)
    Public ID_Aviso As cFieldSQL(Of Int32)
    Public ID_Agencia As cFieldSQL(Of Int32)
    Public ID_TarifaHotel As cFieldSQL(Of Int32)
    Public DistribucionCargos As cFieldSQL(Of Int32)
    Public ID_PaisNacionalidad As cFieldSQL(Of Int32)
    Public TipoIdentificacion As cFieldSQL(Of Int32)
    Public ID_Cuenta As cFieldSQL(Of Int32)
    Public ID_CuentaIngresos As cFieldSQL(Of Int32)
    Public ID_Retencion As cFieldSQL(Of Int32)
    Public CodigoFOX As cFieldSQL(Of Int32)
    Public Opciones As cFieldSQL(Of Int32)
    Public Copias_Factura As cFieldSQL(Of Int32)
    Public Copias_Albaran As cFieldSQL(Of Int32)
    Public Copias_Presupuesto As cFieldSQL(Of Int32)
    Public Copias_Ticket As cFieldSQL(Of Int32)
    Public TipoClienteSCard As cFieldSQL(Of Int32)
    Public NumSCards As cFieldSQL(Of Int32)
    Public DiaPago1 As cFieldSQL(Of Int32)
    Public DiaPago2 As cFieldSQL(Of Int32)
    Public ID_Comentario As cFieldSQL(Of Int32)
    ''' <summary>
    ''' The remaining columns are grouped by their value type: Int32 above, then DateTime, String
    ''' and Decimal.
    ''' </summary>
    Public FechaAlta As cFieldSQL(Of DateTime)
    Public FechaModificacion As cFieldSQL(Of DateTime)
    Public FechaSincronizacion As cFieldSQL(Of DateTime)
    Public CaducidadTCredito As cFieldSQL(Of DateTime)
    Public FechaExpedicion As cFieldSQL(Of DateTime)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public NombreFiscal As cFieldSQL(Of String)
    Public TarjetaCredito As cFieldSQL(Of String)
    Public CodigoTarjetaCliente As cFieldSQL(Of String)
    Public Padre As cFieldSQL(Of String)
    Public Madre As cFieldSQL(Of String)
    Public LocalidadNac As cFieldSQL(Of String)
    Public ProvinciaNac As cFieldSQL(Of String)
    Public UsarDireccion As cFieldSQL(Of String)
    Public BuzonFANDE As cFieldSQL(Of String)
    Public EMailFANDE As cFieldSQL(Of String)
    Public URL_Web As cFieldSQL(Of String)
    Public Lista_PDAs As cFieldSQL(Of String)
    Public Cod_NuestraEmpresa As cFieldSQL(Of String)
    Public DtoLinea As cFieldSQL(Of Decimal)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public Riesgo As cFieldSQL(Of Decimal)
    Public Cuota As cFieldSQL(Of Decimal)
    Public PedidoMinimo As cFieldSQL(Of Decimal)
    
    ''' <summary>
    ''' evnevioID is the key column that the joins below match against.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    
    ''' <summary>
    ''' MyBase.Init runs first, and only then are the table and the default alias "Clientes" set.
    ''' The self-join properties assign a different AliasOriginal to their copies before calling
    ''' JoinTabla.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Clientes
        Me.AliasOriginal = "Clientes"
    End Sub
    
    ''' <summary>
    ''' Stays Nothing until the property is first read, so the join is added only when a query
    ''' actually uses it.
    ''' </summary>
    Private _Clientes_FichaFiscal As Clientes_O_SQL
    Public ReadOnly Property Clientes_FichaFiscal As Clientes_O_SQL
        Get
            If _Clientes_FichaFiscal Is Nothing Then
                _Clientes_FichaFiscal = New Clientes_O_SQL()
                _Clientes_FichaFiscal.AliasOriginal = "Clientes_FichaFiscal"
                ' This row's ID_FichaFiscal must equal the joined row's evnevioID.
                _Clientes_FichaFiscal.JoinTabla(Me, ID_FichaFiscal.IGUAL(_Clientes_FichaFiscal.evnevioID))
            End If
            ' Later reads return the cached object without calling JoinTabla again, so the join
            ' condition is registered only once per instance.
            Return _Clientes_FichaFiscal
        End Get
    End Property
    
    Private _Clientes_FichaVarios As Clientes_O_SQL
    Public ReadOnly Property Clientes_FichaVarios As Clientes_O_SQL
        Get
            If _Clientes_FichaVarios Is Nothing Then
                _Clientes_FichaVarios = New Clientes_O_SQL()
                _Clientes_FichaVarios.AliasOriginal = "Clientes_FichaVarios"
                ' This follows the FichaFiscal pattern but uses ID_FichaVarios. For example, if
                ' ID_FichaVarios is 7, the joined copy is the client row whose evnevioID is 7.
                _Clientes_FichaVarios.JoinTabla(Me, ID_FichaVarios.IGUAL(_Clientes_FichaVarios.evnevioID))
            End If
            Return _Clientes_FichaVarios
        End Get
    End Property
    
    Private _Nombres As Nombres_O_SQL
    Public ReadOnly Property Nombres As Nombres_O_SQL
        Get
            If _Nombres Is Nothing Then
                _Nombres = New Nombres_O_SQL()
                ' No alias is assigned here, so the joined names object keeps whatever alias
                ' Nombres_O_SQL gives itself. The condition matches this row's ID_Nombre to the
                ' evnevioID of Nombres_O_SQL.
                _Nombres.JoinTabla(Me, ID_Nombre.IGUAL(_Nombres.evnevioID))
            End If
            Return _Nombres
        End Get
    End Property
    
    Private _ClientesLocal As ClientesSQL
    Public ReadOnly Property ClientesLocal As ClientesSQL
        Get
            If _ClientesLocal Is Nothing Then
                _ClientesLocal = New ClientesSQL()
                ' The joined object is a ClientesSQL, not another Clientes_O_SQL, and it is given
                ' the alias "ClientesLocal".
                _ClientesLocal.AliasOriginal = "ClientesLocal"
                ' The link runs the other way here: the local row's ID_Origen points back to this
                ' row's evnevioID.
                _ClientesLocal.JoinTabla(Me, Me.evnevioID.IGUAL(_ClientesLocal.ID_Origen))
            End If
            ' Like the other join properties, this returns the same cached object on every read
            ' after the first.
            Return _ClientesLocal
        End Get
    End Property
    
End Class
