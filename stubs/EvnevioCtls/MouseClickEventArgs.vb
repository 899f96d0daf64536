' Stand-in for EvnevioCtls' MouseClickEventArgs and MouseClickEventHandler: a click on a maker button, with its mouse button and modifier keys.
Imports System.Windows
Imports System.Windows.Input

Namespace EvnevioCtls
    Public Delegate Sub MouseClickEventHandler(sender As Object, e As MouseClickEventArgs)

    ''' <summary>A click on a maker's button, with the mouse button that made it and the modifier keys held down at the time.</summary>
    Public Class MouseClickEventArgs
        Inherits RoutedEventArgs

        Public Sub New(oEvento As RoutedEvent, oSource As Object, nBoton As MouseButton)
            MyBase.New(oEvento, oSource)
            MouseButton = nBoton
            ModifierKeys = Keyboard.Modifiers
        End Sub

        Public ReadOnly Property MouseButton As MouseButton
        Public ReadOnly Property ModifierKeys As ModifierKeys
    End Class
End Namespace
