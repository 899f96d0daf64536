' Stand-in for DevExpress 19.1's stand-alone toolbar (DevExpress.Xpf.Bars): a toolbar placed anywhere in a window, and the container that holds toolbars.
Imports System.Collections.ObjectModel
Imports System.Windows.Controls
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Bars
    ''' <summary>A toolbar that lays out its items itself, with no bar manager.</summary>
    <ContentProperty("Items")>
    Public Class ToolBarControl
        Inherits Control

        Public ReadOnly Property Items As New BarItemLinkCollection()
        Public Property ShowDragWidget As Boolean = True
        Public Property AllowQuickCustomization As Boolean = True
    End Class

    ''' <summary>The strip (top, bottom…) of a window or control that holds its toolbars.</summary>
    <ContentProperty("Bars")>
    Public Class BarContainerControl
        Inherits Control

        Public ReadOnly Property Bars As New ObservableCollection(Of Control)
    End Class
End Namespace
