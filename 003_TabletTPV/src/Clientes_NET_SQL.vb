' Describes the Clientes table for the query layer as typed cFieldSQL columns, and adds computed
' expressions and joins to related tables. Each computed alias and each joined table is built
' lazily on first access and then cached, so its expression or join condition is fixed at that
' moment. The ClientesX join reads the company filter from SetFieldEmpresaClientesX or
' ID_EmpresaActualClientesX, so either one must be set before ClientesX is first read.
' Clientes_NET_List binds one lazily created Clientes_NET_SQL to a list of Clientes_NET_Row.
Imports EvnevioDatos

Public Class Clientes_NET_SQL
    Inherits DatosPersonales_NET_SQL

    ''' <summary>
    ''' Each public field is a typed column descriptor; its generic argument (enum, Date, String,
    ''' Integer, Decimal) is the type the column is read as.
    ''' </summary>
    Public Activo As cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public FechaNacimiento As cFieldSQL(Of Date)
    Public CaducidadTCredito As cFieldSQL(Of Date)
    Public FechaExpedicion As cFieldSQL(Of Date)
    Public FechaUltimaVisita As cFieldSQL(Of Date)
    Public NIF As cFieldSQL(Of String)
    Public Referencia As cFieldSQL(Of String)
    Public Apellido1 As cFieldSQL(Of String)
    Public Apellido2 As cFieldSQL(Of String)
    Public AliasNombre As cFieldSQL(Of String)
    Public Cargo As cFieldSQL(Of String)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public EtiquetaFiscal As cFieldSQL(Of String)
    Public ComentarioVisita As cFieldSQL(Of String)
    Public EtiquetaEnvio As cFieldSQL(Of String)
    Public NombreFiscal As cFieldSQL(Of String)
    Public Horario As cFieldSQL(Of String)
    Public TarjetaCredito As cFieldSQL(Of String)
    Public CodigoTarjetaCliente As cFieldSQL(Of String)
    Public Aviso As cFieldSQL(Of String)
    Public BuzonFANDE As cFieldSQL(Of String)
    Public EMailFANDE As cFieldSQL(Of String)
    Public URL_Web As cFieldSQL(Of String)
    Public Cod_NuestraEmpresa As cFieldSQL(Of String)
    Public CodigoCentroEFactura As cFieldSQL(Of String)
    Public WebUser As cFieldSQL(Of String)
    Public WebPassword As cFieldSQL(Of String)
    Public LocalidadWeb As cFieldSQL(Of String)
    Public ProvinciaWeb As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public Messenger_Telefono As cFieldSQL(Of String)
    Public Sexo As cFieldSQL(Of cEnums.eSexo)
    Public Tipo As cFieldSQL(Of cEnums.eClientes_Tipo)
    Public ID_FichaFiscal As cFieldSQL(Of Integer)
    Public ID_FichaVarios As cFieldSQL(Of Integer)
    Public ID_Grupo As cFieldSQL(Of Integer)
    Public ID_Zona As cFieldSQL(Of Integer)
    Public ID_Transportista As cFieldSQL(Of Integer)
    Public ID_ContactoExterno As cFieldSQL(Of Integer)
    Public ID_Agencia As cFieldSQL(Of Integer)
    Public ID_TipoContingente As cFieldSQL(Of Integer)
    Public ID_PaisNacionalidad As cFieldSQL(Of Integer)
    Public ID_GrupoINE As cFieldSQL(Of Integer)
    Public ID_Cuenta As cFieldSQL(Of Integer)
    Public ID_CuentaIngresos As cFieldSQL(Of Integer)
    Public ID_Retencion As cFieldSQL(Of Integer)
    Public Copias_Factura As cFieldSQL(Of Integer)
    Public Copias_Albaran As cFieldSQL(Of Integer)
    Public Copias_Presupuesto As cFieldSQL(Of Integer)
    Public Copias_Ticket As cFieldSQL(Of Integer)
    Public TipoClienteSCard As cFieldSQL(Of Integer)
    Public NumSCards As cFieldSQL(Of Integer)
    Public ID_Moneda As cFieldSQL(Of Integer)
    Public NoReintentarEfectoRechazado As cFieldSQL(Of Integer)
    Public ActivoInternet As cFieldSQL(Of Integer)
    Public ID_ReceptorEFactura As cFieldSQL(Of Integer)
    Public ID_PagadorEFactura As cFieldSQL(Of Integer)
    Public ID_ContableEFactura As cFieldSQL(Of Integer)
    Public ID_WebClient As cFieldSQL(Of Integer)
    Public ID_FormaEnvio As cFieldSQL(Of Integer)
    Public OrdenZona As cFieldSQL(Of Integer)
    Public RegFiscal As cFieldSQL(Of cEnums.eRegFiscal)
    Public TipoPortes As cFieldSQL(Of cEnums.eTipoPortes)
    Public Riesgo As cFieldSQL(Of Decimal)
    Public Cuota As cFieldSQL(Of Decimal)
    Public PedidoMinimo As cFieldSQL(Of Decimal)
    Public PorcReduccionComisiones As cFieldSQL(Of Decimal)
    Public NumDocsRiesgo As cFieldSQL(Of Integer)
    Public DistribucionCargos As cFieldSQL(Of cEnums.eClientes_DistribucionCargos)
    Public TipoINE As cFieldSQL(Of cEnums.eTipoINE)
    Public TipoIdentificacion As cFieldSQL(Of cEnums.eTipoIdentificacion)
    Public UsarDirFacturas As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public UsarDirAlbaranes As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public UsarDirPresupuestos As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public UsarDirTickets As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public OpcionesDoc As cFieldSQL(Of cEnums.eClientes_OpcionesDoc)
    Public Opciones As cFieldSQL(Of cEnums.eClientes_Opciones)
    Public Messenger_Opciones As cFieldSQL(Of cEnums.eMessenger_Opciones)
    ''' <summary>
    ''' Typed with a day-of-week bitmask enum, so one value can combine several days.
    ''' </summary>
    Public DiasSemana As cFieldSQL(Of EvnevioCtls.eDiasSemanaBitMask)
    Private _ClientesLocal As ClientesSQL

    ''' <summary>
    ''' evnevioID (declared in DatosPersonales_NET_SQL) is the key that joins and row identity are based on.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        ' Base initialisation runs first; the table and alias set afterwards override whatever the
        ' base assigned.
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Clientes
        Me.AliasOriginal = "Clientes"
    End Sub

    Private _NombreApellidos As cAliasSQL
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            If _NombreApellidos Is Nothing Then
                ' Joins Nombre, Apellido1 and Apellido2 with single spaces and applies RTRIM to
                ' the result. Only the right side is trimmed, so an empty Nombre still leaves a
                ' leading space.
                _NombreApellidos = New cAliasSQL(CONCAT(Me.Nombre, " ", Me.Apellido1, " ", Me.Apellido2).RTRIM, "NombreApellidos", Me, False)
            End If
            Return _NombreApellidos
        End Get
    End Property
    Private _Apellidos As cAliasSQL
    Public ReadOnly Property Apellidos As cAliasSQL
        Get
            If _Apellidos Is Nothing Then
                _Apellidos = New cAliasSQL(CONCAT(Me.Apellido1, " ", Me.Apellido2).RTRIM, "Apellidos", Me, False)
            End If
            Return _Apellidos
        End Get
    End Property
    Private _NombreFiscalreal As cAliasSQL
    Public ReadOnly Property NombreFiscalReal As cAliasSQL
        Get
            If _NombreFiscalreal Is Nothing Then
                ' Reading this property also creates the Clientes_FichaFiscal join. The value is
                ' taken from the fiscal record, not from this client's own row: its NombreFiscal
                ' when that is not empty, otherwise its NombreApellidos.
                _NombreFiscalreal = New cAliasSQL(IIF(Me.Clientes_FichaFiscal.NombreFiscal.ISEMPTY, Me.Clientes_FichaFiscal.NombreApellidos, Me.Clientes_FichaFiscal.NombreFiscal), "NombreFiscalReal", Me, False)
            End If
            Return _NombreFiscalreal
        End Get
    End Property
    ''' <summary>
    ''' Optional SQL expression for the company used in the ClientesX join; when it is Nothing, the
    ''' constant ID_EmpresaActualClientesX is used instead.
    ''' </summary>
    Private FieldEmpresaClientesX As cAliasSQL
    Public Sub SetFieldEmpresaClientesX(oCampo As cAliasSQL)
        FieldEmpresaClientesX = oCampo
    End Sub
    ''' <summary>
    ''' Read only when ClientesX is first built; if it has never been set, the join compares against
    ''' 0.
    ''' </summary>
    Public Property ID_EmpresaActualClientesX As Integer

    Public ReadOnly Property ClientesLocal As ClientesSQL
        Get
            If _ClientesLocal Is Nothing Then
                _ClientesLocal = New ClientesSQL
                _ClientesLocal.AliasOriginal = "ClientesLocal"
                ' Links local client rows whose ID_Origen equals this client's evnevioID.
                _ClientesLocal.JoinTabla(Me, Me.evnevioID.IGUAL(_ClientesLocal.ID_Origen))
            End If
            Return _ClientesLocal
        End Get
    End Property

    Private _Clientes_FichaFiscal As Clientes_NET_SQL
    Public ReadOnly Property Clientes_FichaFiscal As Clientes_NET_SQL
        Get
            If Me._Clientes_FichaFiscal Is Nothing Then
                Me._Clientes_FichaFiscal = New Clientes_NET_SQL
                Me._Clientes_FichaFiscal.AliasOriginal = "Clientes_FichaFiscal"
                ' Self-join: a second copy of Clientes, aliased Clientes_FichaFiscal, matched
                ' where its evnevioID equals this row's ID_FichaFiscal, so one client can point to
                ' another client's record for its fiscal data.
                Me._Clientes_FichaFiscal.JoinTabla(Me, Me.ID_FichaFiscal.IGUAL(Me._Clientes_FichaFiscal.evnevioID))
            End If
            Return Me._Clientes_FichaFiscal
        End Get
    End Property
    Private _ClientesX As ClientesX_NET_SQL
    Public ReadOnly Property ClientesX As ClientesX_NET_SQL
        Get
            If _ClientesX Is Nothing Then
                _ClientesX = New ClientesX_NET_SQL
                _ClientesX.AliasOriginal = "ClientesX"
                ' Joins on both the client and the company, so each client matches at most the
                ' ClientesX rows of one company. Because the instance is cached, changing the
                ' company settings after this first access does not alter the join.
                _ClientesX.JoinTabla(Me, _ClientesX.ID_Cliente.IGUAL(evnevioID), _ClientesX.ID_Empresa.IGUAL(If(Me.FieldEmpresaClientesX Is Nothing, SENTENCIA(ID_EmpresaActualClientesX), FieldEmpresaClientesX.Sentencia)))
            End If
            Return _ClientesX
        End Get
    End Property
    Private _ClientesXList As ClientesX_NET_SQL
    Public ReadOnly Property ClientesXList As ClientesX_NET_SQL
        Get
            If _ClientesXList Is Nothing Then
                _ClientesXList = New ClientesX_NET_SQL
                ' Set before the join and left unordered; unlike ClientesX, no company condition
                ' is added, so a client can match one row per company.
                _ClientesXList.Ordenable = False
                _ClientesXList.AliasOriginal = "ClientesXList"
                _ClientesXList.JoinTabla(Me, _ClientesXList.ID_Cliente.IGUAL(evnevioID))
            End If
            Return _ClientesXList
        End Get
    End Property
End Class

Public Class Clientes_NET_List
    Inherits DatosList(Of Clientes_NET_Row)

    ''' <summary>
    ''' Created on first access and kept for the life of the list, so every query built through SQL
    ''' or SQLBase shares one table description and its cached joins.
    ''' </summary>
    Private _SQL As Clientes_NET_SQL
    Public ReadOnly Property SQL As Clientes_NET_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New Clientes_NET_SQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            ' Hands the base class the same instance that SQL returns, so joins and aliases added
            ' through SQL apply to the list's own query.
            Return SQL
        End Get
    End Property

End Class
