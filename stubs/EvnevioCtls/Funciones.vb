' Stand-in for EvnevioCtls' free text and date functions, called without a qualifier where EvnevioCtls is imported.
Namespace EvnevioCtls
    Public Module Funciones
        ''' <summary>cTexto written nVeces times one after another ("" for none).</summary>
        Public Function Replicate(cTexto As String, nVeces As Integer) As String
            If nVeces <= 0 OrElse String.IsNullOrEmpty(cTexto) Then Return ""
            Return String.Concat(Enumerable.Repeat(cTexto, nVeces))
        End Function

        ''' <summary>The later of the two dates.</summary>
        Public Function FechaMax(dFecha1 As Date, dFecha2 As Date) As Date
            Return If(dFecha2 > dFecha1, dFecha2, dFecha1)
        End Function
    End Module
End Namespace
