' Stand-in for the maker's data layer EvnevioDatos: helpers on values of any type (RutObject).
Namespace EvnevioDatos
    Public Module RutObject

        ''' <summary>
        ''' Compares two values as data: -1, 0 or 1. Nothing and DBNull are equal to each other and lower than
        ''' any value; numbers, enums and Booleans (1/0) compare by value whatever their types (5 Short equals
        ''' 5D); texts compare ordinally; byte arrays by content; other values through IComparable or, failing
        ''' that, by their texts.
        ''' </summary>
        Public Function Comparar(xValor1 As Object, xValor2 As Object) As Integer
            Dim lNulo1 As Boolean = xValor1 Is Nothing OrElse TypeOf xValor1 Is DBNull
            Dim lNulo2 As Boolean = xValor2 Is Nothing OrElse TypeOf xValor2 Is DBNull
            If lNulo1 OrElse lNulo2 Then Return If(lNulo1 = lNulo2, 0, If(lNulo1, -1, 1))
            If EsNumerico(xValor1) AndAlso EsNumerico(xValor2) Then
                If TypeOf xValor1 Is Double OrElse TypeOf xValor1 Is Single OrElse TypeOf xValor2 Is Double OrElse TypeOf xValor2 Is Single Then
                    Return Math.Sign(Convert.ToDouble(ANumero(xValor1)).CompareTo(Convert.ToDouble(ANumero(xValor2))))
                End If
                Return Math.Sign(Convert.ToDecimal(ANumero(xValor1)).CompareTo(Convert.ToDecimal(ANumero(xValor2))))
            End If
            If TypeOf xValor1 Is Byte() AndAlso TypeOf xValor2 Is Byte() Then
                Dim a1 = DirectCast(xValor1, Byte()), a2 = DirectCast(xValor2, Byte())
                For n As Integer = 0 To Math.Min(a1.Length, a2.Length) - 1
                    If a1(n) <> a2(n) Then Return If(a1(n) < a2(n), -1, 1)
                Next
                Return Math.Sign(a1.Length.CompareTo(a2.Length))
            End If
            If TypeOf xValor1 Is String OrElse TypeOf xValor2 Is String Then
                Return Math.Sign(String.CompareOrdinal(xValor1.ToString, xValor2.ToString))
            End If
            If xValor1.GetType Is xValor2.GetType AndAlso TypeOf xValor1 Is IComparable Then
                Return Math.Sign(DirectCast(xValor1, IComparable).CompareTo(xValor2))
            End If
            If xValor1.Equals(xValor2) Then Return 0
            Return Math.Sign(String.CompareOrdinal(xValor1.ToString, xValor2.ToString))
        End Function

        ''' <summary>
        ''' True for a value that holds nothing: Nothing, DBNull, a blank text, the empty date (1/1/1753) or
        ''' Date.MinValue, 0 of any number or enum, False, and a zero TimeSpan.
        ''' </summary>
        Public Function EstaVacio(xValor As Object) As Boolean
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return True
            If TypeOf xValor Is String Then Return DirectCast(xValor, String).Trim = ""
            If TypeOf xValor Is Date Then
                Dim dFecha As Date = DirectCast(xValor, Date)
                Return dFecha = #1/1/1753# OrElse dFecha = Date.MinValue
            End If
            If TypeOf xValor Is TimeSpan Then Return DirectCast(xValor, TimeSpan) = TimeSpan.Zero
            If EsNumerico(xValor) Then Return Convert.ToDecimal(ANumero(xValor)) = 0D
            Return False
        End Function

        ''' <summary>The value as a T-SQL literal, written as the query builder writes the values of its statements.</summary>
        Public Function ToSQL(xValor As Object) As String
            Return cTextoSQL.Literal(xValor)
        End Function

        ''' <summary>Numbers of any .NET type, enums and Booleans.</summary>
        Private Function EsNumerico(xValor As Object) As Boolean
            If TypeOf xValor Is [Enum] OrElse TypeOf xValor Is Boolean Then Return True
            Select Case Type.GetTypeCode(xValor.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>The number a numeric value stands for: enums give their number, True 1 and False 0.</summary>
        Private Function ANumero(xValor As Object) As Object
            If TypeOf xValor Is Boolean Then Return If(DirectCast(xValor, Boolean), 1, 0)
            If TypeOf xValor Is [Enum] Then Return Convert.ToInt64(xValor)
            Return xValor
        End Function

    End Module
End Namespace
