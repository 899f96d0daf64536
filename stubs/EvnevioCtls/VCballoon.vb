' Stand-in for EvnevioCtls' VCballoon: a balloon (header and content) that pops up pointing at an element.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Namespace EvnevioCtls.Shapes
    ''' <summary>The balloon shape drawn around a VCballoon.</summary>
    Public NotInheritable Class Balloon
        Private Sub New()
        End Sub

        ''' <summary>Where the balloon's pointer is, which places the balloon on the other side of its target.</summary>
        Public Enum ePointerPlacements
            TopRight
        End Enum
    End Class
End Namespace

Namespace EvnevioCtls
    Public Class VCballoon
        Inherits HeaderedContentControl

        ''' <summary>How a balloon is shown.</summary>
        Public Class Properties
            Public Property ShowCloseButton As Boolean
            Public Property PointerPlacement As Shapes.Balloon.ePointerPlacements = Shapes.Balloon.ePointerPlacements.TopRight
        End Class

        ''' <summary>Only the close button closes the balloon; otherwise a click outside it closes it too.</summary>
        Public Property CloseOnlyWithButton As Boolean = True

        Private oPopup As Popup

        ''' <summary>Opens the balloon below its target; with the pointer at TopRight (the only placement) its right edge lines up with the target's.</summary>
        Public Sub Show(oTarget As UIElement, Optional oPropiedades As Properties = Nothing)
            oPopup = New Popup With {.PlacementTarget = oTarget, .Placement = PlacementMode.Custom, .StaysOpen = CloseOnlyWithButton,
                                     .AllowsTransparency = True, .Child = Me}
            oPopup.CustomPopupPlacementCallback = Function(oTamañoPopup As Size, oTamañoTarget As Size, oOffset As Point)
                                                      Return {New CustomPopupPlacement(New Point(oTamañoTarget.Width - oTamañoPopup.Width, oTamañoTarget.Height), PopupPrimaryAxis.Horizontal)}
                                                  End Function
            oPopup.IsOpen = True
        End Sub
    End Class
End Namespace
