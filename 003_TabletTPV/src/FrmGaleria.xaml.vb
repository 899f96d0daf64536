' Shows the article catalogue as a browsable gallery in one of three card grids: images, details
' with tariff prices, or names only. All three grids bind to the same article list, so one filter
' and one selection model serve every mode. Run(frm) loads the data through GetDatos, adds the
' optional Aux search column and shows the window, and GetDatos leaves it in image mode. The text
' boxes, the category picker and the Contains/Like check boxes build grid auto-filters plus two
' row predicates, which SetFilter merges into the list's FilterGrid. Focusing a card fills the
' right-hand panel and computes that article's tariff price on demand when nID_Tarifa is not zero.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid

Imports EvnevioCtls

Public Class FrmGaleria
    Inherits ThemedWindow

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub
#Region "Parametros"
    ''' <summary>
    ''' Input set by the caller before Run: nID_Tarifa is the tariff whose prices are shown, with 0
    ''' meaning no prices at all (price labels collapsed, no tariff calculation), and nRegFiscal is
    ''' passed to the tax lookup when computing prices with tax.
    ''' </summary>
    Public Class sVars
        Public Property nID_Tarifa As Integer
        Public Property nRegFiscal As cEnums.eRegFiscal
    End Class

    Public xVars As New sVars

    ''' <summary>
    ''' Single article list used as ItemsSource (through VistaDEV) by all three grids; GetDatos
    ''' replaces it, and price fields written to its rows are seen in every mode.
    ''' </summary>
    Dim tvArticulos As New ArticulosTarifasList
    ''' <summary>
    ''' Supplier-code rows searched by a leading "+" in the code box; left as an empty list when the
    ''' supplier-alternatives import flag is off.
    ''' </summary>
    Dim tvCodAlternativos As New ArtEANAlternativosList
    ''' <summary>
    ''' Category chosen in FrmCategorias, or Nothing for no category filter; SetFilter and
    ''' MarcarCategoriaFiltrada read it.
    ''' </summary>
    Dim rvCategoria As ArbolesRow
    Dim rvArticuloSeleccionado As ArticulosTarifasRow
    ''' <summary>
    ''' Row predicate built by the "+" supplier-code search, Nothing when that search is not active;
    ''' SetFilter merges it with the category predicate.
    ''' </summary>
    Dim oFiltroEanAlternativos As Predicate(Of ArticulosTarifasRow)
    ''' <summary>
    ''' Window passed to Run(frm); it receives EndWait when this window closes.
    ''' </summary>
    Dim oFrmParent As ThemedWindow
#End Region

#Region "Inicialización"

    ''' <summary>
    ''' Keeps the caller so the Closed handler can release it, then runs the normal start-up.
    ''' </summary>
    Public Sub Run(ByVal frm As ThemedWindow)
        oFrmParent = frm
        Run()
    End Sub

    Private Sub Run()

        'Recuperar lista de articulos para el mostrador
        GetDatos()

        ' Aux search is configured by number. With 0, the third column of the filter bar is shrunk
        ' to zero width. Otherwise a column bound to e.g. "Aux3" (for 3) is added to each grid, so
        ' the filter handlers can later reach it by that field name in all three.
        If xAppVars.nAuxArticulosBusquedas = 0 Then
            gridGaleriaConfig.ColumnDefinitions(2).Width = New GridLength(0)
        Else
            Dim col As New GridColumn
            col.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas
            col.Name = "grdGaleriaColAuxArticulo"
            col.AutoFilterCondition = AutoFilterCondition.Like
            grdGaleria.Columns.Add(col)

            Dim coldos As New GridColumn
            coldos.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas
            coldos.Name = "grdGaleriaNombreColAuxArticulo"
            coldos.AutoFilterCondition = AutoFilterCondition.Like
            grdGaleriaNombre.Columns.Add(coldos)

            Dim coltres As New GridColumn
            coltres.FieldName = "Aux" & xAppVars.nAuxArticulosBusquedas
            coltres.Name = "grdGaleriaDetalladaColAuxArticulo"
            coltres.AutoFilterCondition = AutoFilterCondition.Like
            grdGaleriaDetallada.Columns.Add(coltres)
        End If

        ' Flag bits from the configuration preset the "contains" check boxes; setting them raises
        ' the Checked handler, which switches the matching columns from Like to Contains.
        If (VarsGloblales.oConfig.rvConfig.Flags_Opciones And eFlags_Opciones.BuscarIncluidoEn_Barras) > 0 Then
            chkBarrasIncluidoEn.IsChecked = True
        End If

        If (VarsGloblales.oConfig.rvConfig.Flags_Opciones And eFlags_Opciones.BuscarIncluidoEn_Nombre) > 0 Then
            chkArticuloIncluidoEn.IsChecked = True
            chkAuxArticuloIncluidoEn.IsChecked = True
        End If

        ' Show is non-modal, so this method returns as soon as the window appears.
        Me.Show()
    End Sub

    ''' <summary>
    ''' Image mode: clears the selection in every grid before switching, so the detail panel does
    ''' not keep an item from the previous view, then shows only grdGaleria.
    ''' </summary>
    Private Sub LoadGaleryImagenes()
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing

        grdGaleriaDetallada.Visibility = Windows.Visibility.Hidden
        grdGaleriaNombre.Visibility = Windows.Visibility.Hidden

        'Config Grid Galeria
        With grdGaleria
            .ItemsSource = tvArticulos.VistaDEV
            .Visibility = Windows.Visibility.Visible
        End With

    End Sub

    ''' <summary>
    ''' When a tariff is set, details mode needs every article priced first, so the window is
    ''' disabled during the bulk calculation and re-enabled on either outcome. Returns False when
    ''' the calculation fails, leaving the previously visible grid shown so UsarGaleria can restore
    ''' its toggle state.
    ''' </summary>
    Private Function LoadGaleryDetails() As Boolean

        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing

        If xVars.nID_Tarifa <> 0 Then
            Me.IsEnabled = False
            If CalcularTodosPreciosTarifa() = False Then
                Me.IsEnabled = True
                Return False
            End If
            Me.IsEnabled = True
        End If

        grdGaleria.Visibility = Windows.Visibility.Hidden
        grdGaleriaNombre.Visibility = Windows.Visibility.Hidden

        'Config Grid Galeria
        With grdGaleriaDetallada
            .ItemsSource = tvArticulos.VistaDEV
            .Visibility = Windows.Visibility.Visible

        End With

        Return True

    End Function

    ''' <summary>
    ''' Names mode: same steps as the other loaders, showing only grdGaleriaNombre.
    ''' </summary>
    Private Sub LoadGaleryNames()
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing

        grdGaleriaDetallada.Visibility = Windows.Visibility.Hidden

        'Config Grid Galeria
        With grdGaleriaNombre
            .Visibility = Windows.Visibility.Visible
            .ItemsSource = tvArticulos.VistaDEV
        End With

        grdGaleria.Visibility = Windows.Visibility.Hidden
    End Sub

#End Region

#Region "Carga de Datos"

    ''' <summary>
    ''' Cargar el contenido del mostrador
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetDatos()

        ' Reloads the articles with GetListArticulos(True) and replaces tvArticulos; the three
        ' grids are rebound to the new list further down.
        tvArticulos = VarsGloblales.oArticulos.GetListArticulos(True)
        For Each rvArticulo In tvArticulos
            'Si hay imagen se muestra en la galería
            If rvArticulo.V_Recurso IsNot Nothing Then
                rvArticulo.Activo = eCampoActivo.Normal
            Else
                rvArticulo.Activo = eCampoActivo.Inactivo
            End If
        Next

        ' Supplier codes are only loaded when this import flag bit is set. Otherwise the
        ' supplier-code labels are collapsed, and the "+" search has only the empty list to scan.
        If (VarsGloblales.oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.ArticulosAlternativosProv) > 0 Then
            tvCodAlternativos = VarsGloblales.oArticulos.GetListEanAlternativos()
        Else
            lblCodProveedor.Visibility = Windows.Visibility.Collapsed
            sayCodigoProveedor.Visibility = Windows.Visibility.Collapsed
        End If

        ' Without a tariff, the price and price-with-tax labels of the detail panel are collapsed.
        If xVars.nID_Tarifa = 0 Then
            lblPrecio.Visibility = Windows.Visibility.Collapsed
            sayPrecio.Visibility = Windows.Visibility.Collapsed
            lblPrecioIVA.Visibility = Windows.Visibility.Collapsed
            sayPrecioIVA.Visibility = Windows.Visibility.Collapsed

        Else
        End If


        grdGaleria.ItemsSource = tvArticulos.VistaDEV
        grdGaleriaDetallada.ItemsSource = tvArticulos.VistaDEV
        grdGaleriaNombre.ItemsSource = tvArticulos.VistaDEV

        ' The details grid carries in its Tag the visibility for price content: Collapsed when
        ' nID_Tarifa is 0, Visible otherwise.
        grdGaleriaDetallada.Tag = If(xVars.nID_Tarifa = 0, Visibility.Collapsed, Visibility.Visible)
        UsarGaleria(Galery.Images)

    End Sub

    ''' <summary>
    ''' Interpretar los datos de filtro, y aplicarlos a la lista
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetFilter()

        ' Batches the changes so the three grids refresh once, at EndDataUpdate, instead of at
        ' each step.
        grdGaleria.BeginDataUpdate()
        grdGaleriaDetallada.BeginDataUpdate()
        grdGaleriaNombre.BeginDataUpdate()

        'Establecer los filtros y luego unirlos.
        Dim lSinCategoria As Boolean = rvCategoria Is Nothing
        Dim oFiltroArbolCategoria As Predicate(Of ArticulosTarifasRow)
        If lSinCategoria Then
            oFiltroArbolCategoria = Nothing
        Else
            ' An article passes when its first category is the chosen node or its category lies
            ' below that node. Example: a node with RutaPadre "Bebidas:" and Nombre "Refrescos"
            ' gives "Bebidas:Refrescos:", which matches articles in child nodes whose RutaPadre
            ' starts with that text.
            Dim RutaFiltro As String = If(lSinCategoria, "", rvCategoria.RutaPadre & rvCategoria.Nombre & ":")
            oFiltroArbolCategoria = Function(rv As ArticulosTarifasRow)
                                        Return rv.ID_Categoria1 = rvCategoria.evnevioID OrElse rv.Arboles.RutaPadre.StartsWith(RutaFiltro)
                                    End Function
        End If

        ' FilterGrid is cleared first and then set to the union of both predicates; a Nothing
        ' predicate is how each side marks its criterion as off.
        tvArticulos.FilterGrid = Nothing
        tvArticulos.FilterGrid = tvArticulos.UniteFilter(New Predicate(Of ArticulosTarifasRow)() {
                                                        oFiltroArbolCategoria,
                                                        oFiltroEanAlternativos
                                                      })

        grdGaleria.EndDataUpdate()
        grdGaleriaDetallada.EndDataUpdate()
        grdGaleriaNombre.EndDataUpdate()
        ' Groups are expanded after every refilter, as btnAgruparCategorias does when grouping is
        ' switched on.
        grdGaleria.ExpandAllGroups()
        grdGaleriaDetallada.ExpandAllGroups()
        grdGaleriaNombre.ExpandAllGroups()

        ' After every filter change the selection is dropped and the views scroll back to the
        ' first card.
        FocusNothingAndGoToTop()

    End Sub
#End Region

#Region "Filtros"

    ''' <summary>
    ''' Runs on a change in any of the three search boxes and rewrites every text criterion each
    ''' time, not only the one that was typed in.
    ''' </summary>
    Private Sub searchControl_KeyUp(sender As Object, e As EditValueChangedEventArgs) Handles fltBarras.EditValueChanged, fltArticulo.EditValueChanged, fltAuxArticulo.EditValueChanged

        ' A leading "+" switches the code box to a supplier-code search over tvCodAlternativos,
        ' which is only loaded in GetDatos when the import flag test passes (else it is empty).
        If RutTexto.IsNullOrEmpty(fltBarras.Text) = False AndAlso fltBarras.Text.StartsWith("+") Then

            'Busqueda de referencias alternativas
            Dim sFiltro As String = fltBarras.Text.Substring(1).ToUpper
            ' Collects the origin article IDs whose supplier code matches. Only the search text is
            ' upper-cased, so codes are compared as stored. With "+ab1" and "contains" checked,
            ' code "XAB12" matches; unchecked, only codes starting with "AB1" do.
            Dim lAuxIdList As New List(Of Integer)
            For Each rvAux In tvCodAlternativos
                If chkBarrasIncluidoEn.IsChecked Then
                    If rvAux.CodigoProveedor.Contains(sFiltro) Then lAuxIdList.Add(rvAux.ID_ArticuloOrigen)
                Else
                    If rvAux.CodigoProveedor.StartsWith(sFiltro) Then lAuxIdList.Add(rvAux.ID_ArticuloOrigen)
                End If
            Next
            ' The predicate captures the ID list built above, so it stays fixed until the next
            ' text change rebuilds it.
            oFiltroEanAlternativos = Function(rv As ArticulosTarifasRow) rv.ID_Origen.InList(lAuxIdList.ToArray)

            'Limpiamos el campo del código del artículo pq está sobre escrito
            grdGaleria.Columns("Barras").AutoFilterValue = ""
            grdGaleriaDetallada.Columns("Barras").AutoFilterValue = ""
            grdGaleriaNombre.Columns("Barras").AutoFilterValue = ""

        Else
            'Busqueda por código de artículo
            'Indicamos para eliminar el filtro
            oFiltroEanAlternativos = Nothing
            ' Plain code search: the box text goes straight to the Barras auto-filter of each
            ' grid, which matches with Like or Contains depending on its check box.
            grdGaleria.Columns("Barras").AutoFilterValue = fltBarras.Text
            grdGaleriaDetallada.Columns("Barras").AutoFilterValue = fltBarras.Text
            grdGaleriaNombre.Columns("Barras").AutoFilterValue = fltBarras.Text
        End If

        ' SetFilter runs before the name and Aux values are written; those two criteria are
        ' applied through the grids' auto-filters afterwards.
        SetFilter()

        'Búsqueda por nombre del artículo
        grdGaleria.Columns("Nombre").AutoFilterValue = fltArticulo.Text
        grdGaleriaDetallada.Columns("Nombre").AutoFilterValue = fltArticulo.Text
        grdGaleriaNombre.Columns("Nombre").AutoFilterValue = fltArticulo.Text

        ' The Aux column exists only when nAuxArticulosBusquedas is not 0, so it is only filtered
        ' then.
        If xAppVars.nAuxArticulosBusquedas <> 0 Then
            grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
            grdGaleriaDetallada.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
            grdGaleriaNombre.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterValue = fltAuxArticulo.Text
        End If

    End Sub

    Private Sub chkBarrasIncluidoEn_Checked(sender As Object, e As RoutedEventArgs) Handles chkAuxArticuloIncluidoEn.Checked, chkArticuloIncluidoEn.Checked, chkBarrasIncluidoEn.Checked
        ' One handler serves the three check boxes and dispatches on the upper-cased control name.
        ' Checked means substring matching (Contains) for that field in all three grids.
        Select Case DirectCast(sender, CheckEdit).Name.ToUpper
            Case "CHKBARRASINCLUIDOEN"
                grdGaleriaColBarras.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaDetalladaColBarras.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaNombreColBarras.AutoFilterCondition = AutoFilterCondition.Contains

            Case "CHKARTICULOINCLUIDOEN"
                grdGaleriaColNombre.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaDetalladaColNombre.AutoFilterCondition = AutoFilterCondition.Contains
                grdGaleriaNombreColNombre.AutoFilterCondition = AutoFilterCondition.Contains

            Case "CHKAUXARTICULOINCLUIDOEN"
                ' The Aux column is absent when Aux search is set to 0, so its lookup is tested
                ' for Nothing first.
                If grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas) IsNot Nothing Then
                    grdGaleria.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                    grdGaleriaDetallada.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                    grdGaleriaNombre.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Contains
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of the Checked handler: unchecking returns the field's columns in all three grids to
    ''' Like matching.
    ''' </summary>
    Private Sub chkBarrasIncluidoEn_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkAuxArticuloIncluidoEn.Unchecked, chkArticuloIncluidoEn.Unchecked, chkBarrasIncluidoEn.Unchecked
        Select Case DirectCast(sender, CheckEdit).Name.ToUpper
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
                    grdGaleriaDetallada.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Like
                    grdGaleriaNombre.Columns("Aux" & xAppVars.nAuxArticulosBusquedas).AutoFilterCondition = AutoFilterCondition.Like
                End If
        End Select
    End Sub

    Private Sub btnArbol_Click(sender As Object, e As RoutedEventArgs) Handles btnArbol.Click
        ' Only one category picker may be open at a time; the method returns if one already is.
        If Application.Current.Windows.OfType(Of FrmCategorias).Any() Then Exit Sub
        Dim frm As New FrmCategorias
        frm.xVars.rvCategoria = rvCategoria
        frm.Run(Me)
        ' Wait is called before the result is read, and the chosen category is applied only when
        ' the picker reports lOk.
        Wait(frm)
        If frm.xVars.lOk Then
            rvCategoria = frm.xVars.rvCategoria
            SetFilter()
            MarcarCategoriaFiltrada()
        End If
    End Sub

    ''' <summary>
    ''' Shows the tree button in orange bold while a category filter is active. ClearValue drops
    ''' those local values, so the button's default look returns.
    ''' </summary>
    Public Sub MarcarCategoriaFiltrada()
        If rvCategoria IsNot Nothing Then
            btnArbol.Foreground = Brushes.DarkOrange
            btnArbol.FontWeight = FontWeights.Bold
        Else
            btnArbol.ClearValue(ForegroundProperty)
            btnArbol.ClearValue(FontWeightProperty)
        End If
    End Sub

#End Region

#Region "Botones Galería"

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Close()
    End Sub

    ''' <summary>
    ''' Deselects in all grids; a change to no current item is what CardView_FocusedRowChanged
    ''' treats as hiding the detail panel.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As RoutedEventArgs) Handles btnBack.Click
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing
    End Sub

    Private Sub btnGaleriaDetallada_Click(sender As Object, e As RoutedEventArgs) Handles btnGaleriaDetallada.Click
        ' Only one detailed window may be open at a time.
        If Application.Current.Windows.OfType(Of FrmGaleriaDetallada).Any() Then Exit Sub

        ' Counts grdGaleria's rows after filtering. Above 500 the user must confirm, and only the
        ' first 500 are passed. Example: with 742 visible rows, accepting copies 500 and refusing
        ' opens nothing.
        Dim nNumeroRegistros = grdGaleria.VisibleRowCount
        If nNumeroRegistros > 500 Then
            If Not VarsGloblales.oApoyo.YN_Message("El número de artículos que desea mostrar (" & nNumeroRegistros & ") es demasiado elevado. Se mostrarán los " & 500 & " primeros resultados." & vbCrLf & "¿Desea continuar?") Then
                Exit Sub
            Else
                nNumeroRegistros = 500
            End If
        End If
        'Traspasar el filtro al nuevo Grid detalle
        Dim tvRowsAux As New BindingList(Of ArticulosTarifasRow)
        ' Rows are copied in grdGaleria's visible order through row handles, so the current filter
        ' and that grid's sort carry over.
        For x As Integer = 0 To nNumeroRegistros - 1
            tvRowsAux.Add(CType(grdGaleria.GetRow(grdGaleria.GetRowHandleByVisibleIndex(x)), ArticulosTarifasRow))
        Next

        ' With a tariff, all prices are calculated before opening; on failure the window is
        ' re-enabled and nothing opens.
        If xVars.nID_Tarifa <> 0 Then
            Me.IsEnabled = False
            If CalcularTodosPreciosTarifa() = False Then
                Me.IsEnabled = True
                Exit Sub
            End If
            Me.IsEnabled = True
        End If

        'Mostrar el formulario detallado 
        Dim oFrmDetalle As New FrmGaleriaDetallada
        ' The new window shows prices only when a tariff is set, and it receives this window as
        ' its parent.
        oFrmDetalle.xvars.lMostrarPrecios = xVars.nID_Tarifa <> 0
        oFrmDetalle.xvars.lstArticulos = tvRowsAux
        oFrmDetalle.Run(Me)
        Wait(oFrmDetalle)

    End Sub

    ''' <summary>
    ''' IsChecked already reflects the click. Unchecking Details falls back to Names if that is
    ''' checked, else to Images. Sorting is reapplied afterwards to the grid now in use.
    ''' </summary>
    Private Sub btnDetails_Click(sender As Object, e As RoutedEventArgs) Handles btnDetails.Click
        If btnDetails.IsChecked = True Then
            UsarGaleria(Galery.Details)
        ElseIf btnNombre.IsChecked Then
            UsarGaleria(Galery.Names)
        Else
            UsarGaleria(Galery.Images)
        End If

        'ORDENACION
        OrdenarGaleria()
    End Sub

    ''' <summary>
    ''' Same pattern for Names: unchecking falls back to Details if that is checked, else to Images.
    ''' </summary>
    Private Sub btnNombre_Click(sender As Object, e As RoutedEventArgs) Handles btnNombre.Click
        If btnNombre.IsChecked = True Then
            UsarGaleria(Galery.Names)
        ElseIf btnDetails.IsChecked Then
            UsarGaleria(Galery.Details)
        Else
            UsarGaleria(Galery.Images)
        End If

        'ORDENACION
        OrdenarGaleria()
    End Sub

    ''' <summary>
    ''' Swaps between the alphabetical and code order icons, then reorders the grid of the current
    ''' mode.
    ''' </summary>
    Private Sub btnOrden_Click(sender As Object, e As RoutedEventArgs) Handles btnOrden.Click
        If btnOrden.IsChecked = True Then
            imgOrdenAlfabetico.Visibility = Windows.Visibility.Collapsed
            imgOrdenCodigo.Visibility = Windows.Visibility.Visible
        Else
            imgOrdenAlfabetico.Visibility = Windows.Visibility.Visible
            imgOrdenCodigo.Visibility = Windows.Visibility.Collapsed
        End If
        OrdenarGaleria()
    End Sub

    ''' <summary>
    ''' When checked, the current mode's grid is ordered by ID_Origen; when unchecked, its sorting
    ''' is cleared. The mode is read from the toggle buttons: Images, else Names, else Details. The
    ''' selection is then dropped in all grids.
    ''' </summary>
    Private Sub OrdenarGaleria()
        If btnOrden.IsChecked = True Then
            'ORDENACION
            If btnGalery.IsChecked = True Then
                'ORDENACION
                grdGaleria.SortBy("ID_Origen")
            Else
                'ORDENACION
                If btnNombre.IsChecked = True Then
                    'ORDENACION
                    grdGaleriaNombre.SortBy("ID_Origen")
                Else
                    'ORDENACION
                    grdGaleriaDetallada.SortBy("ID_Origen")
                End If
            End If
        Else
            'ORDENACION
            If btnGalery.IsChecked = True Then
                'ORDENACION
                grdGaleria.ClearSorting()
            Else
                'ORDENACION
                If btnNombre.IsChecked = True Then
                    'ORDENACION
                    grdGaleriaNombre.ClearSorting()
                Else
                    'ORDENACION
                    grdGaleriaDetallada.ClearSorting()
                End If
            End If
        End If
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for Images: unchecking falls back to Names if that is checked, else to Details.
    ''' </summary>
    Private Sub btnGalery_Click(sender As Object, e As RoutedEventArgs) Handles btnGalery.Click
        If btnGalery.IsChecked = True Then
            UsarGaleria(Galery.Images)
        ElseIf btnNombre.IsChecked = True Then
            UsarGaleria(Galery.Names)
        Else
            UsarGaleria(Galery.Details)
        End If

        'ORDENACION
        OrdenarGaleria()
    End Sub

    ''' <summary>
    ''' Empties the three search boxes and the category inside one data update, then refilters.
    ''' rvCategoria is cleared before SetFilter, so the category predicate is dropped.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As RoutedEventArgs) Handles btnClear.Click

        grdGaleria.BeginDataUpdate()
        grdGaleriaDetallada.BeginDataUpdate()
        grdGaleriaNombre.BeginDataUpdate()

        fltArticulo.Clear()
        fltBarras.Clear()
        fltAuxArticulo.Clear()

        rvCategoria = Nothing
        MarcarCategoriaFiltrada()

        SetFilter()

        grdGaleria.EndDataUpdate()
        grdGaleriaDetallada.EndDataUpdate()
        grdGaleriaNombre.EndDataUpdate()

        FocusNothingAndGoToTop()


    End Sub

    ''' <summary>
    ''' Each grid's View is cast to CardView, so all three grids must use that view type or the cast
    ''' throws.
    ''' </summary>
    Private Sub FocusNothingAndGoToTop()
        grdGaleria.CurrentItem = Nothing
        grdGaleriaDetallada.CurrentItem = Nothing
        grdGaleriaNombre.CurrentItem = Nothing

        CType(grdGaleria.View, CardView).TopRowIndex = 0
        CType(grdGaleriaDetallada.View, CardView).TopRowIndex = 0
        CType(grdGaleriaNombre.View, CardView).TopRowIndex = 0
    End Sub

    ''' <summary>
    ''' The three toggle buttons act as a single choice: each case checks one and unchecks the
    ''' others before loading. Details can fail on the tariff calculation; the earlier Images state
    ''' is then restored and Names is set to its opposite.
    ''' </summary>
    Private Sub UsarGaleria(ByVal nTipo As Galery)
        Select Case nTipo
            Case Galery.Details
                Dim lAux As Boolean? = btnGalery.IsChecked
                btnGalery.IsChecked = False
                btnDetails.IsChecked = True
                btnNombre.IsChecked = False
                If Not LoadGaleryDetails() Then
                    btnDetails.IsChecked = False
                    btnGalery.IsChecked = lAux
                    btnNombre.IsChecked = Not lAux
                End If

            Case Galery.Images
                btnGalery.IsChecked = True
                btnDetails.IsChecked = False
                btnNombre.IsChecked = False
                LoadGaleryImagenes()

            Case Galery.Names
                btnGalery.IsChecked = False
                btnDetails.IsChecked = False
                btnNombre.IsChecked = True
                LoadGaleryNames()
        End Select
    End Sub

    ''' <summary>
    ''' Focused rows are read before the grouping changes and set back afterwards, so the selection
    ''' survives grouping and ungrouping by category name ("Arboles.Nombre").
    ''' </summary>
    Private Sub btnAgruparCategorias_Click(sender As Object, e As RoutedEventArgs) Handles btnAgruparCategorias.Click
        Dim rv As ArticulosRow = grdGaleria.GetFocusedRow()
        Dim rvDetalle As ArticulosRow = grdGaleriaDetallada.GetFocusedRow()
        Dim rvNombres As ArticulosRow = grdGaleriaNombre.GetFocusedRow()

        'Aplicamos la opcion de grupo
        If btnAgruparCategorias.IsChecked Then
            'Agrupamos por Categoria
            grdGaleria.GroupBy("Arboles.Nombre", False)
            grdGaleria.ExpandAllGroups()
            grdGaleriaDetallada.GroupBy("Arboles.Nombre", False)
            grdGaleriaDetallada.ExpandAllGroups()
            grdGaleriaNombre.GroupBy("Arboles.Nombre", False)
            grdGaleriaNombre.ExpandAllGroups()
        Else
            grdGaleria.UngroupBy("Arboles.Nombre")
            grdGaleriaDetallada.UngroupBy("Arboles.Nombre")
            grdGaleriaNombre.UngroupBy("Arboles.Nombre")
        End If

        grdGaleria.CurrentItem = rv
        grdGaleriaDetallada.CurrentItem = rvDetalle
        grdGaleriaNombre.CurrentItem = rvNombres

    End Sub
#End Region

#Region "CARD VIEW EVENTS"

    ''' <summary>
    ''' Shared by the grids. Only the visible grid updates the panel, since the mode switches also
    ''' clear the current item of hidden grids.
    ''' </summary>
    Private Sub CardView_FocusedRowChanged(sender As Object, e As CurrentItemChangedEventArgs)

        'Retomamos la nueva fila y comprobamos si va a la galeria o al detalle
        Dim grid As GridControl = e.OriginalSource
        If grid.Visibility = Windows.Visibility.Visible Then

            If e.NewItem Is Nothing Then
                grdDetalles.Visibility = Windows.Visibility.Collapsed
                rvArticuloSeleccionado = Nothing

            Else
                ' The new item is kept in rvArticuloSeleccionado, which the alternative-image
                ' handler also checks.
                rvArticuloSeleccionado = e.NewItem
                'actualizamos los datos del panel derecho
                With rvArticuloSeleccionado
                    sayBarras.Text = .Barras
                    sayNombre.Text = .Nombre
                    imgCurrentImage.Source = .getBitMapImage

                    'Galería
                    grdImagenesAlternativas.ItemsSource = .Recursos.VistaDEV

                    'Tarifas
                    If xVars.nID_Tarifa <> 0 Then
                        ' Prices are computed on demand, only for an article not yet priced for
                        ' this tariff, so browsing in Images or Names mode never runs the full
                        ' calculation.
                        If rvArticuloSeleccionado.IsTarifaCalculada(xVars.nID_Tarifa) = False Then
                            CalcularPrecioTarifaArticulo(rvArticuloSeleccionado)
                        End If
                        sayPrecio.Text = .V_PrecioTarifaDecimales
                        sayPrecioIVA.Text = .V_PrecioIVATarifaDecimales
                    End If

                End With

                'Cargamos los códigos alternativos del artículo seleccionado si los tiene
                If tvCodAlternativos IsNot Nothing Then
                    ' Lists every non-empty supplier code of this article, joined with ", ". For
                    ' example, codes "P-1" and "P-2" give "P-1, P-2", and no codes give an empty
                    ' text.
                    sayCodigoProveedor.Text = String.Join(", ", tvCodAlternativos.Where(Function(rv As ArtEANAlternativosRow) rv.ID_ArticuloOrigen = rvArticuloSeleccionado.ID_Origen _
                                                                      AndAlso RutTexto.IsNullOrEmpty(rv.CodigoProveedor) = False _
                                                                      ).Select(Function(rv As ArtEANAlternativosRow) rv.CodigoProveedor))
                End If

                grdDetalles.Visibility = Windows.Visibility.Visible

            End If

        End If

    End Sub

    ''' <summary>
    ''' Prices one article for xVars.nID_Tarifa as of today and stores the net and with-tax prices
    ''' in the row's V_ fields, which the detail panel reads.
    ''' </summary>
    Private Sub CalcularPrecioTarifaArticulo(ByVal rvArticulo As ArticulosTarifasRow)

        'Obtenemos el precio del artículo para la tarifa seleccionada
        Dim oPrecioTarifa As Decimal = VarsGloblales.oApoyo.GetPrecioTarifa(rvArticulo, 1, xVars.nID_Tarifa, 0, Date.Today, 0, False)
        ' Rounded to the decimal places of the article's family. A result of -1 is replaced by the
        ' article's base Precio.
        oPrecioTarifa = Redondear(oPrecioTarifa, rvArticulo.Familias.DecPrecioVentas)
        If oPrecioTarifa = -1 Then oPrecioTarifa = rvArticulo.Precio
        rvArticulo.V_PrecioTarifaDecimales = oPrecioTarifa

        'Obtenemos el IVA
        Dim oIVA As Decimal : Dim oIVAREc As Decimal
        VarsGloblales.oApoyo.BuscaImpuesto(rvArticulo.ID_GrupoImpuesto, Date.Today, xVars.nRegFiscal, oIVA, oIVAREc)

        ' The tax and surcharge rates left by BuscaImpuesto are added and applied as a percentage,
        ' then rounded to nDecimalesPrecioIVA. Example: 10.00 with 21 and 5.2 gives 10 × 1.262 =
        ' 12.62.
        rvArticulo.V_PrecioIVATarifaDecimales = Redondear(rvArticulo.V_PrecioTarifaDecimales * (1 + (oIVA + oIVAREc) / 100), xAppVars.nDecimalesPrecioIVA)
    End Sub

    ''' <summary>
    ''' Runs CalcularTarifa for the tariff first, and only on success prices every article in
    ''' tvArticulos, filtered or not. Returns False without touching any row when CalcularTarifa
    ''' fails.
    ''' </summary>
    Private Function CalcularTodosPreciosTarifa() As Boolean
        'hacemos un ciclo por todos los articulos
        If VarsGloblales.oArticulos.CalcularTarifa(xVars.nID_Tarifa) Then
            For Each rvArticulo As ArticulosTarifasRow In tvArticulos
                CalcularPrecioTarifaArticulo(rvArticulo)
            Next
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the chosen alternative image in the main image box by decoding the blob bytes through
    ''' a MemoryStream. With no item or no selected article, the alternatives grid is collapsed.
    ''' </summary>
    Private Sub CardViewAlternativas_FocusedRowChanged(sender As Object, e As CurrentItemChangedEventArgs)
        If e.NewItem Is Nothing OrElse rvArticuloSeleccionado Is Nothing Then
            grdImagenesAlternativas.Visibility = Windows.Visibility.Collapsed
        Else
            Dim bitmap As New BitmapImage()
            bitmap.BeginInit()
            bitmap.StreamSource = New IO.MemoryStream(CType(CType(e.NewItem, AppBlobsRow).Recurso, Byte()))
            bitmap.CacheOption = BitmapCacheOption.Default
            bitmap.EndInit()
            imgCurrentImage.Source = bitmap
            grdImagenesAlternativas.Visibility = Windows.Visibility.Visible
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Any press in a search box opens the on-screen keyboard.
    ''' </summary>
    Private Sub Editor_PreviewMouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles fltBarras.PreviewMouseDown, fltArticulo.PreviewMouseDown, fltAuxArticulo.PreviewMouseDown
        VarsGloblales.oApoyo.ShowTeclado()
    End Sub

    ''' <summary>
    ''' Releases the parent from its wait once this window closes; when no parent was passed to Run,
    ''' nothing is done.
    ''' </summary>
    Private Sub ThemedWindow_Closed(sender As Object, e As EventArgs)
        If oFrmParent IsNot Nothing Then
            oFrmParent.EndWait()
        End If
    End Sub
End Class
