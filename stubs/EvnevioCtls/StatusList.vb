' Stand-in for EvnevioCtls' StatusList: the errors and warnings a process collects, to check and show at its end.

Namespace EvnevioCtls
    Public Class StatusList
        ''' <summary>The kinds of entry, as flags (Count and Show take a mix).</summary>
        <Flags>
        Public Enum eStatus
            [Error] = 1
            Errors = [Error]
            Warning = 2
            Warnings = Warning
            All = [Error] Or Warning
        End Enum

        Private ReadOnly lstEntradas As New List(Of KeyValuePair(Of eStatus, String))

        Public Sub AddError(cTexto As String)
            lstEntradas.Add(New KeyValuePair(Of eStatus, String)(eStatus.Error, cTexto))
        End Sub

        ''' <summary>The number of entries of the kinds in nStatus.</summary>
        Public Function Count(nStatus As eStatus) As Integer
            Return lstEntradas.Where(Function(o) (o.Key And nStatus) <> 0).Count
        End Function

        Public ReadOnly Property HasAnyError As Boolean
            Get
                Return Count(eStatus.Error) > 0
            End Get
        End Property

        ''' <summary>Shows the entries of the kinds in nStatus under cTitulo, one a line, and returns the button chosen; nothing is shown (0) when there are none.</summary>
        Public Function Show(cTitulo As String, nStatus As eStatus, nBotones As VC_Mensaje.eBotones) As Integer
            Dim lst = lstEntradas.Where(Function(o) (o.Key And nStatus) <> 0).Select(Function(o) o.Value).ToList
            If lst.Count = 0 Then Return 0
            Using oMsg As New VC_Mensaje With {.Titulo = cTitulo, .Texto = String.Join("<BR>", lst), .Botones = nBotones,
                                               .Icono = If((nStatus And eStatus.Error) <> 0, VC_Mensaje.eIconos.Error, VC_Mensaje.eIconos.Advertencia)}
                Return oMsg.Run()
            End Using
        End Function

        ''' <summary>Shows the warnings under cTitulo (nothing when there are none).</summary>
        Public Sub ShowWarnings(cTitulo As String)
            Show(cTitulo, eStatus.Warning, VC_Mensaje.eBotones.Aceptar)
        End Sub
    End Class
End Namespace
