' Sends data captured on the tablet to the remote server's import tables, then deletes or flags
' locally what was sent. Exportar opens the remote connection, trying the current server name
' first and the public IP after the user agrees. It then starts a transaction named "Exportacion"
' on both the local and remote connections and runs the steps in a fixed order: load pending
' documents, send new clients, write document headers, lines and payments, verify them, clean up
' locally, and export visit reports as PDF files. ExportarClientes fills dicNuevosClientes, which
' GuardarDoc and ExportarVisitas later read, so clients must be sent before documents and visits.
' dlDatos queues local statements and dlDatosOrigen queues remote ones, and each step clears them
' before reuse.
Imports EvnevioDatos
Imports ClasesBase
Imports TabletTPV.cEnums
Imports EvnevioCtls

Public Class cExportacion
    Implements IDisposable

    ''' <summary>
    ''' Set by the first Dispose call. Later calls see it and skip the disposing branch.
    ''' </summary>
    Private lDisposed As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing branch holds no cleanup, so Dispose only records that it ran.
    ''' </summary>
    Protected Overridable Sub Dispose(lDisposing As Boolean)
        If Not Me.lDisposed Then
            If lDisposing Then

            End If
        End If
        Me.lDisposed = True
    End Sub

    ''' <summary>
    ''' Pending documents with their lines, articles and payments. CargarDocumentos loads it. Its
    ''' Count chooses the branch in Exportar, and GuardarDocumentos writes each row's ID_DocDestino
    ''' back into it.
    ''' </summary>
    Protected tvDocs As DocsList
    ''' <summary>
    ''' Batch for statements with no ADOactual assigned here. dlDatosOrigen, by contrast, is pointed
    ''' at oADOorigen.
    ''' </summary>
    Protected dlDatos As cDataList
    ''' <summary>
    ''' The next four wrappers get their table names in the constructor. sqlBlobs is pointed at
    ''' oADOorigen only inside ExportarVisitas.
    ''' </summary>
    Dim sqlDataImp As Data_Imp_O_SQL
    Dim sqlDataImpX As Data_ImpX_O_SQL
    Dim sqlDataImpClientes As Data_Imp_Clientes_O_SQL
    Protected sqlBlobs As AppBlobs_O_SQL

    ''' <summary>
    ''' Highest evnevioID in Data_Imp before this run's inserts. ComprobarDocumentos reads only
    ''' lines whose ID_Data_Imp is above it, so lines from earlier exports are not counted.
    ''' </summary>
    Dim nMaxEvnevioIDCreado As Integer

    ''' <summary>
    ''' Maps a local client evnevioID to the id the server returns for that client's
    ''' Data_Imp_Clientes insert. It is keyed once per exported new client.
    ''' </summary>
    Protected dicNuevosClientes As Dictionary(Of Integer, Integer)

    Protected oADOorigen As cADO
    Protected dlDatosOrigen As cDataList
    ''' <summary>
    ''' Cutoff date for keeping documents as history. It stays at 1/1/1753, the SQL Server datetime
    ''' minimum, unless nDiasHistoricos is positive.
    ''' </summary>
    Protected dFechaHistoricos As Date = #1/1/1753#
    ''' <summary>
    ''' Number of visits turned into reports. It is reset to 0 when the report folder is missing,
    ''' and the summary message uses it.
    ''' </summary>
    Dim nVisitas As Integer
    ''' <summary>
    ''' New clients skipped because no pending document or visit refers to them.
    ''' </summary>
    Protected nClientesNuevosSinDocumentos As Integer

    Protected oGauge As FrmGauge

    ''' <summary>
    ''' Prepares the remote table mappings and assigns the table names the import wrappers write to.
    ''' </summary>
    Sub New()
        VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

        tvDocs = New DocsList
        dlDatos = New cDataList(Nothing)
        sqlDataImp = New Data_Imp_O_SQL
        sqlDataImpX = New Data_ImpX_O_SQL
        sqlDataImpClientes = New Data_Imp_Clientes_O_SQL
        sqlBlobs = New AppBlobs_O_SQL
        dicNuevosClientes = New Dictionary(Of Integer, Integer)

        sqlDataImp.cTabla = "Data_Imp"
        sqlDataImpX.cTabla = "Data_ImpX"
        sqlDataImpClientes.cTabla = "Data_Imp_Clientes"
        sqlBlobs.cTabla = "AppBlobs"
    End Sub

    ''' <summary>
    ''' Returns False on any failure. Once the transactions are open, step failures go through
    ''' SalirConError, which rolls back both sides.
    ''' </summary>
    Function Exportar() As Boolean
        ' Created before any connection attempt and reset to Nothing on every failed attempt.
        oADOorigen = New cADO(False, Nothing)

        ' First try: register the current server name as a linked server. Only if that fails is
        ' the user offered the public IP.
        If Not PublicGlobalInstances.oADO.AddLinkedServerOld(StructsEvnevio.xAppVars.NombreServidorActual, "SQL Server", StructsEvnevio.xAppVars.cSERVER_ORIGEN_USER, StructsEvnevio.xAppVars.cSERVER_ORIGEN_PASSWORD) Then
            ' If the user declines, the method stops before any transaction has started.
            If Not VarsGloblales.oApoyo.YN_Message("No se ha podido conectar con el servidor utilizando la conexión local." & vbNewLine & "¿Probar con IP pública?") Then : oADOorigen = Nothing : Return False : End If

            If Not PublicGlobalInstances.oADO.AddLinkedServerOld(VarsGloblales.oConfig.rvConfig.IP_Publica, "SQL Server", StructsEvnevio.xAppVars.cSERVER_ORIGEN_USER, StructsEvnevio.xAppVars.cSERVER_ORIGEN_PASSWORD) Then
                VarsGloblales.oApoyo.ShowMessage("No se ha podido conectar con el servidor", FrmMessage.eTipoMensaje.Error)
                oADOorigen = Nothing
                Return False
            End If

            VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

            ' The public-IP connection opens with ReadUncommitted isolation. The branch that uses
            ' the server name opens with ReadCommitted.
            If Not oADOorigen.OpenConexionServer(VarsGloblales.oConfig.rvConfig.IP_Publica, StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA & If(StructsEvnevio.xAppVars.IsVersionNet, "@E", ""), StructsEvnevio.xAppVars.cSERVER_ORIGEN_USER, StructsEvnevio.xAppVars.cSERVER_ORIGEN_PASSWORD, False, True, False, System.Data.IsolationLevel.ReadUncommitted, Nothing) Then
                VarsGloblales.oApoyo.ShowMessage("No se ha podido conectar con el servidor:" & vbNewLine &
                                                 "Error: " & oADOorigen.cLastMsgError &
                                                 "Conexión:" & oADOorigen.cConexion,
                                                 FrmMessage.eTipoMensaje.Error)
                oADOorigen = Nothing
                Return False
            End If
        Else
            VarsGloblales.oAppGlobal.ConfigureTablasRemotas()

            If Not oADOorigen.OpenConexionServer(StructsEvnevio.xAppVars.NombreServidorActual, StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA & If(StructsEvnevio.xAppVars.IsVersionNet, "@E", ""), StructsEvnevio.xAppVars.cSERVER_ORIGEN_USER, StructsEvnevio.xAppVars.cSERVER_ORIGEN_PASSWORD, False, True, False, System.Data.IsolationLevel.ReadCommitted, Nothing) Then
                VarsGloblales.oApoyo.ShowMessage("No se ha podido conectar con el servidor:" & vbNewLine &
                                                 "Error: " & oADOorigen.cLastMsgError &
                                                 "Conexión:" & oADOorigen.cConexion,
                                                 FrmMessage.eTipoMensaje.Error)
                oADOorigen = Nothing
                Return False
            End If
        End If

        If StructsEvnevio.xAppVars.nDiasHistoricos > 0 Then
            ' Keeps nDiasHistoricos days including today. For example, a value of 3 gives today
            ' minus (3 - 1) = 2 days.
            dFechaHistoricos = Date.Today.AddDays(((StructsEvnevio.xAppVars.nDiasHistoricos - 1) * -1))
        End If

        dlDatosOrigen = New cDataList(Nothing)
        dlDatosOrigen.ADOactual = oADOorigen

        ' The local transaction starts first. If the remote one then fails, the local one is
        ' rolled back, so neither is left open.
        If Not PublicGlobalInstances.oADO.BeginTrans("Exportacion", 30, False) Then Return False
        If Not oADOorigen.BeginTrans("Exportacion", 30, False) Then PublicGlobalInstances.oADO.RollBackTrans("Exportacion", False) : Return False

        oGauge = New FrmGauge(7, "Exportación de datos", 0, False)
        oGauge.InformacionDetallada = ""
        oGauge.Show()

        ' Progress values 1 to 6 follow the order of the steps. Any exception is turned into a
        ' SalirConError call.
        Try
            oGauge.Valor = 1
            If Not CargarDocumentos() Then Return SalirConError("Error al cargar documentos")

            oGauge.Valor = 2
            ' Runs after the documents are loaded but before they are saved, because GuardarDoc
            ' looks up new clients in dicNuevosClientes.
            If Not ExportarClientes() Then Return SalirConError("Error al exportar clientes")

            ' With no pending documents, nothing is saved or checked. Instead, old documents
            ' matched by BIT_ACTIVO(1) are purged.
            If tvDocs.Count > 0 Then
                oGauge.Valor = 3
                If Not GuardarDocumentos() Then Return SalirConError("Error al guardar documentos")

                oGauge.Valor = 4
                If Not ComprobarDocumentos() Then Return SalirConError("Error al comprobar documentos")

                oGauge.Valor = 5
                If Not EliminarDocumentos() Then Return SalirConError("Error al eliminar documentos")
            Else
                dlDatos.Clear()
                ' Subquery selecting the ids of documents to purge. When dFechaHistoricos counts
                ' as empty, Nothing is passed in place of the date filter, so only the flag filter
                ' applies.
                Dim cSQLDocs As String = ""

                With tvDocs.SQL
                    .SELEC(.evnevioID)
                    .WHERE(.Flags.BIT_ACTIVO(1),
                           If(Not Empty.IsEmpty(dFechaHistoricos), .Fecha.SOLO_FECHA.MENOR(dFechaHistoricos), Nothing))
                    cSQLDocs = .GetSQL(False, False, False, True)
                End With

                ' Lines are deleted before their headers, because the subquery that picks them
                ' reads the Docs table.
                With New DocsXSQL()
                    .DELETE(.ID_Docs.EN_SQL(cSQLDocs))
                    dlDatos.AddUpdate(.ReturnMe)
                End With

                With tvDocs.SQL
                    .DELETE(.evnevioID.EN_SQL(cSQLDocs))
                    dlDatos.AddUpdate(.ReturnMe)
                End With

                ' Clients sent as new are deleted in the same batch as the document purge.
                BorrarClientesNuevos()

                dlDatos.Execute(True, False, False, True, Nothing, "", "")
            End If

            oGauge.Valor = 6
            ' Visits are exported in both branches, after the document work.
            If Not ExportarVisitas() Then Return SalirConError("Error al exportar visitas")

            'Acabado el proceso
            If Not oADOorigen.CommitTrans("Exportacion", False) Then
                PublicGlobalInstances.oADO.RollBackTrans("Exportacion", False)
                Return SalirConError("No se pudo finalizar la transacción")
            End If

            PublicGlobalInstances.oADO.CommitTrans("Exportacion", False)
            ' Removes the linked server registered under the current server name.
            PublicGlobalInstances.oADO.DropLinkedServer(StructsEvnevio.xAppVars.NombreServidorActual, True)

            oGauge.Close()

            Dim cRes As String = ""

            ' The summary is shown only if at least one document, visit or skipped new client
            ' exists.
            If tvDocs.Count > 0 OrElse nVisitas > 0 OrElse nClientesNuevosSinDocumentos > 0 Then
                cRes = cRes & $"El proceso de exportación ha concluido con éxito."
                cRes = cRes & vbNewLine
                cRes = cRes & vbNewLine
                cRes = cRes & $"Se exportaron: "
                cRes = cRes & vbNewLine
                ' Counts only documents with a positive client or supplier. Each count is
                ' right-aligned in a field 30 characters wide.
                cRes = cRes & $"{tvDocs.SelectRows(Function(rv As DocsRow) (rv.ID_Cliente > 0 OrElse rv.ID_Proveedor > 0), False, False, False, Nothing).Count,30:d} documentos."
                cRes = cRes & vbNewLine
                cRes = cRes & $"{dicNuevosClientes.Count,30:d} nuevos clientes"
                cRes = cRes & vbNewLine
                If nClientesNuevosSinDocumentos > 0 Then
                    cRes = cRes & $"{nClientesNuevosSinDocumentos,30:d} clientes NO EXPORTADOS"
                    cRes = cRes & vbNewLine
                End If
                cRes = cRes & $"{nVisitas,30:d} informes de visitas"
                ' The reminder appears only when clients were sent as new, because those clients
                ' were also deleted locally.
                If dicNuevosClientes.Count > 0 Then
                    cRes = cRes & vbNewLine
                    cRes = cRes & vbNewLine
                    cRes = cRes & "Para que los clientes exportados estén de nuevo disponibles en la aplicación, " &
                                  "complete el proceso de exportación en el programa de gestión y realice una nueva importación de datos."
                End If
            Else
                cRes = cRes & $"No hay datos que exportar."
            End If
            VarsGloblales.oApoyo.ShowMessage(cRes, FrmMessage.eTipoMensaje.Info)

        Catch ex As Exception
            ' Any unexpected error also ends in a rollback of both transactions.
            Return SalirConError(ex.Message.ToString)

        End Try

        Return True
    End Function


    ''' <summary>
    ''' Sends tablet-created clients to Data_Imp_Clientes and records their server ids in
    ''' dicNuevosClientes. Returns False if either batch fails.
    ''' </summary>
    Protected Overridable Function ExportarClientes() As Boolean
        oGauge.InformacionDetallada = "Cargando clientes a exportar"

        dlDatos.Clear()

        Dim clList As New ClientesList
        With clList.SQL
            .SELEC(cSelecs.GetAllCamposSelectClientes(clList.SQL))
            .SELEC(.NombreApellidos,
                   .Provincias.Nombre,
                   .Paises.Nombre)
            ' Clients with ID_Origen 0 have no server counterpart yet.
            .WHERE(.ID_Origen.IGUAL(0))
        End With
        dlDatos.AddSelect(clList, "", False, False, Nothing)

        Dim lstClientesConDocs As IList(Of Integer)
        With New DocsSQL
            .SELECT_DISTINCT(.ID_Cliente)
            ' Uses the same BIT_INACTIVO(1) document filter as CargarDocumentos, so it selects
            ' clients of the documents about to be exported.
            .WHERE(.Flags.BIT_INACTIVO(1))
            dlDatos.AddSelectList("ClientesConDocumentos", .ReturnMe)
        End With
        Dim lstClientesConVisitas As IList(Of Integer)
        With New VisitasSQL
            .SELECT_DISTINCT(.ID_Cliente)
            ' All local visits count, with no filter.
            dlDatos.AddSelectList("ClientesConVisitas", .ReturnMe)
        End With

        If Not dlDatos.Execute(True, False, False, True, Nothing, "", "") Then Return False

        lstClientesConDocs = dlDatos.GetLstInt32("ClientesConDocumentos")
        lstClientesConVisitas = dlDatos.GetLstInt32("ClientesConVisitas")

        ' With no new clients, the client-id lists are still loaded but there is nothing to send.
        If clList.Count = 0 Then Return True

        dlDatosOrigen.Clear()
        oGauge.InformacionDetallada = "Exportando clientes"

        With sqlDataImpClientes
            For Each rv As ClientesRow In clList
                'Si no tiene visitas ni docs no se exporta
                If Not lstClientesConDocs.Contains(rv.evnevioID) AndAlso Not lstClientesConVisitas.Contains(rv.evnevioID) Then
                    nClientesNuevosSinDocumentos += 1
                Else
                    ' Each client gets its own SQL variable; client 12, for example, uses
                    ' @ID_Cliente12. Each optional field below is added only when it is non-empty.
                    .INSERT("@ID_Cliente" & rv.evnevioID,
                            .NIF.SET_VALUE(rv.NIF, False),
                            .Nombre.SET_VALUE(rv.NombreApellidos, False))
                    If Not rv.Direccion.IsNullOrEmpty Then .INSERT(.Direccion.SET_VALUE(rv.Direccion, False))
                    If Not rv.CPostal.IsNullOrEmpty Then .INSERT(.CPostal.SET_VALUE(rv.CPostal, False))
                    If Not rv.Localidad.IsNullOrEmpty Then .INSERT(.Localidad.SET_VALUE(rv.Localidad, False))
                    If Not rv.Provincias.Nombre.IsNullOrEmpty Then .INSERT(.Provincia.SET_VALUE(rv.Provincias.Nombre, False))
                    If Not rv.Paises.Nombre.IsNullOrEmpty Then .INSERT(.Pais.SET_VALUE(rv.Paises.Nombre, False))
                    If Not rv.Telefono1.IsNullOrEmpty Then .INSERT(.Telefono1.SET_VALUE(rv.Telefono1, False))
                    If Not rv.Fax.IsNullOrEmpty Then .INSERT(.Fax.SET_VALUE(rv.Fax, False))

                    ' Each client's script is keyed by its id as text and ends with a SELECT of
                    ' its variable, so the new server id can be read back under that key.
                    dlDatosOrigen.AddSelectObject(rv.evnevioID.ToString, .GetSQL(True, False, False, True) & "SELECT @ID_Cliente" & rv.evnevioID & "; " & vbNewLine)
                End If
            Next
        End With


        ' Runs all queued client inserts on the remote connection, inside the open transaction.
        If Not dlDatosOrigen.Execute(False, False, False, True, Nothing, "", "") Then Return False

        For Each rv As ClientesRow In clList
            ' Only clients with pending documents or visits are recorded. These are the ones deleted
            ' locally and counted as new clients in the summary.
            If Not lstClientesConDocs.Contains(rv.evnevioID) AndAlso Not lstClientesConVisitas.Contains(rv.evnevioID) Then Continue For

            ' GetInt32 returns the id selected by that client's script. GuardarDoc and
            ' ExportarVisitas later substitute this id for the local one.
            dicNuevosClientes.Add(rv.evnevioID, dlDatosOrigen.GetInt32(rv.evnevioID.ToString))
        Next

        Return True
    End Function

    ''' <summary>
    ''' Loads every document matched by BIT_INACTIVO(1), with its lines, articles and payments. It
    ''' also records the current maximum Data_Imp id.
    ''' </summary>
    Protected Overridable Function CargarDocumentos() As Boolean
        dlDatos.Clear()
        dlDatosOrigen.Clear()

        oGauge.InformacionDetallada = "Cargando documentos"

        With tvDocs.SQL
            ' Lines, their articles and payments are loaded as child tables of each document.
            .SELECT_TABLA(.DocsX, .DocsX.Articulos, .Vencimientos)

            .SELEC(cSelecs.GetAllCamposSelectDocs(tvDocs.SQL))
            .SELEC(cSelecs.GetAllCamposSelectDocsX(.DocsX))
            .SELEC(.Clientes.ID_Origen,
                    .Clientes.ID_ComoPago, .Clientes.Clientes_Origen.ID_CuandoPago,
                    .Proveedores.ID_Origen,
                    .Proveedores.ID_ComoPago, .Proveedores.Proveedores_Origen.ID_CuandoPago,
                    .DocsX.Articulos.Barras, .DocsX.Articulos.ID_Origen,
                    .Vencimientos.evnevioID, .Vencimientos.Tipo, .Vencimientos.ID_Docs, .Vencimientos.ID_ComoPago, .Vencimientos.Importe)
            .WHERE(.Flags.BIT_INACTIVO(1))
            ' Sorting by EsComentario before the line id puts comment lines (EsComentario = 1)
            ' after the ordinary lines within each document.
            If StructsEvnevio.xAppVars.lExportarComentariosFinal Then
                .ORDER_BY(.Tipo, .Numero, .DocsX.EsComentario, .DocsX.evnevioID)
            Else
                .ORDER_BY(.Tipo, .Numero, .DocsX.evnevioID)
            End If

            dlDatos.AddSelect(tvDocs, "", False, False, Nothing)
        End With

        With sqlDataImp
            .SELEC(.evnevioID.MAX)
            ' Read directly on the remote connection before anything is inserted. A non-zero
            ' nLastError aborts the run.
            nMaxEvnevioIDCreado = oADOorigen.ReturnSQLInt(.GetSQL(True, False, False, True), False)
            If oADOorigen.nLastError <> 0 Then Return False
        End With


        ' The document query queued above runs only here.
        Return dlDatos.Execute(False, False, False, True, Nothing, "", "")
    End Function

    ''' <summary>
    ''' Builds one script per document, runs them all in a single remote batch, then stores each
    ''' returned header id in ID_DocDestino.
    ''' </summary>
    Private Function GuardarDocumentos() As Boolean
        dlDatos.Clear()
        dlDatosOrigen.Clear()
        oGauge.InformacionDetallada = "Exportando documentos"

        Dim nCount As Integer = 0

        For Each rvDoc As DocsRow In tvDocs
            nCount += 1
            ' Updates the progress text every 10 documents, for example at 10, 20 and 30.
            If nCount Mod 10 = 0 Then oGauge.InformacionExtra = $"Preparando documentos ( {nCount} / {tvDocs.Count} )"

            GuardarDoc(rvDoc)
        Next

        oGauge.InformacionExtra = "Exportando documentos"
        If Not dlDatosOrigen.Execute(False, False, False, True, Nothing, "", "") Then Return False

        For Each rvDoc As DocsRow In tvDocs
            ' A document whose script returned no id is left at Nothing. ComprobarDocumentos
            ' treats that as a failed export.
            rvDoc.ID_DocDestino = dlDatosOrigen.GetInt32(rvDoc.evnevioID.ToString)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Queues into dlDatosOrigen one script per document: the header insert, one Data_ImpX insert
    ''' per line and per payment, and a final SELECT of the new header id.
    ''' </summary>
    Protected Overridable Sub GuardarDoc(rvDoc As DocsRow)
        Dim oID_Doc As cSentencia
        Dim nTipoOrigenDoc As Integer
        Dim nID_OrigenDoc As Integer

        Dim dFechaFinValidez As Date = #1/1/1753#
        Dim sbSQL As New Text.StringBuilder

        ' Each document gets its own SQL variable, e.g. document 57 uses @ID_Evnevio57. The
        ' header insert fills it, lines and payments reference it, and the final SELECT returns
        ' it.
        Dim cID_Doc As String = "@ID_Evnevio" & rvDoc.evnevioID
        ' Kept as a cSentencia so that line and payment inserts can set ID_Data_Imp to the
        ' variable itself, not to a literal value.
        oID_Doc = cID_Doc

        nTipoOrigenDoc = 4
        nID_OrigenDoc = StructsEvnevio.xAppVars.nID_Tablet

        ' Base and total come from ValorarDoc over the document's lines. The second argument is
        ' True for supplier documents.
        Dim lstBases As BasesList = VarsGloblales.oApoyo.ValorarDoc(rvDoc.DocsX, rvDoc.ID_Proveedor > 0)
        Dim impBase As Decimal = lstBases.Fn.Sum(Function(rv) rv.BaseImponible, Nothing)
        Dim impTotal As Decimal = lstBases.Fn.Sum(Function(rv) rv.Total, Nothing)

        With sqlDataImp
            'documento en sí
            .INSERT(cID_Doc,
                    .FechaOrigen.SET_VALUE(rvDoc.Fecha, False),
                    .TipoOrigen.SET_VALUE(nTipoOrigenDoc, False),
                    .ID_Origen.SET_VALUE(nID_OrigenDoc, False),
                    .ID_Almacen.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Almacen, False),
                    .ID_Usuario.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Usuario, False),
                    .ID_ComoPago.SET_VALUE(rvDoc.ID_ComoPago, False))
            ' Station, series and subseries are written only when the configuration sets them.
            If VarsGloblales.oConfig.rvConfig.ID_Puesto <> Nothing Then .INSERT(.ID_Puesto.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Puesto, False))
            If VarsGloblales.oConfig.rvConfig.ID_Serie <> Nothing Then .INSERT(.ID_Serie.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Serie, False))
            If VarsGloblales.oConfig.rvConfig.ID_SubSerie > 0 Then .INSERT(.ID_SubSerie.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_SubSerie, False))

            ' Branch for client documents. Only the Presupuesto, Pedido and Factura types map to
            ' DocPro_Tipo; any other type leaves it at 0.
            If rvDoc.ID_Cliente <> Nothing Then
                If rvDoc.Numero > 0 Then .INSERT(.NumeroOrigen.SET_VALUE(rvDoc.Numero, False))

                Dim nTipoDoc As cEnums.eData_Imp_TipoDoc = eData_Imp_TipoDoc.DocumentoCliente
                Dim nDovPro_TipoDoc As Integer = Nothing
                Dim nFlagsImp As Integer = Nothing

                If rvDoc.Tipo = eDocCli_Tipo.Presupuesto Then
                    nDovPro_TipoDoc = eDocCli_Tipo.Presupuesto
                ElseIf rvDoc.Tipo = eDocCli_Tipo.Pedido Then
                    nDovPro_TipoDoc = eDocCli_Tipo.Pedido
                ElseIf rvDoc.Tipo = eDocCli_Tipo.Factura Then
                    nDovPro_TipoDoc = eDocCli_Tipo.Factura
                End If

                .INSERT(.TipoDocumento.SET_VALUE(nTipoDoc, False),
                        .DocPro_Tipo.SET_VALUE(nDovPro_TipoDoc, False),
                        .ID_TarifaArticulos.SET_VALUE(rvDoc.ID_TarifaOrigen, False))
                If nFlagsImp Then .INSERT(.FlagsImp.SET_VALUE(nFlagsImp, False))

                ' Amounts and line count are written only when the base is positive.
                If impBase > 0 Then
                    .INSERT(.BaseImponible.SET_VALUE(impBase, False),
                            .TotalImporte.SET_VALUE(impTotal, False),
                            .NumeroRegistros.SET_VALUE(rvDoc.DocsX.Count, False))
                End If

                'Cliente
                If rvDoc.ID_Cliente > 0 Then
                    If rvDoc.Clientes.ID_Origen > 0 Then
                        .UPDATE(.TipoEmisor.SET_VALUE(eData_Imp_TipoEmisor.Cliente, False), .ID_Emisor.SET_VALUE(rvDoc.Clientes.ID_Origen, False))
                        If rvDoc.Clientes.Clientes_Origen.ID_CuandoPago > 0 Then
                            .UPDATE(.ID_CuandoPago.SET_VALUE(rvDoc.Clientes.Clientes_Origen.ID_CuandoPago, False))
                        End If
                    Else
                        .UPDATE(.TipoEmisor.SET_VALUE(eData_Imp_TipoEmisor.ClienteEnExportacion, False), .ID_Emisor.SET_VALUE(dicNuevosClientes(rvDoc.ID_Cliente), False))
                    End If
                Else
                    .UPDATE(.TipoEmisor.SET_VALUE(eData_Imp_TipoEmisor.Cliente, False))
                End If

                ' Appends the finished header insert to this document's script.
                sbSQL.AppendLine(.GetSQL(True, False, False, True))

            ElseIf rvDoc.ID_Proveedor > 0 Then
                ' Supplier documents always carry TipoEmisor Proveedor and the supplier's
                ' ID_Origen as emitter.
                Dim nTipoDoc As cEnums.eData_Imp_TipoDoc = eData_Imp_TipoDoc.DocumentoProveedor
                Dim nID_EmisorDoc As Integer = eData_Imp_TipoEmisor.Proveedor
                Dim nDovPro_TipoDoc As Integer = Nothing
                Dim nFlagsImp As Integer = Nothing

                If rvDoc.Tipo = eDocPro_Tipo.Pedido Then
                    nDovPro_TipoDoc = eDocPro_Tipo.Pedido
                ElseIf rvDoc.Tipo = eDocPro_Tipo.Albaran Then
                    nDovPro_TipoDoc = eDocPro_Tipo.Albaran
                    ' A delivery note with a TipoAlbaran value gets a validity end 90 days after
                    ' today.
                    If rvDoc.TipoAlbaran <> Nothing Then
                        dFechaFinValidez = Date.Today.AddDays(90)
                    End If
                End If

                .INSERT(.TipoDocumento.SET_VALUE(nTipoDoc, False),
                        .DocPro_Tipo.SET_VALUE(nDovPro_TipoDoc, False),
                        .TipoEmisor.SET_VALUE(nID_EmisorDoc, False),
                        .ID_Emisor.SET_VALUE(rvDoc.Proveedores.ID_Origen, False))
                If rvDoc.TipoAlbaran > 0 Then
                    .INSERT(.DocPro_TipoAlbaran.SET_VALUE(rvDoc.TipoAlbaran, False))
                End If
                ' 1/1/1753 marks "not set", so the column is written only when the date was
                ' assigned above.
                If dFechaFinValidez <> #1/1/1753# Then
                    .INSERT(.FechaFinValidez.SET_VALUE(dFechaFinValidez, False))
                End If
                If nFlagsImp Then .INSERT(.FlagsImp.SET_VALUE(nFlagsImp, False))
                If Not rvDoc.NumeroOrigen.IsNullOrEmpty Then .INSERT(.NumeroOrigen.SET_VALUE(rvDoc.NumeroOrigen, False))
                'Proveedor
                If rvDoc.Proveedores.Proveedores_Origen.ID_CuandoPago > 0 Then
                    .UPDATE(.ID_CuandoPago.SET_VALUE(rvDoc.Proveedores.Proveedores_Origen.ID_CuandoPago, False))
                End If

                If impBase > 0 Then
                    .UPDATE(.BaseImponible.SET_VALUE(impBase, False),
                            .TotalImporte.SET_VALUE(impTotal, False),
                            .NumeroRegistros.SET_VALUE(rvDoc.DocsX.Count, False))
                End If

                sbSQL.AppendLine(.GetSQL(True, False, False, True))
            End If
        End With


        ' Lines and payments go into the same script after the header, so the header variable
        ' already holds its id when they reference it.
        For Each rvD As DocsXRow In rvDoc.DocsX
            GuardarLineaDoc(oID_Doc, rvDoc, rvD, sbSQL)
        Next

        For Each rvD As VencimientosRow In rvDoc.Vencimientos
            GuardarVencimiento(oID_Doc, rvD, sbSQL)
        Next


        ' Keyed by the document id as text. GuardarDocumentos reads this key back to fill
        ' ID_DocDestino.
        dlDatosOrigen.AddSelectObject(rvDoc.evnevioID.ToString, sbSQL.ToString & "SELECT " & oID_Doc.GetSQL())
    End Sub

    ''' <summary>
    ''' Appends one Data_ImpX insert, linked to the header variable, and always returns True.
    ''' Comment lines send only their description, cut to 100 characters. Article lines send each
    ''' numeric field only when it is non-zero.
    ''' </summary>
    Public Function GuardarLineaDoc(oID_Doc As cSentencia, rvDoc As DocsRow, rvDocX As DocsXRow, sbSQL As Text.StringBuilder) As Boolean
        With sqlDataImpX
            .INSERT(.ID_Data_Imp.SET_VALUE(oID_Doc, False))
            If rvDocX.EsComentario = 1 Then
                .INSERT(.TipoOrigen.SET_VALUE(cEnums.eDocX_TipoOrigen.Comentario, False),
                        .Nombre.SET_VALUE(rvDocX.Descripcion.Left(100, False), False))
            Else
                .INSERT(.TipoOrigen.SET_VALUE(cEnums.eDocX_TipoOrigen.Articulo, False),
                        .ID_Origen.SET_VALUE(rvDocX.Articulos.ID_Origen, False),
                        .Barras.SET_VALUE(rvDocX.Articulos.Barras, False),
                        .Comentario.SET_VALUE(rvDocX.Comentario, False))
                If rvDocX.Uds <> 0 Then .INSERT(.Uds.SET_VALUE(rvDocX.Uds, False))
                If rvDocX.UdsRegalo <> 0 Then .INSERT(.UdsRegalo.SET_VALUE(rvDocX.UdsRegalo, False))
                If rvDocX.DtoLinea <> 0 Then .INSERT(.DtoLinea.SET_VALUE(rvDocX.DtoLinea, False))
                If rvDocX.PorcentajeIVA <> 0 Then .INSERT(.PorcentajeIVA.SET_VALUE(rvDocX.PorcentajeIVA, False))
                If rvDocX.PorcentajeRE <> 0 Then .INSERT(.PorcentajeRE.SET_VALUE(rvDocX.PorcentajeRE, False))

                ' The price goes to PrecioCoste for any non-Nothing supplier and to PrecioVenta
                ' only for a positive client. Otherwise no price is sent.
                If rvDoc.ID_Proveedor <> Nothing Then
                    If rvDocX.Precio <> 0 Then .INSERT(.PrecioCoste.SET_VALUE(rvDocX.Precio, False))
                ElseIf rvDoc.ID_Cliente > 0 Then
                    If rvDocX.Precio <> 0 Then .INSERT(.PrecioVenta.SET_VALUE(rvDocX.Precio, False))
                End If
            End If

            sbSQL.AppendLine(.GetSQL(True, False, False, True))
        End With

        Return True
    End Function

    ''' <summary>
    ''' Payments are stored in Data_ImpX as TipoContenido Pago rows. That is why ComprobarDocumentos
    ''' counts them together with the lines.
    ''' </summary>
    Private Sub GuardarVencimiento(oID_Doc As cSentencia, rvVencimiento As VencimientosRow, sbSQL As Text.StringBuilder)
        With sqlDataImpX
            .INSERT(.ID_Data_Imp.SET_VALUE(oID_Doc, False),
                    .TipoContenido.SET_VALUE(cEnums.eData_Imp_X_TipoContenido.Pago, False),
                    .ImportePago.SET_VALUE(rvVencimiento.Importe, False),
                    .ID_ComoPago.SET_VALUE(rvVencimiento.ID_ComoPago, False))

            sbSQL.AppendLine(.GetSQL(True, False, False, True))
        End With
    End Sub

    ''' <summary>
    ''' Counts the remote Data_ImpX rows and sums their Uds per header, then compares the results
    ''' with each local document. Returns False and shows a message on the first mismatch.
    ''' </summary>
    Protected Overridable Function ComprobarDocumentos() As Boolean
        dlDatosOrigen.Clear()

        Dim lstDocs As New Data_ImpX_O_List
        With sqlDataImpX
            ' COUNT(*) includes payment rows. SUM ignores the Uds that payment inserts never set,
            ' so only line units add up.
            .SELEC(.COUNT.AS_ALIAS("Paginas"), .Uds.SUM.AS_ALIAS("Uds"), .ID_Data_Imp)
            If nMaxEvnevioIDCreado > 0 Then
                .WHERE(.ID_Data_Imp.MAYOR(nMaxEvnevioIDCreado))
            End If
            .GROUP_BY(.ID_Data_Imp)
            dlDatosOrigen.AddSelect(sqlDataImpX, lstDocs, "", False, False, Nothing)
        End With
        dlDatosOrigen.Execute(True, False, False, True, Nothing, "", "")

        For Each rvD As DocsRow In tvDocs
            ' Every document must have received a header id, including documents with no lines.
            If rvD.ID_DocDestino = Nothing Then
                VarsGloblales.oApoyo.ShowMessage("No se han podido  exportar todos los documentos. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If
            ' Documents without lines are not checked further, even if they have payments.
            If rvD.DocsX.Count = 0 Then Continue For

            Dim rvLst As Data_ImpX_O_Row = lstDocs.SelectRow(Function(rv) rv.ID_Data_Imp = rvD.ID_DocDestino, Nothing, Nothing)
            If rvLst Is Nothing Then
                VarsGloblales.oApoyo.ShowMessage("No se han podido  exportar todas las líneas de los documentos. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If

            ' For example, 3 lines and 1 payment must give 4 rows for that header.
            If rvLst.Paginas <> rvD.DocsX.Count + rvD.Vencimientos.Count Then
                VarsGloblales.oApoyo.ShowMessage("Faltan líneas en algun documento. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If
            ' Compares the remote unit total with the sum of the local lines' Uds.
            If rvLst.Uds <> rvD.DocsX.Fn.Sum(Function(rv) rv.Uds, Nothing) Then
                VarsGloblales.oApoyo.ShowMessage("Se han corrompido los datos de algun documento. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>Adds to dlDatos the local deletion of the clients sent to the server as new (dicNuevosClientes).</summary>
    Private Sub BorrarClientesNuevos()
        If dicNuevosClientes.Count > 0 Then
            With New ClientesSQL
                .DELETE(.evnevioID.EN(dicNuevosClientes.Keys.ToList, 1))
                dlDatos.AddUpdate(.ReturnMe)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Queues all local cleanup after a successful export and runs it as one batch. Without a
    ''' cutoff date every line and document is deleted. With a cutoff, old documents or those with a
    ''' negative client are deleted, and newer ones are kept and flagged as Exportado.
    ''' </summary>
    Private Function EliminarDocumentos() As Boolean
        oGauge.InformacionDetallada = "Eliminando documentos exportados"

        dlDatos.Clear()

        BorrarClientesNuevos()

        Dim cSQLDocsNoHistoricoBorrar As String = ""
        Dim cSQLDocsHistoricoModificar As String = ""
        With New DocsSQL
            ' Both id subqueries are built only when a cutoff exists. Otherwise they stay empty
            ' and go unused.
            If Empty.IsNotEmpty(dFechaHistoricos) Then
                .SELEC(.evnevioID)
                .WHERE(.O(.Fecha.MENOR(dFechaHistoricos),
                          .ID_Cliente.MENOR(0)))
                cSQLDocsNoHistoricoBorrar = .GetSQL(True, False, False, True)

                .SELEC(.evnevioID)
                .WHERE(.Fecha.MAYOR_IGUAL(dFechaHistoricos))
                cSQLDocsHistoricoModificar = .GetSQL(True, False, False, True)
            End If
        End With

        With New DocsXSQL()
            If Empty.IsEmpty(dFechaHistoricos) Then
                .DELETE(.evnevioID.MAYOR(0))
            Else
                .DELETE(.ID_Docs.EN_SQL(cSQLDocsNoHistoricoBorrar))
                dlDatos.AddUpdate(.ReturnMe)

                ' Lines of kept documents are flagged as Exportado when lContenidoHistoricoDocs is
                ' set. Otherwise lines lacking the Exportado bit are deleted.
                If StructsEvnevio.xAppVars.lContenidoHistoricoDocs Then
                    .UPDATE(.Flags.SET_BITS(cEnums.eDocsX_Flags.Exportado))
                    .WHERE(.ID_Docs.EN_SQL(cSQLDocsHistoricoModificar))
                Else
                    .DELETE(.Flags.BIT_INACTIVO(cEnums.eDocsX_Flags.Exportado))
                End If
            End If
            dlDatos.AddUpdate(.ReturnMe)
        End With

        With New DocsSQL()
            If Empty.IsEmpty(dFechaHistoricos) Then
                .DELETE(.evnevioID.MAYOR(0))
            Else
                .DELETE(.evnevioID.EN_SQL(cSQLDocsNoHistoricoBorrar))
                dlDatos.AddUpdate(.ReturnMe)

                ' Kept documents get the Exportado flag instead of being deleted.
                .UPDATE(.Flags.SET_BITS(cEnums.eDocs_Flags.Exportado))
                .WHERE(.evnevioID.EN_SQL(cSQLDocsHistoricoModificar))
            End If

            dlDatos.AddUpdate(.ReturnMe)
        End With

        ' Payments are queued into the same dlDatos batch, which runs once at the end.
        If Not EliminarVencimientos() Then Return False

        Return dlDatos.Execute(False, False, False, True, Nothing, "", "")
    End Function

    ''' <summary>Queued after the documents' deletion: what becomes of the local payments. False on a failure.</summary>
    Protected Overridable Function EliminarVencimientos() As Boolean
        ' Deletes every local payment, whatever the cutoff date.
        With New VencimientosSQL()
            .DELETE(.evnevioID.MAYOR(0))
            dlDatos.AddUpdate(.ReturnMe)
        End With
        Return True
    End Function

    ''' <summary>
    ''' For each local visit, renders a PDF from the report template into a folder named after the
    ''' visit date. It then records the file path as a remote AppBlobs row linked to the client, and
    ''' finally deletes the exported visits locally.
    ''' </summary>
    Private Function ExportarVisitas() As Boolean
        Dim cCopiaDOCs As String = VarsGloblales.oConfig.rvConfig.RutaDocVisitas

        oGauge.InformacionDetallada = "Cargando información de visitas"

        dlDatos.Clear()
        Dim lstVisitas As New VisitasList
        With lstVisitas.SQL
            .SELEC(cSelecs.GetAllCamposSelectVisitas(lstVisitas.SQL))
            .SELEC(.Clientes.NombreApellidos, .Clientes.ID_Origen)
            .ORDER_BY(.Fecha.DESC)
            dlDatos.AddSelect(lstVisitas, "", False, False, Nothing)
        End With
        Dim lstEmpresa As New NombresList
        With lstEmpresa.SQL
            .SELEC(.Nombre, .Apellidos, .Direccion, .Movil, .Telefono1, .Telefono2, .Email1, .Email2, .Fax, .CPostal, .Localidad, .LocalidadAux, .NIF, .NombreApellidos, .Web, .Paises.Nombre, .Provincias.Nombre)
            .WHERE(.TipoFicha.IGUAL(cEnums.eNombres_TipoFicha.NuestraEmpresa))
            dlDatos.AddSelect(lstEmpresa, "", False, False, Nothing)
        End With
        Dim lstLogos As New AppBlobsList
        With lstLogos.SQL
            .SELEC(cSelecs.GetAllCamposSelectAppBlobs(lstLogos.SQL))
            .WHERE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa))
            dlDatos.AddSelect(lstLogos, "", False, False, Nothing)
        End With
        ' Loads visits, the company record and the logo blobs in one local batch.
        dlDatos.Execute(True, False, False, True, Nothing, "", "")


        dlDatosOrigen.Clear()

        nVisitas = lstVisitas.Count
        ' With no visits, nothing is written and the result is still True.
        If nVisitas = 0 Then Return True


        Dim nPagina As Integer = 1

        ' A missing report folder does not abort the export. It shows an error, reports 0 visits
        ' and leaves the visits in place.
        If Not System.IO.Directory.Exists(cCopiaDOCs) Then
            VarsGloblales.oApoyo.ShowMessage($"No se encuentra el directorio '{cCopiaDOCs}' donde se deben exportar los informes de vistas",
                                         FrmMessage.eTipoMensaje.Error)
            nVisitas = 0
            Return True
        End If

        Dim cDocTemplate As String = StructsEvnevio.xAppVars.cDocVistaClienteFile & ".repx"
        ' A missing template does abort the export, through SalirConError in Exportar.
        If Not System.IO.File.Exists(cDocTemplate) Then
            VarsGloblales.oApoyo.ShowMessage("No se ha encontrado el modelo para el documento",
                                         FrmMessage.eTipoMensaje.Error)
            Return False
        End If


        For Each rvLv As VisitasRow In lstVisitas
            oGauge.InformacionDetallada = $"Exportando informes de visitas ({nPagina}/{lstVisitas.Count})"

            ' The folder name is the visit date as yyyy_MM_dd, with the year padded to 4 digits
            ' and the month and day to 2.
            Dim cRutaCliente = $"{cCopiaDOCs}\{rvLv.Fecha.Year:d4}_{rvLv.Fecha.Month:d2}_{rvLv.Fecha.Day:d2}"
            If Not System.IO.Directory.Exists(cRutaCliente) Then
                System.IO.Directory.CreateDirectory(cRutaCliente)
            End If

            Dim lstConfig As New ConfigList()
            lstConfig.AddAllColumns()
            lstConfig.Add(VarsGloblales.oConfig.rvConfig.Clone)

            ' The report sees a list holding only this one visit, plus the configuration, company
            ' and logo lists.
            Dim lstVisita As VisitasList = lstVisitas.CloneEstructura()
            lstVisita.ImportRow(rvLv)

            Dim oRpt As New cReport
            Dim tpReporte = oRpt.CrearClaseDinamica()

            Dim dicRelaciones As New Dictionary(Of String, IList)
            oRpt.CrearPropiedadDinamica(tpReporte, "Visitas", lstVisita, dicRelaciones)
            oRpt.CrearPropiedadDinamica(tpReporte, "Config", lstConfig, dicRelaciones)
            oRpt.CrearPropiedadDinamica(tpReporte, "Empresa", lstEmpresa, dicRelaciones)
            oRpt.CrearPropiedadDinamica(tpReporte, "Logo", lstLogos, dicRelaciones)

            Dim dsMovs As New ClasesBase.cReportDataSource
            dsMovs.Add(oRpt.GetObjetoDatosDinamico(tpReporte, dicRelaciones))

            ' Every invalid file-name character becomes "_", and the visit id is appended. For
            ' example, client "A/B" with visit 57 gives "A_B_57.pdf"; a null name gives "_57.pdf".
            cRutaCliente = $"{cRutaCliente}\{String.Join("_", If(rvLv.Clientes.NombreApellidos, "").Split(System.IO.Path.GetInvalidFileNameChars()))}_{rvLv.evnevioID}.pdf"

            oRpt.ExportarPDF(dsMovs, cDocTemplate, cRutaCliente)
            oRpt.Dispose()


            Dim nID_Cliente As Integer

            ' A client sent as new in this run is linked through its new server id. Otherwise its
            ' ID_Origen is used.
            If dicNuevosClientes.ContainsKey(rvLv.ID_Cliente) Then
                nID_Cliente = dicNuevosClientes(rvLv.ID_Cliente)
            Else
                nID_Cliente = rvLv.Clientes.ID_Origen
            End If

            With sqlBlobs
                sqlBlobs.ADOActual = oADOorigen
                ' INSERT_EXECUTE runs immediately on the remote connection and returns the new row
                ' id, to which the PDF path is then stored.
                Dim nID As Integer = .INSERT_EXECUTE(.FechaModificacion.SET_VALUE(Date.Now, False), .Nombre.SET_VALUE("Visita a " & rvLv.Clientes.NombreApellidos & " día " & rvLv.Fecha.ToShortDateString, False),
                                          .ID_Origen.SET_VALUE(nID_Cliente, False), .TipoOrigen.SET_VALUE(cEnums.eAppBlobs_TipoOrigen_O.DocCli_DocumentoPDF, False),
                                          .TipoRecurso.SET_VALUE(cEnums.eAppBlobs_TipoRecurso.RutaFichero, False))
                ' The blob stores the file path, not the PDF contents, encoded with the system
                ' default encoding.
                .Recurso.STORE_BYTES(System.Text.Encoding.Default.GetBytes(cRutaCliente), nID, oADOorigen, True, False, "")
            End With

            nPagina += 1
        Next

        If Not dlDatos.Execute(True, False, False, True, Nothing, "", "") Then Return False

        oGauge.InformacionDetallada = "Borrando información de visitas exportadas"
        With lstVisitas.SQL
            ' Deletes locally every visit that was exported, and runs the delete immediately.
            .DELETE(.evnevioID.EN(lstVisitas.Fn.DistinctValues(Function(rv) rv.evnevioID), 1))
            .ExecuteUpdate()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Closes the progress form, rolls back both transactions, drops the linked server and shows
    ''' the reason. It returns False, so callers can write Return SalirConError(...).
    ''' </summary>
    Private Function SalirConError(cError As String) As Boolean
        oGauge.Close()
        PublicGlobalInstances.oADO.RollBackTrans("Exportacion", False)
        oADOorigen.RollBackTrans("Exportacion", False)
        PublicGlobalInstances.oADO.DropLinkedServer(StructsEvnevio.xAppVars.NombreServidorActual, True)
        VarsGloblales.oApoyo.ShowMessage("No se ha podido completar la exportación: " & cError, FrmMessage.eTipoMensaje.Error)
        Return False
    End Function
End Class
