' Edits one line of a document or of sales history for a single article: units, auxiliary units,
' gift units, price with and without tax, percentage and per-unit discounts, margin and comment.
' The caller fills xVars and calls Run, and reads lOK, lEliminar and the edited rows after the
' form closes. InitVars may reload rvArticulo and rvDocX from the database when rvHstVentas is
' set, and ReConfigureControls reads both, so InitVars has to run first. After loading, each
' editor change goes through gets_EditValueChanged, which lValidating guards against re-entry and
' which recomputes the dependent fields, the line amount and the margin. Saving writes a document
' line to the DocsX tables (plus packaging and lot rows) but only changes the in-memory row for a
' sold line.
Imports ClasesBase
Imports DevExpress.Xpf.Editors
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Effects
Imports System.ComponentModel
Imports DevExpress.Xpf.Core
Imports EvnevioDatos
Imports EvnevioCtls
Imports System.Windows.Threading


Public Class cDlgArticulo
Inherits cDialogoBasePadre
Implements IClaseDialog

#Region "VARS"
''' <summary>
''' Shared in and out state: the caller sets the article, the document line or the sold line, and
''' the flags before Run; this dialog writes back lOK, lEliminar, nPrecioTarifa and the row values.
''' </summary>
<NoDispose()> Public xVars as New sVars
''' <summary>
''' lCompra picks purchase rather than sales decimals, lStockEspecial routes unit entry through lot
''' selection, nPrecioTarifa is the floor checked on save when lowering sales is forbidden, and
''' nUdsDepositarias above zero triggers a notice.
''' </summary>
Public Class sVars
Public Property cCodigoProveedor As String
Public Property lEliminar As Boolean
Public Property rvDocX As DocsXRow
Public Property rvArticulo As ArticulosRow
Public Property rvHstVentas As HstVentasRow
Public Property nIVA As Decimal
Public Property nRE As Decimal
Public Property lCompra As Boolean
Public Property lOK As Boolean
Public Property nPrecioTarifa As Decimal
Public Property nUdsDepositarias As Decimal
Public Property lEditable As Boolean = False
Public Property lStockEspecial As Boolean = False
End Class
#End Region 'VARS

#Region "IClaseDialog"

''' <summary>
''' Feature flags set in InitVars from IsVersionNet and profile bits. lMargenSobrePrecioVenta starts
''' True and btnMargen toggles it to switch the margin basis.
''' </summary>
Dim oFrmDlg As FrmArticulo
Dim oFrmPadre As ThemedWindow
Dim lNoPermitirBajarVentas As Boolean
Dim lGestionEnvases As Boolean
Dim lGestionUdsAux As Boolean
Dim lGestionDtoXUnidad As Boolean
Dim lVerMargenesGanancia As Boolean
Dim lMargenSobrePrecioVenta As Boolean

Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
	Get
		Return oFrmDlg
	End Get
End Property

Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
	Return True
End Function

''' <summary>
''' Hides the on-screen keyboard and builds a new form on each call. The parent is kept for
''' RepositionWindow and for EndWait when the dialog closes.
''' </summary>
Public Overloads Sub Run(Optional FrmPadre As ThemedWindow = Nothing)
	VarsGloblales.oApoyo.HideTeclado()

	oFrmDlg = New FrmArticulo
	oFrmPadre = FrmPadre
	MyBase.Init(Me, oFrmDlg, Nothing, True, True, True, False, "Abriendo la pantalla...", False, True) 'Le pasamos a la base el formulario y el puntero a esta clase
End Sub

Private lCerradoAbriendo As Boolean = True
''' <summary>
''' Handles only the first time the form gets focus. It sends focus to the auxiliary units editor
''' when auxiliary units are managed, otherwise to the units editor. BeginInvoke defers the move
''' until the current focus event completes, and the handler then unhooks itself so later
''' activations keep the user's focus.
''' </summary>
Private Sub ofrmdlg_GotFocus(sender As Object, e As RoutedEventArgs)
	If lGestionUdsAux Then
		oFrmDlg.Dispatcher.BeginInvoke(Sub() oFrmDlg.getUdsAuxiliares.Focus())
	Else
		oFrmDlg.Dispatcher.BeginInvoke(Sub() oFrmDlg.getUds.Focus())
	End If

	RemoveHandler oFrmDlg.GotFocus, AddressOf ofrmdlg_GotFocus
End Sub

''' <summary>
''' Derives the feature flags. Per-unit discount and packaging handling are on only for the net
''' version, while blocking lower sales and showing margins also need their profile bits.
''' </summary>
Private Sub InitVars() Implements IClaseDialog.InitVars
	lNoPermitirBajarVentas = xAppVars.IsVersionNet AndAlso TestBit(VarsGloblales.oConfig.rvConfig.Opciones_Perfil, cEnums.eOpciones_Perfil.NoPermitirBajarVentas)
	lGestionEnvases = xAppVars.IsVersionNet
	lGestionDtoXUnidad = xAppVars.IsVersionNet

	lVerMargenesGanancia = xAppVars.IsVersionNet AndAlso TestBit(VarsGloblales.oConfig.rvConfig.Opciones_Perfil, cEnums.eOpciones_Perfil.VerMargenesGanancia)
	lMargenSobrePrecioVenta = True

	' For a sold line, the article and its document line are reloaded by ID. The article select
	' adds the family's sales price and unit decimals, which the masks and rounding use later. A
	' sold line is always treated as a sale.
	If xVars.rvHstVentas IsNot Nothing Then
		Dim oArt As New ArticulosSQL
		With oArt
			.SELEC(cSelecs.GetAllCamposSelectArticulos(oArt))
			.SELEC({.Familias.DecPrecioVentas, .Familias.DecUdsVentas})
			.WHERE(.evnevioID.IGUAL(xVars.rvHstVentas.Articulos_Local.evnevioID))
			xVars.rvArticulo = New ArticulosRow
			xVars.rvArticulo.InitSQL(.GetSQL)
			xVars.rvArticulo.Recursos = xVars.rvHstVentas.Articulos_Local.Recursos
		End With
		Dim oDocX As New DocsXSQL
		With oDocX
			.SELEC(cSelecs.GetAllCamposSelectDocsX(oDocX))
			.WHERE(.evnevioID.IGUAL(xVars.rvHstVentas.ID_Documento))
			xVars.rvDocX = New DocsXRow
			xVars.rvDocX.InitSQL(.GetSQL)
		End With
		xVars.lCompra = False
	End If

	' Needs rvArticulo, so it must follow the reload above. Lot-based stock turns auxiliary units
	' off even when the article sells them.
	lGestionUdsAux = xAppVars.IsVersionNet AndAlso xVars.rvArticulo.VenderUdsAux = 1 AndAlso Not xVars.lStockEspecial

	oFrmDlg.imgArticulo.Source = xVars.rvArticulo.getBitMapImage

	' Shows the remaining deposit units, rounded to the family's sales unit decimals.
	If xVars.nUdsDepositarias > 0 Then
		VarsGloblales.oApoyo.ShowMessage("Quedan " & Redondear(xVars.nUdsDepositarias, xVars.rvArticulo.Familias.DecUdsVentas) & " unidades depositarias", FrmMessage.eTipoMensaje.Info)
	End If
End Sub

Private Sub InitDAVs() Implements IClaseDialog.InitDAVs
End Sub

''' <summary>
''' lValidating stays True while the editors are filled, so each EditValue assignment skips
''' gets_EditValueChanged. The line is valued once at the end instead.
''' </summary>
Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
	Dim rvFamily As FamiliasRow = xVars.rvArticulo.Familias
	lValidating = True
	' Builds a mask with one zero per decimal, e.g. 2 decimals gives "###,###,##0.00". With 0
	' decimals the trailing dot is cut, giving "###,###,##0". The currency and price-with-tax
	' masks are not trimmed.
	Dim cMaskUds As String = "###,###,##0." & Replicate("0", If(xVars.lCompra, rvFamily.DecUdsCompras, rvFamily.DecUdsVentas)).ToString
	If cMaskUds.EndsWith(".") Then cMaskUds = cMaskUds.Substring(0, cMaskUds.Length - 1)
	Dim cMaskPrecio As String = "###,###,##0." & Replicate("0", If(xVars.lCompra, rvFamily.DecPrecioCompras, rvFamily.DecPrecioVentas)).ToString
	If cMaskPrecio.EndsWith(".") Then cMaskPrecio = cMaskPrecio.Substring(0, cMaskPrecio.Length - 1)
	Dim cMaskDivisa As String = "#,###,###,##0." & Replicate("0", xAppVars.nDecimalesDivisa).ToString
	Dim cMaskPrecioIVA As String = "#,###,###,##0." & Replicate("0", xAppVars.nDecimalesPrecioIVA).ToString

	If lGestionUdsAux Then
		oFrmDlg.sayUdsAnterioresAuxiliares.Mask = cMaskUds
		oFrmDlg.getUdsAuxiliares.Mask = cMaskUds
		oFrmDlg.grpUdsAux.Label = VarsGloblales.oConfig.rvConfig.NombreUdsAux
	End If
	If lGestionDtoXUnidad Then oFrmDlg.getDtoXUnidad.Mask = cMaskPrecio
	oFrmDlg.getUds.Mask = cMaskUds
	oFrmDlg.sayUdsAnteriores.Mask = cMaskUds
	oFrmDlg.getUdsRegalo.Mask = cMaskUds
	oFrmDlg.sayUdsRegaloAnteriores.Mask = cMaskUds
	oFrmDlg.getPrecio.Mask = cMaskPrecio
	oFrmDlg.getPrecioIVA.Mask = cMaskPrecioIVA
	oFrmDlg.sayImporteLineaSI.Mask = cMaskDivisa
	oFrmDlg.sayImporteLinea.Mask = cMaskDivisa

	oFrmDlg.sayNombre.Text = xVars.rvArticulo.Nombre
	oFrmDlg.sayCodigo.Text = xVars.rvArticulo.Barras & If(RutTexto.IsNullOrEmpty(xVars.cCodigoProveedor), "", String.Format(" [{0}]", xVars.cCodigoProveedor))

	oFrmDlg.grpUdsAux.Visibility = If(lGestionUdsAux, Visibility.Visible, Visibility.Collapsed)
	oFrmDlg.grpDtoXUnidad.Visibility = If(lGestionDtoXUnidad, Visibility.Visible, Visibility.Collapsed)
	' The margin uses Hidden rather than Collapsed, so its space stays in the layout.
	oFrmDlg.itMargen.Visibility = If(lVerMargenesGanancia, Visibility.Visible, Visibility.Hidden)
	oFrmDlg.grpUdsRegalo.Visibility = If(xAppVars.lOcultarUdsRegalo, Visibility.Collapsed, Visibility.Visible)

	' With lot stock, units come only from the lot selection dialog opened in get_mousedown, so
	' typing is blocked.
	If xVars.lStockEspecial Then
		oFrmDlg.getUds.IsReadOnly = True
		oFrmDlg.getUdsRegalo.IsReadOnly = True
	End If

	If xVars.lCompra Then
		oFrmDlg.sayStock.Text = ""
		oFrmDlg.sayFechaStock.Text = ""
	Else
		UpdateStock()
	End If

	' Document line branch, where every value comes from rvDocX and the tax rates are copied into
	' xVars.
	If xVars.rvHstVentas Is Nothing Then
		If lGestionUdsAux Then
			Dim nDocUdsAux As Decimal = xVars.rvDocX.UdsAuxiliares
			' When the line still has no units, the ratio is non-zero and the article has the
			' EscandoSoloPrimeraUd option, the auxiliary units start at 1 / ratio. For example,
			' ratio 4 with 2 decimals gives 0.25. The price decimals are used for this rounding.
			If xVars.rvDocX.Uds = 0 AndAlso xVars.rvArticulo.RelacionUdsAux <> 0 AndAlso (xVars.rvArticulo.Opciones And cEnums.eArticulos_Opciones.EscandoSoloPrimeraUd) > 0 Then
				Dim nDecimales As Integer = If(xVars.lCompra, xVars.rvArticulo.Familias.DecPrecioCompras, xVars.rvArticulo.Familias.DecPrecioVentas)
				nDocUdsAux = Redondear(1 / xVars.rvArticulo.RelacionUdsAux, nDecimales)
			End If
			oFrmDlg.sayUdsAnterioresAuxiliares.EditValue = nDocUdsAux
			oFrmDlg.getUdsAuxiliares.EditValue = nDocUdsAux
		End If

		xVars.nIVA = xVars.rvDocX.PorcentajeIVA
		xVars.nRE = xVars.rvDocX.PorcentajeRE

		oFrmDlg.getDto.EditValue = xVars.rvDocX.DtoLinea
		If lGestionDtoXUnidad Then oFrmDlg.getDtoXUnidad.EditValue = xVars.rvDocX.DtoEurosXUd
		' A new line with 0 units starts at 1 unit, but the "previous units" display keeps the
		' stored 0.
		oFrmDlg.getUds.EditValue = If(xVars.rvDocX.Uds = 0, 1, xVars.rvDocX.Uds)
		oFrmDlg.sayUdsAnteriores.EditValue = xVars.rvDocX.Uds
		oFrmDlg.getUdsRegalo.EditValue = xVars.rvDocX.UdsRegalo
		oFrmDlg.sayUdsRegaloAnteriores.EditValue = xVars.rvDocX.UdsRegalo
		oFrmDlg.sayIVA.EditValue = xVars.nIVA
		oFrmDlg.sayRE.EditValue = xVars.nRE
		' Price with tax = price × (1 + (IVA + RE) / 100). For example, 10 with 21 and 5.2 gives
		' 10 × 1.262 = 12.62, rounded to nDecimalesPrecioIVA.
		oFrmDlg.getPrecioIVA.EditValue = Redondear(xVars.rvDocX.Precio * (1 + (((xVars.rvDocX.PorcentajeIVA + xVars.rvDocX.PorcentajeRE) / 100))), xAppVars.nDecimalesPrecioIVA)
		oFrmDlg.getPrecio.EditValue = xVars.rvDocX.Precio
		oFrmDlg.getComentarioLinea.EditValue = xVars.rvDocX.Comentario
	Else
		' Sold line branch: the editable values come from the history row, while the "previous"
		' displays and the comment come from the rvDocX loaded in InitVars. nIVA and nRE keep
		' whatever the caller set.
		If lGestionUdsAux Then
			oFrmDlg.sayUdsAnterioresAuxiliares.EditValue = xVars.rvHstVentas.UdsAuxiliares
			oFrmDlg.getUdsAuxiliares.EditValue = xVars.rvHstVentas.UdsAuxiliares
		End If

		oFrmDlg.getDto.EditValue = xVars.rvHstVentas.DtoLinea
		If lGestionDtoXUnidad Then oFrmDlg.getDtoXUnidad.EditValue = xVars.rvHstVentas.DtoEurosXUd
		oFrmDlg.getUds.EditValue = xVars.rvHstVentas.Uds
		oFrmDlg.sayUdsAnteriores.EditValue = xVars.rvDocX.Uds
		oFrmDlg.getUdsRegalo.EditValue = xVars.rvHstVentas.UdsRegalo
		oFrmDlg.sayUdsRegaloAnteriores.EditValue = xVars.rvDocX.UdsRegalo
		oFrmDlg.sayIVA.EditValue = xVars.nIVA
		oFrmDlg.sayRE.EditValue = xVars.nRE
		oFrmDlg.getPrecioIVA.EditValue = Redondear(xVars.rvHstVentas.Precio * (1 + ((xVars.nIVA + xVars.nRE) / 100)), xAppVars.nDecimalesPrecioIVA)
        oFrmDlg.getPrecio.EditValue = xVars.rvHstVentas.Precio
        oFrmDlg.getComentarioLinea.EditValue = xVars.rvDocX.Comentario

        ' Línea vendida. No puede eliminarse
        oFrmDlg.btnEliminarLinea.Visibility = Visibility.Collapsed
    End If

    ' Blocking lower sales disables every field that could cut the amount. For a sold line the
    ' price is also locked, so it can be viewed but not changed.
    If lNoPermitirBajarVentas Then
        oFrmDlg.getDto.IsEnabled = False
        oFrmDlg.getUdsRegalo.IsEnabled = False
        oFrmDlg.getDtoXUnidad.IsEnabled = False

        ' Estamos viendo las ventas. Dejamos que revise el precio pero no se pueda modificar
		If xVars.rvHstVentas IsNot Nothing Then
			oFrmDlg.getPrecio.IsEnabled = False
			oFrmDlg.getPrecioIVA.IsEnabled = False
		End If
	End If

	' A margin can only be typed when there is a positive cost to base it on, which matches the
	' nCoste > 0 check in the GETMARGEN case.
	oFrmDlg.getMargen.IsEnabled = xVars.rvArticulo.Coste > 0 AndAlso Not lNoPermitirBajarVentas

	' Runs while lValidating is still True. CalcularImporteLinea does not check the flag, so the
	' amounts and the margin are still filled in.
	CalcularImporteLinea()

	lValidating = False

	oFrmDlg.RepositionWindow(oFrmPadre)
End Sub

''' <summary>
''' Stock shown is warehouse and total stock, each minus the units on document lines of this article
''' that are in documents not of type TR_TPV and have SinGastosEnVentas off. It is shown as
''' "warehouse (total)" with the family's unit decimals.
''' </summary>
Private Sub UpdateStock()
	' Stays 0 outside the net version, so the article's stored stock figures are shown unchanged.
	Dim nUdsStockSinDoc As Decimal = 0

	If xAppVars.IsVersionNet Then
		'Cálculo número de uds de artículo sin documento
		Dim oDocX1 As New DocsXSQL
		oDocX1.SELEC({oDocX1.Uds.SUM})
		oDocX1.WHERE(oDocX1.ID_Articulo.IGUAL(xVars.rvArticulo.evnevioID),
					 oDocX1.Docs.Tipo.DISTINTO(cEnums.eDocCli_Tipo.TR_TPV),
					 oDocX1.Flags.BIT_INACTIVO(cEnums.eDocsX_Flags.SinGastosEnVentas))
		nUdsStockSinDoc = PublicGlobalInstances.DatabaseAccess.ReturnSQLValue(Of Decimal)(oDocX1.GetSQL, 0)
	End If
	Dim rvFamily As FamiliasRow = xVars.rvArticulo.Familias
	oFrmDlg.sayStock.Text = String.Format("{0} ({1})", (xVars.rvArticulo.StockAlmacen - nUdsStockSinDoc).ToString("N" & rvFamily.DecUdsVentas.ToString), (xVars.rvArticulo.StockTotal - nUdsStockSinDoc).ToString("N" & rvFamily.DecUdsVentas.ToString))
	oFrmDlg.sayFechaStock.Text = String.Format("{0:d}", xVars.rvArticulo.FechaStock)
End Sub

''' <summary>
''' getUds is wired to both KeyDown handlers, so it gets the +/- stepping and Enter-to-next. Only
''' getUds gets LostFocus, where tariff conditions are rechecked after a units change.
''' </summary>
Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
	#Region "Botones"
	' Ponemos los manejadores de eventos de los botones
	With oFrmDlg
		.AutoHandlers.Button.Click(AddressOf Botones_Click, New UIElement() {.btnGuardar, .btnSalir, .btnEliminarLinea, .btnRefreshStock, .btnMargen})

		.AutoHandlers.Add(BaseEdit.EditValueChangedEvent, New EditValueChangedEventHandler(AddressOf gets_EditValueChanged), New UIElement() {.getPrecio, .getUdsAuxiliares, .getPrecioIVA, .getUds, .getUdsRegalo, .getDto, .getDtoXUnidad, .getMargen})
		.AutoHandlers.Add(UIElement.PreviewMouseDownEvent, New RoutedEventHandler(AddressOf get_mousedown), New UIElement() {.getComentarioLinea, .imgArticulo, .getUds, .getUdsRegalo})
		.AutoHandlers.Add(UIElement.GotFocusEvent, New RoutedEventHandler(AddressOf get_GotFocus), New UIElement() {.getPrecio, .getPrecioIVA, .getUds, .getUdsRegalo, .getDto, .getUdsAuxiliares, .getDtoXUnidad, .getMargen})

		.AutoHandlers.Button.Click(AddressOf btnKey_Click, New UIElement() {.btnBack, .btnClear})
		.AutoHandlers.Add(UIElement.KeyDownEvent, New KeyEventHandler(AddressOf getUds_KeyDown), New UIElement() {.getUds, .getUdsRegalo, .getUdsAuxiliares})
		.AutoHandlers.Add(UIElement.KeyDownEvent, New KeyEventHandler(AddressOf get_KeyDown), New UIElement() {.getDto, .getDtoXUnidad, .getPrecio, .getPrecioIVA, .getUds, .getUdsRegalo, .getUdsAuxiliares})

		' getUds.LostFocus - Comprobamos si cambian las condiciones de tarifa
		.AutoHandlers.Add(UIElement.LostFocusEvent, New RoutedEventHandler(AddressOf get_LostFocus), New UIElement() {.getUds})
		AddHandler .GotFocus, AddressOf ofrmdlg_GotFocus
	End With
	#End Region 'Botones

End Sub
''' <summary>
''' The keypad + and - keys step the value by one. Handled stops the sign from also being typed.
''' Lot-based stock skips this because units come from the lot dialog.
''' </summary>
Private Sub getUds_KeyDown(sender As Object, e As KeyEventArgs)
	If xVars.lStockEspecial Then Return

	Dim oEdt As TextEdit = CType(sender, TextEdit)
	If e.Key = Key.Subtract Then
		oEdt.EditValue = CDec(oEdt.EditValue) - 1
		e.Handled = True
	ElseIf e.Key = Key.Add Then
		oEdt.EditValue = CDec(oEdt.EditValue) + 1
		e.Handled = True
	End If
End Sub
''' <summary>
''' Enter simulates Tab, moving to the next field as on a keypad-only tablet.
''' </summary>
Private Sub get_KeyDown(sender As Object, e As KeyEventArgs)
	'Pasamos al siguiente control con intro
	If e.Key = Key.Return Then
		oFrmDlg.Advanced.SendKeys(Key.Tab)
	End If
End Sub
''' <summary>
''' The on-screen Back key sends a backspace to the focused element. Clear sets the focused editor
''' to 0, looking up to the TextEdit that owns the element when focus is on an inner part. Read-only
''' editors are left alone.
''' </summary>
Private Sub btnKey_Click(sender As Object, e As RoutedEventArgs)
	If e.OriginalSource Is oFrmDlg.btnBack Then
		oFrmDlg.Advanced.SendKeys(Key.Back)
	ElseIf e.OriginalSource Is oFrmDlg.btnClear Then
		Dim oCell As Object = Keyboard.FocusedElement
		Dim oEdt As TextEdit
		If TypeOf (oCell) Is TextEdit Then
			oEdt = CType(oCell, TextEdit)
		Else
			oEdt = CType(oCell, UIElement).TryFindParent(Of TextEdit)()
		End If
		If oEdt IsNot Nothing Then
			If Not oEdt.IsReadOnly Then oEdt.EditValue = 0
		End If
	End If
End Sub
''' <summary>
''' The image opens a viewer, the comment field opens the on-screen keyboard, and with lot stock the
''' unit fields open the lot selection dialog instead of accepting typing.
''' </summary>
Private Sub get_mousedown(sender As Object, e1 As RoutedEventArgs)
	If sender Is oFrmDlg.imgArticulo Then
		Dim oFrm As New FrmImageEdit
		oFrm.Imagen = xVars.rvArticulo.getBitMapImage
		oFrm.NombreArticulo = xVars.rvArticulo.Nombre
		oFrm.ShowDialog()

	ElseIf sender Is oFrmDlg.getComentarioLinea Then
		VarsGloblales.oApoyo.ShowTeclado()

	ElseIf sender Is oFrmDlg.getUds OrElse sender Is oFrmDlg.getUdsRegalo Then
		If xVars.lStockEspecial Then
			' The lot dialog gets the same rvDocX row. On OK the unit editors are reloaded from
			' rvDocX.Uds and UdsRegalo, but only for document lines.
			Dim oDlg As New cDlgSeleccionarStock
			oDlg.xVars.rvArticulo = xVars.rvArticulo
			oDlg.xVars.rvDocX = xVars.rvDocX
			oDlg.WaitFrmPadre = True
			oDlg.Run(oFrmDlg)
			If oDlg.xVars.lOK Then
				If xVars.rvHstVentas Is Nothing Then
					oFrmDlg.getUds.EditValue = xVars.rvDocX.Uds
					oFrmDlg.getUdsRegalo.EditValue = xVars.rvDocX.UdsRegalo
				End If
			End If
		End If
	End If
End Sub
''' <summary>
''' Selects all text so a new entry replaces the old value. BeginInvoke defers the call until the
''' focus event has finished.
''' </summary>
Private Sub get_GotFocus(o As Object, e1 As RoutedEventArgs)
	Dispatcher.CurrentDispatcher.BeginInvoke(Sub() CType(o, TextEdit).SelectAll())
End Sub
''' <summary>
''' Rechecks the tariff after units change, and only for document lines. It runs when focus has
''' moved to the Save button or to another editor. Moving within getUds itself does not trigger it.
''' </summary>
Private Sub get_LostFocus(sender As Object, e As RoutedEventArgs)
	If xVars.rvHstVentas IsNot Nothing Then Return

	Dim lVerificar As Boolean = False
	Dim oCell As Object = Keyboard.FocusedElement
	If TypeOf (oCell) Is Button Then
		' Counting a move to Save lets the tariff check and its prompt happen before the save
		' click runs.
		lVerificar = CType(oCell, Button).Name.ToUpper = "BTNGUARDAR"
	Else
		Dim oEdt As TextEdit
		If TypeOf (oCell) Is TextEdit Then
			oEdt = CType(oCell, TextEdit)
		Else
			oEdt = CType(oCell, UIElement).TryFindParent(Of TextEdit)()
		End If
		lVerificar = (oEdt IsNot Nothing AndAlso oEdt.Name.ToUpper <> "GETUDS")
	End If
	If lVerificar Then
		' The customer's line discount, the current per-unit discount and the current gift units
		' are passed into GetPrecioTarifa with the new unit count. They are compared with the
		' editors afterwards. The exception tariff is used only for net-version sales.
		Dim nActDtoL As Decimal = xVars.rvDocX.Docs.Clientes.DtoLinea
		Dim nActDtoEurosXUd As Decimal = CDec(oFrmDlg.getDtoXUnidad.EditValue)
		Dim nActUds As Decimal = CDec(oFrmDlg.getUdsRegalo.EditValue)
		Dim lPrecioGold As Boolean = False
		Dim nPrecioGold As Decimal = VarsGloblales.oApoyo.GetPrecioTarifa(xVars.rvArticulo, CDec(oFrmDlg.getUds.EditValue), xVars.rvDocX.Docs.ID_TarifaOrigen, If(xAppVars.IsVersionNet AndAlso Not xVars.lCompra, xVars.rvDocX.Docs.ID_TarifaExcepciones, 0), xVars.rvDocX.Docs.Fecha, nActDtoL, lPrecioGold, nActUds, nActDtoEurosXUd)
		' Any change in price, discount, gift units or per-unit discount triggers the prompt. If
		' all four match, nothing happens.
		If nPrecioGold <> CDec(oFrmDlg.getPrecio.EditValue) OrElse nActDtoL <> CDec(oFrmDlg.getDto.EditValue) OrElse nActUds <> CDec(oFrmDlg.getUdsRegalo.EditValue) OrElse nActDtoEurosXUd <> CDec(oFrmDlg.getDtoXUnidad.EditValue) Then
			Dim nDecimales As Integer = If(xVars.lCompra, xVars.rvArticulo.Familias.DecPrecioCompras, xVars.rvArticulo.Familias.DecPrecioVentas)
			' Placeholders {6} and {7} appear only in the net version; in other versions the extra
			' arguments are unused. Discounts and gift units are shown with 0 decimals, and prices
			' with the family's price decimals.
			Dim cMsg As String = String.Format("Van a cambiar las condiciones:" & vbNewLine &
											   " * Precio: Antes {0} - Ahora {1}" & vbNewLine &
											   " * % Dto. linea: Antes {2} - Ahora {3}" & vbNewLine &
											   " * Uds. regalo: Antes {4} - Ahora {5}" & vbNewLine &
											   If(xAppVars.IsVersionNet, " * Imp. dto. X ud.: Antes {6} - Ahora {7}" & vbNewLine, "") &
											   "¿Desea actualizarlas?",
											   RutNumeros.QuitarCeros(CDec(oFrmDlg.getPrecio.EditValue), nDecimales), RutNumeros.QuitarCeros(nPrecioGold, nDecimales),
											   RutNumeros.QuitarCeros(CDec(oFrmDlg.getDto.EditValue), 0), RutNumeros.QuitarCeros(nActDtoL, 0),
											   RutNumeros.QuitarCeros(CDec(oFrmDlg.getUdsRegalo.EditValue), 0), RutNumeros.QuitarCeros(nActUds, 0),
											   RutNumeros.QuitarCeros(CDec(oFrmDlg.getDtoXUnidad.EditValue), 0), RutNumeros.QuitarCeros(nActDtoEurosXUd, 0))
			Dim bRes As Boolean = True
			Dim oFrm As New FrmMessage
			With oFrm
				.TipoMensaje = FrmMessage.eTipoMensaje.Question
				.Mensaje = cMsg
				.TextoBotonOK = "Sí"
				.TextoBotonCancel = "No"
				.Activate()
				.ShowDialog()
				bRes = .Resultado
			End With
			' Answering No keeps the typed values and leaves nPrecioTarifa unchanged.
			If Not bRes Then Return
			' lValidating is False here, so each assignment also runs gets_EditValueChanged. The
			' final CalcularImporteLinea revalues the line with all four new values. nPrecioTarifa
			' becomes the floor checked on save.
			oFrmDlg.getPrecio.EditValue = nPrecioGold
			oFrmDlg.getDto.EditValue = nActDtoL
			oFrmDlg.getUdsRegalo.EditValue = nActUds
			oFrmDlg.getDtoXUnidad.EditValue = nActDtoEurosXUd
			xVars.nPrecioTarifa = nPrecioGold
			CalcularImporteLinea()
		End If
	End If
End Sub
Public Sub GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByVal eClick As EvnevioCtls.VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
End Sub
Public Sub PostValidacionControles(ByRef e As ClasesBase.ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
End Sub
#Region "Botones"
''' <summary>
''' Buttons are told apart by OriginalSource, except for the delete button, which is matched on
''' Source.
''' </summary>
Private Sub Botones_Click(ByVal sender As Object, e As RoutedEventArgs)
	If e.OriginalSource Is oFrmDlg.btnSalir Then

		xVars.lOK = False
		'Evento de salir
		oFrmDlg.Close()
		oFrmPadre.EndWait()
	ElseIf e.Source Is oFrmDlg.btnEliminarLinea Then
		' lOK and lEliminar are set before the database work, so the caller sees a deletion even
		' though the dialog closes here.
		xVars.lOK = True
		xVars.lEliminar = True

		Dim oDL As New cDataList
		Dim oDocX As New DocsXSQL
		' With packaging handling on and an article that has a packaging article, one DELETE also
		' removes the packaging lines linked to this line through ID_DocsX with the Envase flag
		' set.
		If lGestionEnvases AndAlso xVars.rvDocX.Articulos.ID_ArticuloEnvase.IsNotEmpty Then
			oDocX.DELETE(oDocX.O(oDocX.Y(oDocX.Flags.BIT_ACTIVO(cEnums.eDocsX_Flags.Envase), oDocX.ID_DocsX.IGUAL(xVars.rvDocX.evnevioID)), oDocX.evnevioID.IGUAL(xVars.rvDocX.evnevioID)))
		Else
			oDocX.DELETE(oDocX.evnevioID.IGUAL(xVars.rvDocX.evnevioID))
		End If
		oDL.AddUpdate(oDocX.ReturnMe)

		' Lot rows of the line are queued in the same cDataList, so every delete runs in one
		' Execute.
		If xVars.lStockEspecial Then
			Dim oDocXS As New DocsXStockSQL
			oDocXS.DELETE(oDocXS.ID_DocsX.IGUAL(xVars.rvDocX.evnevioID))
			oDL.AddUpdate(oDocXS.ReturnMe)
		End If

		oDL.Execute()

		If xVars.lEditable Then VarsGloblales.oApoyo.ShowMessage("Operación completada", FrmMessage.eTipoMensaje.Info)

		'Evento de salir
		oFrmDlg.Close()
		oFrmPadre.EndWait()

	ElseIf e.OriginalSource Is oFrmDlg.btnGuardar Then
		' Checks run in order, and the first failure shows a message and keeps the dialog open.
		' For example, units 5 with gift 6 fails the "units below gift" rule, and units -2 with
		' gift 1 fails the "gift must be zero" rule.
		If CDec(oFrmDlg.getUds.EditValue) = 0 Then
			VarsGloblales.oApoyo.ShowMessage("Debe incluirse al menos una unidad", FrmMessage.eTipoMensaje.Error)
		ElseIf CDec(oFrmDlg.getDto.EditValue) > 100 Then
			VarsGloblales.oApoyo.ShowMessage("El descuento no puede ser mayor que 100", FrmMessage.eTipoMensaje.Error)
		ElseIf CDec(oFrmDlg.getUds.EditValue) < 0 AndAlso CDec(oFrmDlg.getUdsRegalo.EditValue) > 0 Then
			VarsGloblales.oApoyo.ShowMessage("Las unidades de regalo deben ser cero.", FrmMessage.eTipoMensaje.Error)
		ElseIf CDec(oFrmDlg.getUdsRegalo.EditValue) > 0 AndAlso CDec(oFrmDlg.getUds.EditValue) < CDec(oFrmDlg.getUdsRegalo.EditValue) Then
			VarsGloblales.oApoyo.ShowMessage("Las unidades no pueden ser menos que las unidades de regalo.", FrmMessage.eTipoMensaje.Error)
		ElseIf (CDec(oFrmDlg.getUds.EditValue) > 0 AndAlso CDec(oFrmDlg.sayImporteLineaSI.EditValue) < 0) OrElse (CDec(oFrmDlg.getUds.EditValue) < 0 AndAlso CDec(oFrmDlg.sayImporteLineaSI.EditValue) > 0) Then
			VarsGloblales.oApoyo.ShowMessage("El importe de descuento es mayor que el importe de la línea", FrmMessage.eTipoMensaje.Error)
		Else
			Dim nPrecio As Decimal = CDec(oFrmDlg.getPrecio.EditValue)

			' Only positive prices are checked against nPrecioTarifa, so a zero price is accepted
			' even when lowering sales is forbidden.
			If lNoPermitirBajarVentas AndAlso nPrecio > 0 AndAlso nPrecio < xVars.nPrecioTarifa Then
				VarsGloblales.oApoyo.ShowMessage("El precio no puede ser inferior a la tarifa (" & Redondear(xVars.nPrecioTarifa, If(xVars.lCompra, xVars.rvArticulo.Familias.DecPrecioCompras, xVars.rvArticulo.Familias.DecPrecioVentas)) & "€)", FrmMessage.eTipoMensaje.Error)
			Else
				xVars.rvDocX.Precio = CDec(oFrmDlg.getPrecio.EditValue)

				' Document line path: the editor values are copied into rvDocX and written to
				' DocsX. Auxiliary units and per-unit discount are included only when their
				' features are on.
				If xVars.rvHstVentas Is Nothing Then
					Dim udDoc As New DocsXSQL
					With xVars.rvDocX
						.Precio = CDec(oFrmDlg.getPrecio.EditValue)
						.Uds = CDec(oFrmDlg.getUds.EditValue)
						.UdsRegalo = CDec(oFrmDlg.getUdsRegalo.EditValue)
						.DtoLinea = CDec(oFrmDlg.getDto.EditValue)
						.Comentario = CStr(oFrmDlg.getComentarioLinea.EditValue)
						If lGestionUdsAux Then .UdsAuxiliares = CDec(oFrmDlg.getUdsAuxiliares.EditValue)
						If lGestionDtoXUnidad Then .DtoEurosXUd = CDec(oFrmDlg.getDtoXUnidad.EditValue)
					End With
					udDoc.UPDATE(udDoc.Precio.SET_VALUE(xVars.rvDocX.Precio), udDoc.Uds.SET_VALUE(xVars.rvDocX.Uds), udDoc.UdsRegalo.SET_VALUE(xVars.rvDocX.UdsRegalo), udDoc.DtoLinea.SET_VALUE(xVars.rvDocX.DtoLinea), udDoc.Comentario.SET_VALUE(xVars.rvDocX.Comentario))
					If lGestionUdsAux Then udDoc.UPDATE(udDoc.UdsAuxiliares.SET_VALUE(xVars.rvDocX.UdsAuxiliares))
					If lGestionDtoXUnidad Then udDoc.UPDATE(udDoc.DtoEurosXUd.SET_VALUE(xVars.rvDocX.DtoEurosXUd))
					' evnevioID 0 means the line is not stored yet. It is inserted, and the new ID
					' is kept so the lot rows below can reference it. Cost is taken from the
					' article at insert time.
					If xVars.rvDocX.evnevioID = 0 Then
						xVars.rvDocX.evnevioID = udDoc.INSERT_EXECUTE(udDoc.ID_Docs.SET_VALUE(xVars.rvDocX.ID_Docs), udDoc.ID_Articulo.SET_VALUE(xVars.rvDocX.ID_Articulo), udDoc.Coste.SET_VALUE(xVars.rvArticulo.Coste), udDoc.PorcentajeIVA.SET_VALUE(xVars.rvDocX.PorcentajeIVA), udDoc.PorcentajeRE.SET_VALUE(xVars.rvDocX.PorcentajeRE))
					Else
						udDoc.WHERE(udDoc.evnevioID.IGUAL(xVars.rvDocX.evnevioID))
						udDoc.ExecuteUpdate()
						' On update, packaging lines linked to this line (Envase flag set) get the
						' same units and gift units as the main line.
						If lGestionEnvases AndAlso xVars.rvDocX.Articulos.ID_ArticuloEnvase.IsNotEmpty Then
							udDoc.UPDATE(udDoc.Uds.SET_VALUE(xVars.rvDocX.Uds), udDoc.UdsRegalo.SET_VALUE(xVars.rvDocX.UdsRegalo))
							udDoc.WHERE(udDoc.Flags.BITS_ACTIVOS(cEnums.eDocsX_Flags.Envase), udDoc.ID_DocsX.IGUAL(xVars.rvDocX.evnevioID))
							udDoc.ExecuteUpdate()
						End If
					End If
					' Lot rows are replaced as a whole: delete, then reinsert from
					' rvDocX.DocsXStock in one Execute. This must follow the insert so evnevioID is
					' set.
					If xVars.lStockEspecial Then
						Dim oDL As New cDataList
						Dim oDocXS As New DocsXStockSQL
						oDocXS.DELETE(oDocXS.ID_DocsX.IGUAL(xVars.rvDocX.evnevioID))
						oDL.AddUpdate(oDocXS.ReturnMe)

						For Each rvDocXS As DocsXStockRow In xVars.rvDocX.DocsXStock
							oDocXS.INSERT(oDocXS.ID_DocsX.SET_VALUE(xVars.rvDocX.evnevioID), oDocXS.Lote.SET_VALUE(rvDocXS.Lote), oDocXS.Caducidad.SET_VALUE(rvDocXS.Caducidad), oDocXS.Uds.SET_VALUE(rvDocXS.Uds), oDocXS.UdsRegalo.SET_VALUE(rvDocXS.UdsRegalo))
							oDL.AddUpdate(oDocXS.ReturnMe)
						Next
						oDL.Execute()
					End If
				Else
					' Sold line path: only the in-memory history row changes and nothing is
					' written here. The comment is not copied, and the caller reads the row after
					' lOK.
					With xVars.rvHstVentas
						.Precio = CDec(oFrmDlg.getPrecio.EditValue)
						.Uds = CDec(oFrmDlg.getUds.EditValue)
						.UdsRegalo = CDec(oFrmDlg.getUdsRegalo.EditValue)
						.DtoLinea = CDec(oFrmDlg.getDto.EditValue)
						If lGestionUdsAux Then .UdsAuxiliares = CDec(oFrmDlg.getUdsAuxiliares.EditValue)
						If lGestionDtoXUnidad Then .DtoEurosXUd = CDec(oFrmDlg.getDtoXUnidad.EditValue)
					End With
				End If

				xVars.lOK = True
				If xVars.lEditable Then VarsGloblales.oApoyo.ShowMessage("Operación completada", FrmMessage.eTipoMensaje.Info)

				'Evento de salir
				oFrmDlg.Close()
				oFrmPadre.EndWait()
			End If
		End If
	ElseIf e.OriginalSource Is oFrmDlg.btnRefreshStock Then
		' Tries a cStock(True) connection first and falls back to cStock(False). Only when one
		' connects is the article's stock refreshed and redisplayed.
		Dim oStock As New cStock(True)
		If Not oStock.IsConnected Then oStock = New cStock(False)
		If oStock.IsConnected Then
			oStock.ActualizarStock(xVars.rvArticulo)
			UpdateStock()
		Else
			VarsGloblales.oApoyo.ShowMessage("No se pudo conectar con el servidor", FrmMessage.eTipoMensaje.Error)
		End If
	ElseIf e.OriginalSource Is oFrmDlg.btnMargen Then
		' Switches the margin basis between sale price and cost, then recomputes the shown
		' percentage from the current amounts.
		lMargenSobrePrecioVenta = Not lMargenSobrePrecioVenta
		ActualizarMargen()

	End If
End Sub
#End Region 'Botones

' Validamos los controles según el evento
Public Sub ValidarControles(ByVal oControl As EvnevioCtls.IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As EvnevioCtls.ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
End Sub

#End Region 'IClaseDIalog


#Region "Metodos Privados"

Private lValidating As Boolean = False

''' <summary>
''' Cost is unit cost × all units, gift units included, compared with the net line amount before
''' tax. GetMargenGanancia turns the two into a percentage on the selected basis.
''' </summary>
Private Sub ActualizarMargen()
	If lVerMargenesGanancia = False Then Return

	oFrmDlg.textoMargen.Text = getTextoMargen(lMargenSobrePrecioVenta)
	Dim nCoste As Decimal = xVars.rvArticulo.Coste * CDec(oFrmDlg.getUds.EditValue)
	Dim nImporteFinal As Decimal = CDec(oFrmDlg.sayImporteLineaSI.EditValue)

	Dim nPorcent As Decimal = VarsGloblales.oApoyo.GetMargenGanancia(nCoste, nImporteFinal, lMargenSobrePrecioVenta)
	oFrmDlg.getMargen.EditValue = nPorcent
End Sub


''' <summary>
''' Billed quantity is units minus gift units, e.g. 3 units with 1 gift values 2. The per-unit euro
''' discount comes from CalcularDtoEuros. The net amount goes to sayImporteLineaSI and the amount
''' with tax to sayImporteLinea, and then the margin is refreshed from the new net amount.
''' </summary>
Private Sub CalcularImporteLinea()
	With oFrmDlg
		Dim nImporteLinea As Decimal = VarsGloblales.oApoyo.ValorarLineadoc( False, CDec(.getPrecio.EditValue), CDec(.getUds.EditValue) - CDec(.getUdsRegalo.EditValue), CDec(.getDto.EditValue), 0, 0, 0, 0, 0, 0, xVars.lCompra, xVars.nIVA, xVars.nRE, CalcularDtoEuros())
		.sayImporteLineaSI.EditValue = nImporteLinea
		.sayImporteLinea.EditValue = RutPrecios.AplicarIVA(nImporteLinea, xVars.nIVA, xVars.nRE)
        ActualizarMargen()
    End With
End Sub

''' <summary>
''' Billed units × per-unit discount. For example, 5 units, 1 gift and 0.5 each gives 4 × 0.5 = 2.
''' The result is 0 when the feature is off or the discount is zero.
''' </summary>
Private Function CalcularDtoEuros() As Decimal
	Dim nReturn As Decimal = 0
	If lGestionDtoXUnidad AndAlso CDec(oFrmDlg.getDtoXUnidad.EditValue) <> 0 Then nReturn = (CDec(oFrmDlg.getUds.EditValue) - CDec(oFrmDlg.getUdsRegalo.EditValue)) * CDec(oFrmDlg.getDtoXUnidad.EditValue)
	Return nReturn
End Function

''' <summary>
''' Each case derives the other fields from the edited one. lValidating stops those derived
''' assignments from re-entering this handler, so, for example, aux units → units does not loop back
''' to units → aux units.
''' </summary>
Private Sub gets_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
	If lValidating Then Return
	lValidating = True
	With oFrmDlg
		Dim oCell As TextEdit = CType(sender, TextEdit)
		Select Case oCell.Name.ToUpper
			Case "GETPRECIO"
				If xVars.rvHstVentas IsNot Nothing Then
					' lCerradoAbriendo starts True, so the price with tax is recomputed from the
					' price in the editor, using nIVA/nRE for sold lines and the line's own rates
					' otherwise.
					.getPrecioIVA.EditValue = Redondear(If(lCerradoAbriendo, CDec(.getPrecio.EditValue), xVars.rvHstVentas.Precio) * (1 + (((xVars.nIVA + xVars.nRE) / 100))), xAppVars.nDecimalesPrecioIVA)
				Else
					.getPrecioIVA.EditValue = Redondear(If(lCerradoAbriendo, CDec(.getPrecio.EditValue), xVars.rvDocX.Precio) * (1 + (((xVars.rvDocX.PorcentajeIVA + xVars.rvDocX.PorcentajeRE) / 100))), xAppVars.nDecimalesPrecioIVA)
				End If
				CalcularImporteLinea()
			Case "GETUDSAUXILIARES"
				Dim nUdsAux As Decimal = CDec(.getUdsAuxiliares.EditValue)
				If nUdsAux <> 0 Then
					' Aux units × ratio sets the units, e.g. 2 × 12 = 24. A zero value is ignored,
					' so clearing the field leaves the units as they are.
					.getUds.EditValue = nUdsAux * xVars.rvArticulo.RelacionUdsAux
					CalcularImporteLinea()
				End If
			Case "GETPRECIOIVA"
				Dim nDecimales As Integer = If(xVars.lCompra, xVars.rvArticulo.Familias.DecPrecioCompras, xVars.rvArticulo.Familias.DecPrecioVentas)
				' Removes tax using the family's price decimals, the inverse of the price-with-tax
				' rounding.
				.getPrecio.EditValue = RutPrecios.QuitarIVA(CDec(e.NewValue), xVars.nIVA, xVars.nRE, nDecimales)
				CalcularImporteLinea()
			Case "GETUDS"
				' Units / ratio fills the auxiliary units, only for articles with
				' EscandoSoloPrimeraUd. For example, 6 units with ratio 4 gives 1.5.
				If lGestionUdsAux AndAlso xVars.rvArticulo.RelacionUdsAux <> 0 AndAlso (xVars.rvArticulo.Opciones And cEnums.eArticulos_Opciones.EscandoSoloPrimeraUd) > 0 Then
					Dim nDecimales As Integer = If(xVars.lCompra, xVars.rvArticulo.Familias.DecPrecioCompras, xVars.rvArticulo.Familias.DecPrecioVentas)
					.getUdsAuxiliares.EditValue = Redondear(CDec(.getUds.EditValue) / xVars.rvArticulo.RelacionUdsAux, nDecimales)
				End If
				CalcularImporteLinea()
			Case "GETUDSREGALO", "GETDTO", "GETDTOXUNIDAD"
				CalcularImporteLinea()
			' Works back from a typed margin to a price. On the sale-price basis, final = cost ×
			' 100 / (100 − m), e.g. cost 60 at 40% gives 100. At 100% it falls back to the cost to
			' avoid dividing by zero. On the cost basis, final = cost × (1 + m / 100), e.g. 60 at
			' 50% gives 90.
			Case "GETMARGEN"
				With oFrmDlg
					Dim nCoste As Decimal = xVars.rvArticulo.Coste * CDec(.getUds.EditValue)
					If nCoste > 0 AndAlso Not lNoPermitirBajarVentas Then
						Dim nImporteFinal As Decimal
						If lMargenSobrePrecioVenta Then
							If CDec(.getMargen.EditValue) <> 100 Then
								nImporteFinal = Redondear(nCoste * 100 / (100 - CDec(.getMargen.EditValue)), xAppVars.nDecimalesDivisa)
							Else
                                nImporteFinal = Redondear(nCoste, xAppVars.nDecimalesDivisa)
                            End If
                        Else
							nImporteFinal = Redondear(nCoste * (1 + CDec(.getMargen.EditValue) / 100), xAppVars.nDecimalesDivisa)
						End If

						' Price = (final + per-unit discount total) / ((units − gift) × (1 − dto /
						' 100)). For example, 100 over 2 units with 20% off gives 100 / 1.6 =
						' 62.5. The amounts are set to the target directly instead of being
						' revalued, and a zero divisor leaves the price unchanged.
						Dim nDto As Decimal = (100 - CDec(.getDto.EditValue)) / 100
						Dim nDivisor As Decimal = (CDec(.getUds.EditValue) - CDec(.getUdsRegalo.EditValue)) * nDto
						If nDivisor <> 0 Then
							Dim nPrecioVenta As Decimal = Redondear((nImporteFinal + CalcularDtoEuros()) / nDivisor, xVars.rvArticulo.Familias.DecPrecioVentas)
							.getPrecio.EditValue = nPrecioVenta
							.getPrecioIVA.EditValue = Redondear(nPrecioVenta * (1 + ((xVars.nIVA + xVars.nRE) / 100)), xAppVars.nDecimalesPrecioIVA)
							.sayImporteLineaSI.EditValue = nImporteFinal
							.sayImporteLinea.EditValue = RutPrecios.AplicarIVA(nImporteFinal, xVars.nIVA, xVars.nRE)
						End If
					End If
				End With
		End Select
	End With
	lValidating = False
End Sub

''' <summary>
''' Returns the short label of the current margin basis shown next to the margin.
''' </summary>
Private Function getTextoMargen(lMargenSobrePrecioVenta As Boolean) As String
	Dim cTexto As String = ""

	If lMargenSobrePrecioVenta Then
		cTexto = "M.S.P."
	Else
		cTexto = "M.S.C."
	End If

	Return cTexto
End Function

#End Region 'Metodos Privados

''' <summary>
''' Releases the parent's wait state whenever the dialog closes, including closes that do not come
''' from the dialog's buttons. It is skipped when Run got no parent.
''' </summary>
Protected Overrides Sub ClosingDlg(e As VWindowBase.ClosingEventArgs)
	If oFrmPadre IsNot Nothing Then oFrmPadre.EndWait()
End Sub
End Class
