''' <summary>
''' Shows exported customer or supplier documents with their lines in a tablet grid, and builds a
''' report from the rows the grid leaves visible. The public Run stores the parent window and hides
''' the keyboard. The private Run then loads document headers, loads their lines in a second query,
''' prices each line, links lines to headers and binds the grid before showing the window.
''' xVars.lClientes must be set before Run, because it picks the filter, the labels and a flag
''' passed to line pricing. Both report buttons flatten the visible rows into HstDocsTabletList
''' rows, and closing clears the grid source and calls EndWait on the parent.
''' </summary>
Public Class FrmHistoricoDocumentos
    Inherits ThemedWindow

    ''' <summary>
    ''' Options the caller sets before Run: lClientes True selects customer documents, False selects
    ''' supplier documents.
    ''' </summary>
    Public xVars As New sVars

    Public Class sVars
        Public Property lClientes As Boolean
    End Class

    ''' <summary>
    ''' Flat report row. Each scalar property has an l_ flag that its setter raises, and reading a
    ''' property that was never assigned throws through NoInicializado, so GetFilteredData has to
    ''' assign every one of them. Setters raise OnPropertyChanged only when the stored value
    ''' actually changes.
    ''' </summary>
    Public Class HstDocsTabletRow
        Inherits cRowBase

        Protected _Total As Decimal
        Protected _Tipo As String
        Protected _Numero As String
        Protected _Nombre As String
        Protected _MetodoPago As String
        Protected _Fecha As DateTime
        Protected _Contenido As DocsXConTotalList
        ''' <summary>
        ''' The l_ flags record that a property was assigned at least once, which is separate from
        ''' whether its value differs from the default.
        ''' </summary>
        Protected l_Total As Boolean
        Protected l_Tipo As Boolean
        Protected l_Numero As Boolean
        Protected l_Nombre As Boolean
        Protected l_MetodoPago As Boolean
        Protected l_Fecha As Boolean

        Public Property Total As Decimal
            Get
                If l_Total Then
                    Return _Total
                Else
                    Throw NoInicializado("Total")
                End If
            End Get
            Set(value As Decimal)
                ' The flag is raised before the comparison, so assigning 0 to a new row makes
                ' Total readable even though _Total already holds 0 and no change notification
                ' fires.
                l_Total = True
                If _Total <> value Then
                    _Total = value
                    OnPropertyChanged("Total")
                End If
            End Set
        End Property

        Public Property Tipo As String
            Get
                If l_Tipo Then
                    Return _Tipo
                Else
                    Throw NoInicializado("Tipo")
                End If
            End Get
            Set(value As String)
                l_Tipo = True
                ' After a value is stored, Nothing is turned into "" so that Equals is never
                ' called with null. The first assignment stores the value as given, even Nothing,
                ' and always notifies. While _Tipo stays Nothing, every assignment takes the Else
                ' branch and notifies again.
                If _Tipo IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Tipo.Equals(value) Then
                        _Tipo = value
                        OnPropertyChanged("Tipo")
                    End If
                Else
                    _Tipo = value
                    OnPropertyChanged("Tipo")
                End If
            End Set
        End Property

        Public Property Numero As String
            Get
                If l_Numero Then
                    Return _Numero
                Else
                    Throw NoInicializado("Numero")
                End If
            End Get
            Set(value As String)
                l_Numero = True
                If _Numero IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Numero.Equals(value) Then
                        _Numero = value
                        OnPropertyChanged("Numero")
                    End If
                Else
                    _Numero = value
                    OnPropertyChanged("Numero")
                End If
            End Set
        End Property

        Public Property Nombre As String
            Get
                If l_Nombre Then
                    Return _Nombre
                Else
                    Throw NoInicializado("Nombre")
                End If
            End Get
            Set(value As String)
                l_Nombre = True
                If _Nombre IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _Nombre.Equals(value) Then
                        _Nombre = value
                        OnPropertyChanged("Nombre")
                    End If
                Else
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End Set
        End Property

        Public Property MetodoPago As String
            Get
                If l_MetodoPago Then
                    Return _MetodoPago
                Else
                    Throw NoInicializado("MetodoPago")
                End If
            End Get
            Set(value As String)
                l_MetodoPago = True
                If _MetodoPago IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _MetodoPago.Equals(value) Then
                        _MetodoPago = value
                        OnPropertyChanged("MetodoPago")
                    End If
                Else
                    _MetodoPago = value
                    OnPropertyChanged("MetodoPago")
                End If
            End Set
        End Property

        Public Property Fecha As DateTime
            Get
                If l_Fecha Then
                    Return _Fecha
                Else
                    Throw NoInicializado("Fecha")
                End If
            End Get
            Set(value As DateTime)
                ' Same rule as Total: the flag makes Fecha readable even when the assigned value
                ' equals the current default.
                l_Fecha = True
                If _Fecha <> value Then
                    _Fecha = value
                    OnPropertyChanged("Fecha")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Created on first read and takes the row's ControlarCambios value at that moment. It has
        ''' no init flag, so reading it never throws.
        ''' </summary>
        Public ReadOnly Property Contenido As DocsXConTotalList
            Get
                If _Contenido Is Nothing Then
                    _Contenido = New DocsXConTotalList
                    _Contenido.ControlarCambios = ControlarCambios
                End If
                Return _Contenido
            End Get
        End Property


    End Class

    Public Class HstDocsTabletList
        Inherits DatosList(Of HstDocsTabletRow)

    End Class

    ''' <summary>
    ''' Header list filled by Run, bound to grdHistoricoDocumentos and read back row by row in
    ''' GetFilteredData.
    ''' </summary>
    Private tvHistoricoDocumentos As New FrmDocsClientes.DocsFacturaList

    ''' <summary>
    ''' Assigned only by the public Run. The Closing handler uses ?. so it also works when this is
    ''' Nothing.
    ''' </summary>
    Private oFrmPadre As ThemedWindow


    ''' <summary>
    ''' Public entry point: keeps the parent so it can be told to end its wait when this window
    ''' closes.
    ''' </summary>
    Public Sub Run(frmPadre As ThemedWindow)

        oFrmPadre = frmPadre
        oApoyo.HideTeclado()

        Run()

    End Sub

    ''' <summary>
    ''' Both flags follow IsVersionNet and are set at the start of Run, before the line query and
    ''' the pricing loop read them.
    ''' </summary>
    Private lGestionDtoXUnidad As Boolean
    Private lGestionEnvases As Boolean

    Private Sub Run()

        lGestionDtoXUnidad = xAppVars.IsVersionNet
        lGestionEnvases = xAppVars.IsVersionNet


        With tvHistoricoDocumentos.SQL

            .SELEC(GetAllCamposSelectDocs(tvHistoricoDocumentos.SQL))

            .SELEC(.MetodosPago.NombreDoc, .Clientes.NombreApellidos, .Proveedores.NombreApellidos)


            ' Only documents with the Exported flag bit set are loaded. lClientes then restricts
            ' them to customer documents (ID_Cliente > 0) or supplier documents (ID_Proveedor >
            ' 0).
            .WHERE(.Flags.BIT_ACTIVO(eDocs_Flags.Exportado))
            If xVars.lClientes Then
                .WHERE(.ID_Cliente > 0)
            Else
                .WHERE(.ID_Proveedor > 0)
            End If

            .ORDER_BY(.Numero)

        End With

        tvHistoricoDocumentos.Execute(False, False, Nothing)

        Dim tvDocsX As New DocsXConTotalList
        With tvDocsX.SQL
            .SELEC(GetAllCamposSelectDocsX(tvDocsX.SQL))

            ' Adds a Total column that starts at 0. The pricing loop below fills it for each line.
            .SELEC(.ADD_DEC("Total", 0),
                   .Articulos.Nombre,
                   .Articulos.ID_Origen,
                   .Articulos.Opciones,
                   .Docs.ID_TarifaOrigen,
                   .Docs.Fecha,
                   .Docs.Clientes.DtoLinea,
                   .Articulos.Barras)

            If xAppVars.IsVersionNet Then
                .SELEC(.Docs.ID_TarifaExcepciones)
            End If

            If lGestionEnvases Then
                .SELEC(.Articulos.ID_ArticuloEnvase)
            End If


            ' Comment lines are loaded only when the lContenidoHistoricoDocsComentarios setting
            ' allows them.
            If Not xAppVars.lContenidoHistoricoDocsComentarios Then
                .WHERE(.EsComentario = eFiltroComboTriState_T10.No)
            End If

            ' Restricts lines to the headers already loaded by matching ID_Docs against the
            ' distinct evnevioID values, so the header query must run first.
            .WHERE(.ID_Docs.EN(tvHistoricoDocumentos.Fn.DistinctValues(Function(rv) rv.evnevioID), 1))

        End With
        tvDocsX.Execute(False, False, Nothing)

        'Calculamos el total
        For Each rvDocx In tvDocsX
            With rvDocx
                ' Non-comment lines take the article name as their description. Comment lines keep
                ' their own text.
                If .EsComentario = eFiltroComboTriState_T10.No Then
                    .Descripcion = .Articulos.Nombre
                End If

                ' Per-unit discount covers chargeable units only. Example: Uds 10, UdsRegalo 2,
                ' DtoEurosXUd 0.5 gives (10 − 2) × 0.5 = 4.
                Dim dtoDtoXUnidad As Decimal = 0
                If lGestionDtoXUnidad AndAlso .DtoEurosXUd <> 0 Then
                    dtoDtoXUnidad = (.Uds - .UdsRegalo) * .DtoEurosXUd
                End If

                ' Lines are priced on Uds − UdsRegalo, so gift units are not charged. The line
                ' discount, VAT, RE and the per-unit discount computed above also go into
                ' ValorarLineadoc.
                .Total = oApoyo.ValorarLineadoc(False,
                                                .Precio,
                                                .Uds - .UdsRegalo,
                                                .DtoLinea,
                                                0,
                                                 0,
                                                 0,
                                                 0,
                                                 0,
                                                 0,
                                                 Not xVars.lClientes,
                                               .PorcentajeIVA,
                                               .PorcentajeRE,
                                               dtoDtoXUnidad)
            End With
        Next

        ' The "DocX" relation links each header to the lines whose ID_Docs equals its evnevioID.
        ' GetFilteredData reads the lines through rvDoc.DocX. When no lines were loaded, the
        ' base-amount column and its summary are hidden instead.
        If tvDocsX.Any Then

            tvHistoricoDocumentos.SetRelation(tvDocsX, Function(rvDoc, rvDocx) rvDoc.evnevioID = rvDocx.ID_Docs,
                                              "DocX", True)

            ' The per-unit discount column is shown only when that feature is on and the profile
            ' bit VerColumnaDtoEurosXUd is set.
            grdHistoricoDocumentosContenido.Columns.GetColumnByFieldName("DtoEurosXUd").Visible = lGestionDtoXUnidad AndAlso oConfig.rvConfig.Opciones_Perfil.TestBit(eOpciones_Perfil.VerColumnaDtoEurosXUd)

            grdHistoricoDocumentosContenido.SortBy("evnevioID")

        Else
            'Nos olvidamos de la columna de base imponible
            grdHistoricoDocumentos.Columns("V_BaseImponible").Visible = False
            gridSummaryBaseImponible.Visible = False
        End If


        ' Header text of the unbound name column follows the customer or supplier mode.
        grdHistoricoDocumentos.Columns.GetColumnByFieldName("NombreCliPro").Header = If(xVars.lClientes, "Cliente", "Proveedor")

        grdHistoricoDocumentos.ItemsSource = tvHistoricoDocumentos

        'hacemos los grupos
        grdHistoricoDocumentos.GroupBy(grdHistoricoDocumentos.Columns("TipoDoc"))

        ' Show returns without waiting, so Run ends while the window is still open.
        Me.Show()

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing ItemsSource detaches the grid from the document list once the window has closed.
    ''' </summary>
    Private Sub FrmHistoricoDocumentos_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        grdHistoricoDocumentos.ItemsSource = Nothing
    End Sub

    ''' <summary>
    ''' Supplies values for the unbound columns NombreCliPro, TipoDoc and NumDoc. Any other column
    ''' name falls through the Select with no value.
    ''' </summary>
    Private Sub grid_CustomUnboundColumnData(sender As Object, e As DevExpress.Xpf.Grid.GridColumnDataEventArgs) Handles grdHistoricoDocumentos.CustomUnboundColumnData
        ' Only reads are handled. Writes to unbound columns are ignored.
        If Not e.IsGetData Then
            Return
        End If

        ' Sales or purchase is decided per row from ID_Cliente, not from xVars.lClientes. The
        ' query in Run loads only one kind, so both always agree.
        Dim lClientes As Boolean = CInt(e.GetListSourceFieldValue("ID_Cliente")) > 0

        ' The column name is upper-cased, so matching does not depend on its case.
        Select Case e.Column.Name.ToUpper
            Case "NOMBRECLIPRO"


                If lClientes Then
                    e.Value = CType(e.GetListSourceFieldValue("Clientes"), ClientesRow).NombreApellidos
                Else
                    e.Value = CType(e.GetListSourceFieldValue("Proveedores"), ProveedoresRow).NombreApellidos
                End If

            Case "TIPODOC"
                ' The numeric Tipo code is turned into text from the customer or the supplier
                ' document-type table.
                Dim nTipo As Integer = e.GetListSourceFieldValue("Tipo")

                If lClientes Then
                    e.Value = oStringsEnums.GetString(cStringsEnums.eTipoStrings.DocCli_TipoDoc, nTipo)
                Else
                    e.Value = oStringsEnums.GetString(cStringsEnums.eTipoStrings.DocPro_TipoDoc, nTipo)
                End If

            ' Supplier documents show NumeroOrigen rather than Numero. GetFilteredData does the
            ' same, so the grid and the report agree.
            Case "NUMDOC"
                If lClientes Then
                    e.Value = e.GetListSourceFieldValue("Numero")
                Else
                    e.Value = e.GetListSourceFieldValue("NumeroOrigen")
                End If
        End Select

    End Sub

    Private Sub ThemedWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Tells the parent window to end its wait state. The ?. skips the call when no parent was
        ' stored.
        oFrmPadre?.EndWait()
    End Sub

    Private Sub ThemedWindow_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Handles both View and Print, and the sender decides which one runs. Only rows still visible
    ''' in the grid reach the report.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As RoutedEventArgs) Handles btnVer.Click, btnImprimir.Click

        Dim tvReport As HstDocsTabletList = GetFilteredData()

        If tvReport.Count > 0 Then

            ' The window stays disabled while the report runs and is re-enabled in the Finally on both
            ' branches.
            Me.IsEnabled = False

            ' Company data and logo are added to one cDataList, so one Execute runs both queries.
            Dim oDL As New cDataList(Nothing)
            Dim tvEmpresa As New NombresList
            With tvEmpresa.SQL
                .SELEC(.Nombre,
                       .Apellidos,
                       .Direccion,
                       .Movil,
                       .Telefono1,
                       .Telefono2,
                       .Email1,
                       .Email2,
                       .Fax,
                       .CPostal,
                       .Localidad,
                       .LocalidadAux,
                       .NIF,
                       .NombreApellidos,
                       .Web,
                       .Paises.Nombre,
                       .Provincias.Nombre)
                ' Company details come from the Nombres entries whose TipoFicha is NuestraEmpresa.
                .WHERE(.TipoFicha = cEnums.eNombres_TipoFicha.NuestraEmpresa)
                oDL.AddSelect(tvEmpresa, "", False, False, Nothing)
            End With

            Dim tvLogo As New AppBlobsList
            With tvLogo.SQL
                .SELEC(GetAllCamposSelectAppBlobs(tvLogo.SQL))
                .WHERE(.TipoOrigen = cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa)
                oDL.AddSelect(tvLogo, "", False, False, Nothing)
            End With
            oDL.Execute(True, False, False, True, Nothing, "", "")

            ' The report object is disposed in the Finally whether the report opens, prints or
            ' fails.
            Dim [oR] As New cReport
            Try
            ' Builds a one-row config list from oConfig.rvConfig.Clone and blanks ClaveSubSerie on
            ' that row for the report.
            Dim tvConfig As New ConfigList
            tvConfig.AddAllColumns()
            tvConfig.Add(oConfig.rvConfig.Clone)
            tvConfig(0).ClaveSubSerie = ""


            ' A dynamic type gets one property per list: Documentos, Config, Empresa and Logo. The
            ' resulting object is the only item in the report data source.
            Dim oType As System.Reflection.Emit.TypeBuilder = [oR].CrearClaseDinamica()
            Dim htReportPropertyList As New Dictionary(Of String, IList)
            [oR].CrearPropiedadDinamica(oType, "Documentos", tvReport, htReportPropertyList)
            [oR].CrearPropiedadDinamica(oType, "Config", tvConfig, htReportPropertyList)
            [oR].CrearPropiedadDinamica(oType, "Empresa", tvEmpresa, htReportPropertyList)
            [oR].CrearPropiedadDinamica(oType, "Logo", tvLogo, htReportPropertyList)

            '...pass the data source to a report...
            Dim tds As New ClasesBase.cReportDataSource()
            tds.Add([oR].GetObjetoDatosDinamico(oType, htReportPropertyList))

            ' The layout path is cHistoricoDocumentos plus ".repx". If the file is missing, an
            ' error message is shown and nothing opens.
            Dim cFileName As String = xAppVars.cHistoricoDocumentos & ".repx"
            If IO.File.Exists(cFileName) Then
                ' View opens the designer in debug builds and the viewer otherwise. Print goes
                ' straight to the print dialog.
                If sender Is btnVer Then
                    If Aplicacion.IsDebug Then
                        [oR].LanzarDiseñador(tds, cFileName)
                    Else
                        [oR].LanzarVisor(tds, cFileName, 1)
                    End If
                Else
                    [oR].LanzarDialogoImpresion(tds, cFileName, 1)
                End If

            Else
                oApoyo.ShowMessage("No se ha encontrado el modelo para el documento",
                                   FrmMessage.eTipoMensaje.Error)
            End If

            Finally
                [oR].Dispose()
                Me.IsEnabled = True
            End Try

        Else
            oApoyo.ShowMessage("No hay datos seleccionados",
                       FrmMessage.eTipoMensaje.Error)
        End If

    End Sub


    ''' <summary>
    ''' Copies the visible grid documents into flat report rows and attaches each document's lines
    ''' as Contenido. Returns an empty list when no document row is visible.
    ''' </summary>
    Private Function GetFilteredData() As HstDocsTabletList

        Dim htReturn As New HstDocsTabletList


        htReturn.AddAllColumns()
        ' The report columns are listed explicitly. Line fields are written as
        ' keyContenido__Field, and deeper paths such as the article barcode add another __ step.
        htReturn.OcultarPropiedadesV = True
        htReturn.AddColumnReport("Tipo", "Numero", "Nombre", "Fecha", "MetodoPago", "Total", "V_BaseImponible",
                                 "keyContenido__Descripcion",
                                 "keyContenido__Uds",
                                 "keyContenido__UdsRegalo",
                                 "keyContenido__Precio",
                                 "keyContenido__DtoLinea",
                                 "keyContenido__DtoEurosXUd",
                                 "keyContenido__Total",
                                 "keyContenido__ID_Articulo",
                                 "keyContenido__Articulos__Barras")

        ' Visible indexes are mapped to row handles and group rows are skipped, so the report takes
        ' exactly the rows left visible by grouping and filtering.
        For n As Integer = 0 To grdHistoricoDocumentos.VisibleRowCount - 1
            Dim nHandle As Integer = grdHistoricoDocumentos.GetRowHandleByVisibleIndex(n)
            If Not grdHistoricoDocumentos.IsGroupRowHandle(nHandle) Then

                Dim rvDoc As FrmDocsClientes.DocsFacturaRow = grdHistoricoDocumentos.GetRow(nHandle)

                With htReturn.AddNew
                    ' Mode comes from xVars.lClientes here, while the unbound-column handler
                    ' decides per row from ID_Cliente.
                    If xVars.lClientes Then
                        .Tipo = oStringsEnums.GetString(cStringsEnums.eTipoStrings.DocCli_TipoDoc, rvDoc.Tipo)
                        .Numero = rvDoc.Numero

                        .Nombre = rvDoc.Clientes.NombreApellidos
                    Else
                        .Tipo = oStringsEnums.GetString(cStringsEnums.eTipoStrings.DocPro_TipoDoc, rvDoc.Tipo)
                        .Numero = rvDoc.NumeroOrigen

                        .Nombre = rvDoc.Proveedores.NombreApellidos
                    End If

                    ' Together with Tipo, Numero and Nombre above, these assignments give the row
                    ' all six scalar properties, which is what the getters require.
                    .Fecha = rvDoc.Fecha
                    .MetodoPago = rvDoc.MetodosPago.NombreDoc
                    .Total = rvDoc.Total

                    ' Lines are ordered by evnevioID, the same order the detail grid uses.
                    .Contenido.AddRange(rvDoc.DocX.OrderBy(Function(rv) rv.evnevioID), False)
                End With


            End If

        Next


        ' The caller checks Count and shows a message instead of a report when the list is empty.
        Return htReturn

    End Function


End Class
