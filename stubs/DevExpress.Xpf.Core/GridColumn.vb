' Stand-in for DevExpress 19.1's grid columns: ColumnBase, GridColumnBase, GridColumn and their enums; the owning grid keeps order, sorting and grouping.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports DevExpress.Data.Filtering

Namespace DevExpress.XtraGrid
    Public Enum ColumnGroupInterval
        [Default]
        Value
        [Date]
        DateMonth
        DateYear
        DateRange
        Alphabetical
        DisplayText
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Public Enum AutoFilterCondition
        [Default]
        [Like]
        Equals
        Contains
    End Enum

    Public Enum FixedStyle
        None
        Left
        Right
    End Enum

    ''' <summary>A column of a data control; a content element whose logical parent is the grid that holds it.</summary>
    Public Class ColumnBase
        Inherits FrameworkContentElement

        Public Shared ReadOnly FieldNameProperty As DependencyProperty = Registrar("FieldName", GetType(String), "", AddressOf OnDatosChanged)
        Public Shared ReadOnly HeaderProperty As DependencyProperty = Registrar("Header", GetType(Object), Nothing)
        Public Shared ReadOnly VisibleProperty As DependencyProperty = Registrar("Visible", GetType(Boolean), True, AddressOf OnOrdenVisibleChanged)
        Public Shared ReadOnly VisibleIndexProperty As DependencyProperty = Registrar("VisibleIndex", GetType(Integer), -1, AddressOf OnOrdenVisibleChanged)
        Public Shared ReadOnly WidthProperty As DependencyProperty = Registrar("Width", GetType(Double), Double.NaN)
        Public Shared ReadOnly SortOrderProperty As DependencyProperty = Registrar("SortOrder", GetType(DevExpress.Data.ColumnSortOrder), DevExpress.Data.ColumnSortOrder.None, AddressOf OnDatosChanged)
        Public Shared ReadOnly SortIndexProperty As DependencyProperty = Registrar("SortIndex", GetType(Integer), -1, AddressOf OnDatosChanged)

        Protected Shared Function Registrar(cNombre As String, oTipo As Type, oDefecto As Object, Optional oCambio As PropertyChangedCallback = Nothing) As DependencyProperty
            Return DependencyProperty.Register(cNombre, oTipo, GetType(ColumnBase), New PropertyMetadata(oDefecto, oCambio))
        End Function

        ''' <summary>A change that reshapes the rows (field, sorting, grouping) makes the grid rebuild them.</summary>
        Protected Shared Sub OnDatosChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            TryCast(CType(d, ColumnBase).Parent, GridControl)?.RefreshData()
        End Sub

        Private Shared Sub OnOrdenVisibleChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            TryCast(CType(d, ColumnBase).Parent, GridControl)?.ColumnaMovida(CType(d, ColumnBase))
        End Sub

        Public Property FieldName As String
            Get
                Return GetValue(FieldNameProperty)
            End Get
            Set(value As String)
                SetValue(FieldNameProperty, value)
            End Set
        End Property
        Public Property Header As Object
            Get
                Return GetValue(HeaderProperty)
            End Get
            Set(value As Object)
                SetValue(HeaderProperty, value)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return GetValue(VisibleProperty)
            End Get
            Set(value As Boolean)
                SetValue(VisibleProperty, value)
            End Set
        End Property
        ''' <summary>Position among the visible columns; setting it moves the column and renumbers the others (-1 when hidden).</summary>
        Public Property VisibleIndex As Integer
            Get
                Return GetValue(VisibleIndexProperty)
            End Get
            Set(value As Integer)
                SetValue(VisibleIndexProperty, value)
            End Set
        End Property
        Public Property Width As Double
            Get
                Return GetValue(WidthProperty)
            End Get
            Set(value As Double)
                SetValue(WidthProperty, value)
            End Set
        End Property
        Public Property SortOrder As DevExpress.Data.ColumnSortOrder
            Get
                Return GetValue(SortOrderProperty)
            End Get
            Set(value As DevExpress.Data.ColumnSortOrder)
                SetValue(SortOrderProperty, value)
            End Set
        End Property
        Public Property SortIndex As Integer
            Get
                Return GetValue(SortIndexProperty)
            End Get
            Set(value As Integer)
                SetValue(SortIndexProperty, value)
            End Set
        End Property

        ''' <summary>Sorted when it has a sort index or a sort order.</summary>
        Friend ReadOnly Property EstaOrdenada As Boolean
            Get
                Return SortIndex >= 0 OrElse SortOrder <> DevExpress.Data.ColumnSortOrder.None
            End Get
        End Property

        ''' <summary>When set, the cell value is read through this binding's path from the row instead of FieldName.</summary>
        Public Property Binding As BindingBase
        Public Property BestFitWidth As Double = Double.NaN
        Public Property AllowResizing As Boolean = True
        Public Property AllowFocus As Boolean = True
        Public Property AllowColumnFiltering As Boolean = True
        Public Property AllowAutoFilter As Boolean = True
        Public Property AllowConditionalFormattingMenu As Boolean?
        Public Property AutoFilterCondition As AutoFilterCondition = AutoFilterCondition.Default
        Public Property Fixed As FixedStyle = FixedStyle.None
        ''' <summary>
        ''' In this stub, CellStyle and the style, template and settings properties below are plain
        ''' properties. XAML can set them but cannot bind them, unlike DevExpress, where they are
        ''' dependency properties.
        ''' </summary>
        Public Property CellStyle As Style
        Public Property ColumnHeaderContentStyle As Style
        Public Property CellTemplateSelector As DataTemplateSelector
        Public Property AutoFilterRowEditTemplate As ControlTemplate
        Public Property AutoFilterRowDisplayTemplate As ControlTemplate
        Public Property EditSettings As DevExpress.Xpf.Editors.Settings.BaseEditSettings

        ''' <summary>The path this column reads from a row: the binding's path, else FieldName.</summary>
        Friend ReadOnly Property RutaValor As String
            Get
                Dim oBinding = TryCast(Binding, System.Windows.Data.Binding)
                If oBinding IsNot Nothing AndAlso oBinding.Path IsNot Nothing Then Return oBinding.Path.Path
                Return FieldName
            End Get
        End Property
    End Class

    Public Class GridColumnBase
        Inherits ColumnBase
    End Class

    Public Class GridColumn
        Inherits GridColumnBase

        Public Shared ReadOnly GroupIndexProperty As DependencyProperty = DependencyProperty.Register("GroupIndex", GetType(Integer), GetType(GridColumn), New PropertyMetadata(-1, AddressOf OnDatosChanged))

        Public Sub New()
        End Sub
        Public Sub New(cFieldName As String)
            FieldName = cFieldName
        End Sub

        ''' <summary>Grouping level (0 outermost); -1 leaves the column ungrouped.</summary>
        Public Property GroupIndex As Integer
            Get
                Return GetValue(GroupIndexProperty)
            End Get
            Set(value As Integer)
                SetValue(GroupIndexProperty, value)
            End Set
        End Property
        ''' <summary>
        ''' Unlike GroupIndex, this is a plain property with no change callback, so setting it does
        ''' not make the grid rebuild its rows. DevExpress regroups the rows when a grouped column's
        ''' interval changes.
        ''' </summary>
        Public Property GroupInterval As DevExpress.XtraGrid.ColumnGroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.Default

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
        ''' <summary>
        ''' Best fit here (AjustarColumnas) limits each width only by MaxWidth and never raises it
        ''' to MinWidth, unlike DevExpress, which keeps a column at least MinWidth wide.
        ''' </summary>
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

    ''' <summary>The grid's columns, also looked up by field or by name; each one added gets the grid as its logical parent.</summary>
    Public Class GridColumnCollection
        Inherits System.Collections.ObjectModel.ObservableCollection(Of GridColumn)

        Private ReadOnly oGrid As GridControl

        Public Sub New(oOwner As GridControl)
            oGrid = oOwner
        End Sub

        ''' <summary>The column of a field, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return GetColumnByFieldName(fieldName)
            End Get
        End Property

        ''' <summary>The first column bound to the field, or Nothing.</summary>
        Public Function GetColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
        End Function

        ''' <summary>The column of that name (x:Name), or Nothing.</summary>
        Public Function GetColumnByName(name As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) c.Name = name)
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            oGrid.ColumnaAñadida(item)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As GridColumn)
            oGrid.ColumnaQuitada(Me(index))
            MyBase.SetItem(index, item)
            oGrid.ColumnaAñadida(item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim oCol = Me(index)
            MyBase.RemoveItem(index)
            oGrid.ColumnaQuitada(oCol)
        End Sub
        Protected Overrides Sub ClearItems()
            Dim aCols = Me.ToList
            MyBase.ClearItems()
            For Each oCol In aCols
                oGrid.ColumnaQuitada(oCol)
            Next
        End Sub
    End Class

    ''' <summary>Names of the column menu's items, for ColumnMenuCustomizations.</summary>
    Public Class DefaultColumnMenuItemNamesBase
        Public Const SortAscending As String = "ItemSortAscending"
        Public Const SortDescending As String = "ItemSortDescending"
        Public Const ClearSorting As String = "ItemClearSorting"
        Public Const ColumnChooser As String = "ItemColumnChooser"
    End Class

    Public Class DefaultColumnMenuItemNames
        Inherits DefaultColumnMenuItemNamesBase
        Public Const GroupColumn As String = "ItemGroupColumn"
        Public Const UnGroupColumn As String = "ItemUnGroupColumn"
        Public Const GroupBox As String = "ItemGroupBox"
        Public Const ClearGrouping As String = "ItemClearGrouping"
        Public Const FullExpand As String = "ItemFullExpand"
        Public Const FullCollapse As String = "ItemFullCollapse"
        Public Const MenuColumnGroupInterval As String = "ItemColumnGroupInterval"
        Public Const GroupSummaryEditor As String = "ItemGroupSummaryEditor"
    End Class
End Namespace
