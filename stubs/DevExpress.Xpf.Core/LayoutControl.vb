' Stand-in for DevExpress 19.1's layout control: LayoutControl, LayoutGroup, LayoutItem, GroupBox, FlowLayoutControl and the tiles.
Imports System.Collections.Specialized
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/layoutcontrol", "DevExpress.Xpf.LayoutControl")>
<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/core", "DevExpress.Xpf.LayoutControl")>

Namespace DevExpress.Xpf.LayoutControl
    Public Enum LayoutGroupView
        Group
        GroupBox
        Tabs
    End Enum

    Public Enum ItemLabelsAlignMode
        [Default]
        AlignWithItems
    End Enum

    Public Enum LayoutItemLabelPosition
        Left
        Top
    End Enum

    Public Enum GroupBoxState
        Normal
        Maximized
    End Enum

    Public Enum TileSize
        Small
        Large
    End Enum

    ''' <summary>A group of layout items, stacked in its Orientation; View shows it plain, framed with its Header, or as tabs.</summary>
    Public Class LayoutGroup
        Inherits StackPanel

        Public Sub New()
            Orientation = Orientation.Horizontal
        End Sub

        Public Shared ReadOnly HeaderProperty As DependencyProperty = DependencyProperty.Register("Header", GetType(Object), GetType(LayoutGroup))
        Public Shared ReadOnly FontSizeProperty As DependencyProperty = TextElement.FontSizeProperty.AddOwner(GetType(LayoutGroup))
        Public Shared ReadOnly FontWeightProperty As DependencyProperty = TextElement.FontWeightProperty.AddOwner(GetType(LayoutGroup))
        Public Shared ReadOnly ForegroundProperty As DependencyProperty = TextElement.ForegroundProperty.AddOwner(GetType(LayoutGroup))

        ''' <summary>
        ''' View, Header and ItemLabelsAlignMode are only stored in this stub, and as a plain
        ''' StackPanel the group draws no frame, header or tabs, unlike DevExpress, whose
        ''' LayoutGroup renders a GroupBox or Tabs view with its Header.
        ''' </summary>
        Public Property View As LayoutGroupView = LayoutGroupView.Group

        Public Property Header As Object
            Get
                Return GetValue(HeaderProperty)
            End Get
            Set(value As Object)
                SetValue(HeaderProperty, value)
            End Set
        End Property

        ''' <summary>The text's size, weight and brush of everything in the group (inherited down the tree).</summary>
        Public Property FontSize As Double
            Get
                Return CDbl(GetValue(FontSizeProperty))
            End Get
            Set(value As Double)
                SetValue(FontSizeProperty, value)
            End Set
        End Property

        Public Property FontWeight As FontWeight
            Get
                Return CType(GetValue(FontWeightProperty), FontWeight)
            End Get
            Set(value As FontWeight)
                SetValue(FontWeightProperty, value)
            End Set
        End Property

        Public Property Foreground As Media.Brush
            Get
                Return CType(GetValue(ForegroundProperty), Media.Brush)
            End Get
            Set(value As Media.Brush)
                SetValue(ForegroundProperty, value)
            End Set
        End Property
        Public Property ItemLabelsAlignMode As ItemLabelsAlignMode = ItemLabelsAlignMode.Default
        Public Property Padding As Thickness
    End Class

    ''' <summary>The root of a layout: a group with the layout's own switches.</summary>
    Public Class LayoutControl
        Inherits LayoutGroup

        ''' <summary>
        ''' These switches are only stored here; nothing in this stub reads them, unlike DevExpress,
        ''' where they turn on customization, hot tracking, item sizing and spacing.
        ''' </summary>
        Public Property AllowCustomizationMenu As Boolean = True
        Public Property AllowHotTrack As Boolean = True
        Public Property AllowItemSizing As Boolean
        Public Property IsItemSpacingEnabled As Boolean = True
        Public Property IsStackModeEnabled As Boolean
    End Class

    ''' <summary>A control with its label.</summary>
    Public Class LayoutItem
        Inherits ContentControl

        Public Shared ReadOnly LabelProperty As DependencyProperty = DependencyProperty.Register("Label", GetType(Object), GetType(LayoutItem))

        ''' <summary>
        ''' The label is only stored; as a plain ContentControl this item shows just its Content,
        ''' unlike DevExpress, whose LayoutItem draws the Label beside the content at LabelPosition.
        ''' </summary>
        Public Property Label As Object
            Get
                Return GetValue(LabelProperty)
            End Get
            Set(value As Object)
                SetValue(LabelProperty, value)
            End Set
        End Property

        Public Property LabelPosition As LayoutItemLabelPosition = LayoutItemLabelPosition.Left
    End Class

    ''' <summary>Empty space in a layout.</summary>
    Public Class EmptySpaceItem
        Inherits FrameworkElement
    End Class

    ''' <summary>A framed box with a header; maximized inside a FlowLayoutControl, it becomes the control's MaximizedElement.</summary>
    Public Class GroupBox
        Inherits HeaderedContentControl

        Public Shared ReadOnly StateProperty As DependencyProperty = DependencyProperty.Register("State", GetType(GroupBoxState), GetType(GroupBox),
            New FrameworkPropertyMetadata(GroupBoxState.Normal, AddressOf OnStateChanged))

        Public Property Orientation As Orientation = Orientation.Vertical

        Public Property State As GroupBoxState
            Get
                Return CType(GetValue(StateProperty), GroupBoxState)
            End Get
            Set(value As GroupBoxState)
                SetValue(StateProperty, value)
            End Set
        End Property

        Private Shared Sub OnStateChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim oBox = DirectCast(d, GroupBox)
            Dim oFlow = TryCast(oBox.Parent, FlowLayoutControl)
            If oFlow Is Nothing Then Return
            If oBox.State = GroupBoxState.Maximized Then
                oFlow.MaximizedElement = oBox
            ElseIf oFlow.MaximizedElement Is oBox Then
                oFlow.MaximizedElement = Nothing
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Items laid in a flow: its children, or one element per item of ItemsSource made from ItemTemplate (with the
    ''' item as DataContext). One child may be maximized (MaximizedElement).
    ''' </summary>
    Public Class FlowLayoutControl
        Inherits WrapPanel

        Private oItems As IEnumerable
        Private oMaximizado As FrameworkElement

        Public Property ItemTemplate As DataTemplate
        Public Property ItemMinWidth As Double
        Public Property ItemMinHeight As Double
        ''' <summary>The space around the items.</summary>
        Public Property Margins As Thickness
        Public Property Padding As Thickness

        Public Property ItemsSource As IEnumerable
            Get
                Return oItems
            End Get
            Set(value As IEnumerable)
                If TypeOf oItems Is INotifyCollectionChanged Then RemoveHandler DirectCast(oItems, INotifyCollectionChanged).CollectionChanged, AddressOf Items_Changed
                oItems = value
                If TypeOf oItems Is INotifyCollectionChanged Then AddHandler DirectCast(oItems, INotifyCollectionChanged).CollectionChanged, AddressOf Items_Changed
                Generar()
            End Set
        End Property

        ''' <summary>The child shown maximized, or Nothing; setting it maximizes that GroupBox and restores the one before.</summary>
        Public Property MaximizedElement As FrameworkElement
            Get
                Return oMaximizado
            End Get
            Set(value As FrameworkElement)
                ' Here MaximizedElement only records the element and syncs GroupBox.State, and the
                ' WrapPanel lays a maximized child out like any other, unlike DevExpress, which
                ' gives it most of the space.
                If value Is oMaximizado Then Return
                Dim oAnterior = oMaximizado
                oMaximizado = value
                If TypeOf oAnterior Is GroupBox Then DirectCast(oAnterior, GroupBox).State = GroupBoxState.Normal
                If TypeOf value Is GroupBox Then DirectCast(value, GroupBox).State = GroupBoxState.Maximized
            End Set
        End Property

        Private Sub Items_Changed(sender As Object, e As NotifyCollectionChangedEventArgs)
            Generar()
        End Sub

        Private Sub Generar()
            MaximizedElement = Nothing
            Children.Clear()
            If oItems Is Nothing Then Return
            For Each oItem In oItems
                Dim oElemento = If(TryCast(ItemTemplate?.LoadContent(), FrameworkElement), New ContentPresenter With {.Content = oItem})
                oElemento.DataContext = oItem
                If ItemMinWidth > 0 Then oElemento.MinWidth = ItemMinWidth
                If ItemMinHeight > 0 Then oElemento.MinHeight = ItemMinHeight
                Children.Add(oElemento)
            Next
        End Sub
    End Class

    ''' <summary>A tile: a clickable box with a header and content.</summary>
    Public Class Tile
        Inherits Button

        ''' <summary>
        ''' Header and Size are only stored; as a Button this tile shows just its Content, unlike
        ''' DevExpress, whose Tile also shows Header and sizes itself by Size.
        ''' </summary>
        Public Property Header As Object
        Public Property Size As TileSize = TileSize.Large
    End Class

    ''' <summary>A panel of tiles.</summary>
    Public Class TileLayoutControl
        Inherits WrapPanel

        Public Property Padding As Thickness
    End Class
End Namespace
