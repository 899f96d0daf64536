' Stand-in for EvnevioCtls' Convertir: a value of any type (a cell, a control's value, a text) to a number or a Boolean.
Imports System.Globalization

Namespace EvnevioCtls
    Public NotInheritable Class Convertir
        Private Sub New()
        End Sub

        ''' <summary>The whole number the value holds: empty values and texts that read as no number give 0; decimals are rounded.</summary>
        Public Shared Function ToInt(xValor As Object) As Integer
            Return CInt(Math.Round(ToDecimal(xValor), MidpointRounding.AwayFromZero))
        End Function

        ''' <summary>The number the value holds: Nothing, DBNull and texts that read as no number give 0; True gives 1; a text reads in the current culture, then the invariant one.</summary>
        Public Shared Function ToDecimal(xValor As Object) As Decimal
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return 0D
            If TypeOf xValor Is Boolean Then Return If(CBool(xValor), 1D, 0D)
            If TypeOf xValor Is [Enum] Then Return Convert.ToInt64(xValor)
            If TypeOf xValor Is String OrElse TypeOf xValor Is Char Then
                Dim cTexto As String = CStr(xValor).Trim
                Dim n As Decimal
                If Decimal.TryParse(cTexto, NumberStyles.Number, CultureInfo.CurrentCulture, n) Then Return n
                If Decimal.TryParse(cTexto, NumberStyles.Number, CultureInfo.InvariantCulture, n) Then Return n
                Return 0D
            End If
            Try
                Return Convert.ToDecimal(xValor, CultureInfo.InvariantCulture)
            Catch ex As InvalidCastException
                Return 0D
            End Try
        End Function

        ''' <summary>True for True, a number other than 0, and the texts "true", "s", "si", "sí", "y", "yes" (any case) or a number other than 0.</summary>
        Public Shared Function ToBoolean(xValor As Object) As Boolean
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return False
            If TypeOf xValor Is Boolean Then Return CBool(xValor)
            If TypeOf xValor Is String Then
                Dim cTexto As String = CStr(xValor).Trim.ToLowerInvariant
                If cTexto.InList("true", "s", "si", "sí", "y", "yes", "verdadero") Then Return True
            End If
            Return ToDecimal(xValor) <> 0D
        End Function
    End Class
End Namespace
