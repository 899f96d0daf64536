' Stand-in for EvnevioCtls' VC_Error: reports an unexpected error (log, and a message where someone is at the program).
Namespace EvnevioCtls
    Public NotInheritable Class VC_Error
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the error to the log and, in an interactive run, shows it. Returns True while a debugger is
        ''' attached, so that the caller stops there (If VC_Error.Show(...) Then Stop).
        ''' </summary>
        Public Shared Function Show(cFormato As String, ParamArray aArgs() As Object) As Boolean
            Return Informar(If(aArgs Is Nothing OrElse aArgs.Length = 0, cFormato, String.Format(cFormato, aArgs)))
        End Function

        ''' <summary>The same for an exception; xInfo, where given, is added to the text.</summary>
        Public Shared Function Show(ex As Exception, Optional xInfo As Object = Nothing) As Boolean
            Return Informar(ex.GetType.Name & ": " & ex.Message & If(xInfo Is Nothing, "", " (" & xInfo.ToString & ")") & Environment.NewLine & ex.StackTrace)
        End Function

        Private Shared Function Informar(cTexto As String) As Boolean
            Aplicacion.Log.WriteLine("Error: {0}", cTexto)
            If Aplicacion.IsInteractive Then
                Call New VC_Mensaje With {.Texto = cTexto.Replace(Environment.NewLine, "<BR>"), .Titulo = "Error", .Icono = VC_Mensaje.eIconos.Error}.Run()
            End If
            Return Aplicacion.IsDebug
        End Function
    End Class
End Namespace
