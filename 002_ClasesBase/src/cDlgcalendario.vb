' Date-picker dialog built on a date navigator that returns the chosen date or range in xVars.
' ReConfigureControls focuses the navigator on xVars.dFecha and shows either the OK/Cancel pair or
' a single exit button, depending on lModoRapido. In quick mode, a mouse-up on a day cell in month
' view accepts at once; otherwise OK accepts. Accepting stores the focused date and the range,
' then sets lOk. Cancelling resets dFecha to 1/1/1753 and clears lOk. The shared Festivos list is
' created on first read and is what the day-colour converter checks for holidays.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioGlobalResources
Imports System.Windows.Input
Imports System.Windows.Media
Imports DevExpress.Xpf.Editors.DateNavigator
Imports DevExpress.Xpf.Editors.DateNavigator.Controls

Partial Public Class cDlgcalendario
	Inherits cDialogoBasePadre
	Implements IClaseDialog


#Region " Propiedades y Constructor "
	<NoDispose>
	Public xVars As sVarscalendario
	Private oFrmDlg As CalendarDialog

	Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
		Return True
	End Function
	Public Sub Run(Optional FrmPadre As VWindowBase = Nothing)
		If Not CanExecute() Then
			WhenClosed_Invoke()
			Exit Sub
		End If

		oFrmDlg = New CalendarDialog
		Init(Me, oFrmDlg, FrmPadre, True, True, True, False, "Abriendo la pantalla...", False, True)

	End Sub

	Public Sub InitVars() Implements IClaseDialog.InitVars
	End Sub
	Public Sub InitDAVs() Implements IClaseDialog.InitDAVs
	End Sub
	Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls

		'Fecha inicial para navegar

		With oFrmDlg
			' The focused date is set twice, first two months back and then on dFecha itself, so
			' the navigator ends focused on dFecha.
			.dnaCalendario.FocusedDate = xVars.dFecha.AddMonths(-2)
			.dnaCalendario.FocusedDate = xVars.dFecha

			' Leaves the navigator with no workdays defined.
			.dnaCalendario.Workdays.Clear()

			If xVars.lModoRapido Then .dnaCalendario.ShowTodayButton = False

			' btnSalir and OKCancel get opposite flags from lModoRapido, so only one way of
			' closing is offered.
			rutGeneral.EstadoVisibleCollapsed(xVars.lModoRapido, {.btnSalir})
			rutGeneral.EstadoVisibleCollapsed(Not xVars.lModoRapido, {.OKCancel})

		End With

	End Sub

	Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
		With oFrmDlg
			.AutoHandlers.OkCancel.Aceptar(AddressOf OkCancel_Aceptar, .OKCancel)
			.AutoHandlers.OkCancel.Cancelar(AddressOf OkCancel_Cancelar, .OKCancel)
			' btnSalir shares the cancel handler, so closing in quick mode without a click on a
			' day leaves lOk False and dFecha at 1/1/1753.
			.AutoHandlers.Button.Click(AddressOf OkCancel_Cancelar, .btnSalir)
			.AutoHandlers.Add(.dnaCalendario.GetType, "PreviewMouseUp", New MouseButtonEventHandler(AddressOf dnaCalendario_PreviewMouseUp), .dnaCalendario)
		End With

	End Sub

	Private Sub OkCancel_Cancelar(sender As Object, e As RoutedEventArgs)
		' On cancel, callers see 1/1/1753 in dFecha instead of the date they passed in.
		xVars.dFecha = #1/1/1753#
		xVars.lOk = False
		oFrmDlg.Close()
	End Sub

	Private Sub OkCancel_Aceptar(sender As Object, e As RoutedEventArgs)
		Aceptar()
	End Sub

	''' <summary>
	''' With no selected date, Desde and Hasta take the focused date. Otherwise Desde and Hasta are the first and last entries of
	''' SelectedDates in the order the navigator keeps them.
	''' </summary>
	Private Sub Aceptar()
		With oFrmDlg.dnaCalendario
			xVars.dFecha = .FocusedDate
			If .SelectedDates.Count = 0 Then
				xVars.dFechaDesde = .FocusedDate
				xVars.dFechaHasta = .FocusedDate
			Else
				xVars.dFechaDesde = .SelectedDates(0)
				xVars.dFechaHasta = .SelectedDates(oFrmDlg.dnaCalendario.SelectedDates.Count - 1)
			End If
		End With
		xVars.lOk = True
		oFrmDlg.Close()
	End Sub

	ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
		Get
			Return oFrmDlg
		End Get
	End Property

	Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
	End Sub

	Public Sub ValidarControles(ByVal oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
		'Cancel==True para que el control no pierda el foco
	End Sub
	Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles

	End Sub
#End Region

	Private Sub dnaCalendario_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs)
		' Immediate accept happens only in quick mode and month view.
		If Not xVars.lModoRapido Then Exit Sub
		If oFrmDlg.dnaCalendario.CalendarView <> DateNavigatorCalendarView.Month Then Exit Sub

		With oFrmDlg.dnaCalendario
			' The element hit may be the cell button itself or a visual inside it, so both the
			' element and its parents are checked. Clicks outside a day cell do nothing.
			If TypeOf .InputHitTest(e.GetPosition(oFrmDlg.dnaCalendario)) Is DateNavigatorCalendarCellButton OrElse
					DirectCast(.InputHitTest(e.GetPosition(oFrmDlg.dnaCalendario)), Visual).TryFindParent(Of DateNavigatorCalendarCellButton)(Nothing) IsNot Nothing Then
				Aceptar()
			End If
		End With

	End Sub

#Region " Festivos "
	Private Shared _Festivos As FestivosCalendarioList
	''' <summary>
	''' Created on first read with all columns and kept in a shared field, so every dialog and the
	''' converter see the same list.
	''' </summary>
	Public Shared ReadOnly Property Festivos As FestivosCalendarioList
		Get
			If _Festivos Is Nothing Then
				_Festivos = New FestivosCalendarioList
				_Festivos.AddAllColumns()

			End If
			Return _Festivos
		End Get
	End Property
#End Region

	Public Class FestivosCalendarioList
		Inherits DatosList(Of FestivosCalendarioRow)

	End Class
	''' <summary>
	''' The converter matches a row either by Fecha for one specific date or by Dia and Mes for that
	''' day every year. Reading a property that was never set throws.
	''' </summary>
	Public Class FestivosCalendarioRow
		Inherits cRowBase

		Protected _Dia As Integer
		Protected _Mes As Integer
		Protected _Fecha As Date
		Protected l_Dia As Boolean
		Protected l_Mes As Boolean
		Protected l_Fecha As Boolean

		Public Property Dia As Integer
			Get
				If l_Dia Then Return _Dia
				Throw MyBase.NoInicializado("Dia")
			End Get
			Set(value As Integer)
				l_Dia = True
				If _Dia <> value Then
					_Dia = value
					MyBase.OnPropertyChanged("Dia")
				End If
			End Set
		End Property

		Public Property Mes As Integer
			Get
				If l_Mes Then Return _Mes
				Throw MyBase.NoInicializado("Mes")
			End Get
			Set(value As Integer)
				l_Mes = True
				If _Mes <> value Then
					_Mes = value
					MyBase.OnPropertyChanged("Mes")
				End If
			End Set
		End Property

		Public Property Fecha As Date
			Get
				If l_Fecha Then Return _Fecha
				Throw MyBase.NoInicializado("Fecha")
			End Get
			Set(value As Date)
				l_Fecha = True
				If _Fecha <> value Then
					_Fecha = value
					MyBase.OnPropertyChanged("Fecha")
				End If
			End Set
		End Property

	End Class


	''' <summary>
	''' dFecha is both input (the starting focus) and output. dFechaDesde, dFechaHasta and lOk are
	''' results written when the dialog closes.
	''' </summary>
	Public Structure sVarscalendario
		Public dFecha As Date
		Public lModoRapido As Boolean 'Aceptar con click normal sin botón Aceptar
		Public lDesdeHasta As Boolean 'Seleccinar dos fechas desde-hasta
		Public dFechaDesde As Date
		Public dFechaHasta As Date

		Public lOk As Boolean
	End Structure



End Class
