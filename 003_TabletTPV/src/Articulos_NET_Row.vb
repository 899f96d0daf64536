Imports EvnevioCtls
Imports vb = Microsoft.VisualBasic
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' A row for one product. Each value property pairs a Boolean l_ flag with a backing field. The
''' getter throws the exception built by NoInicializado until the setter has run once, so the
''' field's starting default is never returned. The three Hora durations also return while NoThrow
''' is true. The row references Perfiles, ArtDelegaciones and ArticulosLocal have no flag and read
''' Nothing until they are assigned.
''' </summary>
Public Class Articulos_NET_Row


    Inherits cRowBase


    '==========================================================
    'Variables locales
    '==========================================================
#Region "Variables"

	''' <summary>
	''' There is one loaded flag per value property. A flag is only ever set to True, in its
	''' property's setter, and this class never clears one, so a loaded field stays readable.
	''' </summary>
	Protected l_evnevioID As Boolean
	Protected l_ActivoInternet As Boolean
	Protected l_OpcionesInternet As Boolean
	Protected l_UdsComposicion As Boolean
	Protected l_CantidadUnidadMedida As Boolean
	Protected l_Fande_Estado As Boolean
	Protected l_ID_Agrupado As Boolean
	Protected l_ID_Perfil As Boolean
	Protected l_ID_CuentaEspecial As Boolean
	Protected l_ID_Impuesto As Boolean
	Protected l_ID_Fabricante As Boolean
	Protected l_ID_Categoria As Boolean
	Protected l_ID_CriterioTarifa As Boolean
	Protected l_ID_CriterioComision As Boolean
	Protected l_ID_GrupoSpa As Boolean
	Protected l_ID_GrupoArticulosDoc As Boolean
	Protected l_ID_GrupoCalendario As Boolean
	Protected l_ID_GrupoCubiculo As Boolean
	Protected l_VenderUdsAux As Boolean
    Protected l_ComprarUdsAux As Boolean
    Protected l_NumDimensiones As Boolean
    Protected l_ID_ArticuloStock As Boolean
    Protected l_CopiasEtiquetasEstanteria As Boolean
    Protected l_CopiasReceta As Boolean
    Protected l_OrdenImpresion As Boolean
    Protected l_ID_AreaVenta As Boolean
    Protected l_Ancho As Boolean
    Protected l_Alto As Boolean
    Protected l_Grueso As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_Paginas As Boolean
    Protected l_Volumenes As Boolean
    Protected l_ID_Coleccion As Boolean
    Protected l_Fande_Audiencia As Boolean
    Protected l_Fande_NivelLectura As Boolean
    Protected l_NivelTexto As Boolean
    Protected l_ID_Curso As Boolean
    Protected l_ID_Asignatura As Boolean
    Protected l_ComunidadAutonoma As Boolean
    Protected l_Fande_IdiomaOriginal As Boolean
    Protected l_Fande_IdiomaPublicacion As Boolean
    Protected l_Fande_Encuadernacion As Boolean
    Protected l_NumIlustracionesColor As Boolean
    Protected l_Fande_TipoProducto As Boolean
    Protected l_Cod_InfoTarifa As Boolean
    Protected l_ID_Empresa As Boolean
    Protected l_Color As Boolean
    Protected l_ID_TipoTratamiento As Boolean
    Protected l_ID_TipoPaqueteCircuito As Boolean
    Protected l_OcupacionMaximaDia As Boolean
    Protected l_ID_ArticuloEcoTasas As Boolean
    Protected l_ID_ArticuloEnvase As Boolean
    '==========================================================


    Protected _evnevioID As Integer
	Protected _ActivoInternet As Integer
	Protected _OpcionesInternet As Integer
	Protected _UdsComposicion As Integer
	Protected _CantidadUnidadMedida As Integer
	Protected _Fande_Estado As Integer
	Protected _ID_Agrupado As Integer
	Protected _ID_Perfil As Integer
	Protected _ID_CuentaEspecial As Integer
	Protected _ID_Impuesto As Integer
	Protected _ID_Fabricante As Integer
	Protected _ID_Categoria As Integer
	Protected _ID_CriterioTarifa As Integer
	Protected _ID_CriterioComision As Integer
	Protected _ID_GrupoSpa As Integer
	Protected _ID_GrupoArticulosDoc As Integer
	Protected _ID_GrupoCalendario As Integer
	Protected _ID_GrupoCubiculo As Integer
	Protected _VenderUdsAux As Integer
    Protected _ComprarUdsAux As Integer
    Protected _NumDimensiones As Integer
    Protected _ID_ArticuloStock As Integer
    Protected _CopiasEtiquetasEstanteria As Integer
    Protected _CopiasReceta As Integer
    Protected _OrdenImpresion As Integer
    Protected _ID_AreaVenta As Integer
    Protected _Ancho As Integer
    Protected _Alto As Integer
    Protected _Grueso As Integer
    Protected _ID_Pais As Integer
    Protected _Paginas As Integer
    Protected _Volumenes As Integer
    Protected _ID_Coleccion As Integer
    Protected _Fande_Audiencia As Integer
    Protected _Fande_NivelLectura As Integer
    Protected _NivelTexto As Integer
    Protected _ID_Curso As Integer
    Protected _ID_Asignatura As Integer
    Protected _ComunidadAutonoma As Integer
    Protected _Fande_IdiomaOriginal As Integer
    Protected _Fande_IdiomaPublicacion As Integer
    Protected _Fande_Encuadernacion As Integer
    Protected _NumIlustracionesColor As Integer
    Protected _Fande_TipoProducto As Integer
    Protected _Cod_InfoTarifa As Integer
    Protected _ID_Empresa As Integer
    Protected _Color As Integer
    Protected _ID_TipoTratamiento As Integer
    Protected _ID_TipoPaqueteCircuito As Integer
    Protected _OcupacionMaximaDia As Integer
    Protected _ID_ArticuloEcoTasas As Integer
    Protected _ID_ArticuloEnvase As Integer


    Protected l_Activo As Boolean
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaEdicion As Boolean
    Protected l_FechaDeCambio As Boolean
    Protected l_FechaDisponibilidad As Boolean
    Protected l_FechaInicioVenta As Boolean

    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaEdicion As Date
    Protected _FechaDeCambio As Date
    Protected _FechaDisponibilidad As Date
    Protected _FechaInicioVenta As Date

    '==========================================================
    Protected l_Opciones As Boolean
    Protected l_OpcionesCargo As Boolean
    Protected l_OpcionesSpa As Boolean
    Protected l_TipoCompuesto As Boolean
	Protected l_UnidadMedidaComponente As Boolean

    Protected _Opciones As cEnums.eArticulos_Opciones
    Protected _OpcionesCargo As cEnums.eArticulos_OpcionesCargo
    Protected _OpcionesSpa As cEnums.eArticulos_OpcionesSpa
    Protected _TipoCompuesto As cEnums.eArticulos_TipoCompuesto
	Protected _UnidadMedidaComponente As cEnums.eUnidadesMedida
    '==========================================================

    Protected l_MultiploRedondeo As Boolean
    Protected l_StkMin As Boolean
    Protected l_StkMax As Boolean
	Protected l_PrecioFijoComponente As Boolean
	Protected l_RelacionUdsAux As Boolean
    Protected l_Peso As Boolean
	Protected l_RelacionUdsOCU As Boolean
	Protected l_UdsArticuloStock As Boolean
    Protected l_ProximoPrecio As Boolean
    Protected l_PorcentajePuntos As Boolean
    Protected l_PrecioEcoTasas As Boolean


    Protected _MultiploRedondeo As Decimal
    Protected _StkMin As Decimal
    Protected _StkMax As Decimal
	Protected _PrecioFijoComponente As Decimal
	Protected _RelacionUdsAux As Decimal
    Protected _Peso As Decimal
	Protected _RelacionUdsOCU As Decimal
	Protected _UdsArticuloStock As Decimal
    Protected _ProximoPrecio As Decimal
    Protected _PorcentajePuntos As Decimal
    Protected _PrecioEcoTasas As Decimal

    '==========================================================
    Protected l_Barras As Boolean
    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean 'AutoStk
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_Ubicacion As Boolean

    Protected l_NombreUds As Boolean
	Protected l_NombreUdsAux As Boolean
	Protected l_NombreUdsOCU As Boolean

    Protected l_Garantia As Boolean

	Protected l_ObraCompleta As Boolean
	Protected l_Subtitulo As Boolean
	Protected l_Menciones As Boolean
    Protected l_PalabrasClave As Boolean
    Protected l_Edicion As Boolean
    Protected l_NumeroVolumen As Boolean
    Protected l_NumeroColeccion As Boolean
    Protected l_DatosCubierta As Boolean
    Protected l_DatosIlustraciones As Boolean
    Protected l_DatosMedio As Boolean

    Protected l_Nexo As Boolean
    Protected l_URL_Web As Boolean
    Protected l_Descripcion As Boolean
    Protected l_Comentario As Boolean

    Protected _Barras As String
    Protected _Nombre As String
    Protected _NombreCorto As String 'AutoStk
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _Ubicacion As String

    Protected _NombreUds As String
	Protected _NombreUdsAux As String
	Protected _NombreUdsOCU As String

    Protected _Garantia As String

	Protected _ObraCompleta As String
	Protected _Subtitulo As String
    Protected _Menciones As String
    Protected _PalabrasClave As String
    Protected _Edicion As String
    Protected _NumeroVolumen As String
    Protected _NumeroColeccion As String
    Protected _DatosCubierta As String
    Protected _DatosIlustraciones As String
    Protected _DatosMedio As String

    Protected _Nexo As String
    Protected _URL_Web As String
    Protected _Descripcion As String
    Protected _Comentario As String

    '==========================================================
    Protected l_GestionBarras As Boolean
    Protected l_TipoFicha As Boolean
    Protected l_CopiasEtiquetasArticulo As Boolean 'ArticuloStock
    Protected l_MascaraTipoHosteleria As Boolean 'Perfil
    Protected l_RegimenDefecto As Boolean
    Protected l_GestionStock As Boolean 'Perfil
    Protected l_AutoStk As Boolean

    Protected _GestionBarras As ClasesBase.eGestionBarras
    Protected _TipoFicha As cEnums.eArticulos_TipoFicha
    Protected _CopiasEtiquetasArticulo As cEnums.eArticulos_CopiasEtiquetas 'ArticuloStock
    Protected _MascaraTipoHosteleria As cEnums.eHosteleria_Tipo 'Perfil
    Protected _RegimenDefecto As cEnums.eArticulos_RegimenDefecto
    Protected _GestionStock As cEnums.ePerfiles_GestionStock 'Perfil
    Protected _AutoStk As cEnums.ePerfiles_AutoStk
    '==========================================================
    Protected l_DuracionPreparacion As Boolean
    Protected l_DuracionTotal As Boolean
    Protected l_TiempoTrabajador As Boolean
    
    ''' <summary>
    ''' These values are compared with Nothing in their setters, so the three fields start as
    ''' Nothing rather than a value default.
    ''' </summary>
    Protected _DuracionPreparacion As Hora
    Protected _DuracionTotal As Hora
    Protected _TiempoTrabajador As Hora
    '==========================================================
    Protected l_OpcionesEcoTasas As Boolean
    Protected _OpcionesEcoTasas As cEnums.eArticulos_OpcionesEcoTasas

    '==========================================================
    Protected l_ID_ProveedorBase As Boolean
    Protected l_ID_EstadoBase As Boolean
    Protected _ID_ProveedorBase As Integer
    Protected _ID_EstadoBase As Integer
    '==========================================================
    Protected l_CosteBase As Boolean
    Protected l_CosteUltimoBase As Boolean
    Protected l_CostePonderadoBase As Boolean
    Protected l_PrecioBase As Boolean
    Protected _CosteBase As Decimal
    Protected _CosteUltimoBase As Decimal
    Protected _CostePonderadoBase As Decimal
    Protected _PrecioBase As Decimal
    '==========================================================
    Protected l_PorcentajeIVA As Boolean
    Protected l_PorcentajeRE As Boolean
    Protected l_PrecioImp As Boolean
    Protected l_EsPrecioFinal As Boolean

    Protected _PorcentajeIVA As Decimal
    Protected _PorcentajeRE As Decimal
    Protected _PrecioImp As Decimal
    Protected _EsPrecioFinal As Integer
    '==========================================================
    Protected l_UdsDoc As Boolean
    Protected l_PrecioFijoDoc As Boolean

    Protected _UdsDoc As Decimal
    Protected _PrecioFijoDoc As Decimal
    '==========================================================
    Protected l_TipoFichaCadena As Boolean
    Protected _TipoFichaCadena As String
	'==========================================================
	Protected _Perfiles As Perfiles_NET_Row
	'==========================================================
	Protected l_CosteDelegacion As Boolean
	Protected l_CosteUltimoDelegacion As Boolean
	Protected l_CostePonderadoDelegacion As Boolean
	Protected l_PrecioDelegacion As Boolean
	Protected l_ID_ProveedorDelegacion As Boolean
	Protected l_ID_EstadoDelegacion As Boolean
	Protected l_TieneStockEspecial As Boolean
	Protected l_EsGenerico As Boolean
	Protected l_EsMenu As Boolean
	Protected l_PrecioTarifaAux1 As Boolean
	Protected l_PrecioTarifaAux2 As Boolean
	Protected l_PrecioTarifaAux3 As Boolean
	Protected l_PrecioTarifaAux4 As Boolean
	Protected l_PrecioTarifaAux5 As Boolean
	'==========================================================
	Protected _CosteDelegacion As Decimal
	Protected _CosteUltimoDelegacion As Decimal
	Protected _CostePonderadoDelegacion As Decimal
	Protected _PrecioDelegacion As Decimal
	Protected _ID_ProveedorDelegacion As Integer
	Protected _ID_EstadoDelegacion As Integer
	Protected _TieneStockEspecial As Integer
	Protected _EsGenerico As Integer
	Protected _EsMenu As Integer
	Protected _PrecioTarifaAux1 As Decimal
	Protected _PrecioTarifaAux2 As Decimal
	Protected _PrecioTarifaAux3 As Decimal
	Protected _PrecioTarifaAux4 As Decimal
	Protected _PrecioTarifaAux5 As Decimal
	'==========================================================

	Protected _ArtDelegaciones As ArtDelegaciones_NET_Row

	''' <summary>
	''' ArticulosLocal has no PropID and no case in SetValue, so it can only be assigned through the
	''' property itself.
	''' </summary>
	Protected _ArticulosLocal As ArticulosRow

#End Region

    '==========================================================
    'Properties
    '==========================================================
#Region "Properties"

	''' <summary>
	''' Each PropID literal repeats the value of the Props member with the same name. When a
	''' property is added, the two have to be kept in step by hand.
	''' </summary>
	<PropID(1)>
	Public Property verialID As Integer
		Get
			' The name handed to NoInicializado is "verialID", the property's own name, while the
			' field and the Props member that SetValue matches are both spelled evnevioID.
			If l_evnevioID Then
				Return _evnevioID
			Else
				Throw NoInicializado("verialID")
			End If
		End Get
		Set(value As Integer)
			' The flag is set before the comparison. Assigning the value the field already holds,
			' 0 included, still marks the property as loaded, even though no change is announced.
			l_evnevioID = True
			If _evnevioID <> value Then
				_evnevioID = value
				OnPropertyChanged("verialID")
			End If
		End Set
	End Property
	<PropID(2)>
	Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
		Get
			' The single-line If with Else Throw works like the block form in verialID. The flag
			' alone decides between returning the field and throwing, and the field's value is
			' never looked at first.
			If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
		End Get
		Set(value As ClasesBase.cFichaDBBase.eDBStatus)
			l_Activo = True
			' The comparison uses the underlying number of eDBStatus, so an unnamed number
			' arriving through SetValue is stored and reported like any named status.
			If _Activo <> value Then
				_Activo = value
				OnPropertyChanged("Activo")
			End If
		End Set
	End Property
	<PropID(3)>
	Public Property FechaAlta As Date
		Get
			If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
		End Get
		Set(value As Date)
			' Date equality compares ticks only. A value for the same instant with a different
			' Kind counts as unchanged, and the stored Kind is kept.
			l_FechaAlta = True
			If _FechaAlta <> value Then
				_FechaAlta = value
				OnPropertyChanged("FechaAlta")
			End If
		End Set
	End Property
	<PropID(4)>
	Public Property FechaModificacion As Date
		Get
			' Nothing in this class updates FechaModificacion when another property changes. It
			' holds only what is assigned here directly or through SetValue with Props number 4.
			If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
		End Get
		Set(value As Date)
			l_FechaModificacion = True
			If _FechaModificacion <> value Then
				_FechaModificacion = value
				OnPropertyChanged("FechaModificacion")
			End If
		End Set
	End Property
    '======================================================
    <PropID(5)>
	Public Property Opciones As cEnums.eArticulos_Opciones
		Get
			If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
		End Get
		Set(value As cEnums.eArticulos_Opciones)
			' Enum values are compared by their underlying integer. Nothing checks that a value
			' arriving through SetValue names a member of eArticulos_Opciones.
			l_Opciones = True
			If _Opciones <> value Then
				_Opciones = value
				OnPropertyChanged("Opciones")
			End If
		End Set
	End Property
	'======================================================
	<PropID(6)>
	Public Property OpcionesCargo As cEnums.eArticulos_OpcionesCargo
		Get
			' As with Opciones, any underlying number is stored. Two values are the same only if
			' their numbers match, so every distinct number counts as a change.
			If l_OpcionesCargo Then Return _OpcionesCargo Else Throw NoInicializado("OpcionesCargo")
		End Get
		Set(value As cEnums.eArticulos_OpcionesCargo)
			l_OpcionesCargo = True
			If _OpcionesCargo <> value Then
				_OpcionesCargo = value
				OnPropertyChanged("OpcionesCargo")
			End If
		End Set
	End Property
    '======================================================
    <PropID(7)>
	Public Property ActivoInternet As Integer
		Get
			' ActivoInternet is an Integer, not a Boolean. Through SetValue a Boolean True
			' converts to -1 and False to 0 under Visual Basic rules, so a True stored that way
			' reads back as -1, not 1.
			If l_ActivoInternet Then
				Return _ActivoInternet
			Else
				Throw NoInicializado("ActivoInternet")
			End If
		End Get
		Set(value As Integer)
			l_ActivoInternet = True
			If _ActivoInternet <> value Then
				_ActivoInternet = value
				OnPropertyChanged("ActivoInternet")
			End If
		End Set
	End Property
	<PropID(8)>
	Public Property OpcionesInternet As Integer
		Get
			' OpcionesInternet is a plain Integer with no enum type behind it, so no type limits
			' which numbers it holds. Negative values are stored and compared like any other.
			If l_OpcionesInternet Then
				Return _OpcionesInternet
			Else
				Throw NoInicializado("OpcionesInternet")
			End If
		End Get
		Set(value As Integer)
			l_OpcionesInternet = True
			If _OpcionesInternet <> value Then
				_OpcionesInternet = value
				OnPropertyChanged("OpcionesInternet")
			End If
		End Set
	End Property
	'=========================================================
	<PropID(9)>
	Public Property OpcionesSpa As cEnums.eArticulos_OpcionesSpa
		Get
			' Like the other enum setters, this compares underlying numbers only, so assigning a
			' value equal to the stored one marks the flag and raises nothing.
			If l_OpcionesSpa Then Return _OpcionesSpa Else Throw NoInicializado("OpcionesSpa")
		End Get
		Set(value As cEnums.eArticulos_OpcionesSpa)
			l_OpcionesSpa = True
			If _OpcionesSpa <> value Then
				_OpcionesSpa = value
				OnPropertyChanged("OpcionesSpa")
			End If
		End Set
	End Property
    '=========================================================
    <PropID(10)>
	Public Property TipoCompuesto As cEnums.eArticulos_TipoCompuesto
		Get
			' TipoCompuesto is stored on its own. Changing it neither checks nor resets
			' UdsComposicion, UnidadMedidaComponente or PrecioFijoComponente.
			If l_TipoCompuesto Then Return _TipoCompuesto Else Throw NoInicializado("TipoCompuesto")
		End Get
		Set(value As cEnums.eArticulos_TipoCompuesto)
			l_TipoCompuesto = True
			If _TipoCompuesto <> value Then
				_TipoCompuesto = value
				OnPropertyChanged("TipoCompuesto")
			End If
		End Set
	End Property
    '====================================================
    <PropID(11)>
	Public Property UdsComposicion As Integer
		Get
			' No lower bound is checked, so 0 and negative counts are stored as given and reported
			' as changes when they differ.
			If l_UdsComposicion Then
				Return _UdsComposicion
			Else
				Throw NoInicializado("UdsComposicion")
			End If
		End Get
		Set(value As Integer)
			l_UdsComposicion = True
			If _UdsComposicion <> value Then
				_UdsComposicion = value
				OnPropertyChanged("UdsComposicion")
			End If
		End Set
	End Property
	<PropID(12)>
	Public Property UnidadMedidaComponente As cEnums.eUnidadesMedida
		Get
			' UnidadMedidaComponente and CantidadUnidadMedida are separate properties with
			' separate flags. Loading one leaves the other unreadable until it is assigned as
			' well.
			If l_UnidadMedidaComponente Then Return _UnidadMedidaComponente Else Throw NoInicializado("UnidadMedidaComponente")
		End Get
		Set(value As cEnums.eUnidadesMedida)
			l_UnidadMedidaComponente = True
			If _UnidadMedidaComponente <> value Then
				_UnidadMedidaComponente = value
				OnPropertyChanged("UnidadMedidaComponente")
			End If
		End Set
	End Property
	<PropID(13)>
	Public Property CantidadUnidadMedida As Integer
		Get
			' CantidadUnidadMedida is an Integer, so a fractional quantity passed through SetValue
			' loses its fraction under round-half-to-even: 1.5 arrives as 2 and 0.5 arrives as 0.
			If l_CantidadUnidadMedida Then
				Return _CantidadUnidadMedida
			Else
				Throw NoInicializado("CantidadUnidadMedida")
			End If
		End Get
		Set(value As Integer)
			l_CantidadUnidadMedida = True
			If _CantidadUnidadMedida <> value Then
				_CantidadUnidadMedida = value
				OnPropertyChanged("CantidadUnidadMedida")
			End If
		End Set
	End Property
	<PropID(14)>
	Public Property MultiploRedondeo As Decimal
		Get
			' The multiple is stored with no range check, so 0 and negative values are kept
			' exactly as given.
			If l_MultiploRedondeo Then
				Return _MultiploRedondeo
			Else
				Throw NoInicializado("MultiploRedondeo")
			End If
		End Get
		Set(value As Decimal)
			' Decimal <> compares numeric value, not scale. With 0.5 stored, assigning 0.50 counts
			' as unchanged, raises nothing, and the field keeps 0.5.
			l_MultiploRedondeo = True
			If _MultiploRedondeo <> value Then
				_MultiploRedondeo = value
				OnPropertyChanged("MultiploRedondeo")
			End If
		End Set
	End Property

	<PropID(15)>
	Public Property Fande_Estado As Integer
		Get
			' Fande_Estado holds only a number. Props also lists FANDE_Estados, but SetValue has
			' no case for it, so no related row can be loaded into this class.
			If l_Fande_Estado Then
				Return _Fande_Estado
			Else
				Throw NoInicializado("Fande_Estado")
			End If
		End Get
		Set(value As Integer)
			l_Fande_Estado = True
			If _Fande_Estado <> value Then
				_Fande_Estado = value
				OnPropertyChanged("Fande_Estado")
			End If
		End Set
	End Property
    '====================================================
    <PropID(16)>
	Public Property Barras As String
		Get
			If l_Barras Then Return _Barras Else Throw NoInicializado("Barras")
		End Get
		Set(value As String)
			' As with every flag, this is set even when the incoming value is Nothing.
			l_Barras = True
			' Nothing is stored as "", so once the property is set the getter never returns
			' Nothing.
			If value Is Nothing Then value = ""
			' The field starts as Nothing, so the first assignment always announces a change, even
			' when the value is "". Later assignments announce only real differences.
			If _Barras IsNot Nothing Then
				' String.Equals is ordinal and case-sensitive, so "abc" replacing "ABC" counts as
				' a change.
				If Not _Barras.Equals(value) Then
					_Barras = value
					OnPropertyChanged("Barras")
				End If
			Else
				_Barras = value
				OnPropertyChanged("Barras")
			End If
		End Set
	End Property
	'======================================================
	<PropID(17)>
	Public Property GestionBarras As ClasesBase.eGestionBarras
        Get
            ' GestionBarras and Barras are independent. Changing one neither clears nor validates
            ' the other.
            If l_GestionBarras Then Return _GestionBarras Else Throw NoInicializado("GestionBarras")
        End Get
        Set(value As ClasesBase.eGestionBarras)
            l_GestionBarras = True
            If _GestionBarras <> value Then
                _GestionBarras = value
                OnPropertyChanged("GestionBarras")
            End If
        End Set
    End Property
    '=====================================================
    <PropID(18)>
	Public Property ID_Agrupado As Integer
		Get
			' Props has Articulos_Agrupado at 128, but this class holds no row for it, so only the
			' ID is kept here.
			If l_ID_Agrupado Then
				Return _ID_Agrupado
			Else
				Throw NoInicializado("ID_Agrupado")
			End If
		End Get
		Set(value As Integer)
			l_ID_Agrupado = True
			If _ID_Agrupado <> value Then
				_ID_Agrupado = value
				OnPropertyChanged("ID_Agrupado")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(19)>
	Public Property Nombre As String
		Get
			' Same pattern as Barras. Whitespace is kept as given, so replacing "Cafe " with
			' "Cafe" counts as a change and is announced.
			If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
		End Get
		Set(value As String)
			l_Nombre = True
			If value Is Nothing Then value = ""
			If _Nombre IsNot Nothing Then
				If Not _Nombre.Equals(value) Then
					_Nombre = value
					OnPropertyChanged("Nombre")
				End If
			Else
				_Nombre = value
				OnPropertyChanged("Nombre")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(20)>
	Public Property NombreCorto As String
		Get
			' No length limit is applied, and nothing compares this value with Nombre, so a short
			' name longer than the full name is stored as is.
			If l_NombreCorto Then Return _NombreCorto Else Throw NoInicializado("NombreCorto")
		End Get
		Set(value As String)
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
    '==========================================================
    <PropID(21)>
	Public Property TipoFicha As cEnums.eArticulos_TipoFicha
		Get
			' TipoFicha and TipoFichaCadena are set separately. Neither setter derives one from
			' the other, so they can disagree.
			If l_TipoFicha Then Return _TipoFicha Else Throw NoInicializado("TipoFicha")
		End Get
		Set(value As cEnums.eArticulos_TipoFicha)
			l_TipoFicha = True
			If _TipoFicha <> value Then
				_TipoFicha = value
				OnPropertyChanged("TipoFicha")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(22)>
	Public Property ID_Perfil As Integer
		Get
			' Reading ID_Perfil never touches the Perfiles row. The number comes only from its own
			' field.
			If l_ID_Perfil Then
				Return _ID_Perfil
			Else
				Throw NoInicializado("ID_Perfil")
			End If
		End Get
		Set(value As Integer)
			l_ID_Perfil = True
			If _ID_Perfil <> value Then
				_ID_Perfil = value
				OnPropertyChanged("ID_Perfil")
				' Every change of ID_Perfil also raises a notification under the name PerfilesMEM.
				' The Perfiles row is not replaced here, so the ID and that row can disagree until
				' Perfiles is assigned.
				OnPropertyChanged("PerfilesMEM")
			End If
		End Set
	End Property
	<PropID(23)>
	Public Property ID_CuentaEspecial As Integer
		Get
			' Props has CuentasEspeciales at 130, but SetValue has no case for it. Only this ID
			' can be loaded, never the related row.
			If l_ID_CuentaEspecial Then
				Return _ID_CuentaEspecial
			Else
				Throw NoInicializado("ID_CuentaEspecial")
			End If
		End Get
		Set(value As Integer)
			l_ID_CuentaEspecial = True
			If _ID_CuentaEspecial <> value Then
				_ID_CuentaEspecial = value
				OnPropertyChanged("ID_CuentaEspecial")
			End If
		End Set
	End Property
	<PropID(24)>
	Public Property ID_Impuesto As Integer
		Get
			' Setting ID_Impuesto does not fill PorcentajeIVA or PorcentajeRE. Those keep their
			' own flags and values.
			If l_ID_Impuesto Then
				Return _ID_Impuesto
			Else
				Throw NoInicializado("ID_Impuesto")
			End If
		End Get
		Set(value As Integer)
			l_ID_Impuesto = True
			If _ID_Impuesto <> value Then
				_ID_Impuesto = value
				OnPropertyChanged("ID_Impuesto")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(25)>
	Public Property ID_ProveedorBase As Integer
		Get
			' The Base and Delegacion provider IDs are separate properties. Setting
			' ID_ProveedorBase leaves ID_ProveedorDelegacion untouched and, if it was never
			' assigned, unreadable.
			If l_ID_ProveedorBase Then
				Return _ID_ProveedorBase
			Else
				Throw NoInicializado("ID_ProveedorBase")
			End If
		End Get
		Set(value As Integer)
			l_ID_ProveedorBase = True
			If _ID_ProveedorBase <> value Then
				_ID_ProveedorBase = value
				OnPropertyChanged("ID_ProveedorBase")
			End If
		End Set
	End Property
	<PropID(26)>
	Public Property ID_Fabricante As Integer
		Get
			If l_ID_Fabricante Then
				Return _ID_Fabricante
			Else
				Throw NoInicializado("ID_Fabricante")
			End If
		End Get
		Set(value As Integer)
			l_ID_Fabricante = True
			If _ID_Fabricante <> value Then
				_ID_Fabricante = value
				OnPropertyChanged("ID_Fabricante")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(27)>
	Public Property ID_Categoria As Integer
		Get
			' Like the other ID properties, any Integer is stored, 0 and negatives included. No
			' lookup checks that a matching record exists.
			If l_ID_Categoria Then
				Return _ID_Categoria
			Else
				Throw NoInicializado("ID_Categoria")
			End If
		End Get
		Set(value As Integer)
			l_ID_Categoria = True
			If _ID_Categoria <> value Then
				_ID_Categoria = value
				OnPropertyChanged("ID_Categoria")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(28)>
	Public Property ID_CriterioTarifa As Integer
		Get
			If l_ID_CriterioTarifa Then
				Return _ID_CriterioTarifa
			Else
				Throw NoInicializado("ID_CriterioTarifa")
			End If
		End Get
		Set(value As Integer)
			l_ID_CriterioTarifa = True
			If _ID_CriterioTarifa <> value Then
				_ID_CriterioTarifa = value
				OnPropertyChanged("ID_CriterioTarifa")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(29)>
	Public Property ID_CriterioComision As Integer
		Get
			' ID_CriterioTarifa and ID_CriterioComision are stored independently, each with its
			' own flag and notification name.
			If l_ID_CriterioComision Then
				Return _ID_CriterioComision
			Else
				Throw NoInicializado("ID_CriterioComision")
			End If
		End Get
		Set(value As Integer)
			l_ID_CriterioComision = True
			If _ID_CriterioComision <> value Then
				_ID_CriterioComision = value
				OnPropertyChanged("ID_CriterioComision")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(30)>
	Public Property ID_GrupoSpa As Integer
		Get
			If l_ID_GrupoSpa Then
				Return _ID_GrupoSpa
			Else
				Throw NoInicializado("ID_GrupoSpa")
			End If
		End Get
		Set(value As Integer)
			l_ID_GrupoSpa = True
			If _ID_GrupoSpa <> value Then
				_ID_GrupoSpa = value
				OnPropertyChanged("ID_GrupoSpa")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(31)>
	Public Property ID_GrupoArticulosDoc As Integer
		Get
			' The group IDs from ID_GrupoSpa to ID_GrupoCubiculo share this pattern. Each also has
			' a Grupos_ member in Props with no SetValue case, so only the number can be loaded.
			If l_ID_GrupoArticulosDoc Then
				Return _ID_GrupoArticulosDoc
			Else
				Throw NoInicializado("ID_GrupoArticulosDoc")
			End If
		End Get
		Set(value As Integer)
			l_ID_GrupoArticulosDoc = True
			If _ID_GrupoArticulosDoc <> value Then
				_ID_GrupoArticulosDoc = value
				OnPropertyChanged("ID_GrupoArticulosDoc")
			End If
		End Set
	End Property
	'==========================================================
	<PropID(32)>
	Public Property ID_GrupoCalendario As Integer
		Get
			If l_ID_GrupoCalendario Then
				Return _ID_GrupoCalendario
			Else
				Throw NoInicializado("ID_GrupoCalendario")
			End If
		End Get
		Set(value As Integer)
			l_ID_GrupoCalendario = True
			If _ID_GrupoCalendario <> value Then
				_ID_GrupoCalendario = value
				OnPropertyChanged("ID_GrupoCalendario")
			End If
		End Set
	End Property
	'==========================================================
	<PropID(33)>
	Public Property ID_GrupoCubiculo As Integer
		Get
			If l_ID_GrupoCubiculo Then
				Return _ID_GrupoCubiculo
			Else
				Throw NoInicializado("ID_GrupoCubiculo")
			End If
		End Get
		Set(value As Integer)
			l_ID_GrupoCubiculo = True
			If _ID_GrupoCubiculo <> value Then
				_ID_GrupoCubiculo = value
				OnPropertyChanged("ID_GrupoCubiculo")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(34)>
	Public Property ID_EstadoBase As Integer
		Get
			' ID_EstadoBase is separate from ID_EstadoDelegacion, so assigning one does not make
			' the other readable.
			If l_ID_EstadoBase Then
				Return _ID_EstadoBase
			Else
				Throw NoInicializado("ID_EstadoBase")
			End If
		End Get
		Set(value As Integer)
			l_ID_EstadoBase = True
			If _ID_EstadoBase <> value Then
				_ID_EstadoBase = value
				OnPropertyChanged("ID_EstadoBase")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(35)>
	Public Property Aux1 As String
		Get
			' Aux1 to Aux6 each have their own flag. Loading Aux1 leaves Aux2 through Aux6
			' throwing until they are assigned too.
			If l_Aux1 Then Return _Aux1 Else Throw NoInicializado("Aux1")
		End Get
		Set(value As String)
			l_Aux1 = True
			If value Is Nothing Then value = ""
			If _Aux1 IsNot Nothing Then
				If Not _Aux1.Equals(value) Then
					_Aux1 = value
					OnPropertyChanged("Aux1")
				End If
			Else
				_Aux1 = value
				OnPropertyChanged("Aux1")
			End If
		End Set
	End Property
    <PropID(36)>
	Public Property Aux2 As String
		Get
			If l_Aux2 Then Return _Aux2 Else Throw NoInicializado("Aux2")
		End Get
		Set(value As String)
			l_Aux2 = True
			If value Is Nothing Then value = ""
			If _Aux2 IsNot Nothing Then
				If Not _Aux2.Equals(value) Then
					_Aux2 = value
					OnPropertyChanged("Aux2")
				End If
			Else
				_Aux2 = value
				OnPropertyChanged("Aux2")
			End If
		End Set
	End Property
    <PropID(37)>
	Public Property Aux3 As String
		Get
			If l_Aux3 Then Return _Aux3 Else Throw NoInicializado("Aux3")
		End Get
		Set(value As String)
			l_Aux3 = True
			If value Is Nothing Then value = ""
			If _Aux3 IsNot Nothing Then
				If Not _Aux3.Equals(value) Then
					_Aux3 = value
					OnPropertyChanged("Aux3")
				End If
			Else
				_Aux3 = value
				OnPropertyChanged("Aux3")
			End If
		End Set
	End Property
    <PropID(38)>
	Public Property Aux4 As String
		Get
			If l_Aux4 Then Return _Aux4 Else Throw NoInicializado("Aux4")
		End Get
		Set(value As String)
			l_Aux4 = True
			If value Is Nothing Then value = ""
			If _Aux4 IsNot Nothing Then
				If Not _Aux4.Equals(value) Then
					_Aux4 = value
					OnPropertyChanged("Aux4")
				End If
			Else
				_Aux4 = value
				OnPropertyChanged("Aux4")
			End If
		End Set
	End Property
    <PropID(39)>
	Public Property Aux5 As String
		Get
			If l_Aux5 Then Return _Aux5 Else Throw NoInicializado("Aux5")
		End Get
		Set(value As String)
			l_Aux5 = True
			If value Is Nothing Then value = ""
			If _Aux5 IsNot Nothing Then
				If Not _Aux5.Equals(value) Then
					_Aux5 = value
					OnPropertyChanged("Aux5")
				End If
			Else
				_Aux5 = value
				OnPropertyChanged("Aux5")
			End If
		End Set
	End Property
    <PropID(40)>
	Public Property Aux6 As String
		Get
			If l_Aux6 Then Return _Aux6 Else Throw NoInicializado("Aux6")
		End Get
		Set(value As String)
			l_Aux6 = True
			If value Is Nothing Then value = ""
			If _Aux6 IsNot Nothing Then
				If Not _Aux6.Equals(value) Then
					_Aux6 = value
					OnPropertyChanged("Aux6")
				End If
			Else
				_Aux6 = value
				OnPropertyChanged("Aux6")
			End If
		End Set
	End Property
	<PropID(41)>
	Public Property Ubicacion As String
		Get
			' Ubicacion is free text. No format or length is enforced, and only an exact ordinal
			' difference counts as a change.
			If l_Ubicacion Then Return _Ubicacion Else Throw NoInicializado("Ubicacion")
		End Get
		Set(value As String)
			l_Ubicacion = True
			If value Is Nothing Then value = ""
			If _Ubicacion IsNot Nothing Then
				If Not _Ubicacion.Equals(value) Then
					_Ubicacion = value
					OnPropertyChanged("Ubicacion")
				End If
			Else
				_Ubicacion = value
				OnPropertyChanged("Ubicacion")
			End If
		End Set
	End Property
	<PropID(42)>
    Public Property StkMin As Decimal
        Get
            ' StkMin and StkMax are set independently, and this class never compares one with the
            ' other.
            If l_StkMin Then Return _StkMin Else Throw NoInicializado("StkMin")
        End Get
        Set(value As Decimal)
            l_StkMin = True
            If _StkMin <> value Then
                _StkMin = value
                OnPropertyChanged("StkMin")
            End If
        End Set
    End Property
    <PropID(43)>
    Public Property StkMax As Decimal
        Get
            If l_StkMax Then Return _StkMax Else Throw NoInicializado("StkMax")
        End Get
        Set(value As Decimal)
            l_StkMax = True
            If _StkMax <> value Then
                _StkMax = value
                OnPropertyChanged("StkMax")
            End If
        End Set
    End Property
    '======================================================
    <PropID(44)>
	Public Property CosteBase As Decimal
		Get
			' CosteBase, CosteUltimoBase and CostePonderadoBase are each stored as assigned. None
			' is averaged or derived from another here.
			If l_CosteBase Then
				Return _CosteBase
			Else
				Throw NoInicializado("CosteBase")
			End If
		End Get
		Set(value As Decimal)
			l_CosteBase = True
			If _CosteBase <> value Then
				_CosteBase = value
				OnPropertyChanged("CosteBase")
			End If
		End Set
	End Property
    <PropID(45)>
    Public Property CosteUltimoBase As Decimal
        Get
            If l_CosteUltimoBase Then Return _CosteUltimoBase Else Throw NoInicializado("CosteUltimoBase")
        End Get
        Set(value As Decimal)
            l_CosteUltimoBase = True
            If _CosteUltimoBase <> value Then
                _CosteUltimoBase = value
                OnPropertyChanged("CosteUltimoBase")
            End If
        End Set
    End Property
	<PropID(46)>
	Public Property CostePonderadoBase As Decimal
		Get
			' A weighted cost assigned here is not recomputed when CosteBase or CosteUltimoBase
			' change. It keeps whatever value was last stored.
			If l_CostePonderadoBase Then
				Return _CostePonderadoBase
			Else
				Throw NoInicializado("CostePonderadoBase")
			End If
		End Get
		Set(value As Decimal)
			l_CostePonderadoBase = True
			If _CostePonderadoBase <> value Then
				_CostePonderadoBase = value
				OnPropertyChanged("CostePonderadoBase")
			End If
		End Set
	End Property
    '====================================================
    <PropID(47)>
	Public Property PrecioBase As Decimal
		Get
			If l_PrecioBase Then
				Return _PrecioBase
			Else
				Throw NoInicializado("PrecioBase")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioBase = True
			If _PrecioBase <> value Then
				_PrecioBase = value
				OnPropertyChanged("PrecioBase")
			End If
		End Set
	End Property
	<PropID(48)>
	Public Property PrecioFijoComponente As Decimal
        Get
            ' PrecioFijoComponente is kept apart from PrecioBase and PrecioImp. No setter reads
            ' one to fill another.
            If l_PrecioFijoComponente Then Return _PrecioFijoComponente Else Throw NoInicializado("PrecioFijoComponente")
        End Get
        Set(value As Decimal)
            l_PrecioFijoComponente = True
            If _PrecioFijoComponente <> value Then
                _PrecioFijoComponente = value
                OnPropertyChanged("PrecioFijoComponente")
            End If
        End Set
    End Property
	'=========================================================
	<PropID(49)>
	Public Property NombreUds As String
		Get
			' NombreUds, NombreUdsAux and NombreUdsOCU are text labels stored independently of the
			' ratios RelacionUdsAux and RelacionUdsOCU.
			If l_NombreUds Then Return _NombreUds Else Throw NoInicializado("NombreUds")
		End Get
		Set(value As String)
			l_NombreUds = True
			If value Is Nothing Then value = ""
			If _NombreUds IsNot Nothing Then
				If Not _NombreUds.Equals(value) Then
					_NombreUds = value
					OnPropertyChanged("NombreUds")
				End If
			Else
				_NombreUds = value
				OnPropertyChanged("NombreUds")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(50)>
	Public Property NombreUdsAux As String
		Get
			If l_NombreUdsAux Then Return _NombreUdsAux Else Throw NoInicializado("NombreUdsAux")
		End Get
		Set(value As String)
			l_NombreUdsAux = True
			If value Is Nothing Then value = ""
			If _NombreUdsAux IsNot Nothing Then
				If Not _NombreUdsAux.Equals(value) Then
					_NombreUdsAux = value
					OnPropertyChanged("NombreUdsAux")
				End If
			Else
				_NombreUdsAux = value
				OnPropertyChanged("NombreUdsAux")
			End If
		End Set
	End Property
	<PropID(51)>
	Public Property NombreUdsOCU As String
		Get
			If l_NombreUdsOCU Then Return _NombreUdsOCU Else Throw NoInicializado("NombreUdsOCU")
		End Get
		Set(value As String)
			l_NombreUdsOCU = True
			If value Is Nothing Then value = ""
			If _NombreUdsOCU IsNot Nothing Then
				If Not _NombreUdsOCU.Equals(value) Then
					_NombreUdsOCU = value
					OnPropertyChanged("NombreUdsOCU")
				End If
			Else
				_NombreUdsOCU = value
				OnPropertyChanged("NombreUdsOCU")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(52)>
	Public Property RelacionUdsAux As Decimal
		Get
			' A ratio of 0 or below is stored without complaint. No code in this class divides by
			' it or checks its sign.
			If l_RelacionUdsAux Then
				Return _RelacionUdsAux
			Else
				Throw NoInicializado("RelacionUdsAux")
			End If
		End Get
		Set(value As Decimal)
			l_RelacionUdsAux = True
			If _RelacionUdsAux <> value Then
				_RelacionUdsAux = value
				OnPropertyChanged("RelacionUdsAux")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(53)>
	Public Property VenderUdsAux As Integer
		Get
			' VenderUdsAux and ComprarUdsAux are set separately, so enabling one does not change
			' the other.
			If l_VenderUdsAux Then
				Return _VenderUdsAux
			Else
				Throw NoInicializado("VenderUdsAux")
			End If
		End Get
		Set(value As Integer)
			l_VenderUdsAux = True
			If _VenderUdsAux <> value Then
				_VenderUdsAux = value
				OnPropertyChanged("VenderUdsAux")
			End If
		End Set
	End Property
	<PropID(54)>
	Public Property ComprarUdsAux As Integer
		Get
			If l_ComprarUdsAux Then Return _ComprarUdsAux Else Throw NoInicializado("ComprarUdsAux")
		End Get
		Set(value As Integer)
			l_ComprarUdsAux = True
			If _ComprarUdsAux <> value Then
				_ComprarUdsAux = value
				OnPropertyChanged("ComprarUdsAux")
			End If
		End Set
	End Property
    '==========================================================
    <PropID(55)>
    Public Property NumDimensiones As Integer
        Get
            ' NumDimensiones is not tied to Ancho, Alto or Grueso. Setting it to 2 leaves Grueso
            ' as it was, loaded or not.
            If l_NumDimensiones Then Return _NumDimensiones Else Throw NoInicializado("NumDimensiones")
        End Get
        Set(value As Integer)
            l_NumDimensiones = True
            If _NumDimensiones <> value Then
                _NumDimensiones = value
                OnPropertyChanged("NumDimensiones")
            End If
        End Set
    End Property
    '==========================================================
    <PropID(56)>
	Public Property Garantia As String
		Get
			' Garantia is held as text, so no numeric or date meaning is checked. "12" and "12 "
			' are different values here.
			If l_Garantia Then Return _Garantia Else Throw NoInicializado("Garantia")
		End Get
		Set(value As String)
			l_Garantia = True
			If value Is Nothing Then value = ""
			If _Garantia IsNot Nothing Then
				If Not _Garantia.Equals(value) Then
					_Garantia = value
					OnPropertyChanged("Garantia")
				End If
			Else
				_Garantia = value
				OnPropertyChanged("Garantia")
			End If
		End Set
	End Property
	<PropID(57)>
	Public Property Peso As Decimal
		Get
			' Peso accepts any Decimal, negative values included, with no unit check.
			If l_Peso Then Return _Peso Else Throw NoInicializado("Peso")
		End Get
		Set(value As Decimal)
			l_Peso = True
			If _Peso <> value Then
				_Peso = value
				OnPropertyChanged("Peso")
			End If
		End Set
	End Property


    '==========================================================
    <PropID(58)>
    Public Property RelacionUdsOCU As Decimal
        Get
            If l_RelacionUdsOCU Then Return _RelacionUdsOCU Else Throw NoInicializado("RelacionUdsOCU")
        End Get
        Set(value As Decimal)
            l_RelacionUdsOCU = True
            If _RelacionUdsOCU <> value Then
                _RelacionUdsOCU = value
                OnPropertyChanged("RelacionUdsOCU")
            End If
        End Set
    End Property
    <PropID(59)>
	Public Property ID_ArticuloStock As Integer
		Get
			' ID_ArticuloStock and UdsArticuloStock have separate flags. Setting the ID does not
			' make the quantity readable.
			If l_ID_ArticuloStock Then
				Return _ID_ArticuloStock
			Else
				Throw NoInicializado("ID_ArticuloStock")
			End If
		End Get
		Set(value As Integer)
			l_ID_ArticuloStock = True
			If _ID_ArticuloStock <> value Then
				_ID_ArticuloStock = value
				OnPropertyChanged("ID_ArticuloStock")
			End If
		End Set
	End Property
    <PropID(60)>
	Public Property UdsArticuloStock As Decimal
		Get
			If l_UdsArticuloStock Then Return _UdsArticuloStock Else Throw NoInicializado("UdsArticuloStock")
		End Get
		Set(value As Decimal)
			l_UdsArticuloStock = True
			If _UdsArticuloStock <> value Then
				_UdsArticuloStock = value
				OnPropertyChanged("UdsArticuloStock")
			End If
		End Set
	End Property
	'==========================================================
	<PropID(61)>
	Public Property CopiasEtiquetasArticulo As cEnums.eArticulos_CopiasEtiquetas
        Get
            If l_CopiasEtiquetasArticulo Then Return _CopiasEtiquetasArticulo Else Throw NoInicializado("CopiasEtiquetasArticulo")
        End Get
        Set(value As cEnums.eArticulos_CopiasEtiquetas)
            l_CopiasEtiquetasArticulo = True
            If _CopiasEtiquetasArticulo <> value Then
                _CopiasEtiquetasArticulo = value
                OnPropertyChanged("CopiasEtiquetasArticulo")
            End If
        End Set
    End Property
    '=========================================
    <PropID(62)>
    Public Property CopiasEtiquetasEstanteria As Integer
        Get
            ' Unlike CopiasEtiquetasArticulo, which uses an enum type, this is a plain Integer, so
            ' any number, negatives included, is stored.
            If l_CopiasEtiquetasEstanteria Then Return _CopiasEtiquetasEstanteria Else Throw NoInicializado("CopiasEtiquetasEstanteria")
        End Get
        Set(value As Integer)
            l_CopiasEtiquetasEstanteria = True
            If _CopiasEtiquetasEstanteria <> value Then
                _CopiasEtiquetasEstanteria = value
                OnPropertyChanged("CopiasEtiquetasEstanteria")
            End If
        End Set
    End Property
    <PropID(63)>
    Public Property CopiasReceta As Integer
        Get
            ' Any Integer is stored here too. A value of 0 is kept as loaded like any other, not
            ' treated as unset.
            If l_CopiasReceta Then Return _CopiasReceta Else Throw NoInicializado("CopiasReceta")
        End Get
        Set(value As Integer)
            l_CopiasReceta = True
            If _CopiasReceta <> value Then
                _CopiasReceta = value
                OnPropertyChanged("CopiasReceta")
            End If
        End Set
    End Property
    '==========================================================
    <PropID(64)>
	Public Property MascaraTipoHosteleria As cEnums.eHosteleria_Tipo
		Get
			' MascaraTipoHosteleria is stored on this row alone. Assigning it does not write into
			' the Perfiles row.
			If l_MascaraTipoHosteleria Then Return _MascaraTipoHosteleria Else Throw NoInicializado("MascaraTipoHosteleria")
		End Get
		Set(value As cEnums.eHosteleria_Tipo)
			l_MascaraTipoHosteleria = True
			If _MascaraTipoHosteleria <> value Then
				_MascaraTipoHosteleria = value
				OnPropertyChanged("MascaraTipoHosteleria")
			End If
		End Set
	End Property
    <PropID(65)>
    Public Property OrdenImpresion As Integer
        Get
            ' OrdenImpresion is stored per row. Nothing in this class checks that the number is
            ' unique among rows.
            If l_OrdenImpresion Then Return _OrdenImpresion Else Throw NoInicializado("OrdenImpresion")
        End Get
        Set(value As Integer)
            l_OrdenImpresion = True
            If _OrdenImpresion <> value Then
                _OrdenImpresion = value
                OnPropertyChanged("OrdenImpresion")
            End If
        End Set
    End Property
    '==========================================================
	<PropID(66)>
	Public Property RegimenDefecto As cEnums.eArticulos_RegimenDefecto
        Get
            If l_RegimenDefecto Then Return _RegimenDefecto Else Throw NoInicializado("RegimenDefecto")
        End Get
        Set(value As cEnums.eArticulos_RegimenDefecto)
            l_RegimenDefecto = True
            If _RegimenDefecto <> value Then
                _RegimenDefecto = value
                OnPropertyChanged("RegimenDefecto")
            End If
        End Set
    End Property
    '==========================================================
    <PropID(67)>
    Public Property ID_AreaVenta As Integer
        Get
            ' Props has AreasVenta at 146, but SetValue has no case for it, so only this ID is
            ' loaded here.
            If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw NoInicializado("ID_AreaVenta")
        End Get
        Set(value As Integer)
            l_ID_AreaVenta = True
            If _ID_AreaVenta <> value Then
                _ID_AreaVenta = value
                OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property
    '==========================================================
    <PropID(68)>
    Public Property Ancho As Integer
        Get
            ' Ancho, Alto and Grueso are Integers with no bounds. Through SetValue a fractional
            ' measure loses its fraction, and a value beyond Integer range throws
            ' OverflowException.
            If l_Ancho Then Return _Ancho Else Throw NoInicializado("Ancho")
        End Get
        Set(value As Integer)
            l_Ancho = True
            If _Ancho <> value Then
                _Ancho = value
                OnPropertyChanged("Ancho")
            End If
        End Set
    End Property
    <PropID(69)>
    Public Property Alto As Integer
        Get
            If l_Alto Then Return _Alto Else Throw NoInicializado("Alto")
        End Get
        Set(value As Integer)
            l_Alto = True
            If _Alto <> value Then
                _Alto = value
                OnPropertyChanged("Alto")
            End If
        End Set
    End Property
    <PropID(70)>
    Public Property Grueso As Integer
        Get
            If l_Grueso Then Return _Grueso Else Throw NoInicializado("Grueso")
        End Get
        Set(value As Integer)
            l_Grueso = True
            If _Grueso <> value Then
                _Grueso = value
                OnPropertyChanged("Grueso")
            End If
        End Set
    End Property
    <PropID(71)>
    Public Property ObraCompleta As String
        Get
            ' ObraCompleta, Subtitulo and Menciones use the string pattern. Nothing becomes "",
            ' and only an ordinal difference raises a notification.
            If l_ObraCompleta Then Return _ObraCompleta Else Throw NoInicializado("ObraCompleta")
        End Get
        Set(value As String)
            l_ObraCompleta = True
            If value Is Nothing Then value = ""
            If _ObraCompleta IsNot Nothing Then
                If Not _ObraCompleta.Equals(value) Then
                    _ObraCompleta = value
                    OnPropertyChanged("ObraCompleta")
                End If
            Else
                _ObraCompleta = value
                OnPropertyChanged("ObraCompleta")
            End If
        End Set
    End Property
    <PropID(72)>
    Public Property Subtitulo As String
        Get
            If l_Subtitulo Then Return _Subtitulo Else Throw NoInicializado("Subtitulo")
        End Get
        Set(value As String)
            l_Subtitulo = True
            If value Is Nothing Then value = ""
            If _Subtitulo IsNot Nothing Then
                If Not _Subtitulo.Equals(value) Then
                    _Subtitulo = value
                    OnPropertyChanged("Subtitulo")
                End If
            Else
                _Subtitulo = value
                OnPropertyChanged("Subtitulo")
            End If
        End Set
    End Property
    <PropID(73)>
    Public Property Menciones As String
        Get
            If l_Menciones Then Return _Menciones Else Throw NoInicializado("Menciones")
        End Get
        Set(value As String)
            l_Menciones = True
            If value Is Nothing Then value = ""
            If _Menciones IsNot Nothing Then
                If Not _Menciones.Equals(value) Then
                    _Menciones = value
                    OnPropertyChanged("Menciones")
                End If
            Else
                _Menciones = value
                OnPropertyChanged("Menciones")
            End If
        End Set
    End Property
    <PropID(74)>
    Public Property PalabrasClave As String
        Get
            If l_PalabrasClave Then Return _PalabrasClave Else Throw NoInicializado("PalabrasClave")
        End Get
        Set(value As String)
            l_PalabrasClave = True
            If value Is Nothing Then value = ""
            If _PalabrasClave IsNot Nothing Then
                If Not _PalabrasClave.Equals(value) Then
                    _PalabrasClave = value
                    OnPropertyChanged("PalabrasClave")
                End If
            Else
                _PalabrasClave = value
                OnPropertyChanged("PalabrasClave")
            End If
        End Set
    End Property
    <PropID(75)>
    Public Property ID_Pais As Integer
        Get
            ' ID_Pais is a number only. Props has Paises at 147, with no SetValue case.
            If l_ID_Pais Then Return _ID_Pais Else Throw NoInicializado("ID_Pais")
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            If _ID_Pais <> value Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    <PropID(76)>
    Public Property Edicion As String
        Get
            If l_Edicion Then Return _Edicion Else Throw NoInicializado("Edicion")
        End Get
        Set(value As String)
            l_Edicion = True
            If value Is Nothing Then value = ""
            If _Edicion IsNot Nothing Then
                If Not _Edicion.Equals(value) Then
                    _Edicion = value
                    OnPropertyChanged("Edicion")
                End If
            Else
                _Edicion = value
                OnPropertyChanged("Edicion")
            End If
        End Set
    End Property
    <PropID(77)>
    Public Property FechaEdicion As Date
        Get
            ' Through SetValue a String is converted to Date with Visual Basic rules using the
            ' current culture. A string that cannot be parsed throws InvalidCastException before
            ' the setter runs, so the flag stays as it was.
            If l_FechaEdicion Then Return _FechaEdicion Else Throw NoInicializado("FechaEdicion")
        End Get
        Set(value As Date)
            l_FechaEdicion = True
            If _FechaEdicion <> value Then
                _FechaEdicion = value
                OnPropertyChanged("FechaEdicion")
            End If
        End Set
    End Property
    <PropID(78)>
    Public Property Paginas As Integer
        Get
            ' Paginas is an Integer. A Long above Integer.MaxValue passed through SetValue throws
            ' OverflowException, and the property keeps its previous state.
            If l_Paginas Then Return _Paginas Else Throw NoInicializado("Paginas")
        End Get
        Set(value As Integer)
            l_Paginas = True
            If _Paginas <> value Then
                _Paginas = value
                OnPropertyChanged("Paginas")
            End If
        End Set
    End Property
    <PropID(79)>
    Public Property Volumenes As Integer
        Get
            If l_Volumenes Then Return _Volumenes Else Throw NoInicializado("Volumenes")
        End Get
        Set(value As Integer)
            l_Volumenes = True
            If _Volumenes <> value Then
                _Volumenes = value
                OnPropertyChanged("Volumenes")
            End If
        End Set
    End Property
    <PropID(80)>
    Public Property NumeroVolumen As String
        Get
            ' NumeroVolumen is text, so "01" and "1" differ and replacing one with the other is
            ' announced. Volumenes, an Integer, is stored separately.
            If l_NumeroVolumen Then Return _NumeroVolumen Else Throw NoInicializado("NumeroVolumen")
        End Get
        Set(value As String)
            l_NumeroVolumen = True
            If value Is Nothing Then value = ""
            If _NumeroVolumen IsNot Nothing Then
                If Not _NumeroVolumen.Equals(value) Then
                    _NumeroVolumen = value
                    OnPropertyChanged("NumeroVolumen")
                End If
            Else
                _NumeroVolumen = value
                OnPropertyChanged("NumeroVolumen")
            End If
        End Set
    End Property
    <PropID(81)>
    Public Property ID_Coleccion As Integer
        Get
            ' ID_Coleccion and NumeroColeccion are independent. One is an Integer ID, the other
            ' free text, and neither setter touches the other.
            If l_ID_Coleccion Then Return _ID_Coleccion Else Throw NoInicializado("ID_Coleccion")
        End Get
        Set(value As Integer)
            l_ID_Coleccion = True
            If _ID_Coleccion <> value Then
                _ID_Coleccion = value
                OnPropertyChanged("ID_Coleccion")
            End If
        End Set
    End Property
    <PropID(82)>
    Public Property NumeroColeccion As String
        Get
            If l_NumeroColeccion Then Return _NumeroColeccion Else Throw NoInicializado("NumeroColeccion")
        End Get
        Set(value As String)
            l_NumeroColeccion = True
            If value Is Nothing Then value = ""
            If _NumeroColeccion IsNot Nothing Then
                If Not _NumeroColeccion.Equals(value) Then
                    _NumeroColeccion = value
                    OnPropertyChanged("NumeroColeccion")
                End If
            Else
                _NumeroColeccion = value
                OnPropertyChanged("NumeroColeccion")
            End If
        End Set
    End Property
    <PropID(83)>
    Public Property Fande_Audiencia As Integer
        Get
            ' The Fande_ Integer properties, from Fande_Audiencia to Fande_TipoProducto, share
            ' this pattern. Each stores any number with its own flag and notification name.
            If l_Fande_Audiencia Then Return _Fande_Audiencia Else Throw NoInicializado("Fande_Audiencia")
        End Get
        Set(value As Integer)
            l_Fande_Audiencia = True
            If _Fande_Audiencia <> value Then
                _Fande_Audiencia = value
                OnPropertyChanged("Fande_Audiencia")
            End If
        End Set
    End Property
    <PropID(84)>
    Public Property Fande_NivelLectura As Integer
        Get
            If l_Fande_NivelLectura Then Return _Fande_NivelLectura Else Throw NoInicializado("Fande_NivelLectura")
        End Get
        Set(value As Integer)
            l_Fande_NivelLectura = True
            If _Fande_NivelLectura <> value Then
                _Fande_NivelLectura = value
                OnPropertyChanged("Fande_NivelLectura")
            End If
        End Set
    End Property
    <PropID(85)>
    Public Property NivelTexto As Integer
        Get
            If l_NivelTexto Then Return _NivelTexto Else Throw NoInicializado("NivelTexto")
        End Get
        Set(value As Integer)
            l_NivelTexto = True
            If _NivelTexto <> value Then
                _NivelTexto = value
                OnPropertyChanged("NivelTexto")
            End If
        End Set
    End Property
    <PropID(86)>
    Public Property ID_Curso As Integer
        Get
            If l_ID_Curso Then Return _ID_Curso Else Throw NoInicializado("ID_Curso")
        End Get
        Set(value As Integer)
            l_ID_Curso = True
            If _ID_Curso <> value Then
                _ID_Curso = value
                OnPropertyChanged("ID_Curso")
            End If
        End Set
    End Property
    <PropID(87)>
    Public Property ID_Asignatura As Integer
        Get
            If l_ID_Asignatura Then Return _ID_Asignatura Else Throw NoInicializado("ID_Asignatura")
        End Get
        Set(value As Integer)
            l_ID_Asignatura = True
            If _ID_Asignatura <> value Then
                _ID_Asignatura = value
                OnPropertyChanged("ID_Asignatura")
            End If
        End Set
    End Property
    <PropID(88)>
    Public Property ComunidadAutonoma As Integer
        Get
            ' ComunidadAutonoma is an Integer, not text, so a String passed through SetValue must
            ' parse as a number or it throws.
            If l_ComunidadAutonoma Then Return _ComunidadAutonoma Else Throw NoInicializado("ComunidadAutonoma")
        End Get
        Set(value As Integer)
            l_ComunidadAutonoma = True
            If _ComunidadAutonoma <> value Then
                _ComunidadAutonoma = value
                OnPropertyChanged("ComunidadAutonoma")
            End If
        End Set
    End Property
    <PropID(89)>
    Public Property Fande_IdiomaOriginal As Integer
        Get
            If l_Fande_IdiomaOriginal Then Return _Fande_IdiomaOriginal Else Throw NoInicializado("Fande_IdiomaOriginal")
        End Get
        Set(value As Integer)
            l_Fande_IdiomaOriginal = True
            If _Fande_IdiomaOriginal <> value Then
                _Fande_IdiomaOriginal = value
                OnPropertyChanged("Fande_IdiomaOriginal")
            End If
        End Set
    End Property
    <PropID(90)>
    Public Property Fande_IdiomaPublicacion As Integer
        Get
            If l_Fande_IdiomaPublicacion Then Return _Fande_IdiomaPublicacion Else Throw NoInicializado("Fande_IdiomaPublicacion")
        End Get
        Set(value As Integer)
            l_Fande_IdiomaPublicacion = True
            If _Fande_IdiomaPublicacion <> value Then
                _Fande_IdiomaPublicacion = value
                OnPropertyChanged("Fande_IdiomaPublicacion")
            End If
        End Set
    End Property
    <PropID(91)>
    Public Property Fande_Encuadernacion As Integer
        Get
            If l_Fande_Encuadernacion Then Return _Fande_Encuadernacion Else Throw NoInicializado("Fande_Encuadernacion")
        End Get
        Set(value As Integer)
            l_Fande_Encuadernacion = True
            If _Fande_Encuadernacion <> value Then
                _Fande_Encuadernacion = value
                OnPropertyChanged("Fande_Encuadernacion")
            End If
        End Set
    End Property
    <PropID(92)>
    Public Property DatosCubierta As String
        Get
            ' DatosCubierta, DatosIlustraciones and DatosMedio are free text, with Nothing stored
            ' as "".
            If l_DatosCubierta Then Return _DatosCubierta Else Throw NoInicializado("DatosCubierta")
        End Get
        Set(value As String)
            l_DatosCubierta = True
            If value Is Nothing Then value = ""
            If _DatosCubierta IsNot Nothing Then
                If Not _DatosCubierta.Equals(value) Then
                    _DatosCubierta = value
                    OnPropertyChanged("DatosCubierta")
                End If
            Else
                _DatosCubierta = value
                OnPropertyChanged("DatosCubierta")
            End If
        End Set
    End Property
    <PropID(93)>
    Public Property NumIlustracionesColor As Integer
        Get
            ' NumIlustracionesColor is stored without any check against DatosIlustraciones.
            If l_NumIlustracionesColor Then Return _NumIlustracionesColor Else Throw NoInicializado("NumIlustracionesColor")
        End Get
        Set(value As Integer)
            l_NumIlustracionesColor = True
            If _NumIlustracionesColor <> value Then
                _NumIlustracionesColor = value
                OnPropertyChanged("NumIlustracionesColor")
            End If
        End Set
    End Property
    <PropID(94)>
    Public Property DatosIlustraciones As String
        Get
            If l_DatosIlustraciones Then Return _DatosIlustraciones Else Throw NoInicializado("DatosIlustraciones")
        End Get
        Set(value As String)
            l_DatosIlustraciones = True
            If value Is Nothing Then value = ""
            If _DatosIlustraciones IsNot Nothing Then
                If Not _DatosIlustraciones.Equals(value) Then
                    _DatosIlustraciones = value
                    OnPropertyChanged("DatosIlustraciones")
                End If
            Else
                _DatosIlustraciones = value
                OnPropertyChanged("DatosIlustraciones")
            End If
        End Set
    End Property
    <PropID(95)>
    Public Property Fande_TipoProducto As Integer
        Get
            If l_Fande_TipoProducto Then Return _Fande_TipoProducto Else Throw NoInicializado("Fande_TipoProducto")
        End Get
        Set(value As Integer)
            l_Fande_TipoProducto = True
            If _Fande_TipoProducto <> value Then
                _Fande_TipoProducto = value
                OnPropertyChanged("Fande_TipoProducto")
            End If
        End Set
    End Property
    <PropID(96)>
    Public Property GestionStock As cEnums.ePerfiles_GestionStock
        Get
            ' GestionStock and AutoStk are stored on this row. Setting them does not change the
            ' Perfiles row, so the two can hold different values.
            If l_GestionStock Then Return _GestionStock Else Throw NoInicializado("GestionStock")
        End Get
        Set(value As cEnums.ePerfiles_GestionStock)
            l_GestionStock = True
            If _GestionStock <> value Then
                _GestionStock = value
                OnPropertyChanged("GestionStock")
            End If
        End Set
    End Property
    <PropID(97)>
    Public Property DatosMedio As String
        Get
            If l_DatosMedio Then Return _DatosMedio Else Throw NoInicializado("DatosMedio")
        End Get
        Set(value As String)
            l_DatosMedio = True
            If value Is Nothing Then value = ""
            If _DatosMedio IsNot Nothing Then
                If Not _DatosMedio.Equals(value) Then
                    _DatosMedio = value
                    OnPropertyChanged("DatosMedio")
                End If
            Else
                _DatosMedio = value
                OnPropertyChanged("DatosMedio")
            End If
        End Set
    End Property
    <PropID(98)>
    Public Property ProximoPrecio As Decimal
        Get
            ' ProximoPrecio and FechaDeCambio are separate values. Nothing here moves
            ' ProximoPrecio into PrecioBase when FechaDeCambio is reached.
            If l_ProximoPrecio Then Return _ProximoPrecio Else Throw NoInicializado("ProximoPrecio")
        End Get
        Set(value As Decimal)
            l_ProximoPrecio = True
            If _ProximoPrecio <> value Then
                _ProximoPrecio = value
                OnPropertyChanged("ProximoPrecio")
            End If
        End Set
    End Property
    <PropID(99)>
    Public Property FechaDeCambio As Date
        Get
            If l_FechaDeCambio Then Return _FechaDeCambio Else Throw NoInicializado("FechaDeCambio")
        End Get
        Set(value As Date)
            l_FechaDeCambio = True
            If _FechaDeCambio <> value Then
                _FechaDeCambio = value
                OnPropertyChanged("FechaDeCambio")
            End If
        End Set
    End Property
    <PropID(100)>
    Public Property FechaDisponibilidad As Date
        Get
            ' No order between FechaDisponibilidad and FechaInicioVenta is checked, so either may
            ' be later than the other.
            If l_FechaDisponibilidad Then Return _FechaDisponibilidad Else Throw NoInicializado("FechaDisponibilidad")
        End Get
        Set(value As Date)
            l_FechaDisponibilidad = True
            If _FechaDisponibilidad <> value Then
                _FechaDisponibilidad = value
                OnPropertyChanged("FechaDisponibilidad")
            End If
        End Set
    End Property
    <PropID(101)>
    Public Property Cod_InfoTarifa As Integer
        Get
            If l_Cod_InfoTarifa Then Return _Cod_InfoTarifa Else Throw NoInicializado("Cod_InfoTarifa")
        End Get
        Set(value As Integer)
            l_Cod_InfoTarifa = True
            If _Cod_InfoTarifa <> value Then
                _Cod_InfoTarifa = value
                OnPropertyChanged("Cod_InfoTarifa")
            End If
        End Set
    End Property
    <PropID(102)>
    Public Property FechaInicioVenta As Date
        Get
            If l_FechaInicioVenta Then Return _FechaInicioVenta Else Throw NoInicializado("FechaInicioVenta")
        End Get
        Set(value As Date)
            l_FechaInicioVenta = True
            If _FechaInicioVenta <> value Then
                _FechaInicioVenta = value
                OnPropertyChanged("FechaInicioVenta")
            End If
        End Set
    End Property
    <PropID(103)>
    Public Property AutoStk As cEnums.ePerfiles_AutoStk
        Get
            If l_AutoStk Then Return _AutoStk Else Throw NoInicializado("AutoStk")
        End Get
        Set(value As cEnums.ePerfiles_AutoStk)
            l_AutoStk = True
            If _AutoStk <> value Then
                _AutoStk = value
                OnPropertyChanged("AutoStk")
            End If
        End Set
    End Property
    <PropID(104)>
    Public Property PorcentajePuntos As Decimal
        Get
            ' PorcentajePuntos accepts any Decimal. No scale is enforced, so 5 and 0.05 are both
            ' stored as given.
            If l_PorcentajePuntos Then Return _PorcentajePuntos Else Throw NoInicializado("PorcentajePuntos")
        End Get
        Set(value As Decimal)
            l_PorcentajePuntos = True
            If _PorcentajePuntos <> value Then
                _PorcentajePuntos = value
                OnPropertyChanged("PorcentajePuntos")
            End If
        End Set
    End Property
    <PropID(105)>
    Public Property Nexo As String
        Get
            If l_Nexo Then Return _Nexo Else Throw NoInicializado("Nexo")
        End Get
        Set(value As String)
            l_Nexo = True
            If value Is Nothing Then value = ""
            If _Nexo IsNot Nothing Then
                If Not _Nexo.Equals(value) Then
                    _Nexo = value
                    OnPropertyChanged("Nexo")
                End If
            Else
                _Nexo = value
                OnPropertyChanged("Nexo")
            End If
        End Set
    End Property
    <PropID(106)>
    Public Property URL_Web As String
        Get
            ' URL_Web is stored as plain text. No format check is made, and an empty string is
            ' kept as loaded.
            If l_URL_Web Then Return _URL_Web Else Throw NoInicializado("URL_Web")
        End Get
        Set(value As String)
            l_URL_Web = True
            If value Is Nothing Then value = ""
            If _URL_Web IsNot Nothing Then
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value
                    OnPropertyChanged("URL_Web")
                End If
            Else
                _URL_Web = value
                OnPropertyChanged("URL_Web")
            End If
        End Set
    End Property
    <PropID(107)>
    Public Property Descripcion As String
        Get
            If l_Descripcion Then Return _Descripcion Else Throw NoInicializado("Descripcion")
        End Get
        Set(value As String)
            l_Descripcion = True
            If value Is Nothing Then value = ""
            If _Descripcion IsNot Nothing Then
                If Not _Descripcion.Equals(value) Then
                    _Descripcion = value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                _Descripcion = value
                OnPropertyChanged("Descripcion")
            End If
        End Set
    End Property
    <PropID(108)>
    Public Property ID_Empresa As Integer
        Get
            ' ID_Empresa is only a number here. Props has Empresas at 148, with no SetValue case.
            If l_ID_Empresa Then Return _ID_Empresa Else Throw NoInicializado("ID_Empresa")
        End Get
        Set(value As Integer)
            l_ID_Empresa = True
            If _ID_Empresa <> value Then
                _ID_Empresa = value
                OnPropertyChanged("ID_Empresa")
            End If
        End Set
    End Property
    <PropID(109)>
    Public Property Comentario As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(value As String)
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
    <PropID(110)>
    Public Property Color As Integer
        Get
            ' Color is an Integer, and any value, negatives included, is stored as given.
            If l_Color Then Return _Color Else Throw NoInicializado("Color")
        End Get
        Set(value As Integer)
            l_Color = True
            If _Color <> value Then
                _Color = value
                OnPropertyChanged("Color")
            End If
        End Set
    End Property
    <PropID(111)>
    Public Property ID_TipoTratamiento As Integer
        Get
            If l_ID_TipoTratamiento Then Return _ID_TipoTratamiento Else Throw NoInicializado("ID_TipoTratamiento")
        End Get
        Set(value As Integer)
            l_ID_TipoTratamiento = True
            If _ID_TipoTratamiento <> value Then
                _ID_TipoTratamiento = value
                OnPropertyChanged("ID_TipoTratamiento")
            End If
        End Set
    End Property
    <PropID(112)>
    Public Property ID_TipoPaqueteCircuito As Integer
        Get
            If l_ID_TipoPaqueteCircuito Then Return _ID_TipoPaqueteCircuito Else Throw NoInicializado("ID_TipoPaqueteCircuito")
        End Get
        Set(value As Integer)
            l_ID_TipoPaqueteCircuito = True
            If _ID_TipoPaqueteCircuito <> value Then
                _ID_TipoPaqueteCircuito = value
                OnPropertyChanged("ID_TipoPaqueteCircuito")
            End If
        End Set
    End Property
    <PropID(113)>
    Public Property OcupacionMaximaDia As Integer
        Get
            ' OcupacionMaximaDia has no lower bound. 0 and negative values are stored and reported
            ' like any other change.
            If l_OcupacionMaximaDia Then Return _OcupacionMaximaDia Else Throw NoInicializado("OcupacionMaximaDia")
        End Get
        Set(value As Integer)
            l_OcupacionMaximaDia = True
            If _OcupacionMaximaDia <> value Then
                _OcupacionMaximaDia = value
                OnPropertyChanged("OcupacionMaximaDia")
            End If
        End Set
    End Property
    '==========================================================
	<PropID(114)>
	Public Property DuracionPreparacion As Hora
		Get
			' Unlike the other getters, these also return when NoThrow is true. That can hand back
			' Nothing for a duration that was never set.
			If l_DuracionPreparacion OrElse NoThrow Then Return _DuracionPreparacion Else Throw NoInicializado("DuracionPreparacion")
		End Get
		Set(value As Hora)
			' The flag is set first, so assigning Nothing still marks the duration as loaded.
			' Later reads then return Nothing without throwing.
			l_DuracionPreparacion = True
			If _DuracionPreparacion IsNot Nothing Then
				' The comparison goes through Hora's own Equals, so what counts as a change
				' depends on that method.
				If Not _DuracionPreparacion.Equals(value) Then
					_DuracionPreparacion = value
					OnPropertyChanged("DuracionPreparacion")
				End If
			Else
				' Nothing assigned over Nothing is not a change, so no notification is raised.
				If value IsNot Nothing Then
					_DuracionPreparacion = value
					OnPropertyChanged("DuracionPreparacion")
				End If
			End If
		End Set
	End Property
	<PropID(115)>
	Public Property DuracionTotal As Hora
		Get
			' Nothing here compares DuracionTotal with DuracionPreparacion or TiempoTrabajador.
			' Each is held on its own.
			If l_DuracionTotal OrElse NoThrow Then Return _DuracionTotal Else Throw NoInicializado("DuracionTotal")
		End Get
		Set(value As Hora)
			l_DuracionTotal = True
			If _DuracionTotal IsNot Nothing Then
				If Not _DuracionTotal.Equals(value) Then
					_DuracionTotal = value
					OnPropertyChanged("DuracionTotal")
				End If
			Else
				If value IsNot Nothing Then
					_DuracionTotal = value
					OnPropertyChanged("DuracionTotal")
				End If
			End If
		End Set
	End Property
    <PropID(116)>
	Public Property TiempoTrabajador As Hora
		Get
			If l_TiempoTrabajador OrElse NoThrow Then Return _TiempoTrabajador Else Throw NoInicializado("TiempoTrabajador")
		End Get
		Set(value As Hora)
			l_TiempoTrabajador = True
			' If a Hora is stored and Nothing is assigned, the branch above calls the stored
			' Hora's Equals with Nothing. Whether the field then becomes Nothing depends on what
			' that Equals returns.
			If _TiempoTrabajador IsNot Nothing Then
				If Not _TiempoTrabajador.Equals(value) Then
					_TiempoTrabajador = value
					OnPropertyChanged("TiempoTrabajador")
				End If
			Else
				If value IsNot Nothing Then
					_TiempoTrabajador = value
					OnPropertyChanged("TiempoTrabajador")
				End If
			End If
		End Set
	End Property
    '====================================================
    <PropID(117)>
	Public Property ID_ArticuloEcoTasas As Integer
		Get
			' ID_ArticuloEcoTasas and ID_ArticuloEnvase are plain IDs. No row for either is held
			' in this class.
			If l_ID_ArticuloEcoTasas Then
				Return _ID_ArticuloEcoTasas
			Else
				Throw NoInicializado("ID_ArticuloEcoTasas")
			End If
		End Get
		Set(value As Integer)
			l_ID_ArticuloEcoTasas = True
			If _ID_ArticuloEcoTasas <> value Then
				_ID_ArticuloEcoTasas = value
				OnPropertyChanged("ID_ArticuloEcoTasas")
			End If
		End Set
	End Property
	<PropID(118)>
	Public Property ID_ArticuloEnvase As Integer
		Get
			If l_ID_ArticuloEnvase Then
				Return _ID_ArticuloEnvase
			Else
				Throw NoInicializado("ID_ArticuloEnvase")
			End If
		End Get
		Set(value As Integer)
			l_ID_ArticuloEnvase = True
			If _ID_ArticuloEnvase <> value Then
				_ID_ArticuloEnvase = value
				OnPropertyChanged("ID_ArticuloEnvase")
			End If
		End Set
	End Property
	<PropID(119)>
	Public Property PrecioEcoTasas As Decimal
        Get
            ' PrecioEcoTasas is stored as given. No setter reads OpcionesEcoTasas or
            ' ID_ArticuloEcoTasas to fill it.
            If l_PrecioEcoTasas Then Return _PrecioEcoTasas Else Throw NoInicializado("PrecioEcoTasas")
        End Get
        Set(value As Decimal)
            l_PrecioEcoTasas = True
            If _PrecioEcoTasas <> value Then
                _PrecioEcoTasas = value
                OnPropertyChanged("PrecioEcoTasas")
            End If
        End Set
	End Property
	<PropID(120)>
	Public Property OpcionesEcoTasas As cEnums.eArticulos_OpcionesEcoTasas
        Get
            If l_OpcionesEcoTasas Then Return _OpcionesEcoTasas Else Throw NoInicializado("OpcionesEcoTasas")
        End Get
        Set(value As cEnums.eArticulos_OpcionesEcoTasas)
            l_OpcionesEcoTasas = True
            If _OpcionesEcoTasas <> value Then
                _OpcionesEcoTasas = value
                OnPropertyChanged("OpcionesEcoTasas")
            End If
        End Set
    End Property
	'===========================================================
	<PropID(121)>
	Public Property PorcentajeIVA As Decimal
        Get
            ' PorcentajeIVA accepts any Decimal, so 21 and 0.21 are both stored without a range
            ' check.
            If l_PorcentajeIVA Then Return _PorcentajeIVA Else Throw NoInicializado("PorcentajeIVA")
        End Get
        Set(value As Decimal)
            l_PorcentajeIVA = True
            If _PorcentajeIVA <> value Then
                _PorcentajeIVA = value
                OnPropertyChanged("PorcentajeIVA")
            End If
        End Set
    End Property
	<PropID(122)>
	Public Property PorcentajeRE As Decimal
        Get
            If l_PorcentajeRE Then Return _PorcentajeRE Else Throw NoInicializado("PorcentajeRE")
        End Get
        Set(value As Decimal)
            l_PorcentajeRE = True
            If _PorcentajeRE <> value Then
                _PorcentajeRE = value
                OnPropertyChanged("PorcentajeRE")
            End If
        End Set
    End Property
	<PropID(123)>
	Public Property PrecioImp As Decimal
		Get
			If l_PrecioImp Then
				Return _PrecioImp
			Else
				Throw NoInicializado("PrecioImp")
			End If
		End Get
		Set(value As Decimal)
			' PrecioBase, PorcentajeIVA, PorcentajeRE and PrecioImp are each stored as assigned.
			' No setter here recomputes one from the others.
			l_PrecioImp = True
			If _PrecioImp <> value Then
				_PrecioImp = value
				OnPropertyChanged("PrecioImp")
			End If
		End Set
	End Property
	<PropID(124)>
	Public Property EsPrecioFinal As Integer
		Get
			' EsPrecioFinal is an Integer, so the setter stores any number as given, not just 0 or
			' 1.
			If l_EsPrecioFinal Then Return _EsPrecioFinal Else Throw NoInicializado("EsPrecioFinal")
		End Get
		Set(value As Integer)
			l_EsPrecioFinal = True
			If _EsPrecioFinal <> value Then
				_EsPrecioFinal = value
				OnPropertyChanged("EsPrecioFinal")
			End If
		End Set
	End Property
	'=============================================================
	<PropID(125)>
	Public Property UdsDoc As Decimal
		Get
			' UdsDoc and PrecioFijoDoc are held apart from the catalogue prices and have their own
			' flags.
			If l_UdsDoc Then Return _UdsDoc Else Throw NoInicializado("UdsDoc")
		End Get
		Set(value As Decimal)
			l_UdsDoc = True
			If _UdsDoc <> value Then
				_UdsDoc = value
				OnPropertyChanged("UdsDoc")
			End If
		End Set
	End Property
	<PropID(126)>
	Public Property PrecioFijoDoc As Decimal
		Get
			If l_PrecioFijoDoc Then Return _PrecioFijoDoc Else Throw NoInicializado("PrecioFijoDoc")
		End Get
		Set(value As Decimal)
			l_PrecioFijoDoc = True
			If _PrecioFijoDoc <> value Then
				_PrecioFijoDoc = value
				OnPropertyChanged("PrecioFijoDoc")
			End If
		End Set
	End Property
    '==================================================================
    <PropID(127)>
	Public Property TipoFichaCadena As String
		Get
			' TipoFichaCadena uses the string pattern. Nothing is stored as "", and the first
			' assignment is always announced.
			If l_TipoFichaCadena Then Return _TipoFichaCadena Else Throw NoInicializado("TipoFichaCadena")
		End Get
		Set(value As String)
			l_TipoFichaCadena = True
			If value Is Nothing Then value = ""
			If _TipoFichaCadena IsNot Nothing Then
				If Not _TipoFichaCadena.Equals(value) Then
					_TipoFichaCadena = value
					OnPropertyChanged("TipoFichaCadena")
				End If
			Else
				_TipoFichaCadena = value
				OnPropertyChanged("TipoFichaCadena")
			End If
		End Set
	End Property
	''' <summary>
	''' The gap after 127 exists because 128 is Articulos_Agrupado in Props, and it has no property
	''' in this class.
	''' </summary>
	<PropID(129)>
	Public Property Perfiles As Perfiles_NET_Row
		Get
			' Returns Nothing until a row is assigned and never throws.
			Return _Perfiles
		End Get
		Set(value As Perfiles_NET_Row)
			' ChangeHandlers is given the old row before the field is overwritten. After the
			' assignment the old reference would be gone and both arguments would be the new row.
			ChangeHandlers(_Perfiles, value)
			_Perfiles = value
			' This is raised on every assignment, even when the same row is assigned again,
			' because there is no equality check as in the value properties.
			OnPropertyChanged("Perfiles")
		End Set
	End Property
	''' <summary>
	''' After this one the PropIDs resume at 156. MenuRest, ProveedoresDelegacion and
	''' Grupos_EstadoDelegacion hold 153 to 155 in Props with no property here.
	''' </summary>
	<PropID(152)>
	Public Property ArtDelegaciones As ArtDelegaciones_NET_Row
		Get
			' Returns Nothing until a row is assigned and never throws. The Delegacion value
			' properties below keep their own flags and are not filled from this row.
			Return _ArtDelegaciones
		End Get
		Set(value As ArtDelegaciones_NET_Row)
			' As in Perfiles, ChangeHandlers has to see the old row, so it runs before the field
			' is replaced.
			ChangeHandlers(_ArtDelegaciones, value)
			_ArtDelegaciones = value
			OnPropertyChanged("ArtDelegaciones")
		End Set
	End Property
	'======================================================================
	<PropID(156)>
	Public Property CosteDelegacion As Decimal
		Get
			' CosteDelegacion and the other Delegacion values are separate from their Base
			' counterparts. Loading CosteBase leaves CosteDelegacion throwing until it is
			' assigned.
			If l_CosteDelegacion Then
				Return _CosteDelegacion
			Else
				Throw NoInicializado("CosteDelegacion")
			End If
		End Get
		Set(value As Decimal)
			l_CosteDelegacion = True
			If _CosteDelegacion <> value Then
				_CosteDelegacion = value
				OnPropertyChanged("CosteDelegacion")
			End If
		End Set
	End Property
	<PropID(157)>
	Public Property CosteUltimoDelegacion As Decimal
		Get
			If l_CosteUltimoDelegacion Then
				Return _CosteUltimoDelegacion
			Else
				Throw NoInicializado("CosteUltimoDelegacion")
			End If
		End Get
		Set(value As Decimal)
			l_CosteUltimoDelegacion = True
			If _CosteUltimoDelegacion <> value Then
				_CosteUltimoDelegacion = value
				OnPropertyChanged("CosteUltimoDelegacion")
			End If
		End Set
	End Property
    <PropID(158)>
	Public Property CostePonderadoDelegacion As Decimal
		Get
			If l_CostePonderadoDelegacion Then
				Return _CostePonderadoDelegacion
			Else
				Throw NoInicializado("CostePonderadoDelegacion")
			End If
		End Get
		Set(value As Decimal)
			l_CostePonderadoDelegacion = True
			If _CostePonderadoDelegacion <> value Then
				_CostePonderadoDelegacion = value
				OnPropertyChanged("CostePonderadoDelegacion")
			End If
		End Set
	End Property
	<PropID(159)>
	Public Property PrecioDelegacion As Decimal
		Get
			If l_PrecioDelegacion Then
				Return _PrecioDelegacion
			Else
				Throw NoInicializado("PrecioDelegacion")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioDelegacion = True
			If _PrecioDelegacion <> value Then
				_PrecioDelegacion = value
				OnPropertyChanged("PrecioDelegacion")
			End If
		End Set
	End Property
	<PropID(160)>
	Public Property ID_ProveedorDelegacion As Integer
		Get
			If l_ID_ProveedorDelegacion Then
				Return _ID_ProveedorDelegacion
			Else
				Throw NoInicializado("ID_ProveedorDelegacion")
			End If
		End Get
		Set(value As Integer)
			l_ID_ProveedorDelegacion = True
			If _ID_ProveedorDelegacion <> value Then
				_ID_ProveedorDelegacion = value
				OnPropertyChanged("ID_ProveedorDelegacion")
			End If
		End Set
	End Property
	<PropID(161)>
	Public Property ID_EstadoDelegacion As Integer
		Get
			If l_ID_EstadoDelegacion Then
				Return _ID_EstadoDelegacion
			Else
				Throw NoInicializado("ID_EstadoDelegacion")
			End If
		End Get
		Set(value As Integer)
			l_ID_EstadoDelegacion = True
			If _ID_EstadoDelegacion <> value Then
				_ID_EstadoDelegacion = value
				OnPropertyChanged("ID_EstadoDelegacion")
			End If
		End Set
	End Property
	<PropID(162)>
	Public Property TieneStockEspecial As Integer
		Get
			If l_TieneStockEspecial Then
				Return _TieneStockEspecial
			Else
				Throw NoInicializado("TieneStockEspecial")
			End If
		End Get
		Set(value As Integer)
			' TieneStockEspecial, EsGenerico and EsMenu are Integers as well, and any number is
			' stored as given.
			l_TieneStockEspecial = True
			If _TieneStockEspecial <> value Then
				_TieneStockEspecial = value
				OnPropertyChanged("TieneStockEspecial")
			End If
		End Set
	End Property
	<PropID(163)>
	Public Property EsGenerico As Integer
		Get
			If l_EsGenerico Then
				Return _EsGenerico
			Else
				Throw NoInicializado("EsGenerico")
			End If
		End Get
		Set(value As Integer)
			l_EsGenerico = True
			If _EsGenerico <> value Then
				_EsGenerico = value
				OnPropertyChanged("EsGenerico")
			End If
		End Set
	End Property
	<PropID(164)>
	Public Property EsMenu As Integer
		Get
			If l_EsMenu Then
				Return _EsMenu
			Else
				Throw NoInicializado("EsMenu")
			End If
		End Get
		Set(value As Integer)
			l_EsMenu = True
			If _EsMenu <> value Then
				_EsMenu = value
				OnPropertyChanged("EsMenu")
			End If
		End Set
	End Property
	<PropID(165)>
	Public Property PrecioTarifaAux1 As Decimal
		Get
			' PrecioTarifaAux1 to PrecioTarifaAux5 each have their own flag. The TarifasAux
			' members in Props have no SetValue case, so no related row is loaded here.
			If l_PrecioTarifaAux1 Then
				Return _PrecioTarifaAux1
			Else
				Throw NoInicializado("PrecioTarifaAux1")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioTarifaAux1 = True
			If _PrecioTarifaAux1 <> value Then
				_PrecioTarifaAux1 = value
				OnPropertyChanged("PrecioTarifaAux1")
			End If
		End Set
	End Property
	<PropID(166)>
	Public Property PrecioTarifaAux2 As Decimal
		Get
			If l_PrecioTarifaAux2 Then
				Return _PrecioTarifaAux2
			Else
				Throw NoInicializado("PrecioTarifaAux2")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioTarifaAux2 = True
			If _PrecioTarifaAux2 <> value Then
				_PrecioTarifaAux2 = value
				OnPropertyChanged("PrecioTarifaAux2")
			End If
		End Set
	End Property
	<PropID(167)>
	Public Property PrecioTarifaAux3 As Decimal
		Get
			If l_PrecioTarifaAux3 Then
				Return _PrecioTarifaAux3
			Else
				Throw NoInicializado("PrecioTarifaAux3")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioTarifaAux3 = True
			If _PrecioTarifaAux3 <> value Then
				_PrecioTarifaAux3 = value
				OnPropertyChanged("PrecioTarifaAux3")
			End If
		End Set
	End Property
	<PropID(168)>
	Public Property PrecioTarifaAux4 As Decimal
		Get
			If l_PrecioTarifaAux4 Then
				Return _PrecioTarifaAux4
			Else
				Throw NoInicializado("PrecioTarifaAux4")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioTarifaAux4 = True
			If _PrecioTarifaAux4 <> value Then
				_PrecioTarifaAux4 = value
				OnPropertyChanged("PrecioTarifaAux4")
			End If
		End Set
	End Property
	<PropID(169)>
	Public Property PrecioTarifaAux5 As Decimal
		Get
			' PrecioTarifaAux5 is the last member that SetValue dispatches on. Its Props number is
			' 169, matching its PropID.
			If l_PrecioTarifaAux5 Then
				Return _PrecioTarifaAux5
			Else
				Throw NoInicializado("PrecioTarifaAux5")
			End If
		End Get
		Set(value As Decimal)
			l_PrecioTarifaAux5 = True
			If _PrecioTarifaAux5 <> value Then
				_PrecioTarifaAux5 = value
				OnPropertyChanged("PrecioTarifaAux5")
			End If
		End Set
	End Property
    '===================Ojo, estos son provisionales
    Public Property ArticulosLocal As ArticulosRow
		Get
			' There is no loaded flag, so this reads Nothing until a row is assigned.
			Return _ArticulosLocal
		End Get
		Set(value As ArticulosRow)
			' ChangeHandlers runs before the field is replaced, for the same reason as in
			' Perfiles.
			ChangeHandlers(_ArticulosLocal, value)
			' Unlike the Perfiles and ArtDelegaciones fields, _ArticulosLocal has no Props number,
			' so SetValue never replaces it.
			_ArticulosLocal = value
			OnPropertyChanged("ArticulosLocal")
		End Set
	End Property
#End Region

    '==========================================================
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        ' Hands the value to the typed property named by its Props number. xValue is converted at
        ' run time with Visual Basic rules. Nothing becomes the type's default: 0, Date.MinValue,
        ' Nothing, and strings then become "" in their setters. DBNull.Value sent to a numeric or
        ' Date property throws InvalidCastException. A Decimal sent to an Integer property is
        ' rounded to even, so 2.5 gives 2 and 3.5 gives 4.
        Select Case nID_Property
			' Props number 1 is dispatched to the property named verialID, so its change
			' notification carries that name, not evnevioID.
			Case Props.evnevioID
				verialID = xValue
			Case Props.Activo
				' An Integer in xValue is converted to eDBStatus by its number, so a number with
				' no named member is accepted.
				Activo = xValue
			Case Props.FechaAlta
				' A Date arrives unchanged. A String is parsed with the current culture, and an
				' unparseable one throws before the setter runs.
				FechaAlta = xValue
			Case Props.FechaModificacion
				FechaModificacion = xValue
			Case Props.Opciones
				Opciones = xValue
			Case Props.OpcionesCargo
				OpcionesCargo = xValue
			Case Props.ActivoInternet
				ActivoInternet = xValue
			Case Props.OpcionesInternet
				OpcionesInternet = xValue
			Case Props.OpcionesSpa
				OpcionesSpa = xValue
			Case Props.TipoCompuesto
				TipoCompuesto = xValue
			Case Props.UdsComposicion
				' If converting xValue throws here, the setter is never called. The flag and the
				' field keep their earlier state.
				UdsComposicion = xValue
			Case Props.UnidadMedidaComponente
				UnidadMedidaComponente = xValue
			Case Props.CantidadUnidadMedida
				CantidadUnidadMedida = xValue
			Case Props.MultiploRedondeo
				MultiploRedondeo = xValue
			Case Props.Fande_Estado
				Fande_Estado = xValue
			Case Props.Barras
				' A numeric xValue is turned into text. For example the Integer 123 becomes "123",
				' and any leading zeros that a number cannot carry are not restored.
				Barras = xValue
			Case Props.GestionBarras
				GestionBarras = xValue
			Case Props.ID_Agrupado
				ID_Agrupado = xValue
			Case Props.Nombre
				Nombre = xValue
			Case Props.NombreCorto
				NombreCorto = xValue
			Case Props.TipoFicha
				TipoFicha = xValue
			Case Props.ID_Perfil
				ID_Perfil = xValue
			Case Props.ID_CuentaEspecial
				ID_CuentaEspecial = xValue
			Case Props.ID_Impuesto
				ID_Impuesto = xValue
			Case Props.ID_ProveedorBase
				ID_ProveedorBase = xValue
			Case Props.ID_Fabricante
				ID_Fabricante = xValue
			Case Props.ID_Categoria
				ID_Categoria = xValue
			Case Props.ID_CriterioTarifa
				ID_CriterioTarifa = xValue
			Case Props.ID_CriterioComision
				ID_CriterioComision = xValue
			Case Props.ID_GrupoSpa
				ID_GrupoSpa = xValue
			Case Props.ID_GrupoArticulosDoc
				ID_GrupoArticulosDoc = xValue
			Case Props.ID_GrupoCalendario
				ID_GrupoCalendario = xValue
			Case Props.ID_GrupoCubiculo
				ID_GrupoCubiculo = xValue
			Case Props.ID_EstadoBase
				ID_EstadoBase = xValue
			Case Props.Aux1
				Aux1 = xValue
			Case Props.Aux2
				Aux2 = xValue
			Case Props.Aux3
				Aux3 = xValue
			Case Props.Aux4
				Aux4 = xValue
			Case Props.Aux5
				Aux5 = xValue
			Case Props.Aux6
				Aux6 = xValue
			Case Props.Ubicacion
				Ubicacion = xValue
			Case Props.StkMin
				' A Double such as 1.1 is converted to Decimal before StkMin's setter compares it
				' with the stored value.
				StkMin = xValue
			Case Props.StkMax
				StkMax = xValue
			Case Props.CosteBase
				CosteBase = xValue
			Case Props.CosteUltimoBase
				CosteUltimoBase = xValue
			Case Props.CostePonderadoBase
				CostePonderadoBase = xValue
			Case Props.PrecioBase
				PrecioBase = xValue
			Case Props.PrecioFijoComponente
				PrecioFijoComponente = xValue
			Case Props.NombreUds
				NombreUds = xValue
			Case Props.NombreUdsAux
				NombreUdsAux = xValue
			Case Props.NombreUdsOCU
				NombreUdsOCU = xValue
			Case Props.RelacionUdsAux
				RelacionUdsAux = xValue
			Case Props.VenderUdsAux
				VenderUdsAux = xValue
			Case Props.ComprarUdsAux
				ComprarUdsAux = xValue
			Case Props.NumDimensiones
				NumDimensiones = xValue
			Case Props.Garantia
				Garantia = xValue
			Case Props.Peso
				Peso = xValue
			Case Props.RelacionUdsOCU
				RelacionUdsOCU = xValue
			Case Props.ID_ArticuloStock
				ID_ArticuloStock = xValue
			Case Props.UdsArticuloStock
				UdsArticuloStock = xValue
			Case Props.CopiasEtiquetasArticulo
				CopiasEtiquetasArticulo = xValue
			Case Props.CopiasEtiquetasEstanteria
				CopiasEtiquetasEstanteria = xValue
			Case Props.CopiasReceta
				CopiasReceta = xValue
			Case Props.MascaraTipoHosteleria
				MascaraTipoHosteleria = xValue
			Case Props.OrdenImpresion
				OrdenImpresion = xValue
			Case Props.RegimenDefecto
				RegimenDefecto = xValue
			Case Props.ID_AreaVenta
				ID_AreaVenta = xValue
			Case Props.Ancho
				Ancho = xValue
			Case Props.Alto
				Alto = xValue
			Case Props.Grueso
				Grueso = xValue
			Case Props.ObraCompleta
				ObraCompleta = xValue
			Case Props.Subtitulo
				Subtitulo = xValue
			Case Props.Menciones
				Menciones = xValue
			Case Props.PalabrasClave
				PalabrasClave = xValue
			Case Props.ID_Pais
				ID_Pais = xValue
			Case Props.Edicion
				Edicion = xValue
			Case Props.FechaEdicion
				FechaEdicion = xValue
			Case Props.Paginas
				Paginas = xValue
			Case Props.Volumenes
				Volumenes = xValue
			Case Props.NumeroVolumen
				NumeroVolumen = xValue
			Case Props.ID_Coleccion
				ID_Coleccion = xValue
			Case Props.NumeroColeccion
				NumeroColeccion = xValue
			Case Props.Fande_Audiencia
				Fande_Audiencia = xValue
			Case Props.Fande_NivelLectura
				Fande_NivelLectura = xValue
			Case Props.NivelTexto
				NivelTexto = xValue
			Case Props.ID_Curso
				ID_Curso = xValue
			Case Props.ID_Asignatura
				ID_Asignatura = xValue
			Case Props.ComunidadAutonoma
				ComunidadAutonoma = xValue
			Case Props.Fande_IdiomaOriginal
				Fande_IdiomaOriginal = xValue
			Case Props.Fande_IdiomaPublicacion
				Fande_IdiomaPublicacion = xValue
			Case Props.Fande_Encuadernacion
				Fande_Encuadernacion = xValue
			Case Props.DatosCubierta
				DatosCubierta = xValue
			Case Props.NumIlustracionesColor
				NumIlustracionesColor = xValue
			Case Props.DatosIlustraciones
				DatosIlustraciones = xValue
			Case Props.Fande_TipoProducto
				Fande_TipoProducto = xValue
			Case Props.GestionStock
				GestionStock = xValue
			Case Props.DatosMedio
				DatosMedio = xValue
			Case Props.ProximoPrecio
				ProximoPrecio = xValue
			Case Props.FechaDeCambio
				FechaDeCambio = xValue
			Case Props.FechaDisponibilidad
				FechaDisponibilidad = xValue
			Case Props.Cod_InfoTarifa
				Cod_InfoTarifa = xValue
			Case Props.FechaInicioVenta
				FechaInicioVenta = xValue
			Case Props.AutoStk
				AutoStk = xValue
			Case Props.PorcentajePuntos
				PorcentajePuntos = xValue
			Case Props.Nexo
				Nexo = xValue
			Case Props.URL_Web
				URL_Web = xValue
			Case Props.Descripcion
				Descripcion = xValue
			Case Props.ID_Empresa
				ID_Empresa = xValue
			Case Props.Comentario
				Comentario = xValue
			Case Props.Color
				Color = xValue
			Case Props.ID_TipoTratamiento
				ID_TipoTratamiento = xValue
			Case Props.ID_TipoPaqueteCircuito
				ID_TipoPaqueteCircuito = xValue
			Case Props.OcupacionMaximaDia
				OcupacionMaximaDia = xValue
			Case Props.DuracionPreparacion
				' Nothing passes through unchanged here. Over a field that is still Nothing it
				' raises no notification but marks the duration as loaded.
				DuracionPreparacion = xValue
			Case Props.DuracionTotal
				' A value that cannot be converted to Hora throws InvalidCastException before the
				' setter runs, so the flag keeps its earlier state.
				DuracionTotal = xValue
			Case Props.TiempoTrabajador
				TiempoTrabajador = xValue
			Case Props.ID_ArticuloEcoTasas
				ID_ArticuloEcoTasas = xValue
			Case Props.ID_ArticuloEnvase
				ID_ArticuloEnvase = xValue
			Case Props.PrecioEcoTasas
				PrecioEcoTasas = xValue
			Case Props.OpcionesEcoTasas
				OpcionesEcoTasas = xValue
			Case Props.PorcentajeIVA
				PorcentajeIVA = xValue
			Case Props.PorcentajeRE
				PorcentajeRE = xValue
			Case Props.PrecioImp
				PrecioImp = xValue
			Case Props.EsPrecioFinal
				' A Boolean True arrives as -1 and False as 0 under Visual Basic conversion. Any
				' other Integer is stored as is.
				EsPrecioFinal = xValue
			Case Props.UdsDoc
				UdsDoc = xValue
			Case Props.PrecioFijoDoc
				PrecioFijoDoc = xValue
			Case Props.TipoFichaCadena
				TipoFichaCadena = xValue
			Case Props.Perfiles
				' xValue must already be a Perfiles_NET_Row or Nothing. Any other type throws
				' InvalidCastException.
				Perfiles = xValue
			Case Props.CosteDelegacion
				CosteDelegacion = xValue
			Case Props.CosteUltimoDelegacion
				CosteUltimoDelegacion = xValue
			Case Props.CostePonderadoDelegacion
				CostePonderadoDelegacion = xValue
			Case Props.PrecioDelegacion
				PrecioDelegacion = xValue
			Case Props.ID_ProveedorDelegacion
				ID_ProveedorDelegacion = xValue
			Case Props.ID_EstadoDelegacion
				ID_EstadoDelegacion = xValue
			Case Props.TieneStockEspecial
				TieneStockEspecial = xValue
			Case Props.EsGenerico
				' EsGenerico, like EsMenu and TieneStockEspecial, receives -1 for a Boolean True
				' through this conversion.
				EsGenerico = xValue
			Case Props.EsMenu
				EsMenu = xValue
			Case Props.PrecioTarifaAux1
				PrecioTarifaAux1 = xValue
			Case Props.PrecioTarifaAux2
				PrecioTarifaAux2 = xValue
			Case Props.PrecioTarifaAux3
				PrecioTarifaAux3 = xValue
			Case Props.PrecioTarifaAux4
				PrecioTarifaAux4 = xValue
			Case Props.PrecioTarifaAux5
				PrecioTarifaAux5 = xValue
			Case Props.ArtDelegaciones
				' As with Perfiles, xValue must already be an ArtDelegaciones_NET_Row or Nothing.
				' Any other type throws InvalidCastException.
				ArtDelegaciones = xValue
			' Props members with no case here fall into this branch and report lSet = False, and
			' nothing is stored. These include Articulos_Agrupado, CuentasEspeciales, MenuRest,
			' the TarifasAux members, CamposAuxiliares and FANDE_Estados.
			Case Else
				lSet = False
				' Exit Sub skips the final assignment, so the False just written reaches the
				' caller instead of being overwritten with True.
				Exit Sub
		End Select
		' This is reached only after a matching setter has returned. If a conversion or a setter
		' throws, lSet keeps whatever value the caller passed in.
		lSet = True
	End Sub
	''' <summary>
	''' These are the identifiers SetValue dispatches on. The values are implicit and consecutive
	''' from evnevioID = 1, so each number is its position. For example TipoFichaCadena is 127,
	''' Articulos_Agrupado 128, Perfiles 129, ArtDelegaciones 152, CosteDelegacion 156 and
	''' PrecioTarifaAux5 169. Inserting or removing a member shifts every later number away from the
	''' PropID literals written on the properties.
	''' </summary>
	Public Enum Props As Integer
		''' <summary>
		''' This is the only member with an explicit value. Changing 1 to another number shifts all
		''' 176 members by the same amount.
		''' </summary>
		evnevioID = 1
		Activo
		FechaAlta
		FechaModificacion
		Opciones
		OpcionesCargo
		ActivoInternet
		OpcionesInternet
		OpcionesSpa
		TipoCompuesto
		UdsComposicion
		UnidadMedidaComponente
		CantidadUnidadMedida
		MultiploRedondeo
		Fande_Estado
		Barras
		GestionBarras
		ID_Agrupado
		Nombre
		NombreCorto
		TipoFicha
		ID_Perfil
		ID_CuentaEspecial
		ID_Impuesto
		ID_ProveedorBase
		ID_Fabricante
		ID_Categoria
		ID_CriterioTarifa
		ID_CriterioComision
		ID_GrupoSpa
		ID_GrupoArticulosDoc
		ID_GrupoCalendario
		ID_GrupoCubiculo
		ID_EstadoBase
		Aux1
		Aux2
		Aux3
		Aux4
		Aux5
		Aux6
		Ubicacion
		StkMin
		StkMax
		CosteBase
		CosteUltimoBase
		CostePonderadoBase
		PrecioBase
		PrecioFijoComponente
		NombreUds
		NombreUdsAux
		NombreUdsOCU
		RelacionUdsAux
		VenderUdsAux
		ComprarUdsAux
		NumDimensiones
		Garantia
		Peso
		RelacionUdsOCU
		ID_ArticuloStock
		UdsArticuloStock
		CopiasEtiquetasArticulo
		CopiasEtiquetasEstanteria
		CopiasReceta
		MascaraTipoHosteleria
		OrdenImpresion
		RegimenDefecto
		ID_AreaVenta
		Ancho
		Alto
		Grueso
		ObraCompleta
		Subtitulo
		Menciones
		PalabrasClave
		ID_Pais
		Edicion
		FechaEdicion
		Paginas
		Volumenes
		NumeroVolumen
		ID_Coleccion
		NumeroColeccion
		Fande_Audiencia
		Fande_NivelLectura
		NivelTexto
		ID_Curso
		ID_Asignatura
		ComunidadAutonoma
		Fande_IdiomaOriginal
		Fande_IdiomaPublicacion
		Fande_Encuadernacion
		DatosCubierta
		NumIlustracionesColor
		DatosIlustraciones
		Fande_TipoProducto
		GestionStock
		DatosMedio
		ProximoPrecio
		FechaDeCambio
		FechaDisponibilidad
		Cod_InfoTarifa
		FechaInicioVenta
		AutoStk
		PorcentajePuntos
		Nexo
		URL_Web
		Descripcion
		ID_Empresa
		Comentario
		Color
		ID_TipoTratamiento
		ID_TipoPaqueteCircuito
		OcupacionMaximaDia
		DuracionPreparacion
		DuracionTotal
		TiempoTrabajador
		ID_ArticuloEcoTasas
		ID_ArticuloEnvase
		PrecioEcoTasas
		OpcionesEcoTasas
		PorcentajeIVA
		PorcentajeRE
		PrecioImp
		EsPrecioFinal
		UdsDoc
		PrecioFijoDoc
		''' <summary>
		''' TipoFichaCadena, at 127, is the last member here that has its own value property before
		''' the block of related-row members.
		''' </summary>
		TipoFichaCadena
		''' <summary>
		''' From here to Grupos_EstadoDelegacion, every member except Perfiles and ArtDelegaciones
		''' has no property in this class, yet each still takes a number. Removing one renumbers
		''' everything after it.
		''' </summary>
		Articulos_Agrupado
		''' <summary>
		''' Perfiles is 129, matching its PropID. It is one of only two members in this block with a
		''' SetValue case.
		''' </summary>
		Perfiles
		''' <summary>
		''' CuentasEspeciales is 130. SetValue with 130 falls into Case Else and stores nothing.
		''' </summary>
		CuentasEspeciales
		Impuestos_Impuesto
		Proveedores
		Fabricantes
		Arboles_Categoria
		Grupos_CriterioTarifa
		Grupos_CriterioComision
		Grupos_GrupoSpa
		Grupos_GrupoArticulosDoc
		Grupos_GrupoCalendario
		Grupos_GrupoCubiculo
		''' <summary>
		''' Grupos_Estado is 141, and it has no property in this class.
		''' </summary>
		Grupos_Estado
		Articulos_ArticuloStock
		AreasVenta
		Paises
		Grupos_Coleccion
		Grupos_Curso
		Grupos_Asignatura
		Empresas
		Grupos_TipoTratamiento
		Grupos_TipoPaqueteCircuito
		Articulos_ArticuloEcoTasas
		''' <summary>
		''' ArtDelegaciones is 152, matching its PropID, and it has a SetValue case.
		''' </summary>
		ArtDelegaciones
		''' <summary>
		''' MenuRest is 153. ProveedoresDelegacion is 154 and Grupos_EstadoDelegacion is 155, and
		''' none of the three has a property.
		''' </summary>
		MenuRest
		ProveedoresDelegacion
		Grupos_EstadoDelegacion
		''' <summary>
		''' CosteDelegacion is 156, where the PropIDs resume. Every member from here through
		''' PrecioTarifaAux5 has a property and a SetValue case.
		''' </summary>
		CosteDelegacion
		CosteUltimoDelegacion
		CostePonderadoDelegacion
		PrecioDelegacion
		ID_ProveedorDelegacion
		ID_EstadoDelegacion
		TieneStockEspecial
		EsGenerico
		EsMenu
		PrecioTarifaAux1
		PrecioTarifaAux2
		PrecioTarifaAux3
		PrecioTarifaAux4
		''' <summary>
		''' PrecioTarifaAux5 is 169. TarifasAux1 follows at 170.
		''' </summary>
		PrecioTarifaAux5
        ''' <summary>
        ''' These members are last in the list, so new members added after them move no existing
        ''' number. TarifasAux1 is 170 and FANDE_Estados is 176.
        ''' </summary>
        TarifasAux1
        TarifasAux2
        TarifasAux3
        TarifasAux4
        TarifasAux5
        ''' <summary>
        ''' CamposAuxiliares is 175. It has no property and no SetValue case, so SetValue with 175
        ''' sets lSet to False.
        ''' </summary>
        CamposAuxiliares
        FANDE_Estados
    End Enum

End Class
