' Edits the InformesCfg records that configure reports: full report models for one report type and
' process, or shared header and footer layouts, with xVars.nTipo choosing which. xVars.oRptForm is
' the report form being configured and must be set before Run, because InitVars builds FichaDB,
' its filter and the option lists from it. The oFichaDB_ and IClaseFicha overrides react to record
' display, state changes, saves and deletes, and they work on rvInformesCfg, a detached copy of
' the current row. The process buttons open the report designer, import and export .repx layouts,
' move the default flag and duplicate records; after saves and on close the report form rereads
' its configuration. In debug sessions against one reports database, layouts that are not
' customised are also mirrored as .repx and .cfg files in a debug folder, and these are kept in
' step on save, rename and delete.
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class cFichaModelos
    Inherits cFichaBase
    Implements IClaseFicha

#Region " Variables "

    ''' <summary>
    ''' Inputs set by the caller before Run: oRptForm is the report form whose InformesCfg rows are
    ''' edited and reloaded, and nTipo picks model, header or footer records, which drives the
    ''' filter, the visible controls and the debug file names.
    ''' </summary>
    Structure sVarsFichaModelos
        <NoDispose()> Dim oRptForm As cReportFormBase
        Dim nTipo As cReportFormBase.eInformesCFG_Tipo
    End Structure
    ''' <summary>
    ''' Read directly in InitVars and FilterFichaDB, so oRptForm must already be assigned when Run
    ''' starts.
    ''' </summary>
    Public xVars As sVarsFichaModelos

    Private oFrmFicha As ReportModelsForm
    Private sqlInformesCfg As InformesCfg_G_SQL
    ''' <summary>
    ''' Snapshot of the current record, refilled by oFichaDB_InitClasesDatos. Design, Personalizado,
    ''' ID_ModeloDesign and the print settings are read from here, so decisions follow the stored
    ''' values and not edits that have not been saved yet.
    ''' </summary>
    Private rvInformesCfg As InformesCfg_G_Row
    ''' <summary>
    ''' Only read on close, where it decides whether the report form frees its memory before
    ''' rereading its configuration.
    ''' </summary>
    Private lDatosCargados As Boolean
    Private cOldInfoAdicional As String
    Private oDAV_CabeceraInforme As cDAV_ModeloInforme
    Private oDAV_PieInforme As cDAV_ModeloInforme
    Private oDAV_ModeloDesign As cDAV_ModeloInforme
    Private ReportForm As cReportFormBase
    ''' <summary>
    ''' evnevioID of the record with the same name on the secondary connection, looked up in
    ''' oFichaDB_ShowFicha. It is reset to 0 for an invalid record, and the remote
    ''' FechaUltimaEdicion update only runs while it is above 0.
    ''' </summary>
    Private nID_InformesCfg_XPSERVER As Int32
    ''' <summary>
    ''' Opened only in debug sessions that edit models on a server other than the one the code tests
    ''' for; otherwise it stays Nothing, and every use sits behind the same condition.
    ''' </summary>
    Private oADO_XPSERVER As cADO
    ''' <summary>
    ''' Friend, so other code in the assembly can switch it; the remote date update in
    ''' ActualizarFichaConDatosDelModelo also requires it to be True.
    ''' </summary>
    Friend Property GuardarFechaUltimaEdicion_XPSERVER As Boolean
    ''' <summary>
    ''' Code/text pairs built from the enum values the report form lists for its process. An empty
    ''' list turns the matching selector into a fixed notice instead of an editor.
    ''' </summary>
    Private oListaGetInfoAdicional As CodigoValorList
    Private oListaGetInfoOcultar As CodigoValorList
    ''' <summary>
    ''' Copied from the lDuplicando argument in oFichaDB_NuevaFicha and read at save time, where a
    ''' new record made by duplication takes the source row's design and print settings.
    ''' </summary>
    Private lDuplicar As Boolean
    ''' <summary>
    ''' Design panel of the designer that is open; it is Nothing outside EditarModelo, which is why
    ''' the Otras opciones handlers check it before use.
    ''' </summary>
    Private Panel As DevExpress.XtraReports.UserDesigner.XRDesignPanel

#End Region

    Private Function IClaseFicha_CanExecute() As Boolean Implements IClaseFicha.CanExecute
        Return True
    End Function

    Public Overloads Sub Run(Optional FrmPadre As VWindowBase = Nothing) Implements IClaseFicha.Run
        ' CanExecute always returns True here, so this early exit, which still fires the close
        ' callback, is not taken.
        If IClaseFicha_CanExecute() = False Then
            WhenClosed_Invoke()
            Exit Sub
        End If

        lFichaDllClasesBase = True
        oFrmFicha = New ReportModelsForm
        Init(Me, oFrmFicha, FrmPadre, False, "getNombre", 1, False, "Abriendo la ficha...")
    End Sub

    Private Sub IClaseFicha_InitVars() Implements IClaseFicha.InitVars
        sqlInformesCfg = New InformesCfg_G_SQL
        rvInformesCfg = New InformesCfg_G_Row

        ' ReportForm and xVars.oRptForm are the same object; both names are used throughout.
        ReportForm = xVars.oRptForm

        oListaGetInfoAdicional = New CodigoValorList
        ' The options are keyed by the report form's Proceso. Each enum value becomes code
        ' Convert.ToInt32(value) with its name as text, so a member X with value 3 gives code 3
        ' and text "X". These codes are what the InfoAdicional field stores, separated by commas.
        If ReportForm.dicOpcionesInfoAdicional.ContainsKey(ReportForm.Proceso) Then
            For Each en As System.Enum In ReportForm.dicOpcionesInfoAdicional(ReportForm.Proceso)
                oListaGetInfoAdicional.AddCodigoValorLista(Convert.ToInt32(en), en.ToString)
            Next en
        End If

        ' Same construction for the InfoOcultar options. The presence of this key also makes
        ' FilterFichaDB exclude hidden models.
        oListaGetInfoOcultar = New CodigoValorList
        If ReportForm.dicOpcionesInfoOcultar.ContainsKey(ReportForm.Proceso) Then
            For Each en As System.Enum In ReportForm.dicOpcionesInfoOcultar(ReportForm.Proceso)
                oListaGetInfoOcultar.AddCodigoValorLista(Convert.ToInt32(en), en.ToString)
            Next en
        End If

        ' The puesto and user of the report form are copied into the record engine before
        ' Configure, which ties it to the InformesCfg table in the cBaseDatosInformes database.
        FichaDB = New cFichaDBBase
        FichaDB.xVars.oColumnsStructure = oColumnsStructureInformes
        FichaDB.xVars.nID_Puesto = ReportForm.xVarsRpt.nID_Puesto
        FichaDB.xVars.nID_Usuario = ReportForm.xVarsRpt.nID_Usuario
        FichaDB.Configure(Me, "InformesCfg", cBaseDatosInformes)
        ' The filter is set before Init, so the very first query already sees only this report's
        ' records.
        With FichaDB
            FilterFichaDB()
            .Init()
        End With

        ' Debug-only mirror: when editing models while connected to a server whose name does not
        ' start with the tested prefix, a second connection to that server is opened.
        ' FechaUltimaEdicion can then be copied to the same-named record there.
        If Aplicacion.IsDebug And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = False And xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
            oADO_XPSERVER = New cADO
            oADO_XPSERVER.OpenConexionServer("DBHOST.EXAMPLE\SQL2014", "DV#00001", "<db-user>", "<db-password>")
        End If
    End Sub

    ''' <summary>
    ''' Builds the record filter. Models are restricted to the report form's TipoInforme and Proceso
    ''' with Tipo = Modelo; headers and footers only by Tipo. It runs again after saves and deletes,
    ''' so it picks up the report form's reread state.
    ''' </summary>
    Private Sub FilterFichaDB()
        Dim cFilter As String
        If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
            cFilter = "InformesCfg.TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND InformesCfg.Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND InformesCfg.Tipo=" & cReportFormBase.eInformesCFG_Tipo.Modelo
        Else
            cFilter = "InformesCfg.Tipo=" & xVars.nTipo
        End If
        ' The exclusion is added only when the process has InfoOcultar options. For
        ' lstModelosOcultos {5, 9} the loop builds ",5,9", Substring(1) drops the leading comma
        ' and the filter gains "NOT IN(5,9)". An empty list adds nothing.
        If ReportForm.dicOpcionesInfoOcultar.ContainsKey(ReportForm.Proceso) Then
            Dim cSQLinID As String
            cSQLinID = ""
            For Each it As Integer In ReportForm.lstModelosOcultos
                cSQLinID &= "," & it
            Next it
            If cSQLinID <> "" Then cFilter &= " AND InformesCfg.evnevioID NOT IN(" & cSQLinID.Substring(1) & ")"
        End If
        FichaDB.Filter = cFilter
    End Sub

    Private Sub IClaseFicha_InitDAVs() Implements IClaseFicha.InitDAVs
        ' One lookup helper per related field, each built for its own Tipo, so the header picker
        ' offers only headers, the footer picker only footers and the model picker only models of
        ' this report form.
        oDAV_CabeceraInforme = New cDAV_ModeloInforme(Me, cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, xVars.oRptForm)
        oDAV_PieInforme = New cDAV_ModeloInforme(Me, cReportFormBase.eInformesCFG_Tipo.PieInforme, xVars.oRptForm)
        oDAV_ModeloDesign = New cDAV_ModeloInforme(Me, cReportFormBase.eInformesCFG_Tipo.Modelo, xVars.oRptForm)
    End Sub

    Private Sub IClaseFicha_CreateHandlers() Implements IClaseFicha.CreateHandlers
        With oFrmFicha
            ' Typing in the name field is echoed live to sayNombre.
            .AutoHandlers.Txt.TextoChanged(AddressOf ChangeNombre, .getNombre)
            .AutoHandlers.Button.Click(AddressOf btnEstadisticas_Click, .btnEstadisticas)
            .AutoHandlers.Button.Click(AddressOf btnJSonFlutter_Click, .btnJSonFlutter)
            ' chkEliminarEnConversion is wired through the button click helper, so each click
            ' writes straight to the database (see chkEliminarEnConversion_Click) instead of
            ' waiting for a save.
            .AutoHandlers.Button.Click(AddressOf chkEliminarEnConversion_Click, .chkEliminarEnConversion)
            .AutoHandlers.Group.ValorChanged(AddressOf optOpcionesCabecera_Changed, .optOpcionesCabecera)
            .AutoHandlers.Group.ValorChanged(AddressOf optOpcionesPie_Changed, .optOpcionesPie)
            .AutoHandlers.Get.Click(AddressOf getInfoAdicional_Click, .getInfoAdicional)
            .AutoHandlers.Get.Click(AddressOf getInfoOcultar_Click, .getInfoOcultar)
        End With
    End Sub

    ''' <summary>
    ''' On close, and only for models, the report form drops loaded data if any, rereads its
    ''' InformesCfg rows and then applies the record shown last, or 0 without a valid record. The
    ''' reread comes first so CFG_Modelo works on current rows, including records created or renamed
    ''' here.
    ''' </summary>
    Private Sub cFichaModelos_EvenRunWhenClosed() Handles Me.EventRunWhenClosed
        If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
            With xVars.oRptForm
                If lDatosCargados Then .LiberarMemoria()
                .LeeInformesCFG()
                .CFG_Modelo(If(FichaDB.IsValidRecord, FichaDB.ID, 0))   'Dejamos el informe con la configuración del modelo actual
                .RefreshStructFieldsInformesCfg()
            End With
        End If
    End Sub

#Region " IClaseFicha "

    ''' <summary>
    ''' BindingNoSave fields are shown but never written by the record engine: the ID, the three
    ''' dates and Defecto. Defecto changes only through the mark-default SQL in the process buttons.
    ''' </summary>
    Private Sub IClaseFicha_BindingControls() Implements IClaseFicha.BindingControls
        Dim sql As InformesCfg_G_SQL = sqlInformesCfg
        With oFrmFicha
            FichaDB.AddBinding(.sayEvnevioID, sql.evnevioID, "N(7)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
            FichaDB.AddBinding(.getFechaAlta, sql.FechaAlta, "D(DDMMAAAA HHMMSS)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
            FichaDB.AddBinding(.getFechaModificacion, sql.FechaModificacion, "D(DDMMAAAA HHMMSS)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
            FichaDB.AddBinding(.getFechaUltimaEdicion, sql.FechaUltimaEdicion, "D(DDMMAAAA HHMMSS)", , , , , cFichaDBBase.eBindingFicha.BindingNoSave)
            FichaDB.AddBinding(.getNombre, sql.Nombre, "C100", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            ' The lookup binds the stored ID_CabeceraInforme but shows the referenced record's
            ' Nombre, resolved through the InformesCfg_CabeceraInforme join and its helper. The
            ' footer and shared-model bindings below work the same way.
            FichaDB.AddBinding(.getCabeceraInforme, sql.ID_CabeceraInforme, "C100", , sql.InformesCfg_CabeceraInforme.Nombre, oDAV_CabeceraInforme, , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.optOpcionesCabecera, sql.OpcionesCabecera, "N(1)", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.getPieInforme, sql.ID_PieInforme, "C100", , sql.InformesCfg_PieInforme.Nombre, oDAV_PieInforme, , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.optOpcionesPie, sql.OpcionesPie, "N(1)", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.getModeloDesign, sql.ID_ModeloDesign, "C100", , sql.InformesCfg_ModeloDesign.Nombre, oDAV_ModeloDesign, , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.getTituloInforme, sql.TituloInforme, "C100", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.optTipoDesign, sql.TipoDesign, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.chkScheduler, sql.Scheduler, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.chkPersonalizado, sql.Personalizado, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.chkBloqueado, sql.Bloqueado, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.chkDefecto, sql.Defecto, "", 2, , , , cFichaDBBase.eBindingFicha.BindingNoSave)
            FichaDB.AddBinding(.chkOrdenForzado, sql.OrdenForzado, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)
            FichaDB.AddBinding(.chkModeloTicadora, sql.ModeloTicadora, "", , , , , cFichaDBBase.eBindingFicha.NoExistControl)

            ' Loaded with the record but not bound to any control, so rvInformesCfg carries them.
            ' The shared model's Design and Personalizado feed HayDiseño_ModeloDesign, export and
            ' the edit checks, and the print fields are copied on duplication.
            FichaDB.AddCampoSinBinding(sql.InformesCfg_ModeloDesign.Design)
            FichaDB.AddCampoSinBinding(sql.InformesCfg_ModeloDesign.Personalizado)
            FichaDB.AddCampoSinBinding(sql.OpcionesImpresion)
            FichaDB.AddCampoSinBinding(sql.OrigenPapel)
            FichaDB.AddCampoSinBinding(sql.CalidadImpresion)
            ' ConfigureControls runs after every binding is registered, since it sets up the
            ' controls from that list.
            FichaDB.ConfigureControls()

            ' AltValue maps each radio button to the stored OpcionesCabecera number 0 to 3. Only 0
            ' (normal) leaves the header picker editable; see optOpcionesCabecera_Changed.
            .radCabeceraNormal.AltValue = 0
            .radCabeceraNinguna.AltValue = 1
            .radCabeceraDocA4.AltValue = 2
            .radCabeceraDocA5.AltValue = 3

            ' Same mapping for OpcionesPie, with the same rule that only 0 keeps the footer picker
            ' editable.
            .radPieNormal.AltValue = 0
            .radPieNinguna.AltValue = 1
            .radPieDocA4.AltValue = 2
            .radPieDocA5.AltValue = 3

            ' The LISTA_IDs tag holds the selected codes as comma-separated text. The visible text
            ' is rebuilt from it, and the save writes the tag, not the text.
            .getInfoAdicional.Tags.AddOrUpdate("LISTA_IDs", "")
            .getInfoOcultar.Tags.AddOrUpdate("LISTA_IDs", "")
        End With
    End Sub

    Private Sub IClaseFicha_AddQuerysFichaDB() Implements IClaseFicha.AddQuerysFichaDB
    End Sub

    ''' <summary>
    ''' The first query is delegated to the inherited PrimeraConsulta, which runs with the filter
    ''' InitVars already set.
    ''' </summary>
    Private Sub IClaseFicha_PrimerQuery() Implements IClaseFicha.PrimerQuery
        PrimeraConsulta()
    End Sub

    Private Sub ChangeNombre(sender As Object, e As VCtxt.TextoChangedEventArgs)
        oFrmFicha.sayNombre.Valor = e.NewText
    End Sub

    ''' <summary>
    ''' Refreshes the controls FichaDB does not bind whenever a record is shown, and clears them
    ''' when there is no valid record, so nothing from the previous record lingers.
    ''' </summary>
    Protected Overrides Sub oFichaDB_ShowFicha()
        If FichaDB.IsValidRecord Then
            ' Only in a debug session on the tested reports database and server: the checkbox
            ' reflects whether the Estadisticas InformesCfg_Borrar table holds a row with this
            ' record's report type, process, model Tipo and name.
            If Aplicacion.IsDebug And cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = True And xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                Dim cSQL As String
                cSQL = "SELECT COUNT(*) FROM Estadisticas..InformesCfg_Borrar WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.Modelo & " AND Nombre=" & oFrmFicha.getNombre.GetStr.ToSQLString
                oFrmFicha.chkEliminarEnConversion.IsChecked = (DatabaseAccess.ReturnSQLInt(cSQL) > 0)
            End If

            If FichaDB.IsViewRecord Then
                ' The "no design" banner appears only when the record has neither its own Design
                ' nor a reference to another model's design.
                rutGeneral.EstadoVisible(Not HayDiseño() AndAlso oFrmFicha.getModeloDesign.Codigo = 0, oFrmFicha.vwmaNoDesign)
                If Aplicacion.IsDebug And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = False And xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                    Dim cSQL As String
                    ' The match on the secondary server uses TipoInforme, Proceso and Nombre
                    ' without Tipo, and TOP 1 picks a single row if several match. A name that is
                    ' not found leaves the ID at whatever ReturnSQLInt returns for no rows.
                    cSQL = "SELECT TOP 1 EvnevioID FROM InformesCfg WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND Nombre=" & oFrmFicha.getNombre.GetStr.ToSQLString
                    nID_InformesCfg_XPSERVER = oADO_XPSERVER.ReturnSQLInt(cSQL)
                End If

                If oListaGetInfoAdicional.Count > 0 Then
                    ' The tag comes from the stored row and the text is rebuilt from it. When the
                    ' process has no options, the notice set while the form opens is left in
                    ' place.
                    oFrmFicha.getInfoAdicional.Tags("LISTA_IDs") = rvInformesCfg.InfoAdicional
                    oFrmFicha.getInfoAdicional.Valor = CrearListaOpcionesInfoAdicionalTexto(rvInformesCfg.InfoAdicional)
                End If

                If oListaGetInfoOcultar.Count > 0 Then
                    oFrmFicha.getInfoOcultar.Tags("LISTA_IDs") = rvInformesCfg.InfoOcultar
                    oFrmFicha.getInfoOcultar.Valor = CrearListaOpcionesInfoOcultarTexto(rvInformesCfg.InfoOcultar)
                End If
            End If
        Else
            ' Without a valid record the debug checkbox, the banner and the remote ID are reset,
            ' so no later remote update can target the previous record.
            oFrmFicha.chkEliminarEnConversion.IsChecked = False
            rutGeneral.EstadoVisible(False, oFrmFicha.vwmaNoDesign)
            nID_InformesCfg_XPSERVER = 0
            ' The selectors are only cleared in view mode, so a new record being entered keeps
            ' what oFichaDB_NuevaFicha left.
            If FichaDB.IsViewRecord Then
                If oListaGetInfoAdicional.Count > 0 Then
                    oFrmFicha.getInfoAdicional.Tags("LISTA_IDs") = ""
                    oFrmFicha.getInfoAdicional.BorrarValor()
                End If

                If oListaGetInfoOcultar.Count > 0 Then
                    oFrmFicha.getInfoOcultar.Tags("LISTA_IDs") = ""
                    oFrmFicha.getInfoOcultar.BorrarValor()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the record stores its own layout. A record that only points at a shared model
    ''' returns False here; its layout is checked by HayDiseño_ModeloDesign.
    ''' </summary>
    Private Function HayDiseño() As Boolean
        Return rvInformesCfg.Design IsNot Nothing
    End Function

    ''' <summary>
    ''' Checks the Design of the model referenced by ID_ModeloDesign, which comes in through the
    ''' unbound InformesCfg_ModeloDesign.Design field.
    ''' </summary>
    Private Function HayDiseño_ModeloDesign() As Boolean
        Return rvInformesCfg.InformesCfg_ModeloDesign.Design IsNot Nothing
    End Function

    Protected Overrides Sub LoadControlsInRunTime()
        With oFrmFicha
            ' Header, footer and title controls only matter for models; header and footer records
            ' collapse them.
            rutGeneral.EstadoVisibleCollapsed(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo, .gbCabecera, .gbPie, .getPieInforme, .lblTituloInforme, .getTituloInforme)
            rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsDebug And cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = True And xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo, .chkEliminarEnConversion)
            ' The shared-model group is shown only for processes the report form marks as sharing
            ' models.
            rutGeneral.EstadoVisibleCollapsed(xVars.oRptForm.EsProcesoQueComparteModelos(xVars.oRptForm.Proceso), .gbxModeloDesign)
            rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsDebug, .lblInfoOcultar, .getInfoOcultar)
            ' This runs after the earlier call for chkEliminarEnConversion, so that checkbox and
            ' optTipoDesign end up collapsed whatever the earlier test decided.
            rutGeneral.EstadoVisibleCollapsed(False, .optTipoDesign, .chkEliminarEnConversion)
            rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsDebug AndAlso xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo, oFrmFicha.btnEstadisticas)
            ' The JSON export button also needs the computer name to match a single name, on top
            ' of debug mode and model records.
            rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsDebug AndAlso xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo AndAlso My.Computer.Name.ToUpper = "DEVPC01", oFrmFicha.btnJSonFlutter)
        End With
    End Sub

    Protected Overrides Sub oFichaDB_CambiarEstadoControles(nEstado As cFichaDBBase.eCambiarEstadoControles, oControl As EvnevioCtls.IEvnevioCtls)
        With oFrmFicha
            ' Work done only while the form opens: the window title for header and footer records,
            ' and selectors left as read-only text, showing a notice when the process offers no
            ' options.
            If nEstado = cFichaDBBase.eCambiarEstadoControles.Abriendo Then
                If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme Then
                    oFrmFicha.Title = "Cabeceras de informe"
                ElseIf xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.PieInforme Then
                    oFrmFicha.Title = "Pies de informe"
                End If

                .getInfoAdicional.IsEditMode = False
                If oListaGetInfoAdicional.Count = 0 Then
                    rutGeneral.EstadoList(False, .getInfoAdicional)
                    .getInfoAdicional.Valor = "(No hay opciones para este proceso de informes)"
                End If

                .getInfoOcultar.IsEditMode = False
                If oListaGetInfoOcultar.Count = 0 Then
                    rutGeneral.EstadoList(False, .getInfoOcultar)
                    .getInfoOcultar.Valor = "(No hay opciones para este proceso de informes)"
                End If
            Else
                ' On later state changes, in the tested debug environment, the conversion checkbox
                ' is only usable on a valid record in view mode, because it writes immediately.
                If Aplicacion.IsDebug And cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = True Then
                    rutGeneral.EstadoEnabled(FichaDB.IsViewRecord And FichaDB.IsValidRecord, .chkEliminarEnConversion)
                End If
            End If

            If FichaDB.IsViewRecord Then
                If FichaDB.IsValidRecord Then
                    ' Delete is allowed only for customised records (Personalizado = 1) or in
                    ' debug mode.
                    .Ctls.Ficha.Button(VCficha.eBotones.Borrar).IsEnabled = (rvInformesCfg.Personalizado = 1 Or Aplicacion.IsDebug())
                End If
            Else
                ' Defecto is never editable by hand; only the mark-default buttons change it.
                .chkPersonalizado.IsEnabled = Aplicacion.IsDebug
                .chkDefecto.IsEnabled = False
                If FichaDB.IsEditRecord OrElse FichaDB.IsNewRecord Then
                    ' Not (Not IsNew AndAlso Personalizado <> 1) equals IsNew OrElse Personalizado
                    ' = 1. Editing a record that is not customised, outside debug, gives False and
                    ' the name stays read-only; a new record gives True.
                    rutGeneral.EstadoEdit(Not (Not FichaDB.IsNewRecord AndAlso rvInformesCfg.Personalizado <> 1) OrElse Aplicacion.IsDebug, .getNombre)
                    rutGeneral.EstadoEnabled(Not (Not FichaDB.IsNewRecord AndAlso rvInformesCfg.Personalizado <> 1) OrElse Aplicacion.IsDebug, .optTipoDesign, .chkOrdenForzado, .chkModeloTicadora)
                End If
            End If

            If nEstado = cFichaDBBase.eCambiarEstadoControles.CambiandoEstadoFicha Then
                ' The selectors become editable only on state changes and only outside view mode;
                ' their popups change just the tag, which is saved in GuardarFichaBegin.
                .getInfoAdicional.IsEditMode = Not FichaDB.IsViewRecord
                .getInfoOcultar.IsEditMode = Not FichaDB.IsViewRecord
            End If

            ' This reads as ((valid or new) and customised, or debug) and (new, or not valid, or
            ' no own design). An existing valid record that has its own Design therefore keeps the
            ' shared-model picker read-only even in debug, so a record is not switched to a shared
            ' design from here while it holds one.
            rutGeneral.EstadoEdit(((FichaDB.IsValidRecord OrElse FichaDB.IsNewRecord) AndAlso .chkPersonalizado.ValorAsBoolean OrElse Aplicacion.IsDebug) AndAlso (Not (Not FichaDB.IsNewRecord AndAlso FichaDB.IsValidRecord) OrElse Not HayDiseño), .getModeloDesign)

            ' The "locked" banner follows the Personalizado checkbox: it shows for records that
            ' are not customised.
            rutGeneral.EstadoVisible(Not .chkPersonalizado.ValorAsBoolean, .vwmaLocked)
            ' Bloqueado can be changed only while editing or creating, with ModoDepuracion on, and
            ' only on new or customised records.
            rutGeneral.EstadoEnabled(Not FichaDB.IsViewRecord AndAlso (Aplicacion.ModoDepuracion AndAlso (FichaDB.IsNewRecord OrElse .chkPersonalizado.ValorAsBoolean)), .chkBloqueado)
        End With
    End Sub

    ''' <summary>
    ''' Refills rvInformesCfg from the record engine's current row, or as an empty row when there is
    ''' none.
    ''' </summary>
    Protected Overrides Sub oFichaDB_InitClasesDatos()
        Dim row As DataRow
        row = FichaDB.GetRowTablaFicha
        If row IsNot Nothing Then
            ' Copying the table detaches the snapshot from FichaDB's table, so later changes to
            ' that table do not alter rvInformesCfg. ElementAtOrDefault(0) gives Nothing if the
            ' copy has no rows.
            Dim oPrimeraFila As DataRow = row.Table.Copy.AsEnumerable.ElementAtOrDefault(0)
            rvInformesCfg.Init(oPrimeraFila)
        Else
            rvInformesCfg.Init()
        End If
        ' The report form's scheduler flag is updated only for a valid record, taken from the
        ' stored Scheduler = 1.
        If FichaDB.IsValidRecord Then Me.ReportForm.EsScheduler = (rvInformesCfg.Scheduler = 1)
    End Sub

    ''' <summary>
    ''' Before the model lookup runs, its helper is limited to shared models. While editing, the
    ''' record itself is excluded, so a record cannot point at its own design.
    ''' </summary>
    Private Sub IFormWithDAVs_GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) Implements IFormWithDAVs.GetVarsForDAVs
        Dim cName As String = CType(oControl, IEvnevioBaseCtl).Name
        If cName = oFrmFicha.getModeloDesign.Name Then
            With oDAV_ModeloDesign.xFiltros
                .lModeloCompartido = True
                If FichaDB.IsEditRecord Then .nID_ModeloExcluir = FichaDB.ID
            End With
        End If
    End Sub

    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean,
                                eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IFormWithDAVs.ValidarControles
    End Sub

    Private Sub IFormWithDAVs_PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IFormWithDAVs.PostValidacionControles
    End Sub

    ''' <summary>
    ''' Outside debug, and always when duplicating, a new record gets Personalizado = 1 as its
    ''' default. A plain new record in debug starts without that default, which is how layouts that
    ''' are not customised are created.
    ''' </summary>
    Protected Overrides Sub oFichaDB_BeforeNuevaFicha(ByRef lCancel As Boolean, ByVal lDuplicando As Boolean)
        If Not Aplicacion.IsDebug OrElse lDuplicando Then
            FichaDB.AddNuevoDefaults(oFrmFicha.chkPersonalizado, 1, False, Not Aplicacion.IsDebug)
        End If
    End Sub

    ''' <summary>
    ''' The duplication flag is kept for GuardarFichaBegin.
    ''' </summary>
    Protected Overrides Sub oFichaDB_NuevaFicha(ByVal lDuplicando As Boolean)
        lDuplicar = lDuplicando
        If Aplicacion.IsDebug And cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = True Then
            oFrmFicha.chkEliminarEnConversion.IsChecked = False
        End If

        ' A duplicate drops the shared-model reference, since the save copies the layout into the
        ' new record. A plain new record instead clears both option selectors and their tags.
        If lDuplicando Then
            oFrmFicha.getModeloDesign.BorrarValor()
        Else
            If oListaGetInfoAdicional.Count > 0 Then
                oFrmFicha.getInfoAdicional.Tags("LISTA_IDs") = ""
                oFrmFicha.getInfoAdicional.BorrarValor()
            End If

            If oListaGetInfoOcultar.Count > 0 Then
                oFrmFicha.getInfoOcultar.Tags("LISTA_IDs") = ""
                oFrmFicha.getInfoOcultar.BorrarValor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run before saving. Errors found by the first block stop the save before any question
    ''' is asked.
    ''' </summary>
    Protected Overrides Sub oFichaDB_GuardarFichaComprobaciones()
        With oFrmFicha.Validations.Begin
            .TestNombre(oFrmFicha.getNombre)
            ' The debug and export file names join report type, process and name with "$", as in
            ' "3$12$Name", so a "$" in the name would blur those separators.
            If oFrmFicha.getNombre.GetStr.Contains("$") Then .RegistrarError(oFrmFicha.getNombre, "El nombre no puede contener el símbolo <B>$</B>.")
            If .HayAlgunError Then Exit Sub
            ' Choosing a shared model for an edited record that has its own design asks for
            ' confirmation, because GuardarFichaBegin then sets Design to NULL.
            If FichaDB.IsEditRecord AndAlso oFrmFicha.getModeloDesign.Codigo > 0 AndAlso HayDiseño() Then
                .Preguntar(oFrmFicha.getModeloDesign, "ModeloDesign", "Si utiliza el diseño de otro modelo se eliminará el diseño de esta ficha.", VC_Mensaje.eBotones.SiNo)
            End If
        End With
        ' The name must be unique within FichaDB.Filter, that is among models of the same report
        ' type and process, or among records of the same Tipo.
        FichaDB.AddComprobarCampoRepetido("Nombre", oFrmFicha.getNombre, FichaDB.Filter)
        FichaDB.ExecuteComprobarCampoRepetido(oFrmFicha.Validations)
        oFrmFicha.Validations.End()
    End Sub

    Protected Overrides Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByRef lError As Boolean, ByRef cError As String)
        With FichaDB
            Dim cSQL As String
            ' New records get Tipo, and models also get TipoInforme and Proceso, because these
            ' fields are not bound to controls but are what FilterFichaDB selects on.
            If .IsNewRecord Then
                .AddUpdate("Tipo", xVars.nTipo)
                If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                    .AddUpdate("TipoInforme", xVars.oRptForm.nTipoInforme)
                    .AddUpdate("Proceso", xVars.oRptForm.nTipoProcesoRpt)
                End If
                ' Duplication path: the layout and print settings come from the source row, whose
                ' values rvInformesCfg still holds while the new record is saved.
                If lDuplicar Then
                    If HayDiseño() Then
                        Dim s As New InformesCfg_G_SQL
                        s.SELEC(s.Design)
                        s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.evnevioID))
                        cSQL = s.GetSQL()
                        ' The value is the text of a SELECT on the source row's evnevioID, so the
                        ' design comes from the stored row and not from the bytes held in memory.
                        .AddUpdate(sqlInformesCfg.Design, cSQL, True)
                        s.SELEC(s.AdapterConfig)
                        s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.evnevioID))
                        cSQL = s.GetSQL()
                        .AddUpdate(sqlInformesCfg.AdapterConfig, cSQL, True)
                        ' 1/1/1753 is the smallest SQL Server datetime and marks a layout that was
                        ' never edited. A copy of such a row keeps that mark; any other copy is
                        ' stamped with the current time.
                        .AddUpdate("FechaUltimaEdicion", If(rvInformesCfg.FechaUltimaEdicion = #1/1/1753#, #1/1/1753#, Date.Now))
                    ElseIf oFrmFicha.getModeloDesign.Codigo = 0 AndAlso rvInformesCfg.ID_ModeloDesign > 0 Then
                        Dim s As New InformesCfg_G_SQL
                        s.SELEC(s.Design)
                        s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.ID_ModeloDesign))
                        cSQL = s.GetSQL()
                        .AddUpdate("Design", cSQL, True)
                        s.SELEC(s.AdapterConfig)
                        s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.ID_ModeloDesign))
                        cSQL = s.GetSQL()
                        .AddUpdate("AdapterConfig", cSQL, True)
                        .AddUpdate("FechaUltimaEdicion", Date.Now)
                    End If
                    ' Print, paper and margin settings are copied from the source row in both
                    ' duplication cases, because they are not bound to controls.
                    .AddUpdate(sqlInformesCfg.OpcionesImpresion, rvInformesCfg.OpcionesImpresion)
                    .AddUpdate(sqlInformesCfg.OrigenPapel, rvInformesCfg.OrigenPapel)
                    .AddUpdate(sqlInformesCfg.CalidadImpresion, rvInformesCfg.CalidadImpresion)
                    .AddUpdate(sqlInformesCfg.AnchoPapel, rvInformesCfg.AnchoPapel)
                    .AddUpdate(sqlInformesCfg.LargoPapel, rvInformesCfg.LargoPapel)
                    .AddUpdate(sqlInformesCfg.MargenIzquierdo, rvInformesCfg.MargenIzquierdo)
                    .AddUpdate(sqlInformesCfg.MargenDerecho, rvInformesCfg.MargenDerecho)
                    .AddUpdate(sqlInformesCfg.MargenSuperior, rvInformesCfg.MargenSuperior)
                    .AddUpdate(sqlInformesCfg.MargenInferior, rvInformesCfg.MargenInferior)
                End If
            Else
                ' Changing the customised flag on an existing record moves it in or out of the
                ' debug file mirror. Becoming customised deletes the files under the stored name;
                ' losing the flag writes them, since GuardarFicheroParaConversionDebug only writes
                ' for records that are not customised.
                If rvInformesCfg.Personalizado = 0 And oFrmFicha.chkPersonalizado.ValorAsBoolean Then
                    BorrarFicheroParaConversionDebug(rvInformesCfg.Nombre)
                ElseIf rvInformesCfg.Personalizado = 1 And Not oFrmFicha.chkPersonalizado.ValorAsBoolean Then
                    GuardarFicheroParaConversionDebug()
                End If

                ' Switching to a shared model while holding an own layout clears Design with a
                ' separate UPDATE, and for records that are not customised also removes the debug
                ' files.
                If oFrmFicha.getModeloDesign.Codigo > 0 AndAlso HayDiseño() Then
                    cSQL = "UPDATE " & xTablas.InformesCFG & " SET Design=NULL WHERE evnevioID=" & FichaDB.ID
                    FichaDB.AddSQLUpdate(cSQL)
                    If rvInformesCfg.Personalizado = 0 Then BorrarFicheroParaConversionDebug(rvInformesCfg.Nombre)
                End If
                ' Dropping the shared-model reference copies that model's layout, adapter
                ' configuration and print settings into this record, so it keeps the design it was
                ' using.
                If oFrmFicha.getModeloDesign.Codigo = 0 AndAlso rvInformesCfg.ID_ModeloDesign > 0 Then
                    Dim s As New InformesCfg_G_SQL
                    s.SELEC(s.Design)
                    s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.ID_ModeloDesign))
                    cSQL = s.GetSQL()
                    .AddUpdate("Design", cSQL, True)
                    s.SELEC(s.AdapterConfig)
                    s.WHERE(s.evnevioID.IGUAL(rvInformesCfg.ID_ModeloDesign))
                    cSQL = s.GetSQL()
                    .AddUpdate("AdapterConfig", cSQL, True)
                    .AddUpdate(sqlInformesCfg.OpcionesImpresion, rvInformesCfg.OpcionesImpresion)
                    .AddUpdate(sqlInformesCfg.OrigenPapel, rvInformesCfg.OrigenPapel)
                    .AddUpdate(sqlInformesCfg.CalidadImpresion, rvInformesCfg.CalidadImpresion)
                    .AddUpdate("FechaUltimaEdicion", Date.Now)
                End If
            End If
            ' Both tags are written on every save, new or edited, so the stored codes always match
            ' the selectors.
            .AddUpdate("InfoAdicional", oFrmFicha.getInfoAdicional.Tags("LISTA_IDs"))
            .AddUpdate("InfoOcultar", oFrmFicha.getInfoOcultar.Tags("LISTA_IDs"))
        End With
    End Sub

    ''' <summary>
    ''' drDatos' Nombre is passed as the old name. The rename does nothing when it equals the
    ''' current name, so only an actual rename moves files.
    ''' </summary>
    Protected Overrides Sub oFichaDB_PostGuardarFicha(drDatos As DataRow, nEstadoFichaAntesGuardar As cFichaDBBase.eEstadoFicha)
        If nEstadoFichaAntesGuardar = cFichaDBBase.eEstadoFicha.EditRecord Then
            RenombrarFicheroParaConversionDebug(RowStr(drDatos, "Nombre"))
        End If
        ' For models the report form rereads its rows and reapplies its current model, so the
        ' saved changes take effect at once; the filter is then rebuilt.
        If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
            ReportForm.LeeInformesCFG()
            xVars.oRptForm.CFG_Modelo()
        End If
        FilterFichaDB()
    End Sub

    Protected Overrides Sub oFichaDB_BeforeBorrarFicha(ByRef lCancel As Boolean, ByRef cTextoMsgBorrado As String, ByRef cTextoChkMsgBorrado As String, ByRef lMostrarMensajeBorrado As Boolean)
        ' Deleting a record that is not customised needs explicit confirmation; answering no
        ' cancels the delete.
        If rvInformesCfg.Personalizado = 0 Then
            lCancel = Not YN_Message("¡¡¡OJO!!! Estas intentando borrar un modelo NO personalizado<BR>¿Realmente deseas eliminarlo?", "Advertencia", VC_Mensaje.eBotones.SiNo, VC_Mensaje.eIconos.Warning)
            If lCancel Then Exit Sub
        End If

        ' A locked record is never deleted from here, whatever the customised flag or debug mode.
        If oFrmFicha.chkBloqueado.ValorAsBoolean Then
            OK_Message("El diseño está <B>Bloqueado</B> y esta ficha solo puede ser eliminada por Evnevio Soft.")
            lCancel = True
            Exit Sub
        End If
    End Sub

    Protected Overrides Sub oFichaDB_BorrarFicha(ByRef lBorrarRegistroDefinitivamente As Boolean)
        ' ModelosInforme_CanBeDelete returns a message when the record is still in use and an
        ' empty string when it is free; a message stops the delete.
        Dim cError As String = cDeletes.ModelosInforme_CanBeDelete(FichaDB.ID, xVars.oRptForm, xVars.nTipo)
        If cError <> "" Then
            OK_Message(cError, "Imposible borrar ficha usada", , VC_Mensaje.eIconos.Stop)
            Exit Sub
        End If
        ' Only a successful delete marks the row for permanent removal and deletes the debug
        ' files, named from the name field still shown.
        If cDeletes.ModelosInforme_Delete(FichaDB.ID, xVars.oRptForm, FichaDB) Then
            lBorrarRegistroDefinitivamente = True
            BorrarFicheroParaConversionDebug()
        End If
        ' When the deleted record is the model selected in the report control, the report form
        ' rereads its rows and falls back to model 0, and the filter is rebuilt.
        If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo AndAlso FichaDB.ID = xVars.oRptForm.rptControl.getModelo.Codigo Then
            xVars.oRptForm.LeeInformesCFG()
            xVars.oRptForm.CFG_Modelo(0)
            FilterFichaDB()
        End If
    End Sub

    ''' <summary>
    ''' Only option 0 allows picking a header record; any other option makes the picker read-only
    ''' and, while editing, clears the header already chosen.
    ''' </summary>
    Private Sub optOpcionesCabecera_Changed(sender As Object, e As VCgroup.ValorChangedEventArgs)
        With oFrmFicha
            rutGeneral.EstadoEdit(.optOpcionesCabecera.AltValue = 0, .getCabeceraInforme)
            If FichaDB.IsEditRecord And .optOpcionesCabecera.AltValue <> 0 Then
                .getCabeceraInforme.BorrarValor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same rule for footers: option 0 allows a footer record, and any other value clears and locks
    ''' the picker while editing.
    ''' </summary>
    Private Sub optOpcionesPie_Changed(sender As Object, e As VCgroup.ValorChangedEventArgs)
        With oFrmFicha
            rutGeneral.EstadoEdit(.optOpcionesPie.AltValue = 0, .getPieInforme)
            If FichaDB.IsEditRecord And .optOpcionesPie.AltValue <> 0 Then
                .getPieInforme.BorrarValor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles the extra form buttons. The index is cast to eBtnModelosInformes, and each case
    ''' checks its own preconditions before taking locks.
    ''' </summary>
    Protected Overrides Sub oFichaDB_ProcesosBotonesFicha(nIndice As Integer)
        Select Case CType(nIndice, cProcesosBotones.eBtnModelosInformes)
            Case cProcesosBotones.eBtnModelosInformes.ModificarModelo
                ' Outside debug, a record that uses a shared model which is not customised cannot
                ' open the designer.
                If oFrmFicha.getModeloDesign.Codigo > 0 AndAlso Not Aplicacion.IsDebug AndAlso rvInformesCfg.InformesCfg_ModeloDesign.Personalizado = 0 Then
                    OK_Message("El diseño que utiliza este modelo <B>NO es personalizado</B> por lo que no puede editarlo.")
                    Exit Sub
                End If
                If oFrmFicha.chkBloqueado.ValorAsBoolean Then
                    OK_Message("El diseño está <B>Bloqueado</B> y solo puede ser modificado por Evnevio Soft.")
                    Exit Sub
                End If
                Dim lEstablecerModeloCopia As Boolean
                Dim lCopiarCabecera As Boolean
                Dim lCancelada As Boolean
                ' The initial-layout prompt appears only for a model with no own layout and no
                ' shared reference, and only while the report form has a current configuration row
                ' that holds a layout. Cancel leaves without taking any lock.
                If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo AndAlso Not HayDiseño() AndAlso rvInformesCfg.ID_ModeloDesign = 0 AndAlso xVars.oRptForm.nRowInformesCfg <> -1 AndAlso xVars.oRptForm.tvInformesCFG(xVars.oRptForm.nRowInformesCfg).Modelo IsNot Nothing Then
                    Using msg As New VC_Mensaje
                        With msg
                            .Botones = VC_Mensaje.eBotones.RadioButtons
                            .Titulo = "Diseño inicial"
                            .Texto = "Elija el diseño inicial:"
                            .Icono = VC_Mensaje.eIconos.Question
                            .AddOpcion(String.Format("El modelo seleccionado actualmente ({0})", xVars.oRptForm.rptControl.getModelo.GetStr))
                            .AddOpcion("Diseño vacío")
                            .ValorRadioButtons = VC_Mensaje.eRadioButtons.Button1
                            If .Run = VC_Mensaje.eRadioResult.Cancelar Then Exit Sub
                            ' Button1 copies the model currently selected in the report form.
                            ' Button2, the empty layout, sets lCopiarCabecera, which later only
                            ' marks the designer as changed so closing offers to save.
                            lEstablecerModeloCopia = .ValorRadioButtons = VC_Mensaje.eRadioButtons.Button1
                            lCopiarCabecera = .ValorRadioButtons = VC_Mensaje.eRadioButtons.Button2
                            If lEstablecerModeloCopia Then
                                xVars.oRptForm.LeeInformesCFG()
                                xVars.oRptForm.SelectModelo(0, True)
                            End If
                        End With
                    End Using
                Else
                    ' In debug, for a record that is not customised and has been edited at least
                    ' once, the layout is compared with its mirror file.
                    If Aplicacion.IsDebug AndAlso Not oFrmFicha.chkPersonalizado.ValorAsBoolean AndAlso oFrmFicha.getFechaUltimaEdicion.GetDate <> #1/1/1753# Then
                        Dim cNombreFicheroCFG As String
                        If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                            cNombreFicheroCFG = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & oFrmFicha.getNombre.GetStr
                        Else
                            cNombreFicheroCFG = If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P") & "$" & oFrmFicha.getNombre.GetStr
                        End If
                        ' The file's write time, minus 30 seconds, is compared with
                        ' FechaUltimaEdicion. With an edit date of 10:00:00, a file written at
                        ' 10:00:20 gives 09:59:50 and no prompt, while one written at 10:01:00
                        ' gives 10:00:30 and asks first. A missing file reports a 1601 time and
                        ' never prompts.
                        If My.Computer.FileSystem.GetFileInfo(xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG & ".repx").LastWriteTime.AddSeconds(-30) > oFrmFicha.getFechaUltimaEdicion.GetDate Then
                            If Not YN_Message("El fichero es más moderno que el diseño almacenado en la base de datos del IDE<BR>¿Deseas continuar?",,
                                           VC_Mensaje.eBotones.SiNo, VC_Mensaje.eIconos.Question) Then Exit Sub
                        End If
                    End If
                End If
                ' Editing needs a lock on this record; if the lock is refused nothing is loaded.
                ' It is released after the editor closes.
                If DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, True, "InformesCfg", FichaDB.ID) Then
                    Select Case xVars.nTipo
                        Case cReportFormBase.eInformesCFG_Tipo.Modelo
                            If lEstablecerModeloCopia Then
                                ' The chosen copy is loaded with the source row's evnevioID.
                                xVars.oRptForm.LoadModelo(xVars.oRptForm.tvInformesCFG(xVars.oRptForm.nRowInformesCfg).Modelo, ,,,, cReportFormBase.eTipoModeloVacio.Contenido, xVars.oRptForm.tvInformesCFG(xVars.oRptForm.nRowInformesCfg).evnevioID)
                            ElseIf rvInformesCfg.ID_ModeloDesign = 0 Then
                                ' A record with its own layout, or none at all, loads its own
                                ' Design with its own evnevioID.
                                xVars.oRptForm.LoadModelo(rvInformesCfg.Design,,,,, cReportFormBase.eTipoModeloVacio.Contenido, rvInformesCfg.evnevioID)
                            Else
                                ' A shared layout is edited in place, so its record is also
                                ' locked. If that lock fails the edit is cancelled, and only this
                                ' record's lock is released.
                                If DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, True, "InformesCfg", rvInformesCfg.ID_ModeloDesign) Then
                                    xVars.oRptForm.LoadModelo(rvInformesCfg.InformesCfg_ModeloDesign.Design,,,,, cReportFormBase.eTipoModeloVacio.Contenido, rvInformesCfg.ID_ModeloDesign)
                                Else
                                    lCancelada = True
                                End If
                            End If
                        Case cReportFormBase.eInformesCFG_Tipo.CabeceraInforme
                            If HayDiseño() Then
                                xVars.oRptForm.LoadModelo(rvInformesCfg.Design,,,,, cReportFormBase.eTipoModeloVacio.Cabecera, rvInformesCfg.evnevioID)
                            Else
                                ' A header or footer without a layout starts from an empty header
                                ' or footer, flagged so the designer starts as changed.
                                lCopiarCabecera = True
                                xVars.oRptForm.LoadModelo(Nothing,,,,, cReportFormBase.eTipoModeloVacio.Cabecera)
                            End If
                        Case cReportFormBase.eInformesCFG_Tipo.PieInforme
                            If HayDiseño() Then
                                xVars.oRptForm.LoadModelo(rvInformesCfg.Design,,,,, cReportFormBase.eTipoModeloVacio.Pie, rvInformesCfg.evnevioID)
                            Else
                                lCopiarCabecera = True
                                xVars.oRptForm.LoadModelo(Nothing,,,,, cReportFormBase.eTipoModeloVacio.Pie)
                            End If
                    End Select
                    Dim lDisenioModificado As Boolean
                    If Not lCancelada Then
                        ' Only a saved design updates the record: the date, a refresh, the debug
                        ' mirror and the delegation configuration. The report form is reread in
                        ' every case.
                        EditarModelo(lEstablecerModeloCopia, lDisenioModificado, lCopiarCabecera)
                        If lDisenioModificado Then
                            ActualizarFichaConDatosDelModelo()
                            FichaDB.FichaRefresh()
                            GuardarFicheroParaConversionDebug()
                            ActualizarModificacionesCfg()
                        End If
                        ' The shared record's lock is released only on this non-cancelled path; a
                        ' failed second lock never took it.
                        If rvInformesCfg.ID_ModeloDesign > 0 Then
                            DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, False, "InformesCfg", rvInformesCfg.ID_ModeloDesign)
                        End If
                        xVars.oRptForm.LeeInformesCFG()
                        xVars.oRptForm.SelectModelo(0, True)
                    End If
                    DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, False, "InformesCfg", FichaDB.ID)
                End If
            Case cProcesosBotones.eBtnModelosInformes.Importar
                ' Import writes into this record's own Design, so records that use a shared model
                ' are refused.
                If oFrmFicha.getModeloDesign.Codigo > 0 Then
                    OK_Message("No puede importar un diseño de informe porque este modelo utiliza el diseño de otro modelo")
                    Exit Sub
                End If
                If oFrmFicha.chkBloqueado.ValorAsBoolean Then
                    OK_Message("El diseño está <B>Bloqueado</B> y solo puede ser modificado por Evnevio Soft.")
                    Exit Sub
                End If
                ' An existing own layout is overwritten only after confirmation.
                If HayDiseño() Then
                    If Not YN_Message("Ya existía un diseño para el informe.<BR>¿Desea sobrescribirlo?",,
                                           VC_Mensaje.eBotones.SiNo, VC_Mensaje.eIconos.Question) Then Exit Sub
                End If
                If DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, True, "InformesCfg", FichaDB.ID) Then
                    Dim FDG As New Microsoft.Win32.OpenFileDialog()
                    FDG.Filter = "Modelos de informe (*.repx)|*.repx|Todos los archivos (*.*)|*.*"
                    FDG.Title = "Selección de fichero"
                    FDG.Multiselect = False
                    If FDG.ShowDialog.Value Then
                        Dim lDisenioModificado As Boolean
                        Try
                            ' The file is loaded with ID 0, so EditarModelo saves into this
                            ' record. The next call applies the .cfg file next to the .repx
                            ' without touching the edit date.
                            xVars.oRptForm.LoadModelo(Nothing, FDG.FileName,,,, cReportFormBase.eTipoModeloVacio.Contenido, 0)
                            ActualizarFichaConDatosDelModelo(FDG.FileName, False)
                            FichaDB.FichaRefresh()
                            ' The copy flag opens the designer as changed, so the imported layout
                            ' can be saved. The second update only stamps the date, since the cfg
                            ' values were already applied.
                            EditarModelo(True, lDisenioModificado, False)
                            If lDisenioModificado Then
                                ActualizarFichaConDatosDelModelo("", True, False)
                                FichaDB.FichaRefresh()
                                GuardarFicheroParaConversionDebug()
                                ActualizarModificacionesCfg()
                            End If
                            xVars.oRptForm.LeeInformesCFG()
                            xVars.oRptForm.SelectModelo(0, True)
                        Catch ex As Exception
                            Dim cTexto As String = String.Format("Se ha producido un error importando el modelo.<BR><BR>{0}", ex.Message)
                            OK_Message(cTexto, "Error al importar el modelo", VC_Mensaje.eBotones.OK, VC_Mensaje.eIconos.Error)
                            oFrmFicha.EnabledWindow(True, True)
                        End Try
                    End If

                    DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Ficha, False, "InformesCfg", FichaDB.ID)
                End If
            Case cProcesosBotones.eBtnModelosInformes.Exportar
                ' Export needs a layout, preferably the record's own and otherwise the shared
                ' model's.
                If Not HayDiseño() AndAlso Not HayDiseño_ModeloDesign() Then
                    OK_Message("No puede exportar el modelo de informe porque el diseño no se ha establecido aún", "No se puede exportar",, VC_Mensaje.eIconos.Stop)
                    Exit Sub
                End If
                Dim SFD As New Microsoft.Win32.SaveFileDialog()
                With SFD
                    .Filter = "Modelos de informe (*.repx)|*.repx"
                    .Title = "Indique el fichero del informe"
                    If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                        ' Suggested name, for example "3$12$USR$Name" for a customised model of
                        ' report type 3 and process 12. Headers and footers start with "C$" or
                        ' "P$".
                        .FileName = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & If(oFrmFicha.chkPersonalizado.IsChecked.GetValueOrDefault = True, "USR$", "") & oFrmFicha.getNombre.GetStr
                    Else
                        .FileName = If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P") & "$" & If(oFrmFicha.chkPersonalizado.IsChecked.GetValueOrDefault = True, "USR$", "") & oFrmFicha.getNombre.GetStr
                    End If
                End With
                If SFD.ShowDialog.Value Then
                    Dim f As System.IO.FileStream = New IO.FileStream(SFD.FileName, IO.FileMode.Create)
                    Dim b() As Byte
                    ' The bytes are written as stored, just as VerTextoDesign reads them before
                    ' decompressing. GuardarFicheroCfg then writes a .cfg next to the file, but
                    ' only for models.
                    b = CType(If(HayDiseño, rvInformesCfg.Design, rvInformesCfg.InformesCfg_ModeloDesign.Design), Byte())
                    f.Write(b, 0, b.Length)
                    f.Close()
                    f.Dispose()
                    GuardarFicheroCfg(SFD.FileName)
                End If
            Case cProcesosBotones.eBtnModelosInformes.PonerMarcaDefecto, cProcesosBotones.eBtnModelosInformes.QuitarMarcaDefecto
                If nIndice = cProcesosBotones.eBtnModelosInformes.PonerMarcaDefecto Then
                    If Not YN_Message("¿Desea que este sea el modelo de informe por defecto?",,
                                              VC_Mensaje.eBotones.SiNo, VC_Mensaje.eIconos.Question) Then Exit Sub
                Else
                    If Not YN_Message("¿Desea quitar la marca de modelo por defecto?",,
                                              VC_Mensaje.eBotones.SiNo, VC_Mensaje.eIconos.Question) Then Exit Sub
                End If

                ' The query lock is keyed per report type and process, such as
                ' "MarcaDefecto_3_12", so two default changes for the same report cannot
                ' interleave.
                Dim cTabla As String = "MarcaDefecto_" & xVars.oRptForm.nTipoInforme & "_" & xVars.oRptForm.nTipoProcesoRpt
                If DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Query, True, xTablas.InformesCFG, Nothing, cTabla) Then
                    Dim cSQL As String
                    If nIndice = cProcesosBotones.eBtnModelosInformes.PonerMarcaDefecto Then
                        ' First statement: for every model of this report type and process that
                        ' carries the Informe flag in Defecto, subtract the flag, storing NULL
                        ' when nothing is left. Second statement: OR the flag into this record. A
                        ' row holding only the flag becomes NULL; a row holding other flags as
                        ' well keeps them.
                        cSQL = "UPDATE " & xTablas.InformesCFG & " SET Defecto = (CASE WHEN (ISNULL(Defecto,0) & " & cReportFormBase.eInformesCFG_Defecto.Informe & ")=0 THEN Defecto ELSE " &
                                                                                    "(CASE WHEN (ISNULL(Defecto,0) - " & cReportFormBase.eInformesCFG_Defecto.Informe & ")=0 THEN NULL ELSE ISNULL(Defecto,0) - " & cReportFormBase.eInformesCFG_Defecto.Informe & " END) END) WHERE " &
                                                                                    "TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt & " AND Tipo =" & cReportFormBase.eInformesCFG_Tipo.Modelo & " ; " &
                                                                                    "UPDATE " & xTablas.InformesCFG & " SET Defecto = ISNULL(Defecto,0) | " & cReportFormBase.eInformesCFG_Defecto.Informe & " WHERE evnevioID=" & FichaDB.ID & " ; "
                    Else
                        ' Removing the mark subtracts the flag value from this record and stores
                        ' NULL when the result is 0 or less.
                        cSQL = "UPDATE " & xTablas.InformesCFG & " SET Defecto = (CASE WHEN ISNULL(Defecto,0) - " & cReportFormBase.eInformesCFG_Defecto.Informe & "<=0 THEN NULL ELSE ISNULL(Defecto,0) - " & cReportFormBase.eInformesCFG_Defecto.Informe & " END) " &
                                                                 "WHERE evnevioID=" & FichaDB.ID & " ; "
                    End If
                    DatabaseAccess.ExecuteCommand(cSQL)
                    DatabaseAccess.xLock(EvnevioDatos.cADO.eLocks_Type.Query, False, xTablas.InformesCFG, Nothing, cTabla)
                    ' The record is refreshed so chkDefecto, and with it the enabled state of both
                    ' mark buttons, follows the new value.
                    FichaDB.FichaRefresh()
                End If
            Case cProcesosBotones.eBtnModelosInformes.Duplicar
                ' After duplicating, the report form rereads its rows so it sees the new record.
                FichaDB.DuplicarFicha()
                xVars.oRptForm.LeeInformesCFG()
                xVars.oRptForm.SelectModelo(0, True)
            Case cProcesosBotones.eBtnModelosInformes.VerTextoDesign
                If Not HayDiseño() AndAlso Not HayDiseño_ModeloDesign() Then
                    OK_Message("No hay diseño", "Información",, VC_Mensaje.eIconos.Stop)
                    Exit Sub
                End If
                ' The stored layout is decompressed with cReportFormBase.Descomprimir and read as
                ' text, using the record's own layout or else the shared one.
                Dim oStreamReader As IO.StreamReader = New IO.StreamReader(cReportFormBase.Descomprimir(New IO.MemoryStream(CType(If(HayDiseño(), rvInformesCfg.Design, rvInformesCfg.InformesCfg_ModeloDesign.Design), Byte()))))
                Dim cDesign As String = oStreamReader.ReadToEnd()
                Dim cFichTemp As String = Aplicacion.GetTempFileName(rvInformesCfg.Nombre, "repx")
                Dim sw As IO.StreamWriter = New IO.StreamWriter(cFichTemp)
                sw.WriteLine(cDesign)
                sw.Close()
                sw.Dispose()
                ' The text is written to a temporary .repx file and opened in Notepad. After a
                ' one-second wait the file is deleted.
                Process.Start("NotePad.exe", cFichTemp)
                Threading.Thread.Sleep(1000)
                My.Computer.FileSystem.DeleteFile(cFichTemp)
        End Select
    End Sub

    ''' <summary>
    ''' Updates columns of this record directly in the database, outside the record engine: the edit
    ''' date and, when an imported file is given, the values from its .cfg file.
    ''' </summary>
    Private Sub ActualizarFichaConDatosDelModelo(Optional cFileModeloImportado As String = "", Optional lActualizarFechaUltimaEdicion As Boolean = True,
                                                 Optional lActualizarConDatosFicheroCfg As Boolean = True)
        Dim cSetCampos As String = ""
        Dim cSQL As String
        Dim uFecha As Date = Date.Now
        cSQL = "UPDATE " & xTablas.InformesCFG & " SET "
        If lActualizarFechaUltimaEdicion Then
            cSetCampos &= ",FechaUltimaEdicion=" & uFecha.ToSQLString(True)
        End If
        If cFileModeloImportado <> "" AndAlso lActualizarConDatosFicheroCfg Then
            Dim ofc As New sOpcionesFicheroCfg
            If LeerFicheroCfg(ofc, cFileModeloImportado) Then
                ' Only keys found in the cfg file add a SET clause; the others keep their stored
                ' value.
                If ofc.lCABECERA_OPCIONES Then cSetCampos &= ",OpcionesCabecera=" & ofc.nCABECERA_OPCIONES.ToSQLString
                If ofc.lPIE_OPCIONES Then cSetCampos &= ",OpcionesPie=" & ofc.nPIE_OPCIONES.ToSQLString
                If ofc.lINFOADICIONAL Then cSetCampos &= ",InfoAdicional=" & ofc.cINFOADICIONAL.ToSQLString
                If ofc.lINFOOCULTAR Then cSetCampos &= ",InfoOcultar=" & ofc.cINFOOCULTAR.ToSQLString
                If ofc.lTIPODESIGN Then cSetCampos &= ",TipoDesign=" & ofc.nTIPODESIGN.ToSQLString
                If ofc.lORDENFORZADO Then cSetCampos &= ",OrdenForzado=" & ofc.nORDENFORZADO.ToSQLString
                If ofc.lMODELOTICADORA Then cSetCampos &= ",ModeloTicadora=" & ofc.nMODELOTICADORA.ToSQLString
                If ofc.lSCHEDULER Then cSetCampos &= ",Scheduler=" & ofc.nSCHEDULER.ToSQLString
                If ofc.lADAPTERCONFIG Then cSetCampos &= ",AdapterConfig=" & ofc.cADAPTERCONFIG.ToSQLString
            End If
        End If
        ' With nothing to set, no UPDATE is sent and the remote date is not touched either.
        ' Otherwise Substring(1) drops the leading comma, so ",FechaUltimaEdicion=…,TipoDesign=2"
        ' becomes "FechaUltimaEdicion=…,TipoDesign=2".
        If cSetCampos = "" Then Exit Sub
        cSetCampos = cSetCampos.Substring(1)
        cSQL &= cSetCampos & " WHERE evnevioID=" & FichaDB.ID
        DatabaseAccess.ExecuteCommand(cSQL)

        If lActualizarFechaUltimaEdicion Then
            ' The same timestamp goes to the same-named record on the secondary server, but only
            ' when that connection exists, a match was found and
            ' GuardarFechaUltimaEdicion_XPSERVER is True.
            If Aplicacion.IsDebug And DatabaseAccess.cServer.ToUpper.StartsWith("DBHOST.EXAMPLE\SQL2014,") = False And xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo And nID_InformesCfg_XPSERVER > 0 And GuardarFechaUltimaEdicion_XPSERVER Then
                cSQL = "UPDATE InformesCfg SET FechaUltimaEdicion=" & uFecha.ToSQLString(True) & " WHERE evnevioID=" & nID_InformesCfg_XPSERVER
                oADO_XPSERVER.ExecuteCommand(cSQL)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only for records listed in lstModelosDelegaciones: stamps the Delegaciones configuration
    ''' date, adds the configuration changes, runs them as one batch and refreshes the
    ''' configurations. Without oModificacionesCFG nothing happens.
    ''' </summary>
    Private Sub ActualizarModificacionesCfg()
        If oModificacionesCFG Is Nothing Then Exit Sub
        If xVars.oRptForm.xVarsRpt.lstModelosDelegaciones.Contains(FichaDB.ID) Then
            Dim oDataList As cDataList, cErrorDataList As String
            oDataList = New cDataList
            oModificacionesCFG.GetSQLActualizaFechaModificacionCfg(oDataList, "Delegaciones")
            oModificacionesCFG.GetSQLModificacionCfg(oDataList)
            cErrorDataList = ""
            oDataList.Execute(True, False, False, True,,cErrorDataList)
            oModificacionesCFG.RefreshConfiguraciones(oDataList)
        End If
    End Sub

    Private Sub GuardarFicheroParaConversionDebug()
        ' The mirror is only written in debug on the tested reports database, only for records
        ' that are not customised, and only when the record has its own layout.
        If Aplicacion.IsDebug AndAlso cBaseDatosInformes.ToUpper = "DV#00001" AndAlso Not oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            If Not HayDiseño() Then Exit Sub
            Dim cNombreFicheroCFG As String
            ' Models are named "<TipoInforme>$<Proceso>$<Nombre>" and headers and footers
            ' "C$<Nombre>" or "P$<Nombre>", in the debug folder for their kind.
            If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                cNombreFicheroCFG = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & oFrmFicha.getNombre.GetStr
            Else
                cNombreFicheroCFG = If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P") & "$" & oFrmFicha.getNombre.GetStr
            End If
            ' The folder is created on first use. FileMode.Create then replaces any earlier .repx
            ' of the same name.
            If Not My.Computer.FileSystem.DirectoryExists(xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo)) Then My.Computer.FileSystem.CreateDirectory(xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo))
            Dim f As System.IO.FileStream = New IO.FileStream(xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG & ".repx", IO.FileMode.Create)
            Dim b() As Byte
            b = CType(rvInformesCfg.Design, Byte())
            If b.Count = 0 Then Stop
            f.Write(b, 0, b.Length)
            f.Close()
            f.Dispose()
            ' The .cfg file is written after the .repx, because GuardarFicheroCfg only writes it
            ' when the .repx exists for a record without a shared model.
            GuardarFicheroCfg()
        End If
    End Sub

    ''' <summary>
    ''' Removes the .repx and .cfg mirror files, by default under the name shown in the form.
    ''' Callers pass the stored name when the record is leaving the mirror.
    ''' </summary>
    Private Sub BorrarFicheroParaConversionDebug(Optional cNombreModelo As String = "")
        If Aplicacion.IsDebug AndAlso cBaseDatosInformes.ToUpper = "DV#00001" Then
            Try
                If cNombreModelo = "" Then cNombreModelo = oFrmFicha.getNombre.GetStr
                Dim cNombreFicheroCFG As String
                If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                    cNombreFicheroCFG = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & cNombreModelo & ".repx"
                Else
                    cNombreFicheroCFG = (If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P")) & "$" & cNombreModelo & ".repx"
                End If

                Dim cFileCfg As String = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG
                If My.Computer.FileSystem.FileExists(cFileCfg) Then
                    My.Computer.FileSystem.DeleteFile(cFileCfg)
                End If
                ' The .cfg file sits beside the .repx under the same name, so its path is the
                ' .repx path with the extension swapped.
                cFileCfg = cFileCfg.Replace(".repx", ".cfg")
                If My.Computer.FileSystem.FileExists(cFileCfg) Then
                    My.Computer.FileSystem.DeleteFile(cFileCfg)
                End If
            Catch ex As Exception
                Stop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Moves the mirror files when a record that is not customised changes its name, then repoints
    ''' every record that uses this one as its shared model.
    ''' </summary>
    Private Sub RenombrarFicheroParaConversionDebug(cNombreOld As String)
        If Aplicacion.IsDebug AndAlso cBaseDatosInformes.ToUpper = "DV#00001" AndAlso Not oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            If cNombreOld = oFrmFicha.getNombre.GetStr Then Exit Sub
            Try
                Dim cFileCfgOld As String, cFileCfgNew As String
                If xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
                    cFileCfgOld = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & cNombreOld & ".repx"
                    cFileCfgNew = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & oFrmFicha.getNombre.GetStr & ".repx"
                Else
                    cFileCfgOld = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & (If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P")) & "$" & cNombreOld & ".repx"
                    cFileCfgNew = (If(xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, "C", "P")) & "$" & oFrmFicha.getNombre.GetStr & ".repx"
                End If

                If My.Computer.FileSystem.FileExists(cFileCfgOld) Then
                    ' RenameFile takes only the new file name, which is why the new names are
                    ' built without a folder.
                    My.Computer.FileSystem.RenameFile(cFileCfgOld, cFileCfgNew)
                End If
                cFileCfgOld = cFileCfgOld.Replace(".repx", ".cfg")
                cFileCfgNew = cFileCfgNew.Replace(".repx", ".cfg")
                If My.Computer.FileSystem.FileExists(cFileCfgOld) Then
                    My.Computer.FileSystem.RenameFile(cFileCfgOld, cFileCfgNew)
                End If

                ' The new .repx file name is what dependent cfg files store in their MODELODESIGN
                ' line.
                cFileCfgNew = RightChar(cFileCfgNew.Replace(".cfg", ".repx"), "\")
                Dim oList As New InformesCfg_G_List
                Dim cSQL As String = "SELECT * FROM " & xTablas.InformesCFG & " WHERE ID_ModeloDesign=" & FichaDB.ID
                With oList.SQL
                    .SELEC(.ALL)
                    .WHERE(.ID_ModeloDesign.IGUAL(FichaDB.ID))
                End With
                oList.Execute()

                ' Each record that uses this one as its shared model has its cfg file read back
                ' and rewritten with the new MODELODESIGN; records with no cfg file, or whose file
                ' cannot be read, are skipped.
                For Each row As InformesCfg_G_Row In oList
                    With row
                        Dim cNombreFicheroCFG As String
                        cNombreFicheroCFG = .TipoInforme & "$" & .Proceso & "$" & .Nombre & ".cfg"
                        cNombreFicheroCFG = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG
                        If Not My.Computer.FileSystem.FileExists(cNombreFicheroCFG) Then
                        Else
                            Dim ofc As New sOpcionesFicheroCfg
                            If Not LeerFicheroCfg(ofc, ,cNombreFicheroCFG) Then Continue For
                            ofc.lMODELODESIGN = True
                            ofc.cMODELODESIGN = cFileCfgNew
                            GuardarFicheroCfg(ofc, cNombreFicheroCFG)
                        End If
                    End With
                Next
            Catch ex As Exception
                Stop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the .cfg file for a model. It is named after the record, with "USR$" for customised
    ''' ones, or, when a .repx path is given on export, after that file.
    ''' </summary>
    Private Sub GuardarFicheroCfg(Optional cFileModelo As String = "")
        ' Headers and footers never get a .cfg file.
        If Not xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then Exit Sub
        Dim cTexto As String
        Dim cNombreFicheroCFG As String
        Dim cFileCfg As String
        Dim cCarpeta As String
        If cFileModelo = "" Then
            cNombreFicheroCFG = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & If(oFrmFicha.chkPersonalizado.IsChecked.GetValueOrDefault = True, "USR$", "") & oFrmFicha.getNombre.GetStr
        Else
            ' The text after the last backslash, without its last five characters (".repx"), so an
            ' export to "…\3$12$Name.repx" produces "3$12$Name.cfg" in the same folder.
            cNombreFicheroCFG = RightChar(cFileModelo, "\").Left(RightChar(cFileModelo, "\").Length - 5)
        End If
        If cFileModelo = "" AndAlso Aplicacion.IsDebug Then
            cFileModelo = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG & ".repx"
        End If
        cCarpeta = LeftChar(cFileModelo, "\", True)
        cFileCfg = ""
        ' Without a shared model the .cfg file is written only when the .repx exists. With one,
        ' the referenced record's report type, process and name give its file name, as in
        ' "3$12$Base.repx", for the MODELODESIGN line.
        If oFrmFicha.getModeloDesign.Codigo = 0 Then
            If Not My.Computer.FileSystem.FileExists(cFileModelo) Then Exit Sub
        Else
            Dim cSQL As String = "SELECT TipoInforme, Proceso, Nombre FROM " & xTablas.InformesCFG & " WHERE evnevioID=" & oFrmFicha.getModeloDesign.Codigo
            Dim nTipoInforme, nProceso As Int32, cNombre As String = ""
            DatabaseAccess.SqlSelect2Vars(cSQL, nTipoInforme, nProceso, cNombre)
            cFileCfg = nTipoInforme & "$" & nProceso & "$" & cNombre & ".repx"
        End If
        ' One "KEY:value" line per setting, each ending in CRLF. Line breaks are stripped from
        ' AdapterConfig, because LeerFicheroCfg splits on CRLF and an embedded one would cut that
        ' value short.
        cTexto = "CABECERA_OPCIONES:" & oFrmFicha.optOpcionesCabecera.AltValue & vbCrLf &
                 "PIE_OPCIONES:" & oFrmFicha.optOpcionesPie.AltValue & vbCrLf &
                 "INFOADICIONAL:" & oFrmFicha.getInfoAdicional.Tags("LISTA_IDs") & vbCrLf &
                 "INFOOCULTAR:" & oFrmFicha.getInfoOcultar.Tags("LISTA_IDs") & vbCrLf &
                 "TIPODESIGN:" & oFrmFicha.optTipoDesign.AltValue & vbCrLf &
                 "ORDENFORZADO:" & If(oFrmFicha.chkOrdenForzado.ValorAsBoolean, 1, 0) & vbCrLf &
                 "MODELOTICADORA:" & If(oFrmFicha.chkModeloTicadora.ValorAsBoolean, 1, 0) & vbCrLf &
                 "SCHEDULER:" & If(oFrmFicha.chkScheduler.ValorAsBoolean, 1, 0) & vbCrLf &
                 "ADAPTERCONFIG:" & rvInformesCfg.AdapterConfig.Replace(vbCrLf, "") & vbCrLf
        If cFileCfg <> "" Then
            cTexto &= "MODELODESIGN:" & cFileCfg & vbCrLf
        End If
        Dim sw As IO.StreamWriter = New IO.StreamWriter(cCarpeta & "\" & cNombreFicheroCFG & ".cfg")
        sw.Write(cTexto)
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' Rewrites a cfg file from parsed options and writes only the keys flagged as present, so a
    ''' round trip keeps the file's set of keys. Outside the tested debug environment, or for a
    ''' customised record in the form, it writes nothing.
    ''' </summary>
    Private Sub GuardarFicheroCfg(xOpcionesFicheroCfg As sOpcionesFicheroCfg, cFileCfg As String)
        If Aplicacion.IsDebug And cBaseDatosInformes.ToUpper = "DV#00001" And Not oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            Dim cTexto As String
            cTexto = ""
            If xOpcionesFicheroCfg.lCABECERA_OPCIONES Then cTexto &= "CABECERA_OPCIONES:" & xOpcionesFicheroCfg.nCABECERA_OPCIONES & vbCrLf
            If xOpcionesFicheroCfg.lPIE_OPCIONES Then cTexto &= "PIE_OPCIONES:" & xOpcionesFicheroCfg.nPIE_OPCIONES & vbCrLf
            If xOpcionesFicheroCfg.lINFOADICIONAL Then cTexto &= "INFOADICIONAL:" & xOpcionesFicheroCfg.cINFOADICIONAL & vbCrLf
            If xOpcionesFicheroCfg.lINFOOCULTAR Then cTexto &= "INFOOCULTAR:" & xOpcionesFicheroCfg.cINFOOCULTAR & vbCrLf
            If xOpcionesFicheroCfg.lTIPODESIGN Then cTexto &= "TIPODESIGN:" & xOpcionesFicheroCfg.nTIPODESIGN & vbCrLf
            If xOpcionesFicheroCfg.lORDENFORZADO Then cTexto &= "ORDENFORZADO:" & xOpcionesFicheroCfg.nORDENFORZADO & vbCrLf
            If xOpcionesFicheroCfg.lMODELOTICADORA Then cTexto &= "MODELOTICADORA:" & xOpcionesFicheroCfg.nMODELOTICADORA & vbCrLf
            If xOpcionesFicheroCfg.lSCHEDULER Then cTexto &= "SCHEDULER:" & xOpcionesFicheroCfg.nSCHEDULER & vbCrLf
            If xOpcionesFicheroCfg.lMODELODESIGN Then cTexto &= "MODELODESIGN:" & xOpcionesFicheroCfg.cMODELODESIGN & vbCrLf
            If xOpcionesFicheroCfg.lADAPTERCONFIG Then cTexto &= "ADAPTERCONFIG:" & xOpcionesFicheroCfg.cADAPTERCONFIG.Replace(vbCrLf, "") & vbCrLf
            Dim sw As IO.StreamWriter = New IO.StreamWriter(cFileCfg)
            sw.Write(cTexto)
            sw.Close()
            sw.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Parsed .cfg contents: each value has a flag that is True only when its key appeared in the
    ''' file, so callers can tell a missing key from a zero or empty value.
    ''' </summary>
    Private Structure sOpcionesFicheroCfg
        Dim nCABECERA_OPCIONES As Integer, lCABECERA_OPCIONES As Boolean
        Dim nPIE_OPCIONES As Integer, lPIE_OPCIONES As Boolean
        Dim cINFOADICIONAL As String, lINFOADICIONAL As Boolean
        Dim cINFOOCULTAR As String, lINFOOCULTAR As Boolean
        Dim nTIPODESIGN As Integer, lTIPODESIGN As Boolean
        Dim nORDENFORZADO As Integer, lORDENFORZADO As Boolean
        Dim nMODELOTICADORA As Integer, lMODELOTICADORA As Boolean
        Dim cMODELODESIGN As String, lMODELODESIGN As Boolean
        Dim nSCHEDULER As Integer, lSCHEDULER As Boolean
        Dim lADAPTERCONFIG As Boolean, cADAPTERCONFIG As String
    End Structure

    ''' <summary>
    ''' Returns False for headers and footers, for a missing .repx or .cfg file, and for a parse
    ''' error. Without arguments it looks for the record's mirror file, and only in debug.
    ''' </summary>
    Private Function LeerFicheroCfg(ByRef xOpcionesFicheroCfg As sOpcionesFicheroCfg, Optional cFileModelo As String = "", Optional cFileCfg As String = "") As Boolean
        If Not xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then Return False
        If cFileModelo = "" AndAlso cFileCfg = "" Then
            Dim cNombreFicheroCFG As String = xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & oFrmFicha.getNombre.GetStr
            If Aplicacion.IsDebug Then
                cFileModelo = xVars.oRptForm.GetCarpetaDebug(xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo) & cNombreFicheroCFG & ".repx"
            Else
                Exit Function
            End If
        End If
        If cFileCfg = "" Then
            If Not My.Computer.FileSystem.FileExists(cFileModelo) Then
                Exit Function
            Else
                ' The .cfg path is the .repx path with the extension swapped.
                cFileCfg = cFileModelo.Replace(".repx", ".cfg")
            End If
        End If
        If Not My.Computer.FileSystem.FileExists(cFileCfg) Then Exit Function
        Dim SR As New IO.StreamReader(cFileCfg)
        Dim cFicheroCfg As String = SR.ReadToEnd
        SR.Close()
        SR.Dispose()
        Try
            ' One line per pass. The key is the text before ":", upper-cased, and unknown keys are
            ' ignored. A final line with no CRLF after it is not read, which does not affect files
            ' from GuardarFicheroCfg, since every line it writes ends in CRLF.
            While cFicheroCfg.Contains(vbCrLf)
                Dim cRowLineText As String = LeftChar(cFicheroCfg, vbCrLf)
                Dim cKeyCfg As String = LeftChar(cRowLineText, ":").ToUpper

                Select Case cKeyCfg
                    Case "CABECERA_OPCIONES"
                        xOpcionesFicheroCfg.nCABECERA_OPCIONES = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lCABECERA_OPCIONES = True
                    Case "PIE_OPCIONES"
                        xOpcionesFicheroCfg.nPIE_OPCIONES = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lPIE_OPCIONES = True
                    Case "INFOADICIONAL"
                        xOpcionesFicheroCfg.cINFOADICIONAL = RightChar(cRowLineText, ":", True)
                        xOpcionesFicheroCfg.lINFOADICIONAL = True
                    Case "INFOOCULTAR"
                        xOpcionesFicheroCfg.cINFOOCULTAR = RightChar(cRowLineText, ":", True)
                        xOpcionesFicheroCfg.lINFOOCULTAR = True
                    Case "TIPODESIGN"
                        xOpcionesFicheroCfg.nTIPODESIGN = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lTIPODESIGN = True
                    Case "ORDENFORZADO"
                        xOpcionesFicheroCfg.nORDENFORZADO = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lORDENFORZADO = True
                    Case "MODELOTICADORA"
                        xOpcionesFicheroCfg.nMODELOTICADORA = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lMODELOTICADORA = True
                    Case "SCHEDULER"
                        xOpcionesFicheroCfg.nSCHEDULER = CInt(RightChar(cRowLineText, ":", True))
                        xOpcionesFicheroCfg.lSCHEDULER = True
                    Case "MODELODESIGN"
                        xOpcionesFicheroCfg.cMODELODESIGN = RightChar(cRowLineText, ":", True)
                        xOpcionesFicheroCfg.lMODELODESIGN = True
                    Case "ADAPTERCONFIG"
                        xOpcionesFicheroCfg.cADAPTERCONFIG = RightChar(cRowLineText, ":", True)
                        xOpcionesFicheroCfg.lADAPTERCONFIG = True
                End Select
                cFicheroCfg = RightChar(cFicheroCfg, vbCrLf, True)
            End While
            Return True
        Catch ex As Exception
            OK_Message(ex.Message, "Error leyendo fichero cfg", , VC_Mensaje.eIconos.Stop)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enables the extra buttons. Modify and import require a valid record plus debug mode or a
    ''' customised record; the two default buttons mirror chkDefecto, so only one of them is usable
    ''' at a time.
    ''' </summary>
    Protected Overrides Sub oFichaDB_BotonesFichaEnabled(ByRef e As cFichaDBBase.sBotonesFichaEnabledParams)
        With e
            Select Case CType(.nIndice, cProcesosBotones.eBtnModelosInformes)
                Case cProcesosBotones.eBtnModelosInformes.ModificarModelo, cProcesosBotones.eBtnModelosInformes.Importar
                    .lEnabled = FichaDB.IsValidRecord AndAlso (Aplicacion.IsDebug Or rvInformesCfg.Personalizado = 1)
                Case cProcesosBotones.eBtnModelosInformes.Duplicar
                    .lEnabled = FichaDB.IsValidRecord
                Case cProcesosBotones.eBtnModelosInformes.PonerMarcaDefecto
                    .lEnabled = FichaDB.IsValidRecord AndAlso Not oFrmFicha.chkDefecto.ValorAsBoolean
                Case cProcesosBotones.eBtnModelosInformes.QuitarMarcaDefecto
                    .lEnabled = FichaDB.IsValidRecord AndAlso oFrmFicha.chkDefecto.ValorAsBoolean
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Opens the report designer (ReportEditorWindow) on the layout that LoadModelo has just put in
    ''' the report form, bound to the data of the current filters (headers and footers, and models
    ''' whose query brings nothing, to the delegation and company only) so that the field list shows.
    ''' The design panel registers the XREvnevio toolbox items (DesignMdiController_DesignPanelLoaded),
    ''' the "Otras opciones" menu (itemOtrasOpciones_Click) and SaveCommandHandler, which stores the
    ''' layout in the record whose design was loaded, or in this record for a copy, an import or a
    ''' new design. A copy or a new empty header/footer counts as changed, so closing offers to save
    ''' it. lDisenioModificado: the layout was saved.
    ''' </summary>
    Private Sub EditarModelo(ByVal lEstablecerModeloCopia As Boolean, ByRef lDisenioModificado As Boolean, ByVal lCopiarCabecera As Boolean)
        Dim oReport As DevExpress.XtraReports.UI.XtraReport = xVars.oRptForm.Report
        lDisenioModificado = False
        If oReport Is Nothing Then Exit Sub

        Dim lSoloDelegacionYEmpresa As Boolean = xVars.nTipo <> cReportFormBase.eInformesCFG_Tipo.Modelo
        ' For models, the full data build is tried first, and only a False result falls back to
        ' the call with True. Headers and footers always go straight to that call.
        If lSoloDelegacionYEmpresa OrElse Not xVars.oRptForm.CrearInforme(Nothing, False, True, False, rvInformesCfg) Then
            xVars.oRptForm.CrearInforme(Nothing, True, True, False, rvInformesCfg)
        End If

        ' nID_DesignCargado is 0 when the loaded layout came from no record, as in an import (ID
        ' 0) or an empty header or footer. A copy also saves into this record, so a design loaded
        ' from shared model 42 is saved back to 42.
        Dim nID_Design As Integer = If(lEstablecerModeloCopia OrElse xVars.oRptForm.nID_DesignCargado = 0, FichaDB.ID, xVars.oRptForm.nID_DesignCargado)
        Dim oDesignMdiController As New DevExpress.XtraReports.UserDesigner.XRDesignMdiController
        AddHandler oDesignMdiController.DesignPanelLoaded, AddressOf DesignMdiController_DesignPanelLoaded
        oDesignMdiController.OpenReport(oReport)
        Panel = oDesignMdiController.ActiveDesignPanel
        Dim oSaveCommandHandler As New SaveCommandHandler(Panel, nID_Design, nID_InformesCfg_XPSERVER, oADO_XPSERVER, Me)
        Panel.AddCommandHandler(oSaveCommandHandler)
        ' Marking the panel as changed makes closing ask whether to save, even if nothing else is
        ' touched.
        If lEstablecerModeloCopia OrElse lCopiarCabecera Then Panel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
        ' The report is told which panel edits it, through the DesignPanel property of whichever
        ' of the two report classes it is, and this is cleared again after the editor closes.
        If TypeOf oReport Is cXtraReport Then DirectCast(oReport, cXtraReport).DesignPanel = Panel Else DirectCast(oReport, cXtraSchedulerReport).DesignPanel = Panel

        Dim oBarManager As New DevExpress.XtraReports.UserDesigner.XRDesignBarManager With {.XRDesignPanel = Panel}
        Dim oOtrasOpciones As New DevExpress.XtraBars.BarSubItem(oBarManager, "Otras opciones")
        For Each aOpcion As String() In {New String() {"btnReglasFormato", "Reglas de formato"}, New String() {"btnHojasReglas", "Hojas de reglas de formato"}, New String() {"btnXML", "Datos del informe en XML"}}
            Dim oItem As New DevExpress.XtraBars.BarButtonItem(oBarManager, aOpcion(1)) With {.Name = aOpcion(0)}
            AddHandler oItem.ItemClick, AddressOf itemOtrasOpciones_Click
            oOtrasOpciones.AddItem(oItem)
        Next

        Dim oEditor As New ReportEditorWindow
        oEditor.Title = "Diseño de " & rvInformesCfg.Nombre
        oEditor.rdEditor.OpenDocument(oReport)
        ' Closing the designer (the window's cancellable closing) is the designer's Closing command:
        ' with unsaved changes it asks to save them, discard them or stay.
        AddHandler DirectCast(oEditor, Window).Closing, Sub(sender As Object, e As System.ComponentModel.CancelEventArgs)
                                        oSaveCommandHandler.HandleCommand(DevExpress.XtraReports.UserDesigner.ReportCommand.Closing, {oEditor, e})
                                    End Sub
        oEditor.Run()

        ' ReportState is Saved only when the save handler has stored the layout. It is read before
        ' the panel is detached and released.
        lDisenioModificado = Panel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Saved
        If TypeOf oReport Is cXtraReport Then DirectCast(oReport, cXtraReport).DesignPanel = Nothing Else DirectCast(oReport, cXtraSchedulerReport).DesignPanel = Nothing
        oBarManager.Dispose()
        oDesignMdiController.Dispose()
        Panel = Nothing
    End Sub

    ''' <summary>
    ''' Runs the Otras opciones items by name. Both rule editors need a selection in the panel,
    ''' though the sheet editor works on the whole report form's report.
    ''' </summary>
    Private Sub itemOtrasOpciones_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim lstControles As List(Of DevExpress.XtraReports.UI.XRControl)
        Select Case e.Item.Name.ToUpper
            Case "BTNREGLASFORMATO"
                If Panel IsNot Nothing AndAlso Panel.GetSelectedComponents.Length > 0 Then
                    lstControles = New List(Of DevExpress.XtraReports.UI.XRControl)
                    Dim oSeleccionados() As Object = Panel.GetSelectedComponents
                    For Vuelta As Int32 = 0 To oSeleccionados.Length - 1
                        If TypeOf (oSeleccionados(Vuelta)) Is DevExpress.XtraReports.UI.XRControl Then
                            lstControles.Add(CType(oSeleccionados(Vuelta), DevExpress.XtraReports.UI.XRControl))
                        End If
                    Next
                    ' Only selected items that are XRControl are passed to the editor; if none
                    ' qualify it gets Nothing.
                    Using FormattingRulesEditorForm As DevExpress.XtraReports.Design.FormattingRulesEditorForm = New DevExpress.XtraReports.Design.FormattingRulesEditorForm(Panel, If(lstControles.Any(), lstControles.ToArray, Nothing))
                        DevExpress.XtraPrinting.Native.DialogRunner.ShowDialog(FormattingRulesEditorForm, Panel.GetService(Of ComponentModel.Design.IDesignerHost)())
                    End Using
                End If
            Case "BTNHOJASREGLAS"
                If Panel IsNot Nothing AndAlso Panel.GetSelectedComponents.Length > 0 Then
                    Using FormattingRulesEditorForm As DevExpress.XtraReports.Design.FormattingRuleSheetEditorForm = New DevExpress.XtraReports.Design.FormattingRuleSheetEditorForm(ReportForm.Report, Panel)
                        DevExpress.XtraPrinting.Native.DialogRunner.ShowDialog(FormattingRulesEditorForm, Panel.GetService(Of ComponentModel.Design.IDesignerHost)())
                    End Using
                End If
            Case "BTNXML"
                xVars.oRptForm.ToXML()
        End Select
    End Sub

    ''' <summary>
    ''' Adds the custom report controls to the designer's toolbox each time a design panel loads.
    ''' </summary>
    Private Sub DesignMdiController_DesignPanelLoaded(sender As Object, e As DevExpress.XtraReports.UserDesigner.DesignerLoadedEventArgs)
        Dim service As System.Drawing.Design.IToolboxService = CType(e.DesignerHost.GetService(GetType(System.Drawing.Design.IToolboxService)), System.Drawing.Design.IToolboxService)

        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioLabel)) With {.DisplayName = "Etiqueta índice", .Description = "Etiqueta con máscara"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioLabelMascara)) With {.DisplayName = "Etiqueta máscara", .Description = "Etiqueta solo con máscara"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioTable)) With {.DisplayName = "Tabla evnevio", .Description = "Tabla"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioCodigo)) With {.DisplayName = "Código evnevio", .Description = "Código de barras"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioCheck)) With {.DisplayName = "Check evnevio", .Description = "CheckBox"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioImage)) With {.DisplayName = "Imagen evnevio", .Description = "Imagen evnevio"})
        service.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(Global.ClasesBase.ReportForm.XREvnevioRichText)) With {.DisplayName = "Texto enriquecido evnevio", .Description = "Texto enriquecido evnevio"})
    End Sub

    Private Sub btnEstadisticas_Click(sender As Object, e As RoutedEventArgs)
        Dim oDlgEstadisticasUsoInforme As New cDlgEstadisticasUsoInforme
        oDlgEstadisticasUsoInforme.xVars.cNombreInforme = oFrmFicha.getNombre.GetStr
        oDlgEstadisticasUsoInforme.Run(oFrmFicha)
    End Sub

    Private Sub btnJSonFlutter_Click(sender As Object, e As RoutedEventArgs)
        Dim FDG As New Microsoft.Win32.SaveFileDialog
        FDG.Filter = "Fichero de texto (*.txt)|*.txt|Todos los archivos (*.*)|*.*"
        FDG.Title = "Selección de fichero"
        If FDG.ShowDialog.Value Then
            ' Writes the JSON that the report form builds from this record's own layout and name;
            ' a record that uses only a shared layout has no Design to pass here.
            IO.File.WriteAllText(FDG.FileName, xVars.oRptForm.GetJSonModelo(CType(rvInformesCfg.Design, Byte()), rvInformesCfg.Nombre))
        End If
    End Sub

    ''' <summary>
    ''' Writes at once, not on save: ticking adds a row for this model's report type, process and
    ''' name to the Estadisticas InformesCfg_Borrar table, and unticking deletes it.
    ''' </summary>
    Private Sub chkEliminarEnConversion_Click(sender As Object, e As RoutedEventArgs)
        Dim cSQL As String
        If oFrmFicha.chkEliminarEnConversion.ValorAsBoolean Then
            cSQL = "INSERT INTO Estadisticas..InformesCfg_Borrar (TipoInforme, Proceso, Tipo, Nombre) VALUES(" &
                   xVars.oRptForm.nTipoInforme & "," & xVars.oRptForm.nTipoProcesoRpt & "," & cReportFormBase.eInformesCFG_Tipo.Modelo & "," & oFrmFicha.getNombre.GetStr.ToSQLString & ")"
        Else
            cSQL = "DELETE FROM Estadisticas..InformesCfg_Borrar WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt &
                   " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.Modelo & " AND Nombre=" & oFrmFicha.getNombre.GetStr.ToSQLString
        End If
        DatabaseAccess.ExecuteCommand(cSQL)
    End Sub

    ''' <summary>
    ''' The search list uses its own query against the cBaseDatosInformes database: Tipo for headers
    ''' and footers, or report type, process and model Tipo for models.
    ''' </summary>
    Protected Overrides Sub oFichaDB_BuscarFicha()
        Dim oFormBuscar As New GridSelectionDialog
        Dim nFichaSeleccionada As Integer
        Dim oDataList As New EvnevioDatos.DatosList(Of EvnevioDatos.cAnonima(Of Integer, String))

        Dim cSQL As String = "SELECT InformesCfg.evnevioID AS Item1, InformesCfg.Nombre AS Item2 FROM " & cBaseDatosInformes & ".dbo.InformesCfg InformesCfg"
        Select Case xVars.nTipo
            Case cReportFormBase.eInformesCFG_Tipo.CabeceraInforme, cReportFormBase.eInformesCFG_Tipo.PieInforme
                cSQL &= " WHERE Tipo=" & xVars.nTipo
            Case Else
                cSQL &= " WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & xVars.oRptForm.nTipoProcesoRpt &
                        " AND Tipo=" & cReportFormBase.eInformesCFG_Tipo.Modelo
        End Select

        Dim cSQLinID As String
        cSQLinID = ""
        ' Hidden models are excluded here whenever the list has entries, without the InfoOcultar
        ' check that FilterFichaDB applies. The list {5, 9} gives "NOT IN(5,9)".
        For Each it As Integer In ReportForm.lstModelosOcultos
            cSQLinID &= "," & it
        Next it
        If cSQLinID <> "" Then cSQL &= " AND InformesCfg.evnevioID NOT IN(" & cSQLinID.Substring(1) & ")"
        oDataList.Init(cSQL)

        With oFormBuscar
            .Init(oDataList, oFrmFicha)
            .AddColumn("Item1", "Ficha", "N(7)", -1, , False)
            .AddColumn("Item2", "Nombre", "C", 250, , False)
            .Run()
            nFichaSeleccionada = .GetSelectRow
            ' GetSelectRow returns the chosen row index, or a negative value when nothing is
            ' picked; the record is then refreshed to that row's evnevioID.
            If nFichaSeleccionada >= 0 Then FichaDB.FichaRefresh(oDataList.Item(nFichaSeleccionada).Item1)
        End With
    End Sub

    ''' <summary>
    ''' Only clicks on the combo zone open the popup. It lists the process options, pre-selected
    ''' from the tag, and a confirmed choice replaces the tag and rebuilds the text from cIDs as the
    ''' popup left it.
    ''' </summary>
    Private Sub getInfoAdicional_Click(sender As Object, e As VCget.ClickEventArgs)
        If Not e.Zona = VCget.eFlagsZonas.Combo Then Exit Sub
        Dim oValidCombo As cValidCombo
        oValidCombo = New cValidCombo
        With oValidCombo
            .AddColumn("CodigoLista", "Código", "N(4)", 100, , False)
            .AddColumn("ValorLista", "Opción", "C", 200, , False)
            .InitFromList(e.VCgetClicked, oListaGetInfoAdicional, True, "ValorLista", "CodigoLista", True)
        End With
        Dim oSelect_Entidades As New MultiSelectGridPopup
        Dim cIDs As String = e.VCgetClicked.Tags("LISTA_IDs")
        With oSelect_Entidades
            .AddColumn("CodigoLista", "Código", "N(7)", 60, False)
            .AddColumn("ValorLista", "Opción", "C", 150, True)
            .SetPosition(e.VCgetClicked, e.AltCombo)
            .InitDatosList(e.VCgetClicked, "CodigoLista")
            If .RunDatosList(Of CodigoValorRow)(oListaGetInfoAdicional, cIDs) Then
                e.VCgetClicked.Tags("LISTA_IDs") = cIDs
                e.VCgetClicked.Valor = CrearListaOpcionesInfoAdicionalTexto(cIDs)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns stored codes into option names. With "4,7", where 4 maps to A and 7 has no option, the
    ''' loop builds ", A" and returns "A". An empty input, or one without known codes, returns "",
    ''' and a code that is not numeric makes CInt throw.
    ''' </summary>
    Private Function CrearListaOpcionesInfoAdicionalTexto(cIDs As String) As String
        If cIDs = "" Then Return ""
        Dim cTexto As String = ""
        Dim voIDs As String() = cIDs.Split(",")
        For Each cID As String In voIDs
            Dim oCodigoValorRow As CodigoValorRow = oListaGetInfoAdicional.SelectRow(Function(rv) rv.CodigoLista = CInt(cID))
            If oCodigoValorRow IsNot Nothing Then
                cTexto &= ", " & oCodigoValorRow.ValorLista
            End If
        Next
        If cTexto = "" Then Return ""
        Return cTexto.Substring(2)
    End Function

    ''' <summary>
    ''' Same popup flow as getInfoAdicional_Click, over the InfoOcultar options and the same
    ''' LISTA_IDs tag key.
    ''' </summary>
    Private Sub getInfoOcultar_Click(sender As Object, e As VCget.ClickEventArgs)
        If Not e.Zona = VCget.eFlagsZonas.Combo Then Exit Sub
        Dim oValidCombo As cValidCombo
        oValidCombo = New cValidCombo
        With oValidCombo
            .AddColumn("CodigoLista", "Código", "N(4)", 100, , False)
            .AddColumn("ValorLista", "Opción", "C", 200, , False)
            .InitFromList(e.VCgetClicked, oListaGetInfoOcultar, True, "ValorLista", "CodigoLista", True)
        End With
        Dim oSelect_Entidades As New MultiSelectGridPopup
        Dim cIDs As String = e.VCgetClicked.Tags("LISTA_IDs")
        With oSelect_Entidades
            .AddColumn("CodigoLista", "Código", "N(7)", 60, False)
            .AddColumn("ValorLista", "Opción", "C", 150, True)
            .SetPosition(e.VCgetClicked, e.AltCombo)
            .InitDatosList(e.VCgetClicked, "CodigoLista")
            If .RunDatosList(Of CodigoValorRow)(oListaGetInfoOcultar, cIDs) Then
                e.VCgetClicked.Tags("LISTA_IDs") = cIDs
                e.VCgetClicked.Valor = CrearListaOpcionesInfoOcultarTexto(cIDs)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same conversion as CrearListaOpcionesInfoAdicionalTexto, looking codes up in the InfoOcultar
    ''' list.
    ''' </summary>
    Private Function CrearListaOpcionesInfoOcultarTexto(cIDs As String) As String
        If cIDs = "" Then Return ""
        Dim cTexto As String = ""
        Dim voIDs As String() = cIDs.Split(",")
        For Each cID As String In voIDs
            Dim oCodigoValorRow As CodigoValorRow = oListaGetInfoOcultar.SelectRow(Function(rv) rv.CodigoLista = CInt(cID))
            If oCodigoValorRow IsNot Nothing Then
                cTexto &= ", " & oCodigoValorRow.ValorLista
            End If
        Next
        If cTexto = "" Then Return ""
        Return cTexto.Substring(2)
    End Function

#End Region

End Class
