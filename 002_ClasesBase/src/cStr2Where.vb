Imports System.Text.RegularExpressions
Imports EvnevioCtls
Imports EvnevioDatos

''' <summary>
''' Shared helpers that turn a filter value into one of three things: SQL text, a cSentencia
''' expression tree, or an in-memory Boolean test. The value may be typed by the user or held by a
''' filter control. All three forms read the same small input language: a leading '!' negates, '*'
''' marks starts/ends/contains, and a leading '=' forces equality. '**' with spaces, '||' or
''' '&amp;&amp;' selects word search, '' means empty, and digit lists such as 3-7,10 select codes.
''' </summary>
Public Class cStr2Where
    ''' <summary>
    ''' The numeric order matters. Menor (11) through Distinto (17) are tested as a range, both with
    ''' CInt and with Case Menor To Distinto. The operator table passed to rutGeneral.Elegir also
    ''' follows this order, so inserting or moving members changes which operator each mode gets.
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
        ''' <summary>
        ''' Codigos is a list of codes and ranges written with ',' and '-', such as 3-7,10.
        ''' </summary>
        Codigos
        Vacio
        Lista
        Menor
        MenorIgual
        Igual
        IgualSoloFecha
        MayorIgual
        Mayor
        Distinto
        ''' <summary>
        ''' Multi takes a List(Of VCflt.SingleFilter) instead of a text value; each entry is a
        ''' minimum with an optional maximum.
        ''' </summary>
        Multi
    End Enum

    ' =============================================================
    ' Cláusulas WHERE para DATOS
    ' =============================================================

    Public Shared Function WhereStr(cFldName As String, xFltValor As Object,
                         Optional cFldID As String = "evnevioID",
                         Optional nModo As eWhere = eWhere.None,
                         Optional lBuscarPorCodigos As Boolean = True,
                         Optional lQuitarAND As Boolean = False,
                         Optional lExpresionRowFilter As Boolean = False) As String
        ' Builds a SQL condition as text for cFldName. The result starts with ' AND ' so calls can
        ' be chained, unless lQuitarAND strips it; it is '' when the value gives no filter. The
        ' mode comes from nModo or is inferred from the value's text, and one Select then turns
        ' mode and cFiltro into text. lExpresionRowFilter switches wildcard escaping from an
        ' ESCAPE clause to bracket escaping.
        Dim cFiltro$ = ""
        ' For Multi the value is a list of single filters and is never turned into text; a Nothing
        ' or empty list yields no condition.
        If nModo = eWhere.Multi Then
            If xFltValor Is Nothing OrElse DirectCast(xFltValor, List(Of VCflt.SingleFilter)).Count = 0 Then Return ""
        Else
            ' An empty value yields no condition, except in the comparison modes. There an empty
            ' value is itself a valid bound, for example Igual with 0 or with ''.
            If EstaVacio(xFltValor) AndAlso Not nModo.InList(eWhere.Igual,
                                    eWhere.Distinto, eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return ""
            ' An empty Date is still no usable bound for <, <=, > or >=, so those modes produce no
            ' condition for it.
            If TypeOf xFltValor Is Date AndAlso EstaVacio(xFltValor) _
                AndAlso nModo.InList(eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return ""
            ' cFiltro is the trimmed text form of the value, and every later parsing step works on
            ' it. xFltValor keeps the original type, which later picks a string, date or numeric
            ' comparison.
            cFiltro$ = CStr(xFltValor).Trim 'Valor de filtro
        End If
        ' Code detection runs only when it is allowed and an ID field is named. It can replace
        ' both the field (with cFldID) and the mode.
        If lBuscarPorCodigos And cFldID <> "" Then
            Dim iCodigo% = RutTexto.String2ID(cFiltro)
            ' When RutTexto.String2ID yields a positive number, the whole value is a record ID. An
            ' equality on cFldID is returned at once, skipping every other mode.
            If iCodigo > 0 Then Return If(lQuitarAND, "", " AND ") & cFldID & " = " & iCodigo
            ' The regex is tried only when every character is a digit, '-', ',' or a space, so
            ' text such as 'A-3' never becomes a code list.
            If cFiltro.Count(Function(cLetra) RutTexto.EsNumero(cLetra) Or "-, ".Contains(cLetra)) = cFiltro.Length Then
                ' Matches at least two numbers joined by ',' or '-'. For '3-7,10' the whole text
                ' matches, but for '3-7, 10' only '3-7' does, because the space after the comma
                ' stops it. A single number does not match at all.
                Dim regex As New Regex("([0-9]+)((,|\-)([0-9]+))+")
                cFiltro = regex.Match(cFiltro).Value
                If cFiltro <> "" Then
                    ' A code list is always checked against the ID field, not against the visible
                    ' field.
                    If cFldID <> "" Then cFldName = cFldID
                    nModo = eWhere.Codigos
                Else
                    ' No list was found and the regex left cFiltro empty, so the original trimmed
                    ' text is restored.
                    cFiltro$ = CStr(xFltValor).Trim
                End If
            End If
        End If

        ' lPalabraNOT records a leading '!' and later turns LIKE into NOT LIKE. cOpenerLike holds
        ' the escape character to name in an ESCAPE clause, or stays ''.
        Dim lPalabraNOT As Boolean = False
        Dim cOpenerLike$ = ""
        ' Codigos, Lista and Multi values are used as they are; only the other modes go through
        ' text parsing.
        If Not nModo.InList(eWhere.Codigos, eWhere.Lista, eWhere.Multi) Then
            '  fecha, número, ID o booleano, que no empiezan por ** ni por ||, ni por && no filtra por palabras....
            If Not (TypeOf xFltValor Is String) And CInt(nModo) >= 11 And CInt(nModo) <= 17 Then GoTo FiltroDetectadoSalir
            ' '', "" or a lone '**' mean the field must be empty; an explicit Vacio mode is kept.
            If cFiltro = "''" Or cFiltro = """""" Or (cFiltro.Trim = "**") Or nModo = eWhere.Vacio Then
                nModo = eWhere.Vacio
            ElseIf cFiltro = "!=''" Or cFiltro = "!=""""" Or cFiltro = "!=" Then
                ' The '!=' forms mean "not empty": the mode becomes Distinto against an empty
                ' string, handled by the comparison branch.
                nModo = eWhere.Distinto
                cFiltro = ""
                xFltValor = ""
            ElseIf cFiltro.StartsWith("**") Or cFiltro.Contains("||") Or cFiltro.Contains("&&") _
                Or (nModo = eWhere.PorPalabras) Then
                ' A leading '**', or any '||' or '&&' in the text, selects word search through
                ' FiltroPorPalabras.
                nModo = eWhere.PorPalabras
            ElseIf TypeOf xFltValor Is String Then
                ' Literal %, _, ', [ and ] are prefixed with '|' to escape them. Each test looks
                ' at the whole string, so once an escaped form such as '|%' appears, no bare '%'
                ' is prefixed.
                If cFiltro.Contains("%") And Not cFiltro.Contains("|%") Then cFiltro = cFiltro.Replace("%", "|%")
                If cFiltro.Contains("_") And Not cFiltro.Contains("|_") Then cFiltro = cFiltro.Replace("_", "|_")
                If cFiltro.Contains("'") And Not cFiltro.Contains("|'") Then cFiltro = cFiltro.Replace("'", "|'")
                If cFiltro.Contains("[") And Not cFiltro.Contains("|[") Then cFiltro = cFiltro.Replace("[", "|[")
                If cFiltro.Contains("]") And Not cFiltro.Contains("|]") Then cFiltro = cFiltro.Replace("]", "|]")
                'Convertimos los Escape de caracteres a espacios temporales (vienen del where igual, no escapeado del main design)
                cFiltro = cFiltro.Replace("|%", Convert.ToChar(15))
                ' Escaped pairs are swapped for control characters with codes 15 to 20. This keeps
                ' them away from the '!', '*' and '=' parsing and from the '*'-to-'%' replacement;
                ' '|*' stays a literal asterisk this way.
                cFiltro = cFiltro.Replace("|_", Convert.ToChar(16))
                cFiltro = cFiltro.Replace("|'", Convert.ToChar(17))
                cFiltro = cFiltro.Replace("|*", Convert.ToChar(18))
                cFiltro = cFiltro.Replace("|[", Convert.ToChar(19))
                cFiltro = cFiltro.Replace("|]", Convert.ToChar(20))
                ' The '!' is removed before the wildcard markers are read, so '!*abc*' becomes
                ' NoContiene with 'abc'.
                If cFiltro.StartsWith("!") Then
                    cFiltro = cFiltro.Substring(1).Trim
                    lPalabraNOT = True
                End If
                ' '*abc*' gives Contiene and '*abc' gives AcabaEn, or their negated forms after
                ' '!'. The leading '*' is dropped at the end of this block.
                If cFiltro.StartsWith("*") Then
                    If cFiltro.EndsWith("*") Then
                        nModo = If(lPalabraNOT, eWhere.NoContiene, eWhere.Contiene)
                        cFiltro = RutTexto.LeftChar(cFiltro, "*", True)
                    Else
                        nModo = If(lPalabraNOT, eWhere.NoAcabaEn, eWhere.AcabaEn)
                    End If
                    ' Guarded because Substring(1) on an empty string would throw.
                    If cFiltro <> "" Then cFiltro = cFiltro.Substring(1)
                ElseIf cFiltro.EndsWith("*") Then
                    ' 'abc*' gives EmpiezaPor, or NoEmpiezaPor after '!'.
                    nModo = If(lPalabraNOT, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                    cFiltro = RutTexto.LeftChar(cFiltro, "*", True).Trim
                ElseIf cFiltro.StartsWith("=") Then
                    ' A leading '=' asks for exact equality, or Distinto after '!', so '!=abc'
                    ' excludes exactly 'abc'.
                    nModo = If(lPalabraNOT, eWhere.Distinto, eWhere.Igual)
                    cFiltro = cFiltro.Substring(1).Trim
                Else
                    ' Without a marker the caller's mode wins. Only when no mode was given does
                    ' plain text default to starts-with, so 'gar' later becomes 'gar%'.
                    If nModo = eWhere.None Then nModo = If(lPalabraNOT, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                End If
                ' Any remaining '*' inside the text becomes the SQL '%' wildcard. Escaped
                ' asterisks are still placeholders and are not affected.
                cFiltro = cFiltro.Replace("*", "%")  ' (% es valor desconocido, tipo * en MS-DOS)
                ' In RowFilter mode no ESCAPE clause is written. Escapes are written by wrapping
                ' characters in square brackets and by doubling the quote.
                If lExpresionRowFilter Then
                    ' Escaped brackets first go back to real '[' and ']' so the loop below wraps
                    ' them as '[[]' and '[]]'.
                    cFiltro = cFiltro.Replace(Convert.ToChar(19), "[").Replace(Convert.ToChar(20), "]")
                    Dim SB As System.Text.StringBuilder = New System.Text.StringBuilder(CInt(cFiltro.Length * 1.1))
                    For I As Integer = 0 To cFiltro.Length - 1
                        Dim ch As Char = CChar(cFiltro.Substring(I, 1))
                        ' For example, 'a' + code 15 + 'b' becomes 'a[%]b'. Code 17 becomes two
                        ' quotes, code 18 becomes '[*]', and code 16 becomes a plain '_'.
                        If ch.InList("["c, "]"c, Convert.ToChar(15), Convert.ToChar(16), Convert.ToChar(17), Convert.ToChar(18)) Then
                            Select Case ch
                                Case "["c, "]"c
                                    SB.Append("["c)
                                    SB.Append(ch)
                                    SB.Append("]"c)
                                Case Convert.ToChar(15)
                                    SB.Append("["c)
                                    SB.Append("%"c)
                                    SB.Append("]"c)
                                Case Convert.ToChar(16) 'Es el simbolo _ que aunque no se usa en el Sentence.WHERE_VALUE_PALABRAS_STR este contemplado por si se usa en un futuro
                                    SB.Append("_"c)
                                Case Convert.ToChar(17)
                                    SB.Append("'"c)
                                    SB.Append("'"c)
                                Case Convert.ToChar(18)
                                    SB.Append("["c)
                                    SB.Append("*"c)
                                    SB.Append("]"c)
                            End Select
                        Else
                            SB.Append(ch)
                        End If
                    Next I
                    cFiltro = SB.ToString
                Else
                    ' Characters with code 124 still in the text are doubled first. The
                    ' placeholders are restored afterwards, so their two-character escapes are not
                    ' doubled.
                    cFiltro = cFiltro.Replace(Convert.ToChar(124), "||")
                    cFiltro = cFiltro.Replace(Convert.ToChar(15), "|%")
                    cFiltro = cFiltro.Replace(Convert.ToChar(16), "|_")
                    cFiltro = cFiltro.Replace(Convert.ToChar(17), "|'")
                    cFiltro = cFiltro.Replace(Convert.ToChar(18), "|*")
                    cFiltro = cFiltro.Replace(Convert.ToChar(19), "|[")
                    cFiltro = cFiltro.Replace(Convert.ToChar(20), "|]")
                    ' Any '|' now present belongs to an escape sequence, so the LIKE must name '|'
                    ' in an ESCAPE clause.
                    If cFiltro.Contains("|") Then cOpenerLike = "|"
                End If
                ' '^' becomes the single-character LIKE wildcard. Real underscores were escaped
                ' above, so only these act as wildcards; WhereFltCCC and WhereCCC turn blanks and
                ' '*' into '^' to use this.
                cFiltro = cFiltro.Replace("^", "_") 'Para Codigos de banco, No le ponemos sustituto, así además de buscar por un solo campo, buscamos con espacios si se hubiera metido en el campo  (= ## ## ## ## ##)
            ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                ' A numeric value given without a mode defaults to equality.
                If nModo = eWhere.None Then nModo = eWhere.Igual
            End If
        End If
' Target of the early jump for non-string comparison values; cFiltro still holds their plain text
' form.
FiltroDetectadoSalir:
        Dim cWhere$ = ""
        Select Case nModo
            Case eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene, eWhere.EmpiezaPor, eWhere.AcabaEn, eWhere.Contiene
                ' The negated modes set lPalabraNOT here as well, so a mode passed in by the
                ' caller negates just like a typed '!'.
                If nModo.InList(eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene) Then lPalabraNOT = True
                ' Example for 'gar': EmpiezaPor gives 'gar%', AcabaEn gives '%gar', and Contiene
                ' gives '%gar%'.
                If nModo = eWhere.EmpiezaPor Or nModo = eWhere.NoEmpiezaPor Then
                    cFiltro = cFiltro & "%"
                ElseIf nModo = eWhere.AcabaEn Or nModo = eWhere.NoAcabaEn Then
                    cFiltro = "%" & cFiltro
                ElseIf nModo = eWhere.Contiene Or nModo = eWhere.NoContiene Then
                    cFiltro = "%" & cFiltro & "%"
                End If
                ' IsNull(field,'') makes NULL compare as '', so a NOT LIKE keeps rows whose field
                ' is NULL. The N prefix marks the literal as Unicode.
                cWhere = " AND " & If(lPalabraNOT, "NOT ", "") & " IsNull(" & cFldName & ",'') LIKE N" & cFiltro.Comillas(, lExpresionRowFilter)
                ' ESCAPE is added only when escapes were written in the '|' form; in RowFilter
                ' mode cOpenerLike stays ''.
                If cOpenerLike <> "" Then cWhere = cWhere & " ESCAPE " & cOpenerLike.Comillas
            Case eWhere.Menor To eWhere.Distinto
                ' Elegir picks by the offset from Menor plus one: Mayor gives 16 - 11 + 1 = 6,
                ' which is '>'. Igual and IgualSoloFecha both map to '='.
                Dim cOperadorSql$ = rutGeneral.Elegir(CInt(nModo) - CInt(eWhere.Menor) + 1, "<", "<=", "=", "=", ">=", ">", "<>")
                If TypeOf xFltValor Is String Then
                    ' Text compares against IsNull(field,''), so NULL fields take part as ''.
                    cWhere = " AND IsNull(" & cFldName & ",'')" & cOperadorSql & cFiltro.Comillas(, lExpresionRowFilter)
                ElseIf TypeOf xFltValor Is Date Then
                    ' IgualSoloFecha covers the whole day, from cFiltro with ' 00:00:00' to
                    ' cFiltro with ' 23:59:59'. A NULL date is replaced by the same sentinel date
                    ' literal used for empty dates.
                    If nModo = eWhere.IgualSoloFecha Then
                        cWhere = " AND (IsNull(" & cFldName & "," & CStr(#1/1/1753#).Comillas(, lExpresionRowFilter) & ") >= " & (cFiltro & " 00:00:00").Comillas(, lExpresionRowFilter) _
                            & " AND IsNull(" & cFldName & ", " & CStr(#1/1/1753#).Comillas(, lExpresionRowFilter) & ") <= " & (cFiltro & " 23:59:59").Comillas(, lExpresionRowFilter) & ")"
                    Else
                        cWhere = " AND IsNull(" & cFldName & "," & CStr(#1/1/1753#).Comillas(, lExpresionRowFilter) & ")" & cOperadorSql & cFiltro.Comillas(, lExpresionRowFilter)
                    End If
                Else
                    ' Other values are converted with CDec and written unquoted; a value CDec
                    ' cannot convert throws.
                    cWhere = " AND IsNull(" & cFldName & ",0)" & cOperadorSql & CDec(xFltValor)
                End If
            Case eWhere.Codigos
                Dim cCodigo$
                Dim cListaIN$ = ""
                Dim iPosComa%, iPosGuion%, iDesde%, iHasta%
                Dim cListaCodigosCompleta$, cListaCodigosActual$

                ' cCodigo is the matched list such as '3-7,10', or a single code when the caller
                ' forced the Codigos mode.
                cCodigo = cFiltro.Trim

                If cCodigo.IndexOf(",") = -1 And cCodigo.IndexOf("-") = -1 Then
                    ' A single code gives field=code without a leading ' AND '.
                    cWhere = cFldName & "=" & cCodigo
                Else
                    cListaCodigosCompleta = cCodigo

                    ' The list is consumed one part at a time. Each pass takes the text up to the
                    ' next comma and leaves the rest in cListaCodigosCompleta.
                    Do While cListaCodigosCompleta <> ""

                        iPosComa = cListaCodigosCompleta.IndexOf(",")
                        If iPosComa = -1 Then
                            cListaCodigosActual = cListaCodigosCompleta
                            cListaCodigosCompleta = ""
                        Else
                            cListaCodigosActual = cListaCodigosCompleta.Left(iPosComa).Trim
                            cListaCodigosCompleta = cListaCodigosCompleta.Substring(iPosComa + 1).Trim
                        End If

                        If cListaCodigosActual <> "" Then

                            iPosGuion = cListaCodigosActual.IndexOf("-")

                            If iPosGuion = -1 Then

                                ' Single codes collect in cListaIN as ', a, b'; a code of 0 is
                                ' skipped.
                                If cListaCodigosActual <> "0" Then cListaIN = cListaIN & ", " & cListaCodigosActual

                            Else
                                ' A range is split at its first '-'.
                                iDesde = Convertir.ToInt(cListaCodigosActual.Left(iPosGuion))
                                iHasta = Convertir.ToInt(cListaCodigosActual.Substring(iPosGuion + 1))

                                ' A bound that converts to 0 leaves that side open: '5-0' gives
                                ' >=5 and '0-9' gives <=9. Otherwise BETWEEN is used, which
                                ' includes both ends in SQL.
                                If iHasta = 0 Then
                                    cWhere = cWhere & " OR " & "IsNull(" & cFldName & ",'')>=" & iDesde
                                ElseIf iDesde = 0 Then
                                    cWhere = cWhere & " OR " & "IsNull(" & cFldName & ",'')<=" & iHasta
                                Else
                                    cWhere = cWhere & " OR " & "( " & "IsNull(" & cFldName & ",'') BETWEEN " & iDesde & " AND " & iHasta & ")"
                                End If
                            End If
                        End If
                    Loop

                    ' Substring(2) drops the leading ', ' of the IN list.
                    If cListaIN <> "" Then cWhere = cWhere & " OR " & cFldName & " IN (" & cListaIN.Substring(2) & ")"
                    ' Every piece was written with a leading ' OR ', and Substring(4) drops the
                    ' first one. Example: '3-7,10' gives ' AND (( IsNull(F,'') BETWEEN 3 AND 7) OR
                    ' F IN (10))'.
                    If cWhere <> "" Then cWhere = " AND (" & cWhere.Substring(4) & ")"
                End If
            Case eWhere.PorPalabras
                ' The helper returns the word conditions already wrapped in ' (...)'. It returns
                ' False when no word was found, which leaves cWhere ''.
                If FiltroPorPalabras(cFldName, cFiltro, cWhere) Then cWhere = " AND" & cWhere
            Case eWhere.Vacio  '  LA CONDICION DE VACIO PO UNA CONDICION POR PALABRA VACÍA '
                ' What counts as empty depends on the value's type: '' for text, the sentinel date
                ' for dates, 0 for numbers. Any other type produces no condition.
                If TypeOf xFltValor Is String Then
                    cWhere = " AND IsNull(" & cFldName & ",'') = ''"
                ElseIf TypeOf xFltValor Is Date Then
                    cWhere = " AND IsNull(" & cFldName & "," & (#1/1/1753#).ToSQLString & ") = " & (#1/1/1753#).ToSQLString
                ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                    cWhere = " AND IsNull(" & cFldName & ",0) = 0"
                End If
            Case eWhere.Lista
                ' '@SUBQUERY=' (10 characters) passes the rest straight into IN (...) as SQL.
                If cFiltro.StartsWith("@SUBQUERY=") Then
                    cWhere = " AND IsNull(" & cFldName & ",0) IN (" & cFiltro.Substring(10) & ")"
                Else
                    ' A quote in the list marks text codes, compared with IsNull(field,'').
                    ' Otherwise the list is numeric and compared with IsNull(field,0). The list
                    ' text itself is inserted as given.
                    If cFiltro.Contains("'") Then
                        cWhere = " AND IsNull(" & cFldName & ",'') IN (" & cFiltro & ")"
                    Else    'Se soluciona el problema del in cuando hay más de 2100 elementos. --- Daba un error
                        cWhere = " AND IsNull(" & cFldName & ",0) IN (" & cFiltro & ")"
                    End If
                End If
            Case eWhere.Multi
                Dim cCondiciones$ = ""
                ' Each SingleFilter becomes its minimum condition, ANDed with its maximum when one
                ' is set, and the filters are ORed. Example: Min 10 with MayorIgual and Max 20
                ' with Menor give '(IsNull(F,0) >= 10 AND IsNull(F,0) < 20)'.
                For Each Filtro As VCflt.SingleFilter In DirectCast(xFltValor, List(Of VCflt.SingleFilter))
                    Dim cWhereCondicionMin$ = ""
                    Dim cWhereCondicionMax$ = ""
                    Select Case Filtro.FiltroMin
                        Case VCflt.eTipoFiltro.Igual
                            cWhereCondicionMin = "IsNull(" & cFldName & ",0) = " & Filtro.Min
                        Case VCflt.eTipoFiltro.Mayor
                            cWhereCondicionMin = "IsNull(" & cFldName & ",0) > " & Filtro.Min
                        Case VCflt.eTipoFiltro.MayorIgual
                            cWhereCondicionMin = "IsNull(" & cFldName & ",0) >= " & Filtro.Min
                        Case Else
                            ' Any other kind of minimum leaves the minimum part empty and stops
                            ' only when Aplicacion.IsDebug is set.
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    Select Case Filtro.FiltroMax
                        Case VCflt.eTipoFiltro.None
                            'Sólo filtro el mínimo
                        Case VCflt.eTipoFiltro.Menor
                            cWhereCondicionMax = "IsNull(" & cFldName & ",0) < " & Filtro.Max
                        Case VCflt.eTipoFiltro.MenorIgual
                            cWhereCondicionMax = "IsNull(" & cFldName & ",0) <= " & Filtro.Max
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    If cWhereCondicionMax = "" Then
                        'Quiere decir que sólo hay un valor mínimo:  (cFldName >= min)
                        cCondiciones &= " OR " & cWhereCondicionMin
                    Else
                        cCondiciones &= " OR (" & cWhereCondicionMin & " AND " & cWhereCondicionMax & ")"
                    End If
                Next
                ' Substring(4) drops the ' OR ' of the first filter; the list is known to be
                ' non-empty from the check at the top.
                cWhere = " AND (" & cCondiciones.Substring(4) & ")"
            Case Else
                ' A mode still None at this point, for example a non-string value that is not
                ' numeric, only logs and asserts and returns ''.
                Debug.Print("Str2Where: Modo no soportado")
                Debug.Assert(False)
        End Select
        ' Removes the five characters of the leading ' AND '.
        If lQuitarAND And cWhere <> "" Then cWhere = cWhere.Substring(5)
        WhereStr = cWhere
    End Function

    '** Funciones por codigo puro.

    Public Shared Function WhereStr(oExpresion As cSentencia, xFltValor As Object,
                      Optional oFieldID As cAliasSQL = Nothing,
                      Optional nModo As eWhere = eWhere.None,
                      Optional lBuscarPorCodigos As Boolean = True,
                      Optional oExpresionFinPeriodo As cSentencia = Nothing,
                      Optional lModoWhereCodigosCampoTexto As Boolean = False) As cSentencia
        ' Same parsing as the text overload, but the result is a cSentencia built through its
        ' methods (IGUAL, COMO, MAYOR, EN and so on). Outside Multi, an empty value returns
        ' Nothing. oExpresionFinPeriodo makes comparisons test a period from oExpresion to that
        ' end expression. lModoWhereCodigosCampoTexto makes code lists compare as text.
        Dim cFiltro$ = ""
        If nModo = eWhere.Multi Then
            If xFltValor Is Nothing OrElse DirectCast(xFltValor, List(Of VCflt.SingleFilter)).Count = 0 Then Return ""
        Else
            If EstaVacio(xFltValor) AndAlso Not nModo.InList(eWhere.Igual,
                                    eWhere.Distinto, eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return Nothing
            If TypeOf xFltValor Is Date AndAlso EstaVacio(xFltValor) _
                AndAlso nModo.InList(eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return Nothing
            ' Hora values use only the first five characters of their text form, so they compare
            ' as short time strings.
            If TypeOf xFltValor Is Hora Then
                cFiltro = DirectCast(xFltValor, Hora).ToString.Left(5)
            Else
                cFiltro$ = CStr(xFltValor).Trim 'Valor de filtro
            End If
        End If
        ' With an end expression each record holds a period, starting in oExpresion and ending in
        ' oExpresionFinPeriodo. The comparisons below test that period against the value instead
        ' of a single column.
        Dim lFinPeriodo As Boolean = (oExpresionFinPeriodo IsNot Nothing)
        Dim lPalabraNOT As Boolean = False
        If lBuscarPorCodigos And oFieldID IsNot Nothing Then
            Dim iCodigo% = RutTexto.String2ID(cFiltro)
            ' A positive ID from RutTexto.String2ID returns an equality on the ID expression at
            ' once.
            If iCodigo > 0 Then Return DirectCast(oFieldID, cSentencia).IGUAL(iCodigo)
            If cFiltro.Count(Function(cLetra) RutTexto.EsNumero(cLetra) Or "-, ".Contains(cLetra)) = cFiltro.Length Then
                Dim regex As New Regex("([0-9]+)((,|\-)([0-9]+))+")
                cFiltro = regex.Match(cFiltro).Value
                If cFiltro <> "" Then
                    ' Code lists filter on the ID expression instead of oExpresion.
                    If oFieldID IsNot Nothing Then oExpresion = oFieldID   ' Si hay que buscar rangos el campo a utilizar es el ID (lo usamos por velocidad)
                    nModo = eWhere.Codigos
                Else
                    cFiltro$ = CStr(xFltValor).Trim
                End If
            End If
        End If

        Dim cOpenerLike$ = ""
        ' Codigos and Lista skip text parsing. Unlike the text overload, Multi is not listed here,
        ' but it passes the checks below without its mode changing.
        If nModo = eWhere.Codigos Or nModo = eWhere.Lista Then
        Else
            '  fecha, número, ID o booleano, que no empiezan por ** ni por ||, ni por && no filtra por palabras....
            If Not (TypeOf xFltValor Is String) And CInt(nModo) >= 11 And CInt(nModo) <= 17 Then GoTo FiltroDetectadoSalir
            ' A lone '**' is not treated as empty here. It starts with '**', goes to word search
            ' and yields Nothing there. Word search is also chosen only when '||' or '&&' start
            ' the text.
            If cFiltro = "''" Or cFiltro = """""" Or nModo = eWhere.Vacio Then
                nModo = eWhere.Vacio
            ElseIf cFiltro = "!=''" Or cFiltro = "!=""""" Or cFiltro = "!=" Then
                nModo = eWhere.Distinto
                cFiltro = ""
                xFltValor = ""
            ElseIf cFiltro.StartsWith("**") Or cFiltro.StartsWith("||") Or cFiltro.StartsWith("&&") _
                Or (nModo = eWhere.PorPalabras) Then
                nModo = eWhere.PorPalabras
            ElseIf TypeOf xFltValor Is String Then
                ' Escaping works as in the text overload: literal wildcards, quotes and brackets
                ' get a '|' prefix unless an escaped form is already present.
                If cFiltro.Contains("%") And Not cFiltro.Contains("|%") Then cFiltro = cFiltro.Replace("%", "|%")
                If cFiltro.Contains("_") And Not cFiltro.Contains("|_") Then cFiltro = cFiltro.Replace("_", "|_")
                If cFiltro.Contains("'") And Not cFiltro.Contains("|'") Then cFiltro = cFiltro.Replace("'", "|'")
                If cFiltro.Contains("[") And Not cFiltro.Contains("|[") Then cFiltro = cFiltro.Replace("[", "|[")
                If cFiltro.Contains("]") And Not cFiltro.Contains("|]") Then cFiltro = cFiltro.Replace("]", "|]")
                'Convertimos los Escape de caracteres a espacios temporales (vienen del where igual, no escapeado del main design)
                cFiltro = cFiltro.Replace("|%", Convert.ToChar(15))
                cFiltro = cFiltro.Replace("|_", Convert.ToChar(16))
                cFiltro = cFiltro.Replace("|'", Convert.ToChar(17))
                cFiltro = cFiltro.Replace("|*", Convert.ToChar(18))
                cFiltro = cFiltro.Replace("|[", Convert.ToChar(19))
                cFiltro = cFiltro.Replace("|]", Convert.ToChar(20))
                ' The markers work as in the text overload: '!' negates, then '*x*', '*x', 'x*'
                ' and '=x' pick the mode.
                If cFiltro.StartsWith("!") Then
                    cFiltro = cFiltro.Substring(1).Trim
                    lPalabraNOT = True
                End If
                If cFiltro.StartsWith("*") Then
                    If cFiltro.EndsWith("*") Then
                        nModo = If(lPalabraNOT, eWhere.NoContiene, eWhere.Contiene)
                        cFiltro = RutTexto.LeftChar(cFiltro, "*", True)
                    Else
                        nModo = If(lPalabraNOT, eWhere.NoAcabaEn, eWhere.AcabaEn)
                    End If
                    If cFiltro <> "" Then cFiltro = cFiltro.Substring(1)
                ElseIf cFiltro.EndsWith("*") Then
                    nModo = If(lPalabraNOT, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                    cFiltro = RutTexto.LeftChar(cFiltro, "*", True).Trim
                ElseIf cFiltro.StartsWith("=") Then
                    nModo = If(lPalabraNOT, eWhere.Distinto, eWhere.Igual)
                    cFiltro = cFiltro.Substring(1).Trim
                Else
                    If nModo = eWhere.None Then nModo = If(lPalabraNOT, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                End If
                cFiltro = cFiltro.Replace("*", "%")  ' (% es valor desconocido, tipo * en MS-DOS)
                ' There is no RowFilter variant here. Placeholders are restored as '|' escapes,
                ' and cOpenerLike carries the escape character into COMO.
                cFiltro = cFiltro.Replace(Convert.ToChar(124), "||")
                cFiltro = cFiltro.Replace(Convert.ToChar(15), "|%")
                cFiltro = cFiltro.Replace(Convert.ToChar(16), "|_")
                cFiltro = cFiltro.Replace(Convert.ToChar(17), "|'")
                cFiltro = cFiltro.Replace(Convert.ToChar(18), "|*")
                cFiltro = cFiltro.Replace(Convert.ToChar(19), "|[")
                cFiltro = cFiltro.Replace(Convert.ToChar(20), "|]")
                If cFiltro.Contains("|") Then cOpenerLike = "|"
                ' '^' becomes the single-character wildcard, as WhereCCC relies on.
                cFiltro = cFiltro.Replace("^", "_") 'Para Codigos de banco, No le ponemos sustituto, así además de buscar por un solo campo, buscamos con espacios si se hubiera metido en el campo  (= ## ## ## ## ##)
            ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                If nModo = eWhere.None Then nModo = eWhere.Igual
            End If
        End If
FiltroDetectadoSalir:
        Dim oWhere As cSentencia = Nothing

        Select Case nModo
            Case eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene, eWhere.EmpiezaPor, eWhere.AcabaEn, eWhere.Contiene
                If nModo.InList(eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene) Then lPalabraNOT = True
                If nModo = eWhere.EmpiezaPor Or nModo = eWhere.NoEmpiezaPor Then
                    cFiltro = cFiltro & "%"
                ElseIf nModo = eWhere.AcabaEn Or nModo = eWhere.NoAcabaEn Then
                    cFiltro = "%" & cFiltro
                ElseIf nModo = eWhere.Contiene Or nModo = eWhere.NoContiene Then
                    cFiltro = "%" & cFiltro & "%"
                End If
                ' A pattern starting with '@' is passed through ADD_SQL with True instead of as a
                ' plain value. The wildcards are already added, so only starts-with patterns can
                ' reach this branch.
                If cFiltro.StartsWith("@") Then
                    cFiltro = cFiltro.Comillas
                    If lPalabraNOT Then
                        ' Negated modes wrap the LIKE in cNot.
                        Return New cNot(oExpresion.COMO(oExpresion.ADD_SQL(cFiltro, True), cOpenerLike))
                    Else
                        Return oExpresion.COMO(oExpresion.ADD_SQL(cFiltro, True), cOpenerLike)
                    End If
                Else
                    If lPalabraNOT Then
                        Return New cNot(oExpresion.COMO(cFiltro, cOpenerLike))
                    Else
                        Return oExpresion.COMO(cFiltro, cOpenerLike)
                    End If
                End If
            Case eWhere.Menor To eWhere.Distinto
                ' Same operator table as the text overload: the offset from Menor plus one picks
                ' the operator.
                Dim cOperadorSql$ = rutGeneral.Elegir(CInt(nModo) - CInt(eWhere.Menor) + 1, "<", "<=", "=", "=", ">=", ">", "<>")
                If TypeOf xFltValor Is String Then
                    ' Again, a text value starting with '@' is passed through ADD_SQL instead of
                    ' as a plain value.
                    If cFiltro.StartsWith("@") Then
                        cFiltro = cFiltro.Comillas
                        Select Case cOperadorSql
                            Case "<" : oWhere = oExpresion.MENOR(oExpresion.ADD_SQL(cFiltro, True))
                            Case "<=" : oWhere = oExpresion.MENOR_IGUAL(oExpresion.ADD_SQL(cFiltro, True))
                            ' For text, '=' and '<>' are LIKE and NOT LIKE with the escape
                            ' character, so wildcards in the value still act as patterns.
                            Case "=" : oWhere = oExpresion.COMO(oExpresion.ADD_SQL(cFiltro, True), cOpenerLike)
                            Case ">=" : oWhere = oExpresion.MAYOR_IGUAL(oExpresion.ADD_SQL(cFiltro, True))
                            Case ">" : oWhere = oExpresion.MAYOR(oExpresion.ADD_SQL(cFiltro, True))
                            Case "<>" : oWhere = oExpresion.NO_COMO(oExpresion.ADD_SQL(cFiltro, True), cOpenerLike)
                        End Select
                    Else
                        Select Case cOperadorSql
                            Case "<" : oWhere = oExpresion.MENOR(cFiltro)
                            Case "<=" : oWhere = oExpresion.MENOR_IGUAL(cFiltro)
                            Case "=" : oWhere = oExpresion.COMO(cFiltro, cOpenerLike)
                            Case ">=" : oWhere = oExpresion.MAYOR_IGUAL(cFiltro)
                            Case ">" : oWhere = oExpresion.MAYOR(cFiltro)
                            Case "<>" : oWhere = oExpresion.NO_COMO(cFiltro, cOpenerLike)
                        End Select
                    End If
                ElseIf TypeOf xFltValor Is Date Then
                    ' Without a period, the column must fall within the day. With a period, it
                    ' must start on or before the day's end and end on or after the day's start,
                    ' so any overlap with the day matches.
                    If nModo = eWhere.IgualSoloFecha Then  'TipoFiltro Exacto Fecha
                        If lFinPeriodo Then
                            oWhere = New cAND(oExpresion.MENOR_IGUAL(cFiltro & " 23:59:59"), oExpresionFinPeriodo.MAYOR_IGUAL(cFiltro & " 00:00:00"))
                        Else
                            oWhere = New cAND(oExpresion.MAYOR_IGUAL(cFiltro & " 00:00:00"), oExpresion.MENOR_IGUAL(cFiltro & " 23:59:59"))
                        End If
                    Else
                        Select Case cOperadorSql
                            ' Other date comparisons use the Date value itself, not its text form
                            ' in cFiltro.
                            Case "<" : oWhere = oExpresion.MENOR(CDate(xFltValor))
                            Case "<=" : oWhere = oExpresion.MENOR_IGUAL(CDate(xFltValor))
                            Case "="
                                ' With a period, '=' means the date lies inside it: start <= date
                                ' and end >= date.
                                If lFinPeriodo Then
                                    oWhere = New cAND(oExpresion.MENOR_IGUAL(CDate(xFltValor)), oExpresionFinPeriodo.MAYOR_IGUAL(CDate(xFltValor)))
                                Else
                                    oWhere = oExpresion.IGUAL(CDate(xFltValor))
                                End If
                            Case ">="
                                ' With a period, '>=' and '>' test the period end, so a period
                                ' still running on the date matches.
                                If lFinPeriodo Then
                                    oWhere = oExpresionFinPeriodo.MAYOR_IGUAL(CDate(xFltValor))
                                Else
                                    oWhere = oExpresion.MAYOR_IGUAL(CDate(xFltValor))
                                End If
                            Case ">"
                                If lFinPeriodo Then
                                    oWhere = oExpresionFinPeriodo.MAYOR(CDate(xFltValor))
                                Else
                                    oWhere = oExpresion.MAYOR(CDate(xFltValor))
                                End If
                            Case "<>"
                                If lFinPeriodo Then
                                    ' With a period, '<>' is the negation of the inside-the-period
                                    ' test.
                                    oWhere = New cNot(New cAND(oExpresion.MENOR_IGUAL(CDate(xFltValor)), oExpresionFinPeriodo.MAYOR_IGUAL(CDate(xFltValor))))
                                Else
                                    oWhere = oExpresion.DISTINTO(CDate(xFltValor))
                                End If
                        End Select
                    End If
                Else
                    ' A Hora value is compared through its five-character text in cFiltro, with
                    ' the same period rules as dates.
                    If TypeOf xFltValor Is Hora Then
                        Select Case cOperadorSql
                            Case "<" : oWhere = oExpresion.MENOR(cFiltro)
                            Case "<=" : oWhere = oExpresion.MENOR_IGUAL(cFiltro)
                            Case "="
                                If lFinPeriodo Then
                                    oWhere = New cAND(oExpresion.MENOR_IGUAL(cFiltro), oExpresionFinPeriodo.MAYOR_IGUAL(cFiltro))
                                Else
                                    oWhere = oExpresion.IGUAL(cFiltro)
                                End If
                            Case ">="
                                If lFinPeriodo Then
                                    oWhere = oExpresionFinPeriodo.MAYOR_IGUAL(cFiltro)
                                Else
                                    oWhere = oExpresion.MAYOR_IGUAL(cFiltro)
                                End If
                            Case ">"
                                If lFinPeriodo Then
                                    oWhere = oExpresionFinPeriodo.MAYOR(cFiltro)
                                Else
                                    oWhere = oExpresion.MAYOR(cFiltro)
                                End If
                            Case "<>"
                                If lFinPeriodo Then
                                    oWhere = New cNot(New cAND(oExpresion.MENOR_IGUAL(DirectCast(xFltValor, Hora)), oExpresionFinPeriodo.MAYOR_IGUAL(cFiltro)))
                                Else
                                    oWhere = oExpresion.DISTINTO(cFiltro)
                                End If
                        End Select
                    Else
                        Select Case cOperadorSql
                            ' Any other value compares as a Decimal through CDec, which throws for
                            ' a value it cannot convert.
                            Case "<" : oWhere = oExpresion.MENOR(CDec(xFltValor))
                            Case "<=" : oWhere = oExpresion.MENOR_IGUAL(CDec(xFltValor))
                            Case "=" : oWhere = oExpresion.IGUAL(CDec(xFltValor))
                            Case ">=" : oWhere = oExpresion.MAYOR_IGUAL(CDec(xFltValor))
                            Case ">" : oWhere = oExpresion.MAYOR(CDec(xFltValor))
                            Case "<>" : oWhere = oExpresion.DISTINTO(CDec(xFltValor))
                        End Select
                    End If
                End If
            Case eWhere.Codigos
                Dim cCodigo$ = cFiltro.Trim
                Dim iPosComa%, iPosGuion%, iDesde%, iHasta%
                Dim cListaCodigosCompleta$, cListaCodigosActual$

                If cCodigo.IndexOf(",") = -1 And cCodigo.IndexOf("-") = -1 Then
                    ' A single code compares as text or, by default, as an integer through CInt,
                    ' which throws for text that is not a whole number.
                    If lModoWhereCodigosCampoTexto Then
                        oWhere = oExpresion.IGUAL(cCodigo)
                    Else
                        oWhere = oExpresion.IGUAL(CInt(cCodigo))
                    End If
                Else
                    cListaCodigosCompleta = cCodigo
                    ' lInt collects range conditions, lLst integer codes and lTxt text codes. The
                    ' single codes are added at the end as one EN condition, and every part is
                    ' ORed.
                    Dim lInt As New List(Of cSentencia)
                    Dim lLst As New List(Of Integer)
                    Dim lTxt As New List(Of String)
                    Dim lDesde$, lHasta$
                    Do While cListaCodigosCompleta <> ""

                        iPosComa = cListaCodigosCompleta.IndexOf(",")
                        If iPosComa = -1 Then
                            cListaCodigosActual = cListaCodigosCompleta
                            cListaCodigosCompleta = ""
                        Else
                            cListaCodigosActual = cListaCodigosCompleta.Left(iPosComa).Trim
                            cListaCodigosCompleta = cListaCodigosCompleta.Substring(iPosComa + 1).Trim
                        End If

                        If cListaCodigosActual <> "" Then

                            iPosGuion = cListaCodigosActual.IndexOf("-")

                            If iPosGuion = -1 Then

                                ' A code of '0' is skipped, as in the text overload.
                                If cListaCodigosActual <> "0" Then
                                    If lModoWhereCodigosCampoTexto Then
                                        lTxt.Add(cListaCodigosActual)
                                    Else
                                        lLst.Add(CInt(cListaCodigosActual))
                                    End If
                                End If

                            Else
                                ' In text mode, a range side that is empty after trimming is open:
                                ' '-B' gives <= 'B' and 'A-' gives >= 'A'.
                                If lModoWhereCodigosCampoTexto Then
                                    lDesde = cListaCodigosActual.Left(iPosGuion).Trim
                                    lHasta = cListaCodigosActual.Substring(iPosGuion + 1).Trim
                                    If lHasta = "" Then
                                        lInt.Add(oExpresion.MAYOR_IGUAL(lDesde))
                                    ElseIf lDesde = "" Then
                                        lInt.Add(oExpresion.MENOR_IGUAL(lHasta))
                                    Else
                                        lInt.Add(oExpresion.BETWEEN(lDesde, lHasta))
                                    End If
                                Else
                                    ' In integer mode, a side that converts to 0 is open, as in
                                    ' the text overload.
                                    iDesde = Convertir.ToInt(cListaCodigosActual.Left(iPosGuion))
                                    iHasta = Convertir.ToInt(cListaCodigosActual.Substring(iPosGuion + 1))
                                    If iHasta = 0 Then
                                        lInt.Add(oExpresion.MAYOR_IGUAL(iDesde))
                                    ElseIf iDesde = 0 Then
                                        lInt.Add(oExpresion.MENOR_IGUAL(iHasta))
                                    Else
                                        lInt.Add(oExpresion.BETWEEN(iDesde, iHasta))
                                    End If
                                End If
                            End If
                        End If
                    Loop

                    If lModoWhereCodigosCampoTexto Then
                        If lTxt.Count > 0 Then lInt.Add(oExpresion.EN(lTxt, 1))
                    Else
                        If lLst.Count > 0 Then lInt.Add(oExpresion.EN(lLst, 1))
                    End If
                    ' Example: '3-7,10' gives OR(BETWEEN(3,7), EN of [10]).
                    oWhere = New cOR(lInt.ToArray)
                End If

            Case eWhere.PorPalabras
                ' FiltroPorPalabras returns Nothing when the text holds no word, so no condition
                ' is added.
                oWhere = FiltroPorPalabras(oExpresion, cFiltro)
            Case eWhere.Vacio  '  LA CONDICION DE VACIO PO UNA CONDICION POR PALABRA VACÍA '
                ' The empty value follows the value's type: '' for text, the sentinel date for
                ' dates, 0 for numbers.
                If TypeOf xFltValor Is String Then
                    oWhere = oExpresion.IGUAL("")
                ElseIf TypeOf xFltValor Is Date Then
                    oWhere = oExpresion.IGUAL(#1/1/1753#)
                ElseIf RutTexto.EsNumero(xFltValor.ToString) Then
                    oWhere = oExpresion.IGUAL(0I)
                End If
            Case eWhere.Lista
                ' '@SUBQUERY=' passes the rest of the text to EN_SQL as a query.
                If cFiltro.StartsWith("@SUBQUERY=") Then
                    oWhere = oExpresion.EN_SQL(cFiltro.Substring(10))
                Else
                    ' A quoted list is split on commas, with blanks and quotes stripped, so "'A',
                    ' 'B'" gives A and B. Otherwise each part is converted with CInt, which throws
                    ' on a part that is not a whole number.
                    If cFiltro.Contains("'") Then
                        Dim lista As New List(Of String)
                        For Each str As String In cFiltro.Split(","c) ' Datasplit no trabaja bien
                            lista.Add(str.Trim.Trim("'"c))
                        Next
                        oWhere = oExpresion.EN(lista, 1)
                    Else    'Se soluciona el problema del in cuando hay más de 2100 elementos. --- Daba un error
                        Dim lista As New List(Of Integer)
                        For Each str As String In cFiltro.Split(","c) ' Datasplit no trabaja bien
                            lista.Add(CInt(str.Trim))
                        Next
                        oWhere = oExpresion.EN(lista, 1)

                    End If
                End If
            Case eWhere.Multi
                Dim cCondiciones As New List(Of cSentencia)
                ' Each single filter pairs its minimum with an optional maximum through cAND, and
                ' all filters are joined by cOR.
                For Each Filtro As VCflt.SingleFilter In DirectCast(xFltValor, List(Of VCflt.SingleFilter))
                    Dim oWhereMin As cSentencia = Nothing
                    Dim oWhereMax As cSentencia = Nothing
                    Select Case Filtro.FiltroMin
                        Case VCflt.eTipoFiltro.Igual
                            oWhereMin = oExpresion.IGUAL(Filtro.Min)
                        Case VCflt.eTipoFiltro.Mayor
                            oWhereMin = oExpresion.MAYOR(Filtro.Min)
                        Case VCflt.eTipoFiltro.MayorIgual
                            oWhereMin = oExpresion.MAYOR_IGUAL(Filtro.Min)
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    Select Case Filtro.FiltroMax
                        Case VCflt.eTipoFiltro.None
                            'Sólo filtro el mínimo
                        Case VCflt.eTipoFiltro.Menor
                            oWhereMax = oExpresion.MENOR(Filtro.Max)
                        Case VCflt.eTipoFiltro.MenorIgual
                            oWhereMax = oExpresion.MENOR_IGUAL(Filtro.Max)
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    If oWhereMax Is Nothing Then
                        'Quiere decir que sólo hay un valor mínimo:  (cFldName >= min)
                        cCondiciones.Add(oWhereMin)
                    Else
                        cCondiciones.Add(New cAND(oWhereMin, oWhereMax))
                    End If
                Next
                oWhere = New cOR(cCondiciones.ToArray)
            Case Else
                Debug.Print("Str2Where: Modo no soportado")
                Debug.Assert(False)
        End Select
        ' A mode that set no condition, such as Vacio for an unsupported type, returns Nothing.
        Return oWhere
    End Function
#Region "WhereStr en campos registro 1ª opcion en Tablas"

    ''' <summary>
    ''' In-memory test of whether a row should be listed for the typed value cValor. The row's
    ''' Activo bits are checked first, then a record ID, then the name text. True keeps the row.
    ''' </summary>
    Public Shared Function WhereNombreDAVs_List(rvRow As cRowBase, cValor As String,
                                      Optional cCampoNombre As String = "Nombre",
                                      Optional lBuscarPorID As Boolean = True,
                                      Optional cCampoID As String = "evnevioID",
                                      Optional lTieneCampoActivo As Boolean = True,
                                      Optional oFichaDB As cFichaDBBase = Nothing, Optional cControlGetName As String = "") As Boolean
        Dim cNombre$
        If lTieneCampoActivo Then
            ' Any nonzero Activo hides the row, except when a bound record is being edited. In
            ' that case the row's bits are checked against the value the bound control held
            ' originally.
            Dim nActivo As cFichaDBBase.eDBStatus = rvRow.GetItem("Activo")
            If oFichaDB IsNot Nothing Then
                ' New records, name-only searches and calls without a control name use the strict
                ' rule: any nonzero Activo hides the row.
                If oFichaDB.IsNewRecord Or Not lBuscarPorID Or cControlGetName = "" Then
                    If nActivo <> 0 Then Return False
                Else
                    ' Looks up the binding of the named control to read its original value.
                    Dim oBinding As cFichaDBBase.BindingRow = oFichaDB.tvBindings.SelectRow(Function(rv) rv.Control = cControlGetName)
                    If oBinding Is Nothing Then
                        If nActivo <> 0 Then Return False
                    Else
                        If TypeOf oBinding.ValorOriginal Is String Then
                            ' A string original value is a comma list of IDs. Wrapping it in
                            ' commas lets ',5,' match only the whole ID 5, not 15.
                            Dim txtListaOriginal$ = "," & CStr(oBinding.ValorOriginal) & ","
                            ' Bit 2 hides the row in every case. Bit 1 hides it unless its ID is
                            ' among the original values, so the record keeps showing a value it
                            ' already had.
                            If (nActivo And 2) > 0 _
                                Or ((nActivo And 1) > 0 And Not txtListaOriginal.Contains("," & rvRow.GetItem(cCampoID) & ",")) Then Return False
                        Else
                            ' A non-string original value is a single ID, compared with CInt.
                            Dim iValorOriginal% = CInt(oBinding.ValorOriginal)
                            If (nActivo And 2) > 0 _
                                Or ((nActivo And 1) > 0 And Not CInt(rvRow.GetItem(cCampoID)) = iValorOriginal) Then Return False
                        End If
                    End If
                End If
            Else
                If nActivo <> 0 Then Return False
            End If
        End If
        ' An empty value or '**' keeps every row that passed the Activo checks.
        If cValor.Trim.InList("", "**") Then Return True
        If lBuscarPorID Then
            Dim iValor% = RutTexto.String2ID(cValor)
            ' A positive ID decides the match by ID alone.
            If iValor > 0 Then Return (CInt(rvRow.GetItem(cCampoID)) = iValor)
        End If
        cNombre$ = rvRow.GetItem(cCampoNombre)
        ' The name is uppercased and stripped of acute accents on vowels, so 'José' and 'JOSE'
        ' compare equal.
        cNombre = cNombre.ToUpper.Replace("Á", "A").Replace("É", "E").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
        ' '?' and '#' are wildcards of the Like operator; bracketing them makes them literal for
        ' the final Like.
        cValor = cValor.Replace("?", "[?]")
        cValor = cValor.Replace("#", "[#]")
        cValor = cValor.ToUpper.Replace("Á", "A").Replace("É", "E").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
        ' Any '||' makes the whole text an OR list split on '||' only; otherwise it is an AND list
        ' split on '&&'.
        If cValor.Contains("||") OrElse cValor.Contains("&&") Then
            Dim cPalabra$
            Dim iPos%
            Dim lOPERADOR_OR As Boolean = cValor.Contains("||")
            Dim cValorControlTemporal$ = cValor
            ' A leading '**' is stripped before splitting.
            If cValorControlTemporal.StartsWith("**") Then cValorControlTemporal = cValor.Substring(2)
            Do While cValorControlTemporal <> ""
                iPos = cValorControlTemporal.IndexOf(If(lOPERADOR_OR, "||", "&&"))
                If iPos = -1 Then
                    cPalabra = cValorControlTemporal.Trim
                    cValorControlTemporal = ""
                Else
                    cPalabra = cValorControlTemporal.Left(iPos).Trim
                    cValorControlTemporal = cValorControlTemporal.Substring(iPos + 2).Trim
                End If
                If cPalabra <> "" Then
                    ' A '!' word is satisfied when the name does not contain it. In OR mode the
                    ' first satisfied word returns True; in AND mode the first unsatisfied word
                    ' returns False.
                    If cPalabra.StartsWith("!") Then 'Si la palabra es negada
                        cPalabra = cPalabra.Substring(1)
                        If lOPERADOR_OR Then
                            If Not cNombre.Contains(cPalabra.ToUpper) Then Return True
                        Else
                            If cNombre.Contains(cPalabra.ToUpper) Then Return False
                        End If
                    Else
                        If lOPERADOR_OR Then
                            If cNombre.Contains(cPalabra.ToUpper) Then Return True
                        Else
                            If Not cNombre.Contains(cPalabra.ToUpper) Then Return False
                        End If
                    End If

                End If
            Loop
            ' An OR list with no satisfied word fails; an AND list with every word satisfied falls
            ' through to True.
            If lOPERADOR_OR Then Return False
        ElseIf cValor.StartsWith("**") Then
            Dim cPalabra$
            Dim iPos%
            ' '**' followed by space-separated words requires each word to appear in the name; '!'
            ' has no special meaning in this form.
            Dim cValorControlTemporal$ = cValor.Substring(2)
            Do While cValorControlTemporal <> ""
                iPos = cValorControlTemporal.IndexOf(" ")
                If iPos = -1 Then
                    cPalabra = cValorControlTemporal.Trim
                    cValorControlTemporal = ""
                Else
                    cPalabra = cValorControlTemporal.Left(iPos).Trim
                    cValorControlTemporal = cValorControlTemporal.Substring(iPos + 1).Trim
                End If
                If Not cNombre.Contains(cPalabra.ToUpper) Then Return False
            Loop
        Else
            ' Without '*' the value becomes a starts-with pattern: 'GAR' becomes 'GAR*' and
            ' matches 'GARCIA'. A value with '*' is used as the user's own pattern.
            If Not cValor.Contains("*") Then cValor = cValor & "*"      ' simula un where empieza por con visualización del ID
            Return cNombre Like cValor
        End If
        Return True
    End Function
#End Region
#Region "WhereDesdeHasta Str()"
    ''' <summary>
    ''' In-memory counterpart of WhereDesdeHasta. The value must pass the filter's "desde" control
    ''' and also its "hasta" control when one is applied and not ignored. A missing or ignored
    ''' filter passes every value.
    ''' </summary>
    Public Shared Function WhereDesdeHasta_List(oFlt As VCflt, xValor As Object,
                     nTipoDB As SqlDbType,
                    Optional xValorFinPeriodo As Object = Nothing) As Boolean
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return True   'Filtro Desactivado
        Dim nModoControlDesde As cStr2Where.eWhere
        Dim nModoControlHasta As cStr2Where.eWhere
        Dim oFltHasta As VCflt = Nothing
        ' nTipoDB is used only so that Igual on a DateTime without a time part becomes
        ' IgualSoloFecha.
        nModoControlDesde = cStr2Where.EnumFlt2Where(oFlt, nTipoDB)
        If nModoControlDesde = eWhere.Multi Then
            If Not cStr2Where.Where_List(xValor, oFlt.ControlDesdeAplicado.Filters, nModoControlDesde, False, xValorFinPeriodo) Then Return False
        Else
            If Not cStr2Where.Where_List(xValor, oFlt.ControlDesdeAplicado.Valor, nModoControlDesde, False, xValorFinPeriodo) Then Return False
        End If
        If oFlt.ControlHastaAplicado Is Nothing OrElse oFlt.ControlHastaAplicado.IsIgnored Then Return True
        oFltHasta = oFlt.ControlHastaAplicado
        ' The "hasta" part is mapped with SqlDbType.Date, so its Igual stays plain equality.
        nModoControlHasta = cStr2Where.EnumFlt2Where(oFltHasta, SqlDbType.Date)
        Return cStr2Where.Where_List(xValor, oFltHasta.Valor, nModoControlHasta, False, xValorFinPeriodo)
    End Function

    Public Shared Function WhereDesdeHastaPeriodo_List(oFlt As VCflt, xValorDesde As Object, xValorHasta As Object) As Boolean
        ' The end value is passed as xValorFinPeriodo, so every comparison in Where_List follows
        ' the period rules.
        Return WhereDesdeHasta_List(oFlt, xValorDesde, SqlDbType.Date, xValorHasta)
    End Function

#End Region
#Region "Routinas por campo Str()"
    ''' <summary>
    ''' Uses the filter's list, its single filters or its code. Code search is off because the
    ''' control already holds an ID, and a code of -1 means none was chosen, so every value passes.
    ''' </summary>
    Public Shared Function WhereFltID_List(oFlt As VCflt, xValor As Object) As Boolean
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return True
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        If nModoControl = eWhere.Lista Then
            Return cStr2Where.Where_List(xValor, oFlt.FiltroLista, nModoControl, False)
        ElseIf nModoControl = eWhere.Multi Then
            Return cStr2Where.Where_List(xValor, oFlt.Filters, nModoControl, False)
        Else
            If oFlt.Codigo <> -1 Then
                Return cStr2Where.Where_List(xValor, oFlt.Codigo, nModoControl, False)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Tests the control's text value through Where_List with code search off.
    ''' </summary>
    Public Shared Function WhereFltString_List(oFlt As VCflt, xValor As Object) As Boolean
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return True
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        Return cStr2Where.Where_List(xValor, oFlt.Valor, nModoControl, False)
    End Function
#End Region
#Region "Routinas puras para flexibilidad Str()"
    ''' <summary>
    ''' In-memory evaluator of the same filter language. It checks one value xValor against the
    ''' control value xValorControl and returns True when the value passes, or when there is nothing
    ''' to filter. Patterns use Like syntax with '*' where the SQL builders use '%'. With
    ''' xValorFinPeriodo the value is treated as a period running from xValor to xValorFinPeriodo.
    ''' </summary>
    Public Shared Function Where_List(
                              xValor As Object, xValorControl As Object,
                              Optional nModoWhere As eWhere = eWhere.None,
                              Optional lBuscarPorCodigos As Boolean = True,
                              Optional xValorFinPeriodo As Object = Nothing) As Boolean
        Dim lFinPeriodo As Boolean = (xValorFinPeriodo IsNot Nothing)
        Dim lPalabraNot As Boolean
        Dim cOperadorSql$
        Dim cPalabra$ = ""
        Dim cFiltro$ = ""
        Dim cFinPeriodo$ = ""
        If nModoWhere = eWhere.Multi Then
            If xValorControl Is Nothing OrElse DirectCast(xValorControl, List(Of VCflt.SingleFilter)).Count = 0 Then Return True
        Else
            If EstaVacio(xValorControl) AndAlso Not nModoWhere.InList(eWhere.Igual,
                                    eWhere.Distinto, eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return True
            ' For Hora, the control, the value and the period end are each reduced to five text
            ' characters. cPalabra holds the control, cFiltro the value and cFinPeriodo the end.
            If TypeOf xValorControl Is Hora Then
                cPalabra = DirectCast(xValorControl, Hora).ToString.Left(5)
                cFiltro = DirectCast(xValor, Hora).ToString.Left(5)
                cFinPeriodo = DirectCast(xValorFinPeriodo, Hora).ToString.Left(5)
            Else
                cPalabra$ = CStr(xValorControl).Trim 'Valor de filtro
            End If
        End If
        If lBuscarPorCodigos Then
            Dim iCodigo% = RutTexto.String2ID(cPalabra)
            ' A positive ID compares xValor as an integer with that ID.
            If iCodigo > 0 Then Return CInt(xValor) = iCodigo
            If cPalabra.Count(Function(cLetra) RutTexto.EsNumero(cLetra) Or "-, ".Contains(cLetra)) = cPalabra.Length Then
                ' The same code-list regex as in WhereStr; a match switches to the Codigos mode.
                Dim regex As New Regex("([0-9]+)((,|\-)([0-9]+))+")
                cPalabra = regex.Match(cPalabra).Value
                If cPalabra <> "" Then
                    nModoWhere = eWhere.Codigos
                Else
                    cPalabra$ = CStr(xValorControl).Trim 'Valor de filtro
                End If
            End If
        End If

        ' For text controls, value and pattern are uppercased and stripped of acute accents, so
        ' the comparisons below do not depend on case or on these accents. '?' and '#' are
        ' bracketed so Like treats them literally.
        If TypeOf xValorControl Is String Then
            xValor = CStr(xValor).ToUpper.Replace("Á", "A").Replace("É", "E").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
            cPalabra = cPalabra.Replace("?", "[?]")
            cPalabra = cPalabra.Replace("#", "[#]")
            cPalabra = cPalabra.ToUpper.Replace("Á", "A").Replace("É", "E").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
        End If

        ' Codigos, Lista and Multi keep their mode; only the other modes parse the text.
        If nModoWhere.InList(eWhere.Codigos, eWhere.Lista, eWhere.Multi) Then
        Else
            '  fecha, número, ID o booleano, que no empiezan por ** ni por ||, ni por && no filtra por palabras....
            If Not (TypeOf xValorControl Is String) And CInt(nModoWhere) >= 11 And CInt(nModoWhere) <= 17 Then GoTo FiltroDetectadoSalir
            If cPalabra = "''" Or cPalabra = """""" Or nModoWhere = eWhere.Vacio Then
                nModoWhere = eWhere.Vacio
            ElseIf cPalabra = "!=''" Or cPalabra = "!=""""" Or cPalabra = "!=" Then
                nModoWhere = eWhere.Distinto
                cPalabra = ""
                xValorControl = ""
            ElseIf cPalabra.StartsWith("**") Or cPalabra.Contains("||") Or cPalabra.Contains("&&") _
                Or (nModoWhere = eWhere.PorPalabras) Then
                nModoWhere = eWhere.PorPalabras
            ElseIf TypeOf xValorControl Is String Then
                ' There is no escaping step here; the '!', '*' and '=' markers are read directly
                ' from the text.
                If cPalabra.StartsWith("!") Then
                    cPalabra = cPalabra.Substring(1).Trim
                    lPalabraNot = True
                End If
                If cPalabra.StartsWith("*") Then
                    If cPalabra.EndsWith("*") Then
                        nModoWhere = If(lPalabraNot, eWhere.NoContiene, eWhere.Contiene)
                        ' Unlike the SQL builders, the stripped pattern is also trimmed.
                        cPalabra = RutTexto.LeftChar(cPalabra, "*", True).Trim
                    Else
                        nModoWhere = If(lPalabraNot, eWhere.NoAcabaEn, eWhere.AcabaEn)
                    End If
                    If cPalabra <> "" Then cPalabra = cPalabra.Substring(1).Trim
                ElseIf cPalabra.EndsWith("*") Then
                    nModoWhere = If(lPalabraNot, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                    cPalabra = RutTexto.LeftChar(cPalabra, "*", True).Trim
                ElseIf cPalabra.StartsWith("=") Then
                    nModoWhere = If(lPalabraNot, eWhere.Distinto, eWhere.Igual)
                    cPalabra = cPalabra.Substring(1).Trim
                Else
                    If nModoWhere = eWhere.None Then nModoWhere = If(lPalabraNot, eWhere.NoEmpiezaPor, eWhere.EmpiezaPor)
                End If
            ElseIf RutTexto.EsNumero(xValorControl.ToString) Then
                If nModoWhere = eWhere.None Then nModoWhere = eWhere.Igual
            End If
        End If
FiltroDetectadoSalir:
        Select Case nModoWhere
            Case eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene, eWhere.EmpiezaPor, eWhere.AcabaEn, eWhere.Contiene
                If nModoWhere.InList(eWhere.NoEmpiezaPor, eWhere.NoAcabaEn, eWhere.NoContiene) Then lPalabraNot = True
                ' Example for 'GAR': EmpiezaPor gives 'GAR*', AcabaEn gives '*GAR', and Contiene
                ' gives '*GAR*'.
                If nModoWhere.InList(eWhere.EmpiezaPor, eWhere.NoEmpiezaPor) Then
                    cPalabra = cPalabra & "*"
                ElseIf nModoWhere.InList(eWhere.AcabaEn, eWhere.NoAcabaEn) Then
                    cPalabra = "*" & cPalabra
                ElseIf nModoWhere.InList(eWhere.Contiene, eWhere.NoContiene) Then
                    cPalabra = "*" & cPalabra & "*"
                End If
                If lPalabraNot Then
                    Return Not CStr(xValor) Like cPalabra
                Else
                    Return CStr(xValor) Like cPalabra
                End If
            Case eWhere.Menor To eWhere.Distinto
                ' Same operator table as the SQL builders, chosen by the offset from Menor plus
                ' one.
                cOperadorSql = rutGeneral.Elegir(CInt(nModoWhere) - CInt(eWhere.Menor) + 1, "<", "<=", "=", "=", ">=", ">", "<>")
                If TypeOf xValorControl Is String Then
                    Select Case cOperadorSql
                        ' Text compares with VB string operators. '=' uses Like, so '*', '?' and
                        ' '#' still act as patterns.
                        Case "<" : Return CStr(xValor) < cPalabra
                        Case "<=" : Return CStr(xValor) <= cPalabra
                        Case "=" : Return CStr(xValor) Like cPalabra
                        Case ">=" : Return CStr(xValor) >= cPalabra
                        Case ">" : Return CStr(xValor) > cPalabra
                        Case "<>" : Return CStr(xValor) <> cPalabra
                    End Select
                ElseIf TypeOf xValorControl Is Date Then
                    ' Without a period, the value must fall between midnight and 23:59:59 of the
                    ' control's day. With a period, the period must start before the day ends and
                    ' end on or after the day starts.
                    If nModoWhere = eWhere.IgualSoloFecha Then
                        If lFinPeriodo Then
                            Return CDate(xValor) <= CDate(xValorControl).Date.AddHours(23).AddMinutes(59).AddSeconds(59) AndAlso CDate(xValorFinPeriodo) >= CDate(xValorControl).Date
                        Else
                            Return CDate(xValor) >= CDate(xValorControl).Date AndAlso
                                        CDate(xValor) <= CDate(xValorControl).Date.AddHours(23).AddMinutes(59).AddSeconds(59)
                        End If
                    End If
                    Select Case cOperadorSql
                        Case "<" : Return CDate(xValor) < CDate(xValorControl)
                        Case "<=" : Return CDate(xValor) <= CDate(xValorControl)
                        ' With a period, '=' requires the date to lie inside it: a period from day
                        ' 1 to day 10 matches day 5, and not day 11.
                        Case "=" : If lFinPeriodo Then Return CDate(xValor) <= CDate(xValorControl) AndAlso
                                        Not (CDate(xValorFinPeriodo) < CDate(xValorControl)) Else Return CDate(xValor) = CDate(xValorControl)
                        ' With a period, '>=' and '>' test only the period end, matching periods
                        ' still running on the date.
                        Case ">=" : If lFinPeriodo Then Return CDate(xValorFinPeriodo) >= CDate(xValorControl) Else Return CDate(xValor) >= CDate(xValorControl)
                        Case ">" : If lFinPeriodo Then Return CDate(xValorFinPeriodo) > CDate(xValorControl) Else Return CDate(xValor) > CDate(xValorControl)
                        ' With a period, '<>' requires the date to lie outside it, before the
                        ' start or after the end. Without a period, control falls to the plain
                        ' inequality on the next line.
                        Case "<>" : If lFinPeriodo Then Return CDate(xValor) > CDate(xValorControl) OrElse CDate(xValorFinPeriodo) < CDate(xValorControl)
                            Return (CDate(xValor) <> CDate(xValorControl))
                    End Select
                Else
                    If TypeOf xValorControl Is Hora Then
                        Select Case cOperadorSql
                            ' Hora compares the five-character texts as strings, with the same
                            ' period rules as dates.
                            Case "<" : Return cFiltro < cPalabra
                            Case "<=" : Return cFiltro <= cPalabra
                            Case "=" : If lFinPeriodo Then Return cFiltro <= cPalabra AndAlso
                                        Not (cFinPeriodo < cPalabra) Else Return cFiltro = cPalabra
                            Case ">=" : If lFinPeriodo Then Return cFinPeriodo >= cPalabra Else Return cFiltro >= cPalabra
                            Case ">" : If lFinPeriodo Then Return cFinPeriodo > cPalabra Else Return cFiltro > cPalabra
                            Case "<>" : If lFinPeriodo Then Return cFiltro > cPalabra OrElse cFinPeriodo < cPalabra
                                Return cFiltro <> cPalabra
                        End Select
                    Else
                        Select Case cOperadorSql
                            ' Any other value compares as a Decimal.
                            Case "<" : Return CDec(xValor) < CDec(xValorControl)
                            Case "<=" : Return CDec(xValor) <= CDec(xValorControl)
                            Case "=" : Return CDec(xValor) = CDec(xValorControl)
                            Case ">=" : Return CDec(xValor) >= CDec(xValorControl)
                            Case ">" : Return CDec(xValor) > CDec(xValorControl)
                            Case "<>" : Return CDec(xValor) <> CDec(xValorControl)
                        End Select
                    End If
                End If

            Case eWhere.Codigos
                Dim cCodigo$ = cPalabra.Trim
                Dim iPosComa%, iPosGuion%, iDesde%, iHasta%
                Dim cListaCodigosCompleta$, cListaCodigosActual$

                If cCodigo.IndexOf(",") = -1 And cCodigo.IndexOf("-") = -1 Then
                    ' A single code compares xValor with CInt of the code.
                    Return CInt(xValor) = CInt(cCodigo)
                Else
                    cListaCodigosCompleta = cCodigo

                    Do While cListaCodigosCompleta <> ""

                        iPosComa = cListaCodigosCompleta.IndexOf(",")
                        If iPosComa = -1 Then
                            cListaCodigosActual = cListaCodigosCompleta
                            cListaCodigosCompleta = ""
                        Else
                            cListaCodigosActual = cListaCodigosCompleta.Left(iPosComa).Trim
                            cListaCodigosCompleta = cListaCodigosCompleta.Substring(iPosComa + 1).Trim
                        End If

                        If cListaCodigosActual <> "" Then

                            iPosGuion = cListaCodigosActual.IndexOf("-")

                            If iPosGuion = -1 Then

                                ' The first part that matches returns True. A code of 0 is
                                ' skipped, and a range bound of 0 leaves that side open.
                                If cListaCodigosActual <> "0" Then
                                    If CInt(xValor) = CInt(cListaCodigosActual) Then Return True
                                End If
                            Else
                                iDesde = Convertir.ToInt(cListaCodigosActual.Left(iPosGuion))
                                iHasta = Convertir.ToInt(cListaCodigosActual.Substring(iPosGuion + 1))
                                If iHasta = 0 Then
                                    If CInt(xValor) >= iDesde Then Return True
                                ElseIf iDesde = 0 Then
                                    If CInt(xValor) <= iHasta Then Return True
                                Else
                                    If CInt(xValor).Between(iDesde, iHasta) Then Return True
                                End If
                            End If
                        End If
                    Loop
                    ' No part of the list matched.
                    Return False
                End If
            Case eWhere.PorPalabras
                ' Delegates to the Boolean word-search overload.
                Return FiltroPorPalabras(CStr(xValor), cPalabra)
            Case eWhere.Vacio  '  LA CONDICION DE VACIO PO UNA CONDICION POR PALABRA VACÍA '
                ' The empty value follows the control's type: '' for text, the sentinel date for
                ' dates, 0 for numbers.
                If TypeOf xValorControl Is String Then
                    Return (CStr(xValor) = "")
                ElseIf TypeOf xValorControl Is Date Then
                    Return (CDate(xValor) = #1/1/1753#)
                ElseIf RutTexto.EsNumero(xValorControl.ToString) Then
                    Return (CDec(xValor) = 0)
                End If
            Case eWhere.Lista
                If cPalabra.StartsWith("@SUBQUERY=") Then
                    ' The subquery runs through PublicGlobalInstances.DatabaseAccess.ReturnLstInt
                    ' on each call, so filtering many rows runs it once per row.
                    Return PublicGlobalInstances.DatabaseAccess.ReturnLstInt(cPalabra.Substring(10), False).Contains(CInt(xValor))
                Else
                    ' A quoted list compares the value as text against each unquoted part;
                    ' otherwise each part is converted with CInt.
                    If cPalabra.Contains("'") Then
                        For Each codigo As String In cPalabra.Split(","c) ' Datasplit no trabaja bien
                            If CStr(xValor) = codigo.Trim.Trim("'"c) Then Return True
                        Next
                    Else
                        For Each codigo As String In cPalabra.Split(","c) ' Datasplit no trabaja bien
                            If CInt(xValor) = CInt(codigo.Trim) Then Return True
                        Next
                    End If
                End If
                Return False
            Case eWhere.Multi
                ' The value is converted to Decimal once. The first filter whose minimum and
                ' maximum both hold returns True, and a part that is not set counts as satisfied.
                Dim numControl As Decimal = CDec(xValor)
                For Each singleFilter As VCflt.SingleFilter In DirectCast(xValorControl, List(Of VCflt.SingleFilter))
                    Dim lCumpleCondicionMin As Boolean = True
                    Dim lCumpleCondicionMax As Boolean = True
                    Select Case singleFilter.FiltroMin
                        Case VCflt.eTipoFiltro.Igual
                            lCumpleCondicionMin = (numControl = singleFilter.Min)
                        Case VCflt.eTipoFiltro.Mayor
                            lCumpleCondicionMin = (numControl > singleFilter.Min)
                        Case VCflt.eTipoFiltro.MayorIgual
                            lCumpleCondicionMin = (numControl >= singleFilter.Min)
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    Select Case singleFilter.FiltroMax
                        Case VCflt.eTipoFiltro.None
                            'Sólo compruebo el mínimo
                        Case VCflt.eTipoFiltro.Menor
                            lCumpleCondicionMax = (numControl < singleFilter.Max)
                        Case VCflt.eTipoFiltro.MenorIgual
                            lCumpleCondicionMax = (numControl <= singleFilter.Max)
                        Case Else
                            If Aplicacion.IsDebug Then Stop
                    End Select
                    If lCumpleCondicionMin AndAlso lCumpleCondicionMax Then Return True
                Next
                Return False
            Case Else
                Debug.Print("Str2Where: Modo no soportado")
                If Aplicacion.IsDebug Then Stop
        End Select
        ' Reached only when a case ends without returning, such as Vacio for a control that is
        ' neither text, date nor numeric, or an unsupported mode. The value is then kept.
        If Aplicacion.IsDebug Then Stop ' Esto no debería ocurrir nunca
        Return True
    End Function

    ''' <summary>
    ''' Turns a word-search text into a cSentencia. Each word becomes a contains LIKE ('%word%')
    ''' with no escape character, wrapped in cNot when it starts with '!'. Any '||' joins all words
    ''' with cOR and splits only on '||'; otherwise '&amp;&amp;' splits and cAND joins. Without
    ''' either, blanks split and the words are ANDed. Example: '**rojo !azul' gives AND(LIKE
    ''' '%rojo%', NOT LIKE '%azul%').
    ''' </summary>
    Private Shared Function FiltroPorPalabras(oExpresion As cSentencia, cTextoBuscado As String) As cSentencia

        Dim lPalabra$, iPos%
        Dim lstWhere As New List(Of cSentencia)
        ' The '**' marker only selects word search and is not part of any word.
        If cTextoBuscado.StartsWith("**") Then cTextoBuscado = cTextoBuscado.Substring(2)
        If cTextoBuscado.Contains("||") OrElse cTextoBuscado.Contains("&&") Then
            Dim lOR As Boolean = cTextoBuscado.Contains("||")
            Do While cTextoBuscado <> ""
                iPos = cTextoBuscado.IndexOf(If(lOR, "||", "&&"))
                If iPos = -1 Then
                    lPalabra = cTextoBuscado.Trim
                    cTextoBuscado = ""
                Else
                    lPalabra = cTextoBuscado.Left(iPos).Trim
                    cTextoBuscado = cTextoBuscado.Substring(iPos + 2).Trim
                End If
                If lPalabra <> "" Then
                    If lPalabra.StartsWith("!") Then 'Si la palabra es negada
                        lPalabra = lPalabra.Substring(1)
                        lPalabra = "%" & lPalabra & "%"
                        lstWhere.Add(New cNot(oExpresion.COMO(lPalabra, "")))
                    Else
                        lPalabra = "%" & lPalabra & "%"
                        lstWhere.Add(oExpresion.COMO(lPalabra, ""))
                    End If
                End If
            Loop
            If lstWhere.Count = 0 Then Return True
            If lOR Then
                Return New cOR(lstWhere.ToArray)
            Else
                Return New cAND(lstWhere.ToArray)
            End If
        Else
            Do While cTextoBuscado <> ""
                iPos = cTextoBuscado.IndexOf(" ")
                If iPos = -1 Then
                    lPalabra = cTextoBuscado.Trim
                    cTextoBuscado = ""
                Else
                    lPalabra = cTextoBuscado.Left(iPos).Trim
                    cTextoBuscado = cTextoBuscado.Substring(iPos + 1).Trim
                End If
                If lPalabra <> "" Then
                    If lPalabra.StartsWith("!") Then 'Si la palabra es negada
                        lPalabra = lPalabra.Substring(1)
                        lPalabra = "%" & lPalabra & "%"
                        lstWhere.Add(New cNot(oExpresion.COMO(lPalabra, "")))
                    Else
                        lPalabra = "%" & lPalabra & "%"
                        lstWhere.Add(oExpresion.COMO(lPalabra, ""))
                    End If
                End If
            Loop
            ' A text with no words gives Nothing, so the caller adds no condition.
            If lstWhere.Count = 0 Then Return Nothing
            Return New cAND(lstWhere.ToArray)
        End If
    End Function

    ''' <summary>
    ''' In-memory counterpart used by Where_List: the same splitting and '!' rules, with '*word*'
    ''' patterns matched by Like on uppercased text. In OR mode the first satisfied word returns
    ''' True and no match returns False. In AND and blank-separated modes the first unsatisfied word
    ''' returns False. Empty text returns True.
    ''' </summary>
    Private Shared Function FiltroPorPalabras(cValor As String, cValorControl As String) As Boolean

        Dim cPalabra$, iPos%
        If cValorControl.StartsWith("**") Then cValorControl = cValorControl.Substring(2)
        If cValorControl.Contains("||") OrElse cValorControl.Contains("&&") Then
            Dim lOR As Boolean = cValorControl.Contains("||")
            Do While cValorControl <> ""
                iPos = cValorControl.IndexOf(If(lOR, "||", "&&"))
                If iPos = -1 Then
                    cPalabra = cValorControl.Trim
                    cValorControl = ""
                Else
                    cPalabra = cValorControl.Left(iPos).Trim
                    cValorControl = cValorControl.Substring(iPos + 2).Trim
                End If
                If cPalabra <> "" Then
                    If cPalabra.StartsWith("!") Then 'Si la palabra es negada
                        cPalabra = cPalabra.Substring(1)
                        cPalabra = "*" & cPalabra & "*"
                        If lOR Then
                            If Not cValor.ToUpper Like cPalabra.ToUpper Then Return True
                        Else
                            If cValor.ToUpper Like cPalabra.ToUpper Then Return False
                        End If
                    Else
                        cPalabra = "*" & cPalabra & "*"
                        If lOR Then
                            If cValor.ToUpper Like cPalabra.ToUpper Then Return True
                        Else
                            If Not cValor.ToUpper Like cPalabra.ToUpper Then Return False
                        End If
                    End If
                End If
            Loop
            If lOR Then Return False
        Else
            Do While cValorControl <> ""
                iPos = cValorControl.IndexOf(" ")
                If iPos = -1 Then
                    cPalabra = cValorControl.Trim
                    cValorControl = ""
                Else
                    cPalabra = cValorControl.Left(iPos).Trim
                    cValorControl = cValorControl.Substring(iPos + 1).Trim
                End If
                If cPalabra <> "" Then
                    If cPalabra.StartsWith("!") Then 'Si la palabra es negada
                        cPalabra = cPalabra.Substring(1)
                        cPalabra = "*" & cPalabra & "*"
                        If cValor.ToUpper Like cPalabra.ToUpper Then Return False
                    Else
                        cPalabra = "*" & cPalabra & "*"
                        If Not cValor.ToUpper Like cPalabra.ToUpper Then Return False
                    End If
                End If
            Loop
        End If
        Return True
    End Function

    ''' <summary>
    ''' Text counterpart used by the text WhereStr. It writes into cFiltroPorPalabras a group of
    ''' '(field) LIKE N...' terms, NOT for '!' words, joined by OR or AND as in the other overloads.
    ''' It returns True when a group was built. Words are quoted through Comillas(True) as they
    ''' stand; this method adds no '%' itself.
    ''' </summary>
    Private Shared Function FiltroPorPalabras(cCampo$, cTextoBuscado$, ByRef cFiltroPorPalabras$) As Boolean

        Dim cPalabra$, iPos%
        cFiltroPorPalabras = ""
        If cTextoBuscado.StartsWith("**") Then cTextoBuscado = cTextoBuscado.Substring(2)
        If cTextoBuscado.Contains("||") OrElse cTextoBuscado.Contains("&&") Then
            Dim lOR As Boolean = cTextoBuscado.Contains("||")
            Do While cTextoBuscado <> ""
                iPos = cTextoBuscado.IndexOf(If(lOR, "||", "&&"))
                If iPos = -1 Then
                    cPalabra = cTextoBuscado.Trim
                    cTextoBuscado = ""
                Else
                    cPalabra = cTextoBuscado.Left(iPos).Trim
                    cTextoBuscado = cTextoBuscado.Substring(iPos + 2).Trim
                End If
                If cPalabra <> "" Then
                    If cPalabra.StartsWith("!") Then 'Si la palabra es negada
                        cPalabra = cPalabra.Substring(1)
                        cFiltroPorPalabras = cFiltroPorPalabras & "(NOT (" & cCampo & ") LIKE N" & cPalabra.Comillas(True) & ")" & If(lOR, " OR ", " AND ")
                    Else
                        cFiltroPorPalabras = cFiltroPorPalabras & "((" & cCampo & ") LIKE N" & cPalabra.Comillas(True) & ")" & If(lOR, " OR ", " AND ")
                    End If
                End If
            Loop
            ' The loop leaves a trailing joiner; the characters removed depend on it, 4 for ' OR '
            ' and 5 for ' AND '.
            cFiltroPorPalabras = cFiltroPorPalabras.Left(cFiltroPorPalabras.Length - If(cFiltroPorPalabras.EndsWith(" OR "), 4, 5))
            If cFiltroPorPalabras <> "" Then cFiltroPorPalabras = " (" & cFiltroPorPalabras & ")"
        Else
            Do While cTextoBuscado <> ""
                iPos = cTextoBuscado.IndexOf(" ")
                If iPos = -1 Then
                    cPalabra = cTextoBuscado.Trim
                    cTextoBuscado = ""
                Else
                    cPalabra = cTextoBuscado.Left(iPos).Trim
                    cTextoBuscado = cTextoBuscado.Substring(iPos + 1).Trim
                End If
                If cPalabra <> "" Then
                    If cPalabra.StartsWith("!") Then 'Si la palabra es negada
                        cPalabra = cPalabra.Substring(1)
                        cFiltroPorPalabras = cFiltroPorPalabras & " AND (NOT (" & cCampo & ") LIKE N" & cPalabra.Comillas(True) & ")"
                    Else
                        cFiltroPorPalabras = cFiltroPorPalabras & " AND ((" & cCampo & ") LIKE N" & cPalabra.Comillas(True) & ")"
                    End If
                End If
            Loop
            ' Each term begins with ' AND ', and Substring(5) drops the first. Example: '**rojo
            ' azul' gives two LIKE terms joined by AND inside ' (...)'.
            If cFiltroPorPalabras <> "" Then cFiltroPorPalabras = " (" & cFiltroPorPalabras.Substring(5) & ")"
        End If
        Return (cFiltroPorPalabras <> "")
    End Function
#End Region

    ''' <summary>
    ''' With nBit 0 the field must equal nValor. Otherwise bit nBit is tested: nValor 1 requires it
    ''' set (&gt; 0), any other value requires it clear (= 0). Example: nBit 4 with nValor 1 gives '
    ''' AND (IsNull(F,0) &amp; 4) &gt; 0'.
    ''' </summary>
    Public Shared Function WhereCheckBox(cCampo$, nValor%, nBit%,
                    Optional lPrimer As Boolean = False, Optional lOr As Boolean = False, Optional lQuitarAND As Boolean = False) As String

        If nBit = 0 Then
            WhereCheckBox = " AND IsNull(" & cCampo & ",0) = " & nValor
        Else
            ' With lOr, the first call (lPrimer) opens ' AND ((' and later calls add ' OR (', so
            ' the caller must close the outer parenthesis after the last call.
            WhereCheckBox = If(lOr, If(lPrimer, " AND ((", " OR ("), " AND (") _
                            & "IsNull(" & cCampo & ",0) & " & nBit & ")" & If(nValor = 1, " > 0", " = 0")
        End If
        ' ' AND ' is removed only when present, so OR continuation pieces keep their ' OR '.
        If WhereCheckBox.StartsWith(" AND ") And lQuitarAND Then WhereCheckBox = WhereCheckBox.Substring(5)
    End Function

    ''' <summary>
    ''' Expression form of the same choice through IGUAL, BIT_ACTIVO and BIT_INACTIVO, without OR
    ''' grouping.
    ''' </summary>
    Public Shared Function WhereCheckBox(oExpresion As cSentencia, nValor%, nBit%) As cSentencia

        If nBit = 0 Then
            Return oExpresion.IGUAL(nValor)
        Else
            Return If(nValor = 1, oExpresion.BIT_ACTIVO(nBit), oExpresion.BIT_INACTIVO(nBit))
        End If
    End Function

    ''' <summary>
    ''' nValor is a mask of checked boxes, and 0 means none are checked, so there is no condition.
    ''' AND mode requires every mask bit to be set, other modes any of them. Example: mask 5 gives
    ''' '( IsNull(F,0) &amp; 5) = 5' in AND mode, or '&gt; 0' otherwise.
    ''' </summary>
    Public Shared Function WhereGroupCheckBox(cCampo As String, nValor%, nModo As VCgroup.eModoFiltro,
                    Optional lQuitarAND As Boolean = False) As String

        If nValor = 0 Then Return ""
        If nModo = VCgroup.eModoFiltro.AND Then
            WhereGroupCheckBox = " AND ( IsNull(" & cCampo & ",0) & " & nValor & ") = " & nValor
        Else
            WhereGroupCheckBox = " AND ( IsNull(" & cCampo & ",0) & " & nValor & ") > 0"
        End If
        If lQuitarAND Then WhereGroupCheckBox = WhereGroupCheckBox.Substring(5)
    End Function

    ''' <summary>
    ''' BITS_ACTIVOS requires every bit of the mask; the other mode passes the whole mask to
    ''' BIT_ACTIVO.
    ''' </summary>
    Public Shared Function WhereGroupCheckBox(oExpresion As cSentencia, nValor%, nModo As VCgroup.eModoFiltro) As cSentencia

        If nValor = 0 Then Return Nothing
        If nModo = VCgroup.eModoFiltro.AND Then
            Return oExpresion.BITS_ACTIVOS(nValor)
        Else
            Return oExpresion.BIT_ACTIVO(nValor)
        End If
    End Function

    Public Shared Function WhereGroupCheckBox(oExpresion As cSentencia, oGroupBox As VCgroup) As cSentencia
        ' Reads the mask and the mode from the group control.
        Return WhereGroupCheckBox(oExpresion, oGroupBox.GetInt, oGroupBox.ModoFiltro)
    End Function

    ''' <summary>
    ''' Takes the bit before the value, the reverse of WhereCheckBox. 0 requires the bit clear and 1
    ''' requires it set; any other value, the third state, gives no condition.
    ''' </summary>
    Public Shared Function WhereTriState(cCampo$, nBit%, nValor%,
                    Optional lQuitarAND As Boolean = False) As String

        If nValor = 0 Then
            WhereTriState = " AND ( IsNull(" & cCampo & ",0) & " & nBit & ") = 0"
        ElseIf nValor = 1 Then
            WhereTriState = " AND ( IsNull(" & cCampo & ",0) & " & nBit & ") <> 0"
        Else
            WhereTriState = ""
        End If
        If WhereTriState <> "" And lQuitarAND Then WhereTriState = WhereTriState.Substring(5)
    End Function

    ''' <summary>
    ''' Expression form: any third state returns Nothing.
    ''' </summary>
    Public Shared Function WhereTriState(oExpresion As cSentencia, nBit%, nValor%) As cSentencia

        If nValor = 0 Then
            Return oExpresion.BIT_INACTIVO(nBit)
        ElseIf nValor = 1 Then
            Return oExpresion.BIT_ACTIVO(nBit)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a LIKE pattern for a field that holds several values separated by ChrW(29). The
    ''' column number is what RutTexto.RightChar returns for the control name and '_'. For column 3
    ''' and value x, the pattern is '%' sep '%' sep '%x%' sep '%', skipping two fields before the
    ''' value. A column of 0 or less leaves just '%'.
    ''' </summary>
    Public Shared Function WhereDatosAux(cCampo$, cControlName$, cValor$,
                    Optional lQuitarAND As Boolean = False) As String
        Dim cPatron$ = ""
        Dim iColumna% = RutTexto.RightChar(cControlName, "_")
        For I As Integer = 0 To iColumna - 1
            If I = iColumna - 1 Then
                cPatron = cPatron & "%" & cValor & "%" & ChrW(29)
            Else
                cPatron = cPatron & "%" & ChrW(29)
            End If
        Next
        cPatron = cPatron & "%"
        Return (If(lQuitarAND, "", " AND ") & cCampo & " LIKE N" & cPatron.Comillas)
    End Function

#Region "Str2Where"
    ''' <summary>
    ''' Maps the control's applied filter kind to eWhere one to one. Neutro becomes None, so the
    ''' value's own markers decide. Igual becomes IgualSoloFecha only for DateTime columns whose
    ''' mask has no time, so a date-only entry matches the whole day. An unknown kind shows a
    ''' message and returns None.
    ''' </summary>
    Public Shared Function EnumFlt2Where(oFlt As VCflt, Optional nTipoFecha As SqlDbType = SqlDbType.Date) As cStr2Where.eWhere
        Select Case oFlt.TipoFiltroAplicado
            Case VCflt.eTipoFiltro.Neutro : Return cStr2Where.eWhere.None
            Case VCflt.eTipoFiltro.EmpiezaPor : Return cStr2Where.eWhere.EmpiezaPor
            Case VCflt.eTipoFiltro.NoEmpiezaPor : Return cStr2Where.eWhere.NoEmpiezaPor
            Case VCflt.eTipoFiltro.AcabaEn : Return cStr2Where.eWhere.AcabaEn
            Case VCflt.eTipoFiltro.NoAcabaEn : Return cStr2Where.eWhere.NoAcabaEn
            Case VCflt.eTipoFiltro.Contiene : Return cStr2Where.eWhere.Contiene
            Case VCflt.eTipoFiltro.NoContiene : Return cStr2Where.eWhere.NoContiene
            Case VCflt.eTipoFiltro.Distinto : Return cStr2Where.eWhere.Distinto
            Case VCflt.eTipoFiltro.PorPalabras : Return cStr2Where.eWhere.PorPalabras
            Case VCflt.eTipoFiltro.Lista : Return cStr2Where.eWhere.Lista
            Case VCflt.eTipoFiltro.Igual
                If nTipoFecha = SqlDbType.DateTime Then
                    If Not oFlt.MaskInfo.HasTime Then Return cStr2Where.eWhere.IgualSoloFecha
                End If
                Return cStr2Where.eWhere.Igual

            Case VCflt.eTipoFiltro.Mayor : Return cStr2Where.eWhere.Mayor
            Case VCflt.eTipoFiltro.MayorIgual : Return cStr2Where.eWhere.MayorIgual
            Case VCflt.eTipoFiltro.Menor : Return cStr2Where.eWhere.Menor
            Case VCflt.eTipoFiltro.MenorIgual : Return cStr2Where.eWhere.MenorIgual
            Case VCflt.eTipoFiltro.Multi : Return cStr2Where.eWhere.Multi
            Case Else
                RutTexto.OK_Message("Comprobar EnumFlt2Where", "Información", 1, 2)
                Return cStr2Where.eWhere.None
        End Select
    End Function

#Region "WhereDesdeHasta valor Cadena"
    ''' <summary>
    ''' Builds text from the filter's "desde" control and, when present and not ignored, its "hasta"
    ''' control. Both pieces start with ' AND ' and are concatenated, so both must hold. An empty
    ''' cFldID and lBuscarPorCodigos False keep values from being read as record IDs.
    ''' </summary>
    Public Shared Function WhereDesdeHasta(oFlt As VCflt, cCampo$,
                        nTipoDB As SqlDbType, Optional lQuitarAND As Boolean = False) As String
        Dim nModoControlDesde As cStr2Where.eWhere
        Dim nModoControlHasta As cStr2Where.eWhere
        Dim oFltHasta As VCflt = Nothing
        Dim cWhereDesde$ = ""
        Dim cWhereHasta$ = ""
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return ""   'Filtro Desactivado
        If Not oFlt.IsIgnored Then
            nModoControlDesde = cStr2Where.EnumFlt2Where(oFlt, nTipoDB)
            If nModoControlDesde = eWhere.Multi Then
                cWhereDesde = cStr2Where.WhereStr(cCampo, oFlt.ControlDesdeAplicado.Filters, "", nModoControlDesde, False)
            Else
                cWhereDesde = cStr2Where.WhereStr(cCampo, oFlt.ControlDesdeAplicado.Valor, "", nModoControlDesde, False)
            End If
        End If
        If oFlt.ControlHastaAplicado Is Nothing Then
            cWhereHasta = ""
        Else
            oFltHasta = oFlt.ControlHastaAplicado
            If Not oFltHasta.IsIgnored Then
                ' The "hasta" part is mapped with SqlDbType.Date, so its Igual never becomes
                ' IgualSoloFecha.
                nModoControlHasta = cStr2Where.EnumFlt2Where(oFltHasta, SqlDbType.Date)
                cWhereHasta = cStr2Where.WhereStr(cCampo, oFltHasta.Valor, "", nModoControlHasta, False)
            End If
        End If
        ' Substring(5) removes only the first ' AND ' of the joined text.
        If lQuitarAND AndAlso (cWhereDesde & cWhereHasta) <> "" Then
            Return (cWhereDesde & cWhereHasta).Substring(5)
        Else
            Return cWhereDesde & cWhereHasta
        End If
    End Function

    ''' <summary>
    ''' Expression form of the same pairing. The two parts are combined with cAND when both exist;
    ''' otherwise whichever exists is returned, or Nothing.
    ''' </summary>
    Public Shared Function WhereDesdeHasta(oFlt As VCflt, oExpresion As cSentencia,
                        nTipoDB As SqlDbType, Optional oExpresionFinPeriodo As cSentencia = Nothing) As cSentencia
        Dim nModoControlDesde As cStr2Where.eWhere
        Dim nModoControlHasta As cStr2Where.eWhere
        Dim oFltHasta As VCflt = Nothing
        Dim oWhereDesde As cSentencia = Nothing
        Dim oWhereHasta As cSentencia = Nothing
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return Nothing   'Filtro Desactivado
        If Not oFlt.IsIgnored Then
            nModoControlDesde = cStr2Where.EnumFlt2Where(oFlt, nTipoDB)
            If nModoControlDesde = eWhere.Multi Then
                oWhereDesde = cStr2Where.WhereStr(oExpresion, oFlt.ControlDesdeAplicado.Filters,, nModoControlDesde, False, oExpresionFinPeriodo)
            Else
                ' Reads ValorObject where the text overload reads Valor, and passes
                ' oExpresionFinPeriodo on to both parts.
                oWhereDesde = cStr2Where.WhereStr(oExpresion, oFlt.ControlDesdeAplicado.ValorObject,, nModoControlDesde, False, oExpresionFinPeriodo)
            End If
        End If
        If oFlt.ControlHastaAplicado Is Nothing Then
            oWhereHasta = Nothing
        Else
            oFltHasta = oFlt.ControlHastaAplicado
            If Not oFltHasta.IsIgnored Then
                nModoControlHasta = cStr2Where.EnumFlt2Where(oFltHasta, SqlDbType.Date)
                oWhereHasta = cStr2Where.WhereStr(oExpresion, oFltHasta.ValorObject,, nModoControlHasta, False, oExpresionFinPeriodo)
            End If
        End If
        If oWhereDesde Is Nothing And oWhereHasta Is Nothing Then
            Return Nothing
        ElseIf oWhereDesde IsNot Nothing And oWhereHasta Is Nothing Then
            Return oWhereDesde
        ElseIf oWhereDesde Is Nothing And oWhereHasta IsNot Nothing Then
            Return oWhereHasta
        Else
            Return New cAND(oWhereDesde, oWhereHasta)
        End If
    End Function

    Public Shared Function WhereDesdeHastaPeriodo(oFlt As VCflt, oExpresionDesde As cSentencia, oExpresionHasta As cSentencia) As cSentencia
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return Nothing   'Filtro Desactivado
        ' oExpresionHasta becomes the period end for every comparison in both parts.
        Return WhereDesdeHasta(oFlt, oExpresionDesde, SqlDbType.Date, oExpresionHasta)
    End Function

#End Region
#Region "Routinas por campo"
    ''' <summary>
    ''' Chooses the filter's list, its single filters or its code, with ID detection off. A code of
    ''' -1 gives '', and an ignored filter gives Nothing.
    ''' </summary>
    Public Shared Function WhereFltID(oFlt As VCflt, cCampo As String, Optional lQuitarAND As Boolean = False) As String
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return Nothing
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        If nModoControl = eWhere.Lista Then
            Return cStr2Where.WhereStr(cCampo, oFlt.FiltroLista, cFldID:="", nModo:=nModoControl, lBuscarPorCodigos:=False, lQuitarAND:=lQuitarAND)
        ElseIf nModoControl = eWhere.Multi Then
            Return cStr2Where.WhereStr(cCampo, oFlt.Filters, cFldID:="", nModo:=nModoControl, lBuscarPorCodigos:=False, lQuitarAND:=lQuitarAND)
        Else
            If oFlt.Codigo <> -1 Then
                Return cStr2Where.WhereStr(cCampo, oFlt.Codigo, cFldID:="", nModo:=nModoControl, lBuscarPorCodigos:=False, lQuitarAND:=lQuitarAND)
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Expression form of the same choice; a code of -1 gives Nothing.
    ''' </summary>
    Public Shared Function WhereFltID(oFlt As VCflt, oExpresion As cSentencia) As cSentencia
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return Nothing
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        If nModoControl = eWhere.Lista Then
            Return cStr2Where.WhereStr(oExpresion, oFlt.FiltroLista, nModo:=nModoControl, lBuscarPorCodigos:=False)
        ElseIf nModoControl = eWhere.Multi Then
            Return cStr2Where.WhereStr(oExpresion, oFlt.Filters, nModo:=nModoControl, lBuscarPorCodigos:=False)
        Else
            If oFlt.Codigo <> -1 Then
                Return cStr2Where.WhereStr(oExpresion, oFlt.Codigo, nModo:=nModoControl, lBuscarPorCodigos:=False)
            End If
        End If
        Return Nothing
    End Function

    Public Shared Function WhereFltString(oFlt As VCflt, cCampo As String, Optional lQuitarAND As Boolean = False) As String
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return ""
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        ' Passes the control's text with ID detection off and an empty ID field name.
        Return cStr2Where.WhereStr(cCampo, oFlt.Valor, cFldID:="", nModo:=nModoControl, lBuscarPorCodigos:=False, lQuitarAND:=lQuitarAND)
    End Function

    Public Shared Function WhereFltString(oFlt As VCflt, oExpresion As cSentencia) As cSentencia
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return Nothing
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        ' Expression form; the text goes through the same marker parsing.
        Return cStr2Where.WhereStr(oExpresion, oFlt.Valor, nModo:=nModoControl, lBuscarPorCodigos:=False)
    End Function

    Public Shared Function WhereFltCCC(oFlt As VCflt, cCampo As String, Optional lQuitarAND As Boolean = False) As String
        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return ""
        ' Blanks and '*' become '^', which WhereStr turns into the single-character LIKE wildcard
        ' after escaping. Example: '12 34*' with no mode becomes '12^34^', then EmpiezaPor
        ' '12_34_%'. A value made only of blanks and stars is cleared to ''.
        Dim cCCC$ = oFlt.GetStr
        cCCC = cCCC.Replace(" ", "^")
        cCCC = cCCC.Replace("*", "^")
        If cCCC.Replace("^", "") = "" Then cCCC = ""
        ' Arguments are positional: 'evnevioID' as the ID field, the mapped mode, code search off,
        ' then lQuitarAND.
        Return cStr2Where.WhereStr(cCampo, cCCC, "evnevioID", cStr2Where.EnumFlt2Where(oFlt), False, lQuitarAND)
    End Function

    Public Shared Function WhereCCC(oGet As IVCtxt, oExpresion As cSentencia) As cSentencia
        ' Same blank and star conversion. The forced Igual on a string reaches COMO, so '12 34'
        ' becomes '12_34' and matches any five-character value with 12 at the start and 34 at the
        ' end. Blank text returns Nothing.
        Dim cCCC$ = oGet.GetStr
        If cCCC.Trim = "" Then Return Nothing
        cCCC = cCCC.Replace(" ", "^")
        cCCC = cCCC.Replace("*", "^")
        If cCCC.Replace("^", "") = "" Then cCCC = ""
        Return cStr2Where.WhereStr(oExpresion, cCCC, Nothing, eWhere.Igual, False)
    End Function

    Public Shared Function WhereCodigos(cValor As String, oExpresion As cSentencia,
                    Optional lCampoCodigosIsSting As Boolean = False) As cSentencia
        If cValor = "" Then Return Nothing
        ' The value is parsed directly in the Codigos mode, without the code-list regex, so any
        ' list text reaches that branch as typed.
        Return cStr2Where.WhereStr(oExpresion, cValor, nModo:=eWhere.Codigos, lBuscarPorCodigos:=False, lModoWhereCodigosCampoTexto:=lCampoCodigosIsSting)
    End Function

    ''' <summary>
    ''' Repeats the emptiness checks of WhereStr on the value that WhereFltID or WhereFltString
    ''' would use, to tell whether the filter would produce a condition.
    ''' </summary>
    Public Shared Function HayFiltroEnFlt(oFlt As VCflt,
                            Optional oFieldID As cAliasSQL = Nothing,
                            Optional lBuscarPorCodigos As Boolean = True,
                            Optional oExpresionFinPeriodo As cSentencia = Nothing,
                            Optional lModoWhereCodigosCampoTexto As Boolean = False) As Boolean

        'Devuelve si hay o no filtro en el filtro actual.
        'sirve para comprobar si se ha definido el filtro actual

        If oFlt Is Nothing OrElse oFlt.IsIgnored Then Return False 'Filtro Desactivado
        Dim nModoControl As cStr2Where.eWhere = cStr2Where.EnumFlt2Where(oFlt, SqlDbType.Date)
        Dim xFltValor As Object
        If nModoControl = eWhere.Lista Then
            xFltValor = oFlt.FiltroLista
        ElseIf nModoControl = eWhere.Multi Then
            xFltValor = oFlt.Filters
        Else
            ' When bit 2 or bit 32 of Zonas is set, the code is used as the value, and a code of
            ' -1 counts as no filter.
            If (oFlt.Zonas And 2) > 0 Or (oFlt.Zonas And 32) > 0 Then
                If oFlt.Codigo <> -1 Then
                    xFltValor = oFlt.Codigo
                Else
                    Return False
                End If
            Else
                xFltValor = oFlt.Valor
            End If
        End If

        If nModoControl = eWhere.Multi Then
            If xFltValor Is Nothing OrElse DirectCast(xFltValor, List(Of VCflt.SingleFilter)).Count = 0 Then Return False
        Else
            If EstaVacio(xFltValor) AndAlso Not nModoControl.InList(eWhere.Igual,
                                    eWhere.Distinto, eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return False
            If TypeOf xFltValor Is Date AndAlso EstaVacio(xFltValor) _
                AndAlso nModoControl.InList(eWhere.Mayor, eWhere.MayorIgual, eWhere.Menor, eWhere.MenorIgual) Then Return False
        End If
        Return True
    End Function
#End Region
#End Region


End Class
