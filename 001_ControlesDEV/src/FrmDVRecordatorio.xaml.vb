Imports System.Windows
Imports System.Windows.Controls

Imports DevExpress.XtraScheduler
Imports DevExpress.Xpf.Core.Native
Imports EvnevioCtls
Imports EvnevioDatos


Public Class ReminderWindow
    Inherits VWindowNaked

    ''' <summary>
    ''' Bubbling routed event raised after every merge of notifications, so handlers on ancestor
    ''' elements can react to the list changing.
    ''' </summary>
    Public Shared ReadOnly RecordatoriosActualizadosEvent As RoutedEvent = EventManager.RegisterRoutedEvent(NameOf(RecordatoriosActualizados), RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(ReminderWindow))
    Public Custom Event RecordatoriosActualizados As RoutedEventHandler
        AddHandler(ByVal value As System.Windows.RoutedEventHandler)
            MyBase.AddHandler(RecordatoriosActualizadosEvent, value)
        End AddHandler
        RemoveHandler(ByVal value As System.Windows.RoutedEventHandler)
            MyBase.RemoveHandler(RecordatoriosActualizadosEvent, value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As RoutedEventArgs)
            ' The sender argument is ignored; the routed event's source is this window.
            MyBase.RaiseEvent(e)
        End RaiseEvent
    End Event

    Private WithEvents oStorage As SchedulerStorage
    ''' <summary>Objeto que contiene la lista de avisos que no han sido eliminados todavía</summary>
    Friend ReadOnly oNotificaciones As ReminderAlertNotificationCollection

    Public Sub New()
        InitializeComponent()

        oNotificaciones = New ReminderAlertNotificationCollection
        oStorage = New SchedulerStorage()
        ' Interval is in milliseconds: 15000 means reminders are checked every 15 seconds.
        oStorage.RemindersCheckInterval = 15000
        ' Appointments are not reloaded on their own; Refresh has to be called to pick up
        ' changes in the data source.
        oStorage.Appointments.AutoReload = False
        ' The window starts hidden and only becomes visible from ActualizarControles, once
        ' there is at least one notification.
        Advanced.KeepWindowHiddenFromStart = True
    End Sub

    Public Overrides Sub RepositionWindow(Optional oRelativeToWindow As Window = Nothing)
        Dim oLimites = GetDesktopLimits(Me)
        ' Anchors the window to the top right corner, scaling the panel width by the zoom.
        ' With a right edge of 1920, a width of 390 and a zoom of 1.25, X is 1920 - 487.5 =
        ' 1432.5.
        Dim nPosX As Double = oLimites.Right - MainPanel.Width * WindowZoom
        Dim nPosY As Double = oLimites.Top

        Me.Internals.SetWindowPos(nPosX, nPosY, -1, -1)
    End Sub

    ''' <summary>Valor de configuración (Xaml) que retorna el orden de las columnas pertenecientes al origen de datos, según su nombre</summary>
    Public ReadOnly Property Mappings As AppointmentMappingInfo
        Get
            Return oStorage.Appointments.Mappings
        End Get
    End Property
    ''' <summary>Origen de datos para los recordatorios</summary>
    Public Property DataSource As Object
        Set(value As Object)
            oStorage.Appointments.DataSource = value
        End Set
        Get
            Return oStorage.Appointments.DataSource
        End Get
    End Property

    ''' <summary>Fuerza que se repasen los recordatorios</summary>
    Public Sub Refresh()
        oStorage.RefreshData()
    End Sub

    ''' <summary>Método a través del cual se añaden las notificaciones. CUIDADO! Si no se recibe Origen de Datos, ni se añaden notificaciones, mejor ni pasar por este punto, puesto que sólo va a meter ruido...</summary>
    Public Sub AddNotifications(ByVal Notificaciones As ReminderAlertNotificationCollection)
        ' Holds positions in tListaEliminar of earlier entries that an incoming notification
        ' replaces.
        Dim tListaListaEliminar As New List(Of Integer)
        Dim tListaEliminar As New List(Of ReminderAlertNotification)
        Dim nID_Objetivo As Integer
        Dim nID_Categoria_Insertar As Integer
        Dim Posicion_Eliminar As Integer

        'Primero se saca fuera los que han sido omitidos (los que ya habían aparecido, pero el Usuario los ha escondido)
        If oNotificaciones.Count > 0 Then
            ' Earlier notifications are copied before the clear, so that ones not repeated in
            ' this batch stay in the list.
            For Each avExtraido As ReminderAlertNotification In oNotificaciones
                tListaEliminar.Add(avExtraido)
            Next
        End If
        oNotificaciones.Clear()

        'Luego los nuevos avisos:
        For Each avisoActual As ReminderAlertNotification In Notificaciones
            'Ahora se va a filtrar, para quitar los "gazapos" que puedan acceder por el Refresco (más que por el evento ReminderAlert)
            If avisoActual.ActualAppointment.Type.InList({AppointmentType.Normal, AppointmentType.Pattern}) OrElse avisoActual.ActualAppointment.RecurrencePattern Is Nothing Then
                ' Normal appointments, patterns and appointments with no pattern are keyed by
                ' their own Id. Occurrences and exceptions are keyed by their pattern's Id, so
                ' a whole series counts as one notification. Ids must convert to Integer, or
                ' CInt throws.
                nID_Objetivo = CInt(avisoActual.ActualAppointment.Id)
            Else
                nID_Objetivo = CInt(avisoActual.ActualAppointment.RecurrencePattern.Id)
            End If

            ' Also scans entries appended earlier in this batch, so a later notification with
            ' the same key replaces an earlier one. Only the first match not yet recorded is recorded.
            For posicion_iterar = 0 To tListaEliminar.Count - 1
                If tListaEliminar(posicion_iterar).ActualAppointment.Type.InList({AppointmentType.Normal, AppointmentType.Pattern}) OrElse tListaEliminar(posicion_iterar).ActualAppointment.RecurrencePattern Is Nothing Then
                    nID_Categoria_Insertar = CInt(tListaEliminar(posicion_iterar).ActualAppointment.Id)
                Else
                    nID_Categoria_Insertar = CInt(tListaEliminar(posicion_iterar).ActualAppointment.RecurrencePattern.Id)
                End If

                'Chequeo de ID's A ELIMINAR (llegados por la actualización)
                If nID_Categoria_Insertar = nID_Objetivo AndAlso Not tListaListaEliminar.Contains(posicion_iterar) Then
                    tListaListaEliminar.Add(posicion_iterar)
                    Exit For
                End If
            Next
            avisoActual.Handled = True
            ' The incoming notification goes to the end, so a replaced reminder moves to the
            ' back of the list.
            tListaEliminar.Add(avisoActual)
        Next avisoActual
        Do While tListaListaEliminar.Any
            ' Positions are removed from the highest down, so lower positions still point at
            ' the same entries.
            Posicion_Eliminar = tListaListaEliminar.Max
            tListaEliminar.RemoveAt(Posicion_Eliminar)
            tListaListaEliminar.Remove(Posicion_Eliminar)
        Loop

        For Each ar In tListaEliminar
            oNotificaciones.Add(ar)
        Next

        ' The current position is kept across refreshes, so the entry shown at that position
        ' may change after the merge.
        If nAvisoActual < 0 Then nAvisoActual = 0
        ActualizarControles(nAvisoActual)

        ' Raised only after the controls show the merged list.
        RaiseEvent RecordatoriosActualizados(Me, New RoutedEventArgs(RecordatoriosActualizadosEvent))
    End Sub

    ''' <summary>Control de Avisos que se está mostrando</summary>
    Dim nAvisoActual As Integer

    Protected Overrides Sub OnLoadRuntimeContent()
        MyBase.OnLoadRuntimeContent()

        'Avisos cada 5 minutos por defecto
        Me.getTiempoRecordar.Valor = New Hora(0, 5, 0)

        ' With no notifications this leaves the window hidden.
        ActualizarControles(0)

        With AutoHandlers
            .Button.Click(AddressOf btnMove_Click, btnPrimero, btnAnterior, btnSiguiente, btnUltimo)
            .Button.Click(AddressOf btnAccion_Click, btnDescartar, btnDormir, btnAccion)
            .Button.Click(AddressOf btnAmpliar_Click, btnAmpliar)
            .Element.MouseDown(AddressOf lblSubject_MouseDown, lblSubject)

            .Add(GetType(SchedulerStorageBase), NameOf(SchedulerStorageBase.ReminderAlert), New ReminderEventHandler(AddressOf oStorage_ReminderAlert), oStorage)
        End With
    End Sub

    Public Overrides Sub OnClosing(ByVal e As VWindowBase.ClosingEventArgs)
        ' Closing is refused while notifications are pending, unless the whole application is
        ' closing or being forced to quit.
        If Not e.CloseMode.InList({VWindowBase.eCloseModes.CloseMainApp, VWindowBase.eCloseModes.ForceQuitApp}) Then
            If oNotificaciones.Count > 0 Then
                'Cancelo el cerrado por haber avisos pendientes, que podrían estar ocultos
                e.Cancel = True
                Return
            End If
        End If
        MyBase.OnClosing(e)
    End Sub

#Region "Clicks en botones"
    ''' <summary>
    ''' Navigation buttons are disabled at the ends of the list, which keeps these positions in
    ''' range. ActualizarControles does not clamp them itself.
    ''' </summary>
    Private Sub btnMove_Click(sender As Object, e As RoutedEventArgs)
        If e.OriginalSource Is btnPrimero Then
            ActualizarControles(0)
        ElseIf e.OriginalSource Is btnAnterior Then
            ActualizarControles(nAvisoActual - 1)
        ElseIf e.OriginalSource Is btnSiguiente Then
            ActualizarControles(nAvisoActual + 1)
        ElseIf e.OriginalSource Is btnUltimo Then
            ActualizarControles(oNotificaciones.Count - 1)
        End If
    End Sub

    Private Sub btnAccion_Click(sender As Object, e As RoutedEventArgs)
        Dim bValido As Boolean

        If e.OriginalSource Is btnAccion Then
            ' The custom action leaves the notification in the list. Only dismiss and snooze
            ' remove it.
            If DVRecordatorios.Accion Is Nothing Then Exit Sub
            DVRecordatorios.Accion.Invoke(oNotificaciones(nAvisoActual))
        ElseIf e.OriginalSource Is btnDescartar Then
            If DVRecordatorios.Descartar IsNot Nothing Then
                ' A callback returning False cancels the dismiss and keeps the notification.
                bValido = DVRecordatorios.Descartar(oNotificaciones(nAvisoActual))
                If Not bValido Then Exit Sub
            End If
            Try
                oNotificaciones(nAvisoActual).Reminder.Dismiss()
            Catch ex As ArgumentNullException
                'Me.Reminder = nothing, NO NOS INTERESA MOSTRAR ERRORES EN ESTE PUNTO
            End Try
        ElseIf e.OriginalSource Is btnDormir Then
            If DVRecordatorios.Dormir IsNot Nothing Then
                bValido = DVRecordatorios.Dormir(oNotificaciones(nAvisoActual), getTiempoRecordar.GetHora)
                If Not bValido Then Exit Sub
            End If
            Try
                oNotificaciones(nAvisoActual).Reminder.Snooze(getTiempoRecordar.GetHora.ToTimeSpan)
            Catch ex As Exception
                ' The notification is still removed from the list after this message, even
                ' though the snooze failed.
                RutTexto.OK_Message("Ocurrió un error al posponer el aviso.<BR>Contacte con Evnevio Soft<BR>" & ex.Message, "Error", VC_Mensaje.eBotones.Ninguno, VC_Mensaje.eIconos.Error, 0)
            End Try
        End If

        oNotificaciones.RemoveAt(nAvisoActual)

        If oNotificaciones.Count > 0 Then
            ' After removing the last entry, the last remaining one is shown. When the list is
            ' empty, ActualizarControles hides the window.
            If nAvisoActual >= oNotificaciones.Count Then
                nAvisoActual = oNotificaciones.Count - 1
            End If
        End If

        ActualizarControles(nAvisoActual)
    End Sub

    Private Sub btnAmpliar_Click(sender As Object, e As RoutedEventArgs)
        Dim nPosX As Double, nPosY As Double, nWidth As Double, nHeight As Double
        Dim oLimites = GetDesktopLimits(Me)

        ' Toggles between the small 390x175 size and the large 800x500 size. Any unzoomed
        ' width above 600 counts as large.
        If Me.ActualWidth / WindowZoom > 600 Then
            'Pequeño
            nWidth = 390
            nHeight = 175
            nPosX = oLimites.Right - nWidth * WindowZoom
            nPosY = oLimites.Top
        Else
            'Grande
            nWidth = 800
            nHeight = 500
            ' With a right edge of 1920, a bottom of 1080 and a zoom of 1, the large window
            ' goes to X = 560 and Y = 290.
            nPosX = (oLimites.Left + oLimites.Right - nWidth * WindowZoom) / 2
            nPosY = (oLimites.Top + oLimites.Bottom - nHeight * WindowZoom) / 2
        End If

        Me.Internals.SetWindowPos(nPosX, nPosY, nWidth, nHeight)
        MainPanel.Width = nWidth
        MainPanel.Height = nHeight

        MainPanel.InvalidateMeasure()
        MainPanel.UpdateLayout()
    End Sub

    Private Sub lblSubject_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            Me.DragMove()
        Catch ex As Exception
            'Excepción al hacer un evento asíncrono, que se produce al hacer "DragMove" y no tener el botón pulsado
        End Try
    End Sub

    Private Sub oStorage_ReminderAlert(o As Object, e1 As ReminderEventArgs)
        Dim oLimites = GetDesktopLimits(Me)

        ' Moves the window back down to the top of the desktop if it was moved above it,
        ' keeping its left position.
        If oLimites.Top > Me.Top Then
            Me.Internals.SetWindowPos(Me.Left, oLimites.Top, -1, -1)
        End If

        Me.AddNotifications(e1.AlertNotifications)
    End Sub
#End Region

    Private Sub ActualizarControles(nAviso As Integer)
        If oNotificaciones.Count = 0 Then
            Me.Visibility = Visibility.Hidden
            Exit Sub
        End If

        Me.Visibility = Visibility.Visible
        nAvisoActual = nAviso

        'Configuración de Botones de Movimiento
        If oNotificaciones.Count = 1 Then
            'no hay nada a lo que moverse
            btnPrimero.IsEnabled = False
            btnAnterior.IsEnabled = False
            btnSiguiente.IsEnabled = False
            btnUltimo.IsEnabled = False
        ElseIf nAvisoActual = 0 Then
            btnPrimero.IsEnabled = False
            btnAnterior.IsEnabled = False
            btnSiguiente.IsEnabled = True
            btnUltimo.IsEnabled = True
        ElseIf nAvisoActual = oNotificaciones.Count - 1 Then
            btnPrimero.IsEnabled = True
            btnAnterior.IsEnabled = True
            btnSiguiente.IsEnabled = False
            btnUltimo.IsEnabled = False
        Else
            btnPrimero.IsEnabled = True
            btnAnterior.IsEnabled = True
            btnSiguiente.IsEnabled = True
            btnUltimo.IsEnabled = True
        End If

        'Configuración botón de Acción
        Dim sNombreBotonAccion As String = ""
        If DVRecordatorios.GetNameAccion IsNot Nothing Then
            sNombreBotonAccion = DVRecordatorios.GetNameAccion(oNotificaciones(nAvisoActual))
        End If

        If String.IsNullOrEmpty(sNombreBotonAccion) Then
            btnAccion.Visibility = Visibility.Hidden
        Else
            btnAccion.Content = sNombreBotonAccion
            btnAccion.Visibility = Visibility.Visible
        End If

        'Texto con Número de Aviso y Número de Avisos Totales
        lblNumeroAvisos.Text = CStr(nAvisoActual + 1) & "/" & CStr(oNotificaciones.Count)

        With oNotificaciones(nAvisoActual)
            ' The reminder's own subject is preferred. The appointment's subject is used only
            ' when it is empty.
            lblSubject.Text = If(Empty.IsEmpty(.Reminder.Subject), .ActualAppointment.Subject, .Reminder.Subject)
            lblDescripcion.Text = .ActualAppointment.Description
        End With

        ' The close button is hidden on every update, so pending reminders can only be cleared
        ' through dismiss or snooze.
        Dim Elemento = DirectCast(LayoutHelper.FindElement(Me, Function(frElement) frElement IsNot Nothing AndAlso frElement.Name = "ElementCloseButton"), Controls.Button)
        If Elemento IsNot Nothing Then
            Elemento.Visibility = Visibility.Collapsed 'Es el del FloatingContainer => El tercer Boton
        End If
    End Sub
End Class
