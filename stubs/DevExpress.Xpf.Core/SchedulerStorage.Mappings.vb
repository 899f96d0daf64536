' Stand-in for DevExpress 19.1's scheduler storage (DevExpress.XtraScheduler), the part scheduler reports use: resources, labels, statuses, all the mappings, work time.
' (Partial parts beside SchedulerStorage.vb, which holds the appointments and their reminders.)
Imports System.Collections.ObjectModel

Namespace DevExpress.XtraScheduler
    Public Enum FirstDayOfWeek
        SystemSettings
        Monday
    End Enum

    Partial Public Class AppointmentMappingInfo
        Public Property AllDay As String = ""
        Public Property Location As String = ""
        Public Property PercentComplete As String = ""
        Public Property RecurrenceInfo As String = ""
        Public Property Status As String = ""
    End Class

    Partial Public Class ResourceMappingInfo
        Public Property ParentId As String = ""
    End Class

    Public Class AppointmentLabel
    End Class

    Public Class AppointmentLabelCollection
        Inherits Collection(Of AppointmentLabel)
    End Class

    Public Class AppointmentStatus
    End Class

    Public Class AppointmentStatusCollection
        Inherits Collection(Of AppointmentStatus)
    End Class

    Partial Public Class AppointmentStorage
        Public Property DataMember As String = ""
        Public ReadOnly Property Labels As New AppointmentLabelCollection
        Public ReadOnly Property Statuses As New AppointmentStatusCollection
    End Class

    ''' <summary>The resources (people, rooms…) appointments are assigned to: where they are read from and how.</summary>
    Public Class ResourceStorage
        Public ReadOnly Property Mappings As New ResourceMappingInfo
        Public Property DataSource As Object
        Public Property DataMember As String = ""
    End Class

    Partial Public Class SchedulerStorageBase
        Public ReadOnly Property Resources As New ResourceStorage
    End Class

    ''' <summary>The working hours of a day (past 24:00 when the day ends after midnight); nothing here reads them.</summary>
    Public Class WorkTimeInterval
        Public Sub New(start As TimeSpan, [end] As TimeSpan)
        End Sub
    End Class
End Namespace
