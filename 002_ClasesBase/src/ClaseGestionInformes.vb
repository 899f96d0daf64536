' Defines the data layer for report configuration records: a row class that holds one record with
' per-column load tracking, a query description for the InformesCFGX table, and a list that
' exposes that query description. Each value property of the row pairs a backing field with an l_
' flag. Its getter throws through NoInicializado until the setter has run at least once, so a row
' only yields columns that were actually assigned. Setters skip unchanged values and otherwise
' raise OnPropertyChanged with the property name. The row's Modelo property runs its own query on
' demand, and InformesCfgX_G_SQL joins the configuration table twice, once by ID_Origen and once
' by ID_Presets, each join created lazily on first access.
Imports System.Data.SqlClient
Imports DevExpress.Printing.Core
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Evnevio
Imports EvnevioAppBase
Imports EvnevioCtls
Imports EvnevioDatos

''' <summary>
''' One report configuration record. Each scalar column has its own load flag, so reading a column
''' that was never assigned throws instead of returning a default. Three navigation properties hold
''' other rows of this same type, for the header, the footer and the design model. They are not
''' load-checked and read as Nothing until set.
''' </summary>
Public Class InformesCfg_G_Row
	Inherits cRowBase
	''' <summary>
	''' Load flags, one per value property. The setter sets the flag to True before comparing
	''' values, so even an assignment equal to the current backing value marks the column as loaded.
	''' The getter consults only this flag.
	''' </summary>
	Protected l_evnevioID As Boolean
	Protected l_Proceso As Boolean
	Protected l_ID_Puesto As Boolean
	Protected l_Personalizado As Boolean
	Protected l_Bloqueado As Boolean
	Protected l_ID_CabeceraInforme As Boolean
	Protected l_OpcionesCabecera As Boolean
	Protected l_ID_PieInforme As Boolean
	Protected l_OpcionesPie As Boolean
	Protected l_ContadorUsos As Boolean
	Protected l_Defecto As Boolean
	Protected l_Scheduler As Boolean
	Protected l_OrdenForzado As Boolean
	Protected l_ModeloTicadora As Boolean
	Protected l_ID_ModeloDesign As Boolean
	Protected l_NumCopias As Boolean
	''' <summary>
	''' Integer backing fields start at 0. Assigning 0 to a fresh row sets the load flag but raises
	''' no PropertyChanged, because the backing value already matches.
	''' </summary>
	Protected _evnevioID As Integer
	Protected _Proceso As Integer
	Protected _ID_Puesto As Integer
	Protected _Personalizado As Integer
	Protected _Bloqueado As Integer
	Protected _ID_CabeceraInforme As Integer
	Protected _OpcionesCabecera As Integer
	Protected _ID_PieInforme As Integer
	Protected _OpcionesPie As Integer
	Protected _ContadorUsos As Integer
	Protected _Defecto As Integer
	Protected _Scheduler As Integer
	Protected _OrdenForzado As Integer
	Protected _ModeloTicadora As Integer
	Protected _ID_ModeloDesign As Integer
	Protected _NumCopias As Integer
	Protected l_FechaAlta As Boolean
	Protected l_FechaModificacion As Boolean
	Protected l_UltimoUso As Boolean
	Protected l_FechaUltimaEdicion As Boolean
	''' <summary>
	''' Date backing fields start at the default Date value. Like the Integer fields, they cannot be
	''' read until assigned, even when that default is meaningful.
	''' </summary>
	Protected _FechaAlta As Date
	Protected _FechaModificacion As Date
	Protected _UltimoUso As Date
	Protected _FechaUltimaEdicion As Date
	Protected l_Nombre As Boolean
	Protected l_Opciones As Boolean
	Protected l_OpcionesOld As Boolean
	Protected l_Ajustes As Boolean
	Protected l_MarcaEspecial As Boolean
	Protected l_AdapterConfig As Boolean
	Protected l_TituloInforme As Boolean
	Protected l_InfoAdicional As Boolean
	Protected l_InfoOcultar As Boolean
	Protected l_OrigenPapel As Boolean
	Protected l_CalidadImpresion As Boolean
	Protected l_RutaExportacion As Boolean
	Protected l_SubListExportacion As Boolean
	''' <summary>
	''' String backing fields start as Nothing. The string setters compare with String.Equals, which
	''' is ordinal and case-sensitive, so assigning "abc" over "ABC" counts as a change and raises
	''' PropertyChanged.
	''' </summary>
	Protected _Nombre As String
	Protected _Opciones As String
	Protected _OpcionesOld As String
	Protected _Ajustes As String
	Protected _MarcaEspecial As String
	Protected _AdapterConfig As String
	Protected _TituloInforme As String
	Protected _InfoAdicional As String
	Protected _RutaExportacion As String
	Protected _SubListExportacion As String
	Protected _InfoOcultar As String
	Protected _OrigenPapel As String
	Protected _CalidadImpresion As String
	Protected l_TipoInforme As Boolean
	Protected _TipoInforme As Integer
	Protected l_Tipo As Boolean
	''' <summary>
	''' Enum-typed columns whose types come from cReportFormBase. Comparison in their setters is by
	''' the underlying numeric value.
	''' </summary>
	Protected _Tipo As cReportFormBase.eInformesCFG_Tipo
	Protected l_TipoDesign As Boolean
	Protected _TipoDesign As cReportFormBase.eInformesCfg_TipoDesign
	Protected l_OpcionesExportacion As Boolean
	Protected _OpcionesExportacion As cReportFormBase.eInformesCfg_OpcionesExportacion
	Protected l_OpcionesImpresion As Boolean
	Protected _OpcionesImpresion As Integer
	Protected l_AnchoPapel As Boolean
	Protected l_LargoPapel As Boolean
	Protected l_MargenIzquierdo As Boolean
	Protected l_MargenDerecho As Boolean
	Protected l_MargenSuperior As Boolean
	Protected l_MargenInferior As Boolean
	''' <summary>
	''' Paper size and margin values are kept as Decimal. The setters compare them numerically, so
	''' 10 and 10.0 count as equal and raise no change.
	''' </summary>
	Protected _AnchoPapel As Decimal
	Protected _LargoPapel As Decimal
	Protected _MargenIzquierdo As Decimal
	Protected _MargenDerecho As Decimal
	Protected _MargenSuperior As Decimal
	Protected _MargenInferior As Decimal
	Protected l_Design As Boolean
	''' <summary>
	''' With no As clause this field is Object. Its setter compares through the runtime type's
	''' Equals; if the stored value is an array, that comparison is by reference, so a new array
	''' with identical contents still counts as a change.
	''' </summary>
	Protected _Design
	''' <summary>
	''' Related rows of this same class. They have no load flags and are only set through the
	''' navigation properties.
	''' </summary>
	Protected _InformesCfg_CabeceraInforme As InformesCfg_G_Row
	Protected _InformesCfg_PieInforme As InformesCfg_G_Row
	Protected _InformesCfg_ModeloDesign As InformesCfg_G_Row
	''' <summary>
	''' Record identifier. Modelo falls back to it when no design model is set, so in that case it
	''' must be loaded before Modelo is read.
	''' </summary>
	Public Property evnevioID As Integer
		Get
			If l_evnevioID Then Return _evnevioID
			Throw NoInicializado("evnevioID")
		End Get
		Set
			l_evnevioID = True
			If _evnevioID = Value Then Exit Property
			_evnevioID = Value
			OnPropertyChanged("evnevioID")
		End Set
	End Property
	Public Property FechaAlta As Date
		Get
			If l_FechaAlta Then Return _FechaAlta
			Throw NoInicializado("FechaAlta")
		End Get
		Set
			l_FechaAlta = True
			If _FechaAlta = Value Then Exit Property
			_FechaAlta = Value
			OnPropertyChanged("FechaAlta")
		End Set
	End Property
	Public Property FechaModificacion As Date
		Get
			If l_FechaModificacion Then Return _FechaModificacion
			Throw NoInicializado("FechaModificacion")
		End Get
		Set
			l_FechaModificacion = True
			If _FechaModificacion = Value Then Exit Property
			_FechaModificacion = Value
			OnPropertyChanged("FechaModificacion")
		End Set
	End Property

	''' <summary>
	''' Null-safe string setter, shared by every string property here. Examples: current Nothing
	''' with value Nothing exits without an event; current "A" with value Nothing assigns Nothing
	''' and raises, since "A".Equals(Nothing) is False; current Nothing with value "A" assigns and
	''' raises. In every case the load flag becomes True first.
	''' </summary>
	Public Property Nombre As String
		Get
			If l_Nombre Then Return _Nombre
			Throw NoInicializado("Nombre")
		End Get
		Set
			l_Nombre = True
			If _Nombre IsNot Nothing Then
				If _Nombre.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_Nombre = Value
			OnPropertyChanged("Nombre")
		End Set
	End Property
	Public Property TipoInforme As Integer
		Get
			If l_TipoInforme Then Return _TipoInforme
			Throw NoInicializado("TipoInforme")
		End Get
		Set
			l_TipoInforme = True
			If _TipoInforme = Value Then Exit Property
			_TipoInforme = Value
			OnPropertyChanged("TipoInforme")
		End Set
	End Property
	Public Property Proceso As Integer
		Get
			If l_Proceso Then Return _Proceso
			Throw NoInicializado("Proceso")
		End Get
		Set
			l_Proceso = True
			If _Proceso = Value Then Exit Property
			_Proceso = Value
			OnPropertyChanged("Proceso")
		End Set
	End Property
	''' <summary>
	''' Enum-typed property. Equality is checked on the enum value, so reassigning the same member
	''' only marks the column as loaded.
	''' </summary>
	Public Property Tipo As cReportFormBase.eInformesCFG_Tipo
		Get
			If l_Tipo Then Return _Tipo
			Throw NoInicializado("Tipo")
		End Get
		Set
			l_Tipo = True
			If _Tipo = Value Then Exit Property
			_Tipo = Value
			OnPropertyChanged("Tipo")
		End Set
	End Property
	Public Property TipoDesign As cReportFormBase.eInformesCfg_TipoDesign
		Get
			If l_TipoDesign Then Return _TipoDesign
			Throw NoInicializado("TipoDesign")
		End Get
		Set
			l_TipoDesign = True
			If _TipoDesign = Value Then Exit Property
			_TipoDesign = Value
			OnPropertyChanged("TipoDesign")
		End Set
	End Property
	Public Property OpcionesExportacion As cReportFormBase.eInformesCfg_OpcionesExportacion
		Get
			If l_OpcionesExportacion Then Return _OpcionesExportacion
			Throw NoInicializado("OpcionesExportacion")
		End Get
		Set
			l_OpcionesExportacion = True
			If _OpcionesExportacion = Value Then Exit Property
			_OpcionesExportacion = Value
			OnPropertyChanged("OpcionesExportacion")
		End Set
	End Property
	Public Property ID_Puesto As Integer
		Get
			If l_ID_Puesto Then Return _ID_Puesto
			Throw NoInicializado("ID_Puesto")
		End Get
		Set
			l_ID_Puesto = True
			If _ID_Puesto = Value Then Exit Property
			_ID_Puesto = Value
			OnPropertyChanged("ID_Puesto")
		End Set
	End Property
	Public Property Personalizado As Integer
		Get
			If l_Personalizado Then Return _Personalizado
			Throw NoInicializado("Personalizado")
		End Get
		Set
			l_Personalizado = True
			If _Personalizado = Value Then Exit Property
			_Personalizado = Value
			OnPropertyChanged("Personalizado")
		End Set
	End Property
	Public Property Bloqueado As Integer
		Get
			If l_Bloqueado Then Return _Bloqueado
			Throw NoInicializado("Bloqueado")
		End Get
		Set
			l_Bloqueado = True
			If _Bloqueado = Value Then Exit Property
			_Bloqueado = Value
			OnPropertyChanged("Bloqueado")
		End Set
	End Property
	Public Property ID_CabeceraInforme As Integer
		Get
			If l_ID_CabeceraInforme Then Return _ID_CabeceraInforme
			Throw NoInicializado("ID_CabeceraInforme")
		End Get
		Set
			l_ID_CabeceraInforme = True
			If _ID_CabeceraInforme = Value Then Exit Property
			_ID_CabeceraInforme = Value
			OnPropertyChanged("ID_CabeceraInforme")
		End Set
	End Property
	Public Property OpcionesCabecera As Integer
		Get
			If l_OpcionesCabecera Then Return _OpcionesCabecera
			Throw NoInicializado("OpcionesCabecera")
		End Get
		Set
			l_OpcionesCabecera = True
			If _OpcionesCabecera = Value Then Exit Property
			_OpcionesCabecera = Value
			OnPropertyChanged("OpcionesCabecera")
		End Set
	End Property
	Public Property ID_PieInforme As Integer
		Get
			If l_ID_PieInforme Then Return _ID_PieInforme
			Throw NoInicializado("ID_PieInforme")
		End Get
		Set
			l_ID_PieInforme = True
			If _ID_PieInforme = Value Then Exit Property
			_ID_PieInforme = Value
			OnPropertyChanged("ID_PieInforme")
		End Set
	End Property
	Public Property OpcionesPie As Integer
		Get
			If l_OpcionesPie Then Return _OpcionesPie
			Throw NoInicializado("OpcionesPie")
		End Get
		Set
			l_OpcionesPie = True
			If _OpcionesPie = Value Then Exit Property
			_OpcionesPie = Value
			OnPropertyChanged("OpcionesPie")
		End Set
	End Property

	''' <summary>
	''' Opciones and OpcionesOld are independent columns. Setting one never copies into or compares
	''' against the other.
	''' </summary>
	Public Property Opciones As String
		Get
			If l_Opciones Then Return _Opciones
			Throw NoInicializado("Opciones")
		End Get
		Set
			l_Opciones = True
			If _Opciones IsNot Nothing Then
				If _Opciones.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_Opciones = Value
			OnPropertyChanged("Opciones")
		End Set
	End Property
	Public Property OpcionesOld As String
		Get
			If l_OpcionesOld Then Return _OpcionesOld
			Throw NoInicializado("OpcionesOld")
		End Get
		Set
			l_OpcionesOld = True
			If _OpcionesOld IsNot Nothing Then
				If _OpcionesOld.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_OpcionesOld = Value
			OnPropertyChanged("OpcionesOld")
		End Set
	End Property

	Public Property Ajustes As String
		Get
			If l_Ajustes Then Return _Ajustes
			Throw NoInicializado("Ajustes")
		End Get
		Set
			l_Ajustes = True
			If _Ajustes IsNot Nothing Then
				If _Ajustes.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_Ajustes = Value
			OnPropertyChanged("Ajustes")
		End Set
	End Property
	Public Property MarcaEspecial As String
		Get
			If l_MarcaEspecial Then Return _MarcaEspecial
			Throw NoInicializado("MarcaEspecial")
		End Get
		Set
			l_MarcaEspecial = True
			If _MarcaEspecial IsNot Nothing Then
				If _MarcaEspecial.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_MarcaEspecial = Value
			OnPropertyChanged("MarcaEspecial")
		End Set
	End Property

	''' <summary>
	''' ContadorUsos and UltimoUso are plain stored values. Nothing in this class increments the
	''' counter or stamps the date when a report is used.
	''' </summary>
	Public Property ContadorUsos As Integer
		Get
			If l_ContadorUsos Then Return _ContadorUsos
			Throw NoInicializado("ContadorUsos")
		End Get
		Set
			l_ContadorUsos = True
			If _ContadorUsos = Value Then Exit Property
			_ContadorUsos = Value
			OnPropertyChanged("ContadorUsos")
		End Set
	End Property
	Public Property UltimoUso As Date
		Get
			If l_UltimoUso Then Return _UltimoUso
			Throw NoInicializado("UltimoUso")
		End Get
		Set
			l_UltimoUso = True
			If _UltimoUso = Value Then Exit Property
			_UltimoUso = Value
			OnPropertyChanged("UltimoUso")
		End Set
	End Property
	Public Property Defecto As Integer
		Get
			If l_Defecto Then Return _Defecto
			Throw NoInicializado("Defecto")
		End Get
		Set
			l_Defecto = True
			If _Defecto = Value Then Exit Property
			_Defecto = Value
			OnPropertyChanged("Defecto")
		End Set
	End Property
	Public Property Scheduler As Integer
		Get
			If l_Scheduler Then Return _Scheduler
			Throw NoInicializado("Scheduler")
		End Get
		Set
			l_Scheduler = True
			If _Scheduler = Value Then Exit Property
			_Scheduler = Value
			OnPropertyChanged("Scheduler")
		End Set
	End Property
	Public Property AdapterConfig As String
		Get
			If l_AdapterConfig Then Return _AdapterConfig
			Throw NoInicializado("AdapterConfig")
		End Get
		Set
			l_AdapterConfig = True
			If _AdapterConfig IsNot Nothing Then
				If _AdapterConfig.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_AdapterConfig = Value
			OnPropertyChanged("AdapterConfig")
		End Set
	End Property

	Public Property OrdenForzado As Integer
		Get
			If l_OrdenForzado Then Return _OrdenForzado
			Throw NoInicializado("OrdenForzado")
		End Get
		Set
			l_OrdenForzado = True
			If _OrdenForzado = Value Then Exit Property
			_OrdenForzado = Value
			OnPropertyChanged("OrdenForzado")
		End Set
	End Property
	Public Property ModeloTicadora As Integer
		Get
			If l_ModeloTicadora Then Return _ModeloTicadora
			Throw NoInicializado("ModeloTicadora")
		End Get
		Set
			l_ModeloTicadora = True
			If _ModeloTicadora = Value Then Exit Property
			_ModeloTicadora = Value
			OnPropertyChanged("ModeloTicadora")
		End Set
	End Property
	''' <summary>
	''' Read by Modelo. A positive value makes Modelo load the Design column from that record
	''' instead of from this one.
	''' </summary>
	Public Property ID_ModeloDesign As Integer
		Get
			If l_ID_ModeloDesign Then Return _ID_ModeloDesign
			Throw NoInicializado("ID_ModeloDesign")
		End Get
		Set
			l_ID_ModeloDesign = True
			If _ID_ModeloDesign = Value Then Exit Property
			_ID_ModeloDesign = Value
			OnPropertyChanged("ID_ModeloDesign")
		End Set
	End Property
	Public Property FechaUltimaEdicion As Date
		Get
			If l_FechaUltimaEdicion Then Return _FechaUltimaEdicion
			Throw NoInicializado("FechaUltimaEdicion")
		End Get
		Set
			l_FechaUltimaEdicion = True
			If _FechaUltimaEdicion = Value Then Exit Property
			_FechaUltimaEdicion = Value
			OnPropertyChanged("FechaUltimaEdicion")
		End Set
	End Property
	Public Property TituloInforme As String
		Get
			If l_TituloInforme Then Return _TituloInforme
			Throw NoInicializado("TituloInforme")
		End Get
		Set
			l_TituloInforme = True
			If _TituloInforme IsNot Nothing Then
				If _TituloInforme.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_TituloInforme = Value
			OnPropertyChanged("TituloInforme")
		End Set
	End Property
	Public Property InfoAdicional As String
		Get
			If l_InfoAdicional Then Return _InfoAdicional
			Throw NoInicializado("InfoAdicional")
		End Get
		Set
			l_InfoAdicional = True
			If _InfoAdicional IsNot Nothing Then
				If _InfoAdicional.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_InfoAdicional = Value
			OnPropertyChanged("InfoAdicional")
		End Set
	End Property
	Public Property RutaExportacion As String
		Get
			If l_RutaExportacion Then Return _RutaExportacion
			Throw NoInicializado("RutaExportacion")
		End Get
		Set
			l_RutaExportacion = True
			If _RutaExportacion IsNot Nothing Then
				If _RutaExportacion.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_RutaExportacion = Value
			OnPropertyChanged("RutaExportacion")
		End Set
	End Property
	Public Property SubListExportacion As String
		Get
			If l_SubListExportacion Then Return _SubListExportacion
			Throw NoInicializado("SubListExportacion")
		End Get
		Set
			l_SubListExportacion = True
			If _SubListExportacion IsNot Nothing Then
				If _SubListExportacion.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_SubListExportacion = Value
			OnPropertyChanged("SubListExportacion")
		End Set
	End Property
	Public Property InfoOcultar As String
		Get
			If l_InfoOcultar Then Return _InfoOcultar
			Throw NoInicializado("InfoOcultar")
		End Get
		Set
			l_InfoOcultar = True
			If _InfoOcultar IsNot Nothing Then
				If _InfoOcultar.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_InfoOcultar = Value
			OnPropertyChanged("InfoOcultar")
		End Set
	End Property
	Public Property OpcionesImpresion As Integer
		Get
			If l_OpcionesImpresion Then Return _OpcionesImpresion
			Throw NoInicializado("OpcionesImpresion")
		End Get
		Set
			l_OpcionesImpresion = True
			If _OpcionesImpresion = Value Then Exit Property
			_OpcionesImpresion = Value
			OnPropertyChanged("OpcionesImpresion")
		End Set
	End Property
	''' <summary>
	''' Paper dimensions and the four margins follow the same load-flag pattern. The values are
	''' stored exactly as assigned, with no range checks and no conversion.
	''' </summary>
	Public Property AnchoPapel As Decimal
		Get
			If l_AnchoPapel Then Return _AnchoPapel
			Throw NoInicializado("AnchoPapel")
		End Get
		Set
			l_AnchoPapel = True
			If _AnchoPapel = Value Then Exit Property
			_AnchoPapel = Value
			OnPropertyChanged("AnchoPapel")
		End Set
	End Property
	Public Property LargoPapel As Decimal
		Get
			If l_LargoPapel Then Return _LargoPapel
			Throw NoInicializado("LargoPapel")
		End Get
		Set
			l_LargoPapel = True
			If _LargoPapel = Value Then Exit Property
			_LargoPapel = Value
			OnPropertyChanged("LargoPapel")
		End Set
	End Property
	Public Property MargenIzquierdo As Decimal
		Get
			If l_MargenIzquierdo Then Return _MargenIzquierdo
			Throw NoInicializado("MargenIzquierdo")
		End Get
		Set
			l_MargenIzquierdo = True
			If _MargenIzquierdo = Value Then Exit Property
			_MargenIzquierdo = Value
			OnPropertyChanged("MargenIzquierdo")
		End Set
	End Property
	Public Property MargenDerecho As Decimal
		Get
			If l_MargenDerecho Then Return _MargenDerecho
			Throw NoInicializado("MargenDerecho")
		End Get
		Set
			l_MargenDerecho = True
			If _MargenDerecho = Value Then Exit Property
			_MargenDerecho = Value
			OnPropertyChanged("MargenDerecho")
		End Set
	End Property
	Public Property MargenSuperior As Decimal
		Get
			If l_MargenSuperior Then Return _MargenSuperior
			Throw NoInicializado("MargenSuperior")
		End Get
		Set
			l_MargenSuperior = True
			If _MargenSuperior = Value Then Exit Property
			_MargenSuperior = Value
			OnPropertyChanged("MargenSuperior")
		End Set
	End Property
	Public Property MargenInferior As Decimal
		Get
			If l_MargenInferior Then Return _MargenInferior
			Throw NoInicializado("MargenInferior")
		End Get
		Set
			l_MargenInferior = True
			If _MargenInferior = Value Then Exit Property
			_MargenInferior = Value
			OnPropertyChanged("MargenInferior")
		End Set
	End Property
	Public Property OrigenPapel As String
		Get
			If l_OrigenPapel Then Return _OrigenPapel
			Throw NoInicializado("OrigenPapel")
		End Get
		Set
			l_OrigenPapel = True
			If _OrigenPapel IsNot Nothing Then
				If _OrigenPapel.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_OrigenPapel = Value
			OnPropertyChanged("OrigenPapel")
		End Set
	End Property
	Public Property CalidadImpresion As String
		Get
			If l_CalidadImpresion Then Return _CalidadImpresion
			Throw NoInicializado("CalidadImpresion")
		End Get
		Set
			l_CalidadImpresion = True
			If _CalidadImpresion IsNot Nothing Then
				If _CalidadImpresion.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_CalidadImpresion = Value
			OnPropertyChanged("CalidadImpresion")
		End Set
	End Property
	Public Property NumCopias As Integer
		Get
			If l_NumCopias Then Return _NumCopias
			Throw NoInicializado("NumCopias")
		End Get
		Set
			l_NumCopias = True
			If _NumCopias = Value Then Exit Property
			_NumCopias = Value
			OnPropertyChanged("NumCopias")
		End Set
	End Property
	''' <summary>
	''' Untyped property holding the design column as loaded. Its setter uses the same null-safe
	''' comparison as the string properties, but through Object.Equals.
	''' </summary>
	Public Property Design
		Get
			If l_Design Then Return _Design
			Throw NoInicializado("Design")
		End Get
		Set
			l_Design = True
			If _Design IsNot Nothing Then
				If _Design.Equals(Value) Then Exit Property
			ElseIf (Value Is Nothing) Then
				Exit Property
			End If
			_Design = Value
			OnPropertyChanged("Design")
		End Set
	End Property

	''' <summary>
	''' Navigation property with no load check. The setter passes the old and the new row to
	''' ChangeHandlers before replacing the field. It raises PropertyChanged on every assignment,
	''' even when the same instance is assigned again.
	''' </summary>
	Public Property InformesCfg_CabeceraInforme As InformesCfg_G_Row
		Get
			Return _InformesCfg_CabeceraInforme
		End Get
		Set
			ChangeHandlers(_InformesCfg_CabeceraInforme, Value)
			_InformesCfg_CabeceraInforme = Value
			OnPropertyChanged("InformesCfg_CabeceraInforme")
		End Set
	End Property
	''' <summary>
	''' Same pattern as the header navigation property: ChangeHandlers runs first, then the field is
	''' swapped and PropertyChanged is raised unconditionally.
	''' </summary>
	Public Property InformesCfg_PieInforme As InformesCfg_G_Row
		Get
			Return _InformesCfg_PieInforme
		End Get
		Set
			ChangeHandlers(_InformesCfg_PieInforme, Value)
			_InformesCfg_PieInforme = Value
			OnPropertyChanged("InformesCfg_PieInforme")
		End Set
	End Property
	''' <summary>
	''' Same pattern as the other navigation properties. This row is independent of Modelo, which
	''' queries the database instead of reading this property.
	''' </summary>
	Public Property InformesCfg_ModeloDesign As InformesCfg_G_Row
		Get
			Return _InformesCfg_ModeloDesign
		End Get
		Set
			ChangeHandlers(_InformesCfg_ModeloDesign, Value)
			_InformesCfg_ModeloDesign = Value
			OnPropertyChanged("InformesCfg_ModeloDesign")
		End Set
	End Property

	''' <summary>
	''' Cache for Modelo, typed Object because it holds whatever the lookup returns for the Design
	''' column.
	''' </summary>
	Private _Modelo
	''' <summary>
	''' Loads the design once and caches it. The cache has no link to the Design property or to
	''' ID_ModeloDesign, so changing either later does not refresh a value that is already cached.
	''' </summary>
	Public Property Modelo
		Get
			' The only test is for Nothing. If the lookup returns Nothing, the cache stays empty
			' and every later read runs the query again.
			If _Modelo Is Nothing Then
				' A fresh query description is built on each load, so filters from earlier loads
				' never accumulate.
				With New InformesCfg_G_SQL
					.SELEC(.Design)
					' Reads the Design column of the model record when ID_ModeloDesign is
					' positive, otherwise the Design column of this record. Example:
					' ID_ModeloDesign = 12 queries record 12, while 0 or a negative value
					' queries this record's evnevioID. If() evaluates only the chosen branch,
					' so evnevioID must be loaded only when no model is set. ID_ModeloDesign
					' must always be loaded, or its getter throws.
					.WHERE(.evnevioID.IGUAL(If(ID_ModeloDesign > 0, ID_ModeloDesign, evnevioID)))
					' The single value returned for the selected Design column becomes the cached
					' result.
					_Modelo = DatabaseAccess.ReturnSQLValue(Of Object)(.GetSQL(True, False, False, True), Nothing, False)
				End With
			End If
			Return _Modelo
		End Get
		Set(value)
			' Lets callers prime the cache or clear it. Assigning Nothing makes the next read
			' query the database again.
			_Modelo = value
		End Set
	End Property
End Class
''' <summary>
''' Query description for the InformesCFGX table. It exposes one field object per column, for
''' building SELECT and WHERE clauses. Two lazily created joins link it to the configuration table:
''' one through ID_Origen and one through ID_Presets.
''' </summary>
Public Class InformesCfgX_G_SQL
	Inherits cDatosSQL
	''' <summary>
	''' Column fields, typed by the value each column holds. ID_Origen and ID_Presets are the keys
	''' matched against the configuration table's evnevioID in the two joins below.
	''' </summary>
	Public evnevioID As cFieldSQL(Of Integer)
	Public Tipo As cFieldSQL(Of Integer)
	Public ID_Origen As cFieldSQL(Of Integer)
	Public TipoFecha As cFieldSQL(Of Integer)
	Public EsRango As cFieldSQL(Of Integer)
	Public ID_Puesto As cFieldSQL(Of Integer)
	Public ID_Dispositivo As cFieldSQL(Of Integer)
	Public ID_Presets As cFieldSQL(Of Integer)
	Public Control As cFieldSQL(Of String)
	Public Valor As cFieldSQL(Of String)
	Public ValorHasta As cFieldSQL(Of String)
	Public Campo As cFieldSQL(Of String)
	Public Cabecera As cFieldSQL(Of String)
	''' <summary>
	''' Filter-kind columns are typed with the VCflt.eTipoFiltro enum, so conditions on them are
	''' built with that enum's values rather than raw integers.
	''' </summary>
	Public TipoFiltroBusqueda As cFieldSQL(Of VCflt.eTipoFiltro)
	Public TipoFiltroHasta As cFieldSQL(Of VCflt.eTipoFiltro)
	''' <summary>
	''' The kind of row in the Tipo column that the report form reads by this name (the defaults), the same
	''' number as cReportFormBase.eInformesCFGX_Tipo.Defaults.
	''' </summary>
	Public Enum eTipo
		Defecto = cReportFormBase.eInformesCFGX_Tipo.Defaults
	End Enum
	''' <summary>
	''' evnevioID is the column that identifies a row of this table.
	''' </summary>
	Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
		Get
			Return Me.evnevioID
		End Get
	End Property
	''' <summary>
	''' Calls the base Init first, then assigns the table and alias. The assignments come last, so
	''' these values are the ones in place when Init returns.
	''' </summary>
	Protected Overrides Sub Init()
		MyBase.Init()
		cTabla = EvnevioAppBase.xTablas.InformesCFGX
		AliasOriginal = "InformesCfgX"
	End Sub

	''' <summary>
	''' Backing field for the join through ID_Origen. It stays Nothing, and no join is added, until
	''' InformesCfg is first read.
	''' </summary>
	Private _InformesCfg As InformesCfg_G_SQL
	Public ReadOnly Property InformesCfg As InformesCfg_G_SQL
		Get
			' The configuration instance is created and joined on first read only, and later
			' reads return the same instance. The join on ID_Origen = evnevioID is therefore
			' added once, however often the property is used. Reading this property is enough
			' to call JoinTabla, so touching it only to reach a field still joins the table.
			If _InformesCfg Is Nothing Then
				_InformesCfg = New InformesCfg_G_SQL
				_InformesCfg.JoinTabla(Me, ID_Origen.IGUAL(_InformesCfg.evnevioID))
			End If
			Return _InformesCfg
		End Get
	End Property

	''' <summary>
	''' Backing field for the second join of the configuration table. It stays separate from
	''' _InformesCfg, so each join keeps its own instance and condition.
	''' </summary>
	Private _InformesCfg_Presets As InformesCfg_G_SQL
	Public ReadOnly Property InformesCfg_Presets As InformesCfg_G_SQL
		Get
			' Created and joined once on first read, like InformesCfg, so the join on
			' ID_Presets = evnevioID is added a single time.
			If _InformesCfg_Presets Is Nothing Then
				_InformesCfg_Presets = New InformesCfg_G_SQL
				' The alias is given before JoinTabla runs, so this second instance of the
				' configuration table carries a name of its own and not the one used by the
				' InformesCfg join.
				_InformesCfg_Presets.AliasOriginal = "InformesCfg_Presets"
				_InformesCfg_Presets.JoinTabla(Me, ID_Presets.IGUAL(_InformesCfg_Presets.evnevioID))
			End If
			Return _InformesCfg_Presets
		End Get
	End Property

End Class
''' <summary>
''' List of InformesCfgX_G_Row records. It owns a single query description and exposes it both as
''' SQL and as SQLBase.
''' </summary>
Public Class InformesCfgX_G_List
	Inherits DatosList(Of InformesCfgX_G_Row)
	Private _SQL As InformesCfgX_G_SQL
	''' <summary>
	''' Created on first read and reused afterwards. Joins or conditions added through SQL therefore
	''' stay on the same instance for the life of the list.
	''' </summary>
	Public ReadOnly Property SQL As InformesCfgX_G_SQL
		Get
			If _SQL Is Nothing Then _SQL = New InformesCfgX_G_SQL
			Return _SQL
		End Get
	End Property
	''' <summary>
	''' Returns the same instance as SQL, so code that works through the base type sees every join
	''' and filter added through the typed property.
	''' </summary>
	Public Overrides ReadOnly Property SQLBase As cDatosSQL
		Get
			Return Me.SQL
		End Get
	End Property
End Class
