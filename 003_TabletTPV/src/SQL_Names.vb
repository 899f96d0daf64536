' Maps the AreasVenta table for the EvnevioDatos layer. The query class declares one typed column
' field per table column, names the table and alias in Init, and attaches the Delegaciones table
' only when that property is read. The list class builds that query once and hands it to the
' DatosList base through SQLBase. Each column's .NET type is carried by the type argument of
' cFieldSQL, which marks it as an integer, date, decimal, text, time or enum column.
Imports EvnevioDatos

Public Class AreasVenta_NET_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' The key column, which IdentificadorTabla returns as the table's identifier.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)

    ''' <summary>
    ''' Every field from here to ID_Delegacion is a cFieldSQL(Of Integer), whether or not its name
    ''' starts with ID_. Of these, only ID_Delegacion is tied to another table in this class,
    ''' through the Delegaciones join.
    ''' </summary>
    Public ID_ClienteDefecto As cFieldSQL(Of Integer)
    Public PedirUsuarioApertura As cFieldSQL(Of Integer)
    Public PedirUsuarioModificacion As cFieldSQL(Of Integer)
    Public ModificacionPorOtroUsuario As cFieldSQL(Of Integer)
    Public ID_SerieDefecto As cFieldSQL(Of Integer)
    Public ID_SerieAlternativa As cFieldSQL(Of Integer)
    Public ID_Cajon As cFieldSQL(Of Integer)
    Public GestionCajones As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)
    Public GestionComensales As cFieldSQL(Of Integer)
    Public GestionPLU As cFieldSQL(Of Integer)
    Public PreciosModificables As cFieldSQL(Of Integer)
    Public ImprimirSinCerrar As cFieldSQL(Of Integer)
    Public ID_Cubierto As cFieldSQL(Of Integer)
    Public ID_Carta As cFieldSQL(Of Integer)
    Public ID_Tarifa1 As cFieldSQL(Of Integer)
    Public ID_Tarifa2 As cFieldSQL(Of Integer)
    Public ID_Tarifa3 As cFieldSQL(Of Integer)
    Public ID_TarifaComponentes As cFieldSQL(Of Integer)
    Public Televenta As cFieldSQL(Of Integer)
    Public ID_CuentaEspecial As cFieldSQL(Of Integer)
    Public ID_Impuesto As cFieldSQL(Of Integer)
    Public ColsGrupos As cFieldSQL(Of Integer)
    Public RowsGrupos As cFieldSQL(Of Integer)
    Public MostrarAuxiliares As cFieldSQL(Of Integer)
    Public GestionFotos As cFieldSQL(Of Integer)
    Public RowsArticulos As cFieldSQL(Of Integer)
    Public NuevoDocAutomatico As cFieldSQL(Of Integer)
    ''' <summary>
    ''' The ID_Impresora fields come in pairs per document kind, one plain and one with the Tic
    ''' suffix. Each member of a pair is its own column, so code choosing between them has to name
    ''' both.
    ''' </summary>
    Public ID_ImpresoraFacturas As cFieldSQL(Of Integer)
    Public ID_ImpresoraFacturasTic As cFieldSQL(Of Integer)
    Public ID_ImpresoraAlbaranes As cFieldSQL(Of Integer)
    Public ID_ImpresoraAlbaranesTic As cFieldSQL(Of Integer)
    Public ID_ImpresoraTickets As cFieldSQL(Of Integer)
    Public ID_ImpresoraTicketsTic As cFieldSQL(Of Integer)
    Public ID_ImpresoraPedidos As cFieldSQL(Of Integer)
    Public ID_ImpresoraPedidosTic As cFieldSQL(Of Integer)
    Public ID_ImpresoraPresupuestos As cFieldSQL(Of Integer)
    Public ID_ImpresoraPresupuestosTic As cFieldSQL(Of Integer)
    Public ID_ImpresoraJustificantes As cFieldSQL(Of Integer)
    Public ID_ImpresoraJustificantesTic As cFieldSQL(Of Integer)
    ''' <summary>
    ''' The Modelo, SizeTextoFondo and ColorTextoFondo groups each hold one field for Facturas,
    ''' Albaranes, Tickets, Pedidos and Presupuestos, though not always in that order.
    ''' </summary>
    Public ID_ModeloFacturas As cFieldSQL(Of Integer)
    Public ID_ModeloAlbaranes As cFieldSQL(Of Integer)
    Public ID_ModeloTickets As cFieldSQL(Of Integer)
    Public ID_ModeloPresupuestos As cFieldSQL(Of Integer)
    Public ID_ModeloPedidos As cFieldSQL(Of Integer)
    Public SizeTextoFondoFacturas As cFieldSQL(Of Integer)
    Public SizeTextoFondoAlbaranes As cFieldSQL(Of Integer)
    Public SizeTextoFondoTickets As cFieldSQL(Of Integer)
    Public SizeTextoFondoPedidos As cFieldSQL(Of Integer)
    Public SizeTextoFondoPresupuestos As cFieldSQL(Of Integer)
    Public ColorTextoFondoFacturas As cFieldSQL(Of Integer)
    Public ColorTextoFondoAlbaranes As cFieldSQL(Of Integer)
    Public ColorTextoFondoTickets As cFieldSQL(Of Integer)
    Public ColorTextoFondoPedidos As cFieldSQL(Of Integer)
    Public ColorTextoFondoPresupuestos As cFieldSQL(Of Integer)
    ''' <summary>
    ''' ID_MetodoCobro1 to ID_MetodoCobro8 are eight separate columns rather than a collection, so
    ''' any loop over them has to list each field. ID_MetodoEfectivo stands outside that series.
    ''' </summary>
    Public ID_MetodoCobro1 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro2 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro3 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro4 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro5 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro6 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro7 As cFieldSQL(Of Integer)
    Public ID_MetodoCobro8 As cFieldSQL(Of Integer)
    Public ID_MetodoEfectivo As cFieldSQL(Of Integer)
    Public ColsArticulosPDA As cFieldSQL(Of Integer)
    Public OrdenArticulosTactil As cFieldSQL(Of Integer)
    Public NombreArticulosTactil As cFieldSQL(Of Integer)
    Public ID_CargoSupIndividual As cFieldSQL(Of Integer)
    Public ID_CargoSupEstanciaCorta As cFieldSQL(Of Integer)
    Public ID_CargoSupExtra1 As cFieldSQL(Of Integer)
    Public ID_CargoSupExtra2 As cFieldSQL(Of Integer)
    Public ID_CargoSupExtra3 As cFieldSQL(Of Integer)
    ''' <summary>
    ''' Other numbered series follow the same rule: Camas1 and Camas2, NombrePlato1 to 4,
    ''' Hotel_Habitaciones_Concepto1 to 9, Gestion_NomAux1 to 6 and Spa_TipoMarcaCuerpo01 to 15 are
    ''' each single fields. The Spa series is zero-padded to two digits, so its names must be
    ''' matched exactly.
    ''' </summary>
    Public Camas1 As cFieldSQL(Of Integer)
    Public Camas2 As cFieldSQL(Of Integer)
    Public ID_GrupoDestino As cFieldSQL(Of Integer)
    Public NoImprimirImportes As cFieldSQL(Of Integer)
    Public ID_TarifaPreciosTPVExt As cFieldSQL(Of Integer)
    Public ID_TarifaOfertasTPVExt As cFieldSQL(Of Integer)
    Public TPV_AnchoPanelMesas As cFieldSQL(Of Integer)
    Public TPV_AltoPanelMesas As cFieldSQL(Of Integer)
    Public Hotel_AvisoDiasEstancia As cFieldSQL(Of Integer)
    Public Hotel_AvisoDiasReserva As cFieldSQL(Of Integer)
    Public Hotel_AvisoAlojamientoPorTipo As cFieldSQL(Of Integer)
    Public Hotel_AgruparCargos As cFieldSQL(Of Integer)
    Public SabanasDias As cFieldSQL(Of Integer)
    Public NumeroDoc As cFieldSQL(Of Integer)
    Public ID_TarifaAlquilerNoDevuelto As cFieldSQL(Of Integer)
    Public ID_TarifaGestion As cFieldSQL(Of Integer)
    Public ID_Delegacion As cFieldSQL(Of Integer)
    ''' <summary>
    ''' Activo takes its enum from ClasesBase.cFichaDBBase rather than from cEnums like the other
    ''' enum columns below.
    ''' </summary>
    Public Activo As cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    ''' <summary>
    ''' FechaNumeroDoc is a Date column, separate from NumeroDoc, which is declared above among the
    ''' Integer fields.
    ''' </summary>
    Public FechaNumeroDoc As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public NombreCorto As cFieldSQL(Of String)
    ''' <summary>
    ''' The Observaciones names use the singular kind (Factura, Albaran, Presupuesto, Ticket) plus
    ''' DocHotel, with no Pedido entry. The TextoFondo, TextoCopiasFondo and FuenteTextoFondo groups
    ''' below use the plural names and cover all five kinds.
    ''' </summary>
    Public ObservacionesFactura As cFieldSQL(Of String)
    Public ObservacionesAlbaran As cFieldSQL(Of String)
    Public ObservacionesPresupuesto As cFieldSQL(Of String)
    Public ObservacionesTicket As cFieldSQL(Of String)
    Public ObservacionesDocHotel As cFieldSQL(Of String)
    Public TextoFondoFacturas As cFieldSQL(Of String)
    Public TextoFondoAlbaranes As cFieldSQL(Of String)
    Public TextoFondoTickets As cFieldSQL(Of String)
    Public TextoFondoPedidos As cFieldSQL(Of String)
    Public TextoFondoPresupuestos As cFieldSQL(Of String)
    Public TextoCopiasFondoFacturas As cFieldSQL(Of String)
    Public TextoCopiasFondoAlbaranes As cFieldSQL(Of String)
    Public TextoCopiasFondoTickets As cFieldSQL(Of String)
    Public TextoCopiasFondoPedidos As cFieldSQL(Of String)
    Public TextoCopiasFondoPresupuestos As cFieldSQL(Of String)
    Public FuenteTextoFondoFacturas As cFieldSQL(Of String)
    Public FuenteTextoFondoAlbaranes As cFieldSQL(Of String)
    Public FuenteTextoFondoTickets As cFieldSQL(Of String)
    Public FuenteTextoFondoPedidos As cFieldSQL(Of String)
    Public FuenteTextoFondoPresupuestos As cFieldSQL(Of String)
    Public ButtonsTPVTactil As cFieldSQL(Of String)
    Public TextoComanda As cFieldSQL(Of String)
    Public NombrePlato1 As cFieldSQL(Of String)
    Public NombrePlato2 As cFieldSQL(Of String)
    Public NombrePlato3 As cFieldSQL(Of String)
    Public NombrePlato4 As cFieldSQL(Of String)
    Public NombreCamas1 As cFieldSQL(Of String)
    Public NombreCamas2 As cFieldSQL(Of String)
    Public DtosTipoClienteSCard As cFieldSQL(Of String)
    ''' <summary>
    ''' The TPV_Visor fields come as Linea1 and Linea2 pairs for three settings, six String columns
    ''' in all.
    ''' </summary>
    Public TPV_VisorLinea1OcultarDatos As cFieldSQL(Of String)
    Public TPV_VisorLinea2OcultarDatos As cFieldSQL(Of String)
    Public TPV_VisorLinea1Total As cFieldSQL(Of String)
    Public TPV_VisorLinea2Total As cFieldSQL(Of String)
    Public TPV_VisorLinea1DatosArticulo As cFieldSQL(Of String)
    Public TPV_VisorLinea2DatosArticulo As cFieldSQL(Of String)
    Public TPV_TextoTipoCambio As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto1 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto2 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto3 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto4 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto5 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto6 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto7 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto8 As cFieldSQL(Of String)
    Public Hotel_Habitaciones_Concepto9 As cFieldSQL(Of String)
    Public Gestion_NomAux1 As cFieldSQL(Of String)
    Public Gestion_NomAux2 As cFieldSQL(Of String)
    Public Gestion_NomAux3 As cFieldSQL(Of String)
    Public Gestion_NomAux4 As cFieldSQL(Of String)
    Public Gestion_NomAux5 As cFieldSQL(Of String)
    Public Gestion_NomAux6 As cFieldSQL(Of String)
    Public Gestion_AuxValidar As cFieldSQL(Of String)
    Public Spa_GruposTPV As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo01 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo02 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo03 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo04 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo05 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo06 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo07 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo08 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo09 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo10 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo11 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo12 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo13 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo14 As cFieldSQL(Of String)
    Public Spa_TipoMarcaCuerpo15 As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public Tipo As cFieldSQL(Of cEnums.eAreasVenta_Tipo)
    Public AbrirCajon As cFieldSQL(Of cEnums.eAreasVenta_AbrirCajon)
    Public ImprimirDoc As cFieldSQL(Of cEnums.eAreasVenta_ImprimirDoc)
    ''' <summary>
    ''' MaxUds, MaxPrecio, MaxImporte and TPV_ImporteMostrarTipoCambio are the only Decimal columns
    ''' of the table.
    ''' </summary>
    Public MaxUds As cFieldSQL(Of Decimal)
    Public MaxPrecio As cFieldSQL(Of Decimal)
    Public MaxImporte As cFieldSQL(Of Decimal)
    Public TPV_ImporteMostrarTipoCambio As cFieldSQL(Of Decimal)
    Public GestionCocina As cFieldSQL(Of cEnums.eAreasVenta_GestionCocina)
    Public TipoDocumento As cFieldSQL(Of cEnums.eAreasVenta_TipoDocumento)
    Public IVAIncluido As cFieldSQL(Of cEnums.eAreasVenta_IVAIncluido)
    ''' <summary>
    ''' All five OpcionesTextoFondo fields share the single enum eAreasVenta_OpcionesTextoFondo,
    ''' while the other enum columns each have their own type.
    ''' </summary>
    Public OpcionesTextoFondoFacturas As cFieldSQL(Of cEnums.eAreasVenta_OpcionesTextoFondo)
    Public OpcionesTextoFondoAlbaranes As cFieldSQL(Of cEnums.eAreasVenta_OpcionesTextoFondo)
    Public OpcionesTextoFondoTickets As cFieldSQL(Of cEnums.eAreasVenta_OpcionesTextoFondo)
    Public OpcionesTextoFondoPedidos As cFieldSQL(Of cEnums.eAreasVenta_OpcionesTextoFondo)
    Public OpcionesTextoFondoPresupuestos As cFieldSQL(Of cEnums.eAreasVenta_OpcionesTextoFondo)
    Public Opciones As cFieldSQL(Of cEnums.eAreasVenta_Opciones)
    Public ImprimirCobros As cFieldSQL(Of cEnums.eAreasVenta_ImprimirCobros)
    Public MostrarTPV As cFieldSQL(Of cEnums.eAreasVenta_MostrarTPV)
    Public ModoTransfer As cFieldSQL(Of cEnums.eAreasVenta_ModoTransfer)
    Public ImpresionCocina As cFieldSQL(Of cEnums.eAreasVenta_ImpresionCocina)
    ''' <summary>
    ''' OpcionesReservasHotel is typed with eAreasVenta_FormularioPorTipo, whose name does not
    ''' follow the field's.
    ''' </summary>
    Public OpcionesReservasHotel As cFieldSQL(Of cEnums.eAreasVenta_FormularioPorTipo)
    Public SaltarColumnas As cFieldSQL(Of cEnums.eAreasVenta_SaltarColumnas)
    Public ColumnasExtra As cFieldSQL(Of cEnums.eAreasVenta_ColumnasExtra)
    Public TPV_Opciones As cFieldSQL(Of cEnums.eAreasVenta_TPV_Opciones)
    Public Hotel_FechaAbierta As cFieldSQL(Of cEnums.eAreasVenta_Hotel_FechaAbierta)
    Public Hotel_Opciones As cFieldSQL(Of cEnums.eAreasVenta_Hotel_Opciones)
    Public Hotel_OpcionesNexo As cFieldSQL(Of cEnums.eAreasVenta_Hotel_OpcionesNexo)
    ''' <summary>
    ''' These time columns use EvnevioCtls.Hora rather than Date, so conditions on them take Hora
    ''' values.
    ''' </summary>
    Public HoraCambioDia As cFieldSQL(Of EvnevioCtls.Hora)
    Public HoraInicioCalendario As cFieldSQL(Of EvnevioCtls.Hora)
    Public HoraFinCalendario As cFieldSQL(Of EvnevioCtls.Hora)
    Public Gestion_OpcionesAlquiler As cFieldSQL(Of cEnums.eAreasVenta_Gestion_OpcionesAlquiler)
    Public Gestion_Opciones As cFieldSQL(Of cEnums.eAreasVenta_Gestion_Opciones)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
            Get
                 Return evnevioID
              End Get
        End Property
    Protected Overrides Sub Init()
        ' The base Init runs before cTabla and AliasOriginal are assigned, so these two values are
        ' set after whatever the base assigns.
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.AreasVenta
        AliasOriginal = "AreasVenta"
    End Sub
    Private _Delegaciones As Delegaciones_NET_SQL

    Public ReadOnly Property Delegaciones As Delegaciones_NET_SQL
        Get
            If _Delegaciones Is Nothing Then
                _Delegaciones = New Delegaciones_NET_SQL
                ' The join pairs ID_Delegacion with the branch table's evnevioID. It is added
                ' only on the first read of Delegaciones, and later reads return the same object,
                ' so the join is never added twice.
                _Delegaciones.JoinTabla(Me, ID_Delegacion.IGUAL(_Delegaciones.evnevioID))
            End If
            Return _Delegaciones
        End Get
    End Property
End Class

Public Class AreasVenta_NET_List
    Inherits EvnevioDatos.DatosList(Of AreasVenta_NET_Row)

    Private _SQL As AreasVenta_NET_SQL
    Public ReadOnly Property SQL As AreasVenta_NET_SQL
        Get
            ' Built on the first read of SQL and kept afterwards. SQLBase returns this same
            ' instance, so base-class code and callers of SQL share one query object.
            If _SQL Is Nothing Then _SQL = New AreasVenta_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
