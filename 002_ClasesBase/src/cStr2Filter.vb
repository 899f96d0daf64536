' Decides in memory whether one value passes a filter criterion. WhereStr takes an explicit eWhere
' mode, or reads one from filter text with markers such as !, *, = and quote pairs. It then runs a
' Like test, a typed comparison, an empty check, a list match or a set of numeric ranges.
' EnumFlt2Where turns a VCflt filter's applied type into an eWhere mode, and WhereDesdeHasta uses
' both so that a value must pass the filter's from-part and, when one is set, its to-part.
' GetFechasFiltroFlt reads the same kind of filter to produce a from/to date pair rather than test
' a value.
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cStr2Filter
    ''' <summary>
    ''' Member order matters: WhereStr tests EmpiezaPor..NoContiene and Menor..Distinto as ranges,
    ''' and Menor..Distinto map by position onto its list of signs, so new members must not go
    ''' inside those runs.
    ''' </summary>
    Public Enum eWhere
        None
        EmpiezaPor
        NoEmpiezaPor
        AcabaEn
        NoAcabaEn
        Contiene
        NoContiene
        PorPalabras
        Codigos
        Vacio '-- Comparar con Hidden Row de Dev
        Lista '-- Consulta sin apóstrofes y separada por comas
        Menor
        MenorIgual
        Igual
        IgualSoloFecha
        MayorIgual
        Mayor
        Distinto
        Multi
    End Enum

    ''' <summary>
    ''' Devuelve true si la expresión dada es verdadera o no
    ''' </summary>
    ''' <param name="oValorComparacion">Valor a comparar con la expresión</param>
    ''' <param name="xFltValor">Valor a comparar que contiene el operador (D, H, V, s, E, etc)</param>
    ''' <param name="nModo">Modo usado para la comparación, si es None usará Fltr.Valor para determinar el modo</param>
    ''' <param name="lBuscarPorCodigos">Si = True todos los valores serán convertidos a códigos</param>
    ''' <param name="oValorFinPeriodo">Si se especifica, y la comparación se hace por fechas, establece que el final del periodo será la fecha establecida y no el final de ese día</param>
    ''' <returns>Si oValorComparacion cumple la condición establecida por la expresión xFltValor</returns>
    Public Shared Function WhereStr(oValorComparacion As Object, xFltValor As Object, Optional ByVal nModo As eWhere = eWhere.None _
                            , Optional lBuscarPorCodigos As Boolean = True _
                            , Optional oValorFinPeriodo As Object = Nothing _
                            ) As Boolean
        Dim cFltValor As String = ""
        Dim lResul As Boolean = False
        Dim lNegar As Boolean = False
        Dim cSep As String = ""

        If nModo = eWhere.Multi Then
            ' Multi takes a list of range filters instead of text, and a missing or empty list
            ' lets every value pass.
            If xFltValor Is Nothing OrElse CType(xFltValor, List(Of VCflt.SingleFilter)).Count = 0 Then Return True
        Else
            ' An empty filter means no restriction, except in the comparison modes, where empty is
            ' itself the value to compare against.
            If RutObject.EstaVacio(xFltValor) AndAlso _
                        Not nModo.InList(eWhere.Igual, eWhere.Distinto, eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return True

            ' Every mode other than Multi also reads the filter as trimmed text, even when the
            ' filter is later compared as a date or number.
            cFltValor = CType(xFltValor, String).Trim
        End If
        ' A period end turns the date comparisons below from tests on one instant into tests on
        ' the span from oValorComparacion to oValorFinPeriodo.
        Dim lUseFinPeriodo As Boolean = oValorFinPeriodo IsNot Nothing

        If nModo.InList(eWhere.Codigos, eWhere.Lista, eWhere.Multi) Then
            '-- Modos que no usa los valores de expresión
        Else
            If (Not TypeOf xFltValor Is String) And nModo >= eWhere.Menor And nModo <= eWhere.Distinto Then
                '-- Si la condición dada no es de comparación de textos, se pasa directamente a la comparación
            ElseIf cFltValor = "''" Or cFltValor = """""" Or nModo = eWhere.Vacio Then
                nModo = eWhere.Vacio     '-- Se toma como valor con criterio de vacio
            ElseIf cFltValor = "!=''" Or cFltValor = "!=""""" Or cFltValor = "!=" Then
                '-- Este criterio indica distinto de vacío
                nModo = eWhere.Distinto
                ' Blanking both the text and the object makes the test a String comparison against
                ' "", and VB treats Nothing as equal to "", so null and empty values fail while
                ' any other text passes.
                cFltValor = ""
                xFltValor = ""
            ElseIf cFltValor.StartsWith("**") OrElse cFltValor.Contains("||") OrElse cFltValor.Contains("&&") OrElse nModo = eWhere.PorPalabras Then
                nModo = eWhere.PorPalabras
            ElseIf TypeOf xFltValor Is String Then
                ' A leading ! negates whichever text mode the rest of the filter selects: "!*abc"
                ' becomes "*abc", then NoAcabaEn with the pattern "abc", which passes values that
                ' do not end in abc.
                If cFltValor.StartsWith("!") Then
                    cFltValor = cFltValor.Substring(1).Trim
                    lNegar = True
                End If

                If cFltValor.StartsWith("*") Then
                    If cFltValor.EndsWith("*") Then
                        nModo = If(lNegar, eWhere.NoContiene, eWhere.Contiene)
                        cFltValor = RutTexto.LeftChar(cFltValor, "*", True).Trim
                    Else
                        nModo = If(lNegar, eWhere.NoAcabaEn, eWhere.AcabaEn)
                    End If
                    ' Drops the leading asterisk; the guard keeps Substring(1) from throwing when
                    ' nothing is left.
                    If cFltValor <> "" Then cFltValor = cFltValor.Substring(1).Trim
                ElseIf cFltValor.EndsWith("*") Then
                    nModo = If(lNegar, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                    cFltValor = RutTexto.LeftChar(cFltValor, "*", True).Trim
                ElseIf cFltValor.StartsWith("=") Then
                    nModo = If(lNegar, eWhere.Distinto, eWhere.Igual)
                    cFltValor = cFltValor.Substring(1).Trim
                ElseIf nModo = eWhere.None Then
                    nModo = If(lNegar, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                End If
                ' These replacements run after the mode is chosen and turn the text into the Like
                ' pattern the text modes test below: "*" stays any run of characters, "^" becomes
                ' any one character, and Like's own [ ? # and the escaped % _ ' * match themselves.
                If nModo >= eWhere.EmpiezaPor AndAlso nModo <= eWhere.NoContiene Then
                    cFltValor = cFltValor.Replace("[", "[[]").Replace("?", "[?]").Replace("#", "[#]").Replace("^", "?")
                    cFltValor = cFltValor.Replace(Convert.ToChar(15).ToString, "%")
                    cFltValor = cFltValor.Replace(Convert.ToChar(16).ToString, "_")
                    cFltValor = cFltValor.Replace(Convert.ToChar(17).ToString, "'")
                    cFltValor = cFltValor.Replace(Convert.ToChar(18).ToString, "[*]")
                End If
                If cFltValor.Contains("|") Then
                    cSep = "|"
                End If
            ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                '-- Si xFilterValue es una fecha o numérico
                If nModo = eWhere.None Then
                    '-- Si no se indica modo, por defecto Igual
                    nModo = eWhere.Igual
                End If
            End If
        End If

        ' Convert.ToString turns a null value into "", so in the text modes a null passes only the
        ' negated tests or an empty prefix.
        Select Case nModo
            Case eWhere.EmpiezaPor
                lResul = Convert.ToString(oValorComparacion) Like cFltValor & "*"
            Case eWhere.NoEmpiezaPor
                lResul = Not Convert.ToString(oValorComparacion) Like cFltValor & "*"
            Case eWhere.AcabaEn
                lResul = Convert.ToString(oValorComparacion) Like "*" & cFltValor
            Case eWhere.NoAcabaEn
                lResul = Not Convert.ToString(oValorComparacion) Like "*" & cFltValor
            Case eWhere.Contiene
                lResul = Convert.ToString(oValorComparacion) Like "*" & cFltValor & "*"
            Case eWhere.NoContiene
                lResul = Not Convert.ToString(oValorComparacion) Like "*" & cFltValor & "*"
            Case eWhere.Menor To eWhere.Distinto
                ' The seven signs line up in order with Menor..Distinto, so IgualSoloFecha also
                ' maps to "="; for example MayorIgual is fifth counted from Menor, and index 5
                ' picks ">=".
                Dim cSign As String = CStr(rutGeneral.Elegir(nModo - eWhere.Menor + 1 _
                                                        , "<", "<=", "=", "=", ">=", ">", "<>"))
                ' Matches the whole day of the filter date, from 00:00:00 to 23:59:59. With a
                ' period end, any period that overlaps that day passes: a period that starts the
                ' day before and ends the day after meets both conditions.
                If TypeOf xFltValor Is DateTime And nModo = eWhere.IgualSoloFecha Then
                    Dim tFecha As DateTime = CDate(xFltValor)
                    If lUseFinPeriodo Then
                        lResul = CDate(oValorComparacion) <= tFecha.Date + New TimeSpan(23, 59, 59) AndAlso CDate(oValorFinPeriodo) >= tFecha.Date
                    Else
                        lResul = CDate(oValorComparacion) <= tFecha.Date + New TimeSpan(23, 59, 59) AndAlso CDate(oValorComparacion) >= tFecha.Date
                    End If
                Else
                    ' Each sign branches on the runtime type of the filter: String compares as
                    ' text, DateTime as dates, and anything else is converted to Decimal, so a
                    ' value that is not numeric throws here.
                    Select Case cSign
                        Case "<"
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) < cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                ' The less-than tests use the value itself even when a period end
                                ' is given, so a period passes when it starts before the filter
                                ' date.
                                lResul = CType(oValorComparacion, DateTime) < CType(xFltValor, DateTime)
                            Else
                                lResul = CType(oValorComparacion, Decimal) < CType(xFltValor, Decimal)
                            End If
                        Case "<="
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) <= cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                lResul = CType(oValorComparacion, DateTime) <= CType(xFltValor, DateTime)
                            Else
                                lResul = CType(oValorComparacion, Decimal) <= CType(xFltValor, Decimal)
                            End If
                        Case "="
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) = cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                If lUseFinPeriodo Then
                                    ' With a period, equality means the period covers the filter
                                    ' instant: it starts at or before that instant and ends at or
                                    ' after it.
                                    lResul = CType(oValorComparacion, DateTime) <= CType(xFltValor, DateTime) AndAlso
                                             CType(oValorFinPeriodo, DateTime) >= CType(xFltValor, DateTime)
                                Else
                                    lResul = CType(oValorComparacion, DateTime) = CType(xFltValor, DateTime)
                                End If
                            Else
                                lResul = CType(oValorComparacion, Decimal) = CType(xFltValor, Decimal)
                            End If
                        Case ">="
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) >= cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                If lUseFinPeriodo Then
                                    ' With a period, >= and > look only at its end, so a period
                                    ' passes if any part of it lies at or after the filter date.
                                    lResul = CType(oValorFinPeriodo, DateTime) >= CType(xFltValor, DateTime)
                                Else
                                    lResul = CType(oValorComparacion, DateTime) >= CType(xFltValor, DateTime)
                                End If
                            Else
                                lResul = CType(oValorComparacion, Decimal) >= CType(xFltValor, Decimal)
                            End If
                        Case ">"
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) > cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                If lUseFinPeriodo Then
                                    lResul = CType(oValorFinPeriodo, DateTime) > CType(xFltValor, DateTime)
                                Else
                                    lResul = CType(oValorComparacion, DateTime) > CType(xFltValor, DateTime)
                                End If
                            Else
                                lResul = CType(oValorComparacion, Decimal) > CType(xFltValor, Decimal)
                            End If
                        Case "<>"
                            If TypeOf xFltValor Is String Then
                                lResul = CType(oValorComparacion, String) <> cFltValor
                            ElseIf TypeOf xFltValor Is DateTime Then
                                If lUseFinPeriodo Then
                                    ' With a period, distinct means the period does not contain
                                    ' the filter date, because it starts after that date or ends
                                    ' before it.
                                    lResul = CType(oValorComparacion, DateTime) > CType(xFltValor, DateTime) OrElse
                                             CType(oValorFinPeriodo, DateTime) < CType(xFltValor, DateTime)
                                Else
                                    lResul = CType(oValorComparacion, DateTime) <> CType(xFltValor, DateTime)
                                End If
                            Else
                                lResul = CType(oValorComparacion, Decimal) <> CType(xFltValor, Decimal)
                            End If
                    End Select
                End If
            Case eWhere.Vacio
                ' Emptiness is judged by the type of the filter, not of the value: empty text, the
                ' date #1/1/1753# used here as the empty date, or zero; any other filter type
                ' leaves the result False.
                If TypeOf xFltValor Is String Then
                    lResul = RutTexto.IsNullOrEmpty(CType(oValorComparacion, String))
                ElseIf TypeOf xFltValor Is DateTime Then
                    lResul = CType(oValorComparacion, DateTime) = #1/1/1753#
                ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                    lResul = CType(oValorComparacion, Decimal) = 0D
                End If
            Case eWhere.Lista
                '-- Comparación sin apóstrofes, solo puede usar el = , ejemplo: 1234,4321,34
                lResul = False
                ' With apostrophes, the pieces are compared as trimmed text with the quotes removed.
                ' Otherwise each piece goes through CInt, which throws on a non-numeric or empty
                ' piece, such as one left by a trailing comma.
                If cFltValor.Contains("'") Then
                    For Each s As String In cFltValor.Split(","c)
                        ' Example: the filter "'A', 'B'" splits into "'A'" and " 'B'", which trim
                        ' to A and B, so the value "B" passes.
                        If s.Trim.Trim("'"c) = CType(oValorComparacion, String) Then
                            lResul = True
                            Exit For
                        End If
                    Next
                Else
                    For Each s As String In cFltValor.Split(","c)
                        ' Example: with "1234,4321,34" the value 4321 passes on the second piece,
                        ' and the loop stops there.
                        If CInt(s.Trim) = CType(oValorComparacion, Integer) Then
                            lResul = True
                            Exit For
                        End If
                    Next
                End If
            Case eWhere.Multi
                ' The value is converted to Decimal once and tested against each range; a single
                ' filter sets a lower bound through FiltroMin and an optional upper bound through
                ' FiltroMax.
                Dim nCompareValue As Decimal = CType(oValorComparacion, Decimal)
                For Each oFlt As VCflt.SingleFilter In CType(xFltValor, List(Of VCflt.SingleFilter))
                    Dim lMin As Boolean = True
                    Dim lMax As Boolean = True
                    Select Case oFlt.FiltroMin
                        Case VCflt.eTipoFiltro.Igual
                            lMin = (nCompareValue = oFlt.Min)
                        Case VCflt.eTipoFiltro.Mayor
                            lMin = (nCompareValue > oFlt.Min)
                        Case VCflt.eTipoFiltro.MayorIgual
                            lMin = (nCompareValue >= oFlt.Min)
                        ' Any other lower-bound type stops in debug builds and otherwise leaves
                        ' lMin True, so that bound does not restrict.
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    Select Case oFlt.FiltroMax
                        ' No upper bound leaves lMax True, which makes the range open-ended.
                        Case VCflt.eTipoFiltro.None
                        Case VCflt.eTipoFiltro.Menor
                            lMax = (nCompareValue < oFlt.Max)
                        Case VCflt.eTipoFiltro.MenorIgual
                            lMax = (nCompareValue <= oFlt.Max)
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    ' The ranges are alternatives, and the first one that holds returns True; if
                    ' none holds, lResul stays False. Example: a range of >= 10 and < 20 passes 15
                    ' but not 20.
                    If lMin AndAlso lMax Then Return True
                Next
            ' None, PorPalabras and Codigos arrive here and leave the result False.
            Case Else
                Debug.Print("Str2Where: Modo no soportado")
                Debug.Assert(False)
        End Select
        Return lResul
    End Function

    Public Shared Function EnumFlt2Where(oFlt As VCflt, Optional nTipoFecha As SqlDbType = SqlDbType.Date) As eWhere
        Select Case oFlt.TipoFiltroAplicado
            Case VCflt.eTipoFiltro.Todos
                Return eWhere.None
            Case VCflt.eTipoFiltro.EmpiezaPor
                Return eWhere.EmpiezaPor
            Case VCflt.eTipoFiltro.NoEmpiezaPor
                Return eWhere.NoEmpiezaPor
            Case VCflt.eTipoFiltro.AcabaEn
                Return eWhere.AcabaEn
            Case VCflt.eTipoFiltro.NoAcabaEn
                Return eWhere.NoAcabaEn
            Case VCflt.eTipoFiltro.Contiene
                Return eWhere.Contiene
            Case VCflt.eTipoFiltro.NoContiene
                Return eWhere.NoContiene
            Case VCflt.eTipoFiltro.Distinto
                Return eWhere.Distinto
            Case VCflt.eTipoFiltro.PorPalabras
                Return eWhere.PorPalabras
            Case VCflt.eTipoFiltro.Lista
                Return eWhere.Lista
            Case VCflt.eTipoFiltro.Igual
                If nTipoFecha = SqlDbType.DateTime Then
                    If Not oFlt.ValorTieneHora Then Return eWhere.IgualSoloFecha
                End If
                Return eWhere.Igual
            Case VCflt.eTipoFiltro.Mayor
                Return eWhere.Mayor
            Case VCflt.eTipoFiltro.MayorIgual
                Return eWhere.MayorIgual
            Case VCflt.eTipoFiltro.Menor
                Return eWhere.Menor
            Case VCflt.eTipoFiltro.MenorIgual
                Return eWhere.MenorIgual
            Case VCflt.eTipoFiltro.Multi
                Return eWhere.Multi
            Case Else
                ' An unmapped type shows a message and falls back to None, which lets WhereStr
                ' take the mode from the filter text.
                RutTexto.OK_Message("Comprobar EnumFlt2Where", "Información", VC_Mensaje.eBotones.OK, VC_Mensaje.eIconos.Informacion, 0)
                Return eWhere.None
        End Select
    End Function

    Public Shared Function WhereDesdeHasta(oFlt As VCflt, xValor As Object, nTipoDB As SqlDbType) As Boolean
        ' A missing or ignored filter passes every value.
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return True
        Dim nModo As eWhere
        Dim oFltHasta As VCflt = Nothing

        nModo = EnumFlt2Where(oFlt, nTipoDB)
        If nModo = eWhere.Multi Then
            ' Multi hands WhereStr the list of range filters instead of a single value, and a
            ' failure on the from-part returns at once.
            If WhereStr(xValor, oFlt.ControlDesdeAplicado.Filters, nModo, False, Nothing) = False Then Return False
        Else
            If WhereStr(xValor, oFlt.ControlDesdeAplicado.ValorObject, nModo, False, Nothing) = False Then Return False
        End If
        oFltHasta = oFlt.ControlHastaAplicado
        ' Without an active to-part, passing the from-part is enough; otherwise both parts must
        ' pass, so together they act as a range.
        If oFltHasta Is Nothing OrElse oFltHasta.IsIgnored Then Return True
        ' The to-part is always mapped as SqlDbType.Date, whatever nTipoDB is, so its Igual never
        ' becomes IgualSoloFecha.
        nModo = EnumFlt2Where(oFltHasta, SqlDbType.Date)
        Return WhereStr(xValor, oFltHasta.ValorObject, nModo, False, Nothing)
    End Function

    ''' <summary>
    ''' Derives an inclusive from/to date pair from a date filter, and a side with no bound keeps
    ''' #1/1/1753#. Strict bounds shift by a whole day, so Mayor D gives a from-date of D+1 and
    ''' Menor E gives a to-date of E-1. Igual, Menor and MenorIgual settle the pair and exit. Mayor,
    ''' MayorIgual, an empty filter or any other type go on to read FiltroHasta for the upper bound,
    ''' so MayorIgual D with a to-part of MenorIgual E yields D to E.
    ''' </summary>
    Public Shared Sub GetFechasFiltroFlt(getFecha As VCflt, ByRef dFechaDesde As DateTime, ByRef dFechaHasta As DateTime)
        dFechaDesde = #1/1/1753#
        dFechaHasta = #1/1/1753#
        If getFecha.IsNotEmpty Then
            Select Case getFecha.TipoFiltroAplicado
                Case VCflt.eTipoFiltro.Igual
                    dFechaDesde = getFecha.GetDate
                    dFechaHasta = getFecha.GetDate
                    Exit Sub
                Case VCflt.eTipoFiltro.Mayor
                    dFechaDesde = getFecha.GetDate.AddDays(1)
                Case VCflt.eTipoFiltro.MayorIgual
                    dFechaDesde = getFecha.GetDate
                Case VCflt.eTipoFiltro.Menor
                    dFechaHasta = getFecha.GetDate.AddDays(-1)
                    Exit Sub
                Case VCflt.eTipoFiltro.MenorIgual
                    dFechaHasta = getFecha.GetDate
                    Exit Sub
            End Select
        End If
        If getFecha.FiltroHasta.IsNotEmpty Then
            Select Case getFecha.FiltroHasta.TipoFiltroAplicado
                Case VCflt.eTipoFiltro.Menor
                    dFechaHasta = getFecha.FiltroHasta.GetDate.AddDays(-1)
                Case VCflt.eTipoFiltro.MenorIgual
                    dFechaHasta = getFecha.FiltroHasta.GetDate
            End Select
        End If
    End Sub
End Class
