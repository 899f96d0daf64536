' Stand-in for the maker's data layer EvnevioDatos: TablaNombreFilter, the test of a row by its table and name (for SelectRow).
Namespace EvnevioDatos
    Public Class TablaNombreFilter
        Public Property TablaName As String = ""
        Public Property Nombre2 As String = ""

        ''' <summary>True for a row (one with Tabla and Nombre) of TablaName and Nombre2, in any case.</summary>
        Public Function MatchesTablaNombre(oRow As Object) As Boolean
            Return String.Equals(CStr(oRow.Tabla), TablaName, StringComparison.OrdinalIgnoreCase) AndAlso
                   String.Equals(CStr(oRow.Nombre), Nombre2, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
