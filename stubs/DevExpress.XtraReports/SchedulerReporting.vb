' Stand-in for DevExpress 19.1's scheduler reports (DevExpress.XtraScheduler.Reporting): a report fed by a print adapter over a scheduler storage.
Imports DevExpress.XtraScheduler

Namespace DevExpress.XtraScheduler.Reporting
    ''' <summary>What a scheduler report prints: the time interval, the work time and the first day of the week.</summary>
    Public MustInherit Class SchedulerPrintAdapter
        Inherits System.ComponentModel.Component

        Public Property TimeInterval As TimeInterval
        Public Property WorkTime As WorkTimeInterval
        Public Property FirstDayOfWeek As FirstDayOfWeek = FirstDayOfWeek.SystemSettings
    End Class

    ''' <summary>A print adapter that reads the appointments and resources of a scheduler storage.</summary>
    Public Class SchedulerStoragePrintAdapter
        Inherits SchedulerPrintAdapter

        Public Sub New(storage As SchedulerStorage)
            SchedulerStorage = storage
        End Sub

        Public Property SchedulerStorage As SchedulerStorage
    End Class

    ''' <summary>A report laid out over the scheduler data that its adapter supplies.</summary>
    Public Class XtraSchedulerReport
        Inherits DevExpress.XtraReports.UI.XtraReport

        Public Property SchedulerAdapter As SchedulerPrintAdapter
    End Class
End Namespace
