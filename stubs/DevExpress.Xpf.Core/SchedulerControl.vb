' Stand-in for DevExpress 19.1's WPF scheduler (DevExpress.Xpf.Scheduler): the control, its views, options, storage settings and
' menu customizations, no rendering.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Bars
Imports DevExpress.XtraScheduler

Namespace DevExpress.Xpf.Scheduler
    Public Class AppointmentLabel
        Public Property Id As Object
        Public Property DisplayName As String
        Public Property MenuCaption As String
        Public Property Color As Color
    End Class

    ''' <summary>A custom field of the appointments or resources (Name) read from the data source's field Member.</summary>
    Public Class SchedulerCustomFieldMapping
        Public Sub New(cNombre As String, cMiembro As String)
            Name = cNombre
            Member = cMiembro
        End Sub

        Public Property Name As String
        Public Property Member As String
    End Class

    Public Class AppointmentStorage
        Public ReadOnly Property Mappings As New AppointmentMappingInfo
        Public ReadOnly Property CustomFieldMappings As New Collection(Of SchedulerCustomFieldMapping)
        Public ReadOnly Property Labels As New Collection(Of AppointmentLabel)
    End Class

    Public Class ResourceStorage
        Public ReadOnly Property Mappings As New ResourceMappingInfo
        Public ReadOnly Property CustomFieldMappings As New Collection(Of SchedulerCustomFieldMapping)
    End Class

    Public Class SchedulerStorage
        Public ReadOnly Property AppointmentStorage As New AppointmentStorage
        Public ReadOnly Property ResourceStorage As New ResourceStorage
    End Class

    Public Class SchedulerColorSchema
        Public Property BaseColor As Color
    End Class

    Public Class SchedulerOptionsCustomization
        Public Property AllowInplaceEditor As UsedAppointmentType = UsedAppointmentType.All
        Public Property AllowAppointmentDrag As UsedAppointmentType = UsedAppointmentType.All
        Public Property AllowAppointmentResize As UsedAppointmentType = UsedAppointmentType.All
        Public Property AllowAppointmentDelete As UsedAppointmentType = UsedAppointmentType.All
        Public Property AllowAppointmentMultiSelect As Boolean = True
    End Class

    Public Class NavigatorButton
        Public Property Visible As Boolean = True
    End Class

    Public Class ResourceNavigatorOptions
        Public ReadOnly Property ButtonFirst As New NavigatorButton
        Public ReadOnly Property ButtonPrevPage As New NavigatorButton
        Public ReadOnly Property ButtonPrev As New NavigatorButton
        Public ReadOnly Property ButtonNext As New NavigatorButton
        Public ReadOnly Property ButtonNextPage As New NavigatorButton
        Public ReadOnly Property ButtonLast As New NavigatorButton
        Public ReadOnly Property ButtonIncCount As New NavigatorButton
        Public ReadOnly Property ButtonDecCount As New NavigatorButton
    End Class

    Public Class TimeIndicatorDisplayOptions
        Public Property Visibility As TimeIndicatorVisibility = TimeIndicatorVisibility.TodayView
    End Class

    Public Class SelectionBarOptions
        Public Property Visible As Boolean = True
    End Class

    Public Class AppointmentDisplayOptions
        Public Property SnapToCellsMode As AppointmentSnapToCellsMode
        Public Property StartTimeVisibility As AppointmentTimeVisibility
        Public Property EndTimeVisibility As AppointmentTimeVisibility
        Public Property AppointmentAutoHeight As Boolean
    End Class

    Public MustInherit Class SchedulerViewBase
        Inherits FrameworkContentElement

        ''' <summary>The control that shows this view.</summary>
        Friend Property Control As SchedulerControl
        Public Property Enabled As Boolean = True
        Public ReadOnly Property TimeIndicatorDisplayOptions As New TimeIndicatorDisplayOptions
    End Class

    Public Class DayView
        Inherits SchedulerViewBase
    End Class

    Public Class WorkWeekView
        Inherits DayView
    End Class

    Public Class WeekView
        Inherits SchedulerViewBase
    End Class

    Public Class MonthView
        Inherits SchedulerViewBase
    End Class

    ''' <summary>Days in a row, one cell a day from the control's Start, IntervalCount of them.</summary>
    Public Class TimelineView
        Inherits SchedulerViewBase

        Private _IntervalCount As Integer = 10

        Public Property IntervalCount As Integer
            Get
                Return _IntervalCount
            End Get
            Set(value As Integer)
                _IntervalCount = value
                Control?.AvisarCambioIntervalo()
            End Set
        End Property

        ''' <summary>
        ''' Each interval is one whole day counted from the date of Start, whatever Scales holds.
        ''' The DevExpress TimelineView takes the length of its intervals from its enabled scales
        ''' instead.
        ''' </summary>
        Public Function GetVisibleIntervals() As TimeIntervalCollection
            Dim oIntervalos As New TimeIntervalCollection
            Dim dInicio = If(Control Is Nothing, Date.Today, Control.Start.Date)
            For nDia = 0 To IntervalCount - 1
                oIntervalos.Add(New TimeInterval(dInicio.AddDays(nDia), TimeSpan.FromDays(1)))
            Next
            Return oIntervalos
        End Function

        Public Property TimelineScrollBarVisibility As SchedulerScrollBarVisibility = SchedulerScrollBarVisibility.Always
        Public Property NavigationButtonVisibility As NavigationButtonVisibility
        Public Property NavigationButtonNextStyle As Style
        Public Property NavigationButtonPrevStyle As Style
        Public Property ShowMoreButtons As Boolean = True
        Public ReadOnly Property SelectionBar As New SelectionBarOptions
        Public Property SelectionTemplate As DataTemplate
        Public ReadOnly Property AppointmentDisplayOptions As New AppointmentDisplayOptions
        Public Property DateHeaderStyle As Style
        Public Property CellStyle As Style
        Public Property VerticalResourceHeaderStyle As Style
        Public ReadOnly Property Scales As New TimeScaleCollection
        Public Property HorizontalAppointmentStyleSelector As StyleSelector
        Public Property AppointmentToolTipContentTemplate As DataTemplate
    End Class

    Public Class SchedulerViewRepository
        Public ReadOnly Property DayView As New DayView
        Public ReadOnly Property WorkWeekView As New WorkWeekView
        Public ReadOnly Property WeekView As New WeekView
        Public ReadOnly Property MonthView As New MonthView
        Public Property TimelineView As New TimelineView
    End Class

    ''' <summary>
    ''' Nothing is rendered and no data source is read. Properties only record their values, and
    ''' only Start, the TimelineView setter and TimelineView.IntervalCount raise
    ''' VisibleIntervalChanged.
    ''' </summary>
    Public Class SchedulerControl
        Inherits Control

        Private _Start As Date = Date.Today

        Public Sub New()
            ' The control is linked to the timeline view held in Views at construction. A view
            ' assigned later through the TimelineView setter is linked there, so
            ' GetVisibleIntervals and IntervalCount reach this control's Start.
            Views.TimelineView.Control = Me
        End Sub

        ''' <summary>Raised when the first day shown or the number of days shown changes.</summary>
        Public Event VisibleIntervalChanged As EventHandler

        Public ReadOnly Property Storage As New SchedulerStorage
        Public ReadOnly Property Views As New SchedulerViewRepository
        Public ReadOnly Property OptionsCustomization As New SchedulerOptionsCustomization
        Public ReadOnly Property ResourceNavigator As New ResourceNavigatorOptions
        Public ReadOnly Property ResourceColorSchemas As New Collection(Of SchedulerColorSchema)
        ''' <summary>Changes to the menu of the empty cells: items to add, RemoveBarItemAndLinkAction to take items out.</summary>
        Public ReadOnly Property DefaultMenuCustomizations As New BarManagerActionCollection
        ''' <summary>Changes to the menu of an appointment.</summary>
        Public ReadOnly Property AppointmentMenuCustomizations As New BarManagerActionCollection
        Public Property GroupType As SchedulerGroupType
        Public Property ActiveViewType As SchedulerViewType
        Public Property ShowBorder As Boolean = True
        ''' <summary>The dates the user may move to.</summary>
        Public Property LimitInterval As New TimeInterval(Date.MinValue, Date.MaxValue)

        ''' <summary>The first day shown.</summary>
        Public Property Start As Date
            Get
                Return _Start
            End Get
            Set(value As Date)
                _Start = value
                AvisarCambioIntervalo()
            End Set
        End Property

        Public ReadOnly Property DayView As DayView
            Get
                Return Views.DayView
            End Get
        End Property

        Public ReadOnly Property WorkWeekView As WorkWeekView
            Get
                Return Views.WorkWeekView
            End Get
        End Property

        Public Property TimelineView As TimelineView
            Get
                Return Views.TimelineView
            End Get
            Set(value As TimelineView)
                Views.TimelineView = value
                value.Control = Me
                AvisarCambioIntervalo()
            End Set
        End Property

        Friend Sub AvisarCambioIntervalo()
            RaiseEvent VisibleIntervalChanged(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
