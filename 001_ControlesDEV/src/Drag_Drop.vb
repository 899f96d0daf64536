' Two drag-and-drop managers attach to a DVGrid, one for flat grid views and one for tree-list
' views. Each constructor builds a drag preview template: a VCgroup with an OldLace background
' whose content is converted by a DragDropConverter tied to the grid. Setting Activo to True adds
' the manager to the grid's interaction behaviors, and setting it to False removes it. On drop,
' each manager raises its own Dropping event with a wrapper that exposes the target row, the
' dragged rows and the Handled flag. The tree manager then reparents the dragged rows itself
' unless a handler has already marked the drop handled.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.DragDrop
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.Mvvm.UI.Interactivity
Imports ControlesDEV.Converters

Public Class DVDragDropGrid
	Inherits GridDragDropManager

	Private ReadOnly oGrid As DVGrid
	Private _Activo As Boolean

	Public Event Dropping(sender As Object, e As DroppingEventArgs)

	Sub New(oGridPadre As DVGrid)
		oGrid = oGridPadre

		Dim oTemplate As New DataTemplate
		Dim oFactory As New FrameworkElementFactory(GetType(VCgroup))
		oTemplate.VisualTree = oFactory
		oFactory.SetValue(Control.BackgroundProperty, Brushes.OldLace)
		oFactory.SetBinding(ContentControl.ContentProperty, New Binding() With {.Converter = New DragDropConverter(oGrid)})

		TemplatesContainer.DefaultDragElementTemplate = oTemplate
		TemplatesContainer.Width = 600
	End Sub

	''' <summary>
	''' This constructor leaves oGrid as Nothing and keeps the base drag template.
	''' </summary>
	Sub New()
	End Sub

	Public Property Activo As Boolean
		Get
			Return _Activo
		End Get
		Set(value As Boolean)
			' The early exit means an unchanged value never adds the manager to the behavior
			' collection twice, or removes it twice.
			If _Activo = value Then Exit Property
			_Activo = value

			If _Activo Then
				Interaction.GetBehaviors(oGrid).Add(Me)
			Else
				Interaction.GetBehaviors(oGrid).Remove(Me)
			End If
		End Set
	End Property


	Private Sub On_Dropping(sender As Object, e As GridDropEventArgs) Handles Me.Drop
		RaiseEvent Dropping(sender, New DroppingEventArgs(e))
	End Sub

	Public Class DroppingEventArgs
		Inherits EventArgs

		Dim eOriginal As GridDropEventArgs

		Public Sub New(e As GridDropEventArgs)
			eOriginal = e
		End Sub
		Public ReadOnly Property DropTargetType As DropTargetType
			Get
				Return eOriginal.DropTargetType
			End Get
		End Property
		Public ReadOnly Property TargetFile As Object
			Get
				' Looks up the row object under the drop point from the target row handle, through
				' the grid control.
				Return eOriginal.GridControl.GetRow(eOriginal.TargetRowHandle)
			End Get
		End Property
		Public ReadOnly Property DraggedRows As Collections.IList
			Get
				Return eOriginal.DraggedRows
			End Get
		End Property
		Public Property Handled As Boolean
			Get
				Return eOriginal.Handled
			End Get
			Set(value As Boolean)
				eOriginal.Handled = value
			End Set
		End Property

	End Class

End Class

Public Class DVDragDropTree
	Inherits TreeListDragDropManager

	Private ReadOnly oGrid As DVGrid
	Private _Activo As Boolean

	Public Event Dropping(sender As Object, e As DroppingEventArgs)

	Sub New(oGridPadre As DVGrid)
		oGrid = oGridPadre

		Dim oTemplate As New DataTemplate
		Dim oFactory As New FrameworkElementFactory(GetType(VCgroup))
		oTemplate.VisualTree = oFactory
		oFactory.SetValue(Control.BackgroundProperty, Brushes.OldLace)
		oFactory.SetBinding(ContentControl.ContentProperty, New Binding() With {.Converter = New DragDropConverter(oGrid)})

		TemplatesContainer.DefaultDragElementTemplate = oTemplate
		TemplatesContainer.Width = 600
	End Sub

	Sub New()
	End Sub

	Public Property Activo As Boolean
		Get
			Return _Activo
		End Get
		Set(value As Boolean)
			If _Activo = value Then Exit Property
			_Activo = value

			If _Activo Then
				Interaction.GetBehaviors(oGrid).Add(Me)
			Else
				Interaction.GetBehaviors(oGrid).Remove(Me)
			End If
		End Set
	End Property

	Protected Sub OnDrop(sender As Object, e As TreeListDropEventArgs) Handles Me.Drop
		RaiseEvent Dropping(sender, New DroppingEventArgs(e))

		' If a Dropping handler sets Handled to True, the built-in reparenting below is skipped.
		If e.Handled Then Exit Sub

		Select Case e.DropTargetType
			' Inserting before or after a node gives each dragged row the target's parent, so the
			' rows become its siblings. Dropping into a node makes the target itself the parent.
			' Both cases write through SetItem on the field named by ParentFieldName.
			Case DropTargetType.InsertRowsBefore, DropTargetType.InsertRowsAfter
				For Each oNode As TreeListNode In e.DraggedRows
					CType(oNode.Content, cRowBase).SetItem(oGrid.VistaArbol.ParentFieldName, oGrid.VistaArbol.GetNodoID_Padre(e.TargetNode))
				Next

			Case DropTargetType.InsertRowsIntoNode
				For Each oNode As TreeListNode In e.DraggedRows
					CType(oNode.Content, cRowBase).SetItem(oGrid.VistaArbol.ParentFieldName, oGrid.VistaArbol.GetNodoID(e.TargetNode))
				Next
		End Select

		' Handled is set for every drop type, including ones not matched above, so the base
		' manager does no further move of its own.
		e.Handled = True
	End Sub

	Public Class DroppingEventArgs
		Inherits EventArgs

		Dim eOriginal As TreeListDropEventArgs

		Public Sub New(e As TreeListDropEventArgs)
			eOriginal = e
		End Sub
		Public ReadOnly Property DropTargetType As DropTargetType
			Get
				Return eOriginal.DropTargetType
			End Get
		End Property
		Public ReadOnly Property TargetFile As Object
			Get
				Return eOriginal.DataControl.GetRow(eOriginal.TargetNode.RowHandle)
			End Get
		End Property
		Public ReadOnly Property DraggedRows As Collections.IList
			Get
				Return eOriginal.DraggedRows
			End Get
		End Property
		Public Property Handled As Boolean
			Get
				Return eOriginal.Handled
			End Get
			Set(value As Boolean)
				eOriginal.Handled = value
			End Set
		End Property

	End Class
End Class
