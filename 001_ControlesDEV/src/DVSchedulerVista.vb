' Wraps a DevExpress TimelineView for DVScheduler.Vista. It loads DVSchedulerRecursos.xaml into a
' private dictionary so the view's navigation buttons can be styled, and applies fixed display
' settings when the view's Loaded event fires. Each style, selector and template property stores
' the value in a field and pushes it into the view at the same time. Its getters therefore return
' the stored value, not whatever the view currently holds.
Option Explicit On
Option Strict On

Imports System.Windows

Public Class DVSchedulerVista
    Inherits Object

    Friend WithEvents _View As New DevExpress.Xpf.Scheduler.TimelineView
    ''' <summary>
    ''' Not part of any visual tree; it is used only for key lookups in OnViewLoaded.
    ''' </summary>
    Private Resources As New Windows.ResourceDictionary

    Public Sub New()
        MyBase.New()

        Dim oUri As Uri = New Uri("pack://application:,,,/ControlesDEV;component/xaml/DVSchedulerRecursos.xaml", UriKind.Absolute)
        Resources.Source = oUri
    End Sub

    ''' <summary>
    ''' Runs on every load of the view; a key missing from the dictionary leaves that navigation
    ''' button style as Nothing.
    ''' </summary>
    Private Sub OnViewLoaded() Handles _View.Loaded
        With _View
            .NavigationButtonVisibility = DevExpress.XtraScheduler.NavigationButtonVisibility.Always
            .NavigationButtonNextStyle = CType(Resources("NextNavigationButtonStyle"), Style)
            .NavigationButtonPrevStyle = CType(Resources("PreviousNavigationButtonStyle"), Style)
            .ShowMoreButtons = False

            .SelectionBar.Visible = False
            ' The selection bar is hidden and the selection template cleared, so selected cells
            ' draw no selection visual.
            .SelectionTemplate = Nothing

            .AppointmentDisplayOptions.SnapToCellsMode = DevExpress.XtraScheduler.AppointmentSnapToCellsMode.Always
            .AppointmentDisplayOptions.StartTimeVisibility = DevExpress.XtraScheduler.AppointmentTimeVisibility.Always
            .AppointmentDisplayOptions.EndTimeVisibility = DevExpress.XtraScheduler.AppointmentTimeVisibility.Always
            .AppointmentDisplayOptions.AppointmentAutoHeight = True
        End With
    End Sub

    ''' <summary>
    ''' Passes straight through to IntervalCount, with no stored copy.
    ''' </summary>
    Public Property NumIntervalos As Integer
        Get
            Return _View.IntervalCount
        End Get
        Set(value As Integer)
            _View.IntervalCount = value
        End Set
    End Property

    Private _estiloFecha As Style
    Private _estiloCelda As Style
    Private _estiloRecurso As Style
    Private _appointmentStyleSelector As Controls.StyleSelector
    Private _templateToolTip As DataTemplate

    Public Property EstiloFecha As Style
        Get
            Return _estiloFecha
        End Get
        Set(value As Style)
            _estiloFecha = value
            _View.DateHeaderStyle = value
        End Set
    End Property

    Public Property EstiloCelda As Style
        Get
            Return _estiloCelda
        End Get
        Set(value As Style)
            _estiloCelda = value
            _View.CellStyle = value
        End Set
    End Property

    Public Property EstiloRecurso As Style
        Get
            Return _estiloRecurso
        End Get
        Set(value As Style)
            _estiloRecurso = value
            _View.VerticalResourceHeaderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the view's live scale collection, so callers add or enable time scales on it
    ''' directly.
    ''' </summary>
    Public ReadOnly Property Escalas As DevExpress.XtraScheduler.TimeScaleCollection
        Get
            Return _View.Scales
        End Get
    End Property

    Public Property AppointmentStyleSelector As Controls.StyleSelector
        Get
            Return _appointmentStyleSelector
        End Get
        Set(value As Controls.StyleSelector)
            _appointmentStyleSelector = value
            ' The selector is applied to the view's horizontal appointments.
            _View.HorizontalAppointmentStyleSelector = value
        End Set
    End Property

    Public Property TemplateToolTip As DataTemplate
        Get
            Return _templateToolTip
        End Get
        Set(value As DataTemplate)
            _templateToolTip = value
            _View.AppointmentToolTipContentTemplate = value
        End Set
    End Property

End Class
