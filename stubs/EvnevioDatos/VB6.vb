' Stand-in for the maker's data layer EvnevioDatos: the VB6-style helpers (VB6).
Namespace EvnevioDatos
    Public Module VB6

        ''' <summary>True when the value is a database NULL (DBNull).</summary>
        Public Function IsDBNull(xValor As Object) As Boolean
            Return TypeOf xValor Is DBNull
        End Function

    End Module
End Namespace
