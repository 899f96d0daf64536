' Holds one shared ReminderWindow for scheduler reminder notifications and exposes its mappings,
' data source and window through shared members. CreateFormInstance must run first, because
' Mappings, DataSource, NotificationWindow and Refresh read the shared window directly. The
' delegate properties let callers supply behaviour; of these, this class calls only Descartar,
' when closing.
Imports DevExpress.XtraScheduler
Imports System.Windows
Imports System.Windows.Threading
Imports EvnevioCtls

Public Class DVRecordatorios
    ''' <summary>
    ''' This is the only instance. It is Nothing until CreateFormInstance runs, and again after
    ''' DestroyFormInstance.
    ''' </summary>
    Private Shared oFrmAvisos As ReminderWindow

    Public Shared Property GetNameAccion As Func(Of ReminderAlertNotification, String)
    Public Shared Property Accion As Action(Of ReminderAlertNotification)
    Public Shared Property Dormir As Func(Of ReminderAlertNotification, Hora, Boolean)
    Public Shared Property Descartar As Func(Of ReminderAlertNotification, Boolean)

    Public Shared ReadOnly Property Mappings As AppointmentMappingInfo
        Get
            Return oFrmAvisos.Mappings
        End Get
    End Property

    Public Shared Property DataSource As Object
        Get
            Return oFrmAvisos.DataSource
        End Get
        Set(value As Object)
            oFrmAvisos.DataSource = value
        End Set
    End Property
    Public Shared ReadOnly Property NotificationWindow As VWindowNaked
        Get
            Return oFrmAvisos
        End Get
    End Property

    ''' <summary>
    ''' Creates and runs the window only when none exists, so repeated calls do nothing.
    ''' </summary>
    Public Shared Sub CreateFormInstance()
        If oFrmAvisos Is Nothing Then
            oFrmAvisos = New ReminderWindow With {.Icon = StockImages.GetImageSource(StockImages.Logos.Evnevio), .Title = "Notificaciones"}
            oFrmAvisos.Run()
        End If
    End Sub
    ''' <summary>
    ''' Closes the window immediately, disposes it and clears the field, so the next
    ''' CreateFormInstance builds a new window.
    ''' </summary>
    Public Shared Sub DestroyFormInstance()
        If Not oFrmAvisos Is Nothing Then
            oFrmAvisos.Close(EvnevioCtls.VWindowBase.eCloseModes.Inmediate, DispatcherPriority.Normal)
            oFrmAvisos.Dispose()
            oFrmAvisos = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Dismisses and removes each notification for which Descartar returns True. The window is
    ''' hidden only when no notifications remain, and it is never closed here. If Descartar is
    ''' Nothing, nothing is removed.
    ''' </summary>
    Public Shared Sub CloseFormInstance()
        If oFrmAvisos Is Nothing Then Return
        If Not Descartar Is Nothing Then
            Dim n = oFrmAvisos.oNotificaciones.Count - 1
            ' The loop runs backwards so that RemoveAt does not shift items not yet visited. For
            ' example, with three items, removing index 2 leaves indexes 0 and 1 where they were.
            For nP = n To 0 Step -1
                Dim oV = oFrmAvisos.oNotificaciones(nP)
                If Descartar(oV) Then
                    oV.Reminder.Dismiss()
                    oFrmAvisos.oNotificaciones.RemoveAt(nP)
                End If
            Next
        End If
        If oFrmAvisos.oNotificaciones.Count = 0 Then oFrmAvisos.Visibility = Visibility.Hidden
    End Sub

    Public Shared Sub Refresh()
        oFrmAvisos.Refresh()
    End Sub
End Class
