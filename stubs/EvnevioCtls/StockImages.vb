' Stand-in for EvnevioCtls' StockImages, VCimage and VCglyph: the maker's stock images (blank placeholders here) and the controls that show them.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace EvnevioCtls
    Public NotInheritable Class StockImages
        Private Sub New()
        End Sub

        Public Enum Misc
            ArbolBlu
        End Enum

        Public Enum Logos
            Evnevio
        End Enum

        Public Enum Status
            Info16
        End Enum

        Private Shared ReadOnly oBlanco As ImageSource = CrearBlanco()

        Private Shared Function CrearBlanco() As ImageSource
            Const nLado As Integer = 16
            Dim oImagen = BitmapSource.Create(nLado, nLado, 96, 96, PixelFormats.Bgra32, Nothing, New Byte(nLado * nLado * 4 - 1) {}, nLado * 4)
            oImagen.Freeze()
            Return oImagen
        End Function

        ''' <summary>The stock image named by the value (the image files are absent: every one is the same blank 16x16 placeholder).</summary>
        Public Shared Function GetImageSource(nImagen As [Enum]) As ImageSource
            Return oBlanco
        End Function
    End Class

    ''' <summary>The maker's image; the Img* properties show a stock image.</summary>
    Public Class VCimage
        Inherits Image

        Public WriteOnly Property ImgStatus As StockImages.Status
            Set(value As StockImages.Status)
                Source = StockImages.GetImageSource(value)
            End Set
        End Property
    End Class

    ''' <summary>A glyph of the maker's symbol set drawn in two colours, as an image.</summary>
    Public Class VCglyph
        Public Enum Glyphs
            TagsVial
            LstVial
        End Enum

        Public ReadOnly Property Glyph As Glyphs
        Public Property Foreground As Brush = Brushes.Black
        Public Property Background As Brush = Brushes.Transparent

        Public Sub New(nGlyph As Glyphs)
            Glyph = nGlyph
        End Sub

        ''' <summary>The glyph as a 16x16 image: its background square with the glyph's mark (a placeholder disc) in the foreground colour.</summary>
        Public ReadOnly Property ImageSource As ImageSource
            Get
                Dim oDibujo As New DrawingGroup
                oDibujo.Children.Add(New GeometryDrawing(Background, Nothing, New RectangleGeometry(New Rect(0, 0, 16, 16))))
                oDibujo.Children.Add(New GeometryDrawing(Foreground, Nothing, New EllipseGeometry(New Point(8, 8), 5, 5)))
                Dim oImagen As New DrawingImage(oDibujo)
                oImagen.Freeze()
                Return oImagen
            End Get
        End Property
    End Class
End Namespace
