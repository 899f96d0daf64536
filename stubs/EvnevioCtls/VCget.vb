' Stand-in for EvnevioCtls' VCget: the maker's look-up field, a VCtxt with a code (Codigo) and click zones (buttons).
Imports System.Windows

Namespace EvnevioCtls
    Public Class VCget
        Inherits VCtxt

        ''' <summary>The zones (buttons) of the field, as flags.</summary>
        <Flags>
        Public Enum eFlagsZonas
            No_Tiene_Zona = 0
        End Enum

        Public Delegate Sub ClickEventHandler(sender As Object, e As ClickEventArgs)

        ''' <summary>A click on one of the field's zones; it bubbles up to the grid or window that handles it.</summary>
        Public Class ClickEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oGet As VCget, nZona As eFlagsZonas)
                MyBase.New(ClickEvent, oGet)
                VCgetClicked = oGet
                Zona = nZona
            End Sub

            Public ReadOnly Property VCgetClicked As VCget
            Public ReadOnly Property Zona As eFlagsZonas
        End Class

        Public Shared ReadOnly ClickEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Click", RoutingStrategy.Bubble, GetType(ClickEventHandler), GetType(VCget))
        Public Shared ReadOnly CodigoProperty As DependencyProperty = DependencyProperty.Register("Codigo", GetType(Integer), GetType(VCget),
            New FrameworkPropertyMetadata(0, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault))
        Public Shared ReadOnly ZonasProperty As DependencyProperty = DependencyProperty.Register("Zonas", GetType(eFlagsZonas), GetType(VCget),
            New FrameworkPropertyMetadata(eFlagsZonas.No_Tiene_Zona))

        Public Custom Event Click As ClickEventHandler
            AddHandler(value As ClickEventHandler)
                MyBase.AddHandler(ClickEvent, value)
            End AddHandler
            RemoveHandler(value As ClickEventHandler)
                MyBase.RemoveHandler(ClickEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As ClickEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        ''' <summary>The code (id) of the value chosen from the list.</summary>
        Public Property Codigo As Integer
            Get
                Return CInt(GetValue(CodigoProperty))
            End Get
            Set(value As Integer)
                SetValue(CodigoProperty, value)
            End Set
        End Property

        Public Property Zonas As eFlagsZonas
            Get
                Return CType(GetValue(ZonasProperty), eFlagsZonas)
            End Get
            Set(value As eFlagsZonas)
                SetValue(ZonasProperty, value)
            End Set
        End Property
    End Class
End Namespace
