' Stand-in for DevExpress 19.1's small shared pieces the reports use: bar-code generators, IDisplayNameProvider, XtraSerializableProperty, HorzAlignment, UserLookAndFeel and the WinForms bars' ItemClickEventArgs.
Namespace DevExpress.XtraPrinting.BarCode
    Public Enum BarCodeOrientation
        Normal
    End Enum

    Public Enum Code128Charset
        CharsetAuto
    End Enum

    ''' <summary>The symbology a bar code is drawn in.</summary>
    Public MustInherit Class BarCodeGeneratorBase
        Public Property CalcCheckSum As Boolean = True
    End Class

    Public Class Code39Generator
        Inherits BarCodeGeneratorBase
    End Class

    Public Class EAN13Generator
        Inherits BarCodeGeneratorBase
    End Class

    Public Class EAN8Generator
        Inherits BarCodeGeneratorBase
    End Class

    Public Class EAN128Generator
        Inherits BarCodeGeneratorBase
        Public Property CharacterSet As Code128Charset = Code128Charset.CharsetAuto
    End Class

    Public Class UPCSupplemental2Generator
        Inherits BarCodeGeneratorBase
    End Class

    Public Class UPCSupplemental5Generator
        Inherits BarCodeGeneratorBase
    End Class
End Namespace

Namespace DevExpress.Data
    ''' <summary>Names a data source and its fields for the designer's field list.</summary>
    Public Interface IDisplayNameProvider
        Function GetDataSourceDisplayName() As String
        Function GetFieldDisplayName(fieldAccessors As String()) As String
    End Interface
End Namespace

Namespace DevExpress.Utils.Serializing
    ''' <summary>Marks a property that goes into a saved report layout.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class XtraSerializablePropertyAttribute
        Inherits Attribute
    End Class
End Namespace

Namespace DevExpress.Utils
    Public Enum HorzAlignment
        [Default]
        Center
        Far
    End Enum
End Namespace

Namespace DevExpress.LookAndFeel
    ''' <summary>The look of DevExpress WinForms windows.</summary>
    Public Class UserLookAndFeel
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel
    End Class
End Namespace

Namespace DevExpress.XtraBars
    ''' <summary>Holds the items of a WinForms window's menus and toolbars.</summary>
    Public Class BarManager
        Inherits System.ComponentModel.Component

        Public ReadOnly Property Items As New List(Of BarItem)
    End Class

    ''' <summary>An item (button, menu…) of the WinForms bars, kept by its bar manager.</summary>
    Public MustInherit Class BarItem
        Inherits System.ComponentModel.Component

        Protected Sub New(manager As BarManager, caption As String)
            manager.Items.Add(Me)
        End Sub

        Public Property Name As String = ""
        Public Event ItemClick As ItemClickEventHandler
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Public Sub New(manager As BarManager, caption As String)
            MyBase.New(manager, caption)
        End Sub
    End Class

    ''' <summary>A submenu: the items it opens.</summary>
    Public Class BarSubItem
        Inherits BarItem

        Public Sub New(manager As BarManager, caption As String)
            MyBase.New(manager, caption)
        End Sub

        Public ReadOnly Property Items As New List(Of BarItem)

        Public Sub AddItem(item As BarItem)
            Items.Add(item)
        End Sub
    End Class

    ''' <summary>Click on an item of the WinForms bars: the item clicked.</summary>
    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As BarItem
    End Class
    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)
End Namespace
