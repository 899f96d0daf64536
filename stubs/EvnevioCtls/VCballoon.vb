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
        ''' <summary>The icon shown by the header.</summary>
        Public Property Icon As Windows.Media.ImageSource

        Public Shared ReadOnly OpenedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Opened", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(VCballoon))
        Public Shared ReadOnly ClosedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Closed", RoutingStrategy.Direct, GetType(RoutedEventHandler), GetType(VCballoon))

        ''' <summary>Raised once the balloon is open.</summary>
        Public Custom Event Opened As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(OpenedEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(OpenedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        ''' <summary>Raised once the balloon has closed.</summary>
        Public Custom Event Closed As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(ClosedEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(ClosedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Private oPopup As Popup

        ''' <summary>Opens the balloon below its target; with the pointer at TopRight (the only placement) its right edge lines up with the target's.</summary>
        Public Sub Show(oTarget As UIElement, Optional oPropiedades As Properties = Nothing)
            oPopup = New Popup With {.PlacementTarget = oTarget, .Placement = PlacementMode.Custom, .StaysOpen = CloseOnlyWithButton,
                                     .AllowsTransparency = True, .Child = Me}
            oPopup.CustomPopupPlacementCallback = Function(oTamañoPopup As Size, oTamañoTarget As Size, oOffset As Point)
                                                      Return {New CustomPopupPlacement(New Point(oTamañoTarget.Width - oTamañoPopup.Width, oTamañoTarget.Height), PopupPrimaryAxis.Horizontal)}
                                                  End Function
            AddHandler oPopup.Opened, Sub() MyBase.RaiseEvent(New RoutedEventArgs(OpenedEvent, Me))
            AddHandler oPopup.Closed, Sub()
                                          oPopup.Child = Nothing
                                          MyBase.RaiseEvent(New RoutedEventArgs(ClosedEvent, Me))
                                      End Sub
            oPopup.IsOpen = True
        End Sub

        ''' <summary>Opens the balloon by a maker control.</summary>
        Public Sub Show(oTarget As IEvnevioCtls, Optional oPropiedades As Properties = Nothing)
            Show(oTarget.AsControl, oPropiedades)
        End Sub

        ''' <summary>Closes the balloon (lAnimado: it fades out first; the stand-in draws no fade, so it closes at once).</summary>
        Public Sub ClosePopup(lAnimado As Boolean)
            If oPopup IsNot Nothing Then oPopup.IsOpen = False
        End Sub

        ''' <summary>Runs oAccion on the balloon's dispatcher at that priority.</summary>
        Public Sub BeginInvoke(oAccion As Action, nPrioridad As Windows.Threading.DispatcherPriority)
            Dispatcher.BeginInvoke(nPrioridad, oAccion)
        End Sub
    End Class
End Namespace
