Imports EvnevioCtls
Imports EvnevioDatos
Imports System.Data.SqlClient
Imports System.Windows.Input
Imports DevExpress.Xpf.Grid
Imports System.Windows
Imports System.ComponentModel
Imports EvnevioGlobalResources
Imports System.Windows.Controls

Partial Public Class cFichaDBBase : Implements IDisposable, EvnevioCtls.INotifyVWindowClosed
#Region "ImportarNormasGenerales"
    Private lDisposed As Boolean = False

#Region "Eventos de la ficha"
    ''' <summary>
    ''' Raising any of these events with no handler attached does nothing, so a window only needs to
    ''' handle the steps it cares about.
    ''' </summary>
    Public Event AddQueryVariable As AddQueryVariableEventHandler
    Public Event ShowFicha As ShowFichaEventHandler
    Public Event ProcesosBotonesFicha As ProcesosBotonesFichaEventHandler
    Public Event BotonesFichaEnabled As BotonesFichaEnabledEventHandler
    Public Event GuardarFichaComprobaciones As GuardarFichaComprobacionesEventHandler
    Public Event CancelGuardarFicha As CancelGuardarFichaEventHandler
    Public Event GuardarFichaBegin As GuardarFichaBeginEventHandler
    Public Event GuardarFichaEnd As GuardarFichaEndEventHandler
    'No se dispara ni en Cancelar ni al parar la ventana
    Public Event QuitarBloqueos As QuitarBloqueosEventHandler
    'No se dispara ni en Cancelar ni al parar la ventana
    Public Event PostGuardarFicha As PostGuardarFichaEventHandler
    'Se dispara ante Cancelar, NuevoRegistro, ModificarRegistro, BorrarRegistro y al parar la ventana
    Public Event CancelarFicha As CancelarFichaEventHandler
    Public Event SetFocus As SetFocusEventHandler
    Public Event BeforeNuevaFicha As BeforeNuevaFichaEventHandler
#End Region


#End Region

    Public cTableFromSQL As String
    ''' <summary>
    ''' Until assigned it holds the eEstadoFicha member whose value is 0.
    ''' </summary>
    Public nEstadoFicha As cFichaDBBase.eEstadoFicha
    Public lDuplicandoFicha As Boolean

    Public drFichaBase As DataRow 'Datarow de los datos originales del base
    Private nLastID As Integer
    Private cCausaBorrado As String


    Public tvBindings As BindingList
    Public dicBindings As Dictionary(Of String, BindingRow)
    Public dsFichas As DataSet 'DataSet que contiene las fichas activas 
    Public dicControlsFRM As Dictionary(Of String, System.Windows.FrameworkElement)
    ''' <summary>
    ''' ReadOnly only fixes the reference, here and for the dictionaries below: each instance gets
    ''' its own dictionary, created once, whose contents can still be added, changed or cleared.
    ''' </summary>
    Private ReadOnly dicVarsFormulario As New Dictionary(Of String, Object)
    Private tvBusqueda As IDatosList
    Private lstBusqueda As List(Of Integer)
    Private tvCfgGridSeleccion As cReportFormBase.CfgGridSeleccionList 'Seleccion de elmentos para el grid de busqueda
    Private lSortedEvnevioID As Boolean
    Private tvJoins As JoinList
    Private ReadOnly dicExprCols As New Dictionary(Of String, String)
    Private ReadOnly dicQuerys As New Dictionary(Of Integer, sQuerys)
    Private ReadOnly dicUpdates As New Dictionary(Of String, String)
    Private ReadOnly dicUpdates_rvDatos As New Dictionary(Of String, Object)
    Private ReadOnly dicDeclareVars As New Dictionary(Of String, sDeclareVarsQuery)
    Private ReadOnly dicSQLUpdates As New Dictionary(Of Integer, String)
    Private ReadOnly dicNewDefaults As New Dictionary(Of Integer, sNewDefaults)
    Private tvCheckRepetidos As ComprobarCamposRepetidosList
    Private ReadOnly kvVarsSQLUpdate As New Dictionary(Of String, sVarsSQLUpdate)
    Public Form As VWindowFicha 'Formulario que va a contener la ficha
    <NoDispose>
    Private oFichaBase As cFichaBase
    Private oDAV_Validacion As cDAV_Validacion

    ''' <summary>
    ''' Starts True, so the window may close unless something sets it to False.
    ''' </summary>
    Public lCanCloseFicha As Boolean = True
    Private lSeHizoPrimerQuery As Boolean
    ''' <summary>
    ''' Starts empty rather than Nothing, so it can be concatenated or compared without a null
    ''' check.
    ''' </summary>
    Private cTituloVentana As String = ""
    Private tvCamposOrden As CamposOrdenList

#Region "Variables XPO Privadas"

    Private DatabaseName As String

#End Region

#Region "Variables Read/Write Públicas"

    Private _SoloLectura As Boolean
    ''' <summary>
    ''' Shared, so the value applies to every record window at once, and changing it from one
    ''' instance affects the queries of all the others.
    ''' </summary>
    Public Shared lSelectNoLock As Boolean 'Si es actualización NUNCA se harán consultas sin bloqueo

#End Region

    Private _EjecutandoNuevoDefaults As Boolean
    Private _IsDeleteRecord As Boolean
    Private lGuardando As Boolean

#Region "Custom events"


#End Region

End Class
