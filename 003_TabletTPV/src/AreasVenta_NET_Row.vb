Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' One sales-area row. Every property except Delegaciones pairs a backing field with an l_ flag.
''' Reading a field before any assignment throws the exception built by NoInicializado, so a value
''' read back was always assigned through its setter or SetValue, never left at its type default.
''' Setters raise OnPropertyChanged only when the stored value actually differs.
''' </summary>
Public Class AreasVenta_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Routes a Props number to the typed property setter, so the loaded flag and change detection
    ''' behave exactly as with a direct assignment. lSet comes back True only when a case matched
    ''' and its assignment finished. An unknown number leaves the row untouched and returns False.
    ''' If the conversion or the setter throws, lSet keeps whatever value the caller passed in.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' nID_Property is matched as a plain Integer against each Props member, so
        ' CInt(Props.Nombre) and the literal 5 select the same case. No two cases share a value,
        ' so reordering them changes nothing. Each case assigns through the property itself, which
        ' is why a routed value gets the same loaded flag and notification behaviour as code that
        ' sets the property by name.
        Select Case nID_Property
            ' xValue is converted implicitly to each property's type. Nothing becomes 0, the
            ' enum's zero value or Date.MinValue for value types. It becomes "" for strings and
            ' stays Nothing for the Hora and Delegaciones properties. DBNull.Value throws
            ' InvalidCastException for every type here. A Double of 2.5 stored into an Integer
            ' property becomes 2 and 3.5 becomes 4, because rounding goes half to even. A Long
            ' beyond Integer.MaxValue throws OverflowException. An Integer outside an enum's
            ' declared members is stored as is.
            Case Props.evnevioID : evnevioID = xValue
            ' Props.Activo is 2, and Activo is typed cFichaDBBase.eDBStatus, so xValue goes
            ' through the enum's underlying number. Example: an Integer 1 stores status 1 and
            ' reports lSet True. A String "1" is parsed to the same number first, while text that
            ' is not a number throws InvalidCastException.
            Case Props.Activo : Activo = xValue
            ' FechaAlta and FechaModificacion (3 and 4) expect a Date. A Date passes through
            ' unchanged, time of day included. A String is parsed by the language's date
            ' conversion, and text it cannot read throws InvalidCastException before the setter
            ' runs, so the loaded flag is left as it was.
            Case Props.FechaAlta : FechaAlta = xValue
            Case Props.FechaModificacion : FechaModificacion = xValue
            ' Nombre and NombreCorto (5 and 6) are Strings, so any other value reaches them as
            ' text: an Integer 42 is stored as "42" and a Boolean True as "True".
            Case Props.Nombre : Nombre = xValue
            Case Props.NombreCorto : NombreCorto = xValue
            ' Tipo (7) is the first cEnums case. lSet comes back True whenever the assignment
            ' finishes, so it reports that a case matched, not that the number named one of the
            ' enum's members.
            Case Props.Tipo : Tipo = xValue
            ' Cases 8 to 13 feed Integer properties. A Boolean converts by the language rules,
            ' True to -1 and False to 0. A numeric String such as "12" is parsed to 12, while an
            ' empty String throws InvalidCastException and leaves both the field and lSet
            ' untouched.
            Case Props.ID_ClienteDefecto : ID_ClienteDefecto = xValue
            Case Props.PedirUsuarioApertura : PedirUsuarioApertura = xValue
            Case Props.PedirUsuarioModificacion : PedirUsuarioModificacion = xValue
            Case Props.ModificacionPorOtroUsuario : ModificacionPorOtroUsuario = xValue
            Case Props.ID_SerieDefecto : ID_SerieDefecto = xValue
            Case Props.ID_SerieAlternativa : ID_SerieAlternativa = xValue
            ' Cases 14 to 18 fill the five Observaciones strings in the order Factura, Albaran,
            ' Presupuesto, Ticket, DocHotel. Numbers and dates reach them as the text the
            ' language's conversion produces, not in any format chosen here.
            Case Props.ObservacionesFactura : ObservacionesFactura = xValue
            Case Props.ObservacionesAlbaran : ObservacionesAlbaran = xValue
            Case Props.ObservacionesPresupuesto : ObservacionesPresupuesto = xValue
            Case Props.ObservacionesTicket : ObservacionesTicket = xValue
            Case Props.ObservacionesDocHotel : ObservacionesDocHotel = xValue
            ' AbrirCajon (19) is an enum, while ID_Cajon (20) and GestionCajones (21) are
            ' Integers. Each case sets only its own property, so routing 20 leaves AbrirCajon and
            ' GestionCajones, and their loaded flags, exactly as they were.
            Case Props.AbrirCajon : AbrirCajon = xValue
            Case Props.ID_Cajon : ID_Cajon = xValue
            Case Props.GestionCajones : GestionCajones = xValue
            ' ImprimirDoc (22) converts to cEnums.eAreasVenta_ImprimirDoc. A Double such as 1.0 is
            ' accepted because it becomes the underlying number 1 before the enum cast.
            Case Props.ImprimirDoc : ImprimirDoc = xValue
            ' MaxUds, MaxPrecio and MaxImporte (23 to 25) are Decimal. An Integer 5 arrives as 5
            ' with no decimal places and a Double 0.25 arrives as 0.25. A numeric String is parsed
            ' to a Decimal, and non-numeric text throws InvalidCastException.
            Case Props.MaxUds : MaxUds = xValue
            Case Props.MaxPrecio : MaxPrecio = xValue
            Case Props.MaxImporte : MaxImporte = xValue
            ' ID_Almacen (26), GestionComensales (27) and GestionPLU (28) are Integers. A Decimal
            ' 4.5 arrives as 4 and 5.5 as 6, because conversion to Integer rounds half to even for
            ' Decimal just as for Double.
            Case Props.ID_Almacen : ID_Almacen = xValue
            Case Props.GestionComensales : GestionComensales = xValue
            Case Props.GestionPLU : GestionPLU = xValue
            ' GestionCocina (29) is an enum case placed between Integer cases. The conversion
            ' target always comes from the property's declared type, so moving lines within this
            ' list never changes what a number converts to.
            Case Props.GestionCocina : GestionCocina = xValue
            ' PreciosModificables (30) and ImprimirSinCerrar (31) are Integers. A Single -2.5
            ' routed here becomes -2 and 2.5 becomes 2, both rounded to the even neighbour.
            Case Props.PreciosModificables : PreciosModificables = xValue
            Case Props.ImprimirSinCerrar : ImprimirSinCerrar = xValue
            ' TipoDocumento (32) and IVAIncluido (39) are the only enum cases between 30 and 42.
            ' The numbers 33 to 38 and 40 to 42 all feed Integer properties.
            Case Props.TipoDocumento : TipoDocumento = xValue
            ' ID_Cubierto (33) and ID_Carta (34) are Integer ids. A Long inside Integer range,
            ' such as 34L, converts without loss.
            Case Props.ID_Cubierto : ID_Cubierto = xValue
            Case Props.ID_Carta : ID_Carta = xValue
            ' ID_Tarifa1 to ID_Tarifa3 (35 to 37) and ID_TarifaComponentes (38) are four separate
            ' Integers. Routing 35 with 4 sets ID_Tarifa1 only. The other three keep their values,
            ' or keep throwing on read if they were never assigned.
            Case Props.ID_Tarifa1 : ID_Tarifa1 = xValue
            Case Props.ID_Tarifa2 : ID_Tarifa2 = xValue
            Case Props.ID_Tarifa3 : ID_Tarifa3 = xValue
            Case Props.ID_TarifaComponentes : ID_TarifaComponentes = xValue
            ' IVAIncluido (39) converts to cEnums.eAreasVenta_IVAIncluido. A Boolean passed here
            ' goes through the numeric conversion first, so True does not become 1; for an
            ' Integer-based enum it becomes -1.
            Case Props.IVAIncluido : IVAIncluido = xValue
            ' Televenta (40), ID_CuentaEspecial (41) and ID_Impuesto (42) are Integers. A String
            ' "&H10" is read by the language's conversion as hexadecimal and stored as 16.
            Case Props.Televenta : Televenta = xValue
            Case Props.ID_CuentaEspecial : ID_CuentaEspecial = xValue
            Case Props.ID_Impuesto : ID_Impuesto = xValue
            ' ColsGrupos (43), RowsGrupos (44), MostrarAuxiliares (45) and GestionFotos (46)
            ' accept any Integer, including 0 and negatives such as -3, and report lSet True for
            ' them.
            Case Props.ColsGrupos : ColsGrupos = xValue
            Case Props.RowsGrupos : RowsGrupos = xValue
            Case Props.MostrarAuxiliares : MostrarAuxiliares = xValue
            Case Props.GestionFotos : GestionFotos = xValue


            ' RowsArticulos (47) follows GestionFotos (46) directly, and the blank lines above
            ' carry no number. NuevoDocAutomatico (48) is the last Integer case before the printer
            ' block.
            Case Props.RowsArticulos : RowsArticulos = xValue
            Case Props.NuevoDocAutomatico : NuevoDocAutomatico = xValue
            ' The twelve printer cases run from 49 to 60 in pairs, with the plain id on the odd
            ' number and the Tic id on the even one. Example: 53 reaches ID_ImpresoraTickets and
            ' 54 reaches ID_ImpresoraTicketsTic, and setting one leaves the other unchanged.
            Case Props.ID_ImpresoraFacturas : ID_ImpresoraFacturas = xValue
            Case Props.ID_ImpresoraFacturasTic : ID_ImpresoraFacturasTic = xValue
            Case Props.ID_ImpresoraAlbaranes : ID_ImpresoraAlbaranes = xValue
            Case Props.ID_ImpresoraAlbaranesTic : ID_ImpresoraAlbaranesTic = xValue
            Case Props.ID_ImpresoraTickets : ID_ImpresoraTickets = xValue
            Case Props.ID_ImpresoraTicketsTic : ID_ImpresoraTicketsTic = xValue
            Case Props.ID_ImpresoraPedidos : ID_ImpresoraPedidos = xValue
            Case Props.ID_ImpresoraPedidosTic : ID_ImpresoraPedidosTic = xValue
            Case Props.ID_ImpresoraPresupuestos : ID_ImpresoraPresupuestos = xValue
            Case Props.ID_ImpresoraPresupuestosTic : ID_ImpresoraPresupuestosTic = xValue
            Case Props.ID_ImpresoraJustificantes : ID_ImpresoraJustificantes = xValue
            Case Props.ID_ImpresoraJustificantesTic : ID_ImpresoraJustificantesTic = xValue
            ' Model ids 61 to 65 run Facturas, Albaranes, Tickets, Presupuestos, Pedidos, while
            ' the printer block puts Pedidos before Presupuestos. The number, not the line order,
            ' picks the property: 64 is ID_ModeloPresupuestos and 65 is ID_ModeloPedidos.
            Case Props.ID_ModeloFacturas : ID_ModeloFacturas = xValue
            Case Props.ID_ModeloAlbaranes : ID_ModeloAlbaranes = xValue
            Case Props.ID_ModeloTickets : ID_ModeloTickets = xValue
            Case Props.ID_ModeloPresupuestos : ID_ModeloPresupuestos = xValue
            Case Props.ID_ModeloPedidos : ID_ModeloPedidos = xValue
            ' TextoFondo (66 to 70) and TextoCopiasFondo (71 to 75) are strings for the same five
            ' kinds, in the order Facturas, Albaranes, Tickets, Pedidos, Presupuestos. So 69
            ' reaches TextoFondoPedidos and 74 reaches TextoCopiasFondoPedidos.
            Case Props.TextoFondoFacturas : TextoFondoFacturas = xValue
            Case Props.TextoFondoAlbaranes : TextoFondoAlbaranes = xValue
            Case Props.TextoFondoTickets : TextoFondoTickets = xValue
            Case Props.TextoFondoPedidos : TextoFondoPedidos = xValue
            Case Props.TextoFondoPresupuestos : TextoFondoPresupuestos = xValue
            Case Props.TextoCopiasFondoFacturas : TextoCopiasFondoFacturas = xValue
            Case Props.TextoCopiasFondoAlbaranes : TextoCopiasFondoAlbaranes = xValue
            Case Props.TextoCopiasFondoTickets : TextoCopiasFondoTickets = xValue
            Case Props.TextoCopiasFondoPedidos : TextoCopiasFondoPedidos = xValue
            Case Props.TextoCopiasFondoPresupuestos : TextoCopiasFondoPresupuestos = xValue
            ' SizeTextoFondo (76 to 80) and ColorTextoFondo (81 to 85) are Integers. A Short or
            ' Byte widens without loss, so Short 255 stores 255. A Double is rounded half to even.
            Case Props.SizeTextoFondoFacturas : SizeTextoFondoFacturas = xValue
            Case Props.SizeTextoFondoAlbaranes : SizeTextoFondoAlbaranes = xValue
            Case Props.SizeTextoFondoTickets : SizeTextoFondoTickets = xValue
            Case Props.SizeTextoFondoPedidos : SizeTextoFondoPedidos = xValue
            Case Props.SizeTextoFondoPresupuestos : SizeTextoFondoPresupuestos = xValue
            Case Props.ColorTextoFondoFacturas : ColorTextoFondoFacturas = xValue
            Case Props.ColorTextoFondoAlbaranes : ColorTextoFondoAlbaranes = xValue
            Case Props.ColorTextoFondoTickets : ColorTextoFondoTickets = xValue
            Case Props.ColorTextoFondoPedidos : ColorTextoFondoPedidos = xValue
            Case Props.ColorTextoFondoPresupuestos : ColorTextoFondoPresupuestos = xValue
            ' The five OpcionesTextoFondo cases (86 to 90) share one enum type,
            ' cEnums.eAreasVenta_OpcionesTextoFondo. A given number therefore converts to the same
            ' member whichever document kind it is routed to.
            Case Props.OpcionesTextoFondoFacturas : OpcionesTextoFondoFacturas = xValue
            Case Props.OpcionesTextoFondoAlbaranes : OpcionesTextoFondoAlbaranes = xValue
            Case Props.OpcionesTextoFondoTickets : OpcionesTextoFondoTickets = xValue
            Case Props.OpcionesTextoFondoPedidos : OpcionesTextoFondoPedidos = xValue
            Case Props.OpcionesTextoFondoPresupuestos : OpcionesTextoFondoPresupuestos = xValue
            ' FuenteTextoFondo (91 to 95) are strings. Nothing and "" both end up stored as "", so
            ' after routing either one a caller cannot tell which of the two was sent.
            Case Props.FuenteTextoFondoFacturas : FuenteTextoFondoFacturas = xValue
            Case Props.FuenteTextoFondoAlbaranes : FuenteTextoFondoAlbaranes = xValue
            Case Props.FuenteTextoFondoTickets : FuenteTextoFondoTickets = xValue
            Case Props.FuenteTextoFondoPedidos : FuenteTextoFondoPedidos = xValue
            Case Props.FuenteTextoFondoPresupuestos : FuenteTextoFondoPresupuestos = xValue
            ' Opciones (96), ImprimirCobros (97) and MostrarTPV (98) each convert to their own
            ' cEnums type. A number that is valid for one need not name a member of another.
            Case Props.Opciones : Opciones = xValue
            Case Props.ImprimirCobros : ImprimirCobros = xValue
            Case Props.MostrarTPV : MostrarTPV = xValue
            ' ID_MetodoCobro1 to 8 take 99 to 106, so the digit in the name is the number minus
            ' 98: case 103 reaches ID_MetodoCobro5. ID_MetodoEfectivo follows at 107.
            Case Props.ID_MetodoCobro1 : ID_MetodoCobro1 = xValue
            Case Props.ID_MetodoCobro2 : ID_MetodoCobro2 = xValue
            Case Props.ID_MetodoCobro3 : ID_MetodoCobro3 = xValue
            Case Props.ID_MetodoCobro4 : ID_MetodoCobro4 = xValue
            Case Props.ID_MetodoCobro5 : ID_MetodoCobro5 = xValue
            Case Props.ID_MetodoCobro6 : ID_MetodoCobro6 = xValue
            Case Props.ID_MetodoCobro7 : ID_MetodoCobro7 = xValue
            Case Props.ID_MetodoCobro8 : ID_MetodoCobro8 = xValue
            Case Props.ID_MetodoEfectivo : ID_MetodoEfectivo = xValue
            ' ModoTransfer (108) converts to cEnums.eAreasVenta_ModoTransfer. ButtonsTPVTactil
            ' (109) and TextoComanda (110) below are strings.
            Case Props.ModoTransfer : ModoTransfer = xValue
            Case Props.ButtonsTPVTactil : ButtonsTPVTactil = xValue
            Case Props.TextoComanda : TextoComanda = xValue
            ' NombrePlato1 to 4 are 111 to 114, each an independent string. Routing Nothing to 112
            ' stores "" in NombrePlato2 and leaves the other three alone.
            Case Props.NombrePlato1 : NombrePlato1 = xValue
            Case Props.NombrePlato2 : NombrePlato2 = xValue
            Case Props.NombrePlato3 : NombrePlato3 = xValue
            Case Props.NombrePlato4 : NombrePlato4 = xValue
            ' ImpresionCocina (115) has its own enum type, unrelated to GestionCocina at 29.
            ' Routing one never changes the other.
            Case Props.ImpresionCocina : ImpresionCocina = xValue
            ' ColsArticulosPDA (116), OrdenArticulosTactil (117) and NombreArticulosTactil (118)
            ' are all Integers, so a String sent to 118 must hold a number. "2" stores 2, while
            ' "abc" throws InvalidCastException and leaves lSet unchanged.
            Case Props.ColsArticulosPDA : ColsArticulosPDA = xValue
            Case Props.OrdenArticulosTactil : OrdenArticulosTactil = xValue
            Case Props.NombreArticulosTactil : NombreArticulosTactil = xValue
            ' The five CargoSup ids take 119 to 123 in the order Individual, EstanciaCorta,
            ' Extra1, Extra2, Extra3, so 122 reaches ID_CargoSupExtra2.
            Case Props.ID_CargoSupIndividual : ID_CargoSupIndividual = xValue
            Case Props.ID_CargoSupEstanciaCorta : ID_CargoSupEstanciaCorta = xValue
            Case Props.ID_CargoSupExtra1 : ID_CargoSupExtra1 = xValue
            Case Props.ID_CargoSupExtra2 : ID_CargoSupExtra2 = xValue
            Case Props.ID_CargoSupExtra3 : ID_CargoSupExtra3 = xValue
            ' Camas1 and Camas2 (124, 125) are Integers, while NombreCamas1 and NombreCamas2 (126,
            ' 127) are strings. A number sent to 126 by mistake is stored as its text, 2 becoming
            ' "2", and still reports lSet True.
            Case Props.Camas1 : Camas1 = xValue
            Case Props.Camas2 : Camas2 = xValue
            Case Props.NombreCamas1 : NombreCamas1 = xValue
            Case Props.NombreCamas2 : NombreCamas2 = xValue
            ' OpcionesReservasHotel (128) converts to cEnums.eAreasVenta_FormularioPorTipo. The
            ' enum's name differs from the property's, so search by the type name when looking for
            ' its members.
            Case Props.OpcionesReservasHotel : OpcionesReservasHotel = xValue
            ' ID_GrupoDestino (129) is an Integer id. Props.Grupos_GrupoDestino (245) has no case
            ' and ends in Case Else.
            Case Props.ID_GrupoDestino : ID_GrupoDestino = xValue
            ' SaltarColumnas (130) and ColumnasExtra (131) convert to two different enum types, so
            ' the same number can stand for different members in each.
            Case Props.SaltarColumnas : SaltarColumnas = xValue
            Case Props.ColumnasExtra : ColumnasExtra = xValue
            ' NoImprimirImportes (132) is an Integer, not a Boolean, so a Boolean True routed here
            ' is stored as -1.
            Case Props.NoImprimirImportes : NoImprimirImportes = xValue
            ' DtosTipoClienteSCard (133) is stored as one string. Any structure inside it is
            ' neither parsed nor checked on the way in.
            Case Props.DtosTipoClienteSCard : DtosTipoClienteSCard = xValue
            ' ID_TarifaPreciosTPVExt (134) and ID_TarifaOfertasTPVExt (135) are separate Integer
            ' ids. The Props members TarifasArticulos_TarifaPreciosTPVExt (246) and
            ' TarifasArticulos_TarifaOfertasTPVExt (247) have no case.
            Case Props.ID_TarifaPreciosTPVExt : ID_TarifaPreciosTPVExt = xValue
            Case Props.ID_TarifaOfertasTPVExt : ID_TarifaOfertasTPVExt = xValue
            Case Props.TPV_VisorLinea1OcultarDatos : TPV_VisorLinea1OcultarDatos = xValue
            Case Props.TPV_VisorLinea2OcultarDatos : TPV_VisorLinea2OcultarDatos = xValue
            Case Props.TPV_VisorLinea1Total : TPV_VisorLinea1Total = xValue
            Case Props.TPV_VisorLinea2Total : TPV_VisorLinea2Total = xValue
            Case Props.TPV_VisorLinea1DatosArticulo : TPV_VisorLinea1DatosArticulo = xValue
            Case Props.TPV_VisorLinea2DatosArticulo : TPV_VisorLinea2DatosArticulo = xValue
            ' TPV_TextoTipoCambio (142) is a string and TPV_ImporteMostrarTipoCambio (143) is a
            ' Decimal. An amount sent to 142 is kept as text, and text sent to 143 must be
            ' numeric.
            Case Props.TPV_TextoTipoCambio : TPV_TextoTipoCambio = xValue
            Case Props.TPV_ImporteMostrarTipoCambio : TPV_ImporteMostrarTipoCambio = xValue
            ' TPV_Opciones (144) converts to cEnums.eAreasVenta_TPV_Opciones. TPV_AnchoPanelMesas
            ' (145) and TPV_AltoPanelMesas (146) are Integers, and no limit is checked on them.
            Case Props.TPV_Opciones : TPV_Opciones = xValue
            Case Props.TPV_AnchoPanelMesas : TPV_AnchoPanelMesas = xValue
            Case Props.TPV_AltoPanelMesas : TPV_AltoPanelMesas = xValue
            ' Hotel_FechaAbierta (147) is an enum, not a Date, so a Date routed here fails the
            ' numeric conversion and throws InvalidCastException.
            Case Props.Hotel_FechaAbierta : Hotel_FechaAbierta = xValue
            ' Hotel_Opciones (148) and Hotel_OpcionesNexo (149) convert to two distinct enum types
            ' and are stored separately.
            Case Props.Hotel_Opciones : Hotel_Opciones = xValue
            Case Props.Hotel_OpcionesNexo : Hotel_OpcionesNexo = xValue
            ' The four hotel Integer cases, 150 to 153, accept any number, including 0 and
            ' negatives, and no case compares them with each other.
            Case Props.Hotel_AvisoDiasEstancia : Hotel_AvisoDiasEstancia = xValue
            Case Props.Hotel_AvisoDiasReserva : Hotel_AvisoDiasReserva = xValue
            Case Props.Hotel_AvisoAlojamientoPorTipo : Hotel_AvisoAlojamientoPorTipo = xValue
            Case Props.Hotel_AgruparCargos : Hotel_AgruparCargos = xValue
            ' The nine room concept strings take 154 to 162, so the digit in the name is the
            ' number minus 153: 158 reaches Hotel_Habitaciones_Concepto5.
            Case Props.Hotel_Habitaciones_Concepto1 : Hotel_Habitaciones_Concepto1 = xValue
            Case Props.Hotel_Habitaciones_Concepto2 : Hotel_Habitaciones_Concepto2 = xValue
            Case Props.Hotel_Habitaciones_Concepto3 : Hotel_Habitaciones_Concepto3 = xValue
            Case Props.Hotel_Habitaciones_Concepto4 : Hotel_Habitaciones_Concepto4 = xValue
            Case Props.Hotel_Habitaciones_Concepto5 : Hotel_Habitaciones_Concepto5 = xValue
            Case Props.Hotel_Habitaciones_Concepto6 : Hotel_Habitaciones_Concepto6 = xValue
            Case Props.Hotel_Habitaciones_Concepto7 : Hotel_Habitaciones_Concepto7 = xValue
            Case Props.Hotel_Habitaciones_Concepto8 : Hotel_Habitaciones_Concepto8 = xValue
            Case Props.Hotel_Habitaciones_Concepto9 : Hotel_Habitaciones_Concepto9 = xValue
            ' SabanasDias (163) is the last Integer before the three Hora cases.
            Case Props.SabanasDias : SabanasDias = xValue
            ' Cases 164 to 166 hand xValue to the three Hora properties. Each sets only its own
            ' value, so routing 165 alone leaves a calendar start with no end, and reading
            ' HoraFinCalendario then throws unless cRowBase.NoThrow is set.
            Case Props.HoraCambioDia : HoraCambioDia = xValue
            Case Props.HoraInicioCalendario : HoraInicioCalendario = xValue
            Case Props.HoraFinCalendario : HoraFinCalendario = xValue
            ' NumeroDoc (167) expects a number and FechaNumeroDoc (168) expects a Date. The
            ' language converts neither type into the other, so a Date sent to 167, or an Integer
            ' sent to 168, throws InvalidCastException.
            Case Props.NumeroDoc : NumeroDoc = xValue
            Case Props.FechaNumeroDoc : FechaNumeroDoc = xValue
            ' Gestion_NomAux1 to 6 take 169 to 174 and Gestion_AuxValidar takes 175. The digit in
            ' each NomAux name is the number minus 168, so 171 reaches Gestion_NomAux3.
            Case Props.Gestion_NomAux1 : Gestion_NomAux1 = xValue
            Case Props.Gestion_NomAux2 : Gestion_NomAux2 = xValue
            Case Props.Gestion_NomAux3 : Gestion_NomAux3 = xValue
            Case Props.Gestion_NomAux4 : Gestion_NomAux4 = xValue
            Case Props.Gestion_NomAux5 : Gestion_NomAux5 = xValue
            Case Props.Gestion_NomAux6 : Gestion_NomAux6 = xValue
            Case Props.Gestion_AuxValidar : Gestion_AuxValidar = xValue
            ' Gestion_OpcionesAlquiler (176) and Gestion_Opciones (179) are enums, with the
            ' Integer ids ID_TarifaAlquilerNoDevuelto (177) and ID_TarifaGestion (178) between
            ' them.
            Case Props.Gestion_OpcionesAlquiler : Gestion_OpcionesAlquiler = xValue
            Case Props.ID_TarifaAlquilerNoDevuelto : ID_TarifaAlquilerNoDevuelto = xValue
            Case Props.ID_TarifaGestion : ID_TarifaGestion = xValue
            Case Props.Gestion_Opciones : Gestion_Opciones = xValue
            ' Spa_GruposTPV (180) is a string, and the fifteen Spa_TipoMarcaCuerpo strings follow
            ' at 181 to 195. The two-digit suffix is the number minus 180, so 190 reaches
            ' Spa_TipoMarcaCuerpo10.
            Case Props.Spa_GruposTPV : Spa_GruposTPV = xValue
            Case Props.Spa_TipoMarcaCuerpo01 : Spa_TipoMarcaCuerpo01 = xValue
            Case Props.Spa_TipoMarcaCuerpo02 : Spa_TipoMarcaCuerpo02 = xValue
            Case Props.Spa_TipoMarcaCuerpo03 : Spa_TipoMarcaCuerpo03 = xValue
            Case Props.Spa_TipoMarcaCuerpo04 : Spa_TipoMarcaCuerpo04 = xValue
            Case Props.Spa_TipoMarcaCuerpo05 : Spa_TipoMarcaCuerpo05 = xValue
            Case Props.Spa_TipoMarcaCuerpo06 : Spa_TipoMarcaCuerpo06 = xValue
            Case Props.Spa_TipoMarcaCuerpo07 : Spa_TipoMarcaCuerpo07 = xValue
            Case Props.Spa_TipoMarcaCuerpo08 : Spa_TipoMarcaCuerpo08 = xValue
            Case Props.Spa_TipoMarcaCuerpo09 : Spa_TipoMarcaCuerpo09 = xValue
            Case Props.Spa_TipoMarcaCuerpo10 : Spa_TipoMarcaCuerpo10 = xValue
            Case Props.Spa_TipoMarcaCuerpo11 : Spa_TipoMarcaCuerpo11 = xValue
            Case Props.Spa_TipoMarcaCuerpo12 : Spa_TipoMarcaCuerpo12 = xValue
            Case Props.Spa_TipoMarcaCuerpo13 : Spa_TipoMarcaCuerpo13 = xValue
            Case Props.Spa_TipoMarcaCuerpo14 : Spa_TipoMarcaCuerpo14 = xValue
            Case Props.Spa_TipoMarcaCuerpo15 : Spa_TipoMarcaCuerpo15 = xValue
            ' Case 199 comes straight after 195, so 196 to 198 reach Case Else. ID_Delegacion is
            ' an Integer, so a Delegaciones_NET_Row sent to 199 throws InvalidCastException
            ' instead of supplying an id.
            Case Props.ID_Delegacion : ID_Delegacion = xValue
            ' Comentario (200) is the last numbered case before Delegaciones. Any number from 201
            ' to 249 passes both cases and reaches Case Else.
            Case Props.Comentario : Comentario = xValue

            ' xValue must be a Delegaciones_NET_Row or Nothing. Any other object, DBNull.Value
            ' included, throws InvalidCastException before lSet is touched.
            Case Props.Delegaciones : Delegaciones = xValue

            ' Numbers with no case land here and report lSet = False. That covers 196 to 198 and
            ' every member after Comentario except Delegaciones.
            Case Else
                ' lSet is ByRef and may arrive True from an earlier call, so it is written here
                ' explicitly. Leaving it untouched would let an unmatched number look like a
                ' success.
                lSet = False
                ' Leaving here skips the lSet = True after End Select. Without this exit, every
                ' unmatched number would also report success.
                Exit Sub
        End Select
        ' Reached only after a matched case has assigned without throwing.
        lSet = True
    End Sub

    ''' <summary>
    ''' Values are implicit and count up from 1 in declaration order. Each one equals the number in
    ''' the PropID attribute of the property with the same name. For example, ID_Delegacion is the
    ''' 199th member and carries PropID(199), Comentario is 200 and Delegaciones is 250. Inserting,
    ''' removing or reordering a member shifts every later value out of step with those attributes,
    ''' so new members belong at the end.
    ''' </summary>
    Public Enum Props
        ''' <summary>
        ''' The explicit = 1 fixes where counting starts. Without it evnevioID would be 0, and every
        ''' later member, along with each PropID match, would drop by one.
        ''' </summary>
        evnevioID = 1
        Activo
        FechaAlta
        FechaModificacion
        Nombre
        NombreCorto
        Tipo

        ''' <summary>
        ''' Blank lines inside the enum take no number: Tipo is 7, and ID_ClienteDefecto, after the
        ''' gap, is 8.
        ''' </summary>
        ID_ClienteDefecto
        PedirUsuarioApertura
        PedirUsuarioModificacion
        ModificacionPorOtroUsuario
        ''' <summary>
        ''' ID_SerieDefecto is 12 and ID_SerieAlternativa is 13, the two series ids that SetValue
        ''' routes. The Series_ members at 202 and 203 are separate values.
        ''' </summary>
        ID_SerieDefecto
        ID_SerieAlternativa
        ''' <summary>
        ''' The five Observaciones members take 14 to 18.
        ''' </summary>
        ObservacionesFactura
        ObservacionesAlbaran
        ObservacionesPresupuesto
        ObservacionesTicket
        ObservacionesDocHotel
        ''' <summary>
        ''' AbrirCajon is 19, ID_Cajon is 20, GestionCajones is 21 and ImprimirDoc is 22.
        ''' </summary>
        AbrirCajon
        ID_Cajon
        GestionCajones
        ImprimirDoc
        ''' <summary>
        ''' MaxUds, MaxPrecio and MaxImporte are 23, 24 and 25. They are three of the four Decimal
        ''' properties; TPV_ImporteMostrarTipoCambio at 143 is the fourth.
        ''' </summary>
        MaxUds
        MaxPrecio
        MaxImporte
        ID_Almacen
        GestionComensales
        GestionPLU
        GestionCocina
        PreciosModificables
        ImprimirSinCerrar
        ''' <summary>
        ''' TipoDocumento is 32, and ID_Cubierto and ID_Carta follow at 33 and 34.
        ''' </summary>
        TipoDocumento
        ID_Cubierto
        ID_Carta
        ''' <summary>
        ''' ID_Tarifa1 to ID_Tarifa3 are 35 to 37 and ID_TarifaComponentes is 38. IVAIncluido closes
        ''' this run at 39.
        ''' </summary>
        ID_Tarifa1
        ID_Tarifa2
        ID_Tarifa3
        ID_TarifaComponentes
        IVAIncluido

        ''' <summary>
        ''' Televenta is 40, ID_CuentaEspecial is 41 and ID_Impuesto is 42, despite the blank lines
        ''' around them.
        ''' </summary>
        Televenta
        ID_CuentaEspecial
        ID_Impuesto


        ''' <summary>
        ''' ColsGrupos is 43, running through GestionFotos at 46. RowsArticulos, after the gap, is
        ''' 47.
        ''' </summary>
        ColsGrupos
        RowsGrupos
        MostrarAuxiliares
        GestionFotos


        RowsArticulos
        NuevoDocAutomatico
        ''' <summary>
        ''' The twelve printer members run from 49 to 60, alternating plain and Tic, and end with
        ''' ID_ImpresoraJustificantesTic at 60.
        ''' </summary>
        ID_ImpresoraFacturas
        ID_ImpresoraFacturasTic
        ID_ImpresoraAlbaranes
        ID_ImpresoraAlbaranesTic
        ID_ImpresoraTickets
        ID_ImpresoraTicketsTic
        ID_ImpresoraPedidos
        ID_ImpresoraPedidosTic
        ID_ImpresoraPresupuestos
        ID_ImpresoraPresupuestosTic
        ID_ImpresoraJustificantes
        ID_ImpresoraJustificantesTic
        ''' <summary>
        ''' The model members run from 61 to 65 in the order Facturas, Albaranes, Tickets,
        ''' Presupuestos, Pedidos.
        ''' </summary>
        ID_ModeloFacturas
        ID_ModeloAlbaranes
        ID_ModeloTickets
        ID_ModeloPresupuestos
        ID_ModeloPedidos

        ''' <summary>
        ''' From 66 on, the six TextoFondo-related groups step by five for the same document kind.
        ''' Facturas uses 66, 71, 76, 81, 86 and 91 for TextoFondo, TextoCopiasFondo, Size, Color,
        ''' Opciones and Fuente.
        ''' </summary>
        TextoFondoFacturas
        TextoFondoAlbaranes
        TextoFondoTickets
        TextoFondoPedidos
        TextoFondoPresupuestos

        ''' <summary>
        ''' The TextoCopiasFondo members are 71 to 75.
        ''' </summary>
        TextoCopiasFondoFacturas
        TextoCopiasFondoAlbaranes
        TextoCopiasFondoTickets
        TextoCopiasFondoPedidos
        TextoCopiasFondoPresupuestos


        ''' <summary>
        ''' The SizeTextoFondo members are 76 to 80 and the ColorTextoFondo members 81 to 85, with
        ''' no gap between the two groups.
        ''' </summary>
        SizeTextoFondoFacturas
        SizeTextoFondoAlbaranes
        SizeTextoFondoTickets
        SizeTextoFondoPedidos
        SizeTextoFondoPresupuestos
        ColorTextoFondoFacturas
        ColorTextoFondoAlbaranes
        ColorTextoFondoTickets
        ColorTextoFondoPedidos
        ColorTextoFondoPresupuestos
        ''' <summary>
        ''' The OpcionesTextoFondo members are 86 to 90.
        ''' </summary>
        OpcionesTextoFondoFacturas
        OpcionesTextoFondoAlbaranes
        OpcionesTextoFondoTickets
        OpcionesTextoFondoPedidos
        OpcionesTextoFondoPresupuestos

        ''' <summary>
        ''' The FuenteTextoFondo members are 91 to 95, which ends the five-step groups.
        ''' </summary>
        FuenteTextoFondoFacturas
        FuenteTextoFondoAlbaranes
        FuenteTextoFondoTickets
        FuenteTextoFondoPedidos
        FuenteTextoFondoPresupuestos


        ''' <summary>
        ''' Opciones is 96, ImprimirCobros is 97 and MostrarTPV is 98.
        ''' </summary>
        Opciones

        ImprimirCobros

        MostrarTPV
        ''' <summary>
        ''' ID_MetodoCobro1 is 99, so ID_MetodoCobro8 is 106 and ID_MetodoEfectivo is 107.
        ''' </summary>
        ID_MetodoCobro1
        ID_MetodoCobro2
        ID_MetodoCobro3
        ID_MetodoCobro4
        ID_MetodoCobro5
        ID_MetodoCobro6
        ID_MetodoCobro7
        ID_MetodoCobro8

        ID_MetodoEfectivo

        ''' <summary>
        ''' ModoTransfer is 108, ButtonsTPVTactil is 109 and TextoComanda is 110.
        ''' </summary>
        ModoTransfer

        ButtonsTPVTactil

        TextoComanda

        ''' <summary>
        ''' NombrePlato1 to 4 are 111 to 114, and ImpresionCocina is 115.
        ''' </summary>
        NombrePlato1
        NombrePlato2
        NombrePlato3
        NombrePlato4

        ImpresionCocina

        ''' <summary>
        ''' ColsArticulosPDA is 116, OrdenArticulosTactil is 117 and NombreArticulosTactil is 118.
        ''' </summary>
        ColsArticulosPDA

        OrdenArticulosTactil
        NombreArticulosTactil

        ''' <summary>
        ''' The CargoSup members are 119 to 123.
        ''' </summary>
        ID_CargoSupIndividual
        ID_CargoSupEstanciaCorta
        ID_CargoSupExtra1
        ID_CargoSupExtra2
        ID_CargoSupExtra3

        ''' <summary>
        ''' Camas1 and Camas2 are 124 and 125, and NombreCamas1 and NombreCamas2 are 126 and 127.
        ''' </summary>
        Camas1
        Camas2
        NombreCamas1
        NombreCamas2


        ''' <summary>
        ''' OpcionesReservasHotel is 128 and ID_GrupoDestino is 129.
        ''' </summary>
        OpcionesReservasHotel
        ID_GrupoDestino

        ''' <summary>
        ''' SaltarColumnas is 130, ColumnasExtra 131, NoImprimirImportes 132 and
        ''' DtosTipoClienteSCard 133.
        ''' </summary>
        SaltarColumnas
        ColumnasExtra
        NoImprimirImportes
        DtosTipoClienteSCard

        ''' <summary>
        ''' ID_TarifaPreciosTPVExt and ID_TarifaOfertasTPVExt are 134 and 135.
        ''' </summary>
        ID_TarifaPreciosTPVExt
        ID_TarifaOfertasTPVExt

        ''' <summary>
        ''' The visor members are 136 to 141.
        ''' </summary>
        TPV_VisorLinea1OcultarDatos
        TPV_VisorLinea2OcultarDatos
        TPV_VisorLinea1Total
        TPV_VisorLinea2Total
        TPV_VisorLinea1DatosArticulo
        TPV_VisorLinea2DatosArticulo

        ''' <summary>
        ''' TPV_TextoTipoCambio is 142, TPV_ImporteMostrarTipoCambio is 143 and TPV_Opciones is 144.
        ''' </summary>
        TPV_TextoTipoCambio

        TPV_ImporteMostrarTipoCambio

        TPV_Opciones

        ''' <summary>
        ''' TPV_AnchoPanelMesas is 145 and TPV_AltoPanelMesas is 146.
        ''' </summary>
        TPV_AnchoPanelMesas
        TPV_AltoPanelMesas

        ''' <summary>
        ''' Hotel_FechaAbierta is 147, Hotel_Opciones is 148 and Hotel_OpcionesNexo is 149.
        ''' </summary>
        Hotel_FechaAbierta

        Hotel_Opciones
        Hotel_OpcionesNexo

        ''' <summary>
        ''' The hotel Aviso and AgruparCargos members take 150 to 153.
        ''' </summary>
        Hotel_AvisoDiasEstancia
        Hotel_AvisoDiasReserva
        Hotel_AvisoAlojamientoPorTipo
        Hotel_AgruparCargos

        ''' <summary>
        ''' The room concepts take 154 to 162.
        ''' </summary>
        Hotel_Habitaciones_Concepto1
        Hotel_Habitaciones_Concepto2
        Hotel_Habitaciones_Concepto3
        Hotel_Habitaciones_Concepto4
        Hotel_Habitaciones_Concepto5
        Hotel_Habitaciones_Concepto6
        Hotel_Habitaciones_Concepto7
        Hotel_Habitaciones_Concepto8
        Hotel_Habitaciones_Concepto9

        ''' <summary>
        ''' SabanasDias is 163.
        ''' </summary>
        SabanasDias


        ''' <summary>
        ''' The Hora members are 164 to 166.
        ''' </summary>
        HoraCambioDia
        HoraInicioCalendario
        HoraFinCalendario

        ''' <summary>
        ''' NumeroDoc is 167 and FechaNumeroDoc is 168.
        ''' </summary>
        NumeroDoc
        FechaNumeroDoc


        ''' <summary>
        ''' Gestion_NomAux1 to 6 are 169 to 174, and Gestion_AuxValidar is 175.
        ''' </summary>
        Gestion_NomAux1
        Gestion_NomAux2
        Gestion_NomAux3
        Gestion_NomAux4
        Gestion_NomAux5
        Gestion_NomAux6
        Gestion_AuxValidar

        ''' <summary>
        ''' Gestion_OpcionesAlquiler is 176, ID_TarifaAlquilerNoDevuelto 177, ID_TarifaGestion 178
        ''' and Gestion_Opciones 179.
        ''' </summary>
        Gestion_OpcionesAlquiler


        ID_TarifaAlquilerNoDevuelto
        ID_TarifaGestion
        Gestion_Opciones

        ''' <summary>
        ''' Spa_GruposTPV is 180, and Spa_TipoMarcaCuerpo01 to 15 are 181 to 195.
        ''' </summary>
        Spa_GruposTPV
        Spa_TipoMarcaCuerpo01
        Spa_TipoMarcaCuerpo02
        Spa_TipoMarcaCuerpo03
        Spa_TipoMarcaCuerpo04
        Spa_TipoMarcaCuerpo05
        Spa_TipoMarcaCuerpo06
        Spa_TipoMarcaCuerpo07
        Spa_TipoMarcaCuerpo08
        Spa_TipoMarcaCuerpo09
        Spa_TipoMarcaCuerpo10
        Spa_TipoMarcaCuerpo11
        Spa_TipoMarcaCuerpo12
        Spa_TipoMarcaCuerpo13
        Spa_TipoMarcaCuerpo14
        Spa_TipoMarcaCuerpo15
        ''' <summary>
        ''' Spa_PlantillaCuerpo1 to 3 hold 196 to 198 and so keep ID_Delegacion at 199. Removing
        ''' them would move ID_Delegacion to 196 and break its match with PropID(199).
        ''' </summary>
        Spa_PlantillaCuerpo1
        Spa_PlantillaCuerpo2
        Spa_PlantillaCuerpo3

        ''' <summary>
        ''' ID_Delegacion is 199.
        ''' </summary>
        ID_Delegacion

        ''' <summary>
        ''' Comentario is 200, the last member whose property has a PropID below 250.
        ''' </summary>
        Comentario

        ''' <summary>
        ''' From here on, values 201 and up have no property in this class except Delegaciones, so
        ''' SetValue reports lSet = False for them.
        ''' </summary>
        Clientes_ClienteDefecto

        ''' <summary>
        ''' Series_SerieDefecto and Series_SerieAlternativa are 202 and 203, after
        ''' Clientes_ClienteDefecto at 201.
        ''' </summary>
        Series_SerieDefecto
        Series_SerieAlternativa

        ''' <summary>
        ''' Cajones is 204.
        ''' </summary>
        Cajones


        ''' <summary>
        ''' Almacenes is 205 and Articulos_Cubierto is 206.
        ''' </summary>
        Almacenes
        Articulos_Cubierto

        ''' <summary>
        ''' Grupos_Carta is 207.
        ''' </summary>
        Grupos_Carta

        ''' <summary>
        ''' The four TarifasArticulos members here are 208 to 211, each 173 above the id property
        ''' with the same ending: ID_Tarifa1 is 35 and TarifasArticulos_Tarifa1 is 208.
        ''' </summary>
        TarifasArticulos_Tarifa1
        TarifasArticulos_Tarifa2
        TarifasArticulos_Tarifa3
        TarifasArticulos_TarifaComponentes
        ''' <summary>
        ''' CuentasEspeciales is 212 and Impuestos_Impuesto is 213.
        ''' </summary>
        CuentasEspeciales
        Impuestos_Impuesto

        ''' <summary>
        ''' The Dispositivos members are 214 to 225, each 165 above the printer id property with the
        ''' same ending, so ID_ImpresoraFacturas at 49 lines up with 214.
        ''' </summary>
        Dispositivos_ImpresoraFacturas
        Dispositivos_ImpresoraFacturasTic
        Dispositivos_ImpresoraAlbaranes
        Dispositivos_ImpresoraAlbaranesTic
        Dispositivos_ImpresoraTickets
        Dispositivos_ImpresoraTicketsTic
        Dispositivos_ImpresoraPedidos
        Dispositivos_ImpresoraPedidosTic
        Dispositivos_ImpresoraPresupuestos
        Dispositivos_ImpresoraPresupuestosTic
        Dispositivos_ImpresoraJustificantes
        Dispositivos_ImpresoraJustificantesTic

        ''' <summary>
        ''' The InformesCfg members, 226 to 230, sit 165 above the model ids, so ID_ModeloFacturas
        ''' at 61 lines up with 226.
        ''' </summary>
        InformesCfg_ModeloFacturas
        InformesCfg_ModeloAlbaranes
        InformesCfg_ModeloTickets
        InformesCfg_ModeloPresupuestos
        InformesCfg_ModeloPedidos

        ''' <summary>
        ''' The MetodosPago members, 231 to 239, sit 132 above ID_MetodoCobro1 (99) through
        ''' ID_MetodoEfectivo (107).
        ''' </summary>
        MetodosPago_MetodoCobro1
        MetodosPago_MetodoCobro2
        MetodosPago_MetodoCobro3
        MetodosPago_MetodoCobro4
        MetodosPago_MetodoCobro5
        MetodosPago_MetodoCobro6
        MetodosPago_MetodoCobro7
        MetodosPago_MetodoCobro8
        MetodosPago_MetodoEfectivo

        ''' <summary>
        ''' The Articulos_CargoSup members are 240 to 244, 121 above the CargoSup id properties.
        ''' </summary>
        Articulos_CargoSupIndividual
        Articulos_CargoSupEstanciaCorta
        Articulos_CargoSupExtra1
        Articulos_CargoSupExtra2
        Articulos_CargoSupExtra3

        ''' <summary>
        ''' Grupos_GrupoDestino is 245.
        ''' </summary>
        Grupos_GrupoDestino

        ''' <summary>
        ''' These two TarifasArticulos members are 246 and 247.
        ''' </summary>
        TarifasArticulos_TarifaPreciosTPVExt
        TarifasArticulos_TarifaOfertasTPVExt

        ''' <summary>
        ''' These are 248 and 249, the last values before Delegaciones at 250.
        ''' </summary>
        TarifasArticulos_TarifaAlquilerNoDevuelto
        TarifasArticulos_TarifaGestion

        ''' <summary>
        ''' Value 250 is the only member after Comentario that has both a property and a SetValue
        ''' case.
        ''' </summary>
        Delegaciones

        ''' <summary>
        ''' The Impresoras members are 251 to 262, 202 above the printer id properties:
        ''' ID_ImpresoraFacturas is 49 and Impresoras_ImpresoraFacturas is 251. They share endings
        ''' with the Dispositivos members at 214 to 225 but are separate values.
        ''' </summary>
        Impresoras_ImpresoraFacturas
        Impresoras_ImpresoraFacturasTic
        Impresoras_ImpresoraAlbaranes
        Impresoras_ImpresoraAlbaranesTic
        Impresoras_ImpresoraTickets
        Impresoras_ImpresoraTicketsTic
        Impresoras_ImpresoraPedidos
        Impresoras_ImpresoraPedidosTic
        Impresoras_ImpresoraPresupuestos
        Impresoras_ImpresoraPresupuestosTic
        Impresoras_ImpresoraJustificantes
        Impresoras_ImpresoraJustificantesTic


        ''' <summary>
        ''' AppBlobs_PlanoMesas is 263, the highest member. SetValue returns lSet False for it, as
        ''' for every value above 250.
        ''' </summary>
        AppBlobs_PlanoMesas

    End Enum

    ''' <summary>
    ''' Loaded flags, one per backing field. A setter sets its flag on every assignment, including
    ''' one that leaves the value unchanged, and nothing in this class clears a flag again.
    ''' </summary>
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' Each flag is paired with its field and property by name. The declaration order here differs
    ''' from both Props and the property order, and nothing in this class relies on it.
    ''' </summary>
    Protected l_Activo As Boolean
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    ''' <summary>
    ''' l_FechaNumeroDoc is grouped with the other Date flags, apart from l_NumeroDoc near the end.
    ''' The two flags are set by different setters.
    ''' </summary>
    Protected l_FechaNumeroDoc As Boolean
    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean
    Protected l_ObservacionesFactura As Boolean
    Protected l_ObservacionesAlbaran As Boolean
    Protected l_ObservacionesPresupuesto As Boolean
    Protected l_ObservacionesTicket As Boolean
    Protected l_ObservacionesDocHotel As Boolean


    ''' <summary>
    ''' These are the flags for the TextoFondo and TextoCopiasFondo strings, 66 to 75.
    ''' </summary>
    Protected l_TextoFondoFacturas As Boolean
    Protected l_TextoFondoAlbaranes As Boolean
    Protected l_TextoFondoTickets As Boolean
    Protected l_TextoFondoPedidos As Boolean
    Protected l_TextoFondoPresupuestos As Boolean
    Protected l_TextoCopiasFondoFacturas As Boolean
    Protected l_TextoCopiasFondoAlbaranes As Boolean
    Protected l_TextoCopiasFondoTickets As Boolean
    Protected l_TextoCopiasFondoPedidos As Boolean
    Protected l_TextoCopiasFondoPresupuestos As Boolean

    Protected l_FuenteTextoFondoFacturas As Boolean
    Protected l_FuenteTextoFondoAlbaranes As Boolean
    Protected l_FuenteTextoFondoTickets As Boolean
    Protected l_FuenteTextoFondoPedidos As Boolean
    Protected l_FuenteTextoFondoPresupuestos As Boolean

    Protected l_ButtonsTPVTactil As Boolean

    Protected l_TextoComanda As Boolean

    Protected l_NombrePlato1 As Boolean
    Protected l_NombrePlato2 As Boolean
    Protected l_NombrePlato3 As Boolean
    Protected l_NombrePlato4 As Boolean

    Protected l_NombreCamas1 As Boolean
    Protected l_NombreCamas2 As Boolean

    Protected l_DtosTipoClienteSCard As Boolean


    Protected l_TPV_VisorLinea1OcultarDatos As Boolean
    Protected l_TPV_VisorLinea2OcultarDatos As Boolean
    Protected l_TPV_VisorLinea1Total As Boolean
    Protected l_TPV_VisorLinea2Total As Boolean
    Protected l_TPV_VisorLinea1DatosArticulo As Boolean
    Protected l_TPV_VisorLinea2DatosArticulo As Boolean


    Protected l_TPV_TextoTipoCambio As Boolean

    Protected l_Hotel_Habitaciones_Concepto1 As Boolean
    Protected l_Hotel_Habitaciones_Concepto2 As Boolean
    Protected l_Hotel_Habitaciones_Concepto3 As Boolean
    Protected l_Hotel_Habitaciones_Concepto4 As Boolean
    Protected l_Hotel_Habitaciones_Concepto5 As Boolean
    Protected l_Hotel_Habitaciones_Concepto6 As Boolean
    Protected l_Hotel_Habitaciones_Concepto7 As Boolean
    Protected l_Hotel_Habitaciones_Concepto8 As Boolean
    Protected l_Hotel_Habitaciones_Concepto9 As Boolean

    Protected l_Gestion_NomAux1 As Boolean
    Protected l_Gestion_NomAux2 As Boolean
    Protected l_Gestion_NomAux3 As Boolean
    Protected l_Gestion_NomAux4 As Boolean
    Protected l_Gestion_NomAux5 As Boolean
    Protected l_Gestion_NomAux6 As Boolean
    Protected l_Gestion_AuxValidar As Boolean

    Protected l_Spa_GruposTPV As Boolean
    Protected l_Spa_TipoMarcaCuerpo01 As Boolean
    Protected l_Spa_TipoMarcaCuerpo02 As Boolean
    Protected l_Spa_TipoMarcaCuerpo03 As Boolean
    Protected l_Spa_TipoMarcaCuerpo04 As Boolean
    Protected l_Spa_TipoMarcaCuerpo05 As Boolean
    Protected l_Spa_TipoMarcaCuerpo06 As Boolean
    Protected l_Spa_TipoMarcaCuerpo07 As Boolean
    Protected l_Spa_TipoMarcaCuerpo08 As Boolean
    Protected l_Spa_TipoMarcaCuerpo09 As Boolean
    Protected l_Spa_TipoMarcaCuerpo10 As Boolean
    Protected l_Spa_TipoMarcaCuerpo11 As Boolean
    Protected l_Spa_TipoMarcaCuerpo12 As Boolean
    Protected l_Spa_TipoMarcaCuerpo13 As Boolean
    Protected l_Spa_TipoMarcaCuerpo14 As Boolean
    Protected l_Spa_TipoMarcaCuerpo15 As Boolean

    ''' <summary>
    ''' l_Comentario closes the string flags. The flags from l_Tipo on belong to enum, Decimal, Date
    ''' and Hora properties.
    ''' </summary>
    Protected l_Comentario As Boolean

    Protected l_Tipo As Boolean
    Protected l_AbrirCajon As Boolean
    Protected l_ImprimirDoc As Boolean
    Protected l_MaxUds As Boolean
    Protected l_MaxPrecio As Boolean
    Protected l_MaxImporte As Boolean
    Protected l_GestionCocina As Boolean
    Protected l_TipoDocumento As Boolean
    Protected l_IVAIncluido As Boolean

    Protected l_OpcionesTextoFondoFacturas As Boolean
    Protected l_OpcionesTextoFondoAlbaranes As Boolean
    Protected l_OpcionesTextoFondoTickets As Boolean
    Protected l_OpcionesTextoFondoPedidos As Boolean
    Protected l_OpcionesTextoFondoPresupuestos As Boolean


    Protected l_Opciones As Boolean
    Protected l_ImprimirCobros As Boolean
    Protected l_MostrarTPV As Boolean
    Protected l_ModoTransfer As Boolean
    Protected l_ImpresionCocina As Boolean
    Protected l_OpcionesReservasHotel As Boolean
    Protected l_SaltarColumnas As Boolean
    Protected l_ColumnasExtra As Boolean

    Protected l_TPV_Opciones As Boolean
    Protected l_TPV_ImporteMostrarTipoCambio As Boolean
    Protected l_Hotel_FechaAbierta As Boolean
    Protected l_Hotel_Opciones As Boolean
    Protected l_Hotel_OpcionesNexo As Boolean

    ''' <summary>
    ''' When one of these three flags is False, the getter still returns the field if
    ''' cRowBase.NoThrow is set, so for the Hora properties a False flag does not on its own mean a
    ''' read will throw.
    ''' </summary>
    Protected l_HoraCambioDia As Boolean
    Protected l_HoraInicioCalendario As Boolean
    Protected l_HoraFinCalendario As Boolean

    Protected l_Gestion_OpcionesAlquiler As Boolean

    Protected l_Gestion_Opciones As Boolean
    Protected l_Spa_PlantillaCuerpo1 As Boolean
    Protected l_Spa_PlantillaCuerpo2 As Boolean
    Protected l_Spa_PlantillaCuerpo3 As Boolean


    ''' <summary>
    ''' Backing fields keep their type default until assigned: 0 for numbers and enums, Nothing for
    ''' strings and Hora, Date.MinValue for dates. The loaded flags keep those defaults from being
    ''' read.
    ''' </summary>
    Protected _evnevioID As Integer
    ''' <summary>
    ''' Protected, so a subclass can write a backing field directly. Doing so skips both the loaded
    ''' flag and OnPropertyChanged, and the getter keeps throwing if the flag was never set.
    ''' </summary>
    Protected _Activo As cFichaDBBase.eDBStatus
    ''' <summary>
    ''' Only three fields are Dates: _FechaAlta, _FechaModificacion and _FechaNumeroDoc. Each keeps
    ''' whatever time of day it is given.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaNumeroDoc As Date
    Protected _Nombre As String
    Protected _NombreCorto As String
    Protected _ObservacionesFactura As String
    Protected _ObservacionesAlbaran As String
    Protected _ObservacionesPresupuesto As String
    Protected _ObservacionesTicket As String
    Protected _ObservacionesDocHotel As String

    Protected _TextoFondoFacturas As String
    Protected _TextoFondoAlbaranes As String
    Protected _TextoFondoTickets As String
    Protected _TextoFondoPedidos As String
    Protected _TextoFondoPresupuestos As String
    Protected _TextoCopiasFondoFacturas As String
    Protected _TextoCopiasFondoAlbaranes As String
    Protected _TextoCopiasFondoTickets As String
    Protected _TextoCopiasFondoPedidos As String
    Protected _TextoCopiasFondoPresupuestos As String

    Protected _FuenteTextoFondoFacturas As String
    Protected _FuenteTextoFondoAlbaranes As String
    Protected _FuenteTextoFondoTickets As String
    Protected _FuenteTextoFondoPedidos As String
    Protected _FuenteTextoFondoPresupuestos As String

    Protected _ButtonsTPVTactil As String
    Protected _TextoComanda As String

    Protected _NombrePlato1 As String
    Protected _NombrePlato2 As String
    Protected _NombrePlato3 As String
    Protected _NombrePlato4 As String

    Protected _NombreCamas1 As String
    Protected _NombreCamas2 As String


    Protected _DtosTipoClienteSCard As String


    Protected _TPV_VisorLinea1OcultarDatos As String
    Protected _TPV_VisorLinea2OcultarDatos As String
    Protected _TPV_VisorLinea1Total As String
    Protected _TPV_VisorLinea2Total As String
    Protected _TPV_VisorLinea1DatosArticulo As String
    Protected _TPV_VisorLinea2DatosArticulo As String
    Protected _TPV_TextoTipoCambio As String


    Protected _Hotel_Habitaciones_Concepto1 As String
    Protected _Hotel_Habitaciones_Concepto2 As String
    Protected _Hotel_Habitaciones_Concepto3 As String
    Protected _Hotel_Habitaciones_Concepto4 As String
    Protected _Hotel_Habitaciones_Concepto5 As String
    Protected _Hotel_Habitaciones_Concepto6 As String
    Protected _Hotel_Habitaciones_Concepto7 As String
    Protected _Hotel_Habitaciones_Concepto8 As String
    Protected _Hotel_Habitaciones_Concepto9 As String

    Protected _Gestion_NomAux1 As String
    Protected _Gestion_NomAux2 As String
    Protected _Gestion_NomAux3 As String
    Protected _Gestion_NomAux4 As String
    Protected _Gestion_NomAux5 As String
    Protected _Gestion_NomAux6 As String
    Protected _Gestion_AuxValidar As String

    Protected _Spa_GruposTPV As String
    Protected _Spa_TipoMarcaCuerpo01 As String
    Protected _Spa_TipoMarcaCuerpo02 As String
    Protected _Spa_TipoMarcaCuerpo03 As String
    Protected _Spa_TipoMarcaCuerpo04 As String
    Protected _Spa_TipoMarcaCuerpo05 As String
    Protected _Spa_TipoMarcaCuerpo06 As String
    Protected _Spa_TipoMarcaCuerpo07 As String
    Protected _Spa_TipoMarcaCuerpo08 As String
    Protected _Spa_TipoMarcaCuerpo09 As String
    Protected _Spa_TipoMarcaCuerpo10 As String
    Protected _Spa_TipoMarcaCuerpo11 As String
    Protected _Spa_TipoMarcaCuerpo12 As String
    Protected _Spa_TipoMarcaCuerpo13 As String
    Protected _Spa_TipoMarcaCuerpo14 As String
    Protected _Spa_TipoMarcaCuerpo15 As String

    Protected _Comentario As String

    Protected _Tipo As cEnums.eAreasVenta_Tipo
    Protected _AbrirCajon As cEnums.eAreasVenta_AbrirCajon
    Protected _ImprimirDoc As cEnums.eAreasVenta_ImprimirDoc
    ''' <summary>
    ''' There are four Decimal fields: these three and _TPV_ImporteMostrarTipoCambio. Decimal holds
    ''' values such as 0.1 exactly, so sums such as 0.1 plus 0.2 compare equal to 0.3.
    ''' </summary>
    Protected _MaxUds As Decimal
    Protected _MaxPrecio As Decimal
    Protected _MaxImporte As Decimal
    Protected _GestionCocina As cEnums.eAreasVenta_GestionCocina
    Protected _TipoDocumento As cEnums.eAreasVenta_TipoDocumento
    Protected _IVAIncluido As cEnums.eAreasVenta_IVAIncluido


    Protected _OpcionesTextoFondoFacturas As cEnums.eAreasVenta_OpcionesTextoFondo
    Protected _OpcionesTextoFondoAlbaranes As cEnums.eAreasVenta_OpcionesTextoFondo
    Protected _OpcionesTextoFondoTickets As cEnums.eAreasVenta_OpcionesTextoFondo
    Protected _OpcionesTextoFondoPedidos As cEnums.eAreasVenta_OpcionesTextoFondo
    Protected _OpcionesTextoFondoPresupuestos As cEnums.eAreasVenta_OpcionesTextoFondo

    Protected _Opciones As cEnums.eAreasVenta_Opciones
    Protected _ImprimirCobros As cEnums.eAreasVenta_ImprimirCobros
    Protected _MostrarTPV As cEnums.eAreasVenta_MostrarTPV
    Protected _ModoTransfer As cEnums.eAreasVenta_ModoTransfer
    Protected _ImpresionCocina As cEnums.eAreasVenta_ImpresionCocina
    Protected _OpcionesReservasHotel As cEnums.eAreasVenta_FormularioPorTipo
    Protected _SaltarColumnas As cEnums.eAreasVenta_SaltarColumnas
    Protected _ColumnasExtra As cEnums.eAreasVenta_ColumnasExtra

    Protected _TPV_Opciones As cEnums.eAreasVenta_TPV_Opciones
    Protected _TPV_ImporteMostrarTipoCambio As Decimal
    Protected _Hotel_FechaAbierta As cEnums.eAreasVenta_Hotel_FechaAbierta
    Protected _Hotel_Opciones As cEnums.eAreasVenta_Hotel_Opciones
    Protected _Hotel_OpcionesNexo As cEnums.eAreasVenta_Hotel_OpcionesNexo

    ''' <summary>
    ''' Apart from _Delegaciones, the three Hora fields are the only fields that can still hold
    ''' Nothing after an assignment, since their setters do not replace Nothing with a default.
    ''' </summary>
    Protected _HoraCambioDia As EvnevioCtls.Hora
    Protected _HoraInicioCalendario As EvnevioCtls.Hora
    Protected _HoraFinCalendario As EvnevioCtls.Hora
    Protected _Gestion_OpcionesAlquiler As cEnums.eAreasVenta_Gestion_OpcionesAlquiler

    Protected _Gestion_Opciones As cEnums.eAreasVenta_Gestion_Opciones

    ''' <summary>
    ''' Integer fields span -2147483648 to 2147483647, so no id, size or count outside that range
    ''' can be held here.
    ''' </summary>
    Protected _ID_ClienteDefecto As Integer
    Protected _PedirUsuarioApertura As Integer
    Protected _PedirUsuarioModificacion As Integer
    Protected _ModificacionPorOtroUsuario As Integer
    Protected _ID_SerieDefecto As Integer
    Protected _ID_SerieAlternativa As Integer
    Protected _ID_Cajon As Integer
    Protected _GestionCajones As Integer
    Protected _ID_Almacen As Integer
    Protected _GestionComensales As Integer
    Protected _GestionPLU As Integer
    Protected _PreciosModificables As Integer
    Protected _ImprimirSinCerrar As Integer
    Protected _ID_Cubierto As Integer
    Protected _ID_Carta As Integer
    Protected _ID_Tarifa1 As Integer
    Protected _ID_Tarifa2 As Integer
    Protected _ID_Tarifa3 As Integer
    Protected _ID_TarifaComponentes As Integer
    Protected _Televenta As Integer
    Protected _ID_CuentaEspecial As Integer
    Protected _ID_Impuesto As Integer
    Protected _ColsGrupos As Integer
    Protected _RowsGrupos As Integer
    Protected _MostrarAuxiliares As Integer
    Protected _GestionFotos As Integer

    Protected _RowsArticulos As Integer

    Protected _NuevoDocAutomatico As Integer

    Protected _ID_ImpresoraFacturas As Integer
    Protected _ID_ImpresoraFacturasTic As Integer
    Protected _ID_ImpresoraAlbaranes As Integer
    Protected _ID_ImpresoraAlbaranesTic As Integer
    Protected _ID_ImpresoraTickets As Integer
    Protected _ID_ImpresoraTicketsTic As Integer
    Protected _ID_ImpresoraPedidos As Integer
    Protected _ID_ImpresoraPedidosTic As Integer
    Protected _ID_ImpresoraPresupuestos As Integer
    Protected _ID_ImpresoraPresupuestosTic As Integer
    Protected _ID_ImpresoraJustificantes As Integer
    Protected _ID_ImpresoraJustificantesTic As Integer

    Protected _ID_ModeloFacturas As Integer
    Protected _ID_ModeloAlbaranes As Integer
    Protected _ID_ModeloTickets As Integer
    Protected _ID_ModeloPresupuestos As Integer
    Protected _ID_ModeloPedidos As Integer


    Protected _SizeTextoFondoFacturas As Integer
    Protected _SizeTextoFondoAlbaranes As Integer
    Protected _SizeTextoFondoTickets As Integer
    Protected _SizeTextoFondoPedidos As Integer
    Protected _SizeTextoFondoPresupuestos As Integer
    Protected _ColorTextoFondoFacturas As Integer
    Protected _ColorTextoFondoAlbaranes As Integer
    Protected _ColorTextoFondoTickets As Integer
    Protected _ColorTextoFondoPedidos As Integer
    Protected _ColorTextoFondoPresupuestos As Integer


    Protected _ID_MetodoCobro1 As Integer
    Protected _ID_MetodoCobro2 As Integer
    Protected _ID_MetodoCobro3 As Integer
    Protected _ID_MetodoCobro4 As Integer
    Protected _ID_MetodoCobro5 As Integer

    Protected _ID_MetodoCobro6 As Integer
    Protected _ID_MetodoCobro7 As Integer
    Protected _ID_MetodoCobro8 As Integer

    Protected _ID_MetodoEfectivo As Integer

    Protected _ColsArticulosPDA As Integer
    Protected _OrdenArticulosTactil As Integer
    Protected _NombreArticulosTactil As Integer

    Protected _ID_CargoSupIndividual As Integer
    Protected _ID_CargoSupEstanciaCorta As Integer
    Protected _ID_CargoSupExtra1 As Integer
    Protected _ID_CargoSupExtra2 As Integer
    Protected _ID_CargoSupExtra3 As Integer

    Protected _Camas1 As Integer
    Protected _Camas2 As Integer


    Protected _ID_GrupoDestino As Integer
    Protected _NoImprimirImportes As Integer
    Protected _ID_TarifaPreciosTPVExt As Integer
    Protected _ID_TarifaOfertasTPVExt As Integer

    Protected _TPV_AnchoPanelMesas As Integer
    Protected _TPV_AltoPanelMesas As Integer

    Protected _Hotel_AvisoDiasEstancia As Integer
    Protected _Hotel_AvisoDiasReserva As Integer
    Protected _Hotel_AvisoAlojamientoPorTipo As Integer
    Protected _Hotel_AgruparCargos As Integer
    Protected _SabanasDias As Integer

    Protected _NumeroDoc As Integer

    Protected _ID_TarifaAlquilerNoDevuelto As Integer
    Protected _ID_TarifaGestion As Integer
    ''' <summary>
    ''' The Integer at Props 199. _Delegaciones below is a separate field, and neither setter writes
    ''' the other.
    ''' </summary>
    Protected _ID_Delegacion As Integer

    ''' <summary>
    ''' This second block holds the flags for the Integer properties, declared after their backing
    ''' fields. Each flag pairs by name with the _ field of the same ending.
    ''' </summary>
    Protected l_ID_ClienteDefecto As Boolean
    Protected l_PedirUsuarioApertura As Boolean
    Protected l_PedirUsuarioModificacion As Boolean
    Protected l_ModificacionPorOtroUsuario As Boolean
    Protected l_ID_SerieDefecto As Boolean
    Protected l_ID_SerieAlternativa As Boolean
    Protected l_ID_Cajon As Boolean
    Protected l_GestionCajones As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_GestionComensales As Boolean
    Protected l_GestionPLU As Boolean
    Protected l_PreciosModificables As Boolean
    Protected l_ImprimirSinCerrar As Boolean
    Protected l_ID_Cubierto As Boolean
    Protected l_ID_Carta As Boolean
    Protected l_ID_Tarifa1 As Boolean
    Protected l_ID_Tarifa2 As Boolean
    Protected l_ID_Tarifa3 As Boolean
    Protected l_ID_TarifaComponentes As Boolean
    Protected l_Televenta As Boolean
    Protected l_ID_CuentaEspecial As Boolean
    Protected l_ID_Impuesto As Boolean
    Protected l_ColsGrupos As Boolean
    Protected l_RowsGrupos As Boolean
    Protected l_MostrarAuxiliares As Boolean
    Protected l_GestionFotos As Boolean
    Protected l_RowsArticulos As Boolean
    Protected l_NuevoDocAutomatico As Boolean
    Protected l_ID_ImpresoraFacturas As Boolean
    Protected l_ID_ImpresoraFacturasTic As Boolean
    Protected l_ID_ImpresoraAlbaranes As Boolean
    Protected l_ID_ImpresoraAlbaranesTic As Boolean
    Protected l_ID_ImpresoraTickets As Boolean
    Protected l_ID_ImpresoraTicketsTic As Boolean
    Protected l_ID_ImpresoraPedidos As Boolean
    Protected l_ID_ImpresoraPedidosTic As Boolean
    Protected l_ID_ImpresoraPresupuestos As Boolean
    Protected l_ID_ImpresoraPresupuestosTic As Boolean
    Protected l_ID_ImpresoraJustificantes As Boolean
    Protected l_ID_ImpresoraJustificantesTic As Boolean

    Protected l_ID_ModeloFacturas As Boolean
    Protected l_ID_ModeloAlbaranes As Boolean
    Protected l_ID_ModeloTickets As Boolean
    Protected l_ID_ModeloPresupuestos As Boolean
    Protected l_ID_ModeloPedidos As Boolean

    Protected l_SizeTextoFondoFacturas As Boolean
    Protected l_SizeTextoFondoAlbaranes As Boolean
    Protected l_SizeTextoFondoTickets As Boolean
    Protected l_SizeTextoFondoPedidos As Boolean
    Protected l_SizeTextoFondoPresupuestos As Boolean
    Protected l_ColorTextoFondoFacturas As Boolean
    Protected l_ColorTextoFondoAlbaranes As Boolean
    Protected l_ColorTextoFondoTickets As Boolean
    Protected l_ColorTextoFondoPedidos As Boolean
    Protected l_ColorTextoFondoPresupuestos As Boolean


    Protected l_ID_MetodoCobro1 As Boolean
    Protected l_ID_MetodoCobro2 As Boolean
    Protected l_ID_MetodoCobro3 As Boolean
    Protected l_ID_MetodoCobro4 As Boolean
    Protected l_ID_MetodoCobro5 As Boolean

    Protected l_ID_MetodoCobro6 As Boolean
    Protected l_ID_MetodoCobro7 As Boolean
    Protected l_ID_MetodoCobro8 As Boolean

    Protected l_ID_MetodoEfectivo As Boolean

    Protected l_ColsArticulosPDA As Boolean
    Protected l_OrdenArticulosTactil As Boolean
    Protected l_NombreArticulosTactil As Boolean

    Protected l_ID_CargoSupIndividual As Boolean
    Protected l_ID_CargoSupEstanciaCorta As Boolean
    Protected l_ID_CargoSupExtra1 As Boolean
    Protected l_ID_CargoSupExtra2 As Boolean
    Protected l_ID_CargoSupExtra3 As Boolean

    Protected l_Camas1 As Boolean
    Protected l_Camas2 As Boolean


    Protected l_ID_GrupoDestino As Boolean
    Protected l_NoImprimirImportes As Boolean
    Protected l_ID_TarifaPreciosTPVExt As Boolean
    Protected l_ID_TarifaOfertasTPVExt As Boolean

    Protected l_TPV_AnchoPanelMesas As Boolean
    Protected l_TPV_AltoPanelMesas As Boolean

    Protected l_Hotel_AvisoDiasEstancia As Boolean
    Protected l_Hotel_AvisoDiasReserva As Boolean
    Protected l_Hotel_AvisoAlojamientoPorTipo As Boolean
    Protected l_Hotel_AgruparCargos As Boolean

    Protected l_SabanasDias As Boolean

    Protected l_NumeroDoc As Boolean

    Protected l_ID_TarifaAlquilerNoDevuelto As Boolean
    Protected l_ID_TarifaGestion As Boolean
    ''' <summary>
    ''' l_ID_Delegacion is the last flag. _Delegaciones, declared next, has none.
    ''' </summary>
    Protected l_ID_Delegacion As Boolean

    ''' <summary>
    ''' Holds a row object, not an id. It is the only field without a loaded flag.
    ''' </summary>
    Protected _Delegaciones As Delegaciones_NET_Row

    ''' <summary>
    ''' PropID(1) equals Props.evnevioID. The attribute number on every property below equals its
    ''' Props value.
    ''' </summary>
    <cRowBase.PropID(1)>
    Public Property evnevioID() As Integer
        Get
            ' Throws until the first assignment, even when that assignment is of 0.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the field loaded.
            l_evnevioID = True
            ' A first assignment of 0 marks the field loaded but raises no PropertyChanged,
            ' because the unassigned field already holds 0. The same holds for the enum, Decimal
            ' and Date properties with their zero values.
            If Not _evnevioID = value Then
                ' The field is written before OnPropertyChanged is called, so any handler reached
                ' from there that reads evnevioID already gets the new value. Swapping the two
                ' lines would give it the old value.
                _evnevioID = value
                ' "evnevioID" is a string literal. Renaming the property means changing this
                ' string and the one passed to NoInicializado, or notifications and errors would
                ' carry the old name.
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Activo is Props 2 and is typed with an enum from cFichaDBBase instead of cEnums. Example: on
    ''' a new row, assigning a nonzero status stores it and calls OnPropertyChanged("Activo");
    ''' assigning the same status again changes nothing.
    ''' </summary>
    <cRowBase.PropID(2)>
    Public Property Activo() As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(ByVal value As cFichaDBBase.eDBStatus)
            l_Activo = True
            If Not _Activo = value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaAlta (3) is stored as given, with no check against FechaModificacion (4) and no
    ''' rounding of the time of day. Neither date setter touches the other.
    ''' </summary>
    <cRowBase.PropID(3)>
    Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            ' DateTime equality compares ticks only. A value that differs only in Kind, such as
            ' Local against Utc with the same ticks, counts as unchanged, and the stored Kind is
            ' kept.
            If _FechaAlta <> value Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaModificacion (4) uses the same tick comparison as FechaAlta, so a value one tick later
    ''' than the stored one counts as a change and calls OnPropertyChanged.
    ''' </summary>
    <cRowBase.PropID(4)>
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nombre (5) applies no trimming and no length limit, so "  Bar " is stored with its spaces
    ''' and counts as different from "Bar".
    ''' </summary>
    <cRowBase.PropID(5)>
    Public Property Nombre() As String
        Get
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' Nothing is stored as "", so after any assignment the getter never returns Nothing.
            If value Is Nothing Then value = ""
            ' The field is Nothing only before the first assignment. After that, the comparison
            ' uses String.Equals, which is ordinal and case-sensitive, so changing "Bar" to "bar"
            ' counts as a change.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' The first assignment always raises PropertyChanged, even for "". By contrast, a
                ' first assignment of 0 to a numeric property raises nothing. Assigning "" a
                ' second time raises nothing.
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreCorto (6) is independent of Nombre: neither setter derives or shortens the other.
    ''' Assigning Nombre therefore leaves NombreCorto unset and still throwing on read.
    ''' </summary>
    <cRowBase.PropID(6)>
    Public Property NombreCorto() As String
        Get
            If l_NombreCorto Then Return _NombreCorto Else Throw NoInicializado("NombreCorto")
        End Get
        Set(ByVal value As String)
            l_NombreCorto = True
            If value Is Nothing Then value = ""
            If _NombreCorto IsNot Nothing Then
                If Not _NombreCorto.Equals(value) Then
                    _NombreCorto = value
                    OnPropertyChanged("NombreCorto")
                End If
            Else
                _NombreCorto = value
                OnPropertyChanged("NombreCorto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tipo (7) throws before its first assignment instead of returning the enum's zero member, so
    ''' code that branches on Tipo for a new row has to set it first.
    ''' </summary>
    <cRowBase.PropID(7)>
    Public Property Tipo() As cEnums.eAreasVenta_Tipo
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Tipo)
            l_Tipo = True
            ' Compares the underlying numbers, so an Integer cast to the enum that matches no
            ' declared member is still stored, and still raises PropertyChanged when it differs.
            If Not _Tipo = value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ClienteDefecto (8) holds a plain id, and this class gives 0 no special meaning. Routing
    ''' Props.Clientes_ClienteDefecto (201) does not reach this property.
    ''' </summary>
    <cRowBase.PropID(8)>
    Public Property ID_ClienteDefecto() As Integer
        Get
            If l_ID_ClienteDefecto Then Return _ID_ClienteDefecto Else Throw NoInicializado("ID_ClienteDefecto")
        End Get
        Set(ByVal value As Integer)
            l_ID_ClienteDefecto = True
            If Not _ID_ClienteDefecto = value Then
                _ID_ClienteDefecto = value
                OnPropertyChanged("ID_ClienteDefecto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PedirUsuarioApertura (9) is an Integer, not a Boolean, so code that assigns True stores -1
    ''' by the language's conversion, and False stores 0.
    ''' </summary>
    <cRowBase.PropID(9)>
    Public Property PedirUsuarioApertura() As Integer
        Get
            If l_PedirUsuarioApertura Then Return _PedirUsuarioApertura Else Throw NoInicializado("PedirUsuarioApertura")
        End Get
        Set(ByVal value As Integer)
            l_PedirUsuarioApertura = True
            If Not _PedirUsuarioApertura = value Then
                _PedirUsuarioApertura = value
                OnPropertyChanged("PedirUsuarioApertura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PedirUsuarioModificacion (10) is stored apart from PedirUsuarioApertura (9) and
    ''' ModificacionPorOtroUsuario (11). Setting it to 1 says nothing about the other two, which
    ''' keep their own values and flags.
    ''' </summary>
    <cRowBase.PropID(10)>
    Public Property PedirUsuarioModificacion() As Integer
        Get
            If l_PedirUsuarioModificacion Then Return _PedirUsuarioModificacion Else Throw NoInicializado("PedirUsuarioModificacion")
        End Get
        Set(ByVal value As Integer)
            l_PedirUsuarioModificacion = True
            If Not _PedirUsuarioModificacion = value Then
                _PedirUsuarioModificacion = value
                OnPropertyChanged("PedirUsuarioModificacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ModificacionPorOtroUsuario (11) keeps any Integer, negatives included, and a change from 1
    ''' to -1 calls OnPropertyChanged like any other change.
    ''' </summary>
    <cRowBase.PropID(11)>
    Public Property ModificacionPorOtroUsuario() As Integer
        Get
            If l_ModificacionPorOtroUsuario Then Return _ModificacionPorOtroUsuario Else Throw NoInicializado("ModificacionPorOtroUsuario")
        End Get
        Set(ByVal value As Integer)
            l_ModificacionPorOtroUsuario = True
            If Not _ModificacionPorOtroUsuario = value Then
                _ModificacionPorOtroUsuario = value
                OnPropertyChanged("ModificacionPorOtroUsuario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_SerieDefecto (12) is never compared with ID_SerieAlternativa (13), so both may hold the
    ''' same id.
    ''' </summary>
    <cRowBase.PropID(12)>
    Public Property ID_SerieDefecto() As Integer
        Get
            If l_ID_SerieDefecto Then Return _ID_SerieDefecto Else Throw NoInicializado("ID_SerieDefecto")
        End Get
        Set(ByVal value As Integer)
            l_ID_SerieDefecto = True
            If Not _ID_SerieDefecto = value Then
                _ID_SerieDefecto = value
                OnPropertyChanged("ID_SerieDefecto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_SerieAlternativa (13) is reached through SetValue only by case 13. Routing
    ''' Props.Series_SerieAlternativa (203) falls to Case Else and leaves this property untouched.
    ''' </summary>
    <cRowBase.PropID(13)>
    Public Property ID_SerieAlternativa() As Integer
        Get
            If l_ID_SerieAlternativa Then Return _ID_SerieAlternativa Else Throw NoInicializado("ID_SerieAlternativa")
        End Get
        Set(ByVal value As Integer)
            l_ID_SerieAlternativa = True
            If Not _ID_SerieAlternativa = value Then
                _ID_SerieAlternativa = value
                OnPropertyChanged("ID_SerieAlternativa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacionesFactura (14) keeps line breaks and every other character as given, so vbCrLf
    ''' differs from "" and is stored with a notification.
    ''' </summary>
    <cRowBase.PropID(14)>
    Public Property ObservacionesFactura() As String
        Get
            If l_ObservacionesFactura Then Return _ObservacionesFactura Else Throw NoInicializado("ObservacionesFactura")
        End Get
        Set(ByVal value As String)
            l_ObservacionesFactura = True
            If value Is Nothing Then value = ""
            If _ObservacionesFactura IsNot Nothing Then
                If Not _ObservacionesFactura.Equals(value) Then
                    _ObservacionesFactura = value
                    OnPropertyChanged("ObservacionesFactura")
                End If
            Else
                _ObservacionesFactura = value
                OnPropertyChanged("ObservacionesFactura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacionesAlbaran (15) is independent of the other Observaciones strings. Copying the
    ''' Factura text into it is left to the caller.
    ''' </summary>
    <cRowBase.PropID(15)>
    Public Property ObservacionesAlbaran() As String
        Get
            If l_ObservacionesAlbaran Then Return _ObservacionesAlbaran Else Throw NoInicializado("ObservacionesAlbaran")
        End Get
        Set(ByVal value As String)
            l_ObservacionesAlbaran = True
            If value Is Nothing Then value = ""
            If _ObservacionesAlbaran IsNot Nothing Then
                If Not _ObservacionesAlbaran.Equals(value) Then
                    _ObservacionesAlbaran = value
                    OnPropertyChanged("ObservacionesAlbaran")
                End If
            Else
                _ObservacionesAlbaran = value
                OnPropertyChanged("ObservacionesAlbaran")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacionesPresupuesto (16). Example: with "Nota" stored, assigning "Nota " calls
    ''' OnPropertyChanged, because the ordinal comparison sees the trailing space.
    ''' </summary>
    <cRowBase.PropID(16)>
    Public Property ObservacionesPresupuesto() As String
        Get
            If l_ObservacionesPresupuesto Then Return _ObservacionesPresupuesto Else Throw NoInicializado("ObservacionesPresupuesto")
        End Get
        Set(ByVal value As String)
            l_ObservacionesPresupuesto = True
            If value Is Nothing Then value = ""
            If _ObservacionesPresupuesto IsNot Nothing Then
                If Not _ObservacionesPresupuesto.Equals(value) Then
                    _ObservacionesPresupuesto = value
                    OnPropertyChanged("ObservacionesPresupuesto")
                End If
            Else
                _ObservacionesPresupuesto = value
                OnPropertyChanged("ObservacionesPresupuesto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacionesTicket (17) throws on read before any assignment, even though its field is
    ''' Nothing. After an assignment of Nothing it reads back as "".
    ''' </summary>
    <cRowBase.PropID(17)>
    Public Property ObservacionesTicket() As String
        Get
            If l_ObservacionesTicket Then Return _ObservacionesTicket Else Throw NoInicializado("ObservacionesTicket")
        End Get
        Set(ByVal value As String)
            l_ObservacionesTicket = True
            If value Is Nothing Then value = ""
            If _ObservacionesTicket IsNot Nothing Then
                If Not _ObservacionesTicket.Equals(value) Then
                    _ObservacionesTicket = value
                    OnPropertyChanged("ObservacionesTicket")
                End If
            Else
                _ObservacionesTicket = value
                OnPropertyChanged("ObservacionesTicket")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ObservacionesDocHotel (18) is the last of the five Observaciones strings that fill Props 14
    ''' to 18.
    ''' </summary>
    <cRowBase.PropID(18)>
    Public Property ObservacionesDocHotel() As String
        Get
            If l_ObservacionesDocHotel Then Return _ObservacionesDocHotel Else Throw NoInicializado("ObservacionesDocHotel")
        End Get
        Set(ByVal value As String)
            l_ObservacionesDocHotel = True
            If value Is Nothing Then value = ""
            If _ObservacionesDocHotel IsNot Nothing Then
                If Not _ObservacionesDocHotel.Equals(value) Then
                    _ObservacionesDocHotel = value
                    OnPropertyChanged("ObservacionesDocHotel")
                End If
            Else
                _ObservacionesDocHotel = value
                OnPropertyChanged("ObservacionesDocHotel")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AbrirCajon (19) stores only its enum number. Changing it neither reads nor updates ID_Cajon
    ''' (20) or GestionCajones (21).
    ''' </summary>
    <cRowBase.PropID(19)>
    Public Property AbrirCajon() As cEnums.eAreasVenta_AbrirCajon
        Get
            If l_AbrirCajon Then Return _AbrirCajon Else Throw NoInicializado("AbrirCajon")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_AbrirCajon)
            l_AbrirCajon = True
            If Not _AbrirCajon = value Then
                _AbrirCajon = value
                OnPropertyChanged("AbrirCajon")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Cajon (20). Example: on a new row, assigning 3 stores it and notifies once; a second 3
    ''' changes nothing.
    ''' </summary>
    <cRowBase.PropID(20)>
    Public Property ID_Cajon() As Integer
        Get
            If l_ID_Cajon Then Return _ID_Cajon Else Throw NoInicializado("ID_Cajon")
        End Get
        Set(ByVal value As Integer)
            l_ID_Cajon = True
            If Not _ID_Cajon = value Then
                _ID_Cajon = value
                OnPropertyChanged("ID_Cajon")
            End If
        End Set
    End Property

    ''' <summary>
    ''' GestionCajones (21) is an Integer, not an enum, so any number is kept and compared as a
    ''' number.
    ''' </summary>
    <cRowBase.PropID(21)>
    Public Property GestionCajones() As Integer
        Get
            If l_GestionCajones Then Return _GestionCajones Else Throw NoInicializado("GestionCajones")
        End Get
        Set(ByVal value As Integer)
            l_GestionCajones = True
            If Not _GestionCajones = value Then
                _GestionCajones = value
                OnPropertyChanged("GestionCajones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ImprimirDoc (22) and ImprimirCobros (97) are different enum types. Setting one does not
    ''' affect the other.
    ''' </summary>
    <cRowBase.PropID(22)>
    Public Property ImprimirDoc() As cEnums.eAreasVenta_ImprimirDoc
        Get
            If l_ImprimirDoc Then Return _ImprimirDoc Else Throw NoInicializado("ImprimirDoc")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_ImprimirDoc)
            l_ImprimirDoc = True
            If Not _ImprimirDoc = value Then
                _ImprimirDoc = value
                OnPropertyChanged("ImprimirDoc")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MaxUds (23) is one of three separate Decimal limits, and its setter never compares it with
    ''' MaxPrecio or MaxImporte.
    ''' </summary>
    <cRowBase.PropID(23)>
    Public Property MaxUds() As Decimal
        Get
            If l_MaxUds Then Return _MaxUds Else Throw NoInicializado("MaxUds")
        End Get
        Set(ByVal value As Decimal)
            l_MaxUds = True
            ' Decimal equality ignores scale. With 1.0 stored, assigning 1.00 counts as no change,
            ' so the field keeps 1.0 with its single decimal place. Any value is accepted, zero
            ' and negatives included; no limit is checked here.
            If _MaxUds <> value Then
                _MaxUds = value
                OnPropertyChanged("MaxUds")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MaxPrecio (24) uses Decimal, so 0.1 is held exactly, and 0.1 plus 0.2 equals 0.3 here, which
    ''' is not so with Double.
    ''' </summary>
    <cRowBase.PropID(24)>
    Public Property MaxPrecio() As Decimal
        Get
            If l_MaxPrecio Then Return _MaxPrecio Else Throw NoInicializado("MaxPrecio")
        End Get
        Set(ByVal value As Decimal)
            l_MaxPrecio = True
            If _MaxPrecio <> value Then
                _MaxPrecio = value
                OnPropertyChanged("MaxPrecio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MaxImporte (25). Example: with 2 stored, assigning 0 counts as a change and notifies; zero
    ''' is just another value for this setter.
    ''' </summary>
    <cRowBase.PropID(25)>
    Public Property MaxImporte() As Decimal
        Get
            If l_MaxImporte Then Return _MaxImporte Else Throw NoInicializado("MaxImporte")
        End Get
        Set(ByVal value As Decimal)
            l_MaxImporte = True
            If _MaxImporte <> value Then
                _MaxImporte = value
                OnPropertyChanged("MaxImporte")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Almacen (26) is reached through SetValue only by case 26. Props.Almacenes (205) has no
    ''' case and falls to Case Else.
    ''' </summary>
    <cRowBase.PropID(26)>
    Public Property ID_Almacen() As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen Else Throw NoInicializado("ID_Almacen")
        End Get
        Set(ByVal value As Integer)
            l_ID_Almacen = True
            If Not _ID_Almacen = value Then
                _ID_Almacen = value
                OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property

    ''' <summary>
    ''' GestionComensales (27). Example: routing the String "3" stores 3, and routing the Integer 3
    ''' afterwards finds the same number and does not notify.
    ''' </summary>
    <cRowBase.PropID(27)>
    Public Property GestionComensales() As Integer
        Get
            If l_GestionComensales Then Return _GestionComensales Else Throw NoInicializado("GestionComensales")
        End Get
        Set(ByVal value As Integer)
            l_GestionComensales = True
            If Not _GestionComensales = value Then
                _GestionComensales = value
                OnPropertyChanged("GestionComensales")
            End If
        End Set
    End Property

    ''' <summary>
    ''' GestionPLU (28) is stored independently of GestionComensales (27) and GestionCocina (29).
    ''' None of the three setters reads another.
    ''' </summary>
    <cRowBase.PropID(28)>
    Public Property GestionPLU() As Integer
        Get
            If l_GestionPLU Then Return _GestionPLU Else Throw NoInicializado("GestionPLU")
        End Get
        Set(ByVal value As Integer)
            l_GestionPLU = True
            If Not _GestionPLU = value Then
                _GestionPLU = value
                OnPropertyChanged("GestionPLU")
            End If
        End Set
    End Property

    ''' <summary>
    ''' GestionCocina (29) and ImpresionCocina (115) are different properties with different enum
    ''' types, so setting this one leaves ImpresionCocina unchanged.
    ''' </summary>
    <cRowBase.PropID(29)>
    Public Property GestionCocina() As cEnums.eAreasVenta_GestionCocina
        Get
            If l_GestionCocina Then Return _GestionCocina Else Throw NoInicializado("GestionCocina")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_GestionCocina)
            l_GestionCocina = True
            If Not _GestionCocina = value Then
                _GestionCocina = value
                OnPropertyChanged("GestionCocina")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PreciosModificables (30) is an Integer, so a value of 2 is kept as 2. Nothing here limits it
    ''' to 0 and 1, and MaxPrecio is not consulted.
    ''' </summary>
    <cRowBase.PropID(30)>
    Public Property PreciosModificables() As Integer
        Get
            If l_PreciosModificables Then Return _PreciosModificables Else Throw NoInicializado("PreciosModificables")
        End Get
        Set(ByVal value As Integer)
            l_PreciosModificables = True
            If Not _PreciosModificables = value Then
                _PreciosModificables = value
                OnPropertyChanged("PreciosModificables")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ImprimirSinCerrar (31). A Single -2.5 routed through SetValue arrives here as -2, rounded to
    ''' the even neighbour.
    ''' </summary>
    <cRowBase.PropID(31)>
    Public Property ImprimirSinCerrar() As Integer
        Get
            If l_ImprimirSinCerrar Then Return _ImprimirSinCerrar Else Throw NoInicializado("ImprimirSinCerrar")
        End Get
        Set(ByVal value As Integer)
            l_ImprimirSinCerrar = True
            If Not _ImprimirSinCerrar = value Then
                _ImprimirSinCerrar = value
                OnPropertyChanged("ImprimirSinCerrar")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoDocumento (32) stores a cEnums.eAreasVenta_TipoDocumento. The getter throws until it is
    ''' set, so the enum's zero member is never returned by accident on a new row.
    ''' </summary>
    <cRowBase.PropID(32)>
    Public Property TipoDocumento() As cEnums.eAreasVenta_TipoDocumento
        Get
            If l_TipoDocumento Then Return _TipoDocumento Else Throw NoInicializado("TipoDocumento")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_TipoDocumento)
            l_TipoDocumento = True
            If Not _TipoDocumento = value Then
                _TipoDocumento = value
                OnPropertyChanged("TipoDocumento")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Cubierto (33) is reached through SetValue only by case 33. Props.Articulos_Cubierto (206)
    ''' falls to Case Else.
    ''' </summary>
    <cRowBase.PropID(33)>
    Public Property ID_Cubierto() As Integer
        Get
            If l_ID_Cubierto Then Return _ID_Cubierto Else Throw NoInicializado("ID_Cubierto")
        End Get
        Set(ByVal value As Integer)
            l_ID_Cubierto = True
            If Not _ID_Cubierto = value Then
                _ID_Cubierto = value
                OnPropertyChanged("ID_Cubierto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Carta (34) holds only a number; only Delegaciones holds a row object in this class.
    ''' Props.Grupos_Carta (207) does not reach this property.
    ''' </summary>
    <cRowBase.PropID(34)>
    Public Property ID_Carta() As Integer
        Get
            If l_ID_Carta Then Return _ID_Carta Else Throw NoInicializado("ID_Carta")
        End Get
        Set(ByVal value As Integer)
            l_ID_Carta = True
            If Not _ID_Carta = value Then
                _ID_Carta = value
                OnPropertyChanged("ID_Carta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Tarifa1 (35) is one of four separate tariff ids. Setting it leaves ID_Tarifa2, ID_Tarifa3
    ''' and ID_TarifaComponentes throwing on read until each of them is set too.
    ''' </summary>
    <cRowBase.PropID(35)>
    Public Property ID_Tarifa1() As Integer
        Get
            If l_ID_Tarifa1 Then Return _ID_Tarifa1 Else Throw NoInicializado("ID_Tarifa1")
        End Get
        Set(ByVal value As Integer)
            l_ID_Tarifa1 = True
            If Not _ID_Tarifa1 = value Then
                _ID_Tarifa1 = value
                OnPropertyChanged("ID_Tarifa1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Tarifa2 (36). The digit in each tariff name is its Props number minus 34, so 36 reaches
    ''' this property and 37 reaches ID_Tarifa3.
    ''' </summary>
    <cRowBase.PropID(36)>
    Public Property ID_Tarifa2() As Integer
        Get
            If l_ID_Tarifa2 Then Return _ID_Tarifa2 Else Throw NoInicializado("ID_Tarifa2")
        End Get
        Set(ByVal value As Integer)
            l_ID_Tarifa2 = True
            If Not _ID_Tarifa2 = value Then
                _ID_Tarifa2 = value
                OnPropertyChanged("ID_Tarifa2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Tarifa3 (37) may equal ID_Tarifa1 or ID_Tarifa2; no setter here checks the slots against
    ''' each other.
    ''' </summary>
    <cRowBase.PropID(37)>
    Public Property ID_Tarifa3() As Integer
        Get
            If l_ID_Tarifa3 Then Return _ID_Tarifa3 Else Throw NoInicializado("ID_Tarifa3")
        End Get
        Set(ByVal value As Integer)
            l_ID_Tarifa3 = True
            If Not _ID_Tarifa3 = value Then
                _ID_Tarifa3 = value
                OnPropertyChanged("ID_Tarifa3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TarifaComponentes (38) is the last tariff id before IVAIncluido (39).
    ''' Props.TarifasArticulos_TarifaComponentes (211) has no case.
    ''' </summary>
    <cRowBase.PropID(38)>
    Public Property ID_TarifaComponentes() As Integer
        Get
            If l_ID_TarifaComponentes Then Return _ID_TarifaComponentes Else Throw NoInicializado("ID_TarifaComponentes")
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaComponentes = True
            If Not _ID_TarifaComponentes = value Then
                _ID_TarifaComponentes = value
                OnPropertyChanged("ID_TarifaComponentes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IVAIncluido (39) only stores the setting. No amount in this row, MaxPrecio and MaxImporte
    ''' included, is recalculated when it changes.
    ''' </summary>
    <cRowBase.PropID(39)>
    Public Property IVAIncluido() As cEnums.eAreasVenta_IVAIncluido
        Get
            If l_IVAIncluido Then Return _IVAIncluido Else Throw NoInicializado("IVAIncluido")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_IVAIncluido)
            l_IVAIncluido = True
            If Not _IVAIncluido = value Then
                _IVAIncluido = value
                OnPropertyChanged("IVAIncluido")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Televenta (40). Example: changing 1 to 0 notifies, and assigning 0 again to a loaded row
    ''' does nothing more.
    ''' </summary>
    <cRowBase.PropID(40)>
    Public Property Televenta() As Integer
        Get
            If l_Televenta Then Return _Televenta Else Throw NoInicializado("Televenta")
        End Get
        Set(ByVal value As Integer)
            l_Televenta = True
            If Not _Televenta = value Then
                _Televenta = value
                OnPropertyChanged("Televenta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CuentaEspecial (41) is reached through case 41. Props.CuentasEspeciales (212) is a
    ''' different number and has no case.
    ''' </summary>
    <cRowBase.PropID(41)>
    Public Property ID_CuentaEspecial() As Integer
        Get
            If l_ID_CuentaEspecial Then Return _ID_CuentaEspecial Else Throw NoInicializado("ID_CuentaEspecial")
        End Get
        Set(ByVal value As Integer)
            l_ID_CuentaEspecial = True
            If Not _ID_CuentaEspecial = value Then
                _ID_CuentaEspecial = value
                OnPropertyChanged("ID_CuentaEspecial")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Impuesto (42) is reached through case 42. Props.Impuestos_Impuesto (213) has no case.
    ''' </summary>
    <cRowBase.PropID(42)>
    Public Property ID_Impuesto() As Integer
        Get
            If l_ID_Impuesto Then Return _ID_Impuesto Else Throw NoInicializado("ID_Impuesto")
        End Get
        Set(ByVal value As Integer)
            l_ID_Impuesto = True
            If Not _ID_Impuesto = value Then
                _ID_Impuesto = value
                OnPropertyChanged("ID_Impuesto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColsGrupos (43) keeps 0 or a negative count as given, so code that divides by it or loops
    ''' over it has to handle those values itself.
    ''' </summary>
    <cRowBase.PropID(43)>
    Public Property ColsGrupos() As Integer
        Get
            If l_ColsGrupos Then Return _ColsGrupos Else Throw NoInicializado("ColsGrupos")
        End Get
        Set(ByVal value As Integer)
            l_ColsGrupos = True
            If Not _ColsGrupos = value Then
                _ColsGrupos = value
                OnPropertyChanged("ColsGrupos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' RowsGrupos (44) is set apart from ColsGrupos (43), so a row can hold a column count while
    ''' RowsGrupos still throws on read.
    ''' </summary>
    <cRowBase.PropID(44)>
    Public Property RowsGrupos() As Integer
        Get
            If l_RowsGrupos Then Return _RowsGrupos Else Throw NoInicializado("RowsGrupos")
        End Get
        Set(ByVal value As Integer)
            l_RowsGrupos = True
            If Not _RowsGrupos = value Then
                _RowsGrupos = value
                OnPropertyChanged("RowsGrupos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MostrarAuxiliares (45) is an Integer. A Boolean True assigned in code becomes -1, so a test
    ''' for nonzero covers both 1 and -1.
    ''' </summary>
    <cRowBase.PropID(45)>
    Public Property MostrarAuxiliares() As Integer
        Get
            If l_MostrarAuxiliares Then Return _MostrarAuxiliares Else Throw NoInicializado("MostrarAuxiliares")
        End Get
        Set(ByVal value As Integer)
            l_MostrarAuxiliares = True
            If Not _MostrarAuxiliares = value Then
                _MostrarAuxiliares = value
                OnPropertyChanged("MostrarAuxiliares")
            End If
        End Set
    End Property

    ''' <summary>
    ''' GestionFotos (46) is followed in Props directly by RowsArticulos (47); the gap in the source
    ''' lines adds no number.
    ''' </summary>
    <cRowBase.PropID(46)>
    Public Property GestionFotos() As Integer
        Get
            If l_GestionFotos Then Return _GestionFotos Else Throw NoInicializado("GestionFotos")
        End Get
        Set(ByVal value As Integer)
            l_GestionFotos = True
            If Not _GestionFotos = value Then
                _GestionFotos = value
                OnPropertyChanged("GestionFotos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' RowsArticulos (47) is independent of RowsGrupos (44) and ColsArticulosPDA (116), each of
    ''' which keeps its own value and flag.
    ''' </summary>
    <cRowBase.PropID(47)>
    Public Property RowsArticulos() As Integer
        Get
            If l_RowsArticulos Then Return _RowsArticulos Else Throw NoInicializado("RowsArticulos")
        End Get
        Set(ByVal value As Integer)
            l_RowsArticulos = True
            If Not _RowsArticulos = value Then
                _RowsArticulos = value
                OnPropertyChanged("RowsArticulos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NuevoDocAutomatico (48) is the last Integer before the printer ids, and this class attaches
    ''' no meaning to any particular value.
    ''' </summary>
    <cRowBase.PropID(48)>
    Public Property NuevoDocAutomatico() As Integer
        Get
            If l_NuevoDocAutomatico Then Return _NuevoDocAutomatico Else Throw NoInicializado("NuevoDocAutomatico")
        End Get
        Set(ByVal value As Integer)
            l_NuevoDocAutomatico = True
            If Not _NuevoDocAutomatico = value Then
                _NuevoDocAutomatico = value
                OnPropertyChanged("NuevoDocAutomatico")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraFacturas (49) opens the printer block. Each document kind has a plain id on an
    ''' odd Props number and a Tic id on the next even one, up to 59 and 60.
    ''' </summary>
    <cRowBase.PropID(49)>
    Public Property ID_ImpresoraFacturas() As Integer
        Get
            If l_ID_ImpresoraFacturas Then Return _ID_ImpresoraFacturas Else Throw NoInicializado("ID_ImpresoraFacturas")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraFacturas = True
            If Not _ID_ImpresoraFacturas = value Then
                _ID_ImpresoraFacturas = value
                OnPropertyChanged("ID_ImpresoraFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraFacturasTic (50) is set separately from 49, so a row that set only the plain
    ''' Facturas printer still throws here.
    ''' </summary>
    <cRowBase.PropID(50)>
    Public Property ID_ImpresoraFacturasTic() As Integer
        Get
            If l_ID_ImpresoraFacturasTic Then Return _ID_ImpresoraFacturasTic Else Throw NoInicializado("ID_ImpresoraFacturasTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraFacturasTic = True
            If Not _ID_ImpresoraFacturasTic = value Then
                _ID_ImpresoraFacturasTic = value
                OnPropertyChanged("ID_ImpresoraFacturasTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraAlbaranes (51). The same ending also appears as Dispositivos_ImpresoraAlbaranes
    ''' (216) and Impresoras_ImpresoraAlbaranes (253), neither of which SetValue routes.
    ''' </summary>
    <cRowBase.PropID(51)>
    Public Property ID_ImpresoraAlbaranes() As Integer
        Get
            If l_ID_ImpresoraAlbaranes Then Return _ID_ImpresoraAlbaranes Else Throw NoInicializado("ID_ImpresoraAlbaranes")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraAlbaranes = True
            If Not _ID_ImpresoraAlbaranes = value Then
                _ID_ImpresoraAlbaranes = value
                OnPropertyChanged("ID_ImpresoraAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraAlbaranesTic (52) pairs with 51 only by name and number; neither setter reads
    ''' the other.
    ''' </summary>
    <cRowBase.PropID(52)>
    Public Property ID_ImpresoraAlbaranesTic() As Integer
        Get
            If l_ID_ImpresoraAlbaranesTic Then Return _ID_ImpresoraAlbaranesTic Else Throw NoInicializado("ID_ImpresoraAlbaranesTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraAlbaranesTic = True
            If Not _ID_ImpresoraAlbaranesTic = value Then
                _ID_ImpresoraAlbaranesTic = value
                OnPropertyChanged("ID_ImpresoraAlbaranesTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraTickets (53). Example: assigning 2 stores it and notifies, a second 2 is silent,
    ''' and then 0 notifies again because 0 now differs from the stored value.
    ''' </summary>
    <cRowBase.PropID(53)>
    Public Property ID_ImpresoraTickets() As Integer
        Get
            If l_ID_ImpresoraTickets Then Return _ID_ImpresoraTickets Else Throw NoInicializado("ID_ImpresoraTickets")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraTickets = True
            If Not _ID_ImpresoraTickets = value Then
                _ID_ImpresoraTickets = value
                OnPropertyChanged("ID_ImpresoraTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraTicketsTic (54) is 165 below Dispositivos_ImpresoraTicketsTic (219) and 202
    ''' below Impresoras_ImpresoraTicketsTic (256).
    ''' </summary>
    <cRowBase.PropID(54)>
    Public Property ID_ImpresoraTicketsTic() As Integer
        Get
            If l_ID_ImpresoraTicketsTic Then Return _ID_ImpresoraTicketsTic Else Throw NoInicializado("ID_ImpresoraTicketsTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraTicketsTic = True
            If Not _ID_ImpresoraTicketsTic = value Then
                _ID_ImpresoraTicketsTic = value
                OnPropertyChanged("ID_ImpresoraTicketsTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraPedidos (55). Pedidos comes before Presupuestos in the printer block, the
    ''' reverse of the model block, where ID_ModeloPedidos is 65.
    ''' </summary>
    <cRowBase.PropID(55)>
    Public Property ID_ImpresoraPedidos() As Integer
        Get
            If l_ID_ImpresoraPedidos Then Return _ID_ImpresoraPedidos Else Throw NoInicializado("ID_ImpresoraPedidos")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraPedidos = True
            If Not _ID_ImpresoraPedidos = value Then
                _ID_ImpresoraPedidos = value
                OnPropertyChanged("ID_ImpresoraPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraPedidosTic (56) keeps any Integer, so a negative id is stored as given.
    ''' </summary>
    <cRowBase.PropID(56)>
    Public Property ID_ImpresoraPedidosTic() As Integer
        Get
            If l_ID_ImpresoraPedidosTic Then Return _ID_ImpresoraPedidosTic Else Throw NoInicializado("ID_ImpresoraPedidosTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraPedidosTic = True
            If Not _ID_ImpresoraPedidosTic = value Then
                _ID_ImpresoraPedidosTic = value
                OnPropertyChanged("ID_ImpresoraPedidosTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraPresupuestos (57) and its Tic partner (58) are set only through their own
    ''' numbers or names.
    ''' </summary>
    <cRowBase.PropID(57)>
    Public Property ID_ImpresoraPresupuestos() As Integer
        Get
            If l_ID_ImpresoraPresupuestos Then Return _ID_ImpresoraPresupuestos Else Throw NoInicializado("ID_ImpresoraPresupuestos")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraPresupuestos = True
            If Not _ID_ImpresoraPresupuestos = value Then
                _ID_ImpresoraPresupuestos = value
                OnPropertyChanged("ID_ImpresoraPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraPresupuestosTic (58). Reading it before assignment throws the NoInicializado
    ''' exception for this name, not for the plain printer at 57.
    ''' </summary>
    <cRowBase.PropID(58)>
    Public Property ID_ImpresoraPresupuestosTic() As Integer
        Get
            If l_ID_ImpresoraPresupuestosTic Then Return _ID_ImpresoraPresupuestosTic Else Throw NoInicializado("ID_ImpresoraPresupuestosTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraPresupuestosTic = True
            If Not _ID_ImpresoraPresupuestosTic = value Then
                _ID_ImpresoraPresupuestosTic = value
                OnPropertyChanged("ID_ImpresoraPresupuestosTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraJustificantes (59) and its Tic partner (60) make up the sixth document kind of
    ''' the printer block, while the model block at 61 to 65 lists five kinds.
    ''' </summary>
    <cRowBase.PropID(59)>
    Public Property ID_ImpresoraJustificantes() As Integer
        Get
            If l_ID_ImpresoraJustificantes Then Return _ID_ImpresoraJustificantes Else Throw NoInicializado("ID_ImpresoraJustificantes")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraJustificantes = True
            If Not _ID_ImpresoraJustificantes = value Then
                _ID_ImpresoraJustificantes = value
                OnPropertyChanged("ID_ImpresoraJustificantes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ImpresoraJustificantesTic (60) closes the printer block. The next number, 61, is
    ''' ID_ModeloFacturas.
    ''' </summary>
    <cRowBase.PropID(60)>
    Public Property ID_ImpresoraJustificantesTic() As Integer
        Get
            If l_ID_ImpresoraJustificantesTic Then Return _ID_ImpresoraJustificantesTic Else Throw NoInicializado("ID_ImpresoraJustificantesTic")
        End Get
        Set(ByVal value As Integer)
            l_ID_ImpresoraJustificantesTic = True
            If Not _ID_ImpresoraJustificantesTic = value Then
                _ID_ImpresoraJustificantesTic = value
                OnPropertyChanged("ID_ImpresoraJustificantesTic")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ModeloFacturas (61) opens the five model ids, each 165 below its InformesCfg_ member, so
    ''' 61 and 226 share the Facturas ending.
    ''' </summary>
    <cRowBase.PropID(61)>
    Public Property ID_ModeloFacturas() As Integer
        Get
            If l_ID_ModeloFacturas Then Return _ID_ModeloFacturas Else Throw NoInicializado("ID_ModeloFacturas")
        End Get
        Set(ByVal value As Integer)
            l_ID_ModeloFacturas = True
            If Not _ID_ModeloFacturas = value Then
                _ID_ModeloFacturas = value
                OnPropertyChanged("ID_ModeloFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ModeloAlbaranes (62) is set independently of ID_ImpresoraAlbaranes (51); choosing a model
    ''' never changes a printer id.
    ''' </summary>
    <cRowBase.PropID(62)>
    Public Property ID_ModeloAlbaranes() As Integer
        Get
            If l_ID_ModeloAlbaranes Then Return _ID_ModeloAlbaranes Else Throw NoInicializado("ID_ModeloAlbaranes")
        End Get
        Set(ByVal value As Integer)
            l_ID_ModeloAlbaranes = True
            If Not _ID_ModeloAlbaranes = value Then
                _ID_ModeloAlbaranes = value
                OnPropertyChanged("ID_ModeloAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ModeloTickets (63). Example: assigning 5 and then 5 again gives one notification, while 5
    ''' and then 6 gives two.
    ''' </summary>
    <cRowBase.PropID(63)>
    Public Property ID_ModeloTickets() As Integer
        Get
            If l_ID_ModeloTickets Then Return _ID_ModeloTickets Else Throw NoInicializado("ID_ModeloTickets")
        End Get
        Set(ByVal value As Integer)
            l_ID_ModeloTickets = True
            If Not _ID_ModeloTickets = value Then
                _ID_ModeloTickets = value
                OnPropertyChanged("ID_ModeloTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ModeloPresupuestos (64) comes before ID_ModeloPedidos (65), unlike the printer and
    ''' TextoFondo groups, where Pedidos comes first.
    ''' </summary>
    <cRowBase.PropID(64)>
    Public Property ID_ModeloPresupuestos() As Integer
        Get
            If l_ID_ModeloPresupuestos Then Return _ID_ModeloPresupuestos Else Throw NoInicializado("ID_ModeloPresupuestos")
        End Get
        Set(ByVal value As Integer)
            l_ID_ModeloPresupuestos = True
            If Not _ID_ModeloPresupuestos = value Then
                _ID_ModeloPresupuestos = value
                OnPropertyChanged("ID_ModeloPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ModeloPedidos (65) is the last model id; 66 starts the TextoFondo strings.
    ''' </summary>
    <cRowBase.PropID(65)>
    Public Property ID_ModeloPedidos() As Integer
        Get
            If l_ID_ModeloPedidos Then Return _ID_ModeloPedidos Else Throw NoInicializado("ID_ModeloPedidos")
        End Get
        Set(ByVal value As Integer)
            l_ID_ModeloPedidos = True
            If Not _ID_ModeloPedidos = value Then
                _ID_ModeloPedidos = value
                OnPropertyChanged("ID_ModeloPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoFondoFacturas (66). The six Facturas properties of this section are five numbers apart:
    ''' 66, 71, 76, 81, 86 and 91.
    ''' </summary>
    <cRowBase.PropID(66)>
    Public Property TextoFondoFacturas() As String
        Get
            If l_TextoFondoFacturas Then Return _TextoFondoFacturas Else Throw NoInicializado("TextoFondoFacturas")
        End Get
        Set(ByVal value As String)
            l_TextoFondoFacturas = True
            If value Is Nothing Then value = ""
            If _TextoFondoFacturas IsNot Nothing Then
                If Not _TextoFondoFacturas.Equals(value) Then
                    _TextoFondoFacturas = value
                    OnPropertyChanged("TextoFondoFacturas")
                End If
            Else
                _TextoFondoFacturas = value
                OnPropertyChanged("TextoFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoFondoAlbaranes (67) stores text only. Its size, color, options and font are separate
    ''' properties at 77, 82, 87 and 92.
    ''' </summary>
    <cRowBase.PropID(67)>
    Public Property TextoFondoAlbaranes() As String
        Get
            If l_TextoFondoAlbaranes Then Return _TextoFondoAlbaranes Else Throw NoInicializado("TextoFondoAlbaranes")
        End Get
        Set(ByVal value As String)
            l_TextoFondoAlbaranes = True
            If value Is Nothing Then value = ""
            If _TextoFondoAlbaranes IsNot Nothing Then
                If Not _TextoFondoAlbaranes.Equals(value) Then
                    _TextoFondoAlbaranes = value
                    OnPropertyChanged("TextoFondoAlbaranes")
                End If
            Else
                _TextoFondoAlbaranes = value
                OnPropertyChanged("TextoFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoFondoTickets (68) applies no length limit. A long text is stored whole and is compared
    ''' character by character on the next assignment.
    ''' </summary>
    <cRowBase.PropID(68)>
    Public Property TextoFondoTickets() As String
        Get
            If l_TextoFondoTickets Then Return _TextoFondoTickets Else Throw NoInicializado("TextoFondoTickets")
        End Get
        Set(ByVal value As String)
            l_TextoFondoTickets = True
            If value Is Nothing Then value = ""
            If _TextoFondoTickets IsNot Nothing Then
                If Not _TextoFondoTickets.Equals(value) Then
                    _TextoFondoTickets = value
                    OnPropertyChanged("TextoFondoTickets")
                End If
            Else
                _TextoFondoTickets = value
                OnPropertyChanged("TextoFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoFondoPedidos (69) is set independently of TextoCopiasFondoPedidos (74); neither setter
    ''' copies into the other.
    ''' </summary>
    <cRowBase.PropID(69)>
    Public Property TextoFondoPedidos() As String
        Get
            If l_TextoFondoPedidos Then Return _TextoFondoPedidos Else Throw NoInicializado("TextoFondoPedidos")
        End Get
        Set(ByVal value As String)
            l_TextoFondoPedidos = True
            If value Is Nothing Then value = ""
            If _TextoFondoPedidos IsNot Nothing Then
                If Not _TextoFondoPedidos.Equals(value) Then
                    _TextoFondoPedidos = value
                    OnPropertyChanged("TextoFondoPedidos")
                End If
            Else
                _TextoFondoPedidos = value
                OnPropertyChanged("TextoFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoFondoPresupuestos (70) is the last TextoFondo string. Each kind's TextoCopiasFondo
    ''' partner is five numbers higher, 75 here.
    ''' </summary>
    <cRowBase.PropID(70)>
    Public Property TextoFondoPresupuestos() As String
        Get
            If l_TextoFondoPresupuestos Then Return _TextoFondoPresupuestos Else Throw NoInicializado("TextoFondoPresupuestos")
        End Get
        Set(ByVal value As String)
            l_TextoFondoPresupuestos = True
            If value Is Nothing Then value = ""
            If _TextoFondoPresupuestos IsNot Nothing Then
                If Not _TextoFondoPresupuestos.Equals(value) Then
                    _TextoFondoPresupuestos = value
                    OnPropertyChanged("TextoFondoPresupuestos")
                End If
            Else
                _TextoFondoPresupuestos = value
                OnPropertyChanged("TextoFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoCopiasFondoFacturas (71) is a separate string from TextoFondoFacturas (66), so a row
    ''' may hold a copy text with no TextoFondo text set.
    ''' </summary>
    <cRowBase.PropID(71)>
    Public Property TextoCopiasFondoFacturas() As String
        Get
            If l_TextoCopiasFondoFacturas Then Return _TextoCopiasFondoFacturas Else Throw NoInicializado("TextoCopiasFondoFacturas")
        End Get
        Set(ByVal value As String)
            l_TextoCopiasFondoFacturas = True
            If value Is Nothing Then value = ""
            If _TextoCopiasFondoFacturas IsNot Nothing Then
                If Not _TextoCopiasFondoFacturas.Equals(value) Then
                    _TextoCopiasFondoFacturas = value
                    OnPropertyChanged("TextoCopiasFondoFacturas")
                End If
            Else
                _TextoCopiasFondoFacturas = value
                OnPropertyChanged("TextoCopiasFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoCopiasFondoAlbaranes (72) keeps spaces and line breaks exactly, so two values that
    ''' differ only in trailing whitespace count as different.
    ''' </summary>
    <cRowBase.PropID(72)>
    Public Property TextoCopiasFondoAlbaranes() As String
        Get
            If l_TextoCopiasFondoAlbaranes Then Return _TextoCopiasFondoAlbaranes Else Throw NoInicializado("TextoCopiasFondoAlbaranes")
        End Get
        Set(ByVal value As String)
            l_TextoCopiasFondoAlbaranes = True
            If value Is Nothing Then value = ""
            If _TextoCopiasFondoAlbaranes IsNot Nothing Then
                If Not _TextoCopiasFondoAlbaranes.Equals(value) Then
                    _TextoCopiasFondoAlbaranes = value
                    OnPropertyChanged("TextoCopiasFondoAlbaranes")
                End If
            Else
                _TextoCopiasFondoAlbaranes = value
                OnPropertyChanged("TextoCopiasFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoCopiasFondoTickets (73) is routed by case 73. Its Size, Color, Opciones and Fuente
    ''' partners for Tickets are 78, 83, 88 and 93.
    ''' </summary>
    <cRowBase.PropID(73)>
    Public Property TextoCopiasFondoTickets() As String
        Get
            If l_TextoCopiasFondoTickets Then Return _TextoCopiasFondoTickets Else Throw NoInicializado("TextoCopiasFondoTickets")
        End Get
        Set(ByVal value As String)
            l_TextoCopiasFondoTickets = True
            If value Is Nothing Then value = ""
            If _TextoCopiasFondoTickets IsNot Nothing Then
                If Not _TextoCopiasFondoTickets.Equals(value) Then
                    _TextoCopiasFondoTickets = value
                    OnPropertyChanged("TextoCopiasFondoTickets")
                End If
            Else
                _TextoCopiasFondoTickets = value
                OnPropertyChanged("TextoCopiasFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoCopiasFondoPedidos (74). As everywhere here, the literal passed to NoInicializado and
    ''' OnPropertyChanged must match the property name.
    ''' </summary>
    <cRowBase.PropID(74)>
    Public Property TextoCopiasFondoPedidos() As String
        Get
            If l_TextoCopiasFondoPedidos Then Return _TextoCopiasFondoPedidos Else Throw NoInicializado("TextoCopiasFondoPedidos")
        End Get
        Set(ByVal value As String)
            l_TextoCopiasFondoPedidos = True
            If value Is Nothing Then value = ""
            If _TextoCopiasFondoPedidos IsNot Nothing Then
                If Not _TextoCopiasFondoPedidos.Equals(value) Then
                    _TextoCopiasFondoPedidos = value
                    OnPropertyChanged("TextoCopiasFondoPedidos")
                End If
            Else
                _TextoCopiasFondoPedidos = value
                OnPropertyChanged("TextoCopiasFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoCopiasFondoPresupuestos (75) closes the copy texts. The next number, 76, is the first
    ''' Integer size.
    ''' </summary>
    <cRowBase.PropID(75)>
    Public Property TextoCopiasFondoPresupuestos() As String
        Get
            If l_TextoCopiasFondoPresupuestos Then Return _TextoCopiasFondoPresupuestos Else Throw NoInicializado("TextoCopiasFondoPresupuestos")
        End Get
        Set(ByVal value As String)
            l_TextoCopiasFondoPresupuestos = True
            If value Is Nothing Then value = ""
            If _TextoCopiasFondoPresupuestos IsNot Nothing Then
                If Not _TextoCopiasFondoPresupuestos.Equals(value) Then
                    _TextoCopiasFondoPresupuestos = value
                    OnPropertyChanged("TextoCopiasFondoPresupuestos")
                End If
            Else
                _TextoCopiasFondoPresupuestos = value
                OnPropertyChanged("TextoCopiasFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SizeTextoFondoFacturas (76) is an Integer with no range checked, so 0 or a negative size is
    ''' stored and notified like any other value.
    ''' </summary>
    <cRowBase.PropID(76)>
    Public Property SizeTextoFondoFacturas() As Integer
        Get
            If l_SizeTextoFondoFacturas Then Return _SizeTextoFondoFacturas Else Throw NoInicializado("SizeTextoFondoFacturas")
        End Get
        Set(ByVal value As Integer)
            l_SizeTextoFondoFacturas = True
            If Not _SizeTextoFondoFacturas = value Then
                _SizeTextoFondoFacturas = value
                OnPropertyChanged("SizeTextoFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SizeTextoFondoAlbaranes (77). Example: a Double 10.5 routed through SetValue becomes 10, and
    ''' 11.5 becomes 12.
    ''' </summary>
    <cRowBase.PropID(77)>
    Public Property SizeTextoFondoAlbaranes() As Integer
        Get
            If l_SizeTextoFondoAlbaranes Then Return _SizeTextoFondoAlbaranes Else Throw NoInicializado("SizeTextoFondoAlbaranes")
        End Get
        Set(ByVal value As Integer)
            l_SizeTextoFondoAlbaranes = True
            If Not _SizeTextoFondoAlbaranes = value Then
                _SizeTextoFondoAlbaranes = value
                OnPropertyChanged("SizeTextoFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SizeTextoFondoTickets (78) is independent of the other four sizes; setting one leaves the
    ''' others unset if they were never assigned.
    ''' </summary>
    <cRowBase.PropID(78)>
    Public Property SizeTextoFondoTickets() As Integer
        Get
            If l_SizeTextoFondoTickets Then Return _SizeTextoFondoTickets Else Throw NoInicializado("SizeTextoFondoTickets")
        End Get
        Set(ByVal value As Integer)
            l_SizeTextoFondoTickets = True
            If Not _SizeTextoFondoTickets = value Then
                _SizeTextoFondoTickets = value
                OnPropertyChanged("SizeTextoFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SizeTextoFondoPedidos (79) is the Pedidos size, and its color is 84, five numbers on.
    ''' </summary>
    <cRowBase.PropID(79)>
    Public Property SizeTextoFondoPedidos() As Integer
        Get
            If l_SizeTextoFondoPedidos Then Return _SizeTextoFondoPedidos Else Throw NoInicializado("SizeTextoFondoPedidos")
        End Get
        Set(ByVal value As Integer)
            l_SizeTextoFondoPedidos = True
            If Not _SizeTextoFondoPedidos = value Then
                _SizeTextoFondoPedidos = value
                OnPropertyChanged("SizeTextoFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SizeTextoFondoPresupuestos (80) is the last size; ColorTextoFondoFacturas follows at 81.
    ''' </summary>
    <cRowBase.PropID(80)>
    Public Property SizeTextoFondoPresupuestos() As Integer
        Get
            If l_SizeTextoFondoPresupuestos Then Return _SizeTextoFondoPresupuestos Else Throw NoInicializado("SizeTextoFondoPresupuestos")
        End Get
        Set(ByVal value As Integer)
            l_SizeTextoFondoPresupuestos = True
            If Not _SizeTextoFondoPresupuestos = value Then
                _SizeTextoFondoPresupuestos = value
                OnPropertyChanged("SizeTextoFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColorTextoFondoFacturas (81) holds a bare Integer, and this class does no color conversion
    ''' on it.
    ''' </summary>
    <cRowBase.PropID(81)>
    Public Property ColorTextoFondoFacturas() As Integer
        Get
            If l_ColorTextoFondoFacturas Then Return _ColorTextoFondoFacturas Else Throw NoInicializado("ColorTextoFondoFacturas")
        End Get
        Set(ByVal value As Integer)
            l_ColorTextoFondoFacturas = True
            If Not _ColorTextoFondoFacturas = value Then
                _ColorTextoFondoFacturas = value
                OnPropertyChanged("ColorTextoFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColorTextoFondoAlbaranes (82). A negative Integer is kept as is, so any 32-bit pattern
    ''' survives a round trip.
    ''' </summary>
    <cRowBase.PropID(82)>
    Public Property ColorTextoFondoAlbaranes() As Integer
        Get
            If l_ColorTextoFondoAlbaranes Then Return _ColorTextoFondoAlbaranes Else Throw NoInicializado("ColorTextoFondoAlbaranes")
        End Get
        Set(ByVal value As Integer)
            l_ColorTextoFondoAlbaranes = True
            If Not _ColorTextoFondoAlbaranes = value Then
                _ColorTextoFondoAlbaranes = value
                OnPropertyChanged("ColorTextoFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColorTextoFondoTickets (83). Example: assigning 255 to a new row stores it and notifies, and
    ''' assigning 255 again is silent.
    ''' </summary>
    <cRowBase.PropID(83)>
    Public Property ColorTextoFondoTickets() As Integer
        Get
            If l_ColorTextoFondoTickets Then Return _ColorTextoFondoTickets Else Throw NoInicializado("ColorTextoFondoTickets")
        End Get
        Set(ByVal value As Integer)
            l_ColorTextoFondoTickets = True
            If Not _ColorTextoFondoTickets = value Then
                _ColorTextoFondoTickets = value
                OnPropertyChanged("ColorTextoFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColorTextoFondoPedidos (84) is set independently of SizeTextoFondoPedidos (79) and of the
    ''' other colors.
    ''' </summary>
    <cRowBase.PropID(84)>
    Public Property ColorTextoFondoPedidos() As Integer
        Get
            If l_ColorTextoFondoPedidos Then Return _ColorTextoFondoPedidos Else Throw NoInicializado("ColorTextoFondoPedidos")
        End Get
        Set(ByVal value As Integer)
            l_ColorTextoFondoPedidos = True
            If Not _ColorTextoFondoPedidos = value Then
                _ColorTextoFondoPedidos = value
                OnPropertyChanged("ColorTextoFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColorTextoFondoPresupuestos (85) is the last color; 86 starts the OpcionesTextoFondo enums.
    ''' </summary>
    <cRowBase.PropID(85)>
    Public Property ColorTextoFondoPresupuestos() As Integer
        Get
            If l_ColorTextoFondoPresupuestos Then Return _ColorTextoFondoPresupuestos Else Throw NoInicializado("ColorTextoFondoPresupuestos")
        End Get
        Set(ByVal value As Integer)
            l_ColorTextoFondoPresupuestos = True
            If Not _ColorTextoFondoPresupuestos = value Then
                _ColorTextoFondoPresupuestos = value
                OnPropertyChanged("ColorTextoFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesTextoFondoFacturas (86). All five Opciones properties in this group share
    ''' cEnums.eAreasVenta_OpcionesTextoFondo, so a value read from one can be assigned to another
    ''' without conversion.
    ''' </summary>
    <cRowBase.PropID(86)>
    Public Property OpcionesTextoFondoFacturas() As cEnums.eAreasVenta_OpcionesTextoFondo
        Get
            If l_OpcionesTextoFondoFacturas Then Return _OpcionesTextoFondoFacturas Else Throw NoInicializado("OpcionesTextoFondoFacturas")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_OpcionesTextoFondo)
            l_OpcionesTextoFondoFacturas = True
            If Not _OpcionesTextoFondoFacturas = value Then
                _OpcionesTextoFondoFacturas = value
                OnPropertyChanged("OpcionesTextoFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesTextoFondoAlbaranes (87). If a caller combines members with Or, the combined number
    ''' is stored and compared as a whole.
    ''' </summary>
    <cRowBase.PropID(87)>
    Public Property OpcionesTextoFondoAlbaranes() As cEnums.eAreasVenta_OpcionesTextoFondo
        Get
            If l_OpcionesTextoFondoAlbaranes Then Return _OpcionesTextoFondoAlbaranes Else Throw NoInicializado("OpcionesTextoFondoAlbaranes")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_OpcionesTextoFondo)
            l_OpcionesTextoFondoAlbaranes = True
            If Not _OpcionesTextoFondoAlbaranes = value Then
                _OpcionesTextoFondoAlbaranes = value
                OnPropertyChanged("OpcionesTextoFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesTextoFondoTickets (88) is compared by number, so assigning the same member from a
    ''' different variable counts as unchanged.
    ''' </summary>
    <cRowBase.PropID(88)>
    Public Property OpcionesTextoFondoTickets() As cEnums.eAreasVenta_OpcionesTextoFondo
        Get
            If l_OpcionesTextoFondoTickets Then Return _OpcionesTextoFondoTickets Else Throw NoInicializado("OpcionesTextoFondoTickets")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_OpcionesTextoFondo)
            l_OpcionesTextoFondoTickets = True
            If Not _OpcionesTextoFondoTickets = value Then
                _OpcionesTextoFondoTickets = value
                OnPropertyChanged("OpcionesTextoFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesTextoFondoPedidos (89) is routed only by case 89; no other number reaches it.
    ''' </summary>
    <cRowBase.PropID(89)>
    Public Property OpcionesTextoFondoPedidos() As cEnums.eAreasVenta_OpcionesTextoFondo
        Get
            If l_OpcionesTextoFondoPedidos Then Return _OpcionesTextoFondoPedidos Else Throw NoInicializado("OpcionesTextoFondoPedidos")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_OpcionesTextoFondo)
            l_OpcionesTextoFondoPedidos = True
            If Not _OpcionesTextoFondoPedidos = value Then
                _OpcionesTextoFondoPedidos = value
                OnPropertyChanged("OpcionesTextoFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesTextoFondoPresupuestos (90) is the last options value; 91 starts the font strings.
    ''' </summary>
    <cRowBase.PropID(90)>
    Public Property OpcionesTextoFondoPresupuestos() As cEnums.eAreasVenta_OpcionesTextoFondo
        Get
            If l_OpcionesTextoFondoPresupuestos Then Return _OpcionesTextoFondoPresupuestos Else Throw NoInicializado("OpcionesTextoFondoPresupuestos")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_OpcionesTextoFondo)
            l_OpcionesTextoFondoPresupuestos = True
            If Not _OpcionesTextoFondoPresupuestos = value Then
                _OpcionesTextoFondoPresupuestos = value
                OnPropertyChanged("OpcionesTextoFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FuenteTextoFondoFacturas (91) is stored as plain text; nothing here checks what the text
    ''' names.
    ''' </summary>
    <cRowBase.PropID(91)>
    Public Property FuenteTextoFondoFacturas() As String
        Get
            If l_FuenteTextoFondoFacturas Then Return _FuenteTextoFondoFacturas Else Throw NoInicializado("FuenteTextoFondoFacturas")
        End Get
        Set(ByVal value As String)
            l_FuenteTextoFondoFacturas = True
            If value Is Nothing Then value = ""
            If _FuenteTextoFondoFacturas IsNot Nothing Then
                If Not _FuenteTextoFondoFacturas.Equals(value) Then
                    _FuenteTextoFondoFacturas = value
                    OnPropertyChanged("FuenteTextoFondoFacturas")
                End If
            Else
                _FuenteTextoFondoFacturas = value
                OnPropertyChanged("FuenteTextoFondoFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FuenteTextoFondoAlbaranes (92) is independent of SizeTextoFondoAlbaranes (77), so changing
    ''' the font never changes the stored size.
    ''' </summary>
    <cRowBase.PropID(92)>
    Public Property FuenteTextoFondoAlbaranes() As String
        Get
            If l_FuenteTextoFondoAlbaranes Then Return _FuenteTextoFondoAlbaranes Else Throw NoInicializado("FuenteTextoFondoAlbaranes")
        End Get
        Set(ByVal value As String)
            l_FuenteTextoFondoAlbaranes = True
            If value Is Nothing Then value = ""
            If _FuenteTextoFondoAlbaranes IsNot Nothing Then
                If Not _FuenteTextoFondoAlbaranes.Equals(value) Then
                    _FuenteTextoFondoAlbaranes = value
                    OnPropertyChanged("FuenteTextoFondoAlbaranes")
                End If
            Else
                _FuenteTextoFondoAlbaranes = value
                OnPropertyChanged("FuenteTextoFondoAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FuenteTextoFondoTickets (93) is routed by case 93, the Tickets slot in the Facturas,
    ''' Albaranes, Tickets, Pedidos, Presupuestos order.
    ''' </summary>
    <cRowBase.PropID(93)>
    Public Property FuenteTextoFondoTickets() As String
        Get
            If l_FuenteTextoFondoTickets Then Return _FuenteTextoFondoTickets Else Throw NoInicializado("FuenteTextoFondoTickets")
        End Get
        Set(ByVal value As String)
            l_FuenteTextoFondoTickets = True
            If value Is Nothing Then value = ""
            If _FuenteTextoFondoTickets IsNot Nothing Then
                If Not _FuenteTextoFondoTickets.Equals(value) Then
                    _FuenteTextoFondoTickets = value
                    OnPropertyChanged("FuenteTextoFondoTickets")
                End If
            Else
                _FuenteTextoFondoTickets = value
                OnPropertyChanged("FuenteTextoFondoTickets")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FuenteTextoFondoPedidos (94) holds whatever text it is given, commas and numbers included,
    ''' without splitting it.
    ''' </summary>
    <cRowBase.PropID(94)>
    Public Property FuenteTextoFondoPedidos() As String
        Get
            If l_FuenteTextoFondoPedidos Then Return _FuenteTextoFondoPedidos Else Throw NoInicializado("FuenteTextoFondoPedidos")
        End Get
        Set(ByVal value As String)
            l_FuenteTextoFondoPedidos = True
            If value Is Nothing Then value = ""
            If _FuenteTextoFondoPedidos IsNot Nothing Then
                If Not _FuenteTextoFondoPedidos.Equals(value) Then
                    _FuenteTextoFondoPedidos = value
                    OnPropertyChanged("FuenteTextoFondoPedidos")
                End If
            Else
                _FuenteTextoFondoPedidos = value
                OnPropertyChanged("FuenteTextoFondoPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FuenteTextoFondoPresupuestos (95) is the last of the thirty properties in the range 66 to
    ''' 95.
    ''' </summary>
    <cRowBase.PropID(95)>
    Public Property FuenteTextoFondoPresupuestos() As String
        Get
            If l_FuenteTextoFondoPresupuestos Then Return _FuenteTextoFondoPresupuestos Else Throw NoInicializado("FuenteTextoFondoPresupuestos")
        End Get
        Set(ByVal value As String)
            l_FuenteTextoFondoPresupuestos = True
            If value Is Nothing Then value = ""
            If _FuenteTextoFondoPresupuestos IsNot Nothing Then
                If Not _FuenteTextoFondoPresupuestos.Equals(value) Then
                    _FuenteTextoFondoPresupuestos = value
                    OnPropertyChanged("FuenteTextoFondoPresupuestos")
                End If
            Else
                _FuenteTextoFondoPresupuestos = value
                OnPropertyChanged("FuenteTextoFondoPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Opciones (96) is separate from TPV_Opciones (144), Hotel_Opciones (148) and Gestion_Opciones
    ''' (179), each of which has its own enum type.
    ''' </summary>
    <cRowBase.PropID(96)>
    Public Property Opciones() As cEnums.eAreasVenta_Opciones
        Get
            If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Opciones)
            l_Opciones = True
            If Not _Opciones = value Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ImprimirCobros (97) keeps whatever enum number it is given and is followed by MostrarTPV at
    ''' 98.
    ''' </summary>
    <cRowBase.PropID(97)>
    Public Property ImprimirCobros() As cEnums.eAreasVenta_ImprimirCobros
        Get
            If l_ImprimirCobros Then Return _ImprimirCobros Else Throw NoInicializado("ImprimirCobros")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_ImprimirCobros)
            l_ImprimirCobros = True
            If Not _ImprimirCobros = value Then
                _ImprimirCobros = value
                OnPropertyChanged("ImprimirCobros")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MostrarTPV (98) is followed in Props by the eight payment method ids at 99 to 106.
    ''' </summary>
    <cRowBase.PropID(98)>
    Public Property MostrarTPV() As cEnums.eAreasVenta_MostrarTPV
        Get
            If l_MostrarTPV Then Return _MostrarTPV Else Throw NoInicializado("MostrarTPV")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_MostrarTPV)
            l_MostrarTPV = True
            If Not _MostrarTPV = value Then
                _MostrarTPV = value
                OnPropertyChanged("MostrarTPV")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro1 (99). Each slot's digit is its Props number minus 98, and the matching
    ''' MetodosPago_ member sits 132 higher, at 231 for this one.
    ''' </summary>
    <cRowBase.PropID(99)>
    Public Property ID_MetodoCobro1() As Integer
        Get
            If l_ID_MetodoCobro1 Then Return _ID_MetodoCobro1 Else Throw NoInicializado("ID_MetodoCobro1")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro1 = True
            If Not _ID_MetodoCobro1 = value Then
                _ID_MetodoCobro1 = value
                OnPropertyChanged("ID_MetodoCobro1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro2 (100) may hold the same id as another slot, since no setter compares the
    ''' eight slots.
    ''' </summary>
    <cRowBase.PropID(100)>
    Public Property ID_MetodoCobro2() As Integer
        Get
            If l_ID_MetodoCobro2 Then Return _ID_MetodoCobro2 Else Throw NoInicializado("ID_MetodoCobro2")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro2 = True
            If Not _ID_MetodoCobro2 = value Then
                _ID_MetodoCobro2 = value
                OnPropertyChanged("ID_MetodoCobro2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro3 (101) is unset on a new row, so code that reads the eight slots in a loop
    ''' throws at the first one never assigned.
    ''' </summary>
    <cRowBase.PropID(101)>
    Public Property ID_MetodoCobro3() As Integer
        Get
            If l_ID_MetodoCobro3 Then Return _ID_MetodoCobro3 Else Throw NoInicializado("ID_MetodoCobro3")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro3 = True
            If Not _ID_MetodoCobro3 = value Then
                _ID_MetodoCobro3 = value
                OnPropertyChanged("ID_MetodoCobro3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro4 (102) keeps 0 as an ordinary value; this class does not treat 0 as an empty
    ''' slot.
    ''' </summary>
    <cRowBase.PropID(102)>
    Public Property ID_MetodoCobro4() As Integer
        Get
            If l_ID_MetodoCobro4 Then Return _ID_MetodoCobro4 Else Throw NoInicializado("ID_MetodoCobro4")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro4 = True
            If Not _ID_MetodoCobro4 = value Then
                _ID_MetodoCobro4 = value
                OnPropertyChanged("ID_MetodoCobro4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro5 (103) sits in the middle of the eight slots, and setting it never shifts or
    ''' reorders the others.
    ''' </summary>
    <cRowBase.PropID(103)>
    Public Property ID_MetodoCobro5() As Integer
        Get
            If l_ID_MetodoCobro5 Then Return _ID_MetodoCobro5 Else Throw NoInicializado("ID_MetodoCobro5")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro5 = True
            If Not _ID_MetodoCobro5 = value Then
                _ID_MetodoCobro5 = value
                OnPropertyChanged("ID_MetodoCobro5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro6 (104). A String "6" routed through SetValue is parsed to 6 before this
    ''' setter runs.
    ''' </summary>
    <cRowBase.PropID(104)>
    Public Property ID_MetodoCobro6() As Integer
        Get
            If l_ID_MetodoCobro6 Then Return _ID_MetodoCobro6 Else Throw NoInicializado("ID_MetodoCobro6")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro6 = True
            If Not _ID_MetodoCobro6 = value Then
                _ID_MetodoCobro6 = value
                OnPropertyChanged("ID_MetodoCobro6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro7 (105) is independent of ID_MetodoEfectivo (107), so the same id may appear
    ''' in both.
    ''' </summary>
    <cRowBase.PropID(105)>
    Public Property ID_MetodoCobro7() As Integer
        Get
            If l_ID_MetodoCobro7 Then Return _ID_MetodoCobro7 Else Throw NoInicializado("ID_MetodoCobro7")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro7 = True
            If Not _ID_MetodoCobro7 = value Then
                _ID_MetodoCobro7 = value
                OnPropertyChanged("ID_MetodoCobro7")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoCobro8 (106) is the last numbered slot. MetodosPago_MetodoCobro8 (238) has no
    ''' SetValue case.
    ''' </summary>
    <cRowBase.PropID(106)>
    Public Property ID_MetodoCobro8() As Integer
        Get
            If l_ID_MetodoCobro8 Then Return _ID_MetodoCobro8 Else Throw NoInicializado("ID_MetodoCobro8")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoCobro8 = True
            If Not _ID_MetodoCobro8 = value Then
                _ID_MetodoCobro8 = value
                OnPropertyChanged("ID_MetodoCobro8")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_MetodoEfectivo (107) is kept apart from the eight slots and is routed by its own case,
    ''' 107.
    ''' </summary>
    <cRowBase.PropID(107)>
    Public Property ID_MetodoEfectivo() As Integer
        Get
            If l_ID_MetodoEfectivo Then Return _ID_MetodoEfectivo Else Throw NoInicializado("ID_MetodoEfectivo")
        End Get
        Set(ByVal value As Integer)
            l_ID_MetodoEfectivo = True
            If Not _ID_MetodoEfectivo = value Then
                _ID_MetodoEfectivo = value
                OnPropertyChanged("ID_MetodoEfectivo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ModoTransfer (108) stores a cEnums.eAreasVenta_ModoTransfer number, and changing it affects
    ''' no other property of this row.
    ''' </summary>
    <cRowBase.PropID(108)>
    Public Property ModoTransfer() As cEnums.eAreasVenta_ModoTransfer
        Get
            If l_ModoTransfer Then Return _ModoTransfer Else Throw NoInicializado("ModoTransfer")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_ModoTransfer)
            l_ModoTransfer = True
            If Not _ModoTransfer = value Then
                _ModoTransfer = value
                OnPropertyChanged("ModoTransfer")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ButtonsTPVTactil (109) is a single string. Any layout it encodes is neither parsed nor
    ''' checked, so an ill-formed value is stored as given.
    ''' </summary>
    <cRowBase.PropID(109)>
    Public Property ButtonsTPVTactil() As String
        Get
            If l_ButtonsTPVTactil Then Return _ButtonsTPVTactil Else Throw NoInicializado("ButtonsTPVTactil")
        End Get
        Set(ByVal value As String)
            l_ButtonsTPVTactil = True
            If value Is Nothing Then value = ""
            If _ButtonsTPVTactil IsNot Nothing Then
                If Not _ButtonsTPVTactil.Equals(value) Then
                    _ButtonsTPVTactil = value
                    OnPropertyChanged("ButtonsTPVTactil")
                End If
            Else
                _ButtonsTPVTactil = value
                OnPropertyChanged("ButtonsTPVTactil")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TextoComanda (110) is compared ordinally against the stored text, so reassigning identical
    ''' text does not notify.
    ''' </summary>
    <cRowBase.PropID(110)>
    Public Property TextoComanda() As String
        Get
            If l_TextoComanda Then Return _TextoComanda Else Throw NoInicializado("TextoComanda")
        End Get
        Set(ByVal value As String)
            l_TextoComanda = True
            If value Is Nothing Then value = ""
            If _TextoComanda IsNot Nothing Then
                If Not _TextoComanda.Equals(value) Then
                    _TextoComanda = value
                    OnPropertyChanged("TextoComanda")
                End If
            Else
                _TextoComanda = value
                OnPropertyChanged("TextoComanda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombrePlato1 (111). The digit in each NombrePlato name is its Props number minus 110.
    ''' </summary>
    <cRowBase.PropID(111)>
    Public Property NombrePlato1() As String
        Get
            If l_NombrePlato1 Then Return _NombrePlato1 Else Throw NoInicializado("NombrePlato1")
        End Get
        Set(ByVal value As String)
            l_NombrePlato1 = True
            If value Is Nothing Then value = ""
            If _NombrePlato1 IsNot Nothing Then
                If Not _NombrePlato1.Equals(value) Then
                    _NombrePlato1 = value
                    OnPropertyChanged("NombrePlato1")
                End If
            Else
                _NombrePlato1 = value
                OnPropertyChanged("NombrePlato1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombrePlato2 (112) can repeat NombrePlato1's text, since uniqueness is not checked among the
    ''' four.
    ''' </summary>
    <cRowBase.PropID(112)>
    Public Property NombrePlato2() As String
        Get
            If l_NombrePlato2 Then Return _NombrePlato2 Else Throw NoInicializado("NombrePlato2")
        End Get
        Set(ByVal value As String)
            l_NombrePlato2 = True
            If value Is Nothing Then value = ""
            If _NombrePlato2 IsNot Nothing Then
                If Not _NombrePlato2.Equals(value) Then
                    _NombrePlato2 = value
                    OnPropertyChanged("NombrePlato2")
                End If
            Else
                _NombrePlato2 = value
                OnPropertyChanged("NombrePlato2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombrePlato3 (113) is routed only by case 113; ImpresionCocina (115) is two numbers on.
    ''' </summary>
    <cRowBase.PropID(113)>
    Public Property NombrePlato3() As String
        Get
            If l_NombrePlato3 Then Return _NombrePlato3 Else Throw NoInicializado("NombrePlato3")
        End Get
        Set(ByVal value As String)
            l_NombrePlato3 = True
            If value Is Nothing Then value = ""
            If _NombrePlato3 IsNot Nothing Then
                If Not _NombrePlato3.Equals(value) Then
                    _NombrePlato3 = value
                    OnPropertyChanged("NombrePlato3")
                End If
            Else
                _NombrePlato3 = value
                OnPropertyChanged("NombrePlato3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombrePlato4 (114) is the last dish name. Each of the four throws on read until its own
    ''' setter runs.
    ''' </summary>
    <cRowBase.PropID(114)>
    Public Property NombrePlato4() As String
        Get
            If l_NombrePlato4 Then Return _NombrePlato4 Else Throw NoInicializado("NombrePlato4")
        End Get
        Set(ByVal value As String)
            l_NombrePlato4 = True
            If value Is Nothing Then value = ""
            If _NombrePlato4 IsNot Nothing Then
                If Not _NombrePlato4.Equals(value) Then
                    _NombrePlato4 = value
                    OnPropertyChanged("NombrePlato4")
                End If
            Else
                _NombrePlato4 = value
                OnPropertyChanged("NombrePlato4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ImpresionCocina (115) follows the four dish names in Props and is the only enum between 108
    ''' and 128.
    ''' </summary>
    <cRowBase.PropID(115)>
    Public Property ImpresionCocina() As cEnums.eAreasVenta_ImpresionCocina
        Get
            If l_ImpresionCocina Then Return _ImpresionCocina Else Throw NoInicializado("ImpresionCocina")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_ImpresionCocina)
            l_ImpresionCocina = True
            If Not _ImpresionCocina = value Then
                _ImpresionCocina = value
                OnPropertyChanged("ImpresionCocina")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColsArticulosPDA (116) accepts any Integer, 0 included, without checking it against
    ''' RowsArticulos.
    ''' </summary>
    <cRowBase.PropID(116)>
    Public Property ColsArticulosPDA() As Integer
        Get
            If l_ColsArticulosPDA Then Return _ColsArticulosPDA Else Throw NoInicializado("ColsArticulosPDA")
        End Get
        Set(ByVal value As Integer)
            l_ColsArticulosPDA = True
            If Not _ColsArticulosPDA = value Then
                _ColsArticulosPDA = value
                OnPropertyChanged("ColsArticulosPDA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OrdenArticulosTactil (117) only stores a number; this class applies no ordering when it
    ''' changes.
    ''' </summary>
    <cRowBase.PropID(117)>
    Public Property OrdenArticulosTactil() As Integer
        Get
            If l_OrdenArticulosTactil Then Return _OrdenArticulosTactil Else Throw NoInicializado("OrdenArticulosTactil")
        End Get
        Set(ByVal value As Integer)
            l_OrdenArticulosTactil = True
            If Not _OrdenArticulosTactil = value Then
                _OrdenArticulosTactil = value
                OnPropertyChanged("OrdenArticulosTactil")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreArticulosTactil (118) is typed Integer, so compare it as a number; it never holds
    ''' text.
    ''' </summary>
    <cRowBase.PropID(118)>
    Public Property NombreArticulosTactil() As Integer
        Get
            If l_NombreArticulosTactil Then Return _NombreArticulosTactil Else Throw NoInicializado("NombreArticulosTactil")
        End Get
        Set(ByVal value As Integer)
            l_NombreArticulosTactil = True
            If Not _NombreArticulosTactil = value Then
                _NombreArticulosTactil = value
                OnPropertyChanged("NombreArticulosTactil")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CargoSupIndividual (119) opens the five CargoSup ids, each 121 below its Articulos_
    ''' member: 119 and 240.
    ''' </summary>
    <cRowBase.PropID(119)>
    Public Property ID_CargoSupIndividual() As Integer
        Get
            If l_ID_CargoSupIndividual Then Return _ID_CargoSupIndividual Else Throw NoInicializado("ID_CargoSupIndividual")
        End Get
        Set(ByVal value As Integer)
            l_ID_CargoSupIndividual = True
            If Not _ID_CargoSupIndividual = value Then
                _ID_CargoSupIndividual = value
                OnPropertyChanged("ID_CargoSupIndividual")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CargoSupEstanciaCorta (120) is independent of ID_CargoSupIndividual, so both may hold the
    ''' same id.
    ''' </summary>
    <cRowBase.PropID(120)>
    Public Property ID_CargoSupEstanciaCorta() As Integer
        Get
            If l_ID_CargoSupEstanciaCorta Then Return _ID_CargoSupEstanciaCorta Else Throw NoInicializado("ID_CargoSupEstanciaCorta")
        End Get
        Set(ByVal value As Integer)
            l_ID_CargoSupEstanciaCorta = True
            If Not _ID_CargoSupEstanciaCorta = value Then
                _ID_CargoSupEstanciaCorta = value
                OnPropertyChanged("ID_CargoSupEstanciaCorta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CargoSupExtra1 (121). The digit in each Extra name is the Props number minus 120.
    ''' </summary>
    <cRowBase.PropID(121)>
    Public Property ID_CargoSupExtra1() As Integer
        Get
            If l_ID_CargoSupExtra1 Then Return _ID_CargoSupExtra1 Else Throw NoInicializado("ID_CargoSupExtra1")
        End Get
        Set(ByVal value As Integer)
            l_ID_CargoSupExtra1 = True
            If Not _ID_CargoSupExtra1 = value Then
                _ID_CargoSupExtra1 = value
                OnPropertyChanged("ID_CargoSupExtra1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CargoSupExtra2 (122) keeps 0 as an ordinary id; no slot here is treated as empty.
    ''' </summary>
    <cRowBase.PropID(122)>
    Public Property ID_CargoSupExtra2() As Integer
        Get
            If l_ID_CargoSupExtra2 Then Return _ID_CargoSupExtra2 Else Throw NoInicializado("ID_CargoSupExtra2")
        End Get
        Set(ByVal value As Integer)
            l_ID_CargoSupExtra2 = True
            If Not _ID_CargoSupExtra2 = value Then
                _ID_CargoSupExtra2 = value
                OnPropertyChanged("ID_CargoSupExtra2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CargoSupExtra3 (123) closes the CargoSup ids. Articulos_CargoSupExtra3 (244) has no case.
    ''' </summary>
    <cRowBase.PropID(123)>
    Public Property ID_CargoSupExtra3() As Integer
        Get
            If l_ID_CargoSupExtra3 Then Return _ID_CargoSupExtra3 Else Throw NoInicializado("ID_CargoSupExtra3")
        End Get
        Set(ByVal value As Integer)
            l_ID_CargoSupExtra3 = True
            If Not _ID_CargoSupExtra3 = value Then
                _ID_CargoSupExtra3 = value
                OnPropertyChanged("ID_CargoSupExtra3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Camas1 (124) is an Integer stored without bounds, so 0 or -1 is kept as given.
    ''' </summary>
    <cRowBase.PropID(124)>
    Public Property Camas1() As Integer
        Get
            If l_Camas1 Then Return _Camas1 Else Throw NoInicializado("Camas1")
        End Get
        Set(ByVal value As Integer)
            l_Camas1 = True
            If Not _Camas1 = value Then
                _Camas1 = value
                OnPropertyChanged("Camas1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Camas2 (125) is set apart from Camas1, so a row may hold one and still throw on the other.
    ''' </summary>
    <cRowBase.PropID(125)>
    Public Property Camas2() As Integer
        Get
            If l_Camas2 Then Return _Camas2 Else Throw NoInicializado("Camas2")
        End Get
        Set(ByVal value As Integer)
            l_Camas2 = True
            If Not _Camas2 = value Then
                _Camas2 = value
                OnPropertyChanged("Camas2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreCamas1 (126) is text and is not linked to Camas1 (124); changing the number leaves
    ''' this name alone.
    ''' </summary>
    <cRowBase.PropID(126)>
    Public Property NombreCamas1() As String
        Get
            If l_NombreCamas1 Then Return _NombreCamas1 Else Throw NoInicializado("NombreCamas1")
        End Get
        Set(ByVal value As String)
            l_NombreCamas1 = True
            If value Is Nothing Then value = ""
            If _NombreCamas1 IsNot Nothing Then
                If Not _NombreCamas1.Equals(value) Then
                    _NombreCamas1 = value
                    OnPropertyChanged("NombreCamas1")
                End If
            Else
                _NombreCamas1 = value
                OnPropertyChanged("NombreCamas1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreCamas2 (127) closes the pair; 128 moves on to OpcionesReservasHotel.
    ''' </summary>
    <cRowBase.PropID(127)>
    Public Property NombreCamas2() As String
        Get
            If l_NombreCamas2 Then Return _NombreCamas2 Else Throw NoInicializado("NombreCamas2")
        End Get
        Set(ByVal value As String)
            l_NombreCamas2 = True
            If value Is Nothing Then value = ""
            If _NombreCamas2 IsNot Nothing Then
                If Not _NombreCamas2.Equals(value) Then
                    _NombreCamas2 = value
                    OnPropertyChanged("NombreCamas2")
                End If
            Else
                _NombreCamas2 = value
                OnPropertyChanged("NombreCamas2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesReservasHotel (128) stores a cEnums.eAreasVenta_FormularioPorTipo. As with Activo,
    ''' the enum type's name differs from the property's name.
    ''' </summary>
    <cRowBase.PropID(128)>
    Public Property OpcionesReservasHotel() As cEnums.eAreasVenta_FormularioPorTipo
        Get
            If l_OpcionesReservasHotel Then Return _OpcionesReservasHotel Else Throw NoInicializado("OpcionesReservasHotel")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_FormularioPorTipo)
            l_OpcionesReservasHotel = True
            If Not _OpcionesReservasHotel = value Then
                _OpcionesReservasHotel = value
                OnPropertyChanged("OpcionesReservasHotel")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_GrupoDestino (129) is reached by case 129. Grupos_GrupoDestino (245) is 116 higher and
    ''' has no case.
    ''' </summary>
    <cRowBase.PropID(129)>
    Public Property ID_GrupoDestino() As Integer
        Get
            If l_ID_GrupoDestino Then Return _ID_GrupoDestino Else Throw NoInicializado("ID_GrupoDestino")
        End Get
        Set(ByVal value As Integer)
            l_ID_GrupoDestino = True
            If Not _ID_GrupoDestino = value Then
                _ID_GrupoDestino = value
                OnPropertyChanged("ID_GrupoDestino")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SaltarColumnas (130) stores an enum number, and changing it leaves ColumnasExtra (131) as it
    ''' was.
    ''' </summary>
    <cRowBase.PropID(130)>
    Public Property SaltarColumnas() As cEnums.eAreasVenta_SaltarColumnas
        Get
            If l_SaltarColumnas Then Return _SaltarColumnas Else Throw NoInicializado("SaltarColumnas")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_SaltarColumnas)
            l_SaltarColumnas = True
            If Not _SaltarColumnas = value Then
                _SaltarColumnas = value
                OnPropertyChanged("SaltarColumnas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ColumnasExtra (131). If members are combined with Or, the combined number is stored and
    ''' compared as one value.
    ''' </summary>
    <cRowBase.PropID(131)>
    Public Property ColumnasExtra() As cEnums.eAreasVenta_ColumnasExtra
        Get
            If l_ColumnasExtra Then Return _ColumnasExtra Else Throw NoInicializado("ColumnasExtra")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_ColumnasExtra)
            l_ColumnasExtra = True
            If Not _ColumnasExtra = value Then
                _ColumnasExtra = value
                OnPropertyChanged("ColumnasExtra")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NoImprimirImportes (132) is read by no other setter; the Max limits and IVAIncluido do not
    ''' consult it.
    ''' </summary>
    <cRowBase.PropID(132)>
    Public Property NoImprimirImportes() As Integer
        Get
            If l_NoImprimirImportes Then Return _NoImprimirImportes Else Throw NoInicializado("NoImprimirImportes")
        End Get
        Set(ByVal value As Integer)
            l_NoImprimirImportes = True
            If Not _NoImprimirImportes = value Then
                _NoImprimirImportes = value
                OnPropertyChanged("NoImprimirImportes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DtosTipoClienteSCard (133) holds a single string in whatever layout callers use, stored and
    ''' compared as whole text.
    ''' </summary>
    <cRowBase.PropID(133)>
    Public Property DtosTipoClienteSCard() As String
        Get
            If l_DtosTipoClienteSCard Then Return _DtosTipoClienteSCard Else Throw NoInicializado("DtosTipoClienteSCard")
        End Get
        Set(ByVal value As String)
            l_DtosTipoClienteSCard = True
            If value Is Nothing Then value = ""
            If _DtosTipoClienteSCard IsNot Nothing Then
                If Not _DtosTipoClienteSCard.Equals(value) Then
                    _DtosTipoClienteSCard = value
                    OnPropertyChanged("DtosTipoClienteSCard")
                End If
            Else
                _DtosTipoClienteSCard = value
                OnPropertyChanged("DtosTipoClienteSCard")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TarifaPreciosTPVExt (134) is separate from ID_Tarifa1 to ID_Tarifa3, and none of the
    ''' tariff setters reads another.
    ''' </summary>
    <cRowBase.PropID(134)>
    Public Property ID_TarifaPreciosTPVExt() As Integer
        Get
            If l_ID_TarifaPreciosTPVExt Then Return _ID_TarifaPreciosTPVExt Else Throw NoInicializado("ID_TarifaPreciosTPVExt")
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaPreciosTPVExt = True
            If Not _ID_TarifaPreciosTPVExt = value Then
                _ID_TarifaPreciosTPVExt = value
                OnPropertyChanged("ID_TarifaPreciosTPVExt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TarifaOfertasTPVExt (135) is reached by case 135. TarifasArticulos_TarifaOfertasTPVExt
    ''' (247) has no case.
    ''' </summary>
    <cRowBase.PropID(135)>
    Public Property ID_TarifaOfertasTPVExt() As Integer
        Get
            If l_ID_TarifaOfertasTPVExt Then Return _ID_TarifaOfertasTPVExt Else Throw NoInicializado("ID_TarifaOfertasTPVExt")
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaOfertasTPVExt = True
            If Not _ID_TarifaOfertasTPVExt = value Then
                _ID_TarifaOfertasTPVExt = value
                OnPropertyChanged("ID_TarifaOfertasTPVExt")
            End If
        End Set
    End Property

    <cRowBase.PropID(136)>
    Public Property TPV_VisorLinea1OcultarDatos() As String
        Get
            If l_TPV_VisorLinea1OcultarDatos Then Return _TPV_VisorLinea1OcultarDatos Else Throw NoInicializado("TPV_VisorLinea1OcultarDatos")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea1OcultarDatos = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea1OcultarDatos IsNot Nothing Then
                If Not _TPV_VisorLinea1OcultarDatos.Equals(value) Then
                    _TPV_VisorLinea1OcultarDatos = value
                    OnPropertyChanged("TPV_VisorLinea1OcultarDatos")
                End If
            Else
                _TPV_VisorLinea1OcultarDatos = value
                OnPropertyChanged("TPV_VisorLinea1OcultarDatos")
            End If
        End Set
    End Property

    <cRowBase.PropID(137)>
    Public Property TPV_VisorLinea2OcultarDatos() As String
        Get
            If l_TPV_VisorLinea2OcultarDatos Then Return _TPV_VisorLinea2OcultarDatos Else Throw NoInicializado("TPV_VisorLinea2OcultarDatos")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea2OcultarDatos = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea2OcultarDatos IsNot Nothing Then
                If Not _TPV_VisorLinea2OcultarDatos.Equals(value) Then
                    _TPV_VisorLinea2OcultarDatos = value
                    OnPropertyChanged("TPV_VisorLinea2OcultarDatos")
                End If
            Else
                _TPV_VisorLinea2OcultarDatos = value
                OnPropertyChanged("TPV_VisorLinea2OcultarDatos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_VisorLinea1Total (138) is plain text compared ordinally, and no number is computed from
    ''' it here.
    ''' </summary>
    <cRowBase.PropID(138)>
    Public Property TPV_VisorLinea1Total() As String
        Get
            If l_TPV_VisorLinea1Total Then Return _TPV_VisorLinea1Total Else Throw NoInicializado("TPV_VisorLinea1Total")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea1Total = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea1Total IsNot Nothing Then
                If Not _TPV_VisorLinea1Total.Equals(value) Then
                    _TPV_VisorLinea1Total = value
                    OnPropertyChanged("TPV_VisorLinea1Total")
                End If
            Else
                _TPV_VisorLinea1Total = value
                OnPropertyChanged("TPV_VisorLinea1Total")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_VisorLinea2Total (139). Example: with "T" stored, assigning "T" again is silent, while
    ''' "T2" notifies.
    ''' </summary>
    <cRowBase.PropID(139)>
    Public Property TPV_VisorLinea2Total() As String
        Get
            If l_TPV_VisorLinea2Total Then Return _TPV_VisorLinea2Total Else Throw NoInicializado("TPV_VisorLinea2Total")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea2Total = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea2Total IsNot Nothing Then
                If Not _TPV_VisorLinea2Total.Equals(value) Then
                    _TPV_VisorLinea2Total = value
                    OnPropertyChanged("TPV_VisorLinea2Total")
                End If
            Else
                _TPV_VisorLinea2Total = value
                OnPropertyChanged("TPV_VisorLinea2Total")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_VisorLinea1DatosArticulo (140) throws on read until it is assigned, like its five visor
    ''' siblings, each of which has its own flag.
    ''' </summary>
    <cRowBase.PropID(140)>
    Public Property TPV_VisorLinea1DatosArticulo() As String
        Get
            If l_TPV_VisorLinea1DatosArticulo Then Return _TPV_VisorLinea1DatosArticulo Else Throw NoInicializado("TPV_VisorLinea1DatosArticulo")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea1DatosArticulo = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea1DatosArticulo IsNot Nothing Then
                If Not _TPV_VisorLinea1DatosArticulo.Equals(value) Then
                    _TPV_VisorLinea1DatosArticulo = value
                    OnPropertyChanged("TPV_VisorLinea1DatosArticulo")
                End If
            Else
                _TPV_VisorLinea1DatosArticulo = value
                OnPropertyChanged("TPV_VisorLinea1DatosArticulo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_VisorLinea2DatosArticulo (141) is the last visor string; 142 is TPV_TextoTipoCambio.
    ''' </summary>
    <cRowBase.PropID(141)>
    Public Property TPV_VisorLinea2DatosArticulo() As String
        Get
            If l_TPV_VisorLinea2DatosArticulo Then Return _TPV_VisorLinea2DatosArticulo Else Throw NoInicializado("TPV_VisorLinea2DatosArticulo")
        End Get
        Set(ByVal value As String)
            l_TPV_VisorLinea2DatosArticulo = True
            If value Is Nothing Then value = ""
            If _TPV_VisorLinea2DatosArticulo IsNot Nothing Then
                If Not _TPV_VisorLinea2DatosArticulo.Equals(value) Then
                    _TPV_VisorLinea2DatosArticulo = value
                    OnPropertyChanged("TPV_VisorLinea2DatosArticulo")
                End If
            Else
                _TPV_VisorLinea2DatosArticulo = value
                OnPropertyChanged("TPV_VisorLinea2DatosArticulo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_TextoTipoCambio (142) is text, while the amount beside it, TPV_ImporteMostrarTipoCambio
    ''' (143), is a Decimal. Neither setter reads the other.
    ''' </summary>
    <cRowBase.PropID(142)>
    Public Property TPV_TextoTipoCambio() As String
        Get
            If l_TPV_TextoTipoCambio Then Return _TPV_TextoTipoCambio Else Throw NoInicializado("TPV_TextoTipoCambio")
        End Get
        Set(ByVal value As String)
            l_TPV_TextoTipoCambio = True
            If value Is Nothing Then value = ""
            If _TPV_TextoTipoCambio IsNot Nothing Then
                If Not _TPV_TextoTipoCambio.Equals(value) Then
                    _TPV_TextoTipoCambio = value
                    OnPropertyChanged("TPV_TextoTipoCambio")
                End If
            Else
                _TPV_TextoTipoCambio = value
                OnPropertyChanged("TPV_TextoTipoCambio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_ImporteMostrarTipoCambio (143) is the only Decimal outside the Max limits at 23 to 25,
    ''' and a negative amount is stored as given.
    ''' </summary>
    <cRowBase.PropID(143)>
    Public Property TPV_ImporteMostrarTipoCambio() As Decimal
        Get
            If l_TPV_ImporteMostrarTipoCambio Then Return _TPV_ImporteMostrarTipoCambio Else Throw NoInicializado("TPV_ImporteMostrarTipoCambio")
        End Get
        Set(ByVal value As Decimal)
            l_TPV_ImporteMostrarTipoCambio = True
            ' Same scale rule as MaxUds: 5.0 and 5.00 compare equal, and the first one stored
            ' keeps its scale.
            If _TPV_ImporteMostrarTipoCambio <> value Then
                _TPV_ImporteMostrarTipoCambio = value
                OnPropertyChanged("TPV_ImporteMostrarTipoCambio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_Opciones (144) uses cEnums.eAreasVenta_TPV_Opciones, a different type from Opciones
    ''' (96), so values do not pass between the two without a cast.
    ''' </summary>
    <cRowBase.PropID(144)>
    Public Property TPV_Opciones() As cEnums.eAreasVenta_TPV_Opciones
        Get
            If l_TPV_Opciones Then Return _TPV_Opciones Else Throw NoInicializado("TPV_Opciones")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_TPV_Opciones)
            l_TPV_Opciones = True
            If Not _TPV_Opciones = value Then
                _TPV_Opciones = value
                OnPropertyChanged("TPV_Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_AnchoPanelMesas (145) is stored with no bounds, so 0 or a negative width is kept as
    ''' given.
    ''' </summary>
    <cRowBase.PropID(145)>
    Public Property TPV_AnchoPanelMesas() As Integer
        Get
            If l_TPV_AnchoPanelMesas Then Return _TPV_AnchoPanelMesas Else Throw NoInicializado("TPV_AnchoPanelMesas")
        End Get
        Set(ByVal value As Integer)
            l_TPV_AnchoPanelMesas = True
            If Not _TPV_AnchoPanelMesas = value Then
                _TPV_AnchoPanelMesas = value
                OnPropertyChanged("TPV_AnchoPanelMesas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TPV_AltoPanelMesas (146) is set apart from the width at 145, so a row may hold one and throw
    ''' on the other.
    ''' </summary>
    <cRowBase.PropID(146)>
    Public Property TPV_AltoPanelMesas() As Integer
        Get
            If l_TPV_AltoPanelMesas Then Return _TPV_AltoPanelMesas Else Throw NoInicializado("TPV_AltoPanelMesas")
        End Get
        Set(ByVal value As Integer)
            l_TPV_AltoPanelMesas = True
            If Not _TPV_AltoPanelMesas = value Then
                _TPV_AltoPanelMesas = value
                OnPropertyChanged("TPV_AltoPanelMesas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_FechaAbierta (147) is an enum, not a Date, so it holds an option number and never a
    ''' point in time.
    ''' </summary>
    <cRowBase.PropID(147)>
    Public Property Hotel_FechaAbierta() As cEnums.eAreasVenta_Hotel_FechaAbierta
        Get
            If l_Hotel_FechaAbierta Then Return _Hotel_FechaAbierta Else Throw NoInicializado("Hotel_FechaAbierta")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Hotel_FechaAbierta)
            l_Hotel_FechaAbierta = True
            If Not _Hotel_FechaAbierta = value Then
                _Hotel_FechaAbierta = value
                OnPropertyChanged("Hotel_FechaAbierta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Opciones (148) and Hotel_OpcionesNexo (149) are stored separately; changing one leaves
    ''' the other as it was.
    ''' </summary>
    <cRowBase.PropID(148)>
    Public Property Hotel_Opciones() As cEnums.eAreasVenta_Hotel_Opciones
        Get
            If l_Hotel_Opciones Then Return _Hotel_Opciones Else Throw NoInicializado("Hotel_Opciones")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Hotel_Opciones)
            l_Hotel_Opciones = True
            If Not _Hotel_Opciones = value Then
                _Hotel_Opciones = value
                OnPropertyChanged("Hotel_Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_OpcionesNexo (149) is the last enum before the four hotel Integers at 150 to 153.
    ''' </summary>
    <cRowBase.PropID(149)>
    Public Property Hotel_OpcionesNexo() As cEnums.eAreasVenta_Hotel_OpcionesNexo
        Get
            If l_Hotel_OpcionesNexo Then Return _Hotel_OpcionesNexo Else Throw NoInicializado("Hotel_OpcionesNexo")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Hotel_OpcionesNexo)
            l_Hotel_OpcionesNexo = True
            If Not _Hotel_OpcionesNexo = value Then
                _Hotel_OpcionesNexo = value
                OnPropertyChanged("Hotel_OpcionesNexo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_AvisoDiasEstancia (150) is an Integer with no bounds, so 0 and negatives are stored as
    ''' given.
    ''' </summary>
    <cRowBase.PropID(150)>
    Public Property Hotel_AvisoDiasEstancia() As Integer
        Get
            If l_Hotel_AvisoDiasEstancia Then Return _Hotel_AvisoDiasEstancia Else Throw NoInicializado("Hotel_AvisoDiasEstancia")
        End Get
        Set(ByVal value As Integer)
            l_Hotel_AvisoDiasEstancia = True
            If Not _Hotel_AvisoDiasEstancia = value Then
                _Hotel_AvisoDiasEstancia = value
                OnPropertyChanged("Hotel_AvisoDiasEstancia")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_AvisoDiasReserva (151) is not compared with Hotel_AvisoDiasEstancia (150), so either
    ''' may be the larger.
    ''' </summary>
    <cRowBase.PropID(151)>
    Public Property Hotel_AvisoDiasReserva() As Integer
        Get
            If l_Hotel_AvisoDiasReserva Then Return _Hotel_AvisoDiasReserva Else Throw NoInicializado("Hotel_AvisoDiasReserva")
        End Get
        Set(ByVal value As Integer)
            l_Hotel_AvisoDiasReserva = True
            If Not _Hotel_AvisoDiasReserva = value Then
                _Hotel_AvisoDiasReserva = value
                OnPropertyChanged("Hotel_AvisoDiasReserva")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_AvisoAlojamientoPorTipo (152) is an Integer, not an enum, so any number is kept
    ''' without a cast.
    ''' </summary>
    <cRowBase.PropID(152)>
    Public Property Hotel_AvisoAlojamientoPorTipo() As Integer
        Get
            If l_Hotel_AvisoAlojamientoPorTipo Then Return _Hotel_AvisoAlojamientoPorTipo Else Throw NoInicializado("Hotel_AvisoAlojamientoPorTipo")
        End Get
        Set(ByVal value As Integer)
            l_Hotel_AvisoAlojamientoPorTipo = True
            If Not _Hotel_AvisoAlojamientoPorTipo = value Then
                _Hotel_AvisoAlojamientoPorTipo = value
                OnPropertyChanged("Hotel_AvisoAlojamientoPorTipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_AgruparCargos (153) is an Integer, so a Boolean True assigned from code arrives as -1.
    ''' </summary>
    <cRowBase.PropID(153)>
    Public Property Hotel_AgruparCargos() As Integer
        Get
            If l_Hotel_AgruparCargos Then Return _Hotel_AgruparCargos Else Throw NoInicializado("Hotel_AgruparCargos")
        End Get
        Set(ByVal value As Integer)
            l_Hotel_AgruparCargos = True
            If Not _Hotel_AgruparCargos = value Then
                _Hotel_AgruparCargos = value
                OnPropertyChanged("Hotel_AgruparCargos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto1 (154). The digit in each Concepto name is the Props number
    ''' minus 153.
    ''' </summary>
    <cRowBase.PropID(154)>
    Public Property Hotel_Habitaciones_Concepto1() As String
        Get
            If l_Hotel_Habitaciones_Concepto1 Then Return _Hotel_Habitaciones_Concepto1 Else Throw NoInicializado("Hotel_Habitaciones_Concepto1")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto1 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto1 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto1.Equals(value) Then
                    _Hotel_Habitaciones_Concepto1 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto1")
                End If
            Else
                _Hotel_Habitaciones_Concepto1 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto2 (155) may repeat Concepto1's text, since the nine are not
    ''' checked for uniqueness.
    ''' </summary>
    <cRowBase.PropID(155)>
    Public Property Hotel_Habitaciones_Concepto2() As String
        Get
            If l_Hotel_Habitaciones_Concepto2 Then Return _Hotel_Habitaciones_Concepto2 Else Throw NoInicializado("Hotel_Habitaciones_Concepto2")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto2 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto2 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto2.Equals(value) Then
                    _Hotel_Habitaciones_Concepto2 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto2")
                End If
            Else
                _Hotel_Habitaciones_Concepto2 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto3 (156) keeps leading and trailing spaces exactly as given.
    ''' </summary>
    <cRowBase.PropID(156)>
    Public Property Hotel_Habitaciones_Concepto3() As String
        Get
            If l_Hotel_Habitaciones_Concepto3 Then Return _Hotel_Habitaciones_Concepto3 Else Throw NoInicializado("Hotel_Habitaciones_Concepto3")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto3 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto3 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto3.Equals(value) Then
                    _Hotel_Habitaciones_Concepto3 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto3")
                End If
            Else
                _Hotel_Habitaciones_Concepto3 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto4 (157) is routed only by case 157.
    ''' </summary>
    <cRowBase.PropID(157)>
    Public Property Hotel_Habitaciones_Concepto4() As String
        Get
            If l_Hotel_Habitaciones_Concepto4 Then Return _Hotel_Habitaciones_Concepto4 Else Throw NoInicializado("Hotel_Habitaciones_Concepto4")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto4 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto4 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto4.Equals(value) Then
                    _Hotel_Habitaciones_Concepto4 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto4")
                End If
            Else
                _Hotel_Habitaciones_Concepto4 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto5 (158) sits in the middle of the nine, and setting it never
    ''' shifts the others.
    ''' </summary>
    <cRowBase.PropID(158)>
    Public Property Hotel_Habitaciones_Concepto5() As String
        Get
            If l_Hotel_Habitaciones_Concepto5 Then Return _Hotel_Habitaciones_Concepto5 Else Throw NoInicializado("Hotel_Habitaciones_Concepto5")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto5 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto5 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto5.Equals(value) Then
                    _Hotel_Habitaciones_Concepto5 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto5")
                End If
            Else
                _Hotel_Habitaciones_Concepto5 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto6 (159) throws on read until its own setter runs, whatever the
    ''' other eight hold.
    ''' </summary>
    <cRowBase.PropID(159)>
    Public Property Hotel_Habitaciones_Concepto6() As String
        Get
            If l_Hotel_Habitaciones_Concepto6 Then Return _Hotel_Habitaciones_Concepto6 Else Throw NoInicializado("Hotel_Habitaciones_Concepto6")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto6 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto6 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto6.Equals(value) Then
                    _Hotel_Habitaciones_Concepto6 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto6")
                End If
            Else
                _Hotel_Habitaciones_Concepto6 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto7 (160). Example: "Extra" and then "Extra" notifies once;
    ''' "Extras" after that notifies again.
    ''' </summary>
    <cRowBase.PropID(160)>
    Public Property Hotel_Habitaciones_Concepto7() As String
        Get
            If l_Hotel_Habitaciones_Concepto7 Then Return _Hotel_Habitaciones_Concepto7 Else Throw NoInicializado("Hotel_Habitaciones_Concepto7")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto7 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto7 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto7.Equals(value) Then
                    _Hotel_Habitaciones_Concepto7 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto7")
                End If
            Else
                _Hotel_Habitaciones_Concepto7 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto7")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto8 (161) accepts text of any length.
    ''' </summary>
    <cRowBase.PropID(161)>
    Public Property Hotel_Habitaciones_Concepto8() As String
        Get
            If l_Hotel_Habitaciones_Concepto8 Then Return _Hotel_Habitaciones_Concepto8 Else Throw NoInicializado("Hotel_Habitaciones_Concepto8")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto8 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto8 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto8.Equals(value) Then
                    _Hotel_Habitaciones_Concepto8 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto8")
                End If
            Else
                _Hotel_Habitaciones_Concepto8 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto8")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hotel_Habitaciones_Concepto9 (162) is the last concept; 163 is SabanasDias.
    ''' </summary>
    <cRowBase.PropID(162)>
    Public Property Hotel_Habitaciones_Concepto9() As String
        Get
            If l_Hotel_Habitaciones_Concepto9 Then Return _Hotel_Habitaciones_Concepto9 Else Throw NoInicializado("Hotel_Habitaciones_Concepto9")
        End Get
        Set(ByVal value As String)
            l_Hotel_Habitaciones_Concepto9 = True
            If value Is Nothing Then value = ""
            If _Hotel_Habitaciones_Concepto9 IsNot Nothing Then
                If Not _Hotel_Habitaciones_Concepto9.Equals(value) Then
                    _Hotel_Habitaciones_Concepto9 = value
                    OnPropertyChanged("Hotel_Habitaciones_Concepto9")
                End If
            Else
                _Hotel_Habitaciones_Concepto9 = value
                OnPropertyChanged("Hotel_Habitaciones_Concepto9")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SabanasDias (163) is an Integer stored without bounds, so 0 is kept like any other value.
    ''' </summary>
    <cRowBase.PropID(163)>
    Public Property SabanasDias() As Integer
        Get
            If l_SabanasDias Then Return _SabanasDias Else Throw NoInicializado("SabanasDias")
        End Get
        Set(ByVal value As Integer)
            l_SabanasDias = True
            If Not _SabanasDias = value Then
                _SabanasDias = value
                OnPropertyChanged("SabanasDias")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the string properties, Nothing is not replaced with a default here. Assigning Nothing
    ''' to an unset field marks it loaded and leaves it Nothing, and raises no PropertyChanged.
    ''' </summary>
    <cRowBase.PropID(164)>
    Public Property HoraCambioDia() As EvnevioCtls.Hora
        Get
            ' When cRowBase.NoThrow is set, an unassigned value reads as Nothing instead of
            ' throwing. Callers of the three Hora properties therefore have to allow for Nothing.
            If l_HoraCambioDia OrElse cRowBase.NoThrow Then Return _HoraCambioDia Else Throw NoInicializado("HoraCambioDia")
        End Get
        Set(ByVal value As EvnevioCtls.Hora)
            l_HoraCambioDia = True
            ' Change detection relies on Hora.Equals of the stored instance. Without an override
            ' that is reference equality, so a new instance holding the same time still counts as
            ' a change.
            If _HoraCambioDia IsNot Nothing Then
                ' Where Equals is the default reference comparison, passing Nothing here returns
                ' False. Assigning Nothing to a set Hora therefore clears the field and notifies,
                ' and the next non-Nothing value then goes through the Else branch.
                If Not _HoraCambioDia.Equals(value) Then
                    _HoraCambioDia = value
                    OnPropertyChanged("HoraCambioDia")
                End If
            Else
                ' When both the field and the value are Nothing, nothing is stored and no event is
                ' raised. The loaded flag has already been set above, so later reads return
                ' Nothing without throwing.
                If value IsNot Nothing Then
                    _HoraCambioDia = value
                    OnPropertyChanged("HoraCambioDia")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' HoraInicioCalendario (165) and HoraFinCalendario (166) are stored independently, and nothing
    ''' checks that the start comes before the end.
    ''' </summary>
    <cRowBase.PropID(165)>
    Public Property HoraInicioCalendario() As EvnevioCtls.Hora
        Get
            ' Same NoThrow and Nothing rules as HoraCambioDia.
            If l_HoraInicioCalendario OrElse cRowBase.NoThrow Then Return _HoraInicioCalendario Else Throw NoInicializado("HoraInicioCalendario")
        End Get
        Set(ByVal value As EvnevioCtls.Hora)
            l_HoraInicioCalendario = True
            ' Assigning the very instance already stored is silent, since under the default
            ' comparison an instance equals itself.
            If _HoraInicioCalendario IsNot Nothing Then
                If Not _HoraInicioCalendario.Equals(value) Then
                    _HoraInicioCalendario = value
                    OnPropertyChanged("HoraInicioCalendario")
                End If
            Else
                If value IsNot Nothing Then
                    _HoraInicioCalendario = value
                    OnPropertyChanged("HoraInicioCalendario")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' HoraFinCalendario (166) is the last Hora property; Props 167 returns to an Integer with
    ''' NumeroDoc.
    ''' </summary>
    <cRowBase.PropID(166)>
    Public Property HoraFinCalendario() As EvnevioCtls.Hora
        Get
            ' Same NoThrow and Nothing rules as HoraCambioDia.
            If l_HoraFinCalendario OrElse cRowBase.NoThrow Then Return _HoraFinCalendario Else Throw NoInicializado("HoraFinCalendario")
        End Get
        Set(ByVal value As EvnevioCtls.Hora)
            l_HoraFinCalendario = True
            If _HoraFinCalendario IsNot Nothing Then
                If Not _HoraFinCalendario.Equals(value) Then
                    _HoraFinCalendario = value
                    OnPropertyChanged("HoraFinCalendario")
                End If
            Else
                If value IsNot Nothing Then
                    _HoraFinCalendario = value
                    OnPropertyChanged("HoraFinCalendario")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumeroDoc and FechaNumeroDoc are separate properties. Assigning one leaves the other, and
    ''' its loaded flag, unchanged.
    ''' </summary>
    <cRowBase.PropID(167)>
    Public Property NumeroDoc() As Integer
        Get
            ' Before any assignment this throws, so code that increments NumeroDoc on a new row
            ' must assign it first: NumeroDoc + 1 on an unset row raises the NoInicializado
            ' exception.
            If l_NumeroDoc Then Return _NumeroDoc Else Throw NoInicializado("NumeroDoc")
        End Get
        Set(ByVal value As Integer)
            l_NumeroDoc = True
            ' Example: moving from 41 to 42 notifies once, and writing 42 again does not.
            If Not _NumeroDoc = value Then
                _NumeroDoc = value
                OnPropertyChanged("NumeroDoc")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaNumeroDoc (168) keeps the time of day, so two values on the same day at different times
    ''' count as different.
    ''' </summary>
    <cRowBase.PropID(168)>
    Public Property FechaNumeroDoc() As Date
        Get
            If l_FechaNumeroDoc Then Return _FechaNumeroDoc Else Throw NoInicializado("FechaNumeroDoc")
        End Get
        Set(ByVal value As Date)
            l_FechaNumeroDoc = True
            If _FechaNumeroDoc <> value Then
                _FechaNumeroDoc = value
                OnPropertyChanged("FechaNumeroDoc")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux1 (169). The digit in each NomAux name is the Props number minus 168.
    ''' </summary>
    <cRowBase.PropID(169)>
    Public Property Gestion_NomAux1() As String
        Get
            If l_Gestion_NomAux1 Then Return _Gestion_NomAux1 Else Throw NoInicializado("Gestion_NomAux1")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux1 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux1 IsNot Nothing Then
                If Not _Gestion_NomAux1.Equals(value) Then
                    _Gestion_NomAux1 = value
                    OnPropertyChanged("Gestion_NomAux1")
                End If
            Else
                _Gestion_NomAux1 = value
                OnPropertyChanged("Gestion_NomAux1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux2 (170) is independent of the other five names and of Gestion_AuxValidar
    ''' (175).
    ''' </summary>
    <cRowBase.PropID(170)>
    Public Property Gestion_NomAux2() As String
        Get
            If l_Gestion_NomAux2 Then Return _Gestion_NomAux2 Else Throw NoInicializado("Gestion_NomAux2")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux2 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux2 IsNot Nothing Then
                If Not _Gestion_NomAux2.Equals(value) Then
                    _Gestion_NomAux2 = value
                    OnPropertyChanged("Gestion_NomAux2")
                End If
            Else
                _Gestion_NomAux2 = value
                OnPropertyChanged("Gestion_NomAux2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux3 (171) is routed only by case 171.
    ''' </summary>
    <cRowBase.PropID(171)>
    Public Property Gestion_NomAux3() As String
        Get
            If l_Gestion_NomAux3 Then Return _Gestion_NomAux3 Else Throw NoInicializado("Gestion_NomAux3")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux3 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux3 IsNot Nothing Then
                If Not _Gestion_NomAux3.Equals(value) Then
                    _Gestion_NomAux3 = value
                    OnPropertyChanged("Gestion_NomAux3")
                End If
            Else
                _Gestion_NomAux3 = value
                OnPropertyChanged("Gestion_NomAux3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux4 (172) may repeat another NomAux's text, since uniqueness is not checked.
    ''' </summary>
    <cRowBase.PropID(172)>
    Public Property Gestion_NomAux4() As String
        Get
            If l_Gestion_NomAux4 Then Return _Gestion_NomAux4 Else Throw NoInicializado("Gestion_NomAux4")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux4 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux4 IsNot Nothing Then
                If Not _Gestion_NomAux4.Equals(value) Then
                    _Gestion_NomAux4 = value
                    OnPropertyChanged("Gestion_NomAux4")
                End If
            Else
                _Gestion_NomAux4 = value
                OnPropertyChanged("Gestion_NomAux4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux5 (173) throws on read until its own setter runs.
    ''' </summary>
    <cRowBase.PropID(173)>
    Public Property Gestion_NomAux5() As String
        Get
            If l_Gestion_NomAux5 Then Return _Gestion_NomAux5 Else Throw NoInicializado("Gestion_NomAux5")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux5 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux5 IsNot Nothing Then
                If Not _Gestion_NomAux5.Equals(value) Then
                    _Gestion_NomAux5 = value
                    OnPropertyChanged("Gestion_NomAux5")
                End If
            Else
                _Gestion_NomAux5 = value
                OnPropertyChanged("Gestion_NomAux5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_NomAux6 (174) is the last auxiliary name; 175 is Gestion_AuxValidar.
    ''' </summary>
    <cRowBase.PropID(174)>
    Public Property Gestion_NomAux6() As String
        Get
            If l_Gestion_NomAux6 Then Return _Gestion_NomAux6 Else Throw NoInicializado("Gestion_NomAux6")
        End Get
        Set(ByVal value As String)
            l_Gestion_NomAux6 = True
            If value Is Nothing Then value = ""
            If _Gestion_NomAux6 IsNot Nothing Then
                If Not _Gestion_NomAux6.Equals(value) Then
                    _Gestion_NomAux6 = value
                    OnPropertyChanged("Gestion_NomAux6")
                End If
            Else
                _Gestion_NomAux6 = value
                OnPropertyChanged("Gestion_NomAux6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_AuxValidar (175) is a String stored whole, and this class runs no validation with
    ''' it.
    ''' </summary>
    <cRowBase.PropID(175)>
    Public Property Gestion_AuxValidar() As String
        Get
            If l_Gestion_AuxValidar Then Return _Gestion_AuxValidar Else Throw NoInicializado("Gestion_AuxValidar")
        End Get
        Set(ByVal value As String)
            l_Gestion_AuxValidar = True
            If value Is Nothing Then value = ""
            If _Gestion_AuxValidar IsNot Nothing Then
                If Not _Gestion_AuxValidar.Equals(value) Then
                    _Gestion_AuxValidar = value
                    OnPropertyChanged("Gestion_AuxValidar")
                End If
            Else
                _Gestion_AuxValidar = value
                OnPropertyChanged("Gestion_AuxValidar")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_OpcionesAlquiler (176) stores a cEnums.eAreasVenta_Gestion_OpcionesAlquiler, a type
    ''' distinct from that of Gestion_Opciones (179).
    ''' </summary>
    <cRowBase.PropID(176)>
    Public Property Gestion_OpcionesAlquiler() As cEnums.eAreasVenta_Gestion_OpcionesAlquiler
        Get
            If l_Gestion_OpcionesAlquiler Then Return _Gestion_OpcionesAlquiler Else Throw NoInicializado("Gestion_OpcionesAlquiler")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Gestion_OpcionesAlquiler)
            l_Gestion_OpcionesAlquiler = True
            If Not _Gestion_OpcionesAlquiler = value Then
                _Gestion_OpcionesAlquiler = value
                OnPropertyChanged("Gestion_OpcionesAlquiler")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TarifaAlquilerNoDevuelto (177) is reached by case 177.
    ''' TarifasArticulos_TarifaAlquilerNoDevuelto (248) is 71 higher and has no case.
    ''' </summary>
    <cRowBase.PropID(177)>
    Public Property ID_TarifaAlquilerNoDevuelto() As Integer
        Get
            If l_ID_TarifaAlquilerNoDevuelto Then Return _ID_TarifaAlquilerNoDevuelto Else Throw NoInicializado("ID_TarifaAlquilerNoDevuelto")
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaAlquilerNoDevuelto = True
            If Not _ID_TarifaAlquilerNoDevuelto = value Then
                _ID_TarifaAlquilerNoDevuelto = value
                OnPropertyChanged("ID_TarifaAlquilerNoDevuelto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TarifaGestion (178) is independent of the other tariff ids; no setter here compares them.
    ''' </summary>
    <cRowBase.PropID(178)>
    Public Property ID_TarifaGestion() As Integer
        Get
            If l_ID_TarifaGestion Then Return _ID_TarifaGestion Else Throw NoInicializado("ID_TarifaGestion")
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaGestion = True
            If Not _ID_TarifaGestion = value Then
                _ID_TarifaGestion = value
                OnPropertyChanged("ID_TarifaGestion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gestion_Opciones (179) is the last enum property. Every property from 180 to 200 is a String
    ''' except ID_Delegacion at 199.
    ''' </summary>
    <cRowBase.PropID(179)>
    Public Property Gestion_Opciones() As cEnums.eAreasVenta_Gestion_Opciones
        Get
            If l_Gestion_Opciones Then Return _Gestion_Opciones Else Throw NoInicializado("Gestion_Opciones")
        End Get
        Set(ByVal value As cEnums.eAreasVenta_Gestion_Opciones)
            l_Gestion_Opciones = True
            If Not _Gestion_Opciones = value Then
                _Gestion_Opciones = value
                OnPropertyChanged("Gestion_Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_GruposTPV (180) is one string, and any list inside it is neither split nor checked here.
    ''' </summary>
    <cRowBase.PropID(180)>
    Public Property Spa_GruposTPV() As String
        Get
            If l_Spa_GruposTPV Then Return _Spa_GruposTPV Else Throw NoInicializado("Spa_GruposTPV")
        End Get
        Set(ByVal value As String)
            l_Spa_GruposTPV = True
            If value Is Nothing Then value = ""
            If _Spa_GruposTPV IsNot Nothing Then
                If Not _Spa_GruposTPV.Equals(value) Then
                    _Spa_GruposTPV = value
                    OnPropertyChanged("Spa_GruposTPV")
                End If
            Else
                _Spa_GruposTPV = value
                OnPropertyChanged("Spa_GruposTPV")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo01 (181). The two-digit suffix is the Props number minus 180, so the
    ''' series ends with 15 at 195.
    ''' </summary>
    <cRowBase.PropID(181)>
    Public Property Spa_TipoMarcaCuerpo01() As String
        Get
            If l_Spa_TipoMarcaCuerpo01 Then Return _Spa_TipoMarcaCuerpo01 Else Throw NoInicializado("Spa_TipoMarcaCuerpo01")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo01 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo01 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo01.Equals(value) Then
                    _Spa_TipoMarcaCuerpo01 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo01")
                End If
            Else
                _Spa_TipoMarcaCuerpo01 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo01")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo02 (182) is independent of the other fourteen slots.
    ''' </summary>
    <cRowBase.PropID(182)>
    Public Property Spa_TipoMarcaCuerpo02() As String
        Get
            If l_Spa_TipoMarcaCuerpo02 Then Return _Spa_TipoMarcaCuerpo02 Else Throw NoInicializado("Spa_TipoMarcaCuerpo02")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo02 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo02 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo02.Equals(value) Then
                    _Spa_TipoMarcaCuerpo02 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo02")
                End If
            Else
                _Spa_TipoMarcaCuerpo02 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo02")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo03 (183) is routed only by case 183.
    ''' </summary>
    <cRowBase.PropID(183)>
    Public Property Spa_TipoMarcaCuerpo03() As String
        Get
            If l_Spa_TipoMarcaCuerpo03 Then Return _Spa_TipoMarcaCuerpo03 Else Throw NoInicializado("Spa_TipoMarcaCuerpo03")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo03 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo03 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo03.Equals(value) Then
                    _Spa_TipoMarcaCuerpo03 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo03")
                End If
            Else
                _Spa_TipoMarcaCuerpo03 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo03")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo04 (184) keeps leading and trailing spaces exactly as given.
    ''' </summary>
    <cRowBase.PropID(184)>
    Public Property Spa_TipoMarcaCuerpo04() As String
        Get
            If l_Spa_TipoMarcaCuerpo04 Then Return _Spa_TipoMarcaCuerpo04 Else Throw NoInicializado("Spa_TipoMarcaCuerpo04")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo04 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo04 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo04.Equals(value) Then
                    _Spa_TipoMarcaCuerpo04 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo04")
                End If
            Else
                _Spa_TipoMarcaCuerpo04 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo04")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo05 (185) may repeat another slot's text, since uniqueness is not checked.
    ''' </summary>
    <cRowBase.PropID(185)>
    Public Property Spa_TipoMarcaCuerpo05() As String
        Get
            If l_Spa_TipoMarcaCuerpo05 Then Return _Spa_TipoMarcaCuerpo05 Else Throw NoInicializado("Spa_TipoMarcaCuerpo05")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo05 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo05 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo05.Equals(value) Then
                    _Spa_TipoMarcaCuerpo05 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo05")
                End If
            Else
                _Spa_TipoMarcaCuerpo05 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo05")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo06 (186) throws on read until its own setter runs.
    ''' </summary>
    <cRowBase.PropID(186)>
    Public Property Spa_TipoMarcaCuerpo06() As String
        Get
            If l_Spa_TipoMarcaCuerpo06 Then Return _Spa_TipoMarcaCuerpo06 Else Throw NoInicializado("Spa_TipoMarcaCuerpo06")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo06 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo06 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo06.Equals(value) Then
                    _Spa_TipoMarcaCuerpo06 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo06")
                End If
            Else
                _Spa_TipoMarcaCuerpo06 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo06")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo07 (187). Example: "A" and then "A" notifies once; "B" after that
    ''' notifies again.
    ''' </summary>
    <cRowBase.PropID(187)>
    Public Property Spa_TipoMarcaCuerpo07() As String
        Get
            If l_Spa_TipoMarcaCuerpo07 Then Return _Spa_TipoMarcaCuerpo07 Else Throw NoInicializado("Spa_TipoMarcaCuerpo07")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo07 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo07 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo07.Equals(value) Then
                    _Spa_TipoMarcaCuerpo07 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo07")
                End If
            Else
                _Spa_TipoMarcaCuerpo07 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo07")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Spa_TipoMarcaCuerpo08 (188) accepts text of any length.
    ''' </summary>
    <cRowBase.PropID(188)>
    Public Property Spa_TipoMarcaCuerpo08() As String
        Get
            If l_Spa_TipoMarcaCuerpo08 Then Return _Spa_TipoMarcaCuerpo08 Else Throw NoInicializado("Spa_TipoMarcaCuerpo08")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo08 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo08 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo08.Equals(value) Then
                    _Spa_TipoMarcaCuerpo08 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo08")
                End If
            Else
                _Spa_TipoMarcaCuerpo08 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo08")
            End If
        End Set
    End Property

    <cRowBase.PropID(189)>
    Public Property Spa_TipoMarcaCuerpo09() As String
        Get
            If l_Spa_TipoMarcaCuerpo09 Then Return _Spa_TipoMarcaCuerpo09 Else Throw NoInicializado("Spa_TipoMarcaCuerpo09")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo09 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo09 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo09.Equals(value) Then
                    _Spa_TipoMarcaCuerpo09 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo09")
                End If
            Else
                _Spa_TipoMarcaCuerpo09 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo09")
            End If
        End Set
    End Property

    <cRowBase.PropID(190)>
    Public Property Spa_TipoMarcaCuerpo10() As String
        Get
            If l_Spa_TipoMarcaCuerpo10 Then Return _Spa_TipoMarcaCuerpo10 Else Throw NoInicializado("Spa_TipoMarcaCuerpo10")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo10 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo10 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo10.Equals(value) Then
                    _Spa_TipoMarcaCuerpo10 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo10")
                End If
            Else
                _Spa_TipoMarcaCuerpo10 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo10")
            End If
        End Set
    End Property

    <cRowBase.PropID(191)>
    Public Property Spa_TipoMarcaCuerpo11() As String
        Get
            If l_Spa_TipoMarcaCuerpo11 Then Return _Spa_TipoMarcaCuerpo11 Else Throw NoInicializado("Spa_TipoMarcaCuerpo11")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo11 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo11 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo11.Equals(value) Then
                    _Spa_TipoMarcaCuerpo11 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo11")
                End If
            Else
                _Spa_TipoMarcaCuerpo11 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo11")
            End If
        End Set
    End Property

    <cRowBase.PropID(192)>
    Public Property Spa_TipoMarcaCuerpo12() As String
        Get
            If l_Spa_TipoMarcaCuerpo12 Then Return _Spa_TipoMarcaCuerpo12 Else Throw NoInicializado("Spa_TipoMarcaCuerpo12")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo12 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo12 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo12.Equals(value) Then
                    _Spa_TipoMarcaCuerpo12 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo12")
                End If
            Else
                _Spa_TipoMarcaCuerpo12 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo12")
            End If
        End Set
    End Property

    <cRowBase.PropID(193)>
    Public Property Spa_TipoMarcaCuerpo13() As String
        Get
            If l_Spa_TipoMarcaCuerpo13 Then Return _Spa_TipoMarcaCuerpo13 Else Throw NoInicializado("Spa_TipoMarcaCuerpo13")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo13 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo13 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo13.Equals(value) Then
                    _Spa_TipoMarcaCuerpo13 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo13")
                End If
            Else
                _Spa_TipoMarcaCuerpo13 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo13")
            End If
        End Set
    End Property

    <cRowBase.PropID(194)>
    Public Property Spa_TipoMarcaCuerpo14() As String
        Get
            If l_Spa_TipoMarcaCuerpo14 Then Return _Spa_TipoMarcaCuerpo14 Else Throw NoInicializado("Spa_TipoMarcaCuerpo14")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo14 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo14 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo14.Equals(value) Then
                    _Spa_TipoMarcaCuerpo14 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo14")
                End If
            Else
                _Spa_TipoMarcaCuerpo14 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo14")
            End If
        End Set
    End Property

    <cRowBase.PropID(195)>
    Public Property Spa_TipoMarcaCuerpo15() As String
        Get
            If l_Spa_TipoMarcaCuerpo15 Then Return _Spa_TipoMarcaCuerpo15 Else Throw NoInicializado("Spa_TipoMarcaCuerpo15")
        End Get
        Set(ByVal value As String)
            l_Spa_TipoMarcaCuerpo15 = True
            If value Is Nothing Then value = ""
            If _Spa_TipoMarcaCuerpo15 IsNot Nothing Then
                If Not _Spa_TipoMarcaCuerpo15.Equals(value) Then
                    _Spa_TipoMarcaCuerpo15 = value
                    OnPropertyChanged("Spa_TipoMarcaCuerpo15")
                End If
            Else
                _Spa_TipoMarcaCuerpo15 = value
                OnPropertyChanged("Spa_TipoMarcaCuerpo15")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropID jumps from 195 to 199 here because Spa_PlantillaCuerpo1 to 3 take 196 to 198 in
    ''' Props. Renumbering this attribute to close the gap would break its match with
    ''' Props.ID_Delegacion.
    ''' </summary>
    <cRowBase.PropID(199)>
    Public Property ID_Delegacion() As Integer
        Get
            If l_ID_Delegacion Then Return _ID_Delegacion Else Throw NoInicializado("ID_Delegacion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Delegacion = True
            If Not _ID_Delegacion = value Then
                _ID_Delegacion = value
                OnPropertyChanged("ID_Delegacion")
            End If
        End Set
    End Property

    <cRowBase.PropID(200)>
    Public Property Comentario() As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(ByVal value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property has no loaded flag: it reads Nothing until assigned and never throws. It is
    ''' kept apart from ID_Delegacion, so setting either one leaves the other as it was.
    ''' </summary>
    <cRowBase.PropID(250)>
    Public Property Delegaciones() As Delegaciones_NET_Row
        Get
            Return _Delegaciones
        End Get
        Set(ByVal value As Delegaciones_NET_Row)
            ' This call must run before the field is overwritten, because ChangeHandlers receives
            ' the old row and the new one. Swapping these two lines would pass the new row as both
            ' arguments.
            ChangeHandlers(_Delegaciones, value)
            _Delegaciones = value
            ' Raised on every assignment with no equality check, even when the same row or Nothing
            ' is assigned again.
            OnPropertyChanged("Delegaciones")
        End Set
    End Property

End Class
