' Validates a control against the font families installed on the machine, offering them as a pick
' list. A shared list, built once when the type is first used, numbers each family name from 1.
' Both validation on change and a button click go through Validar, which filters that list by the
' control's text and runs a selection combo. When the selection changes, post-validation runs
' before the control's original text is reset. GetFuente looks a font up by exact name in the same
' list.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls

Partial Public Class cDAV_Fuente
	Inherits ValidationHandler

#Region " Propiedades y Constructor "
	Public Class sFiltros
	End Class
	Public xFiltros As sFiltros

	Public Shared ReadOnly tvListaCombo As CodigoValorList
	''' <summary>
	''' Codes are handed out 1, 2, 3… in the order the families are enumerated, so a font's code
	''' depends on the fonts installed.
	''' </summary>
	Shared Sub New()
		tvListaCombo = New CodigoValorList
		Dim nCodigo As Integer = 1
		For Each oFont In Drawing.FontFamily.Families
			tvListaCombo.AddCodigoValorLista(nCodigo, oFont.Name, "", True, False)
			nCodigo += 1
		Next
	End Sub

	Public Sub New(ByVal oPadre As Object)
		MyBase.New()
		xFiltros = New sFiltros
		AsignaVariablesDAV(oPadre)
	End Sub
#End Region

#Region " CLICK/VALIDACION "
	Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
		' Only clicks on the button zone validate, and the event is then marked handled.
		If e.Zona = VCget.eFlagsZonas.Button Then
			Validar(e.VCgetClicked, True, Nothing, e)
			CType(e, RoutedEventArgs).Handled = True
		End If
	End Sub

	Public Overrides Sub Validate(ByVal sender As Object, ByVal e As ValidarEventArgs)
		If Not HaCambiado(e) Then Exit Sub
		e.Cancel = Not Validar(e.VCgetValidado, False, e, Nothing)
	End Sub

	Private Function Validar(ByVal oGet As VCget, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) As Boolean
		' The code before validation is kept so it can be handed to PostValidacion.
		Dim nCodigoAntes As Integer = oGet.Codigo
		Dim nResultCall_DAV As eValidar_DAV = Raise_Validar_DAV(DirectCast(oGet, IEvnevioValorCtls), lForzar, eValidar, 0)
		If nResultCall_DAV = eValidar_DAV.SeCancelo Then Return False
		If nResultCall_DAV = eValidar_DAV.Vacio Then Return True

		LlenakvVars(oGet, xFiltros, Nothing, Nothing)

		Using oValidCombo = New cValidCombo
			With oValidCombo
				' After a click, the typed text filters the list only when FiltrarTexto is set and
				' the text changed; otherwise the filter is empty. During ordinary validation the
				' current text always filters.
				Dim cTextoFiltro As String = If(eClick IsNot Nothing, If(eClick.FiltrarTexto And Not eClick.Unchanged, oGet.GetStr, ""), oGet.GetStr)
				.InitFromList(oGet, tvListaCombo.SelectRows(Function(rv) cStr2Where.WhereNombreDAVs_List(rv, cTextoFiltro, "ValorLista", True, "CodigoLista", False, oFichaDB, oGet.Name), False, False, False, Nothing), lForzar, "ValorLista", "CodigoLista", True)
				.AddColumn("ValorLista", "Nombre", "C", 250)
				'Si hay más de una selección o cambia el texto hace Post-validación
				If .Run(Of CodigoValorRow)(True, Me, False, -1) Then
					If .HaCambiado() Then
						If Not PostValidacion(oGet, lForzar, eValidar, nCodigoAntes) Then Return False
						oGet.ResetOriginalText()
					End If
					Return True
				End If
			End With
		End Using
		' Reached when Run returns False.
		Return False
	End Function


#End Region

	Public Shared Function GetFuente(ByVal cNombre As String) As CodigoValorRow
		Return tvListaCombo.SelectRow(Function(rv) rv.ValorLista = cNombre, Nothing, Nothing)
	End Function
End Class
