' Stand-in for DevExpress 19.1's DateNavigator: a month calendar with a focused date and the dates selected.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls

Namespace DevExpress.Xpf.Editors.DateNavigator
    Public Enum DateNavigatorCalendarView
        Month
    End Enum

    ''' <summary>The calendar: focusing a date (in code or by a click on its cell) selects it alone.</summary>
    Public Class DateNavigator
        Inherits Control

        Public Shared ReadOnly FocusedDateProperty As DependencyProperty = DependencyProperty.Register("FocusedDate", GetType(Date), GetType(DateNavigator),
            New FrameworkPropertyMetadata(Date.Today, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnFocusedDateChanged))

        Public Sub New()
            SelectedDates.Add(Date.Today)
        End Sub

        Public Property FocusedDate As Date
            Get
                Return CDate(GetValue(FocusedDateProperty))
            End Get
            Set(value As Date)
                SetValue(FocusedDateProperty, value)
            End Set
        End Property

        Private Shared Sub OnFocusedDateChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            With DirectCast(d, DateNavigator).SelectedDates
                .Clear()
                .Add(CDate(e.NewValue).Date)
            End With
        End Sub

        ''' <summary>The dates selected, in the order they were selected.</summary>
        Public ReadOnly Property SelectedDates As New ObservableCollection(Of Date)
        ''' <summary>The working days of the week (the others are shown as holidays).</summary>
        Public ReadOnly Property Workdays As New ObservableCollection(Of DayOfWeek) From {DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday, DayOfWeek.Friday}
        Public Property ShowTodayButton As Boolean = True
        ''' <summary>What the calendar shows: the days of a month, the months of a year...</summary>
        Public Property CalendarView As DateNavigatorCalendarView = DateNavigatorCalendarView.Month
    End Class
End Namespace

Namespace DevExpress.Xpf.Editors.DateNavigator.Controls
    ''' <summary>The calendar's cell attached properties: the date a cell stands for.</summary>
    Public NotInheritable Class DateNavigatorCalendar
        Private Sub New()
        End Sub

        Public Shared ReadOnly DateTimeProperty As DependencyProperty = DependencyProperty.RegisterAttached("DateTime", GetType(Date), GetType(DateNavigatorCalendar),
            New FrameworkPropertyMetadata(Date.MinValue))

        Public Shared Function GetDateTime(o As DependencyObject) As Date
            Return CDate(o.GetValue(DateTimeProperty))
        End Function
    End Class

    ''' <summary>A day (month, year) cell of the calendar.</summary>
    Public Class DateNavigatorCalendarCellButton
        Inherits Button

        Public Property CalendarView As DateNavigatorCalendarView = DateNavigatorCalendarView.Month
    End Class
End Namespace
