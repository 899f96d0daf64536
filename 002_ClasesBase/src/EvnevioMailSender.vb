' Sends one plain-text SMTP message built from the sender, recipients, subject, body and
' attachments set on the object, and returns Nothing on success or an error description otherwise.
' Send first checks the server settings inherited from EvnevioMailBase, then builds the message,
' adds a generated Message-ID header, attaches files or in-memory buffers, and tries the
' authentication schemes in turn. Unless lQuiet is set, a wait window shows the current step.
' After a successful send the overridable AddBandejaSalida hook receives ClaveProceso, and every
' attachment, stream and client is disposed whatever the outcome.
Imports System.Text
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.IO

Imports EvnevioCtls

Public Class EvnevioMailSender
    Inherits EvnevioMailBase

#Region "Propiedades"
    Public Property DireccionRemitente As String
    Public Property NombreRemitente As String
    Public ReadOnly Property Destinatarios As New List(Of String)
    Public Property Asunto As String
    Public Property Cuerpo As String
    Public Property Codificacion As Encoding
    Public Property ClaveProceso As String

#End Region
    ''' <summary>
    ''' Bodies default to UTF-8, and ClaveProceso starts as Nothing until a caller sets it.
    ''' </summary>
    Public Sub New()

		ClaveProceso = Nothing
		Codificacion = Encoding.UTF8

	End Sub

	Public Sub AñadirAdjunto(cNombrePropuesto As String, cFicheroExistente As String)
		Adjuntos.Add(New Adjunto(cNombrePropuesto, cFicheroExistente))
	End Sub
	Public Sub AñadirAdjunto(cNombrePropuesto As String, aBuffer() As Byte)
		Adjuntos.Add(New Adjunto(cNombrePropuesto, aBuffer))
	End Sub
	''' <summary>
	''' The text is turned into bytes with the given encoding, so it is sent as a buffer attachment,
	''' not as a file.
	''' </summary>
	Public Sub AñadirAdjunto(cNombrePropuesto As String, cTextBuffer As String, oEnCoding As Encoding)
		Adjuntos.Add(New Adjunto(cNombrePropuesto, oEnCoding.GetBytes(cTextBuffer)))
	End Sub

	Public Function Send(lQuiet As Boolean) As String

		' Settings are checked in this order and only the first missing one is reported; for
		' example, with both server and user empty, only the server message is returned.
		If Empty.IsEmpty(Servidor) Then
			Return "Configuración incorrecta: falta el nombre del servidor SMTP."
		ElseIf Empty.IsEmpty(Puerto) Then
			Return "Configuración incorrecta: falta el nombre del puerto TCP para SMTP."
		ElseIf Empty.IsEmpty(Usuario) Then
			Return "Configuración incorrecta: falta el usuario del servidor SMTP."
		ElseIf Empty.IsEmpty(Contraseña) Then
			Return "Configuración incorrecta: falta la contraseña del usuario del servidor SMTP."
		End If

		Dim xMsgEspera As VC_MsgNoWait = Nothing, msg As MailMessage = Nothing, oSmtp As SmtpClient = Nothing

		' cAccion names the current step so the outer Catch can say where the failure happened.
		Dim cAccion As String = "creando el mensaje", cDetailsOfSendError As String = Nothing, lMsgSaved As Boolean = False

		' Streams for buffer attachments are kept here and disposed only after sending, because
		' the attachments still read them during Send.
		Dim alstMSarchivosAdj As New List(Of IO.MemoryStream)( Adjuntos.Count ) 

		Try

			If Not lQuiet Then

				xMsgEspera =
					New VC_MsgNoWait() With {.Icono = VC_Mensaje.eIconos.Info,
						.Imagen = StockImages.GetImageSource(StockImages.Misc.Mail), .HasProgressBar = False}

				xMsgEspera.Show("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
					 + "<BR>Acción: " + cAccion, Nothing, VC_Mensaje.eBotones.Ninguno, Double.NaN, System.Windows.TextWrapping.Wrap)

			End If


			msg = New MailMessage() _
									 With {.From = New MailAddress(DireccionRemitente, NombreRemitente),
										   .Subject = Asunto,
										   .Body = Cuerpo,
										   .BodyEncoding = Codificacion,
										   .IsBodyHtml = False,
										   .Priority = MailPriority.Normal,
										   .DeliveryNotificationOptions = DeliveryNotificationOptions.None}

			msg.ReplyToList.Add(DireccionRemitente)

			cAccion = "estableciendo los receptores del mensaje"
			xMsgEspera?.UpdateCaption("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
										  + "<BR>Acción: " + cAccion)

			For Each cMailAddress In Destinatarios
				msg.[To].Add(cMailAddress)
			Next

			cAccion = "Definiendo la cabecera Message-ID"
			' Builds "<guid@domain>": the 32 hex digits of a new GUID without hyphens, and the
			' sender's text after "@" without dots or hyphens; for example "correo.ejemplo-x.com"
			' becomes "correoejemploxcom".
			Dim oGuid As Guid = Guid.NewGuid()
			Dim messageId_GUID As String = oGuid.ToString.Replace("-", "")
			Dim messageId_domain As String = DireccionRemitente.RightOf("@", False, False, False).Replace(".", "").Replace("-", "")
			Dim messageId As String = "<" + messageId_GUID + "@" + messageId_domain + ">"

			msg.Headers.Add("message-id", messageId)


			cAccion = "añadiendo los ficheros adjuntos al mensaje"
			xMsgEspera?.UpdateCaption("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
									  + "<BR>Acción: " + cAccion)


			For Each oAdj In Adjuntos

				Dim oAttachment As System.Net.Mail.Attachment = Nothing

				' A buffer takes priority over a file path when an attachment has both.
				If oAdj.BlobToSend IsNot Nothing Then

					Dim oMS As New IO.MemoryStream(oAdj.BlobToSend)

					oAttachment = New Attachment(oMS, "application/octet-stream")
					alstMSarchivosAdj.Add(oMS)

				ElseIf oAdj.FileToSend IsNot Nothing Then

					oAttachment = New Attachment(oAdj.FileToSend, "application/octet-stream")

				End If

				oAttachment.Name = oAdj.ProposedName
				Dim oContentDisposition As ContentDisposition = oAttachment.ContentDisposition
				oContentDisposition.FileName = oAdj.ProposedName
				' File dates are copied into the Content-Disposition only for file attachments;
				' buffers have no dates.
				If oAdj.FileToSend IsNot Nothing Then
					oContentDisposition.CreationDate = File.GetCreationTime(oAdj.FileToSend)
					oContentDisposition.ModificationDate = File.GetLastWriteTime(oAdj.FileToSend)
					oContentDisposition.ReadDate = File.GetLastAccessTime(oAdj.FileToSend)
				End If

				msg.Attachments.Add(oAttachment)

			Next


			cAccion = "conectando al servidor SMTP"
			xMsgEspera?.UpdateCaption("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
									  + "<BR>Acción: " + cAccion)

			Dim myCredentials As New NetworkCredential(Usuario, Contraseña)

			oSmtp = New SmtpClient(Servidor, Puerto) With {.UseDefaultCredentials = False,
								   .EnableSsl = UsarSSL}

			cAccion = "enviando el mensaje"
			xMsgEspera?.UpdateCaption("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
									  + "<BR>Acción: " + cAccion)


			' Each scheme maps to the same user and password, so the loop below changes only the
			' scheme the client is given.
			Dim myCredentialsCache As New CredentialCache From {
				{Servidor, Puerto, "Negotiate", myCredentials},
				{Servidor, Puerto, "Digest", myCredentials},
				{Servidor, Puerto, "Kerberos", myCredentials},
				{Servidor, Puerto, "NTLM", myCredentials}
			}
			Dim aAuthTypes As String() = New String() _
									{"Negotiate", "Digest", "Kerberos", "NTLM"}

			Dim cErroresAutenticacion As String = ""

			' Schemes are tried in array order and the loop stops at the first send that raises no
			' exception; each failure appends one "<BR>"-terminated line to the error text.
			For Each cAuth In aAuthTypes
				Try
					cAccion = Fmt("enviando el mensaje (autenticación: '{0}')", cAuth)
					xMsgEspera?.UpdateCaption("Enviando el mensaje de correo electrónico. Espere a que finalice el proceso..." _
											  + "<BR>Acción: " + cAccion)

					oSmtp.Credentials = myCredentialsCache.GetCredential(Servidor, Puerto, cAuth)
					oSmtp.Send(msg)
					' Set only after Send returns, so lMsgSaved means the server accepted the
					' message.
					lMsgSaved = True
					Exit For

				Catch ex As Exception
					cErroresAutenticacion += String.Format("Error conectando con autenticación '{0}': {1}<BR>", cAuth, ex.Message)
					Console.WriteLine(ex.Message)

				End Try
			Next
			xMsgEspera?.Close()

			' When no scheme succeeds, the returned text lists each scheme's error.
			If Not lMsgSaved Then
				If cErroresAutenticacion.IsNotEmpty Then
					cDetailsOfSendError = "Se detectaron estos errores al conectar al servidor SMTP:<BR><I>" + cErroresAutenticacion + "</I>"
				Else
					cDetailsOfSendError = "No se pudo enviar el mensaje al servidor SMTP, pero no hay detalles del problema."
				End If
			End If

		Catch ex As Exception

			xMsgEspera?.Close()

			' Example: a bad address while setting recipients gives "Se detectó un problema
			' estableciendo los receptores del mensaje...".
			cDetailsOfSendError = String.Format("Se detectó un problema {0}.<BR>Descripción: <I>{1}</I>", cAccion, ex.Message)

		End Try

		If msg IsNot Nothing Then
			' The hook runs only after a successful send, so cDetailsOfSendError is Nothing when
			' it is passed.
			If lMsgSaved Then AddBandejaSalida(ClaveProceso, cDetailsOfSendError)

			For Each oAtch In msg.Attachments
				oAtch?.Dispose()
			Next
			msg.Dispose()
		End If

		For Each oMS In alstMSarchivosAdj
			oMS?.Dispose()
		Next

		oSmtp?.Dispose()

		Return cDetailsOfSendError

	End Function
	''' <summary>
	''' Overridable hook for recording sent messages; here it does nothing.
	''' </summary>
	Public Overridable Sub AddBandejaSalida(cClaveProceso As String, cInfoError As String)

	End Sub
	''' <summary>
	''' Overridable check for whether a message was sent under a process key; here it always returns
	''' False.
	''' </summary>
	Public Overridable Function TestMessageSent(cClaveProceso As String) As Boolean

		Return False

	End Function

End Class
