' Stand-in for DevExpress 19.1's grid: unbound columns (UnboundType) and the CustomUnboundColumnData event that gives and takes their values.
' A part of its own (win): the grid's files belong to the ControlesDEV stand-in, which is not to be edited now.
Namespace DevExpress.Data
    Public Enum UnboundColumnType
        Bound
        [Integer]
        [Decimal]
        DateTime
        [String]
        [Boolean]
        [Object]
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
    End Class

    Partial Public Class GridControl
        ''' <summary>Raised for the values of unbound columns (the stand-in's grid draws no cells, so it asks for none).</summary>
        Public Event CustomUnboundColumnData As GridColumnDataEventHandler
    End Class
End Namespace
