' Generic handler with no check of its own: validation raises the event through Raise_Validar_DAV
' and leaves the decision to PostValidacion. Validate refills xFiltros first, so lLanzarSiempre
' can force validation of unchanged values, then validates whichever control the event carries,
' trying VCget before VCtxt.
Imports EvnevioDatos
Imports EvnevioCtls

Public Class cDAV_Validacion
	Inherits ValidationHandler

#Region "Variables"
	Public xFiltros As sFiltros
#End Region

	Public Sub New(oPadre As Object)
		Call Me.AsignaVariablesDAV(oPadre)
	End Sub

#Region "Clases para los filtros y las columnas"
	Public Class sFiltros
		''' <summary>
		''' When True, Validate runs even if the value has not changed.
		''' </summary>
		Public lLanzarSiempre As Boolean = False

	End Class
#End Region

#Region "Overrides"
	Public Overrides Sub Click(sender As Object, e As Windows.RoutedEventArgs)
		Me.PostValidacionClick(e)
	End Sub

	Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
		' Only clicks outside any zone validate, with the validation forced; Debug.Assert flags
		' this use in debug builds.
		If e.Zona = VCget.eFlagsZonas.No_Tiene_Zona Then
			Debug.Assert(False, "Uso inadecuado del DAV genérico")

			Me.Validar(e.VCgetClicked, True, , e)
			e.Handled = True
		End If
	End Sub

	<JetBrains.Annotations.UsedImplicitly>
	Public Event KeyDown_DAV_Generico(sender As Object, e As Windows.Input.KeyEventArgs)

	Public Overrides Sub Validate(sender As Object, e As EvnevioCtls.ValidarEventArgs)
		Me.LlenakvVars(Of sFiltros)(e.ctlValidado, xFiltros, Nothing, Nothing)

		If Not xFiltros.lLanzarSiempre AndAlso Not Me.HaCambiado(e) Then Return

		' When the event carries neither control, e.Cancel is left as it was.
		If Not e.VCgetValidado Is Nothing Then
			e.Cancel = Not Me.Validar(e.VCgetValidado, False, e)
		ElseIf Not e.VCtxtValidado Is Nothing Then
			e.Cancel = Not Me.Validar(e.VCtxtValidado, False, e)
		End If
	End Sub

#End Region

#Region "Validar"
	Private Function Validar(oControl As Global.EvnevioCtls.IVCtxt, lForzar As Boolean, Optional eValidar As Global.EvnevioCtls.ValidarEventArgs = Nothing, Optional eClick As Global.EvnevioCtls.VCget.ClickEventArgs = Nothing) As Boolean
		Dim xRet As eValidar_DAV

		' Automatic reset is switched off, so the original text is reset here only after
		' PostValidacion accepts the value.
		oControl.AutoResetOriginalText = False
		xRet = Me.Raise_Validar_DAV(oControl, lForzar, eValidar, 0)

		If xRet = eValidar_DAV.SeCancelo Then
			Return False
		ElseIf xRet = eValidar_DAV.Vacio Then
			Return True
		Else
			If Me.PostValidacion(oControl, False, eValidar, 0) Then
				oControl.ResetOriginalText()
				Return True
			Else
				Return False
			End If
		End If

	End Function

#End Region

End Class
