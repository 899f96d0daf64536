' Code-behind class for the calendar dialog; it declares no members of its own.
Imports System.Windows.Controls
Public Class CalendarDialog

End Class
