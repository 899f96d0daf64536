' Connects the report form's process, model, order and preset selectors to the InformesCfg
' configuration rows of the current report type. ConfigRptForm runs the setup in order: it reads
' the configuration with LeeInformesCFG, attaches the handlers, then fills the process list
' through CFG_TipoProceso. Each process change goes through TipoProcesoChanged, which rebuilds the
' model and order lists, raises ShowForm, reloads bindings, applies a preset and sets focus. These
' steps share tvInformesCFG, tvValoresDefaults, nTipoProcesoRpt, nID_ModeloGet, xFieldsInformesCfg
' and cOrdenProceso. When CargarFormularioInformes is false, no selector is touched, and the same
' handlers are called directly with nTipoProcesoRpt.
Imports System.Windows
Imports System.Windows.Input
Imports EvnevioCtls, EvnevioDatos


Partial Public Class cReportFormBase
  Implements IDisposable
#Region "Variables"

#End Region

  ''' <summary>
  ''' Appends an extra data list to tvOtrasConsultas under cNombreTabla, marked to be shown in the
  ''' report but not run as a query. An exception only reaches Debugger.Break, and the caller is not
  ''' told.
  ''' </summary>
  Public Sub AddOtrosDatos(ByVal cNombreTabla As String, ByVal tvOtrosDatos As EvnevioDatos.IDatosList)
    Try
      With tvOtrasConsultas.AddNew
        .NombreTabla = cNombreTabla
        .tvDatos = tvOtrosDatos
        .EjecutarConsulta = False
        .MostrarEnInforme = True
      End With
    Catch ex As System.Exception
      System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  ''' <summary>
  ''' LeeInformesCFG must come before CFG_TipoProceso, because the process, model, order and preset
  ''' steps all read tvInformesCFG and tvValoresDefaults. Handlers are attached before the process
  ''' value is set.
  ''' </summary>
  Public Overridable Sub ConfigRptForm()
    If oClaseReport.CargarFormularioInformes Then
      Me.oFrmPadre.SetControlsToClassFields(Me)

      ' The filter buttons and btnDefaults are complementary. The filter buttons show only when
      ' returning a subquery or in list mode, and btnDefaults is collapsed in exactly those cases.
      rptControl.MostrarBotonesFiltro = oClaseReport.xVarsRpt.lRetSubQuery OrElse oClaseReport.xBuscarReport.lModoLista
      EvnevioDatos.EstadoVisibleCollapsed(Not oClaseReport.xVarsRpt.lRetSubQuery AndAlso Not oClaseReport.xBuscarReport.lModoLista, btnDefaults)

      If getFirstPage IsNot Nothing Then getFirstPage.Valor = 1
    End If
    ' Reset on every configuration, even when the form is not loaded, so a closed form reports
    ' Cancelado unless something later changes it.
    oClaseReport.xBuscarReport.nEstadoRetSubQuery = eEstadoRetSubQuery.Cancelado

    LeeInformesCFG()
    CreateHandlers()

    CFG_TipoProceso()
  End Sub

  ''' <summary>
  ''' Batches two selects in one cDataList. The first reads every configuration row of this report
  ''' type, with header and footer designs, ordered by process, type and name. The second reads the
  ''' Defecto rows for general (ID_Puesto 0) or the current workstation.
  ''' </summary>
  Public Sub LeeInformesCFG()
    Dim x As New cDataList

    With tvInformesCFG.SQL
      .SELEC(.evnevioID, .FechaAlta, .FechaModificacion, .Nombre, .TipoInforme, .Proceso, .Tipo, .TipoDesign, .ID_Puesto, .Personalizado,
        .ID_CabeceraInforme, .OpcionesCabecera, .ID_PieInforme, .OpcionesPie, .Opciones, .OpcionesOld, .Defecto, .Scheduler, .AdapterConfig,
        .OrdenForzado, .ModeloTicadora, .ID_ModeloDesign, .FechaUltimaEdicion, .TituloInforme, .InfoAdicional, .InfoOcultar,
        .OpcionesImpresion, .AnchoPapel, .LargoPapel, .MargenIzquierdo, .MargenDerecho, .MargenSuperior, .MargenInferior,
        .OrigenPapel, .CalidadImpresion, .NumCopias, .RutaExportacion, .OpcionesExportacion, .SubListExportacion,
        .InformesCfg_CabeceraInforme.Design, .InformesCfg_PieInforme.Design)
      .WHERE(.TipoInforme.IGUAL(nTipoInforme))
      .ORDER_BY(.Proceso, .Tipo, .Nombre)
      x.AddSelect(tvInformesCFG)
    End With

    With tvValoresDefaults.SQL
      .SELEC(.InformesCfg.Proceso, .ID_Puesto, .Control, .ID_Presets)
      .WHERE(.InformesCfg.TipoInforme.IGUAL(nTipoInforme), .Tipo.IGUAL(InformesCfgX_G_SQL.eTipo.Defecto), .ID_Puesto.EN(0, xVarsRpt.nID_Puesto))
      x.AddSelect(tvValoresDefaults)
    End With

    ' Both lists are filled by this single Execute, so neither may be read before it.
    x.Execute()
  End Sub

  ''' <summary>
  ''' Does nothing when the form is not loaded; several buttons share one handler (e.g. btnBuscar
  ''' and btnVer).
  ''' </summary>
  Private Sub CreateHandlers()
    If Not oClaseReport.CargarFormularioInformes Then Exit Sub
    oFrmPadre.AutoHandlers.Get.CodigoChanged(AddressOf TipoProcesoChanged, rptControl.getTipoProceso)
    oFrmPadre.AutoHandlers.Get.CodigoChanged(AddressOf PresetsChanged, rptControl.getPreSets)
    oFrmPadre.AutoHandlers.Get.CodigoChanged(AddressOf ModeloChanged, rptControl.getModelo)
    oFrmPadre.AutoHandlers.Get.CodigoChanged(AddressOf OrdenChanged, rptControl.getOrden)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf FichaDefaults, rptControl.btnDefectoBuscar, rptControl.btnDefectoImprimir)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf BuscarVisualizar_ClickEvent, rptControl.btnBuscar, rptControl.btnVer)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf Ajustes_ClickEvent, rptControl.btnAjustes)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf Imprimir_ClickEvent, rptControl.btnImprimir, rptControl.btnExportar)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf ReturnFilter_ClickEvent, rptControl.btnAplicarFiltro, rptControl.btnAplicarFiltroBuscar)
    oFrmPadre.AutoHandlers.Button.Click(AddressOf DeleteFilter_ClickEvent, rptControl.btnBorrarFiltro, rptControl.btnBorrarFiltroBuscar)
    ' The preview event fires before the button takes focus, so the handler can still see the
    ' element the user left.
    oFrmPadre.AutoHandlers.Add(UIElement.PreviewGotKeyboardFocusEvent, New KeyboardFocusChangedEventHandler(AddressOf rptControl_PreviewGotKeyboardFocus), rptControl.btnBuscar, rptControl.btnImprimir, rptControl.btnVer)
  End Sub

  Private Sub rptControl_PreviewGotKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs)
    ' A null OldFocus keeps the earlier oCtlOldFocus instead of clearing it.
    If e.OldFocus IsNot Nothing Then oCtlOldFocus = e.OldFocus
  End Sub

  ''' <summary>
  ''' Always passes (True) when the form is not loaded. Otherwise, a ComprobacionesFiltros handler
  ''' that leaves cancel True makes it return False.
  ''' </summary>
  Friend Function ComprobacionesFiltrosModelo() As Boolean
    If Not oClaseReport.CargarFormularioInformes Then Return True

    Dim cancel As Boolean

    RaiseEvent ComprobacionesFiltros(cancel)

    Return Not cancel
  End Function

  ''' <summary>
  ''' Filters tvProcesos in place. The index advances only when a row is kept, since RemoveAt moves
  ''' the next row into the same index. Example: [A,B,C] with B hidden gives A kept (row 1), B
  ''' removed (C now at 1), C kept (row 2), then the loop stops.
  ''' </summary>
  Private Sub CFG_TipoProceso()
    Dim lOcultar As Boolean
    Dim row As Integer

    While row <= tvProcesos.Count - 1
      lOcultar = False
      RaiseEvent OcultarProcesos(tvProcesos(row).CodigoLista, lOcultar)
      ' The search process is hidden unless it is the initial process or Aplicacion.IsDebug is
      ' true. This can only force hiding, never undo a handler's choice to hide.
      If tvProcesos(row).CodigoLista = Me.nProcBusqueda AndAlso Me.nProcInicial <> Me.nProcBusqueda AndAlso Not Aplicacion.IsDebug Then
        lOcultar = True
      End If
      If lOcultar Then
        tvProcesos.RemoveAt(row)
      Else
        row += 1
      End If
    End While

    If oClaseReport.CargarFormularioInformes Then
      rptControl.getTipoProceso.SetDisposableData(tvProcesos.ToDataSource)
      rptControl.getTipoProceso.SetValueForList(nTipoProcesoRpt)
    Else
      ' Passing 0 as the old value marks a first selection, which TipoProcesoChanged uses to
      ' decide on focus.
      TipoProcesoChanged(nTipoProcesoRpt, 0)
    End If
  End Sub

  ''' <summary>
  ''' When True, the first process selection (OldProceso 0) leaves focus alone; later process
  ''' changes still set it.
  ''' </summary>
  Public Property NoEstablecerFocoLaPrimeraVez As Boolean

  Private Sub TipoProcesoChanged(sender As Object, e As VCget.CodigoChangedEventArgs)
    TipoProcesoChanged(rptControl.getTipoProceso.Codigo, e.OldValue)
  End Sub

  ''' <summary>
  ''' Default lookup prefers the current workstation, then the general row. Example: for workstation
  ''' 5, a process with rows for puesto 0 and 5 uses 5; with only 0 it uses 0; with neither, there
  ''' is no preset and no focus control.
  ''' </summary>
  Sub TipoProcesoChanged(nNew As Integer, nOld As Integer)
    Dim nID_Presets As Integer
    Dim row As Integer

    nTipoProcesoRpt = nNew
    OldProceso = nOld

    cControlFocusDefault = ""
    row = tvValoresDefaults.SelectIndexRow(Function(rv) rv.InformesCfg.Proceso = nTipoProcesoRpt AndAlso rv.ID_Puesto = Me.xVarsRpt.nID_Puesto)
    If row = -1 Then row = tvValoresDefaults.SelectIndexRow(Function(rv) rv.InformesCfg.Proceso = nTipoProcesoRpt AndAlso rv.ID_Puesto = 0)
    If row >= 0 Then
      nID_Presets = tvValoresDefaults(row).ID_Presets
      cControlFocusDefault = tvValoresDefaults(row).Control
    End If

    ' Both read the process from the combo when loaded, otherwise from nTipoProcesoRpt, which was
    ' just set above.
    CFG_Modelo()
    CFG_Orden()

    ' Cleared after CFG_Orden so a forced order from the previous process does not carry over;
    ' ShowForm handlers may set it again, and the setter recomputes the order combo's enabled
    ' state.
    Me.OrdenForzado = False

    If oClaseReport.CargarFormularioInformes Then
      If nTipoProcesoRpt = nProcBusqueda Then
        rptControl.Modo = VCReport.eModoRpt.Buscar
      Else
        rptControl.Modo = VCReport.eModoRpt.Informe
      End If

      oFrmPadre.Ctls.lblLowerPanel.Visibility = If(nTipoProcesoRpt = nProcBusqueda, Visibility.Hidden, Visibility.Visible)
    End If

    Try
      RaiseEvent ShowForm()
    Catch ex As System.Exception
      ' The ShowForm error goes to VC_Error.Show, and the rest of the process change still runs.
      If VC_Error.Show(ex) Then System.Diagnostics.Debugger.Break()
    End Try

    LeerBindingsAndFields()

    ' A pending nPreSetRun wins over the default preset and is consumed (set to 0), so the next
    ' process change falls back to the defaults. Bindings are read again only when a preset was
    ' actually applied.
    If xVarsRpt.nPreSetRun > 0 Then
      CFG_PreSets(xVarsRpt.nPreSetRun)
      LeerBindingsAndFields()
      xVarsRpt.nPreSetRun = 0
    Else
      CFG_PreSets(nID_Presets)
      If nID_Presets > 0 Then LeerBindingsAndFields()
    End If

    If oClaseReport.CargarFormularioInformes Then
      ' Focus goes to the default control by name; an unknown name means no focus change. With no
      ' default, it goes to the first focusable element of TabControlFRM, or of the form when that
      ' tab control is absent.
      If OldProceso > 0 OrElse Not NoEstablecerFocoLaPrimeraVez Then
        If cControlFocusDefault <> "" Then
          Dim [cObj] As FrameworkElement = oFrmPadre.GetElementByName(cControlFocusDefault)
          If [cObj] IsNot Nothing Then [cObj].Focus()
        Else
          Dim cTab As VCtabControl = oFrmPadre.GetElementByName(Of VCtabControl)("TabControlFRM")
          If cTab Is Nothing Then
            oFrmPadre.SetFocusToFirstFocusableElement()
          Else
            cTab.SetFocusToFirstFocusableElement()
          End If
        End If
      End If
    End If
  End Sub

  Private Sub PresetsChanged(sender As Object, e As VCget.CodigoChangedEventArgs)
    PresetsChanged(rptControl.getPreSets.Codigo, e.OldValue)
  End Sub

  ''' <summary>
  ''' Choosing 0, "(Ninguna configuración)", leaves the controls as they are.
  ''' </summary>
  Private Sub PresetsChanged(nNew As Integer, nOld As Integer)
    If nNew > 0 Then ActualizaControlesWithPreSet(nNew)
  End Sub

  ''' <summary>
  ''' Returns 0 while a loaded form has no rptControl yet; without oClaseReport or with the form not
  ''' loaded, it returns nTipoProcesoRpt.
  ''' </summary>
  Public ReadOnly Property Proceso As Integer
    Get
      If oClaseReport IsNot Nothing AndAlso oClaseReport.CargarFormularioInformes Then
        If rptControl Is Nothing Then
          Return 0
        Else
          Return rptControl.getTipoProceso.Codigo
        End If
      Else
        Return nTipoProcesoRpt
      End If
    End Get
  End Property

  ''' <summary>
  ''' Written only by TipoProcesoChanged; holds the previous process, and 0 on the first selection.
  ''' </summary>
  Public Property OldProceso As Integer
    Get
      Return nOldProceso
    End Get
    Private Set(value As Integer)
      nOldProceso = value
    End Set
  End Property

  ''' <summary>
  ''' Resets every binding, field, order and format list. tvValoresCfg rows are only deactivated
  ''' (Activo = 0), not removed, and tvListasExcel is left with one empty entry. The report class
  ''' then refills them, BindingControls before SelectFieldsProcesos; a failure in the first still
  ''' lets the second run.
  ''' </summary>
  Public Sub LeerBindingsAndFields()
    tvBindingsControls.Clear()
    tvBindingsFields.Clear()
    dicFieldsOrdenForzado.Clear()
    tvPropiedadesBusquedaOrden.Clear()
    For Each row As ValoresInformesCfg_G_Row In tvValoresCfg
      row.Activo = 0
    Next
    tvPropiedadesOrden.Clear()
    tvPropiedadesOrdenNoExcluyentes.Clear()
    tvListasExcel.Clear()
    tvListasExcel.AddNew()
    Me.lstCamposForzadosBusqueda.Clear()

    tvReglasFormato.Clear()
    tvControlesFocoDefaults.Clear()

    xVarsRpt.lNoOrdenar = False

    Try
      DirectCast(oClaseReport, IClaseReportForm).BindingControls()
    Catch ex As Exception
      If VC_Error.Show(ex) Then System.Diagnostics.Debugger.Break()
    End Try

    Try
      DirectCast(oClaseReport, IClaseReportForm).SelectFieldsProcesos()
    Catch ex As Exception
      If VC_Error.Show(ex) Then System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  ''' <summary>
  ''' Builds the model list for the current process, optionally drops models that OcultarModelos
  ''' rejects, then selects nID, a model named by SeleccionarModelo, or the default.
  ''' </summary>
  Public Sub CFG_Modelo(Optional ByVal nID As Integer = 0)
    oListaGetModelo.Clear()
    lstModelosOcultos.Clear()
    Dim nProceso As Integer = If(oClaseReport.CargarFormularioInformes, rptControl.getTipoProceso.Codigo, nTipoProcesoRpt)
    ' Only the models (Tipo Modelo) of the current process are offered; its orders, presets and
    ' defaults share the table.
    For Each rowInformesCfg As InformesCfg_G_Row In tvInformesCFG.SelectRows(Function(rCfg) rCfg.Proceso = nProceso AndAlso rCfg.Tipo = eInformesCFG_Tipo.Modelo)
      oListaGetModelo.AddCodigoValorLista(rowInformesCfg.evnevioID, rowInformesCfg.Nombre,, True, rowInformesCfg.Personalizado = 0)
    Next

    If dicOpcionesInfoOcultar.ContainsKey(Me.Proceso) AndAlso oListaGetModelo.Count > 0 Then
      Dim row As Integer
      Dim lOcultar As Boolean

      ' Each model's InfoOcultar is loaded into xFieldsInformesCfg so OcultarModelos can judge it;
      ' removed IDs go to lstModelosOcultos. The index advances only on kept models, and removing
      ' the last one ends the loop because row exceeds Count - 1.
      Do
        RefreshStructFieldsInformesCfg(oListaGetModelo(row).CodigoLista)
        If xFieldsInformesCfg.lstInfoOcultar.Count > 0 Then
          lOcultar = False
          RaiseEvent OcultarModelos(xFieldsInformesCfg.lstInfoOcultar, lOcultar)
          If lOcultar Then
            lstModelosOcultos.Add(oListaGetModelo(row).CodigoLista)
            oListaGetModelo.RemoveAt(row)
          Else
            row += 1
          End If
        Else
          row += 1
        End If
      Loop Until row > oListaGetModelo.Count - 1
    End If

    If oClaseReport.CargarFormularioInformes Then rptControl.getModelo.DatosLista = oListaGetModelo.ToDataSource

    Dim nID_Buscar As Integer = nID
    ' A requested model not in the list, such as a hidden one or one from another process, is
    ' treated as 0. A model ID from SeleccionarModelo is not checked against the list.
    If nID > 0 Then
      If oListaGetModelo.SelectIndexRow(Function(rLista) rLista.CodigoLista = nID_Buscar) = -1 Then
        nID = 0
      End If
    End If

    If nID = 0 Then
      Dim args As New SeleccionarModeloEventArgs
      RaiseEvent SeleccionarModelo(args)
      If args.nID_Modelo > 0 Then
        nID = args.nID_Modelo
      ElseIf oListaGetModelo.Count > 0 Then
        nID = GetDefaultItemCombo(oListaGetModelo, eInformesCFG_Tipo.Modelo)
      End If
      If oClaseReport.CargarFormularioInformes Then
        If nID = 0 Then
          rptControl.getModelo.SetCodeAndValue(0, If(rptControl.getTipoProceso.Codigo = nProcBusqueda, "(Ninguna lista de busqueda)", "(Ningún modelo de informe)"))
        Else
          rptControl.getModelo.SetValueForList(nID)
        End If
      Else
        ' With no form, the model is set directly; ModeloChanged returns at once if nID already
        ' equals nID_ModeloGet.
        ModeloChanged(nID, 0)
      End If
    Else
      If oClaseReport.CargarFormularioInformes Then
        rptControl.getModelo.SetValueForList(nID)
      Else
        ModeloChanged(nID, 0)
      End If
    End If

    If oClaseReport.CargarFormularioInformes Then
      SelectModelo(rptControl.getModelo.Codigo, False)
    Else
      SelectModelo(nID_ModeloGet, False)
    End If
  End Sub

  Private Sub ModeloChanged(ByVal sender As Object, ByVal e As VCget.CodigoChangedEventArgs)
    ModeloChanged(rptControl.getModelo.Codigo, e.OldValue)
  End Sub

  ''' <summary>
  ''' Needs a loaded form, because it writes to rptControl's model combo.
  ''' </summary>
  Public Sub ForzarModelo(ByVal nID_ModeloForzado As Integer)
    rptControl.getModelo.SetValueForList(nID_ModeloForzado)
  End Sub

  ''' <summary>
  ''' The early exit keeps a repeated selection from re-running SelectModelo and the event.
  ''' nID_ModeloGet is updated before the handlers run, so they see the new model.
  ''' </summary>
  Private Sub ModeloChanged(ByVal nNew As Integer, Optional ByVal nOld As Integer = 0)
    If nID_ModeloGet = nNew Then Exit Sub
    nID_ModeloGet = nNew

    SelectModelo(nNew)
    RefreshStructFieldsInformesCfg(nNew)

    Try
      RaiseEvent ChangeModeloInforme_ListaBusqueda()
    Catch ex As System.Exception
      If VC_Error.Show(ex) Then System.Diagnostics.Debugger.Break()
    End Try
  End Sub

  ''' <summary>
  ''' An nID_Modelo of 0 means the model currently in the combo. The fields are reset to empty
  ''' lists, False flags and Grafico, then filled from the matching row. InfoAdicional "3,7" gives
  ''' [3,7], and any non-numeric element makes CInt throw. With an unknown ID, the defaults stay and
  ''' AplicarOrdenForzado is not called.
  ''' </summary>
  Friend Sub RefreshStructFieldsInformesCfg(Optional ByVal nID_Modelo As Integer = 0)
    If nID_Modelo = 0 Then nID_Modelo = rptControl.getModelo.Codigo

    With xFieldsInformesCfg
      If .lstInfoAdicional Is Nothing Then
        .lstInfoAdicional = New List(Of Integer)
      Else
        .lstInfoAdicional.Clear()
      End If
      If .lstInfoOcultar Is Nothing Then
        .lstInfoOcultar = New List(Of Integer)
      Else
        .lstInfoOcultar.Clear()
      End If
      .lOrdenForzado = False
      .lPersonalizado = False
      .nTipoDesign = eInformesCfg_TipoDesign.Grafico

      If nID_Modelo > 0 AndAlso tvInformesCFG.Count > 0 Then
        Dim row As InformesCfg_G_Row = tvInformesCFG.SelectRow(Function(rCfg) rCfg.evnevioID = nID_Modelo)
        If row IsNot Nothing Then
          If row.InfoAdicional <> "" Then For Each cInfAdicional As String In row.InfoAdicional.Split(","c) : .lstInfoAdicional.Add(CInt(cInfAdicional)) : Next
          If row.InfoOcultar <> "" Then For Each cInfoOcultar As String In row.InfoOcultar.Split(","c) : .lstInfoOcultar.Add(CInt(cInfoOcultar)) : Next
          ' Both columns store 1 for set; any other value counts as not set.
          .lOrdenForzado = row.OrdenForzado = 1
          .lPersonalizado = row.Personalizado = 1
          .nTipoDesign = row.TipoDesign

          AplicarOrdenForzado()
        End If
      End If
    End With
  End Sub

  ''' <summary>
  ''' Set by a report screen (usually in its ShowForm handler) whose process imposes its own
  ''' order; TipoProcesoChanged clears it on every process change. While it is set, or while the
  ''' model has the "Orden forzado" mark, the order combo is disabled and presets do not store it.
  ''' </summary>
  Public Property OrdenForzado As Boolean
    Get
      Return lOrdenForzadoPorProceso
    End Get
    Set(value As Boolean)
      lOrdenForzadoPorProceso = value
      AplicarOrdenForzado()
    End Set
  End Property

  ''' <summary>
  ''' Does nothing without a loaded form; otherwise the order combo is enabled only when neither the
  ''' process flag nor the model's OrdenForzado mark is set.
  ''' </summary>
  Friend Sub AplicarOrdenForzado()
    If oClaseReport Is Nothing OrElse Not oClaseReport.CargarFormularioInformes OrElse rptControl Is Nothing Then Exit Sub
    rutGeneral.EstadoEnabled(Not (lOrdenForzadoPorProceso OrElse xFieldsInformesCfg.lOrdenForzado), rptControl.getOrden)
  End Sub

  ''' <summary>
  ''' Fills the order combo with the orders (Tipo Orden) of the current process and selects nID,
  ''' or, when nID is 0 or not in the list, the default one (GetDefaultItemCombo).
  ''' </summary>
  Public Sub CFG_Orden(Optional ByVal nID As Integer = 0)
    oListaGetOrden.Clear()
    Dim nProceso As Integer = If(oClaseReport.CargarFormularioInformes, rptControl.getTipoProceso.Codigo, nTipoProcesoRpt)
    For Each rowInformesCfg As InformesCfg_G_Row In tvInformesCFG.SelectRows(Function(rCfg) rCfg.Proceso = nProceso AndAlso rCfg.Tipo = eInformesCFG_Tipo.Orden)
      oListaGetOrden.AddCodigoValorLista(rowInformesCfg.evnevioID, rowInformesCfg.Nombre,, True, rowInformesCfg.Personalizado = 0)
    Next
    If oClaseReport.CargarFormularioInformes Then rptControl.getOrden.DatosLista = oListaGetOrden.ToDataSource

    Dim nID_Buscar As Integer = nID
    If oListaGetOrden.SelectIndexRow(Function(rLista) rLista.CodigoLista = nID_Buscar) = -1 Then nID = 0
    If nID = 0 AndAlso oListaGetOrden.Count > 0 Then nID = GetDefaultItemCombo(oListaGetOrden, eInformesCFG_Tipo.Orden)

    If oClaseReport.CargarFormularioInformes Then
      If nID = 0 Then
        rptControl.getOrden.SetCodeAndValue(0, "(Ninguna ordenación)")
      Else
        rptControl.getOrden.SetValueForList(nID, False)
      End If
    End If
    ' Called directly whether or not the form is loaded, so cOrdenProceso matches nID afterwards;
    ' an empty list gives 0 and an empty order.
    OrdenChanged(nID)
  End Sub

  Private Sub OrdenChanged(ByVal sender As Object, ByVal e As VCget.CodigoChangedEventArgs)
    OrdenChanged(rptControl.getOrden.Codigo, e.OldValue)
  End Sub

  ''' <summary>
  ''' The chosen order's Opciones ("Fecha DESC YEAR|Cliente ASC") becomes the process order that
  ''' the query and SortDatos use; no order (0) leaves it empty.
  ''' </summary>
  Private Sub OrdenChanged(ByVal nNew As Integer, Optional ByVal nOld As Integer = 0)
    Dim row As InformesCfg_G_Row = If(nNew > 0, tvInformesCFG.SelectRow(Function(rCfg) rCfg.evnevioID = nNew), Nothing)
    cOrdenProceso = If(row Is Nothing, "", row.Opciones)
  End Sub

  ''' <summary>
  ''' Fills the preset combo with "(Ninguna configuración)" and the presets of the current process
  ''' (those of other delegations left out when the user may not configure them), selects nID
  ''' when it is listed and applies it to the controls.
  ''' </summary>
  Public Sub CFG_PreSets(Optional ByVal nID As Integer = 0)
    Dim nProceso As Integer = Proceso
    Dim oListaPreSets As New CodigoValorList
    oListaPreSets.AddCodigoValorLista(0, "(Ninguna configuración)", "", True, False)

    Dim dicDelegacion As Dictionary(Of Integer, String) = Nothing
    ' The delegation map is built only when the user may not configure delegations and a current
    ' delegation exists. Presets missing from the map are always listed.
    If Not xVarsRpt.lPuedeConfigurarDelegaciones AndAlso xVarsRpt.nID_DelegacionActual > 0 Then
      dicDelegacion = GetDicInformesCfgXDelegacion(tvInformesCFG.Fn.DistinctValues(Function(rv) rv.evnevioID).ToList)
    End If
    For Each rCfg As InformesCfg_G_Row In tvInformesCFG.SelectRows(Function(rv) rv.Proceso = nProceso AndAlso rv.Tipo = eInformesCFG_Tipo.Preset)
      ' Wrapping both sides in commas matches whole IDs. Example: delegations "2,15" give
      ' ",2,15,". Current delegation 5 does not match "*,5,*", so the preset is skipped, while 15
      ' matches.
      If dicDelegacion IsNot Nothing AndAlso dicDelegacion.ContainsKey(rCfg.evnevioID) AndAlso
         Not ("," & dicDelegacion(rCfg.evnevioID) & "," Like "*," & xVarsRpt.nID_DelegacionActual & ",*") Then Continue For
      oListaPreSets.AddCodigoValorLista(rCfg.evnevioID, rCfg.Nombre, "", True, False)
    Next

    ' A preset that is not listed, from another process or filtered out, becomes 0, so the combo
    ' shows "(Ninguna configuración)" and nothing is applied.
    If oListaPreSets.SelectIndexRow(Function(rLista) rLista.CodigoLista = nID) = -1 Then nID = 0
    If oClaseReport.CargarFormularioInformes Then
      rptControl.getPreSets.DatosLista = oListaPreSets.ToDataSource
      rptControl.getPreSets.SetValueForList(nID, False)
    End If
    If nID > 0 Then ActualizaControlesWithPreSet(nID)
  End Sub

  ''' <summary>
  ''' The item a combo shows when nothing else is asked for: the one the user marked as default,
  ''' else the last used one (Defecto bits of InformesCfg rows of type nTipo), else the first.
  ''' </summary>
  Friend Function GetDefaultItemCombo(ByVal oLista As CodigoValorList, ByVal nTipo As eInformesCFG_Tipo) As Integer
    Dim nID_UltimoUsado As Integer
    For Each rLista As CodigoValorRow In oLista
      Dim nID As Integer = rLista.CodigoLista
      Dim rCfg As InformesCfg_G_Row = tvInformesCFG.SelectRow(Function(rv) rv.evnevioID = nID AndAlso rv.Tipo = nTipo)
      If rCfg Is Nothing Then Continue For
      If (rCfg.Defecto And eInformesCfg_Defecto.MarcadoPorUsuario) <> 0 Then Return nID
      If nID_UltimoUsado = 0 AndAlso (rCfg.Defecto And eInformesCfg_Defecto.UltimoUsado) <> 0 Then nID_UltimoUsado = nID
    Next
    If nID_UltimoUsado > 0 Then Return nID_UltimoUsado
    Return If(oLista.Count > 0, oLista(0).CodigoLista, 0)
  End Function

  ''' <summary>
  ''' The defaults buttons: per-process (and per-workstation) preset and focus control. The
  ''' defaults are read again when the dialog closes.
  ''' </summary>
  Private Sub FichaDefaults(ByVal sender As Object, ByVal e As RoutedEventArgs)
    Dim oDlgDefaults As New cDlgDefaults
    ' The callback only rereads tvInformesCFG and tvValoresDefaults; it does not rebuild the
    ' combos or the current selection.
    oDlgDefaults.WhenClosed = Sub() LeeInformesCFG()
    oDlgDefaults.Run(oFrmPadre, Me, Proceso)
  End Sub

End Class
