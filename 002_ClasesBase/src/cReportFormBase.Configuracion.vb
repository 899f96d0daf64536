' Holds the setup side of the report form: Configure stores the caller's report class, table,
' process list and starting process, then builds the empty lists and dictionaries the rest of the
' class fills, and starts creating the dynamic types. Init then builds the combo, filter, date and
' validation helpers from the stored report class, so it belongs after Configure. The registration
' methods for label processes, shared-model groups and info options write into collections that
' Configure creates, so calling them earlier meets Nothing. EsScheduler picks which of two report
' pairs Report and ReportAux hand out.
Imports DevExpress.Xpo.DB
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraExport
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraRichEdit.API.Native
Imports System.ComponentModel
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Xml.Serialization
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioDatos.SysDatosConfig
Imports EvnevioGeneralLib.cLenguaje

Partial Public Class cReportFormBase
    Implements IDisposable
    Public Event ComprobacionesFiltros As ComprobacionesFiltrosEventHandler
    Public Event GetNombreFicheroExportar As GetNombreFicheroExportarEventHandler
    Public Event SetDatosActuales As SetDatosActualesEventHandler
    Public Event GetSubQueryReturnFilter As GetSubQueryReturnFilterEventHandler
    Public Property CtlFocus As IInputElement
        Get
            Return _CtlFocus
        End Get
        Private Set(value As IInputElement)
            _CtlFocus = value
        End Set
    End Property
    ''' <summary>
    ''' False whenever the form is in scheduler mode, whatever the auxiliary report says; otherwise
    ''' it mirrors oXtraReportAux, read directly rather than through ReportAux.
    ''' </summary>
    Public ReadOnly Property WatermarkVariable As Boolean
        Get
            If EsScheduler OrElse Not oXtraReportAux.WatermarkVariable Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' Callers get whichever report matches the current EsScheduler value, so the result can change
    ''' after that flag is set.
    ''' </summary>
    Friend ReadOnly Property Report As DevExpress.XtraReports.UI.XtraReport
        Get
            If EsScheduler Then
                Return oXtraSchedulerReport
            Else
                Return oXtraReport
            End If
        End Get
    End Property
    Friend ReadOnly Property ReportAux As DevExpress.XtraReports.UI.XtraReport
        Get
            If EsScheduler Then
                Return oXtraSchedulerReportAux
            Else
                Return oXtraReportAux
            End If
        End Get
    End Property
    Public Property EsScheduler As Boolean
        Get
            Return _EsScheduler
        End Get
        Set(value As Boolean)
            ' Only a real change does anything: WaitLoadingModelo(False) runs while the old mode
            ' is still in effect, then the flag flips; setting the same value again skips both
            ' steps.
            If value <> _EsScheduler Then
                WaitLoadingModelo(False)
                _EsScheduler = value
            End If
        End Set
    End Property
    Public Property HoraApertura As Hora
    Public Property HoraCierre As Hora
    Public Property FechaInicio As DateTime
    Public Property FechaFin As DateTime

    ''' <summary>
    ''' Hands the caller's name to the event handlers; with no subscriber RaiseEvent does nothing
    ''' and cNombreFichero keeps the value it came in with.
    ''' </summary>
    Protected Sub GetNombreFicheroExportarBase(ByRef cNombreFichero As String)
        RaiseEvent GetNombreFicheroExportar(cNombreFichero)
    End Sub

    Public Event ChangeOptionsPresets As ChangeOptionsPresetsEventHandler
    Public Property OpcionesImpresion As PrintOptions
        Get
            Return oOpcionesImpresion
         End Get
        Private Set
            oOpcionesImpresion = Value
        End Set
    End Property

    Public Property Modo As eModoImprimir
        Get
            Return _Modo
        End Get
        Set(value As eModoImprimir)
            _Modo = value
        End Set
    End Property

    Public Property LoadNewModelo As Boolean
    Public Property NoClonarModelo As Boolean

    Public Event SeleccionarImpresoras As SeleccionarImpresorasEventHandler
    Public Event SeleccionarModelo As SeleccionarModeloEventHandler

    Public ReadOnly Property Datos As cDataListReport
        Get
            Return oDlDatos
        End Get
    End Property
    Public Property UltimaConsultaSQL As String
        Get
            Return _UltimaConsultaSQL
        End Get
        Private Set(value As String)
            _UltimaConsultaSQL = value
        End Set
    End Property


    ''' <summary>
    ''' The setter is public but the getter is private, so outside code can set this flag without
    ''' being able to read it back.
    ''' </summary>
    Public Property DataMemberVacio() As Boolean
        Private Get
            Return _DataMemberVacio
        End Get
        Set(ByVal Value As Boolean)
            _DataMemberVacio = Value
        End Set
    End Property
    Public ReadOnly Property Mascaras As MascarasRow
        Get
            Return rvMascaras
        End Get
    End Property
    ''' <summary>
    ''' With lCabeceraPie True the root folder is always returned; otherwise the report name is
    ''' appended with a trailing backslash, e.g. a name of Ventas gives
    ''' G:\ModelosReportsNET\Ventas\, while an empty name gives the root with no extra backslash.
    ''' </summary>
    Friend Function GetCarpetaDebug(lCabeceraPie As Boolean) As String
        If lCabeceraPie Then
            Return "G:\ModelosReportsNET\"
        End If
        Return "G:\ModelosReportsNET\" & xVarsRpt.cNombreRptInformes & If(xVarsRpt.cNombreRptInformes = "", "", "\")
    End Function
    Public Property ContinuarConsultaPrincipalSinDatos_SoloEstaVez As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' lDisposed is set even when lDisposing is False, so after any call a later Dispose skips the
    ''' member cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
        If Not lDisposed Then
            If lDisposing Then
                EvnevioCtls.Sistema.DisposeAllMembersOfClass(Me)
            End If
        End If

        lDisposed = True
    End Sub

    Protected Sub Configure(ByVal ClaseReport As cReportBase, ByVal cTabla As String, ByVal tvProcesosInformes As CodigoValorList, ByVal TipoInforme As Integer, ByVal nProcesoInicial As Integer, Optional ByVal nProcesoBusqueda As Integer = 0, Optional ByVal cBaseDatos As String = "", Optional ByVal nProcesoEtiquetas As Integer = 0)

        ' oFrmPadre is only assigned when a report class is given; with Nothing it keeps its
        ' earlier value, which later decides whether dynamic types are built at once or queued and
        ' whether rptControl is looked up.
        oClaseReport = ClaseReport
        If Not oClaseReport Is Nothing Then
            oFrmPadre = oClaseReport.Formulario
        End If
        nTipoInforme = TipoInforme
        cMainTable = cTabla
        tvProcesos = tvProcesosInformes
        nTipoProcesoRpt = nProcesoInicial
        nProcInicial = nProcesoInicial
        nProcBusqueda = nProcesoBusqueda
        ' A fresh list on every Configure call; a label process of 0 or less adds nothing, and
        ' more can be added later through AddProcesosEtiquetas.
        lstProcesosEtiquetas = New List(Of Integer)
        If nProcesoEtiquetas > 0 Then
            lstProcesosEtiquetas.Add(nProcesoEtiquetas)
        End If
        ' Each table-like list gets its columns from AddAllColumns and most are then put in update
        ' mode with BeginUpdate; tvPropiedadesBusquedaOrden, tvInformesCFG and tvValoresDefaults
        ' are not put in update mode here.
        tvBindings = New BindingsReportList
        tvBindings.AddAllColumns()
        tvBindings.BeginUpdate()
        tvBindingsControls = New BindingControlsList
        tvBindingsControls.AddAllColumns()
        tvBindingsControls.BeginUpdate()

        tvBindingsFields = New BindingFieldsList
        tvBindingsFields.AddAllColumns()
        tvBindingsFields.BeginUpdate()
        tvPropiedadesBusquedaOrden = New PropiedadesBusquedaList
        tvPropiedadesBusquedaOrden.AddAllColumns()
        tvPropiedadesOrden = New PropiedadesOrdenList
        tvPropiedadesOrden.AddAllColumns()
        tvPropiedadesOrden.BeginUpdate()
        tvPropiedadesOrdenNoExcluyentes = New PropiedadesOrdenList
        tvPropiedadesOrdenNoExcluyentes.AddAllColumns()
        tvPropiedadesOrdenNoExcluyentes.BeginUpdate()

        tvListasExcel = New ListasExcelList
        tvListasExcel.AddAllColumns()
        tvListasExcel.BeginUpdate()
        lstCamposForzadosBusqueda = New List(Of cAlias)

        tvReglasFormato = New ReglasFormatoList
        tvReglasFormato.AddAllColumns()
        tvReglasFormato.BeginUpdate()
        tvControlesFocoDefaults = New ControlesFocoDefaultList
        tvControlesFocoDefaults.AddAllColumns()
        tvControlesFocoDefaults.BeginUpdate()
        dicFieldsOrdenForzado = New Dictionary(Of cAlias, Boolean)

        tvValoresCfg = New ValoresInformesCfg_G_List
        tvValoresCfg.AddAllColumns()
        tvValoresCfg.BeginUpdate()
        tvInformesCFG = New InformesCfg_G_List
        tvValoresDefaults = New InformesCfgX_G_List
        oStringsReport = New cStringsReport
        tvVariables = New VariablesEventosRptList
        tvVariables.AddAllColumns()
        tvVariables.BeginUpdate()
        dicTablasExtras = New Dictionary(Of String, Object)

        tvOtrasConsultas = New OtrasConsultasList
        tvOtrasConsultas.AddAllColumns()
        tvOtrasConsultas.BeginUpdate()

        dicDescripcionesCampos = New Dictionary(Of String, String)
        oListaGetModelo = New CodigoValorList
        lstModelosOcultos = New List(Of Integer)
        oListaGetOrden = New CodigoValorList

        rvMascaras = New MascarasRow

        lstControlesConfigurados = New List(Of String)

        lstProcesosCompartidos = New List(Of List(Of Integer))
        dicOpcionesInfoAdicional = New Dictionary(Of Integer, List(Of [Enum]))
        dicOpcionesInfoOcultar = New Dictionary(Of Integer, List(Of [Enum]))
        tvCamposCFG = New CamposCFGList
        tvCamposCFG.AddAllColumns()
        tvCamposCFG.BeginUpdate()

        ' Runs after oFrmPadre is set because that field decides whether the types are built now
        ' or on the window's dispatcher.
        CrearClasesDinamicasBackground()

        ' NameOf yields the field's own name, so the form must hold a VCReport element named
        ' rptControl for this lookup to fill it.
        If Not oFrmPadre Is Nothing Then
            oFrmPadre.EnumerarControles()
            rptControl = oFrmPadre.GetElementByName(Of VCReport)(NameOf(rptControl))
        End If
    End Sub


    ''' <summary>
    ''' Without any parent window the main type and ten variable types are built at once; with one,
    ''' the work is queued on that window's dispatcher at Background priority, so tbPrincipal stays
    ''' Nothing and lSeCreoLaClaseDinamica stays False until the queued action has run, and code
    ''' needing the types should check that flag.
    ''' </summary>
    Public Sub CrearClasesDinamicasBackground()
        If oFrmPadre Is Nothing AndAlso oFrmPadreNoInformes Is Nothing Then
            tbPrincipal = CrearClaseDinamica()
            ' The existing list is cleared and reused rather than replaced, so after each run it
            ' holds exactly ten entries.
            If lstTbVariables Is Nothing Then
                lstTbVariables = New List(Of TypeBuilder)
            Else
                lstTbVariables.Clear()
            End If
            For n = 1 To 10
                lstTbVariables.Add(CrearClaseDinamicaVariables())
            Next
            lSeCreoLaClaseDinamica = True
        Else
            Dim xF As VWindowBase
            If oFrmPadre IsNot Nothing Then
                xF = oFrmPadre
            Else
                xF = oFrmPadreNoInformes
            End If
            tbPrincipal = Nothing
            lSeCreoLaClaseDinamica = False
            xF.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Background, New Action(Sub()
                                                                                              tbPrincipal = CrearClaseDinamica()
                                                                                              If lstTbVariables Is Nothing Then
                                                                                                  lstTbVariables = New List(Of TypeBuilder)
                                                                                              Else
                                                                                                  lstTbVariables.Clear()
                                                                                              End If
                                                                                              For n = 1 To 10
                                                                                                  lstTbVariables.Add(CrearClaseDinamicaVariables())
                                                                                              Next
                                                                                              lSeCreoLaClaseDinamica = True
                                                                                          End Sub))
        End If
    End Sub

    ''' <summary>
    ''' Appends without checking for duplicates; the list only exists after Configure.
    ''' </summary>
    Public Sub AddProcesosEtiquetas(ParamArray aProcesos() As Integer)
        For Each oProceso In aProcesos
            lstProcesosEtiquetas.Add(oProceso)
        Next
    End Sub
    ''' <summary>
    ''' Every helper is built from oClaseReport, so calling Init before Configure passes them
    ''' Nothing; the default printer is reset to empty each time.
    ''' </summary>
    Public Sub Init()
        oDAV_TipoProceso = New cDAV_CombosReport(oClaseReport, Me)
        oDAV_Modelo = New cDAV_CombosReport(oClaseReport, Me)
        oDAV_Orden = New cDAV_CombosReport(oClaseReport, Me)
        oDAV_PreSets = New cDAV_CombosReport(oClaseReport, Me)
        oDAV_FiltroCodigos = New cDAV_FiltroCodigos(oClaseReport)
        oDAV_Fecha = New cDAV_Fecha(oClaseReport)
        oDAV_Validacion = New cDAV_Validacion(oClaseReport)
        ImpresoraDefecto = ""
    End Sub
    Public ReadOnly Property ProcesoBusqueda As Integer
        Get
            Return nProcBusqueda
        End Get
    End Property

    ''' <summary>
    ''' nTipoProcesoRpt starts equal to the initial process, so Configure with initial process 5 and
    ''' search process 5 makes this True at once; with no search process given (0) it is True only
    ''' while the current process is 0.
    ''' </summary>
    Public ReadOnly Property EsProcesoBusqueda As Boolean
        Get
            Return nProcBusqueda = nTipoProcesoRpt
        End Get
    End Property

    Public Property ImpresoraDefecto As String

    Public Property DataMember As String

    ''' <summary>
    ''' Only stores its arguments; the optional search fields and sortable data stay Nothing when
    ''' omitted.
    ''' </summary>
    Public Sub ConfigureConsultaPrincipal(ByVal cAlias As String, ByVal tvDatosInforme As IDatosList,
                                         Optional ByVal CampoID_Buscado As cAliasSQL = Nothing, Optional ByVal CampoNombreBuscado As cAliasSQL = Nothing,
                                         Optional ByVal lOcultarDatosConsultaPrincipal As Boolean = False, Optional ByVal tvDatosOrdenables As IDatosList = Nothing, Optional ByVal lContinuarSiConsultaSQLSinDatos As Boolean = False)
        cAliasTablaMaster = cAlias
        tvDatos = tvDatosInforme
        oCampoID_Buscado = CampoID_Buscado
        oCampoNombreBuscado = CampoNombreBuscado
        lOcultar_tvDatos = lOcultarDatosConsultaPrincipal
        tvOrdenable = tvDatosOrdenables
        lContinuarConsultaPrincipalSinDatos = lContinuarSiConsultaSQLSinDatos
    End Sub
    ''' <summary>
    ''' Each call registers one group; a process may end up in several groups, and the lookup below
    ''' stops at the first group registered that holds it.
    ''' </summary>
    Public Sub ProcesosQueCompartenModelos(ParamArray aProcesos() As Integer)
        Dim lstProcesos As New List(Of Integer)
        For Each oProceso In aProcesos
            lstProcesos.Add(oProceso)
        Next
        lstProcesosCompartidos.Add(lstProcesos)
    End Sub
    ''' <summary>
    ''' On a match lstProcesos receives the group list itself, so changes to it affect the stored
    ''' group; on no match it is left as the caller passed it.
    ''' </summary>
    Friend Function EsProcesoQueComparteModelos(nProceso As Integer, Optional ByRef lstProcesos As List(Of Integer) = Nothing) As Boolean
        For Each lstProcesosDef In lstProcesosCompartidos
            If lstProcesosDef.Contains(nProceso) Then
                lstProcesos = lstProcesosDef
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Options accumulate over calls and duplicates are kept; a call with no options still creates
    ''' an empty entry for the process.
    ''' </summary>
    Public Sub OpcionesInfoAdicional(ByVal nProceso As Integer, ParamArray aOpciones() As [Enum])
        If Not dicOpcionesInfoAdicional.ContainsKey(nProceso) Then
            dicOpcionesInfoAdicional.Add(nProceso, New List(Of [Enum]))
        End If
        For Each oOpcion In aOpciones
            dicOpcionesInfoAdicional(nProceso).Add(oOpcion)
        Next
    End Sub
    ''' <summary>
    ''' The transposed form of OpcionesInfoAdicional: one option is added to every listed process,
    ''' creating entries as needed.
    ''' </summary>
    Public Sub OpcionesInfoAdicionalMultiProcesos(ByVal nOpcion As [Enum], ParamArray aProcesos() As Integer)
        For Each nProceso In aProcesos
            If Not dicOpcionesInfoAdicional.ContainsKey(nProceso) Then
                dicOpcionesInfoAdicional.Add(nProceso, New List(Of [Enum]))
            End If
            dicOpcionesInfoAdicional(nProceso).Add(nOpcion)
        Next
    End Sub

    ''' <summary>
    ''' Same accumulation rules as OpcionesInfoAdicional, but into the set of options to hide for
    ''' the process.
    ''' </summary>
    Public Sub OpcionesInfoOcultar(ByVal nProceso As Integer, ParamArray aOpciones() As [Enum])
        If Not dicOpcionesInfoOcultar.ContainsKey(nProceso) Then
            dicOpcionesInfoOcultar.Add(nProceso, New List(Of [Enum]))
        End If
        For Each oOpcion In aOpciones
            dicOpcionesInfoOcultar(nProceso).Add(oOpcion)
        Next
    End Sub
End Class
