' Stand-in for the maker's data layer EvnevioDatos: writing one sheet of values as an Excel file (for DatosList.GenerarExcel).
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Namespace EvnevioDatos

    ''' <summary>
    ''' One sheet of rows of values written as an Excel workbook: .xlsx (Office Open XML) or the Excel 2003 XML
    ''' workbook. Numbers and dates are typed cells (dates with a date format), the rest text; Nothing leaves
    ''' the cell empty.
    ''' </summary>
    Friend NotInheritable Class cHojaExcel

        Private Sub New()
        End Sub

        Private Shared ReadOnly nsMain As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Private Shared ReadOnly nsRel As XNamespace = "http://schemas.openxmlformats.org/package/2006/relationships"
        Private Shared ReadOnly nsDocRel As XNamespace = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Private Shared ReadOnly nsTipos As XNamespace = "http://schemas.openxmlformats.org/package/2006/content-types"
        Private Shared ReadOnly ns2003 As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"

        Private Enum eTipoCelda
            Vacia
            Texto
            Numero
            Fecha
            FechaHora
            Logico
        End Enum

        Private Shared Function TipoCelda(v As Object) As eTipoCelda
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return eTipoCelda.Vacia
            If TypeOf v Is Date Then Return If(CDate(v).TimeOfDay = TimeSpan.Zero, eTipoCelda.Fecha, eTipoCelda.FechaHora)
            If TypeOf v Is Boolean Then Return eTipoCelda.Logico
            Select Case Type.GetTypeCode(v.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return If(TypeOf v Is [Enum], eTipoCelda.Texto, eTipoCelda.Numero)
            End Select
            Return eTipoCelda.Texto
        End Function

        Private Shared Function Numero(v As Object) As String
            Return Convert.ToDecimal(v, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The column letters of the 0-based column n (A, B… Z, AA…).</summary>
        Private Shared Function Columna(n As Integer) As String
            Dim c = ""
            n += 1
            Do While n > 0
                Dim r = (n - 1) Mod 26
                c = ChrW(AscW("A"c) + r) & c
                n = (n - 1) \ 26
            Loop
            Return c
        End Function

#Region "xlsx"
        ''' <summary>Writes an .xlsx workbook with one sheet.</summary>
        Friend Shared Sub EscribirXlsx(cFichero As String, cHoja As String, lstFilas As List(Of Object()))
            Dim oFilas As New XElement(nsMain + "sheetData")
            For nFila = 0 To lstFilas.Count - 1
                Dim oFila As New XElement(nsMain + "row", New XAttribute("r", nFila + 1))
                Dim aValores = lstFilas(nFila)
                For nCol = 0 To aValores.Length - 1
                    Dim v = aValores(nCol)
                    Dim oCelda As New XElement(nsMain + "c", New XAttribute("r", Columna(nCol) & (nFila + 1)))
                    Select Case TipoCelda(v)
                        Case eTipoCelda.Vacia
                            Continue For
                        Case eTipoCelda.Numero
                            oCelda.Add(New XElement(nsMain + "v", Numero(v)))
                        Case eTipoCelda.Fecha, eTipoCelda.FechaHora
                            ' Styles 1 and 2 of styles.xml: date, and date with time.
                            oCelda.Add(New XAttribute("s", If(TipoCelda(v) = eTipoCelda.Fecha, 1, 2)))
                            oCelda.Add(New XElement(nsMain + "v", CDate(v).ToOADate.ToString("R", CultureInfo.InvariantCulture)))
                        Case eTipoCelda.Logico
                            oCelda.Add(New XAttribute("t", "b"), New XElement(nsMain + "v", If(CBool(v), "1", "0")))
                        Case Else
                            oCelda.Add(New XAttribute("t", "inlineStr"),
                                       New XElement(nsMain + "is", New XElement(nsMain + "t", New XAttribute(XNamespace.Xml + "space", "preserve"), v.ToString)))
                    End Select
                    oFila.Add(oCelda)
                Next
                oFilas.Add(oFila)
            Next

            Dim oTipos As New XElement(nsTipos + "Types",
                New XElement(nsTipos + "Default", New XAttribute("Extension", "rels"), New XAttribute("ContentType", "application/vnd.openxmlformats-package.relationships+xml")),
                New XElement(nsTipos + "Default", New XAttribute("Extension", "xml"), New XAttribute("ContentType", "application/xml")),
                New XElement(nsTipos + "Override", New XAttribute("PartName", "/xl/workbook.xml"), New XAttribute("ContentType", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml")),
                New XElement(nsTipos + "Override", New XAttribute("PartName", "/xl/worksheets/sheet1.xml"), New XAttribute("ContentType", "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml")),
                New XElement(nsTipos + "Override", New XAttribute("PartName", "/xl/styles.xml"), New XAttribute("ContentType", "application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml")))
            Dim oRels As New XElement(nsRel + "Relationships",
                Relacion("rId1", "officeDocument", "xl/workbook.xml"))
            Dim oLibro As New XElement(nsMain + "workbook", New XAttribute(XNamespace.Xmlns + "r", nsDocRel.NamespaceName),
                New XElement(nsMain + "sheets", New XElement(nsMain + "sheet", New XAttribute("name", cHoja), New XAttribute("sheetId", 1), New XAttribute(nsDocRel + "id", "rId1"))))
            Dim oLibroRels As New XElement(nsRel + "Relationships",
                Relacion("rId1", "worksheet", "worksheets/sheet1.xml"),
                Relacion("rId2", "styles", "styles.xml"))
            Dim oEstilos As New XElement(nsMain + "styleSheet",
                New XElement(nsMain + "fonts", New XAttribute("count", 1), New XElement(nsMain + "font", New XElement(nsMain + "sz", New XAttribute("val", 11)), New XElement(nsMain + "name", New XAttribute("val", "Calibri")))),
                New XElement(nsMain + "fills", New XAttribute("count", 2),
                    New XElement(nsMain + "fill", New XElement(nsMain + "patternFill", New XAttribute("patternType", "none"))),
                    New XElement(nsMain + "fill", New XElement(nsMain + "patternFill", New XAttribute("patternType", "gray125")))),
                New XElement(nsMain + "borders", New XAttribute("count", 1), New XElement(nsMain + "border",
                    New XElement(nsMain + "left"), New XElement(nsMain + "right"), New XElement(nsMain + "top"), New XElement(nsMain + "bottom"), New XElement(nsMain + "diagonal"))),
                New XElement(nsMain + "cellStyleXfs", New XAttribute("count", 1), Formato(0, False)),
                New XElement(nsMain + "cellXfs", New XAttribute("count", 3), Formato(0, True), Formato(14, True), Formato(22, True)),
                New XElement(nsMain + "cellStyles", New XAttribute("count", 1), New XElement(nsMain + "cellStyle", New XAttribute("name", "Normal"), New XAttribute("xfId", 0), New XAttribute("builtinId", 0))))
            Dim oHoja As New XElement(nsMain + "worksheet", oFilas)

            Using fs As New FileStream(cFichero, FileMode.Create, FileAccess.Write)
                Using zip As New ZipArchive(fs, ZipArchiveMode.Create)
                    Parte(zip, "[Content_Types].xml", oTipos)
                    Parte(zip, "_rels/.rels", oRels)
                    Parte(zip, "xl/workbook.xml", oLibro)
                    Parte(zip, "xl/_rels/workbook.xml.rels", oLibroRels)
                    Parte(zip, "xl/styles.xml", oEstilos)
                    Parte(zip, "xl/worksheets/sheet1.xml", oHoja)
                End Using
            End Using
        End Sub

        Private Shared Function Relacion(cId As String, cTipo As String, cDestino As String) As XElement
            Return New XElement(nsRel + "Relationship", New XAttribute("Id", cId),
                                New XAttribute("Type", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/" & cTipo), New XAttribute("Target", cDestino))
        End Function

        ' A cell format with a built-in number format (14 date, 22 date and time).
        Private Shared Function Formato(nNumFmt As Integer, lCelda As Boolean) As XElement
            Dim o As New XElement(nsMain + "xf", New XAttribute("numFmtId", nNumFmt), New XAttribute("fontId", 0), New XAttribute("fillId", 0), New XAttribute("borderId", 0))
            If lCelda Then o.Add(New XAttribute("xfId", 0))
            If nNumFmt <> 0 Then o.Add(New XAttribute("applyNumberFormat", 1))
            Return o
        End Function

        Private Shared Sub Parte(zip As ZipArchive, cNombre As String, oXml As XElement)
            Using w As New StreamWriter(zip.CreateEntry(cNombre).Open(), New UTF8Encoding(False))
                w.Write(New XDeclaration("1.0", "UTF-8", "yes").ToString)
                w.Write(oXml.ToString(SaveOptions.DisableFormatting))
            End Using
        End Sub
#End Region

#Region "Excel 2003 XML"
        ''' <summary>Writes an Excel 2003 XML workbook (SpreadsheetML) with one sheet; Excel opens it as an .xls file.</summary>
        Friend Shared Sub EscribirXml2003(cFichero As String, cHoja As String, lstFilas As List(Of Object()))
            Dim ss = ns2003.NamespaceName
            Dim oAjustes As New Xml.XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}
            Using w = Xml.XmlWriter.Create(cFichero, oAjustes)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                ' The elements in the default namespace, the attributes with the ss prefix, as Excel writes them.
                w.WriteStartElement("", "Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("", "Styles", ss)
                For Each kv In {New KeyValuePair(Of String, String)("sFecha", "Short Date"), New KeyValuePair(Of String, String)("sFechaHora", "General Date")}
                    w.WriteStartElement("", "Style", ss)
                    w.WriteAttributeString("ss", "ID", ss, kv.Key)
                    w.WriteStartElement("", "NumberFormat", ss)
                    w.WriteAttributeString("ss", "Format", ss, kv.Value)
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteStartElement("", "Worksheet", ss)
                w.WriteAttributeString("ss", "Name", ss, cHoja)
                w.WriteStartElement("", "Table", ss)
                For Each aValores In lstFilas
                    w.WriteStartElement("", "Row", ss)
                    For Each v In aValores
                        w.WriteStartElement("", "Cell", ss)
                        Dim eTipo = TipoCelda(v)
                        If eTipo = eTipoCelda.Fecha OrElse eTipo = eTipoCelda.FechaHora Then w.WriteAttributeString("ss", "StyleID", ss, If(eTipo = eTipoCelda.Fecha, "sFecha", "sFechaHora"))
                        If eTipo <> eTipoCelda.Vacia Then
                            w.WriteStartElement("", "Data", ss)
                            Select Case eTipo
                                Case eTipoCelda.Numero
                                    w.WriteAttributeString("ss", "Type", ss, "Number")
                                    w.WriteString(Numero(v))
                                Case eTipoCelda.Fecha, eTipoCelda.FechaHora
                                    w.WriteAttributeString("ss", "Type", ss, "DateTime")
                                    w.WriteString(CDate(v).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture))
                                Case eTipoCelda.Logico
                                    w.WriteAttributeString("ss", "Type", ss, "Boolean")
                                    w.WriteString(If(CBool(v), "1", "0"))
                                Case Else
                                    w.WriteAttributeString("ss", "Type", ss, "String")
                                    w.WriteString(v.ToString)
                            End Select
                            w.WriteEndElement()
                        End If
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
        End Sub
#End Region

    End Class

End Namespace
