' Stand-in for DevExpress 19.1's DXWindow (a WPF window with a themed caption), the splash screen interface and FocusHelper2.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents

Namespace DevExpress.Xpf.Core
    ''' <summary>
    ''' A window whose template holds the caption's parts, named as OtherParts names them (found by
    ''' LayoutHelper.FindElementByName), above the window's content.
    ''' </summary>
    Public Class DXWindow
        Inherits Window

        Public Enum OtherParts
            CaptionSeparator
        End Enum

        Public Sub New()
            Template = Plantilla()
        End Sub

        Public Property ShowIcon As Boolean = True
        Public Property ShowTitle As Boolean = True

        ''' <summary>The caption's parts also carry their names as Name, which is what FindElementByName compares.</summary>
        Public Overrides Sub OnApplyTemplate()
            MyBase.OnApplyTemplate()
            For Each nParte As OtherParts In [Enum].GetValues(GetType(OtherParts))
                Dim oParte = TryCast(GetTemplateChild(nParte.ToString), FrameworkElement)
                If oParte IsNot Nothing Then oParte.Name = nParte.ToString
            Next
        End Sub

        Private Shared Function Plantilla() As ControlTemplate
            Dim oPanel As New FrameworkElementFactory(GetType(DockPanel))
            Dim oSeparador As New FrameworkElementFactory(GetType(Border)) With {.Name = OtherParts.CaptionSeparator.ToString}
            oSeparador.SetValue(DockPanel.DockProperty, Dock.Top)
            oSeparador.SetValue(FrameworkElement.HeightProperty, 1.0)
            oPanel.AppendChild(oSeparador)
            Dim oAdorner As New FrameworkElementFactory(GetType(AdornerDecorator))
            oAdorner.AppendChild(New FrameworkElementFactory(GetType(ContentPresenter)))
            oPanel.AppendChild(oAdorner)
            Dim oBorde As New FrameworkElementFactory(GetType(Border))
            oBorde.SetBinding(Border.BackgroundProperty, New System.Windows.Data.Binding("Background") With {.RelativeSource = System.Windows.Data.RelativeSource.TemplatedParent})
            oBorde.AppendChild(oPanel)
            Return New ControlTemplate(GetType(DXWindow)) With {.VisualTree = oBorde}
        End Function
    End Class

    Public NotInheritable Class FocusHelper2
        ''' <summary>Whether the element can take the focus.</summary>
        Public Shared Sub SetFocusable(oElemento As DependencyObject, lValor As Boolean)
            oElemento.SetValue(UIElement.FocusableProperty, lValor)
        End Sub
    End Class

    ''' <summary>A splash screen window shown while the program starts.</summary>
    Public Interface ISplashScreen
        Sub CloseSplashScreen()
        Sub SetProgressState(isIndeterminate As Boolean)
        Sub Progress(value As Double)
    End Interface
End Namespace
