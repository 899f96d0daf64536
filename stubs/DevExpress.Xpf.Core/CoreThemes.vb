' Stand-in for DevExpress 19.1's themes: the application's theme name and the ThemeName attached property, no styling.
Imports System.Windows
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/presentation/themes", "DevExpress.Xpf.Core")>

Namespace DevExpress.Xpf.Core
    ''' <summary>Theme names that mean something of their own.</summary>
    Public NotInheritable Class Theme
        ''' <summary>No theme: the plain WPF look.</summary>
        Public Const NoneName As String = "None"
    End Class

    ''' <summary>The theme the whole application uses; Nothing until one is set.</summary>
    Public NotInheritable Class ApplicationThemeHelper
        Public Shared Property ApplicationThemeName As String
    End Class

    ''' <summary>The theme of an element and of everything inside it (the value is inherited down the tree).</summary>
    Public NotInheritable Class ThemeManager
        Public Shared ReadOnly ThemeNameProperty As DependencyProperty = DependencyProperty.RegisterAttached("ThemeName", GetType(String), GetType(ThemeManager),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.Inherits))

        Public Shared Function GetThemeName(oElemento As DependencyObject) As String
            Return CStr(oElemento.GetValue(ThemeNameProperty))
        End Function

        Public Shared Sub SetThemeName(oElemento As DependencyObject, cValor As String)
            oElemento.SetValue(ThemeNameProperty, cValor)
        End Sub

        ''' <summary>The theme asked for an element (applied as its ThemeName once set).</summary>
        Public Shared ReadOnly RequestedThemeNameProperty As DependencyProperty = DependencyProperty.RegisterAttached("RequestedThemeName", GetType(String), GetType(ThemeManager),
            New PropertyMetadata(Nothing, Sub(d, e) SetThemeName(d, CStr(e.NewValue))))

        Public Shared Function GetRequestedThemeName(oElemento As DependencyObject) As String
            Return CStr(oElemento.GetValue(RequestedThemeNameProperty))
        End Function

        Public Shared Sub SetRequestedThemeName(oElemento As DependencyObject, cValor As String)
            oElemento.SetValue(RequestedThemeNameProperty, cValor)
        End Sub
    End Class
End Namespace
