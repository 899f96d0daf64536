Imports EvnevioDatos
Imports ClasesBase
Imports TabletTPV.cEnums
Imports EvnevioCtls

''' <summary>
''' The export of the NET version. cExportacion runs the export (connection to DB_EMPRESA@E, both
''' transactions, gauge, local deletion, visit reports, summary); this class writes what the VB6
''' version sends to Data_Imp straight into the ERP's own tables: new clients into Clientes and
''' ClientesX, client documents into DocCli, DocCliX and Efectos (the payments taken), supplier
''' documents into DocPro and DocProX, the synchronisation into PDAs_Sincronizaciones, and the
''' collections taken on the tablet into the Efectos of DB_EMPRESA@X.
''' </summary>
Public Class cExportacionNET
    Inherits cExportacion

    Sub New()
        MyBase.New()
        ' The NET version keeps the ERP's images and documents in DB_EMPRESA@I.
        sqlBlobs.cTabla = StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@I.dbo.AppBlobs"
    End Sub

    ''' <summary>
    ''' The pending documents (not yet exported) with their lines, articles and payments, and the
    ''' ERP's payment term of their client or supplier in the tablet's company.
    ''' </summary>
    Protected Overrides Function CargarDocumentos() As Boolean
        dlDatos.Clear()
        dlDatosOrigen.Clear()
        oGauge.InformacionDetallada = "Cargando documentos"

        Dim nID_Empresa As Integer = VarsGloblales.oConfig.rvConfig.ID_Empresa
        With tvDocs.SQL
            .Clientes.Clientes_OrigenNET.ID_EmpresaActualClientesX = nID_Empresa
            .Proveedores.Proveedores_OrigenNET.ID_EmpresaActualProveedoresX = nID_Empresa
            .SELECT_TABLA(.DocsX, .DocsX.Articulos, .Vencimientos)
            .SELEC(cSelecs.GetAllCamposSelectDocs(tvDocs.SQL))
            .SELEC(cSelecs.GetAllCamposSelectDocsX(.DocsX))
            .SELEC(cSelecs.GetAllCamposSelectVencimientos(.Vencimientos))
            .SELEC(.Clientes.ID_Origen, .Clientes.Clientes_OrigenNET.ClientesX.ID_CuandoPago,
                   .Proveedores.ID_Origen, .Proveedores.Proveedores_OrigenNET.ProveedoresX.ID_CuandoPago,
                   .DocsX.Articulos.ID_Origen)
            .WHERE(.Flags.BIT_INACTIVO(eDocs_Flags.Exportado))
            ' Comment lines last when so set, otherwise in their local order.
            .ORDER_BY(.Tipo, .Numero, If(StructsEvnevio.xAppVars.lExportarComentariosFinal, .DocsX.EsComentario, .DocsX.evnevioID), .DocsX.evnevioID)
            dlDatos.AddSelect(tvDocs, "", False, False, Nothing)
        End With

        Return dlDatos.Execute(False, False, False, True, Nothing, "", "")
    End Function

    ''' <summary>
    ''' Sends the clients created on the tablet that have pending documents or visits: a Clientes
    ''' row and its ClientesX row for the tablet's company. As in the VB6 version, their server IDs
    ''' go into dicNuevosClientes (their documents and visits point at them and they are deleted
    ''' locally afterwards); the clients with neither are only counted.
    ''' </summary>
    Protected Overrides Function ExportarClientes() As Boolean
        oGauge.InformacionDetallada = "Cargando clientes a exportar"
        dlDatos.Clear()

        Dim cSQLConDocumentos, cSQLConVisitas As String
        With New DocsSQL
            .SELECT_DISTINCT(.ID_Cliente)
            .WHERE(.Flags.BIT_INACTIVO(eDocs_Flags.Exportado))
            cSQLConDocumentos = .GetSQL
        End With
        With New VisitasSQL
            .SELECT_DISTINCT(.ID_Cliente)
            cSQLConVisitas = .GetSQL
        End With

        Dim clList As New ClientesList
        With clList.SQL
            .SELEC(cSelecs.GetAllCamposSelectClientes(clList.SQL))
            .WHERE(.ID_Origen.IGUAL(0))
            .WHERE_OR(.evnevioID.EN_SQL(cSQLConDocumentos), .evnevioID.EN_SQL(cSQLConVisitas))
        End With
        dlDatos.AddSelect(clList, "", False, False, Nothing)
        With New ClientesSQL
            .SELEC(.COUNT)
            .WHERE(.ID_Origen.IGUAL(0))
            dlDatos.AddSelectObject("Nuevos", .ReturnMe)
        End With
        If Not dlDatos.Execute(True, False, False, True, Nothing, "", "") Then Return False

        nClientesNuevosSinDocumentos = dlDatos.GetInt32("Nuevos") - clList.Count
        If clList.Count = 0 Then Return True

        dlDatosOrigen.Clear()
        oGauge.InformacionDetallada = "Exportando clientes"

        Dim nID_Empresa As Integer = VarsGloblales.oConfig.rvConfig.ID_Empresa
        For Each rv As ClientesRow In clList
            Dim cID_Cliente As String = "@ID_Cliente" & rv.evnevioID
            Dim oID_Cliente As cSentencia = cID_Cliente
            With New Clientes_NET_SQL
                .cTabla = "Clientes"
                .INSERT(cID_Cliente,
                        .FechaAlta.SET_VALUE(Date.Now, False),
                        .Nombre.SET_VALUE(rv.Nombre, False),
                        .Apellido1.SET_VALUE(rv.Apellidos, False),
                        .NombreFiscal.SET_VALUE(rv.NombreFiscal, False),
                        .NIF.SET_VALUE(rv.NIF, False),
                        .Direccion.SET_VALUE(rv.Direccion, False),
                        .CPostal.SET_VALUE(rv.CPostal, False),
                        .LocalidadAux.SET_VALUE(rv.Localidad, False),
                        .ID_Pais.SET_VALUE(rv.ID_Pais, False),
                        .ID_Provincia.SET_VALUE(rv.ID_Provincia, False),
                        .ID_Ubicacion.SET_VALUE(rv.ID_Ubicacion, False),
                        .Telefono1.SET_VALUE(rv.Telefono1, False),
                        .Telefono2.SET_VALUE(rv.Telefono2, False),
                        .Movil.SET_VALUE(rv.Movil, False),
                        .Fax.SET_VALUE(rv.Fax, False),
                        .RegFiscal.SET_VALUE(rv.RegFiscal, False),
                        .ID_Zona.SET_VALUE(rv.ID_Zona, False))
                dlDatosOrigen.AddUpdate(.ReturnMe)
            End With
            With New ClientesX_NET_SQL
                .cTabla = "ClientesX"
                .INSERT(.ID_Cliente.SET_VALUE(oID_Cliente, False),
                        .ID_Empresa.SET_VALUE(nID_Empresa, False),
                        .ID_ComoPago.SET_VALUE(rv.ID_ComoPago, False),
                        .ID_Tarifa.SET_VALUE(rv.ID_Tarifa, False),
                        .DtoLinea.SET_VALUE(rv.DtoLinea, False),
                        .DtoPPago.SET_VALUE(rv.DtoPPago, False),
                        .ID_Agente1.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Agente1, False))
                dlDatosOrigen.AddUpdate(.ReturnMe)
            End With
            dlDatosOrigen.AddSelectObject(rv.evnevioID.ToString, "SELECT " & cID_Cliente & ";" & vbNewLine)
        Next
        If Not dlDatosOrigen.Execute(False, False, False, True, Nothing, "", "") Then Return False

        For Each rv As ClientesRow In clList
            dicNuevosClientes.Add(rv.evnevioID, dlDatosOrigen.GetInt32(rv.evnevioID.ToString))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Queues one document into the batch, keyed by its local ID: the header, its lines and, for
    ''' a client document, the payments taken on the tablet as paid Efectos of the document; the
    ''' last statement returns the new document's ID. cExportacion.GuardarDocumentos runs the batch.
    ''' </summary>
    Protected Overrides Sub GuardarDoc(rvDoc As DocsRow)
        Dim cID_Doc As String = "@ID_Doc" & rvDoc.evnevioID
        Dim oID_Doc As cSentencia = cID_Doc
        Dim lProveedor As Boolean = rvDoc.ID_Proveedor > 0
        Dim lstBases As BasesList = VarsGloblales.oApoyo.ValorarDoc(rvDoc.DocsX, lProveedor)
        Dim impBase As Decimal = lstBases.Fn.Sum(Function(rv) rv.BaseImponible, Nothing)
        Dim impTotal As Decimal = lstBases.Fn.Sum(Function(rv) rv.Total, Nothing)

        Dim rvCfg As ConfigRow = VarsGloblales.oConfig.rvConfig
        ' The header: first the columns DocPro and DocCli share (reached late bound, the two table
        ' classes share no type), then those of each.
        Dim oCabecera As Object = If(lProveedor, CObj(New DocPro_NET_SQL With {.cTabla = "DocPro"}), New DocCli_NET_SQL With {.cTabla = "DocCli"})
        With oCabecera
            .INSERT(cID_Doc,
                    .Tipo.SET_VALUE(rvDoc.Tipo, False),
                    .Fecha.SET_VALUE(rvDoc.Fecha, False),
                    .FechaAlta.SET_VALUE(Date.Now, False),
                    .ID_ComoPago.SET_VALUE(rvDoc.ID_ComoPago, False),
                    .ID_Serie.SET_VALUE(rvCfg.ID_Serie, False),
                    .ID_Almacen.SET_VALUE(rvCfg.ID_Almacen, False),
                    .ID_Usuario.SET_VALUE(rvCfg.ID_Usuario, False),
                    .ID_Puesto.SET_VALUE(rvCfg.ID_Puesto, False),
                    .ID_Delegacion.SET_VALUE(rvCfg.ID_Delegacion, False),
                    .Comentario.SET_VALUE(rvDoc.Comentario, False),
                    .BaseImponible.SET_VALUE(impBase, False),
                    .TotalImporte.SET_VALUE(impTotal, False))
        End With
        If lProveedor Then
            With DirectCast(oCabecera, DocPro_NET_SQL)
                .INSERT(.TipoAlbaran.SET_VALUE(rvDoc.TipoAlbaran, False),
                        .NumeroOrigen.SET_VALUE(rvDoc.NumeroOrigen, False),
                        .ID_Proveedor.SET_VALUE(rvDoc.Proveedores.ID_Origen, False),
                        .ID_CuandoPago.SET_VALUE(rvDoc.Proveedores.Proveedores_OrigenNET.ProveedoresX.ID_CuandoPago, False))
                dlDatosOrigen.AddUpdate(.ReturnMe)
            End With
            For Each rvDocX As DocsXRow In rvDoc.DocsX
                GuardarLinea(New DocProX_NET_SQL With {.cTabla = "DocProX"}, oID_Doc, rvDocX)
            Next
        Else
            ' Clients created on the tablet take the ID that ExportarClientes got for them.
            Dim nID_Cliente As Integer = If(rvDoc.Clientes.ID_Origen > 0, rvDoc.Clientes.ID_Origen, dicNuevosClientes(rvDoc.ID_Cliente))
            With DirectCast(oCabecera, DocCli_NET_SQL)
                .INSERT(.Numero.SET_VALUE(rvDoc.Numero, False),
                        .FechaEntrega.SET_VALUE(rvDoc.FechaEntrega, False),
                        .ID_Cliente.SET_VALUE(nID_Cliente, False),
                        .ID_CuandoPago.SET_VALUE(rvDoc.Clientes.Clientes_OrigenNET.ClientesX.ID_CuandoPago, False),
                        .ID_Tarifa.SET_VALUE(rvDoc.ID_TarifaOrigen, False),
                        .ID_TarifaExcepciones.SET_VALUE(rvDoc.ID_TarifaExcepciones, False),
                        .ID_AreaVenta.SET_VALUE(rvCfg.ID_AreaVenta, False),
                        .ID_Agente1.SET_VALUE(rvCfg.ID_Agente1, False),
                        .ID_Agente2.SET_VALUE(rvCfg.ID_Agente2, False))
                dlDatosOrigen.AddUpdate(.ReturnMe)
            End With
            For Each rvDocX As DocsXRow In rvDoc.DocsX
                With New DocCliX_NET_SQL
                    .cTabla = "DocCliX"
                    .INSERT(.DtoEurosXUd.SET_VALUE(rvDocX.DtoEurosXUd, False))
                    GuardarLinea(.ReturnMe, oID_Doc, rvDocX)
                End With
            Next
            For Each rvVencimiento As VencimientosRow In rvDoc.Vencimientos
                GuardarPago(New Efectos_NET_SQL With {.cTabla = "Efectos"}, oID_Doc, nID_Cliente, rvVencimiento.Importe, rvVencimiento.ID_ComoPago, rvDoc.Fecha)
            Next
        End If

        dlDatosOrigen.AddSelectObject(rvDoc.evnevioID.ToString, "SELECT " & cID_Doc & ";" & vbNewLine)
    End Sub

    ''' <summary>
    ''' Queues one line into DocCliX or DocProX, whose line columns are the same; the two table
    ''' classes share no type, so the columns are reached late bound.
    ''' </summary>
    Private Sub GuardarLinea(oLineas As Object, oID_Doc As cSentencia, rvDocX As DocsXRow)
        With oLineas
            .INSERT(.ID_Documento.SET_VALUE(oID_Doc, False),
                    .ID_Almacen.SET_VALUE(VarsGloblales.oConfig.rvConfig.ID_Almacen, False),
                    .TipoOrigen.SET_VALUE(If(rvDocX.EsComentario = 1, eDocX_TipoOrigen.Comentario, eDocX_TipoOrigen.Articulo), False),
                    .ID_Origen.SET_VALUE(If(rvDocX.EsComentario = 1, 0, rvDocX.Articulos.ID_Origen), False),
                    .Concepto.SET_VALUE(rvDocX.Descripcion, False),
                    .Comentario.SET_VALUE(rvDocX.Comentario, False),
                    .Uds.SET_VALUE(rvDocX.Uds, False),
                    .UdsRegalo.SET_VALUE(rvDocX.UdsRegalo, False),
                    .UdsAuxiliares.SET_VALUE(rvDocX.UdsAuxiliares, False),
                    .Precio.SET_VALUE(rvDocX.Precio, False),
                    .DtoLinea.SET_VALUE(rvDocX.DtoLinea, False),
                    .PorcentajeIVA.SET_VALUE(rvDocX.PorcentajeIVA, False),
                    .PorcentajeRE.SET_VALUE(rvDocX.PorcentajeRE, False))
            dlDatosOrigen.AddUpdate(CType(oLineas, cDatosSQL))
        End With
    End Sub

    ''' <summary>
    ''' Queues into oPago's table a payment taken on the tablet: a paid Efectos row of the client
    ''' nID_Cliente (server ID) whose origin is the document oID_Origen, paid on dFecha; with
    ''' oID_Existente, the receivable that it settles.
    ''' </summary>
    Private Sub GuardarPago(oPago As Efectos_NET_SQL, oID_Origen As Object, nID_Cliente As Integer, impPago As Decimal, nID_ComoPago As Integer, dFecha As Date, Optional oID_Existente As Object = Nothing)
        Dim rvCfg As ConfigRow = VarsGloblales.oConfig.rvConfig
        With oPago
            .INSERT(If(oID_Existente Is Nothing, Nothing, .ID_Existente.SET_VALUE(oID_Existente, False)),
                    .ID_Origen.SET_VALUE(oID_Origen, False),
                    .TipoQuien.SET_VALUE(eEfectos_TipoQuien.Clientes, False),
                    .ID_Quien.SET_VALUE(nID_Cliente, False),
                    .TipoOperacion.SET_VALUE(eEfectos_TipoOperacion.Vencimiento, False),
                    .Estado.SET_VALUE(eEfectos_Estado.Pagado, False),
                    .Opciones.SET_VALUE(eEfectos_Opciones.ExportadoTablet, False),
                    .Importe.SET_VALUE(impPago, False),
                    .ID_ComoPago.SET_VALUE(nID_ComoPago, False),
                    .Fecha.SET_VALUE(dFecha, False),
                    .FechaPagado.SET_VALUE(dFecha, False),
                    .FechaAlta.SET_VALUE(Date.Now, False),
                    .ID_Usuario.SET_VALUE(rvCfg.ID_Usuario, False),
                    .ID_Puesto.SET_VALUE(rvCfg.ID_Puesto, False),
                    .ID_Delegacion.SET_VALUE(rvCfg.ID_Delegacion, False))
            dlDatosOrigen.AddUpdate(.ReturnMe)
        End With
    End Sub

    ''' <summary>
    ''' Checks that every document got a server ID and that its lines (count and units) and, for a
    ''' client document, its payments arrived; then records the synchronisation of the tablet.
    ''' </summary>
    Protected Overrides Function ComprobarDocumentos() As Boolean
        dlDatosOrigen.Clear()

        If tvDocs.Any(Function(rv) rv.ID_DocDestino = 0) Then
            VarsGloblales.oApoyo.ShowMessage("No se han podido  exportar todos los documentos. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
            Return False
        End If
        Dim lstDestinos As List(Of Integer) = tvDocs.Select(Function(rv) rv.ID_DocDestino).ToList

        ' The lines and payments of the documents just created (a client and a supplier document
        ' may share an ID: each is looked up in its own table).
        Dim oLineasCli As New DocCliX_NET_List
        With oLineasCli.SQL
            .cTabla = "DocCliX"
            .SELEC(.ID_Documento, .Uds)
            .WHERE(.ID_Documento.EN(lstDestinos, 1))
        End With
        dlDatosOrigen.AddSelect(oLineasCli, "", False, False, Nothing)
        Dim oLineasPro As New DocProX_NET_List
        With oLineasPro.SQL
            .cTabla = "DocProX"
            .SELEC(.ID_Documento, .Uds)
            .WHERE(.ID_Documento.EN(lstDestinos, 1))
        End With
        dlDatosOrigen.AddSelect(oLineasPro, "", False, False, Nothing)
        Dim oPagos As New Efectos_NET_List
        With oPagos.SQL
            .cTabla = "Efectos"
            .SELEC(.ID_Origen)
            .WHERE(.ID_Origen.EN(lstDestinos, 1), .TipoQuien.IGUAL(eEfectos_TipoQuien.Clientes))
        End With
        dlDatosOrigen.AddSelect(oPagos, "", False, False, Nothing)
        If Not dlDatosOrigen.Execute(True, False, False, True, Nothing, "", "") Then Return False

        For Each rvD As DocsRow In tvDocs
            Dim nDestino As Integer = rvD.ID_DocDestino
            Dim lstUds As List(Of Decimal)
            Dim nPagos As Integer = 0
            If rvD.ID_Proveedor > 0 Then
                lstUds = oLineasPro.Where(Function(rv) rv.ID_Documento = nDestino).Select(Function(rv) CDec(rv.Uds)).ToList
            Else
                lstUds = oLineasCli.Where(Function(rv) rv.ID_Documento = nDestino).Select(Function(rv) CDec(rv.Uds)).ToList
                nPagos = oPagos.Where(Function(rv) rv.ID_Origen = nDestino).Count
            End If
            If lstUds.Count <> rvD.DocsX.Count OrElse (rvD.ID_Proveedor <= 0 AndAlso nPagos <> rvD.Vencimientos.Count) Then
                VarsGloblales.oApoyo.ShowMessage("Faltan líneas en algun documento. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If
            If lstUds.Sum <> rvD.DocsX.Fn.Sum(Function(rv) rv.Uds, Nothing) Then
                VarsGloblales.oApoyo.ShowMessage("Se han corrompido los datos de algun documento. Se ha cancelado la exportación.", FrmMessage.eTipoMensaje.Error)
                Return False
            End If
        Next

        ' The tablet records the synchronisation on the server, inside the export transaction.
        Dim cSQLPDA As String
        With New PDAs_NET_SQL
            .cTabla = "PDAs"
            .SELECT_TOP(1, .evnevioID)
            .WHERE(.Clave.IGUAL(StructsEvnevio.xAppVars.cIdentificadorTablet.Replace("-", "")))
            cSQLPDA = .GetSQL(False)
        End With
        With New PDAs_Sincronizaciones_NET_SQL
            .cTabla = "PDAs_Sincronizaciones"
            .INSERT(.ID_PDA.SET_VALUE(.ADD_SQL(cSQLPDA, True), False),
                    .Tipo.SET_VALUE(ePDAs_Sincronizacion_Tipo.TabletToServidor, False),
                    .Fecha.SET_VALUE(Date.Now, False),
                    .Detalles.SET_VALUE($"{tvDocs.Count} documentos, {dicNuevosClientes.Count} clientes nuevos", False))
            Return .ExecuteUpdate(oADOorigen)
        End With
    End Function

    ''' <summary>
    ''' What becomes of the local payments (Vencimientos) once exported, queued after the documents'
    ''' deletion. First the collections collected on the tablet (no document, Pagado) and not yet
    ''' exported go to the ERP, each as a document's payment goes, a paid Efectos row, here in the
    ''' sales-area database (DB_EMPRESA@X) with ID_Existente the receivable it settles, which
    ''' cCobrosPendientes then no longer offers. Without a history cutoff all go, as in
    ''' cExportacion. With one, the history period
    ''' keeps what the tablet reads afterwards: the payments of its documents, which the status
    ''' summary counts (today's documents) and the purge of the history deletes with their
    ''' documents; and the pending collections collected on the tablet (Pagado, Fecha the day of the
    ''' collection), marked Exportado, which the collections history lists and the purge deletes.
    ''' The collections not collected go: cCobrosPendientes brings them again from the ERP.
    ''' </summary>
    Protected Overrides Function EliminarVencimientos() As Boolean
        Dim tvCobros As New VencimientosList
        With tvCobros.SQL
            .SELEC(.ID_Origen, .ID_DocOrigen, .ID_Quien, .Pagado, .ID_ComoPago, .Fecha)
            .WHERE(.ID_Docs.ISEMPTY, .Pagado.ISNOTEMPTY, .Flags.BIT_INACTIVO(eVencimientos_Flags.Exportado))
        End With
        If Not tvCobros.Execute Then Return False
        dlDatosOrigen.Clear()
        For Each rvCobro As VencimientosRow In tvCobros
            GuardarPago(New Efectos_NET_SQL With {.cTabla = StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA & "@X.dbo.Efectos"},
                        rvCobro.ID_DocOrigen, rvCobro.ID_Quien, rvCobro.Pagado, rvCobro.ID_ComoPago, rvCobro.Fecha, rvCobro.ID_Origen)
        Next
        If Not dlDatosOrigen.Execute(False, False, False, True, Nothing, "", "") Then Return False

        If Empty.IsEmpty(dFechaHistoricos) Then
            Return MyBase.EliminarVencimientos()
        End If
        Dim cSQLDocs As String
        With New DocsSQL
            .SELEC(.evnevioID)
            cSQLDocs = .GetSQL(True, False, False, True)
        End With
        With New VencimientosSQL
            .DELETE(.O(.Y(.ID_Docs.ISNOTEMPTY, .ID_Docs.NO_EN_SQL(cSQLDocs)),
                       .Y(.ID_Docs.ISEMPTY, .O(.Pagado.IGUAL(0), .Fecha.MENOR(dFechaHistoricos)))))
            dlDatos.AddUpdate(.ReturnMe)
            .UPDATE(.Flags.SET_BITS(eVencimientos_Flags.Exportado))
            .WHERE(.ID_Docs.ISEMPTY)
            dlDatos.AddUpdate(.ReturnMe)
        End With
        Return True
    End Function

End Class
