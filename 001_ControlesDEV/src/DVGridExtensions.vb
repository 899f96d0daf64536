' Extension methods that map DevExpress cell and group data back to the owning DVGrid and to its
' DVGridColumn. Grid returns the column's Parent converted to DVGrid. Columna finds the
' DVGridColumn whose ColumnKey equals the DevExpress column's Name, and returns Nothing when there
' is no column.
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.TreeList

Module DVGridExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Function Columna(ByVal oCellData As GridCellData) As DVGridColumn
        If oCellData.Column Is Nothing Then Return Nothing

        Dim oGrid As DVGrid = oCellData.Column.Parent
        If oGrid Is Nothing Then Return Nothing

        ' The search is linear and the first column with a matching key wins. Nothing is returned
        ' when no ColumnKey matches.
        For Each oCol As DVGridColumn In oGrid.Columns
            If oCellData.Column.Name = oCol.ColumnKey Then
                Return oCol
            End If
        Next
        Return Nothing
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function Columna(ByVal oCellData As GroupRowData) As DVGridColumn
        If oCellData.GroupValue.Column Is Nothing Then Return Nothing

        Dim oGrid As DVGrid = oCellData.GroupValue.Column.Parent

        For Each oCol As DVGridColumn In oGrid.Columns
            If oCellData.GroupValue.Column.Name = oCol.ColumnKey Then
                Return oCol
            End If
        Next
        Return Nothing
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function Grid(ByVal oCellData As GroupRowData) As DVGrid
        Return oCellData.GroupValue.Column.Parent
    End Function
    <System.Runtime.CompilerServices.Extension()>
    Public Function Grid(ByVal oCellData As GridGroupValueData) As DVGrid
        Return oCellData.Column.Parent
    End Function


End Module
