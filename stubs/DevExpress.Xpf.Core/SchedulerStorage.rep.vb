' Stand-in for DevExpress 19.1's scheduler storage (DevExpress.XtraScheduler), the part scheduler reports use: resources, labels, statuses, all the mappings, work time.
' (Partial parts added by the reporting helper beside SchedulerStorage.vb, which holds the appointments and their reminders.)
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace DevExpress.XtraScheduler
    Public Enum FirstDayOfWeek
        SystemSettings
        Sunday
        Monday
        Tuesday
        Wednesday
        Thursday
        Friday
        Saturday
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
        Public Property DisplayName As String = ""
        Public Property Color As Color
    End Class

    Public Class AppointmentLabelCollection
        Inherits Collection(Of AppointmentLabel)
    End Class

    Public Class AppointmentStatus
        Public Property DisplayName As String = ""
        Public Property Color As Color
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

    ''' <summary>The working hours of a day: from Start to End (past 24:00 when the day ends after midnight).</summary>
    Public Class WorkTimeInterval
        Public Sub New(start As TimeSpan, [end] As TimeSpan)
            Me.Start = start
            Me.End = [end]
        End Sub
        Public ReadOnly Property Start As TimeSpan
        Public ReadOnly Property [End] As TimeSpan
    End Class
End Namespace
