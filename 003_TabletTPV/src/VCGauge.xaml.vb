Public Class FrmGauge
	
	Private nValorMax As Decimal
	Private oError As EvnevioCtls.VC_Debug.DisabledBindingError
	Private lCancelRequest As Boolean

#Region "Constructores"
	''' <summary>
	''' ValorMax must not be zero because Valor divides by it. The bar shows Valor as a percentage of
	''' ValorMax (its range is 0 to 100): with ValorMax 200 and Valor 50, the bar gets 25.
	''' </summary>
	Public Sub New(ValorMax As Decimal, cMensaje As String, Optional nValorInicial As Decimal = 0, Optional lIsCancelable As Boolean = False)
		' Esta llamada es exigida por el diseñador.
		InitializeComponent()
		nValorMax = ValorMax
		Me.Mensaje = cMensaje
		' Valor is set after nValorMax because it divides by that value.
		Me.Valor = nValorInicial
		btnCancel.Visibility = If(lIsCancelable, Visibility.Visible, Visibility.Collapsed)
		lCancelRequest = False

		' Esta bestialidad restaura binding errors de la ventana. EL tema es que cuando los bindings fallan
		' En un progress barr, las DependencyProperty de la ventana tratan de resolver el valor por herencia, pero no pueden accedr a la propiedad
		' DataContext
		oError = EvnevioCtls.VC_Debug.DisableBindingError(TraceEventType.Error, 2, Nothing, True)
	End Sub

	''' <summary>
	''' Restores the binding-error tracing that the constructor turned off.
	''' </summary>
	Protected Overrides Sub OnClosed(e As EventArgs)
		MyBase.OnClosed(e)
		If oError IsNot Nothing Then
			EvnevioCtls.VC_Debug.RestoreBindingError(oError)
		End If
	End Sub
#End Region

#Region "Métodos y propiedades publicos"
	Public Property Mensaje As String
		Set(value As String)
			Me.sayMensaje.Text = value
		End Set
		Get
			Mensaje = Me.sayMensaje.Text
		End Get
	End Property

	Public Property InformacionExtra As String
		Set(value As String)
			Me.sayExtraInfo.Text = value
			' DoEvents lets the window repaint while the caller keeps the UI thread busy.
			EvnevioCtls.Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
		End Set
		Get
			InformacionExtra = Me.sayExtraInfo.Text
		End Get
	End Property

	Public Property InformacionDetallada As String
		Set(value As String)
			Me.sayDetailedInfo.Text = value
			EvnevioCtls.Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
		End Set
		Get
			InformacionDetallada = Me.sayDetailedInfo.Text
		End Get
	End Property

	Public WriteOnly Property Valor As Decimal
		Set(value As Decimal)
			Me.barGauge.Value = value * 100 / nValorMax
			EvnevioCtls.Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
		End Set
	End Property

	''' <summary>
	''' The caller must poll this flag. Cancel neither closes the window nor stops the work.
	''' </summary>
	Public ReadOnly Property IsCancelRequest As Boolean
		Get
			Return lCancelRequest
		End Get
	End Property
#End Region

	Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
		lCancelRequest = True
	End Sub
End Class
