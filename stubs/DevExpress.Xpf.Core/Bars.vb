' Stand-in for DevExpress 19.1's bars: the bar manager, bars, popup menus, menu customization actions and click events.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/bars", "DevExpress.Xpf.Bars")>

Namespace DevExpress.Xpf.Bars

    Public Enum BarItemDisplayMode
        [Default]
        Content
        ContentAndGlyph
    End Enum

    Public Enum GlyphSize
        [Default]
        Small
        Large
        Custom
    End Enum

    Public Enum ScreenTipShowMode
        [Default]
        ShowWithShowMnemonicHint
    End Enum

    ''' <summary>An entry of a menu customization list: an item or link to add, or an action to run.</summary>
    Public Interface IControllerAction
    End Interface

    ''' <summary>What a bar, menu or group lists: an item or a link to one.</summary>
    Public Interface IBarItem
    End Interface

    Public Class BarManagerActionCollection
        Inherits ObservableCollection(Of IControllerAction)
    End Class

    ''' <summary>Removes the item of the given name, and its links, from the menu it customizes.</summary>
    Public Class RemoveBarItemAndLinkAction
        Implements IControllerAction
        ''' <summary>
        ''' This stub only keeps the name and removes nothing, unlike DevExpress, where applying the
        ''' action removes the named item and its links.
        ''' </summary>
        Public Property ItemName As String
    End Class

    Public Class ItemClickEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oItem As BarItem, oLink As BarItemLinkBase)
            Item = oItem
            Link = oLink
        End Sub
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLinkBase
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItemCollection
        Inherits ObservableCollection(Of BarItem)
    End Class

    ''' <summary>The items and links of a bar, menu or group, in display order.</summary>
    Public Class BarItemLinkCollection
        Inherits ObservableCollection(Of IBarItem)
    End Class

    Public Class BarCollection
        Inherits ObservableCollection(Of Bar)
    End Class

    ''' <summary>
    ''' Holds the items of a window's bars and its bars; its other child is the content shown under them.
    ''' </summary>
    <ContentProperty("Children")>
    Public Class BarManager
        Inherits ContentControl

        ''' <summary>
        ''' In this stub these properties only hold their values for XAML and bindings, while in
        ''' DevExpress they change how the manager draws its bars and whether they can be
        ''' customized.
        ''' </summary>
        Public Shared ReadOnly BarItemDisplayModeProperty As DependencyProperty = DependencyProperty.Register("BarItemDisplayMode", GetType(BarItemDisplayMode), GetType(BarManager))
        Public Shared ReadOnly ShowHelpButtonProperty As DependencyProperty = DependencyProperty.Register("ShowHelpButton", GetType(Boolean), GetType(BarManager))
        Public Shared ReadOnly ShowKeyTipProperty As DependencyProperty = DependencyProperty.Register("ShowKeyTip", GetType(Boolean), GetType(BarManager))
        Public Shared ReadOnly CaptionButtonScreenTipShowModeProperty As DependencyProperty = DependencyProperty.Register("CaptionButtonScreenTipShowMode", GetType(ScreenTipShowMode), GetType(BarManager))
        Public Shared ReadOnly UseDemoStyleProperty As DependencyProperty = DependencyProperty.Register("UseDemoStyle", GetType(Boolean), GetType(BarManager))
        Public Shared ReadOnly AllowCustomizationProperty As DependencyProperty = DependencyProperty.Register("AllowCustomization", GetType(Boolean), GetType(BarManager), New PropertyMetadata(True))

        ''' <summary>
        ''' This stub draws no bars, unlike DevExpress's BarManager, which lays its bars out in
        ''' containers around its content; here each Bar child is only added to Bars and any other
        ''' child becomes Content.
        ''' </summary>
        Public Sub New()
            AddHandler Children.CollectionChanged, AddressOf OnChildrenChanged
        End Sub

        Public ReadOnly Property Items As New BarItemCollection()
        Public ReadOnly Property Bars As New BarCollection()
        ''' <summary>What XAML puts inside the manager: bars go to Bars, anything else becomes the content.</summary>
        Public ReadOnly Property Children As New ObservableCollection(Of Object)()

        Private Sub OnChildrenChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            If e.NewItems Is Nothing Then Exit Sub
            For Each o As Object In e.NewItems
                If TypeOf o Is Bar Then
                    Bars.Add(DirectCast(o, Bar))
                Else
                    Content = o
                End If
            Next
        End Sub

        Public Property BarItemDisplayMode As BarItemDisplayMode
            Get
                Return CType(GetValue(BarItemDisplayModeProperty), BarItemDisplayMode)
            End Get
            Set(value As BarItemDisplayMode)
                SetValue(BarItemDisplayModeProperty, value)
            End Set
        End Property
        Public Property ShowHelpButton As Boolean
            Get
                Return CBool(GetValue(ShowHelpButtonProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowHelpButtonProperty, value)
            End Set
        End Property
        Public Property ShowKeyTip As Boolean
            Get
                Return CBool(GetValue(ShowKeyTipProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowKeyTipProperty, value)
            End Set
        End Property
        Public Property CaptionButtonScreenTipShowMode As ScreenTipShowMode
            Get
                Return CType(GetValue(CaptionButtonScreenTipShowModeProperty), ScreenTipShowMode)
            End Get
            Set(value As ScreenTipShowMode)
                SetValue(CaptionButtonScreenTipShowModeProperty, value)
            End Set
        End Property
        Public Property UseDemoStyle As Boolean
            Get
                Return CBool(GetValue(UseDemoStyleProperty))
            End Get
            Set(value As Boolean)
                SetValue(UseDemoStyleProperty, value)
            End Set
        End Property
        Public Property AllowCustomization As Boolean
            Get
                Return CBool(GetValue(AllowCustomizationProperty))
            End Get
            Set(value As Boolean)
                SetValue(AllowCustomizationProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>A toolbar: a caption and the links (or items) it shows.</summary>
    <ContentProperty("ItemLinks")>
    Public Class Bar
        Inherits FrameworkContentElement

        Public Shared ReadOnly CaptionProperty As DependencyProperty = DependencyProperty.Register("Caption", GetType(String), GetType(Bar))
        Public Shared ReadOnly IsStatusBarProperty As DependencyProperty = DependencyProperty.Register("IsStatusBar", GetType(Boolean), GetType(Bar))
        Public Shared ReadOnly ShowKeyTipProperty As DependencyProperty = DependencyProperty.Register("ShowKeyTip", GetType(Boolean), GetType(Bar))
        Public Shared ReadOnly VisibleProperty As DependencyProperty = DependencyProperty.Register("Visible", GetType(Boolean), GetType(Bar), New PropertyMetadata(True))

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()

        Public Property Caption As String
            Get
                Return CStr(GetValue(CaptionProperty))
            End Get
            Set(value As String)
                SetValue(CaptionProperty, value)
            End Set
        End Property
        Public Property IsStatusBar As Boolean
            Get
                Return CBool(GetValue(IsStatusBarProperty))
            End Get
            Set(value As Boolean)
                SetValue(IsStatusBarProperty, value)
            End Set
        End Property
        Public Property ShowKeyTip As Boolean
            Get
                Return CBool(GetValue(ShowKeyTipProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowKeyTipProperty, value)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return CBool(GetValue(VisibleProperty))
            End Get
            Set(value As Boolean)
                SetValue(VisibleProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>A context menu: the links it shows.</summary>
    <ContentProperty("ItemLinks")>
    Public Class PopupMenu
        Inherits FrameworkContentElement
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
    End Class

End Namespace
