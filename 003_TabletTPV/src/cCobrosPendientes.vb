' Refreshes the tablet's local table of pending collections (Vencimientos) from the company's
' server and returns one client's refreshed rows to the caller. ComprobarCobrosPendientes is the
' entry point. It checks the connection, registers a linked server, opens a local transaction and
' a remote connection, and then calls ActualizarCobrosPendientes. That function reads open client
' due-date effects from the server, resets and recomputes client pending amounts, and rewrites the
' local rows. The IDs of rows it inserts come back in lstNuevos and are flagged on the server
' before the local transaction is committed or rolled back. The two shared functions map the
' display setting to document types for filtering rows.
Imports EvnevioDatos
Imports ClasesBase

Public Class cCobrosPendientes
    Public Sub New()
        ' Each instance configures the remote tables when created, so ComprobarCobrosPendientes
        ' triggers ConfigureTablasRemotas twice: once directly and once through the New
        ' cCobrosPendientes it builds.
        oAppGlobal.ConfigureTablasRemotas()
    End Sub
    ''' <summary>
    ''' Rellena la TABLA DE COBROS PENDIENTES con los vencimientos NUEVOS en el servidor, actualizando los IMPORTES PENDIENTES DE LOS CLIENTES
    ''' </summary>
    Public Function ActualizarCobrosPendientes(ByVal oADORemoto As cADO, ByRef lstNuevos As List(Of Integer), Optional ByVal nID_Cliente As Integer = 0) As Boolean
        Dim sSQLEfectosExistentes$ = ""
        ' The subquery text lists the IDs already recorded as ID_Existente in the Efectos table of
        ' the server's company database, and both effect queries below exclude any effect whose ID
        ' appears in it.
        With New Efectos_NET_SQL 'Sacamos los efectos YA EXISTENTES que debemos evitar
            .cTabla = xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@X.dbo.Efectos"
            .SELECT_DISTINCT(.ID_Existente)
            .WHERE(.ID_Existente.ISNOTEMPTY)
            sSQLEfectosExistentes = .GetSQL
        End With

        Dim oDL As New cDataList
        Dim oEfectos As New Efectos_NET_List
        Dim lstClientesFiltro As List(Of Integer) = Nothing
        With oEfectos.SQL
            .cTabla = "Efectos"
            .DocCli_Origen.cTabla = "Doccli"
            .Efectos_Padre.cTabla = "Efectos"
            .MetodosPago.cTabla = "MetodosPago"
            ' These selected columns become the fields of the local Vencimientos rows written at
            ' the end.
            .SELEC(.evnevioID, .Concepto, .Importe, .ID_Quien, .ID_Origen, .ID_ComoPago, .Estado, .ID_Padre, .DocCli_Origen.FechaOrigen, .DocCli_Origen.Tipo)

            ' The filters keep client due-date effects with EstadoReal 1 that are in no
            ' remittance. Their payment method must have the CobrosPendientesPDA option bit set
            ' and belong to company 0 or the configured company. Their origin must be a ticket,
            ' invoice or delivery note that is not invoiced.
            .WHERE(.TipoQuien.IGUAL(eEfectos_TipoQuien.Clientes))
            .WHERE(.EstadoReal.IGUAL(1))
            .WHERE(.ID_Remesa.IGUAL(0))
            .WHERE(.TipoOperacion.IGUAL(eEfectos_TipoOperacion.Vencimiento))
            .WHERE(.evnevioID.NO_EN_SQL(sSQLEfectosExistentes))
            .WHERE(.MetodosPago.Opciones.BIT_ACTIVO(eMetodosOpciones.CobrosPendientesPDA))
            .WHERE(.DocCli_Origen.Tipo.EN({cEnums.eDocCli_Tipo.Ticket, cEnums.eDocCli_Tipo.Factura, cEnums.eDocCli_Tipo.Albaran}))
            .WHERE(.MetodosPago.ID_Empresa.EN({0, oConfig.rvConfig.ID_Empresa}))
            'que no esté facturado
            .WHERE(.DocCli_Origen.ID_Facturado.ISEMPTY)
            ' With no client given, the client IDs allowed by the current client filter restrict
            ' the effects, and an empty filter result adds no restriction, so every client's
            ' effects are read. When a client is given, lstClientesFiltro stays Nothing, and the
            ' second query only reads it in the matching branch.
            If nID_Cliente = 0 Then
                'Cuando se seleccione un determinado cliente, no condicionamos según los clientes que cumplen el filtro
                Dim oClientesSQL As New ClientesSQL
                With oClientesSQL
                    .SELECT_DISTINCT(.ID_Origen)
                    cSelecs.AddFiltroNETClientes(oClientesSQL)
                    lstClientesFiltro = PublicGlobalInstances.DatabaseAccess.ReturnLstInt(.GetSQL)
                End With
                If lstClientesFiltro.Count > 0 Then .WHERE(.ID_Quien.EN(lstClientesFiltro))
            Else
                .WHERE(.ID_Quien.IGUAL(nID_Cliente))
            End If

        End With

        ' A failed remote read returns False before anything is queued, so neither client amounts
        ' nor local rows change.
        If oEfectos.Execute(oADO:=oADORemoto) Then
            ' The clients refreshed (every client with a positive id, or only the one given) have
            ' their pending amount cleared. Amounts are filled back in below only when
            ' lDeudasTotales is set.
            With New ClientesSQL 'Actualizamos los valores del pendiente de todos los clientes (o solo del indicado) a CERO
                .UPDATE(.ImportePendiente.SET_NULL)
                .WHERE(.evnevioID.MAYOR(0))
                If nID_Cliente > 0 Then .WHERE(.ID_Origen.IGUAL(nID_Cliente))
                oDL.AddUpdate(.ReturnMe)
            End With

            ' With lDeudasTotales, the same SQL object is rebuilt to sum Importe per client over
            ' effects matching the same filters, except that the payment-method bit must be
            ' inactive. For example, a client with effects of 10 and 15 under such methods gets
            ' ImportePendiente 25, while clients with no such effects keep the null set above.
            If xAppVars.lDeudasTotales Then
                With oEfectos.SQL
                    .cTabla = "Efectos"
                    .DocCli_Origen.cTabla = "Doccli"
                    .Efectos_Padre.cTabla = "Efectos"
                    .MetodosPago.cTabla = "MetodosPago"
                    .SELEC(.ID_Quien, .Importe.SUM)

                    .WHERE(.TipoQuien.IGUAL(eEfectos_TipoQuien.Clientes))
                    .WHERE(.EstadoReal.IGUAL(1))
                    .WHERE(.ID_Remesa.IGUAL(0))
                    .WHERE(.TipoOperacion.IGUAL(eEfectos_TipoOperacion.Vencimiento))
                    .WHERE(.evnevioID.NO_EN_SQL(sSQLEfectosExistentes))
                    .WHERE(.MetodosPago.Opciones.BIT_INACTIVO(eMetodosOpciones.CobrosPendientesPDA))
                    .WHERE(.DocCli_Origen.Tipo.EN({cEnums.eDocCli_Tipo.Ticket, cEnums.eDocCli_Tipo.Factura, cEnums.eDocCli_Tipo.Albaran}))
                    .WHERE(.MetodosPago.ID_Empresa.EN({0, oConfig.rvConfig.ID_Empresa}))
                    'que no esté facturado
                    .WHERE(.DocCli_Origen.ID_Facturado.ISEMPTY)
                    If nID_Cliente = 0 Then
                        If lstClientesFiltro.Count > 0 Then .WHERE(.ID_Quien.EN(lstClientesFiltro))
                    Else
                        .WHERE(.ID_Quien.IGUAL(nID_Cliente))
                    End If
                    .GROUP_BY(.ID_Quien)

                End With

                Dim dicDeudasTotalesCli As Dictionary(Of Integer, Decimal) = oADORemoto.ReturnDic(Of Integer, Decimal)(oEfectos.SQL.GetSQL)
                If dicDeudasTotalesCli.Count > 0 Then
                    With New ClientesSQL
                        For Each oKey In dicDeudasTotalesCli
                            .UPDATE(.ImportePendiente.SET_VALUE(oKey.Value))
                            .WHERE(.ID_Origen.IGUAL(oKey.Key))
                            oDL.AddUpdate(.ReturnMe)
                        Next
                    End With
                End If
            End If


            ' Client amounts are written in their own batch, and if that batch fails, False is
            ' returned before any local Vencimientos row is touched.
            If Not oDL.Execute Then Return False

            oDL.Clear()

            'en las tablas locales
            With New VencimientosSQL
                ' IDs of local rows without the Inmutable flag are read before the deletes queued
                ' below, and this list decides per effect between updating an existing row and
                ' inserting a new one.
                .SELEC(.ID_Origen)
                .WHERE(.Flags.BIT_INACTIVO(eVencimientos_Flags.Inmutable))
                Dim lstVtosInmutables As List(Of Integer) = PublicGlobalInstances.DatabaseAccess.ReturnLstInt(.GetSQL)

                ' All queued deletes only reach rows without the Inmutable flag. They cover unpaid
                ' rows tied to an origin document, rows whose origin ID is not among the effects
                ' just read (only when any were read), and every row of the given client.
                .DELETE(.ID_DocOrigen.ISNOTEMPTY, .Pagado.IGUAL(eFiltroComboTriState_T10.No), .Flags.BIT_INACTIVO(eVencimientos_Flags.Inmutable))

                If oEfectos.Count > 0 Then
                    .DELETE(.ID_Origen.NO_EN(oEfectos.Fn.DistinctValues(Function(rv) rv.evnevioID).ToList), .Flags.BIT_INACTIVO(eVencimientos_Flags.Inmutable))
                End If

                If nID_Cliente > 0 Then
                    .DELETE(.ID_Quien.IGUAL(nID_Cliente), .Flags.BIT_INACTIVO(eVencimientos_Flags.Inmutable))
                End If
                oDL.AddUpdate(.ReturnMe)

                ' Each effect sets the same fields. One whose ID was in the pre-delete list gets a
                ' WHERE on ID_Origen, becomes an update and keeps its stored ID_ComoPago. Any
                ' other effect also gets ID_ComoPago, is inserted, and has its ID reported through
                ' lstNuevos.
                For Each oEfecto In oEfectos
                    .UPDATE(.Concepto.SET_VALUE(oEfecto.Concepto),
                        .Importe.SET_VALUE(oEfecto.Importe),
                        .ID_Origen.SET_VALUE(oEfecto.evnevioID),
                        .ID_DocOrigen.SET_VALUE(oEfecto.ID_Origen),
                        .Tipo.SET_VALUE(eEfectos_TipoQuien.Clientes),
                        .ID_Quien.SET_VALUE(oEfecto.ID_Quien),
                        .FechaDocOrigen.SET_VALUE(oEfecto.DocCli_Origen.FechaOrigen),
                        .TipoDocOrigen.SET_VALUE(oEfecto.DocCli_Origen.Tipo)
                        )
                    If lstVtosInmutables.Contains(oEfecto.evnevioID) Then
                        'Update
                        .WHERE(.ID_Origen.IGUAL(oEfecto.evnevioID))
                    Else
                        .UPDATE(.ID_ComoPago.SET_VALUE(oEfecto.ID_ComoPago))

                        .INSERT()
                        lstNuevos.Add(oEfecto.evnevioID)
                    End If

                    oDL.AddUpdate(.ReturnMe)
                Next
            End With

            ' The deletes and writes run as one batch after the client amounts, and the function's
            ' result is that batch's success.
            Return oDL.Execute

        Else
            Return False
        End If
    End Function

    ''' <summary>Devuelve la lista que rellenará el propio CLIENTE</summary>
    Public Function ComprobarCobrosPendientes(ByVal nID_Cliente As Integer, Optional ByVal tvCobrosPendientesPrevios As VencimientosList = Nothing) As VencimientosList
        Dim tvCobrosPendientes As VencimientosList

        ' A list passed in is reused and refilled rather than replaced, so the caller's own object
        ' is the one returned.
        If Not tvCobrosPendientesPrevios Is Nothing Then
            'Reutilizamos la lista que ya tenemos
            tvCobrosPendientes = tvCobrosPendientesPrevios
        Else
            tvCobrosPendientes = New VencimientosList
        End If

        Dim bConexionOK As Boolean = False
        Dim sServerToCheck$ = ""
        ' With lNoCobrosTiempoReal set, no connection check is made and bConexionOK stays False.
        ' The method then returns the list as passed or new, with no refresh, no query and no
        ' question to the user.
        If Not xAppVars.lNoCobrosTiempoReal Then
            bConexionOK = oApoyo.checkConexion
            If Not bConexionOK Then
                oApoyo.ShowMessage("Hubo un problema al conectar con el servidor", FrmMessage.eTipoMensaje.Error)
            Else
                sServerToCheck = xAppVars.NombreServidorActual
            End If
        End If

        If Not bConexionOK Then
            If Not xAppVars.lNoCobrosTiempoReal Then
                Dim bSinCobrosPendientes As Boolean
                ' Without a connection, access continues only if the user answers yes and ticks
                ' the option to go on without checks, and in that case the list is returned
                ' without being refreshed or queried.
                If oApoyo.YN_MessageWithChk("Los cobros pendientes de este cliente pueden haber sido modificados en el programa de gestión." & vbNewLine & vbNewLine & "Debería configurar correctamente su IP Pública para poder hacer comprobaciones y actualizar los cobros pendientes en tiempo real antes de hacer la gestión desde el tablet y así evitar posibles conflictos (se podría duplicar la operación, por ejemplo)." & vbNewLine, "Acceder a los cobros pendientes sin hacer comprobaciones", bSinCobrosPendientes) Then
                    If Not bSinCobrosPendientes Then
                        oApoyo.ShowMessage("Ha decidido no acceder a los cobros pendientes del cliente", FrmMessage.eTipoMensaje.Info)
                        Return Nothing
                    End If
                Else
                    oApoyo.ShowMessage("Ha decidido no acceder a los cobros pendientes del cliente", FrmMessage.eTipoMensaje.Info)
                    Return Nothing
                End If
            End If
        Else
            'Comprobamos los efectos en tiempo real y actualizamos
            PublicGlobalInstances.DatabaseAccess.AddLinkedServerOld(xAppVars.NombreServidorActual, "SQL Server", xAppVars.cSERVER_ORIGEN_USER, xAppVars.cSERVER_ORIGEN_PASSWORD)
            oAppGlobal.ConfigureTablasRemotas()

            ' Local writes from the refresh run inside the named transaction ActualizarCobros, and
            ' the linked server registered just above is dropped after commit or rollback,
            ' whatever the outcome.
            PublicGlobalInstances.DatabaseAccess.BeginTrans("ActualizarCobros")

            Dim lstNuevos As New List(Of Integer)
            Dim bExito As Boolean
            Dim oADORemoto As New cADO(False, Nothing)
            ' The remote connection opens on the company database with ReadUncommitted isolation,
            ' and if it cannot open, the transaction is rolled back and an error is shown.
            If Not oADORemoto.OpenConexionServer(sServerToCheck, xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@E", xAppVars.cSERVER_ORIGEN_USER, xAppVars.cSERVER_ORIGEN_PASSWORD, , True, , IsolationLevel.ReadUncommitted) Then
                oADORemoto = Nothing
                bExito = False
            Else
                With New cCobrosPendientes
                    bExito = .ActualizarCobrosPendientes(oADORemoto:=oADORemoto, lstNuevos:=lstNuevos, nID_Cliente:=nID_Cliente)
                End With

                ' Effects just inserted locally get the NoFacturarComisiones option bit set on the
                ' server, and the success of this step is read from nLastError rather than from a
                ' return value.
                If bExito AndAlso lstNuevos.Count > 0 Then
                    'Para que no se asuman
                    With New Efectos_NET_SQL
                        .UPDATE(.Opciones.SET_BITS({eEfectos_Opciones.NoFacturarComisiones}))
                        .WHERE(.evnevioID.EN(lstNuevos))
                        oADORemoto.ExecuteCommand(.GetSQL, True, False)
                    End With
                    bExito = oADORemoto.nLastError = cADO.eSQLError.SQLErrNone
                End If
            End If

            ' The transaction is committed only when both the refresh and the flag update
            ' succeeded. The remote connection is disposed and the linked server dropped in either
            ' case, before any error message.
            If bExito Then
                PublicGlobalInstances.DatabaseAccess.CommitTrans("ActualizarCobros")
            Else
                PublicGlobalInstances.DatabaseAccess.RollBackTrans("ActualizarCobros")
            End If
            If oADORemoto IsNot Nothing Then oADORemoto.Dispose()
            PublicGlobalInstances.DatabaseAccess.DropLinkedServer(sServerToCheck, True)
            If Not bExito Then
                oApoyo.ShowMessage("Se produjo un error al actualizar los cobros pendientes", FrmMessage.eTipoMensaje.Error)
                Return Nothing
            End If

            ' The client's rows without the Inmutable flag are reloaded from the local table,
            ' oldest origin document first, with the payment method's NombreDoc added.
            With tvCobrosPendientes.SQL
                .SELEC(cSelecs.GetAllCamposSelectVencimientos(tvCobrosPendientes.SQL))
                .SELEC(.MetodosPago.NombreDoc)

                .WHERE(.ID_Quien.IGUAL(nID_Cliente))
                .WHERE(.Flags.BIT_INACTIVO(eVencimientos_Flags.Inmutable))
                .ORDER_BY(.FechaDocOrigen)

                tvCobrosPendientes.Execute()

            End With

            ' An empty result still returns the list rather than Nothing, since only the refusal
            ' and error paths return Nothing.
            If tvCobrosPendientes.Count = 0 Then
                oApoyo.ShowMessage("Ya no hay cobros pendientes para este cliente", FrmMessage.eTipoMensaje.Info)
            End If
        End If

        Return tvCobrosPendientes

    End Function

    ''' <summary>
    ''' This maps the display setting to document types. For example, SoloFacturas gives Factura and
    ''' Ticket. An unknown setting gives an empty list.
    ''' </summary>
    Public Shared Function ObtenerTiposCobrosMostrar() As List(Of cEnums.eDocCli_Tipo)
        Dim lstTipos As New List(Of cEnums.eDocCli_Tipo)
        ' The setting is read on every call, so a change to nCobrosPendientesTipoMostrar takes
        ' effect on the next call.
        Select Case xAppVars.nCobrosPendientesTipoMostrar
            Case cEnums.eCobrosPendientes_TipoMostrar.Todos
                lstTipos.Add(cEnums.eDocCli_Tipo.Albaran)
                lstTipos.Add(cEnums.eDocCli_Tipo.Factura)
                lstTipos.Add(cEnums.eDocCli_Tipo.Ticket)
            Case cEnums.eCobrosPendientes_TipoMostrar.SoloAlbaranes
                lstTipos.Add(cEnums.eDocCli_Tipo.Albaran)
            Case cEnums.eCobrosPendientes_TipoMostrar.SoloFacturas
                lstTipos.Add(cEnums.eDocCli_Tipo.Factura)
                lstTipos.Add(cEnums.eDocCli_Tipo.Ticket)
        End Select
        Return lstTipos
    End Function

    ''' <summary>
    ''' True for a pending collection whose origin document type is one of those the display
    ''' setting shows (ObtenerTiposCobrosMostrar); the same test as the pending collections grid.
    ''' </summary>
    Public Shared Function FiltroCobrosPendientes(rv As VencimientosRow) As Boolean
        ' The row's TipoDocOrigen is cast to the document-type enum, and a fresh type list is
        ' built for every row tested, so with an unknown setting no row passes.
        Return ObtenerTiposCobrosMostrar().Contains(CType(rv.TipoDocOrigen, cEnums.eDocCli_Tipo))
    End Function

End Class
