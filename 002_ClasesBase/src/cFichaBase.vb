' Base class for record windows. Each window pairs a subclass implementing IClaseFicha with a
' VWindowFicha and a cFichaDBBase that drives the data. Init stores the window and the optional
' parent, disables the parent, runs the subclass setup (InitVars, InitDAVs, InitControls) and then
' runs the window. Assigning FichaDB subscribes the overridable oFichaDB_* hooks to that object's
' events and attaches the window's LoadRuntimeContent and Ready handlers, which add buttons, bind
' controls and run the first query. Closing goes through FrmFicha_WhenClosed, which re-enables the
' parent and disposes both the window and this object.
Imports EvnevioCtls
Imports EvnevioDatos

Public MustInherit Class cFichaBase

   Implements IDisposable

   ''' <summary>
   ''' Raised first in FrmFicha_WhenClosed. An exception from a handler is shown and swallowed, so
   ''' the rest of the close sequence still runs.
   ''' </summary>
   Protected Event EventRunWhenClosed()

   ''' <summary>
   ''' Control on the parent window. Its code seeds nID_Move, and ActualizaGetFichaPadre rewrites
   ''' its text when the shown record's name changes.
   ''' </summary>
   Private oGetFichaPadre As VCget

   Public Property CanMove As Boolean = True ' Indica si se muestran los botones de mover, primera, anterior, siguiente y última ficha.
   Public Property CanDelete As Boolean = True ' Indica si se muestran los botones de borrar y undelete.
   Public Property ShowMovementButtons As Boolean = True ' Indica si se muestran los botones de moviemiento. 
   ''' <summary>
   ''' When False, Ready skips the warning for panels taller than 720 in total.
   ''' </summary>
   Public Property ShowMsgFrmDemasiadoGrande As Boolean = True

   ''' <summary>
   ''' Record id that the first query should position on. PrimeraConsulta reads it and resets it to
   ''' 0.
   ''' </summary>
   Public nID_Move As Integer
   ''' <summary>
   ''' Filter passed to FichaDB.PrimerQuery together with nID_Move.
   ''' </summary>
   Public oFilterMove As cSentencia
   
   Public lSeHizoAlgunCambio As Boolean ' Indica si se ha hecho mofificaciones en la ficha, si se ha guardado, borrado ó cancelado alguno registro.
   ''' <summary>
   ''' Init checks this after the window has run and checks it before lModificarFicha, so if both
   ''' are set only Nuevo is called.
   ''' </summary>
   Public lCrearNuevaFicha As Boolean ' Indica que cuando llegue al Openfichafin se cree una nueva ficha (enlazada con la ficha padre).
   Public lModificarFicha As Boolean ' Indica que cuando llegue al Openfichafin se ponga la consulta en modificar.
   Public lNoCerrarCrearNuevaFicha As Boolean ' Indica que cuando crear y luego se pulse en cerra, no se cierre la ficha.
   Public lNuevaFichaAutomatico As Boolean
   Public nID_NuevaFicha As Integer

   Protected WithEvents oFrmBase As VWindowFicha
   ''' <summary>
   ''' When set, Init disables this window while the record window is open, and FrmFicha_WhenClosed
   ''' re-enables and activates it.
   ''' </summary>
   Public oFrmPadre As VWindowBase

   ''' <summary>
   ''' May be assigned only once. Dispose removes its handlers and then disposes it.
   ''' </summary>
   Private oFichaDB As cFichaDBBase
   ''' <summary>
   ''' The subclass instance. Init calls InitVars and InitDAVs on it, and Ready calls its binding,
   ''' handler and query methods.
   ''' </summary>
   Private oFichaHija As IClaseFicha

   ''' <summary>
   ''' These name controls are looked up by name in Ready. ActualizaGetFichaPadre picks its name
   ''' format from whichever ones are present.
   ''' </summary>
   <NoDispose> Private oGetNombre As IVCtxt
   <NoDispose> Private oGetApellidos As IVCtxt
   <NoDispose> Private oGetApellido1 As IVCtxt
   <NoDispose> Private oGetApellido2 As IVCtxt

   ''' <summary>
   ''' Set at the end of AddHandlersFichaDB. RemoveHandlersFichaDB does nothing while it is False.
   ''' </summary>
   Private lAddHandlers As Boolean

   ''' <summary>
   ''' Name of the main name control, "getNombre" unless Init is given another.
   ''' </summary>
   Private cCtlGetNombre As String
   Private lInstanciarCtlsForm As Boolean

   ''' <summary>
   ''' Buttons requested for the window. Zero makes LoadRuntimeContent add none.
   ''' </summary>
   Friend nBtn_Ficha As Integer
   ''' <summary>
   ''' Filled by AddBotonesFicha in LoadRuntimeContent, then used to reposition those buttons.
   ''' </summary>
   Public dicBotonesFicha As New Dictionary(Of Integer, VCbtn)
   ''' <summary>
   ''' When True, buttons come from the shared oBtnProcesos_ClasesBase instead of the application's
   ''' oBtnProcesos.
   ''' </summary>
   Friend lFichaDllClasesBase As Boolean

   ''' <summary>
   ''' True while the wait message opened by Init is showing. Ready clears it after closing the
   ''' message, so the close path only ends the message if Ready never finished.
   ''' </summary>
   Private lWaitMsg As Boolean
   Private oWaitMsg As VC_MsgNoWait

   ''' <summary>
   ''' Callback run by FrmFicha_WhenClosed on every close, and at most once through
   ''' WhenClosed_Invoke.
   ''' </summary>
   Public WhenClosed As System.Action

   ''' <summary>
   ''' User id passed to AddBotonesFicha. It defaults to 0 when Init is not given one.
   ''' </summary>
   Private nID_Usuario As Integer = 0

   ''' <summary>
   ''' Clears the callback after running it, so a second call does nothing. FrmFicha_WhenClosed runs
   ''' the callback without clearing it.
   ''' </summary>
   Public Sub WhenClosed_Invoke()
      If WhenClosed IsNot Nothing Then
         WhenClosed()
         WhenClosed = Nothing
      End If
   End Sub

   ''' <summary>
   ''' If the window is already visible, the whole setup and Run block is skipped. Only the
   ''' new/modify request and the wait call are then applied.
   ''' </summary>
   Protected Sub Init(ByVal oFicha As IClaseFicha, ByVal oForm As VWindowFicha, ByVal FrmPadre As VWindowBase,
                      ByVal lInstanciarControlesForm As Boolean, Optional ByVal cControlGetNombre As String = "getNombre",
                      Optional ByVal nBotones_Ficha As Integer = 0, Optional ByVal lMostrarWaitMsg As Boolean = False, Optional ByVal cTextoWaitMsg As String = "Abriendo la ficha...",
                      Optional ByVal nID_UsuarioActual As Integer = 0)
      oFrmPadre = FrmPadre
      oFrmBase = oForm
      nID_Usuario = nID_UsuarioActual
      ' Disables the parent while passing it the record window. It also allows several instances
      ' of the record window to be open.
      If oFrmPadre IsNot Nothing Then
         oFrmPadre = FrmPadre
         oFrmPadre.EnabledWindow(False, True, oForm)
         oForm.AllowMultipleInstances = True
      End If

      If oForm.Visibility <> System.Windows.Visibility.Visible Then
         ' Registered before Run, so a normal close routes through FrmFicha_WhenClosed. A
         ' cancelled Run calls it directly below.
         oFrmBase.RunWhenClosed(AddressOf FrmFicha_WhenClosed)

         oFichaHija = oFicha
         lInstanciarCtlsForm = lInstanciarControlesForm
         cCtlGetNombre = cControlGetNombre
         nBtn_Ficha = nBotones_Ficha
         lWaitMsg = lMostrarWaitMsg
         ' Opened before the subclass setup so it covers all the loading work. Ready or the close
         ' path ends it.
         If lMostrarWaitMsg Then
            oWaitMsg = RutTexto.WaitMsg(cTextoWaitMsg)
         End If

         ' InitVars runs before InitDAVs, and both run before InitControls and Run.
         With oFichaHija
            .InitVars()
            .InitDAVs()
         End With

         InitControls()

         ' FichaDB must be assigned before this point, because only its setter attaches the Ready
         ' and LoadRuntimeContent handlers. When Run returns False, the close path runs at once,
         ' disposing the window and this object, so nothing after Exit Sub may touch them.
         If Not oFrmBase.Run() Then
            'El usuario canceló la apertura de la ficha durante el LoadRuntimeContent
            FrmFicha_WhenClosed(oFrmBase)
            Exit Sub
         End If

         oForm.Activate()
      End If

      ' Yields to the dispatcher at Background priority before starting a new or edited record on
      ' the freshly shown window.
      If lCrearNuevaFicha Then
         Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
         FichaDB.Nuevo(False)
      ElseIf lModificarFicha Then
         Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
         FichaDB.Modificar()
      End If

      ' Paired with EndWait in FrmFicha_WhenClosed.
      If WaitFrmPadre Then
         oFrmBase.Wait()
      End If
   End Sub

   ' IDisposable
   Private lDisposed As Boolean = False
   ''' <summary>
   ''' The lDisposed flag makes repeated calls harmless. FrmFicha_WhenClosed ends with a Dispose
   ''' call.
   ''' </summary>
   Public Sub Dispose() Implements System.IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

   Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
      If lDisposed Then Exit Sub
      lDisposed = True

      ' Handlers are removed and the window's NotifyVWindowClosed link is cleared before FichaDB
      ' is disposed, so neither keeps reaching the disposed object.
      If lDisposing Then
         RemoveHandlersFichaDB()
         If oFrmBase IsNot Nothing Then
            oFrmBase.NotifyVWindowClosed = Nothing
         End If
         oFichaDB.Dispose()
         Sistema.DisposeAllMembersOfClass(Me)
      End If
   End Sub
   '/IDisposable


   Public ReadOnly Property Formulario As VWindowFicha
      Get
         Return oFrmBase
      End Get
   End Property

   ''' <summary>
   ''' The setter subscribes every hook and hands the object to the window as NotifyVWindowClosed.
   ''' oFrmBase must already be set, so assign this only after Init has stored the form.
   ''' </summary>
   Public Property FichaDB As cFichaDBBase
      Get
         Return oFichaDB
      End Get
      Set
         If oFichaDB IsNot Nothing Then
            If VC_Error.Show("No se puede establecer 2 veces el FichaDB") Then Stop
         End If
         oFichaDB = Value
         AddHandlersFichaDB()
         oFrmBase.NotifyVWindowClosed = oFichaDB
      End Set
   End Property

   ''' <summary>
   ''' Computes nID_Move at assignment time, so it has to be set before PrimeraConsulta runs.
   ''' </summary>
   Public WriteOnly Property GetFichaPadre As VCget
      Set
         oGetFichaPadre = Value
         nID_Move = GetCodigoGetFichaPadre()
      End Set
   End Property

   ''' <summary>
   ''' Uses Codigo unless Codigo is 0, the mask is numeric and the text is not empty; in that case
   ''' it uses the text as a number. For example, Codigo 0 with text "125" gives 125, Codigo 0 with
   ''' empty text gives 0, Codigo 40 gives 40, and no control gives 0.
   ''' </summary>
   Public Function GetCodigoGetFichaPadre() As Integer
      If oGetFichaPadre Is Nothing Then
         Return 0
      ElseIf oGetFichaPadre.Codigo = 0 AndAlso oGetFichaPadre.MaskInfo.IsNumeric AndAlso oGetFichaPadre.GetStr <> "" Then
         Return oGetFichaPadre.GetInt
      Else
         Return oGetFichaPadre.Codigo
      End If
   End Function


   ''' <summary>
   ''' Hook called by Init after InitVars and InitDAVs and before the window runs.
   ''' </summary>
   Protected Overridable Sub InitControls()
   End Sub


   ''' <summary>
   ''' Each empty hook from here on is subscribed to the FichaDB event of the same name in
   ''' AddHandlersFichaDB. Override them to react.
   ''' </summary>
   Protected Overridable Sub oFichaDB_AddQueryVariable(ByRef dicQueryVariable As Dictionary(Of String, String))
   End Sub

   Protected Overridable Sub oFichaDB_ShowFicha()
   End Sub

   Protected Overridable Sub oFichaDB_ProcesosBotonesFicha(ByVal nIndice As Integer)
   End Sub

   Protected Overridable Sub oFichaDB_BotonesFichaEnabled(ByRef e As cFichaDBBase.sBotonesFichaEnabledParams)
   End Sub

   Protected Overridable Sub oFichaDB_GuardarFichaComprobaciones()
   End Sub

   Protected Overridable Sub oFichaDB_CancelGuardarFicha()
   End Sub

   ''' <summary>
   ''' Simple form for subclasses. Setting lError, with or without cError, reports one error, which
   ''' the StatusList overload below adds to the list.
   ''' </summary>
   Protected Overridable Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByRef lError As Boolean, ByRef cError As String)
   End Sub

   Protected Overridable Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByVal oStatusList As StatusList)
      Dim lError As Boolean
      Dim cError As String = Nothing

      ' The simple hook is skipped once the list already holds an error, so earlier failures are
      ' not reported twice.
      If oStatusList.Count(StatusList.eStatus.Error) = 0 Then
         oFichaDB_GuardarFichaBegin(lDesbloquearDespuesGuardarFichaEnd, lError, cError)
         If lError Then
            ' An error with no text gets a generic message. In debug runs with a debugger
            ' attached, execution stops here.
            If Empty.IsEmpty(cError) Then
               cError = "Se ha detectado un problema <I>al comienzo del proceso para guardar la ficha</I> pero " &
                        "no se ha obtenido una descripción del error."
               If Aplicacion.IsDebug AndAlso Debugger.IsAttached Then Stop
            End If
            oStatusList.AddError(cError)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Simple form of the end-of-save hook. lError and cError are reported through the StatusList
   ''' overload below.
   ''' </summary>
   Protected Overridable Sub oFichaDB_GuardarFichaEnd(ByVal drDatos As DataRow, ByRef lError As Boolean, ByRef cError As String)
   End Sub

   Protected Overridable Sub oFichaDB_GuardarFichaEnd(ByVal drDatos As DataRow, ByVal oStatusList As StatusList)
      Dim lError As Boolean
      Dim cError As String = Nothing

      ' Same rules as GuardarFichaBegin: skipped when errors already exist, and given a generic
      ' message when the text is empty.
      If oStatusList.Count(StatusList.eStatus.Error) = 0 Then
         oFichaDB_GuardarFichaEnd(drDatos, lError, cError)
         If lError Then
            If Empty.IsEmpty(cError) Then
               cError = "Se ha detectado un problema <I>al final del proceso para guardar la ficha</I> pero " &
                        "no se ha obtenido una descripción del error."
               If Aplicacion.IsDebug AndAlso Debugger.IsAttached Then Stop
            End If
            oStatusList.AddError(cError)
         End If
      End If
   End Sub

   Protected Overridable Sub oFichaDB_QuitarBloqueos()
   End Sub

   Protected Overridable Sub oFichaDB_PostGuardarFicha(ByVal drDatosAntesGuardar As DataRow, ByVal nEstadoFichaAntesGuardar As cFichaDBBase.eEstadoFicha)
   End Sub

   Protected Overridable Sub oFichaDB_CancelarFicha(ByRef lRefrescarFicha As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_SetFocus(ByVal lstControles As List(Of System.Windows.Controls.Control))
   End Sub

   Protected Overridable Sub oFichaDB_BeforeNuevaFicha(ByRef lCancel As Boolean, ByVal lDuplicando As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_NuevaFicha(ByVal lDuplicando As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_BeforeModificarFicha(ByRef lCancel As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_ModificarFicha()
   End Sub

   Protected Overridable Sub oFichaDB_BeforeBorrarFicha(ByRef lCancel As Boolean, ByRef cTextoMsgBorrado As String, ByRef cTextoChkMsgBorrado As String, ByRef lMostrarMensajeBorrado As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_BorrarFicha(ByRef lBorrarRegistroDefinitivamente As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_PostBorrarFicha()
   End Sub

   Protected Overridable Sub oFichaDB_BeforeEditComentario(ByVal cCampoComentario As String, ByRef lCancel As Boolean, ByRef lSoloLectura As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_PostGuardarComentario(ByVal cCampoComentario As String, ByVal cTextoGuardado As String)
   End Sub

   Protected Overridable Sub oFichaDB_BuscarFicha()
   End Sub

   Protected Overridable Sub oFichaDB_BtnRefreshFicha()
   End Sub

   Protected Overridable Sub oFichaDB_BuscarDesdeUltimaBusqueda(ByVal lDesdeResultadosEnTabla As Boolean)
   End Sub

   Protected Overridable Sub oFichaDB_InitClasesDatos()
   End Sub

   Protected Overridable Sub oFichaDB_CambiarEstadoControles(ByVal nEstado As cFichaDBBase.eCambiarEstadoControles, ByVal oControl As IEvnevioCtls)
   End Sub

   Protected Overridable Sub oFichaDB_ClosingFicha(ByVal e As VWindowBase.ClosingEventArgs)
   End Sub

   Protected Overridable Sub oFichaDB_EditarIncidencia()
   End Sub

   ''' <summary>
   ''' Called last in LoadRuntimeContent, after any extra buttons have been added and positioned.
   ''' </summary>
   Protected Overridable Sub LoadControlsInRunTime()
   End Sub
   ''' <summary>
   ''' Called near the end of Ready, after the first query and title, before the wait message
   ''' closes.
   ''' </summary>
   Protected Overridable Sub ReadyFinished()
   End Sub
   ''' <summary>
   ''' Called at the end of RemoveHandlersFichaDB, during Dispose, for subclasses to detach their
   ''' own handlers.
   ''' </summary>
   Protected Overridable Sub RemoveHandlers()
   End Sub

   ''' <summary>
   ''' Mirrors RemoveHandlersFichaDB. Any event added here must also be removed there.
   ''' </summary>
   Private Sub AddHandlersFichaDB()
      AddHandler oFichaDB.AddQueryVariable, AddressOf oFichaDB_AddQueryVariable
      AddHandler oFichaDB.ShowFicha, AddressOf oFichaDB_ShowFicha
      AddHandler oFichaDB.ProcesosBotonesFicha, AddressOf oFichaDB_ProcesosBotonesFicha
      AddHandler oFichaDB.BotonesFichaEnabled, AddressOf oFichaDB_BotonesFichaEnabled
      AddHandler oFichaDB.GuardarFichaComprobaciones, AddressOf oFichaDB_GuardarFichaComprobaciones
      AddHandler oFichaDB.CancelGuardarFicha, AddressOf oFichaDB_CancelGuardarFicha
      AddHandler oFichaDB.GuardarFichaBegin, AddressOf oFichaDB_GuardarFichaBegin
      AddHandler oFichaDB.GuardarFichaEnd, AddressOf oFichaDB_GuardarFichaEnd
      AddHandler oFichaDB.QuitarBloqueos, AddressOf oFichaDB_QuitarBloqueos
      AddHandler oFichaDB.PostGuardarFicha, AddressOf oFichaDB_PostGuardarFicha
      AddHandler oFichaDB.CancelarFicha, AddressOf oFichaDB_CancelarFicha
      AddHandler oFichaDB.SetFocus, AddressOf oFichaDB_SetFocus
      AddHandler oFichaDB.BeforeNuevaFicha, AddressOf oFichaDB_BeforeNuevaFicha
      AddHandler oFichaDB.NuevaFicha, AddressOf oFichaDB_NuevaFicha
      AddHandler oFichaDB.BeforeModificarFicha, AddressOf oFichaDB_BeforeModificarFicha
      AddHandler oFichaDB.ModificarFicha, AddressOf oFichaDB_ModificarFicha
      AddHandler oFichaDB.BeforeBorrarFicha, AddressOf oFichaDB_BeforeBorrarFicha
      AddHandler oFichaDB.BorrarFicha, AddressOf oFichaDB_BorrarFicha
      AddHandler oFichaDB.PostBorrarFicha, AddressOf oFichaDB_PostBorrarFicha
      AddHandler oFichaDB.BeforeEditComentario, AddressOf oFichaDB_BeforeEditComentario
      AddHandler oFichaDB.PostGuardarComentario, AddressOf oFichaDB_PostGuardarComentario
      AddHandler oFichaDB.BuscarFicha, AddressOf oFichaDB_BuscarFicha
      AddHandler oFichaDB.BtnRefreshFicha, AddressOf oFichaDB_BtnRefreshFicha
      AddHandler oFichaDB.BuscarDesdeUltimaBusqueda, AddressOf oFichaDB_BuscarDesdeUltimaBusqueda
      AddHandler oFichaDB.InitClasesDatos, AddressOf oFichaDB_InitClasesDatos
      AddHandler oFichaDB.CambiarEstadoControles, AddressOf oFichaDB_CambiarEstadoControles
      AddHandler oFichaDB.ClosingFicha, AddressOf oFichaDB_ClosingFicha
      AddHandler oFichaDB.EditarIncidencia, AddressOf oFichaDB_EditarIncidencia

      ' The window handlers are attached here, so they exist only once FichaDB has been assigned.
      oFrmBase.AutoHandlers.Window.Ready(AddressOf oFrmBase_Ready, oFrmBase)
      oFrmBase.AutoHandlers.Window.LoadRuntimeContent(AddressOf oFrmBase_LoadRuntimeContent, oFrmBase)

      lAddHandlers = True
   End Sub

   Private Sub RemoveHandlersFichaDB()
      If Not lAddHandlers Then Exit Sub
      RemoveHandler oFichaDB.AddQueryVariable, AddressOf oFichaDB_AddQueryVariable
      RemoveHandler oFichaDB.ShowFicha, AddressOf oFichaDB_ShowFicha
      RemoveHandler oFichaDB.ProcesosBotonesFicha, AddressOf oFichaDB_ProcesosBotonesFicha
      RemoveHandler oFichaDB.BotonesFichaEnabled, AddressOf oFichaDB_BotonesFichaEnabled
      RemoveHandler oFichaDB.GuardarFichaComprobaciones, AddressOf oFichaDB_GuardarFichaComprobaciones
      RemoveHandler oFichaDB.CancelGuardarFicha, AddressOf oFichaDB_CancelGuardarFicha
      RemoveHandler oFichaDB.GuardarFichaBegin, AddressOf oFichaDB_GuardarFichaBegin
      RemoveHandler oFichaDB.GuardarFichaEnd, AddressOf oFichaDB_GuardarFichaEnd
      RemoveHandler oFichaDB.QuitarBloqueos, AddressOf oFichaDB_QuitarBloqueos
      RemoveHandler oFichaDB.PostGuardarFicha, AddressOf oFichaDB_PostGuardarFicha
      RemoveHandler oFichaDB.CancelarFicha, AddressOf oFichaDB_CancelarFicha
      RemoveHandler oFichaDB.SetFocus, AddressOf oFichaDB_SetFocus
      RemoveHandler oFichaDB.BeforeNuevaFicha, AddressOf oFichaDB_BeforeNuevaFicha
      RemoveHandler oFichaDB.NuevaFicha, AddressOf oFichaDB_NuevaFicha
      RemoveHandler oFichaDB.BeforeModificarFicha, AddressOf oFichaDB_BeforeModificarFicha
      RemoveHandler oFichaDB.ModificarFicha, AddressOf oFichaDB_ModificarFicha
      RemoveHandler oFichaDB.BeforeBorrarFicha, AddressOf oFichaDB_BeforeBorrarFicha
      RemoveHandler oFichaDB.BorrarFicha, AddressOf oFichaDB_BorrarFicha
      RemoveHandler oFichaDB.PostBorrarFicha, AddressOf oFichaDB_PostBorrarFicha
      RemoveHandler oFichaDB.BeforeEditComentario, AddressOf oFichaDB_BeforeEditComentario
      RemoveHandler oFichaDB.PostGuardarComentario, AddressOf oFichaDB_PostGuardarComentario
      RemoveHandler oFichaDB.BuscarFicha, AddressOf oFichaDB_BuscarFicha
      RemoveHandler oFichaDB.BtnRefreshFicha, AddressOf oFichaDB_BtnRefreshFicha
      RemoveHandler oFichaDB.BuscarDesdeUltimaBusqueda, AddressOf oFichaDB_BuscarDesdeUltimaBusqueda
      RemoveHandler oFichaDB.InitClasesDatos, AddressOf oFichaDB_InitClasesDatos
      RemoveHandler oFichaDB.CambiarEstadoControles, AddressOf oFichaDB_CambiarEstadoControles
      RemoveHandler oFichaDB.ClosingFicha, AddressOf oFichaDB_ClosingFicha
      RemoveHandler oFichaDB.EditarIncidencia, AddressOf oFichaDB_EditarIncidencia
      RemoveHandlers()
   End Sub

   ''' <summary>
   ''' Runs before Ready. It adjusts the toolbar and adds the extra buttons.
   ''' </summary>
   Private Sub oFrmBase_LoadRuntimeContent(sender As Object, e As System.Windows.RoutedEventArgs)

      ' Clears every enable bit and then sets only Nuevo, leaving the New button as the only one
      ' enabled.
      If Not ShowMovementButtons Then
         oFrmBase.Ctls.Ficha.Zonas = oFrmBase.Ctls.Ficha.Zonas _
                                              .ClearBits(VCficha.eBotones.TODAS_HABILITACION) _
                                              .SetBits(VCficha.eBotones.Nuevo)
      End If

      If nBtn_Ficha <> 0 Then
         If lFichaDllClasesBase Then
            ' ClasesBase's own forms (models, presets, search fields, Excel export) share one set of their buttons, made at first use.
            If EvnevioAppBase.oBtnProcesos_ClasesBase Is Nothing Then EvnevioAppBase.oBtnProcesos_ClasesBase = New cProcesosBotones
            ' The button list is added, and the buttons are always repositioned for these forms.
            EvnevioAppBase.oBtnProcesos_ClasesBase.AddBotonesFicha(oFrmBase, nBtn_Ficha, dicBotonesFicha)
            EvnevioAppBase.oBtnProcesos_ClasesBase.ReposicionarBotones(oFrmBase, dicBotonesFicha)
         Else
            Dim lReposicionar As Boolean
            ' AddBotonesFicha decides through lReposicionar whether repositioning is needed.
            EvnevioAppBase.oBtnProcesos.AddBotonesFicha(oFrmBase, nBtn_Ficha, dicBotonesFicha, nID_Usuario, lReposicionar)
            If lReposicionar Then
               EvnevioAppBase.oBtnProcesos.ReposicionarBotones(oFrmBase, dicBotonesFicha)
            End If
         End If
      End If

      LoadControlsInRunTime()

   End Sub

   Private Sub oFrmBase_Ready(sender As Object, e As System.Windows.RoutedEventArgs)

      ' Reset to True at the end of this method.
      FichaDB.lCanCloseFicha = False ' Este código evita que se dispare el evento Closing del formulario causando un interlocking.

      oFrmBase.Ctls.Ficha.CanMove = CanMove
      oFrmBase.Ctls.Ficha.CanDelete = CanDelete

      With oFichaHija
         If lInstanciarCtlsForm Then
            ' Fills the subclass fields with the matching window controls before anything uses
            ' them.
            oFrmBase.SetControlsToClassFields(oFichaHija)
         End If

         ' The name controls are read here, before the subclass binds controls and builds its
         ' queries.
         oGetNombre = oFrmBase.GetElementByName(cCtlGetNombre)
         oGetApellidos = oFrmBase.GetElementByName("getApellidos")
         oGetApellido1 = oFrmBase.GetElementByName("getApellido1")
         oGetApellido2 = oFrmBase.GetElementByName("getApellido2")

         ' Order matters: bind, create handlers, enable controls, register queries and then run
         ' the first query.
         .BindingControls()
         .CreateHandlers()

         FichaDB.EnableAndVisibleControls(True)
         .AddQuerysFichaDB()
         .PrimerQuery()

         ' Focus starts on the New button of the toolbar.
         oFrmBase.Ctls.Ficha.PARTS.[New].Focus()
      End With

      ' Errors from these hooks are shown and swallowed so Ready still finishes and re-enables
      ' closing.
      Try
         oFichaDB_ShowFicha()
         oFichaDB_CambiarEstadoControles(cFichaDBBase.eCambiarEstadoControles.CambiandoRegistro, Nothing)
      Catch ex As Exception
         If VC_Error.Show(ex) Then Stop
      End Try


      ' Appends the extra title text. For example, "Clientes" with info "Activos" becomes
      ' "Clientes - Activos".
      If FichaDB.xVars.cInfoTituloVentana <> "" Then
         oFrmBase.Title &= " - " & FichaDB.xVars.cInfoTituloVentana
      End If

      ReadyFinished()

      'Cuando se cierra el WaitMsg, si no se ha maximizado la ficha antes,
      'al abrir se ha visto en 1024x768 en lugar del tamaño correcto.
      If lWaitMsg Then
         RutTexto.WaitMsg_End(oWaitMsg)
         ' Cleared so FrmFicha_WhenClosed does not end the message a second time.
         lWaitMsg = False
      End If

      ' The warning applies only when all four conditions hold. For example, a panel of 600 plus a
      ' background of 150 gives 750, which is over 720, so the warning shows.
      If oFrmBase.Ctls.PanelFicha.ActualHeight + oFrmBase.Ctls.BackgroundPanel.ActualHeight > 720 AndAlso
         ShowMsgFrmDemasiadoGrande AndAlso
         Not oFrmBase.Advanced.AllowExtraHeight AndAlso Aplicacion.IsInEvnevioHQ Then

         RutTexto.OK_Message("La altura de la ficha excede el valor máximo. Valor actual: " & CStr(oFrmBase.Ctls.PanelFicha.ActualHeight + oFrmBase.Ctls.BackgroundPanel.ActualHeight) & vbCrLf & _
                             "Diselo a programación.", , , VC_Mensaje.eIconos.Warning)
      End If

      FichaDB.lCanCloseFicha = True

   End Sub

   ' Indica que la Ficha otro ha cargado una nueva clienta y debe actualizar la ficha de esta.
   Friend Sub ActualizaGetFichaPadre(ByVal oFichaDBActual As cFichaDBBase)
      ' Runs only when the parent control exists, shows this record's id and the name control was
      ' found.
      If oGetFichaPadre Is Nothing OrElse oFichaDBActual.ID <> oGetFichaPadre.Codigo OrElse oGetNombre Is Nothing Then Exit Sub

      Dim cValorGuardado As String
      Dim cValorActual As String

      ' Three formats are tried: name with two surnames, name with one surnames field, or the name
      ' field alone. TrimEnd drops the spaces left by empty parts.
      If oGetApellido1 IsNot Nothing Then
         cValorGuardado = (CStr(oFichaDBActual.GetValorOriginal(oGetNombre.Name)) & " " & CStr(oFichaDBActual.GetValorOriginal(oGetApellido1.Name)) & " " & CStr(oFichaDBActual.GetValorOriginal(oGetApellido2.Name))).TrimEnd
         cValorActual = (oGetNombre.GetStr & " " & oGetApellido1.GetStr & " " & oGetApellido2.GetStr).TrimEnd
      ElseIf oGetApellidos IsNot Nothing Then
         cValorGuardado = (CStr(oFichaDBActual.GetValorOriginal(oGetNombre.Name)) & " " & CStr(oFichaDBActual.GetValorOriginal(oGetApellidos.Name))).TrimEnd
         cValorActual = (oGetNombre.GetStr & " " & oGetApellidos.GetStr).TrimEnd
      Else
         cValorGuardado = CStr(oFichaDBActual.GetValorOriginal(oGetNombre.Name)) 'y puede ser el Alias, Especialidad ó Marca
         cValorActual = oGetNombre.GetStr
      End If

      ' The parent text is updated only while it still shows the saved name. For example, a parent
      ' showing "Ana Ruiz" with the name edited to "Ana Ruiz Gil" changes to the new text, while a
      ' parent showing something else is left alone.
      If cValorGuardado = oGetFichaPadre.GetStr Then
         oGetFichaPadre.Valor = cValorActual
      End If
   End Sub

   Protected Sub PrimeraConsulta()
      ' nID_Move is used once and then reset to 0, so later queries are not pulled back to the
      ' same record.
      oFichaDB.PrimerQuery(nID_Move, oFilterMove)
      nID_Move = 0
   End Sub

   'Este evento es invocado desde el evento WhenCanceling del formulario,
   'Y solo cuando el formulario en WhenCanceling, no canceló el cierre de la ficha.
   Private Sub FrmFicha_WhenClosed(oFrm As VWindowFicha)
      ' Close sequence: the event, the callback, the wait message, the parent and then disposal.
      ' It also runs directly from Init when Run returns False.
      Try
         RaiseEvent EventRunWhenClosed()
      Catch ex As Exception
         If VC_Error.Show(ex) Then Stop
      End Try

      If WhenClosed IsNot Nothing Then
         WhenClosed()
      End If

      If lWaitMsg Then
         RutTexto.WaitMsg_End(oWaitMsg)
      End If

      ' The parent is enabled before being activated, since a disabled window would not take the
      ' focus.
      If oFrmPadre IsNot Nothing Then
         oFrmPadre.EnabledWindow(True)
         If WaitFrmPadre Then
            oFrmBase.EndWait()
         End If
         oFrmPadre.Activate()
      Else
         If WaitFrmPadre Then
            oFrmBase.EndWait()
         End If
      End If

      ' The window is disposed first and this object after it. Its Dispose removes the FichaDB
      ' handlers.
      oFrmBase.Dispose()
      Dispose()
   End Sub

   'Evento si se ejecuta, se procesa antes del OK del Insert o Update.
   'Sender: voCTL que ejecuta el postclick
   'e.DAV
   'e.FinDavs As Boolean, si en la clase se han obviado algunos DAV y por tanto llega requerimiento post_click, debe indicarse esta variable (ver ejemplos)
   'e.Post_Click: Una vez procesado el post_click (insert, update o delete) del DAV, si solo dejo de ejecutar los post_click, si dentro del postclick cambio el valor
   'de la variable, si se vuelve a ejecutar-lo.
   Public Overridable Sub PostClickControl(sender As Object, e As VCget.ClickEventArgs)
   End Sub

   Public Property Sender_PostClick As Object
   Public Property e_PostClick As VCget.ClickEventArgs
   Public Property DAV_PostClick As ValidationHandler

   ''' <summary>
   ''' When True, Init calls Wait on the window and FrmFicha_WhenClosed calls EndWait.
   ''' </summary>
   Public Property WaitFrmPadre As Boolean
   Public Property ModoOculto As Boolean
End Class
