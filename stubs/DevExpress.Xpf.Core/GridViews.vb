' Stand-in for DevExpress 19.1's grid views: DataViewBase, TableView and CardView, their options, the focused row and hit information.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace DevExpress.Xpf.Core
    ''' <summary>When a cell's editor opens.</summary>
    Public Enum EditorShowMode
        [Default]
        MouseUp
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Public Enum GridViewNavigationStyle
        Row
        Cell
        None
    End Enum

    Public Enum ShowFilterPanelMode
        [Default]
        ShowAlways
        Never
    End Enum

    Public Enum ScrollingMode
        Smart
        SmoothScrolling
    End Enum

    Public Enum CardLayout
        Rows
        Columns
    End Enum

    Public Enum UseLightweightTemplates
        None
        Row
        GroupRow
        NewItemRow
        All
    End Enum

    ''' <summary>A view of a data control: how its rows are shown, and which one has the focus.</summary>
    Public MustInherit Class DataViewBase
        Inherits Control

        Private oDataControl As DataControlBase
        Private nFocusedRowHandle As Integer = DataControlBase.InvalidRowHandle

        ''' <summary>The control that shows this view (set when the view is assigned to it).</summary>
        Public Property DataControl As DataControlBase
            Get
                Return oDataControl
            End Get
            Friend Set(value As DataControlBase)
                oDataControl = value
            End Set
        End Property

        Public ReadOnly Property Grid As GridControl
            Get
                Return TryCast(oDataControl, GridControl)
            End Get
        End Property

        ''' <summary>The focused row; moving it makes the control's CurrentItem follow.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                Return nFocusedRowHandle
            End Get
            Set(value As Integer)
                nFocusedRowHandle = value
                oDataControl?.FocoMovido(value)
            End Set
        End Property

        ''' <summary>Focuses the row at the given visible index.</summary>
        Public Sub MoveFocusedRow(visibleIndex As Integer)
            If oDataControl IsNot Nothing Then FocusedRowHandle = oDataControl.GetRowHandleByVisibleIndex(visibleIndex)
        End Sub

        Public Property NavigationStyle As GridViewNavigationStyle = GridViewNavigationStyle.Cell
        Public Property AllowEditing As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowColumnFiltering As Boolean = True
        Public Property AllowConditionalFormattingMenu As Boolean
        Public Property ShowColumnHeaders As Boolean = True
        Public Property ShowIndicator As Boolean = True
        Public Property ShowHorizontalLines As Boolean = True
        Public Property ShowVerticalLines As Boolean = True
        Public Property AutoWidth As Boolean
        Public Property ShowFilterPanelMode As ShowFilterPanelMode = ShowFilterPanelMode.Default
        Public Property RowStyle As Style
        ''' <summary>The visible index of the topmost row shown.</summary>
        Public Property TopRowIndex As Integer
        Public Property ScrollingMode As ScrollingMode = ScrollingMode.Smart
        ''' <summary>Actions applied to the column header menu (items removed by name, ...).</summary>
        Public ReadOnly Property ColumnMenuCustomizations As New DevExpress.Xpf.Bars.BarManagerActionCollection

        ''' <summary>Finds the row data behind an element of a row: the nearest DataContext up the tree that is row or cell data.</summary>
        Protected Function BuscarFila(d As DependencyObject) As (Fila As RowData, Columna As ColumnBase)
            While d IsNot Nothing AndAlso d IsNot Me AndAlso d IsNot oDataControl
                Dim oContexto = If(TryCast(d, FrameworkElement)?.DataContext, TryCast(d, FrameworkContentElement)?.DataContext)
                If TypeOf oContexto Is GridCellData Then Return (DirectCast(oContexto, GridCellData).RowData, DirectCast(oContexto, GridCellData).Column)
                If TypeOf oContexto Is GridGroupValueData Then Return (DirectCast(oContexto, GridGroupValueData).RowData, DirectCast(oContexto, GridGroupValueData).Column)
                If TypeOf oContexto Is RowData Then Return (DirectCast(oContexto, RowData), Nothing)
                d = If(TypeOf d Is Visual OrElse TypeOf d Is Media3D.Visual3D, VisualTreeHelper.GetParent(d), LogicalTreeHelper.GetParent(d))
            End While
            Return (Nothing, Nothing)
        End Function
    End Class

    ''' <summary>A view that can group its rows by columns.</summary>
    Public MustInherit Class GridViewBase
        Inherits DataViewBase

        Public Property ShowGroupPanel As Boolean = True
        Public Property AllowGrouping As Boolean = True
        Public Property GroupValueTemplateSelector As DataTemplateSelector

        ''' <summary>The grid's grouped columns, outermost first.</summary>
        Public ReadOnly Property GroupedColumns As ReadOnlyCollection(Of GridColumn)
            Get
                If Grid Is Nothing Then Return New ReadOnlyCollection(Of GridColumn)(New List(Of GridColumn))
                Return Grid.Columns.Where(Function(c) c.GroupIndex >= 0).OrderBy(Function(c) c.GroupIndex).ToList.AsReadOnly
            End Get
        End Property
    End Class

    Public Class TableView
        Inherits GridViewBase

        Public Property ShowAutoFilterRow As Boolean
        Public Property UseLightweightTemplates As UseLightweightTemplates = UseLightweightTemplates.All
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

        Public Function CalcHitInfo(d As DependencyObject) As TableViewHitInfo
            Dim x = BuscarFila(d)
            Return New TableViewHitInfo(x.Fila, x.Columna)
        End Function
    End Class

    Public Class CardView
        Inherits GridViewBase

        Public Property CardLayout As CardLayout = CardLayout.Rows
        Public Property CardTemplate As DataTemplate

        Public Function CalcHitInfo(d As DependencyObject) As CardViewHitInfo
            Dim x = BuscarFila(d)
            Return New CardViewHitInfo(x.Fila, x.Columna)
        End Function
    End Class

    ''' <summary>Where an element of the view lies: in a row (data or group) and which, and in which column.</summary>
    Public MustInherit Class GridViewHitInfoBase
        Protected Sub New(oFila As RowData, oColumna As ColumnBase)
            InRow = oFila IsNot Nothing
            RowHandle = If(oFila?.RowHandle Is Nothing, DataControlBase.InvalidRowHandle, oFila.RowHandle.Value)
            Column = oColumna
        End Sub
        Public ReadOnly Property InRow As Boolean
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As ColumnBase
    End Class

    Public Class TableViewHitInfo
        Inherits GridViewHitInfoBase
        Public Sub New(oFila As RowData, oColumna As ColumnBase)
            MyBase.New(oFila, oColumna)
        End Sub
    End Class

    Public Class CardViewHitInfo
        Inherits GridViewHitInfoBase
        Public Sub New(oFila As RowData, oColumna As ColumnBase)
            MyBase.New(oFila, oColumna)
        End Sub
    End Class

    Public Class TreeListViewHitInfo
        Inherits GridViewHitInfoBase
        Public Sub New(oFila As RowData, oColumna As ColumnBase)
            MyBase.New(oFila, oColumna)
        End Sub
        ''' <summary>The part of the view hit. The stand-in draws no glyphs, so an element in a row is the row itself.</summary>
        Public ReadOnly Property HitTest As TreeListViewHitTest
            Get
                Return If(InRow, TreeListViewHitTest.Row, TreeListViewHitTest.None)
            End Get
        End Property
    End Class

    Public Enum TreeListViewHitTest
        None
        Row
        ExpandButton
    End Enum
End Namespace
