' Describes the Efectos table to the EvnevioDatos query layer. Each column is a typed cFieldSQL,
' and the enum-typed fields carry the Efectos types, states and options. Init names the table and
' its alias and marks two fields as non-nullable. Each join property builds its related descriptor
' on first read, passes Me and the match conditions to JoinTabla, and caches the result.
' Efectos_Padre joins the same table to itself through ID_Padre, and EstadoReal builds its
' expression on top of that join.
Imports EvnevioDatos

Public Class Efectos_NET_SQL
    Inherits cDatosSQL

    ' *CAMPOS*

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public ID_GrupoSeries As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_Quien As cFieldSQL(Of Integer)
    Public ID_Padre As cFieldSQL(Of Integer)
    Public ID_Consolidado As cFieldSQL(Of Integer)
    Public ID_AsientoPagado As cFieldSQL(Of Integer)
    Public ID_Existente As cFieldSQL(Of Integer)
    Public ID_AsientoFormalizacion As cFieldSQL(Of Integer)
    Public ID_AsientoAlBanco As cFieldSQL(Of Integer)
    Public ID_AsientoRechazo As cFieldSQL(Of Integer)
    Public ID_AsientoDudosoCobro As cFieldSQL(Of Integer)
    Public ID_AsientoIncobrable As cFieldSQL(Of Integer)
    Public ID_AsientoAgrupacion As cFieldSQL(Of Integer)
    Public ID_Remesa As cFieldSQL(Of Integer)
    Public ID_Rechazado As cFieldSQL(Of Integer)
    Public ID_CuentaBancaria As cFieldSQL(Of Integer)
    Public ID_Mandato As cFieldSQL(Of Integer)
    Public ID_Usuario As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)
    Public ID_Arqueo As cFieldSQL(Of Integer)
    Public ID_CierreCaja As cFieldSQL(Of Integer)
    Public ID_DocHotel As cFieldSQL(Of Integer)
    Public GrupoFactura As cFieldSQL(Of Integer)
    Public ID_Pedido As cFieldSQL(Of Integer)
    Public ID_NominaAtrasos As cFieldSQL(Of Integer)
    Public ID_Cajon As cFieldSQL(Of Integer)
    Public Realizado As cFieldSQL(Of Integer)
    Public ID_Delegacion As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Fecha As cFieldSQL(Of Date)
    Public FechaPagado As cFieldSQL(Of Date)
    Public FechaRechazo As cFieldSQL(Of Date)
    Public FechaFormalizacion As cFieldSQL(Of Date)
    Public FechaAlBanco As cFieldSQL(Of Date)
    Public FechaDudosoCobro As cFieldSQL(Of Date)
    Public FechaIncobrable As cFieldSQL(Of Date)
    Public FechaAgrupacion As cFieldSQL(Of Date)
    Public FechaEmision As cFieldSQL(Of Date)
    Public FechaConfirmacionPago As cFieldSQL(Of Date)
    Public TipoQuien As cFieldSQL(Of cEnums.eEfectos_TipoQuien)
    Public TipoOperacion As cFieldSQL(Of cEnums.eEfectos_TipoOperacion)
    Public TipoEfecto As cFieldSQL(Of cEnums.eEfectos_TipoEfecto)
    Public Importe As cFieldSQL(Of Decimal)
    Public PorcentajeDescuento As cFieldSQL(Of Decimal)
    Public ImporteDescuento As cFieldSQL(Of Decimal)
    Public PorcentajeComision As cFieldSQL(Of Decimal)
    Public ImporteComision As cFieldSQL(Of Decimal)
    Public Referencia As cFieldSQL(Of String)
    Public NumeroTarjeta As cFieldSQL(Of String)
    Public Concepto As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public Estado As cFieldSQL(Of cEnums.eEfectos_Estado)
    Public Opciones As cFieldSQL(Of cEnums.eEfectos_Opciones)
    '                Aliases

    ' *ALIAS*

    Private _EstadoCadena As cAliasSQL
    Private _EstadoRealCadena As cAliasSQL
    Private _NombreApellidosQuien As cAliasSQL
    Private _ID_FichaFiscalQuien As cAliasSQL
    Private _UbicacionQuien As cAliasSQL
    Private _NIFQuien As cAliasSQL
    Private _FechaReal As cAliasSQL
    Private _FechaPagadoReal As cAliasSQL
    Private _FechaAgrupacionReal As cAliasSQL
    Private _FechaFormalizacionReal As cAliasSQL
    Private _FechaAlBancoReal As cAliasSQL
    Private _FechaRechazoReal As cAliasSQL
    Private _FechaDudosoCobroReal As cAliasSQL
    Private _FechaIncobrableReal As cAliasSQL
    Private _OpcionesReal As cAliasSQL
    Private _ID_ComoPagoReal As cAliasSQL
    Private _ID_CuentaBancariaReal As cAliasSQL
    Private _ID_AsientoPagadoReal As cAliasSQL
    Private _ID_RemesaReal As cAliasSQL

    ''' <summary>
    ''' evnevioID identifies a row. The due-date join and the parent join both match against it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first, and the table, alias and field flags are set after it. "Efectos" is
    ''' the alias that the self-join's "Efectos_Padre" alias is distinguished from.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        MyBase.cTabla = StructsEvnevio.xAppTablas.Efectos
        MyBase.AliasOriginal = "Efectos"
        ' TipoQuien and TipoOperacion are the only fields marked not nullable here. The
        ' DocCli_Origen join tests both of them for the value 1.
        TipoQuien.CanBeNull = False
        TipoOperacion.CanBeNull = False
    End Sub

    '                Join/ReJoin

    ' *JOINS*

    Private _VencimientosLocal As VencimientosSQL
    ''' <summary>
    ''' Matches this row's evnevioID against the due-date table's ID_Origen, so one effect can match
    ''' several due-date rows. The Flags.BIT_INACTIVO(1) condition from the due-date descriptor goes
    ''' to JoinTabla together with that match.
    ''' </summary>
    Public ReadOnly Property VencimientosLocal As VencimientosSQL
        Get
            ' The IsNothing check means JoinTabla is called at most once per instance, and every
            ' later read returns the same joined descriptor.
            If IsNothing(_VencimientosLocal) Then
                _VencimientosLocal = New VencimientosSQL
                _VencimientosLocal.AliasOriginal = "VencimientosLocal"
                _VencimientosLocal.JoinTabla(Me, evnevioID.IGUAL(_VencimientosLocal.ID_Origen), _VencimientosLocal.Flags.BIT_INACTIVO(1))
            End If

            Return _VencimientosLocal

        End Get
    End Property

    Private _MetodosPago As MetodosPago_NET_SQL
    ''' <summary>
    ''' Joins through this row's ID_ComoPago against the payment method's evnevioID. Unlike the
    ''' other joins, no AliasOriginal is assigned here.
    ''' </summary>
    Public ReadOnly Property MetodosPago As MetodosPago_NET_SQL
        Get
            If IsNothing(_MetodosPago) Then
                _MetodosPago = New MetodosPago_NET_SQL
                _MetodosPago.JoinTabla(Me, ID_ComoPago.IGUAL(_MetodosPago.evnevioID))
            End If

            Return _MetodosPago

        End Get
    End Property

    Private _Efectos_Padre As Efectos_NET_SQL

    ''' <summary>
    ''' A second Efectos_NET_SQL over the same table, aliased "Efectos_Padre" so it can be told
    ''' apart from "Efectos". This row's ID_Padre must equal the parent's evnevioID. The parent only
    ''' builds its own Efectos_Padre if that property is read on it, so creating this join does not
    ''' recurse.
    ''' </summary>
    Public ReadOnly Property Efectos_Padre() As Efectos_NET_SQL
        Get
            If IsNothing(_Efectos_Padre) Then
                _Efectos_Padre = New Efectos_NET_SQL
                _Efectos_Padre.AliasOriginal = "Efectos_Padre"
                _Efectos_Padre.JoinTabla(Me, ID_Padre.IGUAL(_Efectos_Padre.evnevioID))
            End If
            Return _Efectos_Padre
        End Get
    End Property

    Private _EstadoReal As cAliasSQL
    Public ReadOnly Property EstadoReal() As cAliasSQL
        Get
            ' Gives the alias "EstadoReal" to an IIF that takes this row's Estado when ID_Padre is
            ' empty and otherwise the parent's Estado. Because IIF's arguments are evaluated
            ' before the call, reading EstadoReal always creates the Efectos_Padre join, even for
            ' rows without a parent. For example, a row with ID_Padre 10 takes the Estado of the
            ' effect whose evnevioID is 10.
            If IsNothing(_EstadoReal) Then _EstadoReal = New cAliasSQL(IIF(Me.ID_Padre.ISEMPTY, Me.Estado, Efectos_Padre.Estado), "EstadoReal", Me, False)
            Return _EstadoReal
        End Get
    End Property

    Private _DocCli_Origen As DocCli_NET_SQL
    Public ReadOnly Property DocCli_Origen As DocCli_NET_SQL
        Get
            If IsNothing(_DocCli_Origen) Then
                _DocCli_Origen = New DocCli_NET_SQL
                _DocCli_Origen.AliasOriginal = "DocCli_Origen"
                ' ID_Origen is matched against DocCli's verialID, not its evnevioID. The join also
                ' requires TipoQuien and TipoOperacion to equal 1, so rows with any other value in
                ' either field find no DocCli_Origen match.
                _DocCli_Origen.JoinTabla(Me, ID_Origen.IGUAL(_DocCli_Origen.verialID), Me.TipoQuien.IGUAL(1), Me.TipoOperacion.IGUAL(1))
            End If
            Return _DocCli_Origen
        End Get
    End Property

End Class
