' Checks whether report configuration records can be deleted, and deletes them. Each CanBeDelete
' function builds a message whose lines are separated by <BR>. The message is empty when nothing
' blocks the deletion. The function then appends whatever the passed report form adds. Each Delete
' function joins several DELETE statements with semicolons, optionally adds an incident statement
' from the record form, and sends the whole batch as one command. The Delete functions do no
' checking of their own.
Imports EvnevioDatos

Public Class cDeletes

    Public Shared Function ModelosInforme_CanBeDelete(ByVal nID As Integer, oReportForm As cReportFormBase, ByVal nTipo As cReportFormBase.eInformesCFG_Tipo) As String
        Dim oList As InformesCfg_G_List
        Dim oSQL As InformesCfg_G_SQL
        ModelosInforme_CanBeDelete = ""

        ' A model is in use when a configuration row points to it through ID_ModeloDesign. Any
        ' other type is checked as a header or footer.
        If nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo Then
            oList = New InformesCfg_G_List
            oSQL = oList.SQL
            ' At most 10 using reports are listed, which keeps the message short.
            oSQL.SELECT_TOP(10, oSQL.evnevioID, oSQL.TipoInforme, oSQL.Proceso, oSQL.Nombre)
            oSQL.WHERE(oSQL.ID_ModeloDesign.IGUAL(nID))
            oSQL = Nothing

            oList.Execute(False, False, Nothing)
            If oList.Count > 0 Then
                ModelosInforme_CanBeDelete = "Esta ficha no se puede borrar porque está siendo usada por estos informes (Pantalla-Proceso-Nombre del modelo):<BR><BR>"
                For Each oRow As InformesCfg_G_Row In oList
                    With oRow
                        ModelosInforme_CanBeDelete &= .TipoInforme & " - " & .Proceso & " - " & .Nombre & "<BR>"
                    End With
                Next
            End If

        Else
            oList = New InformesCfg_G_List
            oSQL = oList.SQL
            oSQL.SELECT_TOP(10, oSQL.evnevioID, oSQL.TipoInforme, oSQL.Proceso, oSQL.Nombre)
            ' Rows with Tipo 7 compare their ID_CabeceraInforme column, and all other rows compare
            ' ID_PieInforme. For example, a Tipo 7 row whose header is nID blocks the deletion.
            oSQL.WHERE(oSQL.IIF(oSQL.Tipo.IGUAL(7), oSQL.ID_CabeceraInforme, oSQL.ID_PieInforme).IGUAL(nID))
            oSQL = Nothing

            oList.Execute(False, False, Nothing)
            If oList.Count > 0 Then
                ModelosInforme_CanBeDelete = "Esta ficha no se puede borrar porque está siendo usada por estos informes (Pantalla-Proceso-Nombre del modelo):<BR><BR>"
                For Each oRow As InformesCfg_G_Row In oList
                    With oRow
                        ModelosInforme_CanBeDelete &= .TipoInforme & " - " & .Proceso & " - " & .Nombre & "<BR>"
                    End With
                Next
            End If
        End If

        ' The report form's own blockers are appended even when no report was found. An empty
        ' combined result means the deletion is allowed.
        ModelosInforme_CanBeDelete &= oReportForm.ModelosInforme_CanBeDelete(nID, nTipo)
    End Function
    Public Shared Function ModelosInforme_Delete(ByVal nID As Integer, oReportForm As cReportFormBase, Optional oFichaDB As cFichaDBBase = Nothing) As Boolean
        Dim cSQL As String = ""
        With xTablas
            ' The InformesCFGX child rows, keyed by ID_Origen, are deleted before the parent row.
            cSQL = "DELETE FROM " & .InformesCFGX & " WHERE ID_Origen=" & nID & " ; "
            cSQL &= "DELETE FROM " & .InformesCFG & " WHERE evnevioID=" & nID & " ; "
        End With

        If oFichaDB Is Nothing = False Then
            Dim cIncidencia As String = oFichaDB.GetSQLIncidenciaBorrado()
            If cIncidencia <> "" Then cSQL &= cIncidencia & " ; "
        End If

        ' Returns true only when ExecuteCommand reports more than zero for the whole batch.
        Return (DatabaseAccess.ExecuteCommand(cSQL, False, False) > 0)

    End Function

    Public Shared Function Presets_CanBeDelete(ByVal nID As Integer, oReportForm As cReportFormBase) As String
        Dim oSQL As InformesCfg_G_SQL
        Presets_CanBeDelete = ""

        oSQL = New InformesCfg_G_SQL
        oSQL.SELECT_TOP(1, oSQL.evnevioID)
        ' Deletion is blocked only for a Tipo 1 row with this ID that is flagged Defecto = 2. TOP
        ' 1 is enough because only existence matters.
        oSQL.WHERE(oSQL.Tipo.IGUAL(1), oSQL.evnevioID.IGUAL(nID), oSQL.Defecto.IGUAL(2))
        ' The query selects evnevioID, so a positive value means such a default row exists.
        If DatabaseAccess.ReturnSQLInt(oSQL.GetSQL(True, False, False, True), False) > 0 Then
            Presets_CanBeDelete = "La configuración no se puede borrar porque está siendo usada como configuración por defecto<BR>"
        End If
        oSQL = Nothing

        Presets_CanBeDelete &= oReportForm.Presets_CanBeDelete(nID)

    End Function
    Public Shared Function Presets_Delete(ByVal nID As Integer, Optional oFichaDB As cFichaDBBase = Nothing) As Boolean
        Dim cSQL As String = ""
        With xTablas
            ' Here the parent row is deleted before its InformesCFGX children, the reverse of the
            ' order in ModelosInforme_Delete.
            cSQL = "DELETE FROM " & .InformesCFG & " WHERE EvnevioID=" & nID
            cSQL &= " ; DELETE FROM " & .InformesCFGX & " WHERE ID_Origen=" & nID
        End With

        If oFichaDB Is Nothing = False Then
            Dim cIncidencia As String = oFichaDB.GetSQLIncidenciaBorrado()
            If cIncidencia <> "" Then cSQL &= " ; " & cIncidencia & " ; "
        End If

        Return (DatabaseAccess.ExecuteCommand(cSQL, False, False) > 0)

    End Function


End Class
