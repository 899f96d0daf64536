' Content control that drives its Normal, MouseOver and Pressed visual states from mouse input.
' The mouse handlers only update two flags and call GoToState, which applies them only once the
' control is loaded. EnableVisualStates must be called to make the control unfocusable and hook
' Loaded, so the current state is applied without transitions when the control first appears.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports DevExpress.Xpf.Core

<TemplateVisualState(GroupName:="CommonStates", Name:="Normal")>
<TemplateVisualState(GroupName:="CommonStates", Name:="MouseOver")>
<TemplateVisualState(GroupName:="CommonStates", Name:="Disabled")>
<TemplateVisualState(GroupName:="CommonStates", Name:="Pressed")> _
Public Class VisualStateControl
	Inherits ContentControl

	Private visPressed As Boolean
	Private visMouseOver As Boolean

	''' <summary>
	''' Each call adds the Loaded and Unloaded handlers again, so calling it twice makes OnLoaded
	''' run twice.
	''' </summary>
	Public Sub EnableVisualStates()
		FocusHelper2.SetFocusable(Me, False)
		AddHandler Loaded, AddressOf OnLoaded
		AddHandler Unloaded, AddressOf OnUnloaded
	End Sub

	Protected Overrides Sub OnMouseEnter(e As MouseEventArgs)
		MyBase.OnMouseEnter(e)
		visMouseOver = True
		GoToState(True)
	End Sub

	Protected Overrides Sub OnMouseLeave(e As MouseEventArgs)
		MyBase.OnMouseLeave(e)
		' Leaving also clears the pressed flag, so releasing the button outside the control does
		' not leave it in Pressed.
		visPressed = False
		visMouseOver = False
		GoToState(True)
	End Sub

	Protected Overrides Sub OnMouseLeftButtonDown(e As MouseButtonEventArgs)
		MyBase.OnMouseLeftButtonDown(e)
		visPressed = True
		GoToState(True)
	End Sub

	Protected Overrides Sub OnMouseLeftButtonUp(e As MouseButtonEventArgs)
		MyBase.OnMouseLeftButtonUp(e)
		visPressed = False
		GoToState(True)
	End Sub


	''' <summary>
	''' Touch entry and exit only reach the base class and change no visual-state flag.
	''' </summary>
	Protected Overrides Sub OnTouchEnter(e As TouchEventArgs)
		MyBase.OnTouchEnter(e)
	End Sub

	Protected Overrides Sub OnTouchLeave(e As TouchEventArgs)
		MyBase.OnTouchLeave(e)
	End Sub

	Protected Sub GoToState(useTransitions As Boolean)
		' Flags changed before loading are not lost, because OnLoaded applies them.
		If IsLoaded Then
			GoToStateCore(useTransitions)
		End If
	End Sub


	Protected Overridable Sub OnLoaded(sender As Object, e As RoutedEventArgs)
		GoToStateCore(False)
	End Sub

	Protected Overridable Sub OnUnloaded(sender As Object, e As RoutedEventArgs)
	End Sub

	''' <summary>
	''' Pressed wins over MouseOver. For example, a press while hovering gives Pressed even though
	''' visMouseOver is True, and a press followed by leaving clears both flags, giving Normal.
	''' </summary>
	Protected Overridable Sub GoToStateCore(useTransitions As Boolean)
		If visPressed Then
			VisualStateManager.GoToState(Me, "Pressed", useTransitions)
		ElseIf visMouseOver Then
			VisualStateManager.GoToState(Me, "MouseOver", useTransitions)
		Else
			VisualStateManager.GoToState(Me, "Normal", useTransitions)
		End If
	End Sub

End Class
