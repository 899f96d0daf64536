Imports EvnevioCtls
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.TreeList

''' <summary> 
''' Clase que genera un TreeView a partir de una colección de datos organizada en profundidad
''' </summary> 
''' <remarks>La técnica utilizada para hacer el agrupamiento de datos, es que la información hay que suministrarla
''' ordenada en profundidad, y se van creando los nodos del árbol bajo "nodos de agrupación"
''' Asimismo, se emplea el método Push y Pop para entrar o salir de un nodo de agrupación
''' </remarks>
Public Class TreeBuilder

#Region "Constantes privadas"
    ''' <summary>
    ''' Default images are shared by all builders. The Img properties can override them per builder.
    ''' </summary>
    Private Shared ReadOnly oDefaultImgRoot As ImageSource = StockImages.GetImageSource(StockImages.Misc.ArbolBlu)
    Private Shared ReadOnly oDefaultImgNode As ImageSource = New VCglyph(VCglyph.Glyphs.TagsVial) With {.Foreground = Brushes.SlateBlue, .Background = Brushes.Gold}.ImageSource
    Private Shared ReadOnly oDefaultImgLeaf As ImageSource = New VCglyph(VCglyph.Glyphs.TagsVial) With {.Foreground = Brushes.Purple, .Background = Brushes.Silver}.ImageSource
    Private Shared ReadOnly oDefaultImgList As ImageSource = New VCglyph(VCglyph.Glyphs.LstVial) With {.Foreground = Brushes.Crimson}.ImageSource
#End Region

    ''' <summary>
    ''' Only the nested types are meant to be used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Clase con los valores de una entrada del árbol</summary>
    Public Class TreeEntryBase(Of T As Class)

        ''' <summary>Padre de la entrada</summary>
        Public Property Parent As TreeEntryBase(Of T)
        ''' <summary>Nombre de la entrada</summary>
        Public ReadOnly Property Name As String
        ''' <summary>Identificador de la entrada</summary>
        Public ReadOnly Property Index As Integer
        ''' <summary>Opcional. Se almacena el key de lo que se guarda en el árbol</summary>
        Public Property Value As Object

        ''' <summary>Crea una entrada del árbol</summary>
        ''' <param name="cName">Valor de la entrada</param>
        ''' <param name="nIndex">ID de la entrada</param>
        Public Sub New(ByVal cName As String, Optional ByVal nIndex As Integer = 0)
            _Name = cName
            _Index = nIndex
        End Sub
    End Class

    ''' <summary>
    ''' The type only selects the node image and whether the expand button is visible. It does not
    ''' affect where the node is placed.
    ''' </summary>
    Public Enum eNodeTypes As Integer
        Root = 0
        Node = 1
        List = 2
        Leaf = 3
    End Enum

    ''' <summary>
    ''' Entries must arrive depth-first: add a node, Push to enter it, add its children, then Pop to
    ''' leave. For example, AddRoot(A), Push, AddNode(B), Push, Add(C), Pop, Add(D), Pop gives A
    ''' with children B and D, and C under B.
    ''' </summary>
    Public Class Builder(Of TE As TreeEntryBase(Of T), T As Class)

#Region "Variables privadas"
        Private ReadOnly oTV As DVGrid
        ''' <summary>
        ''' Both stacks are pushed and popped together, and their tops are the current node and the
        ''' current entry.
        ''' </summary>
        Private ReadOnly oStkNodes As New Stack(Of TreeListNode)
        Private ReadOnly oStkEntries As New Stack(Of TE)
        Private oCurrentNode As TreeListNode = Nothing
        Private oLastNode As TreeListNode = Nothing
        Private oCurrentEntry As TE = Nothing
        Private oLastEntry As TE = Nothing
#End Region

#Region "Propiedades públicas"
        ''' <summary>Imagen del nodo raiz del árbol</summary>
        Public Property ImgRoot As ImageSource = oDefaultImgRoot

        ''' <summary>Imagen para los nodos</summary>
        Public Property ImgNode As ImageSource = oDefaultImgNode

        ''' <summary>Imagen para las listas</summary>
        Public Property ImgList As ImageSource = oDefaultImgList

        ''' <summary>Imagen para los elementos finales</summary>
        Public Property ImgLeaf As ImageSource = oDefaultImgLeaf
#End Region

#Region "Constructor"
        ''' <summary>Crea una instancia del creador</summary>
        ''' <param name="oTreeView">Control a emplear para generar el árbol</param>
        Public Sub New(ByVal oTreeView As DVGrid)
            oTV = oTreeView
        End Sub
#End Region

#Region "Métodos"

        ''' <summary>Agrega un nodo raíz al TreeView, con el objeto recibido</summary>
        ''' <param name="oEntry">Objeto que contiene la información del nodo</param>
        ''' <returns>Nodo agregado al control</returns>
        Public Function AddRoot(ByVal oEntry As TE) As TreeListNode
            Return Add(oEntry, eNodeTypes.Root)
        End Function
        ''' <summary>Agrega un nodo genérico al nodo actual al TreeView, con el objeto recibido</summary>
        ''' <param name="oEntry">Objeto que contiene la información del nodo</param>
        ''' <returns>Nodo agregado al nodo actual</returns>
        Public Function AddNode(ByVal oEntry As TE) As TreeListNode
            Return Add(oEntry, eNodeTypes.Node)
        End Function
        ''' <summary>Agrega una lista al nodo actual al TreeView, con el objeto recibido</summary>
        ''' <param name="oEntry">Objeto que contiene la información del nodo</param>
        ''' <returns>Nodo agregado al nodo actual</returns>
        Public Function AddList(ByVal oEntry As TE) As TreeListNode
            Return Add(oEntry, eNodeTypes.List)
        End Function
        ''' <summary>Agrega un último elemento al nodo actual al TreeView, con el objeto recibido</summary>
        ''' <param name="oEntry">Objeto que contiene la información del nodo</param>
        ''' <returns>Nodo agregado al nodo actual</returns>
        Public Function Add(ByVal oEntry As TE) As TreeListNode
            Return Add(oEntry, eNodeTypes.Leaf)
        End Function
        Private Function Add(ByVal oEntry As TE, ByVal nType As eNodeTypes) As TreeListNode
            ' The entry's Parent is the open group's entry, or Nothing at top level. AddRoot
            ' inside an open group still adds a child.
            oEntry.Parent = oCurrentEntry
            Dim oNode As TreeListNode = CreateNode(oEntry, nType)
            ' With no group open, the node goes to the top level of VistaArbol, so several
            ' top-level nodes are possible.
            If oCurrentNode Is Nothing Then
                oTV.VistaArbol.Nodes.Add(oNode)
            Else
                oCurrentNode.Nodes.Add(oNode)
            End If
            ' The last added node and entry are kept so that Push can open them as the next group.
            oLastNode = oNode
            oLastEntry = oEntry
            Return oNode
        End Function

        Private Function CreateNode(ByVal oEntry As TE, ByVal nType As eNodeTypes) As TreeListNode
            Dim oIm As ImageSource = Nothing
            Select Case nType
                Case eNodeTypes.Root
                    oIm = ImgRoot
                Case eNodeTypes.Node
                    oIm = ImgNode
                Case eNodeTypes.List
                    oIm = ImgList
                Case eNodeTypes.Leaf
                    oIm = ImgLeaf
            End Select
            ' Leaves have no expand button. Every node starts expanded and carries the entry as
            ' its content.
            Return New TreeListNode(oEntry) With {.IsExpandButtonVisible = If(nType = eNodeTypes.Leaf, DevExpress.Utils.DefaultBoolean.False, DevExpress.Utils.DefaultBoolean.True), .IsExpanded = True, .Image = oIm}
        End Function

        ''' <summary> Mete el nodo actual en la pila y establece el nodo final añadido como nodo actual </summary>
        Public Sub Push()
            ' Push opens the most recently added node, even one added before an earlier Pop.
            ' Without any prior Add it pushes Nothing, and later adds go to the top level.
            oCurrentNode = oLastNode
            oCurrentEntry = oLastEntry
            oStkNodes.Push(oCurrentNode)
            oStkEntries.Push(oCurrentEntry)
        End Sub
        ''' <summary> Saca el último elemento de la pila de nodos, y funciona sobre el último </summary>
        Public Sub Pop()
            ' A Pop without a matching Push throws instead of leaving the builder in an undefined
            ' state.
            If oStkNodes.Count = 0 Then Throw New EvnevioException("TreeBuilder: el stack de nodos ya estaba vacío")
            If oStkEntries.Count = 0 Then Throw New EvnevioException("TreeBuilder: el stack de entradas ya estaba vacío")
            oStkNodes.Pop()
            oStkEntries.Pop()
            ' The new top becomes the current group. An empty stack returns adds to the top level.
            oCurrentNode = If(oStkNodes.Count = 0, Nothing, oStkNodes.Peek)
            oCurrentEntry = If(oStkEntries.Count = 0, Nothing, oStkEntries.Peek)
        End Sub
#End Region

    End Class

End Class
