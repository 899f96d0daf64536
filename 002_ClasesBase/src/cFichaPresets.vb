' Edits named filter presets for the report form held in xVars.oRptForm. It keeps a clone of that
' form's active filter values and stores the ticked ones as child rows of an InformesCFG record.
' It also stores device assignments, per workstation or general, and, for users allowed to, the
' list of branches that may see the preset. InitVars builds the working lists and takes one
' snapshot of the live filter controls into the *NuevaFicha fields of each preset row.
' FillDatosGrids then fills the grid from that snapshot or from the stored rows. GuardarFichaBegin
' writes replace-all SQL scripts keyed by @ID_Evnevio, and GuardarFichaEnd saves the branch list.
' When the ficha closes, the report form reloads its configuration and applies the preset that was
' last shown.
Imports System.Windows
Imports ControlesDEV
Imports EvnevioAppBase
Imports EvnevioCtls
Imports EvnevioDatos

''' <summary>
''' Record form for the preset records of one report type and process; most of its hooks read
''' xVars.oRptForm, so that field must be set before Run.
''' </summary>
Public Class cFichaPresets
  Inherits ClasesBase.cFichaBase
  Implements ClasesBase.IClaseFicha

  ''' <summary>
  ''' Carries the report form that opens this ficha; Run, InitVars, the close handler and most hooks
  ''' read its lists and flags.
  ''' </summary>
  Public Structure sVarsFichaPreSets
    <NoDispose>
    Public oRptForm As ClasesBase.cReportFormBase
  End Structure

  ''' <summary>
  ''' Public so the caller can assign oRptForm before calling Run.
  ''' </summary>
  Public xVars As sVarsFichaPreSets

#Region "Variables privadas"
  Private oFrmFicha As PresetsForm
  ''' <summary>
  ''' Used only as a source of field names for the bindings in BindingControls.
  ''' </summary>
  Private sqlInformesCfg As InformesCfg_G_SQL
  ''' <summary>
  ''' Row of the record currently shown, refilled in oFichaDB_InitClasesDatos; its Personalizado
  ''' value decides whether Delete and Save are enabled.
  ''' </summary>
  Private rvInformesCFG As InformesCfg_G_Row

  ''' <summary>
  ''' Working copy of the report form's active configuration values. Each row holds a snapshot of
  ''' its control (the *NuevaFicha fields) and the values shown and saved (Valor, chkDato, filter
  ''' types, ValorGrid).
  ''' </summary>
  Private tvPreSets As cReportFormBase.ValoresInformesCfg_G_List
  ''' <summary>
  ''' One row per workstation with its assigned device; it stays empty unless a device table name is
  ''' configured.
  ''' </summary>
  Private tvDispositivos As DispositivosPuestosList
  ''' <summary>
  ''' Copied from the report form's Proceso; used in the record filter and written into new records.
  ''' </summary>
  Private nProceso As Integer

  ''' <summary>
  ''' Lookup validator for device fields, shared by getDispositivo and the grid's Dispositivo
  ''' column; it may be Nothing, which InitDAVs checks.
  ''' </summary>
  Private oDAV_Dispositivo As ValidationHandler

  ''' <summary>
  ''' Filter-kind code to label table, used to build the TipoFiltroDescripcion texts and the range
  ''' text in GetValorGrid.
  ''' </summary>
  Private tvTiposFiltro As CodigoValorList
  ''' <summary>
  ''' Relative-date code to label table; GetValorGrid shows these labels whenever a row's TipoFecha
  ''' is above 0.
  ''' </summary>
  Private tvTiposFechas As CodigoValorList
  ''' <summary>
  ''' Branch list for the Delegaciones tab; its extra Seleccionada column is the checkbox read by
  ''' validation and by GuardarFichaEnd.
  ''' </summary>
  Private tvDelegaciones As CodigoValorList

#End Region

#Region "Claseficha implementación"

  ''' <summary>
  ''' Returns True, so the early exit in Run is not taken for this class.
  ''' </summary>
  Private Function CanExecute() As Boolean Implements IClaseFicha.CanExecute
    Return True
  End Function
  ''' <summary>
  ''' When no parent window is passed, the report form's own parent window is used.
  ''' </summary>
  Public Sub Run(Optional FrmPadre As VWindowBase = Nothing) Implements IClaseFicha.Run
    If Not CanExecute() Then
      ' Raises the close notification even though no window was opened, so close-time logic still
      ' runs.
      WhenClosed_Invoke()
      Exit Sub
    End If
    lFichaDllClasesBase = True
    oFrmFicha = New PresetsForm
    Init(Me, oFrmFicha, If(FrmPadre, xVars.oRptForm.oFrmPadre), False, "getNombre", 3, False, "Abriendo la ficha...")
  End Sub
  ''' <summary>
  ''' Makes the report form reload its configuration rows and model and re-apply presets. It passes
  ''' the ID of the record last shown, or 0 when no valid record is loaded.
  ''' </summary>
  Private Sub cFichaPresets_EvenRunWhenClosed() Handles Me.EventRunWhenClosed
    xVars.oRptForm.LeeInformesCFG()
    xVars.oRptForm.CFG_Modelo()
    xVars.oRptForm.CFG_PreSets(If(FichaDB.IsValidRecord, FichaDB.ID, 0))
  End Sub

  ''' <summary>
  ''' Builds every working list and configures FichaDB with a filter limited to this report's
  ''' presets, then snapshots the live controls.
  ''' </summary>
  Private Sub InitVars() Implements IClaseFicha.InitVars

    sqlInformesCfg = New InformesCfg_G_SQL
    rvInformesCFG = New InformesCfg_G_Row

    tvDispositivos = New DispositivosPuestosList
    ' Each workstation gets a row whose device fields are zero or empty placeholders;
    ' FillDatosGrids later fills them from the stored device rows.
    If xTablas.Dispositivos <> "" Then
      tvDispositivos.Init("SELECT 0 AS chkDato, evnevioID AS ID_Puesto, Nombre AS NombrePuesto, 0 AS ID_Dispositivo, '' AS NombreDispositivo, 0 AS ID_Update, 0 AS TipoDispositivo " &
                        "FROM " & xTablas.Puestos)
    End If
    ' Tracking starts here and the loaded state is accepted as the baseline, so only later edits
    ' count as changes.
    tvDispositivos.ControlarCambios = True
    tvDispositivos.AceptarCambios()
    ' Only rows with Activo = 1 are taken, and a clone is used so removals and edits here stay out
    ' of the report form's own list.
    tvPreSets = xVars.oRptForm.tvValoresCfg.SelectRows(Function(rv) rv.Activo = 1).Clone(True)
    For Each rvValor As cReportFormBase.ValoresInformesCfg_G_Row In tvPreSets
      ' Rows without a control object are kept as they are; only control-backed rows can be
      ' removed below.
      If rvValor.ControlObject Is Nothing Then Continue For
      With rvValor.ControlObject
        ' AndAlso binds tighter than OrElse. A row is removed when its control is not visible, or
        ' is an IEvnevioValorCtls that reports IsIgnored, or is getOrden while the report forces
        ' its order.
        If (.Visibility <> Visibility.Visible OrElse
            TypeOf rvValor.ControlObject Is IEvnevioValorCtls AndAlso DirectCast(rvValor.ControlObject, IEvnevioValorCtls).IsIgnored OrElse
            .Name.ToUpper = "getOrden".ToUpper AndAlso xVars.oRptForm.OrdenForzado) Then
          rvValor.Borrar = True
        End If
      End With
    Next
    ' Rows are only marked inside the loop and deleted afterwards, so the list is not changed
    ' while it is being enumerated.
    tvPreSets.DeleteRows(Function(rv) rv.Borrar = True)
    nProceso = xVars.oRptForm.Proceso

    ' Ninguno and NoUsar get empty labels, so rows with no real filter show a blank description.
    tvTiposFiltro = New CodigoValorList
    With tvTiposFiltro
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Ninguno, "")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.NoUsar, "")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Igual, "Igual a")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Distinto, "Distinto de")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Empieza, "Empieza por")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.NoEmpieza, "No empieza por")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Acaba, "Acaba en")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.NoAcaba, "No acaba en")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Contiene, "Contiene")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.NoContiene, "No contiene")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Palabras, "Por palabras")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.ValorLista, "Lista de valores")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.Range, "Rango de valores")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.MayorIgualQue, "Mayor o igual que")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.MayorQue, "Mayor que")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.MenorIgualQue, "Menor o igual que")
      .AddCodigoValorLista(cReportFormBase.cTiposFiltros.MenorQue, "Menor que")
    End With
    tvTiposFechas = New CodigoValorList
    With tvTiposFechas
      .AddCodigoValorLista(FiltroEvnevio.eRange.EnBlanco, "En blanco")
      .AddCodigoValorLista(FiltroEvnevio.eRange.Hoy, "Hoy")
      .AddCodigoValorLista(FiltroEvnevio.eRange.Ayer, "Ayer")
      .AddCodigoValorLista(FiltroEvnevio.eRange.Mañana, "Mañana")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaSemana, "Primer día SEMANA")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaSemana, "Último día SEMANA")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaMes, "Primer día MES")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaMes, "Último día MES")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaTrimestre, "Primer día TRIMESTRE")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaTrimestre, "Último día TRIMESTRE")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaAño, "Primer día AÑO")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaAño, "Último día AÑO")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaMesAnterior, "Primer día MES anterior")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaMesAnterior, "Último día MES anterior")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaTrimestreAnterior, "Primer día TRIMESTRE anterior")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaTrimestreAnterior, "Último día TRIMESTRE anterior")
      .AddCodigoValorLista(FiltroEvnevio.eRange.PrimerDiaAñoAnterior, "Primer día AÑO anterior")
      .AddCodigoValorLista(FiltroEvnevio.eRange.UltimoDiaAñoAnterior, "Último día AÑO anterior")
    End With

    ' AddAllColumns sets up the standard columns and Seleccionada is added for the checkbox. Keys
    ' of dicDelegaciones become codes and values become texts; a Nothing dictionary leaves the
    ' list empty.
    tvDelegaciones = New CodigoValorList
    tvDelegaciones.AddAllColumns()
    tvDelegaciones.AddColumn(NameOf(CodigoValorRow.Seleccionada))
    If xVars.oRptForm.xVarsRpt.dicDelegaciones IsNot Nothing Then
      For Each oItem In xVars.oRptForm.xVarsRpt.dicDelegaciones
        With tvDelegaciones.AddNew
          .CodigoLista = oItem.Key
          .ValorLista = oItem.Value
        End With
      Next
    End If

    ' The record table is InformesCFG in the reports database, using the reports column structure.
    FichaDB = New cFichaDBBase
    FichaDB.xVars.oColumnsStructure = oColumnsStructureInformes
    FichaDB.Configure(Me, "InformesCFG", cBaseDatosInformes)
    With FichaDB
      Dim cFiltroExtraDelegacion As String = ""
      ' Users who cannot configure branches only see presets whose branch list contains their
      ' current branch. All other presets are collected into a NOT IN on evnevioID.
      If Not xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones AndAlso xVars.oRptForm.xVarsRpt.nID_DelegacionActual > 0 Then
        ' Receives, for every distinct preset ID in the report form's list, a comma-separated list
        ' of branch codes.
        Dim dicDatos = xVars.oRptForm.GetDicInformesCfgXDelegacion(xVars.oRptForm.tvInformesCFG.Fn.DistinctValues(Function(rv) rv.evnevioID))
        If dicDatos IsNot Nothing AndAlso dicDatos.Any Then
          For Each oItem In dicDatos
            ' Commas are wrapped around both sides so whole codes match. For branch 3, the list
            ' "1,3,5" becomes ",1,3,5," and matches "*,3,*", so the preset is kept. The list "13"
            ' becomes ",13," and does not match, so that ID is excluded.
            If Not "," & oItem.Value & "," Like "*," & xVars.oRptForm.xVarsRpt.nID_DelegacionActual & ",*" Then
              cFiltroExtraDelegacion &= oItem.Key & ","
            End If
          Next

          If cFiltroExtraDelegacion <> "" Then
            ' Drops the trailing comma, so "4,7," becomes " AND evnevioID NOT IN(4,7)".
            cFiltroExtraDelegacion = " AND evnevioID NOT IN(" & cFiltroExtraDelegacion.Left(cFiltroExtraDelegacion.Length - 1) & ")"
          End If
        End If
      End If

      ' Combines report type, process and preset Tipo with any branch exclusion; the
      ' duplicate-name check in GuardarFichaComprobaciones reuses this filter.
      .xVars.cFiltro = "TipoInforme = " & xVars.oRptForm.nTipoInforme & " AND Proceso=" & nProceso & " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.Preset & cFiltroExtraDelegacion
      .Init()
    End With

    ' Snapshot of the filter controls as they are when the ficha opens; later new records and the
    ' refresh after Modify copy from this snapshot, not from the live controls.
    UpdatePreSetsFromControlsForNew()
  End Sub
  ''' <summary>
  ''' The extra parameter starts at 0; GetVarsForDAVs overwrites it with the device type of the
  ''' current grid row before each lookup in the Dispositivo column.
  ''' </summary>
  Private Sub InitDAVs() Implements IClaseFicha.InitDAVs

    oDAV_Dispositivo = xVars.oRptForm.GetDAV_Dispositivo(Me)
    If oDAV_Dispositivo IsNot Nothing Then
      oDAV_Dispositivo.dicExtraParameters.Add("TipoFichaImpresorasTicadoras", 0)
    End If
  End Sub
  Protected Overrides Sub LoadControlsInRunTime()

    With oFrmFicha
      ' The Personalizado checkbox is visible only when Aplicacion.IsDebug is set.
      rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsDebug, .chkPersonalizado)
    End With
  End Sub

  Private Sub CreateHandlers() Implements IClaseFicha.CreateHandlers

    With oFrmFicha.AutoHandlers
      ' Copies the typed name into sayNombre as the text changes.
      .Txt.TextoChanged(AddressOf ChangeNombre, oFrmFicha.getNombre)

      ' The device grid's validation, click and template events are routed to the
      ' grdDispositivos_* handlers below.
      .DataGrid.ValidarCelda(AddressOf grdDispositivos_ValidarCelda, oFrmFicha.grdDispositivos)
      .DataGrid.ClickCelda(AddressOf grdDispositivos_ClickCelda, oFrmFicha.grdDispositivos)
      .DataGrid.ItemTemplateApplied(AddressOf grdDispositivos_ItemTemplateApplied, oFrmFicha.grdDispositivos)
    End With
  End Sub
  Private Sub ChangeNombre(sender As Object, e As VCtxt.TextoChangedEventArgs)
    oFrmFicha.sayNombre.Valor = e.NewText
  End Sub

  Private Sub BindingControls() Implements IClaseFicha.BindingControls
    With sqlInformesCfg
      ' The ID and the two dates are shown but not written back, because of BindingNoSave.
      FichaDB.AddBinding(oFrmFicha.sayEvnevioID, .evnevioID, "N(7)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
      FichaDB.AddBinding(oFrmFicha.getFechaAlta, .FechaAlta, "D(DDMMAAAA HHMMSS)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
      FichaDB.AddBinding(oFrmFicha.getFechaModificacion, .FechaModificacion, "D(DDMMAAAA HHMMSS)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)

      FichaDB.AddBinding(oFrmFicha.getNombre, .Nombre, "C100", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
      FichaDB.AddBinding(oFrmFicha.chkPersonalizado, .Personalizado, "N(1)", 1, , , , cFichaDBBase.eBindingFicha.NoExistControl)
      ' Defecto is shown but not saved through the binding; it changes only through the
      ' default-mark buttons.
      FichaDB.AddBinding(oFrmFicha.chkDefecto, .Defecto, "", 2, , , , cFichaDBBase.eBindingFicha.BindingNoSave)

      ' Bound to no field: its value is validated through oDAV_Dispositivo and saved by
      ' GuardarFichaBegin's own SQL.
      FichaDB.AddBinding(oFrmFicha.getDispositivo, Nothing, "C", , , oDAV_Dispositivo, , cFichaDBBase.eBindingFicha.NoExistControl)

      FichaDB.ConfigureControls()
    End With
  End Sub
  ''' <summary>
  ''' Opening binds the grids once and sets tab visibility. A change of state makes the grids
  ''' read-only in view mode. The Delete, Save and Defecto rules below then run on every call.
  ''' </summary>
  Protected Overrides Sub oFichaDB_CambiarEstadoControles(nEstado As cFichaDBBase.eCambiarEstadoControles, oControl As IEvnevioCtls)
    With oFrmFicha
      If nEstado = cFichaDBBase.eCambiarEstadoControles.Abriendo Then
        .grdPreSets.SetDataSource(tvPreSets.VistaGrid)
        ' The Cabecera column is visible only in debug mode.
        oFrmFicha.grdPreSets.Columns("Cabecera").Visibility = If(Aplicacion.IsDebug, Visibility.Visible, Visibility.Collapsed)

        If xTablas.Dispositivos <> "" Then
          .grdDispositivos.SetDataSource(tvDispositivos.VistaGrid)
        End If
        ' The workstation tab needs a configured device table and a report that is not a search
        ' process.
        rutGeneral.EstadoVisibleCollapsed(xTablas.Dispositivos <> "" AndAlso Not xVars.oRptForm.EsProcesoBusqueda, .TabItemPuestos)

        .grdDelegaciones.SetDataSource(tvDelegaciones.VistaGrid)
        ' The branch tab appears only for users who may configure branches.
        rutGeneral.EstadoVisibleCollapsed(xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones, .TabItemDelegaciones)
        .TabControlFRM.AutoAccessKeys = True
      ElseIf nEstado = cFichaDBBase.eCambiarEstadoControles.CambiandoEstadoFicha Then
        .grdPreSets.EditMode = If(FichaDB.IsViewRecord, VCdataGridBase.eEditModes.None, VCdataGridBase.eEditModes.EnterKeyTab)
        .grdDispositivos.EditMode = If(FichaDB.IsViewRecord, VCdataGridBase.eEditModes.None, VCdataGridBase.eEditModes.DoubleClick)
        .grdDelegaciones.EditMode = If(FichaDB.IsViewRecord, VCdataGridBase.eEditModes.None, VCdataGridBase.eEditModes.EnterKeyTab)
      End If

      If FichaDB.IsViewRecord Then
        If FichaDB.IsValidRecord Then
          ' For a loaded record, Delete and Save are enabled only when it is personalized
          ' (Personalizado = 1) or in debug mode.
          .Ctls.Ficha(VCficha.eBotones.Borrar).IsEnabled = rvInformesCFG.Personalizado = 1 OrElse Aplicacion.IsDebug
          .Ctls.Ficha(VCficha.eBotones.Guardar).IsEnabled = rvInformesCFG.Personalizado = 1 OrElse Aplicacion.IsDebug
        End If
      Else
        ' While creating or editing, the Defecto checkbox is not editable.
        .chkDefecto.IsEnabled = False
      End If
      ' vwmaLocked is shown whenever the record is not marked as personalized.
      rutGeneral.EstadoVisible(Not .chkPersonalizado.ValorAsBoolean, .vwmaLocked)
    End With
  End Sub
  Protected Overrides Sub oFichaDB_BeforeNuevaFicha(ByRef lCancel As Boolean, lDuplicando As Boolean)
    ' Outside debug mode, and whenever duplicating, new records default to Personalizado = 1. Only
    ' a fresh record created in debug mode keeps the checkbox untouched.
    If Not Aplicacion.IsDebug OrElse lDuplicando Then
      FichaDB.AddNuevoDefaults(oFrmFicha.chkPersonalizado, 1, , Not Aplicacion.IsDebug)
    End If
  End Sub
  Protected Overrides Sub oFichaDB_NuevaFicha(lDuplicando As Boolean)
    ' A new record is filled from the InitVars snapshot and rows are ticked automatically by their
    ' GuardarPorDefecto rule.
    FillDatosGrids(True)
  End Sub
  Protected Overrides Sub oFichaDB_ModificarFicha()
    If xTablas.Dispositivos <> "" Then
      ' The loaded state becomes the baseline for change tracking before editing starts.
      tvDispositivos.AceptarCambios()
    End If
    tvPreSets.ControlarCambios = True
    tvPreSets.AceptarCambios()
    FichaDB.SetPreviousValueInControls()

    If YN_Message("¿Desea refrescar la tabla con los valores actuales de los filtros?", "Confirmación") Then
      ' Passing False keeps the device grid. lNew True re-ticks the rows from the snapshot taken
      ' at InitVars, replacing the stored selection in the grid.
      FillDatosGrids(True, False)
    End If
  End Sub
  Protected Overrides Sub oFichaDB_BorrarFicha(ByRef lBorrarRegistroDefinitivamente As Boolean)
    ' A non-empty message means the preset is in use; deletion stops after showing it.
    Dim cMsgNoBorrar = cDeletes.Presets_CanBeDelete(FichaDB.ID, xVars.oRptForm)
    If cMsgNoBorrar <> "" Then
      OK_Message(cMsgNoBorrar, "Imposible borrar ficha usada")
      Exit Sub
    End If

    ' The definitive-delete flag is raised only when Presets_Delete reports success.
    If cDeletes.Presets_Delete(FichaDB.ID, FichaDB) Then lBorrarRegistroDefinitivamente = True
  End Sub
  Protected Overrides Sub oFichaDB_GuardarFichaComprobaciones()
    With oFrmFicha.Validations.Begin
      ' Checks run in this order: the standard name test, no "$" in the name, and, in branch mode,
      ' at least one ticked branch; SelectIndexRow gives -1 when no row matches.
      .TestNombre(oFrmFicha.getNombre)
      If oFrmFicha.getNombre.GetStr.Contains("$") Then .RegistrarError(oFrmFicha.getNombre, "El nombre no puede contener el símbolo <B>$</B>.")
      If xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones AndAlso tvDelegaciones.SelectIndexRow(Function(rv) rv.Seleccionada) = -1 Then
        .RegistrarError(oFrmFicha.grdDelegaciones, "No ha seleccionado ninguna delegación")
      End If
    End With
    oFrmFicha.Validations.End()
    ' The duplicate-name check runs inside FichaDB.Filter, that is, only among presets of this
    ' report type and process that are not hidden by the branch exclusion.
    FichaDB.AddComprobarCampoRepetido("Nombre", oFrmFicha.getNombre, FichaDB.Filter, "Ya existe otra configuración con este nombre")
    FichaDB.ExecuteComprobarCampoRepetido(oFrmFicha.Validations)
  End Sub
  ''' <summary>
  ''' Builds two SQL scripts: preset values first, then devices. In edit mode each script deletes
  ''' the record's existing child rows of its Tipo and inserts the current ones, so the stored set
  ''' is replaced each time.
  ''' </summary>
  Protected Overrides Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByRef lError As Boolean, ByRef cError As String)
    Dim cSQLUpdate As New Text.StringBuilder
    ' Only new records get their type, preset Tipo and process; existing records keep the values
    ' they already have.
    If FichaDB.IsNewRecord Then
      FichaDB.AddUpdate("TipoInforme", xVars.oRptForm.nTipoInforme)
      FichaDB.AddUpdate("Tipo", cReportFormBase.eInformesCFG_Tipo.Preset)
      FichaDB.AddUpdate("Proceso", nProceso)
    End If

    If FichaDB.IsEditRecord Then
      cSQLUpdate.AppendLine("DELETE FROM " & xTablas.InformesCFGX & " WHERE Tipo=" & cReportFormBase.eInformesCFGX_Tipo.PreSetsCampos & " AND ID_Origen=" & FichaDB.ID & " ; ")
    End If
    For Each rvLista In tvPreSets
      ' Unticked rows are not saved, so clearing a tick removes that value from the stored preset.
      If rvLista.chkDato = 0 Then Continue For
      ' Rows point at the record through @ID_Evnevio rather than FichaDB.ID, so the same script
      ' serves new records, which have no ID yet.
      cSQLUpdate.AppendLine("INSERT INTO " & xTablas.InformesCFGX & " (Tipo, ID_Origen, Control, TipoFiltroBusqueda, TipoFecha, Valor, EsRango, TipoFiltroHasta, ValorHasta) " &
                            "VALUES (" & cReportFormBase.eInformesCFGX_Tipo.PreSetsCampos & ", @ID_Evnevio, " & rvLista.Control.ToSQLString & ", " & rutObject.ToSQL(rvLista.TipoFiltroBusqueda) & ", " & rvLista.TipoFecha.ToSQLString & "," & rvLista.Valor.ToSQLString & "," & rvLista.EsRango.ToSQLString & "," & rutObject.ToSQL(rvLista.TipoFiltroHasta) & "," & rvLista.ValorHasta.ToSQLString & ") ; ")
    Next
    ' First script queued: preset field values.
    FichaDB.AddSQLUpdate(cSQLUpdate.ToString)

    ' The builder is cleared and reused for the device script.
    cSQLUpdate.Clear()
    If FichaDB.IsEditRecord Then
      cSQLUpdate.AppendLine("DELETE FROM " & xTablas.InformesCFGX & " WHERE Tipo=" & cReportFormBase.eInformesCFGX_Tipo.Dispositivos & " AND ID_Origen=" & FichaDB.ID & " ; ")
    End If

    ' The general device is saved without an ID_Puesto; when reading back, FillDatosGrids puts
    ' device rows that match no workstation into getDispositivo.
    If oFrmFicha.getDispositivo.Codigo > 0 Then
      cSQLUpdate.AppendLine("INSERT INTO " & xTablas.InformesCFGX & " (Tipo, ID_Origen, ID_Dispositivo) " &
                            "VALUES (" & cReportFormBase.eInformesCFGX_Tipo.Dispositivos & ", @ID_Evnevio, " & oFrmFicha.getDispositivo.Codigo & ") ; ")
    End If
    If xTablas.Dispositivos <> "" Then
      For Each rvLista In tvDispositivos
        If rvLista.chkDato = 0 Then Continue For
        ' A ticked workstation with no device chosen (ID 0) saves no row.
        If rvLista.ID_Dispositivo > 0 Then
          cSQLUpdate.AppendLine("INSERT INTO " & xTablas.InformesCFGX & " (Tipo, ID_Origen, ID_Puesto, ID_Dispositivo) " &
                                "VALUES (" & cReportFormBase.eInformesCFGX_Tipo.Dispositivos & ", @ID_Evnevio, " & rvLista.ID_Puesto & ", " & rvLista.ID_Dispositivo & ") ; ")
        End If
      Next
    End If

    ' The flag is raised only in the same case in which GuardarFichaEnd writes the branch list.
    If xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones Then
      lDesbloquearDespuesGuardarFichaEnd = True
    End If

    FichaDB.AddSQLUpdate(cSQLUpdate.ToString)
  End Sub
  ''' <summary>
  ''' Saves the branch list after the main save, taking the record ID from the first column of
  ''' drDatos.
  ''' </summary>
  Protected Overrides Sub oFichaDB_GuardarFichaEnd(drDatos As DataRow, ByRef lError As Boolean, ByRef cError As String)
    If xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones Then
      Dim nID As Integer = drDatos(0)
      Dim cCodigos = ""

      ' When every branch is selected the list stays "", which ShowFicha reads as all branches.
      ' Otherwise it lists the selected codes: with branches 1, 2 and 3 and only 1 and 3 ticked,
      ' "1,3," is trimmed to "1,3". Validation requires at least one ticked branch in this mode.
      If tvDelegaciones.SelectIndexRow(Function(rv) rv.Seleccionada = False) >= 0 Then
        For Each oRowLista In tvDelegaciones.SelectRows(Function(rv) rv.Seleccionada)
          cCodigos &= oRowLista.CodigoLista & ","
        Next
        cCodigos = cCodigos.Left(cCodigos.Length - 1)
      End If

      xVars.oRptForm.GuardarInformesCfgXDelegacion(nID, cCodigos)
    End If
  End Sub
  Protected Overrides Sub oFichaDB_InitClasesDatos()
    Dim drDato = FichaDB.GetRowTablaFicha()
    If drDato IsNot Nothing Then
      ' The table is copied and its first row taken, so rvInformesCFG reads a row detached from
      ' the ficha's table.
      Dim drFila = drDato.Table.Copy.AsEnumerable.ElementAtOrDefault(0)
      rvInformesCFG.Init(drFila)
    Else
      ' With no row, the data class is initialised empty.
      rvInformesCFG.Init()
    End If
  End Sub
  Protected Overrides Sub oFichaDB_ShowFicha()
    If FichaDB.IsViewRecord Then
      ' Only view mode reloads the grids here; new and edit modes fill them in their own hooks.
      FillDatosGrids(False)
    End If

    If xVars.oRptForm.xVarsRpt.lPuedeConfigurarDelegaciones Then
      If FichaDB.IsValidRecord Then
        ' "" means all branches; for example "2,5" ticks only branches 2 and 5.
        Dim cCodigos = xVars.oRptForm.GetInformesCfgXDelegacion(FichaDB.ID)
        Dim tvCodigos = New List(Of Integer)
        If cCodigos <> "" Then
          For Each cCodigo In cCodigos.Split(",")
            ' Each piece is converted implicitly to Integer before being added.
            tvCodigos.Add(cCodigo)
          Next
        End If

        For Each rvDelegacion In tvDelegaciones
          rvDelegacion.Seleccionada = cCodigos = "" OrElse tvCodigos.Contains(rvDelegacion.CodigoLista)
        Next
      Else
        ' With no valid record, every branch starts ticked.
        For Each rvDelegacion In tvDelegaciones
          rvDelegacion.Seleccionada = True
        Next
      End If
    End If
  End Sub
  ''' <summary>
  ''' Copies the current value of each bound report control into its preset row's *NuevaFicha fields
  ''' and decides its GuardarPorDefecto mark. Rows whose control is skipped or hidden keep their
  ''' earlier values.
  ''' </summary>
  Public Sub UpdatePreSetsFromControlsForNew()
    Dim oCtl As IEvnevioValorCtls
    Dim rvPresets As cReportFormBase.ValoresInformesCfg_G_Row

    For nCtl = 0 To xVars.oRptForm.tvBindingsControls.Count - 1
      oCtl = CType(xVars.oRptForm.tvBindingsControls(nCtl).Control, IEvnevioValorCtls)
      If oCtl Is Nothing Then Continue For
      ' The process selector and the preset selector are never stored in a preset.
      If oCtl.Name.ToUpper.InList("getTipoProceso".ToUpper, "getPreSets".ToUpper) Then Continue For

      Dim cNombreControl = oCtl.Name
      rvPresets = tvPreSets.SelectRow(Function(rv) rv.Control = cNombreControl)
      If rvPresets Is Nothing Then Continue For

      Dim xOpcionesPresets = New cReportFormBase.ChangeOptionsPresetsEventArgs
      xOpcionesPresets.oControl = rvPresets.ControlObject

      ' Lets the report form hide the row, give it a description or force its default tick through
      ' the event arguments.
      xVars.oRptForm.ChangeOptionsPresets_Event(xOpcionesPresets)
      If xOpcionesPresets.lOcultar Then Continue For

      If xOpcionesPresets.cDescripcion <> "" Then
        rvPresets.Descripcion = xOpcionesPresets.cDescripcion
      End If

      ' GuardarPorDefecto is 1 to tick, 0 to leave unticked, or -1 to let FillDatosGrids decide by
      ' comparing the value with its default. getEvnevioID is never pre-ticked, and active groups
      ' always are.
      If Not xOpcionesPresets.lGuardarPorDefecto.HasValue Then
        If oCtl.Name.ToUpper = "getEvnevioID".ToUpper Then
          rvPresets.GuardarPorDefecto = 0
        ElseIf oCtl.CtlType = eCtlType.Group AndAlso CType(oCtl, VCgroup).ModoFiltro <> VCgroup.eModoFiltro.No_Usar Then
          'En los grupos buscamos que no se haya quitado la visibilidad porque en el getPresets ponga que no se puede modificar
          rvPresets.GuardarPorDefecto = 1
        Else
          rvPresets.GuardarPorDefecto = -1
        End If
      Else
        ' An explicit answer from the event maps True to 1 and False to 0.
        rvPresets.GuardarPorDefecto = If(xOpcionesPresets.lGuardarPorDefecto.GetValueOrDefault, 1, 0)
      End If

      ' Lookup controls with an assigned code store both the code and its text, unless the binding
      ' sets NoGuardarCodigoPresets.
      If ctlsHelper.IsCodigoAsignado(oCtl) AndAlso Not xVars.oRptForm.tvBindingsControls(nCtl).NoGuardarCodigoPresets Then
        rvPresets.ValorNuevaFicha = CType(oCtl, VCget).Codigo
        rvPresets.ValorTextoGetNuevaFicha = CType(oCtl, VCget).GetStr
      ElseIf oCtl.CtlType = eCtlType.Check Then
        Dim oChk = DirectCast(oCtl, VCchk)
        ' Three-state checks store "-1" for the undetermined state, and two-state checks store "1"
        ' or "0".
        If oChk.IsThreeState Then
          If oChk.IsChecked Is Nothing Then
            rvPresets.ValorNuevaFicha = "-1"
          Else
            rvPresets.ValorNuevaFicha = If(oChk.ValorAsBoolean, "1", "0")
          End If
        Else
          rvPresets.ValorNuevaFicha = If(oChk.ValorAsBoolean, "1", "0")
        End If
      ElseIf oCtl.TipoDatoControl = eTipoDatoControl.Fecha Then
        ' With a CodigoFecha tag of 0 the date itself is stored, or "" when blank. A non-zero tag
        ' stores the relative-date code in TipoFechaNuevaFicha and an empty value.
        If oCtl.Tags.ContainsKey("CodigoFecha") Then
          Dim nTipoFecha As Integer = oCtl.Tags("CodigoFecha")
          If nTipoFecha = 0 Then
            If oCtl.GetDate = kFechaEnBlanco Then
              rvPresets.ValorNuevaFicha = ""
            Else
              rvPresets.ValorNuevaFicha = oCtl.GetDate.ToString
            End If
          Else
            rvPresets.TipoFechaNuevaFicha = nTipoFecha
            rvPresets.ValorNuevaFicha = ""
          End If
        Else
          If oCtl.GetDate = kFechaEnBlanco Then
            rvPresets.ValorNuevaFicha = ""
          Else
            rvPresets.ValorNuevaFicha = oCtl.GetDate.ToString
          End If
        End If

      ElseIf oCtl.CtlType = eCtlType.Combo AndAlso CType(oCtl, VCget).DatosLista IsNot Nothing Then
        rvPresets.ValorNuevaFicha = CType(oCtl, VCget).Codigo
        rvPresets.ValorTextoGetNuevaFicha = CType(oCtl, VCget).GetStr
      ElseIf oCtl.CtlType = eCtlType.Group Then
        Dim oGrp = DirectCast(oCtl, VCgroup)
        ' A group with filtering off stores its AltValue; otherwise it stores its filter-mode
        ' code.
        If oGrp.ModoFiltro = VCgroup.eModoFiltro.No_Usar Then
          rvPresets.ValorNuevaFicha = oGrp.AltValue
        Else
          rvPresets.ValorNuevaFicha = oGrp.ModoFiltro
        End If
      Else
        ' Hora values are stored through their ToString form.
        If TypeOf oCtl.Valor Is Hora Then
          rvPresets.ValorNuevaFicha = CType(oCtl.Valor, Hora).ToString
        Else
          rvPresets.ValorNuevaFicha = oCtl.Valor
        End If

      End If

      ' Filters also record their filter type. A range popup stores both ends, and oFlt switches
      ' to the "from" part so the type and list below come from it.
      If oCtl.CtlType = eCtlType.Filter Then
        Dim oFlt = CType(oCtl, VCflt)
        If oFlt.IsRangePopup Then
          rvPresets.EsRangoNuevaFicha = True
          rvPresets.TipoFiltroHastaNuevaFicha = oFlt.ControlHastaAplicado.TipoFiltroAplicado
          rvPresets.ValorHastaNuevaFicha = CType(oFlt.ControlHastaAplicado, VCget).Valor
          rvPresets.ValorNuevaFicha = CType(oFlt.ControlDesdeAplicado, VCget).Valor
          oFlt = oFlt.ControlDesdeAplicado
        End If
        rvPresets.TipoFiltroNuevaFicha = oFlt.TipoFiltroAplicado
        ' When the "from" side is unused but the "to" side has a real type, the description shows
        ' the "to" type. Otherwise it shows the type of the outer filter control.
        If rvPresets.TipoFiltroNuevaFicha = cReportFormBase.cTiposFiltros.NoUsar AndAlso
           Not rvPresets.TipoFiltroHastaNuevaFicha.InList(cReportFormBase.cTiposFiltros.NoUsar, cReportFormBase.cTiposFiltros.Ninguno) Then
          rvPresets.TipoFiltroDescripcionNuevaFicha = tvTiposFiltro.GetValorByCodigo(rvPresets.TipoFiltroHastaNuevaFicha)
        Else
          rvPresets.TipoFiltroDescripcionNuevaFicha = tvTiposFiltro.GetValorByCodigo(DirectCast(oCtl, VCflt).TipoFiltroAplicado)
        End If

        ' List-of-values filters store the list itself as the value.
        If DirectCast(oCtl, VCflt).TipoFiltroAplicado = cReportFormBase.cTiposFiltros.ValorLista Then
          rvPresets.ValorNuevaFicha = oFlt.FiltroLista
        End If

      End If
    Next

    ' Presets without a control take their value from the report class.
    For Each oRowPreSet In tvPreSets.SelectRows(Function(rv) rv.EsPresetSinControl)
      oRowPreSet.ValorNuevaFicha = xVars.oRptForm.oClaseReport.GetValorPresetSinControl(oRowPreSet.Control)
    Next
  End Sub
  ''' <summary>
  ''' Clears all preset rows, and optionally the device rows, then copies the snapshot into every
  ''' preset row. With lNew it ticks rows automatically; for an existing record it overlays the
  ''' stored rows. lBorrarTablaDispositivos False keeps device assignments.
  ''' </summary>
  Private Sub FillDatosGrids(ByVal lNew As Boolean, Optional ByVal lBorrarTablaDispositivos As Boolean = True)
    'Vaciamos los datos
    For Each oRowPreSet In tvPreSets
      With oRowPreSet
        .chkDato = 0
        .Valor = ""
        .TipoFiltroBusqueda = cReportFormBase.cTiposFiltros.Ninguno
        .TipoFiltroDescripcion = ""
        .TipoFecha = 0
        .ValorGrid = ""
      End With
    Next

    If lBorrarTablaDispositivos Then
      If xTablas.Dispositivos <> "" Then
        For Each rvDisp In tvDispositivos
          With rvDisp
            .chkDato = 0
            .ID_Dispositivo = 0
            .NombreDispositivo = ""
          End With
        Next
      End If
    End If

    ' Once the grid is cleared, a non-new call with no valid record leaves it empty.
    If Not lNew AndAlso Not FichaDB.IsValidRecord Then Exit Sub

    ' The snapshot is copied for existing records too, so unticked rows still show the current
    ' filter values next to the stored, ticked ones.
    For Each oRowPresets In tvPreSets
      With oRowPresets
        If .EsPresetSinControl Then
          .Valor = .ValorNuevaFicha
          ' Values containing both "SELECT" and "FROM" are shown as "(Consulta SQL)" rather than
          ' as the raw text.
          If .Valor.IsNotEmpty AndAlso .Valor.Contains("SELECT") AndAlso .Valor.Contains("FROM") Then
            .ValorGrid = "(Consulta SQL)"
          Else
            .ValorGrid = .Valor
          End If

          ' A preset without a control is ticked whenever its value differs from its unmarked
          ' default, even when not new.
          If .Valor <> .ValorDefectoNoMarcado Then
            .chkDato = 1
          End If
          ' For these rows the control name is used as the header.
          .Cabecera = .Control
        Else
          .Valor = .ValorNuevaFicha
          .ValorTextoGet = .ValorTextoGetNuevaFicha
          .TipoFecha = .TipoFechaNuevaFicha
          .TipoFiltroBusqueda = .TipoFiltroNuevaFicha
          .TipoFiltroDescripcion = .TipoFiltroDescripcionNuevaFicha
          .EsRango = If(.EsRangoNuevaFicha, 1, 0)
          .TipoFiltroHasta = .TipoFiltroHastaNuevaFicha
          .ValorHasta = .ValorHastaNuevaFicha

          .ValorGrid = GetValorGrid(.ControlObject, .TipoFecha, .EsRango > 0, .TipoFiltroBusqueda, .TipoFiltroHasta, .Valor, .ValorHasta, .ValorTextoGet)
          If lNew Then
            ' With -1, the tick depends on the control type. Checks and groups: the value differs
            ' from the unmarked default. List filters: the list is not empty. Range filters:
            ' either end has a value or a type other than NoUsar. Other filters, except getEmpresa
            ' and getDelegacion: a value or a type. Text and memo, except getFirstPage: not empty.
            ' Any other type stays unticked.
            If .GuardarPorDefecto = -1 Then
              'Marcamos por defecto aquellos que si son distintos de su valor por defecto los marcamos para guardar
              Select Case .ControlObject.CtlType
                Case eCtlType.Check, eCtlType.Group
                  If .Valor <> .ValorDefectoNoMarcado Then .chkDato = 1
                Case eCtlType.Filter
                  Dim oFlt = CType(.ControlObject, VCflt)
                  If oFlt.TipoFiltro = cReportFormBase.cTiposFiltros.ValorLista Then
                    If oFlt.FiltroLista <> "" Then .chkDato = 1
                  ElseIf oFlt.IsRangePopup Then
                    If Not (oFlt.ControlDesdeAplicado.IsEmpty AndAlso
                            oFlt.ControlDesdeAplicado.TipoFiltro = cReportFormBase.cTiposFiltros.NoUsar AndAlso
                            oFlt.ControlHastaAplicado.IsEmpty) OrElse
                       Not oFlt.ControlHastaAplicado.TipoFiltro = cReportFormBase.cTiposFiltros.NoUsar _
                       Then .chkDato = 1
                  Else
                    If .ControlObject.Name.ToUpper.InList("GETEMPRESA", "GETDELEGACION") Then
                      .chkDato = 0
                    Else
                      If Not oFlt.IsEmpty OrElse Not oFlt.TipoFiltro = cReportFormBase.cTiposFiltros.NoUsar Then .chkDato = 1
                    End If
                  End If
                Case eCtlType.Memo, eCtlType.Text
                  If .ControlObject.Name.ToUpper <> "getFirstPage".ToUpper Then
                    If Not CType(.ControlObject, IEvnevioValorCtls).IsEmpty Then .chkDato = 1
                  End If
              End Select
            Else
              ' An explicit 1 or 0 from UpdatePreSetsFromControlsForNew becomes the tick directly.
              .chkDato = .GuardarPorDefecto
            End If
          End If
        End If
      End With
    Next

    ' New records, and calls with no valid record, stop here; only existing records read their
    ' stored child rows.
    If lNew OrElse Not FichaDB.IsValidRecord Then Exit Sub
    ' Cleared first, so a record without a general device shows an empty field.
    oFrmFicha.getDispositivo.BorrarValor()

    Dim tvDatos As New InformesCfgXPresetsBusquedaOrdenList
    Dim cSQL As String
    ' With a device table, device names and types come from a left join; without one, placeholder
    ' columns keep the same row shape.
    If xTablas.Dispositivos <> "" Then
      cSQL = "SELECT I.evnevioID, I.Tipo, I.Control, I.Valor, I.TipoFiltroBusqueda, I.TipoFecha, I.EsRango, I.TipoFiltroHasta, I.ValorHasta, I.ID_Puesto, " &
           "I.ID_Dispositivo, D.Nombre AS NombreDispositivo, D.Tipo AS TipoDispositivo " &
           "FROM " & xTablas.InformesCFGX & " I " &
           "LEFT JOIN " & xTablas.Dispositivos & " D ON D.EvnevioID = I.ID_Dispositivo " &
           "WHERE I.ID_Origen = " & FichaDB.ID
    Else
      cSQL = "SELECT I.evnevioID, I.Tipo, I.Control, I.Valor, I.TipoFiltroBusqueda, I.TipoFecha, I.EsRango, I.TipoFiltroHasta, I.ValorHasta, I.ID_Puesto, " &
           "I.ID_Dispositivo, '' AS NombreDispositivo, 0 AS TipoDispositivo " &
           "FROM " & xTablas.InformesCFGX & " I " &
           "WHERE I.ID_Origen = " & FichaDB.ID
    End If
    tvDatos.Init(cSQL)
    For Each rvDato In tvDatos

      Dim cControl = rvDato.Control
      ' Tipo 1 rows are read as preset values matched by control name. Rows whose control is not
      ' in tvPreSets, for example one removed in InitVars, are skipped.
      If rvDato.Tipo = 1 Then 'PreSets
        Dim rvPresets = tvPreSets.SelectRow(Function(rv) rv.Control = cControl)
        If rvPresets Is Nothing Then Continue For

        With rvPresets
          If .EsPresetSinControl Then
            .chkDato = 1
            .Valor = rvDato.Valor
            If .Valor.IsNotEmpty AndAlso .Valor.Contains("SELECT") AndAlso .Valor.Contains("FROM") Then
              .ValorGrid = "(Consulta SQL)"
            Else
              .ValorGrid = .Valor
            End If
          Else
            .TipoFiltroBusqueda = rvDato.TipoFiltroBusqueda
            .TipoFecha = rvDato.TipoFecha
            .EsRango = rvDato.EsRango
            .TipoFiltroHasta = rvDato.TipoFiltroHasta
            .ValorHasta = rvDato.ValorHasta
            .chkDato = 1
            If .TipoFiltroBusqueda = cReportFormBase.cTiposFiltros.NoUsar AndAlso
              Not .TipoFiltroHasta.InList(cReportFormBase.cTiposFiltros.NoUsar, cReportFormBase.cTiposFiltros.Ninguno) Then
              .TipoFiltroDescripcion = tvTiposFiltro.GetValorByCodigo(.TipoFiltroHasta)
            Else
              .TipoFiltroDescripcion = tvTiposFiltro.GetValorByCodigo(.TipoFiltroBusqueda)
            End If
            .Valor = rvDato.Valor
            ' No stored get text is available here, so lookup values show their code, except for
            ' getModelo and getOrden, which GetValorGrid resolves.
            .ValorGrid = GetValorGrid(.ControlObject, .TipoFecha, .EsRango > 0, .TipoFiltroBusqueda, .TipoFiltroHasta, .Valor, .ValorHasta, "")
          End If
        End With

      ElseIf rvDato.Tipo = 2 Then
        ' A device row matching a workstation fills that grid row, keeping its row ID in
        ' ID_Update; any other device row is shown in getDispositivo.
        Dim rvDisp = tvDispositivos.SelectRow(Function(rv) rv.ID_Puesto = rvDato.ID_Puesto)
        If rvDisp Is Nothing Then
          oFrmFicha.getDispositivo.Codigo = rvDato.ID_Dispositivo
          oFrmFicha.getDispositivo.Valor = rvDato.NombreDispositivo
        Else
          With rvDisp
            .ID_Update = rvDato.evnevioID
            .chkDato = 1
            .ID_Dispositivo = rvDato.ID_Dispositivo
            .NombreDispositivo = rvDato.NombreDispositivo
            .TipoDispositivo = rvDato.TipoDispositivo
          End With
        End If

      End If
    Next
  End Sub
  ''' <summary>
  ''' Builds the grid text by the first matching rule: a relative-date label; a "to"-only range
  ''' shows ValorHasta; a full range gives, for example, "10 y Menor que 20"; get text gives "(code)
  ''' text"; getModelo and getOrden look up their lists; otherwise the raw value.
  ''' </summary>
  Private Function GetValorGrid(ByVal oControl As IEvnevioCtls, ByVal nTipoFecha As Integer, ByVal lEsRango As Boolean, ByVal nTipoFiltroBusqueda As VCflt.eTipoFiltro,
                                ByVal nTipoFiltroHasta As VCflt.eTipoFiltro, ByVal cValor As String, ByVal cValorHasta As String,
                                ByVal cValorTextoGet As String) As String
    'Actualizamos el campo de texto que se muestra en la grid
    If nTipoFecha > 0 Then
      Return tvTiposFechas.GetValorByCodigo(nTipoFecha)
    ElseIf lEsRango AndAlso nTipoFiltroBusqueda = cReportFormBase.cTiposFiltros.NoUsar AndAlso
               Not nTipoFiltroHasta.InList(cReportFormBase.cTiposFiltros.Ninguno, cReportFormBase.cTiposFiltros.NoUsar) Then
      Return cValorHasta
    ElseIf lEsRango AndAlso Not nTipoFiltroBusqueda.InList(cReportFormBase.cTiposFiltros.Ninguno, cReportFormBase.cTiposFiltros.NoUsar) AndAlso
           Not nTipoFiltroHasta.InList(cReportFormBase.cTiposFiltros.Ninguno, cReportFormBase.cTiposFiltros.NoUsar) Then
      Return cValor & " y " & tvTiposFiltro.GetValorByCodigo(nTipoFiltroHasta) & " " & cValorHasta
    ElseIf cValorTextoGet <> "" Then
      Return "(" & cValor & ") " & cValorTextoGet
    ElseIf oControl.Name.ToUpper = "getModelo".ToUpper Then
      Return "(" & cValor & ") " & xVars.oRptForm.oListaGetModelo.GetValorByCodigo(cValor)
    ElseIf oControl.Name.ToUpper = "getOrden".ToUpper Then
      Return "(" & cValor & ") " & xVars.oRptForm.oListaGetOrden.GetValorByCodigo(cValor)
    Else
      Return cValor
    End If
  End Function
  Private Sub AddQuerysFichaDB() Implements IClaseFicha.AddQuerysFichaDB
  End Sub
  Private Sub PrimerQuery() Implements IClaseFicha.PrimerQuery
    ' The first query is the base class's PrimeraConsulta.
    PrimeraConsulta()
  End Sub


#End Region

#Region "Implementacion interfaces"

  ''' <summary>
  ''' Before a device lookup in the grid's Dispositivo column, the extra parameter is set to the
  ''' current workstation row's device type. For other control names the value set earlier stays in
  ''' place.
  ''' </summary>
  Private Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements IFormWithDAVs.GetVarsForDAVs
    'Aquí añadimos los extraparameters que necesitemos
    Select Case oControl.Name.ToUpper
      Case "Dispositivo".ToUpper
        oDAV_Dispositivo.dicExtraParameters("TipoFichaImpresorasTicadoras") = tvDispositivos(oFrmFicha.grdDispositivos.CurrentRow).TipoDispositivo
    End Select
  End Sub
  Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IFormWithDAVs.ValidarControles
  End Sub
  Private Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IFormWithDAVs.PostValidacionControles
  End Sub
  ''' <summary>
  ''' Lists the presets of this report type and nTipoProcesoRpt in a selection dialog and loads the
  ''' chosen one; a negative selected row means nothing was chosen, and nothing changes.
  ''' </summary>
  Protected Overrides Sub oFichaDB_BuscarFicha()
    With New GridSelectionDialog
      Dim nRowSelect As Integer
      Dim tvDatos As New DatosList(Of cAnonima(Of Integer, String))

      Dim cSQL = "SELECT InformesCfg.evnevioID AS Item1, InformesCfg.Nombre AS Item2 " &
                 "FROM " & cBaseDatosInformes & ".dbo.InformesCfg InformesCfg " &
                 "WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.Preset
      tvDatos.Init(cSQL)

      .Init(tvDatos, oFrmFicha)
      .AddColumn("Item1", "Ficha", "N(7)", , DVGridColumn.TipoControl.Busqueda)
      .AddColumn("Item2", "Nombre", "C", 250, DVGridColumn.TipoControl.Busqueda)

      .Run()

      nRowSelect = .GetSelectRow()
      If nRowSelect >= 0 Then
        FichaDB.FichaRefresh(tvDatos(nRowSelect).Item1)
      End If
    End With
  End Sub
  ''' <summary>
  ''' The set button needs a loaded record that is not yet the default; the clear button needs a
  ''' loaded default record.
  ''' </summary>
  Protected Overrides Sub oFichaDB_BotonesFichaEnabled(ByRef e As cFichaDBBase.sBotonesFichaEnabledParams)
    Select Case CType(e.nIndice, cProcesosBotones.eBtnPreSets)
      Case cProcesosBotones.eBtnPreSets.PonerMarcaDefecto : e.lEnabled = FichaDB.IsValidRecord AndAlso Not oFrmFicha.chkDefecto.ValorAsBoolean
      Case cProcesosBotones.eBtnPreSets.QuitarMarcaDefecto : e.lEnabled = FichaDB.IsValidRecord AndAlso oFrmFicha.chkDefecto.ValorAsBoolean
    End Select
  End Sub
  ''' <summary>
  ''' Changes the default mark under an exclusive lock keyed by report type and process; if the lock
  ''' is not obtained within its retry, nothing is changed.
  ''' </summary>
  Protected Overrides Sub oFichaDB_ProcesosBotonesFicha(nIndice As Integer)
    Select Case CType(nIndice, cProcesosBotones.eBtnPreSets)
      Case cProcesosBotones.eBtnPreSets.PonerMarcaDefecto, cProcesosBotones.eBtnPreSets.QuitarMarcaDefecto
        ' Index 1 is handled as setting the mark and any other index as clearing it.
        If nIndice = 1 Then
          If Not YN_Message("¿Desea que esta sea la configuración por defecto?", "Confirmación") Then Exit Sub
        Else
          If Not YN_Message("¿Desea quitar la marca de configuración por defecto?", "Confirmación") Then Exit Sub
        End If

        Dim cClaveBloqueo = "MarcaDefecto_" & xVars.oRptForm.nTipoInforme & "_" & xVars.oRptForm.nTipoProcesoRpt
        If DatabaseAccess.xLock(cADO.eLocks_Type.Exclusive, True, xTablas.InformesCFG, Nothing, cClaveBloqueo, cADO.eLocks_Retry.Segundos3, Nothing, False, 1) Then
          Dim cSQL As String
          If nIndice = 1 Then
            ' Setting first removes the MarcadoPorUsuario flag from every preset of this report
            ' and process, then ORs it into this record. If the flag were 2, Defecto 3 becomes 1,
            ' Defecto 2 becomes NULL, and a value without the flag stays unchanged.
            cSQL = "UPDATE " & xTablas.InformesCFG & " SET Defecto = (CASE WHEN (ISNULL(Defecto,0) & " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & ")=0 THEN Defecto ELSE (CASE WHEN (ISNULL(Defecto,0) - " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & ")=0 THEN NULL ELSE ISNULL(Defecto,0) - " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & " END) END) " &
                   "WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND Tipo =" & cReportFormBase.eInformesCFG_Tipo.Preset & " ; " &
                   "UPDATE " & xTablas.InformesCFG & " SET Defecto = ISNULL(Defecto,0) | " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & " WHERE evnevioID=" & FichaDB.ID & " ; "
          Else
            ' Clearing subtracts the flag from this record and stores NULL when the result is 0 or
            ' less.
            cSQL = "UPDATE " & xTablas.InformesCFG & " SET Defecto = (CASE WHEN ISNULL(Defecto,0) - " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & "<=0 THEN NULL ELSE ISNULL(Defecto,0) - " & cReportFormBase.eInformesCfg_Defecto.MarcadoPorUsuario & " END) WHERE evnevioID=" & FichaDB.ID & " ; "
          End If
          DatabaseAccess.ExecuteCommand(cSQL)

          ' The lock is released before the refresh so the new Defecto value and button states can
          ' be shown.
          DatabaseAccess.xLock(cADO.eLocks_Type.Exclusive, False, xTablas.InformesCFG, Nothing, cClaveBloqueo, cADO.eLocks_Retry.Segundos3, Nothing, False, 1)

          FichaDB.FichaRefresh()
        End If
    End Select
  End Sub
  Private Sub grdDispositivos_ValidarCelda(sender As Object, e As VCdataGridBase.ValidarCeldaEventArgs)
    ' Row -1 and unchanged cells are ignored; only the Dispositivo column is validated.
    If e.Row = -1 Then Exit Sub
    If e.ValidarEventArgs.Unchanged Then Exit Sub

    Select Case e.ColumnKey
      Case "Dispositivo"
        oDAV_Dispositivo.Validate(sender, e.ValidarEventArgs)
    End Select
  End Sub
  Private Sub grdDispositivos_ClickCelda(sender As Object, e As VCdataGridBase.ClickCeldaEventArgs)
    Select Case e.ColumnKey
      Case "Dispositivo"
        oDAV_Dispositivo.Click(sender, e.VCgetParameters)
      ' The device cell is editable only while Seleccionar is ticked, and unticking clears the
      ' chosen device.
      Case "Seleccionar"
        With e.GetColumn(Of VCchk)("Seleccionar")
          rutGeneral.EstadoEdit(.ValorAsBoolean, e.GetColumn(Of VCget)("Dispositivo"))

          If .ValorAsBoolean = False Then
            e.GetColumn(Of VCget)("Dispositivo").BorrarValor()
          End If
        End With
    End Select
  End Sub
  Private Sub grdDispositivos_ItemTemplateApplied(sender As Object, e As VCdataGridBase.ItemTemplateAppliedEventArgs)
    ' Applies the same editability rule when a row's template is created, so redrawn rows match
    ' their tick.
    rutGeneral.EstadoEdit(e.GetColumn(Of VCchk)("Seleccionar").ValorAsBoolean, e.GetColumn(Of VCget)("Dispositivo"))
  End Sub

#End Region

#Region "Clases"

  ''' <summary>
  ''' Typed list of workstation-device rows bound to grdDispositivos.
  ''' </summary>
  Public Class DispositivosPuestosList
    Inherits DatosList(Of DispositivosPuestosRow)

  End Class
  ''' <summary>
  ''' Each property pairs a backing field with an l_ flag. Reading a property that was never set
  ''' throws NoInicializado. Setting it marks it initialised and raises the change notification only
  ''' when the value actually differs.
  ''' </summary>
  Public Class DispositivosPuestosRow
    Inherits cRowBase

    Protected _chkDato As Integer
    Protected _ID_Puesto As Integer
    Protected _ID_Dispositivo As Integer
    Protected _ID_Update As Integer
    Protected _TipoDispositivo As Integer
    Protected _NombrePuesto As String
    Protected _NombreDispositivo As String

    Protected l_chkDato As Boolean
    Protected l_ID_Puesto As Boolean
    Protected l_ID_Dispositivo As Boolean
    Protected l_ID_Update As Boolean
    Protected l_TipoDispositivo As Boolean
    Protected l_NombrePuesto As Boolean
    Protected l_NombreDispositivo As Boolean

    Public Sub New()
    End Sub

    Public Property chkDato() As Integer
      Get
        If l_chkDato Then Return _chkDato Else Throw NoInicializado("chkDato")
      End Get
      Set(value As Integer)
        l_chkDato = True
        If _chkDato <> value Then
          _chkDato = value
          OnPropertyChanged("chkDato")
        End If
      End Set
    End Property
    Public Property ID_Puesto() As Integer
      Get
        If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
      End Get
      Set(value As Integer)
        l_ID_Puesto = True
        If _ID_Puesto <> value Then
          _ID_Puesto = value
          OnPropertyChanged("ID_Puesto")
        End If
      End Set
    End Property
    Public Property ID_Dispositivo() As Integer
      Get
        If l_ID_Dispositivo Then Return _ID_Dispositivo Else Throw NoInicializado("ID_Dispositivo")
      End Get
      Set(value As Integer)
        l_ID_Dispositivo = True
        If _ID_Dispositivo <> value Then
          _ID_Dispositivo = value
          OnPropertyChanged("ID_Dispositivo")
        End If
      End Set
    End Property
    Public Property ID_Update() As Integer
      Get
        If l_ID_Update Then Return _ID_Update Else Throw NoInicializado("ID_Update")
      End Get
      Set(value As Integer)
        l_ID_Update = True
        If _ID_Update <> value Then
          _ID_Update = value
          OnPropertyChanged("ID_Update")
        End If
      End Set
    End Property
    Public Property TipoDispositivo() As Integer
      Get
        If l_TipoDispositivo Then Return _TipoDispositivo Else Throw NoInicializado("TipoDispositivo")
      End Get
      Set(value As Integer)
        l_TipoDispositivo = True
        If _TipoDispositivo <> value Then
          _TipoDispositivo = value
          OnPropertyChanged("TipoDispositivo")
        End If
      End Set
    End Property

    ''' <summary>
    ''' String setters compare null-safely: Nothing to Nothing raises nothing, while Nothing to "x"
    ''' and "x" to Nothing both raise the change notification.
    ''' </summary>
    Public Property NombrePuesto() As String
      Get
        If l_NombrePuesto Then Return _NombrePuesto Else Throw NoInicializado("NombrePuesto")
      End Get
      Set(value As String)
        l_NombrePuesto = True
        If _NombrePuesto IsNot Nothing Then
          If Not _NombrePuesto.Equals(value) Then
            _NombrePuesto = value
            OnPropertyChanged("NombrePuesto")
          End If
        Else
          If value IsNot Nothing Then
            _NombrePuesto = value
            OnPropertyChanged("NombrePuesto")
          End If
        End If
      End Set
    End Property
    Public Property NombreDispositivo() As String
      Get
        If l_NombreDispositivo Then Return _NombreDispositivo Else Throw NoInicializado("NombreDispositivo")
      End Get
      Set(value As String)
        l_NombreDispositivo = True
        If _NombreDispositivo IsNot Nothing Then
          If Not _NombreDispositivo.Equals(value) Then
            _NombreDispositivo = value
            OnPropertyChanged("NombreDispositivo")
          End If
        Else
          If value IsNot Nothing Then
            _NombreDispositivo = value
            OnPropertyChanged("NombreDispositivo")
          End If
        End If
      End Set
    End Property
  End Class

#End Region
End Class
