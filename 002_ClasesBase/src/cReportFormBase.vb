' Declares the state shared by cReportFormBase, which implements IDisposable: twelve public
' events, search buttons and report controls, binding and configuration lists, SQL-building
' fields, and XtraReport and scheduler-report objects. It also holds the fields for a background
' thread that loads a model, with its cancel flag, and for types built at run time with
' System.Reflection.Emit. Public fields can be set from outside the class, and Friend fields from
' anywhere in the same assembly.
#Region " Imports "

Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Core
Imports System.Reflection.Emit
Imports DevExpress.Xpf.Grid
Imports EvnevioGlobalResources
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Xml
Imports DevExpress.XtraScheduler.Reporting

#End Region

Partial Public Class cReportFormBase

    Implements IDisposable

#Region " Miembros Privados "
    ''' <summary>
    ''' Starts False; it is the only field in the class that tracks disposal.
    ''' </summary>
    Private lDisposed As Boolean = False

    Public xVarsRpt As sReportForm
    Private xFieldsInformesCfg As sFieldsInformesCfg

#End Region

#Region " Miembros Publicos "

#Region " Eventos "

    ''' <summary>
    ''' Each of the twelve events declared from here on uses its own delegate type, named after the
    ''' event with an EventHandler suffix.
    ''' </summary>
    Public Event AddSQLSelect As AddSQLSelectEventHandler
    Public Event AddSQLWhere As AddSQLWhereEventHandler
    Public Event ShowForm As ShowFormEventHandler
    Public Event ChangeModeloInforme_ListaBusqueda As ChangeModeloInforme_ListaBusquedaEventHandler
    Public Event Imprimir_Event As Imprimir_EventEventHandler
    Public Event Visualizar_Event As Visualizar_EventEventHandler
    Public Event Buscar_Event As Buscar_EventEventHandler
    Public Event ReturnFilter_Event As ReturnFilter_EventEventHandler
    Public Event VariablesEventosTablasExtras As VariablesEventosTablasExtrasEventHandler
    Public Event OcultarProcesos As OcultarProcesosEventHandler
    Public Event OcultarModelos As OcultarModelosEventHandler
    Public Event EditarXtraReport As EditarXtraReportEventHandler

#End Region

#Region " Componentes y Variables del Form/UC de base "

    'Controles de Busqueda
    Protected btnQueBusco, btnCadenaSQL, btnVaciar, btnLlenar, btnDefaults As VCbtn
    Public rptControl As VCReport
    Protected getFirstPage, getTituloInforme As VCtxt
    Protected getFechaInforme As VCget

    'Bindings 
    Public tvBindings As BindingsReportList
    Public tvValoresCfg As ValoresInformesCfg_G_List
    Public tvInformesCFG As InformesCfg_G_List
    Private tvValoresDefaults As InformesCfgX_G_List

    ''' <summary>
    ''' Friend, so any code in the same assembly can read or replace the default-focus control name.
    ''' </summary>
    Friend cControlFocusDefault As String = ""

    Public oStringsReport As cStringsReport

    Public tvBindingsControls As BindingControlsList

    Friend tvBindingsFields As BindingFieldsList

    ''' <summary>
    ''' Keys are compared with cAlias equality, which is reference equality unless cAlias overrides
    ''' Equals and GetHashCode, so two separately built aliases may count as different keys.
    ''' </summary>
    Friend dicFieldsOrdenForzado As Dictionary(Of cAlias, Boolean)

    Friend tvPropiedadesBusquedaOrden As PropiedadesBusquedaList
    Friend tvPropiedadesOrden As PropiedadesOrdenList
    Friend tvPropiedadesOrdenNoExcluyentes As PropiedadesOrdenList
    Private lstCamposForzadosBusqueda As List(Of cAlias)

    Friend tvReglasFormato As ReglasFormatoList
    Friend tvControlesFocoDefaults As ControlesFocoDefaultList

    Friend tvListasExcel As ListasExcelList


    'Variables
    Public oFrmPadre As VWindowInformes
    Protected oFrmPadreNoInformes As VWindowBase
    ''' <summary>
    ''' This is the only field here that carries the NoDispose attribute.
    ''' </summary>
    <NoDispose()>
    Public oClaseReport As cReportBase
    ''' <summary>
    ''' Both integers start at 0 until they are assigned.
    ''' </summary>
    Private nProcBusqueda, nProcInicial As Integer
    Public nTipoProcesoRpt, nTipoInforme As Integer
    Private cCamposBusqueda As String = ""
    Private cOrdenProceso As String = ""

    ''' <summary>
    ''' Both report references start as Nothing; oXtraReportAux is a second cXtraReport held
    ''' alongside the main one.
    ''' </summary>
    Friend oXtraReport, oXtraReportAux As cXtraReport

    Private oCtlOldFocus As System.Windows.IInputElement

    Private _CtlFocus As System.Windows.IInputElement

    ''' <summary>
    ''' Mirrors oXtraReport and oXtraReportAux for scheduler reports.
    ''' </summary>
    Friend oXtraSchedulerReport As cXtraSchedulerReport
    Friend oXtraSchedulerReportAux As cXtraSchedulerReport
    Private _EsScheduler As Boolean
    ''' <summary>
    ''' ReadOnly fixes only the reference, so the collection's contents can still change. Labels and
    ''' Statuses are each created once per instance.
    ''' </summary>
    Public ReadOnly Labels As AppointmentLabelCollection = New AppointmentLabelCollection()
    Public ReadOnly Statuses As AppointmentStatusCollection = New AppointmentStatusCollection()

#End Region

#End Region

#Region " Miembros Protegidos "

#Region " Componentes y Variables del Form/UC de base "

    'Controles, Clases, Variables, Bindings, etc..
    'Objetos/Clases/FiltroFechas/Codigos...
    Private oDAV_TipoProceso, oDAV_Modelo, oDAV_Orden, oDAV_PreSets As cDAV_CombosReport
    Private oDAV_FiltroCodigos As cDAV_FiltroCodigos
    Private oDAV_Fecha As cDAV_Fecha
    Private oDAV_Validacion As cDAV_Validacion

    Private tvVariables As VariablesEventosRptList
    Private dicTablasExtras As Dictionary(Of String, Object)
    Private dicDescripcionesCampos As Dictionary(Of String, String)
    Private tvOtrasConsultas As OtrasConsultasList
    Public cMainTable As String
    Private tvCamposCFG As CamposCFGList


    ''' <summary>
    ''' Each entry is a whole String array rather than a single string; ReadOnly keeps the same list
    ''' instance for the object's lifetime.
    ''' </summary>
    Private ReadOnly lstWheres As New List(Of String())
    Private oOpcionesImpresion As PrintOptions
    Private _Modo As eModoImprimir
    Public nRowInformesCfg As Integer
    Private nRowAnterior As Integer
    Private lLoadingModelo As Boolean

    Friend oListaGetModelo As CodigoValorList
    Friend lstModelosOcultos As List(Of Integer)
    Friend oListaGetOrden As CodigoValorList

#Region " Datos "
    Public tvProcesos As CodigoValorList
    Private lstControlesConfigurados As List(Of String)

    Private tvDatos As IDatosList
    ''' <summary>
    ''' Has the same IDatosList type as tvDatos, written here with its full namespace, but it is
    ''' Public while tvDatos is Private.
    ''' </summary>
    Public tvOrdenable As EvnevioDatos.IDatosList
    Private lOrdenForzadoPorProceso As Boolean

    Private cAliasTablaMaster As String
    Private oCampoID_Buscado, oCampoNombreBuscado As cAliasSQL

    Private lOcultar_tvDatos As Boolean
    Private lContinuarConsultaPrincipalSinDatos As Boolean
#End Region

#End Region
    Friend oDatosLast As cReportDataSource
    Friend cDataMemberLast As String
    Friend lDataMemberVacioLast As Boolean
    Friend tvDatos_DataMember As IDatosList
    ''' <summary>
    ''' Nullable, so it has three states: Nothing means no value has been stored yet, and True or
    ''' False mean one has.
    ''' </summary>
    Private lOldModeloTicadora As Boolean?
    Friend lstProcesosCompartidos As List(Of List(Of Integer))
    ''' <summary>
    ''' The value lists are typed as [Enum], so a single list can hold values from different enum
    ''' types.
    ''' </summary>
    Friend dicOpcionesInfoAdicional, dicOpcionesInfoOcultar As Dictionary(Of Integer, List(Of [Enum]))

#End Region

#Region " Nuevos Miembros "

#Region " Conjuntos de Datos "

    ''' <summary>
    ''' Paired with lCancelLoadingModelo, the flag that belongs to this model-loading thread.
    ''' </summary>
    Private tLoadingModelo As System.Threading.Thread
    Private lCancelLoadingModelo As Boolean

    Private lstProcesosEtiquetas As List(Of Integer)

    'Nomenclatura para la creacion dinamica de View
    Private tbPrincipal As System.Reflection.Emit.TypeBuilder
    Private lSeCreoLaClaseDinamica As Boolean
    ''' <summary>
    ''' Holds any number of TypeBuilder instances, kept apart from the single tbPrincipal builder;
    ''' lSeCreoLaClaseDinamica above records whether the dynamic class was created.
    ''' </summary>
    Private lstTbVariables As List(Of TypeBuilder)
    Private lClearDataMember As Boolean
    '=============================================================================
    'Nuevo
    Private oDlDatos As cDataListReport
    '=============================================================================

#End Region

#Region " Variables "

    Private _UltimaConsultaSQL As String
    Private _DataMemberVacio As Boolean
    Private rvMascaras As MascarasRow

#End Region


#End Region


#Region " REPORTS "

    ''' <summary>
    ''' Both integers default to 0 until they are assigned.
    ''' </summary>
    Private nOldProceso, nID_ModeloGet As Integer

#End Region

End Class
