' Converts an available width into the width of one card, so that whole columns of cards fill the
' space. ProvideValue returns the converter itself, so it can be used inline in XAML. The
' parameter has the form "mode|cardWidth" with an optional "|percent".
Imports System.Windows.Markup
Imports System.Windows.Data
Imports System.Globalization
Imports EvnevioDatos

Public Class WidthCardConverter
    Inherits MarkupExtension
    Implements IValueConverter

    Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
        Return Me
    End Function

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim sParametro As String = CStr(parameter)
        If Not RutTexto.IsNullOrEmpty(sParametro) Then
            Dim aPartes() As String = sParametro.Split("|"c)
            Dim nAnchoTarjeta As Integer = CInt(aPartes(1))
            ' The usable width subtracts a 10 margin plus 28 for theme 0 or 17 for any other
            ' theme.
            Dim nAncho As Double = CDbl(value) - (10 + If(StructsEvnevio.xAppVars.nTheme = 0, 28, 17))
            ' Mode 2 uses the configured gallery column count when it is positive. Otherwise it
            ' uses as many cards as fit, never fewer than one.
            Dim nColumnas As Integer = If(CInt(aPartes(0)) = 2 AndAlso StructsEvnevio.xAppVars.nColGaleriaImagenes > 0, StructsEvnevio.xAppVars.nColGaleriaImagenes, Math.Max(1, CInt(Math.Floor(nAncho / nAnchoTarjeta))))
            ' For example, value 600, theme 0 and "1|150|50" give 562 usable, 3 columns, then 187
            ' - 3 = 184, and 50% of that is 92.
            Return (Math.Floor(nAncho / nColumnas) - 3) * If(aPartes.Count() = 3, CInt(aPartes(2)) / 100, 1)
        Else
            Return 0
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
