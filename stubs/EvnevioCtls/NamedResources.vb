' Stand-in for EvnevioCtls' NamedResources: the library's named styles.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public NotInheritable Class NamedResources
        Private Sub New()
        End Sub

        ''' <summary>The style of the small buttons on a window's frame: the application's "Style_FrameButtons" resource, else a plain button style.</summary>
        Public Shared ReadOnly Property Style_FrameButtons As Style
            Get
                Dim oEstilo = TryCast(Application.Current?.TryFindResource("Style_FrameButtons"), Style)
                Return If(oEstilo, New Style(GetType(Button)))
            End Get
        End Property
    End Class
End Namespace
