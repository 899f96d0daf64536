' A dialog lets the user spread one document line's units over the stock batches of an item, where
' each batch is a lot and expiry pair. Run builds the form and shows a waiting window on its own
' thread. ReConfigureControls then loads the batches through CargarDatos, closes the waiting
' window and sets up the grid. Clicks on the grid's "Seleccionado" column keep lstSeleccionados
' and each row's Seleccionada flag in step. Saving rewrites rvDocX.DocsXStock from the selected
' rows, and Cerrar reports the outcome in xVars.lOK.
Imports System.Windows
Imports ClasesBase
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Editors.Settings
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cDlgSeleccionarStock
    Inherits cDialogoBasePadre
    Implements IClaseDialog

#Region " VARS "

    ''' <summary>
    ''' xVars is how data passes to and from the caller: rvDocX and rvArticulo must be set before
    ''' Run, because CargarDatos reads both, and lOK is read back after the dialog closes.
    ''' </summary>
    <NoDispose>
    Public xVars As New sVars()
    Public Class sVars
        Property lOK As Boolean
        Property rvDocX As DocsXRow

        Property rvArticulo As ArticulosRow
    End Class

#End Region

#Region " PROPIEDADES "

    Private oFrmDlg As FrmSeleccionarStock

    Private tvStock As SeleccionarStockList

    ''' <summary>
    ''' Holds list-source indices into tvStock, the same indices the grid passes as
    ''' ListSourceRowIndex, so it must agree with each row's Seleccionada flag.
    ''' </summary>
    Private lstSeleccionados As List(Of Integer)

    ''' <summary>
    ''' Only one of these two parents is set, depending on which Run overload was called, so every
    ''' use tests both.
    ''' </summary>
    Private oFrmPadre As ThemedWindow
    Private oVWFrmPadre As VWindowBase

    Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return True
    End Function

#End Region

#Region " SUB NEW "

    ''' <summary>
    ''' The parameterless Run goes first so that oFrmDlg exists before it is handed to Init.
    ''' </summary>
    Public Overloads Sub Run(FrmPadre As ThemedWindow)

        oFrmPadre = FrmPadre
        Run()

        Init(Me, oFrmDlg, Nothing, True, True, True, False, "Abriendo la pantalla...", False, True)

    End Sub

    Public Overloads Sub Run(FrmPadre As VWindowBase)

        oVWFrmPadre = FrmPadre
        Run()

        Init(Me, oFrmDlg, oVWFrmPadre, True, True, True, False, "Abriendo la pantalla...", False, True)

    End Sub

    ''' <summary>
    ''' The waiting window gets its own STA thread because ShowDialog blocks the thread that calls
    ''' it, while this thread goes on building the main form.
    ''' </summary>
    Public Overloads Sub Run()

        Dim hilo = New System.Threading.Thread(AddressOf MostrarAbriendo)
        hilo.SetApartmentState(System.Threading.ApartmentState.STA)
        hilo.Start()

        oApoyo.HideTeclado()
        oFrmDlg = New FrmSeleccionarStock

    End Sub

    Private oFrmAbriendo As FrmAbriendo
    Private lCerradoAbriendo As Boolean = False
    ''' <summary>
    ''' Signals that oFrmAbriendo has been assigned, so CerrarAbriendo never touches it before the
    ''' helper thread has created it.
    ''' </summary>
    Private ReadOnly oAbriendoCreado As New System.Threading.ManualResetEvent(False)
    Private Sub MostrarAbriendo()

        oFrmAbriendo = New FrmAbriendo
        oAbriendoCreado.Set()
        oFrmAbriendo.ShowDialog()

    End Sub

    ''' <summary>
    ''' The window belongs to the helper thread, so Close is queued on its Dispatcher instead of
    ''' being called here. Setting lCerradoAbriendo turns any later call into a no-op.
    ''' </summary>
    Private Sub CerrarAbriendo()

        If Not lCerradoAbriendo Then
            oAbriendoCreado.WaitOne()
            oFrmAbriendo.Dispatcher.BeginInvoke(Sub()
                                                    oFrmAbriendo.Close()
                                                    oFrmAbriendo = Nothing
                                                End Sub)
        End If
        lCerradoAbriendo = True

    End Sub

#End Region

#Region " SUBS Y FUNCIONES "

    ''' <summary>
    ''' Each run starts with an empty batch list and no selection.
    ''' </summary>
    Public Sub InitVars() Implements IClaseDialog.InitVars
        '  Inicializar objetos y variables
        tvStock = New SeleccionarStockList()
        lstSeleccionados = New List(Of Integer)
    End Sub

    Public Sub InitDAVs() Implements IClaseDialog.InitDAVs
        '  Definimos los controles DAVs
    End Sub

    ''' <summary>
    ''' Data is loaded while the waiting window is still showing. If no batch survives the load, an
    ''' error is shown and the dialog closes with lOK False.
    ''' </summary>
    Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
        ' Configuramos los controles
        CargarDatos()

        CerrarAbriendo()

        If tvStock.Count = 0 Then

            oApoyo.ShowMessage("El artículo no tiene stock definido", FrmMessage.eTipoMensaje.Error)
            Cerrar(False)

        Else

            ' aplicamos el objeto del grid
            With oFrmDlg.grdStock

                ' Lot and expiry columns are shown only when the item's family has the matching
                ' flag equal to 1.
                .Columns.GetColumnByName("Lote").Visible = xVars.rvArticulo.Familias.GestionLotes = 1
                .Columns.GetColumnByName("Caducidad").Visible = xVars.rvArticulo.Familias.GestionCaducidad = 1

                ' The number of decimals in the numeric mask follows the family's DecUdsVentas.
                ' One settings object is shared by the Stock, Uds and UdsRegalo columns.
                Dim cFormato = "###,###,##0." & Replicate("0", xVars.rvArticulo.Familias.DecUdsVentas).ToString
                Dim oTxtEdiStock = New TextEditSettings() With {
                    .Mask = cFormato,
                    .MaskUseAsDisplayFormat = True,
                    .MaskType = MaskType.Numeric
                }

                .Columns.GetColumnByName("Stock").EditSettings = oTxtEdiStock
                .Columns.GetColumnByName("Uds").EditSettings = oTxtEdiStock
                .Columns.GetColumnByName("UdsRegalo").EditSettings = oTxtEdiStock

            End With

            If oFrmPadre IsNot Nothing Then oFrmDlg.RepositionWindow(oFrmPadre)
            If oVWFrmPadre IsNot Nothing Then oFrmDlg.RepositionWindow(oVWFrmPadre)

        End If

    End Sub

    Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
        '  Definimos los handlers
        With oFrmDlg

            .AutoHandlers.Button.Click(AddressOf Botones_Click, .btnGuardar, .btnSalir)

            ' The "Seleccionado" column is unbound, so its values come from
            ' grdStock_CustomUnboundColumnData.
            .AutoHandlers.Add(.grdStock.GetType, "CustomUnboundColumnData", AddressOf grdStock_CustomUnboundColumnData, .grdStock)

            ' A preview handler sees the click before the grid does, so a click on the check
            ' column toggles the selection directly.
            .AutoHandlers.Add(UIElement.PreviewMouseDownEvent, AddressOf grdStock_PreviewMouseDown, .grdStock)



        End With

    End Sub

    ''' <summary>
    ''' The hit test turns the click into a row handle and then a list index. Rows that are not data
    ''' rows, and columns other than "Seleccionado", are ignored.
    ''' </summary>
    Private Sub grdStock_PreviewMouseDown(sender As Object, e As RoutedEventArgs)

        Dim oInfo = CType(oFrmDlg.grdStock.View, DevExpress.Xpf.Grid.TableView).CalcHitInfo(e.OriginalSource)
        If oInfo.RowHandle >= 0 Then

            Dim nIndex = oFrmDlg.grdStock.GetListIndexByRowHandle(oInfo.RowHandle)
            If nIndex >= 0 Then

                If oInfo.Column IsNot Nothing AndAlso oInfo.Column.Name = "Seleccionado" Then

                    Dim oRVarticulo = tvStock.VistaDEV(nIndex)

                    ' Wrapping the change in Begin/EndDataUpdate makes the grid re-read the
                    ' unbound value once both the list and the flag have changed.
                    oFrmDlg.grdStock.BeginDataUpdate()

                    If lstSeleccionados.Contains(nIndex) Then
                        lstSeleccionados.Remove(nIndex)
                        oRVarticulo.Seleccionada = False
                    Else
                        lstSeleccionados.Add(nIndex)
                        oRVarticulo.Seleccionada = True
                        ' A newly selected row with 0 units gets 1, so it can pass the Uds > 0
                        ' check on save.
                        If oRVarticulo.Uds = 0 Then oRVarticulo.Uds = 1
                    End If

                    oFrmDlg.grdStock.EndDataUpdate()

                End If
            End If
        End If

    End Sub

#Region " Controles "

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
        '  DAVs para variables especiales
    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
        '  DAVS Postvalidación
    End Sub

    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
        '  Validar Controles
    End Sub

#End Region

#Region " Grid "

    ''' <summary>
    ''' On get, the check state is taken from lstSeleccionados. The set branch does not change the
    ''' list; selection only changes through grdStock_PreviewMouseDown.
    ''' </summary>
    Private Sub grdStock_CustomUnboundColumnData(sender As Object, e As DevExpress.Xpf.Grid.GridColumnDataEventArgs)

        If e.IsGetData Then
            e.Value = lstSeleccionados.Contains(e.ListSourceRowIndex)
        ElseIf e.IsSetData Then
            e.Value = Not CBool(e.Value)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Both queries are queued on one cDataList and run together by Execute. Uds and UdsRegalo are
    ''' requested as extra columns because the row's getters for them throw until a value has been
    ''' set.
    ''' </summary>
    Private Sub CargarDatos()
        '  Cargamos datos
        Dim oDL = New cDataList()

        'Consultamos los artículos
        Dim rvArticulo As SeleccionarStockRow
        With tvStock.SQL
            .SELEC(.Lote, .Caducidad, .Stock, .ADD_DEC("Uds"), .ADD_DEC("UdsRegalo"))
            .WHERE(.ID_Articulo.IGUAL(xVars.rvArticulo.ID_Origen))
            .ORDER_BY(.Caducidad, .Lote)
            oDL.AddSelect(tvStock)
        End With

        ' Stock lines from other lines of the same item, used to lower each batch's free stock.
        Dim tvLineas = New DocsXStockList
        With tvLineas.SQL

            .SELEC(.Lote, .Caducidad, .Uds)
            .WHERE(.ID_DocsX.DISTINTO(xVars.rvDocX.evnevioID),
            .DocsX.ID_Articulo.IGUAL(xVars.rvArticulo.evnevioID),
            .DocsX.Flags.BIT_INACTIVO(cEnums.eDocsX_Flags.SinGastosEnVentas))
            oDL.AddSelect(tvLineas)

        End With

        oDL.Execute()

        For Each rvLinea In tvLineas
            ' Units already taken by other lines of this item (not flagged SinGastosEnVentas) are
            ' subtracted from the batch with the same lot and expiry. For example, a stock of 10
            ' with 4 taken leaves 6 free. This line's own units are never subtracted, because the
            ' query excludes its own document.
            rvArticulo = tvStock.SelectRow(Function(rv) rv.Lote = rvLinea.Lote AndAlso rv.Caducidad = rvLinea.Caducidad)
            If rvArticulo IsNot Nothing Then rvArticulo.Stock -= rvLinea.Uds
        Next

        ' Batches already saved on this line are selected again with their units. A saved batch
        ' with no stock row is added with Stock equal to its own units, so it stays valid: 3 units
        ' of a missing lot give a row with Stock 3 and Uds 3.
        For Each rvLinea In xVars.rvDocX.DocsXStock
            ' si estamos modificando la tableta hay que jugar con el Stock del mismo modo
            rvArticulo = tvStock.SelectRow(Function(rv) rv.Lote = rvLinea.Lote AndAlso rv.Caducidad = rvLinea.Caducidad)
            If rvArticulo Is Nothing Then
                rvArticulo = tvStock.AddNew
                rvArticulo.Lote = rvLinea.Lote
                rvArticulo.Caducidad = rvLinea.Caducidad
                rvArticulo.Stock = rvLinea.Uds
            End If

            rvArticulo.Uds = rvLinea.Uds
            rvArticulo.UdsRegalo = rvLinea.UdsRegalo
            rvArticulo.Seleccionada = True

            lstSeleccionados.Add(tvStock.IndexOf(rvArticulo))

        Next

        ' Eliminamos el stock que queda a 0, ya que no puede ser utilizado
        tvStock.DeleteRows(Function(rv) Not rv.Seleccionada AndAlso rv.Stock <= 0, False)

        ' Deleting rows shifts positions, so the selection list is rebuilt from the Seleccionada
        ' flags after the deletion. Selected rows survive it even with Stock <= 0.
        lstSeleccionados.Clear()
        For Each rv In tvStock
            If rv.Seleccionada Then lstSeleccionados.Add(tvStock.IndexOf(rv))
        Next

        ' The grid is bound to VistaDEV, the same view that grdStock_PreviewMouseDown indexes.
        oFrmDlg.grdStock.ItemsSource = tvStock.VistaDEV

    End Sub

    ''' <summary>
    ''' The SQL builder is created on first use and also exposed as SQLBase for the base list.
    ''' </summary>
    Public Class SeleccionarStockList
        Inherits DatosList(Of SeleccionarStockRow)

        <NoDispose>
        Private _SQL As ArtStocksSQL
        Public ReadOnly Property SQL As ArtStocksSQL
            Get
                If _SQL Is Nothing Then
                    _SQL = New ArtStocksSQL
                End If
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
    ''' Adds the units the user assigns to each batch. Each getter throws NoInicializado until its
    ''' setter has run, and each setter raises PropertyChanged only when the value actually changes.
    ''' </summary>
    Public Class SeleccionarStockRow
        Inherits ArtStocksRow

#Region " Propiedades "

        Protected _Uds As Decimal
        Public Property Uds As Decimal
            Get
                If l_Uds Then Return _Uds Else Throw NoInicializado("Uds")
            End Get
            Set(value As Decimal)
                l_Uds = True
                If _Uds <> value Then
                    _Uds = value
                    OnPropertyChanged("Uds")
                End If
            End Set
        End Property
        Protected l_Uds As Boolean

        Protected _UdsRegalo As Decimal
        Public Property UdsRegalo As Decimal
            Get
                If l_UdsRegalo Then Return _UdsRegalo Else Throw NoInicializado("UdsRegalo")
            End Get
            Set(value As Decimal)
                l_UdsRegalo = True
                If _UdsRegalo <> value Then
                    _UdsRegalo = value
                    OnPropertyChanged("UdsRegalo")
                End If
            End Set
        End Property
        Protected l_UdsRegalo As Boolean

#End Region

    End Class

#End Region

#Region " BOTONES "

    ''' <summary>
    ''' Saving needs at least one selected row. Each selected row is checked, and messages are
    ''' numbered by list position starting at 1.
    ''' </summary>
    Private Sub Botones_Click(sender As Object, e As RoutedEventArgs)
        '  Manejador del evento click de los botones
        If e.OriginalSource Is oFrmDlg.btnGuardar Then

            If tvStock.Any(Function(rv) rv.Seleccionada) = False Then

                oApoyo.ShowMessage("Debe seleccionar alguna línea", FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If

            Dim rvArticulo As SeleccionarStockRow
            Dim cMsg = ""

            For nRow = 0 To tvStock.Count - 1
                rvArticulo = tvStock(nRow)
                If rvArticulo.Seleccionada Then

                    ' Because of the ElseIf, a row with no units is not checked for gift units.
                    ' The stock check is separate, so one row can produce two messages: with Uds 5
                    ' and Stock 4 it reports more units than available.
                    If rvArticulo.Uds <= 0 Then
                        cMsg &= "• Línea " & nRow + 1 & ": Debe seleccionar un número válido de unidades" & vbCrLf
                    ElseIf rvArticulo.Uds < rvArticulo.UdsRegalo Then
                        cMsg &= "• Línea " & nRow + 1 & ": Debe seleccionar un número válido de unidades de regalo" & vbCrLf
                    End If

                    If rvArticulo.Uds > rvArticulo.Stock Then
                        cMsg &= "• Línea " & nRow + 1 & ": Ha seleccionado más unidades de las disponibles" & vbCrLf
                    End If

                End If
            Next

            If cMsg.IsNotEmpty Then
                oApoyo.ShowMessage(cMsg.Trim(), FrmMessage.eTipoMensaje.Error)
                Exit Sub
            End If

            ' The line's batch children are replaced wholesale, one per selected row, and their
            ' totals are written back to the line. Lots with 3 and 2 units give rvDocX.Uds = 5.
            xVars.rvDocX.DocsXStock.Clear()

            Dim uSum As Decimal = 0, uSumRegalo As Decimal = 0
            For Each rv In tvStock
                If Not rv.Seleccionada Then Continue For
                ' creamos una linea en el hijo, que al pasar por la lógica del padre tenga las unidades correctas
                Dim rvLinea As DocsXStockRow = xVars.rvDocX.DocsXStock.AddNew
                rvLinea.Caducidad = rv.Caducidad
                rvLinea.Lote = rv.Lote
                rvLinea.Uds = rv.Uds
                rvLinea.UdsRegalo = rv.UdsRegalo
                uSum += rv.Uds
                uSumRegalo += rv.UdsRegalo

                rvLinea.ID_DocsX = xVars.rvDocX.evnevioID

            Next

            'y dejamos solucionadas las unidades, por si no se pasa por el manejador de eventos del padre
            xVars.rvDocX.Uds = uSum
            xVars.rvDocX.UdsRegalo = uSumRegalo

            Cerrar(True)

        ElseIf e.OriginalSource Is oFrmDlg.btnSalir Then

            Cerrar(False)

        End If
    End Sub

    ''' <summary>
    ''' lOK is set before the form closes so the caller sees the result. EndWait is then called on
    ''' whichever parent was given.
    ''' </summary>
    Private Sub Cerrar(lIsOk As Boolean)

        xVars.lOK = lIsOk
        oFrmDlg.Close()

        If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
        If oVWFrmPadre IsNot Nothing Then oVWFrmPadre.EndWait()

    End Sub

#End Region

End Class
