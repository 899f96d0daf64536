' Connects data-entry controls to the object that owns them (a record form, report, dialog or
' window) and runs the shared steps of field validation. AsignaVariablesDAV records that owner.
' EnlazarControl routes the controls' validate and click events to overridable handlers. During
' validation, Raise_Validar_DAV asks the owner, or a delegate set in its place, to check the
' control, shows any message, and treats an empty value as its own case. PostValidacion writes a
' found value back into a grid row. It then passes an sPostValidacion record to the owner, which
' may cancel the change or force focus. Subclasses supply the lookup SQL and the handler bodies.
Imports System.ComponentModel
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioCtls.VC_Mensaje

''' <summary>
''' Base class for a validation handler, which the code here calls a DAV. It holds references to its
''' owner and the owner's parts, and the last row found by a lookup. Every owner callback goes first
''' to the matching delegate if one was set, and otherwise to the first interface the owner
''' implements, in the order IClaseFicha, IClaseReportForm, IClaseDialog, IFormWithDAVs.
''' </summary>
Public MustInherit Class ValidationHandler
    Implements IDisposable
    Private lDisposed As Boolean = False
    ''' <summary>
    ''' Runs only once. The owner and form references are cleared even when disposing is False, so
    ''' this handler no longer keeps its owner reachable.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.lDisposed Then
            If disposing Then
                ' Libere los recursos administrados aquí
                Sistema.DisposeAllMembersOfClass(Me)
            End If

            ' Libere los recursos no administrados aquí
            oPadreObject = Nothing
            oClaseDlg = Nothing

            oFichaDB = Nothing
            oClaseFicha = Nothing

            oFrmPadre = Nothing
            oReportForm = Nothing
            oClaseRpt = Nothing

            oFichaClickZonaFile = Nothing
        End If
        ' Set outside the If so that repeated calls do nothing.
        Me.lDisposed = True
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en el método Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Filled by AsignaVariablesDAV according to the type of owner. Each of these stays Nothing for
    ''' the kinds of owner that do not supply it.
    ''' </summary>
    <NoDispose> Protected oFichaDB As cFichaDBBase
    <NoDispose> Public oClaseFicha As cFichaBase
    <NoDispose> Protected oFrmPadre As EvnevioCtls.VWindowBase
    <NoDispose> Protected oReportForm As cReportFormBase

    <NoDispose> Public oClaseDlg As cDialogoBasePadre

    <NoDispose> Public oClaseRpt As cReportBase

    <NoDispose> Protected oPadreObject As Object

    ''' <summary>
    ''' When set, clicks on a VCget's file zone are stored on this object (sender, args and this
    ''' handler) instead of going to PostClickControl.
    ''' </summary>
    <NoDispose> Protected oFichaClickZonaFile As cFichaBase

    ''' <summary>
    ''' True only when the owner is a cReportBase.
    ''' </summary>
    Protected lDesdeReport As Boolean = False
    'SI IMPLEMENTO ESTA VARIABLE, ME BUSCARA EN EL VALIDATE EL REGISTRO EXACTO, SINO QUIERO QUE BUSQUE NINGUN REGISTRO NO USO ESTA VARIABLE 
    Public rvDatosValidCombo As cRowBase

    ''' <summary>
    ''' Cleared by Raise_Validar_DAV on every call and copied into sPostValidacion.tvDatos.
    ''' </summary>
    Public tvDatosValidCombo As DatosList(Of cRowBase)

    ''' <summary>
    ''' Table and name column used by NameByIDSQL.
    ''' </summary>
    Protected cTabla As String = ""
    Protected cCampoNombre As String = "Nombre"
    ''' <summary>
    ''' Row found by the last lookup. PostValidacion prefers it to rvDatosValidCombo and clears it
    ''' afterwards, so one lookup's row is never reused for a later validation.
    ''' </summary>
    Public rvBuscada As cRowBase

    Private _dicExtraParameters As Dictionary(Of String, Object)
    ''' <summary>
    ''' Created on first read, so callers never get Nothing.
    ''' </summary>
    Public ReadOnly Property dicExtraParameters As Dictionary(Of String, Object)
        Get
            If _dicExtraParameters Is Nothing Then _dicExtraParameters = New Dictionary(Of String, Object)
            Return _dicExtraParameters
        End Get
    End Property

    ''' <summary>
    ''' When set, this delegate receives every post-validation record instead of the owner's
    ''' PostValidacionControles. The two other write-only properties below do the same for
    ''' GetVarsForDAVs and ValidarControles.
    ''' </summary>
    Public WriteOnly Property PostValidacionAlternativo As PostValidacionControles
        Set(value As PostValidacionControles)
            dlgPostValidacionAlternativo = value
        End Set
    End Property
    Dim dlgPostValidacionAlternativo As PostValidacionControles


    Public WriteOnly Property GetVarsForDAVsAlternativo As GetVarsForDAVs
        Set(value As GetVarsForDAVs)
            dlgGetVarsForDAVs = value
        End Set
    End Property
    Dim dlgGetVarsForDAVs As GetVarsForDAVs

    Public WriteOnly Property ValidarControlesAlternativo As ValidarControles
        Set(value As ValidarControles)
            dlgValidarControles = value
        End Set
    End Property
    Dim dlgValidarControles As ValidarControles

    ''' <summary>
    ''' Signature of a replacement validator. It sets lCancel and may fill cMsgNoValidado with the
    ''' text to show in a balloon.
    ''' </summary>
    Public Delegate Sub ValidarControles(oControl As EvnevioCtls.IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, eValidar As EvnevioCtls.ValidarEventArgs, ByRef cMsgNoValidado As String)


    ''' <summary>
    ''' Wires the validator to the control: every control is validated through it when the user leaves it; a
    ''' VCget (or VCflt) also sends it the clicks of its zones, and a button or check box its clicks. A panel of
    ''' buttons (VCbuttonPanel) is wired by its caller through Changed.
    ''' </summary>
    Public Shared Sub AddHandlersControl(oDAV As ValidationHandler, oControl As Object)
        EnlazarControl(oDAV, oControl, True)
    End Sub

    ''' <summary>Undoes AddHandlersControl.</summary>
    Public Shared Sub RemoveHandlersControl(oDAV As ValidationHandler, oControl As Object)
        EnlazarControl(oDAV, oControl, False)
    End Sub

    ''' <summary>
    ''' Adds or removes handlers in the same way, so a RemoveHandlersControl call undoes the
    ''' matching AddHandlersControl. Removal works because .NET delegates built from the same target
    ''' and method compare equal. Objects that are not WPF Controls, and a Nothing handler, are
    ''' ignored.
    ''' </summary>
    Private Shared Sub EnlazarControl(oDAV As ValidationHandler, oControl As Object, lEnlazar As Boolean)
        Dim oCtl = TryCast(oControl, System.Windows.Controls.Control)
        If oDAV Is Nothing OrElse oCtl Is Nothing Then Return
        Dim oEvento As System.Windows.RoutedEvent = Nothing
        Dim oHandler As [Delegate] = Nothing
        ' VCget is tested before ButtonBase, so a VCget always gets the zone-aware click handler.
        ' Controls of other types get only the validate handler.
        If TypeOf oCtl Is VCget Then
            oEvento = VCget.ClickEvent
            oHandler = New VCget.ClickEventHandler(AddressOf oDAV.ClickHandler)
        ElseIf TypeOf oCtl Is System.Windows.Controls.Primitives.ButtonBase Then
            oEvento = System.Windows.Controls.Primitives.ButtonBase.ClickEvent
            oHandler = New System.Windows.RoutedEventHandler(AddressOf oDAV.ClickHandler)
        End If
        If lEnlazar Then
            ' The validate handler is attached for every control, whether or not a click event was
            ' found.
            If oEvento IsNot Nothing Then oCtl.AddHandler(oEvento, oHandler)
            Validacion.AddValidarHandler(oCtl, AddressOf oDAV.ValidateHandler)
        Else
            If oEvento IsNot Nothing Then oCtl.RemoveHandler(oEvento, oHandler)
            Validacion.RemoveValidarHandler(oCtl, AddressOf oDAV.ValidateHandler)
        End If
    End Sub

    Sub ChangedHandler(Of T)(sender As Object, e As Windows.RoutedPropertyChangedEventArgs(Of T))
        Me.Changed(Of T)(sender, e)
    End Sub

    Sub ClickHandler(sender As Object, e As System.Windows.RoutedEventArgs)
        Me.Click(sender, e)
    End Sub
    ''' <summary>
    ''' Calls the overridable Click first, then routes by zone. A file-zone click is stored on
    ''' oFichaClickZonaFile. Delete and insert zones go no further. Any other zone goes to the first
    ''' owner that is set: record form, then dialog, then report.
    ''' </summary>
    Sub ClickHandler(sender As Object, e As EvnevioCtls.VCget.ClickEventArgs)
        Me.Click(sender, e)
        If e.Zona = EvnevioCtls.VCget.eFlagsZonas.FlagFile Then
            If Not oFichaClickZonaFile Is Nothing Then
                With oFichaClickZonaFile
                    .Sender_PostClick = sender
                    .e_PostClick = e
                    .DAV_PostClick = Me
                End With
            End If
        ElseIf e.Zona.InList(EvnevioCtls.VCget.eFlagsZonas.FlagDelete, EvnevioCtls.VCget.eFlagsZonas.FlagInsert) Then
        Else
            If Not oClaseFicha Is Nothing Then
                oClaseFicha.PostClickControl(sender, e)
            ElseIf Not oClaseDlg Is Nothing Then
                oClaseDlg.PostClickControl(sender, e)
            ElseIf Not oClaseRpt Is Nothing Then
                oClaseRpt.PostClickControl(sender, e)
            End If
        End If
    End Sub

    Sub ValidateHandler(sender As Object, e As EvnevioCtls.ValidarEventArgs)
        Me.Validate(sender, e)
    End Sub

    ''' <summary>
    ''' Default handlers do nothing. Subclasses override the ones their controls need.
    ''' </summary>
    Public Overridable Sub Changed(Of T)(sender As Object, e As Windows.RoutedPropertyChangedEventArgs(Of T))

    End Sub

    Public Overridable Sub Click(sender As Object, e As System.Windows.RoutedEventArgs)

    End Sub
    Public Overridable Sub Click(sender As Object, e As EvnevioCtls.VCget.ClickEventArgs)

    End Sub

    Public Overridable Sub Validate(sender As Object, e As EvnevioCtls.ValidarEventArgs)

    End Sub

    ''' <summary>
    ''' Default lookup hooks add no fields or filters and return an empty string.
    ''' </summary>
    Public Overridable Function AddFieldsBusqueda(lDesdeValidate As Boolean, Optional oDtJoins As cReportFormBase.JoinList = Nothing, Optional ByRef cJoins As String = "") As String
        Return ""
    End Function

    Public Overridable Function AddFiltrosBusqueda(Optional oDtJoins As cReportFormBase.JoinList = Nothing) As String
        Return ""
    End Function
    Public Overridable Sub AddFieldsBusqueda(tvDatos As IDatosList)

    End Sub

    Public Overridable Sub AddFiltrosBusqueda(tvDatos As IDatosList)

    End Sub

    Public Overridable Sub ConfigureCtl(oCtl As System.Windows.Controls.Control)

    End Sub

    Public Overridable Sub Presets_FiltroListaAltText(oCtl As EvnevioCtls.VCflt, cFiltroLista As String)

    End Sub

    Function NameByIDSQL(nID As Integer, Optional cFields As String = "") As String
        ' cFields is appended right after the name column, so it must start with a comma. For
        ' example, cFields ", Codigo" with nID 5 gives "SELECT Nombre, Codigo FROM <cTabla> WHERE
        ' evnevioID=5".
        Return "SELECT " & cCampoNombre & cFields & " FROM " & cTabla & " WHERE evnevioID=" & nID
    End Function
    ''' <summary>
    ''' The order of the type tests matters. An owner is matched by its first kind only: record
    ''' form, report, dialog, form with DAVs, or plain window. For a dialog, the owner must also be
    ''' a cDialogoBasePadre, since DirectCast throws otherwise. For a form with DAVs, TryCast leaves
    ''' oFrmPadre as Nothing if the owner is not a VWindowBase.
    ''' </summary>
    Protected Sub AsignaVariablesDAV(oPadre As Object)
        oPadreObject = oPadre
        If TypeOf oPadreObject Is cFichaBase Then
            oFichaDB = DirectCast(oPadreObject, cFichaBase).FichaDB
            oFrmPadre = DirectCast(oPadreObject, cFichaBase).Formulario
            oClaseFicha = DirectCast(oPadreObject, cFichaBase)
        ElseIf TypeOf oPadreObject Is cReportBase Then
            oFrmPadre = DirectCast(oPadreObject, cReportBase).Formulario
            oReportForm = DirectCast(oPadreObject, cReportBase).ReportForm
            oClaseRpt = DirectCast(oPadreObject, cReportBase)
            lDesdeReport = True
        ElseIf TypeOf oPadreObject Is IClaseDialog Then
            oFrmPadre = DirectCast(oPadreObject, IClaseDialog).Formulario
            oClaseDlg = DirectCast(oPadreObject, cDialogoBasePadre)
        ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
            ' oClaseDlg is cleared so that ClickHandler does not route clicks to a dialog set by
            ' an earlier call.
            oFrmPadre = TryCast(oPadreObject, VWindowBase)
            oClaseDlg = Nothing
        ElseIf TypeOf oPadreObject Is VWindowBase Then
            oFrmPadre = TryCast(oPadreObject, VWindowBase)
            oClaseDlg = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Asks the owner, or the GetVarsForDAVs delegate, to set its variables for this control before
    ''' a lookup or validation. If the owner matches none of the four interfaces and no delegate is
    ''' set, nothing happens.
    ''' </summary>
    Protected Sub LlenakvVars(oControl As EvnevioCtls.IEvnevioValorCtls, Optional eValidar As EvnevioCtls.ValidarEventArgs = Nothing, Optional eClick As EvnevioCtls.VCget.ClickEventArgs = Nothing)
        If dlgGetVarsForDAVs Is Nothing Then
            If TypeOf oPadreObject Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).GetVarsForDAVs(oControl, eValidar, eClick)
            ElseIf TypeOf oPadreObject Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).GetVarsForDAVs(oControl, eValidar, eClick)
            ElseIf TypeOf oPadreObject Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).GetVarsForDAVs(oControl, eValidar, eClick)
            ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).GetVarsForDAVs(oControl, eValidar, eClick)
            End If
        Else
            dlgGetVarsForDAVs(oControl, eValidar, eClick)
        End If
    End Sub

    ''' <summary>
    ''' Gives the caller a fresh filter object. It also resets PermitirInactivosEnValidate to False
    ''' on every call, so a DAV that accepts inactive rows must set it again after calling this.
    ''' </summary>
    Protected Sub LlenakvVars(Of T As New)(oControl As EvnevioCtls.IEvnevioValorCtls, ByRef xFiltros As T, Optional eValidar As EvnevioCtls.ValidarEventArgs = Nothing, Optional eClick As EvnevioCtls.VCget.ClickEventArgs = Nothing)
        xFiltros = New T
        PermitirInactivosEnValidate = False
        LlenakvVars(oControl, eValidar, eClick)
    End Sub

    Enum eValidar_DAV
        Vacio = 1
        SeCancelo = 2
        NoSeCancelo = 3
    End Enum
    ''' <summary>
    ''' Record passed by reference to the owner's post-validation handler. The handler reads the
    ''' control and the found row and may set lCancelValidate, a message or a control to focus.
    ''' </summary>
    Public Structure sPostValidacion
        Public oControl As EvnevioCtls.IEvnevioCtls

        Public ReadOnly Property TxtCtl As EvnevioCtls.IVCtxt
            Get
                Return TryCast(oControl, EvnevioCtls.IVCtxt)
            End Get
        End Property
        ''' <summary>
        ''' The grid properties catch any exception and return Nothing or -1, so they are safe to
        ''' read for controls that are not in a grid.
        ''' </summary>
        Public ReadOnly Property DataGrid As EvnevioCtls.VCdataGridBase
            Get
                Try
                    If oControl Is Nothing Then Return Nothing
                    If oControl.VC_base Is Nothing Then Return Nothing
                    Return oControl.VC_base.DataGrid
                Catch ex As Exception
                    Return Nothing   'No es de Grid
                End Try
            End Get
        End Property
        Public ReadOnly Property DataGridColumn As String
            Get
                Try
                    If oControl Is Nothing Then Return Nothing
                    Return oControl.ColumnKey
                Catch ex As Exception
                    Return Nothing   'No es de DataGrid
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Index of the grid row that holds the control, or -1 when there is none.
        ''' </summary>
        Public ReadOnly Property DataGridRow As Integer
            Get
                Try
                    If oControl Is Nothing Then Return -1
                    If oControl.VC_base Is Nothing Then Return -1
                    If oControl.VC_base.DataRowItemContainer Is Nothing Then Return -1
                    Return oControl.VC_base.DataRowItemContainer.Index
                Catch ex As Exception
                    Return -1 'No es de Grid
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Set only by PostValidacionTypeControl, for controls that are not IEvnevioCtls.
        ''' </summary>
        Public oControlNoIVerialCtls As System.Windows.Controls.Control
        Public oControlForzarFocus As System.Windows.Controls.Control
        Public oControlNewFocus As System.Windows.Controls.Control
        Public oControlVCGetNewFocus As System.Windows.Controls.Control
        ''' <summary>
        ''' Holds the lForzar flag of the validation.
        ''' </summary>
        Public lCombo As Boolean

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return rvDatos Is Nothing
            End Get
        End Property

        Public rvDatos As cRowBase
        ''' <summary>
        ''' Converts rvDatos to the requested row type at run time. It fails if the row is of
        ''' another type.
        ''' </summary>
        Public Function Datos(Of T As cRowBase)() As T
            Return rvDatos
        End Function

        Public tvDatos As DatosList(Of cRowBase)
        ''' <summary>
        ''' Code the control held before this validation, as passed in by the caller. Defaults to 0.
        ''' </summary>
        Public nCodigoGetOld As Integer

        ''' <summary>
        ''' Read after the handler returns. The caller returns Not lCancelValidate as its result.
        ''' </summary>
        Public lCancelValidate As Boolean
        Public cMsgCancelValidate As String

        Public oOtherInfo As Object

        ''' <summary>
        ''' cMsg goes through String.Format, so literal braces must be doubled. For example,
        ''' Cancel("Code {0} not valid", "12") gives "Code 12 not valid". Setting the message also
        ''' shows a balloon in PostValidacion.
        ''' </summary>
        Public Sub Cancel(cMsg As String, ParamArray aParams() As String)
            lCancelValidate = True
            cMsgCancelValidate = String.Format(cMsg, aParams)
        End Sub

    End Structure

    ''' <summary>
    ''' Takes the record ByRef so that the handler's changes reach the caller, since sPostValidacion
    ''' is a structure.
    ''' </summary>
    Public Delegate Sub PostValidacionControles(ByRef e As sPostValidacion)
    Public Delegate Sub GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, eValidar As EvnevioCtls.ValidarEventArgs, eClick As EvnevioCtls.VCget.ClickEventArgs)


    ''' <summary>
    ''' Runs the owner's check first, then decides between the empty case and the other cases. An
    ''' empty value that is not forced and not refused goes through PostValidacion here. For
    ''' example, an emptied VCget gets Codigo 0 and gives Vacio, or SeCancelo if the owner calls
    ''' Cancel. Non-empty values return without PostValidacion being run here.
    ''' </summary>
    Function Raise_Validar_DAV(oControl As EvnevioCtls.IVCtxt, lForzar As Boolean, eValidar As EvnevioCtls.ValidarEventArgs, Optional nCodigoGetOld As Integer = 0) As eValidar_DAV
        Dim lCancel As Boolean
        Dim cMsgNoValidado As String = ""

        ' The owner interfaces receive oControl.IVCtxtRoot, but the replacement delegate receives
        ' oControl itself.
        If dlgValidarControles Is Nothing Then
            If TypeOf (oPadreObject) Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).ValidarControles(oControl.IVCtxtRoot, lCancel, lForzar, eValidar, cMsgNoValidado)
            ElseIf TypeOf (oPadreObject) Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).ValidarControles(oControl.IVCtxtRoot, lCancel, lForzar, eValidar, cMsgNoValidado)
            ElseIf TypeOf (oPadreObject) Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).ValidarControles(oControl.IVCtxtRoot, lCancel, lForzar, eValidar, cMsgNoValidado)
            ElseIf TypeOf (oPadreObject) Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).ValidarControles(oControl.IVCtxtRoot, lCancel, lForzar, eValidar, cMsgNoValidado)
            End If
        Else
            dlgValidarControles(oControl, lCancel, lForzar, eValidar, cMsgNoValidado)
        End If

        ' A message is shown only when the check refused the value. It goes on eValidar's balloon
        ' when event arguments exist, and otherwise directly on the control.
        If lCancel And cMsgNoValidado <> "" Then
            If eValidar Is Nothing Then
                Validacion.ShowBalloon(oControl, cMsgNoValidado, "<FONT SIZE='14'><B>Validación de datos</B></FONT>")
            Else
                eValidar.ShowBalloon(cMsgNoValidado, "<FONT SIZE='14'><B>Validación de datos</B></FONT>")
            End If
        End If
        Dim lVacio As Boolean
        ' For a pattern filter, the typed text decides emptiness. For other controls, IsEmpty
        ' decides.
        If TypeOf oControl Is VCflt Then
            With DirectCast(oControl, VCflt)
                If .TipoFiltro = VCflt.eTipoFiltro.FlagPattern Then
                    lVacio = (.GetStr = "")
                Else
                    lVacio = oControl.IsEmpty
                End If
            End With
        Else
            lVacio = oControl.IsEmpty
        End If
        ' Cleared before PostValidacion, so on the empty path the record's tvDatos is always
        ' Nothing.
        tvDatosValidCombo = Nothing
        ' A VCflt counts as empty here only if its text is also blank, so a filter with text
        ' always takes the Else branch.
        If lVacio AndAlso Not lForzar AndAlso Not lCancel AndAlso (Not TypeOf oControl Is VCflt OrElse oControl.GetStr = "") Then
            rvDatosValidCombo = Nothing
            If TypeOf oControl Is VCget Then
                DirectCast(oControl, VCget).Codigo = 0
            End If
            ' The original text is reset only when the empty value was accepted.
            If (PostValidacion(oControl, lForzar, eValidar, nCodigoGetOld)) Then
                oControl.ResetOriginalText()
                Return eValidar_DAV.Vacio
            Else
                Return eValidar_DAV.SeCancelo
            End If
        Else
            Return If(lCancel, eValidar_DAV.SeCancelo, eValidar_DAV.NoSeCancelo)
        End If
    End Function

    ''' <summary>
    ''' Closes any open balloon first. An emptied VCget has its Codigo set to 0, and its original
    ''' text is no longer reset automatically. The result is simply the opposite of e.Unchanged,
    ''' which is read before those changes.
    ''' </summary>
    Public Function HaCambiado(e As EvnevioCtls.ValidarEventArgs) As Boolean
        EvnevioCtls.Validacion.CloseBalloon()
        Dim lUnchanged As Boolean = e.Unchanged
        If Not e.VCgetValidado Is Nothing AndAlso e.VCgetValidado.IsEmpty Then
            e.VCgetValidado.Codigo = 0
            e.VCgetValidado.Internals.AutoResetOriginalText = False
        End If
        If lUnchanged Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Property OnAceptarComboMultiSelect As Action(Of List(Of Integer), EvnevioCtls.Data.DataSourceBase)

    ''' <summary>
    ''' Fills the record, writes the value back into the bound grid row when needed, and passes the
    ''' record to the owner or the delegate. It then copies any forced focus into e and shows the
    ''' owner's message. If the owner matches none of the four interfaces, no handler runs and the
    ''' result is True.
    ''' </summary>
    Function PostValidacion(oGet As IVCtxt, lForzar As Boolean, e As ValidarEventArgs, Optional nCodigoGetOld As Integer = 0) As Boolean
        Dim ppCancelValidate As New sPostValidacion
        With ppCancelValidate
            .lCombo = lForzar
            .oOtherInfo = e?.Tag
            ' rvBuscada takes precedence over rvDatosValidCombo as the found row.
            If Not rvBuscada Is Nothing Then .rvDatos = rvBuscada
            If .rvDatos Is Nothing Then .rvDatos = rvDatosValidCombo
            If .tvDatos Is Nothing Then .tvDatos = tvDatosValidCombo
            .nCodigoGetOld = nCodigoGetOld
            If Not e Is Nothing Then
                .oControlNewFocus = e.ctlNewFocus
                .oControlVCGetNewFocus = e.VCgetNewFocus
            End If

            If Not oGet Is Nothing Then
                .oControl = oGet
                If TypeOf oGet Is VCget Then
                    With DirectCast(oGet, VCget)
                        ' Write-back happens only for a VCget inside a grid whose row does not use
                        ' a custom template.
                        If Not .VC_base.DataGrid Is Nothing Then
                            Dim oVCItem As EvnevioCtls.Internal.VCRowItemBase = .VC_base.DataRowItemContainer
                            Dim lIsCustomTemplate As Boolean = Not oVCItem Is Nothing AndAlso oVCItem.IsCustomTemplate
                            If lIsCustomTemplate = False Then
                                With .VC_base.DataGrid
                                    ' The grid column is looked up by the control's Name, so that
                                    ' Name must match the column key.
                                    Dim oColumn As EvnevioCtls.VCdataGridHeader = .Columns(DirectCast(oGet, System.Windows.FrameworkElement).Name)
                                    ' With a DataTable source, the current row receives Codigo
                                    ' under SecondaryBindingKey, if one is set, and Valor under
                                    ' Binding.
                                    If Not DirectCast(oGet, VCget).VC_base.DataGrid.DataSource.NativeData_DataTable Is Nothing Then
                                        Dim datos As DataTable = .DataSource.NativeData_DataTable
                                        If Not oColumn Is Nothing Then
                                            If Not oColumn.SecondaryBindingKey.IsEmpty Then
                                                datos.Rows(.CurrentRow)(oColumn.SecondaryBindingKey) = DirectCast(oGet, VCget).Codigo
                                            End If
                                            datos.Rows(.CurrentRow)(oColumn.Binding) = DirectCast(oGet, VCget).Valor
                                        End If
                                    ElseIf Not DirectCast(oGet, VCget).VC_base.DataGrid.DataSource.NativeData_List Is Nothing Then
                                        ' In list mode the bound property decides what is stored.
                                        ' If it currently holds a cRowBase, the found row
                                        ' (rvBuscada) goes under Binding. Otherwise
                                        ' the control's Valor goes under Binding.
                                        Dim rvRow As cRowBase = .DataSource.NativeData_List(.CurrentRow)
                                        If Not oColumn Is Nothing Then
                                            If Not oColumn.SecondaryBindingKey Is Nothing AndAlso Not oColumn.SecondaryBindingKey.IsEmpty Then
                                                rvRow.SetItem(BindingToKey(oColumn.SecondaryBindingKey), DirectCast(oGet, VCget).Codigo)
                                            End If
                                            Dim tipoCampo As Type = rvRow.GetItem(BindingToKey(oColumn.Binding)).GetType
                                            If tipoCampo.IsSubclassOf(GetType(cRowBase)) Then
                                                rvRow.SetItem(BindingToKey(oColumn.Binding), Me.rvBuscada)
                                            Else
                                                rvRow.SetItem(BindingToKey(oColumn.Binding), DirectCast(oGet, VCget).Valor)
                                            End If
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    End With
                End If
            Else
                EvnevioDatos.RutTexto.OK_Message("Ver que pasa en PostValidacion del DAV Generico", "Información")
            End If
        End With

        ' The first matching interface wins, so an owner that implements several of them is
        ' handled only as the first in this order.
        If dlgPostValidacionAlternativo Is Nothing Then
            If TypeOf oPadreObject Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).PostValidacionControles(ppCancelValidate)
            End If
        Else
            dlgPostValidacionAlternativo(ppCancelValidate)
        End If
        ' The forced focus is copied only when event arguments exist.
        If Not e Is Nothing AndAlso Not ppCancelValidate.oControlForzarFocus Is Nothing Then e.ctlForzarFocus = ppCancelValidate.oControlForzarFocus
        ' The balloon appears whenever a message was set, whether or not lCancelValidate is True.
        If ppCancelValidate.cMsgCancelValidate <> "" Then
            EvnevioCtls.Validacion.ShowBalloon(oGet, ppCancelValidate.cMsgCancelValidate, "<FONT SIZE='14'><B>Validación de datos</B></FONT>")
        End If
        ' Cleared so that the next validation starts without a found row.
        rvBuscada = Nothing
        Return Not ppCancelValidate.lCancelValidate
    End Function

    ''' <summary>
    ''' This is for controls that are not IEvnevioCtls. It does no grid write-back, shows no balloon
    ''' and passes no Tag in oOtherInfo.
    ''' </summary>
    Function PostValidacionTypeControl(oGet As System.Windows.Controls.Control, lForzar As Boolean, e As ValidarEventArgs, nCodigoGetOld As Integer) As Boolean
        Dim ppBackOldTipos As New sPostValidacion
        With ppBackOldTipos
            .lCombo = lForzar
            If Not rvBuscada Is Nothing Then .rvDatos = rvBuscada
            If .rvDatos Is Nothing Then .rvDatos = rvDatosValidCombo
            If .tvDatos Is Nothing Then .tvDatos = tvDatosValidCombo
            .nCodigoGetOld = nCodigoGetOld
            If Not e Is Nothing Then
                .oControlNewFocus = e.ctlNewFocus
                .oControlVCGetNewFocus = e.VCgetNewFocus
            End If
            If Not oGet Is Nothing Then
                .oControlNoIVerialCtls = oGet
            End If
        End With
        ' Dispatch follows the same order and delegate rule as PostValidacion.
        If dlgPostValidacionAlternativo Is Nothing Then
            If TypeOf oPadreObject Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).PostValidacionControles(ppBackOldTipos)
            ElseIf TypeOf oPadreObject Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).PostValidacionControles(ppBackOldTipos)
            ElseIf TypeOf oPadreObject Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).PostValidacionControles(ppBackOldTipos)
            ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).PostValidacionControles(ppBackOldTipos)
            End If
        Else
            dlgPostValidacionAlternativo(ppBackOldTipos)
        End If

        If Not e Is Nothing AndAlso Not ppBackOldTipos.oControlForzarFocus Is Nothing Then e.ctlForzarFocus = ppBackOldTipos.oControlForzarFocus
        ' Clears the found row in the same way as PostValidacion.
        rvBuscada = Nothing
        Return Not ppBackOldTipos.lCancelValidate
    End Function

    ''' <summary>
    ''' Post-validation for clicks. The record carries the event source and the combo data, but the
    ''' owner's cancel and focus results are not read back.
    ''' </summary>
    Protected Sub PostValidacionClick(e As System.Windows.RoutedEventArgs)
        Dim ppCancelValidate As New sPostValidacion
        With ppCancelValidate
            .oControl = e.Source
            If TypeOf .oControl Is VCget Then
            End If
            .rvDatos = rvDatosValidCombo
            .tvDatos = tvDatosValidCombo
        End With
        If dlgPostValidacionAlternativo Is Nothing Then
            If TypeOf oPadreObject Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).PostValidacionControles(ppCancelValidate)
            ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).PostValidacionControles(ppCancelValidate)
            End If
        Else
            dlgPostValidacionAlternativo(ppCancelValidate)
        End If
    End Sub

    ''' <summary>
    ''' Post-validation for value changes. The record carries only the source control.
    ''' </summary>
    Protected Sub PostValidacionChanged(Of T)(e As Windows.RoutedPropertyChangedEventArgs(Of T))
        Dim ppNotForce As New sPostValidacion
        With ppNotForce
            .oControl = e.Source
        End With
        If dlgPostValidacionAlternativo Is Nothing Then
            If TypeOf oPadreObject Is IClaseFicha Then
                DirectCast(oPadreObject, IClaseFicha).PostValidacionControles(ppNotForce)
            ElseIf TypeOf oPadreObject Is IClaseReportForm Then
                DirectCast(oPadreObject, IClaseReportForm).PostValidacionControles(ppNotForce)
            ElseIf TypeOf oPadreObject Is IClaseDialog Then
                DirectCast(oPadreObject, IClaseDialog).PostValidacionControles(ppNotForce)
            ElseIf TypeOf oPadreObject Is IFormWithDAVs Then
                DirectCast(oPadreObject, IFormWithDAVs).PostValidacionControles(ppNotForce)
            End If
        Else
            dlgPostValidacionAlternativo(ppNotForce)
        End If
    End Sub

    ''' <summary>
    ''' Default accepts any row chosen in a search. Overrides can refuse one.
    ''' </summary>
    Public Overridable Function ValidarSeleccionXBusqueda(rvDatos As cRowBase, oGet As EvnevioCtls.VCget) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds the SQL condition on the Activo column used in lookups. With
    ''' PermitirInactivosEnValidate, any row without the Borrado bit is accepted, using a bitwise
    ''' &amp; with the numeric value of eDBStatus.Borrado. Otherwise only Activo 0 is accepted,
    ''' apart from the edit case below. For example, cAlias "c" gives "IsNull(c.Activo,0) = 0".
    ''' </summary>
    Protected Function WhereCampoActivo(oControlGet As IVCtxt, Optional cAlias As String = "") As String
        Dim cCampoActivo As String
        If cAlias <> "" Then cAlias = cAlias & "."
        If PermitirInactivosEnValidate Then
            cCampoActivo = "(IsNull(" & cAlias & "Activo,0) & " & cFichaDBBase.eDBStatus.Borrado & ")=0"
        Else
            If oFichaDB Is Nothing Then
                cCampoActivo = "IsNull(" & cAlias & "Activo,0) = 0"
            Else
                ' Outside edit mode, only active rows qualify.
                If Not oFichaDB.IsEditRecord Then
                    cCampoActivo = "IsNull(" & cAlias & "Activo,0) = 0"
                Else
                    ' The exception for the original value applies only to a VCget that manages
                    ' its code and is bound in tvBindings under the control's Name.
                    If TypeOf oControlGet Is VCtxt OrElse Not oControlGet.AsVCget.Internals.GestionaCodigo Then
                        cCampoActivo = "IsNull(" & cAlias & "Activo,0) = 0"
                    Else
                        Dim rvBindingControlFocus As cFichaDBBase.BindingRow = oFichaDB.tvBindings.SelectRow(Function(rv) rv.Control = oControlGet.Name)
                        If rvBindingControlFocus Is Nothing Then
                            cCampoActivo = "IsNull(" & cAlias & "Activo,0) = 0"
                        Else
                            Dim nCodigo As Integer = rvBindingControlFocus.ValorOriginal
                            ' When an existing record is edited, an inactive row (Activo = 1) is
                            ' still accepted if it is the one the record already held. With alias
                            ' "c" and an original value of 57, this yields "(IsNull(c.Activo,0) =
                            ' 0 OR (IsNull(c.Activo,0) = 1 AND c.evnevioID=57))".
                            cCampoActivo = "(IsNull(" & cAlias & "Activo,0) = 0 OR (IsNull(" & cAlias & "Activo,0) = 1 AND " & cAlias & "evnevioID=" & nCodigo & "))"
                        End If
                    End If
                End If
            End If
        End If
        Return cCampoActivo
    End Function

    ''' <summary>
    ''' In-memory version of the Activo test for a row that was already fetched. List mode accepts
    ''' only Normal, and PermitirInactivosEnValidate rejects only rows with the Borrado bit. A
    ''' record form that is adding a new record also accepts only Normal.
    ''' </summary>
    Protected Function WhereCampoActivo(oControlGet As IVCtxt, rvRow As cRowBase, Optional lModoLista As Boolean = False) As Boolean
        Dim eStatus As cFichaDBBase.eDBStatus = rvRow.GetItem("Activo")
        If lModoLista Then
            Return eStatus = cFichaDBBase.eDBStatus.Normal
        ElseIf PermitirInactivosEnValidate Then
            Return Not eStatus.TestBit(cFichaDBBase.eDBStatus.Borrado)
        Else
            If Not oFichaDB Is Nothing Then
                If oFichaDB.IsNewRecord Then
                    Return eStatus = cFichaDBBase.eDBStatus.Normal
                Else
                    ' Same binding lookup as the SQL version, so both overloads accept the
                    ' originally bound inactive row in the same cases.
                    If TypeOf oControlGet Is VCtxt OrElse Not oControlGet.AsVCget.Internals.GestionaCodigo Then
                        Return eStatus = cFichaDBBase.eDBStatus.Normal
                    Else
                        Dim rvBindingControlFocus As cFichaDBBase.BindingRow = oFichaDB.tvBindings.SelectRow(Function(rv) rv.Control = oControlGet.Name)
                        If rvBindingControlFocus Is Nothing Then
                            Return eStatus = cFichaDBBase.eDBStatus.Normal
                        Else
                            Dim nCodigo As Integer = rvBindingControlFocus.ValorOriginal
                            ' AndAlso binds tighter than OrElse, so this reads: status 0, or
                            ' (Inactivo and the row's evnevioID equals the originally bound code).
                            Return eStatus = 0 OrElse eStatus = cFichaDBBase.eDBStatus.Inactivo AndAlso CInt(rvRow.GetItem("evnevioID")) = nCodigo
                        End If
                    End If
                End If
            Else
                Return eStatus = cFichaDBBase.eDBStatus.Normal
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a dotted binding path into a row key. "Cliente.Nombre" becomes
    ''' SQLConstants.KeyIndicator, then "Cliente", then SQLConstants.TableSeparator, then "Nombre".
    ''' A name without a dot is returned unchanged.
    ''' </summary>
    Private Function BindingToKey(cBinding As String) As String
        If cBinding.Contains(".") Then
            Return SQLConstants.KeyIndicator & cBinding.Replace(".", SQLConstants.TableSeparator)
        Else
            Return cBinding
        End If
    End Function

    ''' <summary>
    ''' Read by both WhereCampoActivo overloads and reset to False by the generic LlenakvVars.
    ''' </summary>
    Public Property PermitirInactivosEnValidate As Boolean


End Class
