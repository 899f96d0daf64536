Imports System.Windows
Imports ClasesBase
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Editors.Validation
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports EvnevioDatos


''' <summary>
''' Window for one document type, chosen by xVars.nTipoDoc: a grid of documents that have an
''' ID_Proveedor, editors for the focused document, its Vencimientos grid, and buttons that switch
''' between viewing and editing.
''' </summary>
Public Class FrmDocsProveedores
    Inherits ThemedWindow

    ''' <summary>
    ''' Must be filled in by the caller before Run. nTipoDoc filters the grid query, is written as
    ''' Tipo on every insert and update, and decides whether the Vencimientos group is shown.
    ''' </summary>
    Public xVars As sVarsFrmDocsPro

    ''' <summary>
    ''' Backs grdDocsProveedores. Save and delete reload it with RefreshData(True), which also
    ''' clears the grid's current item.
    ''' </summary>
    Private tvDocs As New DocsList
    ''' <summary>
    ''' Lines of the current document, loaded by CargarVencimientosDesglose. When its Count is zero
    ''' after the articles editor closes, the user is asked to add lines, and if they decline the
    ''' document is deleted.
    ''' </summary>
    Private tvDocsX As New DocsXConTotalList
    ''' <summary>
    ''' Document shown in the editors. Nothing makes btnGuardar insert a new document instead of
    ''' updating this one.
    ''' </summary>
    Private rvDocActual As DocsRow = Nothing
    ''' <summary>
    ''' Set from the focused document, from the provider search dialog or from the provider combo's
    ''' validation. btnGuardar refuses to save while it is Nothing.
    ''' </summary>
    Private rvProveedorActual As ProveedoresRow = Nothing
    Private tvVencimientos As New VencimientosList
    Private tvTarifas As New GruposList
    Private tvProveedores As New ProveedoresList
    Private tvMetodosPago As New MetodosPagoList
    ''' <summary>
    ''' Read by CambiarEstadoControles and by the editor mouse and popup handlers, which only act
    ''' while it is Modificando.
    ''' </summary>
    Private nEstado As eEstado
    ''' <summary>
    ''' Only set by the public Run overload. When it is set, closing this window calls EndWait on
    ''' it.
    ''' </summary>
    Private oFrmParent As ThemedWindow

    Private Enum eEstado
        Viendo
        Modificando
    End Enum

    Public Structure sVarsFrmDocsPro
        Public nTipoDoc As cEnums.eDocPro_Tipo
    End Structure

    ''' <summary>
    ''' Stores the caller so ThemedWindow_Closed can release it, then does the normal start-up.
    ''' </summary>
    Public Overloads Sub Run(frm As ThemedWindow)

        Me.oFrmParent = frm
        Me.Run()

    End Sub

    ''' <summary>
    ''' Loads all lists before showing the window, so the grid and combos already have their sources
    ''' when it first appears. The window always opens in the Viendo state.
    ''' </summary>
    Private Overloads Sub Run()

        Me.sayTipo.Text = Me.xVars.nTipoDoc.ToString


        Me.RefreshData(False)


        ' Pedido documents hide the Vencimientos group. Every other type binds the Vencimientos
        ' grid to tvVencimientos.
        If Me.xVars.nTipoDoc = cEnums.eDocPro_Tipo.Pedido _
            Then Me.gbxVencimientos.Visibility = Windows.Visibility.Collapsed _
            Else Me.grdVencimientos.ItemsSource = Me.tvVencimientos.VistaDEV

        ' Silences a class of binding trace errors while the window is first shown. The returned
        ' state is handed back to RestoreBindingError right after Show.
        Dim oEv = VC_Debug.DisableBindingError(TraceEventType.Error, 40, Nothing, True)

        Me.nEstado = eEstado.Viendo

        Me.CambiarEstadoControles()

        Me.Show()

        VC_Debug.RestoreBindingError(oEv)

    End Sub

    ''' <summary>
    ''' With lSoloDocs True only tvDocs is queried. With False the payment methods, providers and
    ''' tarifas are queued as well. All queued selects run together in the single Execute call.
    ''' </summary>
    Public Overloads Sub RefreshData(lSoloDocs As Boolean)

        Dim oData As New cDataList

        With Me.tvDocs.SQL

            .SELEC(cSelecs.GetAllCamposSelectDocs(Me.tvDocs.SQL))
            .SELEC(.Proveedores.NombreApellidos,
                   .Proveedores.evnevioID,
                   .Proveedores.DtoLinea,
                   .Proveedores.RegFiscal,
                   .Grupos_Tarifa.evnevioID,
                   .Grupos_Tarifa.Valor)
            ' Keeps only documents that have a provider and whose Tipo matches this window's
            ' nTipoDoc, and also filters on the BIT_INACTIVO flag bit.
            .WHERE(.ID_Proveedor.ISNOTEMPTY,
                   .Tipo.IGUAL(Me.xVars.nTipoDoc),
                   .Flags.BIT_INACTIVO(1))

            ' Newest documents first. Documents with the same Fecha are ordered by provider name,
            ' then by evnevioID.
            .ORDER_BY(.Fecha.DESC,
                      .Proveedores.NombreApellidos, .evnevioID)

            oData.AddSelect(Me.tvDocs)

        End With

        If lSoloDocs = False Then

            With Me.tvTarifas.SQL
                .SELEC(.evnevioID, .Valor)
                .WHERE(.Clave.IGUAL("TARIFAS"))
                .ORDER_BY(.Valor)
                oData.AddSelect(Me.tvTarifas)
            End With
            With Me.tvProveedores.SQL
                .SELEC(cSelecs.GetAllCamposSelectProveedores(Me.tvProveedores.SQL))
                .SELEC(.NombreApellidos, .Provincias.Nombre, .Paises.Nombre)
                .ORDER_BY(.NombreApellidos, .evnevioID)
                oData.AddSelect(Me.tvProveedores)
            End With


            With Me.tvMetodosPago.SQL
                .SELEC(cSelecs.GetAllCamposSelectMetodosPago(Me.tvMetodosPago.SQL))
                ' Only payment methods whose Activo field is empty are offered.
                .WHERE(.Activo.ISEMPTY)
                oData.AddSelect(Me.tvMetodosPago)

            End With

        End If


        oData.Execute()

        ' Combo sources are rebound only when their lists were reloaded in this call.
        If lSoloDocs = False Then

            Me.getComoPago.ItemsSource = Me.tvMetodosPago.VistaDEV
            Me.getProveedor.ItemsSource = Me.tvProveedores.VistaDEV

        End If


        Me.grdDocsProveedores.ItemsSource = Me.tvDocs.VistaDEV
        Me.grdDocsProveedores.RefreshData()

        ' Shows the current document's Total, or 0 when none is selected, with nDecimalesDivisa
        ' decimals. For example, 2 gives format "N2", so 1234.5 shows as 1,234.50 in a culture
        ' that uses those separators.
        Me.sayImporte.Text = If(Me.rvDocActual Is Nothing, 0D, Me.rvDocActual.Total).ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa)

        With Me.grdDocsProveedores

            ' Leaves no document focused. btnGuardar selects the saved row again after calling
            ' this method.
            .CurrentItem = Nothing

        End With

    End Sub

    ''' <summary>
    ''' Shared by two buttons. Only btnSearchProveedor opens the provider window in select mode;
    ''' btnFichaProveedor just opens it, and its result is ignored.
    ''' </summary>
    Private Sub btnSearchProveedor_Click(sender As Object, e As RoutedEventArgs) Handles btnSearchProveedor.Click, btnFichaProveedor.Click

        Dim vFrmProveedores As New FrmProveedores

        vFrmProveedores.xVars.lModoSeleccionar = (sender Is Me.btnSearchProveedor)

        vFrmProveedores.Run(Me)

        Me.Wait(vFrmProveedores)

        If vFrmProveedores.xVars.lModoSeleccionar AndAlso vFrmProveedores.xVars.lOk Then

            ' Looks the chosen provider up by evnevioID in this window's own tvProveedores. The
            ' combo's SelectedItem is therefore an item of its own ItemsSource, not the dialog's
            ' row.
            Me.rvProveedorActual = Me.tvProveedores.SelectRow(Function(rv) rv.evnevioID = vFrmProveedores.xVars.rvProveedor.evnevioID)

            Me.ActualizarDatosProveedor()

        End If


    End Sub

    ''' <summary>
    ''' Puts rvProveedorActual into the provider combo and preselects that provider's ID_ComoPago as
    ''' the payment method. When no provider is set, both combos are left as they are.
    ''' </summary>
    Private Sub ActualizarDatosProveedor()

        If Me.rvProveedorActual IsNot Nothing Then

            Me.getProveedor.SelectedItem = Me.tvProveedores.SelectRow(Function(rv) rv.evnevioID = Me.rvProveedorActual.evnevioID)
            Me.getComoPago.SelectedItem = Me.tvMetodosPago.SelectRow(Function(rv) rv.evnevioID = Me.rvProveedorActual.ID_ComoPago)

        End If

    End Sub

    ''' <summary>
    ''' Resets the editors to a blank new document dated today and empties the Vencimientos list.
    ''' </summary>
    Private Sub ClearControls()

        Me.getProveedor.SelectedIndex = -1
        Me.sayImporte.Text = 0.ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa)
        Me.tvVencimientos.Clear()

        Me.getFecha.EditValue = Date.Today
        Me.getNumero.EditValue = ""
        Me.getComoPago.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: date, same year when editing, number, provider, payment method.
    ''' Each failure shows a message and returns before any data is touched. After that the document
    ''' is updated or inserted, and it is then required to have at least one line.
    ''' </summary>
    Private Sub btnGuardar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click

        If Me.getFecha.EditValue Is Nothing Then

            VarsGloblales.oApoyo.ShowMessage("Debe especificar una fecha para el documento", FrmMessage.eTipoMensaje.Error)

        Else

            If Me.rvDocActual IsNot Nothing Then

                Dim denio = Me.getFecha.DateTime

                ' Only checked for an existing document. For example, one dated in December cannot
                ' be moved to January of the next year.
                If Me.rvDocActual.Fecha.Year <> denio.Year Then

                    VarsGloblales.oApoyo.ShowMessage("La nueva fecha debe tener el mismo año que la fecha anterior", FrmMessage.eTipoMensaje.Error)
                    Exit Sub

                End If

            End If

            If RutTexto.IsNullOrEmpty(Me.getNumero.Text) Then

                VarsGloblales.oApoyo.ShowMessage("Debe especificar el número del documento", FrmMessage.eTipoMensaje.Error)

                Exit Sub

            End If

            If Me.rvProveedorActual Is Nothing Then

                VarsGloblales.oApoyo.ShowMessage("Debe seleccionar un proveedor para el documento", FrmMessage.eTipoMensaje.Error)

                Exit Sub

            End If

            If Me.getComoPago.SelectedItem Is Nothing Then

                VarsGloblales.oApoyo.ShowMessage("Debe seleccionar un método de pago para el documento", FrmMessage.eTipoMensaje.Error)

                Exit Sub

            End If

            Dim lInsertado As Boolean = False

            Dim oSqlUPD As New DocsSQL

            ' No Exit Sub lies between this call and the EndUpdate below, so every update that
            ' starts here is closed there.
            Me.tvDocs.BeginUpdate()

            If Me.rvDocActual IsNot Nothing Then

                lInsertado = True

                ' The in-memory row is changed first, then the same values are written by an
                ' UPDATE keyed on its evnevioID.
                With Me.rvDocActual

                    .Proveedores = Me.rvProveedorActual
                    .ID_Proveedor = Me.rvProveedorActual.evnevioID
                    .ID_ComoPago = CType(Me.getComoPago.SelectedItem, MetodosPagoRow).evnevioID
                    .Tipo = Me.xVars.nTipoDoc
                    .Fecha = Me.getFecha.DateTime
                    .NumeroOrigen = Me.getNumero.Text

                End With

                With oSqlUPD

                    .UPDATE(.Tipo.SET_VALUE(Me.xVars.nTipoDoc),
                            .Fecha.SET_VALUE(Me.getFecha.DateTime),
                            .ID_Proveedor.SET_VALUE(Me.rvProveedorActual.evnevioID),
                            .ID_TarifaOrigen.SET_VALUE(Me.rvDocActual.ID_TarifaOrigen),
                            .NumeroOrigen.SET_VALUE(Me.getNumero.Text),
                            .ID_ComoPago.SET_VALUE(Me.rvDocActual.ID_ComoPago))

                    .WHERE(.evnevioID.IGUAL(Me.rvDocActual.evnevioID))
                    .ExecuteUpdate()

                End With

            Else

                ' The new row is added to tvDocs before the INSERT. INSERT_EXECUTE's return value
                ' becomes the row's evnevioID, which the check below tests.
                Me.rvDocActual = Me.tvDocs.AddNew

                With Me.rvDocActual

                    .Proveedores = Me.rvProveedorActual
                    .ID_Proveedor = Me.rvProveedorActual.evnevioID
                    .ID_ComoPago = CType(Me.getComoPago.SelectedItem, MetodosPagoRow).evnevioID
                    .NumeroOrigen = Me.getNumero.Text
                    .Tipo = Me.xVars.nTipoDoc
                    .Fecha = Me.getFecha.DateTime

                End With

                With oSqlUPD

                    .INSERT(.Tipo.SET_VALUE(Me.xVars.nTipoDoc),
                            .Fecha.SET_VALUE(Me.getFecha.DateTime),
                            .ID_Proveedor.SET_VALUE(Me.rvProveedorActual.evnevioID),
                            .ID_TarifaOrigen.SET_VALUE(Me.rvDocActual.ID_TarifaOrigen),
                            .NumeroOrigen.SET_VALUE(Me.getNumero.Text),
                            .ID_ComoPago.SET_VALUE(Me.rvDocActual.ID_ComoPago))

                    Me.rvDocActual.evnevioID = .INSERT_EXECUTE()

                End With

            End If


            ' A positive id is taken to mean the document exists. The articles editor then opens
            ' and reopens until it has lines or the user declines, in which case the document is
            ' deleted.
            If Me.rvDocActual.evnevioID > 0 Then

                Me.MostrarArticulos()

                While Me.tvDocsX.Count = 0 AndAlso VarsGloblales.oApoyo.YN_Message("No se permiten crear documentos sin contenido. ¿Desea añadir artículos al documento?")

                    Me.MostrarArticulos()

                End While

                If Me.tvDocsX.Count = 0 Then Me.EliminarDocumentoActual()


            Else
                VarsGloblales.oApoyo.ShowMessage("Error verificando existencia del documento", FrmMessage.eTipoMensaje.Error)


            End If

            ' Captured before RefreshData rebuilds tvDocs, so the same document can be refocused
            ' afterwards. It falls back to 0 after EliminarDocumentoActual has set rvDocActual to
            ' Nothing.
            Dim nIDDoc = If(Me.rvDocActual Is Nothing, 0, Me.rvDocActual.evnevioID)

            Me.tvDocs.EndUpdate()

            Me.RefreshData(True)

            With Me.grdDocsProveedores

                .CurrentItem = Me.tvDocs.SelectRow(Function(rv) rv.evnevioID = nIDDoc)

            End With

            Me.nEstado = eEstado.Viendo
            Me.CambiarEstadoControles()


        End If

    End Sub

    Private Sub btnEliminar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click

        ' Deleting needs a focused document and a Yes answer.
        If Me.rvDocActual IsNot Nothing Then

            If VarsGloblales.oApoyo.YN_Message("¿Está seguro que desea eliminar el documento seleccionado ?") Then Me.EliminarDocumentoActual()

        End If

    End Sub

    ''' <summary>
    ''' Queues deletes of the document, its Vencimientos and its lines, all keyed on the current
    ''' evnevioID, and runs them in one Execute. Afterwards it clears the selection and editors and
    ''' reloads only the documents. rvDocActual must not be Nothing when this is called.
    ''' </summary>
    Private Sub EliminarDocumentoActual()

        Dim oData As New cDataList

        With Me.tvDocs.SQL

            .DELETE()
            .WHERE(.evnevioID.IGUAL(Me.rvDocActual.evnevioID))
            oData.AddUpdate(.ReturnMe)

        End With

        With Me.tvVencimientos.SQL

            .DELETE()
            .WHERE(.ID_Docs.IGUAL(Me.rvDocActual.evnevioID))
            oData.AddUpdate(.ReturnMe)

        End With

        With Me.tvDocsX.SQL

            .DELETE()
            .WHERE(.ID_Docs.IGUAL(Me.rvDocActual.evnevioID))
            oData.AddUpdate(.ReturnMe)

        End With

        oData.Execute()

        Me.rvDocActual = Nothing
        Me.ClearControls()
        Me.RefreshData(True)

    End Sub

    ''' <summary>
    ''' Handler for the document grid's focus change. It loads the newly focused document into the
    ''' editors and fetches its Vencimientos and lines; when no document is focused, it clears the
    ''' editors and the current provider.
    ''' </summary>
    Private Sub CardView_FocusedRowChanged_1(sender As Object, e As CurrentItemChangedEventArgs)

        Me.rvDocActual = e.NewItem

        If Me.rvDocActual Is Nothing Then

            Me.rvProveedorActual = Nothing
            Me.ClearControls()

        Else

            Me.rvProveedorActual = Me.rvDocActual.Proveedores

            Me.sayImporte.Text = Me.rvDocActual.Total.ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa)

            Me.getFecha.EditValue = Me.rvDocActual.Fecha
            Me.getNumero.EditValue = Me.rvDocActual.NumeroOrigen
            ' The provider combo is filled through its Text, using the name of the document's
            ' provider.
            Me.getProveedor.Text = Me.rvDocActual.Proveedores.NombreApellidos
            Me.getComoPago.SelectedItem = Me.tvMetodosPago.SelectRow(Function(rv) rv.evnevioID = Me.rvDocActual.ID_ComoPago)
            Me.sayTipo.Text = Me.xVars.nTipoDoc.ToString
            Me.CargarVencimientosDesglose(Me.rvDocActual.evnevioID)

        End If

    End Sub

    ''' <summary>
    ''' Queries Vencimientos and lines for idDoc in a single batch. It then recomputes the amount
    ''' label from the valued lines.
    ''' </summary>
    Private Sub CargarVencimientosDesglose(idDoc As Integer)

        Dim oData As New cDataList

        With Me.tvVencimientos.SQL

            .SELEC(.evnevioID, .Tipo, .Importe, .MetodosPago.NombreDoc, .MetodosPago.evnevioID)
            .WHERE(.ID_Docs.IGUAL(idDoc))
            oData.AddSelect(Me.tvVencimientos)

        End With


        With Me.tvDocsX.SQL

            .SELEC(cSelecs.GetAllCamposSelectDocsX(Me.tvDocsX.SQL))
            .SELEC(.Articulos.Nombre)
            .WHERE(.ID_Docs.IGUAL(idDoc))
            oData.AddSelect(Me.tvDocsX)

        End With

        oData.Execute()

        ' The label shows the sum of the line Totals after ValorarDoc. For example, lines of 10
        ' and 5.25 with 2 decimals show 15.25.
        Me.sayImporte.Text = VarsGloblales.oApoyo.ValorarDoc(Me.tvDocsX, True).Fn.Sum(Function(rv) rv.Total).ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa)

        For Each rv In Me.tvDocsX

            ' Lines that are not comments (EsComentario <= 0) and have an empty Descripcion
            ' display the article's Nombre instead.
            If rv.EsComentario <= 0 AndAlso rv.Descripcion = "" Then rv.Descripcion = rv.Articulos.Nombre

        Next

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click

        Me.Close()

    End Sub


    Private Sub btnArticulos_Click(sender As Object, e As RoutedEventArgs) Handles btnArticulos.Click

        ' Same keep-or-delete loop as in btnGuardar, but only for an already focused document.
        If Me.rvDocActual Is Nothing Then

            VarsGloblales.oApoyo.ShowMessage("Debe seleccionar un documento", FrmMessage.eTipoMensaje.Error)

        Else

            Me.MostrarArticulos()

            While Me.tvDocsX.Count = 0 AndAlso VarsGloblales.oApoyo.YN_Message("No se permiten crear documentos sin contenido. ¿Desea añadir artículos al documento?")

                Me.MostrarArticulos()

            End While

            If Me.tvDocsX.Count = 0 Then Me.EliminarDocumentoActual()

        End If

    End Sub

    ''' <summary>
    ''' Opens the articles editor for the current document and provider with lNewDoc False, and
    ''' disables this window until the editor finishes. Afterwards it reloads the lines and
    ''' refocuses the row. It needs rvDocActual to be set.
    ''' </summary>
    Private Sub MostrarArticulos()

        Dim frmArticulos As New FrmArticulos

        frmArticulos.xVars.rvDoc = Me.rvDocActual
        frmArticulos.xVars.rvProveedor = Me.rvProveedorActual
        frmArticulos.xVars.lNewDoc = False

        frmArticulos.Run(Me)

        Me.IsEnabled = False

        Me.Wait(frmArticulos)

        Me.IsEnabled = True

        Me.CargarVencimientosDesglose(Me.rvDocActual.evnevioID)

        ' The label ends up showing rvDocActual.Total, replacing the sum written by
        ' CargarVencimientosDesglose just before.
        Me.sayImporte.Text = Me.rvDocActual.Total.ToString("N" & StructsEvnevio.xAppVars.nDecimalesDivisa)

        Me.grdDocsProveedores.CurrentItem = Me.rvDocActual


    End Sub

    ''' <summary>
    ''' Unsaved editor values are abandoned by reloading the documents and returning to the Viendo
    ''' state.
    ''' </summary>
    Private Sub btnCancelar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnCancelar.Click

        Me.RefreshData(True)
        Me.nEstado = eEstado.Viendo
        Me.CambiarEstadoControles()

    End Sub

    Private Sub btnModificar_Click_1(sender As Object, e As RoutedEventArgs) Handles btnModificar.Click

        ' Only an existing, focused document can be edited. New documents start from btnNuevo.
        If Me.rvDocActual IsNot Nothing Then

            Me.nEstado = eEstado.Modificando
            Me.CambiarEstadoControles()

        Else

            VarsGloblales.oApoyo.ShowMessage("No se ha seleccionado el documento a modificar", FrmMessage.eTipoMensaje.Error)

        End If

    End Sub

    ''' <summary>
    ''' In Viendo the grids are usable and the editors are read-only. In Modificando the document
    ''' grid is disabled, so the focused document cannot change while it is being edited.
    ''' </summary>
    Private Sub CambiarEstadoControles()

        Select Case Me.nEstado

            Case eEstado.Viendo

                Me.lgViendo.Visibility = Windows.Visibility.Visible
                Me.lgModificando.Visibility = Windows.Visibility.Collapsed
                Me.grdDocsProveedores.IsEnabled = True
                Me.grdVencimientos.IsEnabled = True


                Me.getFecha.IsReadOnly = True
                Me.getProveedor.IsReadOnly = True
                Me.getNumero.IsReadOnly = True

                Me.grdVencimientos.View.AllowEditing = False

                Me.btnSearchProveedor.IsEnabled = False


            Case eEstado.Modificando

                Me.lgModificando.Visibility = Windows.Visibility.Visible
                Me.lgViendo.Visibility = Windows.Visibility.Collapsed
                Me.grdDocsProveedores.IsEnabled = False
                Me.grdVencimientos.IsEnabled = False

                Me.getFecha.IsReadOnly = False
                Me.getProveedor.IsReadOnly = False
                Me.getNumero.IsReadOnly = False

                Me.btnSearchProveedor.IsEnabled = True


        End Select
    End Sub

    ''' <summary>
    ''' Runs on the provider combo's Validate event. e.Value is converted with CInt and treated as a
    ''' provider evnevioID.
    ''' </summary>
    Private Sub getProveedor_EditValueChanged(sender As Object, e As ValidationEventArgs) Handles getProveedor.Validate

        Me.rvProveedorActual = Me.tvProveedores.SelectRow(Function(rv) rv.evnevioID = CInt(e.Value))
        Me.ActualizarDatosProveedor()

    End Sub

    ''' <summary>
    ''' rvDocActual is cleared after the editors are reset, so the next save takes the insert path.
    ''' </summary>
    Private Sub btnNuevo_Click_1(sender As Object, e As RoutedEventArgs) Handles btnNuevo.Click

        Me.nEstado = eEstado.Modificando
        Me.ClearControls()
        Me.CambiarEstadoControles()

        Me.rvDocActual = Nothing

        Me.getFecha.EditValue = Date.Today
        Me.getNumero.EditValue = ""

    End Sub

    ''' <summary>
    ''' Touch handling in Modificando. Taps on an editor's own button hide the on-screen keyboard. A
    ''' tap on the date editor hides the keyboard and opens its popup unless the tap landed on a
    ''' ButtonsControl. Taps on the other editors show the keyboard.
    ''' </summary>
    Private Sub Editor_PreviewMouseDown(sender As Object, e As Input.MouseEventArgs) Handles getProveedor.PreviewMouseDown, getFecha.PreviewMouseDown, getNumero.PreviewMouseDown

        If Me.nEstado = eEstado.Modificando Then

            If CType(e.OriginalSource, UIElement).TryFindParent(Of System.Windows.Controls.Button)() Is Nothing Then

                If sender Is Me.getFecha Then

                    VarsGloblales.oApoyo.HideTeclado()

                    If CType(e.OriginalSource, UIElement).TryFindParent(Of ButtonsControl)() Is Nothing Then Me.getFecha.ShowPopup()

                Else

                    VarsGloblales.oApoyo.ShowTeclado()

                End If

            Else

                VarsGloblales.oApoyo.HideTeclado()

            End If

        End If

    End Sub


    Private Sub getProvincia_PopupOpening(sender As Object, e As OpenPopupEventArgs) Handles getProveedor.PopupOpening, getFecha.PopupOpening


        ' The provider and date popups can only open while editing.
        e.Cancel = Me.nEstado <> eEstado.Modificando


    End Sub


    Private Sub textEdit_GotFocus(sender As Object, e As RoutedEventArgs) Handles getProveedor.GotFocus, getFecha.GotFocus, getNumero.GotFocus

        ' SelectAll is queued on the Dispatcher so it runs after the focus change has been
        ' processed, and typing then replaces the whole value.
        Me.Dispatcher.BeginInvoke(Sub() CType(sender, TextEditBase).SelectAll())

    End Sub

    ''' <summary>
    ''' Closing this window calls EndWait on the parent stored by Run, ending that window's wait for
    ''' this one.
    ''' </summary>
    Private Sub ThemedWindow_Closed(sender As Object, e As EventArgs)

        If Me.oFrmParent IsNot Nothing Then

            Me.oFrmParent.EndWait()

        End If

    End Sub

    ''' <summary>
    ''' Shows the on-screen keyboard when the grid gets focus while no row is focused, because
    ''' FocusedRowHandle is negative.
    ''' </summary>
    Private Sub Combo_GotFocus(sender As Object, e As RoutedEventArgs)

        Dim oView = CType(CType(sender, GridControl).View, TableView)

        If oView.FocusedRowHandle < 0 Then VarsGloblales.oApoyo.ShowTeclado()

    End Sub

End Class
