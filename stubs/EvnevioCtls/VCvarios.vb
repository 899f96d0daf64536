' Stand-in for EvnevioCtls' smaller controls: tabs (VCtabControl, VCtabItem, VCcounter), labels (VClbl, VClblTitleDataGrid), VCmarker, VCprogress, VCradio, VCbtnKey and VCcalculadora.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Namespace EvnevioCtls
    ''' <summary>The maker's tab control.</summary>
    Public Class VCtabControl
        Inherits TabControl

        ''' <summary>The tabs' headers get access keys (Alt+letter) of their own.</summary>
        Public Property AutoAccessKeys As Boolean

        ''' <summary>The control's tabs, in order.</summary>
        Public ReadOnly Property TabItems As List(Of VCtabItem)
            Get
                Return Items.OfType(Of VCtabItem).ToList
            End Get
        End Property
    End Class

    ''' <summary>A tab whose page is a grid of the elements it holds; RightItem is an element shown at the right of its header (a VCcounter, say).</summary>
    <System.Windows.Markup.ContentProperty("Children")>
    Public Class VCtabItem
        Inherits TabItem

        Private ReadOnly oPagina As New Grid

        Public Sub New()
            Content = oPagina
        End Sub

        ''' <summary>The elements of the tab's page.</summary>
        Public ReadOnly Property Children As UIElementCollection
            Get
                Return oPagina.Children
            End Get
        End Property

        Public Property RightItem As FrameworkElement
    End Class

    ''' <summary>A small counter, as the number of items a tab holds.</summary>
    Public Class VCcounter
        Inherits TextBlock

        Private nValor As Integer

        ''' <summary>The count shown (nothing is shown at 0).</summary>
        Public Property Valor As Integer
            Get
                Return nValor
            End Get
            Set(value As Integer)
                nValor = value
                Text = If(value = 0, "", value.ToString)
            End Set
        End Property
    End Class

    ''' <summary>The maker's label; Valor is its text.</summary>
    Public Class VClbl
        Inherits Label

        Public Property Valor As Object
            Get
                Return Content
            End Get
            Set(value As Object)
                Content = value
            End Set
        End Property
    End Class

    ''' <summary>The title over a data grid.</summary>
    Public Class VClblTitleDataGrid
        Inherits VClbl

        ''' <summary>The title in bold.</summary>
        <TypeConverter(GetType(BooleanTFConverter))>
        Public Property TituloEnNegrita As Boolean
            Get
                Return FontWeight = FontWeights.Bold
            End Get
            Set(value As Boolean)
                FontWeight = If(value, FontWeights.Bold, FontWeights.Normal)
            End Set
        End Property

        ''' <summary>The width of the title's text.</summary>
        Public Property WidthText As Double
            Get
                Return Width
            End Get
            Set(value As Double)
                Width = value
            End Set
        End Property
    End Class

    ''' <summary>A framed notice: a header and a text.</summary>
    Public Class VCmarker
        Inherits GroupBox

        ''' <summary>Above this height the notice scrolls; below it, it takes the height of its text.</summary>
        Public Property HeightAutomatic As Double
            Get
                Return MaxHeight
            End Get
            Set(value As Double)
                MaxHeight = value
            End Set
        End Property

        ''' <summary>The notice's text ("&lt;BR&gt;" breaks the line).</summary>
        Public Sub SetContent(cTexto As String)
            Content = New ScrollViewer With {.VerticalScrollBarVisibility = ScrollBarVisibility.Auto,
                .Content = New TextBlock With {.Text = If(cTexto, "").Replace("<BR>", vbCrLf), .TextWrapping = TextWrapping.Wrap}}
        End Sub
    End Class

    ''' <summary>The maker's progress bar.</summary>
    Public Class VCprogress
        Inherits ProgressBar
    End Class

    ''' <summary>A radio button of a VCgroup; AltValue is the group's value when it is checked.</summary>
    Public Class VCradio
        Inherits RadioButton

        Public Property AltValue As Integer = Integer.MinValue

        ''' <summary>With lDisabled the button only shows its state (it cannot be changed).</summary>
        Public Sub DisabledAllButStatus(lDisabled As Boolean)
            IsHitTestVisible = Not lDisabled
            Focusable = Not lDisabled
        End Sub
    End Class

    ''' <summary>A key of an on-screen keyboard.</summary>
    Public Class VCbtnKey
        Inherits VCbtn

        Public Sub New()
            Focusable = False
        End Sub

        ''' <summary>Its row in the keyboard.</summary>
        Public Property NumRow As Integer
        ''' <summary>Its column in the keyboard.</summary>
        Public Property NumCol As Integer

        Public Shared ReadOnly VCtextoProperty As DependencyProperty = DependencyProperty.Register("VCtexto", GetType(String), GetType(VCbtnKey),
            New FrameworkPropertyMetadata(Nothing, Sub(o, e) DirectCast(o, VCbtnKey).Content = e.NewValue))

        ''' <summary>The text the key shows.</summary>
        Public Property VCtexto As String
            Get
                Return CStr(GetValue(VCtextoProperty))
            End Get
            Set(value As String)
                SetValue(VCtextoProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>A calculator pad; Multiline shows the operations on several lines.</summary>
    Public Class VCcalculadora
        Inherits Control

        Public Property Multiline As Boolean
    End Class
End Namespace
