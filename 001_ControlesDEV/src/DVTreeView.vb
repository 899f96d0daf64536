' Adapts a DevExpress TreeListView for a DVGrid: the constructor makes it read-only, without grid
' lines, navigated by row, auto-width and smart-filtered. The other members are thin wrappers over
' the view's node API. Nodes are found by key value through GetNodeByKeyValue, and fields are read
' or written through GetNodeValue and SetNodeValue, with the Int and String variants converting
' through CInt and CStr. Child accessors index into a node's Nodes collection, GetAllNodes
' flattens the whole tree depth-first, and a drag-and-drop helper for the parent grid is created
' on first use.
Imports System.Windows
Imports DevExpress.Xpf.Grid
Public Class DVTreeView
    Inherits TreeListView

#Region "Constructor"
    Public Sub New(oParentGrid As DVGrid)
        oGrid = oParentGrid
        Me.AllowEditing = False
        Me.ShowIndicator = False
        Me.ShowHorizontalLines = False
        Me.ShowVerticalLines = False
        FilteringMode = DevExpress.Xpf.Grid.TreeListFilteringMode.Smart
        NavigationStyle = GridViewNavigationStyle.Row
        AutoWidth = True
        ShowFilterPanelMode = ShowFilterPanelMode.Never
    End Sub
#End Region

#Region "Evento"
#End Region

#Region "Varial parental"
    Private oGrid As DVGrid
    Private _DragDropManager As DVDragDropTree
#End Region

    Private Sub OnLoaded() Handles Me.Loaded

    End Sub
#Region "Propiedades"
    Public ReadOnly Property DragDrop() As DVDragDropTree
        Get
            ' Builds the DVDragDropTree on first read from the grid given to the constructor and
            ' reuses it afterwards.
            If _DragDropManager Is Nothing Then _DragDropManager = New DVDragDropTree(oGrid)
            Return _DragDropManager
        End Get
    End Property


#End Region


#Region "Métodos funcionalidad"
    ''' <summary>
    ''' The id goes straight to GetNodeByKeyValue, so it has to match the value held in the
    ''' KeyFieldName column.
    ''' </summary>
    Public Function GetNodo(nID As Integer) As TreeListNode
        Return Me.GetNodeByKeyValue(nID)
    End Function

    Public Function GetNodo(cID As String) As TreeListNode
        Return Me.GetNodeByKeyValue(cID)
    End Function

#End Region

#Region "Valor del nodo"
    Public Function GetValorNodo(nID As Integer, cCampo As String) As Object
        Return Me.GetNodeValue(GetNodeByKeyValue(nID), cCampo)
    End Function

    ''' <summary>
    ''' CInt is applied to whatever GetNodeValue returns, so a value that cannot convert, such as
    ''' DBNull, throws instead of yielding a default.
    ''' </summary>
    Public Function GetValorNodoInt(nID As Integer, cCampo As String) As Integer
        Return CInt(Me.GetNodeValue(GetNodeByKeyValue(nID), cCampo))
    End Function

    Public Function GetValorNodoString(nID As Integer, cCampo As String) As String
        Return CStr(Me.GetNodeValue(GetNodeByKeyValue(nID), cCampo))
    End Function

    Public Function GetValorNodo(oNodo As TreeListNode, cCampo As String) As Object
        Return Me.GetNodeValue(oNodo, cCampo)
    End Function

    Public Function GetValorNodoInt(oNodo As TreeListNode, cCampo As String) As Integer
        Return CInt(Me.GetNodeValue(oNodo, cCampo))
    End Function

    Public Function GetValorNodoString(oNodo As TreeListNode, cCampo As String) As String
        Return CStr(Me.GetNodeValue(oNodo, cCampo))
    End Function
#End Region

#Region "Metodos auxiliares"
    Public Function GetNodoID(oNodo As TreeListNode) As Integer
        ' Reads the node's own KeyFieldName value, which is the id that GetNodo(Integer) accepts.
        Return CInt(Me.GetNodeValue(oNodo, Me.KeyFieldName))
    End Function

    Public Function GetNodoID_Padre(nID As Integer) As Integer
        ' Returns the node's ParentFieldName value; if that column holds 7, passing 7 to GetNodo
        ' reaches the parent node.
        Return CInt(Me.GetNodeValue(GetNodeByKeyValue(nID), Me.ParentFieldName))
    End Function

    Public Function GetNodoID_Padre(oNodo As TreeListNode) As Integer
        Return CInt(Me.GetNodeValue(oNodo, Me.ParentFieldName))
    End Function

#End Region

#Region "Metodos para acceder a los hijos de un nodo"
    Public Function GetNodoHijo(nID As Integer, nHijo As Integer) As TreeListNode
        ' nHijo is a zero-based position among the node's direct children, not a key value.
        Return GetNodo(nID).Nodes(nHijo)
    End Function

    Public Function GetNodoHijo(oNodo As TreeListNode, nHijo As Integer) As TreeListNode
        Return oNodo.Nodes(nHijo)
    End Function

    ''' <summary>
    ''' Walks the tree depth-first, adding each node before its children; for a root A with children
    ''' B and C, where B has a child D, the list is A, B, D, C.
    ''' </summary>
    Public Function GetAllNodes(Optional oNodes As TreeListNodeCollection = Nothing, Optional oRetNodes As List(Of TreeListNode) = Nothing) As List(Of TreeListNode)
        ' With no collection given, the walk starts from the view's root nodes; passing a node's
        ' Nodes collection limits it to that subtree.
        If oNodes Is Nothing Then
            oNodes = Me.Nodes
        End If
        If oRetNodes Is Nothing Then oRetNodes = New List(Of TreeListNode)
        For Each node As TreeListNode In oNodes
            oRetNodes.Add(node)
            ' The recursive call passes down the same list, so one list collects every level.
            If node.HasChildren Then GetAllNodes(node.Nodes, oRetNodes)
        Next
        Return oRetNodes
    End Function

#End Region

#Region "Obtener valor de hijos de un nodo"
    Public Function GetValorNodoHijo(nID As Integer, nHijo As Integer, cCampo As String) As Object
        Return GetValorNodo(GetNodoHijo(nID, nHijo), cCampo)
    End Function
    Public Function GetValorNodoHijoInt(nID As Integer, nHijo As Integer, cCampo As String) As Integer
        Return GetValorNodoInt(GetNodoHijo(nID, nHijo), cCampo)
    End Function
    Public Function GetValorNodoHijoString(nID As Integer, nHijo As Integer, cCampo As String) As String
        Return GetValorNodoString(GetNodoHijo(nID, nHijo), cCampo)
    End Function
    Public Function GetValorNodoHijo(oNodo As TreeListNode, nHijo As Integer, cCampo As String) As Object
        Return GetValorNodo(GetNodoHijo(oNodo, nHijo), cCampo)
    End Function
    Public Function GetValorNodoHijoInt(oNodo As TreeListNode, nHijo As Integer, cCampo As String) As Integer
        Return GetValorNodoInt(GetNodoHijo(oNodo, nHijo), cCampo)
    End Function
    Public Function GetValorNodoHijoString(oNodo As TreeListNode, nHijo As Integer, cCampo As String) As String
        Return GetValorNodoString(GetNodoHijo(oNodo, nHijo), cCampo)
    End Function
    Public Function GetNodoHijoID(nID As Integer, nHijo As Integer) As Integer
        ' Reads the child's KeyFieldName value, so the result is that child's id rather than its
        ' position.
        Return GetValorNodoHijoInt(nID, nHijo, KeyFieldName)
    End Function
    Public Function GetNodoHijoID(oNodo As TreeListNode, nHijo As Integer) As Integer
        Return GetValorNodoHijoInt(oNodo, nHijo, KeyFieldName)
    End Function
#End Region

#Region "Establecer el valor de un nodo"
    ''' <summary>
    ''' The key overload resolves the node first and then writes the field through SetNodeValue;
    ''' oValor is only passed on.
    ''' </summary>
    Public Sub SetValorNodo(nID As Integer, cCampo As String, ByRef oValor As Object)
        SetNodeValue(Me.GetNodeByKeyValue(nID), cCampo, oValor)
    End Sub
    Public Sub SetValorNodo(oNodo As TreeListNode, cCampo As String, ByRef oValor As Object)
        SetNodeValue(oNodo, cCampo, oValor)
    End Sub
#End Region

End Class
