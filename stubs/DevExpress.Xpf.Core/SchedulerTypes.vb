' Stand-in for DevExpress 19.1's XtraScheduler value types and enums: TimeInterval and its arithmetic, the time scales, the option enums.
Imports System.Collections.ObjectModel

Namespace DevExpress.XtraScheduler
    Public Enum AppointmentType
        Normal
        Pattern
        Occurrence
        ChangedOccurrence
        DeletedOccurrence
    End Enum

    Public Enum UsedAppointmentType
        None
        Recurring
        NonRecurring
        All
        Custom
    End Enum

    Public Enum SchedulerGroupType
        None
        [Date]
        [Resource]
    End Enum

    ''' <summary>
    ''' Only five view types are defined here, while the library's enum has more, such as the Gantt
    ''' and full-week views.
    ''' </summary>
    Public Enum SchedulerViewType
        Day
        Week
        Month
        WorkWeek
        Timeline
    End Enum

    Public Enum TimeIndicatorVisibility
        Never
        TodayView
        CurrentDate
        Always
    End Enum

    Public Enum SchedulerScrollBarVisibility
        Never
        Always
        Auto
    End Enum

    Public Enum NavigationButtonVisibility
        Auto
        Always
        Never
    End Enum

    Public Enum AppointmentSnapToCellsMode
        Auto
        Always
        Never
        Disabled
    End Enum

    Public Enum AppointmentTimeVisibility
        Auto
        Always
        Never
    End Enum

    ''' <summary>From Start (included) to End (excluded); an End before Start is taken as Start.</summary>
    Public Class TimeInterval
        Public ReadOnly Property Start As Date
        Public ReadOnly Property [End] As Date

        Public Sub New(dInicio As Date, dFin As Date)
            Start = dInicio
            [End] = If(dFin < dInicio, dInicio, dFin)
        End Sub

        Public Sub New(dInicio As Date, tDuracion As TimeSpan)
            Me.New(dInicio, dInicio + tDuracion)
        End Sub

        Public ReadOnly Property Duration As TimeSpan
            Get
                Return [End] - Start
            End Get
        End Property

        Public Function Contains(dFecha As Date) As Boolean
            Return dFecha >= Start AndAlso dFecha < [End]
        End Function

        Public Function Contains(oIntervalo As TimeInterval) As Boolean
            Return oIntervalo.Start >= Start AndAlso oIntervalo.End <= [End]
        End Function

        Public Function IntersectsWith(oIntervalo As TimeInterval) As Boolean
            Return oIntervalo.Start < [End] AndAlso oIntervalo.End > Start
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim oOtro = TryCast(obj, TimeInterval)
            Return oOtro IsNot Nothing AndAlso oOtro.Start = Start AndAlso oOtro.End = [End]
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Start.GetHashCode() Xor [End].GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return Start.ToString() & " - " & [End].ToString()
        End Function
    End Class

    ''' <summary>Start is the earliest start and End the latest end of the intervals (Date.MinValue when empty).</summary>
    Public Class TimeIntervalCollection
        Inherits Collection(Of TimeInterval)

        Public ReadOnly Property Start As Date
            Get
                Return If(Count = 0, Date.MinValue, Me.Min(Function(oIntervalo) oIntervalo.Start))
            End Get
        End Property

        Public ReadOnly Property [End] As Date
            Get
                Return If(Count = 0, Date.MinValue, Me.Max(Function(oIntervalo) oIntervalo.End))
            End Get
        End Property
    End Class

    ''' <summary>A time scale of a timeline (its header row and cell size).</summary>
    Public MustInherit Class TimeScale
        ''' <summary>
        ''' Only the Enabled and Visible flags exist here, while the library's scales also work out
        ''' their own cell dates and header captions.
        ''' </summary>
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
    End Class

    Public Class TimeScaleCollection
        Inherits Collection(Of TimeScale)
    End Class
End Namespace
