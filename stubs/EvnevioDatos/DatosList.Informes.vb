' Stand-in for the maker's data layer EvnevioDatos: the lists of rows (DatosList): their columns for reports, Excel files and XML.
Imports System.Globalization
Imports System.Reflection
Imports System.Xml

Namespace EvnevioDatos

    Partial Public Class DatosList(Of T As cRowBase)

        Private ReadOnly lstColumnasReport As New List(Of String)
        ' Excel export set up by BeginAddColumnsExcel: the child list exported instead of the rows, and the columns.
        Private cListaExcel As String = ""
        Private ReadOnly lstColumnasExcel As New List(Of KeyValuePair(Of String, String))

        ''' <summary>Leaves the V_ properties (computed for display) out of the columns a report or export sees, unless named by AddColumnReport.</summary>
        Public Property OcultarPropiedadesV As Boolean

        ''' <summary>Names the columns a report sees ("Col", "key&lt;Join&gt;__Col", or a column of a child list: "key&lt;List&gt;__Col").</summary>
        Public Sub AddColumnReport(ParamArray cColumnas() As String)
            For Each c In cColumnas
                If Not String.IsNullOrEmpty(c) AndAlso Not lstColumnasReport.Contains(c) Then lstColumnasReport.Add(c)
            Next
        End Sub

        ''' <summary>Takes the columns of a child list loaded with the rows (when the list has none yet).</summary>
        Private Sub AnotarColumnas(lst As List(Of String)) Implements IListaCargable.AnotarColumnas
            If lstColumnas.Count = 0 Then lstColumnas = New List(Of String)(lst)
        End Sub

#Region "Columns used"
        ''' <summary>
        ''' The columns of the list, with the type of the property each fills (Nothing when it can't be told): those
        ''' named by AddColumnReport, or else the loaded and declared ones (every property of the rows after
        ''' AddAllColumns). Nested rows' columns are named key&lt;Join&gt;__Col. The callers' arguments can't be named
        ''' from their use.
        ''' </summary>
        Public Function GetPropertiesUsed(Optional cX1 As String = "", Optional oX2 As Object = Nothing, Optional lX3 As Boolean = True, Optional lX4 As Boolean = True) As Dictionary(Of String, Type) Implements IDatosList.GetPropertiesUsed
            Dim dic As New Dictionary(Of String, Type)
            For Each c In ColumnasUsadas()
                If Not dic.ContainsKey(c) Then dic.Add(c, TipoColumna(c))
            Next
            Return dic
        End Function

        Private Function ColumnasUsadas() As List(Of String)
            If lstColumnasReport.Count > 0 Then Return New List(Of String)(lstColumnasReport)
            Dim lst As New List(Of String)(lstColumnas)
            If lTodasColumnas Then
                For Each p In GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                    If p.DeclaringType Is GetType(cRowBase) OrElse Not p.CanRead OrElse p.GetIndexParameters.Length > 0 Then Continue For
                    If GetType(cRowBase).IsAssignableFrom(p.PropertyType) OrElse GetType(IDatosList).IsAssignableFrom(p.PropertyType) Then Continue For
                    If Not lst.Contains(p.Name) Then lst.Add(p.Name)
                Next
            End If
            If OcultarPropiedadesV Then lst.RemoveAll(Function(c) RutaColumna(c).Last.StartsWith("V_", StringComparison.OrdinalIgnoreCase))
            Return lst
        End Function

        ''' <summary>The type of the property a column fills, through nested rows and child lists; for a value kept by name, the type of its first value.</summary>
        Private Function TipoColumna(cColumna As String) As Type
            Dim lstRuta = RutaColumna(cColumna)
            Dim t = GetType(T)
            For i = 0 To lstRuta.Count - 1
                Dim p = cCargador.Propiedad(t, lstRuta(i))
                If p Is Nothing Then Exit For
                If i = lstRuta.Count - 1 Then Return p.PropertyType
                If GetType(IListaCargable).IsAssignableFrom(p.PropertyType) Then
                    t = cCargador.FilaDeLista(p.PropertyType)
                ElseIf GetType(cRowBase).IsAssignableFrom(p.PropertyType) Then
                    t = p.PropertyType
                Else
                    Return Nothing
                End If
            Next
            For Each r In Me
                Dim v = ValorColumna(r, cColumna)
                If v IsNot Nothing Then Return v.GetType
            Next
            Return Nothing
        End Function

        ''' <summary>The value of a column of a row (key&lt;Join&gt;__Col or Join.Col go through the nested rows).</summary>
        Private Shared Function ValorColumna(oFila As cRowBase, cColumna As String) As Object
            Dim lstRuta = cCargador.RutaAlias(cColumna)
            Dim v = oFila.GetItem(If(lstRuta Is Nothing, cColumna, String.Join(".", lstRuta)))
            If TypeOf v Is DBNull Then Return Nothing
            Return v
        End Function
#End Region

#Region "Excel"
        ''' <summary>Starts the columns of an export: none yet, the rows themselves.</summary>
        Public Sub BeginAddColumnsExcel() Implements IDatosList.BeginAddColumnsExcel
            lstColumnasExcel.Clear()
            cListaExcel = ""
        End Sub

        ''' <summary>Exports the rows of this child list of every row instead of the rows (the columns are the child rows').</summary>
        Public Sub AddCampoListExcel(cPropiedadLista As String) Implements IDatosList.AddCampoListExcel
            cListaExcel = If(cPropiedadLista, "")
        End Sub

        ''' <summary>Adds a column to the export, with its header (the column name when empty).</summary>
        Public Sub AddColumnExcel(cCampo As String, Optional cCabecera As String = "") Implements IDatosList.AddColumnExcel
            lstColumnasExcel.Add(New KeyValuePair(Of String, String)(cCampo, If(String.IsNullOrEmpty(cCabecera), cCampo, cCabecera)))
        End Sub

        ''' <summary>
        ''' Writes the export set up by BeginAddColumnsExcel/AddColumnExcel into cFichero, in sheet cHoja (a header row
        ''' when lCabeceras): an Excel workbook (.xlsx) when lXlsx, otherwise an Excel 2003 XML workbook (opens as .xls).
        ''' lAbrir opens the file with its program afterwards. Without columns, the used ones are exported. The other
        ''' flags can't be named from their use.
        ''' </summary>
        Public Function GenerarExcel(cFichero As String, Optional cHoja As String = "Hoja1", Optional lAbrir As Boolean = False, Optional lX4 As Boolean = False, Optional lX5 As Boolean = True, Optional lCabeceras As Boolean = True, Optional lX7 As Boolean = False, Optional lXlsx As Boolean = True, Optional lX9 As Boolean = False, Optional cX10 As String = "") As Boolean Implements IDatosList.GenerarExcel
            Dim lstFilas As New List(Of cRowBase)
            For Each r In Me
                If cListaExcel = "" Then
                    lstFilas.Add(r)
                Else
                    Dim oHijos = r.GetList(cListaExcel)
                    If oHijos IsNot Nothing Then lstFilas.AddRange(oHijos.Cast(Of cRowBase))
                End If
            Next
            Dim lstCols = lstColumnasExcel.ToList
            If lstCols.Count = 0 Then lstCols = ColumnasUsadas().Select(Function(c) New KeyValuePair(Of String, String)(c, c)).ToList
            Dim lstDatos As New List(Of Object())
            If lCabeceras Then lstDatos.Add(lstCols.Select(Function(c) CObj(c.Value)).ToArray)
            For Each r In lstFilas
                Dim oFila = r
                lstDatos.Add(lstCols.Select(Function(c) ValorColumna(oFila, c.Key)).ToArray)
            Next
            If String.IsNullOrEmpty(cHoja) Then cHoja = "Hoja1"
            If lXlsx Then
                cHojaExcel.EscribirXlsx(cFichero, cHoja, lstDatos)
            Else
                cHojaExcel.EscribirXml2003(cFichero, cHoja, lstDatos)
            End If
            If lAbrir Then Process.Start(New ProcessStartInfo(cFichero) With {.UseShellExecute = True})
            Return True
        End Function
#End Region

#Region "XML"
        ''' <summary>
        ''' The rows as XML: an element named after the list, one element per row named after the row type, one
        ''' element per used column with a value (columns of a child list go in an element of that list, one element
        ''' per child row). The callers' arguments can't be named from their use.
        ''' </summary>
        Public Function ToXml(Optional lX1 As Boolean = True, Optional lX2 As Boolean = False, Optional oX3 As Object = Nothing) As String Implements IDatosList.ToXml
            Dim oRaiz As New XElement(XmlConvert.EncodeLocalName(Me.GetType.Name))
            Dim lstRutas = ColumnasUsadas().Select(Function(c) RutaColumna(c)).ToList
            For Each r In Me
                oRaiz.Add(ElementoFila(r, lstRutas))
            Next
            Return New XDeclaration("1.0", "utf-8", Nothing).ToString & vbCrLf & oRaiz.ToString
        End Function

        ' A row with its columns; paths that go through a child list are written per child row inside the list's element.
        Private Shared Function ElementoFila(oFila As cRowBase, lstRutas As List(Of List(Of String))) As XElement
            Dim oX As New XElement(XmlConvert.EncodeLocalName(oFila.GetType.Name))
            Dim dicListas As New Dictionary(Of String, List(Of List(Of String)))
            For Each ruta In lstRutas
                Dim nLista = -1
                Dim o As Object = oFila
                For i = 0 To ruta.Count - 2
                    o = If(TypeOf o Is cRowBase, DirectCast(o, cRowBase).GetItem(ruta(i)), Nothing)
                    If TypeOf o Is IDatosList Then
                        nLista = i
                        Exit For
                    End If
                Next
                If nLista >= 0 Then
                    Dim cLista = String.Join(".", ruta.Take(nLista + 1))
                    If Not dicListas.ContainsKey(cLista) Then dicListas(cLista) = New List(Of List(Of String))
                    dicListas(cLista).Add(ruta.Skip(nLista + 1).ToList)
                    Continue For
                End If
                Dim v = oFila.GetItem(String.Join(".", ruta))
                If v Is Nothing OrElse TypeOf v Is DBNull OrElse TypeOf v Is cRowBase OrElse TypeOf v Is IDatosList Then Continue For
                Dim cNombre = If(ruta.Count = 1, ruta(0), SQLConstants.KeyIndicator & String.Join(SQLConstants.TableSeparator, ruta))
                oX.Add(New XElement(XmlConvert.EncodeLocalName(cNombre), TextoXml(v)))
            Next
            For Each kv In dicListas
                Dim oLista As New XElement(XmlConvert.EncodeLocalName(kv.Key.Replace(".", SQLConstants.TableSeparator)))
                For Each h In DirectCast(oFila.GetItem(kv.Key), IDatosList)
                    oLista.Add(ElementoFila(DirectCast(h, cRowBase), kv.Value))
                Next
                oX.Add(oLista)
            Next
            Return oX
        End Function

        Private Shared Function TextoXml(v As Object) As String
            Select Case True
                Case TypeOf v Is Date : Return XmlConvert.ToString(CDate(v), XmlDateTimeSerializationMode.Unspecified)
                Case TypeOf v Is Boolean : Return XmlConvert.ToString(CBool(v))
                Case TypeOf v Is Byte() : Return Convert.ToBase64String(DirectCast(v, Byte()))
                Case TypeOf v Is [Enum] : Return Convert.ToInt64(v).ToString(CultureInfo.InvariantCulture)
                Case TypeOf v Is IFormattable : Return DirectCast(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
                Case Else : Return v.ToString
            End Select
        End Function
#End Region

    End Class

End Namespace
