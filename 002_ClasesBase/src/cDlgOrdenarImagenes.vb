' Dialog that lets the user reorder a set of images and saves the new order. Run copies the
' caller's images into a local list numbered 1..n in their incoming order and opens the window.
' The dialog-interface members bind the grid and wire the OK, Cancel and ordering buttons. Each
' ordering button renumbers Orden, re-sorts the list and moves the grid cursor to the moved row.
' Accepting writes every Orden back in one batch and sets xVars.lOk. Cancelling only closes, after
' a yes/no confirmation.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls

Partial Public Class cDlgOrdenarImagenes
	Inherits cDialogoBasePadre
	Implements IClaseDialog

#Region " Propiedades y Constructor "
	<NoDispose>
	Public xVars As New sVarsOrdenarImagenes
	Private oFrmDlg As ImageOrderDialog
	Private oFrmPadre As VWindowBase

	Private tvImagenes As ImagenesOrdenList

	ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
		Get
			Return oFrmDlg
		End Get
	End Property
	Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
		Return True
	End Function


	Sub Run(Optional FrmPadre As VWindowBase = Nothing)
		If Not CanExecute() Then
			WhenClosed_Invoke()
			Exit Sub
		End If

		' Orden starts as the 1-based position, e.g. three images get 1, 2, 3. The moves below
		' assume Orden stays a contiguous 1..n run that matches list position.
		tvImagenes = New ImagenesOrdenList
		tvImagenes.AddAllColumns()
		For nInd As Integer = 0 To xVars.tvImagenes.Count - 1
			With tvImagenes.AddNew()
				.evnevioID = xVars.tvImagenes(nInd).evnevioID
				.Nombre = xVars.tvImagenes(nInd).Nombre
				.Orden = nInd + 1
			End With
		Next

		oFrmDlg = New ImageOrderDialog
		oFrmPadre = FrmPadre
		Init(Me, oFrmDlg, oFrmPadre, True, True, True, False, "Abriendo la pantalla...", False, True)
	End Sub

	Private Sub InitVars() Implements IClaseDialog.InitVars
		'Init de variables
	End Sub

	Private Sub InitDAVs() Implements IClaseDialog.InitDAVs
	End Sub


	Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
		With oFrmDlg
			With .grdImagenes
				.SetDataSource(tvImagenes.VistaGrid)
				' Selects the first row so the ordering buttons start with a current row.
				.SetCurrentItem(0, Nothing)
			End With

		End With
	End Sub

	Protected Overrides Sub ClosingDlg(ByVal e As VWindowBase.ClosingEventArgs)
	End Sub

	Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
		With oFrmDlg
			.AutoHandlers.OkCancel.Aceptar(AddressOf btnOKCancel_Aceptar, .btnOKCancel)
			.AutoHandlers.OkCancel.Cancelar(AddressOf btnOKCancel_Cancelar, .btnOKCancel)

			.AutoHandlers.ButtonPanel.Click(AddressOf btnPanelOrden_Click, .btnPanelOrden)
		End With
	End Sub

	'Llamado por los DAVS para obtener sus variables
	Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
		With oFrmDlg
			Dim cName As String = oControl.Name.ToUpper
		End With
	End Sub

	'Llamado desde cada validarControl de cada DAV
	Public Sub ValidarControles(ByVal oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
		'Cancel==True para que el control no pierda el foco
	End Sub

	'Llamado desde PostValidacion DAV
	Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
	End Sub

#End Region

	''' <summary>
	''' One UPDATE per image sets its Orden by evnevioID. All of them are sent in a single command.
	''' Every image is written, moved or not.
	''' </summary>
	Private Sub btnOKCancel_Aceptar(sender As Object, e As RoutedEventArgs)
		Dim sbErroresSQL As New System.Text.StringBuilder
		Dim o As New AppBlobs.AppBlobsSQL
		For Each oImagen In tvImagenes
			o.UPDATE(o.Orden.SET_VALUE(oImagen.Orden, False))
			o.WHERE(o.evnevioID.IGUAL(oImagen.evnevioID))
			sbErroresSQL.AppendLine(o.GetSQL(True, False, False, True))
		Next
		o = Nothing
		PublicGlobalInstances.DatabaseAccess.ExecuteCommand(sbErroresSQL.ToString, False, False)
		xVars.lOk = True
		oFrmDlg.Close()
	End Sub

	Private Sub btnOKCancel_Cancelar(sender As Object, e As RoutedEventArgs)
		If Not RutTexto.YN_Message("¿Desea cancelar los cambios?", "Confirmación", VC_Mensaje.eBotones.Yes_No, VC_Mensaje.eIconos.Pregunta, 0) Then Exit Sub
		oFrmDlg.Close()
	End Sub

	Private Sub btnPanelOrden_Click(sender As Object, e As VCbuttonPanel.ClickEventArgs)
		Dim nIndexFin As Integer

		' -1 means no row is selected, so nothing moves.
		Dim nIndex As Integer = oFrmDlg.grdImagenes.CurrentRow
		If nIndex = -1 Then Exit Sub

		Select Case e.Boton.Name.ToUpper
			' Gives the row Orden 1 and shifts every row above it down one. Example: moving index
			' 2 of Orden 1,2,3 gives 2,3,1, which sorts the moved row first.
			Case "BTNPRIMERO"
				If nIndex = 0 Then Exit Sub
				tvImagenes(nIndex).Orden = 1
				For i = 0 To nIndex - 1
					With tvImagenes(i)
						.Orden += 1
					End With
				Next
				nIndexFin = 0
			' Swaps Orden with the row above; index 0 cannot move up.
			Case "BTNSUBIR"
				If nIndex = 0 Then Exit Sub
				With tvImagenes(nIndex)
					.Orden -= 1
				End With
				With tvImagenes(nIndex - 1)
					.Orden += 1
				End With
				nIndexFin = nIndex - 1

			' Swaps Orden with the row below; the last row cannot move down.
			Case "BTNBAJAR"
				If nIndex = tvImagenes.Count - 1 Then Exit Sub
				With tvImagenes(nIndex)
					.Orden += 1
				End With
				With tvImagenes(nIndex + 1)
					.Orden -= 1
				End With
				nIndexFin = nIndex + 1

			' Gives the row Orden n and pulls each row below it up one. Example: index 0 of 1,2,3
			' becomes 3,1,2.
			Case "BTNULTIMO"
				If nIndex = tvImagenes.Count - 1 Then Exit Sub
				tvImagenes(nIndex).Orden = tvImagenes.Count
				For i = nIndex + 1 To tvImagenes.Count - 1
					With tvImagenes(i)
						.Orden -= 1
					End With
				Next
				nIndexFin = tvImagenes.Count - 1
		End Select
		' Re-sorting by Orden makes list positions match the order again, which the next move
		' relies on. nIndexFin then selects the moved row at its new place.
		tvImagenes.SortRealAsc(Function(rv) rv.Orden, Nothing, Nothing, Nothing, Nothing)
		oFrmDlg.grdImagenes.SetCurrentItem(nIndexFin, Nothing)
	End Sub

#Region " Ordenar imagenes "

	Public Class ImagenesOrdenList
		Inherits DatosList(Of ImagenesOrdenRow)

	End Class
	Public Class ImagenesOrdenRow
		Inherits cRowBase

		Protected _evnevioID As Integer
		Protected _Orden As Integer
		Protected _Nombre As String
		''' <summary>
		''' Each l_ flag records whether its property was ever set; reading a property that was
		''' never set throws.
		''' </summary>
		Protected l_evnevioID As Boolean
		Protected l_Orden As Boolean
		Protected l_Nombre As Boolean

		Public Property evnevioID As Integer
			Get
				If l_evnevioID Then Return _evnevioID
				Throw MyBase.NoInicializado("evnevioID")
			End Get
			Set(value As Integer)
				l_evnevioID = True
				If _evnevioID <> value Then
					_evnevioID = value
					MyBase.OnPropertyChanged("evnevioID")
				End If
			End Set
		End Property

		Public Property Orden As Integer
			Get
				If l_Orden Then Return _Orden
				Throw MyBase.NoInicializado("Orden")
			End Get
			Set(value As Integer)
				l_Orden = True
				If _Orden <> value Then
					_Orden = value
					MyBase.OnPropertyChanged("Orden")
				End If
			End Set
		End Property

		Public Property Nombre As String
			Get
				If l_Nombre Then Return _Nombre
				Throw MyBase.NoInicializado("Nombre")
			End Get
			Set(value As String)
				l_Nombre = True
				' Once Nombre holds a value, Nothing is stored as an empty string, and only a real
				' change raises PropertyChanged. The first set stores the value as given, even
				' Nothing, and always notifies.
				If _Nombre IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not _Nombre.Equals(value) Then
						_Nombre = value
						MyBase.OnPropertyChanged("Nombre")
					End If
				Else
					_Nombre = value
					MyBase.OnPropertyChanged("Nombre")
				End If
			End Set
		End Property

	End Class

#End Region


	''' <summary>
	''' The caller fills tvImagenes before Run. lOk is set to True only when the order is saved.
	''' </summary>
	Public Structure sVarsOrdenarImagenes
		<NoDispose>
		Public tvImagenes As VCImagenesFicha.ImagenesTPVList
		Public lOk As Boolean
	End Structure
End Class
