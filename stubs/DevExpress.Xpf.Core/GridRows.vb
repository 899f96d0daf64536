' Stand-in for DevExpress 19.1's grid data controller: the grid's rows (filtered, sorted, grouped) as row handles over the source list.
Imports System.ComponentModel
Imports System.Reflection
Imports DevExpress.Data.Filtering

Namespace DevExpress.Xpf.Grid
    Partial Public Class GridControl
        Private oFilas As FilasGrid
        Private oFilasAnteriores As FilasGrid

        ''' <summary>The current rows: the tree view's nodes when the view is a TreeListView, else the grid's own layout, rebuilt after any change.</summary>
        Friend ReadOnly Property Filas As FilasBase
            Get
                Dim oArbol = TryCast(View, TreeListView)
                If oArbol IsNot Nothing Then Return New FilasArbol(oArbol)
                If oFilas Is Nothing Then
                    oFilas = New FilasGrid(Me, oFilasAnteriores)
                    oFilasAnteriores = Nothing
                End If
                Return oFilas
            End Get
        End Property

        Public Overrides Sub RefreshData()
            If oFilas IsNot Nothing Then oFilasAnteriores = oFilas
            oFilas = Nothing
            TryCast(View, TreeListView)?.DatosCambiados()
        End Sub

        ''' <summary>Whether a row fits the filter criteria and the columns' auto filter values.</summary>
        Friend Function FilaPasaFiltros(oRow As Object) As Boolean
            Return CriteriaOperator.Fit(FilterCriteria, Function(c) GridValores.Leer(oRow, c)) AndAlso Columns.All(Function(c) c.PasaAutoFiltro(oRow))
        End Function

        Friend Function PasaFiltro(nIndice As Integer, oRow As Object) As Boolean
            Dim lVisible = FilaPasaFiltros(oRow)
            Dim e As New RowFilterEventArgs(nIndice, lVisible)
            RaiseEvent CustomRowFilter(Me, e)
            Return If(e.Handled, e.Visible, lVisible)
        End Function

        Public Overrides Function GetRow(rowHandle As Integer) As Object
            Return Filas.Fila(rowHandle)
        End Function
        Public Overrides Function GetRowHandleByListIndex(listIndex As Integer) As Integer
            Return Filas.HandleDeIndice(listIndex)
        End Function
        Public Function GetListIndexByRowHandle(rowHandle As Integer) As Integer
            Return Filas.IndiceDeHandle(rowHandle, Lista)
        End Function
        ''' <summary>Rows shown: group rows and the data rows of expanded groups (in a tree, the nodes under expanded parents).</summary>
        Public ReadOnly Property VisibleRowCount As Integer
            Get
                Return Filas.Visibles.Count
            End Get
        End Property
        Friend Overrides ReadOnly Property VisibleRowCountCore As Integer
            Get
                Return VisibleRowCount
            End Get
        End Property
        Public Overrides Function GetRowHandleByVisibleIndex(visibleIndex As Integer) As Integer
            Dim aVisibles = Filas.Visibles
            Return If(visibleIndex >= 0 AndAlso visibleIndex < aVisibles.Count, aVisibles(visibleIndex), InvalidRowHandle)
        End Function
        Public Function GetRowVisibleIndexByHandle(rowHandle As Integer) As Integer
            Return Filas.Visibles.IndexOf(rowHandle)
        End Function
        Public Function IsGroupRowHandle(rowHandle As Integer) As Boolean
            Return Filas.Grupo(rowHandle) IsNot Nothing
        End Function
        Public Function GetChildRowCount(rowHandle As Integer) As Integer
            Dim oGrupo = Filas.Grupo(rowHandle)
            Return If(oGrupo Is Nothing, 0, oGrupo.Hijos.Count)
        End Function
        Public Function GetChildRowHandle(rowHandle As Integer, childIndex As Integer) As Integer
            Dim oGrupo = Filas.Grupo(rowHandle)
            If oGrupo Is Nothing OrElse childIndex < 0 OrElse childIndex >= oGrupo.Hijos.Count Then Return InvalidRowHandle
            Return oGrupo.Hijos(childIndex)
        End Function

        Public Sub ExpandAllGroups()
            Filas.Expandir(True)
        End Sub
        Public Sub CollapseAllGroups()
            Filas.Expandir(False)
        End Sub
    End Class

    Friend Class GrupoGrid
        Public Nivel As Integer
        Public Columna As GridColumn
        Public Valor As Object
        Public Clave As String
        Public Expandido As Boolean
        Public ReadOnly Hijos As New List(Of Integer)
    End Class

    Friend MustInherit Class FilasBase
        Friend MustOverride Function Fila(nHandle As Integer) As Object
        Friend MustOverride Function HandleDeIndice(nIndice As Integer) As Integer
        Friend MustOverride Function Visibles() As IList(Of Integer)
        Friend MustOverride Sub Expandir(lExpandir As Boolean)
        Friend Overridable Function Grupo(nHandle As Integer) As GrupoGrid
            Return Nothing
        End Function
        ''' <summary>The list index of a data row's handle; -1 for group rows and unknown handles.</summary>
        Friend Overridable Function IndiceDeHandle(nHandle As Integer, oLista As IList) As Integer
            Return If(nHandle < 0, -1, oLista.IndexOf(Fila(nHandle)))
        End Function
    End Class

    ''' <summary>The grid's layout: source rows that pass the filter, ordered by the grouped then the sorted columns, under their group rows.</summary>
    Friend Class FilasGrid
        Inherits FilasBase

        Private ReadOnly oLista As IList
        Private ReadOnly aIndiceDeHandle As New List(Of Integer)
        Private ReadOnly dicHandleDeIndice As New Dictionary(Of Integer, Integer)
        Private ReadOnly aGrupos As New List(Of GrupoGrid)
        Private ReadOnly aRaices As New List(Of Integer)
        Private ReadOnly dicExpandidos As New Dictionary(Of String, Boolean)
        Private ReadOnly lExpandirNuevos As Boolean

        Public Sub New(oGrid As GridControl, oAnteriores As FilasGrid)
            oLista = oGrid.Lista
            lExpandirNuevos = oGrid.AutoExpandAllGroups
            If oAnteriores IsNot Nothing Then
                For Each g In oAnteriores.aGrupos
                    dicExpandidos(g.Clave) = g.Expandido
                Next
            End If
            Dim aIndices As New List(Of Integer)
            For i = 0 To oLista.Count - 1
                If oGrid.PasaFiltro(i, oLista(i)) Then aIndices.Add(i)
            Next
            Dim aAgrupadas = oGrid.Columns.Where(Function(c) c.GroupIndex >= 0).OrderBy(Function(c) c.GroupIndex).ToList
            Dim aOrden = aAgrupadas.Concat(oGrid.Columns.Where(Function(c) c.GroupIndex < 0 AndAlso c.EstaOrdenada).
                                           OrderBy(Function(c) If(c.SortIndex < 0, Integer.MaxValue, c.SortIndex))).ToList
            If aOrden.Count > 0 Then aIndices.Sort(Function(a, b) Comparar(a, b, aOrden))
            Agrupar(aIndices, 0, aAgrupadas, "", aRaices)
        End Sub

        Private Function Valor(nIndice As Integer, oCol As GridColumn) As Object
            Return GridValores.Leer(oLista(nIndice), oCol.RutaValor)
        End Function

        Private Function Comparar(a As Integer, b As Integer, aOrden As List(Of GridColumn)) As Integer
            For Each oCol In aOrden
                Dim n = CriteriaOperator.Comparar(Valor(a, oCol), Valor(b, oCol))
                If oCol.SortOrder = DevExpress.Data.ColumnSortOrder.Descending Then n = -n
                If n <> 0 Then Return n
            Next
            Return a.CompareTo(b)
        End Function

        ''' <summary>Splits the ordered rows into runs of equal value of the level's column; data rows get the next handles.</summary>
        Private Sub Agrupar(aIndices As List(Of Integer), nNivel As Integer, aAgrupadas As List(Of GridColumn), cClavePadre As String, aDestino As List(Of Integer))
            If nNivel >= aAgrupadas.Count Then
                For Each i In aIndices
                    dicHandleDeIndice(i) = aIndiceDeHandle.Count
                    aDestino.Add(aIndiceDeHandle.Count)
                    aIndiceDeHandle.Add(i)
                Next
                Return
            End If
            Dim oCol = aAgrupadas(nNivel)
            Dim k = 0
            While k < aIndices.Count
                Dim oValor = Valor(aIndices(k), oCol)
                Dim j = k + 1
                While j < aIndices.Count AndAlso CriteriaOperator.Comparar(Valor(aIndices(j), oCol), oValor) = 0
                    j += 1
                End While
                Dim oGrupo As New GrupoGrid With {.Nivel = nNivel, .Columna = oCol, .Valor = oValor, .Clave = cClavePadre & "|" & GridValores.Texto(oValor)}
                If Not dicExpandidos.TryGetValue(oGrupo.Clave, oGrupo.Expandido) Then oGrupo.Expandido = lExpandirNuevos
                aGrupos.Add(oGrupo)
                aDestino.Add(-aGrupos.Count)
                Agrupar(aIndices.GetRange(k, j - k), nNivel + 1, aAgrupadas, oGrupo.Clave, oGrupo.Hijos)
                k = j
            End While
        End Sub

        Friend Overrides Function Grupo(nHandle As Integer) As GrupoGrid
            If nHandle >= 0 OrElse nHandle = DataControlBase.InvalidRowHandle OrElse -nHandle > aGrupos.Count Then Return Nothing
            Return aGrupos(-nHandle - 1)
        End Function

        ''' <summary>A data row by handle; for a group row, the first data row inside it.</summary>
        Friend Overrides Function Fila(nHandle As Integer) As Object
            Dim oGrupo = Grupo(nHandle)
            While oGrupo IsNot Nothing
                If oGrupo.Hijos.Count = 0 Then Return Nothing
                nHandle = oGrupo.Hijos(0)
                oGrupo = Grupo(nHandle)
            End While
            If nHandle < 0 OrElse nHandle >= aIndiceDeHandle.Count Then Return Nothing
            Return oLista(aIndiceDeHandle(nHandle))
        End Function

        Friend Overrides Function IndiceDeHandle(nHandle As Integer, oLista As IList) As Integer
            Return If(nHandle >= 0 AndAlso nHandle < aIndiceDeHandle.Count, aIndiceDeHandle(nHandle), -1)
        End Function

        Friend Overrides Function HandleDeIndice(nIndice As Integer) As Integer
            Dim h As Integer
            Return If(dicHandleDeIndice.TryGetValue(nIndice, h), h, DataControlBase.InvalidRowHandle)
        End Function

        Friend Overrides Function Visibles() As IList(Of Integer)
            Dim aRet As New List(Of Integer)
            AñadirVisibles(aRaices, aRet)
            Return aRet
        End Function
        Private Sub AñadirVisibles(aHandles As List(Of Integer), aRet As List(Of Integer))
            For Each h In aHandles
                aRet.Add(h)
                Dim oGrupo = Grupo(h)
                If oGrupo IsNot Nothing AndAlso oGrupo.Expandido Then AñadirVisibles(oGrupo.Hijos, aRet)
            Next
        End Sub

        Friend Overrides Sub Expandir(lExpandir As Boolean)
            For Each g In aGrupos
                g.Expandido = lExpandir
            Next
        End Sub
    End Class

    ''' <summary>Reads and writes a field of a row by path: properties, dotted paths, [n] and ["name"] indexers, and the row's own Item(name).</summary>
    Friend Module GridValores
        Friend Function Leer(oRow As Object, cRuta As String) As Object
            If String.IsNullOrEmpty(cRuta) Then Return oRow
            For Each cParte In cRuta.Split("."c)
                oRow = LeerParte(oRow, cParte)
            Next
            Return oRow
        End Function

        Friend Sub Escribir(oRow As Object, cRuta As String, oValor As Object)
            If oRow Is Nothing OrElse String.IsNullOrEmpty(cRuta) Then Return
            Dim nPunto = cRuta.LastIndexOf("."c)
            If nPunto >= 0 Then
                oRow = Leer(oRow, cRuta.Substring(0, nPunto))
                cRuta = cRuta.Substring(nPunto + 1)
            End If
            If oRow Is Nothing Then Return
            Dim p = TypeDescriptor.GetProperties(oRow).Find(cRuta, True)
            If p IsNot Nothing AndAlso Not p.IsReadOnly Then
                p.SetValue(oRow, If(oValor Is Nothing OrElse p.PropertyType.IsInstanceOfType(oValor), oValor, Convert.ChangeType(oValor, If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType))))
            Else
                Indexador(oRow, GetType(String))?.SetValue(oRow, oValor, {cRuta})
            End If
        End Sub

        Friend Function Texto(oValor As Object) As String
            If oValor Is Nothing OrElse TypeOf oValor Is DBNull Then Return ""
            Return Convert.ToString(oValor, Globalization.CultureInfo.CurrentCulture)
        End Function

        Private Function LeerParte(oRow As Object, cParte As String) As Object
            If oRow Is Nothing OrElse TypeOf oRow Is DBNull Then Return Nothing
            Dim nCorchete = cParte.IndexOf("["c)
            Dim cNombre = If(nCorchete < 0, cParte, cParte.Substring(0, nCorchete))
            If cNombre <> "" Then
                Dim p = TypeDescriptor.GetProperties(oRow).Find(cNombre, True)
                If p IsNot Nothing Then
                    oRow = p.GetValue(oRow)
                Else
                    Dim oIdx = Indexador(oRow, GetType(String))
                    oRow = If(oIdx Is Nothing, Nothing, oIdx.GetValue(oRow, {cNombre}))
                End If
            End If
            While nCorchete >= 0 AndAlso oRow IsNot Nothing
                Dim nFin = cParte.IndexOf("]"c, nCorchete)
                Dim cClave = cParte.Substring(nCorchete + 1, nFin - nCorchete - 1).Trim(""""c, "'"c)
                Dim n As Integer
                If Integer.TryParse(cClave, n) AndAlso TypeOf oRow Is IList Then
                    oRow = DirectCast(oRow, IList)(n)
                Else
                    Dim oIdx = Indexador(oRow, GetType(String))
                    oRow = If(oIdx Is Nothing, Nothing, oIdx.GetValue(oRow, {cClave}))
                End If
                nCorchete = cParte.IndexOf("["c, nFin)
            End While
            Return oRow
        End Function

        Private Function Indexador(oRow As Object, oTipoClave As Type) As PropertyInfo
            Return oRow.GetType.GetProperties.FirstOrDefault(Function(p) p.GetIndexParameters.Length = 1 AndAlso p.GetIndexParameters(0).ParameterType Is oTipoClave)
        End Function
    End Module
End Namespace
