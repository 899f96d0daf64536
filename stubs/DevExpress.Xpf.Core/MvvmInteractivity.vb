' Stand-in for DevExpress 19.1's MVVM interactivity: behaviors attached to an element through Interaction.Behaviors.
Imports System.Collections.ObjectModel
Imports System.Windows

Namespace DevExpress.Mvvm.UI.Interactivity
    ''' <summary>A piece of behavior attached to one element (its AssociatedObject).</summary>
    Public MustInherit Class Behavior
        Inherits DependencyObject

        Private oAsociado As DependencyObject

        Public ReadOnly Property AssociatedObject As DependencyObject
            Get
                Return oAsociado
            End Get
        End Property
        Public ReadOnly Property IsAttached As Boolean
            Get
                Return oAsociado IsNot Nothing
            End Get
        End Property

        Public Sub Attach(obj As DependencyObject)
            If oAsociado Is obj Then Return
            If oAsociado IsNot Nothing Then Throw New InvalidOperationException("The behavior is already attached to another element.")
            oAsociado = obj
            OnAttached()
        End Sub
        Public Sub Detach()
            If oAsociado Is Nothing Then Return
            OnDetaching()
            oAsociado = Nothing
        End Sub

        Protected Overridable Sub OnAttached()
        End Sub
        Protected Overridable Sub OnDetaching()
        End Sub
    End Class

    Public MustInherit Class Behavior(Of T As DependencyObject)
        Inherits Behavior

        Public Shadows ReadOnly Property AssociatedObject As T
            Get
                Return CType(MyBase.AssociatedObject, T)
            End Get
        End Property
    End Class

    ''' <summary>The behaviors of one element: each added is attached to it, each removed is detached.</summary>
    Public Class BehaviorCollection
        Inherits ObservableCollection(Of Behavior)

        Private ReadOnly oDueño As DependencyObject

        Friend Sub New(oOwner As DependencyObject)
            oDueño = oOwner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Behavior)
            MyBase.InsertItem(index, item)
            item.Attach(oDueño)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As Behavior)
            Me(index).Detach()
            MyBase.SetItem(index, item)
            item.Attach(oDueño)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim oBehavior = Me(index)
            MyBase.RemoveItem(index)
            oBehavior.Detach()
        End Sub
        Protected Overrides Sub ClearItems()
            Dim aBehaviors = Me.ToList
            MyBase.ClearItems()
            For Each b In aBehaviors
                b.Detach()
            Next
        End Sub
    End Class

    Public NotInheritable Class Interaction
        Private Sub New()
        End Sub

        Public Shared ReadOnly BehaviorsProperty As DependencyProperty = DependencyProperty.RegisterAttached("BehaviorsInternal", GetType(BehaviorCollection), GetType(Interaction), New PropertyMetadata(Nothing))

        ''' <summary>The element's behaviors, created empty on first use.</summary>
        Public Shared Function GetBehaviors(obj As DependencyObject) As BehaviorCollection
            Dim oRet = CType(obj.GetValue(BehaviorsProperty), BehaviorCollection)
            If oRet Is Nothing Then
                oRet = New BehaviorCollection(obj)
                obj.SetValue(BehaviorsProperty, oRet)
            End If
            Return oRet
        End Function
    End Class
End Namespace
