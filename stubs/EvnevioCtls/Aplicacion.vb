' Stand-in for EvnevioCtls' Aplicacion, Empty and EvnevioException: facts about the running program, the emptiness rule of values, the library's exception.
Namespace EvnevioCtls
    Public NotInheritable Class Aplicacion
        Private Sub New()
        End Sub

        ''' <summary>True while code runs from the debugger's immediate window (the host sets it); controls then skip their loading work.</summary>
        Public Shared Property IsInmediate As Boolean
    End Class

    Public NotInheritable Class Empty
        Private Sub New()
        End Sub

        ''' <summary>True for Nothing, DBNull, a blank text, 0 of any number, the empty date (1/1/1753 or Date.MinValue) and 00:00:00.</summary>
        Public Shared Function IsEmpty(xValor As Object) As Boolean
            If xValor Is Nothing OrElse IsDBNull(xValor) Then Return True
            If TypeOf xValor Is String Then Return CStr(xValor).Trim = ""
            If TypeOf xValor Is Date Then Return CDate(xValor) = #1/1/1753# OrElse CDate(xValor) = Date.MinValue
            If TypeOf xValor Is Hora Then Return DirectCast(xValor, Hora).ToTimeSpan = TimeSpan.Zero
            If TypeOf xValor Is TimeSpan Then Return DirectCast(xValor, TimeSpan) = TimeSpan.Zero
            Select Case Type.GetTypeCode(xValor.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                    Return Convert.ToDecimal(xValor) = 0D
            End Select
            Return False
        End Function
    End Class

    ''' <summary>An error the maker's code raises on purpose.</summary>
    Public Class EvnevioException
        Inherits Exception

        Public Sub New(cMensaje As String)
            MyBase.New(cMensaje)
        End Sub
    End Class
End Namespace
