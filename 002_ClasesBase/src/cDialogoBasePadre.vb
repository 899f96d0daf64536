' Runs a dialog window over an optional parent window, wires a child dialog object into it, and
' ties each registered control to an input mask and a validation handler. Init stores both
' windows, disables the parent, has the child prepare its variables and validators, hooks the
' window's Ready, runtime-content and key-down events, and runs the window, optionally blocking
' until it closes. When the window is ready, the controls registered through AddBinding get their
' masks, a default validator and validation handlers, and then the derived hooks show data and set
' focus. Closing lets derived code cancel. The close callback re-enables the parent, ends any
' wait, removes the handlers and disposes this object. A debug-only path writes binding
' declarations for the form's controls to a text file.
Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos
Public MustInherit Class cDialogoBasePadre
    Implements IDisposable
    Implements INotifyVWindowClosed
    ''' <summary>
    ''' Parent window: disabled while this dialog is open, re-enabled and activated again in
    ''' FrmDialogo_WhenClosed.
    ''' </summary>
    Dim oFrmPadre As VWindowBase
    Protected WithEvents oFrmBase As VWindowBase
    Dim oDialogoHijo As IClaseDialog
    ''' <summary>
    ''' Controls registered through AddBinding. ConfigureControls and CreateHandlersBindings walk
    ''' this list once, in the Ready handler, so rows added after that get no mask and no validation
    ''' handlers.
    ''' </summary>
    Public tvControles As ControlesList

    Dim lInstanciarCtlsForm As Boolean
    Dim oDAV_Validacion As cDAV_Validacion

    ''' <summary>
    ''' True while the wait message from Init is still showing. The Ready handler clears it after
    ''' ending the message, so the close callback only ends the message when Ready never got that
    ''' far.
    ''' </summary>
    Dim lWaitMsg As Boolean
    Dim oWaitMsg As VC_MsgNoWait
    ''' <summary>
    ''' Remembers Init's lWaitWhenFrmPadreIsNothing so that the close callback can pair its EndWait
    ''' with the Wait done in Init.
    ''' </summary>
    Dim lWaitFrmBase As Boolean

    Public WhenClosed As Action 'No se puede hacer en Framework (Ej. DoClose) pq usamos Async y no esperamos a las ventanas. Se usa cuando hay que cerrar dialogos desde el padre y que le avise el hijo de cuando ha cerrado el hijo. 
    ''' <summary>
    ''' Clears the delegate after the call, so calling this method again does nothing.
    ''' FrmDialogo_WhenClosed invokes the delegate without clearing it.
    ''' </summary>
    Public Sub WhenClosed_Invoke()
        If WhenClosed IsNot Nothing Then
            WhenClosed.Invoke()
            WhenClosed = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Read both in Init, to decide whether to call Wait, and in the close callback, to decide
    ''' whether to call EndWait, so it has to be set before Init and keep the same value until the
    ''' window closes.
    ''' </summary>
    Public Property WaitFrmPadre As Boolean
    Protected Overridable Sub Init(oDialogo As IClaseDialog, oForm As VWindowBase, FrmPadre As VWindowBase, lInstanciarControlesForm As Boolean,
                         Optional lShowShadoFrmPadre As Boolean = True,
                         Optional lMostrarEncimaFrmPadre As Boolean = True,
                         Optional lMostrarWaitMsg As Boolean = False,
                         Optional cTextoWaitMsg As String = "Abriendo la pantalla...",
                         Optional lWaitWhenFrmPadreIsNothing As Boolean = False,
                         Optional lRefreshConfig As Boolean = True)


        oFrmPadre = FrmPadre
        oFrmBase = oForm


        ' Registers the close callback that undoes what Init does: it re-enables the parent, ends
        ' any wait, removes the handlers and disposes this object.
        oFrmBase.RunWhenClosed(AddressOf FrmDialogo_WhenClosed)
        ' Routes the window's closing notification to this object's Closing method. Dispose clears
        ' this link again.
        oFrmBase.NotifyVWindowClosed = Me

        lWaitFrmBase = lWaitWhenFrmPadreIsNothing '(esperar cuando no tiene madre)

        If oFrmPadre IsNot Nothing Then
            ' The parent is disabled here and stays disabled until FrmDialogo_WhenClosed
            ' re-enables it.
            oFrmPadre.EnabledWindow(False, lShowShadoFrmPadre, oForm, lMostrarEncimaFrmPadre)
            oFrmBase.WindowToBeCenteredOn = oFrmPadre
            oForm.AllowMultipleInstances = True
        End If
        tvControles = New ControlesList
        tvControles.AddAllColumns()
        oDialogoHijo = oDialogo
        lInstanciarCtlsForm = lInstanciarControlesForm

        lWaitMsg = lMostrarWaitMsg
        If lMostrarWaitMsg Then
            oWaitMsg = RutTexto.WaitMsg(cTextoWaitMsg)
        End If
        ' The child prepares its variables and validators before the shared validator is built and
        ' before the window runs, so everything it sets up exists by the time Ready fires.
        With oDialogoHijo
            .InitVars()
            .InitDAVs()

            oDAV_Validacion = New cDAV_Validacion(Me)
        End With

        oFrmBase.AutoHandlers.Window.Ready(AddressOf oFrmBase_Ready, {oFrmBase})
        oFrmBase.AutoHandlers.Window.LoadRuntimeContent(AddressOf oFrmBase_LoadRuntimeContent, {oFrmBase})
        oFrmBase.AutoHandlers.Add(UIElement.KeyDownEvent, New Input.KeyEventHandler(AddressOf oFrmBase_KeyDown), {oFrmBase})
        ' If the window does not run, the wait message is closed and no Wait is started. Nothing
        ' else from this method is undone here: the parent has already been disabled and the close
        ' callback registered.
        If Not oFrmBase.Run() Then
            If lMostrarWaitMsg Then
                RutTexto.WaitMsg_End(oWaitMsg)
            End If
            Return
        End If

        ' Blocks only in two cases: a parent exists and WaitFrmPadre is set, or there is no parent
        ' and lWaitWhenFrmPadreIsNothing was passed. FrmDialogo_WhenClosed repeats these same two
        ' cases when it calls EndWait.
        If oFrmPadre IsNot Nothing Then
            If WaitFrmPadre Then
                oFrmBase.Wait()
            End If

        ElseIf lWaitWhenFrmPadreIsNothing Then

            oFrmBase.Wait()
        End If


    End Sub

    Dim lDisposed As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        'no submitas el finalizador
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(lDisposing As Boolean)
        'si ya se ha liberado...
        If (lDisposed) Then
            Return
        End If
        lDisposed = True

        'liberar los recursos que son gestionados (otros objetos)
        If lDisposing Then
            If oFrmBase IsNot Nothing Then

                ' Detaching here stops closing notifications from reaching this object after it
                ' has been disposed.
                oFrmBase.NotifyVWindowClosed = Nothing
            End If
            If oDialogoHijo IsNot Nothing Then
                oDialogoHijo = Nothing

            End If
            If oDAV_Validacion IsNot Nothing Then
                oDAV_Validacion.Dispose()
            End If

            EvnevioCtls.Sistema.DisposeAllMembersOfClass(Me)

        End If
    End Sub
    Public Sub Closing(w As VWindowBase, e As VWindowBase.ClosingEventArgs) Implements INotifyVWindowClosed.Closing
        ' ClosingDlg may set e.Cancel. When it does, the menu is not activated and the window
        ' stays open.
        If Not e.Cancel Then
            ClosingDlg(e)
        End If

        If Not e.Cancel Then
            ' Only a dialog without a parent hands focus back to the main menu. CheckAccess is
            ' true only on the thread that owns the menu, so Activate is skipped when this runs on
            ' another thread.
            If EvnevioCtls.EvnevioAppCore.oFrmMenu IsNot Nothing AndAlso oFrmPadre Is Nothing Then
                'Ponemos el foco en el menú si volvemos de una ventana secundaria y no existe la ventana Madre
                If EvnevioCtls.EvnevioAppCore.oFrmMenu.CheckAccess Then
                    EvnevioCtls.EvnevioAppCore.oFrmMenu.Activate()
                End If

            End If
        End If
    End Sub
    Private Sub oFrmBase_LoadRuntimeContent(sender As Object, e As RoutedEventArgs)
        LoadControlsInRunTime()
    End Sub
    Private Sub oFrmBase_Ready(sender As Object, e As RoutedEventArgs)
        ' Order matters. Fields are filled from the form first, then ConfigDlgForm and the child's
        ' handlers run, so any AddBinding calls they make are in tvControles before
        ' ConfigureControls and CreateHandlersBindings read it.
        With oDialogoHijo
            If lInstanciarCtlsForm Then
                oFrmBase.SetControlsToClassFields(oDialogoHijo)
            End If

            ConfigDlgForm()

            .CreateHandlers()
            .ReConfigureControls()

            ConfigureControls()
            CreateHandlersBindings()

            ShowDialog()


            If lWaitMsg Then
                RutTexto.WaitMsg_End(oWaitMsg)
                lWaitMsg = False
            End If

            EstablecerFoco()
        End With
    End Sub

    Private Sub oFrmBase_KeyDown(sender As Object, e As Input.KeyEventArgs)
        DlgKeyDown(e)
    End Sub

    Private Sub EstablecerFoco()
        ' In debug builds on the listed machine names, holding Alt while the dialog opens offers
        ' to write the binding-declarations file.
        If Aplicacion.IsDebug AndAlso ExtensionMethods.InList(My.Computer.Name.ToUpper, "PCDESARROLLO1", "PCDESARROLLO2", "PCDESARROLLO3") Then
            If (System.Windows.Input.Keyboard.Modifiers And Input.ModifierKeys.Alt) > 0 Then
                GenerarFicheroBindingsFlutter()
            End If
        End If

        Dim lstControles As New List(Of Controls.Control)
        Dim oTabControlFRM As VCtabControl = oFrmBase.GetElementByName(Of VCtabControl)("TabControlFRM")
        ' Assigning Nothing to an Integer gives 0. Without a tab control, nIndex stays 0, but it
        ' is only used when a tab control exists.
        Dim nIndex As Integer = Nothing
        If oTabControlFRM IsNot Nothing Then
            nIndex = oTabControlFRM.SelectedIndex
        End If


        Try
            ' A derived SetFocus fills the list in order of preference. An exception it throws is
            ' reported, and the code below still runs with whatever entries were added.
            SetFocus(lstControles)
        Catch ex As Exception
            If VC_Error.Show(ex) Then
                Stop
            End If

        End Try

        If lstControles.Count > 0 Then
            ' Tries each control in turn and stops at the first one that confirms it got focus. If
            ' none does, the error is shown on the last entry. For example, with three entries
            ' where only the second accepts focus, the loop exits at index 1 and no error is
            ' shown.
            For x = 0 To lstControles.Count - 1

                If lstControles(x) IsNot Nothing Then
                    If lstControles(x).SetFocusWithConfirmation Then
                        Exit For

                    End If
                End If
                'Con el 279, comprobamos el foco tras el SetFocus y en el último control, si no hay nada enfocado, damos un mensaje de error y paramos, ya que es un error
                'del Programoador.
                If x = lstControles.Count - 1 Then
                    If VC_Error.Show("No se ha podido establecer el foco en ningún control") Then
                        Stop
                    End If
                End If
            Next
        Else
            Dim oContent As Controls.Panel
            Dim oContent_First As Controls.Control
            ' Without a preferred list, focus goes to the content of the selected tab, or to the
            ' window content when there is no tab control. A panel gets its first focusable
            ' element, and a single control is focused directly.
            If oTabControlFRM IsNot Nothing AndAlso oTabControlFRM.TabItems.Count > nIndex Then

                oContent = TryCast(oTabControlFRM.TabItems(nIndex).Content, Controls.Panel)
                oContent_First = TryCast(oTabControlFRM.TabItems(nIndex).Content, Controls.Control)
            Else
                oContent = TryCast(oFrmBase.Content, Controls.Panel)
                oContent_First = TryCast(oFrmBase.Content, Controls.Control)
            End If


            If oContent IsNot Nothing Then
                oContent.SetFocusToFirstFocusableElement(True, False, True)
            ElseIf oContent_First IsNot Nothing Then
                oContent_First.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' A non-empty mask requires the control to implement IEvnevioValorCtls, or the cast throws.
    ''' Rows without their own validator share oDAV_Validacion.
    ''' </summary>
    Private Sub ConfigureControls()
        For Each oControlRow In tvControles
            With oControlRow
                If .Mascara <> "" Then
                    CType(.ControlObject, IEvnevioValorCtls).Mascara = .Mascara
                End If
                ' The DAV getter throws until DAV has been set once. Rows added through AddBinding
                ' always set it, even when it is Nothing.
                If .DAV Is Nothing Then
                    .DAV = oDAV_Validacion
                End If
            End With
        Next
    End Sub

    Private Sub CreateHandlersBindings()
        For Each oRow In tvControles
            With oRow
                ' Each row gets handlers for its own validator, or for the shared oDAV_Validacion
                ' that ConfigureControls filled in. RemoveHandlersBindings detaches the same pairs
                ' when the window closes.
                ValidationHandler.AddHandlersControl(.DAV, .ControlObject)
            End With
        Next
    End Sub
    Private Sub RemoveHandlersBindings()
        For Each oRow In tvControles
            With oRow
                ValidationHandler.RemoveHandlersControl(.DAV, .ControlObject)
            End With
        Next
    End Sub
    ''' <summary>
    ''' Runs once the window has closed. Handlers are removed before Dispose, because Dispose
    ''' disposes the shared validator that those handlers refer to.
    ''' </summary>
    Protected Overridable Sub FrmDialogo_WhenClosed(oFrm As VWindowBase)
        If WhenClosed IsNot Nothing Then
            WhenClosed.Invoke()
        End If

        If lWaitMsg Then
            RutTexto.WaitMsg_End(oWaitMsg)
        End If

        If oFrmPadre IsNot Nothing Then
            ' Re-enables the parent that Init disabled. EndWait mirrors the Wait in Init: with a
            ' parent only if WaitFrmPadre is set, and without one only if lWaitFrmBase is set.
            oFrmPadre.EnabledWindow(True, True)

            If WaitFrmPadre Then
                oFrmBase.EndWait()
            End If

            'Me activamos ya que oFrmPadre se activa sola
            oFrmPadre.Activate()

        ElseIf lWaitFrmBase Then
            oFrmBase.EndWait()
        End If

        RemoveHandlersBindings()

        Dispose()
    End Sub

    ''' <summary>
    ''' Called in the Ready handler after masks and validation handlers are in place and before
    ''' focus is set.
    ''' </summary>
    Protected Overridable Sub ShowDialog()

    End Sub


    ''' <summary>
    ''' Add controls in order of preference. EstablecerFoco focuses the first one that confirms it
    ''' got focus.
    ''' </summary>
    Protected Overridable Sub SetFocus(lstControles As List(Of Controls.Control))

    End Sub
    ''' <summary>
    ''' Set e.Cancel to keep the window open. The menu activation in Closing is then skipped as
    ''' well.
    ''' </summary>
    Protected Overridable Sub ClosingDlg(e As VWindowBase.ClosingEventArgs)

    End Sub
    Protected Overridable Sub LoadControlsInRunTime()

    End Sub
    Protected Overridable Sub DlgKeyDown(e As Windows.Input.KeyEventArgs)

    End Sub

    Public Overridable Sub PostClickControl(sender As Object, e As VCget.ClickEventArgs)

    End Sub


    ''' <summary>
    ''' Runs in the Ready handler before the child's CreateHandlers and before ConfigureControls.
    ''' AddBinding calls made here still get a mask and validation handlers.
    ''' </summary>
    Protected Overridable Sub ConfigDlgForm()

    End Sub


    Public Class ControlesList
        Inherits DatosList(Of ControlesRow)
    End Class

    Public Class ControlesRow
        Inherits cRowBase

        ''' <summary>
        ''' Each value has a matching flag that records whether the property was ever set. Until it
        ''' was, the getter throws, even though the stored value is simply Nothing.
        ''' </summary>
        Protected _Mascara As String
        Protected _ControlObject As Controls.Control
        Protected _DAV As ValidationHandler
        Protected l_Mascara As Boolean
        Protected l_ControlObject As Boolean
        Protected l_DAV As Boolean

        Public Property Mascara As String
            Get
                If l_Mascara Then
                    Return _Mascara
                Else
                    Throw MyBase.NoInicializado("Mascara")
                End If
            End Get
            Set(value As String)
                ' The flag is set before comparing, so assigning Nothing still makes the getter
                ' usable. A change is raised only when the value actually differs: for example,
                ' Nothing to "##" raises, "##" to "##" does not, and "##" to Nothing raises.
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        MyBase.OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        MyBase.OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property ControlObject As Controls.Control
            Get
                If l_ControlObject Then
                    Return _ControlObject
                Else
                    Throw MyBase.NoInicializado("ControlObject")
                End If
            End Get
            Set(value As Controls.Control)
                ' Same rule as Mascara: setting the property makes the getter usable, and
                ' ControlObject raises a change only when the value differs.
                l_ControlObject = True
                If _ControlObject IsNot Nothing Then
                    If Not _ControlObject.Equals(value) Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                End If
            End Set
        End Property

        Public Property DAV As ValidationHandler
            Get
                If l_DAV Then
                    Return _DAV
                Else
                    Throw MyBase.NoInicializado("DAV")
                End If
            End Get
            Set(value As ValidationHandler)
                ' Same rule as Mascara. Assigning Nothing leaves DAV readable as Nothing, which
                ' ConfigureControls later replaces with the shared validator.
                l_DAV = True
                If _DAV IsNot Nothing Then
                    If Not _DAV.Equals(value) Then
                        _DAV = value
                        MyBase.OnPropertyChanged("DAV")
                    End If
                Else
                    If value IsNot Nothing Then
                        _DAV = value
                        MyBase.OnPropertyChanged("DAV")
                    End If
                End If
            End Set
        End Property

    End Class

    Public Overloads Sub AddBinding(oControl As Controls.Control, Optional cMascara As String = "", Optional oDAV As ValidationHandler = Nothing)
        ' A Nothing control is ignored, so callers can pass controls that may not exist on this
        ' form.
        If oControl Is Nothing Then
            Return
        End If
        ' All three properties are set, so later reads of Mascara, ControlObject and DAV do not
        ' throw. An empty mask is skipped by ConfigureControls.
        With tvControles.AddNew
            .ControlObject = oControl
            .Mascara = cMascara
            .DAV = oDAV
        End With

    End Sub

    Private Sub GenerarFicheroBindingsFlutter()
        If Not RutTexto.YN_Message("¿Deseas generar el fichero con los bindings de los controles en Fultter?", "Confirmación",,
    VC_Mensaje.eIconos.Interrogacion) Then Return

        Dim txt As New Text.StringBuilder
        Dim oListVar As New List(Of String)
        Dim oListVarChk As New List(Of String)
        Dim oListBind As New List(Of String)
        Dim oListProcesados As New List(Of ControlesRow)
        ' The clone receives the extra controls found below, leaving tvControles unchanged.
        Dim tvControlesClone As ControlesList = tvControles.Clone(True)
        For Each oFrmBaseChild In oFrmBase.FrameworkElements


            ' Controls that are already registered are skipped. Other named check, get, flt, txt
            ' and group controls are added with an empty mask, and groups only when their name
            ' starts with OPT in any case.
            If tvControlesClone.SelectIndexRow(Function(rr) rr.ControlObject Is oFrmBaseChild) >= 0 Then
                Continue For
            End If

            If (oFrmBaseChild.GetType IsNot GetType(VCchk)) AndAlso
                (oFrmBaseChild.GetType IsNot GetType(VCget)) AndAlso
                (oFrmBaseChild.GetType IsNot GetType(VCflt)) AndAlso
                (oFrmBaseChild.GetType IsNot GetType(VCtxt)) AndAlso
                (oFrmBaseChild.GetType IsNot GetType(VCgroup)) Then
                Continue For
            ElseIf oFrmBaseChild.Name = "" Then
                Continue For
            ElseIf oFrmBaseChild.GetType Is GetType(VCgroup) AndAlso Not oFrmBaseChild.Name.ToUpper.StartsWith("OPT") Then
                Continue For
            Else
                Dim r1 = tvControlesClone.AddNew
                r1.ControlObject = oFrmBaseChild
                r1.Mascara = ""
            End If

        Next
        For Each oControl In tvControlesClone
            If oListProcesados.Contains(oControl) Then
                Continue For
            Else


                ' The type tests use exact type equality, so a control whose type is derived from
                ' one of these types is skipped.
                If (oControl.ControlObject.GetType IsNot GetType(FrameworkElement)) AndAlso
                    (oControl.ControlObject.GetType IsNot GetType(VCchk)) AndAlso
                    (oControl.ControlObject.GetType IsNot GetType(VCget)) AndAlso
                    (oControl.ControlObject.GetType IsNot GetType(VCflt)) AndAlso
                    (oControl.ControlObject.GetType IsNot GetType(VCtxt)) AndAlso
                    (oControl.ControlObject.GetType IsNot GetType(VCgroup)) Then
                    Continue For
                End If
                Dim oCtl As EvnevioCtls.IEvnevioCtls = Nothing
                If oControl.ControlObject.GetType IsNot GetType(FrameworkElement) Then
                    oCtl = oControl.ControlObject
                End If
                Dim cMainSQL As String = "null"

                With oControl
                    Dim cName As String
                    If .ControlObject.GetType Is GetType(VCchk) Then  'CheckBox
                        ' The generated name drops the underscores and then the first three
                        ' characters: for example, a control named chk_Activo becomes bcChkActivo.
                        cName = "bcChk" & oCtl.Name.Replace("_", "").Substring(3)
                        oListVarChk.Add(cName)
                        Dim cText = ""
                        If CType(oCtl, VCchk).Content IsNot Nothing Then
                            cText = CType(oCtl, VCchk).Content.ToString()
                        End If
                        oListBind.Add(String.Format("{0} = addBindingChk({1}, label:  ""{2}"");", cName, cMainSQL, cText))

                    Else
                        Dim nWidth As Integer
                        cName = "bc" & oCtl.Name.Replace("_", "").Substring(3)

                        If .ControlObject.GetType Is GetType(VCget) AndAlso
                        (CType(.ControlObject, VCget).Zonas And VCget.eZonas.Id) > 0 Then
                            cName = "bcId" & oCtl.Name.Replace("_", "").Substring(3)
                        End If
                        ' Tested after the Id check, so a get control in autocomplete mode takes
                        ' the bcDrop prefix even when it also has an Id zone.
                        If .ControlObject.GetType Is GetType(VCget) AndAlso
                    (CType(.ControlObject, VCget).EditMode = VCtxt.eEditMode.ListAutoComplete) Then
                            cName = "bcDrop" & oCtl.Name.Replace("_", "").Substring(3)
                        End If

                        If .ControlObject.GetType Is GetType(VCget) Then
                            ' Only get and txt controls take their width from ActualWidth. Other
                            ' types keep 0 as the width.
                            nWidth = CType(oCtl, VCget).ActualWidth
                        ElseIf .ControlObject.GetType Is GetType(VCtxt) Then
                            nWidth = CType(oCtl, VCtxt).ActualWidth
                        ElseIf .ControlObject.GetType Is GetType(VCgroup) Then
                            cName = "bcRb" & oCtl.Name.Replace("_", "").Substring(3)
                        End If

                        ' Non-check names are declared only once. Check-box names go into their
                        ' own list and are not checked for duplicates.
                        If Not oListVar.Contains(cName) Then
                            oListVar.Add(cName)
                        End If


                        Dim cText = ""
                        ' The label is looked up by putting lbl in front of the original name
                        ' minus its first three characters, underscores kept: for example,
                        ' txt_Nombre looks for lbl_Nombre.
                        If oFrmBase.GetElementByName(Of VCtexto)("lbl" & oCtl.Name.Substring(3)) IsNot Nothing Then
                            cText = oFrmBase.GetElementByName(Of VCtexto)("lbl" & oCtl.Name.Substring(3)).Text
                        ElseIf oFrmBase.GetElementByName(Of VClbl)("lbl" & oCtl.Name.Substring(3)) IsNot Nothing Then
                            cText = oFrmBase.GetElementByName(Of VClbl)("lbl" & oCtl.Name.Substring(3)).Content.ToString()
                        End If

                        Dim cMask As String
                        If .Mascara = "" Then
                            cMask = ""
                        Else
                            cMask = ", mask: """ & .Mascara & """"
                        End If
                        If .ControlObject.GetType Is GetType(VCget) AndAlso (CType(.ControlObject, VCget).Zonas And VCget.eZonas.Id) > 0 Then

                            oListBind.Add(String.Format("{0} = addBindingId({1}, oCampoMainSQL: {2}, label: ""{3}"");",
                          cName, cMainSQL, "null", cText))
                        ElseIf .ControlObject.GetType Is GetType(VCgroup) Then
                            oListBind.Add(String.Format("{0} = addBindingRadio({1});", cName, cMainSQL))
                        ElseIf (.ControlObject.GetType Is GetType(VCget)) AndAlso (CType(.ControlObject, VCget).EditMode = VCtxt.eEditMode.ListAutoComplete) Then
                            oListBind.Add(String.Format("{0} = addBindingDropDown({1}, label: ""{2}"", ancho: {3});",
                                                        cName, cMainSQL, cText, nWidth))
                        Else
                            oListBind.Add(String.Format("{0} = addBinding({1}, label: ""{2}"", ancho: {3}{4});",
                                cName, cMainSQL, cText, nWidth, cMask))
                        End If

                    End If

                End With
            End If
        Next

        Dim lineaActual As String = ""
        For a = 0 To oListVar.Count - 1
            ' Starts a new declaration line at the first name, at every fifth name and at the last
            ' name, trimming the trailing separator from the previous line. For example, with
            ' seven names the lines hold names 1 to 4, then 5 to 6, then 7 alone.
            If a = 0 OrElse a = oListVar.Count - 1 OrElse (a + 1) Mod 5 = 0 Then
                If lineaActual <> "" Then
                    txt.AppendLine(lineaActual.Left(lineaActual.Length - 2, False) & ";")
                End If
                lineaActual = "late BindingControl "
            End If
            lineaActual += oListVar(a) & ", "
        Next
        txt.AppendLine(lineaActual.Left(lineaActual.Length - 2, False) & ";")

        lineaActual = ""
        For a = 0 To oListVarChk.Count - 1
            If a = 0 OrElse a = oListVarChk.Count - 1 OrElse (a + 1) Mod 5 = 0 Then
                If lineaActual <> "" Then
                    txt.AppendLine(lineaActual.Left(lineaActual.Length - 2, False) & ";")
                End If
                lineaActual = "late BindingControl "
            End If
            lineaActual += oListVarChk(a) & ", "
        Next

        txt.AppendLine(lineaActual.Left(lineaActual.Length - 2, False) & ";")

        txt.AppendLine("")

        For Each cLin In oListBind
            txt.AppendLine(cLin)
        Next

        ' The suggested file name is the window's name followed by a fixed suffix. Cancelling the
        ' dialog writes nothing.
        Dim oSaveFileDialog As New Microsoft.Win32.SaveFileDialog
        With oSaveFileDialog
            .Title = "Indique donde guardar el fichero"
            .Filter = "Fichero de texto (*.txt)|*.txt"
            .FileName = oFrmBase.Name & "_Flutter.txt"
        End With

        If oSaveFileDialog.ShowDialog Then
            Dim cFileName = oSaveFileDialog.FileName
            IO.File.WriteAllText(cFileName, txt.ToString)
        Else
            Return
        End If

    End Sub

End Class
