' Stand-in for DevExpress 19.1's grid control: GridControl over its ItemsSource (row handles, cells, focus, selection, filtering, sorting, grouping), its summaries and detail descriptor, no rendering.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/grid", "DevExpress.Xpf.Grid")>
<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/grid", "DevExpress.Xpf.Grid.TreeList")>

Namespace DevExpress.Xpf.Grid
    Public Enum MultiSelectMode
        None
        Row
        Cell
        MultipleRow
    End Enum

    Public Enum AutoGenerateColumnsMode
        None
        AddNew
        KeepOld
        RemoveOld
    End Enum

    ''' <summary>The part shared by the data controls: data source, view, focused item and selection.</summary>
    Public MustInherit Class DataControlBase
        Inherits Control

        Public Const InvalidRowHandle As Integer = Integer.MinValue

        Public Shared ReadOnly ItemsSourceProperty As DependencyProperty = DependencyProperty.Register("ItemsSource", GetType(Object), GetType(DataControlBase),
            New PropertyMetadata(Nothing, Sub(d, e) CType(d, DataControlBase).CambioItemsSource(e.OldValue, e.NewValue)))
        Public Shared ReadOnly CurrentItemProperty As DependencyProperty = DependencyProperty.Register("CurrentItem", GetType(Object), GetType(DataControlBase),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, DataControlBase).CambioCurrentItem(e.OldValue, e.NewValue)))
        Public Shared ReadOnly ViewProperty As DependencyProperty = DependencyProperty.Register("View", GetType(DataViewBase), GetType(DataControlBase),
            New PropertyMetadata(Nothing, Sub(d, e) CType(d, DataControlBase).CambioView(e.OldValue, e.NewValue)))

        ''' <summary>CurrentItemChanged is raised as a routed event: its Source and OriginalSource are the grid (FrmGaleria's three grids share one handler and read it).</summary>
        Private Shared ReadOnly oEventoCurrentItemChanged As RoutedEvent = EventManager.RegisterRoutedEvent("CurrentItemChanged", RoutingStrategy.Direct, GetType(CurrentItemChangedEventHandler), GetType(DataControlBase))
        Public Event CurrentItemChanged As CurrentItemChangedEventHandler

        Public Sub New()
            AddHandler Loaded, AddressOf OnLoaded
        End Sub

        Protected Overridable Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        End Sub

        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property
        Public Property CurrentItem As Object
            Get
                Return GetValue(CurrentItemProperty)
            End Get
            Set(value As Object)
                SetValue(CurrentItemProperty, value)
            End Set
        End Property
        Public Property View As DataViewBase
            Get
                Return GetValue(ViewProperty)
            End Get
            Set(value As DataViewBase)
                SetValue(ViewProperty, value)
            End Set
        End Property

        Public ReadOnly Property SelectedItems As New ObservableCollection(Of Object)
        Public Property SelectionMode As MultiSelectMode = MultiSelectMode.None
        Public Property ShowBorder As Boolean = True

        Private Sub CambioItemsSource(oAnterior As Object, oNuevo As Object)
            Dim oCC = TryCast(oAnterior, INotifyCollectionChanged)
            If oCC IsNot Nothing Then RemoveHandler oCC.CollectionChanged, AddressOf OnListaCambiada
            Dim oBL = TryCast(ListaDe(oAnterior), IBindingList)
            If oBL IsNot Nothing Then RemoveHandler oBL.ListChanged, AddressOf OnListaCambiada
            oCC = TryCast(oNuevo, INotifyCollectionChanged)
            If oCC IsNot Nothing Then AddHandler oCC.CollectionChanged, AddressOf OnListaCambiada
            oBL = TryCast(ListaDe(oNuevo), IBindingList)
            If oBL IsNot Nothing Then AddHandler oBL.ListChanged, AddressOf OnListaCambiada
            SelectedItems.Clear()
            RefreshData()
            OnItemsSourceChanged(oAnterior, oNuevo)
            ' A new source focuses its first row unless the current item is still in it.
            If Lista.IndexOf(CurrentItem) < 0 Then CurrentItem = If(VisibleRowCountCore > 0, GetRow(GetRowHandleByVisibleIndex(0)), Nothing)
        End Sub

        Protected Overridable Sub OnItemsSourceChanged(oldValue As Object, newValue As Object)
        End Sub

        Private Sub OnListaCambiada(sender As Object, e As EventArgs)
            RefreshData()
        End Sub

        ''' <summary>The source as a list: an IList as it is, a DataTable through its default view, any other sequence copied.</summary>
        Friend Shared Function ListaDe(oFuente As Object) As IList
            If oFuente Is Nothing Then Return New List(Of Object)
            If TypeOf oFuente Is IListSource Then Return DirectCast(oFuente, IListSource).GetList
            If TypeOf oFuente Is IList Then Return DirectCast(oFuente, IList)
            If TypeOf oFuente Is IEnumerable Then Return DirectCast(oFuente, IEnumerable).Cast(Of Object).ToList
            Return New List(Of Object) From {oFuente}
        End Function

        ''' <summary>The rows of ItemsSource, in source order (list indexes).</summary>
        Friend ReadOnly Property Lista As IList
            Get
                Return ListaDe(ItemsSource)
            End Get
        End Property

        Private lSincronizando As Boolean
        Private Sub CambioCurrentItem(oAnterior As Object, oNuevo As Object)
            If View IsNot Nothing AndAlso Not lSincronizando Then
                lSincronizando = True
                View.FocusedRowHandle = GetRowHandleByItem(oNuevo)
                lSincronizando = False
            End If
            RaiseEvent CurrentItemChanged(Me, New CurrentItemChangedEventArgs(oAnterior, oNuevo) With {.RoutedEvent = oEventoCurrentItemChanged, .Source = Me})
        End Sub

        ''' <summary>Called by the view when its focused row moves: the current item follows.</summary>
        Friend Sub FocoMovido(nHandle As Integer)
            If lSincronizando Then Return
            lSincronizando = True
            CurrentItem = If(nHandle >= 0, GetRow(nHandle), Nothing)
            lSincronizando = False
        End Sub

        Private Sub CambioView(oAnterior As DataViewBase, oNueva As DataViewBase)
            If oAnterior IsNot Nothing Then
                oAnterior.DataControl = Nothing
                RemoveLogicalChild(oAnterior)
            End If
            If oNueva IsNot Nothing Then
                If oNueva.Parent Is Nothing Then AddLogicalChild(oNueva)
                oNueva.DataControl = Me
                TryCast(oNueva, TreeListView)?.DatosCambiados()
                lSincronizando = True
                oNueva.FocusedRowHandle = GetRowHandleByItem(CurrentItem)
                lSincronizando = False
            End If
        End Sub

        Private nBloqueos As Integer
        Public Sub BeginDataUpdate()
            nBloqueos += 1
        End Sub
        ''' <summary>Ends a BeginDataUpdate; the last one rebuilds the rows.</summary>
        Public Sub EndDataUpdate()
            If nBloqueos > 0 Then nBloqueos -= 1
            If nBloqueos = 0 Then RefreshData()
        End Sub

        ''' <summary>Marks the rows for rebuilding from the source on their next use.</summary>
        Public Overridable Sub RefreshData()
        End Sub

        Public MustOverride Function GetRow(rowHandle As Integer) As Object
        Public MustOverride Function GetRowHandleByListIndex(listIndex As Integer) As Integer
        Public MustOverride Function GetRowHandleByVisibleIndex(visibleIndex As Integer) As Integer
        Friend MustOverride ReadOnly Property VisibleRowCountCore As Integer

        ''' <summary>The handle of a row object, or InvalidRowHandle when it is not in the source.</summary>
        Friend Function GetRowHandleByItem(oItem As Object) As Integer
            If oItem Is Nothing Then Return InvalidRowHandle
            Dim n = Lista.IndexOf(oItem)
            Return If(n < 0, InvalidRowHandle, GetRowHandleByListIndex(n))
        End Function

#Region "Selección"
        Public Event SelectionChanged As GridSelectionChangedEventHandler
        Private lAvisando As Boolean

        ''' <summary>Adds the row to SelectedItems; a change made while SelectionChanged is being handled raises no nested event.</summary>
        Public Sub SelectItem(rowHandle As Integer)
            Dim oRow = If(rowHandle >= 0, GetRow(rowHandle), Nothing)
            If oRow Is Nothing OrElse SelectedItems.Contains(oRow) Then Return
            SelectedItems.Add(oRow)
            AvisarSeleccion(CollectionChangeAction.Add, rowHandle)
        End Sub
        Public Sub UnselectItem(rowHandle As Integer)
            Dim oRow = If(rowHandle >= 0, GetRow(rowHandle), Nothing)
            If oRow Is Nothing OrElse Not SelectedItems.Remove(oRow) Then Return
            AvisarSeleccion(CollectionChangeAction.Remove, rowHandle)
        End Sub
        Public Function GetSelectedRowHandles() As Integer()
            Return SelectedItems.Select(Function(o) GetRowHandleByItem(o)).Where(Function(h) h <> InvalidRowHandle).ToArray
        End Function
        Private Sub AvisarSeleccion(nAccion As CollectionChangeAction, nHandle As Integer)
            If lAvisando Then Return
            lAvisando = True
            Try
                RaiseEvent SelectionChanged(Me, New GridSelectionChangedEventArgs(nAccion, nHandle))
            Finally
                lAvisando = False
            End Try
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' The grid. Data rows get handles 0, 1, 2... in display order (filtered, grouped, sorted); group rows get -1, -2...
    ''' With no filter, sorting or grouping a row's handle equals its list index.
    ''' </summary>
    <ContentProperty("Columns")>
    Partial Public Class GridControl
        Inherits DataControlBase

        Public Shared ReadOnly FilterCriteriaProperty As DependencyProperty = DependencyProperty.Register("FilterCriteria", GetType(DevExpress.Data.Filtering.CriteriaOperator), GetType(GridControl),
            New PropertyMetadata(Nothing, Sub(d, e) CType(d, GridControl).RefreshData()))

        Public Event AutoGeneratingColumn As AutoGeneratingColumnEventHandler
        Public Event CustomRowFilter As RowFilterEventHandler

        Public Sub New()
            _Columns = New GridColumnCollection(Me)
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public Property CurrentColumn As GridColumn
        Public Property AutoGenerateColumns As AutoGenerateColumnsMode = AutoGenerateColumnsMode.None
        Public Property AutoExpandAllGroups As Boolean
        Public Property AllowLiveDataShaping As Boolean
        Public Property EnableSmartColumnsGeneration As Boolean
        Public Property DetailDescriptor As DataControlDetailDescriptor
        Public ReadOnly Property TotalSummary As New GridSummaryItemCollection

        Public Property FilterCriteria As DevExpress.Data.Filtering.CriteriaOperator
            Get
                Return GetValue(FilterCriteriaProperty)
            End Get
            Set(value As DevExpress.Data.Filtering.CriteriaOperator)
                SetValue(FilterCriteriaProperty, value)
            End Set
        End Property

        ''' <summary>The row that has the focus (the current item).</summary>
        Public Function GetFocusedRow() As Object
            Return CurrentItem
        End Function

        ''' <summary>The selected row; with no multiple selection, the current item.</summary>
        Public Property SelectedItem As Object
            Get
                Return If(SelectedItems.Count > 0, SelectedItems(0), CurrentItem)
            End Get
            Set(value As Object)
                SelectedItems.Clear()
                If value IsNot Nothing Then SelectedItems.Add(value)
                CurrentItem = value
            End Set
        End Property

        Public Function IsRowVisible(rowHandle As Integer) As Boolean
            Return Filas.Visibles.Contains(rowHandle)
        End Function

        ''' <summary>Sorts by the field's column after the columns already sorted.</summary>
        Public Sub SortBy(fieldName As String, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
            Dim column = Columns(fieldName)
            If column Is Nothing Then Return
            If Not column.EstaOrdenada Then column.SortIndex = Columns.Where(Function(c) c IsNot column AndAlso c.EstaOrdenada).Count
            column.SortOrder = sortOrder
        End Sub

        ''' <summary>Groups the rows by the field's column, inside the groups there are (a column already grouped stays as it is).</summary>
        Public Sub GroupBy(fieldName As String, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
            GroupBy(Columns(fieldName), sortOrder)
        End Sub

        Public Sub GroupBy(column As GridColumn, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
            If column Is Nothing OrElse column.GroupIndex >= 0 Then Return
            column.SortOrder = sortOrder
            column.GroupIndex = GroupCount
        End Sub

        ''' <summary>Ungroups the field's column; the columns grouped inside it move up a level.</summary>
        Public Sub UngroupBy(fieldName As String)
            Dim column = Columns(fieldName)
            If column Is Nothing OrElse column.GroupIndex < 0 Then Return
            Dim nNivel = column.GroupIndex
            column.GroupIndex = -1
            For Each oCol In Columns.Where(Function(c) c.GroupIndex > nNivel).ToList
                oCol.GroupIndex -= 1
            Next
        End Sub

        Protected Overrides Sub OnItemsSourceChanged(oldValue As Object, newValue As Object)
            MyBase.OnItemsSourceChanged(oldValue, newValue)
            GenerarColumnas()
        End Sub

        ''' <summary>Per AutoGenerateColumns, a column for each property of the rows, each offered first to AutoGeneratingColumn.</summary>
        Private Sub GenerarColumnas()
            If AutoGenerateColumns = AutoGenerateColumnsMode.None OrElse ItemsSource Is Nothing Then Return
            If AutoGenerateColumns = AutoGenerateColumnsMode.KeepOld AndAlso Columns.Count > 0 Then Return
            If AutoGenerateColumns = AutoGenerateColumnsMode.RemoveOld Then Columns.Clear()
            Dim oLista = Lista
            Dim oProps As PropertyDescriptorCollection
            If TypeOf oLista Is ITypedList Then
                oProps = DirectCast(oLista, ITypedList).GetItemProperties(Nothing)
            ElseIf oLista.Count > 0 Then
                oProps = TypeDescriptor.GetProperties(oLista(0))
            Else
                Return
            End If
            For Each p As PropertyDescriptor In oProps
                If Columns.Any(Function(c) c.FieldName = p.Name) Then Continue For
                Dim e As New AutoGeneratingColumnEventArgs(New GridColumn(p.Name))
                RaiseEvent AutoGeneratingColumn(Me, e)
                If Not e.Cancel Then Columns.Add(e.Column)
            Next
        End Sub

#Region "Columnas"
        Private lMoviendo As Boolean

        Friend Sub ColumnaAñadida(oCol As GridColumn)
            If oCol.Parent Is Nothing Then AddLogicalChild(oCol)
            ColumnaMovida(oCol)
            RefreshData()
        End Sub
        Friend Sub ColumnaQuitada(oCol As GridColumn)
            If oCol.Parent Is Me Then RemoveLogicalChild(oCol)
            If CurrentColumn Is oCol Then CurrentColumn = Nothing
            ColumnaMovida(Nothing)
            RefreshData()
        End Sub

        ''' <summary>
        ''' Renumbers VisibleIndex over the visible columns: the column given goes to its VisibleIndex (last when it has
        ''' none), the others keep their order, a hidden one gets -1.
        ''' </summary>
        Friend Sub ColumnaMovida(oCol As ColumnBase)
            If lMoviendo Then Return
            lMoviendo = True
            Try
                Dim aVisibles = Columns.Where(Function(c) c.Visible AndAlso c IsNot oCol).
                    OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)).ToList
                If oCol IsNot Nothing AndAlso oCol.Visible AndAlso Columns.Contains(oCol) Then
                    aVisibles.Insert(If(oCol.VisibleIndex < 0, aVisibles.Count, Math.Min(oCol.VisibleIndex, aVisibles.Count)), CType(oCol, GridColumn))
                End If
                For Each c In Columns
                    c.VisibleIndex = aVisibles.IndexOf(c)
                Next
            Finally
                lMoviendo = False
            End Try
        End Sub

        ''' <summary>The visible columns in VisibleIndex order.</summary>
        Public ReadOnly Property VisibleColumns As IList(Of GridColumn)
            Get
                Return Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList
            End Get
        End Property

        Private Function BuscarColumna(cCampo As String) As GridColumn
            Return If(Columns.GetColumnByFieldName(cCampo), Columns.GetColumnByName(cCampo))
        End Function

        Public Sub ClearSorting()
            BeginDataUpdate()
            For Each c In Columns.Where(Function(x) x.GroupIndex < 0)
                c.SortIndex = -1
                c.SortOrder = DevExpress.Data.ColumnSortOrder.None
            Next
            EndDataUpdate()
        End Sub
        Public Sub ClearGrouping()
            BeginDataUpdate()
            For Each c In Columns
                c.GroupIndex = -1
            Next
            EndDataUpdate()
        End Sub
        Public ReadOnly Property GroupCount As Integer
            Get
                Return Columns.Where(Function(c) c.GroupIndex >= 0).Count
            End Get
        End Property
#End Region

#Region "Celdas"
        ''' <summary>The value of a field (or of the column with that field or name) in a row; for a group row, its group value in its own column.</summary>
        Public Function GetCellValue(rowHandle As Integer, fieldName As String) As Object
            Dim oCol = BuscarColumna(fieldName)
            If oCol IsNot Nothing Then Return GetCellValue(rowHandle, oCol)
            If rowHandle < 0 Then Return Nothing
            Return GridValores.Leer(GetRow(rowHandle), fieldName)
        End Function
        Public Function GetCellValue(rowHandle As Integer, column As GridColumn) As Object
            If rowHandle < 0 Then
                Dim oGrupo = Filas.Grupo(rowHandle)
                Return If(oGrupo IsNot Nothing AndAlso oGrupo.Columna Is column, oGrupo.Valor, Nothing)
            End If
            If column.UnboundType <> DevExpress.Data.UnboundColumnType.Bound Then Return CeldaUnbound(column, GetListIndexByRowHandle(rowHandle), True, Nothing)
            Return GridValores.Leer(GetRow(rowHandle), column.RutaValor)
        End Function
        Public Sub SetCellValue(rowHandle As Integer, fieldName As String, value As Object)
            Dim oCol = BuscarColumna(fieldName)
            If oCol IsNot Nothing AndAlso oCol.UnboundType <> DevExpress.Data.UnboundColumnType.Bound Then
                CeldaUnbound(oCol, GetListIndexByRowHandle(rowHandle), False, value)
                Return
            End If
            GridValores.Escribir(GetRow(rowHandle), If(oCol Is Nothing, fieldName, oCol.RutaValor), value)
        End Sub
        Public Function GetCellValueByListIndex(listSourceRowIndex As Integer, column As GridColumn) As Object
            If column.UnboundType <> DevExpress.Data.UnboundColumnType.Bound Then Return CeldaUnbound(column, listSourceRowIndex, True, Nothing)
            Return GridValores.Leer(Lista(listSourceRowIndex), column.RutaValor)
        End Function
        Public Function GetCellDisplayTextByListIndex(listSourceRowIndex As Integer, column As GridColumn) As String
            If column Is Nothing Then Return ""
            ' The text here is just the plain value's text, with no use of the column's
            ' EditSettings or display format, unlike DevExpress, which returns the text the cell's
            ' editor would show.
            Return GridValores.Texto(GetCellValueByListIndex(listSourceRowIndex, column))
        End Function
#End Region
    End Class

    Public Delegate Sub CurrentItemChangedEventHandler(sender As Object, e As CurrentItemChangedEventArgs)
    Public Class CurrentItemChangedEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oOld As Object, oNew As Object)
            OldItem = oOld
            NewItem = oNew
        End Sub
        Public ReadOnly Property OldItem As Object
        Public ReadOnly Property NewItem As Object
    End Class

    Public Delegate Sub GridSelectionChangedEventHandler(sender As Object, e As GridSelectionChangedEventArgs)
    Public Class GridSelectionChangedEventArgs
        Inherits RoutedEventArgs
        Public Sub New(nAction As CollectionChangeAction, nControllerRow As Integer)
            Action = nAction
            ControllerRow = nControllerRow
        End Sub
        Public ReadOnly Property Action As CollectionChangeAction
        ''' <summary>The handle of the row selected or unselected.</summary>
        Public ReadOnly Property ControllerRow As Integer
    End Class

    Public Delegate Sub AutoGeneratingColumnEventHandler(sender As Object, e As AutoGeneratingColumnEventArgs)
    Public Class AutoGeneratingColumnEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oColumn As GridColumn)
            Column = oColumn
        End Sub
        Public Property Column As GridColumn
        Public Property Cancel As Boolean
    End Class

    Public Delegate Sub RowFilterEventHandler(sender As Object, e As RowFilterEventArgs)
    ''' <summary>Asks whether a source row passes the filter; Visible comes set to FilterCriteria's answer and counts only when Handled.</summary>
    Public Class RowFilterEventArgs
        Inherits EventArgs
        Public Sub New(nListSourceRowIndex As Integer, lVisible As Boolean)
            ListSourceRowIndex = nListSourceRowIndex
            Visible = lVisible
        End Sub
        Public ReadOnly Property ListSourceRowIndex As Integer
        Public Property Visible As Boolean
        Public Property Handled As Boolean
    End Class

    ''' <summary>A summary of a column over all the rows (the stand-in shows none).</summary>
    Public Class GridSummaryItem
        Inherits DependencyObject
        Public Property FieldName As String = ""
        Public Property SummaryType As DevExpress.Data.SummaryItemType = DevExpress.Data.SummaryItemType.None
        Public Property DisplayFormat As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class GridSummaryItemCollection
        Inherits ObservableCollection(Of GridSummaryItem)
    End Class

    ''' <summary>The detail of a master row: DataControl would show the rows that ItemsSourceBinding reads from it (the stand-in shows no details).</summary>
    <ContentProperty("DataControl")>
    Public Class DataControlDetailDescriptor
        Inherits DependencyObject
        Public Property ItemsSourceBinding As BindingBase
        Public Property DataControl As DataControlBase
    End Class
End Namespace
