' Stand-in for EvnevioCtls' RutPrecios: the price routines (tax on an amount, in the currency's decimals).
Namespace EvnevioCtls
    Public Module RutPrecios
        Private nDecimalesDivisa As Integer = 2

        ''' <summary>The decimals of the currency that the routines round to (the session sets them at start).</summary>
        Public Sub AsignarDecimalesDivisaRutinas(nDecimales As Integer)
            nDecimalesDivisa = nDecimales
        End Sub

        ''' <summary>The amount with VAT and surcharge (percentages) added, rounded to the currency's decimals.</summary>
        Public Function AplicarIVA(nImporte As Decimal, nPorcentajeIVA As Decimal, nPorcentajeRE As Decimal) As Decimal
            Return (nImporte * (1 + (nPorcentajeIVA + nPorcentajeRE) / 100)).Redondear(nDecimalesDivisa)
        End Function

        ''' <summary>The amount without the VAT and surcharge (percentages) it includes, rounded to nDecimales decimals.</summary>
        Public Function QuitarIVA(nImporte As Decimal, nPorcentajeIVA As Decimal, nPorcentajeRE As Decimal, nDecimales As Integer) As Decimal
            Return (nImporte / (1 + (nPorcentajeIVA + nPorcentajeRE) / 100)).Redondear(nDecimales)
        End Function
    End Module
End Namespace
