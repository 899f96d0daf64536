' Stand-in for DevExpress 19.1's tree list view: TreeListView and its node tree (parent, children, level, expanding), bound by key fields or built in code.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Data.Filtering

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum
End Namespace

Namespace DevExpress.Xpf.Grid
    Public Enum TreeListFilteringMode
        [Default]
        Nodes
        Smart
        EntireBranch
        ParentBranch
    End Enum

    ''' <summary>A data control over a tree: a grid whose view is a TreeListView (frmCategorias expands the nodes through it).</summary>
    Public Class TreeListControl
        Inherits GridControl

        Public Shadows Property View As TreeListView
            Get
                Return TryCast(MyBase.View, TreeListView)
            End Get
            Set(value As TreeListView)
                MyBase.View = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A view of the rows as a tree. With KeyFieldName and ParentFieldName set and the grid bound, the nodes are built from the
    ''' rows (a row whose parent key matches no row is a root) and their handles are the list indexes; otherwise the nodes are
    ''' those added to Nodes in code, numbered as they are added.
    ''' </summary>
    Public Class TreeListView
        Inherits DataViewBase

        Private ReadOnly oNodes As TreeListNodeCollection
        Private ReadOnly dicHandles As New Dictionary(Of Integer, TreeListNode)
        Private nSiguienteHandle As Integer
        Private lDesfasado As Boolean = True

        Public Sub New()
            oNodes = New TreeListNodeCollection(Me)
        End Sub

        Public Property KeyFieldName As String = ""
        Public Property ParentFieldName As String = ""
        Public Property FilteringMode As TreeListFilteringMode = TreeListFilteringMode.Default

        ''' <summary>The root nodes.</summary>
        Public ReadOnly Property Nodes As TreeListNodeCollection
            Get
                AlDia()
                Return oNodes
            End Get
        End Property

        ''' <summary>Rebuilds a bound tree whose rows changed since it was built.</summary>
        Private Sub AlDia()
            If lDesfasado AndAlso EsEnlazado() Then
                Reconstruir()
                lDesfasado = False
            End If
        End Sub

        ''' <summary>The root nodes as they stand, without rebuilding.</summary>
        Friend ReadOnly Property Raices As TreeListNodeCollection
            Get
                Return oNodes
            End Get
        End Property

        Private Function EsEnlazado() As Boolean
            Return DataControl?.ItemsSource IsNot Nothing AndAlso KeyFieldName <> "" AndAlso ParentFieldName <> ""
        End Function

        Friend Sub DatosCambiados()
            lDesfasado = True
        End Sub

        ''' <summary>Builds the nodes from the rows by key and parent key, keeping the expanded state of keys seen before.</summary>
        Private Sub Reconstruir()
            Dim oExpandidos As New HashSet(Of Object)(TodosLosNodos.Where(Function(n) n.IsExpanded).Select(Function(n) GetNodeValue(n, KeyFieldName)).Where(Function(k) Not CriteriaOperator.EsNulo(k)))
            oNodes.Clear()
            dicHandles.Clear()
            Dim oLista = DataControl.Lista
            Dim aNodos As New List(Of TreeListNode)
            Dim dicPorClave As New Dictionary(Of Object, TreeListNode)
            For i = 0 To oLista.Count - 1
                Dim oNodo As New TreeListNode(oLista(i)) With {.RowHandle = i}
                Dim oClave = GridValores.Leer(oLista(i), KeyFieldName)
                oNodo.IsExpanded = oExpandidos.Contains(If(oClave, DBNull.Value))
                aNodos.Add(oNodo)
                If Not CriteriaOperator.EsNulo(oClave) AndAlso Not dicPorClave.ContainsKey(oClave) Then dicPorClave(oClave) = oNodo
            Next
            nSiguienteHandle = oLista.Count
            For Each oNodo In aNodos
                Dim oPadre As TreeListNode = Nothing
                Dim oClavePadre = GridValores.Leer(oNodo.Content, ParentFieldName)
                If Not CriteriaOperator.EsNulo(oClavePadre) AndAlso dicPorClave.TryGetValue(oClavePadre, oPadre) AndAlso oPadre IsNot oNodo AndAlso Not EsAntecesor(oNodo, oPadre) Then
                    oPadre.Nodes.Add(oNodo)
                Else
                    oNodes.Add(oNodo)
                End If
            Next
        End Sub

        Private Shared Function EsAntecesor(oNodo As TreeListNode, oOtro As TreeListNode) As Boolean
            While oOtro IsNot Nothing
                If oOtro Is oNodo Then Return True
                oOtro = oOtro.ParentNode
            End While
            Return False
        End Function

        ''' <summary>Gives a node joining the tree a handle (the next number unless it has one) and registers it.</summary>
        Friend Sub Registrar(oNodo As TreeListNode)
            If oNodo.RowHandle < 0 Then
                oNodo.RowHandle = nSiguienteHandle
                nSiguienteHandle += 1
            End If
            dicHandles(oNodo.RowHandle) = oNodo
        End Sub
        Friend Sub Quitar(oNodo As TreeListNode)
            dicHandles.Remove(oNodo.RowHandle)
        End Sub

        ''' <summary>Every node, depth first, each before its children.</summary>
        Friend Function TodosLosNodos() As List(Of TreeListNode)
            Dim aRet As New List(Of TreeListNode)
            Recorrer(oNodes, aRet, False)
            Return aRet
        End Function
        ''' <summary>The nodes shown, depth first: those under expanded parents that fit the grid's filters, or hold a node that fits.</summary>
        Friend Function NodosVisibles() As List(Of TreeListNode)
            Dim aRet As New List(Of TreeListNode)
            Dim oGrid = TryCast(DataControl, GridControl)
            Recorrer(Nodes, aRet, True, If(oGrid Is Nothing, Nothing, New Func(Of TreeListNode, Boolean)(Function(n) RamaPasaFiltro(oGrid, n))))
            Return aRet
        End Function
        Private Shared Sub Recorrer(oColeccion As TreeListNodeCollection, aRet As List(Of TreeListNode), lSoloVisibles As Boolean, Optional bMostrar As Func(Of TreeListNode, Boolean) = Nothing)
            For Each n In oColeccion
                If bMostrar IsNot Nothing AndAlso Not bMostrar(n) Then Continue For
                aRet.Add(n)
                If Not lSoloVisibles OrElse n.IsExpanded Then Recorrer(n.Nodes, aRet, lSoloVisibles, bMostrar)
            Next
        End Sub
        Private Shared Function RamaPasaFiltro(oGrid As GridControl, n As TreeListNode) As Boolean
            Return oGrid.FilaPasaFiltros(n.Content) OrElse n.Nodes.Any(Function(h) RamaPasaFiltro(oGrid, h))
        End Function

        Public Function GetNodeByRowHandle(rowHandle As Integer) As TreeListNode
            AlDia()
            Dim oNodo As TreeListNode = Nothing
            Return If(dicHandles.TryGetValue(rowHandle, oNodo), oNodo, Nothing)
        End Function
        Public Function GetNodeByContent(content As Object) As TreeListNode
            AlDia()
            Return TodosLosNodos.FirstOrDefault(Function(x) Equals(x.Content, content))
        End Function
        ''' <summary>The first node whose KeyFieldName value equals the key.</summary>
        Public Function GetNodeByKeyValue(keyValue As Object) As TreeListNode
            AlDia()
            Return TodosLosNodos.FirstOrDefault(Function(x) CriteriaOperator.Comparar(GetNodeValue(x, KeyFieldName), keyValue) = 0)
        End Function
        Public Function GetNodeValue(node As TreeListNode, fieldName As String) As Object
            If node Is Nothing Then Return Nothing
            Return GridValores.Leer(node.Content, fieldName)
        End Function
        Public Sub SetNodeValue(node As TreeListNode, fieldName As String, value As Object)
            If node IsNot Nothing Then GridValores.Escribir(node.Content, fieldName, value)
        End Sub

        Public Sub ExpandAllNodes()
            For Each n In Nodes
                n.ExpandAll()
            Next
        End Sub
        Public Sub CollapseAllNodes()
            For Each n In Nodes
                n.CollapseAll()
            Next
        End Sub

        Public Function CalcHitInfo(d As DependencyObject) As TreeListViewHitInfo
            Dim x = BuscarFila(d)
            Return New TreeListViewHitInfo(x.Fila, x.Columna)
        End Function
    End Class

    ''' <summary>A node: its row object (Content), its children, its parent and its level.</summary>
    Public Class TreeListNode
        Public Sub New()
            _Nodes = New TreeListNodeCollection(Me)
        End Sub
        Public Sub New(oContent As Object)
            Me.New()
            Content = oContent
        End Sub

        Public Property Content As Object
        Public ReadOnly Property Nodes As TreeListNodeCollection
        Public Property ParentNode As TreeListNode
            Get
                Return _ParentNode
            End Get
            Friend Set(value As TreeListNode)
                _ParentNode = value
            End Set
        End Property
        Private _ParentNode As TreeListNode
        ''' <summary>The view the node belongs to, once it is in its tree.</summary>
        Public Property TreeListView As TreeListView
            Get
                Return _TreeListView
            End Get
            Friend Set(value As TreeListView)
                _TreeListView = value
            End Set
        End Property
        Private _TreeListView As TreeListView
        Public Property RowHandle As Integer
            Get
                Return _RowHandle
            End Get
            Friend Set(value As Integer)
                _RowHandle = value
            End Set
        End Property
        Private _RowHandle As Integer = DataControlBase.InvalidRowHandle

        Public Property IsExpanded As Boolean
        Public Property IsExpandButtonVisible As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
        Public Property Image As ImageSource

        ''' <summary>0 for a root, one more for each parent above.</summary>
        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property
        Public ReadOnly Property HasChildren As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property
        Public Sub ExpandAll()
            IsExpanded = True
            For Each n In Nodes
                n.ExpandAll()
            Next
        End Sub
        Public Sub CollapseAll()
            IsExpanded = False
            For Each n In Nodes
                n.CollapseAll()
            Next
        End Sub

        ''' <summary>Takes the node out of the collection that holds it (its parent's children or the view's roots).</summary>
        Friend Sub Desprender()
            If ParentNode IsNot Nothing Then
                ParentNode.Nodes.Remove(Me)
            ElseIf TreeListView IsNot Nothing Then
                TreeListView.Raices.Remove(Me)
            End If
        End Sub

        ''' <summary>Joins (or leaves, with Nothing) a view's tree, with all its children.</summary>
        Friend Sub Adjuntar(oView As TreeListView)
            If _TreeListView IsNot Nothing AndAlso _TreeListView IsNot oView Then _TreeListView.Quitar(Me)
            _TreeListView = oView
            oView?.Registrar(Me)
            For Each n In Nodes
                n.Adjuntar(oView)
            Next
        End Sub
    End Class

    ''' <summary>The children of a node (or the roots of a view); a node added here gets this parent and joins the view's tree.</summary>
    Public Class TreeListNodeCollection
        Inherits Collection(Of TreeListNode)

        Private ReadOnly oPadre As TreeListNode
        Private ReadOnly oView As TreeListView

        Friend Sub New(oOwner As TreeListNode)
            oPadre = oOwner
        End Sub
        Friend Sub New(oOwner As TreeListView)
            oView = oOwner
        End Sub

        Private ReadOnly Property Vista As TreeListView
            Get
                Return If(oView, oPadre?.TreeListView)
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As TreeListNode)
            item.Desprender()
            MyBase.InsertItem(index, item)
            item.ParentNode = oPadre
            item.Adjuntar(Vista)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As TreeListNode)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim oNodo = Me(index)
            MyBase.RemoveItem(index)
            oNodo.ParentNode = Nothing
            oNodo.Adjuntar(Nothing)
        End Sub
        Protected Overrides Sub ClearItems()
            Dim aNodos = Me.ToList
            MyBase.ClearItems()
            For Each n In aNodos
                n.ParentNode = Nothing
                n.Adjuntar(Nothing)
            Next
        End Sub
    End Class

    ''' <summary>The grid's rows when its view is a tree: the nodes, by their handles.</summary>
    Friend Class FilasArbol
        Inherits FilasBase

        Private ReadOnly oView As TreeListView
        Public Sub New(oVista As TreeListView)
            oView = oVista
        End Sub
        Friend Overrides Function Fila(nHandle As Integer) As Object
            Return oView.GetNodeByRowHandle(nHandle)?.Content
        End Function
        Friend Overrides Function HandleDeIndice(nIndice As Integer) As Integer
            Dim oLista = oView.DataControl.Lista
            If nIndice < 0 OrElse nIndice >= oLista.Count Then Return DataControlBase.InvalidRowHandle
            Dim oNodo = oView.GetNodeByContent(oLista(nIndice))
            Return If(oNodo Is Nothing, DataControlBase.InvalidRowHandle, oNodo.RowHandle)
        End Function
        Friend Overrides Function Visibles() As IList(Of Integer)
            Return oView.NodosVisibles.Select(Function(n) n.RowHandle).ToList
        End Function
        Friend Overrides Sub Expandir(lExpandir As Boolean)
            If lExpandir Then oView.ExpandAllNodes() Else oView.CollapseAllNodes()
        End Sub
    End Class
End Namespace

Namespace DevExpress.Xpf.Grid.TreeList
    Public Delegate Sub TreeListNodeEventHandler(sender As Object, e As TreeListNodeEventArgs)
    Public Class TreeListNodeEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oNode As DevExpress.Xpf.Grid.TreeListNode)
            Node = oNode
        End Sub
        Public ReadOnly Property Node As DevExpress.Xpf.Grid.TreeListNode
    End Class
End Namespace
