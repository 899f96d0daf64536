' Stand-in for EvnevioCtls' VWindowBase.Advanced: the less common switches of a window, and keys sent to it.
Imports System.Windows
Imports System.Windows.Input

Namespace EvnevioCtls
    Public Class VWindowAdvanced
        Private ReadOnly oWindow As Window
        Private nSuspensiones As Integer

        Friend Sub New(oVentana As Window)
            oWindow = oVentana
        End Sub

        ''' <summary>Run does not show the window; it appears when its Visibility is set to Visible.</summary>
        Public Property KeepWindowHiddenFromStart As Boolean
        ''' <summary>The window may be taller than a record window's usual maximum.</summary>
        Public Property AllowExtraHeight As Boolean

        ''' <summary>The window may be shown without being activated (it does not take the focus when it shows).</summary>
        Public Property CanBeShownInactive As Boolean
            Get
                Return Not oWindow.ShowActivated
            End Get
            Set(value As Boolean)
                oWindow.ShowActivated = Not value
            End Set
        End Property

        ''' <summary>Holds back the window's layout while many changes are made (nested calls pair with ResumeUpdates).</summary>
        Public Sub SuspendUpdates()
            nSuspensiones += 1
        End Sub

        ''' <summary>Ends a SuspendUpdates; the last one lays the window out again (nMaxHeight: Integer.MinValue keeps its size limit).</summary>
        Public Sub ResumeUpdates(Optional nMaxHeight As Integer = Integer.MinValue)
            If nSuspensiones = 0 Then Return
            nSuspensiones -= 1
            If nSuspensiones > 0 Then Return
            If nMaxHeight <> Integer.MinValue Then oWindow.MaxHeight = nMaxHeight
            oWindow.UpdateLayout()
        End Sub

        ''' <summary>
        ''' Sends a key press to the focused element: PreviewKeyDown and KeyDown; if nobody handled it, Tab moves
        ''' the focus (back with Shift) and a letter, digit, keypad sign or space is typed as text (with Shift, a letter in
        ''' capitals and a digit of the top row as its symbol on the Spanish layout).
        ''' </summary>
        Public Sub SendKeys(nKey As Key, Optional nModificadores As ModifierKeys = ModifierKeys.None)
            Dim oDestino = TryCast(Keyboard.FocusedElement, UIElement)
            If oDestino Is Nothing Then Return
            Dim oFuente = PresentationSource.FromVisual(oWindow)
            If oFuente IsNot Nothing Then
                Dim lManejado As Boolean
                For Each oEvento In {Keyboard.PreviewKeyDownEvent, Keyboard.KeyDownEvent}
                    Dim oArgs As New KeyEventArgs(Keyboard.PrimaryDevice, oFuente, Environment.TickCount, nKey) With {.RoutedEvent = oEvento}
                    oDestino.RaiseEvent(oArgs)
                    lManejado = lManejado OrElse oArgs.Handled
                    If lManejado Then Return
                Next
            End If
            Dim lShift = (nModificadores And ModifierKeys.Shift) <> 0
            If nKey = Key.Tab Then
                oDestino.MoveFocus(New TraversalRequest(If(lShift, FocusNavigationDirection.Previous, FocusNavigationDirection.Next)))
                Return
            End If
            Dim cTexto = TextoDeTecla(nKey, lShift)
            If cTexto <> "" Then TextCompositionManager.StartComposition(New TextComposition(InputManager.Current, oDestino, cTexto))
        End Sub

        ''' <summary>The text a key types: a letter (capital with Shift), a digit of the top row (its symbol with Shift: = ! " · $ % &amp; / ( ) over 0 to 9) or the keypad, the keypad's . + - * /, or a space.</summary>
        Private Shared Function TextoDeTecla(nKey As Key, lShift As Boolean) As String
            Select Case nKey
                Case Key.A To Key.Z
                    Dim c = ChrW(AscW("a"c) + (nKey - Key.A))
                    Return If(lShift, Char.ToUpper(c), c).ToString
                Case Key.D0 To Key.D9
                    Return If(lShift, "=!""·$%&/()".Chars(nKey - Key.D0), ChrW(AscW("0"c) + (nKey - Key.D0))).ToString
                Case Key.NumPad0 To Key.NumPad9
                    Return ChrW(AscW("0"c) + (nKey - Key.NumPad0)).ToString
                Case Key.Decimal
                    Return "."
                Case Key.Add
                    Return "+"
                Case Key.Subtract
                    Return "-"
                Case Key.Multiply
                    Return "*"
                Case Key.Divide
                    Return "/"
                Case Key.Space
                    Return " "
                Case Else
                    Return ""
            End Select
        End Function
    End Class
End Namespace
