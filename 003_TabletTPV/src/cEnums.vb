''' <summary>
''' Nests the program's enumerations inside one class, so each is referenced as cEnums.eName.Member.
''' The class holds no state and no methods; it only fixes the Integer codes for document kinds,
''' states, option sets, tariff modes and user permissions. Enums marked Flags give each option its
''' own bit, built with 1 &lt;&lt; n, so several options fit in one Integer: Or combines them and
''' And tests them. The other enums name codes that exclusive choices use, either with explicit
''' numbers or numbered from their position starting at 0. Several enums reuse the same member names
''' with different numbers, so a cast from one to another does not keep the meaning.
''' </summary>
Public Class cEnums

#Region "Enums MDI"
    ''' <summary>
    ''' Every member has an explicit value from 1 to 33 with no gaps, so reordering the lines keeps
    ''' each code. The next free value is 34, and zero names no origin.
    ''' </summary>
    Public Enum eAppBlobs_TipoOrigen_O
        Articulos = 1
        ConsultorLibros = 2
        Nombres = 3
        LogoEmpresa = 4
        OrdenesTrabajo = 5
        Clientes = 6
        Proveedores = 7
        Aparatos = 8
        CertificadoEFactura = 9
        Personal = 10
        PlanoMesasHabitaciones_AreasVenta = 11
        PlanoMesas_Salones = 12
        LogoDelegacion = 13
        PartesMedicos = 14
        ObjetosPerdidos = 15
        CertificadoSII = 16
        DocCli_FirmaManuscrita = 17
        DocPro_FirmaManuscrita = 18
        Efectos_FirmaManuscrita = 19
        OcupantesX_FirmaManuscrita = 20
        CertificadoEmpresaRecetas = 21
        CertificadoVeterinarioRecetas = 22
        Revisiones_FirmaManuscrita = 23
        Averias_FirmaManuscrita = 24
        OrdenesTrabajo_FirmaManuscrita = 25
        Cliente_RGPD_FirmaManuscrita = 26
        Nombres_RGPD_FirmaManuscrita = 27
        CertificadoDelegacionFirmaPDF = 28
        DocHotel_FirmaManuscrita = 29
        Presencia_FirmaManuscrita = 30
        DocCli_DocumentoPDF = 31
        DocAlmacen_FirmaManuscrita_Recepcion = 32
        DocAlmacen_FirmaManuscrita_Autorizacion = 33
    End Enum
    ''' <summary>
    ''' Ninguna = 0 is also what an unassigned field of this type holds, because an enum variable
    ''' starts at zero.
    ''' </summary>
    Public Enum eAppBlobs_Funcion
        Ninguna = 0
        TPVTactil = 1
    End Enum
    ''' <summary>
    ''' No member has an explicit value, so they number from their position: RAW = 0, Text = 1, JPEG
    ''' = 2, RutaFichero = 3. The brackets around RAW only escape the identifier, and code refers to
    ''' it as RAW.
    ''' </summary>
    Public Enum eAppBlobs_TipoRecurso
        [RAW]
        Text
        JPEG
        RutaFichero
    End Enum

    ''' <summary>
    ''' Numbered by position: NoDB = 0, DBVacia = 1, Completo = 2, so a newly declared variable of
    ''' this type reads as NoDB.
    ''' </summary>
    Public Enum eEstadoAplicacion
        NoDB
        DBVacia
        Completo
    End Enum

    ''' <summary>
    ''' StatusError sits at -1, below the 0 to 2 range of the other states, so a test for a value of
    ''' at least Normal leaves it out.
    ''' </summary>
    Public Enum eCampoActivo
        StatusError = -1
        Normal = 0
        Inactivo = 1
        Borrado = 2
    End Enum

    Public Enum eFiltroComboTriState_T01
        Todos = -1
        Si = 0
        No = 1
    End Enum

    Public Enum eFiltroComboTriState_T10
        Todos = -1
        Si = 1
        No = 0
    End Enum

#End Region

#Region "Enums General"
    ''' <summary>
    ''' Explicit values 1 to 3, and zero names no tree type.
    ''' </summary>
    Public Enum eArboles_Tipo
        Clientes = 1
        Proveedores = 2
        Articulos = 3
    End Enum

    ''' <summary>
    ''' Numbered by position from Inactivo = 0 to Simple = 3, so an unset value reads as Inactivo.
    ''' </summary>
    Public Enum eArticulos_TipoCompuesto
        Inactivo
        Normal
        Fabricacion
        Simple
    End Enum
    Public Enum eArticulos_TipoFicha
        Ninguna
        Articulo
        Libro
        Cargo
        Serie
    End Enum

    ''' <summary>
    ''' Bits 0 to 24 are in use, which leaves 1 &lt;&lt; 25 to 1 &lt;&lt; 30 for new options in this
    ''' Integer enum.
    ''' </summary>
    <Flags> Public Enum eArticulos_Opciones
        ''' <summary>
        ''' Ninguna = 0 is the value with no bit set, and a combined value adds its bits. For
        ''' example, InactivoVentas Or InactivoTPV = 2 + 4 = 6, and 6 And InactivoTPV gives 4, which
        ''' is nonzero.
        ''' </summary>
        Ninguna = 0
        InactivoCompras = 1 << 0
        InactivoVentas = 1 << 1
        InactivoTPV = 1 << 2
        InactivoRestaurante = 1 << 3
        Generico = 1 << 4
        Fabricado = 1 << 5
        Componente = 1 << 6
        UsoInternoApp = 1 << 7
        IVAFijo = 1 << 8
        PrecioUnico = 1 << 9
        NoImprimirSiPrecio0 = 1 << 10
        FacturarEcoTasas = 1 << 11
        NoDescuentos = 1 << 12
        VisibleEnHotel = 1 << 13
        UsarUnidadesMedidaComposicion = 1 << 14
        Alquiler = 1 << 15
        Revisar = 1 << 16
        AplicarCubicajeAUdsAux = 1 << 17
        IncCostes = 1 << 18
        NoComisiones = 1 << 19
        Envase = 1 << 20
        DescontarAnticipo = 1 << 21
        NoExportarTablets = 1 << 22
        CalcularUdsAuxDesdeUds = 1 << 23
        EscandoSoloPrimeraUd = 1 << 24
    End Enum
    ''' <summary>
    ''' Bits 0 to 10. A value with both PedirEnCargosRapidos and CargoPorPersona set holds 1 + 32 =
    ''' 33.
    ''' </summary>
    <Flags> Public Enum eArticulos_OpcionesCargo
        PedirEnCargosRapidos = 1 << 0
        Alojamiento = 1 << 1
        InformesDePrevision = 1 << 2
        Telefonos = 1 << 3
        DocBienvenida = 1 << 4
        CargoPorPersona = 1 << 5
        CargoSinDto = 1 << 6
        FacturarCargoPorEstancia = 1 << 7
        AplicarDtoReservaAnticipada = 1 << 8
        AplicarDtoEstanciaLarga = 1 << 9
        FacturarPorHoras = 1 << 10
    End Enum
    <Flags> Public Enum eArticulos_OpcionesEcoTasas
        Compras = 1 << 0
        Ventas = 1 << 1
    End Enum
    <Flags> Public Enum eArticulos_OpcionesSpa
        ActivoEnCalendario = 1 << 0
    End Enum
    ''' <summary>
    ''' NoImprimir = 0 is the absence of every bit, so And cannot test for it; compare the whole
    ''' value with 0 instead. Imprimir Or PendienteImprimir = 5.
    ''' </summary>
    <Flags> Public Enum eArticulos_CopiasEtiquetas
        NoImprimir = 0
        Imprimir = 1 << 0
        ImprimirUdsAux = 1 << 1
        PendienteImprimir = 1 << 2
    End Enum
    ''' <summary>
    ''' Only DiaEntrada has an explicit value, so DiaSalida = 2 and NoAsignar = 3 follow from it.
    ''' </summary>
    Public Enum eArticulos_RegimenDefecto
        DiaEntrada = 1
        DiaSalida
        NoAsignar
    End Enum

    ''' <summary>
    ''' SinOrigen = 0 is the value an unset field of this type holds; DocPro = 1 and Fabricacion =
    ''' 2.
    ''' </summary>
    Public Enum eArtStocks_TipoOrigen
        SinOrigen
        DocPro
        Fabricacion
    End Enum

    Public Enum eArtCodigos_Tipo
        Articulo = 1
        Proveedor
    End Enum

    ''' <summary>
    ''' Autor = 1, and each later member adds one, ending at Prologuista = 13.
    ''' </summary>
    Public Enum eAutores_Tipo
        Autor = 1
        Traductor
        IlustradorPortada
        IlustradorInterior
        Director
        Revisor
        Coordinador
        Recopilador
        Seleccionador
        Adaptador
        EditorLiterario
        Colaborador
        Prologuista
    End Enum

    ''' <summary>
    ''' Numbered by position from Ninguno = 0 through ExtrasCliente = 3.
    ''' </summary>
    Public Enum eClientes_DistribucionCargos
        Ninguno
        Cliente
        Empresa
        ExtrasCliente
    End Enum
    ''' <summary>
    ''' The members take 0, 1 and 2 from their position, which under Flags makes Tarifa and Dto
    ''' separate bits. Both together give 3, a value with no member of its own.
    ''' </summary>
    <Flags> Public Enum eClientes_CondicionesTPVTactil
        Ninguno
        Tarifa
        Dto
    End Enum
    ''' <summary>
    ''' Bits 0 to 5. A value with Socio and Revisar set holds 8 + 16 = 24.
    ''' </summary>
    <Flags> Public Enum eClientes_Opciones
        VenderConUltimasCondiciones = 1 << 0
        AplicablePuntos = 1 << 1
        CreadoDesdeAltaSimplificada = 1 << 2
        Socio = 1 << 3
        Revisar = 1 << 4
        BloquearVentasTablet = 1 << 5
    End Enum
    Public Enum eClientes_Tipo
        Particular = 1
        Varios = 2
        Empresa = 3
        Agencia = 4
        ProveedorAcreedor = 5
    End Enum

    Public Enum eCobrosPendientes_TipoMostrar
        Todos
        SoloFacturas
        SoloAlbaranes
    End Enum

    Public Enum eData_Imp_TipoDoc
        Ninguno = 0
        AltaArticulos = 1
        CambioDatosArticulos = 2
        DocumentoAlmacen = 3
        PedidoInternet = 4
        DocumentoProveedor = 5
        DocumentoCliente = 6
        TarifaCompra = 7
        TarifaVenta = 8
        Arboles = 9
        EANAlternativos = 10
        OperacionCaja = 11
    End Enum

    ''' <summary>
    ''' Numbered by position from NoHayCentralita = 0 to DirectamenteBaseDatos = 5, so inserting a
    ''' member anywhere but the end would shift the codes of all that follow.
    ''' </summary>
    Public Enum eDelegaciones_Cent_TipoOrigen
        NoHayCentralita
        WCom2File
        ProgramaExterno
        SERVIBER
        Programa_CHAR
        DirectamenteBaseDatos
    End Enum
    ''' <summary>
    ''' Pasos = 1, ImporteSinIVA = 2 and ImporteConIVA = 3, and zero names no member.
    ''' </summary>
    Public Enum eDelegaciones_Cent_TipoCobro
        Pasos = 1
        ImporteSinIVA
        ImporteConIVA
    End Enum

    ''' <summary>
    ''' Preguntar = 0, DNI = 1 and Pasaporte = 2. DNI and Pasaporte carry the same numbers as in
    ''' eTipoIdentificacion.
    ''' </summary>
    Public Enum eDelegaciones_CliModoOCREvnevio
        Preguntar
        DNI
        Pasaporte
    End Enum
    ''' <summary>
    ''' Bits 0 to 8, so all nine options set give 511.
    ''' </summary>
    <Flags> Public Enum eDelegaciones_CliOpciones
        AutoAsignarPDAs = 1 << 0
        NombreFiscalEnEtiquetaComercial = 1 << 1
        EfectosRechazadosNoRemesables = 1 << 2
        ConfirmacionCobrosPuestoUsuario = 1 << 3
        PermitirOcultarEntregas_Rpt = 1 << 4
        EntregasCtaNoCompensables = 1 << 5
        EntregasACtaConBancoDivisibles = 1 << 6
        MostrarAvisosClientes = 1 << 7
        GuardarImagenOCR = 1 << 8
    End Enum

    ''' <summary>
    ''' Starts at NoCopiarNada = 1, so Pais = 2, PaisProvincia = 3 and PaisProvinciaLocalidad = 4.
    ''' These are plain codes, not a bit set.
    ''' </summary>
    Public Enum eDelegaciones_CopiarUbicacion
        NoCopiarNada = 1
        Pais
        PaisProvincia
        PaisProvinciaLocalidad
    End Enum

    ''' <summary>
    ''' Every member takes its number from its position, from NoEspecificada = 0 through Otras = 53;
    ''' for example H1 = 1, HA = 7 and HS = 32. Inserting a member anywhere but the end renumbers
    ''' all that follow.
    ''' </summary>
    Public Enum eDelegaciones_Hotel_CategoriaINE
        NoEspecificada
        H1
        H2
        H3
        H4
        H5
        AP
        HA
        HA1
        HA2
        HA3
        HA4
        HA5
        HR
        HR1
        HR2
        HR3
        HR4
        HR5
        M1
        M2
        M3
        PN3
        PN4
        PN5
        CV1
        CV2
        CV3
        RA1
        RA2
        RA3
        RA4
        HS
        HS1
        HS2
        HS3
        HSR
        HSR1
        HSR2
        HSR3
        HSE
        HSG
        CH
        CH1
        F1
        F2
        F3
        P
        P1
        P2
        P3
        PA
        PT
        Otras
    End Enum
    ''' <summary>
    ''' Numbered by position from Ninguno = 0 to Otros = 14; for example Hostales = 8.
    ''' </summary>
    Public Enum eDelegaciones_Hotel_TipoEstablecimientoINE
        Ninguno
        Hoteles
        HotelesApartamentos
        HotelesResidencias
        Moteles
        ParadoresNacionales
        CiudadesVacaciones
        ResidenciasApartamentos
        Hostales
        HostalesGenerales
        HostalesEspeciales
        CasasHuespedes
        Fondas
        Pensiones
        Otros
    End Enum
    ''' <summary>
    ''' Bits 0 to 4. A value holding MensajeNoApertura and ImprimirArqueoRapido is 4 + 16 = 20.
    ''' </summary>
    <Flags> Public Enum eDelegaciones_Opciones
        OcultarCerosDecimales = 1 << 0
        CrearAperturaCaja_OBSOLETO = 1 << 1  '<---- NO SE USA
        MensajeNoApertura = 1 << 2
        PedirUsuarioAlSalirTPVTactil = 1 << 3
        ImprimirArqueoRapido = 1 << 4
    End Enum
    ''' <summary>
    ''' Two independent bits: 1 for unit decimals, 2 for price decimals, and 3 for both.
    ''' </summary>
    <Flags> Public Enum eDelegaciones_OpcionesInformes
        IndicarNumDecimalesUds = 1 << 0
        IndicarNumDecimalesPrecios = 1 << 1
    End Enum
    ''' <summary>
    ''' Bits 0 to 5; for example ImprimirHora Or ImprimirDuracion = 4 + 8 = 12.
    ''' </summary>
    <Flags> Public Enum eDelegaciones_Cent_Opciones
        AgruparPasos = 1 << 0
        ImprimirNumeroLlamado = 1 << 1
        ImprimirHora = 1 << 2
        ImprimirDuracion = 1 << 3
        ImprimirExtension = 1 << 4
        FechaAutomatica = 1 << 5
    End Enum
    ''' <summary>
    ''' Punto = 1, Coma = 2 and SinSeparador = 3, and zero names no separator.
    ''' </summary>
    Public Enum eDelegaciones_Cent_SeparadorDecimal
        Punto = 1
        Coma
        SinSeparador
    End Enum

    ''' <summary>
    ''' Only bit 0 matches eDelegaciones_CliOpciones, where NombreFiscalEnEtiquetaComercial is also
    ''' 1. The other options sit at other bits there; for example the avisos option is bit 3 here
    ''' and bit 7 there.
    ''' </summary>
    <Flags> Public Enum eDelegaciones_ProOpciones
        NombreFiscalEnEtiquetaComercial = 1 << 0
        ConfirmacionPagosPuestoUsuario = 1 << 1
        FechaProcesoHoy = 1 << 2
        MostrarAvisosProveedores = 1 << 3
    End Enum
    ''' <summary>
    ''' CambianCondiciones = 1, ConservaCondiciones_Pregunta = 2 and ConservaCondiciones_NoPregunta
    ''' = 3.
    ''' </summary>
    Public Enum eDelegaciones_ProAvisoPrecioPactado
        CambianCondiciones = 1
        ConservaCondiciones_Pregunta
        ConservaCondiciones_NoPregunta
    End Enum

    ''' <summary>
    ''' Numbered by position from Ninguno = 0 through Bascula = 8.
    ''' </summary>
    Public Enum eDispositivos_Tipo
        Ninguno
        Impresoras
        Ticadoras
        Cajon
        Visor
        LectorBarras
        LectorBandaMagnetica
        SmartCard
        Bascula
    End Enum

    ''' <summary>
    ''' Numbered by position: Nulo = 0, Factura = 1, ResumenTickets = 2, Albaran = 3, Ticket = 4,
    ''' and so on up to TR_TPV = 9. Both eDocPro_Tipo and eAreasVenta_TipoDocumento give Albaran the
    ''' number 2, so these codes cannot be cast across those enums.
    ''' </summary>
    Public Enum eDocCli_Tipo
        Nulo
        Factura
        ResumenTickets
        Albaran
        Ticket
        Pedido
        Presupuesto
        Devolucion
        PreVenta
        TR_TPV
    End Enum
    ''' <summary>
    ''' Oferta and Envase use the same two low bits as in eDocsX_Flags, so those bits keep their
    ''' meaning when a value is cast to that wider set.
    ''' </summary>
    <Flags> Public Enum eDocCliX_Flags
        Oferta = 1 << 0
        Envase = 1 << 1
    End Enum
    ''' <summary>
    ''' Firme = 0 is the absence of both bits, so a value is Firme only when it equals 0, and
    ''' HasFlag(Firme) is true for any value. Deposito Or Novedad = 3.
    ''' </summary>
    <Flags> Public Enum eDocCli_TipoAlbaran
        Firme = 0
        Deposito = 1 << 0
        Novedad = 1 << 1
    End Enum
    ''' <summary>
    ''' Normal = 0 with bits 0 to 24. The same names sit at other bits in eDocPro_Estado: NoFacturar
    ''' is 128 here and 32 there, and Aceptado is 8192 here and 512 there. A state therefore cannot
    ''' be copied between client and supplier documents by cast.
    ''' </summary>
    <Flags> Public Enum eDocCli_Estado
        Normal = 0
        Impreso = 1 << 0
        Enviado = 1 << 1
        DevolucionAFirme = 1 << 2     'Suma mientras que pasa a firme
        NoStock = 1 << 3     'Ninguno--->No tiene Stock, Parcial---->Pendiente de servir
        NoReponer = 1 << 4
        AnuladoReutilizable = 1 << 5
        EnEspera = 1 << 6
        NoFacturar = 1 << 7
        PesoManual = 1 << 8
        Bloqueado_OBSOLETO = 1 << 9
        NoContabilizar = 1 << 10
        ImporteManual = 1 << 11
        NoImprimirImportes = 1 << 12
        Aceptado = 1 << 13
        Liquidacion = 1 << 14
        SepararPedido = 1 << 15
        ServirCompleto = 1 << 16
        SmartCard = 1 << 17
        Plantilla = 1 << 18
        ExcluirMod347AEAT = 1 << 19
        NoUsarCtaIVA = 1 << 20
        SeGeneroEFactura = 1 << 21
        Revisar = 1 << 22
        Confirmado_TiendaVirtual = 1 << 23
        Depositario = 1 << 24
    End Enum
    ''' <summary>
    ''' Same values as eDocCli_TipoAlbaran: Firme = 0, Deposito = 1, Novedad = 2.
    ''' </summary>
    <Flags> Public Enum eDocPro_TipoAlbaran
        Firme = 0
        Deposito = 1 << 0
        Novedad = 1 << 1
    End Enum
    ''' <summary>
    ''' Nulo = 0, then Factura = 1, Albaran = 2, Pedido = 3, Presupuesto = 4 and Devolucion = 5.
    ''' Pedido is 5 in eDocCli_Tipo but 3 here.
    ''' </summary>
    Public Enum eDocPro_Tipo
        Nulo = 0
        Factura
        Albaran
        Pedido
        Presupuesto
        Devolucion
    End Enum
    ''' <summary>
    ''' Normal = 0 with bits 0 to 16, so all seventeen bits set give 131071.
    ''' </summary>
    <Flags> Public Enum eDocPro_Estado
        Normal = 0
        Impreso = 1 << 0
        Enviado = 1 << 1
        DevolucionAFirme = 1 << 2 'Suma mientras que pasa a firme
        NoStock = 1 << 3 'Ninguno--->No tiene Stock, Parcial---->Pendiente de servir
        Reservado_16 = 1 << 4
        NoFacturar = 1 << 5
        NoContabilizar = 1 << 6
        ImporteManual = 1 << 7
        SoloContabilidad = 1 << 8
        Aceptado = 1 << 9
        Liquidacion = 1 << 10
        FacturaAProveedor = 1 << 11
        Descontado = 1 << 12
        SinConfirmar = 1 << 13
        ExcluirMod347AEAT = 1 << 14
        NoUsarCtaIVA = 1 << 15
        Revisar = 1 << 16
    End Enum

    ''' <summary>
    ''' The numbers fall in three blocks. Articulo = 1 to Habitacion = 4 count up, GrupoImpresion
    ''' jumps to 101, and Seccion = 201 is followed by Peso = 202. eDocX_TipoOrigen gives the shared
    ''' names the same numbers, but 202 is Peso here and InfoTactil there.
    ''' </summary>
    Public Enum eDocXTipoOrigen
        Articulo = 1
        Comentario
        Reservado
        Habitacion
        GrupoImpresion = 101
        Seccion = 201
        Peso
    End Enum
    ''' <summary>
    ''' Numbered by position: NoCompuesto = 0, Compuesto = 1, ComponenteFijo = 2.
    ''' </summary>
    Public Enum eDocX_OpcionesCompuesto
        NoCompuesto
        Compuesto
        ComponenteFijo
    End Enum
    ''' <summary>
    ''' Bits 0 to 4; for example Calendario Or DtosManuales = 8 + 4 = 12.
    ''' </summary>
    <Flags> Public Enum eDocX_OpcionesHotel
        FacturarCargoPorEstancia = 1 << 0
        InfoTactilPeso = 1 << 1
        DtosManuales = 1 << 2
        Calendario = 1 << 3
        GeneroPedidoDocPro = 1 << 4
    End Enum
    ''' <summary>
    ''' The digit in a name is not its value: _3Persona = 2, _4Persona = 3, _1Nino = 4 and _2Nino =
    ''' 5. The leading underscore is needed because a Visual Basic identifier cannot start with a
    ''' digit.
    ''' </summary>
    Public Enum eDocX_TipoDtoPersona
        Ninguno
        Normal
        _3Persona
        _4Persona
        _1Nino
        _2Nino
    End Enum
    ''' <summary>
    ''' Articulo = 1 through Personal = 7, then GrupoImpresion = 101 and GrupoActoEvento = 102, then
    ''' Seccion = 201 and InfoTactil = 202.
    ''' </summary>
    Public Enum eDocX_TipoOrigen
        Articulo = 1
        Comentario
        Reservado
        Habitacion
        Salon
        ActoMenu
        Personal
        GrupoImpresion = 101
        GrupoActoEvento
        Seccion = 201
        InfoTactil
    End Enum

    ''' <summary>
    ''' Bits 0 to 5. Exportado is 4 and EsClon is 32 here, but they are 1 and 2 in eDocs_Flags, so
    ''' moving values between the two sets has to go by name, not by cast.
    ''' </summary>
    <Flags> Public Enum eDocsX_Flags
        Oferta = 1 << 0
        Envase = 1 << 1
        Exportado = 1 << 2
        Regalo = 1 << 3
        SinGastosEnVentas = 1 << 4
        EsClon = 1 << 5
    End Enum
    <Flags> Public Enum eDocs_Flags
        Exportado = 1 << 0
        EsClon = 1 << 1
    End Enum

    ''' <summary>
    ''' Pendiente = 1 and the rest count up by position, so Pagado = 5. Removing or inserting a
    ''' member above Pagado would change that code.
    ''' </summary>
    Public Enum eEfectos_Estado
        Pendiente = 1
        ACompensar
        Rechazado_OBSOLETO
        Ordenado_OBSOLETO
        Pagado
    End Enum
    ''' <summary>
    ''' Normal = 0 and bits 0 to 19. A value with Anticipo and PagadoPorTarjeta set holds 4096 +
    ''' 524288 = 528384.
    ''' </summary>
    <Flags> Public Enum eEfectos_Opciones
        Normal = 0
        NoRecalcular = 1 << 0
        ConceptoManual = 1 << 1
        Reintentar_OBSOLETO = 1 << 2
        OcultarEnInformes = 1 << 3
        NoArqueable = 1 << 4
        NoContabilizar = 1 << 5
        NoCompensable = 1 << 6
        NoRemesable = 1 << 7
        FueEntregaACta = 1 << 8
        DudosoCobro = 1 << 9
        Incobrable = 1 << 10
        Rechazado = 1 << 11
        Anticipo = 1 << 12
        PorBanco = 1 << 13
        AlDescuento = 1 << 14
        NoCargarEnNomina = 1 << 15
        LiquidoNomina = 1 << 16
        ExportadoTablet = 1 << 17
        NoFacturarComisiones = 1 << 18
        PagadoPorTarjeta = 1 << 19
    End Enum
    ''' <summary>
    ''' Numbered by position from Ninguno = 0 to Remesa = 4.
    ''' </summary>
    Public Enum eEfectos_TipoEfecto
        Ninguno
        Letra
        Pagare
        Cheque
        Remesa
    End Enum
    ''' <summary>
    ''' Vencimiento = 1, and each later member adds one up to Consolidacion = 6.
    ''' </summary>
    Public Enum eEfectos_TipoOperacion
        Vencimiento = 1
        EntregaACta
        OrdenPago
        Ajustes
        Agrupacion
        Consolidacion
    End Enum
    ''' <summary>
    ''' Ninguno = 0, Clientes = 1, Proveedores = 2, Personal = 3.
    ''' </summary>
    Public Enum eEfectos_TipoQuien
        Ninguno
        Clientes
        Proveedores
        Personal
    End Enum

    Public Enum eEmpresas_EjerciciosSaldo
        AnteriorActual = 1
        SoloActual
        SoloAnterior
    End Enum
    ''' <summary>
    ''' DelMismoMes = 1 through NoPermitir = 4.
    ''' </summary>
    Public Enum eEmpresas_PermitirCambiarFechaDocs
        DelMismoMes = 1
        DelMismoTrimestre
        DelMismoAño
        NoPermitir
    End Enum
    ''' <summary>
    ''' Bits 0 to 8, so all nine options set give 511.
    ''' </summary>
    <Flags> Public Enum eEmpresas_Opciones
        RegistrarModificacionesEnFichas = 1 << 0
        NoPedirApellidos = 1 << 1
        NoComprobarNIF = 1 << 2
        RehacerCierresCaja = 1 << 3
        NombreFiscalEnInformes = 1 << 4
        CalcularNumeroFactura = 1 << 5
        IGIC_ImpuestosIncluidos = 1 << 6
        DelegacionObligatoriaEntregasACta = 1 << 7
        DelegacionObligatoriaDocPro = 1 << 8
    End Enum
    ''' <summary>
    ''' This enum is not marked Flags, yet every value is a distinct power of two, so options still
    ''' combine with Or and are tested with And. For example, Articulos Or Clientes Or Proveedores =
    ''' 7.
    ''' </summary>
    Public Enum eFlags_Importacion
        Articulos = 1
        Clientes = 2
        Proveedores = 4
        UltimasVentas = 8
        EAN_Alternativos = 16
        CobrosPendientes = 32
        NoReducirImagenesArticulos = 64
        ArticulosAlternativosProv = 128
        HistoricoCobros = 256
    End Enum

    ''' <summary>
    ''' The values are powers of two, as in eFlags_Importacion. BuscarIncluidoEn_Barras Or
    ''' BuscarIncluidoEn_Nombre = 12, and 12 And 8 gives 8.
    ''' </summary>
    Public Enum eFlags_Opciones
        UsarPuestoAlternativo = 1
        UdsAutomaticas = 2
        BuscarIncluidoEn_Barras = 4
        BuscarIncluidoEn_Nombre = 8
        ConexionInternet = 16
        BuscarPorID = 32
        CodigoBarrasNumerico = 64
        IVA = 128
    End Enum

    ''' <summary>
    ''' Powers of two from 1 to 512, so the ten processes fit in the low ten bits of an Integer, and
    ''' all of them enabled give 1023.
    ''' </summary>
    Public Enum eFlags_Procesos
        InventarioNormal = 1
        InventarioAvanzado = 2
        InventarioFichero = 4
        PedidoProveedor = 8
        AlbaranProveedor = 16
        PedidoCliente = 32
        AlbaranCliente = 64
        ConsultarArticulos = 128
        FacturaCliente = 256
        GaleriaPrecios = 512
    End Enum


    ''' <summary>
    ''' Numbered by position from SinComision = 0 to PorcImporteIVAConTodosDtos = 11; for example
    ''' ImporteLinea = 5.
    ''' </summary>
    Public Enum eGruposComisiones_Como
        SinComision
        PorcImporteSinDto
        PorcImporteConDto
        PorcBeneficioSinDto
        PorcBeneficioConDto
        ImporteLinea
        ImporteUnidad
        PorcImporteConTodosDtos
        PorcBeneficioConTodosDtos
        PorcImporteIVASinDto
        PorcImporteIVAConDto
        PorcImporteIVAConTodosDtos
    End Enum

    Public Enum eGrupos_Tipo
        GrupoPreguntasMundo
        GrupoFrasesDelDia
        TemaFrasesDelDia
    End Enum

    ''' <summary>
    ''' Position numbering gives Ninguna = 0, Hotel = 1, Camping = 2 and Mixta = 3. Under Flags,
    ''' Mixta therefore equals Hotel Or Camping, and And Hotel is nonzero for both Hotel and Mixta.
    ''' </summary>
    <Flags> Public Enum eHosteleria_Tipo
        Ninguna
        Hotel
        Camping
        Mixta
    End Enum


    <Flags> Public Enum eMessenger_Opciones
        Activo = 1 << 0
    End Enum

    Public Enum eRegFiscal
        Nulo = 0
        IVA = 1
        RE = 2
        IGIC_General = 3
        Comunitario = 4
        ExentoNacional = 5
        ExentoExtranjero = 6
        AGP = 7
        IGIC_Minorista = 8
    End Enum

    ''' <summary>
    ''' Three bits: Entrada = 1, Estancia = 2 and Salida = 4, so a value with all three is 7.
    ''' </summary>
    <Flags> Public Enum eRegimen
        Entrada = 1 << 0
        Estancia = 1 << 1
        Salida = 1 << 2
    End Enum

    ''' <summary>
    ''' Ninguno = 0 and bits 0 to 4; for example Rectificativa Or NoFacturas = 4 + 16 = 20.
    ''' </summary>
    <Flags> Public Enum eSeries_Opciones
        Ninguno = 0
        NoCabeceraEmpresaDocCli = 1 << 0
        NumerarManualmente = 1 << 1
        Rectificativa = 1 << 2
        InversionSP = 1 << 3
        NoFacturas = 1 << 4
    End Enum

    ''' <summary>
    ''' Caracter = 0, Numero = 1, Fecha = 2, Logico = 3.
    ''' </summary>
    Public Enum eSettings_Type
        Caracter
        Numero
        Fecha
        Logico
    End Enum

#End Region

#Region "Enums Nombres "
    ''' <summary>
    ''' Bits 0 to 3. NoEnviarPDF and NoEnviarSMS use the same bits 0 and 1 as in
    ''' eProveedores_OpcionesDoc.
    ''' </summary>
    <Flags> Public Enum eClientes_OpcionesDoc
        NoEnviarPDF = 1 << 0
        NoEnviarSMS = 1 << 1
        NoFacturarAlbaranes = 1 << 2
        FacturarAlbaranesPorSeparado = 1 << 3
    End Enum
    <Flags> Public Enum eProveedores_Opciones
        EmitirFacturasAProveedor = 1 << 0
        Revisar = 1 << 1
    End Enum
    <Flags> Public Enum eProveedores_OpcionesDoc
        NoEnviarPDF = 1 << 0
        NoEnviarSMS = 1 << 1
    End Enum
    ''' <summary>
    ''' Masculino = 1, Femenino = 2 and NoAplicable = 3, and zero names none.
    ''' </summary>
    Public Enum eSexo
        Masculino = 1
        Femenino
        NoAplicable
    End Enum
    Public Enum eTipoBaseDatos
        Principal = 1
        Empresa
    End Enum
    ''' <summary>
    ''' Numbered by position from Ninguno = 0 to Otros = 9.
    ''' </summary>
    Public Enum eTipoINE
        Ninguno
        TourOperadorTradicional
        TourOperadorOnline
        AgenciaTradicional
        AgenciaOnline
        Empresa
        Particular
        Grupo
        Internet_WebHotel
        Otros
    End Enum
    ''' <summary>
    ''' Numbered by position from NoEspecificada = 0 to PermisoResidenciaUE = 6.
    ''' </summary>
    Public Enum eTipoIdentificacion
        NoEspecificada
        DNI
        Pasaporte
        PermisoConducir
        DocIdentidad
        PermisoResidenciaEsp
        PermisoResidenciaUE
    End Enum
    ''' <summary>
    ''' NoHayPortes = 0, Pagados = 1, Debidos = 2.
    ''' </summary>
    Public Enum eTipoPortes
        NoHayPortes
        Pagados
        Debidos
    End Enum

    ''' <summary>
    ''' Normal = 0 means no bit is set. A value can be both Fabricante and Mayorista (1 Or 2 = 3),
    ''' while Normal only matches a value of 0.
    ''' </summary>
    <Flags> Public Enum eProveedores_Tipo
        Normal = 0
        Fabricante = 1 << 0
        Mayorista = 1 << 1
        Autonomo = 1 << 2
        Servicios = 1 << 3
        Acreedor = 1 << 4
        Varios = 1 << 5
        Transportista = 1 << 6
        SocioCooperativa = 1 << 7
    End Enum

    <Flags> Public Enum eVencimientos_Flags
        Exportado = 1 << 0
        Inmutable = 1 << 1
    End Enum

#End Region

#Region "Enums IF AppData"

    Public Enum eAreasVenta_Cambios
        CuentaEspecial = 1
        GrupoImpuesto
    End Enum
    ''' <summary>
    ''' Ninguna = 0 plus four bits; for example UdsRegalo Or Caducidad = 1 + 8 = 9.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_ColumnasExtra
        Ninguna = 0
        UdsRegalo = 1 << 0
        DtoEurosXUd = 1 << 1
        Lote = 1 << 2
        Caducidad = 1 << 3
    End Enum
    ''' <summary>
    ''' GestionComercial = 1 through Spa = 5.
    ''' </summary>
    Public Enum eAreasVenta_Tipo
        GestionComercial = 1
        Hotel
        Restaurante
        Camping
        Spa
    End Enum
    ''' <summary>
    ''' CerrarTicket = 1, ImprimirTicket = 2, NoAbrirlo = 3, PantallaCobro = 4.
    ''' </summary>
    Public Enum eAreasVenta_AbrirCajon
        CerrarTicket = 1
        ImprimirTicket
        NoAbrirlo
        PantallaCobro
    End Enum
    ''' <summary>
    ''' Reservas = 1 and Estancias = 2, then Presupuestos is set to 4, so 3 names no form.
    ''' </summary>
    Public Enum eAreasVenta_FormularioPorTipo
        Reservas = 1
        Estancias
        Presupuestos = 4
    End Enum
    Public Enum eAreasVenta_GestionCajones
        Puesto = 1
        AreaVenta
        Usuario
    End Enum
    ''' <summary>
    ''' NoGestionar = 1 through OrdenPlatosAutomatico = 4. As with other enums that start at 1, a
    ''' new variable of this type holds 0, which names no member until it is assigned.
    ''' </summary>
    Public Enum eAreasVenta_GestionCocina
        NoGestionar = 1
        Simple
        OrdenPlatosManual
        OrdenPlatosAutomatico
    End Enum
    ''' <summary>
    ''' Six bits, one for each document kind, so all of them set give 63.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_IVAIncluido
        Facturas = 1 << 0
        Albaranes = 1 << 1
        Pedidos = 1 << 2
        Presupuestos = 1 << 3
        Devoluciones = 1 << 4
        Tickets = 1 << 5
    End Enum
    ''' <summary>
    ''' Automatica = 0, so an unassigned value reads as Automatica.
    ''' </summary>
    Public Enum eAreasVenta_ImpresionCocina
        Automatica = 0
        Manual = 1
    End Enum
    Public Enum eAreasVenta_ImprimirCobros
        Si = 1
        No = 2
        CheckOut = 3 'HOTEL
    End Enum
    ''' <summary>
    ''' The column count in a name is not its value: Gestionar_5Columnas = 2, Gestionar_6Columnas =
    ''' 3 and Gestionar_7Columnas = 4.
    ''' </summary>
    Public Enum eAreasVenta_GestionFotos
        NoGestionar = 1
        Gestionar_5Columnas
        Gestionar_6Columnas
        Gestionar_7Columnas
    End Enum
    ''' <summary>
    ''' None = 0, then Si = 1, No = 2 and Preguntar = 3. Unlike eAreasVenta_ImprimirCobros, zero has
    ''' a name here.
    ''' </summary>
    Public Enum eAreasVenta_ImprimirDoc
        None = 0
        Si = 1
        No
        Preguntar
    End Enum
    ''' <summary>
    ''' Bits 0 to 6. Ticket is bit 3 (8) here but bit 2 (4) in eAreasVenta_MostrarTPV, so the two
    ''' sets do not line up.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_NomImprimirImportes
        Factura = 1 << 0
        Caja = 1 << 1
        Albaran = 1 << 2
        Ticket = 1 << 3
        Pedido = 1 << 4
        Presupuesto = 1 << 5
        Devolucion = 1 << 6
    End Enum
    Public Enum eAreasVenta_ModoTransfer
        NuevoGrupoImpresion = 1
        UnirConservandoPrecios
        UnirRecalculandoPrecios
    End Enum
    ''' <summary>
    ''' Factura = 1, Albaran = 2, Ticket = 4, so all three together give 7.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_MostrarTPV
        Factura = 1 << 0
        Albaran = 1 << 1
        Ticket = 1 << 2
    End Enum
    ''' <summary>
    ''' Normal = 1, Corto = 2, CortoMasNormal = 3. CortoMasNormal is a code of its own, not a
    ''' combination of bits.
    ''' </summary>
    Public Enum eAreasVenta_NombreArticulosTactil
        Normal = 1
        Corto
        CortoMasNormal
    End Enum
    ''' <summary>
    ''' Ninguna = 0 plus four bits; for example Uds Or Precio = 5.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_SaltarColumnas
        Ninguna = 0
        Uds = 1 << 0
        DtoLinea = 1 << 1
        Precio = 1 << 2
        UdsRegalo = 1 << 3
    End Enum
    ''' <summary>
    ''' Bits 0 to 7, so ModoRapido is 128 and all eight set give 255.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_TPV_Opciones
        TotalEnMetodoDeCobro = 1 << 0
        CompletarTotal = 1 << 1
        ConsumoInternoUsuarioAutoriza = 1 << 2
        MostrarRepartidorEnMesa = 1 << 3
        MostrarDireccionCliente = 1 << 4
        NumeracionDocsDiaria = 1 << 5
        PesoBasculaAutomatico = 1 << 6
        ModoRapido = 1 << 7
    End Enum

    ''' <summary>
    ''' Factura = 1, Albaran = 2 and Ticket = 3, whereas eDocCli_Tipo has Albaran = 3 and Ticket =
    ''' 4.
    ''' </summary>
    Public Enum eAreasVenta_TipoDocumento
        Factura = 1
        Albaran
        Ticket
    End Enum
    Public Enum eAreasVenta_TeleventaCliente
        NoTeleventa = 1
        NewDoc = 2
        Manual = 3
    End Enum
    <Flags> Public Enum eAreasVenta_Opciones
        ImprimirFechaHoraTicket = 1 << 0
        AutoCompensarEntregasACta = 1 << 1
        PreguntarAlFacturar = 1 << 2
        GestionarPeriodicidades = 1 << 3
        NoFacturar = 1 << 4
        PedirDatosCabecera = 1 << 5
        TPVExterno = 1 << 6
        NuevoTicketAutomatico = 1 << 7
        AvisoLineasRepetidas = 1 << 8
    End Enum
    <Flags> Public Enum eAreasVenta_Gestion_Opciones
        Ninguna = 0
        NoGuardarCubicajeEnDescAmplia = 1 << 0
        PedirTarifaAlAbrir = 1 << 1
    End Enum
    ''' <summary>
    ''' Ninguna = 0 and bits 0 to 3; for example GestionAlquiler Or GestionarStock = 5.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_Gestion_OpcionesAlquiler
        Ninguna = 0
        GestionAlquiler = 1 << 0
        AbrirPantallaDevolucionAutomaticamente = 1 << 1
        GestionarStock = 1 << 2
        ImagenClienteDevolucionAlquiler = 1 << 3

    End Enum
    <Flags> Public Enum eAreasVenta_Hotel_Opciones
        PermitirEstanciasPorTipo = 1 << 0
        DiasFestivosEnPlanning = 1 << 1
        PedirCamasDocHotelX = 1 << 2
        PermitirCargosSpa = 1 << 3
    End Enum
    <Flags> Public Enum eAreasVenta_Hotel_OpcionesNexo
        AgruparNexoDivision = 1 << 0
        AgruparNexoTarifa = 1 << 1
    End Enum
    ''' <summary>
    ''' NoSeGestiona = 1, PorDefectoMarcada = 2, PorDefectoSinMarcar = 3.
    ''' </summary>
    Public Enum eAreasVenta_Hotel_FechaAbierta
        NoSeGestiona = 1
        PorDefectoMarcada
        PorDefectoSinMarcar
    End Enum

    ''' <summary>
    ''' Negrita = 1 and Cursiva = 2, so both together give 3.
    ''' </summary>
    <Flags> Public Enum eAreasVenta_OpcionesTextoFondo
        Negrita = 1 << 0
        Cursiva = 1 << 1
    End Enum

#End Region

#Region "Enums_Informes"

    ''' <summary>
    ''' Numbered by position from Factura = 0 to FacturaTicadora11cm = 3.
    ''' </summary>
    Public Enum eReport_Modelo
        Factura = 0
        FacturaA5
        FacturaTicadora
        FacturaTicadora11cm
    End Enum
#End Region

#Region "Enums_UsuariosPerfiles"
    ''' <summary>
    ''' Ninguno = 0, ServidorToTablet = 1 and TabletToServidor = 2. The enum is not marked Flags,
    ''' and the value 3 has no name.
    ''' </summary>
    Public Enum ePDAs_Sincronizacion_Tipo
        Ninguno = 0
        ServidorToTablet = 1
        TabletToServidor = 2
    End Enum
    ''' <summary>
    ''' CausaYDescripcion = 4 is a code of its own. Causa Or Descripcion would give 2 Or 3 = 3,
    ''' which is Descripcion.
    ''' </summary>
    Public Enum eUsuarios_CausaBorradoFichas
        NoIntroducirNada = 1
        Causa
        Descripcion
        CausaYDescripcion
    End Enum
    ''' <summary>
    ''' PorDias = 1 through PorMesesYAños = 4.
    ''' </summary>
    Public Enum eUsuarios_TipoInformesUsuarios
        PorDias = 1
        PorMeses
        PorAños
        PorMesesYAños
    End Enum
    Public Enum eUsuarios_OpcionesTareas
        DefectoAvisosPrivados = 1
        AvisosVisibles
    End Enum

    ''' <summary>
    ''' NoCambiar = 1 through Preguntar = 4.
    ''' </summary>
    Public Enum ePerfiles_GestionCoste
        NoCambiar = 1
        ConservarPVP
        ConservarMargen
        Preguntar
    End Enum
    ''' <summary>
    ''' Ninguna = 1, FIFO = 2 and LIFO = 3, so the Ninguna choice is 1 here, not 0.
    ''' </summary>
    Public Enum ePerfiles_AutoStk
        Ninguna = 1
        FIFO
        LIFO
    End Enum
    ''' <summary>
    ''' NoHayStock = 1 through NoStockVentas = 6.
    ''' </summary>
    Public Enum ePerfiles_GestionStock
        NoHayStock = 1
        NoAvisar
        AvisarBajoMinimos
        AvisarAgotado
        AvisarSinStock
        NoStockVentas
    End Enum
    Public Enum ePerfiles_GestionTarifas
        AplicarAPonderado = 1
        AplicarACosteManual
        AplicarACosteUltimo
    End Enum
    Public Enum ePerfiles_ActualizarCoste
        NoActualizar = 1
        Ponderado
        Ultimo
    End Enum

    ''' <summary>
    ''' Bits 0 to 4. AvisoRiesgoNoPermitirCerrarDoc and AvisoRiesgoNoAvisar are separate bits, 2 and
    ''' 4, so one value can hold both.
    ''' </summary>
    <Flags> Public Enum eOpciones_Perfil
        NoPermitirBajarVentas = 1 << 0
        AvisoRiesgoNoPermitirCerrarDoc = 1 << 1
        AvisoRiesgoNoAvisar = 1 << 2
        VerMargenesGanancia = 1 << 3
        VerColumnaDtoEurosXUd = 1 << 4
    End Enum

    <Flags> Public Enum ePerfiles_Opciones
        ActualizarCosteNeto = 1 << 0
        MostrarCuadricula = 1 << 1
        UdsRegaloEnCosteNeto = 1 << 2
    End Enum

    Public Enum eDevThemes
        TouchlineDark
        Office2016Colorful
    End Enum
#End Region

#Region "Enums_U86ListasPaginas"
    ''' <summary>
    ''' Numbered by position from Ninguna = 0 to Envio = 3.
    ''' </summary>
    Public Enum eDirecionesDocs
        Ninguna
        Comercial
        Fiscal
        Envio
    End Enum

    ''' <summary>
    ''' Defecto = 0, then Castellano = 1 through Italiano = 9.
    ''' </summary>
    Public Enum eIdioma
        Defecto
        Castellano
        Catalan
        Gallego
        Vasco
        Ingles
        Frances
        Portugues
        Aleman
        Italiano
    End Enum


    Public Enum eMetodos_Aplicable
        Cobros = 1
        Pagos
        Todos
    End Enum
    ''' <summary>
    ''' Efectivo = 1 and the rest count up to Vale = 12. Devolucion is set to 13 explicitly, so its
    ''' code does not depend on the members above it.
    ''' </summary>
    Public Enum eMetodos_Como
        Efectivo = 1
        Orden
        ReciboImpreso
        ReembolsoCorreos
        Talon
        Tarjeta
        Transferencia
        ACuenta
        Desconocido
        SuplidosPagados
        Otros
        Vale
        Devolucion = 13
    End Enum
    ''' <summary>
    ''' Codes 1 to 4 and 6 to 12 name the same methods as in eMetodos_Como, but code 5 is Talon
    ''' there and PorBanco here. This enum also has None = 0, which eMetodos_Como does not name, and
    ''' code 13 is Puntos here and Devolucion there.
    ''' </summary>
    Public Enum eMetodosComo
        ''' <summary>
        ''' Every value here comes from position, so inserting a member before Puntos would move it
        ''' off 13.
        ''' </summary>
        None = 0
        Efectivo
        Orden
        ReciboImpreso
        ReembolsoCorreos
        PorBanco
        Tarjeta
        Transferencia
        ACuenta
        Desconocido
        SuplidosPagados
        Otros
        Vale
        Puntos
    End Enum
    ''' <summary>
    ''' NoHayGastos = 1, Fijos = 2, Variables = 3.
    ''' </summary>
    Public Enum eMetodos_TipoGastos
        NoHayGastos = 1
        Fijos
        Variables
    End Enum
    ''' <summary>
    ''' None = 0 and bits 0 to 11, so CobrosPendientesPDA is 2048 and all twelve set give 4095.
    ''' </summary>
    <Flags> Public Enum eMetodosOpciones
        None = 0
        AsumirPagado = 1 << 0
        EstaEnCaja = 1 << 1
        Protegido = 1 << 2
        DescontarComisCobro = 1 << 3
        SumarComisPago = 1 << 4
        UsarCtaEfectivo = 1 << 5
        PDA = 1 << 6
        SumarDeudaDtoEfectos = 1 << 7
        RestarTesoreriaDeudaDtoEfectos = 1 << 8
        Consolidar = 1 << 9
        CobroTalon = 1 << 10
        CobrosPendientesPDA = 1 << 11
    End Enum
    ''' <summary>
    ''' None = 0 means neither. A method that applies to both holds 3.
    ''' </summary>
    <Flags> Public Enum eMetodosPago_AplicableA
        None = 0
        Cobros = 1 << 0
        Pagos = 1 << 1
    End Enum
    ''' <summary>
    ''' Numbered by position from NoFiltrar = 0 to Clientes_OtrosEnvios = 16; for example
    ''' Clientes_Contactos = 4, Proveedores = 5 and Personal = 9. The members marked OBSOLETO hold
    ''' their places, which keeps the numbers after them fixed.
    ''' </summary>
    Public Enum eNombres_TipoFicha
        NoFiltrar
        Clientes
        OBSOLETO_Clientes_Fiscal
        OBSOLETO_Clientes_Envio
        Clientes_Contactos
        Proveedores
        OBSOLETO_Proveedores_Fiscal
        OBSOLETO_Proveedores_Envio
        Proveedores_Contactos
        Personal
        CuentasBancarias_Oficina
        CuentasBancarias_Contactos
        Almacen
        Fabricantes_Comercial
        Fabricantes_Contactos
        NuestraEmpresa
        Clientes_OtrosEnvios
    End Enum
#End Region

#Region "UP_Tablet"

    ''' <summary>
    ''' Ficha_Clientes = 1, and each later member adds one, ending at Otros_VerMargenesEnTablet =
    ''' 79; for example Documentos_AvisoRiesgo = 46. Inserting a member anywhere but the end would
    ''' renumber every permission after it.
    ''' </summary>
    Public Enum eUP_Clientes
        Ficha_Clientes = 1
        Ficha_Clientes_Modificar
        Ficha_Clientes_ModificarNombreFiscal
        Ficha_Clientes_CambiosMasivos
        Ficha_Operaciones
        Ficha_GruposClientes
        Ficha_ZonasAgentes_OBSOLETO
        Ficha_ZonasTransportistas_OBSOLETO
        Ficha_Comisionistas
        Ficha_GruposComisiones
        Ficha_LiquidacionComisiones
        Ficha_RegistroComisiones
        Ficha_Mantenimientos
        Ficha_Cobros
        Documentos_FacturasConContenido
        Documentos_FacturasConContenido_Modificar
        Documentos_FacturasConContenido_Crear
        Documentos_Albaranes
        Documentos_Albaranes_Modificar
        Documentos_Albaranes_Crear
        Documentos_Pedidos
        Documentos_Pedidos_Modificar
        Documentos_Pedidos_Crear
        Documentos_Presupuestos
        Documentos_Presupuestos_Modificar
        Documentos_Presupuestos_ModificarBorrar
        Documentos_Presupuestos_Crear
        Documentos_Devoluciones
        Documentos_Devoluciones_Modificar
        Documentos_Devoluciones_Crear
        Documentos_Tickets
        Documentos_Tickets_Modificar
        Documentos_Tickets_ModificarBorrar
        Documentos_Tickets_Crear
        Documentos_Tickets_VerContabilizados
        Documentos_VerArqueados
        Documentos_VerMargen
        Documentos_PreciosModificables
        Documentos_DocCli_Modificar
        Documentos_CierreCaja
        Documentos_FacturasSinContenido
        Documentos_PuntosClientes
        Documentos_PermitirMetodosCobrados
        Documentos_CrearFacturasAutomaticamente
        Documentos_PermitirCompensarCuenta
        Documentos_AvisoRiesgo
        Procesos_CobrarMultiplesEfectos
        Informes_Clientes
        Informes_GruposClientes
        Informes_DocCli
        Informes_HistoricoProduccion_OBSOLETO
        Informes_Comisiones
        Informes_PuntosClientes
        Informes_DocCliFacturas
        Informes_DocCliHotel_OBSOLETO
        Informes_Cobros
        Informes_Mantenimientos
        Ficha_Transportistas
        Ficha_Vehiculos
        Ficha_Zonas
        Ficha_ContactosExternos
        Ficha_Tecnicos
        Ficha_Veterinarios
        Documentos_DividirDocumentos
        Ficha_Clientes_VerOtrosAgentes
        Documentos_VerOtrosAgentes
        Informes_ContactosExternos
        Ficha_ViasPago
        Ficha_VerNumTarjetasCredito
        Documentos_PedirAreaVentaNuevoDoc
        Ficha_Clientes_VerFichaMedica
        Ficha_PartesMedicos
        Informes_PartesMedicos
        Documentos_SII_PermitirModificarBorrarDocumentosEnviados
        Ficha_CatalogoArticulosTactilGestion
        Otros_PermitirBajarPreciosVentasTablet
        Documentos_PermitirModificarRecetasEnviadasURDI
        Documentos_PermitirBorrarPedidosRelacionados
        Otros_VerMargenesEnTablet
    End Enum
    ''' <summary>
    ''' Clientes = 1 through Auxiliar = 12.
    ''' </summary>
    Public Enum eUP_Familia
        Clientes = 1
        Proveedores
        Articulos
        Hosteleria
        Restaurante
        Contabilidad
        SAT
        Caja
        InformesEspeciales
        Empresa
        Configuracion
        Auxiliar
    End Enum
    ''' <summary>
    ''' Explicit codes 0 to 3, and Ninguno = 0 is also the value of an unset field.
    ''' </summary>
    Public Enum eUP_DocumentosAvisoRiesgo
        Ninguno = 0
        NoPermitirCerrarDoc = 1
        Avisar = 2
        NoAvisar = 3
    End Enum

#End Region

#Region "Enums_UltimasVentas"
    ''' <summary>
    ''' Documentos = 0, Articulos = 1, SoloUltimaVenta = 2.
    ''' </summary>
    Public Enum eUltimasVentasOrden
        Documentos
        Articulos
        SoloUltimaVenta
    End Enum
#End Region

#Region "Enums_Articulos"
    ''' <summary>
    ''' Numbered by position from Ninguna = 0 and Kilos = 1 to Miligramos = 6.
    ''' </summary>
    Public Enum eUnidadesMedida
        Ninguna
        Kilos
        Gramos
        Litros
        Decilitros
        Centilitros
        Miligramos
    End Enum

#End Region

#Region "Enums_Tarifas"
    ''' <summary>
    ''' PrecioDirecto = 1 and PrecioDirectoConImpuestos = 2, then DtoLinea = 3 up to CosteMasImporte
    ''' = 8. Every name after PrecioDirectoConImpuestos sits one above its number in
    ''' eTarifas_Como_VB6: DtoLinea is 3 here and 2 there, and UdsRegalo is 7 here and 6 there.
    ''' </summary>
    Public Enum eTarifas_Como_NET
        PrecioDirecto = 1
        PrecioDirectoConImpuestos
        DtoLinea
        DtoPrecio
        MargenCoste
        DtoEuros
        UdsRegalo
        CosteMasImporte
    End Enum

    ''' <summary>
    ''' Explicit values 1 to 6, with no counterpart for PrecioDirectoConImpuestos or
    ''' CosteMasImporte. A code maps to eTarifas_Como_NET by name; for example MargenCoste is 4 here
    ''' and 5 there.
    ''' </summary>
    Public Enum eTarifas_Como_VB6
        PrecioDirecto = 1
        DtoLinea = 2
        DtoPrecio = 3
        MargenCoste = 4
        DtoEuros = 5
        UdsRegalo = 6
    End Enum

    ''' <summary>
    ''' Plain values 1 and 2 under Flags, so one value can carry both and gives 3.
    ''' </summary>
    <Flags> Public Enum eTarifasArticulos_Opciones
        TarifaOfertasTPVExterno = 1
        TarifaAuxiliar = 2
    End Enum

    ''' <summary>How the price gallery shows the articles: image tiles, detail cards or a list of names.</summary>
    Public Enum Galery
        ''' <summary>
        ''' Numbered by position: Images = 0, Details = 1 and Names = 2, so an unset value reads as
        ''' Images.
        ''' </summary>
        Images
        Details
        Names
    End Enum

    ''' <summary>What a Data_ImpX row carries; the document lines leave the column at its default.</summary>
    Public Enum eData_Imp_X_TipoContenido
        Pago = 1
    End Enum

    ''' <summary>Who issues a document sent through Data_Imp (its TipoEmisor column).</summary>
    Public Enum eData_Imp_TipoEmisor
        Cliente = 1
        Proveedor = 2
        ''' <summary>A client created on the tablet, whose ERP id comes from the same export.</summary>
        ClienteEnExportacion = 3
    End Enum

    ''' <summary>
    ''' Ids of the ERP's fixed settings (XSettings.ID_Setting) that the import reads: the company's fiscal
    ''' regime and the tablet's public IP.
    ''' </summary>
    Public Enum eOpcionesConfigFija
        kRegimenFiscalEmp = 1
        kCrPDA_IP = 2
    End Enum

#End Region

End Class
