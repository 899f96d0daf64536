' Hooks into a report designer panel so that Save As and closing are handled here instead of by
' the designer's own handlers, writing the compressed layout as the Design blob of the InformesCFG
' row for the model's ID. When closing with unsaved changes the user picks save, discard or
' cancel, and a Save As saves straight away. For scheduler reports, StorageConfiguration turns the
' print adapter's appointment and resource column mappings into XML so they can be stored in
' AdapterConfig and later applied back with Load. A second copy can go to another database when a
' positive secondary ID is given, and that outcome is recorded on the model record.
Option Compare Text
Imports EvnevioDatos
Imports EvnevioCtls.ExtensionMethods
Imports EvnevioCtls
Imports DevExpress.XtraReports.UserDesigner
Imports System.Reflection, EvnevioAppBase
Imports System.IO, DevExpress.XtraReports.UI, DevExpress.XtraRichEdit, System.ComponentModel
Imports DevExpress.XtraScheduler.Reporting
Imports EvnevioGlobalResources
Imports EvnevioDatos.Titulos


Public Class SaveCommandHandler
    Implements ICommandHandler

    Private WithEvents oPanel As XRDesignPanel
    ''' <summary>
    ''' nID keys the row in the main report table; nID_IDE keys the row in the second database, and
    ''' a value of zero or less skips that copy.
    ''' </summary>
    Private nID As Integer, nID_IDE As Integer
    Private ReadOnly oADO_IDE As cADO
    Private ReadOnly oFichaModelo As cFichaModelos

    Public Sub New(panel As XRDesignPanel, nID_Modelo As Integer, nID_Modelo_XPSERVER As Integer,
                   oADO_XPSERVER As EvnevioDatos.cADO, oFichaModeloActual As cFichaModelos)
        oPanel = panel
        nID = nID_Modelo
        nID_IDE = nID_Modelo_XPSERVER
        oADO_IDE = oADO_XPSERVER
        oFichaModelo = oFichaModeloActual
        ' Reset here so the flag ends up True only when a save to the second database happens
        ' while this handler is in use.
        oFichaModelo.GuardarFechaUltimaEdicion_XPSERVER = False
    End Sub


    Public Sub HandleCommand(command As ReportCommand, args() As Object) _
                     Implements ICommandHandler.HandleCommand
        ' Only SaveFileAs and Closing are claimed in CanHandleCommand, so the Else branch runs for
        ' Save As.
        If command = ReportCommand.Closing Then
            ' Closing an unchanged report skips the prompt and lets the close go ahead.
            If oPanel.ReportState = ReportState.Changed Then
                Using oSer = New VC_Mensaje
                    With oSer
                        .Titulo = "Guardar los cambios"
                        .Texto = "¿Qué desea hacer con los cambios realizados?"
                        .Botones = 0
                        .AddButton("Guardarlos", GlobalResources.GetImageSource(eGlobalImages.SaveModificationTrack), False, True)
                        .AddButton("Descartar los cambios", Nothing, False, False)
                        .AddButton("Cancelar", GlobalResources.GetImageSource(eGlobalImages.WizardTextCommandButtonStop), True, False)
                        .Icono = VC_Mensaje.eIconos.Question
                        .Run()
                        ' Result 1 saves and then lets the close continue, 2 closes leaving the
                        ' changes unsaved, and 3 stops the close.
                        If .Result = 1 Then
                            Save()
                        ElseIf .Result = 2 Then

                        ElseIf .Result = 3 Then
                            ' args(1) is cast to the closing event's CancelEventArgs; setting
                            ' Cancel keeps the designer open with the changes intact.
                            CType(args(1), System.ComponentModel.CancelEventArgs).Cancel = True
                        End If
                    End With
                End Using
            End If
        Else
            Save()

        End If
    End Sub

    Public Function CanHandleCommand(command As ReportCommand, ByRef useNextHandler As Boolean) _
                                     As Boolean Implements ICommandHandler.CanHandleCommand
        ' Setting useNextHandler to False for both commands keeps the designer's own save dialog
        ' and close handling from running after this one.
        If command.InList(ReportCommand.SaveFileAs, ReportCommand.Closing) Then
            useNextHandler = False
            Return True
        Else
            useNextHandler = True
            Return False
        End If
    End Function

    Private Sub Save()
        Dim oMS As New MemoryStream
        ' The layout is written once and the same stream is compressed again for the second
        ' database, so both copies come from one snapshot.
        oPanel.Report.SaveLayout(oMS)
        If oMS.Length = 0 Then Stop
        PublicGlobalInstances.DatabaseAccess.SaveBlob(EvnevioAppBase.xTablas.InformesCFG, "Design", "EvnevioID=" & nID,
                      cReportFormBase.Comprimir(oMS).GetBuffer, False)
        If oFichaModelo.xVars.oRptForm.EsScheduler Then
            ' Scheduler reports keep their data mappings apart from the layout: the report is cast
            ' to a scheduler report, its adapter's mappings become XML, and the quoted text is
            ' written to AdapterConfig of the same row.
            Dim cSql As String = "UPDATE " & cBaseDatosInformes & ".dbo.InformesCfg SET AdapterConfig=" & StorageConfiguration.Save(CType(CType(oPanel.Report, XtraSchedulerReport).SchedulerAdapter, SchedulerStoragePrintAdapter)).Comillas(False, False) & " WHERE evnevioID=" & nID & ";"
            PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSql, False, False)
        End If
        If nID_IDE > 0 Then
            ' The second copy needs the user's confirmation; answering no leaves
            ' GuardarFechaUltimaEdicion_XPSERVER False.
            If RutTexto.YN_Message("¿Deseas guardar el modelo en la base de datos del IDE?", "Confirmación") Then
                oADO_IDE.SaveBlob("InformesCfg", "Design", "EvnevioID=" & nID_IDE,
                              cReportFormBase.Comprimir(oMS).GetBuffer, False)
                oFichaModelo.GuardarFechaUltimaEdicion_XPSERVER = True
            End If
        End If
        ' Marking the report Saved means a later Closing finds no changes and closes without
        ' asking.
        oPanel.ReportState = ReportState.Saved
    End Sub

End Class


'XtraSchedule Gestionar la información de Mappings de Mapeo de columnas de DataTable en el diseñador
<Serializable>
Public Class StorageConfiguration

    ''' <summary>
    ''' Each property holds the column name mapped to the matching appointment field; Save and Load
    ''' copy them one to one with the storage mappings.
    ''' </summary>
    Public Property AllDay As String
    Public Property AppointmentId As String
    Public Property Description As String
    Public Property [End] As String
    Public Property Label As String
    Public Property Location As String
    Public Property PercentComplete As String
    Public Property RecurrenceInfo As String
    Public Property ReminderInfo As String
    Public Property ResourceId As String
    Public Property Start As String
    Public Property Status As String
    Public Property Subject As String
    Public Property Type As String
    ''' <summary>
    ''' Data member of the appointments storage, kept next to its mappings so both are restored
    ''' together.
    ''' </summary>
    Public Property AppointmentDataMember As String

    ''' <summary>
    ''' Column names mapped to the resource fields, followed by the resources data member.
    ''' </summary>
    Public Property Caption As String
    Public Property Color As String
    Public Property Id As String
    Public Property Image As String
    Public Property ParentId As String
    Public Property ResourcesDataMember As String

    ''' <summary>
    ''' Copies every appointment and resource mapping plus both data members into a new instance and
    ''' returns the XmlSerializer output as a string, the same format Load reads back.
    ''' </summary>
    Public Shared Function Save(oAdapter As DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter) _
                                As String
        Dim config As New StorageConfiguration(),
                            oSerializer = New System.Xml.Serialization.XmlSerializer(GetType(StorageConfiguration)),
                            oWriter = New StringWriter()

        With oAdapter.SchedulerStorage.Appointments.Mappings
            config.AllDay = .AllDay
            config.AppointmentId = .AppointmentId
            config.Description = .Description
            config.End = .End
            config.Label = .Label
            config.Location = .Location
            config.PercentComplete = .PercentComplete
            config.RecurrenceInfo = .RecurrenceInfo
            config.ReminderInfo = .ReminderInfo
            config.ResourceId = .ResourceId
            config.Start = .Start
            config.Status = .Status
            config.Subject = .Subject
            config.Type = .Type
        End With
        config.AppointmentDataMember = oAdapter.SchedulerStorage.Appointments.DataMember

        With oAdapter.SchedulerStorage.Resources.Mappings
            config.Caption = .Caption
            config.Color = .Color
            config.Id = .Id
            config.Image = .Image
            config.ParentId = .ParentId
        End With

        config.ResourcesDataMember = oAdapter.SchedulerStorage.Resources.DataMember
        ' Serializing to a StringWriter gives text that can go straight into an SQL string once
        ' quoted.
        oSerializer.Serialize(oWriter, config)
        Return oWriter.ToString()
    End Function

    Public Shared Sub Load(cConfig As String, oAdapter As DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter)
        ' A null or empty config leaves the adapter's current mappings and data members as they
        ' are.
        If RutTexto.IsNullOrEmpty(cConfig) Then Return
        ' The text is expected to be XML from Save; properties absent from it deserialize as
        ' Nothing, and Nothing is then assigned to those mappings.
        Dim oDeserializer = New System.Xml.Serialization.XmlSerializer(GetType(StorageConfiguration)),
                            oReader = New StringReader(cConfig),
                            config As StorageConfiguration = CType(oDeserializer.Deserialize(oReader), StorageConfiguration)

        With oAdapter.SchedulerStorage.Appointments.Mappings
            .AllDay = config.AllDay
            .AppointmentId = config.AppointmentId
            .Description = config.Description
            .End = config.End
            .Label = config.Label
            .Location = config.Location
            .PercentComplete = config.PercentComplete
            .RecurrenceInfo = config.RecurrenceInfo
            .ReminderInfo = config.ReminderInfo
            .ResourceId = config.ResourceId
            .Start = config.Start
            .Status = config.Status
            .Subject = config.Subject
            .Type = config.Type
        End With
        ' The data member is set separately from the mappings block because it belongs to the
        ' appointments storage, not to its mapping object.
        oAdapter.SchedulerStorage.Appointments.DataMember = config.AppointmentDataMember
        With oAdapter.SchedulerStorage.Resources.Mappings
            .Caption = config.Caption
            .Color = config.Color
            .Id = config.Id
            .Image = config.Image
            .ParentId = config.ParentId
        End With
        oAdapter.SchedulerStorage.Resources.DataMember = config.ResourcesDataMember
    End Sub

End Class
