' Stand-in for EvnevioCtls' ExtensionMethods: value helpers called as methods of the values.
Imports System.Runtime.CompilerServices

Namespace EvnevioCtls
    Public Module ExtensionMethods
        ''' <summary>Rounds to nDecimales decimals, halves away from zero (as on invoices).</summary>
        <Extension>
        Public Function Redondear(nValor As Decimal, nDecimales As Integer) As Decimal
            Return Math.Round(nValor, nDecimales, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>True when the value equals one of the list's.</summary>
        <Extension>
        Public Function InList(Of T)(xValor As T, ParamArray aLista() As T) As Boolean
            Return aLista IsNot Nothing AndAlso aLista.Contains(xValor)
        End Function

        ''' <summary>The value, or nDefecto where it is NaN.</summary>
        <Extension>
        Public Function IfNaN(nValor As Single, nDefecto As Single) As Single
            Return If(Single.IsNaN(nValor), nDefecto, nValor)
        End Function
    End Module
End Namespace
