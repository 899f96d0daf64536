' Stand-in for EvnevioCtls' Hora: its conversion to a TimeSpan, which the report labels (sums of times) and scheduler reports (work hours) use.
' (Partial part beside Hora.vb.)
Namespace EvnevioCtls
    Partial Public Class Hora
        ''' <summary>The time as a TimeSpan from midnight (or the duration).</summary>
        Public Shared Widening Operator CType(oHora As Hora) As TimeSpan
            Return oHora.ToTimeSpan()
        End Operator
    End Class
End Namespace
