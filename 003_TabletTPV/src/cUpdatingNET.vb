' Builds the ordered list of schema and data migrations for the tablet database and holds the
' routine that each entry runs. CrearListaActualizaciones registers every Upd_N delegate with a
' timestamp, a number and a True flag, and ends with a no-op entry stamped
' dFechaUltimaActualizacion. Most routines add columns or tables, or change column types, through
' the inherited AddField, AddTabla and UpdateFieldType, and return False at the first step that
' fails. Several data routines follow one sequence: commit the schema work, reopen the named
' transaction, check the connection, attach the origin server as a linked server, read remote
' rows, drop the link, then write local rows matched on ID_Origen. Some routines rely on earlier
' ones, as Upd_13 retypes the NombreFiscal column that Upd_12 fills.
Imports StructsEvnevio
Imports EvnevioCtls
Imports oApp = ClasesBase.PublicGlobalInstances

''' <summary>
''' Holds no state of its own; all work goes through members inherited from cUpdatingBase and the
''' shared oApp.DatabaseAccess and VarsGloblales objects.
''' </summary>
Public Class cUpdatingNET
    Inherits cUpdatingBase


    ''' <summary>
    ''' Overrides the base member to give it the full migration list, one entry per Upd_N routine,
    ''' built fresh on each call and returned without being run here.
    ''' </summary>
    Protected Overrides Function CrearListaActualizaciones() As ActualizacionesDBList
        Dim osList As New ActualizacionesDBList

        With osList
            ' Entries are listed with their timestamps in increasing order, and each one binds a
            ' timestamp and a number to a parameterless delegate returning Boolean, so a new
            ' migration is added as one more AddUpdate line placed before the
            ' dFechaUltimaActualizacion entry.
            .AddUpdate(New Date(2017, 11, 13, 11, 50, 0), 1, AddressOf Upd_1, True)
            .AddUpdate(New Date(2017, 11, 27, 18, 25, 0), 1, AddressOf Upd_2, True)
            .AddUpdate(New Date(2017, 11, 28, 9, 39, 0), 2, AddressOf Upd_3, True)
            .AddUpdate(New Date(2017, 12, 13, 17, 40, 0), 2, AddressOf Upd_4, True)
            .AddUpdate(New Date(2017, 12, 14, 12, 51, 0), 2, AddressOf Upd_5, True)
            .AddUpdate(New Date(2017, 12, 20, 14, 0, 0), 3, AddressOf Upd_6, True)
            .AddUpdate(New Date(2017, 12, 21, 17, 30, 0), 6, AddressOf Upd_7, True)
            .AddUpdate(New Date(2018, 1, 9, 11, 33, 0), 5, AddressOf Upd_8, True)
            .AddUpdate(New Date(2018, 1, 9, 12, 10, 0), 2, AddressOf Upd_9, True)
            .AddUpdate(New Date(2018, 1, 15, 17, 25, 0), 4, AddressOf Upd_10, True)
            .AddUpdate(New Date(2018, 1, 22, 9, 47, 0), 8, AddressOf Upd_11, True)
            .AddUpdate(New Date(2018, 1, 25, 11, 52, 0), 4, AddressOf Upd_12, True)
            .AddUpdate(New Date(2018, 1, 29, 18, 33, 0), 2, AddressOf Upd_13, True)
            .AddUpdate(New Date(2018, 2, 8, 10, 11, 0), 1, AddressOf Upd_14, True)
            .AddUpdate(New Date(2018, 2, 27, 9, 10, 0), 1, AddressOf Upd_15, True)
            .AddUpdate(New Date(2018, 2, 28, 10, 55, 0), 2, AddressOf Upd_16, True)
            .AddUpdate(New Date(2018, 3, 12, 10, 0, 0), 1, AddressOf Upd_17, True)
            .AddUpdate(New Date(2018, 10, 24, 12, 39, 0), 3, AddressOf Upd_18, True)
            .AddUpdate(New Date(2018, 10, 31, 17, 35, 0), 2, AddressOf Upd_19, True)
            .AddUpdate(New Date(2018, 12, 17, 10, 45, 0), 4, AddressOf Upd_20, True)
            .AddUpdate(New Date(2019, 1, 22, 18, 10, 0), 4, AddressOf Upd_21, True)
            .AddUpdate(New Date(2019, 6, 19, 9, 0, 0), 1, AddressOf Upd_22, True)
            .AddUpdate(New Date(2019, 6, 28, 9, 16, 0), 6, AddressOf Upd_23, True)
            .AddUpdate(New Date(2020, 5, 18, 8, 30, 0), 4, AddressOf Upd_24, True)
            .AddUpdate(New Date(2020, 8, 7, 8, 45, 0), 1, AddressOf Upd_25, True)
            .AddUpdate(New Date(2025, 11, 13, 18, 30, 0), 1, AddressOf Upd_26, True)

            .AddUpdate(dFechaUltimaActualizacion, 0, AddressOf Upd_1000, True)   'siempre incluir al final la dFechaUltimaActualizacion
        End With

        Return osList

    End Function


    ''' <summary>
    ''' Adds a single column and reports the result of AddField unchanged, so False means the column
    ''' step failed.
    ''' </summary>
    Private Function Upd_1() As Boolean
        If Me.AddField("Grupos", "OpcionesTarifasArticulos") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same single-column pattern as Upd_1, for the ID_TarifaPrecioBase column of Grupos.
    ''' </summary>
    Private Function Upd_2() As Boolean
        If Me.AddField("Grupos", "ID_TarifaPrecioBase") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Flips the sign of every client ID_Tarifa and every document ID_TarifaOrigen, then drops the
    ''' GetTarifa stored procedure. For example a tariff id of 3 becomes -3, -3 becomes 3 and 0
    ''' stays 0, so a second run would restore the values that the first one changed.
    ''' </summary>
    Private Function Upd_3() As Boolean
        Dim oData As New EvnevioDatos.cDataList
        Dim sSQL As String
        Dim oGauge As FrmGauge
        Dim oClis As New ClientesList
        Dim oDocs As New DocsList
        Dim oCliRow As ClientesRow
        Dim oDocRow As DocsRow
        Dim nCont As Integer

        ' Only the id and the tariff column are selected, since the UPDATE statements built below
        ' need nothing else.
        With oClis.SQL
            .SELEC(.evnevioID, .ID_Tarifa)
            .ORDER_BY(.evnevioID)
        End With
        oClis.Execute()

        With oDocs.SQL
            .SELEC(.evnevioID, .ID_TarifaOrigen)
            .ORDER_BY(.evnevioID)
        End With
        oDocs.Execute()

        'clientes
        If oClis.Count > 0 Then
            oGauge = New FrmGauge(oClis.Count, "Procesando actualizaciones")
            nCont = 0
            oGauge.InformacionExtra = "Actualizaciones de clientes..."
            oGauge.InformacionDetallada = ""
            oGauge.Show()
            For Each oCliRow In oClis
                ' The statement is built by joining numeric values into the SQL text, and each row
                ' gets its own UPDATE keyed on its evnevioID.
                sSQL = "UPDATE Clientes SET ID_Tarifa=" & oCliRow.ID_Tarifa * -1 &
                        " WHERE evnevioID=" & oCliRow.evnevioID
                Call oData.AddUpdate(sSQL)

                nCont += 1
                oGauge.Valor = nCont
            Next

            oGauge.Close()
        End If

        'documentos
        If oDocs.Count > 0 Then
            oGauge = New FrmGauge(oDocs.Count, "Procesando actualizaciones")
            nCont = 0
            oGauge.InformacionExtra = "Actualizaciones de documentos..."
            oGauge.InformacionDetallada = ""
            oGauge.Show()
            For Each oDocRow In oDocs
                sSQL = "UPDATE Docs SET ID_TarifaOrigen=" & oDocRow.ID_TarifaOrigen * -1 &
                        " WHERE evnevioID=" & oDocRow.evnevioID
                Call oData.AddUpdate(sSQL)

                nCont += 1
                oGauge.Valor = nCont
            Next

            oGauge.Close()
        End If

        ' If the queued updates fail, the routine returns before the procedure is dropped.
        If oData.Execute(True) = False Then
            Return False
        End If

        ' The USE switches to the tablet database named by cDB_NAME_TABLET before the DROP.
        ' Success is judged by reading nLastError afterwards, not by a return value.
        Call oApp.DatabaseAccess.ExecuteCommand("USE [" & xAppVars.cDB_NAME_TABLET & "] ;DROP PROCEDURE [dbo].[GetTarifa];", True)
        If oApp.DatabaseAccess.nLastError <> EvnevioDatos.cADO.eSQLError.None Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Two AddField calls run in order, and a failure on the first means the second is not
    ''' attempted.
    ''' </summary>
    Private Function Upd_4() As Boolean
        If Me.AddField("Docs", "FechaEntrega") = False Then
            Return False
        End If

        If Me.AddField("Clientes", "DiasSemana") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds the Clientes.Opciones column, which Upd_23 later retypes, and Config.Opciones_Perfil,
    ''' whose bits Upd_21 sets.
    ''' </summary>
    Private Function Upd_5() As Boolean
        If Me.AddField("Clientes", "Opciones") = False Then
            Return False
        End If
        If Me.AddField("Config", "Opciones_Perfil") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Three columns are added across three tables, in order, stopping at the first failure.
    ''' </summary>
    Private Function Upd_6() As Boolean
        If Me.AddField("Clientes", "ID_TarifaExcepciones") = False Then
            Return False
        End If

        If Me.AddField("Docs", "ID_TarifaExcepciones") = False Then
            Return False
        End If

        If Me.AddField("Visitas", "Activo") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds two agent columns to Config, three to Clientes and InfoUdsDepositarias, which Upd_11
    ''' later sets to NULL for every client.
    ''' </summary>
    Private Function Upd_7() As Boolean
        If Me.AddField("Config", "ID_Agente1") = False Then
            Return False
        End If
        If Me.AddField("Config", "ID_Agente2") = False Then
            Return False
        End If

        If Me.AddField("Clientes", "ID_Agente1") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "ID_Agente2") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "ID_Agente3") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "InfoUdsDepositarias") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds the columns that Upd_9 then fills from the origin server: Articulos.ID_ArticuloEnvase
    ''' and Clientes.DtoEnvases and Riesgo.
    ''' </summary>
    Private Function Upd_8() As Boolean
        If Me.AddField("Articulos", "ID_ArticuloEnvase") = False Then
            Return False
        End If

        If Me.AddField("Clientes", "DtoEnvases") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "Riesgo") = False Then
            Return False
        End If

        If Me.AddField("DocsX", "Flags") = False Then
            Return False
        End If
        If Me.AddField("DocsX", "ID_DocsX") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies ID_ArticuloEnvase for articles, and Riesgo and DtoEnvases for clients, from the
    ''' origin server into the matching local rows.
    ''' </summary>
    Private Function Upd_9() As Boolean
        Dim oData As EvnevioDatos.cDataList
        Dim oArtsNET As Articulos_NET_List
        Dim oCliesNET As Clientes_NET_List
        Dim oArtSQL As ArticulosSQL
        Dim oCliSQL As ClientesSQL
        Dim oArtNETSQL As Articulos_NET_SQL
        Dim oCliNETSQL As Clientes_NET_SQL
        Dim oArtNETRow As Articulos_NET_Row
        Dim oCliNETRow As Clientes_NET_Row
        Dim sErrors As String

        ' A failed connection check returns False before any linked server is created, so nothing
        ' has to be dropped on this path.
        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        ' The linked server is added before the remote lists run their queries. It is dropped on
        ' both the failure and the success path before any local write is queued.
        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                          "SQL Server",
                                          xAppVars.cSERVER_ORIGEN_USER,
                                          xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        'buscamos los datos origen
        oData = New EvnevioDatos.cDataList
        oArtsNET = New Articulos_NET_List
        oCliesNET = New Clientes_NET_List

        With oArtsNET.SQL
            .SELEC(.verialID, .ID_ArticuloEnvase)
            .WHERE(.ID_ArticuloEnvase.ISNOTEMPTY)
        End With
        oData.AddSelect(oArtsNET)
        With oCliesNET.SQL
            ' The company id comes from the local config and is set before the SELEC is built.
            .ID_EmpresaActualClientesX = Me.VarsGloblales.oConfig.rvConfig.ID_Empresa
            .SELEC(.evnevioID, .Riesgo, .ClientesX.DtoEnvases)
            ' Only clients with a Riesgo or a DtoEnvases value are read, so a client with both
            ' empty is not updated and keeps its local values.
            .WHERE_OR(.Riesgo.ISNOTEMPTY, .ClientesX.DtoEnvases.ISNOTEMPTY)
        End With
        oData.AddSelect(oCliesNET)

        If oData.Execute(True, macroTexto:=sErrors) = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If
        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)

        'ya tenemos los datos, los insertamos
        oArtSQL = New ArticulosSQL
        oCliSQL = New ClientesSQL

        ' Clear empties the list after the two selects have run, so the same cDataList can carry
        ' the local updates.
        oData.Clear()

        For Each oArtNETRow In oArtsNET
            With oArtSQL
                .UPDATE(.ID_ArticuloEnvase.SET_VALUE(oArtNETRow.ID_ArticuloEnvase))
                ' Remote rows are matched to local rows by comparing the remote evnevioID with
                ' the local ID_Origen, not with the local evnevioID.
                .WHERE(.ID_Origen.IGUAL(oArtNETRow.verialID))
                ' One UPDATE is queued per remote row. A remote row with no local ID_Origen match
                ' updates zero rows and does not fail the batch.
                Call oData.AddUpdate(.ReturnMe)
            End With
        Next

        For Each oCliNETRow In oCliesNET
            With oCliSQL
                .UPDATE(.DtoEnvases.SET_VALUE(oCliNETRow.ClientesX.DtoEnvases),
                        .Riesgo.SET_VALUE(oCliNETRow.Riesgo))
                .WHERE(.ID_Origen.IGUAL(oCliNETRow.evnevioID))
                Call oData.AddUpdate(.ReturnMe)
            End With
        Next

        ' The result of running every queued update is returned as the migration's result.
        Return oData.Execute()

    End Function

    ''' <summary>
    ''' Adds two visit columns and a document comment, then retypes Config.ClaveSerie, stopping at
    ''' the first failure.
    ''' </summary>
    Private Function Upd_10() As Boolean
        If Me.AddField("Clientes", "FechaUltimavisita") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "ComentarioVisita") = False Then
            Return False
        End If

        If Me.AddField("Docs", "Comentario") = False Then
            Return False
        End If

        If Me.UpdateFieldType("Config", "ClaveSerie") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds the auxiliary-unit columns, copies each article's aux-unit settings and the aux-unit
    ''' name from the origin server, clears every client's InfoUdsDepositarias, and finally sets
    ''' EstadoAplicacion from the config id and the local row counts.
    ''' </summary>
    Private Function Upd_11() As Boolean
        Dim oData As EvnevioDatos.cDataList
        Dim oArtsNET As Articulos_NET_List
        Dim oNETSQL As Articulos_NET_SQL
        Dim nValue As Integer
        Dim sNombreUdsAux As String
        Dim oXSetsNETSQL As XSettings_NET_SQL
        Dim oXSetNETRow As XSettings_NET_Row
        Dim oCliSQL As ClientesSQL
        Dim oConfSQL As ConfigSQL
        Dim oArtSQL As ArticulosSQL
        Dim oItemNETRow As Articulos_NET_Row
        Dim sErrors As String

        If Me.AddField("DocsX", "UdsDepositarias") = False Then
            Return False
        End If
        If Me.AddField("DocsX", "UdsAuxiliares") = False Then
            Return False
        End If
        If Me.AddField("Articulos", "VenderUdsAux") = False Then
            Return False
        End If
        If Me.AddField("Articulos", "RelacionUdsAux") = False Then
            Return False
        End If
        If Me.AddField("Config", "NombreUdsAux") = False Then
            Return False
        End If
        If Me.AddField("HstVentas", "UdsAuxiliares") = False Then
            Return False
        End If

        ' The schema changes above are committed, and a new transaction is opened under the same
        ' name, before the remote data is read and the local rows are written.
        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        'ahora no pueden ejecutar la app porque esta cerrandose

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                              "SQL Server",
                                              xAppVars.cSERVER_ORIGEN_USER,
                                              xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        'buscamos los articulos que venden uds auxiliares
        oData = New EvnevioDatos.cDataList
        oArtsNET = New Articulos_NET_List

        With oArtsNET.SQL
            .SELEC(.verialID, .VenderUdsAux, .RelacionUdsAux)
            .WHERE_OR(.VenderUdsAux.ISNOTEMPTY, .RelacionUdsAux.ISNOTEMPTY)
        End With
        oData.AddSelect(oArtsNET)

        oXSetsNETSQL = New XSettings_NET_SQL
        With oXSetsNETSQL
            .SELEC(.Valor)
            ' The aux-unit name is read as one value from the remote XSettings row chosen by the
            ' Familia and Opcion filters, and stored under the key NombreUdsAux.
            .WHERE(.Familia.IGUAL(1), .Opcion.IGUAL(51))
        End With
        oData.AddSelectObject("NombreUdsAux", oXSetsNETSQL.ReturnMe)

        If oData.Execute(True, macroTexto:=sErrors) = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If
        sNombreUdsAux = oData.GetStr("NombreUdsAux")
        ' An empty remote setting falls back to the text "Uds. Aux.", so Config.NombreUdsAux is
        ' never written as empty by this routine.
        sNombreUdsAux = If(sNombreUdsAux.IsEmpty, "Uds. Aux.", sNombreUdsAux)
        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)

        oData.Clear()

        'poner a cero los clientes cargados
        oCliSQL = New ClientesSQL
        ' The condition evnevioID > 0 matches every row with a positive id, so InfoUdsDepositarias
        ' is cleared for all such clients.
        With oCliSQL
            .UPDATE(.InfoUdsDepositarias.SET_NULL)
            .WHERE(.evnevioID.MAYOR(0))
            Call oData.AddUpdate(.ReturnMe)
        End With

        'config nombre uds auxiliares
        oConfSQL = New ConfigSQL
        With oConfSQL
            .UPDATE(.NombreUdsAux.SET_VALUE(sNombreUdsAux))
            .WHERE(.evnevioID.MAYOR(0))
            Call oData.AddUpdate(.ReturnMe)
        End With

        '-------------
        If oArtsNET.Count > 0 Then
            oArtSQL = New ArticulosSQL

            For Each oItemNETRow In oArtsNET
                With oArtSQL
                    .UPDATE(.VenderUdsAux.SET_VALUE(oItemNETRow.VenderUdsAux),
                            .RelacionUdsAux.SET_VALUE(oItemNETRow.RelacionUdsAux))
                    .WHERE(.ID_Origen.IGUAL(oItemNETRow.verialID))
                    Call oData.AddUpdate(.ReturnMe)
                End With
            Next
        End If

        ' The two COUNT selects are queued after the updates in the same batch, so they are read
        ' in the same Execute that applies the updates.
        Dim oArtSQLCount As New ArticulosSQL
        With oArtSQLCount
            .SELEC(.COUNT)
            oData.AddSelectObject("Articulos", .ReturnMe)
        End With

        Dim oCliSQLCount As New ClientesSQL
        With oCliSQLCount
            .SELEC(.COUNT)
            oData.AddSelectObject("Clientes", .ReturnMe)
        End With

        If oData.Execute(True, macroTexto:=sErrors) = False Then
            Return False
        End If

        ' The config is reread so the evnevioID check below sees the values just written.
        Call Me.VarsGloblales.oConfig.Releer(True)

        ' A zero config id or an empty Articulos or Clientes table marks the database as empty.
        ' For example 120 articles with 0 clients gives DBVacia, and only all three nonzero gives
        ' Completo.
        If Me.VarsGloblales.oConfig.rvConfig.evnevioID = 0 OrElse oData.GetInt32("Articulos") = 0 OrElse oData.GetInt32("Clientes") = 0 Then
            Me.VarsGloblales.oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.DBVacia
        Else
            Me.VarsGloblales.oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.Completo
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds NombreFiscal and the per-unit euro discount columns, then fills every local client's
    ''' NombreFiscal from the origin's NombreFiscalReal.
    ''' </summary>
    Private Function Upd_12() As Boolean
        Dim oCliesNET As Clientes_NET_List
        Dim oData As EvnevioDatos.cDataList
        Dim oCliSQL As ClientesSQL
        Dim oCliNETSQL As Clientes_NET_SQL
        Dim oCliNETRow As Clientes_NET_Row
        Dim sErrors As String

        If Me.AddField("Clientes", "NombreFiscal") = False Then
            Return False
        End If

        If Me.AddField("DocsX", "DtoEurosXUd") = False Then
            Return False
        End If
        If Me.AddField("HstVentas", "DtoEurosXUd") = False Then
            Return False
        End If

        ' Commits the added columns and reopens the named transaction before the linked-server
        ' read, following the same sequence as Upd_11.
        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        'ahora no pueden ejecutar la app porque esta cerrandose

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                              "SQL Server",
                                              xAppVars.cSERVER_ORIGEN_USER,
                                              xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        'leemos los clientes
        oCliesNET = New Clientes_NET_List
        With oCliesNET.SQL
            .ID_EmpresaActualClientesX = Me.VarsGloblales.oConfig.rvConfig.ID_Empresa
            ' Every client of the configured company is read, not only those with a fiscal name,
            ' so each one matched by ID_Origen has its NombreFiscal overwritten.
            .SELEC(.evnevioID, .NombreFiscalReal)
        End With

        If oCliesNET.Execute() = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If

        oCliNETSQL = Nothing


        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)


        oData = New EvnevioDatos.cDataList
        oCliSQL = New ClientesSQL

        For Each oCliNETRow In oCliesNET
            With oCliSQL
                ' The name is cut to its first 50 characters, so a remote name of 65 characters is
                ' stored as its first 50 and a shorter one is stored unchanged.
                .UPDATE(.NombreFiscal.SET_VALUE(oCliNETRow.NombreFiscalReal.Left(50)))
                .WHERE(.ID_Origen.IGUAL(oCliNETRow.evnevioID))
                oData.AddUpdate(.ReturnMe)
            End With
        Next

        Return oData.Execute(True, macroTexto:=sErrors)

    End Function

    Private Function Upd_13() As Boolean
        ' Retypes the NombreFiscal column that Upd_12 added and filled, then adds a discount
        ' column to Tarifas.
        If Me.UpdateFieldType("Clientes", "NombreFiscal") = False Then
            Return False
        End If

        If Me.AddField("Tarifas", "DtoEurosXUd") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds a single Vencimientos column and passes the AddField result through.
    ''' </summary>
    Private Function Upd_14() As Boolean
        If Me.AddField("Vencimientos", "FechaDocOrigen") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Removes duplicate AppBlobs rows that share an ID_BlobOrigen, keeping only the most recently
    ''' modified row of each group.
    ''' </summary>
    Private Function Upd_15() As Boolean
        Dim oBlobsList As AppBlobsList
        Dim oBlobRow As AppBlobsRow
        Dim nBlob As Integer
        Dim osList As List(Of Integer)

        oBlobsList = New AppBlobsList
        With oBlobsList.SQL
            .SELEC(.ID_BlobOrigen)
            .GROUP_BY(.ID_BlobOrigen)
            .HAVING(.COUNT.MAYOR(1))
            ' The SQL of the GROUP BY / HAVING COUNT > 1 query is captured before SELEC is called
            ' again, so it becomes the subquery of the second select, which reads only rows whose
            ' ID_BlobOrigen appears more than once.
            Dim sSQLRepetidos As String = .GetSQL(False, False, False, True)
            .SELEC(.evnevioID, .ID_BlobOrigen)
            .WHERE(.ID_BlobOrigen.EN_SQL(sSQLRepetidos))
            ' Sorting by FechaModificacion descending within each ID_BlobOrigen puts the newest
            ' row of each group first, and the loop below keeps that first row.
            .ORDER_BY(.ID_BlobOrigen, .FechaModificacion.DESC)
        End With

        If oBlobsList.Execute() = False Then
            Return False
        End If


        nBlob = 0
        osList = New List(Of Integer)

        ' The first row of each group only updates nBlob, and later rows of that group are marked
        ' for deletion. For example the rows (7, newest), (7, older), (9, newest), (9, older), (9,
        ' oldest) put the evnevioIDs of the two older 9 rows and the older 7 row into osList.
        For Each oBlobRow In oBlobsList
            If oBlobRow.ID_BlobOrigen = nBlob Then
                osList.Add(oBlobRow.evnevioID)
            Else
                nBlob = oBlobRow.ID_BlobOrigen
            End If
        Next

        ' The DELETE runs only when at least one duplicate was found, and its result is not read.
        If osList.Count > 0 Then
            With New AppBlobsSQL
                .DELETE(.evnevioID.EN(osList, 1))
                Call .ExecuteUpdate()
            End With
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds the Flags columns that Upd_17 and Upd_21 then filter on with BIT_INACTIVO.
    ''' </summary>
    Private Function Upd_16() As Boolean
        If Me.AddField("Docs", "Flags") = False Then
            Return False
        End If

        If Me.AddField("Vencimientos", "Flags") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Collects the distinct origin ids of local Vencimientos that have a source document and match
    ''' BIT_INACTIVO(1), then sets the PagadoPorTarjeta bit on those Efectos rows directly on the
    ''' origin server.
    ''' </summary>
    Private Function Upd_17() As Boolean
        Dim oVencSQL As VencimientosSQL
        Dim osList As List(Of Integer)

        oVencSQL = New VencimientosSQL
        With oVencSQL
            .SELECT_DISTINCT(.ID_Origen)
            .WHERE(.ID_DocOrigen.ISNOTEMPTY, .Flags.BIT_INACTIVO(1))
        End With

        ' The local query runs first, and with no matching due dates the routine returns True
        ' without opening any remote connection.
        osList = oApp.DatabaseAccess.ReturnLstInt(oVencSQL.GetSQL(True))
        oVencSQL = Nothing

        If osList.Count > 0 Then
            Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

            Dim bConnected As Boolean = False
            ' A direct cADO connection is used here, not a linked server. The second server name
            ' is tried only if the first connection fails, and False is returned if neither opens.
            With New EvnevioDatos.cADO(False)
                bConnected = .OpenConexionServer(xAppVars.cSERVER_ORIGEN_NAME,
                                                xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@E",
                                                xAppVars.cSERVER_ORIGEN_USER,
                                                xAppVars.cSERVER_ORIGEN_PASSWORD,
                                                False,
                                                True)
                If bConnected = False Then
                    bConnected = .OpenConexionServer(xAppVars.cSERVER_ORIGEN_NAME_2,
                                                xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@E",
                                                xAppVars.cSERVER_ORIGEN_USER,
                                                xAppVars.cSERVER_ORIGEN_PASSWORD,
                                                False,
                                                True)
                End If
                If bConnected = False Then
                    Return False
                End If

                Dim oEfecSQL As New Efectos_NET_SQL
                With oEfecSQL
                    .cTabla = "Efectos"
                    ' SET_BITS sets the PagadoPorTarjeta bit in Opciones on each Efectos row whose
                    ' evnevioID is in osList.
                    .UPDATE(.Opciones.SET_BITS(CInt(cEnums.eEfectos_Opciones.PagadoPorTarjeta)))
                    .WHERE(.evnevioID.EN(osList, 1))
                End With
                Call .ExecuteCommand(oEfecSQL.GetSQL(True), True)
                oEfecSQL = Nothing

                ' The function's own name holds the result, read from nLastError after the
                ' command, and is returned after the connection is disposed.
                Upd_17 = (.nLastError = EvnevioDatos.cADO.eSQLError.None)

                .Dispose()

            End With

            Return Upd_17
        End If

        Return True

    End Function

    ''' <summary>
    ''' The three Direccion columns are retyped in the order Nombres, Clientes, Proveedores, and the
    ''' routine stops at the first that fails.
    ''' </summary>
    Private Function Upd_18() As Boolean
        'cambio del tipo de campo en las tablas de nombres y proveedores

        If Me.UpdateFieldType("Nombres", "Direccion") = False Then
            Return False
        End If
        If Me.UpdateFieldType("Clientes", "Direccion") = False Then
            Return False
        End If
        If Me.UpdateFieldType("Proveedores", "Direccion") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds Clientes.ID_Empresa and sets it to the configured company on each local client that the
    ''' origin's ClientesX lists for that company.
    ''' </summary>
    Private Function Upd_19() As Boolean
        Dim oData As EvnevioDatos.cDataList
        Dim oCli_X_NET_List As ClientesX_NET_List
        Dim oCliesSQL As ClientesSQL
        Dim sErrors As String

        If Me.AddField("Clientes", "ID_Empresa") = False Then
            Return False
        End If

        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        'ahora no pueden ejecutar la app porque esta cerrandose

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                              "SQL Server",
                                              xAppVars.cSERVER_ORIGEN_USER,
                                              xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        'leemos los clientes de la empresa
        oCli_X_NET_List = New ClientesX_NET_List
        With oCli_X_NET_List.SQL
            .SELEC(.ID_Cliente, .ID_Empresa)
            ' Only ClientesX rows of the company held in the local config are read.
            .WHERE(.ID_Empresa.IGUAL(Me.VarsGloblales.oConfig.rvConfig.ID_Empresa))
        End With

        If oCli_X_NET_List.Execute() = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If

        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)


        oData = New EvnevioDatos.cDataList
        oCliesSQL = New ClientesSQL

        With oCliesSQL
            .UPDATE(.ID_Empresa.SET_VALUE(Me.VarsGloblales.oConfig.rvConfig.ID_Empresa))
            ' All matching clients are set in one UPDATE using the distinct remote client ids. For
            ' example remote rows for clients 4, 4 and 9 give the id list (4, 9), and the local
            ' clients with ID_Origen 4 or 9 get the company id.
            .WHERE(.ID_Origen.EN(oCli_X_NET_List.Fn.DistinctValues(Function(rv) rv.ID_Cliente), 1))
            oData.AddUpdate(.ReturnMe)
        End With

        Return oData.Execute(True, macroTexto:=sErrors)

    End Function

    ''' <summary>
    ''' Adds the Zonas table and Clientes.ID_Zona, copies the visible zones from the origin keeping
    ''' their ids, then sets each client's zone.
    ''' </summary>
    Private Function Upd_20() As Boolean
        Dim oZonasNET As Zonas_NET_List
        Dim sSQLZonas As String
        Dim oCliesNET As Clientes_NET_List
        Dim oData As EvnevioDatos.cDataList
        Dim oCliSQL As ClientesSQL
        Dim bOK As Boolean

        If Me.AddTabla("Zonas") = False Then
            Return False
        End If

        If Me.AddField("Clientes", "ID_Zona") = False Then
            Return False
        End If

        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        'ahora no pueden ejecutar la app porque esta cerrandose

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                              "SQL Server",
                                              xAppVars.cSERVER_ORIGEN_USER,
                                              xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()


        oZonasNET = New Zonas_NET_List
        With oZonasNET.SQL
            .SELEC(.evnevioID, .Activo, .Nombre)
            ' Zones with no delegation, or with the delegation in the local config, are selected.
            .WHERE_OR(.ID_Delegacion.IGUAL_NULL,
                      .ID_Delegacion.IGUAL(Me.VarsGloblales.oConfig.rvConfig.ID_Delegacion))
            ' The zone query is kept as SQL text and not run here. It is embedded in the local
            ' INSERT ... SELECT below, so the remote rows are read when that batch executes.
            sSQLZonas = .GetSQL(True, , , True)
        End With


        oCliesNET = New Clientes_NET_List
        With oCliesNET.SQL
            .ID_EmpresaActualClientesX = Me.VarsGloblales.oConfig.rvConfig.ID_Empresa

            .SELEC(.evnevioID, .ID_Zona)
            .WHERE(.ID_Zona.ISNOTEMPTY)
        End With

        ' Only the client list is read now. The linked server stays attached because the zone
        ' insert still has to read through it.
        If oCliesNET.Execute() = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If

        '--------------

        oData = New EvnevioDatos.cDataList
        ' IDENTITY_INSERT lets the remote zone ids be inserted as the local evnevioID, so client
        ' ID_Zona values point to the same zones. SQL Server allows it on only one table per
        ' session, so it is switched off again afterwards.
        oData.AddUpdate("SET IDENTITY_INSERT Zonas ON;")
        With New ZonasSQL
            oData.AddUpdate(.INSERT_SELECT(sSQLZonas, .evnevioID, .Activo, .Nombre))
        End With
        oData.AddUpdate("SET IDENTITY_INSERT Zonas OFF;")

        oCliSQL = New ClientesSQL

        For Each oCliNETRow In oCliesNET
            With oCliSQL
                .UPDATE(.ID_Zona.SET_VALUE(oCliNETRow.ID_Zona))
                .WHERE(.ID_Origen.IGUAL(oCliNETRow.evnevioID))
                Call oData.AddUpdate(.ReturnMe)
            End With
        Next

        ' The linked server is dropped only after the batch runs, since the INSERT_SELECT reads
        ' the remote zones in that same batch, and it is dropped whatever the batch result.
        bOK = oData.Execute()

        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)

        Return bOK

    End Function

    ''' <summary>
    ''' Adds Vencimientos.TipoDocOrigen and fills it from the type of each remote Efectos row's
    ''' source document. It also sets the DtoEurosXUd column option in Config when this tablet's
    ''' remote PDA record has that bit.
    ''' </summary>
    Private Function Upd_21() As Boolean
        Dim osTipos As List(Of Integer)
        Dim oData As EvnevioDatos.cDataList
        Dim oEfecsNET As Efectos_NET_List
        Dim oPDARow As PDAs_NET_Row
        Dim bOK As Boolean
        Dim oVenSQL As VencimientosSQL
        Dim sErrors As String

        If Me.AddField("Vencimientos", "TipoDocOrigen") = False Then
            Return False
        End If

        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        oVenSQL = New VencimientosSQL
        With oVenSQL
            .SELECT_DISTINCT(.ID_Origen)
            .WHERE(.ID_DocOrigen.ISNOTEMPTY, .Flags.BIT_INACTIVO(1))
        End With

        ' Uses the same due-date filter as Upd_17 and runs it locally, before the linked server is
        ' attached.
        osTipos = oApp.DatabaseAccess.ReturnLstInt(oVenSQL.GetSQL(True))
        oVenSQL = Nothing

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        'conectamos y leemos
        Call oApp.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual,
                                          "SQL Server",
                                          xAppVars.cSERVER_ORIGEN_USER,
                                          xAppVars.cSERVER_ORIGEN_PASSWORD)

        Call Me.VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        oData = New EvnevioDatos.cDataList
        oEfecsNET = Nothing
        ' The Efectos select is queued only when there are due dates to fill, so oEfecsNET stays
        ' Nothing otherwise and is used below only under the same test.
        If osTipos.Count > 0 Then
            oEfecsNET = New Efectos_NET_List
            With oEfecsNET.SQL
                .SELEC(.evnevioID, .DocCli_Origen.Tipo)
                .WHERE(.evnevioID.EN(osTipos, 1))
            End With
            oData.AddSelect(oEfecsNET)
        End If

        With New PDAs_NET_SQL
            .SELECT_TOP(1, .AreasVenta.ColumnasExtra)
            ' The tablet is found by its identifier with every hyphen removed, so an identifier
            ' such as AB-12-CD is looked up as AB12CD, and only the first matching PDA row is
            ' read.
            .WHERE(.Clave.IGUAL(xAppVars.cIdentificadorTablet.Replace("-", "")))
            oData.AddSelect(.ReturnMe, New PDAs_NET_Row, "Tablet")
        End With

        If oData.Execute(True, macroTexto:=sErrors) = False Then
            Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)
            Return False
        End If

        Call oApp.DatabaseAccess.DropLinkedServer(xAppVars.NombreServidorActual)

        oPDARow = oData.GetRow("Tablet")

        ' Without a PDA row for this tablet the routine fails after the linked server has already
        ' been dropped.
        If oPDARow Is Nothing Then
            Return False
        End If

        ' bOK records whether any update was queued, so the batch and the config reread run only
        ' when there is something to write.
        bOK = False
        oData.Clear()

        If osTipos.Count > 0 Then
            bOK = True
            oVenSQL = New VencimientosSQL
            For Each oEfecNETRow In oEfecsNET
                With oVenSQL
                    .UPDATE(.TipoDocOrigen.SET_VALUE(CInt(oEfecNETRow.DocCli_Origen.Tipo)))
                    .WHERE(.ID_Origen.IGUAL(oEfecNETRow.evnevioID))
                    oData.AddUpdate(.ReturnMe)
                End With
            Next
        End If

        ' TestBit checks the DtoEurosXUd bit in the remote ColumnasExtra. When it is set,
        ' VerColumnaDtoEurosXUd is set in Opciones_Perfil on every config row with a positive id.
        If oPDARow.AreasVenta.ColumnasExtra.TestBit(cEnums.eAreasVenta_ColumnasExtra.DtoEurosXUd) = True Then
            bOK = True
            With New ConfigSQL
                .UPDATE(.Opciones_Perfil.SET_BITS(CInt(cEnums.eOpciones_Perfil.VerColumnaDtoEurosXUd)))
                .WHERE(.evnevioID.MAYOR(0))
                oData.AddUpdate(.ReturnMe)
            End With
        End If

        If bOK Then
            If oData.Execute(True, macroTexto:=sErrors) = False Then
                Return False
            End If
            ' The config is reread only after a successful write, so values cached in memory match
            ' the updated row.
            Call Me.VarsGloblales.oConfig.Releer(True)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds a single Clientes column and passes the AddField result through.
    ''' </summary>
    Private Function Upd_22() As Boolean
        If Me.AddField("Clientes", "ImportePendiente") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds caducity and stock structures, commits them, refreshes stock from the origin, and then
    ''' rebuilds Familias from the origin's active Perfiles rows.
    ''' </summary>
    Private Function Upd_23() As Boolean
        If Me.AddField("Familias", "GestionCaducidad") = False Then
            Return False
        End If

        If Me.AddTabla("ArtStocks") = False Then
            Return False
        End If
        If Me.AddTabla("DocsXStock") = False Then
            Return False
        End If
        If Me.UpdateFieldType("Clientes", "Opciones") = False Then
            Return False
        End If

        oApp.DatabaseAccess.CommitTrans(Me.GetTransName)
        oApp.DatabaseAccess.BeginTrans(Me.GetTransName, 30)

        'ahora no pueden ejecutar la app porque esta cerrandose

        If Me.VarsGloblales.oApoyo.checkConexion = False Then
            Return False
        End If

        ' A cStock built with True is tried first, and one built with False is tried only if the
        ' first is not connected. The routine fails if neither connects or if ActualizarStock
        ' fails.
        Dim oStockNET As New cStock(True)
        If oStockNET.IsConnected = False Then
            oStockNET = New cStock(False)
        End If
        If oStockNET.IsConnected = False Then
            Return False
        End If
        If oStockNET.ActualizarStock() = False Then
            Return False
        End If

        Dim oData As New EvnevioDatos.cDataList
        Dim oPerfilesNET As New Perfiles_NET_List
        With oPerfilesNET.SQL
            .SELEC(.evnevioID, .Activo, .Nombre, .DecPrecioCompras, .DecPrecioVentas, .DecUdsCompras, .DecUdsVentas,
                 .GestionStock, .GestionCoste, .GestionBarras, .GestionSerie, .GestionLotes, .GestionPartidas, .GestionCaducidad,
                 .Opciones)
            ' Only Perfiles rows whose Activo is empty are copied into Familias.
            .WHERE(.Activo.ISEMPTY)
        End With

        Dim sSQL As String = oPerfilesNET.SQL.GetSQL(True)

        'el insert
        oData.AddUpdate("TRUNCATE TABLE Familias;")
        ' IDENTITY_INSERT keeps the remote profile ids as the local family evnevioID, and it is
        ' switched off again afterwards.
        oData.AddUpdate("SET IDENTITY_INSERT Familias ON;")
        With New FamiliasSQL
            oData.AddUpdate(.INSERT_SELECT(sSQL, .evnevioID, .Activo, .Nombre, .DecPrecioCompras, .DecPrecioVentas, _
                                                        .DecUdsCompras, .DecUdsVentas, _
                                                        .GestionStock, .GestionCoste, .GestionBarras, .GestionSerie, .GestionLotes, .GestionPartidas, .GestionCaducidad,
                                                        .Opciones))
        End With
        oData.AddUpdate("SET IDENTITY_INSERT Familias OFF;")

        Return oData.Execute()

    End Function

    ''' <summary>
    ''' Adds zone-order and location columns and the Ubicaciones table, clears FechaAlta on clients
    ''' that came from the origin, and changes visit client ids from origin ids to local ids.
    ''' </summary>
    Private Function Upd_24() As Boolean
        If Me.AddField("Config", "ZonasClientes") = False Then
            Return False
        End If

        If Me.AddField("Clientes", "OrdenZona") = False Then
            Return False
        End If
        If Me.AddField("Clientes", "ID_Ubicacion") = False Then
            Return False
        End If

        If Me.AddTabla("Ubicaciones") = False Then
            Return False
        End If

        ' The FechaAlta reset covers only clients with an ID_Origen. The command's result is not
        ' checked, and the routine returns True after both commands.
        With New ClientesSQL
            .UPDATE(.FechaAlta.SET_NULL)
            .WHERE(.ID_Origen.ISNOTEMPTY)
            Call oApp.DatabaseAccess.ExecuteCommand(.GetSQL(True), False)
        End With

        'actualizamos la ID_Cliente de las visitas relacionadas
        Dim oVisSQL As New VisitasSQL
        Dim osSQL As String
        ' The subquery is correlated to the visit row through oVisSQL.ID_Cliente. For example a
        ' visit holding 120, with a local client of ID_Origen 120 and evnevioID 8, is set to 8.
        ' Under SQL's rules, a visit with no matching client gets NULL from the subquery.
        With New ClientesSQL
            .SELECT_TOP(1, .evnevioID)
            .WHERE(.ID_Origen.IGUAL(oVisSQL.ID_Cliente))
            osSQL = .GetSQL(False)
        End With
        With New VisitasSQL
            ' Each visit's ID_Cliente is replaced by the local evnevioID of that client. After
            ' this, visits hold local ids, so the statement must only run once.
            .UPDATE(.ID_Cliente.SET_VALUE(.ADD_SQL(osSQL)))
            ' Visits with an empty ID_Cliente are left as they are.
            .WHERE(.ID_Cliente.ISNOTEMPTY)
            Call oApp.DatabaseAccess.ExecuteCommand(.GetSQL(True), False)
        End With

        Return True

    End Function

    ''' <summary>
    ''' Adds NumDocsRiesgo and clears FechaAlta on every client that has an ID_Origen, using the
    ''' same statement as Upd_24.
    ''' </summary>
    Private Function Upd_25() As Boolean
        If Me.AddField("Clientes", "NumDocsRiesgo") = False Then
            Return False
        End If

        'ponemos a cero la tabla de clientes
        With New ClientesSQL
            .UPDATE(.FechaAlta.SET_NULL)
            .WHERE(.ID_Origen.ISNOTEMPTY)
            Call oApp.DatabaseAccess.ExecuteCommand(.GetSQL(True), False)
        End With

        Return True

    End Function

    ''' <summary>
    ''' Retypes the Opciones column of the Familias table that Upd_23 rebuilt.
    ''' </summary>
    Private Function Upd_26() As Boolean
        If Me.UpdateFieldType("Familias", "Opciones") = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Does nothing and reports success, so the final list entry only carries the
    ''' dFechaUltimaActualizacion timestamp and number 0.
    ''' </summary>
    Private Function Upd_1000() As Boolean

        Return True
    End Function

End Class
