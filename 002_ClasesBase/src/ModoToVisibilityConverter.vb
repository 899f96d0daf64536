' Maps a mode value to the visibility of an element in a binding: the element is shown only when
' the bound value matches the mode named by the converter parameter. Binding back is not
' supported.
Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization

Friend Class ModoToVisibilityConverter
	Implements IValueConverter

	Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
		' A parameter of "PDA" selects PDA mode, and any other parameter, including none, selects
		' Normal. Both sides are compared as integers, so a bound PDA value with parameter "PDA"
		' gives Visible. Hidden keeps the element's layout space, unlike Collapsed.
		Dim nModo As VCKeyboard.eModo = If(CStr(parameter) = "PDA", VCKeyboard.eModo.PDA, VCKeyboard.eModo.Normal)
		If CInt(value) = CInt(nModo) Then
			Return Visibility.Visible
		Else
			Return Visibility.Hidden
		End If
	End Function

	Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
		Return Nothing
	End Function
End Class
