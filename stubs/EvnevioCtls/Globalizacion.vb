' Stand-in for EvnevioCtls' Globalizacion: the program's culture and culture-aware text tests.
Imports System.Globalization

Namespace EvnevioCtls
    Public NotInheritable Class Globalizacion
        Private Sub New()
        End Sub

        ''' <summary>The culture the program works in (threads it starts take a copy); the start-up thread's culture until the program sets another.</summary>
        Public Shared Property CurrentCulture As CultureInfo = CultureInfo.CurrentCulture

        ''' <summary>True when the value's text contains cTexto, compared with the program's culture and eOpciones (IgnoreCase, IgnoreNonSpace for accents…).</summary>
        Public Shared Function Contiene(xValor As Object, cTexto As String, eOpciones As CompareOptions) As Boolean
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return String.IsNullOrEmpty(cTexto)
            Return CurrentCulture.CompareInfo.IndexOf(xValor.ToString, If(cTexto, ""), eOpciones) >= 0
        End Function
    End Class
End Namespace
