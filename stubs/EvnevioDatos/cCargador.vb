' Stand-in for the maker's data layer EvnevioDatos: loading result rows into rows and lists by column alias.
Imports System.Reflection
Imports System.Globalization

Namespace EvnevioDatos

    ''' <summary>A list that the loader fills (child lists of SELECT_TABLA, SetRelation).</summary>
    Friend Interface IListaCargable
        ReadOnly Property TipoFila As Type
        Sub AgregarCargada(oFila As cRowBase)
        Sub TerminarCarga()
        Sub Cargar(dt As DataTable)
        ''' <summary>The columns its rows were loaded with (named as in the list's own query).</summary>
        Sub AnotarColumnas(lst As List(Of String))
    End Interface

    ''' <summary>
    ''' How the columns of a result fill a row type: a column whose alias is a property name fills it;
    ''' key&lt;J&gt;__&lt;rest&gt; fills property J (a nested row, or a child list whose rows are grouped), recursively.
    ''' </summary>
    Friend Class cCargador
        Friend TipoFila As Type
        ' Columns of this level: index, property (Nothing: kept by name), name.
        Private ReadOnly lstColumnas As New List(Of Tuple(Of Integer, PropertyInfo, String))
        ' Nested rows and child lists: property, loader of their columns, is a list.
        Private ReadOnly lstHijos As New List(Of Tuple(Of PropertyInfo, cCargador, Boolean))

        Private Shared ReadOnly dicPropiedades As New Dictionary(Of Type, Dictionary(Of String, PropertyInfo))

        ''' <summary>A public property by name (the exact name first, then ignoring case).</summary>
        Friend Shared Function Propiedad(t As Type, cNombre As String) As PropertyInfo
            Dim dic As Dictionary(Of String, PropertyInfo) = Nothing
            SyncLock dicPropiedades
                If Not dicPropiedades.TryGetValue(t, dic) Then
                    dic = New Dictionary(Of String, PropertyInfo)(StringComparer.OrdinalIgnoreCase)
                    ' The most derived declaration wins (Shadows/Overloads properties of the rows).
                    Dim tt = t
                    Do While tt IsNot Nothing
                        For Each p In tt.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                            If p.GetIndexParameters.Length = 0 AndAlso Not dic.ContainsKey(p.Name) Then dic(p.Name) = p
                        Next
                        tt = tt.BaseType
                    Loop
                    dicPropiedades(t) = dic
                End If
            End SyncLock
            Dim r As PropertyInfo = Nothing
            dic.TryGetValue(cNombre, r)
            Return r
        End Function

        Private Shared ReadOnly dicMapas As New Dictionary(Of String, cCargador)

        ''' <summary>The loader of a row type for the columns of a table (cached by their names).</summary>
        Friend Shared Function Mapa(t As Type, dt As DataTable) As cCargador
            Dim lstNombres As New List(Of String)
            For Each c As DataColumn In dt.Columns
                lstNombres.Add(c.ColumnName)
            Next
            Dim cClave = t.AssemblyQualifiedName & "|" & String.Join("|", lstNombres)
            SyncLock dicMapas
                Dim o As cCargador = Nothing
                If dicMapas.TryGetValue(cClave, o) Then Return o
                o = New cCargador(t)
                For i = 0 To lstNombres.Count - 1
                    Dim cNombre = lstNombres(i)
                    o.Agregar(i, If(RutaAlias(cNombre), New List(Of String) From {cNombre}), "")
                Next
                dicMapas(cClave) = o
                Return o
            End SyncLock
        End Function

        ''' <summary>The parts of an alias key&lt;J1&gt;__&lt;J2&gt;__&lt;Col&gt; (J1, J2, Col), or Nothing for another name.</summary>
        Friend Shared Function RutaAlias(cNombre As String) As List(Of String)
            If Not cNombre.StartsWith(SQLConstants.KeyIndicator, StringComparison.OrdinalIgnoreCase) OrElse Not cNombre.Contains(SQLConstants.TableSeparator) Then Return Nothing
            Return cNombre.Substring(SQLConstants.KeyIndicator.Length).Split(New String() {SQLConstants.TableSeparator}, StringSplitOptions.None).ToList
        End Function

        Private Sub New(t As Type)
            TipoFila = t
        End Sub

        Private Sub Agregar(nIndice As Integer, lstRuta As List(Of String), cPrefijo As String)
            If lstRuta.Count = 1 Then
                lstColumnas.Add(Tuple.Create(nIndice, If(cPrefijo = "", Propiedad(TipoFila, lstRuta(0)), Nothing), cPrefijo & lstRuta(0)))
                Return
            End If
            Dim p = If(cPrefijo = "", Propiedad(TipoFila, lstRuta(0)), Nothing)
            Dim lEsLista = p IsNot Nothing AndAlso GetType(IListaCargable).IsAssignableFrom(p.PropertyType)
            If p Is Nothing OrElse Not (lEsLista OrElse GetType(cRowBase).IsAssignableFrom(p.PropertyType)) Then
                ' No nested row to fill: the value is kept by its dotted name ("Join.Col").
                Agregar(nIndice, lstRuta.Skip(1).ToList, cPrefijo & lstRuta(0) & ".")
                Return
            End If
            Dim oHijo = lstHijos.FirstOrDefault(Function(h) h.Item1 Is p)
            If oHijo Is Nothing Then
                Dim tHijo = p.PropertyType
                If lEsLista Then tHijo = FilaDeLista(p.PropertyType)
                oHijo = Tuple.Create(p, New cCargador(tHijo), lEsLista)
                lstHijos.Add(oHijo)
            End If
            oHijo.Item2.Agregar(nIndice, lstRuta.Skip(1).ToList, "")
        End Sub

        Friend Shared Function FilaDeLista(t As Type) As Type
            Dim tt = t
            Do While tt IsNot Nothing
                If tt.IsGenericType AndAlso tt.GetGenericTypeDefinition Is GetType(DatosList(Of )) Then Return tt.GetGenericArguments(0)
                tt = tt.BaseType
            Loop
            Return GetType(cRowBase)
        End Function

        Private lstNombres As List(Of String)

        ''' <summary>The columns this level fills, named as a query of its row type would name them (key&lt;Join&gt;__Col for nested rows).</summary>
        Friend Function NombresColumnas() As List(Of String)
            If lstNombres IsNot Nothing Then Return lstNombres
            Dim lst = lstColumnas.Select(Function(c) c.Item3).ToList
            For Each h In lstHijos
                If h.Item3 Then Continue For
                For Each n In h.Item2.NombresColumnas
                    Dim lstRuta = If(RutaAlias(n), New List(Of String) From {n})
                    lstRuta.Insert(0, h.Item1.Name)
                    lst.Add(SQLConstants.KeyIndicator & String.Join(SQLConstants.TableSeparator, lstRuta))
                Next
            Next
            lstNombres = lst
            Return lst
        End Function

        Friend ReadOnly Property TieneListas As Boolean
            Get
                Return lstHijos.Any(Function(h) h.Item3 OrElse h.Item2.TieneListas)
            End Get
        End Property

        Friend Shared Function NuevaFila(t As Type) As cRowBase
            Return DirectCast(Activator.CreateInstance(t), cRowBase)
        End Function

        ''' <summary>Fills the row with the columns of this level and its nested rows; child lists get one row each.</summary>
        Friend Sub Rellenar(oFila As cRowBase, dr As DataRow)
            RellenarSinListas(oFila, dr)
            RellenarListas(oFila, dr, Nothing)
        End Sub

        Friend Sub RellenarSinListas(oFila As cRowBase, dr As DataRow)
            For Each c In lstColumnas
                Dim v = dr(c.Item1)
                If c.Item2 IsNot Nothing AndAlso c.Item2.CanWrite Then
                    Try
                        c.Item2.SetValue(oFila, cRowBase.ConvertirValor(v, c.Item2.PropertyType))
                    Catch ex As Exception
                        Dim e = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
                        Throw New InvalidCastException("No se pudo asignar la columna " & dr.Table.Columns(c.Item1).ColumnName & " a " & TipoFila.Name & "." & c.Item2.Name & ": " & e.Message, e)
                    End Try
                Else
                    oFila.dicValores(c.Item3) = If(TypeOf v Is DBNull, Nothing, v)
                End If
            Next
            For Each h In lstHijos
                If h.Item3 Then Continue For
                Dim oHijo = TryCast(h.Item1.GetValue(oFila), cRowBase)
                If oHijo Is Nothing Then
                    oHijo = NuevaFila(h.Item1.PropertyType)
                    If h.Item1.CanWrite Then h.Item1.SetValue(oFila, oHijo)
                End If
                h.Item2.RellenarSinListas(oHijo, dr)
            Next
        End Sub

        ''' <summary>Adds the child rows of this result row to the child lists (without repeating a row already added).</summary>
        Friend Sub RellenarListas(oFila As cRowBase, dr As DataRow, dicVistas As Dictionary(Of Object, Dictionary(Of String, cRowBase)))
            For Each h In lstHijos
                If Not h.Item3 Then
                    If h.Item2.TieneListas Then
                        Dim oHijo = TryCast(h.Item1.GetValue(oFila), cRowBase)
                        If oHijo IsNot Nothing Then h.Item2.RellenarListas(oHijo, dr, dicVistas)
                    End If
                    Continue For
                End If
                Dim oLista = TryCast(h.Item1.GetValue(oFila), IListaCargable)
                If oLista Is Nothing Then Continue For
                If h.Item2.TodoNulo(dr) Then Continue For
                oLista.AnotarColumnas(h.Item2.NombresColumnas)
                Dim cClave = h.Item2.Clave(dr)
                Dim oFilaHija As cRowBase = Nothing
                Dim dic As Dictionary(Of String, cRowBase) = Nothing
                If dicVistas IsNot Nothing Then
                    If Not dicVistas.TryGetValue(oLista, dic) Then
                        dic = New Dictionary(Of String, cRowBase)
                        dicVistas(oLista) = dic
                    End If
                    dic.TryGetValue(cClave, oFilaHija)
                End If
                If oFilaHija Is Nothing Then
                    oFilaHija = NuevaFila(h.Item2.TipoFila)
                    h.Item2.RellenarSinListas(oFilaHija, dr)
                    oLista.AgregarCargada(oFilaHija)
                    If dic IsNot Nothing Then dic(cClave) = oFilaHija
                End If
                h.Item2.RellenarListas(oFilaHija, dr, dicVistas)
            Next
        End Sub

        ''' <summary>Identity of the row at this level: the values of its columns and nested rows (not of its lists).</summary>
        Friend Function Clave(dr As DataRow) As String
            Dim sb As New Text.StringBuilder
            AgregarClave(dr, sb)
            Return sb.ToString
        End Function

        Private Sub AgregarClave(dr As DataRow, sb As Text.StringBuilder)
            For Each c In lstColumnas
                Dim v = dr(c.Item1)
                If TypeOf v Is DBNull Then
                    sb.Append(ChrW(2))
                ElseIf TypeOf v Is Date Then
                    sb.Append(CDate(v).Ticks)
                ElseIf TypeOf v Is Byte() Then
                    sb.Append(Convert.ToBase64String(DirectCast(v, Byte())))
                Else
                    sb.Append(Convert.ToString(v, CultureInfo.InvariantCulture))
                End If
                sb.Append(ChrW(1))
            Next
            For Each h In lstHijos
                If Not h.Item3 Then h.Item2.AgregarClave(dr, sb)
            Next
        End Sub

        Private Function TodoNulo(dr As DataRow) As Boolean
            For Each c In lstColumnas
                If Not TypeOf dr(c.Item1) Is DBNull Then Return False
            Next
            For Each h In lstHijos
                If Not h.Item3 AndAlso Not h.Item2.TodoNulo(dr) Then Return False
            Next
            Return True
        End Function

        ''' <summary>Loads the rows of a result into a list; with child lists, result rows of one row are grouped.</summary>
        Friend Sub Cargar(dt As DataTable, oLista As IListaCargable)
            If Not TieneListas Then
                For Each dr As DataRow In dt.Rows
                    Dim o = NuevaFila(TipoFila)
                    RellenarSinListas(o, dr)
                    oLista.AgregarCargada(o)
                Next
            Else
                Dim dicRaiz As New Dictionary(Of String, cRowBase)
                Dim dicVistas As New Dictionary(Of Object, Dictionary(Of String, cRowBase))
                For Each dr As DataRow In dt.Rows
                    Dim cClave = Clave(dr)
                    Dim o As cRowBase = Nothing
                    If Not dicRaiz.TryGetValue(cClave, o) Then
                        o = NuevaFila(TipoFila)
                        RellenarSinListas(o, dr)
                        oLista.AgregarCargada(o)
                        dicRaiz(cClave) = o
                    End If
                    RellenarListas(o, dr, dicVistas)
                Next
                For Each l In dicVistas.Keys
                    DirectCast(l, IListaCargable).TerminarCarga()
                Next
            End If
            oLista.TerminarCarga()
        End Sub
    End Class

End Namespace
