' Runs the tablet window for adding lines to an open document for a client or a provider: a
' searchable article gallery, shown as images, names or details, sits beside a grid of the
' document's lines and a running total. Run reads the caller's xVars, sets feature flags from the
' configuration, and calls GetDatos, which loads the articles, the lines and the vencimientos and
' values each line. Most later edits call GetDatos(True), which reloads only the lines. Picking an
' article goes through AvisoArticuloSeleccionado, AddArticulo and MostrarOpcionesArticulo, which
' also keep deposit-unit balances and envase lines in step. Closing writes the recomputed document
' total back and ends the parent's wait.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports EvnevioDatos
Imports EvnevioCtls
Imports ClasesBase

Public Class FrmArticulos : Inherits ThemedWindow

    ''' <summary>
    ''' Full article list behind all three gallery grids. It is replaced only by GetDatos(False),
    ''' and its rows also carry the computed tariff and IVA-included prices.
    ''' </summary>
    Private tvArticulos As New ArticulosTarifasList
    ''' <summary>
    ''' Lines of the document being edited, with a computed Total per line. GetDatos rebuilds it,
    ''' and rows added with AddNew before saving have evnevioID 0.
    ''' </summary>
    Private tvDocX As New DocsXConTotalList
    ''' <summary>
    ''' Vencimientos of the document. LanzarFichaVencimientos compares their summed Importe with the
    ''' document total to decide whether the payment dialog must open.
    ''' </summary>
    Private tvVencimientos As New VencimientosList
    ''' <summary>
    ''' Category chosen in FrmCategorias. When set, SetFilter limits the galleries to it and its
    ''' subcategories; Nothing means no category filter.
    ''' </summary>
    Private rvCategoria As ArbolesRow
    ''' <summary>
    ''' Filter built from an alternative EAN search (text starting with "+") in the barcode box. It
    ''' is Nothing whenever the barcode text does not start with "+".
    ''' </summary>
    Private oFiltroEanAlternativos As Predicate(Of ArticulosTarifasRow)
    Private lNombreIncluidoEn As Boolean
    Private lGestionDtoXUnidad As Boolean
    Private lGestionEnvases As Boolean
    Private lGestionUdsDepositarias As Boolean
    Private lGestionCobros As Boolean
    Private lVerMargenesGanancia As Boolean
    Private lMargenSobrePrecioVenta As Boolean
    Private lStockEspecial As Boolean
    ''' <summary>
    ''' Deposit units per article, parsed from the client's InfoUdsDepositarias. It stays Nothing
    ''' until RefreshInfoUdsDepositarias finds non-empty data, and MostrarOpcionesArticulo skips all
    ''' deposit bookkeeping while it is Nothing.
    ''' </summary>
    Private tvInfoUdsDepositarias As InfoUdsDepositariasList
    ''' <summary>
    ''' Inputs that the caller must fill before Run: the document, its client or provider, and
    ''' whether the document is new.
    ''' </summary>
    Public xVars As New sVars
    Private rvDoc As DocsRow
    Private rvCliente As ClientesRow
    Private rvProveedor As ProveedoresRow
    Private tvEanAlternativos As ArtEANAlternativosList
    ''' <summary>
    ''' Window recorded by the public Run overload, so that the Closing handler can call EndWait on
    ''' it.
    ''' </summary>
    Private oFrmPadre As ThemedWindow

    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Only public entry point. It stores the parent before the private Run does the setup and
    ''' shows the window.
    ''' </summary>
    Public Overloads Sub Run(FrmPadre As ThemedWindow)
        oFrmPadre = FrmPadre
        Run()
    End Sub

    Private Overloads Sub Run()

        ' Per-unit discounts, envase lines and special stock are all gated on IsVersionNet alone.
        ' Deposit units and pending collections also need the document and configuration
        ' conditions on the next lines.
        lGestionDtoXUnidad = xAppVars.IsVersionNet
        lGestionEnvases = xAppVars.IsVersionNet
        ' Deposit units apply only when the document has Tipo 5 and a client ID. The same pair of
        ' conditions makes TieneVencimientos return False.
        lGestionUdsDepositarias = xAppVars.IsVersionNet AndAlso xVars.rvDoc.Tipo = 5 AndAlso xVars.rvDoc.ID_Cliente > 0
        ' Pending collections need a client and bit 32 of Flags_Importacion. Without them,
        ' MostrarCobrosPendientesCliente and ActualizarBotonCobrosPendientes return at once.
        lGestionCobros = xAppVars.IsVersionNet AndAlso xVars.rvCliente IsNot Nothing AndAlso
            (oConfig.rvConfig.Flags_Importacion And 32) <> 0
        lVerMargenesGanancia = xAppVars.IsVersionNet AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.VerMargenesGanancia)
        lStockEspecial = xAppVars.IsVersionNet

        ' The margin starts computed over the sale price; btnMargen toggles it.
        lMargenSobrePrecioVenta = True

        ' These copies must be set before GetDatos, because its queries filter on rvDoc.evnevioID
        ' and line valuation looks at the client and provider rows.
        rvDoc = xVars.rvDoc
        rvCliente = xVars.rvCliente
        rvProveedor = xVars.rvProveedor

        ' Assumes the document has either a client or a provider. With neither, the provider
        ' branch reads a null row.
        If rvCliente IsNot Nothing Then
            lblNombreCliPro.Text = rvCliente.NombreApellidos
        Else
            lblNombreCliPro.Text = rvProveedor.NombreApellidos
        End If

        ' Last sales are offered only for client documents with bit 8 of Flags_Importacion set.
        If rvCliente Is Nothing OrElse (oConfig.rvConfig.Flags_Importacion And 8) = 0 Then btnUltimasVentas.Visibility = Visibility.Collapsed
        If Not xAppVars.IsVersionNet Then btnComentarioDoc.Visibility = Visibility.Collapsed
        btnCobrosPendientes.Visibility = If(Me.lGestionCobros, Visibility.Visible, Visibility.Collapsed)
        pnlMargenGanancia.Visibility = If(Me.lVerMargenesGanancia, Visibility.Visible, Visibility.Collapsed)
        ' Colours the pending-collections button straight away, so a debt is visible before the
        ' user presses it.
        Me.ActualizarBotonCobrosPendientes()

        If Me.lGestionUdsDepositarias AndAlso Me.rvCliente IsNot Nothing Then RefreshInfoUdsDepositarias()
        ' When per-unit discounts are off or the profile hides that column, the DtoXUnidad column
        ' is hidden and the first layout column is fixed at 560 so the lines grid takes less room.
        If (Not lGestionDtoXUnidad) OrElse Not oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.VerColumnaDtoEurosXUd) Then
            GridContenedor.ColumnDefinitions(0).Width = New GridLength(560)
            grdDocX.Columns.GetColumnByName("DtoXUnidad").Visible = False
        End If

        ' Full load: articles, lines and vencimientos, followed by line valuation and the gallery
        ' bindings.
        GetDatos(False)

        If Not TieneVencimientos() Then btnVencimientos.Visibility = Visibility.Collapsed

        grdDocX.ItemsSource = tvDocX.VistaDEV

        oApoyo.HideTeclado()
        ' A value of 0 for nAuxArticulosBusquedas means there is no auxiliary search field, so its
        ' layout columns 4 and 5 collapse. Otherwise a column bound to "Aux" plus the number (for
        ' 3, field "Aux3") is added to each gallery with a Like filter.
        If xAppVars.nAuxArticulosBusquedas = 0 Then
            gridGaleriaConfig.ColumnDefinitions(4).Width = New GridLength(0)
            gridGaleriaConfig.ColumnDefinitions(5).Width = New GridLength(0)
        Else
            grdGaleria.Columns.Add(New GridColumn() With {.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas, .Name = "grdGaleriaColAuxArticulo", .AutoFilterCondition = AutoFilterCondition.Like})
            grdGaleriaNombre.Columns.Add(New GridColumn() With {.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas, .Name = "grdGaleriaNombreColAuxArticulo", .AutoFilterCondition = AutoFilterCondition.Like})
            grdGaleriaDetalles.Columns.Add(New GridColumn() With {.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas, .Name = "grdGaleriaDetallesColAuxArticulo", .AutoFilterCondition = AutoFilterCondition.Like})
        End If
        ' Bits 4 and 8 of Flags_Opciones pre-check the "contained in" boxes. Checking them fires
        ' chkBarrasIncluidoEn_Checked, which switches the matching filters to Contains.
        If (oConfig.rvConfig.Flags_Opciones And 4) > 0 Then
            chkBarrasIncluidoEn.IsChecked = True
        End If
        If (oConfig.rvConfig.Flags_Opciones And 8) > 0 Then
            chkArticuloIncluidoEn.IsChecked = True
            chkAuxArticuloIncluidoEn.IsChecked = True
        End If
        ' The comment button is tinted when the document already has a comment.
        If xAppVars.IsVersionNet Then SetColorBoton(viewComentarioDoc, Empty.IsNotEmpty(xVars.rvDoc.Comentario))

        ' Shown modelessly. Callers wait on the window, and the Closing handler ends that wait.
        Show()
    End Sub

    ''' <summary>
    ''' With lSoloDocs True only the document lines are reloaded and revalued, and the article list,
    ''' the vencimientos and the gallery bindings are left alone. Callers pass True after any change
    ''' to lines and False only once, at start-up.
    ''' </summary>
    Public Sub GetDatos(lSoloDocs As Boolean)
        Dim oDList As New cDataList
        If Not lSoloDocs Then
            ' The flag passed is True only when the document has no vencimientos and special stock
            ' is off.
            tvArticulos = oArticulos.GetListArticulos(Not (TieneVencimientos() Or Me.lStockEspecial))
            tvEanAlternativos = oArticulos.GetListEanAlternativos()
        End If
        ' Existing documents, or any line-only reload, read from the database. A new document on
        ' first load reads nothing and only sets up the lists' columns.
        If xVars.lNewDoc = False OrElse lSoloDocs Then
            With tvDocX.SQL
                .SELEC(GetAllCamposSelectDocsX(tvDocX.SQL))
                ' Besides the line columns, the query brings a decimal Total placeholder, the
                ' article's name, origin ID and options, and the document's tariff, date and the
                ' client's line discount. All of these are used when valuing lines.
                .SELEC(.ADD_DEC("Total"),
                   .Articulos.Nombre,
                   .Articulos.ID_Origen,
                   .Articulos.Opciones,
                   .Docs.ID_TarifaOrigen,
                   .Docs.Fecha,
                   .Docs.Clientes.DtoLinea)
                If xAppVars.IsVersionNet Then .SELEC(.Docs.ID_TarifaExcepciones)
                If Me.lGestionEnvases Then .SELEC(.Articulos.ID_ArticuloEnvase)
                If Me.lStockEspecial Then
                    ' With special stock, each line's DocsXStock rows are joined in;
                    ' MostrarOpcionesArticulo checks their count before asking for stock.
                    .SELECT_TABLA(.DocsXStock)
                    .SELEC(.DocsXStock.ALL)
                End If
                .WHERE(.ID_Docs.IGUAL(rvDoc.evnevioID))
                ' Lines come back in ascending evnevioID order.
                .ORDER_BY(.evnevioID)
                ' Selects are queued on oDList so that the lines and vencimientos are read
                ' together by the single Execute below.
                oDList.AddSelect(tvDocX)
            End With

            If Not lSoloDocs Then
                With tvVencimientos.SQL
                    .SELEC(.evnevioID, .Tipo, .ID_Docs, .ID_ComoPago, .Importe)
                    .WHERE(.ID_Docs.IGUAL(Me.rvDoc.evnevioID))
                    oDList.AddSelect(tvVencimientos)
                End With
            End If
        Else
            ' For a new document no rows exist yet, so the lists only get their column
            ' definitions, plus the article name and origin ID that the line grid shows.
            tvDocX.AddAllColumns()
            tvDocX.AddColumn(tvDocX.SQL.Articulos.Nombre, tvDocX.SQL.Articulos.ID_Origen)
            tvVencimientos.AddAllColumns()
        End If
        oDList.Execute()

        For Each rvDocX As DocsXConTotalRow In tvDocX

            With rvDocX


                ' Article lines always show the article name as their description; comment lines
                ' keep the text typed for them.
                If .EsComentario = 0 Then .Descripcion = .Articulos.Nombre

                Dim nDtoEurosXUd As Decimal = 0
                ' The per-unit discount is applied only to charged units. For example, Uds 10,
                ' UdsRegalo 2 and DtoEurosXUd 0.5 give a discount of 4.
                If Me.lGestionDtoXUnidad AndAlso .DtoEurosXUd <> 0 Then
                    nDtoEurosXUd = (.Uds - .UdsRegalo) * .DtoEurosXUd
                End If
                ' Valued on Uds minus UdsRegalo with the line discount and the line's IVA and RE
                ' rates. The Boolean before the rates is True for provider documents.
                .Total = oApoyo.ValorarLineadoc(False,
                                                .Precio,
                                                (.Uds - .UdsRegalo),
                                                .DtoLinea,
                                                0, 0, 0, 0, 0, 0,
                                                xVars.rvProveedor IsNot Nothing,
                                                .PorcentajeIVA,
                                                .PorcentajeRE,
                                                nDtoEurosXUd)

            End With

        Next

        ' Document total is the sum of the Total of each base row returned by ValorarDoc,
        ' formatted with nDecimalesDivisa decimals. With 2 decimals, 12.5 shows as "12.50".
        sayTotal.Text = oApoyo.ValorarDoc(tvDocX, xVars.rvProveedor IsNot Nothing).Fn.Sum(Function(rv As BasesRow) rv.Total).ToString("F" & xAppVars.nDecimalesDivisa)
        ' Margin is recalculated after every line reload, since it reads the freshly valued line
        ' totals.
        ActualizarMargen()
        grdDocX.ItemsSource = tvDocX.VistaDEV
        grdDocX.RefreshData()

        If Not lSoloDocs Then
            Dim nPorcIVA As Decimal
            Dim nPorcRE As Decimal
            For Each rvArticulo As ArticulosTarifasRow In tvArticulos
                ' Activo is set to 1 when the article has a V_Recurso and to 2 otherwise.
                If rvArticulo.V_Recurso IsNot Nothing Then rvArticulo.Activo = 1 Else rvArticulo.Activo = 2
                If xVars.rvCliente IsNot Nothing Then
                Else
                    ' For provider documents the gallery shows cost, and its IVA-included price
                    ' adds IVA and RE. Cost 10 with 21% IVA and 5.2% RE gives 10 × 1.262 = 12.62,
                    ' rounded to nDecimalesPrecioIVA.
                    rvArticulo.V_PrecioTarifaDecimales = rvArticulo.Coste


                    oApoyo.BuscaImpuesto(rvArticulo.ID_GrupoImpuesto, rvDoc.Fecha, Me.rvProveedor.RegFiscal, nPorcIVA, nPorcRE, , True)
                    rvArticulo.V_PrecioIVATarifaDecimales = (rvArticulo.V_PrecioTarifaDecimales * (1 + ((nPorcIVA + nPorcRE) / 100))).Redondear(xAppVars.nDecimalesPrecioIVA)

                End If
            Next
            ' All three galleries share the same view of tvArticulos, so filters applied through
            ' FilterGrid reach them all.
            grdGaleria.ItemsSource = tvArticulos.VistaDEV
            grdGaleriaDetalles.ItemsSource = tvArticulos.VistaDEV
            grdGaleriaNombre.ItemsSource = tvArticulos.VistaDEV
            CType(grdGaleriaDetalles, FrameworkElement).Tag = Visibility.Visible
            ' The image gallery is the starting view after each full load.
            UsarGaleria(Galery.Images)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds tvInfoUdsDepositarias from the client's stored text. The list is created on first
    ''' use and cleared on later calls, so repeated refreshes never duplicate entries.
    ''' </summary>
    Private Sub RefreshInfoUdsDepositarias()

        ' Format is one entry per article, separated by commas, each "ID|Originales:Quedan".
        ' Example: "12|10:4," gives article 12 with 10 original deposit units and 4 left.
        ' Counts use the invariant culture ("2.5"), since a comma separates the entries.
        Dim cInfo As String = Me.rvCliente.InfoUdsDepositarias()
        If Empty.IsNotEmpty(cInfo) Then


            ' When the stored text is empty, nothing here runs and any previous list is left
            ' unchanged.
            If (Me.tvInfoUdsDepositarias Is Nothing) Then
                Me.tvInfoUdsDepositarias = New InfoUdsDepositariasList()
                Me.tvInfoUdsDepositarias.AddAllColumns()
            Else
                Me.tvInfoUdsDepositarias.Clear()
            End If

            For Each cArt As String In cInfo.Split(",")

                Dim nPos As Integer = cArt.IndexOf("|")
                ' Pieces without "|" are skipped. This includes the empty piece after the trailing
                ' comma that MostrarOpcionesArticulo writes after every entry.
                If nPos >= 0 Then

                    With Me.tvInfoUdsDepositarias.AddNew()
                        .ID_Articulo() = cArt.Left(nPos)
                        ' After the ID is taken, the rest holds "Originales:Quedan" and is split
                        ' on its ":".
                        cArt = cArt.Substring(nPos + 1)
                        nPos = cArt.IndexOf(":")
                        .UdsDepOriginales() = Decimal.Parse(cArt.Left(nPos), System.Globalization.CultureInfo.InvariantCulture)
                        .UdsDepQuedan() = Decimal.Parse(cArt.Substring(nPos + 1), System.Globalization.CultureInfo.InvariantCulture)
                    End With

                End If
            Next

        End If

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        ' Leaving is allowed only when no payment dialog is needed or it was accepted. Cancelling
        ' the dialog keeps the window open.
        If Not LanzarFichaVencimientos(False) Then Return
        Close()
    End Sub

    Private Sub FrmArticulos_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Detaches the lines grid from tvDocX once the window has closed.
        grdDocX.ItemsSource = Nothing
    End Sub

    Private Sub btnOrden_Click(sender As Object, e As RoutedEventArgs) Handles btnOrden.Click
        ' Checked sorts by code (ID_Origen) and shows the code icon; unchecked drops sorting and
        ' shows the alphabetical icon.
        If btnOrden.IsChecked = True Then
            imgOrdenAlfabetico.Visibility = Visibility.Collapsed
            imgOrdenCodigo.Visibility = Visibility.Visible
        Else
            imgOrdenAlfabetico.Visibility = Visibility.Visible
            imgOrdenCodigo.Visibility = Visibility.Collapsed
        End If
        ' Reapplies the new order to whichever gallery is currently visible.
        OrdenarGaleria()
    End Sub

    ''' <summary>
    ''' Shared by the three "contained in" boxes and told apart by the upper-cased control name.
    ''' Checking switches the matching column in all three galleries from Like to Contains.
    ''' </summary>
    Private Sub chkBarrasIncluidoEn_Checked(sender As Object, e As RoutedEventArgs) Handles chkBarrasIncluidoEn.Checked, chkArticuloIncluidoEn.Checked, chkAuxArticuloIncluidoEn.Checked
        Select Case CType(sender, DevExpress.Xpf.Editors.CheckEdit).Name.ToUpper
            Case "CHKBARRASINCLUIDOEN"
                grdGaleriaColBarras.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaDetalladaColBarras.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaNombreColBarras.AutoFilterCondition = AutoFilterCondition.Contains
            Case "CHKARTICULOINCLUIDOEN"
                grdGaleriaColNombre.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaDetalladaColNombre.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaNombreColNombre.AutoFilterCondition = AutoFilterCondition.Contains
            Case "CHKAUXARTICULOINCLUIDOEN"
                ' The Aux column exists only when Run added it (nAuxArticulosBusquedas not 0), so
                ' its absence is checked first.
                If grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas) IsNot Nothing Then
                    grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                    grdGaleriaDetalles.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                    grdGaleriaNombre.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reverses chkBarrasIncluidoEn_Checked: the matching columns go back to Like matching.
    ''' </summary>
    Private Sub chkBarrasIncluidoEn_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkBarrasIncluidoEn.Unchecked, chkArticuloIncluidoEn.Unchecked, chkAuxArticuloIncluidoEn.Unchecked
        Select Case CType(sender, DevExpress.Xpf.Editors.CheckEdit).Name.ToUpper
            Case "CHKBARRASINCLUIDOEN"
                grdGaleriaColBarras.AutoFilterCondition = AutoFilterCondition.Like
                grdGaleriaDetalladaColBarras.AutoFilterCondition = AutoFilterCondition.Like
                grdGaleriaNombreColBarras.AutoFilterCondition = AutoFilterCondition.Like
            Case "CHKARTICULOINCLUIDOEN"
                grdGaleriaColNombre.AutoFilterCondition = AutoFilterCondition.Like
                grdGaleriaDetalladaColNombre.AutoFilterCondition = AutoFilterCondition.Like
                grdGaleriaNombreColNombre.AutoFilterCondition = AutoFilterCondition.Like
            Case "CHKAUXARTICULOINCLUIDOEN"
                If grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas) IsNot Nothing Then
                    grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Like
                    grdGaleriaDetalles.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Like
                    grdGaleriaNombre.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Like
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only the visible gallery is sorted or unsorted. Each view switch calls this again, so the
    ''' newly shown grid picks up the current order.
    ''' </summary>
    Private Sub OrdenarGaleria()
        If btnOrden.IsChecked Then
            If btnImagenes.IsChecked Then
                grdGaleria.SortBy("ID_Origen")
            ElseIf btnNombre.IsChecked Then
                grdGaleriaNombre.SortBy("ID_Origen")
            Else
                grdGaleriaDetalles.SortBy("ID_Origen")
            End If
        Else
            If btnImagenes.IsChecked Then
                grdGaleria.ClearSorting()
            ElseIf btnNombre.IsChecked Then
                grdGaleriaNombre.ClearSorting()
            Else
                grdGaleriaDetalles.ClearSorting()
            End If
        End If
    End Sub

    Private Sub btnDetalles_Click(sender As Object, e As RoutedEventArgs) Handles btnDetalles.Click
        UsarGaleria(Galery.Details)
        OrdenarGaleria()
    End Sub

    Private Sub btnImagenes_Click(sender As Object, e As RoutedEventArgs) Handles btnImagenes.Click
        UsarGaleria(Galery.Images)
        OrdenarGaleria()
    End Sub

    Private Sub btnNombre_Click(sender As Object, e As RoutedEventArgs) Handles btnNombre.Click
        UsarGaleria(Galery.Names)
        OrdenarGaleria()
    End Sub

    Private Sub btnGaleria_Click(sender As Object, e As RoutedEventArgs) Handles btnGaleria.Click
        ' At most one FrmGaleriaDetallada can be open at a time; a second press does nothing.
        If Not Application.Current.Windows.OfType(Of FrmGaleriaDetallada).Any() Then

            Const nMaxPorTanda As Integer = 500
            ' Rows are copied from grdGaleria in its visible order, so its current filter and sort
            ' decide the list. If 1200 rows are visible and the user continues, only the first 500
            ' are passed.
            Dim nArticulos As Integer = grdGaleria.VisibleRowCount
            If nArticulos > nMaxPorTanda Then
                If Not oApoyo.YN_Message("El número de artículos que desea mostrar (" & nArticulos & ") es demasiado elevado. Se mostrarán los " & nMaxPorTanda & " primeros resultados." & vbCrLf & "¿Desea continuar?") Then Exit Sub
                nArticulos = nMaxPorTanda
            End If
            Dim tvArt As New BindingList(Of ArticulosTarifasRow)
            For i As Integer = 0 To nArticulos - 1
                tvArt.Add(grdGaleria.GetRow(grdGaleria.GetRowHandleByVisibleIndex(i)))
            Next

            Dim FrmGaleria As New FrmGaleriaDetallada
            FrmGaleria.xvars.lMostrarPrecios = False
            FrmGaleria.xvars.lstArticulos = tvArt
            FrmGaleria.xvars.AllowSelect = True
            ' The gallery window receives this form and the live tvDocX, and it may add lines
            ' through them. The lines are therefore reloaded after it closes.
            FrmGaleria.xvars.oFrmArticulos = Me
            FrmGaleria.xvars.tvDocX = Me.tvDocX
            FrmGaleria.Run(Me)
            Wait(FrmGaleria)
            GetDatos(True)
        End If
    End Sub

    Private Sub btnVencimientos_Click_1(sender As Object, e As RoutedEventArgs) Handles btnVencimientos.Click
        LanzarFichaVencimientos(True)
    End Sub

    Private Sub btnAddComentario_Click(sender As Object, e As RoutedEventArgs) Handles btnAddComentario.Click
        Dim cText As String = ""
        ' Text is limited to 100 characters. Cancelling inserts nothing.
        If Not EditarComentario(cText, 100) Then Return
        ' The comment line is stored at once with EsComentario 1 and then shown through the line
        ' reload.
        With New DocsXSQL
            .INSERT_EXECUTE(
                .ID_Docs.SET_VALUE(xVars.rvDoc.evnevioID),
                .EsComentario.SET_VALUE(1),
                .Descripcion.SET_VALUE(cText)
            )
        End With

        GetDatos(True)
    End Sub

    ''' <summary>
    ''' Opens FrmGet with the current text. cComentario is changed only when the user accepts, and
    ''' the function returns whether they did. A maximum length of 0 or less leaves FrmGet's own
    ''' limit untouched.
    ''' </summary>
    Private Function EditarComentario(ByRef cComentario As String, Optional nLongitudMaxima As Integer = 100, Optional nLineas As Integer = 1) As Boolean


        With New FrmGet
            .Etiqueta = "Comentario"
            .Contenido = cComentario
            .Width = 800
            .Lineas = nLineas
            If nLongitudMaxima > 0 Then .LongitudMaxima = nLongitudMaxima
            .Run()
            If .Resultado Then

                cComentario = .Contenido
                EditarComentario = True

            Else

                EditarComentario = False

            End If
        End With


    End Function
    ''' <summary>
    ''' LightCoral marks the button as holding a value; Transparent clears that mark.
    ''' </summary>
    Private Sub SetColorBoton(oView As Border, lHayColor As Boolean)
        If lHayColor Then
            oView.Background = Brushes.LightCoral
        Else
            oView.Background = Brushes.Transparent
        End If

    End Sub
    Private Sub btnComentarioDoc_Click(sender As Object, e As RoutedEventArgs) Handles btnComentarioDoc.Click
        Dim cText As String = xVars.rvDoc.Comentario
        ' Document comments pass -1, so no length limit is set, and use three lines.
        If EditarComentario(cText, -1, 3) Then
            ' The in-memory row, the button colour and the stored document are all updated, so
            ' reopening the editor shows the saved text.
            xVars.rvDoc.Comentario = cText
            SetColorBoton(viewComentarioDoc, Empty.IsNotEmpty(xVars.rvDoc.Comentario))
            With New DocsSQL
                .UPDATE(
                    .Comentario.SET_VALUE(xVars.rvDoc.Comentario)
                )
                .WHERE(.evnevioID.IGUAL(rvDoc.evnevioID))
                .ExecuteUpdate()
            End With
        End If
    End Sub

    Private Sub btnCobrosPendientes_Click(sender As Object, e As RoutedEventArgs) Handles btnCobrosPendientes.Click
        ' The function returns False only when nothing is owed, and then the user is told there
        ' are no pending collections.
        If Not MostrarCobrosPendientesCliente(rvCliente.ImportePendiente) Then
            oApoyo.ShowMessage("El cliente no tiene cobros pendientes", FrmMessage.eTipoMensaje.Info)
        End If
    End Sub

    ''' <summary>
    ''' Shows the client's total debt and, on request, opens FrmCobrosPendientes. The total is
    ''' ImportePendiente plus unpaid vencimientos: pending 20 with Importe 100 and 50 and Pagado 30
    ''' gives 20 + 150 − 30 = 140. Returns whether any debt was reported. When collections are off
    ''' it returns True without showing anything.
    ''' </summary>
    Private Function MostrarCobrosPendientesCliente(nImportePendiente As Decimal) As Boolean
        If Not Me.lGestionCobros Then Return True
        Dim nTotalCobrosPendientes As Decimal = 0.0
        Dim tvCobros As New VencimientosList
        With tvCobros.SQL
            .SELEC(GetAllCamposSelectVencimientos(tvCobros.SQL))
            .SELEC(.MetodosPago.NombreDoc)
            ' Vencimientos of this client with bit 1 of Flags passed to BIT_INACTIVO and an origin
            ' type in the shown list, oldest origin first.
            .WHERE(
                .ID_Quien.IGUAL(Me.rvCliente.ID_Origen),
                .Flags.BIT_INACTIVO(1)
            )
            .WHERE(.TipoDocOrigen.EN(
                   cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray(),
                   1)
             )
            .ORDER_BY(.FechaDocOrigen)
            tvCobros.Execute()
        End With
        If tvCobros.Count > 0 Then
            nTotalCobrosPendientes = nImportePendiente + tvCobros.Sum(Function(rv As VencimientosRow) rv.Importe) - tvCobros.Sum(Function(rv As VencimientosRow) rv.Pagado)
            If nTotalCobrosPendientes <> 0 Then
                Dim lAceptado As Boolean = False
                With New FrmMessage
                    .TipoMensaje = FrmMessage.eTipoMensaje.Warning
                    .Mensaje = Me.rvCliente.NombreApellidos & " debe " & nTotalCobrosPendientes.Redondear(2) & "€"
                    .TextoBotonOK = "Continuar"
                    ' The cancel button is labelled "Ir a cobros", so a False result opens the
                    ' collections window instead of continuing.
                    .TextoBotonCancel = "Ir a cobros"
                    .ShowDialog()
                    lAceptado = .Resultado
                End With
                If Not lAceptado Then
                    Dim vcCobrosPendientes As New cCobrosPendientes
                    ' The query results are passed through ComprobarCobrosPendientes; the window
                    ' opens only when that returns at least one row.
                    Dim tvCobrosFiltrados As VencimientosList = vcCobrosPendientes.ComprobarCobrosPendientes(Me.rvCliente.ID_Origen, tvCobros)

                    If tvCobrosFiltrados IsNot Nothing AndAlso tvCobrosFiltrados.Count > 0 Then

                        Dim FrmCobrosPendientes As New FrmCobrosPendientes()
                        FrmCobrosPendientes.xVars.tvCobrosPendientes = tvCobrosFiltrados
                        FrmCobrosPendientes.xVars.nImportePendiente = nImportePendiente
                        FrmCobrosPendientes.Run(Me)
                        Wait(FrmCobrosPendientes)
                        ' After collections were registered, the button colour is recomputed from
                        ' the database.
                        If FrmCobrosPendientes.xVars.lOK Then
                            Me.ActualizarBotonCobrosPendientes()
                        End If
                    End If
                End If
            End If
        ElseIf nImportePendiente > 0.0 Then
            oApoyo.ShowMessage(Me.rvCliente.NombreApellidos & " debe " & nImportePendiente.Redondear(2) & "€", FrmMessage.eTipoMensaje.Warning)
        End If

        ' AndAlso binds tighter than OrElse. The result is True when rows gave a non-zero total,
        ' or when ImportePendiente is positive.
        Return tvCobros.Count > 0 AndAlso nTotalCobrosPendientes <> 0 OrElse nImportePendiente > 0.0
    End Function

    ''' <summary>
    ''' Colours the pending-collections button from the same total as
    ''' MostrarCobrosPendientesCliente, computed here by the database as SUM(Importe) − SUM(Pagado)
    ''' plus ImportePendiente.
    ''' </summary>
    Private Sub ActualizarBotonCobrosPendientes()
        If Not Me.lGestionCobros Then Return
        Dim nTotalCobrosPendientes As Decimal = 0.0
        Dim rvSQL As New VencimientosSQL
        rvSQL.SELEC(rvSQL.Importe.SUM().MENOS(rvSQL.Pagado.SUM()))
        rvSQL.WHERE(
            rvSQL.ID_Quien.IGUAL(Me.rvCliente.ID_Origen),
            rvSQL.Flags.BIT_INACTIVO(1)
        )
        rvSQL.WHERE(rvSQL.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray(), 1))
        ' 0D is passed to ReturnSQLValue along with the query.
        nTotalCobrosPendientes = DatabaseAccess.ReturnSQLValue(rvSQL.GetSQL(), 0D)
        nTotalCobrosPendientes += Me.rvCliente.ImportePendiente

        If nTotalCobrosPendientes <> 0 Then
            ' Yellow when a positive Riesgo is reached: with Riesgo 500, a total of 600 turns
            ' yellow. Below it, NumDocsRiesgo is checked next.
            If Me.rvCliente.Riesgo > 0 AndAlso nTotalCobrosPendientes >= Me.rvCliente.Riesgo Then
                Me.viewCobrosPendientes.Background = Brushes.Yellow
            ElseIf Me.rvCliente.NumDocsRiesgo > 0 Then
                Dim rvSQLDocsPendientesCobro As New VencimientosSQL
                rvSQLDocsPendientesCobro.SELECT_DISTINCT(rvSQLDocsPendientesCobro.ID_DocOrigen)
                rvSQLDocsPendientesCobro.WHERE(
                    rvSQLDocsPendientesCobro.ID_Quien.IGUAL(Me.rvCliente.ID_Origen),
                    rvSQLDocsPendientesCobro.Flags.BIT_INACTIVO(1)
                )
                rvSQLDocsPendientesCobro.WHERE(rvSQLDocsPendientesCobro.TipoDocOrigen.EN(cCobrosPendientes.ObtenerTiposCobrosMostrar().ToArray(), 1))
                ' Counts distinct origin documents that still have a positive, not fully paid
                ' vencimiento. With NumDocsRiesgo 3 and two such documents the button stays
                ' LightCoral; with three it turns yellow.
                rvSQLDocsPendientesCobro.WHERE(
                    rvSQLDocsPendientesCobro.Importe.MAYOR(0),
                    rvSQLDocsPendientesCobro.Importe.DISTINTO(rvSQLDocsPendientesCobro.Pagado)
                )
                Dim tvNumDocsPendientesCobro As List(Of Integer) = DatabaseAccess.ReturnLstInt(rvSQLDocsPendientesCobro.GetSQL())
                If tvNumDocsPendientesCobro.Count >= Me.rvCliente.NumDocsRiesgo Then
                    Me.viewCobrosPendientes.Background = Brushes.Yellow
                Else
                    Me.viewCobrosPendientes.Background = Brushes.LightCoral
                End If
            Else
                Me.viewCobrosPendientes.Background = Brushes.LightCoral
            End If
        Else
            ' Transparent only when the total is exactly zero; a negative total still gets a
            ' colour.
            Me.viewCobrosPendientes.Background = Brushes.Transparent
        End If

    End Sub

    ''' <summary>
    ''' Returns whether leaving may go ahead. Documents without vencimientos always pass. From the
    ''' exit button the dialog opens only when the vencimientos no longer add up to the document
    ''' total. From btnVencimientos it always opens, and the result is the dialog's OK.
    ''' </summary>
    Private Function LanzarFichaVencimientos(lDesdeBoton As Boolean) As Boolean

        If Not TieneVencimientos() Then Return True

        Dim rvDoc As DocsRow = Me.xVars.rvDoc
        ' The document total is refreshed from the current lines before comparing or handing it to
        ' the payment dialog.
        rvDoc.Total = oApoyo.ValorarDoc(Me.tvDocX, Me.xVars.rvProveedor IsNot Nothing).Fn.Sum(Function(rv As BasesRow) rv.Total)

        If Not lDesdeBoton Then
            Dim nTotalDoc As Decimal = Me.xVars.rvDoc.Total
            Dim nTotalVencimientos As Decimal = CalculateTotalVencimientos()
            ' Exact equality is required: a total of 120.00 against vencimientos of 119.99 still
            ' opens the dialog.
            If nTotalDoc = nTotalVencimientos Then Return True
        End If

        Dim dlgPago As New cDlgPago
        With dlgPago.xVars
            .rvDoc = Me.xVars.rvDoc
            .rvCliente = Me.xVars.rvCliente
            .rvProveedor = Me.xVars.rvProveedor
        End With

        ' The form is disabled while the payment dialog runs, so the gallery and lines cannot
        ' change under it.
        Me.IsEnabled = False
        dlgPago.Run(Me)
        Wait(dlgPago.Formulario)
        Me.IsEnabled = True
        If dlgPago.xVars.lOK Then
            ' After OK the vencimientos are read again, so the next comparison uses what the
            ' dialog saved.
            With tvVencimientos.SQL
                .SELEC(.evnevioID, .Tipo, .ID_Docs, .ID_ComoPago, .Importe)
                .WHERE(.ID_Docs.IGUAL(Me.rvDoc.evnevioID))
                tvVencimientos.Execute()
            End With
        End If

        Return dlgPago.xVars.lOK
    End Function

    ''' <summary>
    ''' Returns False for Tipo 5 with a client and for Tipo 3 with a provider, and True for every
    ''' other document. It also gates stock selection and the vencimientos button.
    ''' </summary>
    Private Function TieneVencimientos() As Boolean
        If xVars.rvDoc.Tipo = 5 AndAlso xVars.rvDoc.ID_Cliente > 0 Then
            Return False
        ElseIf xVars.rvDoc.Tipo = 3 AndAlso xVars.rvDoc.ID_Proveedor > 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Private Function CalculateTotalVencimientos() As Decimal

        Return tvVencimientos.Fn.Sum(Function(rv As VencimientosRow) rv.Importe)

    End Function

    ''' <summary>
    ''' Resets all three text filters and the category filter, restores the tree button's style,
    ''' reapplies the filter and scrolls every gallery to the top.
    ''' </summary>
    Private Sub btnClear_Click_1(sender As Object, e As RoutedEventArgs) Handles btnClear.Click
        fltArticulo.Text = Nothing
        fltBarras.Text = Nothing
        fltAuxArticulo.Text = Nothing
        rvCategoria = Nothing
        MarcarCategoriaFiltrada()
        SetFilter()
        FocusNothingAndGoToTop()
    End Sub
    Private Sub UsarGaleria(nTipo As Galery)

        Select Case nTipo

            Case Galery.Details
                ' The previous image-view state is kept so the toggles can be restored if pricing
                ' fails.
                Dim lImagenesChecked As Boolean? = btnImagenes.IsChecked
                btnImagenes.IsChecked = False
                btnDetalles.IsChecked = True
                btnNombre.IsChecked = False
                ' Client documents need tariff prices for the detail columns. The window is
                ' disabled while every article is priced.
                If Me.xVars.rvCliente IsNot Nothing Then
                    Me.IsEnabled = False
                    If Not CalcularTodosPreciosTarifa() Then
                        ' When CalcularTodosPreciosTarifa returns False the view does not change:
                        ' the image toggle gets its old state and the name toggle the opposite
                        ' one.
                        btnDetalles.IsChecked = False
                        btnImagenes.IsChecked = lImagenesChecked
                        btnNombre.IsChecked = Not lImagenesChecked
                        Me.IsEnabled = True
                        Exit Sub
                    End If
                    Me.IsEnabled = True
                End If
                grdGaleria.Visibility = Visibility.Collapsed
                grdGaleriaNombre.Visibility = Visibility.Collapsed
                grdGaleriaDetalles.Visibility = Visibility.Visible
                grdGaleria.View.ScrollingMode = ScrollingMode.Smart

            Case Galery.Images

                btnImagenes.IsChecked = True
                btnDetalles.IsChecked = False
                btnNombre.IsChecked = False
                grdGaleria.Visibility = Visibility.Visible
                grdGaleriaNombre.Visibility = Visibility.Collapsed
                grdGaleriaDetalles.Visibility = Visibility.Collapsed

            Case Galery.Names

                btnImagenes.IsChecked = False
                btnNombre.IsChecked = True
                btnDetalles.IsChecked = False
                grdGaleria.Visibility = Visibility.Collapsed
                grdGaleriaDetalles.Visibility = Visibility.Collapsed
                grdGaleriaNombre.Visibility = Visibility.Visible
        End Select

    End Sub

    ''' <summary>
    ''' Sets an article's tariff price for one unit at the document's tariff as of today, rounded to
    ''' its family's sale-price decimals. A rounded result of -1 falls back to the article's Precio.
    ''' The IVA-included price adds IVA and RE for the client's regime at the document date, e.g. 10
    ''' with 10% IVA and 0% RE gives 11.
    ''' </summary>
    Private Sub CalcularPrecioTarifaArticulo(rvArticulo As ArticulosTarifasRow)
        Dim nPrecioTarifaDecimales As Decimal = oApoyo.GetPrecioTarifa(rvArticulo, 1.0, rvDoc.ID_TarifaOrigen, 0, Date.Today, 0, False)
        nPrecioTarifaDecimales = nPrecioTarifaDecimales.Redondear(rvArticulo.Familias.DecPrecioVentas)
        If nPrecioTarifaDecimales = -1 Then
            nPrecioTarifaDecimales = rvArticulo.Precio
        End If
        rvArticulo.V_PrecioTarifaDecimales = nPrecioTarifaDecimales

        Dim nPorcIVA As Decimal
        Dim nPorcRE As Decimal
        oApoyo.BuscaImpuesto(rvArticulo.ID_GrupoImpuesto, rvDoc.Fecha, Me.rvCliente.RegFiscal, nPorcIVA, nPorcRE)
        rvArticulo.V_PrecioIVATarifaDecimales = (rvArticulo.V_PrecioTarifaDecimales * (1 + ((nPorcIVA + nPorcRE) / 100))).Redondear(xAppVars.nDecimalesPrecioIVA)

    End Sub
    ''' <summary>
    ''' Articles are priced only when CalcularTarifa returns True for the document's tariff;
    ''' otherwise the prices are left as they were and the detail view is refused.
    ''' </summary>
    Private Function CalcularTodosPreciosTarifa() As Boolean
        Dim lArticulosPrecioTarifa As Boolean = oArticulos.CalcularTarifa(rvDoc.ID_TarifaOrigen)
        If lArticulosPrecioTarifa Then
            For Each rvArticulo As ArticulosTarifasRow In Me.tvArticulos
                CalcularPrecioTarifaArticulo(rvArticulo)
            Next
        End If
        Return lArticulosPrecioTarifa
    End Function

    ''' <summary>
    ''' Combines the category filter with any alternative EAN filter on tvArticulos. The grids' own
    ''' column filters (name, barcode, aux) stay in place. The Begin/EndDataUpdate pairs make each
    ''' grid refresh once, after the change.
    ''' </summary>
    Public Sub SetFilter()
        grdGaleria.BeginDataUpdate()
        grdGaleriaDetalles.BeginDataUpdate()
        grdGaleriaNombre.BeginDataUpdate()

        Dim oFiltroCategorias As Predicate(Of ArticulosTarifasRow)
        Dim cRuta As String

        If rvCategoria IsNot Nothing Then
            ' For category "Bebidas" with RutaPadre "Tienda:", the path is "Tienda:Bebidas:". An
            ' article passes when its first category is that node, or when its category's
            ' RutaPadre starts with the path, as a subcategory under "Tienda:Bebidas:" does.
            cRuta = rvCategoria.RutaPadre & rvCategoria.Nombre & ":"
            oFiltroCategorias = Function(rv As ArticulosTarifasRow)
                                    Return (rv.ID_Categoria1 = rvCategoria.evnevioID OrElse (rv.Arboles.RutaPadre).StartsWith(cRuta))
                                End Function
        End If

        tvArticulos.FilterGrid = Nothing
        ' The two predicates are combined by UniteFilter. Either may be Nothing: no category
        ' chosen, or no "+" search.
        tvArticulos.FilterGrid = tvArticulos.UniteFilter(oFiltroCategorias, oFiltroEanAlternativos)

        grdGaleria.EndDataUpdate()
        grdGaleriaDetalles.EndDataUpdate()
        ' Groups are expanded again after the refresh so that grouped articles stay visible.
        grdGaleria.ExpandAllGroups()
        grdGaleriaDetalles.ExpandAllGroups()

        grdGaleriaNombre.EndDataUpdate()
        grdGaleriaNombre.ExpandAllGroups()
        FocusNothingAndGoToTop()
    End Sub

    ''' <summary>
    ''' Runs on every edit of any of the three search boxes. Barcode text starting with "+" searches
    ''' alternative EANs by CodigoProveedor instead of the barcode column. For example, "+ab12"
    ''' looks for "AB12", matched with Contains when the barcode box is checked and with StartsWith
    ''' otherwise.
    ''' </summary>
    Private Sub searchControl_KeyUp(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs) Handles fltBarras.EditValueChanged, fltArticulo.EditValueChanged, fltAuxArticulo.EditValueChanged
        If fltBarras.Text IsNot Nothing AndAlso fltBarras.Text.StartsWith("+") Then
            Dim cEan As String = fltBarras.Text.Substring(1).ToUpper
            Dim lstArticulos As New List(Of Integer)
            For Each rvEAN As ArtEANAlternativosRow In tvEanAlternativos
                If chkBarrasIncluidoEn.IsChecked Then
                    If rvEAN.CodigoProveedor.Contains(cEan) Then
                        lstArticulos.Add(rvEAN.ID_ArticuloOrigen)
                    End If
                Else
                    If rvEAN.CodigoProveedor.StartsWith(cEan) Then
                        lstArticulos.Add(rvEAN.ID_ArticuloOrigen)
                    End If
                End If
            Next
            ' Articles pass when their ID_Origen is among the matches. An empty match list hides
            ' every article.
            oFiltroEanAlternativos = Function(rv As ArticulosTarifasRow) rv.ID_Origen.InList(lstArticulos.ToArray())
            ' The barcode column filter is emptied so the "+" text is not also applied as a
            ' barcode.
            grdGaleria.Columns.Item("Barras").AutoFilterValue = ""
            grdGaleriaDetalles.Columns.Item("Barras").AutoFilterValue = ""
            grdGaleriaNombre.Columns.Item("Barras").AutoFilterValue = ""
        Else
            oFiltroEanAlternativos = Nothing
            grdGaleria.Columns.Item("Barras").AutoFilterValue = fltBarras.Text
            grdGaleriaDetalles.Columns.Item("Barras").AutoFilterValue = fltBarras.Text
            grdGaleriaNombre.Columns.Item("Barras").AutoFilterValue = fltBarras.Text
        End If

        ' SetFilter runs before the name and aux filters are set. It also clears focus and scrolls
        ' to the top on each keystroke.
        SetFilter()

        grdGaleria.Columns.Item("Nombre").AutoFilterValue = fltArticulo.Text
        grdGaleriaDetalles.Columns.Item("Nombre").AutoFilterValue = fltArticulo.Text
        grdGaleriaNombre.Columns.Item("Nombre").AutoFilterValue = fltArticulo.Text

        ' The numeric setting is true whenever it is not 0, which is exactly when Run added the
        ' Aux column.
        If xAppVars.nAuxArticulosBusquedas Then
            grdGaleria.Columns.Item("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
            grdGaleriaDetalles.Columns.Item("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
            grdGaleriaNombre.Columns.Item("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
        End If

    End Sub

    Private Sub btnArbol_Click(sender As Object, e As RoutedEventArgs) Handles btnArbol.Click

        ' At most one FrmCategorias is open; the current category is passed in as the starting
        ' selection.
        If Application.Current.Windows.OfType(Of FrmCategorias).Any() Then Exit Sub

        Dim oFrmCategorias As New FrmCategorias
        With oFrmCategorias
            .xVars.rvCategoria = rvCategoria
            .Run(Me)
            Wait(oFrmCategorias)

            ' The filter and the button style change only when the category window was accepted.
            If .xVars.lOk Then
                rvCategoria = .xVars.rvCategoria
                SetFilter()
                MarcarCategoriaFiltrada()
            End If

        End With

    End Sub

    ''' <summary>
    ''' The tree button is shown in dark orange and bold while a category filter is active.
    ''' ClearValue returns it to its style's defaults.
    ''' </summary>
    Public Sub MarcarCategoriaFiltrada()
        If rvCategoria IsNot Nothing Then

            btnArbol.Foreground = Brushes.DarkOrange
            btnArbol.FontWeight = FontWeights.Bold
            btnArbol.BorderBrush = Brushes.DarkOrange
        Else

            btnArbol.ClearValue(Control.ForegroundProperty)
            btnArbol.ClearValue(Control.FontWeightProperty)
            btnArbol.ClearValue(Control.BorderBrushProperty)
        End If

    End Sub
    Private Sub btnAgruparCategorias_Click(sender As Object, e As RoutedEventArgs) Handles btnAgruparCategorias.Click
        ' Focused rows are saved before grouping changes, then restored afterwards so each gallery
        ' keeps its selection.
        Dim rvArticuloGaleria As ArticulosRow = Me.grdGaleria.GetFocusedRow
        Dim rvArticuloDetalle As ArticulosRow = Me.grdGaleriaDetalles.GetFocusedRow
        Dim rvArticuloNombre As ArticulosRow = Me.grdGaleriaNombre.GetFocusedRow

        If Me.btnAgruparCategorias.IsChecked Then
            Me.grdGaleria.GroupBy("Arboles.Nombre")
            Me.grdGaleria.ExpandAllGroups()
            Me.grdGaleriaDetalles.GroupBy("Arboles.Nombre")
            Me.grdGaleriaDetalles.ExpandAllGroups()
            Me.grdGaleriaNombre.GroupBy("Arboles.Nombre")
            Me.grdGaleriaNombre.ExpandAllGroups()
        Else
            Me.grdGaleria.UngroupBy("Arboles.Nombre")
            Me.grdGaleriaDetalles.UngroupBy("Arboles.Nombre")
            Me.grdGaleriaNombre.UngroupBy("Arboles.Nombre")
        End If
        Me.grdGaleria.CurrentItem = rvArticuloGaleria
        Me.grdGaleriaDetalles.CurrentItem = rvArticuloDetalle
        Me.grdGaleriaNombre.CurrentItem = rvArticuloNombre
    End Sub

    ''' <summary>
    ''' Opens the line dialog for rvDocX and, on OK, reloads the lines and updates the client's
    ''' deposit balances. Returns the dialog's OK. On cancel, or when stock selection is cancelled,
    ''' an unsaved line is removed from tvDocX. The dialogs are always run with this form, whatever
    ''' frmPadre is.
    ''' </summary>
    Public Function MostrarOpcionesArticulo(rvDocX As DocsXRow, rvArt As ArticulosRow, Optional frmPadre As ThemedWindow = Nothing, Optional lEditable As Boolean = False) As Boolean

        If frmPadre Is Nothing Then frmPadre = Me

        Dim lStockEspecial As Boolean = False

        ' Articles whose family manages expiry or lots need stock chosen first. This happens only
        ' on documents with vencimientos and only when the line has no stock rows yet.
        If TieneVencimientos() AndAlso (rvArt.Familias.GestionCaducidad = 1 OrElse rvArt.Familias.GestionLotes = 1) Then

            lStockEspecial = True

            If rvDocX.DocsXStock.Count = 0 Then
                Dim dlgStocks As New cDlgSeleccionarStock()
                dlgStocks.xVars.rvArticulo = rvArt
                dlgStocks.xVars.rvDocX = rvDocX
                dlgStocks.Run(Me)
                Wait(dlgStocks.Formulario)
                If Not dlgStocks.xVars.lOK Then
                    tvDocX.Remove(rvDocX)
                    Return False
                End If
            End If
        End If


        Dim rvUdsDepositarias As InfoUdsDepositariasRow = Nothing
        If Me.tvInfoUdsDepositarias IsNot Nothing Then

            ' The deposit entry is matched on the article's ID_Origen, which is the ID stored in
            ' the client's text.
            rvUdsDepositarias = tvInfoUdsDepositarias.SelectRow(Function(rv As InfoUdsDepositariasRow) rv.ID_Articulo = rvArt.ID_Origen)

        End If

        Dim dlg As New cDlgArticulo
        dlg.xVars.rvArticulo = rvArt
        dlg.xVars.rvDocX = rvDocX
        dlg.xVars.lEditable = lEditable
        dlg.xVars.lStockEspecial = lStockEspecial
        dlg.xVars.lCompra = xVars.rvProveedor IsNot Nothing
        If rvUdsDepositarias IsNot Nothing Then
            dlg.xVars.nUdsDepositarias = rvUdsDepositarias.UdsDepQuedan
        End If


        ' When the profile forbids lowering prices, the dialog gets the tariff price for the
        ' line's units (1 when Uds is 0). The exception tariff is used only for client documents.
        If xAppVars.IsVersionNet AndAlso
             oConfig.rvConfig.Opciones_Perfil.TestBit(cEnums.eOpciones_Perfil.NoPermitirBajarVentas) Then

            dlg.xVars.nPrecioTarifa = oApoyo.GetPrecioTarifa(rvArt,
                                                             If(rvDocX.Uds = 0, 1.0, rvDocX.Uds),
                                                             rvDoc.ID_TarifaOrigen,
                                                             If(xAppVars.IsVersionNet AndAlso xVars.rvCliente IsNot Nothing, rvDoc.ID_TarifaExcepciones, 0),
                                                             rvDoc.Fecha,
                                                             0.0, False)

        End If

        ' Only the first alternative EAN row for the article is used. Its CodigoFisico is passed,
        ' or an empty string when there is none.
        Dim rvEan As ArtEANAlternativosRow = tvEanAlternativos.SelectRow(Function(rv As ArtEANAlternativosRow) rv.ID_ArticuloOrigen = rvArt.ID_Origen)

        dlg.xVars.cCodigoProveedor = If(rvEan Is Nothing, "", rvEan.CodigoFisico)


        dlg.Run(Me)
        Wait(dlg.Formulario)
        If dlg.xVars.lOK Then

            GetDatos(True)

            ' Search boxes are cleared after each accepted line unless lMantenerFiltros is set.
            If Not xAppVars.lMantenerFiltros Then
                fltArticulo.Clear()
                fltBarras.Clear()
                fltAuxArticulo.Clear()
            End If

            If rvUdsDepositarias IsNot Nothing Then

                ' The units this line held before are returned to the balance first, so an edit
                ' never counts them twice.
                Dim nCambioNumUdsDepositarias As Decimal = rvDocX.UdsDepositarias
                rvUdsDepositarias.UdsDepQuedan += nCambioNumUdsDepositarias

                'ncambioNumUdsDepositarias se irá consumiendo conforme se añade cada linea de articulos y se compruebe cuanto editamos
                'si se elimina la linea su valor debe de ser 0
                If Not dlg.xVars.lEliminar Then
                    ' The line then takes its charged units, capped at what remains. For example,
                    ' 4 remaining with 2 held before gives 6, and a line of 5 units with none free
                    ' leaves 1 remaining and stores 5 on the line.
                    nCambioNumUdsDepositarias = rvDocX.Uds - rvDocX.UdsRegalo
                    If nCambioNumUdsDepositarias > rvUdsDepositarias.UdsDepQuedan Then
                        nCambioNumUdsDepositarias = rvUdsDepositarias.UdsDepQuedan
                    End If
                    rvUdsDepositarias.UdsDepQuedan -= nCambioNumUdsDepositarias

                    ' rvDocX is the row passed in, which GetDatos(True) has already replaced. The
                    ' new amount is therefore written to the reloaded row with the same evnevioID
                    ' so the grid shows it.
                    tvDocX.SelectRow(Function(rv As DocsXConTotalRow) rv.evnevioID = rvDocX.evnevioID).UdsDepositarias = nCambioNumUdsDepositarias

                    With New DocsXSQL
                        .UPDATE(
                                .UdsDepositarias.SET_VALUE(nCambioNumUdsDepositarias)
                             )
                        .WHERE(
                            .evnevioID.IGUAL(rvDocX.evnevioID)
                        )
                        .ExecuteUpdate()
                    End With

                End If

                Dim cInfoActualizada As String = ""
                For Each rvUdsDep As InfoUdsDepositariasRow In tvInfoUdsDepositarias
                    ' The text is rebuilt from the whole list in the format
                    ' RefreshInfoUdsDepositarias reads, with a comma after every entry.
                    cInfoActualizada &= rvUdsDep.ID_Articulo & "|" & rvUdsDep.UdsDepOriginales.ToString(System.Globalization.CultureInfo.InvariantCulture) & ":" & rvUdsDep.UdsDepQuedan.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                Next

                Dim rvSQL As New ClientesSQL
                rvSQL.UPDATE(
                    rvSQL.InfoUdsDepositarias.SET_VALUE(cInfoActualizada)
                )
                rvSQL.WHERE(
                    rvSQL.evnevioID.IGUAL(xVars.rvCliente.evnevioID)
                )
                ' Both the stored client and the in-memory row get the new text, so a later
                ' RefreshInfoUdsDepositarias sees the same balances.
                rvSQL.ExecuteUpdate()
                rvCliente.InfoUdsDepositarias = cInfoActualizada

            End If

        Else
            ' evnevioID 0 marks a line built by AddArticulo and not yet stored. On cancel it is
            ' removed. Existing lines are left as they were.
            If dlg.xVars.rvDocX.evnevioID = 0 Then 'Estamos en un añadir por lo que eliminamos la linea
                tvDocX.Remove(dlg.xVars.rvDocX)
            End If
        End If

        Return dlg.xVars.lOK

    End Function

    ''' <summary>
    ''' True while a press that started on a card has not yet been released. Together with the
    ''' release check, it makes a tap count only when both press and release land on a card.
    ''' </summary>
    Private lDownOnRow As Boolean = False
    Private Sub CardView_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        Dim view As CardView = CType(sender, CardView)
        lDownOnRow = view.CalcHitInfo(e.OriginalSource).InRow
    End Sub
    Private Sub CardView_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        If Not lDownOnRow Then Exit Sub

        lDownOnRow = False

        Dim view As CardView = CType(sender, CardView)
        If Not view.CalcHitInfo(e.OriginalSource).InRow Then Exit Sub
        Dim rvArticulo As ArticulosRow = CType(view.Grid.CurrentItem, ArticulosRow)

        If rvArticulo Is Nothing Then Exit Sub

        ' A result of 1 adds a new line and 2 edits the existing line for that article; any other
        ' result does nothing.
        Select Case AvisoArticuloSeleccionado(rvArticulo)
            Case 1
                AddArticulo(rvArticulo)
            Case 2
                MostrarOpcionesArticulo(tvDocX.SelectRow(Function(rv As DocsXConTotalRow) rv.ID_Articulo = rvArticulo.evnevioID),
                                        tvArticulos.SelectRow(Function(rv As ArticulosTarifasRow) rv.evnevioID = rvArticulo.evnevioID),
                                        Me,
                                        False
                                        )
        End Select

    End Sub
    ''' <summary>
    ''' Builds a new unsaved line (evnevioID 0) priced from the client's tariff with its discount,
    ''' gift units and per-unit discount, or from cost and the provider's discount. Taxes come from
    ''' the client or provider regime at the document date. The line is valued, then opened in the
    ''' dialog. An envase line follows only if the dialog was accepted.
    ''' </summary>
    Public Sub AddArticulo(rvArt As ArticulosRow, Optional frmPadre As ThemedWindow = Nothing)

        Dim rvDocXNuevo As DocsXConTotalRow = tvDocX.AddNew()
        With rvDocXNuevo
            .ID_Docs = rvDoc.evnevioID
            .ID_Articulo = rvArt.evnevioID
            .Docs.ID_TarifaOrigen = rvDoc.ID_TarifaOrigen
            .Docs.Fecha = rvDoc.Fecha
            If xVars.rvCliente IsNot Nothing Then
                .Docs.Clientes.DtoLinea = xVars.rvCliente.DtoLinea
            End If
            If xAppVars.IsVersionNet Then
                .Docs.ID_TarifaExcepciones = rvDoc.ID_TarifaExcepciones
            End If
            If Me.lGestionEnvases Then
                .Articulos.ID_ArticuloEnvase = rvArt.ID_ArticuloEnvase
            End If

            Dim nPorcIVA, nPorcRE As Decimal
            If xVars.rvCliente IsNot Nothing Then
                Dim nDto, nDtoEurosXUd As Decimal
                Dim lSinDto As Boolean
                Dim nUdsRegalo As Decimal
                nDto = xVars.rvCliente.DtoLinea
                lSinDto = False
                ' GetPrecioTarifa fills nDto, nUdsRegalo and nDtoEurosXUd as well as returning the
                ' price. nDto starts as the client's line discount.
                .Precio = oApoyo.GetPrecioTarifa(rvArt, 1, rvDoc.ID_TarifaOrigen, If(xAppVars.IsVersionNet AndAlso xVars.rvCliente IsNot Nothing, rvDoc.ID_TarifaExcepciones, 0), rvDoc.Fecha, nDto, lSinDto, nUdsRegalo, nDtoEurosXUd)
                .DtoLinea = nDto
                .UdsRegalo = nUdsRegalo
                If xAppVars.IsVersionNet Then
                    .DtoEurosXUd = nDtoEurosXUd
                End If

                oApoyo.BuscaImpuesto(rvArt.ID_GrupoImpuesto, rvDoc.Fecha, Me.rvCliente.RegFiscal, nPorcIVA, nPorcRE)
            Else
                .Precio = rvArt.Coste
                .DtoLinea = xVars.rvProveedor.DtoLinea

                oApoyo.BuscaImpuesto(rvArt.ID_GrupoImpuesto, rvDoc.Fecha, Me.rvProveedor.RegFiscal, nPorcIVA, nPorcRE, , True)

            End If
            .PorcentajeIVA = nPorcIVA
            .PorcentajeRE = nPorcRE

            .Total = oApoyo.ValorarLineadoc(True, rvDocXNuevo, xVars.rvProveedor IsNot Nothing)

        End With


        ' On False the line has already been removed, so no envase is added.
        If Not MostrarOpcionesArticulo(rvDocXNuevo, rvArt, frmPadre) Then Exit Sub

        ' En la función anterior ya se han mostrado opciones de selección de stock y datos extra (prov,serie...), También pueda que al final no se haya seleccionado ninguno y se haya eliminado como pendiente de añadir

        If Me.lGestionEnvases AndAlso Empty.IsNotEmpty(rvArt.ID_ArticuloEnvase) AndAlso xVars.rvCliente IsNot Nothing Then
            AddEnvase(rvDocXNuevo, rvArt)
        End If

    End Sub
    ''' <summary>
    ''' Returns 1 at once when no line of the document uses this article. Otherwise asks the user to
    ''' add a new line or edit, and returns the message's ResultadoN.
    ''' </summary>
    Public Function AvisoArticuloSeleccionado(rvArt As ArticulosRow) As Integer
        'El artículo ya está asignado en otra linea
        If tvDocX.SelectRow(Function(rv As DocsXConTotalRow) rv.ID_Articulo = rvArt.evnevioID) Is Nothing Then
            Return 1
        End If

        With New FrmMessage()
            .Mensaje = "Artículo ya seleccionado, ¿quiere añadir uno nuevo?"
            .TextoBotonOK = "Añadir"
            .TextoBotonEditar = "Editar"
            .Run()
            Return .ResultadoN
        End With
    End Function
    ''' <summary>
    ''' Adds the envase article as its own line, stored at once: same Uds and UdsRegalo as the
    ''' product line, the client's DtoEnvases, the Envase flag and ID_DocsX pointing at the product
    ''' line. Nothing is added when the envase article is not in tvArticulos.
    ''' </summary>
    Private Sub AddEnvase(rvDocXActual As DocsXRow, rvArt As ArticulosRow)
        Dim rvEnvase As ArticulosRow = Me.tvArticulos.SelectRow(Function(rv As ArticulosTarifasRow) rv.ID_Origen = rvArt.ID_ArticuloEnvase)
        If rvEnvase IsNot Nothing Then
            Dim rvDocXEnvase As DocsXConTotalRow = tvDocX.AddNew()
            With New DocsXSQL
                With rvDocXEnvase
                    .Precio = rvEnvase.Precio
                    .Uds = rvDocXActual.Uds
                    .UdsRegalo = rvDocXActual.UdsRegalo
                    .DtoLinea = xVars.rvCliente.DtoEnvases
                    .ID_Docs = Me.rvDoc.evnevioID
                    .ID_Articulo = rvEnvase.evnevioID
                    .Flags = .Flags.SetBits(cEnums.eDocsX_Flags.Envase)
                    .ID_DocsX = rvDocXActual.evnevioID
                    Dim nPorcIVA As Decimal
                    Dim nPorcRE As Decimal
                    oApoyo.BuscaImpuesto(rvEnvase.ID_GrupoImpuesto, Me.rvDoc.Fecha, Me.rvCliente.RegFiscal, nPorcIVA, nPorcRE)
                    .PorcentajeIVA = nPorcIVA
                    .PorcentajeRE = nPorcRE
                End With
                ' INSERT_EXECUTE's return value is stored as the new line's evnevioID before the
                ' reload.
                rvDocXEnvase.evnevioID = .INSERT_EXECUTE(
                    .Precio.SET_VALUE(rvDocXEnvase.Precio),
                    .Uds.SET_VALUE(rvDocXEnvase.Uds),
                    .UdsRegalo.SET_VALUE(rvDocXEnvase.UdsRegalo),
                    .DtoLinea.SET_VALUE(rvDocXEnvase.DtoLinea),
                    .ID_Docs.SET_VALUE(rvDocXEnvase.ID_Docs),
                    .ID_Articulo.SET_VALUE(rvDocXEnvase.ID_Articulo),
                    .Flags.SET_VALUE(CInt(rvDocXEnvase.Flags)),
                    .ID_DocsX.SET_VALUE(rvDocXEnvase.ID_DocsX),
                    .PorcentajeIVA.SET_VALUE(rvDocXEnvase.PorcentajeIVA),
                    .PorcentajeRE.SET_VALUE(rvDocXEnvase.PorcentajeRE)
                )
            End With

            GetDatos(True)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the document total from the current lines and stores it, then ends the parent's
    ''' wait that Run recorded.
    ''' </summary>
    Public Sub ThemedWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)

        Dim oDList As New cDataList
        With New DocsSQL
            Me.rvDoc.Total = oApoyo.ValorarDoc(Me.tvDocX, Me.xVars.rvCliente Is Nothing).Fn.Sum(Function(rv As BasesRow) rv.Total)
            .UPDATE(
                .Total.SET_VALUE(xVars.rvDoc.Total)
             )
            .WHERE(
                .evnevioID.IGUAL(Me.xVars.rvDoc.evnevioID)
            )
            oDList.AddUpdate(.ReturnMe)
        End With
        oDList.Execute()
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()

    End Sub

    Private Sub btnUltimasVentas_Click(sender As Object, e As RoutedEventArgs) Handles btnUltimasVentas.Click
        ' At most one last-sales window is open. The lines grid is held in data-update mode while
        ' it runs, since it shares tvDocX.
        If Application.Current.Windows.OfType(Of FrmUltimasVentas).Any() Then Exit Sub
        grdDocX.BeginDataUpdate()
        Dim FrmUltimasVentas As New TabletTPV.FrmUltimasVentas()
        FrmUltimasVentas.xVars.rvDoc = rvDoc
        FrmUltimasVentas.xVars.rvCliente = rvCliente
        FrmUltimasVentas.xVars.tvDocX = tvDocX
        FrmUltimasVentas.xVars.oFrmArticulos = Me
        FrmUltimasVentas.Run(Me)
        Wait(FrmUltimasVentas)
        grdDocX.EndDataUpdate()
        ' After the window the lines are reloaded and deposit balances are re-read, since lines
        ' may have been added there.
        GetDatos(True)
        If Me.lGestionUdsDepositarias AndAlso Me.rvCliente IsNot Nothing Then RefreshInfoUdsDepositarias()

    End Sub

    ''' <summary>
    ''' Touching a search box shows the on-screen keyboard and clears the other two boxes, so only
    ''' one kind of search is active at a time. The press itself is not marked handled, so the
    ''' editor still gets focus.
    ''' </summary>
    Private Sub Editor_PreviewMouseDown(sender As Object, e As MouseEventArgs) Handles fltBarras.PreviewMouseDown, fltArticulo.PreviewMouseDown, fltAuxArticulo.PreviewMouseDown
        oApoyo.ShowTeclado()
        If e.Source Is fltBarras Then
            fltArticulo.Clear()
            fltAuxArticulo.Clear()
        ElseIf e.Source Is fltArticulo Then
            fltBarras.Clear()
            fltAuxArticulo.Clear()
        Else
            fltBarras.Clear()
            fltArticulo.Clear()
        End If
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Clears focus and scrolls each gallery to its first card, so after a filter change no card
    ''' from the old list stays selected.
    ''' </summary>
    Private Sub FocusNothingAndGoToTop()
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetalles.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing
        CType(grdGaleria.View, CardView).TopRowIndex = 0
        CType(grdGaleriaDetalles.View, CardView).TopRowIndex = 0
        CType(grdGaleriaNombre.View, CardView).TopRowIndex = 0
    End Sub

    ''' <summary>
    ''' Filled by the caller before Run. rvCliente or rvProveedor says which kind of document it is,
    ''' and lNewDoc skips the first database read of lines.
    ''' </summary>
    Public Class sVars
        Public rvDoc As DocsRow
        Public rvCliente As ClientesRow
        Public rvProveedor As ProveedoresRow
        Public lNewDoc As Boolean
    End Class

    Public Class InfoUdsDepositariasList
        Inherits DatosList(Of InfoUdsDepositariasRow)
    End Class
    ''' <summary>
    ''' One article's deposit units as parsed by RefreshInfoUdsDepositarias. Each property has a
    ''' flag that records whether it was ever set. Reading an unset property throws NoInicializado,
    ''' and setting one raises PropertyChanged only when the value changes.
    ''' </summary>
    Public Class InfoUdsDepositariasRow : Inherits cRowBase
        Protected _ID_Articulo As Integer
        Protected _UdsDepOriginales As Decimal
        Protected _UdsDepQuedan As Decimal
        Protected l_ID_Articulo As Boolean
        Protected l_UdsDepOriginales As Boolean
        Protected l_UdsDepQuedan As Boolean

        Public Property ID_Articulo As Integer
            Get
                If l_ID_Articulo Then
                    Return _ID_Articulo
                Else
                    Throw NoInicializado("ID_Articulo")
                End If
            End Get
            Set(Value As Integer)
                ' The flag is set even when the value equals the current one, so assigning 0 still
                ' makes the property readable.
                l_ID_Articulo = True
                If _ID_Articulo <> Value Then
                    _ID_Articulo = Value
                    OnPropertyChanged("ID_Articulo")
                End If
            End Set
        End Property

        Public Property UdsDepOriginales As Decimal
            Get
                If l_UdsDepOriginales Then
                    Return _UdsDepOriginales
                Else
                    Throw NoInicializado("UdsDepOriginales")
                End If
            End Get
            Set(Value As Decimal)
                l_UdsDepOriginales = True
                If _UdsDepOriginales <> Value Then
                    _UdsDepOriginales = Value
                    OnPropertyChanged("UdsDepOriginales")
                End If
            End Set
        End Property
        Public Property UdsDepQuedan As Decimal
            Get
                If l_UdsDepQuedan Then
                    Return _UdsDepQuedan
                Else
                    Throw NoInicializado("UdsDepQuedan")
                End If
            End Get
            Set(Value As Decimal)
                l_UdsDepQuedan = True
                If _UdsDepQuedan <> Value Then
                    _UdsDepQuedan = Value
                    OnPropertyChanged("UdsDepQuedan")
                End If
            End Set
        End Property


    End Class

    Private Sub grdDocX_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles grdDocX.MouseUp
        Dim view As TableView = CType(grdDocX.View, TableView)
        Dim hi As TableViewHitInfo = view.CalcHitInfo(e.OriginalSource)
        ' Ignores clicks outside rows and negative handles, which DevExpress uses for non-data
        ' rows such as group rows.
        If Not hi.InRow Or hi.RowHandle < 0 Then Exit Sub

        Dim rvDocX As DocsXConTotalRow = grdDocX.GetRow(hi.RowHandle)
        ' Comment lines open the text editor. Accepting blank text deletes the line from the
        ' database and the grid; other text updates its description.
        If rvDocX.EsComentario = 1 Then
            Dim cText As String = rvDocX.Descripcion
            If EditarComentario(cText) Then
                rvDocX.Descripcion = cText
                With New DocsXSQL
                    If RutTexto.IsNullOrWhitespace(rvDocX.Descripcion) Then
                        .DELETE(
                            .evnevioID.IGUAL(rvDocX.evnevioID)
                        )
                        tvDocX.Remove(rvDocX)
                    Else
                        .UPDATE(
                                    .Descripcion.SET_VALUE(rvDocX.Descripcion)
                             )
                        .WHERE(
                            .evnevioID.IGUAL(rvDocX.evnevioID)
                        )
                    End If
                    .ExecuteUpdate()
                End With
            End If
        Else
            ' Envase lines are flagged for automatic handling and cannot be opened while envase
            ' management is on.
            If lGestionEnvases AndAlso rvDocX.Flags.TestBit(cEnums.eDocsX_Flags.Envase) Then
                oApoyo.ShowMessage("Este envase no es editable, pertenece a la gestión automática de envases.", FrmMessage.eTipoMensaje.Info)
                Exit Sub
            End If

            ' The article is looked up in tvArticulos by the line's ID_Articulo and passed to the
            ' options dialog.
            MostrarOpcionesArticulo(rvDocX, tvArticulos.SelectRow(Function(rv As ArticulosTarifasRow) rv.evnevioID = rvDocX.ID_Articulo))
        End If


    End Sub

    Private Sub btnMargen_Click(sender As Object, e As RoutedEventArgs) Handles btnMargen.Click
        Me.lMargenSobrePrecioVenta = Not Me.lMargenSobrePrecioVenta
        ActualizarMargen()
    End Sub

    ''' <summary>
    ''' Cost adds Coste × Uds for every line, gift units included, while the sale side adds line
    ''' totals. GetMargenGanancia turns both into a margin over the sale price or over cost, shown
    ''' with two decimals.
    ''' </summary>
    Private Sub ActualizarMargen()
        If Not lVerMargenesGanancia Then Return
        textoMargen.Text = getTextoMargen(Me.lMargenSobrePrecioVenta)
        Dim nCosteTotal As Decimal = 0.0
        Dim nPVPTotal As Decimal = 0.0
        Dim nMargen As Decimal = 0.0
        For Each rvDocX As DocsXConTotalRow In Me.tvDocX
            nCosteTotal += (rvDocX.Coste * rvDocX.Uds)
            nPVPTotal += rvDocX.Total
        Next
        nMargen = oApoyo.GetMargenGanancia(nCosteTotal, nPVPTotal, Me.lMargenSobrePrecioVenta)
        Me.sayMargen.Text = nMargen.ToString("N2")
    End Sub

    ''' <summary>
    ''' Label for the margin basis: "S.P." when the margin is over the sale price, "S.C." otherwise.
    ''' </summary>
    Private Function getTextoMargen(lMargenSobrePrecioVenta As Boolean) As String
        Dim cTextoMargen As String = ""
        If lMargenSobrePrecioVenta Then
            cTextoMargen = "S.P."
        Else
            cTextoMargen = "S.C."
        End If
        Return cTextoMargen
    End Function

End Class
