' Runs a report screen, or a report with no screen at all, around one cReportFormBase: it hosts
' the report window, owns the report form that builds data and the XtraReport, and turns the
' form's events into search, view, print, export and email actions. Init wires the window, or
' calls ReadySinForm when no window is loaded; the ReportForm setter attaches the event handlers;
' and the window's Ready handler binds controls, applies filters queued with AddFiltro and, in
' silent mode, runs the requested action at once. Printing goes through oReportForm_Imprimir,
' which creates the data, prepares a report with printer, paper, margin, page and watermark
' settings, then prints, exports or mails it, writing errors into sVarsImprimir and its progress
' into the state that EstaImprimiendo polls. When the window closes, FrmRpt_WhenClosed hands any
' search result back to the calling card or lookup control, re-enables the parent window, and then
' either raises RecogeValores or disposes the instance.
Imports EvnevioCtls
Imports EvnevioDatos
Imports DevExpress.XtraReports.UI

''' <summary>
''' Gets the window's Closing callback through INotifyVWindowClosed once Init sets
''' NotifyVWindowClosed. Dispose detaches that callback before releasing the report form, its
''' handlers and the members.
''' </summary>
Public MustInherit Class cReportBase
    Implements IDisposable, EvnevioCtls.INotifyVWindowClosed

    ''' <summary>
    ''' Action in progress. Each report-form event handler sets it just before its action and puts
    ''' it back to Ninguno afterwards, so overrides called during the action can tell which one is
    ''' running.
    ''' </summary>
    Protected Enum eRptEstado
        Ninguno
        Buscando
        Visualizando
        Imprimiendo
        RetornandoFiltro
    End Enum
    ''' <summary>
    ''' Headless action requested through RunModoSilencioso. No is zero, so the bare "If
    ''' nModoSilencioso Then" tests used in this class are true for every silent mode and false only
    ''' for No.
    ''' </summary>
    Public Enum eModoSilenciosoRpt
        No
        BuscarVisualizar
        Imprimir
        Exportar
        GenerarLibro
    End Enum
    ''' <summary>
    ''' Raised first in FrmRpt_WhenClosed, inside a Try, so an exception in a subclass handler is
    ''' shown and the rest of the close handling still runs.
    ''' </summary>
    Protected Delegate Sub EventRunWhenClosedEventHandler()
    Protected Event EventRunWhenClosed As EventRunWhenClosedEventHandler
    Protected nEstado As eRptEstado

    ''' <summary>
    ''' Raised by oReportForm_Imprimir on each of its three returns: no data, report preparation
    ''' failed, or finished.
    ''' </summary>
    Public Event PrintFinished(oRpt As cReportBase)
    Public Event VisualizarFinished(oRpt As cReportBase)

    Friend WithEvents btnAjustes As EvnevioCtls.VCbtn
    ''' <summary>
    ''' Raised from FrmRpt_WhenClosed in place of disposing the instance when xVarsRpt.lRaiseEvent
    ''' is True at close time.
    ''' </summary>
    Public Event RecogeValores(ByVal xVars As sVarsRpt)
    Public ReadOnly Property Frm As EvnevioCtls.VWindowInformes
        Get
            Return oFrmBase
        End Get
    End Property
    Protected WithEvents oFrmBase As EvnevioCtls.VWindowInformes
    Public oFrmPadre As EvnevioCtls.VWindowBase

    ''' <summary>
    ''' Set once through the ReportForm property; a second assignment shows an error.
    ''' </summary>
    Private oReportForm As cReportFormBase
    ''' <summary>
    ''' The subclass seen through IClaseReportForm. Init calls InitVars and InitDAVs on it, and the
    ''' Ready handler binds the window's controls to its fields.
    ''' </summary>
    Private oRptHija As IClaseReportForm
    ''' <summary>
    ''' Set by AddHandlersReport so that RemoveHandlersReport, reached from Dispose, returns at once
    ''' when the handlers were never attached.
    ''' </summary>
    Private lAddHandlers As Boolean

    ''' <summary>
    ''' Copied from Init's lInstanciarControlesForm parameter.
    ''' </summary>
    Private lInstanciarCtlsForm As Boolean

    ''' <summary>
    ''' Export settings stored by RunModoSilencioso before the window or Init runs. oFrmBase_Ready
    ''' or ReadySinForm reads them later to build the Exportar call for a silent Exportar or
    ''' GenerarLibro run.
    ''' </summary>
    Protected nModoImpresionSilencioso As cReportFormBase.eModoImprimir
    Protected cDirectorioExportacion As String
    Protected cFicheroExportacion As String
    Protected lSobreescribirArchivoExportar As Boolean
    Protected lShowExport As Boolean

    ''' <summary>
    ''' Search result shared with the report form. FrmRpt_WhenClosed reads nID_Buscado, cListaIDs,
    ''' cSubQuery and nEstadoRetSubQuery from it to decide what to hand back to the caller.
    ''' </summary>
    Public xBuscarReport As New cReportFormBase.sBuscarReport

    Public xVarsRpt As New sVarsRpt
    ''' <summary>
    ''' Input from the caller. The fields it fills before Init decide whether the screen works as a
    ''' lookup for a card, for a lookup control or for a filter, and how closing ends.
    ''' </summary>
    Public Structure sVarsRpt
        <NoDisposeAttribute()> Public oFicha As cFichaBase
        <NoDisposeAttribute()> Public oGetDAV As EvnevioCtls.VCget
        <NoDisposeAttribute()> Public oDAV As ValidationHandler
        ''' <summary>
        ''' At close, True raises RecogeValores and False disposes the instance. FrmRpt_WhenClosed
        ''' sets it to False when a lookup control gets nothing back.
        ''' </summary>
        Public lRaiseEvent As Boolean
        ''' <summary>
        ''' Process type that a reused silent run moves the report to when the report's current
        ''' process differs.
        ''' </summary>
        Public nProcesoInicial As Integer
        ''' <summary>
        ''' Any value above zero is passed to ForzarModelo when the window becomes ready and on each
        ''' reused silent run.
        ''' </summary>
        Public nID_ModeloForzado As Integer
        Public cImpresoraForzada As String
        ''' <summary>
        ''' Copied into the report form's nPreSetRun just before ReportForm.Init runs.
        ''' </summary>
        Public nPreSetInicial As Integer
        Public lRetSubQuery As Boolean
        ''' <summary>
        ''' Copied to the report form's own flag the moment ReportForm is assigned. Later changes
        ''' here don't reach the report form.
        ''' </summary>
        Public lNoMostrarMensajesModoSilencioso As Boolean
        Public lCentroInformes As Boolean
        ''' <summary>
        ''' When set, email mode adds the PDF as an attachment to this message instead of sending
        ''' mail itself.
        ''' </summary>
        <NoDisposeAttribute()> Public oMailAttach As System.Net.Mail.MailMessage
        <NoDisposeAttribute()> Public lstMemAttach As Generic.List(Of System.IO.MemoryStream)
    End Structure

    ''' <summary>
    ''' Filled by the print path: lError is set and cMsgError holds the text on any print, export,
    ''' send or preparation failure, also when no message box is shown because the application isn't
    ''' interactive.
    ''' </summary>
    Public Structure sVarsImprimir
        Public lError As Boolean
        Public cMsgError As String
    End Structure

    Protected nModoSilencioso As eModoSilenciosoRpt
    Public ReadOnly Property ModoSilencioso() As eModoSilenciosoRpt
        Get
            Return nModoSilencioso
        End Get
    End Property

    ''' <summary>
    ''' When True, a silent run loads and configures the report but runs none of the search, print
    ''' or export actions.
    ''' </summary>
    Protected lSoloCargarFormularioInformesModoSilencioso As Boolean
    ''' <summary>
    ''' Auto-property with no use in the code shown here.
    ''' </summary>
    Public Property LeerBindingsAndFieldsEnModoSilencioso As Boolean

    ''' <summary>
    ''' Silent run with a visible window. Closing then hides the window instead of closing it, so a
    ''' later RunModoSilencioso can show it again through Run.
    ''' </summary>
    Private lMostrarFormularioModoSilencioso As Boolean
    ''' <summary>
    ''' Set by CloseReportModoSilencioso so that FrmRpt_WhenClosed doesn't re-enable or activate the
    ''' parent window; Init clears it on every call.
    ''' </summary>
    Private lCloseModoSilencioso As Boolean = False

    ''' <summary>
    ''' Queue of filters added with AddFiltro before the window is ready. AsignarFiltrosAControles
    ''' pushes them into the controls and then empties it.
    ''' </summary>
    Private ReadOnly oDtFiltros As FiltrosList
    Private oWaitMsg As EvnevioCtls.VC_MsgNoWait
    ''' <summary>
    ''' True after the first Init. RunModoSilencioso then reuses the loaded report instead of
    ''' initialising again.
    ''' </summary>
    Private lInitialized As Boolean = False
    ''' <summary>
    ''' Defaults to True in the constructor; a run without a window sets it to False, and then every
    ''' window step is skipped.
    ''' </summary>
    Public Property CargarFormularioInformes As Boolean
    ''' <summary>
    ''' Close callback set by the caller. FrmRpt_WhenClosed invokes it and keeps it;
    ''' WhenClosed_Invoke invokes it and clears it.
    ''' </summary>
    Public WhenClosed As Action
    Public xOpcionesExportacionModoSilencioso As cOpcionesExportacion

    ''' <summary>
    ''' Runs the close callback at most once, because the delegate is cleared after the call, and
    ''' resets the searched ID so a stale result isn't read again.
    ''' </summary>
    Public Sub WhenClosed_Invoke()
        If WhenClosed IsNot Nothing Then
            WhenClosed.Invoke()
            WhenClosed = Nothing
        End If
        xBuscarReport.nID_Buscado = 0
    End Sub

    Public Property BloquearGetTipoProceso As Boolean

    ''' <summary>
    ''' Copies a returned subquery filter into a filter button and the caller's filter text.
    ''' AplicarFiltro marks the button and takes cSubQuery, BorrarFiltro unmarks it and sets an
    ''' empty string, and Cancelado leaves both as they were.
    ''' </summary>
    Public Sub ApplyFilterWhenClosed(oBtn As VCbtnFilter, ByRef cFilterStr As String)
        Select Case xBuscarReport.nEstadoRetSubQuery
            Case cReportFormBase.eEstadoRetSubQuery.AplicarFiltro
                oBtn.Filtered = True
                cFilterStr = xBuscarReport.cSubQuery
            Case cReportFormBase.eEstadoRetSubQuery.BorrarFiltro
                oBtn.Filtered = False
                cFilterStr = ""
            Case cReportFormBase.eEstadoRetSubQuery.Cancelado
        End Select
    End Sub

    ''' <summary>
    ''' Set by Init when the caller is a lookup control with a grid. Init then blocks on
    ''' oFrmBase.Wait until the window is closed or an EndWait call releases it.
    ''' </summary>
    Public Property WaitFrmPadre As Boolean

    Public Class FiltrosList
        Inherits DatosList(Of FiltrosRow)

    End Class
    ''' <summary>
    ''' One queued filter. Each property has a backing field and an l_ flag: the getter throws
    ''' NoInicializado until the property has been set once, and the setter raises OnPropertyChanged
    ''' only when the value really changes.
    ''' </summary>
    Public Class FiltrosRow
        Inherits cRowBase
        Protected _Codigo As Integer, _Control As String, _Valor As Object, _ValorHasta As Object, _TipoFiltro As VCflt.eTipoFiltro, _TipoFiltroDesde As VCflt.eTipoFiltro, _TipoFiltroHasta As VCflt.eTipoFiltro
        Protected l_Codigo As Boolean, l_Control As Boolean, l_Valor As Boolean, l_ValorHasta As Boolean, l_TipoFiltro As Boolean, l_TipoFiltroDesde As Boolean, l_TipoFiltroHasta As Boolean

        Public Property Codigo As Integer
            Get
                If l_Codigo Then Return _Codigo Else Throw NoInicializado("Codigo")
            End Get
            Set(value As Integer)
                ' The flag is set before the equality test, so assigning the value already held
                ' still marks the property as set, even though no change event follows.
                l_Codigo = True
                If _Codigo = value Then Exit Property
                _Codigo = value
                OnPropertyChanged("Codigo")
            End Set
        End Property
        Public Property Control As String
            Get
                If l_Control Then Return _Control Else Throw NoInicializado("Control")
            End Get
            Set(value As String)
                l_Control = True
                ' For the reference-typed properties, Nothing to Nothing raises no event. Going
                ' from "A" to Nothing raises one, because "A".Equals(Nothing) is False. Going from
                ' Nothing to "A" takes the ElseIf branch.
                If Not _Control Is Nothing Then
                    If _Control.Equals(value) Then Exit Property
                    _Control = value
                    OnPropertyChanged("Control")
                ElseIf Not value Is Nothing Then
                    _Control = value
                    OnPropertyChanged("Control")
                End If
            End Set
        End Property
        Public Property Valor As Object
            Get
                If l_Valor Then Return _Valor Else Throw NoInicializado("Valor")
            End Get
            Set(value As Object)
                l_Valor = True
                ' Valor holds an Object, so Equals follows the stored type: a boxed Integer 5 and
                ' a boxed Long 5 compare unequal, and replacing one with the other raises the
                ' change event.
                If Not _Valor Is Nothing Then
                    If _Valor.Equals(value) Then Exit Property
                    _Valor = value
                    OnPropertyChanged("Valor")
                ElseIf Not value Is Nothing Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            End Set
        End Property
        Public Property ValorHasta As Object
            Get
                If l_ValorHasta Then Return _ValorHasta Else Throw NoInicializado("ValorHasta")
            End Get
            Set(value As Object)
                l_ValorHasta = True
                If Not _ValorHasta Is Nothing Then
                    If _ValorHasta.Equals(value) Then Exit Property
                    _ValorHasta = value
                    OnPropertyChanged("ValorHasta")
                ElseIf Not value Is Nothing Then
                    _ValorHasta = value
                    OnPropertyChanged("ValorHasta")
                End If
            End Set
        End Property
        Public Property TipoFiltro As VCflt.eTipoFiltro
            Get
                If l_TipoFiltro Then Return _TipoFiltro Else Throw NoInicializado("TipoFiltro")
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_TipoFiltro = True
                If _TipoFiltro = value Then Exit Property
                _TipoFiltro = value
                OnPropertyChanged("TipoFiltro")
            End Set
        End Property
        Public Property TipoFiltroDesde As VCflt.eTipoFiltro
            Get
                If l_TipoFiltroDesde Then Return _TipoFiltroDesde Else Throw NoInicializado("TipoFiltroDesde")
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_TipoFiltroDesde = True
                If _TipoFiltroDesde = value Then Exit Property
                _TipoFiltroDesde = value
                OnPropertyChanged("TipoFiltroDesde")
            End Set
        End Property
        Public Property TipoFiltroHasta As VCflt.eTipoFiltro
            Get
                If l_TipoFiltroHasta Then Return _TipoFiltroHasta Else Throw NoInicializado("TipoFiltroHasta")
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_TipoFiltroHasta = True
                If _TipoFiltroHasta = value Then Exit Property
                _TipoFiltroHasta = value
                OnPropertyChanged("TipoFiltroHasta")
            End Set
        End Property
    End Class
    ''' <summary>
    ''' AddAllColumns prepares the list before AddFiltro calls AddNew on it, and the screen is
    ''' loaded by default unless a later silent run turns it off.
    ''' </summary>
    Sub New()
        oDtFiltros = New FiltrosList
        oDtFiltros.AddAllColumns()
        CargarFormularioInformes = True
    End Sub

    ''' <summary>
    ''' Builds the screen for the subclass oRpt. lYaEstabaCargado skips the one-time window set-up
    ''' and report initialisation and only rebinds the parent and runs. Ends by running the window,
    ''' and waiting on it when WaitFrmPadre is set, or by calling ReadySinForm when no window is
    ''' loaded.
    ''' </summary>
    Protected Sub Init(oRpt As IClaseReportForm, ByVal oForm As EvnevioCtls.VWindowInformes, ByVal FrmPadre As EvnevioCtls.VWindowBase, ByVal lInstanciarControlesForm As Boolean, Optional ByVal cCampoNombre As String = "Nombre", Optional ByVal lNombreEsExpresion As Boolean = False, Optional ByVal lMostrarWaitMsg As Boolean = False, Optional ByVal cTextoWaitMsg As String = "Abriendo pantalla de informes...", Optional ByVal lYaEstabaCargado As Boolean = False, Optional ByRef eVarsImprimir As sVarsImprimir = Nothing)
        ' Set first so that a RunModoSilencioso call reached from the subclass during
        ' initialisation takes the reuse path instead of calling Init again.
        lInitialized = True

        oFrmPadre = FrmPadre

        oFrmBase = oForm

        If Not lYaEstabaCargado Then
            If CargarFormularioInformes Then
                ' Silent screens may run alongside others, so the window is allowed several
                ' instances and skips the check for an already running window.
                If nModoSilencioso Then
                    oFrmBase.AllowMultipleInstances = True
                    oFrmBase.WindowOptions = oFrmBase.WindowOptions Or EvnevioCtls.VWindowBase.eWindowOptions.IgnoreCheckRunning
                End If
                ' Registers the close callback that returns results to the caller;
                ' NotifyVWindowClosed routes the window's Closing to this instance so it can
                ' cancel or hide.
                oFrmBase.RunWhenClosed(Of EvnevioCtls.VWindowInformes)(AddressOf FrmRpt_WhenClosed)
                oFrmBase.NotifyVWindowClosed = Me

                '//Cuando tengamos un lookup de seleccionar, tenemos que esperar a que se cierre el form
                If xVarsRpt.oGetDAV IsNot Nothing AndAlso xVarsRpt.oGetDAV.VC_base.DataGrid IsNot Nothing Then WaitFrmPadre = True  '//Hay que tenerlo a False cuando el control que le llama es un ámbito de búsqueda
            End If
        End If


        If oFrmPadre IsNot Nothing Then
            oFrmPadre = FrmPadre
            ' Interactive mode disables the parent through EnabledWindow with the report window
            ' passed in; silent mode only clears IsEnabled, which the silent actions and the Ready
            ' handlers turn back on.
            If nModoSilencioso = eModoSilenciosoRpt.No Then
                oFrmPadre.EnabledWindow(False, True, oForm, -1, True)
            Else
                oFrmPadre.IsEnabled = False
            End If
            If CargarFormularioInformes Then oForm.AllowMultipleInstances = True
        End If

        ' Stored before InitVars, which runs next, and before the Ready handler that binds
        ' controls to this object.
        oRptHija = oRpt
        lInstanciarCtlsForm = lInstanciarControlesForm

        lCloseModoSilencioso = False

        If Not lYaEstabaCargado Then
            If lMostrarWaitMsg Then oWaitMsg = EvnevioDatos.RutTexto.WaitMsg(cTextoWaitMsg, "Espere...", False, False, -1, -1)

            With oRptHija
                ' InitVars must leave ReportForm assigned, because the lines after it read
                ' Me.ReportForm and oReportForm.cMainTable.
                .InitVars()

                If xVarsRpt.oGetDAV IsNot Nothing Then
                    ' The search list gets the name column under the alias NombreBuscado,
                    ' qualified with the main table unless it is already an expression: with
                    ' cMainTable "Clientes" and the default field, the text is "Clientes.Nombre AS
                    ' NombreBuscado, ".
                    Me.ReportForm.xVarsRpt.cFieldsDAV = (If(lNombreEsExpresion, cCampoNombre, oReportForm.cMainTable & "." & cCampoNombre)) & " AS NombreBuscado, "

                    ' A filter control in LookUp mode picks several rows: a check column replaces
                    ' the name and the search switches to list mode.
                    If TypeOf (xVarsRpt.oGetDAV) Is EvnevioCtls.VCflt Then
                        If DirectCast(xVarsRpt.oGetDAV, EvnevioCtls.VCflt).TipoFiltroAplicado = EvnevioCtls.VCflt.eTipoFiltro.LookUp Then
                            Me.ReportForm.xVarsRpt.cFieldsDAV = "0 AS chkDato, "
                            xBuscarReport.lModoLista = True
                        End If
                    End If
                End If
                Me.ReportForm.xVarsRpt.nPreSetRun = xVarsRpt.nPreSetInicial
                Me.ReportForm.Init()
                .InitDAVs()

            End With

            ' Appends the report form's window-title info after " - ", e.g. "Ventas" becomes
            ' "Ventas - 2024" when cInfoTituloVentana is "2024".
            If Me.ReportForm.xVarsRpt.cInfoTituloVentana <> "" AndAlso CargarFormularioInformes Then oFrmBase.Title &= " - " & Me.ReportForm.xVarsRpt.cInfoTituloVentana
        End If

        If CargarFormularioInformes Then
            oFrmBase.Run()
            If WaitFrmPadre Then oFrmBase.Wait()
        Else
            ReadySinForm(eVarsImprimir)
        End If
    End Sub


    Private lDisposed As Boolean = False
    ''' <summary>
    ''' Standard dispose pattern; lDisposed makes a second call return at once, and
    ''' FrmRpt_WhenClosed may already have called Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
        If lDisposed Then Exit Sub
        lDisposed = True
        If lDisposing Then
            ' Detached first so the window can no longer call Closing on an instance whose members
            ' are being released.
            If oFrmBase IsNot Nothing Then oFrmBase.NotifyVWindowClosed = Nothing
            oReportForm.Dispose()
            RemoveHandlersReport()
            Sistema.DisposeAllMembersOfClass(Me)
        End If
    End Sub

    ''' <summary>
    ''' Waits for any model still loading, then decides whether the window may close: it refuses
    ''' while viewers are open in interactive mode, hides the window in visible silent mode, and
    ''' otherwise lets ClosingRpt cancel before the main menu is activated.
    ''' </summary>
    Public Sub Closing(w As EvnevioCtls.VWindowBase, e As EvnevioCtls.VWindowBase.ClosingEventArgs) Implements EvnevioCtls.INotifyVWindowClosed.Closing
        '//Espera a que se cargue el formulario si esta cargando algun report
        oReportForm.WaitLoadingModelo(True)

        ' NumVisoresAbiertos is raised by LanzarVisor for each viewer thread it starts.
        If NumVisoresAbiertos > 0 AndAlso nModoSilencioso = eModoSilenciosoRpt.No Then
            EvnevioDatos.RutTexto.OK_Message(String.Format("No puede cerrar la pantalla de informes <B>{0}</B> porque tiene <B>{1}</B> visor(es) de informes abiertos.", oFrmBase.Title, NumVisoresAbiertos), "No puede cerrar la pantalla", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Informacion, 0)
            e.Cancel = True '//Se evita que pueda cerrar el formulario cuando tiene visores abiertos
            Exit Sub
        End If
        ' Cancelling and hiding keeps the loaded report alive for the next RunModoSilencioso call,
        ' which shows it again with Run.
        If nModoSilencioso <> eModoSilenciosoRpt.No AndAlso lMostrarFormularioModoSilencioso Then
            e.Cancel = True
            oFrmBase.Visibility = Windows.Visibility.Hidden
        Else

            ' ClosingRpt runs only if nothing has cancelled yet, and the menu is activated only
            ' when no parent owns the window and after ClosingRpt has had its chance to cancel;
            ' CheckAccess keeps Activate on the menu's own thread.
            If Not e.Cancel Then ClosingRpt(e)
            If Not e.Cancel Then If EvnevioCtls.EvnevioAppCore.oFrmMenu IsNot Nothing AndAlso oFrmPadre Is Nothing Then If EvnevioCtls.EvnevioAppCore.oFrmMenu.CheckAccess Then EvnevioCtls.EvnevioAppCore.oFrmMenu.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Called from the ReportForm setter, so it runs once per instance. The window handlers are
    ''' registered only when a window is used, because oFrmBase is Nothing in runs without a window.
    ''' </summary>
    Private Sub AddHandlersReport()

        AddHandler oReportForm.AddSQLSelect, AddressOf oReportForm_AddSQLSelect
        AddHandler oReportForm.AddSQLWhere, AddressOf oReportForm_AddSQLWhere
        AddHandler oReportForm.ShowForm, AddressOf oReportForm_ShowForm
        AddHandler oReportForm.ChangeModeloInforme_ListaBusqueda, AddressOf oReportForm_ChangeModeloInforme_ListaBusqueda
        AddHandler oReportForm.Imprimir_Event, AddressOf oReportForm_Imprimir_Event
        AddHandler oReportForm.Visualizar_Event, AddressOf oReportForm_Visualizar_Event
        AddHandler oReportForm.Buscar_Event, AddressOf oReportForm_Buscar_Event
        AddHandler oReportForm.ReturnFilter_Event, AddressOf oReportForm_ReturnFilter_Event

        AddHandler oReportForm.VariablesEventosTablasExtras, AddressOf oReportForm_VariablesEventosTablasExtras
        AddHandler oReportForm.OcultarProcesos, AddressOf oReportForm_OcultarProcesos
        AddHandler oReportForm.OcultarModelos, AddressOf oReportForm_OcultarModelos
        AddHandler oReportForm.GetSubQueryReturnFilter, AddressOf oReportForm_GetSubQueryReturnFilter
        AddHandler oReportForm.EditarXtraReport, AddressOf oReportForm_EditarXtraReport

        AddHandler oReportForm.ComprobacionesFiltros, AddressOf oReportForm_ComprobacionesFiltros

        AddHandler oReportForm.GetNombreFicheroExportar, AddressOf oReportForm_GetNombreFicheroExportar

        AddHandler oReportForm.ChangeOptionsPresets, AddressOf oReportForm_ChangeOptionsPresets
        AddHandler oReportForm.SeleccionarImpresoras, AddressOf oReportForm_SeleccionarImpresoras
        AddHandler oReportForm.SeleccionarModelo, AddressOf oReportForm_SeleccionarModelo
        AddHandler oReportForm.SetDatosActuales, AddressOf oReportForm_SetDatosActuales

        If CargarFormularioInformes Then
            oFrmBase.AutoHandlers.Window.Ready(AddressOf oFrmBase_Ready, oFrmBase)
            oFrmBase.AutoHandlers.Window.LoadRuntimeContent(AddressOf oFrmBase_LoadRuntimeContent, oFrmBase)

            oFrmBase.AutoHandlers.Add(Windows.UIElement.KeyDownEvent, New Windows.Input.KeyEventHandler(AddressOf oFrmBase_KeyDown), oFrmBase)
        End If

        lAddHandlers = True
    End Sub
    ''' <summary>
    ''' Mirrors the report-form handlers of AddHandlersReport and is called from Dispose.
    ''' </summary>
    Private Sub RemoveHandlersReport()
        If Not lAddHandlers Then Exit Sub

        RemoveHandler oReportForm.AddSQLSelect, AddressOf oReportForm_AddSQLSelect

        RemoveHandler oReportForm.AddSQLWhere, AddressOf oReportForm_AddSQLWhere
        RemoveHandler oReportForm.ShowForm, AddressOf oReportForm_ShowForm
        RemoveHandler oReportForm.ChangeModeloInforme_ListaBusqueda, AddressOf oReportForm_ChangeModeloInforme_ListaBusqueda
        RemoveHandler oReportForm.Imprimir_Event, AddressOf oReportForm_Imprimir_Event
        RemoveHandler oReportForm.Visualizar_Event, AddressOf oReportForm_Visualizar_Event
        RemoveHandler oReportForm.Buscar_Event, AddressOf oReportForm_Buscar_Event
        RemoveHandler oReportForm.ReturnFilter_Event, AddressOf oReportForm_ReturnFilter_Event

        RemoveHandler oReportForm.VariablesEventosTablasExtras, AddressOf oReportForm_VariablesEventosTablasExtras
        RemoveHandler oReportForm.OcultarProcesos, AddressOf oReportForm_OcultarProcesos
        RemoveHandler oReportForm.OcultarModelos, AddressOf oReportForm_OcultarModelos
        RemoveHandler oReportForm.GetSubQueryReturnFilter, AddressOf oReportForm_GetSubQueryReturnFilter

        RemoveHandler oReportForm.EditarXtraReport, AddressOf oReportForm_EditarXtraReport

        RemoveHandler oReportForm.ComprobacionesFiltros, AddressOf oReportForm_ComprobacionesFiltros
        RemoveHandler oReportForm.GetNombreFicheroExportar, AddressOf oReportForm_GetNombreFicheroExportar

        RemoveHandler oReportForm.ChangeOptionsPresets, AddressOf oReportForm_ChangeOptionsPresets
        RemoveHandler oReportForm.SeleccionarImpresoras, AddressOf oReportForm_SeleccionarImpresoras
        RemoveHandler oReportForm.SeleccionarModelo, AddressOf oReportForm_SeleccionarModelo
        RemoveHandler oReportForm.SetDatosActuales, AddressOf oReportForm_SetDatosActuales
    End Sub

    ''' <summary>
    ''' Gives subclasses a hook to add controls while the window builds its content.
    ''' </summary>
    Private Sub oFrmBase_LoadRuntimeContent(sender As Object, e As Windows.RoutedEventArgs)
        LoadControlsInRunTime()
    End Sub

    ''' <summary>
    ''' Runs when the window is ready. It binds controls to the subclass fields, attaches its
    ''' handlers, pushes queued filters, configures the report and forces a model. In silent mode it
    ''' then hides the window and runs the requested action.
    ''' </summary>
    Private Sub oFrmBase_Ready(sender As Object, e As Windows.RoutedEventArgs)

        Dim lCrearInstancias As Boolean = True
        ' lCrearInstancias is always True, so binding runs whatever lInstanciarCtlsForm holds.
        ' Fields are matched by name ignoring case, including non-public instance fields.
        If lInstanciarCtlsForm Or lCrearInstancias Then oFrmBase.SetControlsToClassFields(oRptHija, False, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)

        With oRptHija
            .CreateHandlers()
            ' Filters are applied after CreateHandlers, so any change handlers that CreateHandlers
            ' attaches react to the preset values.
            AsignarFiltrosAControles()

            oRptHija.ReConfigureControls()

            Me.ReportForm.ConfigRptForm()

            If xVarsRpt.nID_ModeloForzado > 0 Then Me.ReportForm.ForzarModelo(xVarsRpt.nID_ModeloForzado)

            If nModoSilencioso Then
                If Not lMostrarFormularioModoSilencioso Then
                    oFrmBase.Visibility = Windows.Visibility.Hidden
                    ' The report control is disabled while hidden; RunModoSilencioso enables it
                    ' again before showing the window.
                    oFrmBase.GetElementByName(Of VCReport)("rptControl").IsEnabled = False
                    If Not lSoloCargarFormularioInformesModoSilencioso Then

                        If nModoSilencioso = eModoSilenciosoRpt.BuscarVisualizar Then BuscarVisualizar()
                        If nModoSilencioso = eModoSilenciosoRpt.Imprimir Then
                            Dim eVarsImprimir As New sVarsImprimir
                            Imprimir(eVarsImprimir)
                        End If
                        ' Both export modes call Exportar; the mode stored in
                        ' nModoImpresionSilencioso picks the format.
                        If nModoSilencioso.InList(eModoSilenciosoRpt.Exportar, eModoSilenciosoRpt.GenerarLibro) Then
                            Dim cFileName As String
                            ' From the report centre the preset is added to the name, e.g. model
                            ' "Ventas" with preset "Mensual" gives "Ventas (Mensual)"; elsewhere
                            ' the name is just "Ventas".
                            If oFrmPadre IsNot Nothing AndAlso oFrmPadre.Name.ToUpper = "FRMMENUCENTROINFORMES" Then
                                cFileName = Me.ReportForm.rptControl.getModelo.GetStr & " (" & Me.ReportForm.rptControl.getPreSets.GetStr & ")"
                            Else
                                cFileName = Me.ReportForm.rptControl.getModelo.GetStr
                            End If


                            ' The backslash is added only for a non-empty directory, and an
                            ' explicit file name replaces the model name: directory "C:\Out" with
                            ' no file name gives "C:\Out\Ventas".
                            Exportar(nModoImpresionSilencioso, cDirectorioExportacion & If(cDirectorioExportacion = "", "", "\") & If(cFicheroExportacion = "", cFileName, cFicheroExportacion), lShowExport, lSobreescribirArchivoExportar)
                        End If
                    End If
                End If

                ' Re-enables the parent that Init disabled for silent runs, also when only loading
                ' was requested.
                If oFrmPadre IsNot Nothing Then oFrmPadre.IsEnabled = True
            End If

            ' Locks the process type selector when BloquearGetTipoProceso is set, so the user
            ' can't switch report process.
            If BloquearGetTipoProceso Then oFrmBase.GetElementByName(Of VCReport)("rptControl").getTipoProceso.EditMode = EvnevioCtls.VCtxt.eEditMode.Bloqueado

        End With

        ' Closes the wait message that Init may have opened once the window is ready.
        If oWaitMsg IsNot Nothing Then EvnevioDatos.RutTexto.WaitMsg_End(oWaitMsg, 0) : oWaitMsg = Nothing
    End Sub

    ''' <summary>
    ''' Counterpart of oFrmBase_Ready for runs without a window: configures the report and runs the
    ''' silent action, reusing the caller's eVarsImprimir so errors reach RunModoSilencioso's
    ''' caller.
    ''' </summary>
    Private Sub ReadySinForm(Optional ByRef eVarsImprimir As sVarsImprimir = Nothing)
        With oRptHija
            Me.ReportForm.ConfigRptForm()
            If nModoSilencioso Then
                If Not lMostrarFormularioModoSilencioso Then
                    If Not lSoloCargarFormularioInformesModoSilencioso Then
                        If nModoSilencioso = eModoSilenciosoRpt.BuscarVisualizar Then BuscarVisualizar()
                        If nModoSilencioso = eModoSilenciosoRpt.Imprimir Then Imprimir(eVarsImprimir)
                        If nModoSilencioso.InList(eModoSilenciosoRpt.Exportar, eModoSilenciosoRpt.GenerarLibro) Then
                            ' Without a window there is no model selector to read, so the export
                            ' name comes only from cFicheroExportacion.
                            Dim cFileName As String = ""

                            Exportar(nModoImpresionSilencioso, cDirectorioExportacion & If(cDirectorioExportacion = "", "", "\") & If(cFicheroExportacion = "", cFileName, cFicheroExportacion), lShowExport, lSobreescribirArchivoExportar)
                        End If
                    End If

                End If
                If oFrmPadre IsNot Nothing Then oFrmPadre.IsEnabled = True
            End If
        End With
    End Sub

    Private Sub oFrmBase_KeyDown(sender As Object, e As Windows.Input.KeyEventArgs)
        If e.Key = Windows.Input.Key.Escape Then
            ' Escape closes the window only in interactive mode; a hidden silent window ignores
            ' keys.
            If nModoSilencioso = eModoSilenciosoRpt.No Then oFrmBase.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each report-form action first calls ValidarFiltros, and does nothing when it returns False.
    ''' </summary>
    Private Sub oReportForm_Buscar_Event()
        If Not ValidarFiltros(cReportFormBase.eAccionRpt.Buscar) Then Exit Sub
        nEstado = eRptEstado.Buscando
        oReportForm_Buscar()
        nEstado = eRptEstado.Ninguno
    End Sub
    Private nEstadoImpresion As eEstadosImpresion
    Private Sub oReportForm_Imprimir_Event(nTipoDesign As cReportFormBase.eInformesCfg_TipoDesign, nModo As cReportFormBase.eModoImprimir, ByVal oOpcExport As cReportBase.cOpcionesExportacion, ByRef eVarsImprimir As sVarsImprimir)
        ' A rejected print is still marked Finalizado, so a caller polling EstaImprimiendo sees
        ' the end.
        If Not ValidarFiltros(cReportFormBase.eAccionRpt.Imprimir) Then nEstadoImpresion = eEstadosImpresion.Finalizado : Exit Sub
        nEstado = eRptEstado.Imprimiendo
        oReportForm_Imprimir(nTipoDesign, Nothing, nModo, oOpcExport, False, eVarsImprimir)
        nEstado = eRptEstado.Ninguno
    End Sub
    Private nEstadoVisualizacion As eEstadosVisualizacion
    Private Sub oReportForm_Visualizar_Event()
        ' Same as for printing: a rejected view is marked Finalizado so EstaVisualizando returns
        ' False.
        If Not ValidarFiltros(cReportFormBase.eAccionRpt.Visualizar) Then nEstadoVisualizacion = eEstadosVisualizacion.Finalizado : Exit Sub
        nEstado = eRptEstado.Visualizando
        oReportForm_Visualizar()
        nEstado = eRptEstado.Ninguno
    End Sub
    Private Sub oReportForm_ReturnFilter_Event()
        If Not ValidarFiltros(cReportFormBase.eAccionRpt.ReturnFilter) Then Exit Sub
        nEstado = eRptEstado.RetornandoFiltro
        ' Hands xBuscarReport to the report form, which fills the filter result read later by
        ' ApplyFilterWhenClosed and FrmRpt_WhenClosed.
        oReportForm.ReturnFilter(xBuscarReport)
        nEstado = eRptEstado.Ninguno
    End Sub
    Private Enum eEstadosImpresion
        NoIniciado = 0
        Imprimiendo = 1
        Finalizado = 2
    End Enum
    Private Enum eEstadosVisualizacion
        NoIniciado = 0
        Visualizando = 1
        Finalizado = 2
    End Enum
    ''' <summary>
    ''' Same window as Frm, under a second name.
    ''' </summary>
    Public ReadOnly Property Formulario As EvnevioCtls.VWindowInformes
        Get
            Return oFrmBase
        End Get
    End Property
    ''' <summary>
    ''' Can be set only once. The setter passes the message flag to the new report form and attaches
    ''' all event handlers, so it must run before any report-form event is raised.
    ''' </summary>
    Property ReportForm As cReportFormBase
        Get
            Return oReportForm
        End Get
        Set(value As cReportFormBase)
            ' A second assignment shows an error (stopping in the debugger when chosen) but still
            ' replaces the report form and attaches handlers again.
            If oReportForm IsNot Nothing Then If EvnevioCtls.VC_Error.Show("No se puede establecer 2 veces el ReportForm") Then Stop
            oReportForm = value
            oReportForm.xVarsRpt.lNoMostrarMensajesModoSilencioso = xVarsRpt.lNoMostrarMensajesModoSilencioso
            AddHandlersReport()
        End Set
    End Property

    ''' <summary>
    ''' Returns the report prepared by the last oReportForm_Imprimir. In GenerarLibro mode that
    ''' report is prepared but neither printed nor disposed, so it is what the caller receives.
    ''' </summary>
    Public Function ObtenerReportModoSilencioso(nNuevoModoSilencioso As eModoSilenciosoRpt, Optional FrmPadre As EvnevioCtls.VWindowBase = Nothing) As cXtraReport
        RunModoSilencioso(nNuevoModoSilencioso, FrmPadre)
        Return oPrintreport
    End Function

    ''' <summary>
    ''' Starts or repeats a headless run. The first call with a window stores the options and runs
    ''' the subclass; later calls reuse the loaded report, realign process and model and run the
    ''' action directly. With lCargarFormulario False, everything goes through Init without a window
    ''' and then ReadySinForm.
    ''' </summary>
    Public Sub RunModoSilencioso(nNuevoModoSilencioso As eModoSilenciosoRpt, Optional FrmPadre As EvnevioCtls.VWindowBase = Nothing, Optional lMostrarFormulario As Boolean = False, Optional nModoImprimir As cReportFormBase.eModoImprimir = cReportFormBase.eModoImprimir.Ninguno, Optional cDirectorio As String = "", Optional lSoloCargarFormularioInformes As Boolean = False, Optional cNombreFichero As String = "", Optional lMostrarExportar As Boolean = True, Optional lSobreescribirArchivoExportarIfExists As Boolean = False, Optional lCargarFormulario As Boolean = True, Optional lNoClonarModelo As Boolean = False, Optional ByRef eVarsImprimir As sVarsImprimir = Nothing)
        ' Mode No is expected only from a parent whose name contains "CentroInformes"; any other
        ' caller stops in an attached debugger.
        If nNuevoModoSilencioso = eModoSilenciosoRpt.No AndAlso (FrmPadre Is Nothing OrElse Not FrmPadre.Name.Contains("CentroInformes")) Then If Debugger.IsAttached Then Stop
        nModoSilencioso = nNuevoModoSilencioso
        lMostrarFormularioModoSilencioso = lMostrarFormulario

        If lCargarFormulario Then
            ' First run with a window: the options are kept in fields because the action only runs
            ' later, in oFrmBase_Ready, after IClaseReportForm.Run has opened the window.
            If CargarFormularioInformes AndAlso oFrmBase Is Nothing Then
                lSoloCargarFormularioInformesModoSilencioso = lSoloCargarFormularioInformes
                nModoImpresionSilencioso = nModoImprimir
                cDirectorioExportacion = cDirectorio
                cFicheroExportacion = cNombreFichero
                lSobreescribirArchivoExportar = lSobreescribirArchivoExportarIfExists
                lShowExport = lMostrarExportar
                ' The cast requires the subclass to implement IClaseReportForm; its Run is
                ' expected to lead to Init and then the Ready handler.
                DirectCast(Me, IClaseReportForm).Run(FrmPadre)
            Else
                ' On reuse, filters queued since the last run are pushed straight into the
                ' existing controls.
                AsignarFiltrosAControles()
                If lMostrarFormularioModoSilencioso Then
                    oFrmBase.GetElementByName(Of VCReport)("rptControl").IsEnabled = True
                    oFrmBase.Run()
                Else
                    ' A window exists but Init never ran: Init is called with control binding on
                    ' and the current window.
                    If Not lInitialized Then
                        Init(DirectCast(Me, IClaseReportForm), oFrmBase, FrmPadre, True)
                    Else
                        ' Realigns the process type: through the process selector control when a
                        ' window exists, otherwise directly through TipoProcesoChanged on the
                        ' report form.
                        If CargarFormularioInformes Then
                            Dim oGetTipoProceso As EvnevioCtls.VCget = oFrmBase.GetElementByName(Of VCReport)("rptControl").getTipoProceso
                            If Not xVarsRpt.nProcesoInicial = oGetTipoProceso.Codigo Then oGetTipoProceso.SetValueForList(xVarsRpt.nProcesoInicial, False)
                        Else
                            If Not Me.ReportForm.nTipoProcesoRpt = xVarsRpt.nProcesoInicial Then Me.ReportForm.TipoProcesoChanged(xVarsRpt.nProcesoInicial, 0)
                        End If
                        If xVarsRpt.nID_ModeloForzado > 0 Then Me.ReportForm.ForzarModelo(xVarsRpt.nID_ModeloForzado)
                        ' NoClonarModelo is set per run and decides whether printing works on the
                        ' model itself or on the ReportAux copy.
                        Me.ReportForm.NoClonarModelo = lNoClonarModelo
                        Select Case nModoSilencioso
                            Case eModoSilenciosoRpt.BuscarVisualizar
                                BuscarVisualizar()
                            Case eModoSilenciosoRpt.Imprimir
                                Imprimir(eVarsImprimir)
                            Case eModoSilenciosoRpt.Exportar, eModoSilenciosoRpt.GenerarLibro
                                ' This path always puts a backslash between cDirectorio and the
                                ' name, e.g. "C:\Out" & "\" & "Ventas" gives "C:\Out\Ventas",
                                ' before the format's extension is added.
                                Exportar(nModoImprimir, cDirectorio & "\" & If(cNombreFichero = "", Me.ReportForm.rptControl.getModelo.GetStr, cNombreFichero), lMostrarExportar, lSobreescribirArchivoExportarIfExists)
                        End Select
                    End If
                End If
            End If
        Else
            ' Run without a window: CargarFormularioInformes becomes False, so Init passes Nothing
            ' as the window and ends in ReadySinForm.
            CargarFormularioInformes = lCargarFormulario
            nModoImpresionSilencioso = nModoImprimir
            cDirectorioExportacion = cDirectorio
            cFicheroExportacion = cNombreFichero
            lSoloCargarFormularioInformesModoSilencioso = lSoloCargarFormularioInformes
            If Not lInitialized Then
                Init(DirectCast(Me, IClaseReportForm), Nothing, FrmPadre, False, "Nombre", False, False, "Abriendo pantalla de informes...", False, eVarsImprimir)
            Else
                If Not Me.ReportForm.nTipoProcesoRpt = xVarsRpt.nProcesoInicial Then Me.ReportForm.TipoProcesoChanged(xVarsRpt.nProcesoInicial, 0)
                If xVarsRpt.nID_ModeloForzado > 0 Then Me.ReportForm.ForzarModelo(xVarsRpt.nID_ModeloForzado)
                Me.ReportForm.NoClonarModelo = lNoClonarModelo
                Select Case nModoSilencioso
                    Case eModoSilenciosoRpt.BuscarVisualizar
                        BuscarVisualizar()
                    Case eModoSilenciosoRpt.Imprimir
                        Imprimir(eVarsImprimir)
                    Case eModoSilenciosoRpt.Exportar, eModoSilenciosoRpt.GenerarLibro
                        Exportar(nModoImprimir, cDirectorio & "\" & If(cNombreFichero = "", Me.ReportForm.rptControl.getModelo.GetStr, cNombreFichero), lMostrarExportar, lSobreescribirArchivoExportarIfExists)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the close as silent, so FrmRpt_WhenClosed leaves the parent alone, and closes the
    ''' window asynchronously when one exists.
    ''' </summary>
    Public Sub CloseReportModoSilencioso()
        lCloseModoSilencioso = True
        If CargarFormularioInformes Then oFrmBase.CloseAsync()
    End Sub

    ''' <summary>
    ''' In silent mode the parent is disabled only for the duration of the print; errors come back
    ''' in eVarsImprimir.
    ''' </summary>
    Public Sub Imprimir(Optional ByRef eVarsImprimir As sVarsImprimir = Nothing)
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = False
        oReportForm.Imprimir(cReportFormBase.eModoImprimir.Imprimir, Nothing, eVarsImprimir)
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Packs the file name, the open-after-export flag and the overwrite flag into export options
    ''' and runs the report form's print in the chosen format. The extension and the name clash
    ''' handling are applied later in oReportForm_Imprimir.
    ''' </summary>
    Public Sub Exportar(ByVal nModoSeleccionado As cReportFormBase.eModoImprimir, ByVal cNombreArchivo As String, ByVal lShowExportar As Boolean, Optional lSobreescribirArchivoExportarIfExists As Boolean = False)
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = False
        Dim oOptions As New cOpcionesExportacion
        oOptions.cNombreArchivo = cNombreArchivo
        oOptions.lShowExport = lShowExportar
        oOptions.lSobreescribirIfExists = lSobreescribirArchivoExportarIfExists
        oReportForm.Imprimir(nModoSeleccionado, oOptions)
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = True
    End Sub
    Public Sub BuscarVisualizar()
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = False
        oReportForm.BuscarVisualizar()
        If oFrmPadre IsNot Nothing AndAlso nModoSilencioso Then oFrmPadre.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Queues a range filter with "from" and "to" values; by default the bounds are
    ''' greater-or-equal and less-or-equal.
    ''' </summary>
    Public Sub AddFiltroRango(cControl As String, xValorDesde As Object, xValorHasta As Object, Optional nTipoFiltroDesde As EvnevioCtls.VCflt.eTipoFiltro = EvnevioCtls.VCflt.eTipoFiltro.MayorIgual, Optional nTipoFiltroHasta As EvnevioCtls.VCflt.eTipoFiltro = EvnevioCtls.VCflt.eTipoFiltro.MenorIgual)
        AddFiltro(cControl, xValorDesde, Nothing, EvnevioCtls.VCflt.eTipoFiltro.Rango, xValorHasta, nTipoFiltroDesde, nTipoFiltroHasta)
    End Sub
    ''' <summary>
    ''' Queues a single-value filter. The default nCodigo of Nothing becomes 0, which
    ''' AsignarFiltrosAControles treats as "no code".
    ''' </summary>
    Public Sub AddFiltro(cControl As String, xValor As Object, Optional ByVal nCodigo As Integer = Nothing, Optional nTipoFiltro As EvnevioCtls.VCflt.eTipoFiltro = EvnevioCtls.VCflt.eTipoFiltro.MayorIgual)
        AddFiltro(cControl, xValor, nCodigo, nTipoFiltro, Nothing, EvnevioCtls.VCflt.eTipoFiltro.MayorIgual, EvnevioCtls.VCflt.eTipoFiltro.MayorIgual)
    End Sub

    ''' <summary>
    ''' Raised by LanzarVisor; Closing refuses to close the window while it is above zero in
    ''' interactive mode.
    ''' </summary>
    Friend Property NumVisoresAbiertos As Integer

    ''' <summary>
    ''' Opens the viewer on its own thread with the window, this object, the report form and the
    ''' process, then clones the model so the next run doesn't work on the report the viewer is
    ''' showing.
    ''' </summary>
    Protected Sub LanzarVisor()
        Dim oCont As New sParamsLanzarVisor
        oCont.oFrmBase = oFrmBase
        oCont.oReportBase = Me
        oCont.oReportForm = Me.ReportForm
        oCont.nProceso = Me.ReportForm.Proceso

        ' The thread is a background thread, so it doesn't keep the process alive, and it copies
        ' the application's culture so numbers and dates in the viewer are formatted the same way.
        Dim oThread As New Threading.Thread(AddressOf LanzarVisorThread)
        oThread.IsBackground = True
        oThread.Name = "Lanzar visor " & oFrmBase.Name & " - " & Date.Now.ToString
        oThread.CurrentCulture = EvnevioCtls.Globalizacion.CurrentCulture.Clone

        With oThread
            ' WPF windows need a single-threaded apartment, so the apartment is set before Start.
            .SetApartmentState(Threading.ApartmentState.STA)
            .Start(oCont)
        End With

        NumVisoresAbiertos += 1
        ' Blocks this window until EndWait, e.g. from CheckCreatedFinalized once the document has
        ' been created.
        oFrmBase.Wait()

        Me.ReportForm.CloneModelo()
    End Sub

    ''' <summary>
    ''' Runs on the viewer thread and unpacks the parameters, so the viewer window is created and
    ''' run on that thread.
    ''' </summary>
    Private Sub LanzarVisorThread(ByVal xParams As Object)
        Dim oParam As sParamsLanzarVisor = xParams
        Dim oVisor As New ReportViewerWindow
        oVisor.xVars.oFrmPadre = oParam.oFrmBase
        oVisor.xVars.oReportBase = oParam.oReportBase
        oVisor.xVars.nProceso = oParam.nProceso
        oVisor.Run()
    End Sub
    Public Structure sParamsLanzarVisor
        Dim oFrmBase As EvnevioCtls.VWindowBase
        Dim oReportBase As cReportBase
        Dim oReportForm As cReportFormBase
        Dim nProceso As Integer

    End Structure
    ''' <summary>
    ''' Close handler registered by Init. It runs the subclass event, returns the search result to
    ''' the card or lookup control that opened the screen, runs the caller's callback, re-enables
    ''' the parent unless the close was silent, and finally disposes this object or raises
    ''' RecogeValores.
    ''' </summary>
    Protected Sub FrmRpt_WhenClosed(ByVal oFrm As EvnevioCtls.VWindowInformes)
        '//Pasamos los filtros del formulario al informe hijo y lo cerramos

        Try
            RaiseEvent EventRunWhenClosed()
        Catch ex As Exception
            If EvnevioCtls.VC_Error.Show(ex, Nothing) Then Stop
        End Try

        ' A card caller gets the found record refreshed; otherwise a lookup control gets a single
        ' ID, an ID list or a subquery, in that order of preference.
        If xVarsRpt.oFicha IsNot Nothing Then
            LeerResultadosBusqueda()
        ElseIf xVarsRpt.oGetDAV IsNot Nothing Then

            '  ¡No meter nada que le haga coger el foco al botón de filtro  ni llamar a un PostValidación, porque hace que aparezcan las luces de error en el botón!
            If xBuscarReport.nID_Buscado > 0 Then
                ' The control's current code is kept to detect a real change and is passed to
                ' PostValidacion as the previous value.
                Dim nID_OriginalGetDAV = xVarsRpt.oGetDAV.Codigo
                ' A found ID equal to the control's current code changes nothing; only the found
                ' row held by the validator is cleared.
                If Not xBuscarReport.nID_Buscado.InList(nID_OriginalGetDAV, 0) Then
                    ' The validator may reject the found row, in which case the control is emptied
                    ' instead of taking the new value.
                    If xVarsRpt.oDAV.ValidarSeleccionXBusqueda(xBuscarReport.rvBuscada, xVarsRpt.oGetDAV) Then
                        xVarsRpt.oGetDAV.Internals.AutoResetOriginalText = False

                        xVarsRpt.oGetDAV.SetCodeAndValue(xBuscarReport.nID_Buscado, xBuscarReport.cNombreBuscado, True, False)
                        xVarsRpt.oDAV.rvBuscada = xBuscarReport.rvBuscada
                        ' The original text is reset only when post-validation succeeds, so a
                        ' failed validation keeps the control marked as changed.
                        If xVarsRpt.oDAV.PostValidacion(xVarsRpt.oGetDAV, False, Nothing, nID_OriginalGetDAV) Then xVarsRpt.oGetDAV.ResetOriginalText()

                    Else
                        xVarsRpt.oGetDAV.BorrarValor()
                    End If
                Else
                    xVarsRpt.oDAV.rvBuscada = Nothing
                End If
            ElseIf xBuscarReport.cListaIDs IsNot Nothing Then
                ' Multi-select result: the comma list of IDs becomes the filter list of the filter
                ' control.
                DirectCast(xVarsRpt.oGetDAV, VCflt).FiltroLista = xBuscarReport.cListaIDs
                xVarsRpt.oDAV.PostValidacion(xVarsRpt.oGetDAV, False, Nothing, 0)
            ElseIf xBuscarReport.cSubQuery IsNot Nothing Then
                DirectCast(xVarsRpt.oGetDAV, VCflt).FiltroLista = xBuscarReport.cSubQuery
                ' A cancelled subquery keeps the list it was given but skips post-validation.
                If Not xBuscarReport.nEstadoRetSubQuery = cReportFormBase.eEstadoRetSubQuery.Cancelado Then xVarsRpt.oDAV.PostValidacion(xVarsRpt.oGetDAV, False, Nothing, 0)
            Else
                ' Nothing came back, so the close ends by disposing this instance instead of
                ' raising RecogeValores.
                xVarsRpt.lRaiseEvent = False
            End If
        End If

        ' Unlike WhenClosed_Invoke, the callback is kept after the call.
        If WhenClosed IsNot Nothing Then WhenClosed.Invoke()
        xBuscarReport.nID_Buscado = 0
        If oWaitMsg IsNot Nothing Then EvnevioDatos.RutTexto.WaitMsg_End(oWaitMsg, 0) : oWaitMsg = Nothing
        ' After a silent close the parent stays as it is; otherwise it is re-enabled, released
        ' from the wait Init started, and activated.
        If oFrmPadre IsNot Nothing Then
            If Not lCloseModoSilencioso Then
                oFrmPadre.EnabledWindow(True, True, Nothing, -1, True)
                If WaitFrmPadre Then oFrmBase.EndWait()
                oFrmPadre.Activate()
            End If
        End If

        If Not xVarsRpt.lRaiseEvent Then
            Me.Dispose()
        Else
            RaiseEvent RecogeValores(xVarsRpt)
        End If

    End Sub
    ''' <summary>
    ''' Loads the found record into the card and hands over the search context: the ID field, the
    ''' search table and the grid set-up, so the card can continue from the search. Nothing is
    ''' loaded when no ID was chosen.
    ''' </summary>
    Protected Sub LeerResultadosBusqueda()
        If xBuscarReport.nID_Buscado > 0 Then
            xVarsRpt.oFicha.FichaDB.FichaRefresh(xBuscarReport.nID_Buscado, False, Nothing, False)

            xVarsRpt.oFicha.FichaDB.CampoID_Buscado = xBuscarReport.cCampoID_Buscado
            xVarsRpt.oFicha.FichaDB.TablaBusquedasNew = xBuscarReport.tvBusqueda
            xVarsRpt.oFicha.FichaDB.CfgGridSeleccion = xBuscarReport.tvCfgGridSeleccion
        End If

        ' Focus returns to the card's report button only when nothing else has focus, and is
        ' queued at background priority so it runs after the close has finished; the null checks
        ' skip a card without that button.
        If Windows.Input.Keyboard.FocusedElement Is Nothing Then
            With xVarsRpt.oFicha.Formulario
                .BeginInvoke(Sub() .Ctls.Ficha?(EvnevioCtls.VCficha.eBotones.NWReport)?.Focus(), Windows.Threading.DispatcherPriority.Background)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Pushes each queued filter into the control of the same name, then empties the queue. One Try
    ''' covers the whole loop, so the first failing filter stops the remaining ones.
    ''' </summary>
    Private Sub AsignarFiltrosAControles()
        If oDtFiltros.Count = 0 Then Exit Sub
        Try
            For Each oFiltros In oDtFiltros
                Dim oControl As Windows.FrameworkElement = oFrmBase.GetElementByName(oFiltros.Control)
                ' A name with no matching control stops an attached debugger; without a debugger
                ' the Nothing control leads to an exception that the Catch below shows.
                If oControl Is Nothing Then If Debugger.IsAttached Then Stop

                If TypeOf oControl Is EvnevioCtls.VCflt Then
                    Dim oGetDAV = DirectCast(oControl, EvnevioCtls.VCflt)

                    ' LookUp puts the value into the filter list, Rango sets both bounds with
                    ' their comparison types, and any other type sets the value and, when
                    ' non-zero, the code.
                    If oFiltros.TipoFiltro = EvnevioCtls.VCflt.eTipoFiltro.LookUp Then
                        oGetDAV.TipoFiltro = oFiltros.TipoFiltro
                        oGetDAV.FiltroLista = oFiltros.Valor
                    ElseIf oFiltros.TipoFiltro = EvnevioCtls.VCflt.eTipoFiltro.Rango Then
                        oGetDAV.SetRangeValues(oFiltros.Valor, oFiltros.ValorHasta, oFiltros.TipoFiltroDesde, oFiltros.TipoFiltroHasta)
                    Else
                        oGetDAV.TipoFiltro = oFiltros.TipoFiltro
                        oGetDAV.Valor = oFiltros.Valor
                        ' Codigo is an Integer used as a condition, so only a non-zero code is
                        ' assigned.
                        If oFiltros.Codigo Then oGetDAV.Codigo = oFiltros.Codigo
                    End If
                Else
                    ' Controls other than VCflt must implement IEvnevioValorCtls, and must be a
                    ' VCget when a code is given.
                    DirectCast(oControl, EvnevioCtls.IEvnevioValorCtls).Valor = oFiltros.Valor
                    If oFiltros.Codigo Then DirectCast(oControl, EvnevioCtls.VCget).Codigo = oFiltros.Codigo
                End If

            Next
        Catch ex As Exception
            If EvnevioCtls.VC_Error.Show(ex, Nothing) Then Stop
        End Try

        ' Cleared even after an error, so the same filters aren't applied again on the next run.
        oDtFiltros.Clear()
    End Sub

    ''' <summary>
    ''' Subclasses return False to stop a search, view, print or filter return; nAccion tells which
    ''' action is starting.
    ''' </summary>
    Public Overridable Function ValidarFiltros(ByVal nAccion As cReportFormBase.eAccionRpt) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds the report to print or export: it picks the model or its ReportAux copy, applies
    ''' printer, paper and margins, copies the data source, adds watermark hooks, creates the
    ''' document and keeps only the wanted pages. Returns Nothing on any failure; cMsgError is
    ''' filled when the printer check fails.
    ''' </summary>
    Public Function PrepararReportParaMostrar(Optional lForPrint As Boolean = False, Optional nModoImprimir As cReportFormBase.eModoImprimir = cReportFormBase.eModoImprimir.Ninguno, Optional ByRef cMsgError As String = "") As DevExpress.XtraReports.IReport

        Dim xReport As DevExpress.XtraReports.UI.XtraReport

        ' By default the ReportAux copy is printed, with ModoImprimir set on its scheduler or
        ' standard typed instance; with NoClonarModelo the model itself is used.
        If Not Me.ReportForm.NoClonarModelo Then
            If Me.ReportForm.EsScheduler Then
                Me.ReportForm.oXtraSchedulerReportAux.ModoImprimir = nModoImprimir
            Else
                Me.ReportForm.oXtraReportAux.ModoImprimir = nModoImprimir
            End If

            xReport = Me.ReportForm.ReportAux
        Else
            If Me.ReportForm.EsScheduler Then
                Me.ReportForm.oXtraSchedulerReport.ModoImprimir = nModoImprimir
            Else
                Me.ReportForm.oXtraReport.ModoImprimir = nModoImprimir
            End If

            xReport = Me.ReportForm.Report
        End If

        ' The print status dialog is shown only in interactive mode.
        If nModoSilencioso = eModoSilenciosoRpt.No Then xReport.ShowPrintStatusDialog = True Else xReport.ShowPrintStatusDialog = False

        Try
            Dim oOpcionesImpresion As PrintOptions = Me.ReportForm.OpcionesImpresion
            ' A printer that fails the checks ends preparation here, with its message left in
            ' cMsgError.
            If Not ConfigureMarginAndPrinter(xReport, cMsgError) Then Return Nothing

            ' The copy takes its data from the main report; when a copy is used, the main report's
            ' data source is cleared once the document exists.
            xReport.DataSource = Me.ReportForm.Report.DataSource
            xReport.DataMember = Me.ReportForm.Report.DataMember

            ' The watermark hook is attached to the page header, so an empty header of height 0 is
            ' added when the report has none.
            If xReport.Bands(DevExpress.XtraReports.UI.BandKind.PageHeader) Is Nothing Then
                xReport.Bands.Add(New DevExpress.XtraReports.UI.PageHeaderBand With {.HeightF = 0})
            End If

            '//Para mantener los bindings despues de mandar al diseñador informe
            If Me.ReportForm.EsScheduler Then
                DirectCast(xReport, cXtraSchedulerReport).SchedulerAdapter = Me.ReportForm.oXtraSchedulerReport.SchedulerAdapter
            End If

            ' Per-row watermarks: the page counter restarts and a fresh page-to-watermark map is
            ' created, filled while the header prints and applied in oReport_AfterPrint.
            If Me.ReportForm.WatermarkVariable Then
                nPage = 0
                AddHandler xReport.Bands(DevExpress.XtraReports.UI.BandKind.PageHeader).AfterPrint, AddressOf rvWatermarkID_BeforePrint
                AddHandler xReport.AfterPrint, AddressOf oReport_AfterPrint
                dicWatermark = New Dictionary(Of Integer, DevExpress.XtraPrinting.Drawing.PageWatermark)
            End If

            ' The document is created synchronously when pages must be filtered or reversed, or
            ' when printing a text design or a report with per-row watermarks; otherwise creation
            ' is left to the next branch.
            If Not (oOpcionesImpresion.OrdenInverso = False AndAlso oOpcionesImpresion.OpcionesPaginas = PrintOptions.eOpcionesPaginas.Todas) OrElse (lForPrint AndAlso (Me.ReportForm.TipoDesign = cReportFormBase.eInformesCfg_TipoDesign.Texto OrElse Me.ReportForm.WatermarkVariable)) Then  '//Si es MatrizCaracteres, creamos asíncrono porque el DataSource se limpiará del XtraReport
                '//Tenemos que crear el informe para tomar el nº de paginas
                xReport.CreateDocument(False)
                ' Auto scaling fits the content into one page width, and page numbers restart for
                ' each section instead of running on.
                If oOpcionesImpresion.AutoEscalar Then xReport.PrintingSystem.Document.AutoFitToPagesWidth = 1
                xReport.PrintingSystem.ContinuousPageNumbering = False

                Dim p As System.Collections.IEnumerable = xReport.Pages.ToArray 'xReport.Pages es de tipo PageCollection, sin RemoveAt

                ' OriginalIndex is zero-based, so Impares removes indexes 1 and 3 and keeps
                ' printed pages 1, 3, 5; Pares removes indexes 0 and 2. The loop walks the array
                ' snapshot while removing from the live collection.
                If Not oOpcionesImpresion.OrdenInverso Then
                    For Each oPage As DevExpress.XtraPrinting.Page In p
                        Select Case oOpcionesImpresion.OpcionesPaginas
                            Case PrintOptions.eOpcionesPaginas.Impares
                                If oPage.OriginalIndex Mod 2 = 1 Then xReport.Pages.Remove(oPage)
                            Case PrintOptions.eOpcionesPaginas.Pares
                                If oPage.OriginalIndex Mod 2 = 0 Then xReport.Pages.Remove(oPage)
                            Case PrintOptions.eOpcionesPaginas.Rango
                                ' Rango compares the 1-based page number with PaginaInicio and
                                ' PaginaFin through Between; pages outside are removed.
                                If Not (oPage.OriginalIndex + 1).Between(oOpcionesImpresion.PaginaInicio, oOpcionesImpresion.PaginaFin) Then xReport.Pages.Remove(oPage)
                        End Select
                    Next
                Else
                    ' Reverse order: the collection is emptied and refilled from the reversed
                    ' snapshot with the same filters, so five pages with Impares give 5, 3, 1.
                    p = p.Reversed
                    xReport.Pages.Clear()

                    For Each oPage As DevExpress.XtraPrinting.Page In p
                        Select Case oOpcionesImpresion.OpcionesPaginas
                            Case PrintOptions.eOpcionesPaginas.Todas : xReport.Pages.Add(oPage)
                            Case PrintOptions.eOpcionesPaginas.Impares : If oPage.OriginalIndex Mod 2 = 0 Then xReport.Pages.Add(oPage)
                            Case PrintOptions.eOpcionesPaginas.Pares : If oPage.OriginalIndex Mod 2 = 1 Then xReport.Pages.Add(oPage)
                            Case PrintOptions.eOpcionesPaginas.Rango : If (oPage.OriginalIndex + 1).Between(oOpcionesImpresion.PaginaInicio, oOpcionesImpresion.PaginaFin) Then xReport.Pages.Add(oPage)
                        End Select
                    Next
                End If
            Else
                ' Pages build in the background, except in GenerarLibro mode, where the document
                ' must be complete before the caller takes it through ObtenerReportModoSilencioso.
                xReport.CreateDocument(Not nModoSilencioso = eModoSilenciosoRpt.GenerarLibro)

                If oOpcionesImpresion.AutoEscalar Then xReport.PrintingSystem.Document.AutoFitToPagesWidth = 1
            End If

            If Not Me.ReportForm.NoClonarModelo Then Me.ReportForm.Report.DataSource = Nothing

        Catch ex As Exception
            ' Printing shows the exception text; other uses show a generic hint about paper size.
            If lForPrint Then
                EvnevioDatos.RutTexto.OK_Message(ex.Message, "Error", EvnevioCtls.VC_Mensaje.eBotones.Cerrar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
            Else
                EvnevioDatos.RutTexto.OK_Message("Se ha producido un error generando el informe.<BR>Revise el tamaño del papel de la impresora.", "Error", EvnevioCtls.VC_Mensaje.eBotones.Cerrar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
            End If
            Return Nothing
        End Try

        Return xReport
    End Function
    ''' <summary>
    ''' Page index to watermark, filled by rvWatermarkID_BeforePrint and emptied in
    ''' oReport_AfterPrint.
    ''' </summary>
    Dim dicWatermark As Dictionary(Of Integer, DevExpress.XtraPrinting.Drawing.PageWatermark)
    ''' <summary>
    ''' Attached to the page header's AfterPrint. Each header print stores the watermark for the
    ''' current data row under nPage and moves on: rows A, B, C give {0: A, 1: B, 2: C}. With auto
    ''' scaling it records nothing until the report's first AfterPrint has set lUnavez.
    ''' </summary>
    Private Sub rvWatermarkID_BeforePrint(sender As Object, e As EventArgs)

        If lUnavez = False AndAlso ReportForm.OpcionesImpresion.AutoEscalar Then Exit Sub

        If dicWatermark Is Nothing Then Exit Sub
        Dim rvActual As EvnevioDatos.cRowBase = oReportForm.ReportAux.GetCurrentRow

        If rvActual Is Nothing Then Exit Sub

        dicWatermark.Add(nPage, oReportForm_GetWatermark(rvActual))
        nPage += 1
    End Sub

    ''' <summary>
    ''' With auto scaling the first report AfterPrint only sets lUnavez and leaves, so watermarks
    ''' are collected on the next pass. Then each page whose index has an entry gets that watermark,
    ''' and the handlers, map and flag are reset for the next report.
    ''' </summary>
    Private Sub oReport_AfterPrint(sender As Object, e As EventArgs)

        If lUnavez = False AndAlso ReportForm.OpcionesImpresion.AutoEscalar Then
            lUnavez = True
            Exit Sub
        End If

        If dicWatermark Is Nothing Then Exit Sub

        Dim rep As DevExpress.XtraReports.UI.XtraReport = sender

        For i As Integer = 0 To rep.PrintingSystem.Pages.Count - 1
            If Not dicWatermark.ContainsKey(i) Then Continue For

            rep.Pages(i).AssignWatermark(dicWatermark(i))
        Next
        dicWatermark.Clear()

        RemoveHandler rep.Bands(DevExpress.XtraReports.UI.BandKind.PageHeader).AfterPrint, AddressOf rvWatermarkID_BeforePrint
        RemoveHandler rep.AfterPrint, AddressOf oReport_AfterPrint
        dicWatermark = Nothing
        lUnavez = False
    End Sub

    ''' <summary>
    ''' Removes the print handlers from the printed report once printing has ended.
    ''' </summary>
    Private Sub report_EndPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Picks the report that was printed the same way PrepararReportParaMostrar did, from
        ' NoClonarModelo, so the handlers come off the right object, including this handler
        ' itself.
        Dim oRptPrint As DevExpress.XtraReports.UI.XtraReport = If(Me.ReportForm.NoClonarModelo, Me.ReportForm.Report, Me.ReportForm.ReportAux)
        RemovePrintHandlers(oRptPrint)
        RemoveHandler oRptPrint.PrintingSystem.EndPrint, AddressOf report_EndPrint
    End Sub

    ''' <summary>
    ''' Runs on print progress for each page. PorDefecto turns colour off only for black-and-white
    ''' devices, Si and No force colour on or off, and a configured resolution replaces the page's
    ''' own.
    ''' </summary>
    Private Sub report_BeforePagePaint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintProgressEventArgs)
        If Me.ReportForm.OpcionesImpresion.Color = PrintOptions.eOpcionesColor.PorDefecto Then
            If Me.ReportForm.OpcionesImpresion.Dispositivo_BlancoYNegro Then
                e.PageSettings.Color = False
            End If

        Else
            e.PageSettings.Color = (Me.ReportForm.OpcionesImpresion.Color = PrintOptions.eOpcionesColor.Si)
        End If


        If Me.ReportForm.OpcionesImpresion.Resolucion IsNot Nothing Then
            e.PageSettings.PrinterResolution = Me.ReportForm.OpcionesImpresion.Resolucion
        End If
    End Sub

    ''' <summary>
    ''' Controls the two-pass watermark handling under auto scaling; see oReport_AfterPrint.
    ''' </summary>
    Dim lUnavez As Boolean = False
    Dim nPage As Integer
    ''' <summary>
    ''' Printer settings kept between calls and rebuilt only when the printer name changes.
    ''' </summary>
    Dim oPrinter As Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' Printer used by the last successful configuration; together with LoadNewModelo it lets
    ''' ConfigureMarginAndPrinter skip work.
    ''' </summary>
    Dim cOldPrinterName As String = ""

    ''' <summary>
    ''' Applies the chosen printer, paper size and margins to a report and returns False with
    ''' cMsgError set when, outside interactive use, the printer isn't usable. Nothing is redone
    ''' while the same printer and model are in use.
    ''' </summary>
    Private Function ConfigureMarginAndPrinter(oXtraReport As DevExpress.XtraReports.UI.XtraReport, ByRef cMsgError As String) As Boolean

        If cOldPrinterName = Me.ReportForm.OpcionesImpresion.Impresora AndAlso Not Me.ReportForm.LoadNewModelo Then Return True

        ' Clears the printing system's earlier content before paper and margins change.
        oXtraReport.PrintingSystem.ClearContent()

        Dim oOpcionesImpresion As PrintOptions = Me.ReportForm.OpcionesImpresion

        ' A new printer name drops the cached settings so they are created again for it.
        If cOldPrinterName <> oOpcionesImpresion.Impresora Then oPrinter = Nothing

        If Not oOpcionesImpresion.Impresora.IsNullOrWhitespace Then
            If oPrinter Is Nothing Then
                oPrinter = New Drawing.Printing.PrinterSettings
                oPrinter.PrinterName = oOpcionesImpresion.Impresora
            End If
            oXtraReport.PrinterName = oOpcionesImpresion.Impresora
            oXtraReport.PrintingSystem.PageSettings.PrinterName = oOpcionesImpresion.Impresora
        Else '//Se va a usar la impresora por defecto
            ' New PrinterSettings starts on the system default printer, whose name is copied into
            ' the report.
            If oPrinter Is Nothing Then oPrinter = New Drawing.Printing.PrinterSettings
            oXtraReport.PrinterName = oPrinter.PrinterName
            oXtraReport.PrintingSystem.PageSettings.PrinterName = oPrinter.PrinterName
        End If

        If Not EvnevioCtls.Aplicacion.IsInteractive Then 'si el papel no es encuentra en la impresora debe dar error! (sobre todo para el envío por Email)
            ' Only in non-interactive runs is the printer checked here; a failure returns before
            ' cOldPrinterName is updated, so the next call repeats the full set-up.
            If oPrinter Is Nothing OrElse Not oPrinter.IsValid() Then
                cMsgError = String.Format("La impresora ""{0}"" no es válida. Revise la configuración de impresoras en las fichas de dispositivos móviles en el programa de gestión.", oOpcionesImpresion.Impresora)
                Return False
            ElseIf oOpcionesImpresion.Impresora.StartsWith("\\") AndAlso Not My.Computer.Network.Ping(EvnevioDatos.RutTexto.LeftChar(oOpcionesImpresion.Impresora.Substring(2), "\", False)) Then
                cMsgError = String.Format("No es posible comunicarse con la impresora ""{0}"". Revise la configuración de impresoras en las fichas de dispositivos móviles en el programa de gestión.", oOpcionesImpresion.Impresora)
                Return False
            End If
        End If

        cOldPrinterName = oOpcionesImpresion.Impresora

        Select Case oOpcionesImpresion.OpcionesPapel
            Case PrintOptions.eOpcionesPapel.Impresora
                ' Device paper size: a device width of 8 becomes 800 report units, or 315 when the
                ' report works in hundredths of an inch (800 / 2.54 = 314.96, rounded when
                ' converted to Integer).
                If oOpcionesImpresion.Dispositivo_AnchoPapel <> 0 AndAlso oOpcionesImpresion.Dispositivo_LargoPapel <> 0 Then
                    oXtraReport.PaperKind = Drawing.Printing.PaperKind.Custom
                    Dim nReportUnit As Double = 1
                    If oXtraReport.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch Then nReportUnit = 2.54
                    oXtraReport.PageSize = New Drawing.Size(oOpcionesImpresion.Dispositivo_AnchoPapel * 100 / nReportUnit, oOpcionesImpresion.Dispositivo_LargoPapel * 100 / nReportUnit)
                Else '//Solo es especifico para la ticket
                    ' With no device size, a ticket model takes the printer's default paper. Those
                    ' sizes are in hundredths of an inch, so a 315 width becomes CInt(315 × 2.54)
                    ' = 800 in tenths of a millimetre.
                    If oReportForm.ModeloTicadora Then
                        Dim nReportUnit As Double = 1
                        If oXtraReport.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter Then nReportUnit = 2.54
                        oXtraReport.PaperKind = Drawing.Printing.PaperKind.Custom
                        With oXtraReport.PrintingSystem.PageSettings
                            '//Entramos en esta condición para casos de impresoras de tickets,
                            '//se establece el punto o pixel físico y si la impresora está ocupada se
                            '//excepciona , para esta le establece los máximos valores.
                            Try
                                oXtraReport.PageSize = New Drawing.Size(CInt(oPrinter.DefaultPageSettings.PaperSize.Width * nReportUnit), CInt(oPrinter.DefaultPageSettings.PaperSize.Height * nReportUnit))
                            Catch ex As Exception
                                EvnevioCtls.Aplicacion.Log.WriteLine("Excepcion {0} al asignar el tamaño del papel en un modelo de ticadora:  {1}", ex.GetType.ToString, ex.Message)
                            End Try

                        End With
                    End If
                End If
            ' Fixed paper uses the same conversion as the device size, with AnchoPapel and
            ' LargoPapel.
            Case PrintOptions.eOpcionesPapel.Fijo
                oXtraReport.PaperKind = Drawing.Printing.PaperKind.Custom
                Dim nReportUnit As Double = 1
                If oXtraReport.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch Then nReportUnit = 2.54
                oXtraReport.PageSize = New Drawing.Size(oOpcionesImpresion.AnchoPapel * 100 / nReportUnit, oOpcionesImpresion.LargoPapel * 100 / nReportUnit)
        End Select

        Select Case oOpcionesImpresion.OpcionesMargenes
            Case PrintOptions.eOpcionesMargenes.Minimos


                Dim xBand As DevExpress.XtraReports.UI.Band

                ' Minimum margins: the top and bottom margin bands are removed so their heights
                ' don't add to the computed margins.
                xBand = oXtraReport.Bands.GetBandByType(GetType(DevExpress.XtraReports.UI.TopMarginBand))

                If xBand IsNot Nothing Then oXtraReport.Bands.Remove(xBand)

                xBand = oXtraReport.Bands.GetBandByType(GetType(DevExpress.XtraReports.UI.BottomMarginBand))

                If xBand IsNot Nothing Then oXtraReport.Bands.Remove(xBand)


                ' Page settings built for the report's printer and orientation give the printer's
                ' minimum margins.
                Dim oPageSettings As New DevExpress.XtraPrinting.XtraPageSettings(oXtraReport.PrintingSystem)
                oPageSettings.PrinterName = oXtraReport.PrinterName
                oPageSettings.PageSettings.PrinterSettings.PrinterName = oXtraReport.PrinterName
                oPageSettings.PageSettings.Landscape = oXtraReport.Landscape

                Dim oMargins As System.Drawing.Printing.Margins = DevExpress.XtraPrinting.PageSettingsHelper.GetMinMargins(oPageSettings.PageSettings)

                Dim nReportUnit As Double = 1
                Dim nAdds As Integer = 1
                ' Tenths of a millimetre scale by 2.54 with 3 units of padding; other units scale
                ' by 1 with 1 unit.
                If oXtraReport.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter Then
                    nReportUnit = 2.54
                    nAdds = 3
                End If
                Try
                    ' The larger of the minimum and hard margins is used: 25 and 18 give
                    ' Ceiling(25 × 2.54) = 64, plus 3 = 67 in tenths of a millimetre, or 25 + 1 =
                    ' 26 in hundredths of an inch.
                    oXtraReport.Margins.Top = CInt(Math.Ceiling(Math.Max(oMargins.Top, oPageSettings.PageSettings.HardMarginY) * nReportUnit)) + nAdds
                    oXtraReport.Margins.Left = CInt(Math.Ceiling(Math.Max(oMargins.Left, oPageSettings.PageSettings.HardMarginX) * nReportUnit)) + nAdds
                Catch ex As Exception
                    'El uso de Math.Max lanza una excepción desconocida, pero riestamos seguro si no se puede ejectuar (creemos que solo en grupal)
                    oXtraReport.Margins.Top = CInt(Math.Ceiling(oMargins.Top * nReportUnit)) + nAdds
                    oXtraReport.Margins.Left = CInt(Math.Ceiling(oMargins.Left * nReportUnit)) + nAdds
                End Try

                ' Bottom and right use the minimum margins alone, with the same scale and padding.
                oXtraReport.Margins.Bottom = CInt(Math.Ceiling(oMargins.Bottom * nReportUnit)) + nAdds
                oXtraReport.Margins.Right = CInt(Math.Ceiling(oMargins.Right * nReportUnit)) + nAdds

                ' The margins may be below what the report designer allows, so the margins warning
                ' is turned off.
                oXtraReport.ShowPrintMarginsWarning = False

            ' Informe keeps the margins stored in the report.
            Case PrintOptions.eOpcionesMargenes.Informe

            Case PrintOptions.eOpcionesMargenes.Personalizados
                Dim nReportUnit As Double = 1
                If oXtraReport.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch Then nReportUnit = 2.54
                ' Custom margins are divided by 2.54 for reports in hundredths of an inch, e.g.
                ' 254 becomes 100; the constructor order is left, right, top, bottom.
                oXtraReport.Margins = New Drawing.Printing.Margins(oOpcionesImpresion.Margenes.Left / nReportUnit, oOpcionesImpresion.Margenes.Right / nReportUnit, oOpcionesImpresion.Margenes.Top / nReportUnit, oOpcionesImpresion.Margenes.Bottom / nReportUnit)
        End Select

        ' Cleared so the next call with the same printer returns at once.
        oReportForm.LoadNewModelo = False

        Return True
    End Function

    ''' <summary>
    ''' Applies the print options to the print document at start: printer, copies, collation,
    ''' resolution, duplex, colour and paper tray.
    ''' </summary>
    Private Sub report_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        Dim oOpcionesImpresion As PrintOptions = oReportForm.OpcionesImpresion
        ' The PrinterSettings object belongs to the print document, so changes here affect the job
        ' being started.
        Dim oPrinter As Drawing.Printing.PrinterSettings = e.PrintDocument.PrinterSettings
        If Not oOpcionesImpresion.Impresora.IsNullOrWhitespace Then
            oPrinter.PrinterName = oReportForm.OpcionesImpresion.Impresora
        Else
            '//Se va a usar la impresora por defecto
        End If

        ' A separate PrinterSettings for the same printer supplies the list of trays searched
        ' below.
        Dim oPrinter2 As New Drawing.Printing.PrinterSettings
        oPrinter2.PrinterName = oPrinter.PrinterName

        oPrinter.Copies = oOpcionesImpresion.NumeroCopias
        oPrinter.Collate = oOpcionesImpresion.Collate

        If oOpcionesImpresion.Resolucion IsNot Nothing Then
            ' The chosen resolution overwrites the first entry of the printer's resolution list.
            oPrinter.PrinterResolutions(0).Kind = oOpcionesImpresion.Resolucion.Kind
            oPrinter.PrinterResolutions(0).X = oOpcionesImpresion.Resolucion.X
            oPrinter.PrinterResolutions(0).Y = oOpcionesImpresion.Resolucion.Y
        End If

        ' Duplex only turns on vertical duplex; when it is off the printer's own setting stays.
        If oOpcionesImpresion.Duplex Then
            oPrinter.Duplex = Drawing.Printing.Duplex.Vertical
        End If


        If oOpcionesImpresion.Color = PrintOptions.eOpcionesColor.PorDefecto Then
            If oOpcionesImpresion.Dispositivo_BlancoYNegro Then
                oPrinter.DefaultPageSettings.Color = False
            End If

        Else
            oPrinter.DefaultPageSettings.Color = (oOpcionesImpresion.Color = PrintOptions.eOpcionesColor.Si)
        End If


        ' The tray is matched by its exact source name and copied into the first paper source
        ' entry; with no match nothing changes.
        If Not oOpcionesImpresion.FuentePapel.IsNullOrWhitespace Then
            For x = 0 To oPrinter2.PaperSources.Count - 1
                If oPrinter2.PaperSources(x).SourceName = oOpcionesImpresion.FuentePapel Then
                    Dim oFuentePapel As Drawing.Printing.PaperSource = oPrinter2.PaperSources(x)
                    oPrinter.PaperSources(0).SourceName = oFuentePapel.SourceName
                    oPrinter.PaperSources(0).RawKind = oFuentePapel.RawKind

                    Exit For
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Polled by callers waiting for a print. It is True until the state reaches Finalizado; that
    ''' first poll after the end returns False and resets the state to NoIniciado, so the next poll
    ''' returns True again.
    ''' </summary>
    Public Function EstaImprimiendo() As Boolean
        Select Case nEstadoImpresion
            Case eEstadosImpresion.NoIniciado
                Return True
            Case eEstadosImpresion.Imprimiendo
                Return True
            Case eEstadosImpresion.Finalizado
                nEstadoImpresion = eEstadosImpresion.NoIniciado
                Return False
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Result of the last CrearInforme in print or view; True when the report was created from
    ''' existing data.
    ''' </summary>
    Private lHayDatos As Boolean
    Public Function HayDatos() As Boolean
        Return lHayDatos
    End Function

    ''' <summary>
    ''' Last report prepared by oReportForm_Imprimir, returned by ObtenerReportModoSilencioso and
    ''' checked by CheckCreatedFinalized.
    ''' </summary>
    Dim oPrintreport As DevExpress.XtraReports.IReport
    ''' <summary>
    ''' Prints, exports or mails the current report in mode nModo. It creates the data unless
    ''' lInformeCreado says it exists, prepares the report, and then runs the chosen output. Returns
    ''' False when there is no data, when preparation fails or when the output fails, with details
    ''' in eVarsImprimir.
    ''' </summary>
    Protected Overridable Function oReportForm_Imprimir(nTipoDesign As cReportFormBase.eInformesCfg_TipoDesign, ByVal tvDatosCalculados As EvnevioDatos.IDatosList, ByVal nModo As cReportFormBase.eModoImprimir, ByVal xOpcionesExportacion As cOpcionesExportacion, Optional ByVal lInformeCreado As Boolean = False, Optional ByRef eVarsImprimir As sVarsImprimir = Nothing) As Boolean
        Dim lOk As Boolean = True

        nEstadoImpresion = eEstadosImpresion.Imprimiendo
        If Not lInformeCreado Then
            ' The window is disabled while data loads only when it is visible.
            If nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso Then oFrmBase.IsEnabled = False
            lHayDatos = oReportForm.CrearInforme(tvDatosCalculados, False, False, False, Nothing)
        Else
            lHayDatos = True
        End If

        ' A hidden silent run with a waiting parent releases the wait once the data exists.
        If 0 <> nModoSilencioso AndAlso Not lMostrarFormularioModoSilencioso AndAlso WaitFrmPadre Then oFrmBase.EndWait()

        ' No data: the window is re-enabled, focus returns to the report form's focus control, and
        ' the print is marked as finished.
        If Not lHayDatos Then
            If nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso Then
                oFrmBase.IsEnabled = True : If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
            End If


            RaiseEvent PrintFinished(Me)
            nEstadoImpresion = eEstadosImpresion.Finalizado
            Return False
        Else

            Const cPDF As String = ".pdf"
            Const cXlsx As String = ".xlsx"
            Const cCSV As String = ".csv"
            Dim cMsg As String = ""
            ' The report is prepared for printing in mode nModo; cMsg receives the printer check
            ' message, if any.
            oPrintreport = PrepararReportParaMostrar(True, nModo, cMsg)

            If oPrintreport Is Nothing Then
                eVarsImprimir.lError = True
                If cMsg <> "" Then
                    eVarsImprimir.cMsgError = cMsg
                    If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                End If
                If Not lInformeCreado AndAlso (nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso) Then
                    oFrmBase.IsEnabled = True : If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
                End If
                RaiseEvent PrintFinished(Me)
                nEstadoImpresion = eEstadosImpresion.Finalizado
                Return False
            End If

            Dim oReport As DevExpress.XtraReports.UI.XtraReport = Nothing
            ' GenerarLibro skips output and disposal, so the prepared report stays in oPrintreport
            ' for the caller.
            If nModoSilencioso <> eModoSilenciosoRpt.GenerarLibro Then
                '//para imprimir
                oReport = DirectCast(oPrintreport, DevExpress.XtraReports.UI.XtraReport)
                AddPrintHandlers(oReport)
                AddHandler oReport.PrintingSystem.EndPrint, AddressOf report_EndPrint

                ' For silent exports the extension is added when missing and, unless overwriting
                ' is allowed, a number is appended until the name is free: with Ventas.pdf and
                ' Ventas1.pdf present the file becomes Ventas2.pdf.
                If nModoSilencioso = eModoSilenciosoRpt.Exportar Then
                    Dim cExt As String
                    Select Case nModo
                        Case cReportFormBase.eModoImprimir.PDF : cExt = cPDF
                        Case cReportFormBase.eModoImprimir.Excel_ConFormato : cExt = cXlsx
                        Case cReportFormBase.eModoImprimir.CSV : cExt = cCSV
                        Case Else : cExt = ""
                    End Select
                    If Not xOpcionesExportacion.cNombreArchivo.EndsWith(cExt) Then xOpcionesExportacion.cNombreArchivo &= cExt

                    Dim nCont As Integer = 1
                    Dim cNewName As String = xOpcionesExportacion.cNombreArchivo.Substring(0, xOpcionesExportacion.cNombreArchivo.Length - cExt.Length)

                    If Not xOpcionesExportacion.lSobreescribirIfExists Then
                        Do While (System.IO.File.Exists(xOpcionesExportacion.cNombreArchivo))
                            xOpcionesExportacion.cNombreArchivo = cNewName & nCont & cExt
                            nCont += 1
                        Loop
                    End If
                End If

                Select Case nModo
                    Case cReportFormBase.eModoImprimir.Imprimir
                        ' Text designs go through ConvertToSoloTexto instead of Print; a print
                        ' exception is written into eVarsImprimir and makes the result False.
                        If nTipoDesign = cReportFormBase.eInformesCfg_TipoDesign.Texto Then
                            Me.ReportForm.ConvertToSoloTexto(oPrintreport)
                        Else
                            Try
                                oPrintreport.Print()
                            Catch ex As Exception
                                eVarsImprimir.lError = True
                                eVarsImprimir.cMsgError = "No se pudo imprimir: " & ex.Message
                                If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                                lOk = False
                            End Try
                        End If

                    Case cReportFormBase.eModoImprimir.PDF
                        ' The PDF is signed right after export; with lShowExport the user may open
                        ' it with the shell's open verb, and an open failure only shows a message.
                        Try
                            oReport.ExportToPdf(xOpcionesExportacion.cNombreArchivo)
                            oReportForm.FirmarPDF(xOpcionesExportacion.cNombreArchivo)

                            If xOpcionesExportacion.lShowExport Then
                                If EvnevioDatos.RutTexto.YN_Message("Exportación finalizada<BR>¿Desea abrir el archivo?", "Confirmación", EvnevioCtls.VC_Mensaje.eBotones.SiNo, EvnevioCtls.VC_Mensaje.eIconos.Pregunta, 0) Then
                                    Dim pi = New ProcessStartInfo() With {
                                        .Verb = "open",
                                        .FileName = xOpcionesExportacion.cNombreArchivo,
                                        .UseShellExecute = True}

                                    Try
                                        System.Diagnostics.Process.Start(pi)
                                    Catch ex As Exception
                                        EvnevioDatos.RutTexto.OK_Message($"Se ha producido un error intentando abrir el fichero.<BR>Compruebe que tiene acceso al fichero<BR><BR>Error: {ex.Message}<BR>Dirección: <B>{xOpcionesExportacion.cNombreArchivo}</B>", "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                                    End Try
                                End If
                            End If


                        Catch ex As Exception
                            eVarsImprimir.lError = True
                            eVarsImprimir.cMsgError = "Error al exportar: " & ex.Message
                            If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                            lOk = False
                        End Try

                    Case cReportFormBase.eModoImprimir.Excel_ConFormato
                        Try
                            oReport.ExportToXlsx(xOpcionesExportacion.cNombreArchivo)
                            ' Excel and CSV exports work the same way: export, optional open
                            ' through the shell, and errors written into eVarsImprimir.
                            If xOpcionesExportacion.lShowExport Then If EvnevioDatos.RutTexto.YN_Message("Exportación finalizada<BR>¿Desea abrir el archivo?", "Confirmación", EvnevioCtls.VC_Mensaje.eBotones.SiNo, EvnevioCtls.VC_Mensaje.eIconos.Pregunta, 0) Then System.Diagnostics.Process.Start(New ProcessStartInfo(xOpcionesExportacion.cNombreArchivo) With {.UseShellExecute = True})
                        Catch ex As Exception
                            eVarsImprimir.lError = True
                            eVarsImprimir.cMsgError = "Error al exportar: " & ex.Message
                            If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                            lOk = False
                        End Try

                    Case cReportFormBase.eModoImprimir.Excel_SoloDatos
                        ' Data-only Excel export opens a separate export card on the report form,
                        ' which waits on its parent.
                        Dim oFichaExportacionExcel As New cFichaExportacionExcel
                        oFichaExportacionExcel.xVars.oRptForm = oReportForm
                        oFichaExportacionExcel.WaitFrmPadre = True
                        oFichaExportacionExcel.Run()

                    Case cReportFormBase.eModoImprimir.CSV
                        Try
                            oReport.ExportToCsv(xOpcionesExportacion.cNombreArchivo)
                            If xOpcionesExportacion.lShowExport Then If EvnevioDatos.RutTexto.YN_Message("Exportación finalizada<BR>¿Desea abrir el archivo?", "Confirmación", EvnevioCtls.VC_Mensaje.eBotones.SiNo, EvnevioCtls.VC_Mensaje.eIconos.Pregunta, 0) Then System.Diagnostics.Process.Start(New ProcessStartInfo(xOpcionesExportacion.cNombreArchivo) With {.UseShellExecute = True})
                        Catch ex As Exception
                            eVarsImprimir.lError = True
                            eVarsImprimir.cMsgError = "Error al exportar: " & ex.Message
                            If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                            lOk = False
                        End Try

                    Case cReportFormBase.eModoImprimir.EMail
                        Dim cMsgError As String = ""
                        Try

                            ' Attachment mode: the PDF goes into the caller's mail message and no
                            ' mail is sent here.
                            If xVarsRpt.oMailAttach IsNot Nothing Then
                                Dim cFile As String = EvnevioCtls.Aplicacion.GetTempFileName("Documento_" & System.DateTime.Now.ToString("yyyyMMddHHmmss"), "pdf")

                                oReport.ExportToPdf(cFile)
                                oReportForm.FirmarPDF(cFile)

                                ' The PDF is exported to a temporary file, signed, read into
                                ' memory and deleted, so only the in-memory copy remains.
                                Dim oMemFile As New IO.MemoryStream(IO.File.ReadAllBytes(cFile))
                                IO.File.Delete(cFile)
                                oMemFile.Seek(0, IO.SeekOrigin.Begin)
                                ' The stream must stay open until the caller sends the message, so
                                ' it isn't disposed here; it is added to lstMemAttach when that
                                ' list is given.
                                If xVarsRpt.lstMemAttach IsNot Nothing Then xVarsRpt.lstMemAttach.Add(oMemFile)
                                ' The attachment is named after the export name plus ".pdf", e.g.
                                ' "Factura" becomes "Factura.pdf".
                                Dim oAttachment As New System.Net.Mail.Attachment(oMemFile, xOpcionesExportacion.cNombreArchivo & cPDF, "application/pdf")

                                xVarsRpt.oMailAttach.Attachments.Add(oAttachment)


                            Else
                                '//Formar el body
                                Dim cBody As String = xOpcionesExportacion.cContenido
                                ' The body is the content, then the signature and then the data
                                ' protection text, each after a blank line and only when not
                                ' empty.
                                If xOpcionesExportacion.cFirma <> "" Then cBody &= vbCrLf & vbCrLf & xOpcionesExportacion.cFirma
                                If xOpcionesExportacion.cTextoProteccionDatos <> "" Then cBody &= vbCrLf & vbCrLf & xOpcionesExportacion.cTextoProteccionDatos

                                Dim oSender As New EvnevioMailSender
                                oSender.Servidor = xOpcionesExportacion.cServidorSMTP
                                oSender.Puerto = xOpcionesExportacion.nPuerto
                                oSender.UsarSSL = xOpcionesExportacion.lSSL
                                oSender.Usuario = xOpcionesExportacion.cUsuarioSMTP
                                oSender.Contraseña = xOpcionesExportacion.cContraseña

                                oSender.DireccionRemitente = xOpcionesExportacion.cEmailOrigen
                                oSender.NombreRemitente = xOpcionesExportacion.cNombreRemitente

                                oSender.Asunto = xOpcionesExportacion.cTitulo
                                oSender.Cuerpo = cBody

                                '//Destinatario interno en el caso que esta en desarrollo
                                Dim lDestinoEvnevio As Boolean = EvnevioCtls.Aplicacion.IsDebug OrElse (EvnevioCtls.Aplicacion.IsInEvnevioHQ AndAlso xOpcionesExportacion.lRemitenteEvnevio = False)


                                ' An explicit recipient list is used as given; otherwise a single
                                ' recipient is added.
                                If xOpcionesExportacion.lstEmailsDestino IsNot Nothing AndAlso xOpcionesExportacion.lstEmailsDestino.Any Then
                                    For Each cEmail In xOpcionesExportacion.lstEmailsDestino
                                        oSender.Destinatarios.Add(cEmail)
                                    Next
                                Else
                                    ' An explicit list of recipients is used as given. Only the
                                    ' single cEmailDestino fallback is replaced by an internal
                                    ' address when lDestinoEvnevio is set.
                                    oSender.Destinatarios.Add(If(lDestinoEvnevio, "programacion@correo.example", xOpcionesExportacion.cEmailDestino))
                                End If

                                ' Same PDF steps as in attachment mode; the bytes are copied into
                                ' the sender, so the stream is disposed right after.
                                Dim cFile As String = EvnevioCtls.Aplicacion.GetTempFileName("Documento_" & System.DateTime.Now.ToString("yyyyMMddHHmmss"), "pdf")
                                oReport.ExportToPdf(cFile)

                                oReportForm.FirmarPDF(cFile)

                                Dim oMemFile As New IO.MemoryStream(IO.File.ReadAllBytes(cFile))
                                IO.File.Delete(cFile)

                                oSender.AñadirAdjunto(xOpcionesExportacion.cNombreArchivo & cPDF, oMemFile.ToArray)

                                oMemFile.Dispose()

                                ' Extra attachments are added by path, each named after its file
                                ' name.
                                If xOpcionesExportacion.lstAdjuntos IsNot Nothing Then
                                    For Each cFileAb In xOpcionesExportacion.lstAdjuntos
                                        oSender.AñadirAdjunto(IO.Path.GetFileName(cFileAb), cFileAb)
                                    Next
                                End If

                                ' Send returns Nothing on success and the error text otherwise; a
                                ' successful send is recorded in the outbox with AddBandejaSalida.
                                Dim cError As String = oSender.Send(True)
                                lOk = (cError Is Nothing)
                                If lOk Then
                                    If xVarsRpt.oMailAttach Is Nothing Then
                                        oReportForm.AddBandejaSalida(oSender, cMsgError)
                                    End If
                                Else
                                    eVarsImprimir.lError = True
                                    eVarsImprimir.cMsgError = "Se ha detectado el siguiente problema al enviar el informe por correo electrónico:<BR>" & cError
                                    If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message(eVarsImprimir.cMsgError, "No pudo enviarse el informe", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                                End If
                            End If

                        Catch ex As Exception
                            cMsgError = ex.ToString
                            eVarsImprimir.lError = True
                            eVarsImprimir.cMsgError = "Error al enviar el informe<BR>" & cMsgError
                            If EvnevioCtls.Aplicacion.IsInteractive Then EvnevioDatos.RutTexto.OK_Message("Error al enviar el informe<BR>" & cMsgError, "Error", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Critico, 0)
                            lOk = False
                        End Try
                End Select
            End If

            ' After normal output the copied report is disposed, unless the model itself was
            ' printed or the report is being kept for GenerarLibro, and the print is finalised.
            If Not lInformeCreado Then
                If nModoSilencioso <> eModoSilenciosoRpt.GenerarLibro Then
                    If Not Me.ReportForm.NoClonarModelo Then DirectCast(oPrintreport, IDisposable).Dispose()
                End If

                FinalizarImpresion()

                If nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso Then
                    oFrmBase.IsEnabled = True
                    If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
                End If

            Else
                ' With an existing report, the data is handed back to the main report so it stays
                ' usable.
                Me.ReportForm.Report.DataSource = oReport.DataSource
                Me.ReportForm.Report.DataMember = oReport.DataMember

            End If


            ' PrintFinished and the Finalizado state come last, after all clean-up, so pollers and
            ' listeners see a finished print.
            RaiseEvent PrintFinished(Me)

            nEstadoImpresion = eEstadosImpresion.Finalizado
            Return lOk
        End If
    End Function
    ''' <summary>
    ''' Hooks that the viewer calls: data for a viewer process, printing or PDF from the viewer, and
    ''' viewer closing. The defaults return Nothing or do nothing.
    ''' </summary>
    Public Overridable Function GetListCopyDatosVisor(nProcesoInformesDatosVisor As Integer) As EvnevioDatos.IDatosList
        Return Nothing
    End Function
    Public Overridable Sub ImprimiendoDesdeVisor(nProcesoInformesDatosVisor As Integer, tvDatos As EvnevioDatos.IDatosList)

    End Sub
    Public Overridable Sub GenerandoPDFDesdeVisor(nProcesoInformesDatosVisor As Integer, tvDatos As EvnevioDatos.IDatosList)

    End Sub
    Public Overridable Sub CerrandoVisor()

    End Sub
    ''' <summary>
    ''' Notifications that presets, report models or orders have changed; subclasses refresh their
    ''' own data here.
    ''' </summary>
    Public Overridable Sub PresetsModificados()

    End Sub
    Public Overridable Sub ModelosInformesModificados()

    End Sub

    Public Overridable Sub OrdenesModificados()

    End Sub

    ''' <summary>
    ''' Clones the model so the next run starts on a fresh copy, runs the post-print hook and frees
    ''' memory with LiberarMemoria(True).
    ''' </summary>
    Protected Sub FinalizarImpresion()
        Me.ReportForm.CloneModelo()
        PostCrearInforme(cReportFormBase.eAccionRpt.Imprimir)
        oReportForm.LiberarMemoria(True)
    End Sub


    ''' <summary>
    ''' Attached before each print and removed again in report_EndPrint, so handlers don't pile up
    ''' on reports that are printed again.
    ''' </summary>
    Public Sub AddPrintHandlers(oReport As DevExpress.XtraReports.UI.XtraReport)
        AddHandler oReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
        AddHandler oReport.PrintingSystem.PrintProgress, AddressOf report_BeforePagePaint
    End Sub
    Public Sub RemovePrintHandlers(oReport As DevExpress.XtraReports.UI.XtraReport)
        RemoveHandler oReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
        RemoveHandler oReport.PrintingSystem.PrintProgress, AddressOf report_BeforePagePaint
    End Sub

    ''' <summary>
    ''' Waits until the prepared report has finished building, then releases the window's wait.
    ''' While it is still building, the check is re-queued at SystemIdle priority on the window's
    ''' dispatcher. oPrintreport must hold a report of the matching scheduler or standard type.
    ''' </summary>
    Public Sub CheckCreatedFinalized()
        Dim lIsCreatingDocument As Boolean
        If Me.ReportForm.EsScheduler Then
            lIsCreatingDocument = DirectCast(oPrintreport, cXtraSchedulerReport).IsCreatingDocument
        Else
            lIsCreatingDocument = DirectCast(oPrintreport, cXtraReport).IsCreatingDocument
        End If

        If lIsCreatingDocument Then
            oFrmBase.Dispatcher.BeginInvoke(Windows.Threading.DispatcherPriority.SystemIdle, New Action(AddressOf CheckCreatedFinalized))
            Exit Sub
        End If
        oFrmBase.EndWait()

    End Sub

    ''' <summary>
    ''' True before any view has run, because the state starts at NoIniciado, and while a view is
    ''' running.
    ''' </summary>
    Public Function EstaVisualizando() As Boolean
        Return nEstadoVisualizacion <> eEstadosVisualizacion.Finalizado
    End Function

    ''' <summary>
    ''' Creates the data and, when there is some, opens the viewer, runs the post-view hook and
    ''' frees memory. A call made while a view is still running returns at once.
    ''' </summary>
    Protected Overridable Sub oReportForm_Visualizar(Optional ByVal tvDatosCalculados As EvnevioDatos.IDatosList = Nothing)
        If nEstadoVisualizacion = eEstadosVisualizacion.Visualizando Then
            Exit Sub
        Else
            nEstadoVisualizacion = eEstadosVisualizacion.Visualizando
        End If
        If nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso Then oFrmBase.IsEnabled = False
        lHayDatos = oReportForm.CrearInforme(tvDatosCalculados, False, False, False, Nothing)
        ' Same release of a waiting parent as in printing, for hidden silent runs.
        If 0 <> nModoSilencioso AndAlso Not lMostrarFormularioModoSilencioso AndAlso WaitFrmPadre Then oFrmBase.EndWait()

        If nModoSilencioso = eModoSilenciosoRpt.No OrElse lMostrarFormularioModoSilencioso Then
            oFrmBase.IsEnabled = True
            If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
        End If

        ' Without data no viewer opens, but the view is still marked finished and
        ' VisualizarFinished is raised.
        If lHayDatos Then
            LanzarVisor()

            PostCrearInforme(cReportFormBase.eAccionRpt.Visualizar)
            oReportForm.LiberarMemoria(True)
        End If
        nEstadoVisualizacion = eEstadosVisualizacion.Finalizado
        RaiseEvent VisualizarFinished(Me)
    End Sub


    ''' <summary>
    ''' Creates the report for editing a model; the second argument is True for any type other than
    ''' Modelo, meaning extra data.
    ''' </summary>
    Public Overridable Function oReportForm_EditarModelo(nTipo As cReportFormBase.eInformesCFG_Tipo, rvInformesCfg As InformesCfg_G_Row, Optional ByVal tvDatosCalculados As EvnevioDatos.IDatosList = Nothing) As Boolean
        '//Como parámetro nTipo sólo se usa para diferenciar si es datos extra u otro tipo
        Return oReportForm.CrearInforme(tvDatosCalculados, (nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo), True, False, rvInformesCfg)

    End Function

    ''' <summary>
    ''' Search: the window stays disabled while the report is created and is re-enabled with focus
    ''' restored whether or not data came back.
    ''' </summary>
    Protected Overridable Sub oReportForm_Buscar(Optional ByVal tvDatosCalculados As EvnevioDatos.IDatosList = Nothing)
        oFrmBase.IsEnabled = False
        If Not oReportForm.CrearInforme(tvDatosCalculados, False, False, False, Nothing) Then
            oFrmBase.IsEnabled = True
            If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
        Else
            PostCrearInforme(cReportFormBase.eAccionRpt.Buscar)
            oReportForm.LiberarMemoria(False)
            oFrmBase.IsEnabled = True  '//Esto se activa a False en el Visualizar
            If oReportForm.CtlFocus IsNot Nothing Then oReportForm.CtlFocus.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returning a filter only runs the post hook and frees memory when the report was created.
    ''' </summary>
    Protected Overridable Sub oReportForm_ReturnFilter(Optional ByVal tvDatosCalculados As EvnevioDatos.IDatosList = Nothing)
        If Not oReportForm.CrearInforme(tvDatosCalculados, False, False, False, Nothing) Then Exit Sub
        PostCrearInforme(cReportFormBase.eAccionRpt.ReturnFilter)
        oReportForm.LiberarMemoria(False)
    End Sub

    ''' <summary>
    ''' Report-form events with empty defaults, attached in AddHandlersReport; subclasses override
    ''' the ones they need.
    ''' </summary>
    Protected Overridable Sub oReportForm_AddSQLSelect()
    End Sub
    Protected Overridable Sub oReportForm_AddSQLWhere()
    End Sub
    Protected Overridable Sub oReportForm_ShowForm()
    End Sub
    Protected Overridable Sub oReportForm_ChangeModeloInforme_ListaBusqueda()
    End Sub
    Protected Overridable Sub oReportForm_VariablesEventosTablasExtras()
    End Sub
    ''' <summary>
    ''' Handlers with ByRef flags let subclasses set lOcultar to True to hide a process or a model,
    ''' or fill cSubQueryReturnFilter.
    ''' </summary>
    Public Overridable Sub oReportForm_OcultarProcesos(ByVal nProcesoOcultar As Integer, ByRef lOcultar As Boolean)
    End Sub
    Protected Overridable Sub oReportForm_OcultarModelos(ByVal lstInfoOcultar As Generic.List(Of Integer), ByRef lOcultar As Boolean)
    End Sub
    Protected Overridable Sub oReportForm_GetSubQueryReturnFilter(cSQLCompleto As String, ByRef cSubQueryReturnFilter As String)

    End Sub

    Protected Overridable Sub oReportForm_EditarXtraReport(oReport As DevExpress.XtraReports.UI.XtraReport)
    End Sub

    ''' <summary>
    ''' Default watermark for a row: the one on the copied report, whatever the row.
    ''' </summary>
    Protected Overridable Function oReportForm_GetWatermark(rvActual As EvnevioDatos.cRowBase) As DevExpress.XtraPrinting.Drawing.PageWatermark
        Return oReportForm.ReportAux.Watermark
    End Function
    Public Overridable Sub oReportForm_Detail_BeforePrint(sender As Object, e As EventArgs)

    End Sub
    Protected Overridable Sub oReportForm_EventoInforme(cEvento As String, drDatos As DataRow, ByRef xValor As Object)
    End Sub
    ''' <summary>
    ''' ByRef hooks: a subclass can change the export file name, cancel on filter checks, or adjust
    ''' preset, printer and model choices and the current data.
    ''' </summary>
    Protected Overridable Sub oReportForm_GetNombreFicheroExportar(ByRef cNombreFichero As String)
    End Sub
    Protected Overridable Sub oReportForm_ComprobacionesFiltros(ByRef lCancel As Boolean)

    End Sub
    Protected Overridable Sub oReportForm_ChangeOptionsPresets(ByRef e As cReportFormBase.ChangeOptionsPresetsEventArgs)
    End Sub
    Protected Overridable Sub oReportForm_SeleccionarImpresoras(ByRef e As cReportFormBase.SeleccionarImpresorasEventArgs)
    End Sub
    Protected Overridable Sub oReportForm_SeleccionarModelo(ByRef e As cReportFormBase.SeleccionarModeloEventArgs)
    End Sub
    Protected Overridable Sub oReportForm_SetDatosActuales(ByRef tvDatosActuales As EvnevioDatos.IDatosList)
    End Sub

    ''' <summary>
    ''' Called while the window builds its content, through the LoadRuntimeContent handler.
    ''' </summary>
    Protected Overridable Sub LoadControlsInRunTime()
    End Sub

    ''' <summary>
    ''' Se lanza cuando se esta cerrando la ventada
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ClosingRpt(ByVal e As EvnevioCtls.VWindowBase.ClosingEventArgs)

    End Sub

    ''' <summary>
    ''' Runs after each successful search, view, print or filter return, with the action that
    ''' produced it.
    ''' </summary>
    Protected Overridable Sub PostCrearInforme(nAccion As cReportFormBase.eAccionRpt)

    End Sub
    Public Overridable Sub PostClickControl(sender As Object, e As EvnevioCtls.VCget.ClickEventArgs)

    End Sub
    ''' <summary>
    ''' Devuelve la información con los filtros en lenguaje humano par imprimir
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function oReportForm_GetInfoFiltros() As String
        Return ""
    End Function

    ''' <summary>
    ''' Determina que se gestionara el envio de email automatico
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property GestionaEmailAutomatico As Boolean
        Get
            ' Subclasses return True to take over automatic email; GetListEmailsAutomaticos then
            ' provides the addresses.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Default: no addresses, and lSinDirecciones is left False.
    ''' </summary>
    Public Overridable Function GetListEmailsAutomaticos(ByRef lSinDirecciones As Boolean) As Dictionary(Of String, cEmailsAutomaticos)
        lSinDirecciones = False
        Return Nothing
    End Function
    ''' <summary>
    ''' Adds an address to the automatic email list; an empty address is ignored.
    ''' </summary>
    Protected Sub AddEmailAutomatico(dicEmails As Dictionary(Of String, cEmailsAutomaticos), cEmail As String, Optional cNombre As String = "Principal", Optional lSeleccionadoPorDefecto As Boolean = True)
        If cEmail = "" Then Exit Sub
        ' The same address found again adds the new name after a comma: "Principal" then
        ' "Facturas" gives "Principal, Facturas". A name already contained, even as part of a
        ' longer name, isn't added, and the default selection of the first entry stays.
        If dicEmails.ContainsKey(cEmail) Then
            If Not dicEmails(cEmail).cNombre.Contains(cNombre) Then dicEmails(cEmail).cNombre &= ", " & cNombre
        Else
            Dim oEmailAuto As New cEmailsAutomaticos
            oEmailAuto.cNombre = cNombre
            oEmailAuto.lSeleccionadoPorDefecto = lSeleccionadoPorDefecto
            dicEmails.Add(cEmail, oEmailAuto)
        End If
    End Sub

    ''' <summary>
    ''' Stores and reads preset values that have no control on the window; the defaults keep
    ''' nothing.
    ''' </summary>
    Public Overridable Function GetValorPresetSinControl(cKey As String) As String
        Return ""
    End Function

    Public Overridable Sub SetValorPresetSinControl(cKey As String, cValor As String)

    End Sub
    ''' <summary>
    ''' Para el sistema de NEW para a mandar los emails desde la bandeja se envien al cliente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function oReportForm_GetTextoColumnaNombreBusqueda(rvDatos As EvnevioDatos.cRowBase) As String
        ' Default search list column text for a row is empty.
        Return ""
    End Function

    ''' <summary>
    ''' Determina que es un documento de cliente para distinguir si se gestiona por presupuestos, facturas....
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function oReportForm_EsDocCliente() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Cuando seleccionen en la hoja del visor un presset o modelo, este método se lanza con el código de presset o modelo
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overridable Sub oReportForm_AccionClickEnVisor(e As sParamsAccionClickEnVisor)

    End Sub
    ''' <summary>
    ''' Key and label of the preset or model clicked in the viewer.
    ''' </summary>
    Public Structure sParamsAccionClickEnVisor
        Public cKey As String
        Public TextLabel As String
    End Structure


    ''' <summary>
    ''' Fills all seven fields of a new queued row, so AsignarFiltrosAControles can read any of them
    ''' without NoInicializado being thrown.
    ''' </summary>
    Public Sub AddFiltro(cControl As String, xValor As Object, nCodigo As Integer, nTipoFiltro As EvnevioCtls.VCflt.eTipoFiltro, xValorHasta As Object, nTipoFiltroDesde As EvnevioCtls.VCflt.eTipoFiltro, nTipoFiltroHasta As EvnevioCtls.VCflt.eTipoFiltro)
        Dim rv As cReportBase.FiltrosRow = oDtFiltros.AddNew
        rv.Control = cControl
        rv.Valor = xValor
        rv.Codigo = nCodigo
        rv.TipoFiltro = nTipoFiltro
        rv.ValorHasta = xValorHasta
        rv.TipoFiltroDesde = nTipoFiltroDesde
        rv.TipoFiltroHasta = nTipoFiltroHasta
    End Sub

    ''' <summary>
    ''' Output options for one export or email: target file, mail server, sender, recipients, texts
    ''' and extra attachments. Exportar fills only the file name and flags.
    ''' </summary>
    Public Class cOpcionesExportacion
        Public cNombreArchivo As String
        Public cEmailDestino As String
        Public lstEmailsDestino As List(Of String)
        Public lstAdjuntos As List(Of String)
        Public cTitulo As String
        Public cContenido As String
        Public cEmailOrigen As String
        Public cNombreRemitente As String
        Public cServidorSMTP As String
        Public lAutenticarSalida As Boolean = False
        Public lSSL As Boolean = False
        Public nPuerto As Integer
        Public cUsuarioSMTP As String
        Public cContraseña As String
        Public lEmailAutomatico As Boolean = False
        Public lAsuntoAutomatico As Boolean = False
        Public lContenidoAutomatico As Boolean = False
        ''' <summary>
        ''' When True, the user is asked after an export whether to open the file.
        ''' </summary>
        Public lShowExport As Boolean = True
        Public oWaitMsg As EvnevioCtls.VC_MsgNoWait = Nothing

        ''' <summary>
        ''' Firma para el mail
        ''' </summary>
        ''' <remarks></remarks>
        Public cFirma As String

        ''' <summary>
        ''' Comunicación obligatoria de protección de datos para el mail
        ''' </summary>
        ''' <remarks></remarks>
        Public cTextoProteccionDatos As String
        ''' <summary>
        ''' Sobreescribe el archivo genera, si existe, al exportar
        ''' </summary>
        ''' <remarks></remarks>
        Public lSobreescribirIfExists As Boolean = False

        ''' <summary>
        ''' When True in an IsInEvnevioHQ run outside debug, the single cEmailDestino recipient is
        ''' used instead of the internal address.
        ''' </summary>
        Public lRemitenteEvnevio As Boolean = False

    End Class

    ''' <summary>
    ''' Display names for one automatic address, joined with commas by AddEmailAutomatico, and
    ''' whether the address starts selected.
    ''' </summary>
    Public Class cEmailsAutomaticos
        Public cNombre As String
        Public lSeleccionadoPorDefecto As Boolean
    End Class

End Class
