' Declares, on a partial row class derived from EvnevioDatos.cRowBase, a Props enumeration that
' gives each named property of the row a fixed integer code.
Partial Public Class DocCliX_NET_Row
	Inherits EvnevioDatos.cRowBase

	''' <summary>
	''' Codes run from 1 to 133 with no gaps or repeats, so each member's value equals its position
	''' in the list. Zero is not used, so a Props variable left at its default value of 0 matches no
	''' member.
	''' </summary>
	Public Enum Props
		evnevioID = 1
		ID_Documento = 2
		ID_Procedencia = 3
		TipoOrigen = 4
		ID_Origen = 5
		ID_DocCliX = 6
		ID_SubCompuesto = 7
		PorcentajeComponente = 8
		UdsBaseComponente = 9
		NexoDivision = 10
		NumeroCompuesto = 11
		OpcionesCompuesto = 12
		ID_Mantenimiento = 13
		Concepto = 14
		Observaciones = 15
		Precio = 16
		PrecioMoneda2 = 17
		DtoLinea = 18
		DtoGlobal = 19
		DtoPPago = 20
		Dto4 = 21
		Dto5 = 22
		Dto6 = 23
		IncrementoDto = 24
		DtoEuros = 25
		DtoEurosXUd = 26
		Uds = 27
		UdsRegalo = 28
		UdsAuxiliares = 29
		UdsQuitadas = 30
		UdsDevueltas = 31
		UdsPerdidas = 32
		ImporteLinea = 33
		ImporteLineaMoneda2 = 34
		TipoAlbaran = 35
		FechaValidez = 36
		ID_Almacen = 37
		Lote = 38
		Caducidad = 39
		TipoPartida = 40
		ID_Partida = 41
		ID_Usuario = 42
		ID_Puesto = 43
		ID_AreaVenta = 44
		ID_Agente1 = 45
		ID_Agente2 = 46
		ID_Agente3 = 47
		ComoAgente1 = 48
		ComoAgente2 = 49
		ComoAgente3 = 50
		ComisionAgente1 = 51
		ComisionAgente2 = 52
		ComisionAgente3 = 53
		DtoComision0Agente1 = 54
		DtoComision0Agente2 = 55
		DtoComision0Agente3 = 56
		EstadoPedido = 57
		ID_Reservador = 58
		ID_ClienteAgencia = 59
		FechaInicio = 60
		HoraInicio = 61
		FechaFin = 62
		HoraFin = 63
		ID_Mesa = 64
		Ocupantes = 65
		Ninos = 66
		Regimen = 67
		ID_GrupoImpresion = 68
		ID_GrupoActoEvento = 69
		ID_DocxMenu = 70
		NumeroMenu = 71
		PorcentajeIVA = 72
		PorcentajeRE = 73
		Coste = 74
		Comentario = 75
		ID_DocOrigen = 76
		UdsReservadas = 77
		UdsServidas = 78
		ID_Tecnico = 79
		ID_Veterinario = 80
		ID_ContactoExterno = 81
		NumReceta = 82
		Flags = 83
		OpcionesHotel = 84
		TipoDtoPersona = 85
		ID_HabitacionCargo = 86
		FechaGratisDesde = 87
		FechaGratisHasta = 88
		Camas1 = 89
		Camas2 = 90
		ID_Arqueo = 91
		ID_TipoActo = 92
		ID_MontajeSalon = 93
		''' <summary>
		''' Names with a suffix such as _Procedencia or _Agente1 share that suffix with an ID_
		''' member above. For example, DocCli_Procedencia (99) pairs with ID_Procedencia (3), and
		''' Comisionistas_Agente1 (113) pairs with ID_Agente1 (45).
		''' </summary>
		FechaHoraInicio = 94
		FechaInicioCambioHora = 95
		FechaHoraFin = 96
		PrecioImp = 97
		DocCli = 98
		DocCli_Procedencia = 99
		''' <summary>
		''' Almacenes (108) and ID_Almacen (37) are separate codes. Code that switches on Props has
		''' to handle each of them on its own.
		''' </summary>
		Articulos = 100
		Habitaciones_Origen = 101
		Salones_Origen = 102
		MenuEventos_Origen = 103
		Personal_Origen = 104
		DocCliX = 105
		DocCliX_SubCompuesto = 106
		Mantenimientos = 107
		Almacenes = 108
		DocPro_Partida = 109
		Usuarios = 110
		Puestos = 111
		AreasVenta = 112
		Comisionistas_Agente1 = 113
		Comisionistas_Agente2 = 114
		Comisionistas_Agente3 = 115
		Clientes_Reservador = 116
		Clientes_ClienteAgencia = 117
		Mesas = 118
		DocCliX_GrupoImpresion = 119
		DocCliX_GrupoActoEvento = 120
		DocCliX_DocXMenu = 121
		DocCli_DocOrigen = 122
		Tecnicos = 123
		Veterinarios = 124
		ContactosExternos = 125
		Habitaciones_HabitacionCargo = 126
		Arqueos = 127
		Grupos_TipoActo = 128
		Grupos_MontajeSalon = 129
		CuentasEspeciales = 130
		NumerosSerieEnLinea = 131
		NombreActo = 132
		''' <summary>
		''' Every value here is written out explicitly. A new member should take 134 or higher so
		''' that it reuses no existing code and leaves every current number unchanged.
		''' </summary>
		Personas = 133
	End Enum


End Class
