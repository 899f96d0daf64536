' Stand-in for EvnevioCtls' Empty: the emptiness rule of values (what a blank field holds).
Namespace EvnevioCtls
    Public NotInheritable Class Empty
        Private Sub New()
        End Sub

        ''' <summary>True for Nothing, DBNull, a blank text, 0 of any number, the empty date (1/1/1753 or Date.MinValue) and 00:00:00.</summary>
        Public Shared Function IsEmpty(xValor As Object) As Boolean
            If xValor Is Nothing OrElse IsDBNull(xValor) Then Return True
            If TypeOf xValor Is String Then Return CStr(xValor).Trim = ""
            If TypeOf xValor Is Date Then Return CDate(xValor) = VC_Constants.EmptyDate OrElse CDate(xValor) = Date.MinValue
            If TypeOf xValor Is Hora Then Return DirectCast(xValor, Hora).ToTimeSpan = TimeSpan.Zero
            If TypeOf xValor Is TimeSpan Then Return DirectCast(xValor, TimeSpan) = TimeSpan.Zero
            Return EsNumero(xValor) AndAlso Convert.ToDecimal(xValor) = 0D
        End Function

        ''' <summary>True for a number of any .NET numeric type.</summary>
        Friend Shared Function EsNumero(xValor As Object) As Boolean
            Select Case Type.GetTypeCode(xValor.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                    Return True
            End Select
            Return False
        End Function

        Public Shared Function IsNotEmpty(xValor As Object) As Boolean
            Return Not IsEmpty(xValor)
        End Function

        ''' <summary>True when every value is empty.</summary>
        Public Shared Function All(ParamArray aValores() As Object) As Boolean
            Return aValores.All(AddressOf IsEmpty)
        End Function

        ''' <summary>The value, or xDefecto where the value is empty.</summary>
        Public Shared Function IfEmpty(Of T)(xValor As T, xDefecto As T) As T
            Return If(IsEmpty(xValor), xDefecto, xValor)
        End Function
    End Class
End Namespace
