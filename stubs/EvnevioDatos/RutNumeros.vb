' Stand-in for the maker's data layer EvnevioDatos: the number helpers (RutNumeros).
Namespace EvnevioDatos
    Public Module RutNumeros

        ''' <summary>The number with leading zeros up to nDigitos digits: PonCeros(7, 2) gives "07".</summary>
        Public Function PonCeros(nValor As Long, nDigitos As Integer) As String
            Return nValor.ToString("D" & nDigitos)
        End Function

        ''' <summary>
        ''' The number as text in the current culture without trailing decimal zeros, keeping at least
        ''' nDecimalesMin decimals: (1.5000, 2) gives "1,50", (10.0, 0) gives "10", (7.25, 0) gives "7,25".
        ''' </summary>
        Public Function QuitarCeros(nValor As Decimal, nDecimalesMin As Integer) As String
            Dim cFormato As String = "0." & New String("0"c, nDecimalesMin) & New String("#"c, Math.Max(0, 28 - nDecimalesMin))
            Return nValor.ToString(cFormato, Globalization.CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' The amount in Spanish words, rounded to nDecimales decimals, the decimals read as a whole number
        ''' after "con": 12.5 with 2 decimals gives "doce con cincuenta". lFemenino agrees the words with a
        ''' feminine noun ("doscientas una"). lMoneda reads it as money in the given units: "un millón de
        ''' euros", "doce euros con cincuenta céntimos".
        ''' </summary>
        Public Function ToText(nValor As Decimal, Optional nDecimales As Integer = 0,
                               Optional cMoneda As String = "euro", Optional cMonedas As String = "euros",
                               Optional cCentimo As String = "céntimo", Optional cCentimos As String = "céntimos",
                               Optional lFemenino As Boolean = False, Optional lMoneda As Boolean = False) As String
            nValor = Math.Round(nValor, nDecimales, MidpointRounding.AwayFromZero)
            Dim cSigno As String = If(nValor < 0, "menos ", "")
            nValor = Math.Abs(nValor)
            Dim nEntero As Long = CLng(Math.Truncate(nValor))
            Dim nFraccion As Long = CLng((nValor - nEntero) * CDec(10 ^ nDecimales))
            Dim cTexto As String
            If lMoneda Then
                cTexto = EnLetras(nEntero, False, True)
                ' Whole millions take "de" before the unit: "dos millones de euros".
                If nEntero >= 1000000 AndAlso nEntero Mod 1000000 = 0 Then cTexto &= " de"
                cTexto &= " " & If(nEntero = 1, cMoneda, cMonedas)
                If nFraccion > 0 Then cTexto &= " con " & EnLetras(nFraccion, False, True) & " " & If(nFraccion = 1, cCentimo, cCentimos)
            Else
                cTexto = EnLetras(nEntero, lFemenino, False)
                If nFraccion > 0 Then cTexto &= " con " & EnLetras(nFraccion, lFemenino, False)
            End If
            Return cSigno & cTexto
        End Function

        Private ReadOnly aUnidades() As String = {"cero", "uno", "dos", "tres", "cuatro", "cinco", "seis", "siete", "ocho", "nueve",
            "diez", "once", "doce", "trece", "catorce", "quince", "dieciséis", "diecisiete", "dieciocho", "diecinueve",
            "veinte", "veintiuno", "veintidós", "veintitrés", "veinticuatro", "veinticinco", "veintiséis", "veintisiete", "veintiocho", "veintinueve"}
        Private ReadOnly aDecenas() As String = {"", "", "", "treinta", "cuarenta", "cincuenta", "sesenta", "setenta", "ochenta", "noventa"}
        Private ReadOnly aCentenas() As String = {"", "ciento", "doscientos", "trescientos", "cuatrocientos", "quinientos", "seiscientos", "setecientos", "ochocientos", "novecientos"}

        ''' <summary>
        ''' A whole number in words. lFemenino gives "una", "veintiuna", "doscientas"; lApocope (before a
        ''' noun) gives "un", "veintiún". Millions and billions are masculine nouns themselves.
        ''' </summary>
        Private Function EnLetras(n As Long, lFemenino As Boolean, lApocope As Boolean) As String
            If n >= 1000000000000L Then
                Dim nBillones As Long = n \ 1000000000000L
                Return If(nBillones = 1, "un billón", EnLetras(nBillones, False, True) & " billones") & Resto(n Mod 1000000000000L, lFemenino, lApocope)
            ElseIf n >= 1000000 Then
                Dim nMillones As Long = n \ 1000000
                Return If(nMillones = 1, "un millón", EnLetras(nMillones, False, True) & " millones") & Resto(n Mod 1000000, lFemenino, lApocope)
            ElseIf n >= 1000 Then
                Dim nMiles As Long = n \ 1000
                Return If(nMiles = 1, "mil", EnLetras(nMiles, lFemenino, True) & " mil") & Resto(n Mod 1000, lFemenino, lApocope)
            ElseIf n >= 100 Then
                Dim cCentena As String = If(n = 100, "cien", aCentenas(CInt(n \ 100)))
                If lFemenino AndAlso n >= 200 Then cCentena = cCentena.Replace("ientos", "ientas")
                Return cCentena & Resto(n Mod 100, lFemenino, lApocope)
            End If
            Dim cTexto As String
            If n < 30 Then
                cTexto = aUnidades(CInt(n))
            Else
                cTexto = aDecenas(CInt(n \ 10)) & If(n Mod 10 > 0, " y " & aUnidades(CInt(n Mod 10)), "")
            End If
            If cTexto.EndsWith("uno") Then
                If lFemenino Then
                    cTexto = cTexto.Substring(0, cTexto.Length - 3) & "una"
                ElseIf lApocope Then
                    cTexto = If(cTexto = "veintiuno", "veintiún", cTexto.Substring(0, cTexto.Length - 3) & "un")
                End If
            End If
            Return cTexto
        End Function

        ''' <summary>The rest after a round part, with a leading space; nothing when it is 0.</summary>
        Private Function Resto(n As Long, lFemenino As Boolean, lApocope As Boolean) As String
            Return If(n = 0, "", " " & EnLetras(n, lFemenino, lApocope))
        End Function

    End Module
End Namespace
