' Stand-in for EvnevioGlobalResources' ThemedWindow: the library's themed window, a root that XAML names (no theme here).
Imports System.Windows

Namespace EvnevioGlobalResources
    ''' <summary>A plain window; the XAML sets only what Window has (Title, WindowState, WindowStartupLocation).</summary>
    Public Class ThemedWindow
        Inherits Window
    End Class
End Namespace
