' Stand-in for EvnevioCtls' ExtensionMethods: value helpers called as methods of the values.
Imports System.Runtime.CompilerServices

Namespace EvnevioCtls
    Public Module ExtensionMethods
        ''' <summary>Rounds to nDecimales decimals, halves away from zero (as on invoices).</summary>
        <Extension>
        Public Function Redondear(nValor As Decimal, nDecimales As Integer) As Decimal
            Return Math.Round(nValor, nDecimales, MidpointRounding.AwayFromZero)
        End Function
    End Module
End Namespace
