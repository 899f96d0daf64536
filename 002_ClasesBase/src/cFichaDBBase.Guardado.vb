Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioGlobalResources
Imports EvnevioGlobalResources.InternalLocalizeUtilities
Imports ControlesDEV
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.Xpf.LayoutControl
Imports System.Windows.Input

Partial Public Class cFichaDBBase
    Implements IDisposable, INotifyVWindowClosed

    Private Function Guardar() As Boolean

        Dim lCheckPadre As Boolean
        Dim lError As Boolean
        Dim oStatusList As New StatusList()
        Dim nEstadoAnterior As eEstadoFicha
        Dim drFichaValoresAnterior As DataRow

        'Conjunto de validaciones actual de la ficha
        Dim oValidacion = Form.Validations.CurrentSet

        ' This is set back to True before returning on the validation, begin-event, error and
        ' success paths.
        lCanCloseFicha = False
        dicVarsFormulario.Clear()

        'Con esto nos aseguramos de que los check de los controles que se haya hecho en la fase de Pre_Guardar se borran. No se quiere que se mantengan vivos, si se hubiera abortado la transacción por lo que hayan podido cambiar y los controles hubieran permanecido visibles, la segunda vez que se llamara a Guardar se podrían impedir cosas por el estado inapropiado en que se dejó todo.
        tvCheckRepetidos.Clear()

        'Para saber si se ha bloqueado en esta llamada y poder desbloquear si algo falla
        Dim lNuevoBloqueo As Boolean

        Dim drFicha As DataRow

        'Se quieren hacer las validaciones y el bloqueo antes de iniciar la transacción. De esta forma algunas validaciones que se hacían dentro pueden hacerse antes de empezar
        If nEstadoFicha = eEstadoFicha.NewRecord Then
            Try
                RaiseEvent GuardarFichaComprobaciones()
                oValidacion.CheckOnlyWarnings()
                lError = oValidacion.Cancelar OrElse (oValidacion.ErrorCount > 0)
                'Por si acaso hay preguntas pendientes
                If (Not lError) AndAlso (oValidacion.PendingQuestions > 0) Then
                    'Queremos que falle si hay alguna pregunta con resultado negativo o si una pregunta ha provocado errores, que falle
                    If oValidacion.TestAnyQuestionFails() Then
                        lError = True
                    End If
                    'Como no ha fallado, en el evento puede haber hecho preguntas en modo de ejecución
                    If Not lError Then
                        ' This is the second run of the event, made only for new records when
                        ' questions were pending and none failed. Handlers must tolerate being
                        ' raised twice in one save. The edit branch never re-raises it.
                        RaiseEvent GuardarFichaComprobaciones()
                        lError = (oValidacion.ErrorCount > 0)
                    End If
                End If
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
                lError = True
            End Try
            ' This is called after the Try block, so it runs before either early return even when
            ' the event threw.
            oValidacion._InternalUse_EndValidations()
            If lError Then
                lCanCloseFicha = True
                Return False
            End If

            ' The lock is taken only for new records, after validation and before the transaction.
            ' Every later exit path releases it again, so Cancelar finds no lock to free for a new
            ' record.
            If Not DatabaseAccess.xLock(cADO.eLocks_Type.TypeTableAndSub, True, cTableFromSQL, , xVars.cSubTipoLocks) Then
                lCanCloseFicha = True
                Return False
            End If
            ' Only a lock taken in this call is released by the early rollback paths. Edits never
            ' set this flag, so those paths release nothing for them.
            lNuevoBloqueo = True
        Else
            Try
                RaiseEvent GuardarFichaComprobaciones()
                oValidacion.CheckOnlyWarnings()
                lError = oValidacion.Cancelar OrElse (oValidacion.ErrorCount > 0)
                'Por si acaso hay preguntas pendientes
                If (Not lError) AndAlso (oValidacion.PendingQuestions > 0) Then
                    'Queremos que falle si hay alguna pregunta con resultado negativo.
                    If oValidacion.TestAnyQuestionFails() Then lError = True
                End If
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
                lError = True
            End Try
            oValidacion._InternalUse_EndValidations()
            If lError Then
                lCanCloseFicha = True
                Return False
            End If

            If EvnevioAppBase.oIncidencias IsNot Nothing Then
                If xVars.lGuardarIncidencias Then
                    ' A process number of 0 opens a new incidence for the main table. Any other
                    ' value adds to the process that already exists.
                    If Convert.ToInt32(xVars.nProcesoIncidencias) = 0 Then
                        If RegistroTieneMarcaBorrado() Then
                            'Es un borrado y, como mínimo, se ha modificado el registro para poner la marca de borrado
                            EvnevioAppBase.oIncidencias.BeginAdd(cMainTable, cIncidenciasBase.eIncidencias_Tipo.RecuperacionFichaBorrada, DatabaseName, GetID_Puesto(), GetID_Usuario())
                        Else
                            'Podemos estar en una ficha exportada, por lo que también se debe crear incidencia de modificación
                            EvnevioAppBase.oIncidencias.BeginAdd(cMainTable, cIncidenciasBase.eIncidencias_Tipo.Modificacion, DatabaseName, GetID_Puesto(), GetID_Usuario())
                        End If
                    Else
                        'La incidencia ya estaba creada y tenemos el Proceso.
                        EvnevioAppBase.oIncidencias.BeginAdd(xVars.nProcesoIncidencias, 0, If(RegistroTieneMarcaBorrado(), cIncidenciasBase.eIncidencias_Tipo.RecuperacionFichaBorrada, cIncidenciasBase.eIncidencias_Tipo.Modificacion), GetID_Puesto(), GetID_Usuario())
                    End If
                    RaiseEvent EditarIncidencia()
                End If
            End If
        End If

        ' The same name has to reach every BeginTrans, CommitTrans and RollBackTrans of this save.
        ' For a form element named "frmX", the name is "SavingfrmX".
        Dim oTrans As String = "Saving" & CType(Me.oFichaBase.Formulario, FrameworkElement).Name
        DatabaseAccess.BeginTrans(oTrans, , False)
        Dim lPadreBloqueado As Boolean
        Try
            ' lPadreBloqueado, as left by this event and by Control2Field, decides when the
            ' transaction is committed or rolled back and which lock is released afterwards.
            RaiseEvent GuardarFichaBegin(lPadreBloqueado, oStatusList)

            lCheckPadre = oStatusList.HasAnyError
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
            ' Any exception in the begin event rolls back and clears the pending update
            ' dictionaries, so the next save starts empty.
            DatabaseAccess.RollBackTrans(oTrans, False)
            'No hay que desbloquear el padre, eso debería haberlo hecho cualquier llamada que solicita desde una sub que se bloquea el padre. No se podrá hacer el desbloqueo porque no tiene el ID
            If lNuevoBloqueo Then DatabaseAccess.xLock(cADO.eLocks_Type.TypeTableAndSub, False, cTableFromSQL, , xVars.cSubTipoLocks)
            lCanCloseFicha = True
            dicUpdates.Clear()
            dicUpdates_rvDatos.Clear()
            Return False
        End Try
        If lCheckPadre Then

            oStatusList.Show("Se ha producido un error guardando la ficha", StatusList.eStatus.Errors, VC_Mensaje.eBotones.Aceptar)
            DatabaseAccess.RollBackTrans(oTrans, False)

            'No hay que desbloquear el padre, eso debería haberlo hecho cualquier llamada que solicita desde una sub que se bloquea el padre. No se podrá hacer el desbloqueo porque no tiene el ID
            If lNuevoBloqueo Then DatabaseAccess.xLock(cADO.eLocks_Type.TypeTableAndSub, False, cTableFromSQL, , xVars.cSubTipoLocks)

            lCanCloseFicha = True
            dicUpdates.Clear()
            dicUpdates_rvDatos.Clear()
            Return False
        Else
            'Esto hay que hacerlo dentro de la transacción del guardar, si se abre otra independiente, no conseguiremos ver los datos que se pudieran generar escribiendo antes en el padre.
            If nEstadoFicha = eEstadoFicha.EditRecord Then

                'Primero actualizamos el registro de la ficha padre
                oFichaBase.ActualizaGetFichaPadre(Me)
                ' An edit passes the current record's ID. A new record passes 0, and its ID is
                ' only known from drFicha after saving.
                drFicha = Me.Control2Field(nLastID, lPadreBloqueado, , lError)
            Else
                drFicha = Me.Control2Field(0, lPadreBloqueado, , lError)
            End If

            If lError Then
                Dim cReason As String = EvnevioCtls.Empty.IfEmpty(DatabaseAccess.cLastMsgError, "Error no especificado en el método cFichaDBBase.Control2Field()")
                'Se añade el error y se mostrará cuando tengamos ya todos los errores añadidos
                oStatusList.AddError(cReason)
            End If

        End If
        ' When the parent is not locked, the transaction is closed right after Control2Field, so
        ' GuardarFichaEnd runs after the commit and its errors cannot undo the saved record. When
        ' lPadreBloqueado is set, the commit waits until after GuardarFichaEnd, and an error there
        ' rolls back the whole save.
        If Not lPadreBloqueado Then
            If lError Then
                DatabaseAccess.RollBackTrans(oTrans, False)
            Else
                DatabaseAccess.CommitTrans(oTrans, False)
            End If
        End If

        If Not lError Then
            'Se pasan los datos actuales del registro para tenerlos sin limitaciones en actualizarvalores
            Try
                RaiseEvent GuardarFichaEnd(drFicha, oStatusList)

                lError = oStatusList.HasAnyError
            Catch ex As Exception
                lError = True
                If VC_Error.Show(ex) Then Stop
            End Try
        End If

        If lPadreBloqueado Then

            If lError Then
                DatabaseAccess.RollBackTrans(oTrans, False)
            Else
                DatabaseAccess.CommitTrans(oTrans, False)
            End If

            ' A new record's table and subtype lock is always released, on success or on error. An
            ' edit's ID lock is released only on success, and on error the form stays in
            ' EditRecord.
            If nEstadoFicha = eEstadoFicha.NewRecord Then
                'No tenemos nLastID, y en drFicha tenemos que tiene un campo ID_Evnevio calculado
                Call DatabaseAccess.xLock(cADO.eLocks_Type.TypeTableAndSub, False, cTableFromSQL, , xVars.cSubTipoLocks)
            Else
                If Not lError Then DatabaseAccess.xLock(cADO.eLocks_Type.IDOnly, False, cTableFromSQL, nLastID, xVars.cSubTipoLocks)
            End If

        Else
            If nEstadoFicha = eEstadoFicha.NewRecord Then
                'No tenemos nLastID, y en drFicha tenemos que tiene un campo ID_Evnevio calculado
                Call DatabaseAccess.xLock(cADO.eLocks_Type.TypeTableAndSub, False, cTableFromSQL, , xVars.cSubTipoLocks)
            Else
                If Not lError Then DatabaseAccess.xLock(cADO.eLocks_Type.IDOnly, False, cTableFromSQL, nLastID, xVars.cSubTipoLocks)
            End If
        End If

        If lError Then
            'Ya habrá mostrado el error dentro del evento
            If oStatusList.Count(StatusList.eStatus.All) > 0 Then oStatusList.Show("Se ha producido un error guardando la ficha", StatusList.eStatus.Errors, VC_Mensaje.eBotones.Aceptar)
            lCanCloseFicha = True
            dicUpdates.Clear()
            dicUpdates_rvDatos.Clear()
            Return False
        Else
            'Ahora tenemos que tener el nuevo ID
            'Para poder usar los eventos GuardarFicha
            If IsNewRecord AndAlso drFicha IsNot Nothing Then nLastID = CInt(drFicha("ID_Evnevio"))

            'Desbloqueamos la ficha lo primero para que se pueda resolver antes, por si existe alguna ficha anidada a continuación
            Try
                RaiseEvent QuitarBloqueos() 'Por defecto QuitarBloqueos
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

            oStatusList.ShowWarnings("La ficha ha sido guardada, pero se han detectado estas incidencias")

            'PostGuardar puede restar valor al código guardado, hay que guardar las propiedades antes de llamarlo.
            Dim lEraNuevo As Boolean
            ' The state is switched to ViewRecord before Validations.Finish, CreateQuery and
            ' EnableAndVisibleControls. EnableAndVisibleControls reads nEstadoFicha to make the
            ' controls read-only.
            lEraNuevo = nEstadoFicha = eEstadoFicha.NewRecord
            nEstadoAnterior = nEstadoFicha
            nEstadoFicha = eEstadoFicha.ViewRecord

            Form.Validations.Finish()

            oFichaBase.lSeHizoAlgunCambio = True

            'PostGuardarFicha cambia el estado de la ficha y hace un refresco, hay que guardar antes nEstadoAnterior
            If nEstadoAnterior = eEstadoFicha.EditRecord Then
                ' The table is copied because CreateQuery and ActualizarValores refresh
                ' drFichaBase before PostGuardarFicha runs. The copy keeps the values as they were
                ' before saving. drFichaBase's table must hold at least one row here.
                drFichaValoresAnterior = drFichaBase.Table.Copy.Rows(0)
            Else
                drFichaValoresAnterior = Nothing
            End If

            'Refrescar la lista y mover la posición en la lista al registro recién guardado
            Call CreateQuery(eMove.PosicionAbsoluta, nLastID)

            'Cuando editamos y la ficha tiene asociado un campo de orden, podría movernos de posición en el filtro interno.
            'Aqui no iremos a controles a capturar el valor, directamente desde el GetDetalle.
            AsignarValoresCamposOrden(drFichaBase)

            'Mostramos el valor de los campos
            ActualizarValores()

            'Controles deshabilitados
            EnableAndVisibleControls()

            Call EnabledBtnFicha()

            Try
                ' drFichaValoresAnterior is Nothing for new records, and nEstadoAnterior tells
                ' handlers which case applies.
                RaiseEvent PostGuardarFicha(drFichaValoresAnterior, nEstadoAnterior)
            Catch ex As Exception
                If VC_Error.Show(ex) Then Stop
            End Try

            If lEraNuevo Then
                'Si la ficha estaba en creación rápida, hay que asignar el valor del ID para saber si hay que quitar el flag de nueva creación.
                If oFichaBase.lCrearNuevaFicha Then oFichaBase.nID_NuevaFicha = Me.ID
                'Ponemos focus en crear
                CType(Form.Ctls.Ficha(VCficha.eBotones.Crear), UIElement).Focus()
            Else
                'Estamos en la acción de salvar, preferiblemente debemos centrarnos en Salir
                CType(Form.Ctls.Ficha(VCficha.eBotones.Salir), UIElement).Focus()
            End If

            lCanCloseFicha = True
            ' The duplicating flag is reset only on success. A failed save keeps it for the next
            ' attempt.
            lDuplicandoFicha = False

            Return True
        End If

    End Function

    Private Sub Cancelar(lRefrescarFicha As Boolean)

        Dim lPosterior As Boolean
        Dim lEraNuevo As Boolean

        'Se llama al evento de CancelarFicha
        Try
            ' A handler can set lPosterior to force the refresh below.
            RaiseEvent CancelarFicha(lPosterior)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        ' Only an edit holds an ID lock at this point.
        If nEstadoFicha = eEstadoFicha.EditRecord Then Call DatabaseAccess.xLock(cADO.eLocks_Type.IDOnly, False, cTableFromSQL, nLastID, xVars.cSubTipoLocks)

        Try
            RaiseEvent QuitarBloqueos() 'Por defecto QuitarBloqueos
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try

        ' This must be read before the state becomes ViewRecord, because it picks the button that
        ' gets focus.
        lEraNuevo = nEstadoFicha = eEstadoFicha.NewRecord
        nEstadoFicha = eEstadoFicha.ViewRecord
        lDuplicandoFicha = False

        Form.Validations.Finish()

        ' Without a refresh request from the caller or from CancelarFicha, and outside hidden
        ' mode, the shown values and control states are not reset here.
        If lRefrescarFicha OrElse lPosterior OrElse (oFichaBase IsNot Nothing AndAlso oFichaBase.ModoOculto) Then
            'Refrescamos los datos y se muestra el registro anterior al cancelar
            Me.FichaRefresh(nLastID,,, False)
            'Se deshabilitan los controles de la ficha
            EnableAndVisibleControls()
            'Salimos del modo de creación, ponemos focus en crear
            If lEraNuevo Then CType(Form.Ctls.Ficha(VCficha.eBotones.Crear), UIElement).Focus() Else CType(Form.Ctls.Ficha(VCficha.eBotones.Salir), UIElement).Focus()
        End If

    End Sub

    'Botón Cancelar
    Public Sub CancelarPorCodigo()
        ' Background priority lets pending dispatcher work finish first. Validations are switched
        ' off while cancelling, so controls losing their values do not trigger them.
        Form.BeginInvoke(Sub()
                             lCanCloseFicha = False 'Si se cancela la ficha desde un botón de la acción se puede cerrar la ficha de forma manual.
                             Validacion.ValidacionesHabilitadas = False
                             Cancelar(True)

                             ' Only a quick-creation form closes itself on cancel, unless
                             ' lNoCerrarCrearNuevaFicha is set.
                             If oFichaBase.lCrearNuevaFicha AndAlso Not oFichaBase.lNoCerrarCrearNuevaFicha Then
                                 Form.Close()
                             End If

                             Validacion.ValidacionesHabilitadas = True
                             lCanCloseFicha = True 'Una vez que se ha terminado se activa la propiedad lCanCloseFicha por si esta fue manipulada por el usuario.
                         End Sub, DispatcherPriority.Background)
    End Sub

    Public Sub GuardarPorCodigo(lValidacionesHabilitadas As Boolean)
        Form.BeginInvoke(Sub()
                             Validacion.ValidacionesHabilitadas = lValidacionesHabilitadas
                             'Hay que programar la llamada para cuando ya se hayan ejecutado los cambios. Las validaciones son síncronas y pueden provocar que se llame al guardar antes de que se produzcan los cambios de valor de los controles
                             Guardar()
                             ' Validations are switched back on whatever value was passed. The
                             ' result of Guardar is discarded, so callers cannot learn whether it
                             ' saved.
                             Validacion.ValidacionesHabilitadas = True
                         End Sub, DispatcherPriority.Background)
    End Sub

    'Añadir controles a dejar con valores por defecto cuando se está creando un nuevo registro
    Public Sub AddNuevoDefaults(oControl As Control, oValor As Object, Optional lCodigoGet As Boolean = False, Optional lTambienDuplicando As Boolean = False, Optional lActualizarDefaultPrevio As Boolean = False)
        ' A Nothing control is never stored. Because of that, an empty oControl in the lookup
        ' below means no match.
        If oControl Is Nothing Then Exit Sub

        Dim oNewDefaults As sNewDefaults

        oNewDefaults = New sNewDefaults

        oNewDefaults.oControl = oControl
        oNewDefaults.oValor = oValor
        oNewDefaults.lID = lCodigoGet 'En realidad, sólo afecta a las vcgets
        oNewDefaults.lTambienDuplicando = lTambienDuplicando

        If lActualizarDefaultPrevio Then
            Dim oKVP = dicNewDefaults.FirstOrDefault(Function(KVP) KVP.Value.oControl Is oNewDefaults.oControl)
            ' With no previous entry for this control, the default is appended as when updating is
            ' not requested.
            If oKVP.Value.oControl Is Nothing Then
                dicNewDefaults.Add(dicNewDefaults.Count, oNewDefaults)
            Else
                dicNewDefaults(oKVP.Key) = oNewDefaults
            End If
        Else
            ' Keys follow the insertion count, so the third default added gets key 2. Without
            ' lActualizarDefaultPrevio, several entries for the same control are kept.
            dicNewDefaults.Add(dicNewDefaults.Count, oNewDefaults)
        End If
    End Sub

    'Establecer los valores por defecto para los nuevos registros
    Private Sub NuevoDefaults(lDuplicando As Boolean)

        Dim oControl As FrameworkElement
        Dim oValor As Object

        'Para saber que estamos trabajando con el Nuevo - Defaults
        EjecutandoNuevoDefaults = True

        If Form.Ctls.sayEvnevioID IsNot Nothing Then Form.Ctls.sayEvnevioID.Valor = 0


        If xVars.lActualizarFechas Then
            'En la ficha, al dar a nuevo, se ponen como fecha de creación y modificación del registro la fecha mínima
            CType(dicBindings.Item("getFechaAlta").ControlObject, VCtxt).Valor = #1/1/1753#
            CType(dicBindings.Item("getFechaModificacion").ControlObject, VCtxt).Valor = #1/1/1753#
        End If

        'Empiezo eliminando todas los default de los controles
        'Hay que borrar los datos de la ficha sólo cuando no se está duplicando
        If Not lDuplicando Then
            For Each oBindingRow In tvBindings

                oControl = oBindingRow.ControlObject

                'Si no es un control de la ficha, se continua
                If oBindingRow.TipoBinding < 0 Then Continue For

                'Si no es un control de la ficha o un editor de texto enriquecido, se continua
                If Not (TypeOf oControl Is EvnevioCtls.IEvnevioCtls Or (TypeOf oControl Is DVRichEdit OrElse TypeOf oControl Is DVRichEditBars OrElse TypeOf oControl Is Controls.RichTextBox)) Then Continue For

                ' Matching is on the exact type, so a subclass of these controls is not cleared
                ' here. EnableAndVisibleControls uses TypeOf, which does match subclasses.
                Select Case oControl.GetType()
                    Case GetType(VCchk)
                        CType(oControl, VCchk).IsChecked = False
                    Case GetType(VCgroup)
                        If CType(oControl, VCgroup).IsCheckBoxGroup Then
                            CType(oControl, VCgroup).Valor = 0
                        Else
                            ' A non-checkbox group is reset to its first option, because its value
                            ' must be 1 or more.
                            CType(oControl, VCgroup).Internals.SetOrdinalValueWithoutCheckingAltValues(1)
                        End If
                    Case GetType(VCget)
                        CType(oControl, VCget).BorrarValor(False)
                    Case GetType(VCtxt)
                        CType(oControl, VCtxt).BorrarValor()
                    Case GetType(VCpassword)
                        CType(oControl, VCpassword).BorrarValor()
                    Case GetType(DVRichEdit)
                        If oBindingRow.Mascara.ToUpper = "HTML" Then
                            CType(oControl, DVRichEdit).HtmlText = "" 'Vaciamos todo el Texto que hubiera
                        Else
                            CType(oControl, DVRichEdit).RtfText = "" 'Vaciamos todo el Texto que hubiera
                        End If
                    Case GetType(Controls.RichTextBox)
                        RutTexto.SetRtf(CType(oControl, Controls.RichTextBox), "")
                    Case GetType(DVRichEditBars)
                        If oBindingRow.Mascara.ToUpper = "HTML" Then
                            CType(oControl, DVRichEditBars).HtmlText = "" 'Vaciamos todo el Texto que hubiera
                        Else
                            CType(oControl, DVRichEditBars).RtfText = "" 'Vaciamos todo el Texto que hubiera
                        End If
                    Case GetType(VCColorPicker)
                        CType(oControl, VCColorPicker).Color = CInt(Colors.White.ToInt32RGB())
                End Select

            Next
        End If

        'Ahora tenemos que añadir los insert default especificados en los controles de la ficha, en la propia creación de la ficha con AddNuevoDefaults
        For Each oKVP In dicNewDefaults

            oControl = oKVP.Value.oControl

            'Si la ficha no tiene control, se continua
            If oControl Is Nothing Then Continue For

            oValor = oKVP.Value.oValor
            If Not lDuplicando Or oKVP.Value.lTambienDuplicando Then

                ' These checks also use the exact type. Any other control is cast to
                ' IEvnevioCtls.
                If oControl.GetType() = GetType(VCColorPicker) Then
                    CType(oControl, VCColorPicker).Color = CInt(oValor)
                ElseIf oControl.GetType() = GetType(DVRichEdit) Then
                    Dim _controlObject As FrameworkElement = oControl
                    ' The HTML or RTF choice follows the binding's mask. Without a binding the
                    ' default is treated as RTF.
                    Dim oBindingRow = tvBindings.SelectRow(Function(xBindingRow) xBindingRow.ControlObject Is _controlObject) 'Buscamos el Bindingrow
                    If oBindingRow IsNot Nothing AndAlso oBindingRow.Mascara.ToUpper = "HTML" Then
                        CType(oControl, DVRichEdit).HtmlText = CStr(oValor)
                    Else
                        CType(oControl, DVRichEdit).RtfText = CStr(oValor)
                    End If
                Else
                    Select Case CType(oControl, IEvnevioCtls).CtlType()
                        Case eCtlType.vcchk
                            'Hay veces que quieren pasar a default un -1
                            CType(oControl, VCchk).IsChecked = Convertir.ToBoolean(oValor)
                        Case eCtlType.VCget
                            ' With lID the value is a code. A list-backed get needs
                            ' SetValueForList instead of Codigo. Without lID the value goes
                            ' straight to Valor.
                            If oKVP.Value.lID Then
                                If CType(oControl, VCget).DatosLista Is Nothing Then
                                    CType(oControl, VCget).Codigo = CInt(oValor)
                                Else
                                    CType(oControl, VCget).SetValueForList(CInt(oValor))
                                End If
                            Else
                                CType(oControl, VCget).Valor = oValor
                            End If
                        Case eCtlType.VCtxt
                            CType(oControl, VCtxt).Valor = oValor
                        Case eCtlType.VCgroup
                            If CType(oControl, VCgroup).IsCheckBoxGroup Then
                                CType(oControl, VCgroup).Valor = CInt(oValor)
                            Else
                                'El control cuando no tiene ValoresLista tiene valor cero, no tiene sentido ahora que se ha usado bEvitarAltValueInvalid que obliga a que el valor sea 1 o mayor
                                CType(oControl, VCgroup).AltValue = CInt(oValor)
                            End If
                    End Select
                End If
            End If

        Next

        'Para saber que ya no estamos trabajando con el Nuevo - Defaults
        EjecutandoNuevoDefaults = False

    End Sub

    Sub EnableAndVisibleControls(Optional lAbriendoFicha As Boolean = False)
        Dim oCtl As FrameworkElement

        For Each oBindingRow In tvBindings
            If oBindingRow.TipoBinding = eBindingFicha.NoExistControl Then Continue For

            oCtl = oBindingRow.ControlObject

            'Cuando el control es de tipo EnabledWhenEdit o WhenShow y SDIs... no se controlan
            If oBindingRow.TipoBinding >= 0 Then

                ' These controls switch edit or read-only mode rather than IsEnabled. Only the
                ' final branch disables the control itself.
                If TypeOf oCtl Is VCtxt Then
                    CType(oCtl, VCtxt).IsEditMode = nEstadoFicha <> eEstadoFicha.ViewRecord
                ElseIf TypeOf oCtl Is VCget Then
                    CType(oCtl, VCget).IsEditMode = nEstadoFicha <> eEstadoFicha.ViewRecord
                ElseIf TypeOf oCtl Is DVRichEdit Then
                    CType(oCtl, DVRichEdit).ReadOnly = nEstadoFicha = eEstadoFicha.ViewRecord
                ElseIf TypeOf oCtl Is Controls.RichTextBox Then
                    CType(oCtl, Controls.RichTextBox).IsReadOnly = nEstadoFicha = eEstadoFicha.ViewRecord
                ElseIf TypeOf oCtl Is DVRichEditBars Then
                    CType(oCtl, DVRichEditBars).ReadOnly = nEstadoFicha = eEstadoFicha.ViewRecord
                ElseIf TypeOf oCtl Is VCgroup Then
                    CType(oCtl, VCgroup).Internals.CheckIsEnabledForAllContainedControls(nEstadoFicha <> eEstadoFicha.ViewRecord)
                ElseIf TypeOf oCtl Is VCchk Then
                    CType(oCtl, VCchk).DisabledAllButStatus(nEstadoFicha <> eEstadoFicha.ViewRecord)
                ElseIf TypeOf oCtl Is VCradio Then
                    CType(oCtl, VCradio).DisabledAllButStatus(nEstadoFicha <> eEstadoFicha.ViewRecord)
                Else
                    oCtl.IsEnabled = nEstadoFicha <> eEstadoFicha.ViewRecord
                End If
            ElseIf oBindingRow.TipoBinding = eBindingFicha.EnabledWhenEdit Then
                oCtl.IsEnabled = nEstadoFicha <> eEstadoFicha.ViewRecord
            ElseIf oBindingRow.TipoBinding = eBindingFicha.EnabledWhenShow Then
                oCtl.IsEnabled = nEstadoFicha = eEstadoFicha.ViewRecord
            End If

        Next

        'El pnlFicha no lanza eventos Disabled y Enabled, hay que hacerlo a mano.
        Form.Ctls.PanelFicha.IsEditMode = nEstadoFicha <> eEstadoFicha.ViewRecord

        Try
            ' The event reports whether the form is opening or its state changed, so handlers can
            ' adjust their own controls after the standard ones.
            RaiseEvent CambiarEstadoControles(If(lAbriendoFicha, eCambiarEstadoControles.Abriendo, eCambiarEstadoControles.CambiandoEstadoFicha), Nothing)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Stop
        End Try
    End Sub

End Class
