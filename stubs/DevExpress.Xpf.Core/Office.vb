' Stand-in for DevExpress 19.1's office bar items: the split button with a colour picker and its link.
Imports System.Windows.Markup
Imports DevExpress.Xpf.Bars

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/office", "DevExpress.Xpf.Office.UI")>

Namespace DevExpress.Xpf.Office.UI

    ''' <summary>A button that applies the colour last picked (EditValue), with a drop-down to pick another.</summary>
    Public Class BarSplitButtonColorEditItem
        Inherits BarEditItem

        Public Overrides Function CreateLink() As BarItemLink
            Return New BarSplitButtonColorEditItemLink() With {.Item = Me, .BarItemName = Name}
        End Function
    End Class

    Public Class BarSplitButtonColorEditItemLink
        Inherits BarEditItemLink
    End Class

End Namespace

Namespace DevExpress.Office

    ''' <summary>The unit in which a document's measures (margins, page size, indents) are given.</summary>
    Public Enum DocumentUnit
        Document
        Inch
        Millimeter
        Centimeter
        Point
    End Enum

End Namespace
