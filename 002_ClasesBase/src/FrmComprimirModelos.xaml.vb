' Asks for confirmation, then loads every report row from the InformesCfg table whose Design is
' not null, decompresses and recompresses each design, and writes the result back over the stored
' Design blob. A progress bar advances once per row. The OK button is disabled while the loop runs
' and re-enabled just before the dialog closes. Cancel only closes.
Imports System.IO
Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos.RutTexto
Imports EvnevioAppBase

Public Class CompressModelsDialog

    Private Sub OkCancel_Aceptar(sender As Object, e As RoutedEventArgs) Handles OkCancel.Aceptar
        If Not YN_Message("¿Comprimir todos los modelos actuales?", "Confirmación", VC_Mensaje.eBotones.YES_NO, VC_Mensaje.eIconos.Question, 0) Then Exit Sub
        OkCancel.IsEnabled = False
        Dim oInformesSINC As New ExportModelsForm.ModelosList()
        Dim cFields As String = "SELECT I.evnevioID, I.Nombre, I.TipoInforme, I.Proceso, I.Design AS Contenido FROM " & xTablas.InformesCFG & " I WHERE NOT I.Design IS NULL"
        oInformesSINC.Init(cFields, False, False, Nothing, Nothing, Nothing, Nothing)

        pgbProgreso.Minimum = 1
        pgbProgreso.Maximum = oInformesSINC.Count
        For n As Integer = 0 To oInformesSINC.Count - 1
            Dim oRow As ExportModelsForm.ModelosRow = oInformesSINC(n)
            ' The value is n + 1 so that it matches a Minimum of 1. For example, 4 rows show 1, 2,
            ' 3 and then 4.
            pgbProgreso.Value = n + 1
            ' The design is first expanded and then compressed again, so every row is rewritten in
            ' the current compressed form.
            Dim oResult As MemoryStream = cReportFormBase.Comprimir(cReportFormBase.Descomprimir(New MemoryStream(oRow.Contenido))) 'Descomprimir para descomprimir el XML y que entonces se ahorre espacio, no crashee y se actualicen bien las definiciones
            ' The row is chosen by its evnevioID value, which is appended to the condition text.
            PublicGlobalInstances.DatabaseAccess.SaveBlob(xTablas.InformesCFG, "Design", "EvnevioID=" & oInformesSINC(n).evnevioID, oResult.GetBuffer, False)
        Next
        OK_Message("El proceso ha terminado correctamente", "Información", VC_Mensaje.eBotones.OK, VC_Mensaje.eIconos.Information, 0)
        OkCancel.IsEnabled = True
        Me.Close()
    End Sub

    Private Sub OkCancel_Cancelar(sender As Object, e As RoutedEventArgs) Handles OkCancel.Cancelar
        Me.Close()
    End Sub
End Class
