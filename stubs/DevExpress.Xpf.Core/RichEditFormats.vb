' Stand-in for DevExpress 19.1's rich edit importers and exporters: plain text to and from RTF, HTML, MHT and WordML.
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace DevExpress.XtraRichEdit.API.Native

    ''' <summary>Reads the text out of each format, and writes plain text (paragraph per line) in each.</summary>
    Public NotInheritable Class RichEditFormats

        ''' <summary>
        ''' The RTF and HTML writers below take the font and size as arguments, and TextToWordML
        ''' takes none; all of them write one paragraph per line of plain text and no formatting of
        ''' their own, unlike the RichEdit exporters, which write the document's run and paragraph
        ''' formatting.
        ''' </summary>
        Private Sub New()
        End Sub

        ' RTF groups whose content is not document text.
        Private Shared ReadOnly aDestinosRtf As New HashSet(Of String)({"fonttbl", "colortbl", "stylesheet", "info", "pict", "object",
            "header", "footer", "headerl", "headerr", "headerf", "footerl", "footerr", "footerf", "listtable", "listoverridetable",
            "rsidtbl", "generator", "xmlnstbl", "themedata", "colorschememapping", "datastore", "latentstyles", "pgdsctbl",
            "filetbl", "revtbl", "fldinst", "footnote", "annotation", "bkmkstart", "bkmkend", "nonshppict"})

        Private Shared Function Lineas(cTexto As String) As String()
            Return Regex.Split(If(cTexto, ""), "\r\n|\r|\n")
        End Function

        ''' <summary>The code page's encoding; Latin-1 where the runtime has no such code page (.NET without its code pages provider).</summary>
        Private Shared Function CodePage(nCodePage As Integer) As Encoding
            Try
                Return Encoding.GetEncoding(nCodePage)
            Catch ex As NotSupportedException
                Return Encoding.GetEncoding(28591)
            Catch ex As ArgumentException
                Return Encoding.GetEncoding(28591)
            End Try
        End Function

        Public Shared Function TextToRtf(cTexto As String, cFuente As String, nTamaño As Single?) As String
            Dim sb As New StringBuilder()
            sb.Append("{\rtf1\ansi\ansicpg1252\deff0\uc1{\fonttbl{\f0\fnil ").Append(If(cFuente, "Calibri")).Append(";}}")
            sb.Append("\pard\plain\f0\fs").Append(CInt(Math.Round(If(nTamaño, 11.0F) * 2)))
            Dim aLineas = Lineas(cTexto)
            For n = 0 To aLineas.Length - 1
                If n > 0 Then sb.Append("\par")
                sb.Append(" ")
                For Each c As Char In aLineas(n)
                    Select Case c
                        Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(c)
                        Case ControlChars.Tab : sb.Append("\tab ")
                        Case Else
                            If AscW(c) < 128 Then
                                sb.Append(c)
                            Else
                                sb.Append("\u").Append(CShort(If(AscW(c) > Short.MaxValue, AscW(c) - 65536, AscW(c)))).Append("?")
                            End If
                    End Select
                Next
            Next
            Return sb.Append("\par}").ToString()
        End Function

        ''' <summary>The text of an RTF document: paragraphs and line breaks as CR LF, the last paragraph mark left out.</summary>
        Public Shared Function RtfToText(cRtf As String) As String
            ' Only the text is kept: fonts, sizes, colors and pictures are dropped, and table
            ' cells and rows come out as tabs and line breaks. The RichEdit RTF importer keeps
            ' these as document formatting and structure.
            If String.IsNullOrEmpty(cRtf) Then Return ""
            Dim sb As New StringBuilder()
            Dim oPila As New Stack(Of Tuple(Of Boolean, Integer))
            Dim lSaltar As Boolean = False
            Dim nUc As Integer = 1
            Dim nPorSaltar As Integer = 0           ' fallback characters still to skip after \uN
            Dim oCodificacion As Encoding = CodePage(1252)
            Dim i As Integer = 0
            Dim Emitir = Sub(cAñadir As String)
                             If nPorSaltar > 0 Then
                                 nPorSaltar -= 1
                             ElseIf Not lSaltar Then
                                 sb.Append(cAñadir)
                             End If
                         End Sub
            While i < cRtf.Length
                Dim c As Char = cRtf(i)
                i += 1
                Select Case c
                    Case "{"c
                        oPila.Push(Tuple.Create(lSaltar, nUc))
                        nPorSaltar = 0
                    Case "}"c
                        If oPila.Count > 0 Then
                            Dim oPrevio = oPila.Pop()
                            lSaltar = oPrevio.Item1
                            nUc = oPrevio.Item2
                        End If
                        nPorSaltar = 0
                    Case ControlChars.Cr, ControlChars.Lf
                    Case "\"c
                        If i >= cRtf.Length Then Exit While
                        Dim n As Char = cRtf(i)
                        If Char.IsLetter(n) AndAlso AscW(n) < 128 Then
                            Dim nInicio = i
                            While i < cRtf.Length AndAlso Char.IsLetter(cRtf(i)) AndAlso AscW(cRtf(i)) < 128
                                i += 1
                            End While
                            Dim cPalabra = cRtf.Substring(nInicio, i - nInicio)
                            Dim nIniParam = i
                            If i < cRtf.Length AndAlso cRtf(i) = "-"c Then i += 1
                            While i < cRtf.Length AndAlso Char.IsDigit(cRtf(i))
                                i += 1
                            End While
                            Dim cParam = cRtf.Substring(nIniParam, i - nIniParam)
                            Dim nParam As Integer = 0
                            Dim lConParam = Integer.TryParse(cParam, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, nParam)
                            If i < cRtf.Length AndAlso cRtf(i) = " "c Then i += 1
                            Select Case cPalabra
                                Case "par", "line", "sect", "row", "page" : Emitir(vbCrLf)
                                Case "tab", "cell" : Emitir(vbTab)
                                Case "emdash" : Emitir(ChrW(&H2014))
                                Case "endash" : Emitir(ChrW(&H2013))
                                Case "bullet" : Emitir(ChrW(&H2022))
                                Case "lquote" : Emitir(ChrW(&H2018))
                                Case "rquote" : Emitir(ChrW(&H2019))
                                Case "ldblquote" : Emitir(ChrW(&H201C))
                                Case "rdblquote" : Emitir(ChrW(&H201D))
                                Case "uc" : nUc = nParam
                                Case "ansicpg" : If lConParam Then oCodificacion = CodePage(nParam)
                                Case "u"
                                    Emitir(ChrW(If(nParam < 0, nParam + 65536, nParam)))
                                    nPorSaltar = nUc
                                Case Else
                                    If aDestinosRtf.Contains(cPalabra) Then lSaltar = True
                            End Select
                        Else
                            i += 1
                            Select Case n
                                Case "'"c
                                    If i + 2 <= cRtf.Length Then
                                        Dim nByte As Byte
                                        If Byte.TryParse(cRtf.Substring(i, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, nByte) Then Emitir(oCodificacion.GetString({nByte}))
                                        i += 2
                                    End If
                                Case "\"c, "{"c, "}"c : Emitir(n)
                                Case "~"c : Emitir(ChrW(&HA0))
                                Case "_"c : Emitir("-")
                                Case "*"c : lSaltar = True
                                Case ControlChars.Cr, ControlChars.Lf : Emitir(vbCrLf)
                            End Select
                        End If
                    Case Else
                        Emitir(c)
                End Select
            End While
            Dim cTexto = sb.ToString()
            If cTexto.EndsWith(vbCrLf) Then cTexto = cTexto.Substring(0, cTexto.Length - 2)
            Return cTexto
        End Function

        Public Shared Function TextToHtml(cTexto As String, cFuente As String, nTamaño As Single?) As String
            Dim sb As New StringBuilder()
            sb.Append("<!DOCTYPE html><html><head><meta charset=""utf-8""></head><body style=""font-family:'")
            sb.Append(If(cFuente, "Calibri")).Append("';font-size:").Append(If(nTamaño, 11.0F).ToString(CultureInfo.InvariantCulture)).Append("pt"">")
            For Each cLinea In Lineas(cTexto)
                ' Runs of spaces, and spaces at either end, would collapse in HTML: they go as &nbsp;.
                Dim cCodificada = WebUtility.HtmlEncode(cLinea).Replace(vbTab, "&#9;").Replace("  ", " &nbsp;")
                If cCodificada.StartsWith(" ") Then cCodificada = "&nbsp;" & cCodificada.Substring(1)
                If cCodificada.EndsWith(" ") Then cCodificada = cCodificada.Substring(0, cCodificada.Length - 1) & "&nbsp;"
                sb.Append("<p>").Append(cCodificada).Append("</p>")
            Next
            Return sb.Append("</body></html>").ToString()
        End Function

        ''' <summary>The text a browser would show: block ends and line breaks as CR LF, whitespace collapsed.</summary>
        Public Shared Function HtmlToText(cHtml As String) As String
            ' All markup is thrown away and only the visible text is returned, where the RichEdit
            ' HTML importer turns tags and styles into document formatting.
            If String.IsNullOrEmpty(cHtml) Then Return ""
            Dim s = Regex.Replace(cHtml, "<!--.*?-->", "", RegexOptions.Singleline)
            s = Regex.Replace(s, "<(head|style|script|title)\b.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<br\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</(p|div|li|tr|h[1-6]|table|ul|ol|blockquote|pre)\s*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = Regex.Replace(s, " *\r\n *", vbCrLf).Trim(" "c)
            s = WebUtility.HtmlDecode(s).Replace(ChrW(&HA0), " ")
            If s.EndsWith(vbCrLf) Then s = s.Substring(0, s.Length - 2)
            Return s
        End Function

        Private Const cFrontera As String = "----=_NextPart_DXRichEdit"

        ''' <summary>
        ''' The HTML goes in as the only MIME part. No images or other resources are embedded, since
        ''' the stub document holds none.
        ''' </summary>
        Public Shared Function HtmlToMht(cHtml As String) As String
            Dim sb As New StringBuilder()
            sb.Append("MIME-Version: 1.0").Append(vbCrLf)
            sb.Append("Content-Type: multipart/related; type=""text/html""; boundary=""").Append(cFrontera).Append("""").Append(vbCrLf).Append(vbCrLf)
            sb.Append("--").Append(cFrontera).Append(vbCrLf)
            sb.Append("Content-Type: text/html; charset=""utf-8""").Append(vbCrLf)
            sb.Append("Content-Transfer-Encoding: base64").Append(vbCrLf).Append(vbCrLf)
            sb.Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(cHtml), Base64FormattingOptions.InsertLineBreaks)).Append(vbCrLf)
            Return sb.Append("--").Append(cFrontera).Append("--").Append(vbCrLf).ToString()
        End Function

        ''' <summary>The HTML part of a MIME (MHT) document, decoded; text that is not MIME is taken as HTML.</summary>
        Public Shared Function MhtToHtml(cMht As String) As String
            If cMht Is Nothing Then Return ""
            Dim nParte = cMht.IndexOf("Content-Type: text/html", StringComparison.OrdinalIgnoreCase)
            If nParte < 0 Then Return cMht
            Dim mFinCabecera = Regex.Match(cMht.Substring(nParte), "\r?\n\r?\n")
            If Not mFinCabecera.Success Then Return ""
            ' The part's headers run from its boundary line (before or after Content-Type) to the blank line.
            Dim nIniCabecera = Math.Max(0, cMht.LastIndexOf(vbLf & "--", nParte, StringComparison.Ordinal))
            Dim cCabecera = cMht.Substring(nIniCabecera, nParte - nIniCabecera + mFinCabecera.Index)
            Dim cCuerpo = cMht.Substring(nParte + mFinCabecera.Index + mFinCabecera.Length)
            Dim mFrontera = Regex.Match(cCuerpo, "\r?\n--")
            If mFrontera.Success Then cCuerpo = cCuerpo.Substring(0, mFrontera.Index)
            Dim mCharset = Regex.Match(cCabecera, "charset=""?([\w-]+)", RegexOptions.IgnoreCase)
            Dim oCodificacion = If(mCharset.Success, Encoding.GetEncoding(mCharset.Groups(1).Value), Encoding.UTF8)
            If Regex.IsMatch(cCabecera, "Content-Transfer-Encoding:\s*base64", RegexOptions.IgnoreCase) Then
                Return oCodificacion.GetString(Convert.FromBase64String(Regex.Replace(cCuerpo, "\s", "")))
            ElseIf Regex.IsMatch(cCabecera, "Content-Transfer-Encoding:\s*quoted-printable", RegexOptions.IgnoreCase) Then
                Dim cSinCortes = Regex.Replace(cCuerpo, "=\r?\n", "")
                Dim aBytes As New List(Of Byte)
                Dim i = 0
                While i < cSinCortes.Length
                    Dim nByte As Byte
                    If cSinCortes(i) = "="c AndAlso i + 2 < cSinCortes.Length AndAlso Byte.TryParse(cSinCortes.Substring(i + 1, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, nByte) Then
                        aBytes.Add(nByte)
                        i += 3
                    Else
                        aBytes.AddRange(oCodificacion.GetBytes(cSinCortes(i).ToString()))
                        i += 1
                    End If
                End While
                Return oCodificacion.GetString(aBytes.ToArray())
            End If
            Return cCuerpo
        End Function

        Private Shared ReadOnly w As XNamespace = "http://schemas.microsoft.com/office/word/2003/wordml"

        ''' <summary>
        ''' Unlike the RTF and HTML writers, this one gets no font, so the WordML declares no fonts
        ''' or styles at all.
        ''' </summary>
        Public Shared Function TextToWordML(cTexto As String) As String
            Dim oCuerpo As New XElement(w + "body")
            For Each cLinea In Lineas(cTexto)
                oCuerpo.Add(New XElement(w + "p", New XElement(w + "r", New XElement(w + "t", New XAttribute(XNamespace.Xml + "space", "preserve"), cLinea))))
            Next
            Dim oDoc As New XDocument(New XDeclaration("1.0", "utf-8", "yes"),
                                      New XProcessingInstruction("mso-application", "progid=""Word.Document"""),
                                      New XElement(w + "wordDocument", New XAttribute(XNamespace.Xmlns + "w", w.NamespaceName), oCuerpo))
            Return oDoc.Declaration.ToString() & oDoc.ToString(SaveOptions.DisableFormatting)
        End Function

        ''' <summary>The text of a WordML document: one line per paragraph of its body.</summary>
        Public Shared Function WordMLToText(cXml As String) As String
            ' Only w:t text, w:tab inside a run and w:br are read; any other element of a
            ' paragraph adds nothing.
            If String.IsNullOrWhiteSpace(cXml) Then Return ""
            Dim oDoc = XDocument.Parse(cXml, LoadOptions.PreserveWhitespace)
            Dim aParrafos As New List(Of String)
            For Each oParrafo In oDoc.Descendants(w + "body").Descendants(w + "p")
                Dim sb As New StringBuilder()
                For Each oNodo In oParrafo.Descendants()
                    If oNodo.Name = w + "t" Then
                        sb.Append(oNodo.Value)
                    ElseIf oNodo.Name = w + "tab" AndAlso oNodo.Parent.Name = w + "r" Then
                        sb.Append(vbTab)
                    ElseIf oNodo.Name = w + "br" Then
                        sb.Append(vbCrLf)
                    End If
                Next
                aParrafos.Add(sb.ToString())
            Next
            Return String.Join(vbCrLf, aParrafos)
        End Function

    End Class

End Namespace
