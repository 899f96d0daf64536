' Stand-in for EvnevioCtls' VWindow and VWindowNaked: the framed application window and the frameless one.
Imports System.Windows

Namespace EvnevioCtls
    Public Class VWindow
        Inherits VWindowBase

        ''' <summary>The look of the window's frame.</summary>
        Public Enum eFormats
            Normal
            BlackBarApp
        End Enum

        Public Property Format As eFormats = eFormats.Normal
    End Class

    ''' <summary>A window without the maker's frame: its XAML content is all it shows.</summary>
    Public Class VWindowNaked
        Inherits VWindowBase

        ''' <summary>
        ''' Places the window by oRelativoA as nPosicion says (below it, left or right edges lined up; at its bottom
        ''' left); Programmatically, or without an element on screen, leaves it where the code put it.
        ''' </summary>
        Public Sub PosicionarVentana(nPosicion As EvnevioDialogs.PopupList.ePositions, Optional oRelativoA As FrameworkElement = Nothing)
            If oRelativoA Is Nothing OrElse nPosicion = EvnevioDialogs.PopupList.ePositions.Programmatically OrElse PresentationSource.FromVisual(oRelativoA) Is Nothing Then Return
            Dim oArriba = oRelativoA.PointToScreen(New Point(0, 0))
            Dim oAbajo = oRelativoA.PointToScreen(New Point(oRelativoA.ActualWidth, oRelativoA.ActualHeight))
            WindowStartupLocation = WindowStartupLocation.Manual
            Top = oAbajo.Y
            Select Case nPosicion
                Case EvnevioDialogs.PopupList.ePositions.RelativeTo_SelfBelowRightAligned_Exact
                    Left = oAbajo.X - If(ActualWidth > 0, ActualWidth, Width)
                Case EvnevioDialogs.PopupList.ePositions.MarcoBottomLeft
                    Left = oArriba.X
                    Top = oAbajo.Y - If(ActualHeight > 0, ActualHeight, Height)
                Case Else
                    Left = oArriba.X
            End Select
        End Sub
    End Class
End Namespace
