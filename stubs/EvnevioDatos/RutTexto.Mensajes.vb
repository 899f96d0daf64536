' Stand-in for the maker's data layer EvnevioDatos: RutTexto's message helpers, which show a VC_Mensaje (or a VC_MsgNoWait).
Imports EvnevioCtls

Namespace EvnevioDatos
    Partial Public Module RutTexto
        ''' <summary>Shows an information message (VC_Mensaje) and waits until it is closed.</summary>
        Public Sub OK_Message(cTexto As String, Optional cTitulo As String = "Información", Optional nBotones As VC_Mensaje.eBotones = VC_Mensaje.eBotones.Aceptar,
                              Optional nIcono As VC_Mensaje.eIconos = VC_Mensaje.eIconos.Informacion, Optional nBotonDefecto As Integer = 0)
            Call New VC_Mensaje With {.Texto = cTexto, .Titulo = cTitulo, .Botones = nBotones, .Icono = nIcono, .BotonDefecto = nBotonDefecto}.Run()
        End Sub

        ''' <summary>Asks a yes/no question; True when the answer is the first button (Sí).</summary>
        Public Function YN_Message(cTexto As String, Optional cTitulo As String = "Confirmación", Optional nBotones As VC_Mensaje.eBotones = VC_Mensaje.eBotones.SiNo,
                                   Optional nIcono As VC_Mensaje.eIconos = VC_Mensaje.eIconos.Pregunta, Optional nBotonDefecto As Integer = 0) As Boolean
            Return New VC_Mensaje With {.Texto = cTexto, .Titulo = cTitulo, .Botones = nBotones, .Icono = nIcono, .BotonDefecto = nBotonDefecto}.Run() = VC_Mensaje.eResultados.Si
        End Function

        ''' <summary>Asks a yes/no question that also needs a confirming tick (cTextoChk); True only for Sí with the box ticked.</summary>
        Public Function YN_MessageChkConfirmacion(cTexto As String, cTextoChk As String, Optional cTitulo As String = "Confirmación") As Boolean
            Using oMsg As New VC_Mensaje With {.Texto = cTexto, .Titulo = cTitulo, .Botones = VC_Mensaje.eBotones.SiNo, .Icono = VC_Mensaje.eIconos.Advertencia, .BotonDefecto = 2}
                oMsg.AddChk(cTextoChk)
                Return oMsg.Run() = VC_Mensaje.eResultados.Si AndAlso (oMsg.ValorCheckBoxes And 1) <> 0
            End Using
        End Function

        ''' <summary>Shows cTexto as an error of the value of oControl and gives that control the focus (its text selected with lSeleccionar).</summary>
        Public Sub SetFocusWithErrorMsg(cTexto As String, oControl As IVCtxt, Optional cTitulo As String = "Validación de datos", Optional lSeleccionar As Boolean = True)
            OK_Message(cTexto, cTitulo, VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Advertencia)
            Dim oElemento = TryCast(oControl, System.Windows.UIElement)
            If oElemento IsNot Nothing Then
                oElemento.Focus()
                If lSeleccionar AndAlso TypeOf oElemento Is System.Windows.Controls.TextBox Then DirectCast(oElemento, System.Windows.Controls.TextBox).SelectAll()
            End If
        End Sub

        ''' <summary>Shows a wait message (it stays while the program works) and returns it, for WaitMsg_End; nLeft/nTop -1 centre it.</summary>
        Public Function WaitMsg(cTexto As String, Optional cTitulo As String = "Espere...", Optional lProgressBar As Boolean = False, Optional lTopMost As Boolean = False,
                                Optional nLeft As Integer = -1, Optional nTop As Integer = -1) As VC_MsgNoWait
            Dim oMsg As New VC_MsgNoWait With {.HasProgressBar = lProgressBar, .TopMost = lTopMost, .Left = nLeft, .Top = nTop}
            oMsg.Show(cTexto, cTitulo)
            Return oMsg
        End Function

        ''' <summary>Takes away a wait message of WaitMsg (Nothing: none), after it has been shown nMinimoMs milliseconds at least.</summary>
        Public Sub WaitMsg_End(oMsg As VC_MsgNoWait, Optional nMinimoMs As Integer = 0)
            If oMsg Is Nothing Then Exit Sub
            Dim nFalta As Integer = nMinimoMs - CInt((Date.Now - oMsg.Mostrado).TotalMilliseconds)
            If nFalta > 0 Then Threading.Thread.Sleep(nFalta)
            oMsg.Close()
        End Sub
    End Module
End Namespace
