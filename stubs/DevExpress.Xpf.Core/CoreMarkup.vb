' Stand-in for DevExpress 19.1's core markup helpers: the DXImage extension (a blank image) and DataObjectBase's attached DataObject.
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace DevExpress.Xpf.Core
    ''' <summary>{dx:DXImage Image=name.png}: an image of the library's icon set; here always one blank pixel.</summary>
    Public Class DXImageExtension
        Inherits MarkupExtension

        Private Shared oBlanco As BitmapSource

        Public Property Image As String

        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            If oBlanco Is Nothing Then
                oBlanco = BitmapSource.Create(1, 1, 96, 96, PixelFormats.Pbgra32, Nothing, New Byte(3) {}, 4)
                oBlanco.Freeze()
            End If
            Return oBlanco
        End Function
    End Class

    ''' <summary>Carries a data object (such as a grid row) down to the elements inside a template.</summary>
    Public Class DataObjectBase
        Inherits DependencyObject

        Public Shared ReadOnly DataObjectProperty As DependencyProperty = DependencyProperty.RegisterAttached("DataObject", GetType(Object), GetType(DataObjectBase),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.Inherits))

        Public Shared Function GetDataObject(oElemento As DependencyObject) As Object
            Return oElemento.GetValue(DataObjectProperty)
        End Function

        Public Shared Sub SetDataObject(oElemento As DependencyObject, oValor As Object)
            oElemento.SetValue(DataObjectProperty, oValor)
        End Sub
    End Class
End Namespace
