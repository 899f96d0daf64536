' Backs an e-mail text control in two ways: it checks a changed value against the e-mail format,
' and its custom button lets the user pass the address to the machine's mail program. Validar
' first raises the validation event through Raise_Validar_DAV, which can cancel the value or
' report it empty, and only then tests the format and calls PostValidacion. Click asks the user to
' confirm and then calls the shared MailTo, which builds a mailto URI and opens it through the
' shell.
Imports EvnevioDatos
Imports EvnevioCtls
Imports System.Text

Public Class cDAV_Email
	Inherits ValidationHandler

	Public Sub New(oPadre As Object)
		Call Me.AsignaVariablesDAV(oPadre)
	End Sub

#Region "Overrides"
    ''' <summary>
    ''' Only custom buttons are valid for this handler; a click in any other zone just shows a
    ''' warning that names that zone.
    ''' </summary>
    Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
        If e.Zona <> VCget.eFlagsZonas.Boton_Personalizado Then
            RutTexto.OK_Message("Los controles validados mediante <I>DAV_Email</I> no deben tener una zona <I>" & e.Zona.ToString() & "</I>",
                                "Error: no es posible realizar la acción solicitada", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Warning, 0)
        Else
            ' Custom button types other than this one reach the empty Else and are ignored.
            If e.TipoBoton = VCbtnGet.eTipos.Opcion_Personalizada_1 Then    ' para el envio del correo
                Dim cEmail As String = e.VCgetClicked.GetStr
                Dim oMsg As VC_Mensaje

                ' The address is taken as typed, with no format check, so any non-empty text
                ' reaches the dialog and MailTo.
                If Empty.IsEmpty(cEmail) Then
                    RutTexto.OK_Message("No puede enviarse un correo electrónico si no ha introducido previamente su dirección.",
                                "No es posible realizar la acción solicitada", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Warning, 0)
                    Return
                End If

                oMsg = New VC_Mensaje With {.Icono = VC_Mensaje.eIconos.Information,
                .Imagen = StockImages.GetImageSource(StockImages.Misc.EMail),
                .IconWidth = 128,
                .Botones = VC_Mensaje.eBotones.No_Cancelar_Si,
                .Texto = String.Format("    El programa de gestión no envía directamente los correos electrónicos, pero puede<BR>" +
                                       "    ejecutar su gestor de correo e indicarle su intención de enviar uno a esta dirección:<BR>" +
                                       "    <B>{0}</B><BR><BR>" +
                                       "    ¿Desea proceder?", cEmail),
                .Titulo = "Enviar un correo electrónico"
                            }

                ' Only the Si answer opens the mail program; No and Cancelar both leave without
                ' doing anything.
                If oMsg.Run() = VC_Mensaje.eResultados.Si Then
                    Me.MailTo(cEmail)
                End If

            Else

            End If
        End If
    End Sub

    Public Overrides Sub Validate(sender As Object, e As EvnevioCtls.ValidarEventArgs)
        ' An unchanged value is accepted without a new check, and e.Cancel keeps its current
        ' value.
        If Not Me.HaCambiado(e) Then Return

        e.Cancel = Not Me.Validar(e.ctlValidado, False, e, Nothing)
    End Sub
#End Region

#Region "Validar"
    Private Function Validar(oTxt As EvnevioCtls.IVCtxt, lForzar As Boolean, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) As Boolean
        Dim xRet As eValidar_DAV
        Dim cValor As String

        xRet = Me.Raise_Validar_DAV(oTxt, lForzar, eValidar, 0)

        ' A handler cancelling the event rejects the value, while an empty value is accepted
        ' without a format check.
        If xRet = eValidar_DAV.SeCancelo Then
            Return False
        ElseIf xRet = eValidar_DAV.Vacio Then
            Return True
        Else
            cValor = oTxt.GetStr
            ' PostValidacion runs only for well-formed addresses; its return value is ignored, so
            ' the result depends on the format alone.
            If RutTexto.FormatoEmail(cValor) Then
                Me.PostValidacion(oTxt, lForzar, eValidar, 0)
                Return True
            Else
                eValidar.ShowBalloon("El formato de la dirección de <I>correo electrónico</I> no es valido", "<B>Validación de datos</B>")
                Return False
            End If
        End If
    End Function
#End Region

    Public Shared Sub MailTo(cTo As String, Optional cSubject As String = "", Optional cMessage As String = Nothing, Optional cCC As String = Nothing, Optional cBCC As String = Nothing)
        Dim sBuilder As StringBuilder = New StringBuilder()
        Dim sInfo As ProcessStartInfo

        ' The subject key is always appended, so with only cTo given the URI ends in ?subject=
        ' with an empty value; body, cc and bcc are added only when they are not Nothing, and an
        ' empty string still adds its key.
        sBuilder.Append("mailto:" & Uri.EscapeUriString(cTo))
        sBuilder.Append("?subject=" & Uri.EscapeUriString(cSubject))     ' Provide subject
        If cMessage IsNot Nothing Then sBuilder.Append("&body=" & Uri.EscapeUriString(cMessage))                ' Provide text
        If cCC IsNot Nothing Then sBuilder.Append("&cc=" & Uri.EscapeUriString(cCC))
        If cBCC IsNot Nothing Then sBuilder.Append("&bcc=" & Uri.EscapeUriString(cBCC))

        ' UseShellExecute hands the mailto URI to the shell, which starts the program registered
        ' for that scheme.
        sInfo = New ProcessStartInfo() With {
        .Verb = "open",
        .FileName = sBuilder.ToString(),
        .UseShellExecute = True
    }

        ' Any failure to start is shown to the user and swallowed, so callers of MailTo never
        ' receive an exception.
        Try
            Process.Start(sInfo)

        Catch ex As Exception
            RutTexto.OK_Message($"Este equipo no tiene un gestor de correo instalado o no ha respondido correctamente.<BR><BR> * Información adicional: {ex.Message}",
                           "Información", VC_Mensaje.eBotones.Cerrar, VC_Mensaje.eIconos.Error, 0)
        End Try
    End Sub
End Class
