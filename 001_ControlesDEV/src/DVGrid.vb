' A WPF grid built on the DevExpress GridControl that switches between table, tree and card views
' and turns mouse presses on rows and on buttons inside cells into its own bubbling routed events
' (ClickRow, ClickCelda, StartDrag, DoDrop). It can also keep row selection in step with an
' integer field of each row item, and it filters text without regard to accents. OnMouseDown
' records the pressed row handle in nRowSelected. OnMouseUp turns that handle into ClickRow, and
' OnMouseMove can turn it into a drag instead, whose Integer payload the Drop handler reads back.
' BeginUpdate and EndUpdate work as a pair: EndUpdate restores the focus and selection that
' BeginUpdate captured.
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.TreeList
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class DVGrid
    Inherits GridControl
#Region "Clases para Eventos"
    ''' <summary>
    ''' Tabla starts at 1, so the zero value that _Vista holds before any assignment matches no
    ''' member. Because of this, the constructor's first assignment of Tabla gets past the setter's
    ''' equality check and really installs the table view.
    ''' </summary>
    Public Enum eTipoVista
        Tabla = 1
        Arbol
        Tarjeta
    End Enum

    ''' <summary>
    ''' TipoMultiSeleccion maps each member one-to-one onto the grid's MultiSelectMode.
    ''' </summary>
    Public Enum eTipoMultiSeleccion
        Ninguna
        Celdas
        Filas
    End Enum

    ''' <summary>
    ''' TipoNavegacion maps each member one-to-one onto the NavigationStyle of the installed view.
    ''' </summary>
    Public Enum eTipoNavegacion
        Ninguna
        Celda
        Fila
    End Enum
    Public Enum eSystemType
        _String = 0
        _Byte = 1
        _SByte = 2
        _Int16 = 3
        _Int32 = 4
        _Decimal = 5
        _Boolean = 6
        _DateTime = 7
        _TimeSpan = 8
        _Object = 9
        _Delegate = 10
        _Type = 11
    End Enum
#End Region

#Region "Eventos Declarations"
    ''' <summary>
    ''' All four events bubble, so handlers on any ancestor element receive them. Each args class
    ''' below sets its own RoutedEvent in its constructor, so RaiseEvent needs only the args object
    ''' to pick the right event.
    ''' </summary>
    Public Shared ReadOnly ClickCeldaEvent As RoutedEvent = EventManager.RegisterRoutedEvent("ClickCelda", RoutingStrategy.Bubble, GetType(ClickCeldaEventHandler), GetType(DVGrid))
    Public Shared ReadOnly ClickRowEvent As RoutedEvent = EventManager.RegisterRoutedEvent("ClickRow", RoutingStrategy.Bubble, GetType(ClickRowEventHandler), GetType(DVGrid))
    Public Shared ReadOnly StartDragEvent As RoutedEvent = EventManager.RegisterRoutedEvent("StartDragEvent", RoutingStrategy.Bubble, GetType(StartDragEventHandler), GetType(DVGrid))
    Public Shared ReadOnly DoDropEvent As RoutedEvent = EventManager.RegisterRoutedEvent("DoDropEvent", RoutingStrategy.Bubble, GetType(DoDropEventHandler), GetType(DVGrid))
#End Region

    ''' <summary>
    ''' BeginInit and EndInit bracket the whole setup so the control applies these property changes
    ''' as one batch.
    ''' </summary>
    Public Sub New()
        nRowSelected = 0
        CampoSeleccionar = ""
        _CampoID = ""
        BeginInit()
        Vista = eTipoVista.Tabla
        Me.ShowBorder = True                                                    ' Borde
        TipoMultiSeleccion = eTipoMultiSeleccion.Ninguna                        ' Tipo de multiseleccion
        ' This must come after Vista is set, because the TipoNavegacion setter writes
        ' NavigationStyle on whatever view is installed at that moment, which is the table view
        ' here.
        TipoNavegacion = eTipoNavegacion.Fila                                   ' Resaltado de la seleccion
        FiltrarAcentos = True
        MaxHeight = 5000

        ' Estilo segun tema
        Dim rd = New ResourceDictionary
        ' The same dictionary is merged into both the grid's resources and the table view's
        ' resources. The row style below is then looked up by key from the grid's merged
        ' resources.
        rd.Source = New Uri("pack://application:,,,/ControlesDEV;component/xaml/DVGridRecursos.xaml", UriKind.Absolute)
        Resources.MergedDictionaries.Add(rd)
        VistaTabla.Resources.MergedDictionaries.Add(rd)
        VistaTabla.UseLightweightTemplates = DevExpress.Xpf.Grid.UseLightweightTemplates.None
        VistaTabla.RowStyle = Resources("DVGridSelectedRowBaseStyle")
        ' Para gestionar el click en botones
        MyBase.AddHandler(EvnevioCtls.VCbtn.MouseClickEvent, New EvnevioCtls.MouseClickEventHandler(AddressOf OnButtonClick))
        ' These handlers are attached to the grid itself, so they receive these events as they
        ' bubble up from elements placed inside cells.
        MyBase.AddHandler(EvnevioCtls.VCget.ClickEvent, New EvnevioCtls.VCget.ClickEventHandler(AddressOf OnVCgetClick))
        ' PreviewMouseDown tunnels, so this handler runs before the element under the mouse sees
        ' the press.
        MyBase.AddHandler(UIElement.PreviewMouseDownEvent, New MouseButtonEventHandler(AddressOf OnVCchkClick))

        ' LostFocus bubbles, so a text box losing focus anywhere inside the grid reaches
        ' OnCabeceraLostFocus.
        MyBase.AddHandler(UIElement.LostFocusEvent, New RoutedEventHandler(AddressOf OnCabeceraLostFocus))
        ' A row dropped on the grid (AllowDrop) is raised as DoDrop.
        MyBase.AddHandler(UIElement.DropEvent, New DragEventHandler(AddressOf grdOcupantes_Drop))
        EndInit()
    End Sub
    Protected Overrides Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        MyBase.OnLoaded(sender, e)
    End Sub
#Region "Visualizacion"
    ''' <summary>
    ''' Each view is created on first access and then kept, so switching Vista back and forth reuses
    ''' the same object together with its settings, such as the tree's key fields. WithEvents allows
    ''' Handles clauses to bind to this view's events.
    ''' </summary>
    Private WithEvents _vistaTabla As DVTableView
    Public ReadOnly Property VistaTabla As DVTableView
        Get
            If _vistaTabla Is Nothing Then _vistaTabla = New DVTableView(Me)
            Return _vistaTabla
        End Get
    End Property
    Private _vistaArbol As DVTreeView
    Public ReadOnly Property VistaArbol As DVTreeView
        Get
            If _vistaArbol Is Nothing Then _vistaArbol = New DVTreeView(Me)
            Return _vistaArbol
        End Get
    End Property
    Private _vistaTarjeta As DVCardView
    Public ReadOnly Property VistaTarjeta As DVCardView
        Get
            If _vistaTarjeta Is Nothing Then _vistaTarjeta = New DVCardView(Me)
            Return _vistaTarjeta
        End Get
    End Property
    ''' <summary>
    ''' Returns the focused row handle of the installed view, which is a grid handle and not a list
    ''' index. It returns -1 when Vista holds none of the three members.
    ''' </summary>
    Public ReadOnly Property CurrentRow As Integer
        Get
            Select Case Vista
                Case eTipoVista.Tabla
                    Return CType(View, TableView).FocusedRowHandle
                Case eTipoVista.Arbol
                    Return CType(View, TreeListView).FocusedRowHandle
                Case eTipoVista.Tarjeta
                    Return CType(View, CardView).FocusedRowHandle
                Case Else
                    Return -1
            End Select
        End Get
    End Property

    Private Property _Vista As eTipoVista
    Public Property Vista As eTipoVista
        Get
            Return _Vista
        End Get
        Set(ByVal Value As eTipoVista)
            ' Assigning the current value again does nothing, so the installed view object is not
            ' replaced.
            If _Vista = Value Then Return
            _Vista = Value
            Select Case _Vista
                Case eTipoVista.Tabla
                    View = VistaTabla
                Case eTipoVista.Arbol
                    ' The tree view needs both key fields. Without them the table view is
                    ' installed instead and _Vista records Tabla, so a later Arbol, once the
                    ' fields are set, installs the tree. The assert fires only in debug builds.
                    If VistaArbol.ParentFieldName = "" OrElse VistaArbol.KeyFieldName = "" Then
                        Debug.Assert(False, "Debe especificarse el valor de los campos de ID y de ID_Padre antes de utilizar la vista de arbol")
                        _Vista = eTipoVista.Tabla
                        View = VistaTabla
                    Else
                        View = VistaArbol
                    End If
                Case eTipoVista.Tarjeta
                    View = VistaTarjeta
            End Select
        End Set
    End Property
#End Region

#Region "Columnas"
    Default Public Overloads ReadOnly Property Column(ByVal nIndex As Integer) As DVGridColumn
        Get
            Return Columns.Item(nIndex)
        End Get
    End Property
    ''' <summary>
    ''' Searches linearly by ColumnKey. With duplicate keys the first match wins, and Nothing comes
    ''' back when no column matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Column(ByVal cKey As String) As DVGridColumn
        Get
            For Each c As GridColumn In Columns
                Dim oC As DVGridColumn = c
                If oC.ColumnKey = cKey Then Return oC
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Searches the same way but by Binding. CumpleFiltro uses it to map a filter's property name
    ''' back to a column.
    ''' </summary>
    Private Function GetColumnFromBinding(ByVal cBinding As String) As DVGridColumn
        For Each c As GridColumn In Columns
            Dim oC As DVGridColumn = c
            If oC.Binding = cBinding Then Return oC
        Next
        Return Nothing
    End Function
#End Region

#Region "Selecciona columna con click en botones en cabeceras de columna"

    ''' <summary>
    ''' Only clicks whose original source is a VCbtn are handled. Handled is set before the
    ''' data-context checks, so even a button that is not in an editable cell with a row stops
    ''' bubbling here.
    ''' </summary>
    Private Sub OnButtonClick(ByVal sender As Object, ByVal e As EvnevioCtls.MouseClickEventArgs)
        If TypeOf (e.OriginalSource) IsNot VCbtn Then Return
        e.Handled = True
        Dim oBtn As VCbtn = e.OriginalSource
        ' The type comparison is exact, so a DataContext of a type derived from EditGridCellData
        ' also returns without raising an event.
        If oBtn.DataContext Is Nothing OrElse oBtn.DataContext.GetType IsNot GetType(EditGridCellData) OrElse CType(oBtn.DataContext, GridCellData).RowData.Row Is Nothing Then Return
        ' ColumnKey carries the button's Name rather than a column key, and Row converts the
        ' cell's row handle into an index in the items list.
        Dim oArgs As New ClickCeldaEventArgs With {
            .Source = Me,
            .ColumnKey = oBtn.Name,
            .RowData = CType(oBtn.DataContext, GridCellData).RowData.Row,
            .Row = GetListIndexByRowHandle(CType(oBtn.DataContext, GridCellData).RowData.RowHandle.Value),
            .MouseButton = e.MouseButton
        }
        MyBase.RaiseEvent(oArgs)
    End Sub
    ''' <summary>
    ''' When a text box inside the VCtxt named "GroupTexto" loses focus, its DataContext is a group
    ''' row value, and the typed text is written into that column of every child row. For example,
    ''' in a group of three rows holding "A", typing "B" calls SetCellValue with "B" on all three
    ''' child handles. The write is skipped when the text equals the first child's value.
    ''' </summary>
    Private Sub OnCabeceraLostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim oText As Controls.TextBox = TryCast(e.OriginalSource, Controls.TextBox)
        If ReferenceEquals(oText, Nothing) Then
            Return
        End If
        ' If the text box is not a VCtxtCore or has no ParentVCtxt, the chain yields Nothing. VB
        ' compares a Nothing string as empty, so the block is skipped.
        If oText.Parent IsNot Nothing AndAlso TryCast(oText, VCtxtCore)?.ParentVCtxt?.Name = "GroupTexto" Then
            Dim oVal As GridGroupValueData = oText.DataContext
            Dim nGroupRow As Integer = oVal.RowData.RowHandle.Value
            Dim nNumChildRows As Integer = Me.GetChildRowCount(nGroupRow)
            Dim cValorGrupo As String = DirectCast(e.OriginalSource, Controls.TextBox).Text
            If nNumChildRows > 0 AndAlso cValorGrupo <> GetCellValue(GetChildRowHandle(nGroupRow, 0), oVal.Column.Name).ToString Then
                For i As Integer = 0 To nNumChildRows - 1
                    Dim nHoja As Integer = GetChildRowHandle(nGroupRow, i)
                    SetCellValue(nHoja, oVal.Column.Name, cValorGrupo)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' The button states are checked in a fixed order and the first pressed one is returned, so
    ''' Left wins over Right when both are down. When no button is pressed, for example after
    ''' release, the result falls back to Left.
    ''' </summary>
    Public Function ExtractButtonPressed(ByVal e As MouseButtonEventArgs) As MouseButton
        Dim retVal = MouseButton.Left
        If e.LeftButton = MouseButtonState.Pressed Then
            Return MouseButton.Left
        ElseIf e.RightButton = MouseButtonState.Pressed Then
            Return MouseButton.Right
        ElseIf e.MiddleButton = MouseButtonState.Pressed Then
            Return MouseButton.Middle
        ElseIf e.XButton1 = MouseButtonState.Pressed Then
            Return MouseButton.XButton1
        ElseIf e.XButton2 = MouseButtonState.Pressed Then
            Return MouseButton.XButton2
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' This is the same rule as the MouseButtonEventArgs overload, for plain mouse events.
    ''' </summary>
    Public Function ExtractButtonPressed(ByVal e As MouseEventArgs) As MouseButton
        Dim retVal = MouseButton.Left
        If e.LeftButton = MouseButtonState.Pressed Then
            Return MouseButton.Left
        ElseIf e.RightButton = MouseButtonState.Pressed Then
            Return MouseButton.Right
        ElseIf e.MiddleButton = MouseButtonState.Pressed Then
            Return MouseButton.Middle
        ElseIf e.XButton1 = MouseButtonState.Pressed Then
            Return MouseButton.XButton1
        ElseIf e.XButton2 = MouseButtonState.Pressed Then
            Return MouseButton.XButton2
        End If
        Return retVal
    End Function
#End Region

#Region "Control de eventos"
    ''' <summary>
    ''' These fields carry the button and row object from OnMouseDown to OnMouseUp and OnMouseMove.
    ''' oRow keeps the item found at the press, so ClickRow reports it even if the rows change
    ''' before release.
    ''' </summary>
    Private nMouseButton As MouseButton
    Dim oRow As Object
    ''' <summary>
    ''' A press counts only when the hit is inside a row with a non-negative handle. Every other
    ''' press leaves nRowSelected at -1, so no ClickRow follows the release.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseButtonEventArgs)
        MyBase.OnMouseDown(e)
        nRowSelected = -1
        nMouseButton = ExtractButtonPressed(e)
        Select Case Vista
            Case eTipoVista.Tabla
                Dim oHitInfo As TableViewHitInfo = VistaTabla.CalcHitInfo(e.OriginalSource)
                If oHitInfo.InRow And oHitInfo.RowHandle >= 0 Then
                    nRowSelected = oHitInfo.RowHandle
                    oRow = GetRow(nRowSelected)
                End If
            Case eTipoVista.Arbol
                Dim oHitInfo As TreeListViewHitInfo = VistaArbol.CalcHitInfo(e.OriginalSource)
                If oHitInfo.InRow And oHitInfo.RowHandle >= 0 Then
                    nRowSelected = oHitInfo.RowHandle
                    oRow = GetRow(nRowSelected)
                End If
            Case eTipoVista.Tarjeta
                Dim oHitInfo As CardViewHitInfo = VistaTarjeta.CalcHitInfo(e.OriginalSource)
                If oHitInfo.InRow And oHitInfo.RowHandle >= 0 Then
                    nRowSelected = oHitInfo.RowHandle
                    oRow = GetRow(nRowSelected)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The release position is not checked. A press on a row followed by a release anywhere on the
    ''' grid raises ClickRow with the handle and button captured at the press. Here Row is a row
    ''' handle, unlike ClickCelda's Row, which is a list index.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseButtonEventArgs)
        MyBase.OnMouseUp(e)
        If nRowSelected >= 0 Then
            Dim oArgs As New ClickRowEventArgs With {
                .Source = Me,
                .Row = nRowSelected,
                .RowObject = oRow,
                .MouseButton = nMouseButton
            }
            MyBase.RaiseEvent(oArgs)
        End If
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' On a grid that takes drops (and has no drag-drop manager of the views active, which drags by itself), moving
        ' with the left button held on a pressed row raises StartDrag and, unless cancelled, drags that row's handle
        ' (the Integer that the Drop handler reads as RowDrag); no ClickRow follows.
        If Not AllowDrop OrElse nRowSelected < 0 OrElse e.LeftButton <> MouseButtonState.Pressed Then Return
        If DevExpress.Mvvm.UI.Interactivity.Interaction.GetBehaviors(Me).OfType(Of DevExpress.Xpf.Grid.DragDrop.DragDropManagerBase).Any Then Return
        ' The handle and button come from the last press, because the button state in this move
        ' event only tells that Left is still held.
        Dim oArgs As New StartDragEventArgs With {.Source = Me, .Row = nRowSelected, .MouseButton = nMouseButton}
        ' Clearing the handle first means each press starts at most one drag, and the following
        ' OnMouseUp finds -1 and raises no ClickRow.
        nRowSelected = -1
        MyBase.RaiseEvent(oArgs)
        ' A StartDrag handler can cancel the drag or replace Row. Whatever Row holds becomes the
        ' Integer payload that the Drop handler later reports as RowDrag.
        If Not oArgs.Cancel Then System.Windows.DragDrop.DoDragDrop(Me, oArgs.Row, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' RowDrag keeps its default 0 when the dropped data carries no Integer. RowDrop keeps 0 when
    ''' the drop point is not inside a row. Only the hit info of the installed view is filled; the
    ''' other two stay Nothing.
    ''' </summary>
    Private Sub grdOcupantes_Drop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim dro As New DoDropEventArgs
        With dro
            If e.Data.GetDataPresent(GetType(Integer)) Then
                .RowDrag = e.Data.GetData(GetType(Integer))
            End If
            Select Case Vista
                Case eTipoVista.Tabla
                    .VistaTablaHitInfo = VistaTabla.CalcHitInfo(e.OriginalSource)
                    If .VistaTablaHitInfo.InRow Then
                        .RowDrop = .VistaTablaHitInfo.RowHandle
                    End If
                Case eTipoVista.Arbol
                    .VistaArbolHitInfo = VistaArbol.CalcHitInfo(e.OriginalSource)
                    If .VistaArbolHitInfo.InRow Then
                        .RowDrop = .VistaArbolHitInfo.RowHandle
                    End If
                Case eTipoVista.Tarjeta
                    .VistaTarjetaHitInfo = VistaTarjeta.CalcHitInfo(e.OriginalSource)
                    If .VistaTarjetaHitInfo.InRow Then
                        .RowDrop = .VistaTarjetaHitInfo.RowHandle
                    End If
            End Select
        End With
        MyBase.RaiseEvent(dro)
        ' The drop is marked handled after DoDrop has been raised, so it does not bubble further
        ' as a plain Drop.
        e.Handled = True
    End Sub

#End Region

#Region "Selecciones mediante Casilla"

    ''' <summary>
    ''' This is the name of an integer field in each row item, where 1 means selected. While it is
    ''' empty, selection is not tied to any field.
    ''' </summary>
    Public Property CampoSeleccionar As String
    ''' <summary>
    ''' The new value is copied to each column present at the time. Columns added afterwards get
    ''' nothing from this setter.
    ''' </summary>
    Public Property CampoID As String
        Get
            Return _CampoID
        End Get
        Set(ByVal cValue As String)
            If _CampoID = cValue Then Return
            _CampoID = cValue
            For Each c As GridColumn In Columns
                Dim oC As DVGridColumn = c
                oC.CampoID = CampoID
            Next
        End Set
    End Property
    ''' <summary>
    ''' Holds the row handle pressed by the mouse, or -1 when the last press missed every row or a
    ''' drag has started.
    ''' </summary>
    Private nRowSelected As Integer
    ''' <summary>
    ''' oSelected, nFocus and nPosicion hold the snapshot that BeginUpdate takes and EndUpdate
    ''' restores.
    ''' </summary>
    Private oSelected As Integer()
    Private nFocus As Integer
    Private nPosicion As Integer
    Private _CampoID As String
    ''' <summary>
    ''' Captures the selected handles, the focused handle and that row's visible index before data
    ''' updates are suspended. EndUpdate must follow, since it reads this snapshot.
    ''' </summary>
    Public Sub BeginUpdate()
        oSelected = GetSelectedRowHandles()
        nFocus = Me.View.FocusedRowHandle
        nPosicion = GetRowVisibleIndexByHandle(View.FocusedRowHandle)
        BeginDataUpdate()
    End Sub
    Public Sub EndUpdate()
        ' Focus is restored by handle first and then moved to the saved visible index. If rows
        ' were inserted above, the saved visible position decides where focus lands.
        View.FocusedRowHandle = nFocus
        View.MoveFocusedRow(nPosicion)
        ' Without a selection field, the saved handles are selected again. With one, each item's
        ' field decides: an item at list index 2 whose field is 1 is selected through
        ' GetRowHandleByListIndex(2), and every other item is unselected. That branch expects
        ' ItemsSource to be an IList of cRowBase.
        If CampoSeleccionar = "" Then
            For Each i In oSelected
                SelectItem(i)
            Next
        Else
            Dim oItems As IList = ItemsSource
            For i = 0 To oItems.Count - 1
                Dim oRow As cRowBase = oItems(i)
                If CInt(oRow.GetItem(CampoSeleccionar)) = 1 Then
                    SelectItem(GetRowHandleByListIndex(i))
                Else
                    UnselectItem(GetRowHandleByListIndex(i))
                End If
            Next
        End If
        EndDataUpdate()
    End Sub
    ''' <summary>
    ''' When a new items list arrives, its initial selection is rebuilt from the selection field,
    ''' item by item, as in EndUpdate.
    ''' </summary>
    Protected Overrides Sub OnItemsSourceChanged(ByVal oldValue As Object, ByVal newValue As Object)
        MyBase.OnItemsSourceChanged(oldValue, newValue)
        If CampoSeleccionar <> "" Then
            Dim vVer As IList = ItemsSource
            For i As Integer = 0 To vVer.Count - 1
                Dim cRow As cRowBase = CType(vVer(i), cRowBase)
                If CType(cRow.GetItem(CampoSeleccionar), Integer) = 1 Then
                    SelectItem(GetRowHandleByListIndex(i))
                Else
                    UnselectItem(GetRowHandleByListIndex(i))
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps the selection field in charge. A row the user adds to the selection is unselected
    ''' again unless its field is 1, and a removed row whose field is 1 is selected again. If that
    ''' correction raises a change of its own, the field now agrees with the selection, so nothing
    ''' more happens. Add and Remove accept DataRowView or cRowBase rows; Refresh walks the list as
    ''' cRowBase.
    ''' </summary>
    Protected Sub OnSelectionChanged(ByVal sender As Object, ByVal e As GridSelectionChangedEventArgs) Handles Me.SelectionChanged
        If CampoSeleccionar = "" Then Return
        Dim cRow = GetRow(e.ControllerRow)
        Select Case e.Action
            Case CollectionChangeAction.Add
                If TypeOf cRow Is DataRowView Then
                    If CType(CType(cRow, DataRowView).Row(CampoSeleccionar), Integer) <> 1 Then
                        UnselectItem(e.ControllerRow)
                    End If
                Else
                    If CType(CType(cRow, cRowBase).GetItem(CampoSeleccionar), Integer) <> 1 Then
                        UnselectItem(e.ControllerRow)
                    End If
                End If
            Case CollectionChangeAction.Remove
                If TypeOf cRow Is DataRowView Then
                    If CType(CType(cRow, DataRowView).Row(CampoSeleccionar), Integer) = 1 Then
                        SelectItem(e.ControllerRow)
                    End If
                Else
                    If CType(CType(cRow, cRowBase).GetItem(CampoSeleccionar), Integer) = 1 Then
                        SelectItem(e.ControllerRow)
                    End If
                End If
            Case CollectionChangeAction.Refresh
                Dim vVer As IList = ItemsSource
                For i As Integer = 0 To vVer.Count - 1
                    Dim cRowT As cRowBase = CType(vVer(i), cRowBase)
                    If CType(cRowT.GetItem(CampoSeleccionar), Integer) = 1 Then
                        SelectItem(GetRowHandleByListIndex(i))
                    Else
                        UnselectItem(GetRowHandleByListIndex(i))
                    End If
                Next
        End Select
    End Sub
#End Region

#Region "Propiedades"

    Private _tipoSeleccion As eTipoMultiSeleccion
    Public Property TipoMultiSeleccion() As eTipoMultiSeleccion
        Get
            Return _tipoSeleccion
        End Get
        Set(ByVal value As eTipoMultiSeleccion)
            ' Values outside the three members leave SelectionMode as it was.
            _tipoSeleccion = value
            Select Case _tipoSeleccion
                Case eTipoMultiSeleccion.Ninguna
                    SelectionMode = MultiSelectMode.None
                Case eTipoMultiSeleccion.Celdas
                    SelectionMode = MultiSelectMode.Cell
                Case eTipoMultiSeleccion.Filas
                    SelectionMode = MultiSelectMode.Row
            End Select
        End Set
    End Property


    Private _tipoNavegacion As eTipoNavegacion
    Public Property TipoNavegacion As eTipoNavegacion
        Get
            Return _tipoNavegacion
        End Get
        Set(ByVal value As eTipoNavegacion)
            ' Only the view installed at this moment gets the style. A view installed later by
            ' Vista keeps its own NavigationStyle.
            _tipoNavegacion = value
            Select Case value
                Case eTipoNavegacion.Ninguna
                    View.NavigationStyle = GridViewNavigationStyle.None
                Case eTipoNavegacion.Celda
                    View.NavigationStyle = GridViewNavigationStyle.Cell
                Case eTipoNavegacion.Fila
                    View.NavigationStyle = GridViewNavigationStyle.Row
            End Select
        End Set
    End Property


    ''' <summary>
    ''' The grid's current column is looked up by its Name used as a ColumnKey. The getter returns
    ''' Nothing unless some column's ColumnKey equals that name.
    ''' </summary>
    Public Property FocusedColumn As DVGridColumn
        Get
            If CurrentColumn Is Nothing Then Return Nothing
            Return Column(CurrentColumn.Name)
        End Get
        Set(ByVal value As DVGridColumn)
            CurrentColumn = value
        End Set
    End Property

#End Region

#Region "Vistas"
    ''' <summary>
    ''' The tree view expands its nodes, while the table and card views expand their groups.
    ''' ColapsarTodo follows the same split.
    ''' </summary>
    Public Sub ExpandirTodo()
        If Vista = eTipoVista.Arbol Then
            VistaArbol.ExpandAllNodes()
        Else
            ExpandAllGroups()
        End If
    End Sub
    Public Sub ColapsarTodo()
        If Vista = eTipoVista.Arbol Then
            VistaArbol.CollapseAllNodes()
        Else
            CollapseAllGroups()
        End If
    End Sub
#End Region

#Region "Ordenaciones y Agrupaciones"
    ''' <summary>
    ''' Existing grouping is cleared, then each key gets its position as group index:
    ''' Agrupar("A","B") gives A index 0 and B index 1. Each key must name an existing column.
    ''' </summary>
    Public Sub Agrupar(ByVal ParamArray cClaves As String())
        ClearGrouping()
        For i As Integer = 0 To cClaves.Length - 1
            Column(cClaves(i)).IndiceGrupo = i
        Next
    End Sub
    ''' <summary>
    ''' Works like Agrupar but for sort order: existing sorting is cleared and each key's position
    ''' becomes its sort index.
    ''' </summary>
    Public Sub Ordenar(ByVal ParamArray cClaves As String())
        ClearSorting()
        For i As Integer = 0 To cClaves.Length - 1
            Column(cClaves(i)).IndiceOrden = i
        Next
    End Sub
#End Region

#Region "Columnas"
    ''' <summary>
    ''' The keys are walked backwards and each is moved to position 0. If each move pushes the
    ''' earlier ones right, ("A","B","C") places C, then B ahead of it, then A, ending in argument
    ''' order.
    ''' </summary>
    Public Sub PrimerasColumnas(ByVal ParamArray cClaves As String())
        For i As Integer = cClaves.Length - 1 To 0 Step -1
            Column(cClaves(i)).IndiceVisible = 0
        Next
    End Sub
    ''' <summary>
    ''' Exactly the listed columns end up visible. An empty list hides every column.
    ''' </summary>
    Public Sub MostrarColumnas(ByVal ParamArray cClaves As String())
        For Each c As GridColumn In Columns
            Dim oC As DVGridColumn = c
            oC.Visible = cClaves.Contains(oC.ColumnKey)
        Next
    End Sub
    ''' <summary>
    ''' This is the inverse: the listed columns are hidden and all others shown. An empty list shows
    ''' every column.
    ''' </summary>
    Public Sub OcultarColumnas(ByVal ParamArray cClaves As String())
        For Each c As GridColumn In Columns
            Dim oC As DVGridColumn = c
            oC.Visible = Not cClaves.Contains(oC.ColumnKey)
        Next
    End Sub

    Protected Sub OnGeneratingColumn(ByVal sender As Object, ByVal e As AutoGeneratingColumnEventArgs) Handles Me.AutoGeneratingColumn
        If EvnevioCtls.ExtensionMethods.InList(e.Column.FieldName.ToUpper, New String() {"ADOACTUAL", "MIALIAS", "CONTROLARCAMBIOS", "ROWNUMBER", "SELECCIONADA"}) Then
            e.Cancel = True
        Else
            e.Cancel = True
            CType(sender, DVGrid).Columns.Add(New DVGridColumn(e.Column.FieldName, "", e.Column.BestFitWidth))
        End If
    End Sub
#End Region

#Region "Filtros"

    ''' <summary>
    ''' The constructor sets this to True. While it is on, OnCustomRowFilter replaces the grid's own
    ''' filter evaluation.
    ''' </summary>
    Public Property FiltrarAcentos As Boolean

    ''' <summary>
    ''' A single function criterion decides visibility directly. For a group criterion, every
    ''' operand must pass, whatever the group's operator type. Handled is set for any criteria once
    ''' the flag is on, so the row shows according to e.Visible as it stands after these checks.
    ''' </summary>
    Protected Sub OnCustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs) Handles Me.CustomRowFilter
        If FiltrarAcentos AndAlso FilterCriteria IsNot Nothing Then
            Dim oFilterCriteria As DevExpress.Data.Filtering.FunctionOperator = TryCast(FilterCriteria, DevExpress.Data.Filtering.FunctionOperator)
            If Not ReferenceEquals(oFilterCriteria, Nothing) Then
                e.Visible = CumpleFiltro(FilterCriteria, e.ListSourceRowIndex)
            End If
            Dim op = TryCast(FilterCriteria, DevExpress.Data.Filtering.GroupOperator)
            If Not ReferenceEquals(op, Nothing) Then
                e.Visible = True
                For Each crit In op.Operands
                    If Not CumpleFiltro(crit, e.ListSourceRowIndex) Then
                        e.Visible = False
                        Exit For
                    End If
                Next
            End If

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both the filter value and the cell's display text are stripped of accents and lower-cased.
    ''' For example, "jose" against "José Pérez" becomes "jose" against "jose perez". The match mode
    ''' comes from the focused column's AutoFilterCondition, not from the filtered column: Like
    ''' tests the prefix, Contains tests a substring, and any other condition returns False.
    ''' </summary>
    Private Function CumpleFiltro(ByVal oFilterCriteria As DevExpress.Data.Filtering.CriteriaOperator, ByVal nRow As Integer) As Boolean
        Dim res = False
        'this code is reusable for every custom filter expression for any grid column. 
        Dim value = QuitarAcentos(GetOperandValue(oFilterCriteria)).ToLower()
        Dim propName = GetOperandName(oFilterCriteria)
        Dim text = QuitarAcentos(GetCellDisplayTextByListIndex(nRow, GetColumnFromBinding(propName))).ToLower()
        Select Case FocusedColumn.AutoFilterCondition
            Case DevExpress.Xpf.Grid.AutoFilterCondition.[Like]
                If text.StartsWith(value) Then
                    res = True
                End If
            Case DevExpress.Xpf.Grid.AutoFilterCondition.Contains
                If text.Contains(value) Then
                    res = True
                End If
        End Select
        Return res
    End Function

    ''' <summary>
    ''' FormD splits accented letters into base letter plus combining mark. The NonSpacingMark
    ''' filter drops those marks, and FormC recombines what is left, so "Ñandú" becomes "Nandu".
    ''' </summary>
    Private Shared Function QuitarAcentos(ByVal [text] As String) As String
        Return New String([text].Normalize(NormalizationForm.FormD).Where(Function(ch) System.Globalization.CharUnicodeInfo.GetUnicodeCategory(ch) <> System.Globalization.UnicodeCategory.NonSpacingMark).ToArray()).Normalize(NormalizationForm.FormC)
    End Function

    ''' <summary>
    ''' For a function criterion such as Contains([Field], 'x'), the value is its second operand.
    ''' For a binary criterion it is the right operand, and a unary criterion yields an empty
    ''' string. The operand must be an OperandValue.
    ''' </summary>
    Private Function GetOperandValue(ByVal gridCriteria As DevExpress.Data.Filtering.CriteriaOperator) As String
        Dim data As DevExpress.Data.Filtering.CriteriaOperator
        Dim oOperandValue As DevExpress.Data.Filtering.OperandValue
        Dim value As String
        'value Of custom autofilter containing given text
        'following code In this method should be reusable for every custom filter expression For any grid Column
        If TypeOf gridCriteria Is DevExpress.Data.Filtering.FunctionOperator Then
            data = DirectCast(gridCriteria, DevExpress.Data.Filtering.FunctionOperator).Operands(1)
            oOperandValue = TryCast(data, DevExpress.Data.Filtering.OperandValue)
            value = oOperandValue.Value.ToString()
        ElseIf TypeOf gridCriteria Is DevExpress.Data.Filtering.UnaryOperator Then
            value = ""
        Else
            data = (TryCast(gridCriteria, DevExpress.Data.Filtering.BinaryOperator)).RightOperand
            oOperandValue = TryCast(data, DevExpress.Data.Filtering.OperandValue)
            value = oOperandValue.Value.ToString()
        End If
        Return value
    End Function
    ''' <summary>
    ''' The property name comes from the function's first operand or from the binary operator's left
    ''' operand. Either must be an OperandProperty.
    ''' </summary>
    Private Function GetOperandName(ByVal gridCriteria As DevExpress.Data.Filtering.CriteriaOperator) As String
        'name Of column that Is used as operand
        Dim data As DevExpress.Data.Filtering.CriteriaOperator
        If TypeOf gridCriteria Is DevExpress.Data.Filtering.FunctionOperator Then
            data = (TryCast(gridCriteria, DevExpress.Data.Filtering.FunctionOperator)).Operands(0)
        ElseIf TypeOf gridCriteria Is DevExpress.Data.Filtering.UnaryOperator Then
            data = CType(CInt(TryCast(gridCriteria, DevExpress.Data.Filtering.UnaryOperator).OperatorType), DevExpress.Data.Filtering.CriteriaOperator)
        Else
            data = (TryCast(gridCriteria, DevExpress.Data.Filtering.BinaryOperator)).LeftOperand
        End If
        Dim operandProperty As DevExpress.Data.Filtering.OperandProperty = TryCast(data, DevExpress.Data.Filtering.OperandProperty)
        Return operandProperty.PropertyName.ToString()
    End Function
#End Region

#Region "Eventos"
    Public Delegate Sub ClickRowEventHandler(ByVal sender As Object, ByVal e As ClickRowEventArgs)
    ''' <summary>
    ''' Row is the row handle from the hit test at the press, and RowObject is the item found there.
    ''' </summary>
    Public Class ClickRowEventArgs : Inherits RoutedEventArgs
        Public Sub New()
            MyBase.New
            RoutedEvent = ClickRowEvent
        End Sub
        Public Property Row As Integer
        Public Property RowObject As Object
        Public Property MouseButton As MouseButton
    End Class
    Public Delegate Sub ClickCeldaEventHandler(ByVal sender As Object, ByVal e As ClickCeldaEventArgs)
    ''' <summary>
    ''' Row is a list index, not a handle. ColumnKey holds the clicked button's Name. OnButtonClick
    ''' leaves VCgetParameters as Nothing.
    ''' </summary>
    Public Class ClickCeldaEventArgs : Inherits RoutedEventArgs
        Public Sub New()
            MyBase.New
            RoutedEvent = ClickCeldaEvent
        End Sub
        Public Property Row As Integer
        Public Property RowData As Object
        Public Property ColumnKey As String
        Public Property MouseButton As MouseButton
        Public Property VCgetParameters As EvnevioCtls.VCget.ClickEventArgs
    End Class
    Public Delegate Sub StartDragEventHandler(ByVal sender As Object, ByVal e As StartDragEventArgs)
    ''' <summary>
    ''' A handler can set Cancel to stop the drag, or change Row to alter the dragged Integer
    ''' payload.
    ''' </summary>
    Public Class StartDragEventArgs : Inherits RoutedEventArgs
        Public Sub New()
            MyBase.New
            RoutedEvent = StartDragEvent
        End Sub
        Public Property Row As Integer
        Public Property MouseButton As MouseButton
        Public Property Cancel As Boolean
    End Class
    Public Delegate Sub DoDropEventHandler(ByVal sender As Object, ByVal e As DoDropEventArgs)
    ''' <summary>
    ''' RowDrag is the Integer carried by the drag, and RowDrop is the row handle under the drop
    ''' point. Only the hit info for the view installed at drop time is set.
    ''' </summary>
    Public Class DoDropEventArgs : Inherits RoutedEventArgs
        Public Sub New()
            MyBase.New
            RoutedEvent = DoDropEvent
        End Sub
        Public Property RowDrag As Integer
        Public Property RowDrop As Integer
        Public Property VistaTablaHitInfo As TableViewHitInfo
        Public Property VistaArbolHitInfo As TreeListViewHitInfo
        Public Property VistaTarjetaHitInfo As CardViewHitInfo
    End Class
#End Region

End Class
