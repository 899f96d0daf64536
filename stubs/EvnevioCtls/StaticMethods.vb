' Stand-in for EvnevioCtls' StaticMethods: loose helpers (an image file read through System.Drawing, for formats WPF refuses).
Imports System.IO
Imports System.Windows.Media.Imaging

Namespace EvnevioCtls
    Public NotInheritable Class StaticMethods
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the image file with System.Drawing and hands it over as a WPF image (PNG-encoded); Nothing when it
        ''' cannot be read, with the reason in cErrores.
        ''' </summary>
        Public Shared Function LoadBitmapImageFromFileUsingSystemDrawing(cFichero As String, ByRef cErrores As String) As BitmapImage
            Try
                Using oBitmap As New System.Drawing.Bitmap(cFichero), ms As New MemoryStream
                    oBitmap.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    ms.Position = 0
                    Dim oImagen As New BitmapImage
                    oImagen.BeginInit()
                    oImagen.CacheOption = BitmapCacheOption.OnLoad
                    oImagen.StreamSource = ms
                    oImagen.EndInit()
                    oImagen.Freeze()
                    Return oImagen
                End Using
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is OutOfMemoryException OrElse TypeOf ex Is NotSupportedException
                cErrores = ex.Message
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
