' Stand-in for EvnevioCtls' StockImages, VCimage and VCglyph: the maker's stock images (blank placeholders here) and the controls that show them.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace EvnevioCtls
    ''' <summary>A module: its image sets (Misc, Ficha...) are also named without StockImages where EvnevioCtls is imported.</summary>
    Public Module StockImages
        Public Enum Misc
            ArbolBlu
            Cogwheels_G
            DollarMedal_G
            EMail
            Filter1616
            FilterX1616
            Find
            Lock
            Mail
            MapaLupa128
            Search
            Unlock
        End Enum

        Public Enum Logos
            Evnevio
        End Enum

        Public Enum Status
            Info16
            Green
            Orange
        End Enum

        Public Enum Ficha
            Ficha_Table_G
            Informacion
            Roja
            Borrar
            Tb_Coment_G
            Windows_G
        End Enum

        Public Enum File
            CopyToFolder
            Save_G
        End Enum

        Public Enum Hardware
            Pieza
            Printer_G
        End Enum

        Private ReadOnly oBlanco As ImageSource = CrearBlanco()

        Private Function CrearBlanco() As ImageSource
            Const nLado As Integer = 16
            Dim oImagen = BitmapSource.Create(nLado, nLado, 96, 96, PixelFormats.Bgra32, Nothing, New Byte(nLado * nLado * 4 - 1) {}, nLado * 4)
            oImagen.Freeze()
            Return oImagen
        End Function

        ''' <summary>The stock image named by the value (the image files are absent: every one is the same blank 16x16 placeholder).</summary>
        Public Function GetImageSource(nImagen As [Enum]) As ImageSource
            Return oBlanco
        End Function

        ''' <summary>The stock image of that name (as above, the blank placeholder).</summary>
        Public Function GetImageSource(cNombre As String) As ImageSource
            Return oBlanco
        End Function
    End Module

    ''' <summary>The maker's image; the Img* properties show a stock image, SourceFullPath an image file.</summary>
    Public Class VCimage
        Inherits Image

        Private oStock As [Enum]
        Private cRuta As String

        Private Sub MostrarStock(nImagen As [Enum])
            oStock = nImagen
            Source = StockImages.GetImageSource(nImagen)
        End Sub

        Public Property ImgStatus As StockImages.Status
            Get
                Return CType(oStock, StockImages.Status)
            End Get
            Set(value As StockImages.Status)
                MostrarStock(value)
            End Set
        End Property

        Public Property ImgMisc As StockImages.Misc
            Get
                Return CType(oStock, StockImages.Misc)
            End Get
            Set(value As StockImages.Misc)
                MostrarStock(value)
            End Set
        End Property

        Public Property ImgFicha As StockImages.Ficha
            Get
                Return CType(oStock, StockImages.Ficha)
            End Get
            Set(value As StockImages.Ficha)
                MostrarStock(value)
            End Set
        End Property

        Public Property ImgFile As StockImages.File
            Get
                Return CType(oStock, StockImages.File)
            End Get
            Set(value As StockImages.File)
                MostrarStock(value)
            End Set
        End Property

        Public Property ImgHardware As StockImages.Hardware
            Get
                Return CType(oStock, StockImages.Hardware)
            End Get
            Set(value As StockImages.Hardware)
                MostrarStock(value)
            End Set
        End Property

        ''' <summary>The image file shown, by its full path (read whole on load, so the file is not kept open).</summary>
        Public Property SourceFullPath As String
            Get
                Return cRuta
            End Get
            Set(value As String)
                cRuta = value
                If String.IsNullOrEmpty(value) Then
                    Source = Nothing
                    Return
                End If
                Dim oImagen As New BitmapImage
                oImagen.BeginInit()
                oImagen.CacheOption = BitmapCacheOption.OnLoad
                oImagen.UriSource = New Uri(value, UriKind.RelativeOrAbsolute)
                oImagen.EndInit()
                Source = oImagen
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
