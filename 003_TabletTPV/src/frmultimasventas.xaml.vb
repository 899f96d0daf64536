' Shows a customer's earlier sales so they can be picked and added as lines to the document being
' edited. Run builds one query as the union of the customer's sales history and the lines of the
' customer's other documents, loads it together with article JPEG blobs, and works out a daily
' rate and next purchase date for each article. The grid's checkbox column and click handlers
' record the picked rows as list indices in lstSeleccionados. btnGuardar_Click turns those indices
' into DocsX rows, inserts them in one batch, reads the new ids back, and may rewrite the
' customer's deposit-unit string. OrdenarVentas switches between grouped views and a
' last-sale-only view, which relies on the list being physically re-sorted.
Imports EvnevioDatos
Imports EvnevioCtls
Imports System.ComponentModel
Imports EvnevioGlobalResources
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.Xpf.Editors

Public Class FrmUltimasVentas
    Public xVars As New sVars
    Private tvUltimasVentas As New UltimasVentasList
    ''' <summary>
    ''' Indices into tvUltimasVentas (list-source positions, not grid row handles) of the rows
    ''' picked for adding; btnGuardar_Click and OrdenarVentas both depend on that meaning.
    ''' </summary>
    Private lstSeleccionados As New List(Of Integer)
    ''' <summary>
    ''' Set only through the public Run overload; ThemedWindow_Closing calls EndWait on it when
    ''' present.
    ''' </summary>
    Private oFrmPadre As ThemedWindow
    Private lGestionEnvases As Boolean
    Private lGestionUdsDepositarias As Boolean
    ''' <summary>
    ''' Built in btnGuardar_Click from the customer's InfoUdsDepositarias string, used up line by
    ''' line, then serialised back in the same format.
    ''' </summary>
    Private tvInfoUdsDepositarias As FrmArticulos.InfoUdsDepositariasList

    Public Class sVars
        'Inputs
        <NoDispose> Public rvDoc As DocsRow
        <NoDispose> Public rvCliente As ClientesRow
        <NoDispose> Public tvDocX As DocsXConTotalList
        'Outputs
        Public Property oFrmArticulos As FrmArticulos
        Public Property lOK As Boolean
    End Class

    ''' <summary>
    ''' Result list for the unioned query; the builder is created on first access and also returned
    ''' as SQLBase, so the base list runs whatever statements Run appends to it.
    ''' </summary>
    Public Class UltimasVentasList
        Inherits DatosList(Of UltimasVentasRow)
        <NoDispose()> Private _SQL As HstVentasSQL
        Public ReadOnly Property SQL As HstVentasSQL
            Get
                If _SQL Is Nothing Then _SQL = New HstVentasSQL
                Return _SQL
            End Get
        End Property
        Public Overrides ReadOnly Property SQLBase As cDatosSQL
            Get
                Return SQL
            End Get
        End Property
    End Class

    ''' <summary>
    ''' History row extended with two computed values that Run fills in after loading; each getter
    ''' throws NoInicializado until its setter has run at least once.
    ''' </summary>
    Public Class UltimasVentasRow
        Inherits HstVentasRow

        Private _UdsPorDia As Decimal
        Private _FechaProximaCompra As Date
        Private l_UdsPorDia As Boolean
        Private l_FechaProximaCompra As Boolean

        Public Property UdsPorDia As Decimal
            Get
                If l_UdsPorDia Then
                    Return _UdsPorDia
                Else
                    Throw NoInicializado("UdsPorDia")
                End If
            End Get
            Set(value As Decimal)
                ' The flag is set even when the value is unchanged, so assigning the current value
                ' still makes the property readable; PropertyChanged fires only on a real change.
                l_UdsPorDia = True
                If _UdsPorDia <> value Then
                    _UdsPorDia = value
                    OnPropertyChanged("UdsPorDia")
                End If
            End Set
        End Property

        Public Property FechaProximaCompra As Date
            Get
                If l_FechaProximaCompra Then
                    Return _FechaProximaCompra
                Else
                    Throw NoInicializado("FechaProximaCompra")
                End If
            End Get
            Set(value As Date)
                l_FechaProximaCompra = True
                If _FechaProximaCompra <> value Then
                    _FechaProximaCompra = value
                    OnPropertyChanged("FechaProximaCompra")
                End If
            End Set
        End Property
    End Class

    Public Sub Run(frmPadre As ThemedWindow)
        oFrmPadre = frmPadre
        Run()
    End Sub

    ''' <summary>
    ''' Building, loading and computing must all finish before the grid gets its ItemsSource and the
    ''' window is shown.
    ''' </summary>
    Private Sub Run()
        ' Container lines are handled in the Net version, and deposit units only when that version
        ' is editing a PreVenta document.
        lGestionEnvases = xAppVars.IsVersionNet
        lGestionUdsDepositarias = xAppVars.IsVersionNet AndAlso xVars.rvDoc.Tipo = eDocCli_Tipo.PreVenta

        Dim oDS As New EvnevioDatos.cDataList
        Dim tvBlobs As AppBlobsList

        Dim oSQLHstVentas As New HstVentasSQL
        ' Both union branches must give the same columns in the same order, so every optional
        ' column added here is matched by the same condition in the DocsX branch.
        oSQLHstVentas.SELEC(
            oSQLHstVentas.Precio, oSQLHstVentas.Uds, oSQLHstVentas.UdsRegalo, oSQLHstVentas.DtoLinea, oSQLHstVentas.ID_ArticuloOrigen,
            oSQLHstVentas.Fecha, oSQLHstVentas.ID_Documento, oSQLHstVentas.ID_Procedencia,
            oSQLHstVentas.Articulos_Local.Barras,
            oSQLHstVentas.Articulos_Local.Nombre,
            oSQLHstVentas.Articulos_Local.evnevioID,
            oSQLHstVentas.Articulos_Local.ID_Origen,
            oSQLHstVentas.Articulos_Local.Coste,
            oSQLHstVentas.Articulos_Local.ID_GrupoImpuesto,
            oSQLHstVentas.ADD_DATE("FechaProximaCompra"),
            oSQLHstVentas.ADD_DEC("UdsPorDia"),
            oSQLHstVentas.Articulos_Local.Familias.GestionLotes,
            oSQLHstVentas.Articulos_Local.Familias.GestionCaducidad)
        If lGestionEnvases Then
            oSQLHstVentas.SELEC(oSQLHstVentas.Articulos_Local.ID_ArticuloEnvase)
        End If
        If xAppVars.IsVersionNet Then
            oSQLHstVentas.SELEC(oSQLHstVentas.UdsAuxiliares, oSQLHstVentas.DtoEurosXUd)
        End If
        oSQLHstVentas.WHERE(oSQLHstVentas.ID_ClienteOrigen.IGUAL(xVars.rvCliente.ID_Origen))
        ' Appended to the list's own SQL; the second branch is appended below, giving a UNION ALL
        ' of history rows and lines from the customer's other documents.
        tvUltimasVentas.SQL.UNION_ALL(oSQLHstVentas.ReturnMe)
        oSQLHstVentas = Nothing

        'No añadimos el documento en edición
        Dim oSQLDocsXAct As New DocsXSQL
        ' Aliases reproduce the column names the history branch produces for the joined article
        ' fields (keyArticulos_Local__...), so both branches fill the same row properties and the
        ' ORDER_BY below can use them.
        oSQLDocsXAct.SELEC(
            oSQLDocsXAct.Precio, oSQLDocsXAct.Uds, oSQLDocsXAct.UdsRegalo, oSQLDocsXAct.DtoLinea,
            oSQLDocsXAct.Articulos.ID_Origen.AS_ALIAS("ID_ArticuloOrigen"),
            oSQLDocsXAct.Docs.Fecha.AS_ME,
            oSQLDocsXAct.ID_Docs.AS_ALIAS("ID_Documento"),
            oSQLDocsXAct.ADD_INT("ID_Procedencia", 0),
            oSQLDocsXAct.Articulos.Barras.AS_ALIAS("keyArticulos_Local__Barras"),
            oSQLDocsXAct.Articulos.Nombre.AS_ALIAS("keyArticulos_Local__Nombre"),
            oSQLDocsXAct.Articulos.evnevioID.AS_ALIAS("keyArticulos_Local__evnevioID"),
            oSQLDocsXAct.Articulos.ID_Origen.AS_ALIAS("keyArticulos_Local__ID_Origen"),
            oSQLDocsXAct.Articulos.Coste.AS_ALIAS("keyArticulos_Local__Coste"),
            oSQLDocsXAct.Articulos.ID_GrupoImpuesto.AS_ALIAS("keyArticulos_Local__ID_GrupoImpuesto"),
            oSQLDocsXAct.ADD_DATE("FechaProximaCompra"),
            oSQLDocsXAct.ADD_DEC("UdsPorDia"),
            oSQLDocsXAct.Articulos.Familias.GestionLotes.AS_ALIAS("keyArticulos_Local__Familias__GestionLotes"),
            oSQLDocsXAct.Articulos.Familias.GestionCaducidad.AS_ALIAS("keyArticulos_Local__Familias__GestionCaducidad"))
        If lGestionEnvases Then
            oSQLDocsXAct.SELEC(oSQLDocsXAct.Articulos.ID_ArticuloEnvase)
        End If
        If xAppVars.IsVersionNet Then
            oSQLDocsXAct.SELEC(oSQLDocsXAct.UdsAuxiliares, oSQLDocsXAct.DtoEurosXUd)
        End If
        oSQLDocsXAct.WHERE(oSQLDocsXAct.Docs.ID_Cliente.IGUAL(xVars.rvDoc.ID_Cliente),
                           oSQLDocsXAct.ID_Docs.DISTINTO(xVars.rvDoc.evnevioID),
                           oSQLDocsXAct.EsComentario.IGUAL(0))
        ' Lines flagged as gifts are left out, as are comment lines.
        oSQLDocsXAct.WHERE(oSQLDocsXAct.Flags.BIT_INACTIVO(eDocsX_Flags.Regalo))
        tvUltimasVentas.SQL.UNION_ALL(oSQLDocsXAct.ReturnMe)
        oSQLDocsXAct = Nothing

        ' Sorting on the alias names works for the whole union because both branches expose them.
        tvUltimasVentas.SQL.ORDER_BY("Fecha", "ID_Documento", "keyArticulos_Local__Nombre")
        oDS.AddSelect(tvUltimasVentas)

        'Blobs
        tvBlobs = New AppBlobsList
        With tvBlobs.SQL
            .SELEC(GetAllCamposSelectAppBlobs(tvBlobs.SQL))
            .WHERE(.TipoRecurso.IGUAL(eAppBlobs_TipoRecurso.JPEG), .TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos))
        End With
        oDS.AddSelect(tvBlobs)

        ' Both selects go to the data layer in one call; after it, tvUltimasVentas and tvBlobs are
        ' filled.
        oDS.Execute(OnlyReadedFields:=True)

        ' Joins each sale row to the blobs whose ID_Origen equals the local article's evnevioID
        ' and exposes them under Articulos_Local.Recursos; ButtonImagen_Click and the Imagen
        ' column read the image through Articulos_Local.
        tvUltimasVentas.SetRelation(Of AppBlobsRow)(tvBlobs, Function(rvUltimaVenta, rvBlob) rvUltimaVenta.Articulos_Local.evnevioID = rvBlob.ID_Origen, "Articulos_Local.Recursos")

        ' An article is processed if at least one of its rows has positive units and
        ' ID_Procedencia 0, but the rate then uses all of that article's rows. Example: rows on
        ' day 0 (10 uds), day 10 (20 uds) and day 20 (6 uds) give (10+20)/20 = 1.5 uds a day, and
        ' a next purchase 6/1.5 = 4 days after day 20, on day 24.
        For Each ID_ArtOrigen In tvUltimasVentas.SelectRows(Function(rv) rv.Uds > 0 AndAlso rv.ID_Procedencia = 0).Fn.DistinctValues(Function(rv) rv.ID_ArticuloOrigen)
            Dim _ID_ArtOrigen As Integer = ID_ArtOrigen 'Para que se capture la variable y funcione
            ' The code treats the first row as the earliest purchase and the last as the latest,
            ' relying on the Fecha key passed to SelectRows for the order.
            Dim lstHstVentasPorArt As DatosList(Of UltimasVentasRow) = tvUltimasVentas.SelectRows(Function(rv) rv.ID_ArticuloOrigen = _ID_ArtOrigen, False, False, False, Function(rv) rv.Fecha)
            Dim nTotal As Decimal = 0
            ' Default is the same date set as NullValue on setProximaCompra below, so articles
            ' without a computed date show an empty cell.
            Dim fechaProximaCompra As Date = New DateTime(1753, 1, 1)

            ' A rate needs at least two purchases on different dates; otherwise every row of the
            ' article gets 0 and the default date.
            If lstHstVentasPorArt.Count >= 2 Then
                Dim fechaPrimeraCompra As Date = lstHstVentasPorArt(0).Fecha
                Dim fechaUltimaCompra As Date = lstHstVentasPorArt(lstHstVentasPorArt.Count - 1).Fecha

                If fechaPrimeraCompra <> fechaUltimaCompra Then
                    Dim totalUds As Decimal = 0
                    ' The last purchase's units are left out of the rate because they are the
                    ' stock still expected to be used up; they are used below to project the next
                    ' date.
                    For i = 0 To lstHstVentasPorArt.Count - 2 'El último registro no lo metemos.
                        totalUds += lstHstVentasPorArt(i).Uds
                    Next

                    nTotal = (totalUds / (fechaUltimaCompra - fechaPrimeraCompra).Days).Redondear(4)

                    ' A zero rate would make the division below fail, so the default date is kept
                    ' instead.
                    If nTotal <> 0 Then
                        'como no podemos tener los lotes que habría vendido, solo sumo los días y las uds.
                        fechaProximaCompra = fechaUltimaCompra.AddDays((lstHstVentasPorArt(lstHstVentasPorArt.Count - 1).Uds / nTotal)).Truncar("D")
                    End If

                End If
            End If

            ' Every row of the article receives the same two values, whatever its own date.
            For Each rvUltimaVenta In lstHstVentasPorArt
                rvUltimaVenta.FechaProximaCompra = fechaProximaCompra
                rvUltimaVenta.UdsPorDia = nTotal
            Next

        Next

        setProximaCompra.NullValue = New DateTime(1753, 1, 1)
        setUdsDiarias.NullValue = 0D

        ' Per-unit euro discount is shown only in the Net version and when the profile option
        ' enables it.
        DirectCast(grdDocumentos.Columns.GetColumnByFieldName("DtoEurosXUd"), GridColumn).Visible = xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(eOpciones_Perfil.VerColumnaDtoEurosXUd)

        grdDocumentos.ItemsSource = tvUltimasVentas.VistaDEV

        Me.Show()
    End Sub

    ''' <summary>
    ''' Turns each selected history row into a new document line, inserts them all in one batch,
    ''' then copies the generated ids back into the in-memory rows. When nothing is selected, no
    ''' statements are added before Execute.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnGuardar.Click
        Dim oDS As New cDataList
        Dim oDicLinDocs As New Dictionary(Of Integer, DocsXRow)
        Dim cWarningArtDep As String = ""

        If lstSeleccionados.Any() Then
            If lGestionUdsDepositarias Then
                ' Format is a comma-separated list of ID|original:remaining entries; for example
                ' "12|10:4,15|3:0" gives two rows. Entries without "|", such as the empty piece
                ' after a trailing comma, are skipped.
                Dim sArticulosInfoDepositarias As String = xVars.rvCliente.InfoUdsDepositarias
                If Not sArticulosInfoDepositarias.IsEmpty Then
                    tvInfoUdsDepositarias = New FrmArticulos.InfoUdsDepositariasList
                    tvInfoUdsDepositarias.AddAllColumns

                    For Each strArtDeposit In sArticulosInfoDepositarias.Split(",")
                        Dim lPos As Integer
                        lPos = strArtDeposit.IndexOf("|")
                        If lPos >= 0 Then
                            With tvInfoUdsDepositarias.AddNew
                                .ID_Articulo = strArtDeposit.Left(lPos)
                                strArtDeposit = strArtDeposit.Substring(lPos + 1)
                                lPos = strArtDeposit.IndexOf(":")
                                .UdsDepOriginales = strArtDeposit.Left(lPos)
                                .UdsDepQuedan = strArtDeposit.Substring(lPos + 1)
                            End With
                        End If
                    Next
                End If

            End If

            For Each nRow In lstSeleccionados
                Dim rvUltimasVentas = tvUltimasVentas(nRow)
                Dim rvDocX As DocsXConTotalRow
                ' Key for the SQL variable, the read-back select and oDicLinDocs. It is offset by
                ' one so the container key _nRow*9999 never equals _nRow; with index 0 both would
                ' be 0.
                Dim _nRow As Integer = nRow + 1

                ' The line is added to the caller's list straight away; its evnevioID is filled in
                ' only after the batch has run.
                rvDocX = xVars.tvDocX.AddNew
                rvDocX.ID_Docs = xVars.rvDoc.evnevioID
                rvDocX.ID_Articulo = rvUltimasVentas.Articulos_Local.evnevioID

                'Si estamos editando, pueden haber cambiado los precios de modo que usamos la última venta como tarifa de excepciones
                Dim lConPrecioActualizado = False

                ' With NoPermitirBajarVentas set, the price comes from the current tariff. The
                ' customer discount, gift units and per-unit discount variables are passed in, and
                ' their values afterwards are copied to the line.
                If xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(eOpciones_Perfil.NoPermitirBajarVentas) Then
                    Dim nDtoLineaCliente As Decimal = xVars.rvCliente.DtoLinea
                    Dim nDtoEurosXUd As Decimal = 0
                    Dim nUdsRegalo As Decimal = 0
                    Dim lSinRef As Boolean = False

                    Dim rvArticuloBase As ArticulosRow = oArticulos.GetRowArticulo(rvUltimasVentas.ID_ArticuloOrigen)
                    If rvArticuloBase IsNot Nothing Then
                        rvDocX.Precio = oApoyo.GetPrecioTarifa(rvArticuloBase, rvUltimasVentas.Uds, xVars.rvDoc.ID_TarifaOrigen, xVars.rvDoc.ID_TarifaExcepciones, xVars.rvDoc.Fecha, nDtoLineaCliente, lSinRef, nUdsRegalo, nDtoEurosXUd)
                        rvDocX.DtoLinea = nDtoLineaCliente
                        rvDocX.UdsRegalo = nUdsRegalo
                        rvDocX.DtoEurosXUd = nDtoEurosXUd
                        lConPrecioActualizado = True
                    End If

                End If

                ' Also covers the case where the base article was not found, so the line falls
                ' back to the historical price and discounts.
                If Not lConPrecioActualizado Then
                    rvDocX.Precio = rvUltimasVentas.Precio
                    rvDocX.DtoLinea = rvUltimasVentas.DtoLinea
                    rvDocX.UdsRegalo = rvUltimasVentas.UdsRegalo
                    If xAppVars.IsVersionNet Then rvDocX.DtoEurosXUd = rvUltimasVentas.DtoEurosXUd
                End If

                'Añadido el coste en caso de que no sea de la misma tarifa
                rvDocX.Coste = rvUltimasVentas.Articulos_Local.Coste
                ' IVA and RE percentages are written straight into the line's fields for the
                ' document date and the customer's tax regime.
                oApoyo.BuscaImpuesto(rvUltimasVentas.Articulos_Local.ID_GrupoImpuesto, xVars.rvDoc.Fecha, xVars.rvCliente.RegFiscal, rvDocX.PorcentajeIVA, rvDocX.PorcentajeRE)

                rvDocX.Uds = rvUltimasVentas.Uds
                If xAppVars.IsVersionNet Then rvDocX.UdsAuxiliares = rvUltimasVentas.UdsAuxiliares
                rvDocX.Nombre = rvUltimasVentas.Articulos_Local.Nombre
                rvDocX.Articulos.Nombre = rvUltimasVentas.Articulos_Local.Nombre
                rvDocX.Descripcion = rvUltimasVentas.Articulos_Local.Nombre

                ' Must run after price, discounts, units and taxes are set, since the total is
                ' valued from those fields.
                rvDocX.Total = oApoyo.ValorarLineadoc(False, rvDocX, False)

                'Si estamos en tablepos, comprobamos si hay uds depositarias
                If lGestionUdsDepositarias AndAlso tvInfoUdsDepositarias IsNot Nothing Then
                    Dim nCantDep As Decimal
                    Dim rvInfoUdsDepositaria = tvInfoUdsDepositarias.SelectRow(Function(rv) rv.ID_Articulo = rvUltimasVentas.ID_ArticuloOrigen)
                    If rvInfoUdsDepositaria IsNot Nothing Then
                        ' Only paid units are drawn from the deposit, capped at what remains.
                        ' Example: 5 uds with 1 gift and 3 remaining gives 3 deposited units and
                        ' leaves 0.
                        nCantDep = rvDocX.Uds - rvDocX.UdsRegalo
                        If nCantDep > rvInfoUdsDepositaria.UdsDepQuedan Then nCantDep = rvInfoUdsDepositaria.UdsDepQuedan
                        If nCantDep > 0 Then
                            With rvInfoUdsDepositaria
                                .UdsDepQuedan -= nCantDep
                                rvDocX.UdsDepositarias = nCantDep
                                ' Each deposited article adds one line to the message shown after
                                ' saving; a non-empty text also triggers the customer update.
                                cWarningArtDep &= "* " & rvDocX.Articulos.Nombre & ": " & nCantDep & " (Quedan " & rvInfoUdsDepositaria.UdsDepQuedan & ")" & vbNewLine
                            End With
                        End If
                    End If
                End If

                oDicLinDocs.Add(_nRow, rvDocX)
                With xVars.tvDocX.SQL
                    'Inserto actualización de la línea, añadiendo a mano el documento
                    .INSERT("@ID_Evnevio" & _nRow,
                            .Precio.SET_VALUE(rvDocX.Precio),
                            .Coste.SET_VALUE(rvDocX.Coste),
                            .ID_Articulo.SET_VALUE(rvDocX.ID_Articulo),
                            .PorcentajeIVA.SET_VALUE(rvDocX.PorcentajeIVA),
                            .PorcentajeRE.SET_VALUE(rvDocX.PorcentajeRE),
                            .Uds.SET_VALUE(rvDocX.Uds),
                            .UdsRegalo.SET_VALUE(rvDocX.UdsRegalo),
                            .Nombre.SET_VALUE(rvDocX.Nombre),
                            .Descripcion.SET_VALUE(rvDocX.Descripcion),
                            .ID_Docs.SET_VALUE(rvDocX.ID_Docs),
                            .DtoLinea.SET_VALUE(rvDocX.DtoLinea))
                    ' Optional columns are added to the same INSERT, under the same conditions
                    ' used when the history query selected them.
                    If lGestionUdsDepositarias Then .INSERT(
                        .UdsDepositarias.SET_VALUE(rvDocX.UdsDepositarias))
                    If xAppVars.IsVersionNet Then
                        .INSERT(
                            .UdsAuxiliares.SET_VALUE(rvDocX.UdsAuxiliares),
                            .DtoEurosXUd.SET_VALUE(rvDocX.DtoEurosXUd)
                       )
                    End If


                    'añade el update y recupera el _IdentityValue
                    oDS.AddUpdate(.ReturnMe())
                    ' Registers a select of that variable under the row key, so after Execute the
                    ' new id can be read with oDS.GetInt32.
                    oDS.AddSelectObject(_nRow.ToString(), "SELECT @ID_Evnevio" & _nRow & ";" & vbNewLine)
                End With

                'Si tiene envase base incluido, lo metemos
                If lGestionEnvases Then
                    If rvUltimasVentas.Articulos_Local.ID_ArticuloEnvase.IsNotEmpty Then
                        Dim nIDArtEnvase As Integer = rvUltimasVentas.Articulos_Local.ID_ArticuloEnvase
                        Dim rvArtEnvaseBase As ArticulosRow = oArticulos.GetRowArticulo(nIDArtEnvase)
                        If rvArtEnvaseBase IsNot Nothing Then
                            ' The container line copies units and gift units from its product
                            ' line, takes the customer's container discount and is marked with the
                            ' Envase flag.
                            Dim rvDocXEnv As DocsXConTotalRow = xVars.tvDocX.AddNew
                            With rvDocXEnv
                                .Precio = rvArtEnvaseBase.Precio
                                .Uds = rvDocX.Uds
                                .UdsRegalo = rvDocX.UdsRegalo
                                .DtoLinea = xVars.rvCliente.DtoEnvases
                                .ID_Docs = xVars.rvDoc.evnevioID
                                .ID_Articulo = rvArtEnvaseBase.evnevioID
                                .Flags = .Flags.SetBits(eDocsX_Flags.Envase)
                                Dim nIVA As Decimal
                                Dim nRE As Decimal
                                oApoyo.BuscaImpuesto(rvArtEnvaseBase.ID_GrupoImpuesto, xVars.rvDoc.Fecha, xVars.rvCliente.RegFiscal, nIVA, nRE)
                                .PorcentajeIVA = nIVA
                                .PorcentajeRE = nRE
                                .Total = oApoyo.ValorarLineadoc(False, rvDocXEnv, False)
                            End With
                            oDicLinDocs.Add(_nRow * 9999, rvDocXEnv)
                            With xVars.tvDocX.SQL
                                'inserta en dic y actualización de la línea, añadiendo a mano el documento
                                .INSERT("@ID_Evnevio" & _nRow * 9999,
                                        .Precio.SET_VALUE(rvDocXEnv.Precio),
                                        .ID_Articulo.SET_VALUE(rvDocXEnv.ID_Articulo),
                                        .PorcentajeIVA.SET_VALUE(rvDocXEnv.PorcentajeIVA),
                                        .PorcentajeRE.SET_VALUE(rvDocXEnv.PorcentajeRE),
                                        .Uds.SET_VALUE(rvDocXEnv.Uds),
                                        .UdsRegalo.SET_VALUE(rvDocXEnv.UdsRegalo),
                                        .ID_Docs.SET_VALUE(rvDocXEnv.ID_Docs),
                                        .DtoLinea.SET_VALUE(rvDocXEnv.DtoLinea),
                                        .Flags.SET_VALUE(rvDocXEnv.Flags),
                                        .ID_DocsX.SET_VALUE("@ID_Evnevio" & _nRow)
                                )
                                oDS.AddUpdate(.ReturnMe())
                                oDS.AddSelectObject((_nRow * 9999).ToString(), "SELECT @ID_Evnevio" & _nRow * 9999 & ";" & vbNewLine)
                            End With
                        End If
                    End If
                End If
            Next
        End If

        ' All inserts and read-back selects run here together; the deposit update and id
        ' assignment below need this to have succeeded.
        oDS.Execute()

        ' Non-empty only if some units were drawn from a deposit, so the customer string is
        ' rewritten only then.
        If cWarningArtDep.IsNotEmpty Then
            Dim sArtDepositados As String = ""
            For Each rvArtDep In tvInfoUdsDepositarias
                ' Rebuilt in the same ID|original:remaining, format with a trailing comma, which
                ' the parser above skips on the next read.
                sArtDepositados &= rvArtDep.ID_Articulo & "|" & rvArtDep.UdsDepOriginales & ":" & rvArtDep.UdsDepQuedan & ","
            Next
            Dim oSQL As New ClientesSQL
            oSQL.UPDATE(oSQL.InfoUdsDepositarias.SET_VALUE(sArtDepositados))
            oSQL.WHERE(oSQL.evnevioID.IGUAL(xVars.rvCliente.evnevioID))
            oSQL.ExecuteUpdate()
            ' Keeps the in-memory customer row in step with the value just stored.
            xVars.rvCliente.InfoUdsDepositarias = sArtDepositados
            oApoyo.ShowMessage("UNIDADES DEPOSITARIAS:" & vbNewLine & cWarningArtDep.Trim, FrmMessage.eTipoMensaje.Info)
        End If

        ' Uses the same index+1 key as at insert time to find each product line's read-back id.
        For Each nIndex In lstSeleccionados
            Dim idEvnevio As Integer
            Dim id_temp As Integer = nIndex + 1

            idEvnevio = oDS.GetInt32(id_temp.ToString)
            oDicLinDocs(id_temp).evnevioID = idEvnevio

        Next

        'Salimos del formulario
        xVars.lOK = True
        Me.Close()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnSalir.Click
        xVars.lOK = False
        Me.Close()
    End Sub

    Private Sub FrmUltimasVentas_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Detaches the grid from the list once the window is closed.
        grdDocumentos.ItemsSource = Nothing
    End Sub

    Private oError As VC_Debug.DisabledBindingError
    Private Sub ThemedWindow_Closing(sender As Object, e As CancelEventArgs)
        ' Restores the binding-error setting that ThemedWindow_Loaded disabled.
        VC_Debug.RestoreBindingError(oError)
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
    End Sub

    Private Sub ThemedWindow_Loaded(sender As Object, e As RoutedEventArgs)
        oError = VC_Debug.DisableBindingError()
        ' Opens in the order mode kept in xAppVars.
        OrdenarVentas(xAppVars.nModoUltimasVentas)
    End Sub

    'Devuelve: 0->No seguimos, 1->Nos lo quedamos y añadimos, 2->Nos lo quedamos y editamos el existente, 3->No nos lo quedamos y no editamos
    Private Function AvisoArticuloSeleccionado(evnevioId As Integer) As Integer
        Dim oRow As DocsXConTotalRow = xVars.tvDocX.SelectRow(Function(rv) rv.ID_Articulo = evnevioId)
        If oRow IsNot Nothing Then
            'El artículo ya está seleccionado, ¿qué quiere hacer?
            Dim oFrmMessage As New FrmMessage
            oFrmMessage.Mensaje = "Artículo ya seleccionado, ¿quiere añadir uno nuevo?"
            oFrmMessage.TextoBotonOK = "Añadir"
            If xVars.oFrmArticulos IsNot Nothing Then oFrmMessage.TextoBotonEditar = "Editar"
            oFrmMessage.Run()
            Return oFrmMessage.ResultadoN
        End If
        Return 1
    End Function

    Private Sub grdDocumentos_CustomUnboundColumnData(sender As Object, e As GridColumnDataEventArgs) Handles grdDocumentos.CustomUnboundColumnData
        If e.IsGetData Then
            ' The Seleccionado column has no stored field: a row is checked when its list-source
            ' index is in lstSeleccionados.
            e.Value = lstSeleccionados.Contains(e.ListSourceRowIndex)
        ElseIf e.IsSetData Then
            e.Value = Not CBool(e.Value)
        End If
    End Sub

    Private nIndexAdded As Integer
    ''' <summary>
    ''' Toggles selection on a tap anywhere in a row. A tap on the Editar column only marks the row
    ''' and records nIndexAdded, leaving the rest to ButtonInfo_Click.
    ''' </summary>
    Private Sub Editor_PreviewMouseUp(sender As Object, e As Windows.Input.MouseEventArgs) Handles grdDocumentos.PreviewMouseUp
        Aplicacion.Log.WriteLine("FrmUltimasVentas: previewMouseUp entrando")
        Dim hitInfo = DirectCast(grdDocumentos.View, TableView).CalcHitInfo(DirectCast(e.OriginalSource, DependencyObject))

        ' Other taps on this row handle bring up the on-screen keyboard, except on the
        ' Seleccionado column.
        If hitInfo.RowHandle = -999997 Then
            'alta manual en el grid de una nueva linea. Aquí no lo permitimos
            If hitInfo.Column.FieldName <> "Seleccionado" Then
                oApoyo.ShowTeclado()
            End If
        ElseIf hitInfo.RowHandle >= 0 Then
            ' Grid handles change with grouping and sorting, so the handle is converted to the
            ' list index stored in lstSeleccionados.
            Dim nRow As Integer = grdDocumentos.GetListIndexByRowHandle(hitInfo.RowHandle)

            oApoyo.HideTeclado()

            If nRow >= 0 Then
                Aplicacion.Log.WriteLine("FrmUltimasVentas: previewMouseUp nRow -> " & nRow)
                If hitInfo.Column IsNot Nothing AndAlso hitInfo.Column.Name = "Editar" Then
                    Aplicacion.Log.WriteLine("FrmUltimasVentas: previewMouseUp botón editar")
                    'Ahora dejamos que se comporte como el resto de columnas, que sencillamente lo defina como seleccionado
                    nIndexAdded = -1
                    ' nIndexAdded stays -1 when the row was already selected, so ButtonInfo_Click
                    ' will not unselect a row it did not add.
                    If Not lstSeleccionados.Contains(nRow) Then
                        lstSeleccionados.Add(nRow)
                        nIndexAdded = nRow
                    End If

                    Aplicacion.Log.WriteLine("FrmUltimasVentas: previewMouseUp saliendo")
                    Exit Sub
                End If

                ' Every path out of this block, including the early exit below, has to call
                ' EndDataUpdate.
                grdDocumentos.BeginDataUpdate()
                If lstSeleccionados.Contains(nRow) Then
                    lstSeleccionados.Remove(nRow)
                Else
                    Dim rvUltimasVentas = tvUltimasVentas(nRow)
                    Dim rvArticuloLocal = rvUltimasVentas.Articulos_Local
                    Dim nEvnevioID As Integer = rvArticuloLocal.evnevioID
                    Dim nAviso As Integer = AvisoArticuloSeleccionado(nEvnevioID)

                    If nAviso = 1 Then
                        ' Outside PreVenta documents, articles whose family manages lots or expiry
                        ' are refused, because this form cannot assign lots.
                        If xVars.rvDoc.Tipo <> eDocCli_Tipo.PreVenta Then
                            If rvArticuloLocal.Familias.GestionCaducidad = eFiltroComboTriState_T10.Si OrElse rvArticuloLocal.Familias.GestionLotes = eFiltroComboTriState_T10.Si Then
                                'Familia con gestion de lotes, no lo añadimos al docX, que lo hagan manualmente al documento
                                oApoyo.ShowMessage("El artículo tiene stock especial" & If(xAppVars.IsVersionNet, ", deberá añadirlo manualmente desde el documento", ""), FrmMessage.eTipoMensaje.Error)
                                grdDocumentos.EndDataUpdate()
                                Exit Sub
                            End If
                        End If
                        lstSeleccionados.Add(nRow)

                    ElseIf nAviso = 2 Then
                        'Editamos la línea
                        Dim rvDocX As DocsXConTotalRow = xVars.tvDocX.SelectRow(Function(rv) rv.ID_Articulo = nEvnevioID)
                        ' Edits the existing line through the articles form instead of selecting
                        ' the row again.
                        xVars.oFrmArticulos.MostrarOpcionesArticulo(rvDocX, oArticulos.GetRowArticulo(tvUltimasVentas(nRow).ID_ArticuloOrigen), Me, True)
                    End If
                End If
                grdDocumentos.EndDataUpdate()
            End If
        End If

        hitInfo = Nothing
        Aplicacion.Log.WriteLine("FrmUltimasVentas: previewMouseUp saliendo")
    End Sub

    ''' <summary>
    ''' Handles the Editar button: checks whether the article is already on the document, then
    ''' either opens the article dialog, edits the existing line, or undoes the selection made by
    ''' Editor_PreviewMouseUp for the same tap.
    ''' </summary>
    Private Sub ButtonInfo_Click(sender As Object, e As RoutedEventArgs)
        Dim rv As HstVentasRow
        Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click entrando")
        ' Works on the grid's current item, not on the row under the pointer.
        rv = CType(grdDocumentos.CurrentItem, HstVentasRow)

        If rv Is Nothing Then
            Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click error encontrando el elemento actual del grid")
            Exit Sub
        End If

        If rv.Articulos_Local Is Nothing Then
            Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click error encontrando el artículo local")
            Exit Sub
        End If

        Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click artículo: " & rv.Articulos_Local.evnevioID)

        Dim nEvnevioID As Integer = rv.Articulos_Local.evnevioID

        Dim nAviso As Integer = AvisoArticuloSeleccionado(nEvnevioID)
        Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click nAviso " & nAviso)
        If nAviso = 1 Then
            If xVars.rvDoc.Tipo <> eDocCli_Tipo.PreVenta Then
                If rv.Articulos_Local.Familias.GestionCaducidad = eFiltroComboTriState_T10.Si OrElse rv.Articulos_Local.Familias.GestionLotes = eFiltroComboTriState_T10.Si Then
                    'Familia con gestion de lotes, no lo añadimos al docX, que lo hagan manualmente al documento
                    oApoyo.ShowMessage("El artículo tiene stock especial" & If(xAppVars.IsVersionNet, ", deberá añadirlo manualmente desde el documento", ""), FrmMessage.eTipoMensaje.Error)
                    ' Undoes the selection recorded in nIndexAdded, because the article cannot be
                    ' added from here.
                    lstSeleccionados.Remove(nIndexAdded)
                    Exit Sub
                End If
            End If

            Dim oDlgArticulo As New cDlgArticulo
            oDlgArticulo.xVars.lCompra = False

            oDlgArticulo.xVars.rvHstVentas = rv
            ' With this option the dialog gets the historical price as the tariff price, which the
            ' existing comment says can only be lowered.
            If xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(eOpciones_Perfil.NoPermitirBajarVentas) Then 'Permitir modificar precio (bajarlo solamente)
                oDlgArticulo.xVars.nPrecioTarifa = oDlgArticulo.xVars.rvHstVentas.Precio
            End If

            Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click buscaimpuesto")
            oApoyo.BuscaImpuesto(oDlgArticulo.xVars.rvHstVentas.Articulos_Local.ID_GrupoImpuesto, xVars.rvDoc.Fecha, xVars.rvCliente.RegFiscal, oDlgArticulo.xVars.nIVA, oDlgArticulo.xVars.nRE)

            oDlgArticulo.Run(Me)
            ' Blocks until the dialog closes, so lOK is final when checked.
            Wait(oDlgArticulo.Formulario)
            If oDlgArticulo.xVars.lOK Then
                grdDocumentos.RefreshData()
            ElseIf nIndexAdded <> -1 Then
                lstSeleccionados.Remove(nIndexAdded)
            End If
        ElseIf nAviso = 2 Then
            'Editamos la línea
            Dim rvDocX As DocsXConTotalRow = xVars.tvDocX.SelectRow(Function(rv2) rv2.ID_Articulo = rv.Articulos_Local.evnevioID)
            xVars.oFrmArticulos.MostrarOpcionesArticulo(rvDocX, oArticulos.GetRowArticulo(rv.Articulos_Local.ID_Origen), Me, True)
        ElseIf nAviso = 3 AndAlso nIndexAdded <> -1 Then
            lstSeleccionados.Remove(nIndexAdded)
        End If

        Aplicacion.Log.WriteLine("FrmUltimasVentas: ButtonInfo_Click saliendo")
    End Sub

    Private Sub ButtonImagen_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim rvHstVentas As HstVentasRow = CType(grdDocumentos.CurrentItem, HstVentasRow)
        ' Rows whose article has no image resource do nothing.
        If rvHstVentas.Articulos_Local.V_Recurso Is Nothing Then Exit Sub

        Dim frm As New FrmImageEdit
        frm.Imagen = rvHstVentas.Articulos_Local.getBitMapImage
        frm.NombreArticulo = rvHstVentas.Articulos_Local.Nombre
        frm.ShowDialog()
    End Sub

    Private Sub btnDocs_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnDocs.Click
        OrdenarVentas(eUltimasVentasOrden.Documentos)
    End Sub

    Private Sub btnArticulos_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnArticulos.Click
        OrdenarVentas(eUltimasVentasOrden.Articulos)
    End Sub

    Private Sub btnSoloUltimaVenta_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnSoloUltimaVenta.Click
        OrdenarVentas(eUltimasVentasOrden.SoloUltimaVenta)
    End Sub

    ''' <summary>
    ''' In last-sale mode a row is hidden when the row just before it in the list has the same
    ''' article. Because SortReal orders by name and then date descending, only the newest sale of
    ''' each article stays visible.
    ''' </summary>
    Private Sub GridView1_CustomRowFilter(sender As Object, e As DevExpress.Xpf.Grid.RowFilterEventArgs) Handles grdDocumentos.CustomRowFilter
        If btnSoloUltimaVenta.IsChecked Then
            Dim nIndex As Integer = e.ListSourceRowIndex
            If nIndex > 0 AndAlso tvUltimasVentas(nIndex - 1).ID_ArticuloOrigen = tvUltimasVentas(nIndex).ID_ArticuloOrigen Then
                e.Visible = False
            Else
                e.Visible = True
            End If
            ' Handled only for hidden rows, so visible rows still go through the grid's normal
            ' filtering.
            e.Handled = Not e.Visible
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears grouping and all three toggle buttons before applying the chosen mode, so exactly one
    ''' button ends up checked.
    ''' </summary>
    Private Sub OrdenarVentas(nTipo As eUltimasVentasOrden)
        grdDocumentos.ClearGrouping
        btnDocs.IsChecked = False
        btnArticulos.IsChecked = False
        btnSoloUltimaVenta.IsChecked = False
        Select Case nTipo
            Case eUltimasVentasOrden.Documentos
                btnDocs.IsChecked = True
                grdDocumentos.GroupBy(grdDocumentos.Columns("Fecha"), DevExpress.Data.ColumnSortOrder.Descending)
                grdDocumentos.GroupBy(grdDocumentos.Columns("ID_Documento"))

            Case eUltimasVentasOrden.Articulos
                btnArticulos.IsChecked = True
                grdDocumentos.GroupBy(grdDocumentos.Columns("Articulos_Local.Nombre"))
                grdDocumentos.GroupBy(grdDocumentos.Columns("Fecha"), DevExpress.Data.ColumnSortOrder.Descending)

            Case eUltimasVentasOrden.SoloUltimaVenta
                btnSoloUltimaVenta.IsChecked = True

                ' SortReal reorders the list itself, not only the view, which the row filter
                ' depends on. Selected indices are mapped to the new positions of their rows.
                Dim lstFilasSeleccionadas As New List(Of UltimasVentasRow)
                ' Example: a selected row at index 4 that moves to index 0 is stored as 0
                ' afterwards, so the checkbox and later saving still point to the same row.
                For Each nSel In lstSeleccionados
                    lstFilasSeleccionadas.Add(tvUltimasVentas(nSel))
                Next
                tvUltimasVentas.SortReal(Function(rv) rv.Articulos_Local.Nombre, , Function(rv) rv.Fecha, DevExpress.Data.ColumnSortOrder.Descending)
                lstSeleccionados.Clear()
                For Each rvSel In lstFilasSeleccionadas
                    lstSeleccionados.Add(tvUltimasVentas.IndexOf(rvSel))
                Next

        End Select

        ' Rate and next-purchase columns are hidden in last-sale mode.
        grdDocumentos.Columns.GetColumnByFieldName("FechaProximaCompra").Visible = nTipo <> eUltimasVentasOrden.SoloUltimaVenta
        grdDocumentos.Columns.GetColumnByFieldName("UdsPorDia").Visible = nTipo <> eUltimasVentasOrden.SoloUltimaVenta

        Dim colImagen As GridColumn = grdDocumentos.Columns.GetColumnByName("Imagen")
        ' Image column is shown only in last-sale mode and only if at least one row has an image
        ' resource.
        colImagen.Visible = (nTipo = eUltimasVentasOrden.SoloUltimaVenta AndAlso tvUltimasVentas.SelectRows(Function(rv) rv.Articulos_Local.V_Recurso IsNot Nothing).Any())
        grdDocumentos.RefreshData

        DirectCast(grdDocumentos.View, TableView).BestFitColumns
    End Sub

End Class
