' Stand-in for DevExpress 19.1's grid drag-and-drop managers (behaviors of a grid with their Drop event); no mouse handling, so nothing here raises Drop.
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

    End Class
End Namespace
