' Picks the text brush for a date-navigator cell: non-month views and ordinary days get black,
' today gets white, and Sundays or holidays get red. Holidays come from the shared
' cDlgcalendario.Festivos list.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Editors.DateNavigator
Imports DevExpress.Xpf.Editors.DateNavigator.Controls
Imports System.Windows.Data
Imports System.Globalization
Imports EvnevioDatos

Namespace ConvertersCalendario
Public Class ColorDiaConverter
	Implements IMultiValueConverter

	Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert

		Dim oButton As DateNavigatorCalendarCellButton = CType(values(0), DateNavigatorCalendarCellButton)
		If oButton.CalendarView <> DateNavigatorCalendarView.Month Then Return Brushes.Black
		Dim dFecha As Date = DateNavigatorCalendar.GetDateTime(oButton)

		' Today is tested first, so a Sunday or holiday that is today is drawn white, not red.
		If dFecha = Date.Today Then Return Brushes.White
		If dFecha.DayOfWeek = DayOfWeek.Sunday OrElse EsFestivo(dFecha) Then Return Brushes.Red


		Return Brushes.Black
	End Function

	''' <summary>
	''' A row matches either by exact Fecha or by Dia and Mes in any year, e.g. a row with Dia 25
	''' and Mes 12 matches 25 December of every year.
	''' </summary>
	Private Function EsFestivo(ByVal dFecha As Date) As Boolean
		'Festivos anuales
		If cDlgcalendario.Festivos.SelectIndexRow(Function(rv) rv.Fecha = dFecha, Nothing, Nothing) >= 0 Then Return True
		'Festivos de todos los años
		If cDlgcalendario.Festivos.SelectIndexRow(Function(rv) rv.Dia = dFecha.Day AndAlso rv.Mes = dFecha.Month, Nothing, Nothing) >= 0 Then Return True
		Return False
	End Function

	Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
		Return Nothing
	End Function
End Class
End Namespace
