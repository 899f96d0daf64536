' Handles the record form's toolbar actions: navigation, refresh, new, edit, delete, search,
' comment, save and cancel. CtlFichaEvents routes each button click to its routine. Moves and
' refreshes load a record through CreateQuery, then repaint it with ActualizarValores,
' EnabledBtnFicha and the CambiarEstadoControles event. New and edit switch nEstadoFicha and raise
' events that handlers can cancel or extend, then set focus while screen updates are suspended.
' lCanCloseFicha is False while an action runs and True again when it ends, and lGuardando blocks
' reentry into Save.
Imports EvnevioCtls
Imports EvnevioDatos
Imports System.Windows

Partial Public Class cFichaDBBase
    Implements IDisposable
    Implements INotifyVWindowClosed

#Region "Eventos de la Ficha"

#End Region

#Region "Variables del form"
#End Region

    ''' <summary>
    ''' Clicks are ignored until the first query has loaded. lFichaDesdeUltimaBusqueda is True only
    ''' when an earlier search left rows in tvBusqueda and the bar is set to navigate by that
    ''' search. In that case moves walk the search list and Buscar reopens the earlier results.
    ''' </summary>
    Public Sub CtlFichaEvents(ByVal sender As Object, ByVal e As VCficha_ClickEventArgs)
        If Not lSeHizoPrimerQuery Then Exit Sub
        lCanCloseFicha = False
        ModifierKeys = e.ModifierKeys
        Dim lFichaDesdeUltimaBusqueda As Boolean
        lFichaDesdeUltimaBusqueda = (tvBusqueda IsNot Nothing AndAlso tvBusqueda.Count > 0 AndAlso Form.Ctls.Ficha.NavegarPorUltimaBusqueda)
        Select Case e.Boton
            Case VCficha.eBotones.Primero
                FichaMove(eMove.Primero, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.RapidoAnteriores
                FichaMove(eMove.RapidoAnteriores, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.Anterior
                FichaMove(eMove.Anterior, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.Refresh
                ' In a debug build with Control held, Refresh lists the dsFichas tables and shows
                ' the grid of the one picked. If the menu closes without a choice, cTable stays
                ' empty and nothing is shown.
                If Aplicacion.IsDebug And CInt(System.Windows.Input.Keyboard.Modifiers) And System.Windows.Input.ModifierKeys.Control Then

                    Dim oTiles = New EvnevioDialogs.WindowedMenu With {.Title = "DataSet", .IsModal = True}
                    Dim oTam As Integer = dsFichas.Tables.Count - 1
                    Dim cTable As String = ""

                    oTiles.Click = Sub(x)
                                       cTable = x.ColumnKey
                                   End Sub

                    For tam As Integer = 0 To oTam
                        oTiles.Tiles.Add(New VCtile With {.Header = dsFichas.Tables(tam).TableName, .ColumnKey = dsFichas.Tables(tam).TableName})
                    Next
                    oTiles.Run()
                    If cTable <> "" Then
                        dsFichas.Tables(cTable).ShowDataGrid
                    End If

                ElseIf Aplicacion.IsDebug AndAlso My.Computer.Name.ToUpper.InList(New String() {"DEVPC01", "DEVPC02", "DEVPC03"}) AndAlso (CInt(System.Windows.Input.Keyboard.Modifiers) And System.Windows.Input.ModifierKeys.Shift) > 0 Then
                    GenerarFicheroBindingsFlutter()
                Else
                    ' A plain refresh reloads the current record and falls back to the last record
                    ' if it is no longer valid. It is flagged as coming from the button so
                    ' BtnRefreshFicha fires.
                    FichaRefresh(, True, , True)
                End If
            Case VCficha.eBotones.Siguiente
                FichaMove(eMove.Siguiente, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.RapidoSiguientes
                FichaMove(eMove.RapidoSiguientes, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.Ultimo
                FichaMove(eMove.Ultimo, lFichaDesdeUltimaBusqueda)
            Case VCficha.eBotones.Nuevo
                ' Nuevo, Modificar and Borrar are all blocked in read-only mode.
                If SoloLectura Then
                    MensajeSoloLectura()
                Else
                    Nuevo(False)
                End If
            Case VCficha.eBotones.Modificar
                If SoloLectura Then
                    MensajeSoloLectura()
                Else
                    Modificar()
                End If
            Case VCficha.eBotones.Borrar
                If SoloLectura Then
                    MensajeSoloLectura()
                Else
                    Borrar()
                End If
            Case VCficha.eBotones.Buscar
                If lFichaDesdeUltimaBusqueda Then

                    ' Each column is taken from tvCfgGridSeleccion. The row the user picks gives
                    ' the record id through CampoID_Buscado, and a negative selection means
                    ' nothing was chosen.
                    Dim oBRM As New GridSelectionDialog()
                    With oBRM
                        .xVars.cTitle = $"Resultado de la búsqueda: ({tvBusqueda.Count}) filas"

                        .Init(tvBusqueda, Form)
                        For Each oCfg In tvCfgGridSeleccion
                            .AddColumn(oCfg.ColumnName, oCfg.Cabecera, oCfg.Mascara, oCfg.Ancho, oCfg.TipoControl, False, oCfg.Binding)
                        Next
                        .Run()

                        Dim nSelectRow As Integer
                        nSelectRow = .GetSelectRow
                        If nSelectRow >= 0 Then
                            Dim nID As Integer
                            nID = CType(tvBusqueda(nSelectRow), cRowBase).GetItem(Me.CampoID_Buscado)

                            '- Control de Filtro
                            Dim cFiltro As String = xVars.cFiltro
                            ' The form filter is blanked only for this query, so the chosen record
                            ' loads even if it lies outside the filter. It is restored straight
                            ' after.
                            xVars.cFiltro = ""

                            CreateQuery(eMove.PosicionAbsoluta, nID)

                            xVars.cFiltro = cFiltro

                            ActualizarValores()
                            RaiseEvent BuscarDesdeUltimaBusqueda(True)

                            Try
                                EnabledBtnFicha()
                                RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.CambiandoRegistro, Nothing)

                            Catch ex As Exception
                                If VC_Error.Show(ex) Then Stop

                            End Try
                        End If
                    End With

                Else
                    Buscar()
                End If
            Case VCficha.eBotones.Comentario
                ' Right-click only shows the comment in a popup. Left-click edits it and reloads
                ' the record only if the form has a getComentario element to display it.
                If e.MouseButton = System.Windows.Input.MouseButton.Right Then
                    MostrarComentarioEnPopup(NombreCampoComentario, FormatoCampoComentario)
                Else
                    Comentario(NombreCampoComentario, FormatoCampoComentario)
                    If Form.GetElementByName("getComentario") IsNot Nothing Then
                        FichaRefresh()
                    End If
                End If
            Case VCficha.eBotones.Guardar
                Save()
            Case VCficha.eBotones.Cancelar
                ' Validations stay disabled while the cancel question is open and are enabled
                ' again whatever the answer.
                Validacion.ValidacionesHabilitadas = False
                If RutTexto.YN_Message("¿Desea cancelar las modificaciones?", "Confirmación", VC_Mensaje.eBotones.YesNo, VC_Mensaje.eIconos.Pregunta) Then
                    Cancelar(True)

                    ' A form opened just to create a record closes once its changes are cancelled,
                    ' unless lNoCerrarCrearNuevaFicha keeps it open.
                    If oFichaBase.lCrearNuevaFicha AndAlso oFichaBase.lNoCerrarCrearNuevaFicha = False Then
                        Form.Close()
                    End If
                End If
                Validacion.ValidacionesHabilitadas = True
        End Select
        lCanCloseFicha = True
    End Sub

    ''' <summary>
    ''' The state is captured before Guardar runs, so the auto-new check below uses the state the
    ''' record had when Save started. On failure the form can be closed again and CancelGuardarFicha
    ''' is raised.
    ''' </summary>
    Public Sub Save()
#Region "Impide que se reentre al guardar"
        If lGuardando Then Exit Sub
        Dim estado As eEstadoFicha
        estado = nEstadoFicha
        lGuardando = True
#End Region

        If Guardar() Then
            If oFichaBase.lCrearNuevaFicha AndAlso oFichaBase.lNoCerrarCrearNuevaFicha = False Then
                ' The flag is reset here because Exit Sub skips the reset at the end of the
                ' method.
                lGuardando = False
                Form.Close()
                Exit Sub
            End If

            ' After a new record is saved, a fresh blank one starts when lNuevaFichaAutomatico is
            ' set.
            If estado = eEstadoFicha.NewRecord AndAlso oFichaBase.lNuevaFichaAutomatico Then
                Nuevo(False)
            End If
        Else
            lCanCloseFicha = True
            RaiseEvent CancelGuardarFicha()
        End If
        lGuardando = False

    End Sub

    ''' <summary>
    ''' Works only in view state, after the first query and before disposal. A non-zero nID always
    ''' wins, even when a filter is also passed. With no filter, nID 0 means the current ID. A
    ''' filter alone loads through its SQL. If no id results and there is no filter, the last record
    ''' loads. Example: with ID 57, FichaRefresh(0, True) reloads 57, and if 57 is no longer valid
    ''' it loads the last record.
    ''' </summary>
    Public Sub FichaRefresh(Optional ByVal nID As Integer = 0, _
                            Optional ByVal lIrUltimo As Boolean = False, _
                            Optional ByVal oFiltroMove As cSentencia = Nothing, _
                            Optional ByVal lDesdeBotonRefresh As Boolean = False)

        If Not lSeHizoPrimerQuery OrElse lDisposed Then Exit Sub
        If IsViewRecord = False Then Exit Sub
        lCanCloseFicha = False

        Dim cFiltro2 As String = ""
        If oFiltroMove Is Nothing Then
            If nID = 0 Then nID = ID
        Else
            cFiltro2 = oFiltroMove.GetSQL
        End If
        If nID > 0 Then
            CreateQuery(eMove.PosicionAbsoluta, nID, , , True)
            If lIrUltimo AndAlso IsValidRecord = False Then
                CreateQuery(eMove.Ultimo)
            End If
        ElseIf cFiltro2 <> "" Then
            CreateQuery(eMove.PosicionAbsoluta, 0, , cFiltro2)
        Else
            CreateQuery(eMove.Ultimo)
        End If

        ' The query can leave the form outside view state. In that case only ShowFicha is raised,
        ' and values and buttons are not refreshed.
        If nEstadoFicha = eEstadoFicha.ViewRecord Then
            ActualizarValores()
            Try
                EnabledBtnFicha()
                RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.CambiandoRegistro, Nothing)
                'Para el botón actualizar.
                If lDesdeBotonRefresh Then
                    RaiseEvent BtnRefreshFicha()
                End If
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try
        Else
            Try
                RaiseEvent ShowFicha()
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try
        End If
        lCanCloseFicha = True
    End Sub

    Public Sub FichaMove(ByVal nMove As eMove)
        FichaMove(nMove, False)
    End Sub
    ''' <summary>
    ''' When lShift is True, the move is worked out on lstBusqueda, stepping 1 or 10 places from the
    ''' current ID and clamping to the list bounds. Example: 25 ids with the current one at index
    ''' 20; RapidoSiguientes gives 30, which is clamped to 24, so the last listed id loads. If ID is
    ''' not in the list, IndexOf gives -1: Anterior clamps to index 0 and Siguiente lands on index
    ''' 0.
    ''' </summary>
    Private Sub FichaMove(ByVal nMove As eMove, ByVal lShift As Boolean)
        lCanCloseFicha = False
        If lShift Then
            Dim nPos As Integer
            Dim nID As Integer
            Select Case nMove
                Case eMove.Primero
                    nPos = 0
                    nID = lstBusqueda.First
                Case eMove.RapidoAnteriores, eMove.Anterior
                    If nMove = eMove.RapidoAnteriores Then
                        nPos = lstBusqueda.IndexOf(ID) - 10
                    Else
                        nPos = lstBusqueda.IndexOf(ID) - 1
                    End If
                    If nPos < 0 Then nPos = 0
                    nID = lstBusqueda.Item(nPos)
                Case eMove.Siguiente, eMove.RapidoSiguientes
                    If nMove = eMove.RapidoSiguientes Then
                        nPos = lstBusqueda.IndexOf(ID) + 10
                    Else
                        nPos = lstBusqueda.IndexOf(ID) + 1
                    End If
                    If nPos >= lstBusqueda.Count Then nPos = lstBusqueda.Count - 1
                    nID = lstBusqueda.Item(nPos)
                Case eMove.Ultimo
                    nPos = lstBusqueda.Count - 1
                    nID = lstBusqueda.Last
            End Select

            ' The filter is blanked as in the search dialog, so listed records outside the form
            ' filter still load.
            Dim cFiltro As String = xVars.cFiltro
            xVars.cFiltro = ""

            CreateQuery(eMove.PosicionAbsoluta, nID)

            xVars.cFiltro = cFiltro

            ActualizarValores()
            RaiseEvent BuscarDesdeUltimaBusqueda(False)
        Else
            ' Outside search navigation, CreateQuery works out the move on its own.
            CreateQuery(nMove)
            ActualizarValores()
        End If
        Try
            EnabledBtnFicha()
            RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.CambiandoRegistro, Nothing)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try
        lCanCloseFicha = True
    End Sub
    ''' <summary>
    ''' Does the same as the public FichaMove with Siguiente. It never uses the search list.
    ''' </summary>
    Public Sub FichaMoveNext()

        lCanCloseFicha = False

        CreateQuery(eMove.Siguiente)
        ActualizarValores()
        Try
            EnabledBtnFicha()
            RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.CambiandoRegistro, Nothing)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try
        lCanCloseFicha = True
    End Sub
    ''' <summary>
    ''' Passes lDuplicando True, which reaches NuevoDefaults and the BeforeNuevaFicha and NuevaFicha
    ''' handlers.
    ''' </summary>
    Public Sub DuplicarFicha()
        Nuevo(True)
    End Sub

    ''' <summary>
    ''' NoEstablecerFoco skips just one focus pass and resets itself. New records always jump to the
    ''' first tab. SetFocus handlers may fill lstControles in priority order: the first control that
    ''' accepts focus wins, and an error is shown once the last entry is reached without success. If
    ''' no handler adds controls, focus goes to the first focusable element of the selected tab's
    ''' content, which must be a FrameworkElement.
    ''' </summary>
    Private Sub EstablecerFoco()
        If NoEstablecerFoco Then
            NoEstablecerFoco = False
            Exit Sub
        End If
        Dim lstControles As List(Of System.Windows.Controls.Control)
        Dim n As Integer
        lstControles = New List(Of System.Windows.Controls.Control)
        Dim oTabControlFRM As VCtabControl
        oTabControlFRM = Form.GetElementByName("TabControlFRM")
        If nEstadoFicha = eEstadoFicha.NewRecord Then
            oTabControlFRM.SelectedIndex = 0
            n = 0
        Else
            n = oTabControlFRM.SelectedIndex
        End If
        Try
            RaiseEvent SetFocus(lstControles)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try
        If lstControles.Count > 0 Then
            For x As Integer = 0 To lstControles.Count - 1
                If lstControles.Item(x) IsNot Nothing Then
                    If lstControles.Item(x).SetFocusWithConfirmation() Then Exit For
                End If
                If x = lstControles.Count - 1 Then
                    If VC_Error.Show("No se ha podido establecer el foco en ningún control") Then Stop
                End If
            Next
        Else
            Dim fe = TryCast(oTabControlFRM.TabItems(n).Content, FrameworkElement)
            If fe Is Nothing Then RutTexto.OK_Message("Error al establecer el foco: El contenido del TabItem debe ser un FrameworkElement") : Exit Sub
            fe.SetFocusToFirstFocusableElement(True, False, True)
        End If
    End Sub

    ''' <summary>
    ''' These helpers raise the toolbar button's click instead of calling the action directly, so
    ''' whatever handles that button's click runs, including its checks.
    ''' </summary>
    Public Sub Nuevo_Click()
        Form.Ctls.Ficha(VCficha.eBotones.Nuevo).RaiseClickEvent()
    End Sub
    Public Sub Modificar_Click()
        Form.Ctls.Ficha(VCficha.eBotones.Modificar).RaiseClickEvent()
    End Sub
    Public Sub Borrar_Click()
        Form.Ctls.Ficha(VCficha.eBotones.Borrar).RaiseClickEvent()
    End Sub
    Public Sub Buscar_Click()
        Form.Ctls.Ficha(VCficha.eBotones.Buscar).RaiseClickEvent()
    End Sub
    Public Sub Comentario_Click()
        Form.Ctls.Ficha(VCficha.eBotones.Comentario).RaiseClickEvent()
    End Sub


    ''' <summary>
    ''' Per-record dictionaries are cleared before BeforeNuevaFicha, so handlers start from empty
    ''' form variables and defaults. A handler can set lCancel to stop the new record.
    ''' </summary>
    Public Sub Nuevo(ByVal lDuplicando As Boolean)
        Dim lCancel As Boolean
        lDuplicandoFicha = lDuplicando
        dicVarsFormulario.Clear()
        dicNewDefaults.Clear()

        Try
            RaiseEvent BeforeNuevaFicha(lCancel, lDuplicando)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        If lCancel Then
            ' If the new record is cancelled, a form opened only to create records closes.
            If oFichaBase.lCrearNuevaFicha AndAlso oFichaBase.lNoCerrarCrearNuevaFicha = False Then
                Form.Close()
            End If
        Else

            If Form.Ctls.VWNA_MarcaBorrado IsNot Nothing Then
                Form.Ctls.VWNA_MarcaBorrado.Borrado = False
            End If

            ' When a record is on screen, the rows of every table in dsFichas are emptied.
            ' Otherwise nLastID is set to -1 to mark that there is no previous record.
            If IsValidRecord Then
                For x As Integer = 0 To dsFichas.Tables.Count - 1
                    dsFichas.Tables(x).Rows.Clear()
                Next
            Else
                nLastID = -1
            End If

            ' NewRecord is set before focus is handled, so EstablecerFoco selects the first tab.
            nEstadoFicha = eEstadoFicha.NewRecord

            NuevoDefaults(lDuplicando)
            EnableAndVisibleControls(False)
            ' Screen updates stay suspended while NuevaFicha and ShowFicha handlers fill the form
            ' and focus is set, then resume.
            Form.Advanced.SuspendUpdates()

            Try
                RaiseEvent NuevaFicha(lDuplicando)
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

            Try
                RaiseEvent ShowFicha()
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

            EstablecerFoco()
            Form.Advanced.ResumeUpdates(Integer.MinValue)

        End If
    End Sub
    ''' <summary>
    ''' Stores each value control's current value as its PreviousValue. For controls whose code
    ''' ctlsHelper manages, the VCget Codigo is stored instead of Valor.
    ''' </summary>
    Public Sub SetPreviousValueInControls()
        For Each kvp In Me.dicControlsFRM
            If TypeOf kvp.Value Is IEvnevioValorCtls Then
                If ctlsHelper.GestionaCodigo(kvp.Value) Then
                    CType(kvp.Value, IEvnevioValorCtls).PreviousValue = CType(kvp.Value, VCget).Codigo
                Else
                    CType(kvp.Value, IEvnevioValorCtls).PreviousValue = CType(kvp.Value, IEvnevioValorCtls).Valor
                End If

            End If


        Next
    End Sub

    ''' <summary>
    ''' Checks the displayed record against the database. It returns -1 on a query error, and 1 when
    ''' the id read back differs from nLastID, which Modificar treats as deleted elsewhere. When
    ''' lActualizarFechas is set it also compares FechaAlta and FechaModificacion with drFichaBase,
    ''' with missing values defaulting to 1/1/1753. It then returns 0 if the dates match and 2 if
    ''' they differ. Example: a record saved elsewhere after loading has a newer FechaModificacion
    ''' and returns 2. Without date tracking only 0, 1 or -1 are possible.
    ''' </summary>
    Public Function FichaModificada() As Integer
        Dim cSQL As String = "SELECT evnevioID" & If(xVars.lActualizarFechas, ", FechaAlta, FechaModificacion", "") & " FROM " & cTableFromSQL & " WHERE EvnevioID=" & CStr(nLastID)
        PublicGlobalInstances.DatabaseAccess.ResetearEstadoError()
        Dim nID As Integer
        Dim dFechaAlta As Date
        Dim dFechaModificacion As Date
        If Not xVars.lActualizarFechas Then
            nID = PublicGlobalInstances.DatabaseAccess.ReturnSQLInt(cSQL, False)
            If PublicGlobalInstances.DatabaseAccess.HasErrors Then
                Return -1
            Else
                Return If(nID = nLastID, 0, 1)
            End If
        Else
            PublicGlobalInstances.DatabaseAccess.SqlSelect2Vars(Of Integer, Date, Date)(cSQL, nID, dFechaAlta, dFechaModificacion, False)
            If PublicGlobalInstances.DatabaseAccess.HasErrors Then
                Return -1
            ElseIf nID <> nLastID Then
                Return 1
            ElseIf dFechaAlta = RutDB.RowDate(drFichaBase, "FechaAlta", #1/1/1753#) AndAlso dFechaModificacion = RutDB.RowDate(drFichaBase, "FechaModificacion", #1/1/1753#) Then
                Return 0
            Else
                Return 2
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the record enters edit mode. On a check error it reloads and aborts.
    ''' A deleted record shows a message, moves to the last record and aborts. A changed record
    ''' reloads its current version and carries on, so editing starts from fresh data.
    ''' </summary>
    Public Function Modificar() As Boolean
        Select Case FichaModificada()
            Case -1
                CreateQuery(eMove.PosicionAbsoluta, nLastID, False, "", False)
                ActualizarValores()
                Return False
            Case 1
                RutTexto.OK_Message("La ficha ha sido borrada desde otro puesto")
                CreateQuery(eMove.Ultimo, 0, False, "", False)
                ActualizarValores()
                Return False
            Case 2
                CreateQuery(eMove.PosicionAbsoluta, nLastID, False, "", False)
                ActualizarValores()
        End Select

        dicVarsFormulario.Clear()
        Dim lCancel As Boolean
        Try
            RaiseEvent BeforeModificarFicha(lCancel)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        If lCancel Then Return False

        ' Records marked deleted need confirmation first, because saving the edit clears the mark.
        If RegistroTieneMarcaBorrado() Then
            If Not RutTexto.YN_Message("La ficha que va a modificar está marcada como <FONT COLOR='800000'><B>Borrada</B></FONT>.<BR>Si guarda las modificaciones perderá esa marca y volverá a ser una ficha normal.<BR>Teniendo esto en cuenta, ¿desea modificar esta ficha?", "Confirmación", VC_Mensaje.eBotones.YesNo, VC_Mensaje.eIconos.Pregunta) Then Return False
        End If

        ' A lock is taken on this table and nLastID, with the user asked whether to retry on
        ' conflict. If no lock is obtained, edit mode is not entered.
        If Not PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.Bloquear, True, cTableFromSQL, nLastID, xVars.cSubTipoLocks, cADO.eLocks_Retry.Preguntar, Nothing, False, 1, "", 0) Then Return False

        ' ShowFicha is raised before ModificarFicha, and both run while screen updates are
        ' suspended, before focus is set.
        nEstadoFicha = eEstadoFicha.EditRecord
        EnableAndVisibleControls(False)
        Form.Advanced.SuspendUpdates()

        Try
            RaiseEvent ShowFicha()
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        Try
            RaiseEvent ModificarFicha()
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        EstablecerFoco()
        Form.Advanced.ResumeUpdates(Integer.MinValue)
        Return True
    End Function

End Class
