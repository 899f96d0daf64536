' Shows a status indicator in one of four states. Setting Color stores the state and reapplies the
' look: ellipse colours, image, tooltip and visibility. When visibility actually changes, GetPadre
' is told through CollapseInternalZone with LeftZone, so the parent can fold or restore that zone.
Imports EvnevioCtls
Imports System.Windows

Partial Public Class VCSemaforo
	Public Enum eColor
		Ninguno = 0
		Verde = 1
		Ambar = 2
		Rojo = 3
	End Enum
	Public Property ToolTipVerde As String
	Public Property ToolTipAmbar As String
	Public Property ToolTipRojo As String


	''' <summary>
	''' Starts as Verde, so the constructor's first AplicarConfiguracion paints the green state.
	''' </summary>
	Private nColor As eColor = eColor.Verde

	Public Property GetPadre As VCget = Nothing
	Public Property LeftZone As Boolean = True

	Sub New()

		' Esta llamada es exigida por el diseñador.
		InitializeComponent()
		' Must run after InitializeComponent, because it touches the named elements elFondo and
		' imgImage.
		AplicarConfiguracion()
		' Agregue cualquier inicialización después de la llamada a InitializeComponent().

	End Sub

	Public Property Color As eColor
		Get
			Return nColor
		End Get
		Set(ByVal value As eColor)
			' Skipping an unchanged value means a tooltip text set later only appears after the
			' colour changes.
			If value = nColor Then Return
			nColor = value
			AplicarConfiguracion()
		End Set
	End Property

	Private Sub AplicarConfiguracion()
		Select Case nColor
			Case eColor.Ninguno
				Me.ToolTip = ""
				' Ninguno clears the tooltip and collapses the control. The ellipse and image are
				' left as they were.
				CambiarVisibility(Visibility.Collapsed)
			Case eColor.Verde
				elFondo.Stroke = Media.Brushes.Green
				elFondo.Fill = Media.Brushes.LimeGreen
				imgImage.ImgStatus = StockImages.Status.Green
				Me.ToolTip = ToolTipVerde
				CambiarVisibility(Visibility.Visible)
			Case eColor.Ambar
				elFondo.Stroke = Media.Brushes.Goldenrod
				elFondo.Fill = Media.Brushes.Gold
				imgImage.ImgStatus = StockImages.Status.Orange
				Me.ToolTip = ToolTipAmbar
				CambiarVisibility(Visibility.Visible)
			Case eColor.Rojo
				elFondo.Stroke = Media.Brushes.Red
				elFondo.Fill = Media.Brushes.LightCoral
				imgImage.ImgFicha = StockImages.Ficha.Roja
				Me.ToolTip = ToolTipRojo
				CambiarVisibility(Visibility.Visible)
		End Select
	End Sub

	Private Sub CambiarVisibility(ByVal nValue As Visibility)
		' The parent is only notified on a real change. It receives True when the control is shown
		' and False when collapsed.
		If nValue <> Me.Visibility Then
			Me.Visibility = nValue
			If GetPadre IsNot Nothing Then
				GetPadre.CollapseInternalZone(Me.Visibility <> Visibility.Collapsed, LeftZone)
			End If
		End If
	End Sub
End Class
