' A DevExpress scheduler fixed to a resource-grouped Timeline view, with helpers that map data
' fields into its storage, edit its context menus and set appointment labels. Bloquear switches
' appointment drag, resize and delete on or off. Holidays come from DatosFestivos: each entry's
' start day and month is projected onto the years its range covers. These dates are added to the
' Festivos set for the first and last year of the visible interval whenever that interval or
' LimitInterval changes. Vista must be assigned to supply the TimelineView these calculations
' read.
Option Explicit On
Option Strict On

Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Scheduler
Imports DevExpress.XtraScheduler
Imports EvnevioCtls
Imports EvnevioDatos

Public Class DVScheduler
    Inherits DevExpress.Xpf.Scheduler.SchedulerControl

#Region "Variables"
    ''' <summary>
    ''' Stored apart from OptionsCustomization so the value can be reapplied once the control has
    ''' loaded.
    ''' </summary>
    Private _bloquear As Boolean
    Private _vista As DVSchedulerVista
#End Region

#Region "Enumerados"
    Public Enum TipoMenu
        [Defecto]
        Appointment
    End Enum
#End Region

#Region "Constructor"
    Public Sub New()    
        MyBase.New()

        ResaltarDomingos = True
        ResaltarFestivos = True

        'Cargamos los recursos (estilos) del control
        Dim oUri As New Uri("pack://application:,,,/ControlesDEV;component/xaml/DVSchedulerRecursos.xaml", UriKind.Absolute)
        ' Styles in DVSchedulerRecursos.xaml become available to this control through its merged
        ' dictionaries.
        Dim oResourceDictionary As New System.Windows.ResourceDictionary
        oResourceDictionary.Source = oUri
        Resources.MergedDictionaries.Add(oResourceDictionary)

        GroupType = SchedulerGroupType.[Resource]

        'Modifcamos los layouts del control de búsqueda de recursos (flechas y demás)
        ResourceNavigator.ButtonDecCount.Visible = False
        ' Together with ButtonDecCount, these hide every arrow and paging button of the resource
        ' navigator.
        ResourceNavigator.ButtonFirst.Visible = False
        ResourceNavigator.ButtonIncCount.Visible = False
        ResourceNavigator.ButtonLast.Visible = False
        ResourceNavigator.ButtonNext.Visible = False
        ResourceNavigator.ButtonNextPage.Visible = False
        ResourceNavigator.ButtonPrev.Visible = False
        ResourceNavigator.ButtonPrevPage.Visible = False

        ' Only two schemas remain after Clear: white and a light blue (220, 240, 255), so
        ' resources are coloured from these two alone.
        ResourceColorSchemas.Clear()
        Dim Schema As DevExpress.Xpf.Scheduler.SchedulerColorSchema = New DevExpress.Xpf.Scheduler.SchedulerColorSchema
        Schema.BaseColor = Windows.Media.Color.FromRgb(255, 255, 255)
        ResourceColorSchemas.Add(Schema)

        Schema = New DevExpress.Xpf.Scheduler.SchedulerColorSchema
        Schema.BaseColor = Windows.Media.Color.FromRgb(220, 240, 255)
        ResourceColorSchemas.Add(Schema)

        ' Created here so Festivos is never Nothing; the DatosFestivos setter calls Clear on it.
        _festivos = New HashSet(Of Date)

        ShowBorder = False

        ' Day, week, work-week and month views are disabled; Loaded later switches the active view
        ' to Timeline.
        Views.WeekView.Enabled = False
        Views.WorkWeekView.Enabled = False
        Views.MonthView.Enabled = False
        Views.DayView.Enabled = False

        AddHandler Loaded, AddressOf DVScheduler_Loaded
    End Sub
#End Region

#Region "Eventos"

    Private Sub DVScheduler_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Loaded can fire again when the control re-enters the visual tree; removing the handler
        ' makes this setup run once.
        RemoveHandler Loaded, AddressOf DVScheduler_Loaded
        OptionsCustomization.AllowInplaceEditor = DevExpress.XtraScheduler.UsedAppointmentType.None
        OptionsCustomization.AllowAppointmentMultiSelect = False

        DayView.TimeIndicatorDisplayOptions.Visibility = DevExpress.XtraScheduler.TimeIndicatorVisibility.Always
        WorkWeekView.TimeIndicatorDisplayOptions.Visibility = DevExpress.XtraScheduler.TimeIndicatorVisibility.Always
        TimelineView.TimeIndicatorDisplayOptions.Visibility = DevExpress.XtraScheduler.TimeIndicatorVisibility.Always
        TimelineView.TimelineScrollBarVisibility = DevExpress.XtraScheduler.SchedulerScrollBarVisibility.Auto

        ' Re-running the setter applies the stored lock flag to OptionsCustomization, which the
        ' setter skips while that object is Nothing.
        Bloquear = Bloquear

        ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Timeline
    End Sub

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Arguments are names of data-source fields; the optional ones default to empty strings.
    ''' </summary>
    Public Sub SetResourceMappings(cID As String, cCaption As String, Optional cColor As String = "", Optional cImage As String = "")
        With Storage.ResourceStorage.Mappings
            .Id = cID
            .Caption = cCaption
            .Color = cColor
            .Image = cImage
        End With
    End Sub

    Public Sub SetResourceCustomMapping(cNombre As String, cCampo As String)
        Storage.ResourceStorage.CustomFieldMappings.Add(New DevExpress.Xpf.Scheduler.SchedulerCustomFieldMapping(cNombre, cCampo))
    End Sub

    Public Sub SetAppointmentMappings(cPersona As String, cFechaInicio As String, cFechaFin As String,
                             Optional cEtiqueta As String = "", Optional cID_Recurso As String = "",
                             Optional cDescripcion As String = "")
        With Storage.AppointmentStorage.Mappings
            .Subject = cPersona
            .Start = cFechaInicio
            .End = cFechaFin
            .Label = cEtiqueta
            .ResourceId = cID_Recurso
            .Description = cDescripcion
        End With
    End Sub

    Public Sub SetAppointmentCustomMapping(cNombre As String, cCampo As String)
        Storage.AppointmentStorage.CustomFieldMappings.Add(New DevExpress.Xpf.Scheduler.SchedulerCustomFieldMapping(cNombre, cCampo))
    End Sub

    ''' <summary>
    ''' Queues a removal of the bar item named cOpcion from the chosen menu; a TipoMenu value
    ''' outside the two cases adds nothing.
    ''' </summary>
    Public Sub EliminarOpcionMenu(nTipoMenu As TipoMenu, cOpcion As String)
        Dim oAction As RemoveBarItemAndLinkAction
        oAction = New RemoveBarItemAndLinkAction
        oAction.ItemName = cOpcion

        Select Case nTipoMenu
            Case TipoMenu.Defecto
                DefaultMenuCustomizations.Add(oAction)
            Case TipoMenu.Appointment
                AppointmentMenuCustomizations.Add(oAction)
        End Select
    End Sub

    Public Function AñadirOpcionMenu(nTipoMenu As TipoMenu, cNombre As String, cContenido As String, ByRef oHandler As ItemClickEventHandler, Optional cHint As String = "") As BarButtonItem
        Dim oBoton As New BarButtonItem

        oBoton.Content = cContenido
        oBoton.Name = cNombre
        If cHint <> "" Then
            oBoton.Hint = cHint
        End If

        ' The click handler is registered through the AutoHandlers of the enclosing
        ' EvnevioCtls.VWindowBase, with the new button as argument. The control therefore needs
        ' such an ancestor that TryFindParent can find when this runs.
        Me.TryFindParent(Of EvnevioCtls.VWindowBase)().AutoHandlers.Add(GetType(BarButtonItem), "ItemClick", oHandler, New Object() {oBoton})

        Select Case nTipoMenu
            Case TipoMenu.Defecto
                DefaultMenuCustomizations.Add(oBoton)
            Case TipoMenu.Appointment
                AppointmentMenuCustomizations.Add(oBoton)
        End Select

        Return oBoton
    End Function

    Public Sub AñadirSeparadorMenu(nTipoMenu As TipoMenu)
        Select Case nTipoMenu
            Case TipoMenu.Defecto
                DefaultMenuCustomizations.Add(New BarItemLinkSeparator)
            Case TipoMenu.Appointment
                AppointmentMenuCustomizations.Add(New BarItemLinkSeparator)
        End Select
    End Sub

    Public Sub EliminarEtiquetas()
        Storage.AppointmentStorage.Labels.Clear()
    End Sub

    ''' <summary>
    ''' DisplayName and MenuCaption both take cNombre, so the label shows the same text in
    ''' appointments and in the menu.
    ''' </summary>
    Public Sub AñadirEtiqueta(cNombre As String, ByRef oColor As Windows.Media.Color, oId As Object)
        Dim oEtiqueta As New DevExpress.Xpf.Scheduler.AppointmentLabel
        oEtiqueta.Color = oColor
        oEtiqueta.DisplayName = cNombre
        oEtiqueta.MenuCaption = cNombre
        oEtiqueta.Id = oId

        Storage.AppointmentStorage.Labels.Add(oEtiqueta)
    End Sub
#End Region

#Region "Propiedades"

    Public Property Bloquear As Boolean
        Get
            Return _bloquear
        End Get
        Set(value As Boolean)
            _bloquear = value

            ' Before OptionsCustomization exists, only the field is stored; Loaded applies it
            ' later.
            If OptionsCustomization IsNot Nothing Then
                If value Then
                    OptionsCustomization.AllowAppointmentDrag = DevExpress.XtraScheduler.UsedAppointmentType.None
                    OptionsCustomization.AllowAppointmentResize = DevExpress.XtraScheduler.UsedAppointmentType.None
                    OptionsCustomization.AllowAppointmentDelete = DevExpress.XtraScheduler.UsedAppointmentType.None
                Else
                    OptionsCustomization.AllowAppointmentDrag = DevExpress.XtraScheduler.UsedAppointmentType.All
                    OptionsCustomization.AllowAppointmentResize = DevExpress.XtraScheduler.UsedAppointmentType.All
                    OptionsCustomization.AllowAppointmentDelete = DevExpress.XtraScheduler.UsedAppointmentType.All
                End If
            End If
        End Set
    End Property

    Public Property Vista As DVSchedulerVista
        Get
            Return _vista
        End Get
        Set(value As DVSchedulerVista)
            _vista = value
            ' The wrapper's own TimelineView instance replaces the control's one, so the wrapper's
            ' settings and styles take effect; value must not be Nothing.
            TimelineView = value._View
        End Set
    End Property

    Public Overloads Property LimitInterval As DevExpress.XtraScheduler.TimeInterval
        Get
            Return MyBase.LimitInterval
        End Get
        Set(value As DevExpress.XtraScheduler.TimeInterval)
            ' Shadows the base property so that a new limit also refreshes the holiday dates.
            MyBase.LimitInterval = value
            CalcularFestivos()
        End Set
    End Property

    ''' <summary>
    ''' Every scroll or zoom of the visible range reruns CalcularFestivos for the years now on
    ''' screen.
    ''' </summary>
    Public Overloads Sub OnVisibleIntervalChanged() Handles Me.VisibleIntervalChanged
        CalcularFestivos()
    End Sub

#End Region

    Public Property ResaltarDomingos As Boolean

    Public Property ResaltarFestivos As Boolean

    Public Class DatosDiaFestivo
        Public Property FechaInicio As Date
        Public Property FechaFin As Date
    End Class

    ''' <summary>
    ''' Years skipped by CalcularAño; this list is created only by the DatosFestivos setter, before
    ''' any calculation can run.
    ''' </summary>
    Private lstAñosCalculados As List(Of Integer)
    Private _datosFestivos As IList(Of DatosDiaFestivo)
    Private _festivos As HashSet(Of Date)

    Public Property DatosFestivos As IList(Of DatosDiaFestivo)
        Get
            Return _datosFestivos
        End Get
        Set(value As IList(Of DatosDiaFestivo))
            _datosFestivos = value

            If lstAñosCalculados Is Nothing Then
                lstAñosCalculados = New List(Of Integer)
            End If

            ' A new holiday list discards the dates and year list built from the previous one
            ' before recalculating.
            lstAñosCalculados.Clear()
            Festivos.Clear()
            CalcularFestivos()
        End Set
    End Property

    ''' <summary>
    ''' Lista de fechas que son festivos
    ''' </summary>
    Public ReadOnly Property Festivos As HashSet(Of Date)
        Get
            Return _festivos
        End Get
    End Property

    Private Sub CalcularFestivos()
        If DatosFestivos Is Nothing Then
            Exit Sub
        End If

        ' Only the first and last years of the visible interval are computed. A range of
        ' 20/12/2024 to 10/01/2025 covers both 2024 and 2025, but years strictly between two
        ' far-apart ends are not.
        CalcularAño(TimelineView.GetVisibleIntervals.Start.Year)
        CalcularAño(TimelineView.GetVisibleIntervals.End.Year)
    End Sub

    Private Sub CalcularAño(nAño As Integer)
        ' Festivos is a HashSet, so running a year twice adds no duplicates.
        If lstAñosCalculados.Contains(nAño) Then
            Exit Sub
        End If

        ' Only FechaInicio gives the day and month; FechaFin just bounds the years. An entry from
        ' 25/12/2020 to 31/12/2030 gives 25/12/2024 for year 2024, and a multi-day range still
        ' yields a single date each year.
        For Each dFecha In DatosFestivos _
            .Where(Function(oDatosFestivo) oDatosFestivo.FechaInicio.Year <= nAño AndAlso
                                           oDatosFestivo.FechaFin.Year >= nAño) _
            .Select(Function(oDatosFestivo) oDatosFestivo.FechaInicio)

            ' A 29 February start makes New Date throw for a year that is not a leap year.
            Festivos.Add(New Date(nAño, dFecha.Month, dFecha.Day))
        Next
    End Sub

    ''' <summary>
    ''' Builds a DataTable filter date literal: 5 March 2024 14:30 gives #03/05/2024 14:30:00#.
    ''' </summary>
    Public Function ToFilterDataTable(dFecha As Date) As String
        Return String.Format("#{0:MM/dd/yyyy HH:mm:ss}#", dFecha)
    End Function

End Class
