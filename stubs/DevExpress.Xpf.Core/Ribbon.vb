' Stand-in for DevExpress 19.1's ribbon: the ribbon control, its page categories, pages, page groups and button groups.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports DevExpress.Xpf.Bars

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/ribbon", "DevExpress.Xpf.Ribbon")>

Namespace DevExpress.Xpf.Ribbon

    ''' <summary>A tabbed command bar: page categories, each with pages of groups.</summary>
    <ContentProperty("Categories")>
    Public Class RibbonControl
        Inherits Control

        Public Shared ReadOnly ShowApplicationButtonProperty As DependencyProperty = DependencyProperty.Register("ShowApplicationButton", GetType(Boolean), GetType(RibbonControl), New PropertyMetadata(True))
        ''' <summary>Whether the user may add the commands of an element (and those inside it) to the quick access toolbar.</summary>
        Public Shared ReadOnly AllowAddingToToolbarProperty As DependencyProperty = DependencyProperty.RegisterAttached("AllowAddingToToolbar", GetType(Boolean), GetType(RibbonControl), New FrameworkPropertyMetadata(True, FrameworkPropertyMetadataOptions.Inherits))

        Public ReadOnly Property Categories As New ObservableCollection(Of RibbonPageCategoryBase)()

        Public Shared Function GetAllowAddingToToolbar(d As DependencyObject) As Boolean
            Return CBool(d.GetValue(AllowAddingToToolbarProperty))
        End Function
        Public Shared Sub SetAllowAddingToToolbar(d As DependencyObject, value As Boolean)
            d.SetValue(AllowAddingToToolbarProperty, value)
        End Sub

        Public Property ShowApplicationButton As Boolean
            Get
                Return CBool(GetValue(ShowApplicationButtonProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowApplicationButtonProperty, value)
            End Set
        End Property
    End Class

    <ContentProperty("Pages")>
    Public MustInherit Class RibbonPageCategoryBase
        Inherits FrameworkContentElement
        Public ReadOnly Property Pages As New ObservableCollection(Of RibbonPage)()
    End Class

    ''' <summary>The category of the pages that are always shown.</summary>
    Public Class RibbonDefaultPageCategory
        Inherits RibbonPageCategoryBase
    End Class

    <ContentProperty("Groups")>
    Public Class RibbonPage
        Inherits FrameworkContentElement
        Public Property Caption As Object
        Public ReadOnly Property Groups As New ObservableCollection(Of RibbonPageGroup)()
    End Class

    ''' <summary>A captioned group of links on a page; the caption button runs CaptionButtonCommand.</summary>
    <ContentProperty("ItemLinks")>
    Public Class RibbonPageGroup
        Inherits FrameworkContentElement

        Public Shared ReadOnly CaptionButtonCommandProperty As DependencyProperty = DependencyProperty.Register("CaptionButtonCommand", GetType(ICommand), GetType(RibbonPageGroup))

        Public Property Caption As Object
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
        ''' <summary>The group's links (the same list as ItemLinks).</summary>
        Public ReadOnly Property Links As BarItemLinkCollection
            Get
                Return ItemLinks
            End Get
        End Property

        Public Property CaptionButtonCommand As ICommand
            Get
                Return CType(GetValue(CaptionButtonCommandProperty), ICommand)
            End Get
            Set(value As ICommand)
                SetValue(CaptionButtonCommandProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>Items shown side by side as one block of a page group.</summary>
    <ContentProperty("ItemLinks")>
    Public Class BarButtonGroup
        Inherits BarItem
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()
    End Class

End Namespace
