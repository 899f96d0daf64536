' Stand-in for DevExpress 19.1's grid: unbound columns, the members of columns and views that ClasesBase's selection grid sets (check boxes of a tree, best fit, grouping).
' A part of its own, beside the grid in GridControl.vb.
Imports System.Windows

Namespace DevExpress.Data
    Public Enum UnboundColumnType
        Bound
        [String]
        [Boolean]
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Partial Public Class GridColumn
        ''' <summary>Bound: the column shows a field of the row; otherwise its values come from CustomUnboundColumnData.</summary>
        Public Property UnboundType As DevExpress.Data.UnboundColumnType = DevExpress.Data.UnboundColumnType.Bound
    End Class

    Public Delegate Sub GridColumnDataEventHandler(sender As Object, e As GridColumnDataEventArgs)

    ''' <summary>A value of an unbound column: asked for (IsGetData, the handler sets Value) or edited (IsSetData, Value is the new one).</summary>
    Public Class GridColumnDataEventArgs
        Inherits EventArgs

        Public Sub New(oColumna As GridColumn, nListSourceRowIndex As Integer, lGetData As Boolean, xValor As Object)
            Column = oColumna
            ListSourceRowIndex = nListSourceRowIndex
            IsGetData = lGetData
            Value = xValor
        End Sub

        Public ReadOnly Property Column As GridColumn
        ''' <summary>The row's index in the data source (not its handle).</summary>
        Public ReadOnly Property ListSourceRowIndex As Integer
        Public ReadOnly Property IsGetData As Boolean

        Public ReadOnly Property IsSetData As Boolean
            Get
                Return Not IsGetData
            End Get
        End Property

        Public Property Value As Object

        ''' <summary>The value of another field (a dotted path too) of the same source row (FrmHistoricoDocumentos builds its unbound columns from them); Nothing without a grid.</summary>
        Public Function GetListSourceFieldValue(fieldName As String) As Object
            Dim oGrid = TryCast(Column?.Parent, GridControl)
            If oGrid Is Nothing Then Return Nothing
            Return GridValores.Leer(oGrid.GetRow(oGrid.GetRowHandleByListIndex(ListSourceRowIndex)), fieldName)
        End Function
    End Class

    Partial Public Class GridControl
        ''' <summary>Raised for the values of unbound columns where a cell of one is read or written (GetCellValue, SetCellValue; the stand-in draws no cells).</summary>
        Public Event CustomUnboundColumnData As GridColumnDataEventHandler

        ''' <summary>Asks CustomUnboundColumnData for the cell's value (lGetData) or gives it the new one; returns the value.</summary>
        Private Function CeldaUnbound(oColumna As GridColumn, nListIndex As Integer, lGetData As Boolean, xValor As Object) As Object
            Dim e As New GridColumnDataEventArgs(oColumna, nListIndex, lGetData, xValor)
            RaiseEvent CustomUnboundColumnData(Me, e)
            Return e.Value
        End Function
    End Class
End Namespace

Namespace DevExpress.Xpf.Core
    ''' <summary>Which rows a column's best fit measures.</summary>
    Public Enum BestFitMode
        [Default]
        VisibleRows
        Smart
        DistinctValues
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Partial Public Class GridColumn
        ''' <summary>The cells of the column cannot be edited.</summary>
        Public Property [ReadOnly] As Boolean
        Public Property AllowEditing As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        ''' <summary>The widest the column may be (best fit included).</summary>
        Public Property MaxWidth As Double = Double.PositiveInfinity
    End Class

    Partial Public Class GridControl
        ''' <summary>Raised when the user starts grouping by a column.</summary>
        Public Shared ReadOnly StartGroupingEvent As RoutedEvent = EventManager.RegisterRoutedEvent("StartGrouping", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(GridControl))

        ''' <summary>Some column groups the rows.</summary>
        Public ReadOnly Property IsGrouped As Boolean
            Get
                Return Columns.Any(Function(c) c.GroupIndex >= 0)
            End Get
        End Property

        ''' <summary>Reads the rows again (as RefreshData).</summary>
        Public Sub Refresh()
            RefreshData()
        End Sub
    End Class

    Partial Public Class TableView
        ''' <summary>Sorting scrolls to the focused row.</summary>
        Public Property AutoScrollOnSorting As Boolean = True
        Public Property BestFitMode As DevExpress.Xpf.Core.BestFitMode = DevExpress.Xpf.Core.BestFitMode.Default
        Public Property AllowBestFit As Boolean

        ''' <summary>Gives each column its best-fit width (BestFitWidth, where known), no wider than its MaxWidth.</summary>
        Public Sub BestFitColumns()
            AjustarColumnas(Grid)
        End Sub

        ''' <summary>Opens the editor of the focused cell (the stand-in draws no cells: nothing to open).</summary>
        Public Sub ShowEditor()
        End Sub

        Friend Shared Sub AjustarColumnas(oGrid As GridControl)
            If oGrid Is Nothing Then Return
            For Each oColumna In oGrid.Columns.Where(Function(c) Not Double.IsNaN(c.BestFitWidth))
                oColumna.Width = Math.Min(oColumna.BestFitWidth, oColumna.MaxWidth)
            Next
        End Sub
    End Class

    Partial Public Class TreeListView
        ''' <summary>Sorting scrolls to the focused node.</summary>
        Public Property AutoScrollOnSorting As Boolean = True
        Public Property BestFitMode As DevExpress.Xpf.Core.BestFitMode = DevExpress.Xpf.Core.BestFitMode.Default
        ''' <summary>The field that holds each node's check (with ShowCheckboxes).</summary>
        Public Property CheckBoxFieldName As String = ""
        Public Property ShowCheckboxes As Boolean
        Public Property AllowIndeterminateCheckState As Boolean
        ''' <summary>Checking a node checks its children (and a parent follows them).</summary>
        Public Property AllowRecursiveNodeChecking As Boolean
        ''' <summary>Converts the field's value to the node's check.</summary>
        Public Property CheckBoxValueConverter As System.Windows.Data.IValueConverter

        ''' <summary>Gives each column its best-fit width, as TableView does.</summary>
        Public Sub BestFitColumns()
            TableView.AjustarColumnas(Grid)
        End Sub
    End Class
End Namespace
