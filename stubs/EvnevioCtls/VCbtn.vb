' Stand-in for EvnevioCtls' VCbtn and VCtogglebtn: the maker's buttons, which report the mouse button of each click.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace EvnevioCtls
    Public Class VCbtn
        Inherits Button

        ''' <summary>Bubbles on every click: the left button's (Click) and, where VC_CommonProps enables it, the right one's.</summary>
        Public Shared ReadOnly MouseClickEvent As RoutedEvent = EventManager.RegisterRoutedEvent("MouseClick", RoutingStrategy.Bubble, GetType(MouseClickEventHandler), GetType(VCbtn))
        Public Shared ReadOnly CornerRadiusProperty As DependencyProperty = DependencyProperty.Register("CornerRadius", GetType(CornerRadius), GetType(VCbtn),
            New FrameworkPropertyMetadata(New CornerRadius(0)))
        ''' <summary>A number the caller gives the button (a row's id, an option...); Integer.MinValue when unset.</summary>
        Public Shared ReadOnly IndiceProperty As DependencyProperty = DependencyProperty.Register("Indice", GetType(Integer), GetType(VCbtn),
            New FrameworkPropertyMetadata(Integer.MinValue))

        Public Custom Event MouseClick As MouseClickEventHandler
            AddHandler(value As MouseClickEventHandler)
                MyBase.AddHandler(MouseClickEvent, value)
            End AddHandler
            RemoveHandler(value As MouseClickEventHandler)
                MyBase.RemoveHandler(MouseClickEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As MouseClickEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Property CornerRadius As CornerRadius
            Get
                Return CType(GetValue(CornerRadiusProperty), CornerRadius)
            End Get
            Set(value As CornerRadius)
                SetValue(CornerRadiusProperty, value)
            End Set
        End Property

        Public Property Indice As Integer
            Get
                Return CInt(GetValue(IndiceProperty))
            End Get
            Set(value As Integer)
                SetValue(IndiceProperty, value)
            End Set
        End Property

        ''' <summary>Clicks the button from code: Click and MouseClick, as a click of the left mouse button.</summary>
        Public Sub RaiseClickEvent()
            OnClick()
        End Sub

        Private oParentWindow As VWindowBase
        Private oImageLeft As VCimage

        ''' <summary>The window the button belongs to: the one set, else the window that holds it.</summary>
        Public Property ParentWindow As VWindowBase
            Get
                Return If(oParentWindow, TryCast(Window.GetWindow(Me), VWindowBase))
            End Get
            Set(value As VWindowBase)
                oParentWindow = value
            End Set
        End Property

        ''' <summary>The image shown at the left of the caption.</summary>
        Public Property ImageLeft As VCimage
            Get
                Return oImageLeft
            End Get
            Set(value As VCimage)
                oImageLeft = value
            End Set
        End Property

        ''' <summary>The image at the left of the caption, as an image source.</summary>
        Public Property Image As Media.ImageSource
            Get
                Return oImageLeft?.Source
            End Get
            Set(value As Media.ImageSource)
                If oImageLeft Is Nothing Then oImageLeft = New VCimage
                oImageLeft.Source = value
            End Set
        End Property

        ''' <summary>The button's icon (the image at the left of the caption).</summary>
        Public Property Icon As Media.ImageSource
            Get
                Return Image
            End Get
            Set(value As Media.ImageSource)
                Image = value
            End Set
        End Property

        ''' <summary>The stock image shown at the left of the caption, by name ("New", "Movie/TurnRight"...).</summary>
        Public Property ImageName As String
            Get
                Return cImageName
            End Get
            Set(value As String)
                cImageName = value
                Image = If(String.IsNullOrEmpty(value), Nothing, StockImages.GetImageSource(value))
            End Set
        End Property
        Private cImageName As String

        ''' <summary>The tool tip as a text ("&lt;B&gt;" marks bold).</summary>
        Public Property TextoTooltip As String
            Get
                Return TryCast(ToolTip, String)
            End Get
            Set(value As String)
                ToolTip = value
            End Set
        End Property

        ''' <summary>Called once the button's parts (its template) are in place; subclasses finish their look here.</summary>
        Public Overridable Sub OnPARTS_Loaded()
        End Sub

        Public Overrides Sub OnApplyTemplate()
            MyBase.OnApplyTemplate()
            OnPARTS_Loaded()
        End Sub

        Protected Overrides Sub OnClick()
            MyBase.OnClick()
            MyBase.RaiseEvent(New MouseClickEventArgs(MouseClickEvent, Me, MouseButton.Left))
        End Sub

        Protected Overrides Sub OnMouseRightButtonUp(e As MouseButtonEventArgs)
            MyBase.OnMouseRightButtonUp(e)
            If IsEnabled AndAlso VC_CommonProps.GetIsMouseRightButtonEnabled(Me) Then
                MyBase.RaiseEvent(New MouseClickEventArgs(MouseClickEvent, Me, MouseButton.Right))
                e.Handled = True
            End If
        End Sub
    End Class

    ''' <summary>The maker's toggle button, a VCbtn that stays pressed; Valor is its state.</summary>
    Public Class VCtogglebtn
        Inherits VCbtn

        Public Shared ReadOnly ValorProperty As DependencyProperty = DependencyProperty.Register("Valor", GetType(Boolean), GetType(VCtogglebtn),
            New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault))

        Public Property Valor As Boolean
            Get
                Return CBool(GetValue(ValorProperty))
            End Get
            Set(value As Boolean)
                SetValue(ValorProperty, value)
            End Set
        End Property

        ''' <summary>A click turns the button on or off (Valor), then reports the click.</summary>
        Protected Overrides Sub OnClick()
            Valor = Not Valor
            MyBase.OnClick()
        End Sub
    End Class
End Namespace
