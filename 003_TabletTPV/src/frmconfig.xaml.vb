' Loads the settings held in xAppVars into the editors of a configuration window, shows it, and
' closes it only after GuardarConfig reports success. Run(frmPadre) is the entry point: it stores
' the parent window, whose EndWait is called when this window closes, and then fills every control
' before calling Show. IsVersionNet picks one of two layouts, changing how the tablet identifier
' is shown and which options are visible. Three buttons act at once without closing the window:
' importing a .repx report file, resetting a custom report from its base file, and deleting
' activity history through one batch of DELETE statements.
Imports EvnevioCtls
Imports EvnevioGlobalResources
Imports EvnevioDatos
Imports System.Windows
Imports System.Windows.Input
Imports System.IO

Partial Public Class FrmConfig
    Inherits ThemedWindow

    ''' <summary>
    ''' Parent window passed to Run; it stays Nothing if Run was never called, and the Closed
    ''' handler checks for that before calling EndWait.
    ''' </summary>
    Dim oFrmPadre As ThemedWindow
    ''' <summary>
    ''' False while Run fills the editors and True once Show has been called, so it marks when the
    ''' initial load has finished.
    ''' </summary>
    Dim lIniciado As Boolean

    Public Sub New()

        InitializeComponent()
        ' Agregar el código del método de creación a InitializeComponent.

    End Sub

    ''' <summary>
    ''' Stores the parent before loading, so that the Closed handler can release it.
    ''' </summary>
    Public Sub Run(ByVal frmPadre As ThemedWindow)

        oFrmPadre = frmPadre

        Run()

    End Sub

    ''' <summary>
    ''' Copies each stored setting into its editor, and fills the combos from database queries or
    ''' string lists before selecting the stored entry.
    ''' </summary>
    Private Sub Run()

        lIniciado = False

        With xAppVars
            getServidor.EditValue = .cSERVER_ORIGEN_NAME
            getServidor2.EditValue = .cSERVER_ORIGEN_NAME_2
            getBDGrupo.EditValue = .cSERVER_ORIGEN_DB_GRUPO
            getBDEmpresa.EditValue = .cSERVER_ORIGEN_DB_EMPRESA
            getUsuarioDB.EditValue = .cSERVER_ORIGEN_USER
            getContraseñaDB.EditValue = .cSERVER_ORIGEN_PASSWORD

            ' In this layout the tablet field shows the text identifier and is read-only, and the
            ' route, zone, collection and debt options are visible.
            If .IsVersionNet Then
                lblTablet.Label = "Identificador tablet"
                getTablet.EditValue = .cIdentificadorTablet
                getTablet.IsReadOnly = True
                chkGestionarRutas.IsChecked = .lGestionarRutas
                chkGestionarZonas.IsChecked = .lGestionarZonas
                chkNoCobrosTiempoReal.IsChecked = .lNoCobrosTiempoReal
                chkDeudasTotales.IsChecked = .lDeudasTotales

                ' Active payment methods, filtered on Activo equal to 0 and Como not in 9, 8 or
                ' 10, sorted by NombreDoc for the default-method combo.
                Dim oMetodosPago As New MetodosPagoList
                With oMetodosPago.SQL
                    .SELEC(cSelecs.GetAllCamposSelectMetodosPago(oMetodosPago.SQL))
                    .WHERE(.Activo.IGUAL(0))
                    .WHERE(.Como.NO_EN(9, 8, 10))
                    .ORDER_BY(.NombreDoc)
                    oMetodosPago.Execute()
                End With

                With getMetodoCobroDefecto
                    .ItemsSource = oMetodosPago.VistaDEV
                    Dim oRow As MetodosPagoRow = Nothing
                    ' The stored default is matched by NombreDoc. If it is empty or no row
                    ' matches, for example a method later removed by the filter, SelectedIndex -1
                    ' leaves the combo blank.
                    If Empty.IsNotEmpty(xAppVars.metodoCobroDefecto) Then
                        oRow = oMetodosPago.SelectRow(Function(rv As MetodosPagoRow) rv.NombreDoc = xAppVars.metodoCobroDefecto)
                    End If
                    If oRow IsNot Nothing Then
                        .SelectedItem = oRow
                    Else
                        .SelectedIndex = -1
                    End If
                End With
            Else
                ' In this layout the numeric tablet ID is shown and stays editable, and the
                ' options for the other layout are collapsed.
                getTablet.EditValue = .nID_Tablet
                chkGestionarRutas.Visibility = Visibility.Collapsed
                chkGestionarZonas.Visibility = Visibility.Collapsed
                chkNoCobrosTiempoReal.Visibility = Visibility.Collapsed
                chkDeudasTotales.Visibility = Visibility.Collapsed
                lblMetodoCobroDefecto.Visibility = Visibility.Collapsed
                lblCobrosPendientesTipoMostrar.Visibility = Visibility.Collapsed
            End If

            ' Shows the newest Fecha in Versiones. If that table has no rows, it falls back to
            ' cUpdatingBase.dFechaUltimaActualizacion.
            Dim oVersiones As New VersionesList
            With oVersiones.SQL
                .SELECT_TOP(1, .Fecha)
                .ORDER_BY(.Fecha.DESC)
            End With
            oVersiones.Execute()
            If oVersiones.Count > 0 Then
                getVersion.Text = oVersiones.Item(0).Fecha.ToString
            Else
                getVersion.Text = cUpdatingBase.dFechaUltimaActualizacion
            End If
            getVersion.IsReadOnly = True

            ' Rates come from Grupos rows whose Clave is "TARIFAS", with any extra filter that
            ' cSelecs adds, sorted by Valor.
            Dim oTarifas As New GruposList
            With oTarifas.SQL
                .SELEC(.evnevioID, .Valor)
                .WHERE(.Clave.IGUAL("TARIFAS"))
                cSelecs.AddFiltroTarifasClientes(oTarifas.SQL)
                .ORDER_BY(.Valor)
                oTarifas.Execute()
            End With

            With getTarifaGaleriaDefecto
                .ItemsSource = oTarifas.VistaDEV
                Dim oRow As GruposRow = Nothing
                ' Same matching as the payment method, by Valor: an empty or unmatched stored rate
                ' leaves the combo with no selection.
                If Empty.IsNotEmpty(xAppVars.tarifaGaleriaDefecto) Then
                    oRow = oTarifas.SelectRow(Function(rv As GruposRow) rv.Valor = xAppVars.tarifaGaleriaDefecto)
                End If
                If oRow IsNot Nothing Then
                    .SelectedItem = oRow
                Else
                    .SelectedIndex = -1
                End If
            End With

            getNumDiasHistoricos.EditValue = .nDiasHistoricos
            chkContenidoHistoricoDocs.IsChecked = .lContenidoHistoricoDocs
            chkContenidoHistoricoDocsComentario.IsChecked = .lContenidoHistoricoDocsComentarios
            chkExportarComentariosFinal.IsChecked = .lExportarComentariosFinal
            chkOcultarOpcionesImpresion.IsChecked = .lOcultarOpcionesImpresion
            chkMantenerFiltros.IsChecked = .lMantenerFiltros
            chkOcultarUdsRegalo.IsChecked = .lOcultarUdsRegalo
            chkNoUsarTransaccionSQLImportacion.IsChecked = .lNoUsarTransaccionSQLImportacion
            chkForzarImportAllImages.IsChecked = .lForzarImportAllImages

            getDecimalesPrecioIVA.EditValue = .nDecimalesPrecioIVA

            chkMostrarTeclado.IsChecked = .lMostrarTeclado

            chkModeloPersonalizado.IsChecked = .lModeloPersonalizado
            ' Cargo la lista de combo Modelos
            getModelo.ItemsSource = oStringsEnums.GetCodigoValorListByTipo(cStringsEnums.eTipoStrings.Report_Modelo).VistaDEV
            ' The stored number is used directly as a list position, so it relies on the
            ' Report_Modelo list keeping the same order.
            getModelo.SelectedIndex = .nModeloFactura

            ' Copy counts of zero or less are shown as 1, for example a stored -2 shows 1 and a
            ' stored 3 shows 3.
            getCopiasFacturas.EditValue = If(.nCopiasFacturas <= 0, 1, .nCopiasFacturas)
            getCopiasAlbaranes.EditValue = If(.nCopiasAlbaranes <= 0, 1, .nCopiasAlbaranes)
            ' Cargo la lista de combo para el tema
            getDevTheme.ItemsSource = oStringsEnums.GetCodigoValorListByTipo(cStringsEnums.eTipoStrings.Dev_Themes).VistaDEV
            getDevTheme.SelectedIndex = .nTheme
            getModoUltimasVentas.ItemsSource = oStringsEnums.GetCodigoValorListByTipo(cStringsEnums.eTipoStrings.UltimasVentas_Modo).VistaDEV
            getModoUltimasVentas.SelectedIndex = .nModoUltimasVentas
            getCobrosPendientesTipoMostrar.ItemsSource = oStringsEnums.GetCodigoValorListByTipo(cStringsEnums.eTipoStrings.CobrosPendientes_TipoMostrar).VistaDEV
            getCobrosPendientesTipoMostrar.SelectedIndex = .nCobrosPendientesTipoMostrar
            getColGaleriaImagenes.EditValue = .nColGaleriaImagenes
            getAuxArticulosBusquedas.EditValue = .nAuxArticulosBusquedas

        End With

        ' The keyboard is requested before the window appears; lgEditores_PreviewMouseDown
        ' requests it again on later clicks.
        oApoyo.ShowTeclado()

        ' Ahora lanzo la ventana
        Me.Show()

        lIniciado = True


    End Sub


    ''' <summary>
    ''' Lets the parent leave its waiting state whether the window closed through Guardar, Salir or
    ''' the title bar.
    ''' </summary>
    Private Sub DXWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        If oFrmPadre IsNot Nothing Then
            oFrmPadre.EndWait()
        End If

    End Sub

    ''' <summary>
    ''' When Run sets IsChecked to True from the stored value, this handler fires, so both buttons
    ''' follow the loaded setting.
    ''' </summary>
    Private Sub chkModeloPersonalizado_Checked(sender As Object, e As RoutedEventArgs) Handles chkModeloPersonalizado.Checked

        btnImportar.IsEnabled = True
        btnRefreshModelo.IsEnabled = True

    End Sub

    Private Sub chkModeloPersonalizado_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkModeloPersonalizado.Unchecked

        btnImportar.IsEnabled = False
        btnRefreshModelo.IsEnabled = False

    End Sub

    ''' <summary>
    ''' The window stays open when GuardarConfig returns False.
    ''' </summary>
    Private Sub btnGuardr_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click

        If GuardarConfig() Then
            Me.Close()
        End If

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click

        Me.Close()

    End Sub



    ''' <summary>
    ''' The configuration is saved before the copy, and nothing is copied if saving fails. The
    ''' chosen file overwrites FacturaFile plus .repx in the working directory. A copy error shows a
    ''' message and stops, and success is reported only if the target file exists afterwards.
    ''' </summary>
    Private Sub btnImportar_Click(sender As Object, e As RoutedEventArgs) Handles btnImportar.Click

        Dim ofdImportarDocumento As New Forms.OpenFileDialog

        With ofdImportarDocumento
            .Title = "Elegir modelo personalizado"
            .Filter = "Ficheros repx (*.repx)|*.repx"
            If ofdImportarDocumento.ShowDialog = Forms.DialogResult.OK Then
                If GuardarConfig() Then
                    Dim cFacturaRepx As String = ".\" & xAppVars.FacturaFile & ".repx"
                    Try
                        File.Copy(ofdImportarDocumento.FileName, cFacturaRepx, True)
                    Catch ex As Exception
                        oApoyo.ShowMessage("No se ha podido importar el modelo personalizado", FrmMessage.eTipoMensaje.Error)
                        Return
                    End Try
                    If File.Exists(cFacturaRepx) Then
                        oApoyo.ShowMessage("La configuración se ha actualizado y el fichero se ha importado con éxito", FrmMessage.eTipoMensaje.Info)
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The file name is the name of the eReport_Modelo member for the selected index. If that
    ''' member is Foo, .\Foo.repx overwrites .\FooCustom.repx. With no selection the index is -1,
    ''' the name becomes "-1", and the copy fails into the error message.
    ''' </summary>
    Private Sub btnRefreshModelo_Click(sender As Object, e As RoutedEventArgs) Handles btnRefreshModelo.Click

        If oApoyo.YN_Message("¿Desea restablecer el diseño del modelo original? NO podrá recuperar el modelo personalizado actual") Then
            Dim cReportNameBase As String = CType(getModelo.SelectedIndex, cEnums.eReport_Modelo).ToString
            Dim cFileName As String = ".\" & cReportNameBase & ".repx"
            Dim cFileNameCustom As String = ".\" & cReportNameBase & "Custom.repx"
            Try
                File.Copy(cFileName, cFileNameCustom, True)
            Catch ex As Exception
                oApoyo.ShowMessage("No se ha podido restablecer el modelo original", FrmMessage.eTipoMensaje.Error)
                Return
            End Try
            If File.Exists(cFileNameCustom) Then
                oApoyo.ShowMessage("El modelo original se ha restablecido con éxito", FrmMessage.eTipoMensaje.Info)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The three DELETEs are queued in oData and run together by a single Execute, which gives one
    ''' success or error message.
    ''' </summary>
    Public Sub btnBorrarHistoricos_Click(sender As Object, e As RoutedEventArgs) Handles btnBorrarHistoricos.Click

        If oApoyo.YN_Message("¿Desea borrar la información de los históricos de actividad? NO podrá recuperar esta información") Then
            ' Debido a la integridad referencial, empezamos borrando los hijos
            Dim oData As New cDataList()

            Dim cSelectDocsToDelete As String = ""

            ' OBTENCION IDs DE DOCS A BORRAR
            Dim oDocs As New DocsSQL
            With oDocs
                .SELEC(.evnevioID)
                .WHERE(.Flags.BIT_ACTIVO(1))
            End With
            ' Only SQL text is kept here: the subquery selecting IDs of Docs rows with Flags bit 1
            ' set, which is embedded in the child deletes.
            cSelectDocsToDelete = oDocs.GetSQL(False)

            ' BORRADO DE VENCIMIENTOS
            Dim oVtos As New VencimientosSQL
            If xAppVars.IsVersionNet Then
                ' The net layout adds the Vencimientos Flags bit 1 condition alongside the Docs
                ' subquery.
                oVtos.DELETE(oVtos.O(oVtos.Flags.BIT_ACTIVO(1), oVtos.ID_Docs.EN_SQL(cSelectDocsToDelete)))
            Else
                oVtos.DELETE(oVtos.ID_Docs.EN_SQL(cSelectDocsToDelete))
            End If
            oData.AddUpdate(oVtos.ReturnMe)

            Dim oDocsX As New DocsXSQL
            ' DocsX rows are deleted only when they belong to the selected documents and also have
            ' Flags bit 4 set.
            oDocsX.DELETE(oDocsX.Y(oDocsX.ID_Docs.EN_SQL(cSelectDocsToDelete), oDocsX.Flags.BIT_ACTIVO(4)))
            oData.AddUpdate(oDocsX.ReturnMe)

            ' BORRADO DE DOCS
            Dim oDocsD As New DocsSQL
            ' Docs go last because the child deletes embed a subquery over these same rows;
            ' deleting Docs first would leave that subquery with no rows to find.
            oDocsD.DELETE(oDocsD.Flags.BIT_ACTIVO(1))
            oData.AddUpdate(oDocsD.ReturnMe)

            If Not oData.Execute() Then
                oApoyo.ShowMessage("Hubo un problema al intentar borrar los datos de los históricos de actividad", FrmMessage.eTipoMensaje.Error)
            Else
                oApoyo.ShowMessage("Datos borrados correctamente", FrmMessage.eTipoMensaje.Info)
            End If

        End If

    End Sub


    Private Sub textEdit_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles getTablet.GotFocus, getServidor.GotFocus, getServidor2.GotFocus, getBDGrupo.GotFocus, getBDEmpresa.GotFocus, getUsuarioDB.GotFocus, getContraseñaDB.GotFocus

        ' SelectAll is deferred through the Dispatcher so that the focus and mouse handling
        ' already under way finishes first and does not clear the selection.
        Dispatcher.BeginInvoke(Sub() DirectCast(sender, DevExpress.Xpf.Editors.TextEditBase).SelectAll())

    End Sub

    ''' <summary>
    ''' Preview routing makes this run for any mouse press inside the group, before the editor under
    ''' the pointer handles it.
    ''' </summary>
    Private Sub lgEditores_PreviewMouseDown(sender As Object, e As MouseEventArgs) Handles lgEditores.PreviewMouseDown

        oApoyo.ShowTeclado()

    End Sub

End Class
