' Stand-in for the maker's data layer EvnevioDatos: RutTexto's message helpers, which show a VC_Mensaje.
Imports EvnevioCtls

Namespace EvnevioDatos
    Partial Public Module RutTexto
        ''' <summary>Shows an information message (VC_Mensaje) and waits until it is closed.</summary>
        Public Sub OK_Message(cTexto As String, cTitulo As String, nBotones As VC_Mensaje.eBotones, nIcono As VC_Mensaje.eIconos, Optional nBotonDefecto As Integer = 0)
            Call New VC_Mensaje With {.Texto = cTexto, .Titulo = cTitulo, .Botones = nBotones, .Icono = nIcono, .BotonDefecto = nBotonDefecto}.Run()
        End Sub
    End Module
End Namespace
