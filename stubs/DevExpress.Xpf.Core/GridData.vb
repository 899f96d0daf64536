' Stand-in for DevExpress 19.1's row and cell data objects (the DataContext of a grid's rows, cells and group values).
Imports System.Windows

Namespace DevExpress.Xpf.Grid
    ''' <summary>A row handle as the row data carries it.</summary>
    Public Class RowHandle
        Public Sub New(nValue As Integer)
            Value = nValue
        End Sub
        Public ReadOnly Property Value As Integer
        Public Overrides Function ToString() As String
            Return Value.ToString
        End Function
    End Class

    ''' <summary>The data of one row of a view: its handle and its row object.</summary>
    Public Class RowData
        Public Sub New(oView As DataViewBase, nRowHandle As Integer)
            View = oView
            RowHandle = New RowHandle(nRowHandle)
            Row = oView?.DataControl?.GetRow(nRowHandle)
        End Sub
        Public ReadOnly Property View As DataViewBase
        Public ReadOnly Property RowHandle As RowHandle
        Public Property Row As Object
        Public ReadOnly Property IsFocused As Boolean
            Get
                Return View IsNot Nothing AndAlso View.FocusedRowHandle = RowHandle.Value
            End Get
        End Property
    End Class

    ''' <summary>A group row: its level and its group value.</summary>
    Public Class GroupRowData
        Inherits RowData
        Public Sub New(oView As DataViewBase, nRowHandle As Integer)
            MyBase.New(oView, nRowHandle)
            Dim oGrid = oView?.Grid
            Dim oGrupo = oGrid?.Filas.Grupo(nRowHandle)
            If oGrupo IsNot Nothing Then
                GroupLevel = oGrupo.Nivel
                GroupValue = New GridGroupValueData(Me, oGrupo.Columna, oGrupo.Valor)
            End If
        End Sub
        Public ReadOnly Property GroupLevel As Integer
        Public ReadOnly Property GroupValue As GridGroupValueData
        Public ReadOnly Property Grid As GridControl
            Get
                Return View?.Grid
            End Get
        End Property
    End Class

    ''' <summary>A column's value in some row (base of cell and group value data).</summary>
    Public MustInherit Class GridColumnData
        Protected Sub New(oRowData As RowData, oColumn As ColumnBase, oValue As Object)
            RowData = oRowData
            Column = oColumn
            Value = oValue
        End Sub
        Public ReadOnly Property RowData As RowData
        Public ReadOnly Property Column As ColumnBase
        Public Property Value As Object
        Public ReadOnly Property View As DataViewBase
            Get
                Return RowData?.View
            End Get
        End Property
        ''' <summary>The row object.</summary>
        Public ReadOnly Property Data As Object
            Get
                Return RowData?.Row
            End Get
        End Property
    End Class

    ''' <summary>A cell: the column's value in the row.</summary>
    Public Class GridCellData
        Inherits GridColumnData
        Public Sub New(oRowData As RowData, oColumn As ColumnBase)
            MyBase.New(oRowData, oColumn, GridValores.Leer(oRowData?.Row, oColumn?.RutaValor))
        End Sub
    End Class

    Public Class EditGridCellData
        Inherits GridCellData
        Public Sub New(oRowData As RowData, oColumn As ColumnBase)
            MyBase.New(oRowData, oColumn)
        End Sub
    End Class

    ''' <summary>The value shown in a group row for its grouped column.</summary>
    Public Class GridGroupValueData
        Inherits GridColumnData
        Public Sub New(oRowData As RowData, oColumn As ColumnBase, oValue As Object)
            MyBase.New(oRowData, oColumn, oValue)
        End Sub
    End Class
End Namespace
