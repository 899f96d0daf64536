' Validates a changed decimal against the range held in xFiltros, 0 to 100 by default, and shows a
' balloon message when the value falls outside it. Validar raises the validation event first,
' accepts an empty value, then refills xFiltros through LlenakvVars and tests the value.
Imports EvnevioDatos
Imports EvnevioCtls

Public Class cDAV_Porcentaje
	Inherits ValidationHandler

#Region "Variables"
	''' <summary>
	''' Created with its defaults, so validation works before any option is set; LlenakvVars refills
	''' it only for non-empty values.
	''' </summary>
	Public xFiltros As New sFiltros
#End Region

	Public Sub New(oPadre As Object)
		Call Me.AsignaVariablesDAV(oPadre)
	End Sub

	Public Class sFiltros

		Public nMaximo As Decimal = 100
		Public nMinimo As Decimal = 0
		Public cMensajeMax As String = ""
		Public cMensajeMin As String = ""
		Public cMensajeBetween As String = ""
		Public lPermitirNegativos As Boolean
	End Class

#Region "Overrides"
    Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
        ' Debug.Assert fires only in debug builds; otherwise a click does nothing.
        Debug.Assert(False, "El DAV porcentaje no debe tener combo")
    End Sub

    Public Overrides Sub Validate(sender As Object, e As EvnevioCtls.ValidarEventArgs)
        If Not Me.HaCambiado(e) Then Return

        e.Cancel = Not Me.Validar(e.VCtxtValidado, False, e, Nothing)
    End Sub
#End Region

#Region "Validar"
    Private Function Validar(oTxt As VCtxt, lForzar As Boolean, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) As Boolean
        Dim xRet As eValidar_DAV

		xRet = Me.Raise_Validar_DAV(oTxt, lForzar, eValidar, 0)

        Dim nPorcentaje As Decimal

        If xRet = eValidar_DAV.SeCancelo Then
            Return False
        ElseIf xRet = eValidar_DAV.Vacio Then
            Return True
        Else
            Me.LlenakvVars(Of sFiltros)(oTxt, xFiltros, eValidar, eClick)

            nPorcentaje = oTxt.GetDec
            ' With negatives allowed the magnitude is checked, so -15 passes the default 0 to 100
            ' range just as 15 does.
            If xFiltros.lPermitirNegativos Then nPorcentaje = Math.Abs(nPorcentaje)

            If nPorcentaje.Between(xFiltros.nMinimo, xFiltros.nMaximo) Then
                Me.PostValidacion(oTxt, lForzar, eValidar, 0)
                Return True
            Else
                ' cMensajeBetween takes precedence over the side-specific messages. Each message
                ' is a format string with {0} as the minimum and {1} as the maximum, so with the
                ' defaults a cMensajeMax of "max {1}" shows max 100.
                If Not RutTexto.IsNullOrEmpty(xFiltros.cMensajeBetween) Then
                    eValidar.ShowBalloon(String.Format(xFiltros.cMensajeBetween, xFiltros.nMinimo, xFiltros.nMaximo), "<B>Validación de datos</B>")
                ElseIf nPorcentaje > xFiltros.nMaximo AndAlso Not RutTexto.IsNullOrEmpty(xFiltros.cMensajeMax) Then
                    eValidar.ShowBalloon(String.Format(xFiltros.cMensajeMax, xFiltros.nMinimo, xFiltros.nMaximo), "<B>Validación de datos</B>")
                ElseIf nPorcentaje < xFiltros.nMinimo AndAlso Not RutTexto.IsNullOrEmpty(xFiltros.cMensajeMin) Then
                    eValidar.ShowBalloon(String.Format(xFiltros.cMensajeMin, xFiltros.nMinimo, xFiltros.nMaximo), "<B>Validación de datos</B>")
                Else
                    ' When no matching custom message is set, the default text lists both limits.
                    eValidar.ShowBalloon("El valor debe estar entre " & xFiltros.nMinimo & " y " & xFiltros.nMaximo & ".", "<B>Validación de datos</B>")
                End If
                Return False
            End If
        End If
    End Function
#End Region

End Class
