' Stand-in for DevExpress 19.1's scheduler storage (DevExpress.XtraScheduler): appointments read from a data source through the
' mappings, and their reminders, checked on a timer, raised by ReminderAlert, snoozed and dismissed.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Threading

Namespace DevExpress.XtraScheduler
    ''' <summary>Names of the data source's fields (properties or columns) the appointments' values are read from; "" leaves a value unread.</summary>
    Public Class AppointmentMappingInfo
        Public Property AppointmentId As String = ""
        Public Property Subject As String = ""
        Public Property Description As String = ""
        Public Property Start As String = ""
        Public Property [End] As String = ""
        Public Property Label As String = ""
        Public Property ResourceId As String = ""
        Public Property Type As String = ""
        ''' <summary>The field that holds the reminder's alert time (a date); an empty field means no reminder. Snooze and Dismiss write it back.</summary>
        Public Property ReminderInfo As String = ""
    End Class

    Public Class ResourceMappingInfo
        Public Property Id As String = ""
        Public Property Caption As String = ""
        Public Property Color As String = ""
        Public Property Image As String = ""
    End Class

    Public Class Appointment
        ''' <summary>The data source's item the appointment was read from.</summary>
        Friend ReadOnly oOrigen As Object

        Friend Sub New(oFila As Object)
            oOrigen = oFila
        End Sub

        Public Property Id As Object
        Public Property Subject As String
        Public Property Description As String
        Public Property Start As Date
        Public Property [End] As Date
        Public Property Type As AppointmentType
        ''' <summary>The series an occurrence belongs to; Nothing for a plain appointment.</summary>
        Public Property RecurrencePattern As Appointment
        ''' <summary>Nothing once dismissed, or when the appointment has none.</summary>
        Public Property Reminder As Reminder
    End Class

    Public Class Reminder
        Private ReadOnly oStorage As AppointmentStorage

        Friend Sub New(oAlmacen As AppointmentStorage, oCita As Appointment, dAviso As Date)
            oStorage = oAlmacen
            Appointment = oCita
            AlertTime = dAviso
        End Sub

        Public ReadOnly Property Appointment As Appointment
        Public Property Subject As String
        Public Property AlertTime As Date

        ''' <summary>The reminder alerts again tEspera from now.</summary>
        Public Sub Snooze(tEspera As TimeSpan)
            AlertTime = Date.Now + tEspera
            oStorage.GuardarAviso(Appointment, AlertTime)
        End Sub

        ''' <summary>The appointment loses its reminder, which alerts no more.</summary>
        Public Sub Dismiss()
            Appointment.Reminder = Nothing
            oStorage.GuardarAviso(Appointment, Nothing)
        End Sub
    End Class

    Public Class ReminderAlertNotification
        Public Sub New(oAviso As Reminder)
            Reminder = oAviso
        End Sub

        Public ReadOnly Property Reminder As Reminder
        Public ReadOnly Property ActualAppointment As Appointment
            Get
                Return Reminder.Appointment
            End Get
        End Property
        Public Property Handled As Boolean
    End Class

    Public Class ReminderAlertNotificationCollection
        Inherits Collection(Of ReminderAlertNotification)
    End Class

    Public Class ReminderEventArgs
        Inherits EventArgs

        Public Sub New(oAvisos As ReminderAlertNotificationCollection)
            AlertNotifications = oAvisos
        End Sub

        Public ReadOnly Property AlertNotifications As ReminderAlertNotificationCollection
    End Class

    Public Delegate Sub ReminderEventHandler(sender As Object, e As ReminderEventArgs)

    Public Class AppointmentStorage
        Private _DataSource As Object

        Public ReadOnly Property Mappings As New AppointmentMappingInfo
        ''' <summary>The appointments as last read from the data source.</summary>
        Public ReadOnly Property Items As New Collection(Of Appointment)
        ''' <summary>True: the appointments are read again at every reminder check; False: only when DataSource is set or the storage's RefreshData is called.</summary>
        Public Property AutoReload As Boolean = True

        ''' <summary>A list, an IListSource (DataTable...) or any enumerable of rows; setting it reads the appointments.</summary>
        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                Reload()
            End Set
        End Property

        Friend Sub Reload()
            Items.Clear()
            Dim oLista = If(TypeOf _DataSource Is IListSource, DirectCast(_DataSource, IListSource).GetList(), _DataSource)
            If Not TypeOf oLista Is IEnumerable Then Return
            For Each oFila In DirectCast(oLista, IEnumerable)
                Dim oCita As New Appointment(oFila) With {.Id = Leer(oFila, Mappings.AppointmentId), .Subject = CStr(Leer(oFila, Mappings.Subject)),
                    .Description = CStr(Leer(oFila, Mappings.Description)), .Start = CDate(If(Leer(oFila, Mappings.Start), Date.MinValue)),
                    .End = CDate(If(Leer(oFila, Mappings.End), Date.MinValue)), .Type = CType(If(Leer(oFila, Mappings.Type), AppointmentType.Normal), AppointmentType)}
                Dim oAviso = Leer(oFila, Mappings.ReminderInfo)
                If oAviso IsNot Nothing AndAlso CStr(oAviso) <> "" Then oCita.Reminder = New Reminder(Me, oCita, CDate(oAviso))
                Items.Add(oCita)
            Next
        End Sub

        Private Shared Function Campo(oFila As Object, cCampo As String) As PropertyDescriptor
            Return If(String.IsNullOrEmpty(cCampo), Nothing, TypeDescriptor.GetProperties(oFila).Find(cCampo, True))
        End Function

        ''' <summary>The field's value; Nothing for an unmapped field or a null.</summary>
        Private Shared Function Leer(oFila As Object, cCampo As String) As Object
            Dim oCampo = Campo(oFila, cCampo)
            Dim oValor = If(oCampo Is Nothing, Nothing, oCampo.GetValue(oFila))
            Return If(IsDBNull(oValor), Nothing, oValor)
        End Function

        ''' <summary>Writes the alert time (Nothing: no reminder) into the appointment's ReminderInfo field, if one is mapped.</summary>
        Friend Sub GuardarAviso(oCita As Appointment, oAviso As Object)
            Dim oCampo = Campo(oCita.oOrigen, Mappings.ReminderInfo)
            If oCampo Is Nothing OrElse oCampo.IsReadOnly Then Return
            If oCampo.PropertyType Is GetType(String) Then
                oAviso = If(oAviso Is Nothing, "", CStr(oAviso))
            ElseIf oAviso Is Nothing AndAlso TypeOf oCita.oOrigen Is DataRowView Then
                oAviso = DBNull.Value
            End If
            oCampo.SetValue(oCita.oOrigen, oAviso)
            TryCast(oCita.oOrigen, IEditableObject)?.EndEdit()
        End Sub
    End Class

    ''' <summary>Checks the reminders every RemindersCheckInterval milliseconds once ReminderAlert has a handler, on the thread that attached it.</summary>
    Public MustInherit Class SchedulerStorageBase
        Inherits Component

        Private _RemindersCheckInterval As Integer = 15000
        Private oReloj As Timer
        Private oContexto As SynchronizationContext
        Private oAvisar As ReminderEventHandler

        Public ReadOnly Property Appointments As New AppointmentStorage

        Public Property RemindersCheckInterval As Integer
            Get
                Return _RemindersCheckInterval
            End Get
            Set(value As Integer)
                _RemindersCheckInterval = value
                oReloj?.Change(value, value)
            End Set
        End Property

        Public Custom Event ReminderAlert As ReminderEventHandler
            AddHandler(value As ReminderEventHandler)
                oAvisar = DirectCast([Delegate].Combine(oAvisar, value), ReminderEventHandler)
                If oReloj Is Nothing Then
                    oContexto = SynchronizationContext.Current
                    oReloj = New Timer(AddressOf Reloj_Tick, Nothing, _RemindersCheckInterval, _RemindersCheckInterval)
                End If
            End AddHandler
            RemoveHandler(value As ReminderEventHandler)
                oAvisar = DirectCast([Delegate].Remove(oAvisar, value), ReminderEventHandler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As ReminderEventArgs)
                If oAvisar IsNot Nothing Then oAvisar(sender, e)
            End RaiseEvent
        End Event

        ''' <summary>Reads the appointments again from the data source and checks the reminders.</summary>
        Public Sub RefreshData()
            Appointments.Reload()
            AvisarRecordatorios()
        End Sub

        Private Sub Reloj_Tick(state As Object)
            If oContexto Is Nothing Then
                Comprobar()
            Else
                oContexto.Post(Sub(o) Comprobar(), Nothing)
            End If
        End Sub

        Private Sub Comprobar()
            If Appointments.AutoReload Then Appointments.Reload()
            AvisarRecordatorios()
        End Sub

        ''' <summary>Raises ReminderAlert with every reminder whose alert time has come, if any.</summary>
        Private Sub AvisarRecordatorios()
            Dim oAvisos As New ReminderAlertNotificationCollection
            For Each oCita In Appointments.Items
                If oCita.Reminder IsNot Nothing AndAlso oCita.Reminder.AlertTime <= Date.Now Then oAvisos.Add(New ReminderAlertNotification(oCita.Reminder))
            Next
            If oAvisos.Count > 0 Then RaiseEvent ReminderAlert(Me, New ReminderEventArgs(oAvisos))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            oReloj?.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SchedulerStorage
        Inherits SchedulerStorageBase
    End Class
End Namespace
