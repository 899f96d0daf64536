' Describes the Docs table for query building: each public cFieldSQL binds a member to its column,
' IdentificadorTabla hands evnevioID to cDatosSQL as the identifier, and Init names the table.
' Related tables are reached through read-only properties that create their SQL object on first
' access and join it to this one. Later reads return that same joined instance, so these
' properties do not add a join twice. Users, price groups, customers, suppliers and payment
' methods are matched through key columns on the document, while lines and due dates are matched
' back through their own ID_Docs column.
Imports EvnevioDatos

Public Class DocsSQL
    Inherits cDatosSQL

    ''' <summary>
    ''' The key member is evnevioID, bound to the evnevioID column. IdentificadorTabla returns it as
    ''' this table's identifier.
    ''' </summary>
    Public evnevioID As New cFieldSQL(Of Integer)("evnevioID")
    Public Tipo As New cFieldSQL(Of Integer)("Tipo")
    Public TipoAlbaran As New cFieldSQL(Of Integer)("TipoAlbaran")
    Public ID_SerieOrigen As New cFieldSQL(Of Integer)("ID_SerieOrigen")
    Public ID_SubSerieOrigen As New cFieldSQL(Of Integer)("ID_SubSerieOrigen")
    Public Numero As New cFieldSQL(Of Integer)("Numero")
    Public ID_PuestoOrigen As New cFieldSQL(Of Integer)("ID_PuestoOrigen")
    Public ID_UsuarioOrigen As New cFieldSQL(Of Integer)("ID_UsuarioOrigen")
    Public ID_TarifaExcepciones As New cFieldSQL(Of Integer)("ID_TarifaExcepciones")
    Public ID_TarifaOrigen As New cFieldSQL(Of Integer)("ID_TarifaOrigen")
    Public ID_Cliente As New cFieldSQL(Of Integer)("ID_Cliente")
    Public ID_Proveedor As New cFieldSQL(Of Integer)("ID_Proveedor")
    Public ID_DocDestino As New cFieldSQL(Of Integer)("ID_DocDestino")
    Public ID_ComoPago As New cFieldSQL(Of Integer)("ID_ComoPago")
    Public Fecha As New cFieldSQL(Of Date)("Fecha")
    Public FechaEntrega As New cFieldSQL(Of Date)("FechaEntrega")
    Public DtoDefecto As New cFieldSQL(Of Decimal)("DtoDefecto")
    Public Total As New cFieldSQL(Of Decimal)("Total")
    Public NumeroOrigen As New cFieldSQL(Of String)("NumeroOrigen")
    Public Comentario As New cFieldSQL(Of String)("Comentario")
    ''' <summary>
    ''' Flags is declared with the cEnums.eDocs_Flags enum type rather than Integer.
    ''' </summary>
    Public Flags As New cFieldSQL(Of cEnums.eDocs_Flags)("Flags")


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        ' Base initialization runs first, so the table name assigned next is the last value
        ' written to cTabla here.
        MyBase.Init()
        cTabla = "Docs"
    End Sub

    Private _Usuarios As UsuariosSQL
    Public ReadOnly Property Usuarios As UsuariosSQL
        Get
            If _Usuarios Is Nothing Then
                _Usuarios = New UsuariosSQL
                ' The condition is Docs.ID_UsuarioOrigen = Usuarios.evnevioID, with the document
                ' holding the key.
                _Usuarios.JoinTabla(Me, ID_UsuarioOrigen.IGUAL(_Usuarios.evnevioID))
            End If
            Return _Usuarios
        End Get
    End Property

    Private _Grupos_Tarifa As GruposSQL
    Public ReadOnly Property Grupos_Tarifa As GruposSQL
        Get
            If _Grupos_Tarifa Is Nothing Then
                _Grupos_Tarifa = New GruposSQL
                ' AliasOriginal is set to Grupos_Tarifa before JoinTabla runs. Moving it after the
                ' join would build the join before the alias exists.
                _Grupos_Tarifa.AliasOriginal = "Grupos_Tarifa"
                _Grupos_Tarifa.JoinTabla(Me, ID_TarifaOrigen.IGUAL(_Grupos_Tarifa.evnevioID))
            End If
            Return _Grupos_Tarifa
        End Get
    End Property

    Private _Clientes As ClientesSQL
    Public ReadOnly Property Clientes As ClientesSQL
        Get
            If _Clientes Is Nothing Then
                _Clientes = New ClientesSQL
                _Clientes.JoinTabla(Me, ID_Cliente.IGUAL(_Clientes.evnevioID))
            End If
            Return _Clientes
        End Get
    End Property

    Private _Proveedores As ProveedoresSQL
    Public ReadOnly Property Proveedores As ProveedoresSQL
        Get
            If _Proveedores Is Nothing Then
                _Proveedores = New ProveedoresSQL
                _Proveedores.JoinTabla(Me, ID_Proveedor.IGUAL(_Proveedores.evnevioID))
            End If
            Return _Proveedores
        End Get
    End Property

    Private _DocsX As DocsXSQL
    Public ReadOnly Property DocsX As DocsXSQL
        Get
            If _DocsX Is Nothing Then
                _DocsX = New DocsXSQL
                ' The direction reverses here: Docs.evnevioID = DocsX.ID_Docs, so one document can
                ' match many line rows, and the header repeats once per matching line.
                _DocsX.JoinTabla(Me, evnevioID.IGUAL(_DocsX.ID_Docs))
            End If
            Return _DocsX
        End Get
    End Property

    Private _Vencimientos As VencimientosSQL
    Public ReadOnly Property Vencimientos As VencimientosSQL
        Get
            If _Vencimientos Is Nothing Then
                _Vencimientos = New VencimientosSQL
                ' This uses the same one-to-many direction as DocsX. Joining both multiplies rows:
                ' 3 lines and 2 due dates give 6 rows for that document.
                _Vencimientos.JoinTabla(Me, evnevioID.IGUAL(_Vencimientos.ID_Docs))
            End If
            Return _Vencimientos
        End Get
    End Property


    Private _MetodosPago As MetodosPagoSQL
    Public ReadOnly Property MetodosPago As MetodosPagoSQL
        Get
            If _MetodosPago Is Nothing Then
                _MetodosPago = New MetodosPagoSQL
                ' ID_ComoPago on the document is matched against MetodosPago.evnevioID.
                _MetodosPago.JoinTabla(Me, ID_ComoPago.IGUAL(_MetodosPago.evnevioID))
            End If
            Return _MetodosPago
        End Get
    End Property


End Class
