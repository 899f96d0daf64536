' Stand-in for the maker's data layer EvnevioDatos: the lists of rows (DatosList): grid views, filters, sorting and changes.
Imports System.Collections.Specialized

Namespace EvnevioDatos

    Partial Public Class DatosList(Of T As cRowBase)

        Private _FilterGrid As Predicate(Of T)
        Private oVista As cVistaDatos(Of T)
        Private fOrdenVista As Comparison(Of T)
        Private nActualizando As Integer
        Private lVistaPendiente As Boolean
        Private lCargando As Boolean
        Private lFilasCambiadas As Boolean

#Region "Views and filters"
        ''' <summary>The rows that pass FilterGrid, in the list's order: the ItemsSource of the DevExpress grids.</summary>
        Public ReadOnly Property VistaDEV As cVistaDatos(Of T)
            Get
                If oVista Is Nothing Then oVista = New cVistaDatos(Of T)(Me)
                Return oVista
            End Get
        End Property

        ''' <summary>The same view, for the maker's grids.</summary>
        Public ReadOnly Property VistaGrid As cVistaDatos(Of T)
            Get
                Return VistaDEV
            End Get
        End Property

        Private ReadOnly Property VistaDEVI As IList Implements IDatosList.VistaDEV
            Get
                Return VistaDEV
            End Get
        End Property

        Private ReadOnly Property VistaGridI As IList Implements IDatosList.VistaGrid
            Get
                Return VistaDEV
            End Get
        End Property

        ''' <summary>The rows of the views: those that pass the filter, in the order of the views.</summary>
        Friend Function FilasVista() As List(Of T)
            Dim lst = If(_FilterGrid Is Nothing, Me.ToList, Me.Where(Function(r) _FilterGrid(r)).ToList)
            If fOrdenVista IsNot Nothing Then lst = lst.OrderBy(Function(r) r, Comparer(Of T).Create(fOrdenVista)).ToList
            Return lst
        End Function

        ''' <summary>The condition of the rows shown in the views (Nothing: all).</summary>
        Public Property FilterGrid As Predicate(Of T)
            Get
                Return _FilterGrid
            End Get
            Set(value As Predicate(Of T))
                _FilterGrid = value
                RefrescarVista()
            End Set
        End Property

        Private Property FilterGridI As Predicate(Of cRowBase) Implements IDatosList.FilterGrid
            Get
                If _FilterGrid Is Nothing Then Return Nothing
                Dim f = _FilterGrid
                Return Function(r) f(DirectCast(r, T))
            End Get
            Set(value As Predicate(Of cRowBase))
                If value Is Nothing Then
                    FilterGrid = Nothing
                Else
                    FilterGrid = Function(r) value(r)
                End If
            End Set
        End Property

        ''' <summary>One condition that holds when all the given ones hold (Nothing entries are left out; none: Nothing).</summary>
        Public Function UniteFilter(ParamArray oFiltros() As Predicate(Of T)) As Predicate(Of T)
            Dim lst = If(oFiltros, New Predicate(Of T)() {}).Where(Function(f) f IsNot Nothing).ToList
            If lst.Count = 0 Then Return Nothing
            If lst.Count = 1 Then Return lst(0)
            Return Function(r) lst.All(Function(f) f(r))
        End Function

        ''' <summary>Removes the filter: the views show every row again. The callers' flags can't be named from their use.</summary>
        Public Sub ReponerFilterGrid(Optional lX1 As Boolean = True, Optional lX2 As Boolean = False) Implements IDatosList.ReponerFilterGrid
            FilterGrid = Nothing
        End Sub

        ''' <summary>Holds back the views' refresh until the matching EndUpdate (pairs may nest).</summary>
        Public Sub BeginUpdate()
            nActualizando += 1
        End Sub

        ''' <summary>Ends a BeginUpdate; the last one refreshes the views once if the list changed meanwhile.</summary>
        Public Sub EndUpdate()
            If nActualizando > 0 Then nActualizando -= 1
            If nActualizando = 0 AndAlso lVistaPendiente Then RefrescarVista()
        End Sub

        Private Sub RefrescarVista()
            If nActualizando > 0 Then
                lVistaPendiente = True
                oVista?.Invalidar(False)
                Return
            End If
            lVistaPendiente = False
            oVista?.Invalidar(True)
        End Sub

        Protected Overrides Sub OnCollectionChanged(e As NotifyCollectionChangedEventArgs)
            MyBase.OnCollectionChanged(e)
            If _ControlarCambios AndAlso Not lCargando Then lFilasCambiadas = True
            RefrescarVista()
        End Sub
#End Region

#Region "Sorting"
        ' Order by keys in turn; lDesc(i) reverses key i.
        Private Shared Function Comparacion(oClaves As IList(Of Func(Of T, Object)), lDesc As IList(Of Boolean)) As Comparison(Of T)
            Return Function(a, b)
                       For i = 0 To oClaves.Count - 1
                           Dim n = Comparer.Default.Compare(oClaves(i)(a), oClaves(i)(b))
                           If n <> 0 Then Return If(lDesc(i), -n, n)
                       Next
                       Return 0
                   End Function
        End Function

        ''' <summary>Puts the rows of the list in that order (stable: equal rows keep their order).</summary>
        Private Sub Reordenar(fComparar As Comparison(Of T))
            If fComparar Is Nothing OrElse Count < 2 Then Return
            Dim lst = Me.OrderBy(Function(r) r, Comparer(Of T).Create(fComparar)).ToList
            BeginUpdate()
            For i = 0 To lst.Count - 1
                Dim nActual = IndexOf(lst(i))
                If nActual <> i Then Move(nActual, i)
            Next
            EndUpdate()
        End Sub

        ' The keys given (Nothing left out) with their directions.
        Private Shared Sub AgregarClave(oClaves As List(Of Func(Of T, Object)), lDesc As List(Of Boolean), oClave As Func(Of T, Object), lDescendente As Boolean)
            If oClave Is Nothing Then Return
            oClaves.Add(oClave)
            lDesc.Add(lDescendente)
        End Sub

        ''' <summary>
        ''' Sorts the rows of the list itself (once) by up to two keys. The orders take the grid's sort-order
        ''' values: 0 none (the key is left out), 1 ascending (the default), 2 descending.
        ''' </summary>
        Public Sub SortReal(oClave1 As Func(Of T, Object), Optional nOrden1 As Integer = 1, Optional oClave2 As Func(Of T, Object) = Nothing, Optional nOrden2 As Integer = 1)
            Dim oClaves As New List(Of Func(Of T, Object)), lDesc As New List(Of Boolean)
            If nOrden1 <> 0 Then AgregarClave(oClaves, lDesc, oClave1, nOrden1 = 2)
            If nOrden2 <> 0 Then AgregarClave(oClaves, lDesc, oClave2, nOrden2 = 2)
            If oClaves.Count > 0 Then Reordenar(Comparacion(oClaves, lDesc))
        End Sub

        ''' <summary>Sorts the rows of the list itself (once), ascending by the keys in turn (Nothing keys are left out).</summary>
        Public Sub SortRealAsc(oClave1 As Func(Of T, Object), Optional oClave2 As Func(Of T, Object) = Nothing, Optional oClave3 As Func(Of T, Object) = Nothing, Optional oClave4 As Func(Of T, Object) = Nothing, Optional oClave5 As Func(Of T, Object) = Nothing)
            Dim oClaves As New List(Of Func(Of T, Object)), lDesc As New List(Of Boolean)
            For Each k In {oClave1, oClave2, oClave3, oClave4, oClave5}
                AgregarClave(oClaves, lDesc, k, False)
            Next
            If oClaves.Count > 0 Then Reordenar(Comparacion(oClaves, lDesc))
        End Sub

        ''' <summary>Keeps the list sorted ascending by the key (now and after each load).</summary>
        Public Sub SetSortAsc(oClave As Func(Of T, Object))
            fOrden = Comparacion({oClave}, {False})
            Ordenar()
        End Sub

        ''' <summary>Keeps the list sorted descending by the keys in turn (now and after each load).</summary>
        Public Sub SetFullSortDesc(oClave1 As Func(Of T, Object), Optional oClave2 As Func(Of T, Object) = Nothing, Optional oClave3 As Func(Of T, Object) = Nothing)
            Dim oClaves As New List(Of Func(Of T, Object)), lDesc As New List(Of Boolean)
            For Each k In {oClave1, oClave2, oClave3}
                AgregarClave(oClaves, lDesc, k, True)
            Next
            fOrden = If(oClaves.Count = 0, Nothing, Comparacion(oClaves, lDesc))
            Ordenar()
        End Sub

        ' The keys of SetSort/SetSortGrid: eOrden.Desc sorts that key descending, the rest ascending.
        Private Shared Function Comparacion(oClaves As IEnumerable(Of Func(Of cRowBase, Object)), eOrdenes As IEnumerable(Of eOrden)) As Comparison(Of T)
            Dim lstClaves As New List(Of Func(Of T, Object)), lDesc As New List(Of Boolean)
            Dim lstOrdenes = If(eOrdenes, New eOrden() {}).ToList
            Dim i = 0
            For Each k In If(oClaves, New Func(Of cRowBase, Object)() {})
                Dim oClave = k
                Dim f As Func(Of T, Object) = Nothing
                If oClave IsNot Nothing Then f = Function(r) oClave(r)
                AgregarClave(lstClaves, lDesc, f, i < lstOrdenes.Count AndAlso lstOrdenes(i) = eOrden.Desc)
                i += 1
            Next
            Return If(lstClaves.Count = 0, Nothing, Comparacion(lstClaves, lDesc))
        End Function

        ''' <summary>Keeps the list sorted by the keys, each in its direction (now and after each load).</summary>
        Public Sub SetSort(oClaves As IEnumerable(Of Func(Of cRowBase, Object)), eOrdenes As IEnumerable(Of eOrden)) Implements IDatosList.SetSort
            fOrden = Comparacion(oClaves, eOrdenes)
            Ordenar()
        End Sub

        ''' <summary>Sorts the views (VistaGrid, VistaDEV) by the keys, each in its direction; the list keeps its order.</summary>
        Public Sub SetSortGrid(oClaves As IEnumerable(Of Func(Of cRowBase, Object)), eOrdenes As IEnumerable(Of eOrden)) Implements IDatosList.SetSortGrid
            fOrdenVista = Comparacion(oClaves, eOrdenes)
            RefrescarVista()
        End Sub
#End Region

#Region "Changes"
        ''' <summary>Whether the list has changed while ControlarCambios: rows added or removed, or a row modified.</summary>
        Public Function HaCambiado() As Boolean
            Return lFilasCambiadas OrElse Me.Any(Function(r) r.Modificado)
        End Function

        ''' <summary>Empties row nFila: every value of its own columns goes back to empty (0, "", no date).</summary>
        Public Sub ClearRow(nFila As Integer)
            Me(nFila).Vaciar()
        End Sub
#End Region

#Region "Column readers"
        ''' <summary>The value of column cCampo of row nFila as text ("" when empty); assigning it sets the column.</summary>
        Public Property FieldStr(cCampo As String, nFila As Integer) As String
            Get
                Dim v = Me(nFila).GetItem(cCampo)
                Return If(v Is Nothing, "", Convert.ToString(v))
            End Get
            Set(value As String)
                Me(nFila).SetItem(cCampo, value)
            End Set
        End Property

        ''' <summary>The value of column cCampo of row nFila as an integer (0 when empty); assigning it sets the column.</summary>
        Public Property FieldInt(cCampo As String, nFila As Integer) As Integer
            Get
                Dim v = Me(nFila).GetItem(cCampo)
                Return If(v Is Nothing, 0, CInt(v))
            End Get
            Set(value As Integer)
                Me(nFila).SetItem(cCampo, value)
            End Set
        End Property

        ''' <summary>The value of column cCampo of row nFila as a date (the empty date 1753-01-01 when empty); assigning it sets the column.</summary>
        Public Property FieldDate(cCampo As String, nFila As Integer) As Date
            Get
                Dim v = Me(nFila).GetItem(cCampo)
                Return If(v Is Nothing, #1/1/1753#, CDate(v))
            End Get
            Set(value As Date)
                Me(nFila).SetItem(cCampo, value)
            End Set
        End Property
#End Region

    End Class

End Namespace
