' Shows the rows of an IDatosList in a selection dialog, as a flat table or as a parent/child
' tree, and lets the user pick one row or check several. A caller creates the dialog, fills xVars,
' calls Init with the data and the control that opened it, adds columns with AddColumn and then
' calls Run. Afterwards lAceptar tells whether the user accepted, GetSelectRow gives the picked
' row's index in the data list and lstSelectRows holds the checked rows. Init stores the data and
' finds the owner window, the LoadRuntimeContent handler builds the grid from the column
' configuration, and every close goes through Cerrar, which collects the tree result first.
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress
Imports DevExpress.Data
Imports DevExpress.Data.Filtering
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.Xpf.Grid
Imports ControlesDEV
Imports System.Runtime.CompilerServices
Imports DevExpress.Xpf.Editors
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class GridSelectionDialog

    Inherits VWindowDialog ' VWindow

#Region "Variables"

    Private oControlPadre As Control
    <NoDispose> Private tvContenido As IDatosList
    ''' <summary>
    ''' Columns to build, in order; created in Init, so AddColumn must be called after Init or this
    ''' is still Nothing.
    ''' </summary>
    Private tvColumnsConfig As ColumnsConfigList

    <NoDispose> Private oVentanaPadre As VWindowBase
    ''' <summary>
    ''' Checked rows in list mode. In table mode the checkbox column reads and writes this list
    ''' directly; in tree mode Cerrar rebuilds it from each row's Seleccionada flag.
    ''' </summary>
    <NoDispose> Public lstSelectRows As List(Of cRowBase)

    ''' <summary>
    ''' Index into tvContenido of the accepted row, or -1 while no row has been accepted;
    ''' GetSelectRow returns it.
    ''' </summary>
    Private nRow As Integer = -1
    ''' <summary>
    ''' Set to True only by the accept paths (OK button, Enter, a row click in table mode); stays
    ''' False on Cancel or Escape, and Cerrar resets it when a tree choice is rejected.
    ''' </summary>
    Public lAceptar As Boolean
    Public lCerrando As Boolean

    ''' <summary>
    ''' Options must be set before Init and Run, since both read them, and ConfigureGrid fills in
    ''' the tree field names when they are left empty.
    ''' </summary>
    Public xVars As New sVarsGridSeleccion

    ''' <summary>
    ''' Token from DisableBindingError in Init, handed back to RestoreBindingError when the window
    ''' closes.
    ''' </summary>
    <NoDispose> Private oError As VC_Debug.DisabledBindingError

    ''' <summary>
    ''' Options for one dialog: lModoLista asks for several checked rows instead of one, lModoArbol
    ''' for a tree, nRowInicial is the row focused at start, and nMaxWidthForAllColumns caps column
    ''' width when it is above zero.
    ''' </summary>
    Public Class sVarsGridSeleccion
        Public lModoLista As Boolean
        Public cTitle As String
        Public lPDA As Boolean
        Public cNombreAddColumna As String
        Public lModoArbol As Boolean
        Public cColumnaPadreArbol As String
        Public cColumnaIDArbol As String
        Public lSoloRamasHijas As Boolean
        Public lGrande As Boolean
        Public nRowInicial As Integer
        Public lAjustarColumnas As Boolean = True
        Public lPermitirSelectAll As Boolean
        Public lAllowRecursiveNodeChecking As Boolean = True
        Public lMostrarWaitMsg As Boolean = True
        Public nMaxWidthForAllColumns As Double
    End Class

#End Region

    Public Sub New()

        InitializeComponent()

    End Sub

    Private lDisposed As Boolean = False
    Protected Overrides Sub Dispose(lDisposing As Boolean)

        ' A repeated Dispose call returns here, so members are not disposed twice.
        If lDisposed Then
            Return
        End If

        lDisposed = True

        If lDisposing Then
            ' Dispose managed resources.
            Sistema.DisposeAllMembersOfClass(Me)
        End If

        ' Call base class implementation.
        MyBase.Dispose(lDisposing)

    End Sub

#Region "Init"

    Public Sub Init(tvDatos As IDatosList, xControlOrWindow As Control)

        ' Turns off binding error reporting for the dialog's lifetime; WindowClosing turns it back
        ' on.
        AllowMultipleInstances = True
        oError = VC_Debug.DisableBindingError()

        tvColumnsConfig = New ColumnsConfigList

        tvColumnsConfig.AddAllColumns()

        lstSelectRows = New List(Of cRowBase)
        oControlPadre = xControlOrWindow

        ' The title is chosen before a filter parent can change lModoLista below.
        If xVars.cTitle <> "" Then
            Title = xVars.cTitle
        Else
            If xVars.lModoLista Then
                Title = "Seleccione opciones"
            Else
                Title = "Seleccione una opción"
            End If
        End If

        ' A filter control decides the mode itself: list mode only when its filter type is
        ' EsIgual, whatever the caller set.
        If TypeOf oControlPadre Is VCflt Then
            xVars.lModoLista = DirectCast(oControlPadre, VCflt).TipoFiltro = VCflt.eTipoFiltro.EsIgual
        End If

        ' Giving the checkbox column a name makes ConfigureGrid add it, because that column is
        ' only added when cNombreAddColumna is not blank.
        If xVars.lModoLista Then
            xVars.cNombreAddColumna = "chkDato"
        End If

        ' The owner is the window itself, or the parent window of an IEvnevioCtls control;
        ' LoadRuntimeContent assigns it as Owner only when one was found.
        If TypeOf oControlPadre Is VWindowBase Then
            oVentanaPadre = oControlPadre
        ElseIf TypeOf oControlPadre Is IEvnevioCtls Then
            oVentanaPadre = DirectCast(oControlPadre, IEvnevioCtls).ParentWindow
        Else
            ' A parent that is neither a window nor an IEvnevioCtls control leaves the dialog
            ' without an owner.
            If Debugger.IsAttached Then Debugger.Break()
            oVentanaPadre = Nothing
        End If

        tvContenido = tvDatos
    End Sub

    Private Sub grdDatos_CustomUnboundColumnData(ByVal sender As Object, ByVal e As GridColumnDataEventArgs)

        ' Checkbox state lives only in lstSelectRows: reading reports whether the row at that
        ' source index is in the list, and writing adds it once or removes it.
        If e.IsGetData Then
            'This event allows you to provide values for unbound or expression columns in every data row.
            e.Value = (Me.lstSelectRows.Contains(tvContenido.VistaDev.Item(e.ListSourceRowIndex)))
        ElseIf e.IsSetData Then
            'This event occurs after a GridColumn.UnboundExpression value has been edited.
            If e.Value Then
                ' Checked twice would otherwise add the same row twice and Cerrar's callers would
                ' see duplicates.
                If Not Me.lstSelectRows.Contains(tvContenido.VistaDev.Item(e.ListSourceRowIndex)) Then
                    Me.lstSelectRows.Add(tvContenido.VistaDev.Item(e.ListSourceRowIndex))
                End If
            Else

                Me.lstSelectRows.Remove(tvContenido.VistaDev.Item(e.ListSourceRowIndex))
            End If
        End If
    End Sub

#End Region

    Public Overrides Function Run() As Boolean

        ' A zoom of 1.75 enlarges the whole dialog for the large layout.
        If xVars.lGrande Then
            WindowZoom = 1.75
        End If

        Dim lRet As Boolean

        lRet = MyBase.Run
        ' Wait here is paired with EndWait in WindowClosing.
        Wait()

        Return lRet
    End Function

#Region "EVENTOS"

    Private Sub WindowClosing(sender As Object, e As RoutedEventArgs) Handles Me.Closing
        EndWait()

        If Not oError Is Nothing Then
            VC_Debug.RestoreBindingError(oError)
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid here rather than in Init, so the xVars values and columns set between Init
    ''' and Run are used.
    ''' </summary>
    Private Sub FrmGridSeleccion_LoadRuntimeContent(sender As Object, e As RoutedEventArgs) Handles Me.LoadRuntimeContent
        brFondo.Background = VC_Configuracion.Windows.DefaultBackground

        If Not oVentanaPadre Is Nothing Then
            Owner = oVentanaPadre
        End If

        ' Select-all and select-none buttons are only shown in list mode when lPermitirSelectAll
        ' is set.
        rutGeneral.EstadoVisibleCollapsed(xVars.lModoLista AndAlso xVars.lPermitirSelectAll, btnTodo, btnNada)



        ConfigureGrid()

    End Sub

    Private Sub FrmGridSeleccion_Ready(sender As Object, e As RoutedEventArgs) Handles MyClass.Ready

        ' List and tree modes need an explicit OK; a single pick in table mode is accepted by
        ' click or Enter, so only Cancel is shown there.
        rutGeneral.EstadoVisibleCollapsed(xVars.lModoLista Or xVars.lModoArbol, btnOKCancel)
        rutGeneral.EstadoVisibleCollapsed(Not xVars.lModoLista And Not xVars.lModoArbol, btnCancelar)

        AutoHandlers.Add(DVGrid.ClickRowEvent, New DVGrid.ClickRowEventHandler(AddressOf grdDatos_ClickRow), grdDatos)

        grdDatos.VistaTabla.AutoScrollOnSorting = False
        grdDatos.VistaArbol.AutoScrollOnSorting = False


        ' The tree gets a fixed 600 height; in table mode the size it first laid out at is frozen
        ' so later data changes do not resize it.
        If xVars.lModoArbol Then
            grdDatos.Height = 600

        Else
            grdDatos.Height = grdDatos.ActualHeight
        End If

        grdDatos.Width = grdDatos.ActualWidth

    End Sub

    Private Sub ConfigureGrid()


        With Me.grdDatos
            .VistaTabla.PermitirAgrupar = False
            .VistaTabla.AllowEditing = False
            .VistaTabla.OcultarFilaSeleccionada = False

            If xVars.lModoArbol Then
                ' Empty tree field names fall back to ID_Padre and evnevioID, which must then
                ' exist on the rows.
                If xVars.cColumnaPadreArbol = "" Then xVars.cColumnaPadreArbol = "ID_Padre"
                If xVars.cColumnaIDArbol = "" Then xVars.cColumnaIDArbol = "evnevioID"
                .VistaArbol.ParentFieldName = xVars.cColumnaPadreArbol
                .VistaArbol.KeyFieldName = xVars.cColumnaIDArbol

                .Vista = DVGrid.eTipoVista.Arbol ' TreeList

                .Height = 600

                If xVars.lModoLista Then
                    ' Tree checkboxes are bound to each row's Seleccionada property, which is what
                    ' Cerrar and the select-all buttons read and write.
                    .VistaArbol.CheckBoxFieldName = "Seleccionada"
                    .VistaArbol.ShowCheckboxes = True
                    .VistaArbol.AllowIndeterminateCheckState = False
                    .VistaArbol.AllowRecursiveNodeChecking = xVars.lAllowRecursiveNodeChecking

                    .VistaArbol.CheckBoxValueConverter = New CheckBoxValueConverter

                    Me.AutoHandlers.Add(grdDatos.VistaArbol.GetType, "NodeCheckStateChanged", New DevExpress.Xpf.Grid.TreeList.TreeListNodeEventHandler(AddressOf Me.grdDatosVistaArbol_NodeCheckStateChanged), grdDatos.VistaArbol)

                End If
            Else
                ' Grouping, the keyboard shortcuts and the auto-filter row are only set up for the
                ' table view.
                Me.AutoHandlers.Add(GridControl.StartGroupingEvent, New RoutedEventHandler(AddressOf grdDatos_StartGrouping), grdDatos)
                Me.AutoHandlers.Add(UIElement.PreviewKeyDownEvent, New KeyEventHandler(AddressOf Me.grdDatos_PreviewKeyDown), grdDatos)
                .VistaTabla.BestFitMode = DevExpress.Xpf.Core.BestFitMode.Default
                .VistaTabla.AllowBestFit = True
                .VistaTabla.ShowAutoFilterRow = True
                .VistaTabla.PermitirAgrupar = True

                .TipoNavegacion = DVGrid.eTipoNavegacion.Celda
                .MinHeight = 175
            End If

            grdDatos.Focus()


            'En las siguientes lineas se genera la colmna 
            'checkbox que sirve para marcar las líneas que
            'han sido o no seleccionadas
            .Columns.Clear() 'Quita la columna que se mete por defecto

            'Is CheckEdit to available enable column editable by Space key (without double clicking)
            'This column is used to select the rows if it's required

            Dim nAccum As Integer

            ' The unbound checkbox column is only used in table list mode, and being added first
            ' it is column 0, which shifts the Ctrl+digit column numbers by one.
            If Not xVars.lModoArbol AndAlso xVars.lModoLista Then
                'Must add a column to put the checkboxes
                If Not String.IsNullOrWhiteSpace(xVars.cNombreAddColumna) Then

                    Me.AutoHandlers.Add(grdDatos.GetType, "CustomUnboundColumnData", New GridColumnDataEventHandler(AddressOf Me.grdDatos_CustomUnboundColumnData), grdDatos)
                    ' The column is unbound, so its values come from
                    ' grdDatos_CustomUnboundColumnData; Press click mode toggles it on the first
                    ' click.
                    .Columns.Add(New DVGridColumn With {.FieldName = "Unbound", .Cabecera = "", .UnboundType = DevExpress.Data.UnboundColumnType.Boolean, .Width = 50, .ReadOnly = False, .AllowFilterColumn = False, .AllowEditing = DevExpress.Utils.DefaultBoolean.True})
                    .Columns(0).EditSettings = New DevExpress.Xpf.Editors.Settings.CheckEditSettings() With {.ClickMode = System.Windows.Controls.ClickMode.Press, .IsThreeState = False}
                    nAccum += 30
                End If
            End If
            ' Each configured column is turned into a grid column in the order it was added.
            For Each oRow In tvColumnsConfig
                With oRow
                    AddGridColumn(oRow.Key, oRow.Cabecera, oRow.Mascara, oRow.Ancho, oRow.TipoControl, oRow.Focusable, oRow.Binding)
                    nAccum += oRow.Ancho
                End With

            Next

            .ItemsSource = tvContenido.VistaDev
            .RefreshData()

            ' Small trees (20 rows or fewer) open fully expanded; larger ones start collapsed.
            If xVars.lModoArbol AndAlso tvContenido.Count <= 20 Then
                .VistaArbol.ExpandAllNodes()
            End If

            Dim oWaitMsg As VC_MsgNoWait = Nothing

            ' Above 10000 rows a wait message covers the best-fit pass and is closed right after
            ' it.
            If tvContenido.Count > 10000 AndAlso xVars.lMostrarWaitMsg Then
                oWaitMsg = rutTexto.WaitMsg("Cargando lista de resultados. Espere...", "Espere...", False, False, -1, -1)
            End If

            If xVars.lModoArbol Then
                .VistaArbol.BestFitMode = DevExpress.Xpf.Core.BestFitMode.VisibleRows
                If xVars.lAjustarColumnas Then
                    .VistaArbol.BestFitColumns()
                End If
            Else
                If xVars.lAjustarColumnas Then
                    .VistaTabla.BestFitColumns()
                End If
                .VistaTabla.ShowGroupPanel = False
                ' Focus starts on nRowInicial, which defaults to 0, the first row.
                .VistaTabla.FocusedRowHandle = xVars.nRowInicial
            End If

            If Not oWaitMsg Is Nothing Then
                rutTexto.WaitMsg_End(oWaitMsg, 0)
                oWaitMsg = Nothing
            End If

        End With

    End Sub


    Private Sub grdDatosVistaArbol_NodeCheckStateChanged(sender As Object, e As DevExpress.Xpf.Grid.TreeList.TreeListNodeEventArgs)

        ' Checking a node expands it so its children and their check states can be seen.
        e.Node.IsExpanded = True

    End Sub

    Private Sub grdDatos_StartGrouping(sender As Object, e As RoutedEventArgs)
        ' The group panel, hidden after setup, is shown only while the grid is grouped.
        grdDatos.VistaTabla.ShowGroupPanel = grdDatos.IsGrouped
    End Sub

    Private Sub grdDatos_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)

        Dim nNum1, nNum2 As Boolean
        Dim nColumnIndex As Integer = -1

        ' The WPF Key enum numbers D1 as 35 and NumPad1 as 75, so subtracting gives 0 for the 1
        ' key: Ctrl+1 goes to column 0 and Ctrl+9 to column 8.
        If e.Key.Between(Key.D1, Key.D9) Then
            nNum1 = True
            nColumnIndex = e.Key - 35
        ElseIf e.Key.Between(Key.NumPad1, Key.NumPad9) Then
            nNum2 = True
            nColumnIndex = e.Key - 75
        End If

        'Allow going to a specific colum pressing CTRL-1 through CTLR-9
        If Keyboard.Modifiers = ModifierKeys.Control AndAlso Not nColumnIndex = -1 Then
            ' With only 3 columns, Ctrl+5 gives index 4, which fails this test and shows the
            ' column count instead.
            If grdDatos.Columns.Count > nColumnIndex Then
                grdDatos.VistaTabla.FocusedRowHandle = -999997
                grdDatos.CurrentColumn = grdDatos.Columns(nColumnIndex)
                grdDatos.VistaTabla.ShowEditor()
            Else
                rutTexto.OK_Message("El número de columnas es " & grdDatos.Columns.Count, "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
            End If
            e.Handled = True
        End If

        If xVars.lModoLista Then
            ' Space toggles the focused checkbox; the refresh makes the grid show the new state.
            If e.Key = Key.Space Then
                grdDatos.Refresh()
                e.Handled = True
            End If
        Else
            If e.Key = Key.Escape Then
                Cerrar()
                e.Handled = True
            ElseIf e.Key = Key.Return Then
                ' Enter accepts the focused item, stored as its index in the data list.
                nRow = tvContenido.IndexOf(grdDatos.CurrentItem)
                lAceptar = True
                Cerrar()
                e.Handled = True
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Turns a missing value into False in both directions, so tree checkboxes always show a plain
    ''' checked or unchecked state.
    ''' </summary>
    Private Class CheckBoxValueConverter
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
            Return If(value Is Nothing, False, value)
        End Function
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Return If(value Is Nothing, False, value)
        End Function
    End Class

#Region "Métodos públicos init"

    ''' <summary>
    ''' Builds one grid column from a configuration row. The key loses its KeyIndicator prefix and
    ''' each TableSeparator becomes a dot, giving the binding path, which an explicit cBinding
    ''' replaces.
    ''' </summary>
    Private Sub AddGridColumn(cKey As String, cCabecera As String, cMascara As String, nAncho As Integer, nTipoControl As DVGridColumn.TipoControl, lFocusable As Boolean, cBinding As String)

        Dim oCol As New DVGridColumn
        With oCol
            .ColumnKey = cKey

            If cKey.StartsWith(SQLConstants.KeyIndicator) Then
                cKey = cKey.Substring(SQLConstants.KeyIndicator.Length)
            End If

            cKey = cKey.Replace(SQLConstants.TableSeparator, ".")

            .Binding = If(cBinding = "", cKey, cBinding)
            .Cabecera = cCabecera
            .Control = nTipoControl
            ' The mask is only applied to MemoEditor columns.
            If nTipoControl = DVGridColumn.TipoControl.MemoEditor Then
                .Mascara = cMascara
            End If
            ' When columns are auto-fitted the 100 width is only a start that BestFitColumns
            ' replaces; otherwise the configured width is used, which is -1 when AddColumn's
            ' default is kept.
            If xVars.lAjustarColumnas Then
                .Width = 100
            Else
                .Width = nAncho
            End If

            If xVars.nMaxWidthForAllColumns > 0 Then
                .MaxWidth = Me.xVars.nMaxWidthForAllColumns
            End If

        End With
        grdDatos.Columns.Add(oCol)

    End Sub
    Public Sub AddColumn(cName As String, cCabecera As String, cMascara As String, Optional nAncho As Integer = -1, Optional nTipoControl As DVGridColumn.TipoControl = DVGridColumn.TipoControl.MemoEditor, Optional lFocusable As Boolean = False, Optional cBinding As String = "")
        ' Every property is set, so AddGridColumn can read them all without hitting the
        ' uninitialised check in ColumnsConfigRow.
        Dim oTmpRow As ColumnsConfigRow = tvColumnsConfig.AddNew
        With oTmpRow
            .Key = cName
            .Cabecera = cCabecera
            .Mascara = cMascara
            .Ancho = nAncho
            .TipoControl = nTipoControl
            .Focusable = lFocusable
            .Binding = cBinding
        End With

    End Sub

    ''' <summary>
    ''' Takes the key and the binding path from the typed field, so this overload has no cBinding
    ''' argument.
    ''' </summary>
    Public Sub AddColumn(oName As ITyped, cCabecera As String, cMascara As String, Optional nAncho As Integer = -1, Optional nTipoControl As DVGridColumn.TipoControl = DVGridColumn.TipoControl.MemoEditor, Optional lFocusable As Boolean = False)
        Dim oTmpRow As ColumnsConfigRow = tvColumnsConfig.AddNew
        With oTmpRow
            .Key = oName.GetAlias
            .Cabecera = cCabecera
            .Mascara = cMascara
            .Ancho = nAncho
            .TipoControl = nTipoControl
            .Focusable = lFocusable
            .Binding = oName.GetBinding
        End With

    End Sub

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Both cancel buttons close without setting lAceptar, so the caller sees a cancelled dialog.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs) Handles btnCancelar.Click, btnOKCancel.Cancelar
        Cerrar()
    End Sub

    Private Sub btnOKCancel_Aceptar(sender As Object, e As RoutedEventArgs) Handles btnOKCancel.Aceptar
        lAceptar = True
        Cerrar()
    End Sub

    Private Sub grdDatos_KeyDown(sender As Object, e As KeyEventArgs) Handles grdDatos.KeyDown
    End Sub

    Private Sub grdDatos_ClickRow(ByVal sender As Object, e As DVGrid.ClickRowEventArgs)
        ' In list mode a click only toggles checkboxes and never closes the dialog.
        If xVars.lModoLista Then
            Exit Sub
        End If

        ' In tree mode a click expands the node; the choice is confirmed with OK and read in
        ' Cerrar.
        If xVars.lModoArbol Then
            grdDatos.VistaArbol.GetNodeByRowHandle(e.Row).IsExpanded = True
        Else
            nRow = tvContenido.IndexOf(e.RowObject)
            lAceptar = True
            Cerrar()
            e.Handled = True
        End If

    End Sub

    Public Function GetSelectRow() As Integer
        Return nRow
    End Function

    ''' <summary>
    ''' Single exit point: in tree mode an accepted close first gathers the result, and a rejected
    ''' choice returns before Close with lAceptar reset so the dialog stays open.
    ''' </summary>
    Private Sub Cerrar()
        If xVars.lModoArbol And lAceptar Then
            If xVars.lModoLista Then
                ' The list is rebuilt from scratch, in data-list order, from each row's
                ' Seleccionada flag.
                lstSelectRows.Clear()
                For i As Integer = 0 To tvContenido.Count - 1
                    If CType(tvContenido.Item(i), cRowBase).Seleccionada Then
                        lstSelectRows.Add(tvContenido.Item(i))
                    End If
                Next
            Else
                Dim tvSeleccionados As IList = grdDatos.SelectedItems
                ' Accepting with nothing selected shows a message and keeps the dialog open.
                If tvSeleccionados.Count = 0 Then
                    rutTexto.OK_Message("Debe seleccinar alguna opción", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                    lAceptar = False
                    Exit Sub
                End If

                ' Only the first selected item counts when several are selected.
                Dim oPrincipal As DevExpress.Xpf.Grid.TreeListNode = grdDatos.VistaArbol.GetNodeByContent(tvSeleccionados(0))

                ' With lSoloRamasHijas, a node that has children is refused; only nodes without
                ' children can be chosen.
                If xVars.lSoloRamasHijas AndAlso oPrincipal.HasChildren Then
                    rutTexto.OK_Message("Solo puede seleccionar las ramas hijas", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                    lAceptar = False
                    Exit Sub
                End If
                ' The node's row handle is turned back into its index in the data list, the same
                ' meaning nRow has in table mode.
                nRow = grdDatos.GetListIndexByRowHandle(oPrincipal.RowHandle)

            End If
        End If

        ' Raised before Close so code running during closing can tell the dialog is closing
        ' itself.
        lCerrando = True
        Close()

    End Sub

    Private Sub btnTodoNada_Click(sender As Object, e As RoutedEventArgs) Handles btnTodo.Click, btnNada.Click

        For i As Integer = 0 To tvContenido.Count - 1
            ' Sets each row's checkbox to True for the all button and False for the none one; in
            ' table mode each write goes through the unbound column handler and updates
            ' lstSelectRows.
            grdDatos.SetCellValue(i, If(xVars.lModoArbol, "Seleccionada", "Unbound"), e.OriginalSource Is btnTodo)
        Next

    End Sub

#End Region

    Public Class ColumnsConfigList
        Inherits DatosList(Of ColumnsConfigRow)
    End Class

    ''' <summary>
    ''' Each property has a flag recording whether it was ever set; reading one never set throws
    ''' NoInicializado, even though the field has a default value.
    ''' </summary>
    Public Class ColumnsConfigRow
        Inherits cRowBase

        Protected _Ancho As Integer
        Protected _Focusable As Boolean
        Protected _Key As String
        Protected _Cabecera As String
        Protected _Mascara As String
        Protected _Binding As String
        Protected _TipoControl As DVGridColumn.TipoControl
        Protected l_Ancho As Boolean
        Protected l_Focusable As Boolean
        Protected l_Key As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Mascara As Boolean
        Protected l_Binding As Boolean
        Protected l_TipoControl As Boolean

        Public Property Ancho As Integer
            Get
                If l_Ancho Then
                    Return _Ancho
                Else
                    Throw NoInicializado("Ancho")
                End If
            End Get
            Set(value As Integer)
                ' The flag is set even when the value is unchanged, so assigning 0 to a new row
                ' makes Ancho readable without raising a change.
                l_Ancho = True
                If Not _Ancho = value Then
                    _Ancho = value
                    OnPropertyChanged("Ancho")
                End If
            End Set
        End Property

        Public Property Focusable As Boolean
            Get
                If l_Focusable Then
                    Return _Focusable
                Else
                    Throw NoInicializado("Focusable")
                End If
            End Get
            Set(value As Boolean)
                l_Focusable = True
                If Not _Focusable = value Then
                    _Focusable = value
                    OnPropertyChanged("Focusable")
                End If
            End Set
        End Property

        Public Property Key As String
            Get
                If l_Key Then
                    Return _Key
                Else
                    Throw NoInicializado("Key")
                End If
            End Get
            Set(value As String)
                l_Key = True
                ' A non-null key compared with a new value raises a change when they differ,
                ' including when the new value is Nothing; setting Nothing over Nothing raises
                ' none.
                If _Key IsNot Nothing Then
                    If Not _Key.Equals(value) Then
                        _Key = value
                        OnPropertyChanged("Key")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Key = value
                        OnPropertyChanged("Key")
                    End If
                End If
            End Set
        End Property

        Public Property Cabecera As String
            Get
                If l_Cabecera Then
                    Return _Cabecera
                Else
                    Throw NoInicializado("Cabecera")
                End If
            End Get
            Set(value As String)
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(value) Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then
                    Return _Mascara
                Else
                    Throw NoInicializado("Mascara")
                End If
            End Get
            Set(value As String)
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property Binding As String
            Get
                If l_Binding Then
                    Return _Binding
                Else
                    Throw NoInicializado("Binding")
                End If
            End Get
            Set(value As String)
                l_Binding = True
                If _Binding IsNot Nothing Then
                    If Not _Binding.Equals(value) Then
                        _Binding = value
                        OnPropertyChanged("Binding")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Binding = value
                        OnPropertyChanged("Binding")
                    End If
                End If
            End Set
        End Property

        Public Property TipoControl As DVGridColumn.TipoControl
            Get
                If l_TipoControl Then
                    Return _TipoControl
                Else
                    Throw NoInicializado("TipoControl")
                End If
            End Get
            Set(value As DVGridColumn.TipoControl)
                l_TipoControl = True
                ' Enum values are compared with Equals, so assigning the current value leaves it
                ' marked set and raises no change.
                If Not _TipoControl.Equals(value) Then
                    _TipoControl = value
                    OnPropertyChanged("TipoControl")
                End If
            End Set
        End Property
    End Class

End Class
