' Stand-in for DevExpress 19.1's GridColumnDataEventArgs: another field of the same source row (FrmHistoricoDocumentos builds its unbound columns from them).
Namespace DevExpress.Xpf.Grid
    Partial Public Class GridColumnDataEventArgs
        ''' <summary>The value of the field (a dotted path too) in the source row this event is about; Nothing without a grid.</summary>
        Public Function GetListSourceFieldValue(fieldName As String) As Object
            Dim oGrid = TryCast(Column?.Parent, GridControl)
            If oGrid Is Nothing Then Return Nothing
            Return GridValores.Leer(oGrid.GetRow(oGrid.GetRowHandleByListIndex(ListSourceRowIndex)), fieldName)
        End Function
    End Class
End Namespace
