Imports System.Windows.Markup
Imports System.Windows.Data
Imports System.Globalization

''' <summary>
''' Shows an element while the bound value is True and collapses it otherwise; the parameter "invertir"
''' turns that round. XAML names it as a markup extension: {local:BoolToVis}.
''' </summary>
Public Class BoolToVis
    Inherits MarkupExtension
    Implements IValueConverter

    Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
        Return Me
    End Function

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim lVisible As Boolean = TypeOf value Is Boolean AndAlso CBool(value)
        If String.Equals(CStr(parameter), "invertir", StringComparison.OrdinalIgnoreCase) Then lVisible = Not lVisible
        Return If(lVisible, Visibility.Visible, Visibility.Collapsed)
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
