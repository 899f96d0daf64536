' Stand-in for DevExpress 19.1's GridColumnCollection: the column looked up by its field or by its name (TabletTPV's windows show and hide columns so).
Namespace DevExpress.Xpf.Grid
    Partial Public Class GridColumnCollection
        ''' <summary>The first column bound to the field, or Nothing.</summary>
        Public Function GetColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName)
        End Function

        ''' <summary>The column of that name (x:Name), or Nothing.</summary>
        Public Function GetColumnByName(name As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) c.Name = name)
        End Function
    End Class
End Namespace
