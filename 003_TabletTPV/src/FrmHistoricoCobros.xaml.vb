' Loads payment-due records (vencimientos) filtered on the BIT_ACTIVO flag into a grid, ordered by
' client name and date, and prints or previews a report of the rows the grid shows. Callers open
' the window through the public Run, which stores the parent window, queries the data, binds it to
' the grid and shows the window. For the report, the visible grid rows are copied into a flat
' HstCobrosTabletRow list. That list is combined with the company record, its logo and a
' configuration row into one generated object passed to the report launcher. Closing unbinds the
' grid and calls EndWait on the parent.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls
Imports StructsEvnevio

Partial Public Class FrmHistoricoCobros
    Inherits ThemedWindow

    ''' <summary>
    ''' Filled once in the private Run and used as the grid's ItemsSource; GetFilteredData reads its
    ''' rows back through the grid.
    ''' </summary>
    Private tvHistoricoCobros As New VencimientosList
    ''' <summary>
    ''' Kept only so the Closing handler can call EndWait on the window that opened this one.
    ''' </summary>
    Private oFrmPadre As ThemedWindow

#Region "Declaraciones"

#End Region

    Public Sub Run(frmPadre As ThemedWindow)
        oFrmPadre = frmPadre
        oApoyo.HideTeclado()
        Call Me.Run()
    End Sub
    Private Sub Run()
        With tvHistoricoCobros.SQL
            ' The joined payment-method name and client full name are selected here because
            ' GetFilteredData reads MetodosPago.NombreDoc and ClientesQuien.NombreApellidos from
            ' each grid row.
            .SELEC(GetAllCamposSelectVencimientos(tvHistoricoCobros.SQL))
            .SELEC(.MetodosPago.NombreDoc, .ClientesQuien.NombreApellidos)
            .WHERE(.Flags.BIT_ACTIVO(1))
            .ORDER_BY(.ClientesQuien.Nombre, .Fecha)
        End With
        tvHistoricoCobros.Execute()

        ' Bound only after Execute, so the grid receives the loaded rows.
        grdHistoricoCobros.ItemsSource = Me.tvHistoricoCobros
        Me.Show()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    Private Sub FrmHistoricoCobros_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Detaches the list from the grid once the window has closed.
        grdHistoricoCobros.ItemsSource = Nothing
    End Sub

    Private Sub ThemedWindow_Closing(sender As Object, e As ComponentModel.CancelEventArgs)
        ' EndWait is skipped when Run was given Nothing as the parent.
        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
    End Sub

    Private Sub ThemedWindow_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

#Region "Informe"

    Public Class HstCobrosTabletList
        Inherits DatosList(Of HstCobrosTabletRow)
    End Class
    ''' <summary>
    ''' Every property pairs a backing field with an l_ flag, and its getter throws NoInicializado
    ''' until the setter has run once. PropertyChanged is raised only when the stored value actually
    ''' changes.
    ''' </summary>
    Public Class HstCobrosTabletRow
        Inherits cRowBase

        Public Sub New()
        End Sub

        Protected _Importe As Decimal
        Public Property Importe() As Decimal
            Get
                ' Setting 0 on a new row sets l_Importe but raises no PropertyChanged, because the
                ' field already holds 0.
                If l_Importe Then Return _Importe Else Throw NoInicializado("Importe")
            End Get
            Set(ByVal Value As Decimal)
                l_Importe = True
                If _Importe <> Value Then
                    _Importe = Value
                    OnPropertyChanged("Importe")
                End If
            End Set
        End Property
        Protected l_Importe As Boolean
        Protected _Nombre As String
        Public Property Nombre() As String
            Get
                If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
            End Get
            Set(ByVal Value As String)
                l_Nombre = True
                ' Once a non-null name is stored, Nothing is turned into "". While the field is
                ' still Nothing, any value, including Nothing, is stored and always raises
                ' PropertyChanged.
                If _Nombre IsNot Nothing Then
                    If Value Is Nothing Then Value = ""
                    If Not _Nombre.Equals(Value) Then
                        _Nombre = Value
                        OnPropertyChanged("Nombre")
                    End If
                Else
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            End Set
        End Property
        Protected l_Nombre As Boolean
        Protected _Concepto As String
        Public Property Concepto() As String
            Get
                If l_Concepto Then Return _Concepto Else Throw NoInicializado("Concepto")
            End Get
            Set(ByVal Value As String)
                l_Concepto = True
                If _Concepto IsNot Nothing Then
                    If Value Is Nothing Then Value = ""
                    If Not _Concepto.Equals(Value) Then
                        _Concepto = Value
                        OnPropertyChanged("Concepto")
                    End If
                Else
                    _Concepto = Value
                    OnPropertyChanged("Concepto")
                End If
            End Set
        End Property
        Protected l_Concepto As Boolean
        Protected _MetodoPago As String
        Public Property MetodoPago() As String
            Get
                If l_MetodoPago Then Return _MetodoPago Else Throw NoInicializado("MetodoPago")
            End Get
            Set(ByVal Value As String)
                l_MetodoPago = True
                If _MetodoPago IsNot Nothing Then
                    If Value Is Nothing Then Value = ""
                    If Not _MetodoPago.Equals(Value) Then
                        _MetodoPago = Value
                        OnPropertyChanged("MetodoPago")
                    End If
                Else
                    _MetodoPago = Value
                    OnPropertyChanged("MetodoPago")
                End If
            End Set
        End Property
        Protected l_MetodoPago As Boolean
        Protected _Fecha As Date
        Public Property Fecha() As Date
            Get
                If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
            End Get
            Set(ByVal Value As Date)
                l_Fecha = True
                If _Fecha <> Value Then
                    _Fecha = Value
                    OnPropertyChanged("Fecha")
                End If
            End Set
        End Property
        Protected l_Fecha As Boolean
    End Class

    ''' <summary>
    ''' Handles both buttons. The sender decides whether the report is viewed or sent to the print
    ''' dialog.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As RoutedEventArgs) Handles btnImprimir.Click, btnVer.Click
        Dim cTabletList = GetFilteredData()

        ' Without visible rows no report is built, and an error message is shown instead.
        If cTabletList.Count > 0 Then
            With Me
                .IsEnabled = False
                Dim cData As New cDataList
                'Recupera Empresa
                Dim empData As New NombresList

                With empData.SQL
                    .SELEC(.Nombre, .Apellidos, .Direccion, .Movil, .Telefono1, .Telefono2, .Email1, .Email2, .Fax, .CPostal, .Localidad, .LocalidadAux, .NIF, .NombreApellidos, .Web, .Paises.Nombre, .Provincias.Nombre)
                    ' Selects the company record whose TipoFicha is NuestraEmpresa, for the
                    ' report's header data.
                    .WHERE(.TipoFicha.IGUAL(cEnums.eNombres_TipoFicha.NuestraEmpresa))
                End With
                cData.AddSelect(empData)
                'Recupera el logo
                Dim txData As New AppBlobsList
                With txData.SQL
                    .SELEC(GetAllCamposSelectAppBlobs(txData.SQL))
                    .WHERE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa))
                End With
                cData.AddSelect(txData)

                ' Both queries are added to one cDataList and run together in this call.
                cData.Execute(True, False, False, True)

                Dim oRs As New cReport()
                Try

                Dim cCfg As New ConfigList
                cCfg.AddAllColumns()

                ' The current configuration row is added, and its ClaveSubSerie is blanked on the
                ' row the report receives.
                cCfg.Add(oConfig.rvConfig.Clone())
                cCfg(0).ClaveSubSerie = ""


                ' Each CrearPropiedadDinamica call adds a named property (Cobros, Config, Empresa,
                ' Logo) to the generated type and records its list in htOrigenDatos.
                ' GetObjetoDatosDinamico then builds a single instance holding all four lists.
                Dim myResultType As Type = oRs.CrearClaseDinamica()
                Dim htOrigenDatos As New Dictionary(Of String, IList)

                oRs.CrearPropiedadDinamica(myResultType, "Cobros", cTabletList, htOrigenDatos)
                oRs.CrearPropiedadDinamica(myResultType, "Config", cCfg, htOrigenDatos)
                oRs.CrearPropiedadDinamica(myResultType, "Empresa", empData, htOrigenDatos)
                oRs.CrearPropiedadDinamica(myResultType, "Logo", txData, htOrigenDatos)


                Dim DataSrcFicha As New ClasesBase.cReportDataSource
                DataSrcFicha.Add(oRs.GetObjetoDatosDinamico(myResultType, htOrigenDatos))

                ' The report layout file name is xAppVars.cHistoricoCobros followed by the .repx
                ' extension.
                Dim sRpt As String = "" & xAppVars.cHistoricoCobros & ".repx"

                If IO.File.Exists(sRpt) Then

                    ' The view button opens the designer when the application runs in debug mode
                    ' and the viewer otherwise. The print button opens the print dialog.
                    If sender Is btnVer Then
                        If Aplicacion.IsDebug Then
                            oRs.LanzarDiseñador(DataSrcFicha, sRpt)
                        Else
                            oRs.LanzarVisor(DataSrcFicha, sRpt, 1)
                        End If
                    Else
                        oRs.LanzarDialogoImpresion(DataSrcFicha, sRpt, 1)
                    End If

                Else
                    oApoyo.ShowMessage("No se ha encontrado el modelo para el documento", FrmMessage.eTipoMensaje.Error)
                End If
                Finally
                    ' The report object is disposed whether or not a report was launched or the
                    ' file was found.
                    oRs.Dispose()
                End Try
                .IsEnabled = True
            End With
        Else
            oApoyo.ShowMessage("No hay datos seleccionados", FrmMessage.eTipoMensaje.Error)
        End If

    End Sub

    ''' <summary>
    ''' Copies only the rows the grid currently shows, after any user filtering or grouping, into a
    ''' flat list with the five fields the report uses.
    ''' </summary>
    Private Function GetFilteredData() As HstCobrosTabletList

        Dim cTabletList As New HstCobrosTabletList
        cTabletList.AddAllColumns()

        Dim oRow As VencimientosRow

        ' Walks row indexes from 0 through VisibleRowCount and keeps only those for which
        ' IsRowVisible returns true.
        For I As Integer = 0 To grdHistoricoCobros.VisibleRowCount

            If grdHistoricoCobros.IsRowVisible(I) Then
                oRow = grdHistoricoCobros.GetRow(I)
                With cTabletList.AddNew
                    .Fecha = oRow.Fecha
                    .Nombre = oRow.ClientesQuien.NombreApellidos
                    .Concepto = oRow.Concepto
                    .MetodoPago = oRow.MetodosPago.NombreDoc
                    ' The report amount is the vencimiento's Pagado value.
                    .Importe = oRow.Pagado
                End With
            End If

        Next

        Return cTabletList
    End Function

#End Region

End Class
