' The export of the tablet's documents into the ERP's import tables (cExportacion.vb, not in the build yet: its steps
' are written out here as it takes them, with the document's values in place of its DocsRow).
Imports System.Data
Imports System.Text
Imports EvnevioDatos
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class ExportacionTests
    Private ReadOnly db As BaseDatos
    Private Const nID_Tablet As Integer = 7
    ' Members of enums not in the build yet: eTipoOrigen, eData_Imp_X_TipoContenido.
    Private Const kArticulo As Integer = 1, kCliente As Integer = 2, kNoExportar As Integer = 99, kPago As Integer = 1
    Private ReadOnly sqlDataImp As New Data_Imp_O_SQL With {.cTabla = "Data_Imp"}
    Private ReadOnly sqlDataImpX As New Data_ImpX_O_SQL With {.cTabla = "Data_ImpX"}
    Private ReadOnly dlDatosOrigen As New cDataList(Nothing)

    Public Sub New(db As BaseDatos)
        Me.db = db
        db.CrearTabla(BaseDatos.cDBEmpresa, "Data_Imp", sqlDataImp)
        db.CrearTabla(BaseDatos.cDBEmpresa, "Data_ImpX", sqlDataImpX)
    End Sub

    <Fact>
    Public Sub GuardarDocumentos_EnviaCadaDocumentoConSusLineasYPagos_YComprobarDocumentosLosCuadra()
        ' A document imported before this export.
        db.Ejecutar($"INSERT INTO `{BaseDatos.cDBEmpresa}`.Data_Imp (evnevioID) VALUES (40); INSERT INTO `{BaseDatos.cDBEmpresa}`.Data_ImpX (ID_Data_Imp, Uds) VALUES (40, 9)")
        ' Exportar: a connection of its own on the company's database, in the transaction "Exportacion".
        Dim oADOorigen As New cADO(False, Nothing)
        Assert.True(oADOorigen.OpenConexionServer(BaseDatos.cServidor, BaseDatos.cDBEmpresa, "tpv", "tpv", False, True, False, IsolationLevel.ReadCommitted, Nothing))
        dlDatosOrigen.ADOactual = oADOorigen
        Assert.True(oADOorigen.BeginTrans("Exportacion", 30, False))

        ' CargarDocumentos: the last header before this export.
        Dim nMaxEvnevioIDCreado As Integer
        With sqlDataImp
            .SELEC(.evnevioID.MAX)
            nMaxEvnevioIDCreado = oADOorigen.ReturnSQLInt(.GetSQL(True, False, False, True), False)
        End With
        Assert.Equal(40, nMaxEvnevioIDCreado)

        ' GuardarDocumentos: one script per document, all in one batch, each giving back its header's new ID.
        ' Document 57: lines of 2, 0 and 5 units and a payment; document 58: a comment line.
        GuardarDoc(57, {2D, 0D, 5D}, 30D)
        GuardarDoc(58, {"Entregar por la tarde"}, 0D)
        Assert.True(dlDatosOrigen.Execute(False, False, False, True, Nothing, "", ""))
        Dim nID57 = dlDatosOrigen.GetInt32("57"), nID58 = dlDatosOrigen.GetInt32("58")
        Assert.Equal({41, 42}, {nID57, nID58})
        Assert.Equal(357, oADOorigen.ReturnSQLInt($"SELECT ID_Emisor FROM Data_Imp WHERE evnevioID = {nID57} AND TipoEmisor = {kCliente}"))

        ' ComprobarDocumentos: rows and units of each new header (lines plus payments: 4 rows and 7 units for 57).
        dlDatosOrigen.Clear()
        Dim lstDocs As New Data_ImpX_O_List
        With sqlDataImpX
            .SELEC(.COUNT.AS_ALIAS("Paginas"), .Uds.SUM.AS_ALIAS("Uds"), .ID_Data_Imp)
            If nMaxEvnevioIDCreado > 0 Then .WHERE(.ID_Data_Imp.MAYOR(nMaxEvnevioIDCreado))
            .GROUP_BY(.ID_Data_Imp)
            dlDatosOrigen.AddSelect(sqlDataImpX, lstDocs, "", False, False, Nothing)
        End With
        Assert.True(dlDatosOrigen.Execute(True, False, False, True, Nothing, "", ""))
        Assert.Equal({$"{nID57} 4 7", $"{nID58} 1 0"}, lstDocs.Select(Function(rv) $"{rv.ID_Data_Imp} {rv.Paginas} {rv.Uds:0.##}").OrderBy(Function(c) c).ToArray)
        Assert.True(oADOorigen.CommitTrans("Exportacion"))
        oADOorigen.Dispose()
    End Sub

    ''' <summary>GuardarDoc for a client's order: the header, its lines (a text is a comment line) and its payment.</summary>
    Private Sub GuardarDoc(nDoc As Integer, aLineas As Object(), nPago As Decimal)
        Dim sbSQL As New StringBuilder
        Dim cID_Doc As String = "@ID_Evnevio" & nDoc
        Dim oID_Doc As cSentencia = cID_Doc
        With sqlDataImp
            .INSERT(cID_Doc,
                    .FechaOrigen.SET_VALUE(#3/1/2024#, False),
                    .TipoOrigen.SET_VALUE(4, False),
                    .ID_Origen.SET_VALUE(nID_Tablet, False),
                    .ID_Almacen.SET_VALUE(2, False),
                    .ID_Usuario.SET_VALUE(9, False),
                    .ID_ComoPago.SET_VALUE(1, False))
            .INSERT(.NumeroOrigen.SET_VALUE(nDoc, False))
            .INSERT(.TipoDocumento.SET_VALUE(eData_Imp_TipoDoc.DocumentoCliente, False),
                    .DocPro_Tipo.SET_VALUE(2, False),
                    .ID_TarifaArticulos.SET_VALUE(0, False))
            .UPDATE(.TipoEmisor.SET_VALUE(kCliente, False), .ID_Emisor.SET_VALUE(300 + nDoc, False))
            sbSQL.AppendLine(.GetSQL(True, False, False, True))
        End With
        For Each oLinea In aLineas
            With sqlDataImpX
                .INSERT(.ID_Data_Imp.SET_VALUE(oID_Doc, False))
                If TypeOf oLinea Is String Then
                    .INSERT(.TipoOrigen.SET_VALUE(kNoExportar, False), .Nombre.SET_VALUE(oLinea, False))
                Else
                    .INSERT(.TipoOrigen.SET_VALUE(kArticulo, False), .ID_Origen.SET_VALUE(500, False),
                            .Barras.SET_VALUE("8400000000017", False), .Comentario.SET_VALUE("", False))
                    If oLinea <> 0 Then .INSERT(.Uds.SET_VALUE(oLinea, False))
                    .INSERT(.PrecioVenta.SET_VALUE(1.5D, False))
                End If
                sbSQL.AppendLine(.GetSQL(True, False, False, True))
            End With
        Next
        If nPago <> 0 Then
            With sqlDataImpX
                .INSERT(.ID_Data_Imp.SET_VALUE(oID_Doc, False),
                        .TipoContenido.SET_VALUE(kPago, False),
                        .ImportePago.SET_VALUE(nPago, False),
                        .ID_ComoPago.SET_VALUE(1, False))
                sbSQL.AppendLine(.GetSQL(True, False, False, True))
            End With
        End If
        dlDatosOrigen.AddSelectObject(nDoc.ToString, sbSQL.ToString & "SELECT " & oID_Doc.GetSQL())
    End Sub

End Class
