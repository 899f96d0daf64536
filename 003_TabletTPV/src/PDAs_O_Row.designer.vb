Public Class PDAs_O_Row
    Inherits EvnevioDatos.cRowBase

#Region "Estructuras Internas"
	Protected l_evnevioID, l_Activo, l_ID_Puesto, l_ID_PuestoAlternativo, l_ID_Usuario, l_ID_Serie As Boolean
	Protected l_ID_SubSerie, l_ID_Almacen, l_ID_AreaVenta, l_ID_Tarifa, l_ID_Tarifa2, l_ID_Tarifa3 As Boolean
	Protected l_Flags_Opciones, l_Flags_Procesos, l_Flags_Importacion, l_CampoBusqueda As Boolean
	Protected l_Comisionistas, l_ID_Agente, l_ID_Repartidor, l_TipoImpresora, l_AnchoImpresora, l_LineasCabecera, l_LineasAntesCabecera As Boolean
	Protected l_LineasDespuesCabecera, l_LineasDespuesFinal, l_LineaCorte As Boolean
	Protected l_CfgPrnLin_Barras, l_CfgPrnCol_Barras, l_CfgPrnSize_Barras, l_CfgPrnLin_Nombre, l_CfgPrnCol_Nombre, l_CfgPrnSize_Nombre As Boolean
	Protected l_CfgPrnLin_Precio, l_CfgPrnCol_Precio, l_CfgPrnSize_Precio, l_CfgPrnLin_Uds, l_CfgPrnCol_Uds, l_CfgPrnSize_Uds As Boolean
	Protected l_CfgPrnLin_Regalo, l_CfgPrnCol_Regalo, l_CfgPrnSize_Regalo, l_CfgPrnLin_Dto, l_CfgPrnCol_Dto, l_CfgPrnSize_Dto As Boolean
	Protected l_CfgPrnLin_IVA, l_CfgPrnCol_IVA, l_CfgPrnSize_IVA, l_CfgPrnLin_Total, l_CfgPrnCol_Total, l_CfgPrnSize_Total As Boolean
	Protected l_CfgPrnDecs_Precio, l_CfgPrnDecs_Uds, l_CfgPrnDecs_Dto, l_CfgPrnDecs_IVA, l_ID_Comentario As Boolean
	Protected l_Nombre, l_Clave, l_DireccionIP, l_RutaExportacion, l_PuertoImpresora, l_ParametrosImpresora As Boolean
	Protected l_TextoCabecera, l_FlagsCabecera As Boolean

	Protected _evnevioID, _Activo, _ID_Puesto, _ID_PuestoAlternativo, _ID_Usuario, _ID_Serie As Integer
	Protected _ID_SubSerie, _ID_Almacen, _ID_AreaVenta, _ID_Tarifa, _ID_Tarifa2, _ID_Tarifa3 As Integer
	Protected _Flags_Opciones, _Flags_Procesos, _Flags_Importacion, _CampoBusqueda As Integer
	Protected _Comisionistas, _ID_Agente, _ID_Repartidor, _TipoImpresora, _AnchoImpresora, _LineasCabecera, _LineasAntesCabecera As Integer
	Protected _LineasDespuesCabecera, _LineasDespuesFinal, _LineaCorte As Integer
	Protected _CfgPrnLin_Barras, _CfgPrnCol_Barras, _CfgPrnSize_Barras, _CfgPrnLin_Nombre, _CfgPrnCol_Nombre, _CfgPrnSize_Nombre As Integer
	Protected _CfgPrnLin_Precio, _CfgPrnCol_Precio, _CfgPrnSize_Precio, _CfgPrnLin_Uds, _CfgPrnCol_Uds, _CfgPrnSize_Uds As Integer
	Protected _CfgPrnLin_Regalo, _CfgPrnCol_Regalo, _CfgPrnSize_Regalo, _CfgPrnLin_Dto, _CfgPrnCol_Dto, _CfgPrnSize_Dto As Integer
	Protected _CfgPrnLin_IVA, _CfgPrnCol_IVA, _CfgPrnSize_IVA, _CfgPrnLin_Total, _CfgPrnCol_Total, _CfgPrnSize_Total As Integer
	Protected _CfgPrnDecs_Precio, _CfgPrnDecs_Uds, _CfgPrnDecs_Dto, _CfgPrnDecs_IVA, _ID_Comentario As Integer
	Protected _Nombre, _Clave, _DireccionIP, _RutaExportacion, _PuertoImpresora, _ParametrosImpresora As String
	Protected _TextoCabecera, _FlagsCabecera As String

	Protected _Series As Series_O_Row
	Protected _SubSeries As SubSeries_O_Row
#End Region

	Public Sub New()
		MyBase.New
    End Sub

#Region "Scalar properties"

	Public Property evnevioID As Integer
	Get
		If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
	End Get
	Set(ByVal value As Integer)
		l_evnevioID = True
		If _evnevioID.Equals(value) = False Then
			_evnevioID = value
			OnPropertyChanged("evnevioID")
		End If
	End Set
	End Property

	Public Property Activo As Integer
	Get
		If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
	End Get
	Set(ByVal value As Integer)
		l_Activo = True
		If _Activo.Equals(value) = False Then
			_Activo = value
			OnPropertyChanged("Activo")
		End If
	End Set
	End Property

	Public Property Nombre As String
	Get
		If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
	End Get
	Set(ByVal value As String)
		l_Nombre = True
		If _Nombre IsNot Nothing Then
			If _Nombre.Equals(value) = False Then
				_Nombre = value
				OnPropertyChanged("Nombre")
			End If
		Else If value IsNot Nothing Then
			_Nombre = value
			OnPropertyChanged("Nombre")
		End If
	End Set
	End Property

	Public Property Clave As String
	Get
		If l_Clave Then Return _Clave Else Throw NoInicializado("Clave")
	End Get
	Set(ByVal value As String)
		l_Clave = True
		If _Clave IsNot Nothing Then
			If _Clave.Equals(value) = False Then
				_Clave = value
				OnPropertyChanged("Clave")
			End If
		Else If value IsNot Nothing Then
			_Clave = value
			OnPropertyChanged("Clave")
		End If
	End Set
	End Property

	Public Property DireccionIP As String
	Get
		If l_DireccionIP Then Return _DireccionIP Else Throw NoInicializado("DireccionIP")
	End Get
	Set(ByVal value As String)
		l_DireccionIP = True
		If _DireccionIP IsNot Nothing Then
			If _DireccionIP.Equals(value) = False Then
				_DireccionIP = value
				OnPropertyChanged("DireccionIP")
			End If
		Else If value IsNot Nothing Then
			_DireccionIP = value
			OnPropertyChanged("DireccionIP")
		End If
	End Set
	End Property

	Public Property ID_Puesto As Integer
	Get
		If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
	End Get
	Set(ByVal value As Integer)
		l_ID_Puesto = True
		If _ID_Puesto.Equals(value) = False Then
			_ID_Puesto = value
			OnPropertyChanged("ID_Puesto")
		End If
	End Set
	End Property

	Public Property ID_PuestoAlternativo As Integer
	Get
		If l_ID_PuestoAlternativo Then Return _ID_PuestoAlternativo Else Throw NoInicializado("ID_PuestoAlternativo")
	End Get
	Set(ByVal value As Integer)
		l_ID_PuestoAlternativo = True
		If _ID_PuestoAlternativo.Equals(value) = False Then
			_ID_PuestoAlternativo = value
			OnPropertyChanged("ID_PuestoAlternativo")
		End If
	End Set
	End Property

	Public Property ID_Usuario As Integer
	Get
		If l_ID_Usuario Then Return _ID_Usuario Else Throw NoInicializado("ID_Usuario")
	End Get
	Set(ByVal value As Integer)
		l_ID_Usuario = True
		If _ID_Usuario.Equals(value) = False Then
			_ID_Usuario = value
			OnPropertyChanged("ID_Usuario")
		End If
	End Set
	End Property

	Public Property ID_Serie As Integer
	Get
		If l_ID_Serie Then Return _ID_Serie Else Throw NoInicializado("ID_Serie")
	End Get
	Set(ByVal value As Integer)
		l_ID_Serie = True
		If _ID_Serie.Equals(value) = False Then
			_ID_Serie = value
			OnPropertyChanged("ID_Serie")
		End If
	End Set
	End Property

	Public Property ID_SubSerie As Integer
	Get
		If l_ID_SubSerie Then Return _ID_SubSerie Else Throw NoInicializado("ID_SubSerie")
	End Get
	Set(ByVal value As Integer)
		l_ID_SubSerie = True
		If _ID_SubSerie.Equals(value) = False Then
			_ID_SubSerie = value
			OnPropertyChanged("ID_SubSerie")
		End If
	End Set
	End Property

	Public Property ID_Almacen As Integer
	Get
		If l_ID_Almacen Then Return _ID_Almacen Else Throw NoInicializado("ID_Almacen")
	End Get
	Set(ByVal value As Integer)
		l_ID_Almacen = True
		If _ID_Almacen.Equals(value) = False Then
			_ID_Almacen = value
			OnPropertyChanged("ID_Almacen")
		End If
	End Set
	End Property

	Public Property ID_AreaVenta As Integer
	Get
		If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw NoInicializado("ID_AreaVenta")
	End Get
	Set(ByVal value As Integer)
		l_ID_AreaVenta = True
		If _ID_AreaVenta.Equals(value) = False Then
			_ID_AreaVenta = value
			OnPropertyChanged("ID_AreaVenta")
		End If
	End Set
	End Property

	Public Property ID_Tarifa As Integer
	Get
		If l_ID_Tarifa Then Return _ID_Tarifa Else Throw NoInicializado("ID_Tarifa")
	End Get
	Set(ByVal value As Integer)
		l_ID_Tarifa = True
		If _ID_Tarifa.Equals(value) = False Then
			_ID_Tarifa = value
			OnPropertyChanged("ID_Tarifa")
		End If
	End Set
	End Property

	Public Property ID_Tarifa2 As Integer
	Get
		If l_ID_Tarifa2 Then Return _ID_Tarifa2 Else Throw NoInicializado("ID_Tarifa2")
	End Get
	Set(ByVal value As Integer)
		l_ID_Tarifa2 = True
		If _ID_Tarifa2.Equals(value) = False Then
			_ID_Tarifa2 = value
			OnPropertyChanged("ID_Tarifa2")
		End If
	End Set
	End Property

	Public Property ID_Tarifa3 As Integer
	Get
		If l_ID_Tarifa3 Then Return _ID_Tarifa3 Else Throw NoInicializado("ID_Tarifa3")
	End Get
	Set(ByVal value As Integer)
		l_ID_Tarifa3 = True
		If _ID_Tarifa3.Equals(value) = False Then
			_ID_Tarifa3 = value
			OnPropertyChanged("ID_Tarifa3")
		End If
	End Set
	End Property

	Public Property Flags_Opciones As Integer
	Get
		If l_Flags_Opciones Then Return _Flags_Opciones Else Throw NoInicializado("Flags_Opciones")
	End Get
	Set(ByVal value As Integer)
		l_Flags_Opciones = True
		If _Flags_Opciones.Equals(value) = False Then
			_Flags_Opciones = value
			OnPropertyChanged("Flags_Opciones")
		End If
	End Set
	End Property

	Public Property Flags_Procesos As Integer
	Get
		If l_Flags_Procesos Then Return _Flags_Procesos Else Throw NoInicializado("Flags_Procesos")
	End Get
	Set(ByVal value As Integer)
		l_Flags_Procesos = True
		If _Flags_Procesos.Equals(value) = False Then
			_Flags_Procesos = value
			OnPropertyChanged("Flags_Procesos")
		End If
	End Set
	End Property

	Public Property Flags_Importacion As Integer
	Get
		If l_Flags_Importacion Then Return _Flags_Importacion Else Throw NoInicializado("Flags_Importacion")
	End Get
	Set(ByVal value As Integer)
		l_Flags_Importacion = True
		If _Flags_Importacion.Equals(value) = False Then
			_Flags_Importacion = value
			OnPropertyChanged("Flags_Importacion")
		End If
	End Set
	End Property

	Public Property RutaExportacion As String
	Get
		If l_RutaExportacion Then Return _RutaExportacion Else Throw NoInicializado("RutaExportacion")
	End Get
	Set(ByVal value As String)
		l_RutaExportacion = True
		If _RutaExportacion IsNot Nothing Then
			If _RutaExportacion.Equals(value) = False Then
				_RutaExportacion = value
				OnPropertyChanged("RutaExportacion")
			End If
		Else If value IsNot Nothing Then
			_RutaExportacion = value
			OnPropertyChanged("RutaExportacion")
		End If
	End Set
	End Property

	Public Property CampoBusqueda As Integer
	Get
		If l_CampoBusqueda Then Return _CampoBusqueda Else Throw NoInicializado("CampoBusqueda")
	End Get
	Set(ByVal value As Integer)
		l_CampoBusqueda = True
		If _CampoBusqueda.Equals(value) = False Then
			_CampoBusqueda = value
			OnPropertyChanged("CampoBusqueda")
		End If
	End Set
	End Property

	Public Property Comisionistas As Integer
	Get
		If l_Comisionistas Then Return _Comisionistas Else Throw NoInicializado("Comisionistas")
	End Get
	Set(ByVal value As Integer)
		l_Comisionistas = True
		If _Comisionistas.Equals(value) = False Then
			_Comisionistas = value
			OnPropertyChanged("Comisionistas")
		End If
	End Set
	End Property

	Public Property ID_Agente As Integer
	Get
		If l_ID_Agente Then Return _ID_Agente Else Throw NoInicializado("ID_Agente")
	End Get
	Set(ByVal value As Integer)
		l_ID_Agente = True
		If _ID_Agente.Equals(value) = False Then
			_ID_Agente = value
			OnPropertyChanged("ID_Agente")
		End If
	End Set
	End Property

	Public Property ID_Repartidor As Integer
	Get
		If l_ID_Repartidor Then Return _ID_Repartidor Else Throw NoInicializado("ID_Repartidor")
	End Get
	Set(ByVal value As Integer)
		l_ID_Repartidor = True
		If _ID_Repartidor.Equals(value) = False Then
			_ID_Repartidor = value
			OnPropertyChanged("ID_Repartidor")
		End If
	End Set
	End Property

	Public Property TipoImpresora As Integer
	Get
		If l_TipoImpresora Then Return _TipoImpresora Else Throw NoInicializado("TipoImpresora")
	End Get
	Set(ByVal value As Integer)
		l_TipoImpresora = True
		If _TipoImpresora.Equals(value) = False Then
			_TipoImpresora = value
			OnPropertyChanged("TipoImpresora")
		End If
	End Set
	End Property

	Public Property PuertoImpresora As String
	Get
		If l_PuertoImpresora Then Return _PuertoImpresora Else Throw NoInicializado("PuertoImpresora")
	End Get
	Set(ByVal value As String)
		l_PuertoImpresora = True
		If _PuertoImpresora IsNot Nothing Then
			If _PuertoImpresora.Equals(value) = False Then
				_PuertoImpresora = value
				OnPropertyChanged("PuertoImpresora")
			End If
		Else If value IsNot Nothing Then
			_PuertoImpresora = value
			OnPropertyChanged("PuertoImpresora")
		End If
	End Set
	End Property

	Public Property ParametrosImpresora As String
	Get
		If l_ParametrosImpresora Then Return _ParametrosImpresora Else Throw NoInicializado("ParametrosImpresora")
	End Get
	Set(ByVal value As String)
		l_ParametrosImpresora = True
		If _ParametrosImpresora IsNot Nothing Then
			If _ParametrosImpresora.Equals(value) = False Then
				_ParametrosImpresora = value
				OnPropertyChanged("ParametrosImpresora")
			End If
		Else If value IsNot Nothing Then
			_ParametrosImpresora = value
			OnPropertyChanged("ParametrosImpresora")
		End If
	End Set
	End Property

	Public Property AnchoImpresora As Integer
	Get
		If l_AnchoImpresora Then Return _AnchoImpresora Else Throw NoInicializado("AnchoImpresora")
	End Get
	Set(ByVal value As Integer)
		l_AnchoImpresora = True
		If _AnchoImpresora.Equals(value) = False Then
			_AnchoImpresora = value
			OnPropertyChanged("AnchoImpresora")
		End If
	End Set
	End Property

	Public Property LineasCabecera As Integer
	Get
		If l_LineasCabecera Then Return _LineasCabecera Else Throw NoInicializado("LineasCabecera")
	End Get
	Set(ByVal value As Integer)
		l_LineasCabecera = True
		If _LineasCabecera.Equals(value) = False Then
			_LineasCabecera = value
			OnPropertyChanged("LineasCabecera")
		End If
	End Set
	End Property

	Public Property LineasAntesCabecera As Integer
	Get
		If l_LineasAntesCabecera Then Return _LineasAntesCabecera Else Throw NoInicializado("LineasAntesCabecera")
	End Get
	Set(ByVal value As Integer)
		l_LineasAntesCabecera = True
		If _LineasAntesCabecera.Equals(value) = False Then
			_LineasAntesCabecera = value
			OnPropertyChanged("LineasAntesCabecera")
		End If
	End Set
	End Property

	Public Property LineasDespuesCabecera As Integer
	Get
		If l_LineasDespuesCabecera Then Return _LineasDespuesCabecera Else Throw NoInicializado("LineasDespuesCabecera")
	End Get
	Set(ByVal value As Integer)
		l_LineasDespuesCabecera = True
		If _LineasDespuesCabecera.Equals(value) = False Then
			_LineasDespuesCabecera = value
			OnPropertyChanged("LineasDespuesCabecera")
		End If
	End Set
	End Property

	Public Property LineasDespuesFinal As Integer
	Get
		If l_LineasDespuesFinal Then Return _LineasDespuesFinal Else Throw NoInicializado("LineasDespuesFinal")
	End Get
	Set(ByVal value As Integer)
		l_LineasDespuesFinal = True
		If _LineasDespuesFinal.Equals(value) = False Then
			_LineasDespuesFinal = value
			OnPropertyChanged("LineasDespuesFinal")
		End If
	End Set
	End Property

	Public Property LineaCorte As Integer
	Get
		If l_LineaCorte Then Return _LineaCorte Else Throw NoInicializado("LineaCorte")
	End Get
	Set(ByVal value As Integer)
		l_LineaCorte = True
		If _LineaCorte.Equals(value) = False Then
			_LineaCorte = value
			OnPropertyChanged("LineaCorte")
		End If
	End Set
	End Property

	Public Property TextoCabecera As String
	Get
		If l_TextoCabecera Then Return _TextoCabecera Else Throw NoInicializado("TextoCabecera")
	End Get
	Set(ByVal value As String)
		l_TextoCabecera = True
		If _TextoCabecera IsNot Nothing Then
			If _TextoCabecera.Equals(value) = False Then
				_TextoCabecera = value
				OnPropertyChanged("TextoCabecera")
			End If
		Else If value IsNot Nothing Then
			_TextoCabecera = value
			OnPropertyChanged("TextoCabecera")
		End If
	End Set
	End Property

	Public Property FlagsCabecera As String
	Get
		If l_FlagsCabecera Then Return _FlagsCabecera Else Throw NoInicializado("FlagsCabecera")
	End Get
	Set(ByVal value As String)
		l_FlagsCabecera = True
		If _FlagsCabecera IsNot Nothing Then
			If _FlagsCabecera.Equals(value) = False Then
				_FlagsCabecera = value
				OnPropertyChanged("FlagsCabecera")
			End If
		Else If value IsNot Nothing Then
			_FlagsCabecera = value
			OnPropertyChanged("FlagsCabecera")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Barras As Integer
	Get
		If l_CfgPrnLin_Barras Then Return _CfgPrnLin_Barras Else Throw NoInicializado("CfgPrnLin_Barras")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Barras = True
		If _CfgPrnLin_Barras.Equals(value) = False Then
			_CfgPrnLin_Barras = value
			OnPropertyChanged("CfgPrnLin_Barras")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Barras As Integer
	Get
		If l_CfgPrnCol_Barras Then Return _CfgPrnCol_Barras Else Throw NoInicializado("CfgPrnCol_Barras")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Barras = True
		If _CfgPrnCol_Barras.Equals(value) = False Then
			_CfgPrnCol_Barras = value
			OnPropertyChanged("CfgPrnCol_Barras")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Barras As Integer
	Get
		If l_CfgPrnSize_Barras Then Return _CfgPrnSize_Barras Else Throw NoInicializado("CfgPrnSize_Barras")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Barras = True
		If _CfgPrnSize_Barras.Equals(value) = False Then
			_CfgPrnSize_Barras = value
			OnPropertyChanged("CfgPrnSize_Barras")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Nombre As Integer
	Get
		If l_CfgPrnLin_Nombre Then Return _CfgPrnLin_Nombre Else Throw NoInicializado("CfgPrnLin_Nombre")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Nombre = True
		If _CfgPrnLin_Nombre.Equals(value) = False Then
			_CfgPrnLin_Nombre = value
			OnPropertyChanged("CfgPrnLin_Nombre")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Nombre As Integer
	Get
		If l_CfgPrnCol_Nombre Then Return _CfgPrnCol_Nombre Else Throw NoInicializado("CfgPrnCol_Nombre")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Nombre = True
		If _CfgPrnCol_Nombre.Equals(value) = False Then
			_CfgPrnCol_Nombre = value
			OnPropertyChanged("CfgPrnCol_Nombre")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Nombre As Integer
	Get
		If l_CfgPrnSize_Nombre Then Return _CfgPrnSize_Nombre Else Throw NoInicializado("CfgPrnSize_Nombre")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Nombre = True
		If _CfgPrnSize_Nombre.Equals(value) = False Then
			_CfgPrnSize_Nombre = value
			OnPropertyChanged("CfgPrnSize_Nombre")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Precio As Integer
	Get
		If l_CfgPrnLin_Precio Then Return _CfgPrnLin_Precio Else Throw NoInicializado("CfgPrnLin_Precio")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Precio = True
		If _CfgPrnLin_Precio.Equals(value) = False Then
			_CfgPrnLin_Precio = value
			OnPropertyChanged("CfgPrnLin_Precio")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Precio As Integer
	Get
		If l_CfgPrnCol_Precio Then Return _CfgPrnCol_Precio Else Throw NoInicializado("CfgPrnCol_Precio")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Precio = True
		If _CfgPrnCol_Precio.Equals(value) = False Then
			_CfgPrnCol_Precio = value
			OnPropertyChanged("CfgPrnCol_Precio")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Precio As Integer
	Get
		If l_CfgPrnSize_Precio Then Return _CfgPrnSize_Precio Else Throw NoInicializado("CfgPrnSize_Precio")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Precio = True
		If _CfgPrnSize_Precio.Equals(value) = False Then
			_CfgPrnSize_Precio = value
			OnPropertyChanged("CfgPrnSize_Precio")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Uds As Integer
	Get
		If l_CfgPrnLin_Uds Then Return _CfgPrnLin_Uds Else Throw NoInicializado("CfgPrnLin_Uds")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Uds = True
		If _CfgPrnLin_Uds.Equals(value) = False Then
			_CfgPrnLin_Uds = value
			OnPropertyChanged("CfgPrnLin_Uds")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Uds As Integer
	Get
		If l_CfgPrnCol_Uds Then Return _CfgPrnCol_Uds Else Throw NoInicializado("CfgPrnCol_Uds")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Uds = True
		If _CfgPrnCol_Uds.Equals(value) = False Then
			_CfgPrnCol_Uds = value
			OnPropertyChanged("CfgPrnCol_Uds")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Uds As Integer
	Get
		If l_CfgPrnSize_Uds Then Return _CfgPrnSize_Uds Else Throw NoInicializado("CfgPrnSize_Uds")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Uds = True
		If _CfgPrnSize_Uds.Equals(value) = False Then
			_CfgPrnSize_Uds = value
			OnPropertyChanged("CfgPrnSize_Uds")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Regalo As Integer
	Get
		If l_CfgPrnLin_Regalo Then Return _CfgPrnLin_Regalo Else Throw NoInicializado("CfgPrnLin_Regalo")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Regalo = True
		If _CfgPrnLin_Regalo.Equals(value) = False Then
			_CfgPrnLin_Regalo = value
			OnPropertyChanged("CfgPrnLin_Regalo")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Regalo As Integer
	Get
		If l_CfgPrnCol_Regalo Then Return _CfgPrnCol_Regalo Else Throw NoInicializado("CfgPrnCol_Regalo")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Regalo = True
		If _CfgPrnCol_Regalo.Equals(value) = False Then
			_CfgPrnCol_Regalo = value
			OnPropertyChanged("CfgPrnCol_Regalo")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Regalo As Integer
	Get
		If l_CfgPrnSize_Regalo Then Return _CfgPrnSize_Regalo Else Throw NoInicializado("CfgPrnSize_Regalo")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Regalo = True
		If _CfgPrnSize_Regalo.Equals(value) = False Then
			_CfgPrnSize_Regalo = value
			OnPropertyChanged("CfgPrnSize_Regalo")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Dto As Integer
	Get
		If l_CfgPrnLin_Dto Then Return _CfgPrnLin_Dto Else Throw NoInicializado("CfgPrnLin_Dto")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Dto = True
		If _CfgPrnLin_Dto.Equals(value) = False Then
			_CfgPrnLin_Dto = value
			OnPropertyChanged("CfgPrnLin_Dto")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Dto As Integer
	Get
		If l_CfgPrnCol_Dto Then Return _CfgPrnCol_Dto Else Throw NoInicializado("CfgPrnCol_Dto")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Dto = True
		If _CfgPrnCol_Dto.Equals(value) = False Then
			_CfgPrnCol_Dto = value
			OnPropertyChanged("CfgPrnCol_Dto")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Dto As Integer
	Get
		If l_CfgPrnSize_Dto Then Return _CfgPrnSize_Dto Else Throw NoInicializado("CfgPrnSize_Dto")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Dto = True
		If _CfgPrnSize_Dto.Equals(value) = False Then
			_CfgPrnSize_Dto = value
			OnPropertyChanged("CfgPrnSize_Dto")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_IVA As Integer
	Get
		If l_CfgPrnLin_IVA Then Return _CfgPrnLin_IVA Else Throw NoInicializado("CfgPrnLin_IVA")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_IVA = True
		If _CfgPrnLin_IVA.Equals(value) = False Then
			_CfgPrnLin_IVA = value
			OnPropertyChanged("CfgPrnLin_IVA")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_IVA As Integer
	Get
		If l_CfgPrnCol_IVA Then Return _CfgPrnCol_IVA Else Throw NoInicializado("CfgPrnCol_IVA")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_IVA = True
		If _CfgPrnCol_IVA.Equals(value) = False Then
			_CfgPrnCol_IVA = value
			OnPropertyChanged("CfgPrnCol_IVA")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_IVA As Integer
	Get
		If l_CfgPrnSize_IVA Then Return _CfgPrnSize_IVA Else Throw NoInicializado("CfgPrnSize_IVA")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_IVA = True
		If _CfgPrnSize_IVA.Equals(value) = False Then
			_CfgPrnSize_IVA = value
			OnPropertyChanged("CfgPrnSize_IVA")
		End If
	End Set
	End Property

	Public Property CfgPrnLin_Total As Integer
	Get
		If l_CfgPrnLin_Total Then Return _CfgPrnLin_Total Else Throw NoInicializado("CfgPrnLin_Total")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnLin_Total = True
		If _CfgPrnLin_Total.Equals(value) = False Then
			_CfgPrnLin_Total = value
			OnPropertyChanged("CfgPrnLin_Total")
		End If
	End Set
	End Property

	Public Property CfgPrnCol_Total As Integer
	Get
		If l_CfgPrnCol_Total Then Return _CfgPrnCol_Total Else Throw NoInicializado("CfgPrnCol_Total")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnCol_Total = True
		If _CfgPrnCol_Total.Equals(value) = False Then
			_CfgPrnCol_Total = value
			OnPropertyChanged("CfgPrnCol_Total")
		End If
	End Set
	End Property

	Public Property CfgPrnSize_Total As Integer
	Get
		If l_CfgPrnSize_Total Then Return _CfgPrnSize_Total Else Throw NoInicializado("CfgPrnSize_Total")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnSize_Total = True
		If _CfgPrnSize_Total.Equals(value) = False Then
			_CfgPrnSize_Total = value
			OnPropertyChanged("CfgPrnSize_Total")
		End If
	End Set
	End Property

	Public Property CfgPrnDecs_Precio As Integer
	Get
		If l_CfgPrnDecs_Precio Then Return _CfgPrnDecs_Precio Else Throw NoInicializado("CfgPrnDecs_Precio")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnDecs_Precio = True
		If _CfgPrnDecs_Precio.Equals(value) = False Then
			_CfgPrnDecs_Precio = value
			OnPropertyChanged("CfgPrnDecs_Precio")
		End If
	End Set
	End Property

	Public Property CfgPrnDecs_Uds As Integer
	Get
		If l_CfgPrnDecs_Uds Then Return _CfgPrnDecs_Uds Else Throw NoInicializado("CfgPrnDecs_Uds")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnDecs_Uds = True
		If _CfgPrnDecs_Uds.Equals(value) = False Then
			_CfgPrnDecs_Uds = value
			OnPropertyChanged("CfgPrnDecs_Uds")
		End If
	End Set
	End Property

	Public Property CfgPrnDecs_Dto As Integer
	Get
		If l_CfgPrnDecs_Dto Then Return _CfgPrnDecs_Dto Else Throw NoInicializado("CfgPrnDecs_Dto")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnDecs_Dto = True
		If _CfgPrnDecs_Dto.Equals(value) = False Then
			_CfgPrnDecs_Dto = value
			OnPropertyChanged("CfgPrnDecs_Dto")
		End If
	End Set
	End Property

	Public Property CfgPrnDecs_IVA As Integer
	Get
		If l_CfgPrnDecs_IVA Then Return _CfgPrnDecs_IVA Else Throw NoInicializado("CfgPrnDecs_IVA")
	End Get
	Set(ByVal value As Integer)
		l_CfgPrnDecs_IVA = True
		If _CfgPrnDecs_IVA.Equals(value) = False Then
			_CfgPrnDecs_IVA = value
			OnPropertyChanged("CfgPrnDecs_IVA")
		End If
	End Set
	End Property

	Public Property ID_Comentario As Integer
	Get
		If l_ID_Comentario Then Return _ID_Comentario Else Throw NoInicializado("ID_Comentario")
	End Get
	Set(ByVal value As Integer)
		l_ID_Comentario = True
		If _ID_Comentario.Equals(value) = False Then
			_ID_Comentario = value
			OnPropertyChanged("ID_Comentario")
		End If
	End Set
	End Property

#End Region

#Region "Child Properties"

	Public Property Series As Series_O_Row
		Get
			Return Me._Series
		End Get
		Set
			ChangeHandlers(_Series, Value)
			Me._Series = Value
			Me.OnPropertyChanged("Series")
		End Set
	End Property

	Public Property SubSeries As SubSeries_O_Row
		Get
			Return Me._SubSeries
		End Get
		Set
			ChangeHandlers(_SubSeries, Value)
			Me._SubSeries = Value
			Me.OnPropertyChanged("SubSeries")
		End Set
	End Property

#End Region

End Class
