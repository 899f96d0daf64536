' Stand-in for DevExpress 19.1's grid drag-and-drop managers (behaviors of a grid that raise Drop and then move the rows), with no mouse handling.
Imports System.Windows
Imports DevExpress.Mvvm.UI.Interactivity

Namespace DevExpress.Xpf.Grid.DragDrop
    Public Enum DropTargetType
        None
        InsertRowsBefore
        InsertRowsAfter
        InsertRowsIntoNode
        InsertRowsIntoGroup
        DataArea
    End Enum

    ''' <summary>The templates of the element shown while dragging.</summary>
    Public Class DragDropTemplatesContainer
        Inherits FrameworkElement
        Public Property DefaultDragElementTemplate As DataTemplate
    End Class

    Public MustInherit Class DragDropManagerBase
        Inherits Behavior(Of DataControlBase)

        Public ReadOnly Property TemplatesContainer As New DragDropTemplatesContainer
    End Class

    Public Delegate Sub GridDropEventHandler(sender As Object, e As GridDropEventArgs)
    Public Class GridDropEventArgs
        Inherits EventArgs
        Public Sub New(oGrid As GridControl, oDraggedRows As IList, nTargetRowHandle As Integer, nDropTargetType As DropTargetType)
            GridControl = oGrid
            DraggedRows = oDraggedRows
            TargetRowHandle = nTargetRowHandle
            DropTargetType = nDropTargetType
        End Sub
        Public ReadOnly Property GridControl As GridControl
        ''' <summary>The dragged row objects.</summary>
        Public ReadOnly Property DraggedRows As IList
        Public ReadOnly Property TargetRowHandle As Integer
        Public ReadOnly Property DropTargetType As DropTargetType
        Public Property Handled As Boolean
    End Class

    ''' <summary>Drag and drop between rows of a grid with a table or card view.</summary>
    Public Class GridDragDropManager
        Inherits DragDropManagerBase

        Public Event Drop As GridDropEventHandler

        ''' <summary>
        ''' Drops rows before or after the target row: raises Drop and, unless a handler set Handled, moves the rows to that
        ''' place in the grid's source list (when the list can change).
        ''' </summary>
        Public Sub DropRows(draggedRows As IList, targetRowHandle As Integer, dropTargetType As DropTargetType)
            Dim oGrid = TryCast(AssociatedObject, GridControl)
            Dim e As New GridDropEventArgs(oGrid, draggedRows, targetRowHandle, dropTargetType)
            RaiseEvent Drop(Me, e)
            If e.Handled OrElse oGrid Is Nothing Then Return
            If dropTargetType <> DropTargetType.InsertRowsBefore AndAlso dropTargetType <> DropTargetType.InsertRowsAfter Then Return
            Dim oLista = oGrid.Lista
            Dim oDestino = oGrid.GetRow(targetRowHandle)
            If oLista.IsReadOnly OrElse oLista.IsFixedSize OrElse oDestino Is Nothing OrElse draggedRows.Contains(oDestino) Then Return
            For Each oRow In draggedRows
                oLista.Remove(oRow)
            Next
            Dim n = oLista.IndexOf(oDestino) + If(dropTargetType = DropTargetType.InsertRowsAfter, 1, 0)
            For Each oRow In draggedRows
                oLista.Insert(n, oRow)
                n += 1
            Next
            oGrid.RefreshData()
        End Sub
    End Class

    Public Delegate Sub TreeListDropEventHandler(sender As Object, e As TreeListDropEventArgs)
    Public Class TreeListDropEventArgs
        Inherits EventArgs
        Public Sub New(oDataControl As DataControlBase, oDraggedRows As IList, oTargetNode As TreeListNode, nDropTargetType As DropTargetType)
            DataControl = oDataControl
            DraggedRows = oDraggedRows
            TargetNode = oTargetNode
            DropTargetType = nDropTargetType
        End Sub
        Public ReadOnly Property DataControl As DataControlBase
        ''' <summary>The dragged nodes.</summary>
        Public ReadOnly Property DraggedRows As IList
        Public ReadOnly Property TargetNode As TreeListNode
        Public ReadOnly Property DropTargetType As DropTargetType
        Public Property Handled As Boolean
    End Class

    ''' <summary>Drag and drop between nodes of a grid with a tree list view.</summary>
    Public Class TreeListDragDropManager
        Inherits DragDropManagerBase

        Public Event Drop As TreeListDropEventHandler

        ''' <summary>
        ''' Drops nodes into, before or after the target node: raises Drop and, unless a handler set Handled, moves the nodes
        ''' there in the tree.
        ''' </summary>
        Public Sub DropRows(draggedNodes As IList, targetNode As TreeListNode, dropTargetType As DropTargetType)
            Dim e As New TreeListDropEventArgs(AssociatedObject, draggedNodes, targetNode, dropTargetType)
            RaiseEvent Drop(Me, e)
            If e.Handled OrElse targetNode Is Nothing Then Return
            For Each oNodo As TreeListNode In draggedNodes
                If oNodo Is targetNode Then Continue For
                Select Case dropTargetType
                    Case DropTargetType.InsertRowsIntoNode
                        targetNode.Nodes.Add(oNodo)
                    Case DropTargetType.InsertRowsBefore, DropTargetType.InsertRowsAfter
                        oNodo.Desprender()
                        Dim oHermanos = If(targetNode.ParentNode?.Nodes, targetNode.TreeListView?.Raices)
                        If oHermanos Is Nothing Then Continue For
                        oHermanos.Insert(oHermanos.IndexOf(targetNode) + If(dropTargetType = DropTargetType.InsertRowsAfter, 1, 0), oNodo)
                End Select
            Next
        End Sub
    End Class
End Namespace
