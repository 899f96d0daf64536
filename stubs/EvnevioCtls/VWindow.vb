' Stand-in for EvnevioCtls' VWindow and VWindowNaked: the framed application window and the frameless one.
Namespace EvnevioCtls
    Public Class VWindow
        Inherits VWindowBase

        ''' <summary>The look of the window's frame.</summary>
        Public Enum eFormats
            Normal
            BlackBarApp
        End Enum

        Public Property Format As eFormats = eFormats.Normal
    End Class

    ''' <summary>A window without the maker's frame: its XAML content is all it shows.</summary>
    Public Class VWindowNaked
        Inherits VWindowBase
    End Class
End Namespace
