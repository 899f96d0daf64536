' Stand-in for EvnevioCtls' {VCImage Name} markup extension: a stock image by name, which the maker's XAML uses in WPF's own namespace.
Imports System.Windows.Markup
Imports System.Windows.Media

<Assembly: XmlnsDefinition("http://schemas.microsoft.com/winfx/2006/xaml/presentation", "EvnevioCtls.Markup")>

Namespace EvnevioCtls.Markup
    ''' <summary>{VCImage Find}: the stock image of that name (a blank placeholder, as every stock image here).</summary>
    <MarkupExtensionReturnType(GetType(ImageSource))>
    Public Class VCImageExtension
        Inherits MarkupExtension

        Public Sub New()
        End Sub

        Public Sub New(cNombre As String)
            Nombre = cNombre
        End Sub

        <ConstructorArgument("cNombre")>
        Public Property Nombre As String

        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            Return StockImages.GetImageSource(Nombre)
        End Function
    End Class
End Namespace
