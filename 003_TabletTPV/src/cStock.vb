' Refreshes local article stock from the source database's ArtStocks table, reached through a
' linked server that the constructor registers unless a transaction is already open. The
' parameterless ActualizarStock collects every local article's origin ID and passes them to the
' array overload, together with the subset whose family tracks lots or expiry. That overload sums
' per-article stock, rebuilds local lot rows on the .NET branch, writes the totals to Articulos,
' and then pushes them to the shared oArticulos. The ArticulosRow overload does the same for one
' article and writes the results back into that row. Each public method returns False without
' touching data when the constructor did not connect.
Imports EvnevioDatos
Imports EvnevioCtls.Empty
Imports ClasesBase.PublicGlobalInstances

Public Class cStock
    Private lIsConnected As Boolean
    Private lIpPublica As Boolean
    ''' <summary>
    ''' Marker lot value for stock rows that have no lot; the .NET query keeps these rows even at
    ''' zero stock, and they are never copied as local lot rows.
    ''' </summary>
    Public Const cSIN_LOTE As String = "[SIN_LOTE]"
    Public Sub New(lUsarIPPublica As Boolean)
        ' The public IP is used only when the caller asks for it and the configuration actually
        ' holds one, so an empty IP falls back to the current server name.
        lIpPublica = lUsarIPPublica AndAlso Not IsEmpty(oConfig.rvConfig.IP_Publica)
        ' Inside an open transaction no linked server is registered, and the object counts as
        ' connected.
        If DatabaseAccess.TransaccionActual Is Nothing Then
            lIsConnected = DatabaseAccess.AddLinkedServerOld(If(IsPublicIP, oConfig.rvConfig.IP_Publica, StructsEvnevio.xAppVars.NombreServidorActual), "SQL Server", StructsEvnevio.xAppVars.cSERVER_ORIGEN_USER, StructsEvnevio.xAppVars.cSERVER_ORIGEN_PASSWORD)
            ' Runs only after a linked server was added, so the remote table names match the
            ' server just registered.
            oAppGlobal.ConfigureTablasRemotas()
        Else
            lIsConnected = True
        End If
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return lIsConnected
        End Get
    End Property

    Public ReadOnly Property IsPublicIP() As Boolean
        Get
            Return lIpPublica
        End Get
    End Property

    ''' <summary>
    ''' Reads every local article with its family lot and expiry flags and delegates to the array
    ''' overload.
    ''' </summary>
    Public Function ActualizarStock() As Boolean
        If Not IsConnected Then Return False
        Dim tArts As New ArticulosList
        With tArts.SQL
            .SELEC(.ID_Origen, .Familias.GestionLotes, .Familias.GestionCaducidad)
        End With
        tArts.Execute()
        ' No local articles means nothing to refresh, which counts as success.
        If tArts.Count() = 0 Then Return True
        ' Both arrays are made distinct, which the array overload needs because it adds each ID to
        ' a dictionary with Add.
        Return ActualizarStock(tArts.Fn.DistinctValues(Function(rv) rv.ID_Origen).ToArray(), tArts.SelectRows(Function(rv) rv.Familias.GestionLotes = 1 OrElse rv.Familias.GestionCaducidad = 1).Fn.DistinctValues(Function(rv) rv.ID_Origen).ToArray())
    End Function
    ''' <summary>
    ''' The first array lists the origin IDs to refresh; the second lists those whose lot and expiry
    ''' rows are rebuilt locally. A repeated ID in the first array makes Dictionary.Add throw.
    ''' </summary>
    Public Function ActualizarStock(aIDsArticulos() As Integer, aIDsArticulosLoteCaducidad() As Integer) As Boolean
        If Not IsConnected Then
            oApoyo.ShowMessage("No hay conexión para actualizar el stock.", FrmMessage.eTipoMensaje.Error)
            Return False
        End If

        Dim tSQL As New ArticulosSQL
        Dim tNow As Date = Date.Now
        ' lCants holds stock in the configured warehouse and lCantsTotal holds stock across all
        ' warehouses, both keyed by origin ID and starting at zero, so every requested article
        ' gets a value even without remote rows.
        Dim lCants As Dictionary(Of Integer, Decimal) = New Dictionary(Of Integer, Decimal)()
        Dim lCantsTotal As Dictionary(Of Integer, Decimal) = New Dictionary(Of Integer, Decimal)()
        For Each tID As Integer In aIDsArticulos
            lCants.Add(tID, 0)
            lCantsTotal.Add(tID, 0)
        Next
        Dim lID_Almacen As Integer = oConfig.rvConfig.ID_Almacen
        Dim tDataList As New cDataList()

        If StructsEvnevio.xAppVars.IsVersionNet Then
            Dim roSQL As New ArtStocksSQL()
            Dim aIn As New List(Of Integer)
            ' Local lot rows are deleted in IN-lists of at most 100 IDs; for 250 IDs this queues
            ' deletes of 100, 100 and then the remaining 50 after the loop.
            For iCounter As Integer = 1 To aIDsArticulos.Count()
                aIn.Add(aIDsArticulos(iCounter - 1))
                If iCounter Mod 100 = 0 Then
                    With roSQL
                        .DELETE(.ID_Articulo.EN(aIn))
                        tDataList.AddUpdate(.GetSQL())
                    End With
                    aIn.Clear()
                End If
            Next
            If aIn.Any() Then
                With roSQL
                    .DELETE(.ID_Articulo.EN(aIn))
                    tDataList.AddUpdate(.GetSQL())
                End With
            End If
            Dim tList As New ArtStocks_NET_List()
            With tList.SQL
                If IsPublicIP Then
                    ' The "@E" suffix is part of the database name and is swapped for "@X" below
                    ' to reach the document table of the same company.
                    .cTabla = "[" + oConfig.rvConfig.IP_Publica + "]." + StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA + "@E.dbo.ArtStocks"
                End If
                .SELEC(.ID_Articulo, .ID_Almacen, .Stock, .Lote, .Caducidad)
                Dim cSQL As New ArticulosSQL()
                ' Remote rows are limited to articles present in the local Articulos table through
                ' a subquery. Rows with positive stock or the no-lot marker are kept.
                cSQL.SELECT_DISTINCT(cSQL.ID_Origen)
                Dim cArticulosIN As String = cSQL.GetSQL()
                .WHERE(.ID_Articulo.EN_SQL(cArticulosIN))
                .WHERE_OR(.Stock.MAYOR(0), .Lote.IGUAL(cSIN_LOTE))
                .ORDER_BY(.ID_Articulo)
            End With
            tList.Execute()

            Dim tListDocuCliX As New DocCliX_NET_List()
            With tListDocuCliX.SQL
                .cTabla = .cTabla.Replace("@E", "@X")
                .SELEC(.Uds, .Lote, .Caducidad, .ID_Origen, .ID_Almacen)
                ' Pending document lines for this warehouse and sales area whose origin is an
                ' article; their units are subtracted from the stock read above.
                .WHERE(.ID_Almacen.IGUAL(oConfig.rvConfig.ID_Almacen), .ID_AreaVenta.IGUAL(oConfig.rvConfig.ID_AreaVenta), .TipoOrigen.IGUAL(eDocX_TipoOrigen.Articulo))
            End With
            tListDocuCliX.Execute()

            ' Inserts are queued after the deletes, so each article's lot rows are replaced, not
            ' duplicated.
            For Each tStock As ArtStocks_NET_Row In tList
                If tStock.ID_Almacen = lID_Almacen Then
                    If lCants.ContainsKey(tStock.ID_Articulo) Then
                        lCants(tStock.ID_Articulo) += tStock.Stock
                        ' Only positive-stock rows with a real lot are copied for lot or expiry
                        ' articles; no-lot rows count toward the totals only.
                        If aIDsArticulosLoteCaducidad.Contains(tStock.ID_Articulo) AndAlso tStock.Stock > 0 AndAlso tStock.Lote <> cSIN_LOTE Then
                            With roSQL
                                .INSERT(.ID_Articulo.SET_VALUE(tStock.ID_Articulo), .ID_Almacen.SET_VALUE(lID_Almacen), .Lote.SET_VALUE(tStock.Lote), .Caducidad.SET_VALUE(tStock.Caducidad), .Stock.SET_VALUE(tStock.Stock))
                                tDataList.AddUpdate(.ReturnMe())
                            End With
                        End If
                    End If
                End If
                ' The overall total includes every warehouse. For example, 10 units here plus 5 in
                ' another warehouse, less a document line of 3 here, gives lCants 7 and
                ' lCantsTotal 12.
                If lCantsTotal.ContainsKey(tStock.ID_Articulo) Then lCantsTotal(tStock.ID_Articulo) += tStock.Stock
            Next
            For Each tLine As DocCliX_NET_Row In tListDocuCliX
                If tLine.ID_Almacen = lID_Almacen Then
                    If lCants.ContainsKey(tLine.ID_Origen) Then
                        lCants(tLine.ID_Origen) -= tLine.Uds
                        ' Each document line queues a decrement on the matching local lot row,
                        ' narrowed by lot and expiry only when those are filled in. It runs after
                        ' the inserts queued above.
                        If aIDsArticulosLoteCaducidad.Contains(tLine.ID_Origen) AndAlso tLine.Uds <> 0 Then
                            With roSQL
                                .UPDATE(.Stock.SET_VALUE(.Stock.MENOS(tLine.Uds)))
                                .WHERE(.ID_Articulo.IGUAL(tLine.ID_Origen), .ID_Almacen.IGUAL(oConfig.rvConfig.ID_Almacen))
                                If IsNotEmpty(tLine.Lote) Then
                                    .WHERE(.Lote.IGUAL(tLine.Lote))
                                End If
                                If IsNotEmpty(tLine.Caducidad) Then
                                    .WHERE(.Caducidad.IGUAL(tLine.Caducidad))
                                End If
                                tDataList.AddUpdate(.ReturnMe())
                            End With
                        End If
                    End If
                End If
                If lCantsTotal.ContainsKey(tLine.ID_Origen) Then lCantsTotal(tLine.ID_Origen) -= tLine.Uds
            Next
        Else
            ' This branch has no lot or document-line handling; it only sums remote stock.
            Dim tList As New ArtStocks_O_List()
            With tList.SQL
                If IsPublicIP Then
                    .cTabla = "[" + oConfig.rvConfig.IP_Publica + "]." + StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA + ".dbo.ArtStocks"
                End If
                .SELEC(.ID_Articulo, .ID_Almacen, .Stock)
                Dim cSQL As New ArticulosSQL()
                cSQL.SELECT_DISTINCT(cSQL.ID_Origen)
                Dim cArticulosIN As String = cSQL.GetSQL()
                .WHERE(.ID_Articulo.EN_SQL(cArticulosIN))
                .ORDER_BY(.ID_Articulo)
            End With
            tList.Execute()

            For Each tStock As ArtStocks_O_Row In tList
                If tStock.ID_Almacen = lID_Almacen Then
                    If lCants.ContainsKey(tStock.ID_Articulo) Then lCants(tStock.ID_Articulo) += tStock.Stock
                End If
                If lCantsTotal.ContainsKey(tStock.ID_Articulo) Then lCantsTotal(tStock.ID_Articulo) += tStock.Stock
            Next
        End If

        Dim lOk As Boolean
        ' Runs the queued lot statements (an empty list on the other branch); the article updates
        ' run only if this succeeds.
        lOk = tDataList.Execute
        tDataList.Clear()

        Dim lCount As Integer = 0
        ' Every ID has an entry in both dictionaries because they were built from this same array.
        For Each lID As Integer In aIDsArticulos
            If Not lOk Then Exit For
            With tSQL
                .UPDATE(.StockAlmacen.SET_VALUE(lCants(lID)),
                        .StockTotal.SET_VALUE(lCantsTotal(lID)),
                        .FechaStock.SET_VALUE(tNow)
                       )
                .WHERE(.ID_Origen.IGUAL(lID))
                tDataList.AddUpdate(.ReturnMe)
            End With
            lCount += 1
            ' Flushes every 5000 updates. For 12000 IDs, batches of 5000 and 5000 run here and the
            ' last 2000 run after the loop; a failed flush stops the loop at its next pass.
            If lCount Mod 5000 = 0 Then
                lOk = tDataList.Execute
                tDataList.Clear()
            End If
        Next
        ' After a failure the list is empty; running it would turn the failure into success.
        If lOk Then lOk = tDataList.Execute
        If Not lOk Then oApoyo.ShowMessage("Se ha producido un error actualizando el stock de los artículos locales.<BR><BR>" + DatabaseAccess.cLastMsgError, FrmMessage.eTipoMensaje.Error)

        ' The in-memory article cache is refreshed only after the database writes succeeded, with
        ' the same timestamp.
        If lOk Then
            If oArticulos Is Nothing Then oArticulos = New cArticulos()
            oArticulos.ActualizarStock(lCants, lCantsTotal, tNow)
        End If
        Return lOk
    End Function

    ''' <summary>
    ''' Refreshes one article and stores the new figures and date in the passed row as well as in
    ''' the database.
    ''' </summary>
    Public Function ActualizarStock(rvArticulo As ArticulosRow) As Boolean
        If Not IsConnected Then Return False
        Dim tSQL As New ArticulosSQL()
        ' The timestamp is set before the queries and is written even if the stock figures stay at
        ' zero.
        rvArticulo.FechaStock = Date.Now

        Dim tDataList As New cDataList()
        If StructsEvnevio.xAppVars.IsVersionNet Then
            Dim tList As New ArtStocks_NET_List()
            With tList.SQL
                If IsPublicIP Then
                    .cTabla = "[" + oConfig.rvConfig.IP_Publica + "]." + StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA + "@E.dbo.ArtStocks"
                End If
                .SELEC(.ID_Articulo, .ID_Almacen, .Stock, .Lote, .Caducidad)
                ' Unlike the list version, only positive-stock rows are read and pending document
                ' lines are not subtracted.
                .WHERE(.ID_Articulo.IGUAL(rvArticulo.ID_Origen), .Stock.MAYOR(0))
                .ORDER_BY(.ID_Articulo)
            End With
            tList.Execute()

            rvArticulo.StockAlmacen = 0
            rvArticulo.StockTotal = 0
            Dim lID_Almacen As Integer = oConfig.rvConfig.ID_Almacen
            Dim roSQL As New ArtStocksSQL()
            With roSQL
                ' All local lot rows for this article are deleted first, whatever its family
                ' flags, and the inserts below are queued after this delete.
                .DELETE(.ID_Articulo.IGUAL(rvArticulo.ID_Origen))
                tDataList.AddUpdate(.ReturnMe())
            End With
            For Each tStock As ArtStocks_NET_Row In tList
                If tStock.ID_Almacen = lID_Almacen Then
                    rvArticulo.StockAlmacen += tStock.Stock
                    ' Lot rows are re-created only when the article's family manages lots or
                    ' expiry.
                    If rvArticulo.Familias.GestionLotes = 1 OrElse rvArticulo.Familias.GestionCaducidad = 1 Then
                        With roSQL
                            .INSERT(.ID_Articulo.SET_VALUE(tStock.ID_Articulo), .ID_Almacen.SET_VALUE(lID_Almacen), .Lote.SET_VALUE(tStock.Lote), .Caducidad.SET_VALUE(tStock.Caducidad), .Stock.SET_VALUE(tStock.Stock))
                            tDataList.AddUpdate(.ReturnMe())
                        End With
                    End If
                End If
                ' The total counts every warehouse, while StockAlmacen counts only the configured
                ' one.
                rvArticulo.StockTotal += tStock.Stock
            Next
        Else
            Dim tList As New ArtStocks_O_List()
            With tList.SQL
                If IsPublicIP Then
                    .cTabla = "[" + oConfig.rvConfig.IP_Publica + "]." + StructsEvnevio.xAppVars.cSERVER_ORIGEN_DB_EMPRESA + ".dbo.ArtStocks"
                End If
                .SELEC(.ID_Articulo, .ID_Almacen, .Stock)
                ' On this branch all rows for the article are summed, including zero stock.
                .WHERE(.ID_Articulo.IGUAL(rvArticulo.ID_Origen))
                .ORDER_BY(.ID_Articulo)
            End With
            tList.Execute()

            rvArticulo.StockAlmacen = 0
            rvArticulo.StockTotal = 0
            Dim lID_Almacen As Integer = oConfig.rvConfig.ID_Almacen
            For Each tStock As ArtStocks_O_Row In tList
                If tStock.ID_Almacen = lID_Almacen Then rvArticulo.StockAlmacen += tStock.Stock
                rvArticulo.StockTotal += tStock.Stock
            Next
        End If

        With tSQL
            .UPDATE(.StockAlmacen.SET_VALUE(rvArticulo.StockAlmacen),
                    .StockTotal.SET_VALUE(rvArticulo.StockTotal),
                    .FechaStock.SET_VALUE(rvArticulo.FechaStock)
                   )
            ' This row is matched by evnevioID, while the list version matches by ID_Origen.
            .WHERE(.evnevioID.IGUAL(rvArticulo.evnevioID))
            tDataList.AddUpdate(.ReturnMe)
        End With
        ' Delete, inserts and the article update run together in the queued order.
        tDataList.Execute()

        Return True
    End Function
End Class
