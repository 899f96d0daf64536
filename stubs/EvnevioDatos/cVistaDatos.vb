' Stand-in for the maker's data layer EvnevioDatos: the view of a list that grids show (VistaDEV, VistaGrid).
Imports System.Collections.Specialized
Imports System.ComponentModel

Namespace EvnevioDatos

    ''' <summary>
    ''' The rows of a DatosList that pass its FilterGrid, in the list's order (or the order set by SetSortGrid).
    ''' It follows the list: a change of the rows, the filter or the order rebuilds it and tells the grid
    ''' (one Reset; none while the list is between BeginUpdate and EndUpdate). Changes made through it go to
    ''' the list.
    ''' </summary>
    Public Class cVistaDatos(Of T As cRowBase)
        Implements IList(Of T), IList, INotifyCollectionChanged, INotifyPropertyChanged

        Private ReadOnly oLista As DatosList(Of T)
        ' The rows of the view; Nothing until read again after a change.
        Private lstFilas As List(Of T)

        Public Event CollectionChanged As NotifyCollectionChangedEventHandler Implements INotifyCollectionChanged.CollectionChanged
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Friend Sub New(o As DatosList(Of T))
            oLista = o
        End Sub

        Private ReadOnly Property Filas As List(Of T)
            Get
                If lstFilas Is Nothing Then lstFilas = oLista.FilasVista()
                Return lstFilas
            End Get
        End Property

        ''' <summary>Forgets the rows; lAvisar tells the grids to read the view again.</summary>
        Friend Sub Invalidar(lAvisar As Boolean)
            lstFilas = Nothing
            If Not lAvisar Then Return
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Count"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Item[]"))
            RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset))
        End Sub

        Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count, ICollection.Count
            Get
                Return Filas.Count
            End Get
        End Property

        Default Public Property Item(nIndice As Integer) As T Implements IList(Of T).Item
            Get
                Return Filas(nIndice)
            End Get
            Set(value As T)
                oLista(oLista.IndexOf(Filas(nIndice))) = value
            End Set
        End Property

        Private Property ItemI(nIndice As Integer) As Object Implements IList.Item
            Get
                Return Item(nIndice)
            End Get
            Set(value As Object)
                Item(nIndice) = DirectCast(value, T)
            End Set
        End Property

        Public Function IndexOf(oFila As T) As Integer Implements IList(Of T).IndexOf
            Return Filas.IndexOf(oFila)
        End Function

        Private Function IndexOfI(oFila As Object) As Integer Implements IList.IndexOf
            Return If(TypeOf oFila Is T, IndexOf(DirectCast(oFila, T)), -1)
        End Function

        Public Function Contains(oFila As T) As Boolean Implements ICollection(Of T).Contains
            Return Filas.Contains(oFila)
        End Function

        Private Function ContainsI(oFila As Object) As Boolean Implements IList.Contains
            Return IndexOfI(oFila) >= 0
        End Function

        ''' <summary>Adds the row at the end of the list.</summary>
        Public Sub Add(oFila As T) Implements ICollection(Of T).Add
            oLista.Add(oFila)
        End Sub

        Private Function AddI(oFila As Object) As Integer Implements IList.Add
            Add(DirectCast(oFila, T))
            Return IndexOf(DirectCast(oFila, T))
        End Function

        ''' <summary>Inserts the row in the list before the row shown at nIndice (at the end past the last one).</summary>
        Public Sub Insert(nIndice As Integer, oFila As T) Implements IList(Of T).Insert
            If nIndice >= Filas.Count Then
                oLista.Add(oFila)
            Else
                oLista.Insert(oLista.IndexOf(Filas(nIndice)), oFila)
            End If
        End Sub

        Private Sub InsertI(nIndice As Integer, oFila As Object) Implements IList.Insert
            Insert(nIndice, DirectCast(oFila, T))
        End Sub

        Public Function Remove(oFila As T) As Boolean Implements ICollection(Of T).Remove
            Return oLista.Remove(oFila)
        End Function

        Private Sub RemoveI(oFila As Object) Implements IList.Remove
            If TypeOf oFila Is T Then Remove(DirectCast(oFila, T))
        End Sub

        Public Sub RemoveAt(nIndice As Integer) Implements IList(Of T).RemoveAt, IList.RemoveAt
            oLista.Remove(Filas(nIndice))
        End Sub

        ''' <summary>Removes from the list the rows shown.</summary>
        Public Sub Clear() Implements ICollection(Of T).Clear, IList.Clear
            oLista.BeginUpdate()
            For Each r In Filas.ToList
                oLista.Remove(r)
            Next
            oLista.EndUpdate()
        End Sub

        Public Sub CopyTo(aFilas() As T, nIndice As Integer) Implements ICollection(Of T).CopyTo
            Filas.CopyTo(aFilas, nIndice)
        End Sub

        Private Sub CopyToI(aFilas As Array, nIndice As Integer) Implements ICollection.CopyTo
            DirectCast(Filas, ICollection).CopyTo(aFilas, nIndice)
        End Sub

        Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly, IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Filas.GetEnumerator()
        End Function

        Private Function GetEnumeratorI() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
