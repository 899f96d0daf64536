' Stand-in for DevExpress 19.1's grid: the members TabletTPV's windows use (a column's auto filter value, sorting and grouping by field, the focused row, summaries, the detail descriptor, the card layout and the tree list control).
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Markup
Imports DevExpress.Data.Filtering

Namespace DevExpress.Data
    Public Enum SummaryItemType
        Sum
        Min
        Max
        Count
        Average
        Custom
        None
    End Enum
End Namespace

Namespace DevExpress.Xpf.Core
    ''' <summary>When a cell's editor opens.</summary>
    Public Enum EditorShowMode
        [Default]
        MouseDown
        MouseUp
        MouseUpFocused
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Public Enum CardLayout
        Rows
        Columns
    End Enum

    Partial Public Class GridColumn
        ''' <summary>The auto filter row's value: when not empty, only the rows whose value of this column fits it (by AutoFilterCondition) are shown.</summary>
        Public Shared ReadOnly AutoFilterValueProperty As DependencyProperty = Registrar("AutoFilterValue", GetType(Object), Nothing, AddressOf OnDatosChanged)

        Public Property AutoFilterValue As Object
            Get
                Return GetValue(AutoFilterValueProperty)
            End Get
            Set(value As Object)
                SetValue(AutoFilterValueProperty, value)
            End Set
        End Property

        Public Property FixedWidth As Boolean
        Public Property AllowDragging As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property AllowGrouping As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property AllowSorting As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property HeaderToolTip As Object
        Public Property MinWidth As Double
        Public Property CellTemplate As DataTemplate

        ''' <summary>
        ''' Whether a row fits the auto filter value: Contains finds the text anywhere, Equals needs an equal value, Like and
        ''' Default (on text) need the value to begin with it, without case; Default on other values needs an equal value.
        ''' </summary>
        Friend Function PasaAutoFiltro(oRow As Object) As Boolean
            Dim oFiltro = AutoFilterValue
            If CriteriaOperator.EsNulo(oFiltro) OrElse CriteriaOperator.Texto(oFiltro) = "" Then Return True
            Dim oValor = GridValores.Leer(oRow, RutaValor)
            Dim cValor = CriteriaOperator.Texto(oValor)
            Dim cFiltro = CriteriaOperator.Texto(oFiltro)
            Select Case AutoFilterCondition
                Case AutoFilterCondition.Contains
                    Return cValor.IndexOf(cFiltro, StringComparison.CurrentCultureIgnoreCase) >= 0
                Case AutoFilterCondition.Equals
                    Return CriteriaOperator.Comparar(oValor, oFiltro) = 0
                Case AutoFilterCondition.Default
                    If Not (TypeOf oValor Is String OrElse CriteriaOperator.EsNulo(oValor)) Then Return CriteriaOperator.Comparar(oValor, oFiltro) = 0
            End Select
            Return cValor.StartsWith(cFiltro, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    Partial Public Class GridColumnCollection
        ''' <summary>The column of a field, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return GetColumnByFieldName(fieldName)
            End Get
        End Property
    End Class

    <ContentProperty("Columns")>
    Partial Public Class GridControl
        Public Property AllowLiveDataShaping As Boolean
        Public Property EnableSmartColumnsGeneration As Boolean
        Public Property DetailDescriptor As DataControlDetailDescriptor
        Public ReadOnly Property TotalSummary As New GridSummaryItemCollection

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
            SortBy(Columns(fieldName), sortOrder)
        End Sub

        Public Sub SortBy(column As GridColumn, Optional sortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.Ascending)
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

        Public Sub UngroupBy(fieldName As String)
            UngroupBy(Columns(fieldName))
        End Sub

        ''' <summary>Ungroups the column; the columns grouped inside it move up a level.</summary>
        Public Sub UngroupBy(column As GridColumn)
            If column Is Nothing OrElse column.GroupIndex < 0 Then Return
            Dim nNivel = column.GroupIndex
            column.GroupIndex = -1
            For Each oCol In Columns.Where(Function(c) c.GroupIndex > nNivel).ToList
                oCol.GroupIndex -= 1
            Next
        End Sub
    End Class

    ''' <summary>A data control over a tree: a grid whose view is a TreeListView.</summary>
    Public Class TreeListControl
        Inherits GridControl
    End Class

    Public Class TreeListColumn
        Inherits GridColumn
    End Class

    Partial Public Class TreeListView
        Public Property ShowAutoFilterRow As Boolean
    End Class

    Partial Public Class DataViewBase
        ''' <summary>The visible index of the topmost row shown.</summary>
        Public Property TopRowIndex As Integer
        Public Property ScrollingMode As ScrollingMode = ScrollingMode.Smart
    End Class

    Partial Public Class TableView
        Public Property ShowTotalSummary As Boolean
        Public Property ShowSearchPanelFindButton As Boolean
        ''' <summary>The fields the search panel searches, separated by semicolons.</summary>
        Public Property SearchColumns As String = ""
        Public Property ShowVisibilityPanel As Boolean
        Public Property EnableImmediatePosting As Boolean
        Public Property ShowGroupSortIndicators As Boolean = True
        Public Property ShowGroupedColumns As Boolean
        Public Property ShowCheckBoxSelectorColumn As Boolean
        Public Property RowTemplate As DataTemplate
        Public Property EditorShowMode As DevExpress.Xpf.Core.EditorShowMode = DevExpress.Xpf.Core.EditorShowMode.Default
    End Class

    Partial Public Class CardView
        Public Property CardLayout As CardLayout = CardLayout.Rows
        Public Property CardTemplate As DataTemplate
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
        Inherits System.Collections.ObjectModel.ObservableCollection(Of GridSummaryItem)
    End Class

    ''' <summary>The detail of a master row: a data control whose rows come from the master row through ItemsSourceBinding.</summary>
    <ContentProperty("DataControl")>
    Public Class DataControlDetailDescriptor
        Inherits DependencyObject
        Public Property ItemsSourceBinding As BindingBase
        Public Property DataControl As DataControlBase
    End Class
End Namespace
