' Resolves the text typed into a VCget or VCflt control, or a request made from a window, against
' a row list, and picks a row automatically or asks the user through a popup. The Init overloads
' store the control, the SQL, the field names and the flags, and AddColumn registers the popup
' columns; Init must run before Run. Run reloads tvDatos from the SQL when there is one and tries
' shortcuts first: empty text, an exact name match, a single selectable row or a known ID.
' Otherwise it opens a MultiSelectGridPopup in list mode or a PopupList, then writes the chosen
' row back to the control and to the optional ValidationHandler. AplicarFiltro is handed to the
' PopupList as its filter callback and sets lFiltroAplicado, which Run reads afterwards to restore
' the grid filter. HaCambiado compares the list filter with the value saved by Init.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Media
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioDialogs
Imports EvnevioCtls.VCdataGridHeader.ControlTypes

Public Class cValidCombo
	Implements IDisposable

#Region "Dispose"

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Members are disposed once, and only on the Dispose() path; the callback is cleared and the
	''' flag set on every call, so repeated calls are harmless.
	''' </summary>
	Protected Overridable Sub Dispose(lDisposing As Boolean)
		If Not lDisposed Then
			If lDisposing Then
				Sistema.DisposeAllMembersOfClass(Me)
			End If
		End If
		OnAceptarComboMultiSelect = Nothing
		lDisposed = True
	End Sub


#End Region


	''' <summary>
	''' Option flags read by Run; Init sets nSelectRow to -1 and Run stores the final selected index
	''' in it.
	''' </summary>
	Public xVars As sVars

	Private oControlGet             As VCget
	Private oControlFlt             As VCflt
	Private oFElement               As FrameworkElement
	Private oFrm                    As VWindowBase

	''' <summary>
	''' Keyed by field name, so adding the same column name twice throws from Dictionary.Add.
	''' </summary>
	Private ReadOnly dicColumns     As New Dictionary(Of String, sColumns)

	Private cSQLSelect              As String
	Private lForzarLista            As Boolean
	Private lUsarID                 As Boolean
	Private lBuscarPorNombre        As Boolean

	Private cFieldGet               As String
	Private cFieldID                As String

	Public oDataSource              As Data.DataSourceBase
	Public drDatos                  As DataRow
	Public rvDatos                  As cRowBase
	Public tvDatos                  As IDatosList


	''' <summary>
	''' Rows collected by an accepted list-mode run on a plain VCget when ModoListaReturnRows is on;
	''' the list is replaced on each accepted run.
	''' </summary>
	Public tvDatosSeleccionados     As DatosList(Of cRowBase)

	''' <summary>
	''' Set by AplicarFiltro when the popup installs a text filter, and read by Run to restore the
	''' unfiltered grid afterwards.
	''' </summary>
	Private lFiltroAplicado         As Boolean

	Private lDisposed As Boolean = False

	''' <summary>
	''' Saved by Init for a VCflt in list mode; HaCambiado compares the current FiltroLista against
	''' it.
	''' </summary>
	Private cOldFiltroLista As String

	Private imgLock As ImageSource

	Public Property ColumnaEnabled As String = ""

	Public Property ColumnaListaTextoMultiSelect As String = ""

	Public Property CellStyle As Style

	Public Property Position As PopupList.ePositions

	Public Property Modolista As Boolean = False
	''' <summary>
	''' Setting this also sets Modolista to the same value, so turning it on forces list mode and
	''' turning it off leaves list mode off.
	''' </summary>
	Public Property ModoListaReturnRows As Boolean
		Get
			Return _ModoListaReturnRows
		End Get
		Set(value As Boolean)
			_ModoListaReturnRows = value
			Modolista = value
		End Set
	End Property

	Public Structure sVars
		Public cMsgFichaNoEncontrada As String
		Public lAltCombo As Boolean
		Public lGrande As Boolean
		Public lOcultarMensaje As Boolean
		Public lGestionarActivo As Boolean
		Public nSelectRow As Integer
		Public lMostrarColumnaLocked As Boolean
		Public ItemBackgroundSelection As VCdataGridBase.ItemBackgroundSelectionEventHandler
	End Structure

	Public Structure sColumns
		Public cHeader As String
		Public nAncho As Integer
		Public nTipoControl As VCdataGridHeader.ControlTypes
		Public cMascara As String
		Public lFillColumn As Boolean
	End Structure


	Public Property UserCancel As Boolean

	Public Property NingunaSeleccionable As Boolean

	''' <summary>
	''' Filled only when every row is disabled and the list holds exactly one row, just before Run
	''' returns False.
	''' </summary>
	Public Property ValorFldActivo As cFichaDBBase.eDBStatus

	Public Property DataRowNoSeleccionable As DataRow

	Public Property RowBaseNoSeleccionable As cRowBase

	''' <summary>
	''' Especifica la lista de filas seleccionadas, y el IDatosList de la lista.
	''' </summary>
	Public Property OnAceptarComboMultiSelect As Action(Of List(Of Integer), Data.DataSourceBase)

	''' <summary>
	''' Empty row type used as the type argument of the non-generic Run, satisfying the New and
	''' cRowBase constraints.
	''' </summary>
	Private Class VaciaRow
		Inherits cRowBase
	End Class

	''' <summary>
	''' Stores the control as a VCget (plus VCflt when it is one) or as a window; any other element
	''' is kept only in oFElement. Position 0 means Run places the popup automatically.
	''' </summary>
	Public Sub Init(oControl As FrameworkElement, cSQL As String, lForzar As Boolean, cCampoGet As String, cCampoID As String, UsarID As Boolean, BuscarPorNombre As Boolean)
		oFElement = oControl
		Position = 0

		If TypeOf oControl Is VCget Then
			oControlGet = CType(oControl, VCget)
			oControlFlt = TryCast(oControl, VCflt)
		ElseIf TypeOf oControl Is VWindowBase Then
			oFrm = CType(oControl, VWindowBase)
		End If

		cSQLSelect = cSQL
		lForzarLista = lForzar
		cFieldGet = cCampoGet
		cFieldID = cCampoID
		lUsarID = UsarID

		tvDatosSeleccionados = New DatosList(Of cRowBase)

		imgLock = StockImages.GetImageSource(StockImages.Misc.Lock)

		xVars.nSelectRow = -1

		lBuscarPorNombre = BuscarPorNombre

		' For a VCflt, list mode follows the filter type in effect at Init time, and the current
		' list filter is saved for HaCambiado.
		If TypeOf oControl Is VCflt Then
			Dim oFlt = CType(oControl, VCflt)
			Modolista = oFlt.TipoFiltroAplicado = VCflt.eTipoFiltro.Lista
			If Modolista Then
				cOldFiltroLista = oFlt.FiltroLista
			End If
		End If
	End Sub

	''' <param name="cNombre">Campo a utilizar para rellenar el control del formulario con el valor seleccionado por el usuario.</param>
	Public Sub Init(oControl As FrameworkElement, cSQL As String, lForzar As Boolean, cNombre As String)
		Init(oControl, cSQL, lForzar, cNombre, "evnevioID", True, True)
	End Sub


	Public Sub Init(oControl As FrameworkElement, cSQL As String, lForzar As Boolean)
		Init(oControl, cSQL, lForzar, "Nombre", "evnevioID", True, True)
	End Sub

	Public Sub Init(oControl As FrameworkElement, tvDatosList As IDatosList, cSQL As String, lForzar As Boolean, cCampoGet As String, cCampoID As String, lUsarCampoID As Boolean, lHacerBusquedaPorNombre As Boolean)
		Init(oControl, cSQL, lForzar, cCampoGet, cCampoID, lUsarCampoID, lHacerBusquedaPorNombre)
		tvDatos = tvDatosList
	End Sub

	''' <param name="cNombre">Campo a utilizar para rellenar el control del formulario con el valor seleccionado por el usuario.</param>
	Public Sub Init(oControl As FrameworkElement, tvDatosList As IDatosList, cSQL As String, lForzar As Boolean, cNombre As String)
		Init(oControl, tvDatosList, cSQL, lForzar, cNombre, "evnevioID", True, True)
	End Sub

	Public Sub Init(oControl As FrameworkElement, tvDatosList As IDatosList, cSQL As String, lForzar As Boolean)
		Init(oControl, tvDatosList, cSQL, lForzar, "Nombre", "evnevioID", True, True)
	End Sub

	''' <summary>
	''' With an empty SQL, Run never reloads tvDatos, and name search is off, so the supplied list
	''' is used as given.
	''' </summary>
	Public Sub InitFromList(oControl As FrameworkElement, tvDatosList As IDatosList, lForzar As Boolean, cNombre As String, Optional cCampoID As String = "evnevioID", Optional lUsarCampoID As Boolean = True)
		Init(oControl, "", lForzar, cNombre, cCampoID, lUsarCampoID, False)
		tvDatos = tvDatosList
	End Sub

	''' <summary> 
	''' Si no se especifica la anchura, se optimizará el tamaño teniendo en cuenta los datos
	''' y el texto de la columna.
	''' </summary>
	''' <param name="cName">Nombre de la columna / Campo de datos.</param>
	''' <param name="cHeader">Texto a mostrar en la cabecera.</param>
	''' <param name="cMascara">Máscara del dato de la columna.</param>
	Public Sub AddColumn(cName As String, cHeader As String, cMascara As String, nAncho As Integer, Optional nTipoControl As VCdataGridHeader.ControlTypes = 0, Optional lFillColumn As Boolean = False)
		' Toggle and combo label types are stored as LabelText for popup columns.
		If nTipoControl.InList(LabelBotonToggle, LabelBotonCombo) Then
			nTipoControl = LabelText
		End If
		dicColumns.Add(cName, New sColumns With {
		.cHeader = cHeader,
		.nAncho = nAncho,
		.nTipoControl = nTipoControl,
		.cMascara = cMascara,
		.lFillColumn = lFillColumn
		})
	End Sub

	''' <summary>
	''' T only matters in list mode, where tvDatos is cast to DatosList(Of T); elsewhere VaciaRow
	''' just satisfies the constraints.
	''' </summary>
	Public Overloads Function Run(lActDatos As Boolean, Optional oDAV As ValidationHandler = Nothing, Optional lResetOriginalText As Boolean = True, Optional ByRef nSelectRow As Integer = -1) As Boolean
		Return Run(Of VaciaRow)(lActDatos, oDAV, lResetOriginalText, nSelectRow)
	End Function

	Private _ModoListaReturnRows As Boolean


	''' <summary>
	''' nSelectRow is in and out: on entry it is the row to highlight first in the popup; on exit it
	''' is the chosen index in tvDatos, or -1. Returns True when a row is resolved or a list
	''' selection is accepted.
	''' </summary>
	Public Overloads Function Run(Of T As {New, cRowBase})(lActDatos As Boolean, Optional oDAV As ValidationHandler = Nothing, Optional lResetOriginalText As Boolean = True, Optional ByRef nSelectRow As Integer = -1) As Boolean
		Dim nRowIniciado As Integer = nSelectRow

		nSelectRow = -1

		Dim cTextoGet As String = ""

		UserCancel = False

		' Empty text without a forced list clears the code and succeeds without loading any data.
		If oControlGet IsNot Nothing Then
			cTextoGet = oControlGet.GetStr
			If cTextoGet = "" AndAlso Not lForzarLista Then
				oControlGet.Codigo = 0
				Return True
			End If
		End If

		' The list is rebuilt from the SQL on every run, so it reflects current data.
		If cSQLSelect <> "" Then
			tvDatos.Init(cSQLSelect, False, False, Nothing, Nothing, Nothing, Nothing)
		End If

		' Name shortcut: only outside list mode, without IDs, with name search on and no forced
		' list. The first row whose cFieldGet equals the text exactly is returned without opening
		' a popup or writing back to the control.
		If Not Modolista AndAlso Not lUsarID Then
			If lBuscarPorNombre Then
				If Not lForzarLista Then
					For Each rv As cRowBase In tvDatos
						If CStr(rv.GetItem(cFieldGet)) = cTextoGet Then
							rvDatos = rv
							If oDAV IsNot Nothing Then
								oDAV.rvDatosValidCombo = rv
							End If

							Return True
						End If
					Next
				End If
			End If
		End If

		Dim nRows As Integer = tvDatos.Count
		Dim nRowsSelectable As Integer = nRows

		' Rows whose IsEnabled is 0 are not selectable, and ColumnaEnabled tells the popup grid to
		' disable them. Example: 3 rows with 2 disabled gives nRowsSelectable = 1.
		If nRows > 0 AndAlso xVars.lGestionarActivo Then
			For Each rv As cRowBase In tvDatos
				If CInt(rv.GetItem("IsEnabled")) = 0 Then
					nRowsSelectable -= 1
				End If
			Next
			ColumnaEnabled = "IsEnabled"
			If nRowsSelectable = 0 Then
				NingunaSeleccionable = True
				' A single disabled row is reported through ValorFldActivo and
				' RowBaseNoSeleccionable instead of being selected.
				If nRows = 1 AndAlso Not lForzarLista Then
					ValorFldActivo = CInt(CType(tvDatos(0), cRowBase).GetItem("Activo"))
					RowBaseNoSeleccionable = CType(tvDatos(0), cRowBase)
					Return False
				End If
			End If
		End If

		'Si nRows=0 nSelectRow<0.
		If nRows = 0 Then
			'ok
		ElseIf nRowsSelectable = 1 AndAlso Not Modolista AndAlso Not lForzarLista Then
			' Exactly one selectable row, outside list mode and without a forced list, is taken
			' without a popup. Example: 3 rows with only the third enabled gives nSelectRow = 2.
			If nRows = 1 Then
				nSelectRow = 0 'No es necesario comprobar si tiene el campo Activo porque sabemos que no ha entrado en el bucle de control de activos
			Else
				For Each rv As cRowBase In tvDatos
					If CInt(rv.GetItem("IsEnabled")) Then
						nSelectRow = tvDatos.IndexOf(rv)
						Exit For
					End If
				Next
			End If
		ElseIf nRows <= 1 AndAlso Not Modolista AndAlso Not lForzarLista Then
			'Solo el original.
		Else
			' Reached when rows exist and list mode or a forced list is on, or when two or more
			' rows exist and not exactly one of them is selectable.
			If Modolista Then        'Tratamiento de GET en modo Lista
				Dim cFiltro As String

				' The current selection is a comma-separated ID list, taken from the VCflt filter
				' or from the VCget "LISTA_IDs" tag, which is created empty on first use.
				If oControlFlt IsNot Nothing Then
					cFiltro = oControlFlt.FiltroLista
				Else
					If Not oControlGet.Tags.ContainsKey("LISTA_IDs") Then
						oControlGet.Tags.AddOrUpdate("LISTA_IDs", "")
						cFiltro = ""
					Else
						cFiltro = CStr(oControlGet.Tags("LISTA_IDs"))
					End If
				End If

				Dim oList As New MultiSelectGridPopup

				With oList
					.OnAceptar = OnAceptarComboMultiSelect

					For Each kvp In dicColumns
						.AddColumn(kvp.Key, kvp.Value.cHeader, kvp.Value.cMascara, kvp.Value.nAncho, kvp.Value.lFillColumn)
					Next

					.SetPosition(oControlGet, False)
					.InitDatosList(oControlGet, cFieldID)

					' A subquery filter is not an ID list, so the popup starts with nothing
					' selected.
					If cFiltro.StartsWith("@SUBQUERY") Then cFiltro = ""
					' After the popup, cFiltro is read as the accepted comma-separated ID list.
					Dim lAceptado As Boolean = .RunDatosList(Of T)(CType(tvDatos, DatosList(Of T)), cFiltro)

					If lAceptado Then
						If Not lResetOriginalText Then
							oControlGet.Internals.AutoResetOriginalText = False
						End If

						If oControlFlt IsNot Nothing Then     'Actualizamos el filtro en el VCflt, no en la cache.
							' The display text column defaults to cFieldGet when IDs are not used.
							' Each ID is looked up by cFieldID and the texts are joined; "3,7"
							' naming A and B gives ", A, B", and Substring(2) leaves "A, B". Empty
							' entries such as a trailing comma are skipped.
							If Not lUsarID AndAlso ColumnaListaTextoMultiSelect = "" Then
								ColumnaListaTextoMultiSelect = cFieldGet
							End If
							If ColumnaListaTextoMultiSelect <> "" Then
								Dim cTextoDatos As String = ""
								For Each nIdSeleccionado As String In cFiltro.Split(","c)
									If nIdSeleccionado = "" Then Continue For
									For Each rv As cRowBase In tvDatos
										If CInt(rv.GetItem(cFieldID)) = CInt(nIdSeleccionado) Then
											cTextoDatos &= ", " & CStr(rv.GetItem(ColumnaListaTextoMultiSelect))
											Exit For
										End If
									Next
								Next
								If cTextoDatos = "" Then
									oControlFlt.FiltroListaAltText = ""
								Else
									oControlFlt.FiltroListaAltText = cTextoDatos.Substring(2)
								End If
							End If
							oControlFlt.FiltroLista = cFiltro
						Else
							' On a plain VCget, the selected rows are either collected for the
							' caller through oDAV, or their cFieldGet texts are joined into Valor;
							' IDs with no matching row are skipped.
							tvDatosSeleccionados = New DatosList(Of cRowBase)
							If Not ModoListaReturnRows Then
								oControlGet.Tags("LISTA_IDs") = cFiltro
							End If
							If cFiltro = "" Then
								oControlGet.Valor = ""
							Else
								Dim cTextoDatos As String = ""

								For Each nIdSeleccionado As String In cFiltro.Split(","c)
									For Each rv As cRowBase In tvDatos
										If CInt(rv.GetItem(cFieldID)) = CInt(nIdSeleccionado) Then
											If ModoListaReturnRows Then
												tvDatosSeleccionados.Add(rv)
											Else
												cTextoDatos &= ", " & CStr(rv.GetItem(cFieldGet))
											End If
											Exit For
										End If
									Next
								Next

								If ModoListaReturnRows Then
									If oDAV IsNot Nothing Then
										oDAV.tvDatosValidCombo = tvDatosSeleccionados
									End If
								Else
									If cTextoDatos = "" Then
										oControlGet.Valor = ""
									Else
										oControlGet.Valor = cTextoDatos.Substring(2)
									End If
								End If
							End If
						End If

						Return True
					Else
						Return False
					End If
				End With
			ElseIf lUsarID AndAlso Not lForzarLista AndAlso oControlGet IsNot Nothing AndAlso oControlGet.Codigo > 0 AndAlso oControlGet.GetStr <> "" Then
				' In ID mode, a positive code whose row also matches the current text is selected
				' without a popup.
				Dim rvFound = tvDatos.SelectRow(Function(rv) (CInt(rv.GetItem(cFieldID)) = oControlGet.Codigo) AndAlso (CStr(rv.GetItem(cFieldGet)) = oControlGet.GetStr), Nothing, Nothing)

				If rvFound IsNot Nothing Then
					nSelectRow = tvDatos.IndexOf(rvFound)
				End If
			End If

			If nSelectRow = -1 Then
				Dim nPosCursor As Integer

				If oControlGet Is Nothing Then
					nPosCursor = 0
				Else
					nPosCursor = oControlGet.SelectionStart
				End If

				' The popup filters on cFieldGet through AplicarFiltro and is shown even when the
				' list is short.
				Dim oLista As New PopupList
				With oLista
					.ColumnaFiltrable = cFieldGet
					.ShowAlways = True
					.Filter = AddressOf AplicarFiltro
					.BackgroundSelector = xVars.ItemBackgroundSelection
					.DataGrid.CellStyle = CellStyle
					' Large mode doubles the zoom and adds a cancel button only when a window was
					' given. Otherwise the zoom is taken from that window or from the element's
					' root window.
					If xVars.lGrande Then
						.WindowZoom = 2
						If oFrm Is Nothing Then
						Else
							.ShowCancelButton = True
						End If

					Else
						If oFElement Is Nothing OrElse TypeOf oFElement Is VWindowBase Then
							.WindowZoom = oFrm.WindowZoom
						Else
							.WindowZoom = oFElement.TryFindRoot(Of VWindowBase).WindowZoom
						End If
					End If

					' The optional lock column shows imgLock for each row whose VerIconoLocked is
					' True, computed per cell.
					If xVars.lMostrarColumnaLocked Then
						Dim oCol As New VCdataGridHeader
						With oCol
							.ColumnKey = "Lock"
							.Comportamiento = VCdataGridHeader.Comportamientos.Icono_Opcional
							.Binding = "@Locked"
							.Width = 16

							oLista.Columns.Add(oCol)

							oLista.AutoHandlers.DataGrid.CalcularCelda(Sub(sender, e)
							  If e.ColumnBinding = "Locked" Then
								  e.Result = If(e.GetData(Of Boolean)("VerIconoLocked"), imgLock, Nothing)
							  End If
							End Sub, oLista.DataGrid)
						End With
					End If

					For Each kvp In dicColumns
						Dim oCol As New VCdataGridHeader
						With oCol
							.Binding = kvp.Key
							' Dots and brackets are removed from the key, so "a.[b]" becomes
							' "a_b". Text columns get a fixed width only when the mask starts with
							' "C", and a negative width there means automatic (NaN).
							.ColumnKey = kvp.Key.Replace(".", "_").Replace("[", "").Replace("]", "")
							.Header = kvp.Value.cHeader
							If kvp.Value.nTipoControl <> LabelCurrency Then
								.HeaderStyle = VCdataGridHeader.HeaderStyles.Header
							End If
							Select Case kvp.Value.nTipoControl
								Case 0, LabelText, LabelBotonToggle
									.Mascara = kvp.Value.cMascara
									If kvp.Value.cMascara.StartsWith("C") Then
										.Width = If(kvp.Value.nAncho < 0, Double.NaN, kvp.Value.nAncho)
									End If
								Case Else
									If kvp.Value.nAncho >= 0 Then
										.Width = If(kvp.Value.nAncho < 0, Double.NaN, kvp.Value.nAncho)
									End If
							End Select
							.ControlType = kvp.Value.nTipoControl
							oLista.Columns.Add(oCol)
							If kvp.Value.lFillColumn Then
								oLista.DataGrid.FillColumn = kvp.Key
							End If
						End With
					Next

					If ColumnaEnabled <> "" Then
						.DataGrid.IsItemEnabledColumnKey = ColumnaEnabled
					End If

					' A single-column list clears the Grid zone flag of the data grid.
					If .Columns.Count = 1 Then
						.DataGrid.Zonas_Clear(VCdataGridBase.eFlagsZonas.Grid)
					End If

					' Position 0 places the popup below the element, at the bottom left of the
					' window, or against the VCget, which also receives lAltCombo. Any other value
					' positions it against the element or the window.
					If Position = 0 Then
						If oControlGet Is Nothing Then
							If oFElement IsNot Nothing AndAlso TypeOf oFElement IsNot VWindowBase Then
								.SetPosition(EvnevioDialogs.PopupList.ePositions.MarcoBottom, oFElement)
							Else
								.SetPosition(EvnevioDialogs.PopupList.ePositions.MarcoBottomLeft, oFrm)
							End If
						Else
							.SetPosition(oControlGet, xVars.lAltCombo)
						End If

					Else
						.SetPosition(Position, If(oFElement Is Nothing, oFrm, oFElement))
					End If

					' The row highlighted first is the caller's, otherwise the row matching the
					' code (ID mode), the OriginalText (DatosLista) or the current text.
					Dim nRowActual As Integer = If(nRowIniciado >= 0, nRowIniciado, -1)

					If nRowActual < 0 AndAlso Not Modolista AndAlso oControlGet IsNot Nothing Then
						If oControlGet.DatosLista IsNot Nothing OrElse lUsarID Then
							For Each rv As cRowBase In tvDatos
								If lUsarID Then
									If CInt(rv.GetItem(cFieldID)) = oControlGet.Codigo Then
										nRowActual = tvDatos.IndexOf(rv)
										Exit For
									End If
								Else
									If CStr(rv.GetItem(cFieldGet)) = oControlGet.OriginalText Then
										nRowActual = tvDatos.IndexOf(rv)
										Exit For
									End If
								End If
							Next
						Else
							For Each rv As cRowBase In tvDatos
								If CStr(rv.GetItem(cFieldGet)) = oControlGet.GetStr Then
									'Si no es lista, es el final de una cadena, y nos puede hacer daño (por ejemplo "292" -> "7292")
									nRowActual = tvDatos.IndexOf(rv)
									Exit For
								End If
							Next
						End If
					End If

					' The popup returns an index into VistaGrid, or a negative value on cancel; a
					' cancel restores the caret position.
					nSelectRow = .Run(tvDatos.VistaGrid, tvDatos.RowType, nRowActual)

					If nSelectRow < 0 Then
						UserCancel = True

						If oControlGet IsNot Nothing Then
							oControlGet.SelectionStart = nPosCursor
						End If
					Else
						If Not lResetOriginalText AndAlso oControlGet IsNot Nothing Then
							oControlGet.Internals.AutoResetOriginalText = False
						End If
					End If
				End With
			End If
		End If

		' On failure the grid filter is restored, and a balloon is shown unless the user
		' cancelled, messages are hidden, there is no VCget, or the control is being validated
		' indirectly.
		If nSelectRow < 0 Then
			If lFiltroAplicado Then
				tvDatos.ReponerFilterGrid(True, False)
			End If

			If Not UserCancel AndAlso Not xVars.lOcultarMensaje AndAlso oControlGet IsNot Nothing AndAlso Not oControlGet.IsBeingValidatedIndirectly Then
				Dim cMsg As String = If(
						xVars.cMsgFichaNoEncontrada <> "", xVars.cMsgFichaNoEncontrada,
						"<B>Ficha no encontrada</B>, sugerencias:<BR>- Para buscar por nº de ficha introduzca únicamente el número." & "<BR>- Para buscar por un texto incluido en la descripción introduzca" & "<BR>  2 asteriscos <B>**</B> y a continuación el texto.")
				Validacion.ShowBalloon(oControlGet.AsVCtxtCore, cMsg, "<FONT SIZE='14'><B>Validación de datos</B></FONT>", Nothing, Double.PositiveInfinity)
			End If

			Return False
		Else
			Dim rvFound As cRowBase

			' The index is mirrored into xVars so callers can read it after Run.
			xVars.nSelectRow = nSelectRow
			' The index returned by the popup points into VistaGrid, which may be filtered or
			' sorted, so the row is read from the view first. When the positions differ it is mapped
			' back to its position in tvDatos before callers see it.
			If tvDatos.VistaGrid.Count > 0 Then
				rvFound = CType(tvDatos.VistaGrid(nSelectRow), cRowBase)
				If tvDatos.IndexOf(rvFound) <> nSelectRow Then
					'Si se ha filtrado (o tan sólo se haya ordenado) nSelectRow no tendrá nada que ver con el original sin selección de grid, tendremos que buscar el índice directo.
					nSelectRow = tvDatos.IndexOf(rvFound)
					xVars.nSelectRow = nSelectRow
				End If
			Else
				rvFound = CType(tvDatos(nSelectRow), cRowBase)
			End If

			' The filter is restored only after the row was read from the filtered view.
			If lFiltroAplicado Then
				tvDatos.ReponerFilterGrid(True, False)
			End If

			rvDatos = rvFound
			If oDAV IsNot Nothing Then
				oDAV.rvDatosValidCombo = rvFound
			End If

			' Writes back only when asked to and only into a VCget.
			If lActDatos AndAlso oControlGet IsNot Nothing Then
				If Not lResetOriginalText Then
					oControlGet.Internals.AutoResetOriginalText = False
				End If
				' Without DatosLista, Valor gets the trimmed text and Codigo gets the ID when IDs
				' are used. With DatosLista, an integer-masked control whose display field is a
				' string gets the ID as both Codigo and Valor; otherwise SetValueForList receives
				' the ID.
				If oControlGet.DatosLista Is Nothing Then
					If cFieldGet <> "" Then
						'Hay errores que no se producirían si no se convierte a String antes. Ej SentenciaCRUD, suplido-nombre, pulsar ENTER sin nada, nombre+ENTER. Por la generación de SQL.
						oControlGet.Valor = CStr(rvFound.GetItem(cFieldGet)).Trim
					End If
					If lUsarID Then
						oControlGet.Codigo = CInt(rvFound.GetItem(cFieldID))
					End If
				Else
					If tvDatos Is Nothing Then
						If oControlGet.MaskInfo.IsInt32 AndAlso TypeOf drDatos(cFieldGet) Is String Then
							oControlGet.Codigo = CInt(drDatos(cFieldID))
							oControlGet.Valor = CInt(drDatos(cFieldID))
						Else
							oControlGet.SetValueForList(CInt(drDatos(cFieldID)), False)
						End If
					Else
						If oControlGet.MaskInfo.IsInt32 AndAlso TypeOf rvFound.GetItem(cFieldGet) Is String Then
							oControlGet.Codigo = CInt(rvFound.GetItem(cFieldID))
							oControlGet.Valor = CInt(rvFound.GetItem(cFieldID))
						Else
							oControlGet.SetValueForList(CInt(rvFound.GetItem(cFieldID)), False)
						End If
					End If
				End If
			End If

			Return True
		End If
	End Function

	''' <summary>
	''' A definitive clear restores the grid and resets the flag. Otherwise the previous filter is
	''' optionally removed, and non-empty text installs a case-insensitive contains test on
	''' cFieldGet, so "ana" matches "Mariana"; empty text adds no filter.
	''' </summary>
	Public Sub AplicarFiltro(oGrid As EvnevioDialogs.PopupList, cTextFiltered As String, lBorrarFiltroPrevio As Boolean, lBorrarDefinitivamente As Boolean)
		If lBorrarDefinitivamente Then
			tvDatos.ReponerFilterGrid(True, True)
			lFiltroAplicado = False
		Else
			If lBorrarFiltroPrevio Then
				tvDatos.ReponerFilterGrid(False, False)
			End If

			If cTextFiltered <> "" Then
				tvDatos.FilterGrid = Function(rv) CStr(rv.GetItem(cFieldGet)).IndexOf(cTextFiltered, 0, StringComparison.CurrentCultureIgnoreCase) >= 0
				lFiltroAplicado = True
			End If
		End If
	End Sub

	''' <summary>
	''' For a VCflt in list mode, a change is a FiltroLista that differs from the value saved by
	''' Init. Otherwise the control's own flags decide, so oControlGet must be set.
	''' </summary>
	Public Function HaCambiado() As Boolean
		If TypeOf oControlGet Is VCflt AndAlso Modolista AndAlso CType(oControlGet, VCflt).FiltroLista <> cOldFiltroLista Then
			Return True
		Else
			Return oControlGet.IsBeingValidatedIndirectly OrElse oControlGet.ValorHaCambiado
		End If
	End Function
End Class
