' Implements deleting, commenting and searching for the current record of a database form, mostly
' by raising events so that subclasses or handlers do the table-specific work. Borrar first checks
' whether another station changed or removed the row, then asks handlers and the user to confirm.
' Around the BorrarFicha event it takes a record lock and starts an incidence (audit) entry, and
' afterwards it releases every lock and moves to another record. Comentario follows the same lock,
' edit, build SQL and unlock order for a single comment column, and MostrarComentarioEnPopup only
' reads that column. All of them share nLastID, cTableFromSQL, xVars and the global
' EvnevioAppBase.oIncidencias object.
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class cFichaDBBase
    Implements IDisposable,
               INotifyVWindowClosed

#Region "Properties"

#End Region

#Region "Events"

#End Region

#Region "Borrar"

    ''' <summary>
    ''' Deletes the current record. Each event is wrapped in Try/Catch: VC_Error.Show reports the
    ''' error, and Stop breaks into the debugger only when Show returns True.
    ''' </summary>
    Private Sub Borrar()
        Dim lResult As Boolean
        Dim lDoAborted As Boolean
        Dim cTituloMsg As String
        Dim cTextoChkMsg As String
        Dim lUsaChkMsg As Boolean

        cTituloMsg = ""
        cTextoChkMsg = ""
        lUsaChkMsg = True

        ' A result of -1 or 1 reloads the form and ends without deleting. A result of 2 reloads
        ' the row and lets the user decide whether to go on. Any other value goes straight on to
        ' the deletion.
        Select Case FichaModificada()
            Case -1     'El registro ya no existe
                CreateQuery(eMove.PosicionAbsoluta, nLastID)
                ActualizarValores()
                Exit Sub

            Case 1      'El registro ha sido borrado
                RutTexto.OK_Message("La ficha ha sido borrada desde otro puesto")
                CreateQuery(eMove.Ultimo)
                ActualizarValores()
                Exit Sub

            Case 2      'El registro ha sido modificado
                CreateQuery(eMove.PosicionAbsoluta, nLastID)
                ActualizarValores()

                If Not RutTexto.YN_Message("La ficha ha sido modificada desde otro puesto.<BR>¿Desea continuar borrando la ficha?") Then
                    Exit Sub
                End If

        End Select

        ' The deletion state is reset before BeforeBorrarFicha, so handlers can fill in
        ' CausaBorrado, DescripcionBorrado and ID_UsrAutorizadoBorrado for this attempt.
        dicVarsFormulario.Clear()

        IsDeleteRecord = True
        CausaBorrado = ""
        DescripcionBorrado = ""
        ID_UsrAutorizadoBorrado = 0

        Try
            ' Handlers can abort, change the confirmation title and check text, or set lUsaChkMsg
            ' to False to skip the confirmation dialog. An exception thrown here counts as an
            ' abort.
            RaiseEvent BeforeBorrarFicha(lDoAborted, cTituloMsg, cTextoChkMsg, lUsaChkMsg)

        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
            lDoAborted = True
        End Try

        If lDoAborted Then
            IsDeleteRecord = False
            Exit Sub
        End If

        ' The incidence entry is begun before the already-deleted check, so it is started even
        ' when that check ends the method.
        BeginAddIncidenciaBorrar()

        Me.oFichaBase.lSeHizoAlgunCambio = True

        If Me.RegistroTieneMarcaBorrado() Then
            RutTexto.OK_Message("Esta ficha ya está marcada como <FONT COLOR='800000'><B>Borrada</B></FONT>. Si desea que desaparezca definitivamente<BR>" &
                                "deberá realizar el proceso de <B>Regenerar índices y optimizar ficheros.</B>")
            IsDeleteRecord = False
            Exit Sub

        Else
            ' Blocks closing the form while the delete is in progress. Every later path that runs
            ' its final steps sets it back to True.
            Me.lCanCloseFicha = False

            cDescripcionBorrado = DescripcionBorrado
            cCausaBorrado = CausaBorrado

            ' MensajeBorrar receives the description and cause by reference, so an override can
            ' collect them from the user. When lUsaChkMsg is False, the handler-supplied values
            ' are used unchanged.
            If Not lUsaChkMsg OrElse MensajeBorrar(cDescripcionBorrado, cCausaBorrado,, cTituloMsg, cTextoChkMsg) Then

                ' Any description already held by the incidence object is appended on a new line,
                ' or used alone when no description was given.
                If EvnevioAppBase.oIncidencias IsNot Nothing AndAlso EvnevioAppBase.oIncidencias.Descripcion <> "" Then
                    If cDescripcionBorrado <> "" Then
                        cDescripcionBorrado &= vbNewLine & EvnevioAppBase.oIncidencias.Descripcion
                    Else
                        cDescripcionBorrado = EvnevioAppBase.oIncidencias.Descripcion
                    End If
                End If

                ' Deletion runs only if the record lock is obtained. If the lock fails, nothing is
                ' deleted, but the bindings are still released and the form is refreshed below.
                If PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.eLocks_Type_Ficha, True, cTableFromSQL, nLastID, Me.xVars.cSubTipoLocks) Then
                    ' The ID is captured before BorrarFicha because the handler may move the form
                    ' and change nLastID, while the unlock must target the row that was locked.
                    Dim nID As Integer = nLastID

                    If EvnevioAppBase.oIncidencias IsNot Nothing AndAlso xVars.lGuardarIncidencias Then
                        EvnevioAppBase.oIncidencias.AddDescripcion(cDescripcionBorrado)
                        EvnevioAppBase.oIncidencias.AddCausa(cCausaBorrado)
                        If ID_UsrAutorizadoBorrado > 0 Then EvnevioAppBase.oIncidencias.AddUsuarioAutorizado(ID_UsrAutorizadoBorrado)
                    End If

                    If EvnevioAppBase.oModificacionesCFG IsNot Nothing Then
                        Dim cSQL As String

                        'marcar como modificada la tabla
                        cSQL = EvnevioAppBase.oModificacionesCFG.GetSQLActualizaFechaModificacionCfg(cTableFromSQL)
                        If cSQL <> "" Then PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL)
                    End If

                    Try
                        ' From here on lDoAborted is True only when the lock was taken and
                        ' BorrarFicha ran without throwing. It is the flag that enables
                        ' PostBorrarFicha below.
                        lDoAborted = True

                        ' The handler performs the actual delete and sets lResult to True on
                        ' success.
                        RaiseEvent BorrarFicha(lResult)

                    Catch ex As Exception
                        If VC_Error.Show(ex) Then Stop

                        ' On failure the lock is released and the handlers' locks are cleared,
                        ' then the method exits without calling PostBorrarFicha or repositioning
                        ' the form.
                        PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.eLocks_Type_Ficha, False, cTableFromSQL, nID, xVars.cSubTipoLocks)
                        RaiseEvent QuitarBloqueos()

                        IsDeleteRecord = False
                        Me.lCanCloseFicha = True
                        Exit Sub
                    End Try

                    PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.eLocks_Type_Ficha, False, cTableFromSQL, nID, Me.xVars.cSubTipoLocks)

                End If
            End If

            Try
                ' Raised whether the user confirmed, declined or the lock failed, so handlers can
                ' drop any locks taken in BeforeBorrarFicha.
                RaiseEvent QuitarBloqueos()

            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

            If lDoAborted Then
                Try
                    RaiseEvent PostBorrarFicha()

                Catch ex As Exception
                    If VC_Error.Show(ex) Then Stop
                End Try
            End If

            IsDeleteRecord = False

            ' After a successful delete the form moves to the next record. Otherwise it redisplays
            ' the current one.
            If lResult Then
                CreateQuery(eMove.Siguiente)
                ActualizarValores()

                Try
                    EnabledBtnFicha()
                    RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.CambiandoRegistro, Nothing)

                Catch ex As Exception
                    If VC_Error.Show(ex) Then Stop
                End Try

            Else
                FichaRefresh(0, False, Nothing, False)
            End If

            Me.lCanCloseFicha = True
        End If

    End Sub

    ''' <summary>
    ''' Starts a Borrado incidence when incidences are enabled. With nProcesoIncidencias equal to 0
    ''' the entry is keyed by main table and database; any other value keys it by that process.
    ''' EditarIncidencia then lets handlers add to the open entry.
    ''' </summary>
    Public Sub BeginAddIncidenciaBorrar()

        If EvnevioAppBase.oIncidencias Is Nothing Then Exit Sub
        If Not xVars.lGuardarIncidencias Then Exit Sub

        If Convert.ToInt32(xVars.nProcesoIncidencias) = 0 Then
            EvnevioAppBase.oIncidencias.BeginAdd(cMainTable, cIncidenciasBase.eIncidencias_Tipo.Borrado, DatabaseName, GetID_Puesto, GetID_Usuario)
        Else
            EvnevioAppBase.oIncidencias.BeginAdd(xVars.nProcesoIncidencias, Nothing, cIncidenciasBase.eIncidencias_Tipo.Borrado, GetID_Puesto, GetID_Usuario)
        End If

        RaiseEvent EditarIncidencia()

    End Sub

    ''' <summary>
    ''' The default dialog ignores every parameter and only asks for confirmation with a check box.
    ''' Overrides can fill cDescripcion and cCausa by reference.
    ''' </summary>
    Protected Overridable Function MensajeBorrar(Optional ByRef cDescripcion As String = "", Optional ByRef cCausa As String = "", Optional ByVal lMarcarCheck As Boolean = False, Optional cTextoMsgBorrado As String = "", Optional cTextoChkMsgBorrado As String = "") As Boolean
        Return RutTexto.YN_MessageChkConfirmacion("Normalmente, no debería eliminarse ninguna ficha.<BR>" _
                                                  & "¿Realmente desea eliminar esta ficha?",
                                                  "Sí, deseo eliminar esta ficha",
                                                  "Confirme, por favor")
    End Function

    Protected Overridable Function GetID_Puesto() As Integer
        Return xVars.nID_Puesto
    End Function

    Protected Overridable Function GetID_Usuario() As Integer
        Return xVars.nID_Usuario
    End Function

    Protected Overridable Function GetID_Delegacion() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Builds the SQL that stores the deleted record's original values in an incidence, reading
    ''' them from the form bindings. It returns "" when incidences are missing or disabled. The
    ''' table names passed in are upper-cased in place, which also changes an array the caller
    ''' passes directly.
    ''' </summary>
    Public Function GetSQLIncidenciaBorrado(ParamArray aTablasX As String()) As String
        Dim cSQL As String

        Dim cTotalCmpo As String
        Dim cAlias As String
        Dim cNombreCmpo As String
        Dim oWrkInc As cIncidenciasBase
        Dim cCmpo As String

        Dim nVal As Integer
        Dim i As Integer

        If EvnevioAppBase.oIncidencias Is Nothing Then Return ""
        If Not xVars.lGuardarIncidencias Then Return ""

        oWrkInc = EvnevioAppBase.oIncidencias

        For i = 0 To aTablasX.Count - 1
            aTablasX(i) = aTablasX(i).ToUpper
        Next

        For Each oRow As BindingRow In tvBindings
            If oRow.TipoBinding = eBindingFicha.NoExistControl Then Continue For

            cTotalCmpo = oRow.Expresion

            If cTotalCmpo = "" Then Continue For

            cAlias = RutTexto.LeftChar(cTotalCmpo, ".")
            cNombreCmpo = RutTexto.RightChar(cTotalCmpo, ".")

            ' Only fields of the main table or of one of the listed extra tables are recorded.
            ' Extra-table fields are tagged with their alias, and main-table fields are tagged
            ' with "".
            If cAlias.ToUpper <> cMainTable.ToUpper And Not aTablasX.Contains(cAlias.ToUpper) Then Continue For
            cCmpo = If(cAlias.ToUpper = cMainTable.ToUpper, "", cAlias)

            If RutObject.EstaVacio(oRow.ValorOriginal) Then Continue For

            ' A binding with a bit mask records only that bit, and only when it is set. For
            ' example, an original value of 6 with mask 4 gives 6 And 4 = 4, so it is recorded as
            ' 1. With mask 1 the result is 0, so it is skipped.
            If oRow.MascaraBits = 0 Then
                oWrkInc.AddCampoFichaBorrada(cNombreCmpo, oRow.ValorOriginal, cCmpo)

            Else
                nVal = If((CInt(oRow.ValorOriginal) And oRow.MascaraBits) > 0, 1, 0)

                If nVal = 1 Then
                    oWrkInc.AddBitCampoFichaBorrada(cNombreCmpo, nVal, oRow.MascaraBits, cCmpo)
                End If
            End If
        Next

        ' The incidence SQL is tied to the current ID and refers to the "@ID_Incidencia"
        ' parameter.
        cSQL = oWrkInc.GetSQLGuardar(, ID, "@ID_Incidencia")

        Return cSQL

    End Function

    ''' <summary>
    ''' Opens a rich text editor on one comment column of the current row and saves it with a direct
    ''' UPDATE. Editing requires the record lock, and the read-only paths never lock.
    ''' </summary>
    Public Sub Comentario(Optional ByVal cCampoComentario As String = "Comentario", Optional ByVal nFormato As ControlesDEV.RichTextEditorWindow.eTextFormat = ControlesDEV.RichTextEditorWindow.eTextFormat.RTF, Optional ByVal oOpciones As ControlesDEV.RichTextEditorWindow.Options = Nothing, Optional ByVal lAllowEditWhenReadOnly As Boolean = False)
        Dim cQComentario As String = ""
        Dim oPrivateDS As DataSet = Nothing
        Dim lSoloLectura As Boolean
        Dim lAbortado As Boolean
        Dim lNoEditar As Boolean
        Dim oDVEdit As ControlesDEV.RichTextEditorWindow
        Dim cTextoSinFormato As String


        Try
            ' Handlers can cancel the whole action or set lNoEditar to force read-only. An
            ' exception here is reported but does not cancel.
            RaiseEvent BeforeEditComentario(cCampoComentario, lAbortado, lNoEditar)

            If lAbortado Then Return

        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        If oOpciones Is Nothing Then
            oOpciones = New ControlesDEV.RichTextEditorWindow.Options
        End If

        If SoloLectura AndAlso Not lAllowEditWhenReadOnly OrElse lNoEditar Then
            oOpciones.IsReadOnly = True
        End If

        oDVEdit = New ControlesDEV.RichTextEditorWindow
        oDVEdit.Opciones = oOpciones

        ' If the lock cannot be taken, the editor is disposed and nothing is shown.
        If Not oOpciones.IsReadOnly AndAlso (Not SoloLectura OrElse lAllowEditWhenReadOnly) AndAlso Not lNoEditar Then
            Dim cQ As String

            If Not PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.eLocks_Type_Ficha, True, cTableFromSQL, nLastID, xVars.cSubTipoLocks) Then
                oDVEdit.Dispose()
                Exit Sub
            End If

            cQ = "SELECT " & cCampoComentario & " FROM " & cTableFromSQL & " WHERE EvnevioID=" & nLastID

            cTextoSinFormato = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of String)(cQ, "")

        Else
            cTextoSinFormato = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of String)("SELECT " & cCampoComentario & " FROM " & cTableFromSQL & " WHERE EvnevioID=" & nLastID, "")
        End If

        If oDVEdit.Run(Form, cTextoSinFormato, nFormato, True) Then

            Dim ts As Date

            ' lSoloLectura is set only when the editor returned True. It is the flag that later
            ' causes the UPDATE to run and the form to refresh.
            lSoloLectura = True

            ts = Date.Now

            ' The UPDATE and the incidence SQL are concatenated into one batch, and
            ' FechaModificacion is updated only when xVars.lActualizarFechas is set.
            cQComentario = "UPDATE " & cTableFromSQL & " SET " _
                         & cCampoComentario & "=" & cTextoSinFormato.ToSQLString _
                         & If(xVars.lActualizarFechas, ",FechaModificacion=" & ts.ToSQLString(True), "") _
                         & " WHERE EvnevioID=" & nLastID & " ; "

            If EvnevioAppBase.oIncidencias IsNot Nothing AndAlso xVars.lGuardarIncidencias Then
                With EvnevioAppBase.oIncidencias

                    If Convert.ToInt32(xVars.nProcesoIncidencias) = 0 Then
                        .BeginAdd(cMainTable, cIncidenciasBase.eIncidencias_Tipo.Modificacion, DatabaseName, GetID_Puesto, GetID_Usuario)
                    Else
                        .BeginAdd(xVars.nProcesoIncidencias, Nothing, cIncidenciasBase.eIncidencias_Tipo.Modificacion, GetID_Puesto, GetID_Usuario)
                    End If

                    RaiseEvent EditarIncidencia()

                    If xVars.lActualizarFechas Then
                        ' The old date falls back to 1/1/1753 when the row has no value, so the
                        ' incidence always holds a before/after pair.
                        .AddCampo("FechaModificacion", RutDB.RowDate(drFichaBase, "FechaModificacion", #1/1/1753#), ts)
                    End If

                    .AddCampo(cCampoComentario, RutDB.RowStr(drFichaBase, cCampoComentario), cTextoSinFormato)

                    cQComentario &= .GetSQLGuardar(, nLastID, "@ID_Incidencia")

                End With
            End If

            ' The in-memory row is updated before the UPDATE runs, so PostGuardarComentario
            ' handlers already see the new text.
            drFichaBase(cCampoComentario) = cTextoSinFormato

            Try
                RaiseEvent PostGuardarComentario(cCampoComentario, cTextoSinFormato)

            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

        End If

        If oPrivateDS IsNot Nothing Then oPrivateDS.Dispose()
        oDVEdit?.Dispose()

        ' This check mirrors the earlier lock condition, so the unlock here pairs with the lock
        ' taken above. The batch runs only when the text was accepted.
        If Not oOpciones.IsReadOnly Then

            If lSoloLectura Then
                oFichaBase.lSeHizoAlgunCambio = True
                PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cQComentario)
            End If

            PublicGlobalInstances.DatabaseAccess.xLock(cADO.eLocks_Type.eLocks_Type_Ficha, False, cTableFromSQL, nLastID, xVars.cSubTipoLocks)
        End If

        ' Only a column named Comentario, in any letter case, updates the form's comment indicator
        ' from the row and moves focus to the comment part.
        If cCampoComentario.ToUpper = "COMENTARIO" Then
            Form.Ctls.Ficha.HayComentario = (RutDB.RowStr(drFichaBase, "Comentario") <> "")
            Form.Ctls.Ficha.PARTS.Comment.SetFocusWithConfirmation()
        End If

        If xVars.lRefreshFichaAlGuardarComentario AndAlso Not oOpciones.IsReadOnly AndAlso lSoloLectura Then
            FichaRefresh(0, False, Nothing, False)
        End If

    End Sub

    ''' <summary>
    ''' Shows a comment column read-only in a popup attached to the comment button. Nothing is shown
    ''' when the column is empty, and no lock is taken.
    ''' </summary>
    Private Sub MostrarComentarioEnPopup(Optional ByVal cCampoComentario As String = "Comentario", Optional ByVal nFormato As ControlesDEV.RichTextEditorWindow.eTextFormat = ControlesDEV.RichTextEditorWindow.eTextFormat.RTF, Optional ByVal cTitulo As String = Nothing)
        Dim lAbortado As Boolean
        Dim lNoEditar As Boolean
        Dim oPopup As cPopupComentario
        Dim cTextoSinFormato As String

        Try
            RaiseEvent BeforeEditComentario(cCampoComentario, lAbortado, lNoEditar)

            If lAbortado Then Return

        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        cTextoSinFormato = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of String)("SELECT " & cCampoComentario & " FROM " & cTableFromSQL & " WHERE EvnevioID=" & nLastID, "")

        If Empty.IsEmpty(cTextoSinFormato) Then Exit Sub

        ' Without an explicit title, it uses the text of the "sayNombre" element when that element
        ' implements IVCtxt. Otherwise it falls back to the record ID plus the form title, or the
        ' ID alone when there is no form. The result is wrapped in bold HTML.
        If Empty.IsEmpty(cTitulo) Then
            If Form IsNot Nothing Then
                Dim oUIEl As System.Windows.FrameworkElement
                Dim oCtxtElem As EvnevioCtls.IVCtxt

                oUIEl = Form.GetElementByName("sayNombre")
                oCtxtElem = TryCast(oUIEl, EvnevioCtls.IVCtxt)

                If oCtxtElem IsNot Nothing Then
                    cTitulo = "Comentario: " & oCtxtElem.GetStr
                Else
                    cTitulo = "Comentario para la ficha #" & ID & " - " & Form.Title
                End If
            End If

            If Empty.IsEmpty(cTitulo) Then
                cTitulo = "Comentario para la ficha #" & ID
            End If

            cTitulo = "<B><FONT COLOR='000080'>" & cTitulo & "</FONT></B>"
        End If

        oPopup = New cPopupComentario
        oPopup.Format = nFormato
        oPopup.TextContent = cTextoSinFormato
        oPopup.Title = cTitulo
        oPopup.Run(Form.Ctls.Ficha(VCficha.eBotones.eComentario))

    End Sub
#End Region

#Region "Buscar"

    ''' <summary>
    ''' Searching is left entirely to BuscarFicha handlers, and any exception they throw is only
    ''' reported.
    ''' </summary>
    Private Sub Buscar()

        Try
            RaiseEvent BuscarFicha()

        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

    End Sub
#End Region

End Class
