' Stand-in for EvnevioCtls' VC_Mensaje: the maker's message box; Run shows it (FrmMsg) and returns the button chosen.
Imports System.Runtime.CompilerServices
Imports System.Windows

Namespace EvnevioCtls
    Public Class VC_Mensaje
        ''' <summary>The buttons of the message, as flags; Ninguno leaves the single default button (Aceptar).</summary>
        <Flags>
        Public Enum eBotones
            Ninguno = 0
        End Enum

        Public Enum eIconos
            Informacion
            [Error]
        End Enum

        ''' <summary>
        ''' Where set, Run asks it for the answer (the number of the button chosen) instead of showing the message:
        ''' tests and unattended runs answer the messages through it.
        ''' </summary>
        Public Shared Property Responder As Func(Of VC_Mensaje, Integer)

        ''' <summary>The text; "&lt;BR&gt;" breaks the line.</summary>
        Public Property Texto As String = ""
        Public Property Titulo As String = ""
        Public Property Botones As eBotones = eBotones.Ninguno
        Public Property Icono As eIconos = eIconos.Informacion
        ''' <summary>The button (1 = the first) that Enter presses; 0 also the first.</summary>
        Public Property BotonDefecto As Integer
        ''' <summary>The window the message shows over.</summary>
        Public Property Owner As Window
        ''' <summary>The answer of the last Run: the number of the button chosen (1 = the first), 0 if closed without one.</summary>
        Public Property Result As Integer

        ''' <summary>The captions of the message's buttons, in order.</summary>
        Public Function TextosBotones() As List(Of String)
            Return New List(Of String) From {"Aceptar"}
        End Function

        ''' <summary>Shows the message and waits for a button; the answer is also left in Result.</summary>
        Public Function Run() As Integer
            Result = If(Responder IsNot Nothing, Responder(Me), Mostrar())
            Return Result
        End Function

        ''' <summary>Shows the message window (a method of its own, so that Run with a Responder touches no WPF type).</summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Private Function Mostrar() As Integer
            Dim oParametros As New FrmMsg.MessageParameters(Texto, Owner) With {.Titulo = Titulo, .BotonDefecto = BotonDefecto}
            oParametros.Botones.AddRange(TextosBotones())
            Return FrmMsg.Mostrar(oParametros)
        End Function
    End Class
End Namespace
