' Stand-in for DevExpress 19.1's bar items (button, check, sub-menu, editor) and the links that place them on bars and menus.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media

Namespace DevExpress.Xpf.Bars

    ''' <summary>A command shown on bars and menus: its caption, glyphs, hints and what a click runs.</summary>
    Public MustInherit Class BarItem
        Inherits FrameworkContentElement
        Implements IBarItem, IControllerAction

        Public Shared ReadOnly ContentProperty As DependencyProperty = DependencyProperty.Register("Content", GetType(Object), GetType(BarItem))
        Public Shared ReadOnly GlyphProperty As DependencyProperty = DependencyProperty.Register("Glyph", GetType(ImageSource), GetType(BarItem))
        Public Shared ReadOnly LargeGlyphProperty As DependencyProperty = DependencyProperty.Register("LargeGlyph", GetType(ImageSource), GetType(BarItem))
        Public Shared ReadOnly HintProperty As DependencyProperty = DependencyProperty.Register("Hint", GetType(Object), GetType(BarItem))
        Public Shared ReadOnly DescriptionProperty As DependencyProperty = DependencyProperty.Register("Description", GetType(Object), GetType(BarItem))
        Public Shared ReadOnly CategoryNameProperty As DependencyProperty = DependencyProperty.Register("CategoryName", GetType(String), GetType(BarItem))
        Public Shared ReadOnly IdProperty As DependencyProperty = DependencyProperty.Register("Id", GetType(Integer), GetType(BarItem))
        Public Shared ReadOnly BarItemDisplayModeProperty As DependencyProperty = DependencyProperty.Register("BarItemDisplayMode", GetType(BarItemDisplayMode), GetType(BarItem))
        Public Shared ReadOnly ShowKeyTipProperty As DependencyProperty = DependencyProperty.Register("ShowKeyTip", GetType(Boolean), GetType(BarItem))
        Public Shared ReadOnly GlyphAlignmentProperty As DependencyProperty = DependencyProperty.Register("GlyphAlignment", GetType(Dock), GetType(BarItem), New PropertyMetadata(Dock.Left))
        Public Shared ReadOnly GlyphSizeProperty As DependencyProperty = DependencyProperty.Register("GlyphSize", GetType(GlyphSize), GetType(BarItem))
        Public Shared ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(ICommand), GetType(BarItem))
        Public Shared ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(BarItem))

        Public Event ItemClick As ItemClickEventHandler

        ''' <summary>A new link that shows this item on a bar or menu.</summary>
        Public Overridable Function CreateLink() As BarItemLink
            Return New BarItemLink() With {.Item = Me, .BarItemName = Name}
        End Function

        ''' <summary>
        ''' What a click on the item (through the given link, if any) does: raises ItemClick and, unless a
        ''' handler marked it handled, runs the item's command.
        ''' </summary>
        Public Sub PerformClick(Optional oLink As BarItemLinkBase = Nothing)
            If Not IsEnabled Then Exit Sub
            Dim e As New ItemClickEventArgs(Me, oLink)
            RaiseEvent ItemClick(Me, e)
            If Not e.Handled AndAlso Command IsNot Nothing AndAlso Command.CanExecute(CommandParameter) Then Command.Execute(CommandParameter)
        End Sub

        Public Property Content As Object
            Get
                Return GetValue(ContentProperty)
            End Get
            Set(value As Object)
                SetValue(ContentProperty, value)
            End Set
        End Property
        Public Property Glyph As ImageSource
            Get
                Return CType(GetValue(GlyphProperty), ImageSource)
            End Get
            Set(value As ImageSource)
                SetValue(GlyphProperty, value)
            End Set
        End Property
        Public Property LargeGlyph As ImageSource
            Get
                Return CType(GetValue(LargeGlyphProperty), ImageSource)
            End Get
            Set(value As ImageSource)
                SetValue(LargeGlyphProperty, value)
            End Set
        End Property
        Public Property Hint As Object
            Get
                Return GetValue(HintProperty)
            End Get
            Set(value As Object)
                SetValue(HintProperty, value)
            End Set
        End Property
        Public Property Description As Object
            Get
                Return GetValue(DescriptionProperty)
            End Get
            Set(value As Object)
                SetValue(DescriptionProperty, value)
            End Set
        End Property
        Public Property CategoryName As String
            Get
                Return CStr(GetValue(CategoryNameProperty))
            End Get
            Set(value As String)
                SetValue(CategoryNameProperty, value)
            End Set
        End Property
        Public Property Id As Integer
            Get
                Return CInt(GetValue(IdProperty))
            End Get
            Set(value As Integer)
                SetValue(IdProperty, value)
            End Set
        End Property
        Public Property BarItemDisplayMode As BarItemDisplayMode
            Get
                Return CType(GetValue(BarItemDisplayModeProperty), BarItemDisplayMode)
            End Get
            Set(value As BarItemDisplayMode)
                SetValue(BarItemDisplayModeProperty, value)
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
        Public Property GlyphAlignment As Dock
            Get
                Return CType(GetValue(GlyphAlignmentProperty), Dock)
            End Get
            Set(value As Dock)
                SetValue(GlyphAlignmentProperty, value)
            End Set
        End Property
        Public Property GlyphSize As GlyphSize
            Get
                Return CType(GetValue(GlyphSizeProperty), GlyphSize)
            End Get
            Set(value As GlyphSize)
                SetValue(GlyphSizeProperty, value)
            End Set
        End Property
        Public Property Command As ICommand
            Get
                Return CType(GetValue(CommandProperty), ICommand)
            End Get
            Set(value As ICommand)
                SetValue(CommandProperty, value)
            End Set
        End Property
        Public Property CommandParameter As Object
            Get
                Return GetValue(CommandParameterProperty)
            End Get
            Set(value As Object)
                SetValue(CommandParameterProperty, value)
            End Set
        End Property
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Public Shared ReadOnly ShowNavigationAndCommandIfHiddenProperty As DependencyProperty = DependencyProperty.Register("ShowNavigationAndCommandIfHidden", GetType(Boolean), GetType(BarButtonItem), New PropertyMetadata(True))
        Public Shared ReadOnly ShowNavigationOptionIfHiddenProperty As DependencyProperty = DependencyProperty.Register("ShowNavigationOptionIfHidden", GetType(Boolean), GetType(BarButtonItem), New PropertyMetadata(True))

        Public Overrides Function CreateLink() As BarItemLink
            Return New BarButtonItemLink() With {.Item = Me, .BarItemName = Name}
        End Function

        Public Property ShowNavigationAndCommandIfHidden As Boolean
            Get
                Return CBool(GetValue(ShowNavigationAndCommandIfHiddenProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowNavigationAndCommandIfHiddenProperty, value)
            End Set
        End Property
        Public Property ShowNavigationOptionIfHidden As Boolean
            Get
                Return CBool(GetValue(ShowNavigationOptionIfHiddenProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowNavigationOptionIfHiddenProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>A toggle; items that share a GroupIndex other than 0 are checked one at a time.</summary>
    Public Class BarCheckItem
        Inherits BarItem

        Public Shared ReadOnly IsCheckedProperty As DependencyProperty = DependencyProperty.Register("IsChecked", GetType(Boolean?), GetType(BarCheckItem), New PropertyMetadata(False))
        ''' <summary>
        ''' Setting IsChecked unchecks nothing in this stub, unlike DevExpress, where checking one
        ''' item of a non-zero GroupIndex unchecks the others of that group; here the number is only
        ''' stored.
        ''' </summary>
        Public Shared ReadOnly GroupIndexProperty As DependencyProperty = DependencyProperty.Register("GroupIndex", GetType(Integer), GetType(BarCheckItem))

        Public Overrides Function CreateLink() As BarItemLink
            Return New BarCheckItemLink() With {.Item = Me, .BarItemName = Name}
        End Function

        Public Property IsChecked As Boolean?
            Get
                Return CType(GetValue(IsCheckedProperty), Boolean?)
            End Get
            Set(value As Boolean?)
                SetValue(IsCheckedProperty, value)
            End Set
        End Property
        Public Property GroupIndex As Integer
            Get
                Return CInt(GetValue(GroupIndexProperty))
            End Get
            Set(value As Integer)
                SetValue(GroupIndexProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>An item that holds an editor (font name, size, style).</summary>
    Public Class BarEditItem
        Inherits BarItem

        ''' <summary>
        ''' This stub shows no editor and only keeps the value, unlike DevExpress, where the item's
        ''' editor shows and edits EditValue.
        ''' </summary>
        Public Shared ReadOnly EditValueProperty As DependencyProperty = DependencyProperty.Register("EditValue", GetType(Object), GetType(BarEditItem))

        Public Overrides Function CreateLink() As BarItemLink
            Return New BarEditItemLink() With {.Item = Me, .BarItemName = Name}
        End Function

        Public Property EditValue As Object
            Get
                Return GetValue(EditValueProperty)
            End Get
            Set(value As Object)
                SetValue(EditValueProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>A sub-menu: a header and the items or links under it.</summary>
    <ContentProperty("ItemLinks")>
    Public Class BarSubItem
        Inherits BarItem

        ''' <summary>
        ''' This stub opens no drop-down; ItemLinks are only kept, unlike DevExpress, where clicking
        ''' the sub-item shows its links in a sub-menu.
        ''' </summary>
        Public Shared ReadOnly HeaderProperty As DependencyProperty = DependencyProperty.Register("Header", GetType(Object), GetType(BarSubItem))
        Public Shared ReadOnly ShowNavigationSubItemsProperty As DependencyProperty = DependencyProperty.Register("ShowNavigationSubItems", GetType(Boolean), GetType(BarSubItem), New PropertyMetadata(True))
        Public Shared ReadOnly ShowSubItemsInDesignerProperty As DependencyProperty = DependencyProperty.Register("ShowSubItemsInDesigner", GetType(Boolean), GetType(BarSubItem))

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection()

        Public Overrides Function CreateLink() As BarItemLink
            Return New BarSubItemLink() With {.Item = Me, .BarItemName = Name}
        End Function

        Public Property Header As Object
            Get
                Return GetValue(HeaderProperty)
            End Get
            Set(value As Object)
                SetValue(HeaderProperty, value)
            End Set
        End Property
        Public Property ShowNavigationSubItems As Boolean
            Get
                Return CBool(GetValue(ShowNavigationSubItemsProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowNavigationSubItemsProperty, value)
            End Set
        End Property
        Public Property ShowSubItemsInDesigner As Boolean
            Get
                Return CBool(GetValue(ShowSubItemsInDesignerProperty))
            End Get
            Set(value As Boolean)
                SetValue(ShowSubItemsInDesignerProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>Anything placed on a bar or menu; hidden links take no room.</summary>
    Public MustInherit Class BarItemLinkBase
        Inherits FrameworkContentElement
        Implements IBarItem, IControllerAction

        ''' <summary>
        ''' This stub only stores IsVisible and draws nothing, so hiding a link here changes no
        ''' layout.
        ''' </summary>
        Public Shared ReadOnly IsVisibleProperty As DependencyProperty = DependencyProperty.Register("IsVisible", GetType(Boolean), GetType(BarItemLinkBase), New PropertyMetadata(True))

        Public Property IsVisible As Boolean
            Get
                Return CBool(GetValue(IsVisibleProperty))
            End Get
            Set(value As Boolean)
                SetValue(IsVisibleProperty, value)
            End Set
        End Property
    End Class

    Public Class BarItemLinkSeparator
        Inherits BarItemLinkBase
    End Class

    ''' <summary>Shows the item named BarItemName (or the item it was created for).</summary>
    Public Class BarItemLink
        Inherits BarItemLinkBase

        Public Shared ReadOnly BarItemNameProperty As DependencyProperty = DependencyProperty.Register("BarItemName", GetType(String), GetType(BarItemLink))

        ''' <summary>
        ''' This stub never resolves BarItemName to an item, unlike DevExpress, which finds the item
        ''' of that name among the bar manager's items. Here Item is set only by CreateLink or by
        ''' whoever creates the link.
        ''' </summary>
        Public Property Item As BarItem

        Public Property BarItemName As String
            Get
                Return CStr(GetValue(BarItemNameProperty))
            End Get
            Set(value As String)
                SetValue(BarItemNameProperty, value)
            End Set
        End Property
    End Class

    Public Class BarButtonItemLink
        Inherits BarItemLink
    End Class

    Public Class BarCheckItemLink
        Inherits BarItemLink
    End Class

    Public Class BarEditItemLink
        Inherits BarItemLink
    End Class

    Public Class BarSubItemLink
        Inherits BarItemLink
    End Class

End Namespace
