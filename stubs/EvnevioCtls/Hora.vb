' Stand-in for EvnevioCtls' Hora: a time of day (or a duration) in hours, minutes and seconds.
Namespace EvnevioCtls
    Public Class Hora
        Private ReadOnly _Tiempo As TimeSpan

        Public Sub New(nHoras As Integer, nMinutos As Integer, nSegundos As Integer)
            _Tiempo = New TimeSpan(nHoras, nMinutos, nSegundos)
        End Sub

        ''' <summary>From another Hora, a TimeSpan (a TIME column), a Date (its time part) or a text "h:mm[:ss]"; Nothing, DBNull and "" give 00:00:00.</summary>
        Public Sub New(xValor As Object)
            If TypeOf xValor Is Hora Then
                _Tiempo = DirectCast(xValor, Hora)._Tiempo
            ElseIf TypeOf xValor Is TimeSpan Then
                _Tiempo = DirectCast(xValor, TimeSpan)
            ElseIf TypeOf xValor Is Date Then
                _Tiempo = DirectCast(xValor, Date).TimeOfDay
            ElseIf xValor IsNot Nothing AndAlso Not IsDBNull(xValor) AndAlso CStr(xValor).Trim <> "" Then
                Dim aPartes = CStr(xValor).Trim.Split(":"c)
                _Tiempo = New TimeSpan(CInt(aPartes(0)), If(aPartes.Length > 1, CInt(aPartes(1)), 0), If(aPartes.Length > 2, CInt(aPartes(2)), 0))
            End If
        End Sub

        ''' <summary>A TIME column read from the database becomes a Hora (the row loader converts through this).</summary>
        Public Shared Widening Operator CType(tValor As TimeSpan) As Hora
            Return New Hora(tValor)
        End Operator

        ''' <summary>A DATETIME column holding a time becomes a Hora of its time part.</summary>
        Public Shared Widening Operator CType(dValor As Date) As Hora
            Return New Hora(dValor)
        End Operator

        Public Function ToTimeSpan() As TimeSpan
            Return _Tiempo
        End Function

        ''' <summary>The T-SQL literal, 'hh:mm:ss' (the data layer writes it into statements).</summary>
        Public Function ToSQLString() As String
            Return "'" & ToString() & "'"
        End Function

        ''' <summary>The T-SQL literal; lConFecha writes it as a datetime of SQL Server's base day, '1900-01-01 hh:mm:ss' (for a time kept in a DATETIME column).</summary>
        Public Function ToSQLString(lConFecha As Boolean) As String
            Return If(lConFecha, "'1900-01-01 " & ToString() & "'", ToSQLString())
        End Function

        ''' <summary>True for 00:00:00, the time of a blank field.</summary>
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return _Tiempo = TimeSpan.Zero
            End Get
        End Property

        ''' <summary>Compares two times (Nothing is the earliest).</summary>
        Private Shared Function Comparar(x As Hora, y As Hora) As Integer
            If x Is Nothing OrElse y Is Nothing Then Return If(x Is Nothing, If(y Is Nothing, 0, -1), 1)
            Return x._Tiempo.CompareTo(y._Tiempo)
        End Function

        Public Shared Operator =(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) = 0
        End Operator

        Public Shared Operator <>(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) <> 0
        End Operator

        Public Shared Operator <(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) < 0
        End Operator

        Public Shared Operator >(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) > 0
        End Operator

        Public Shared Operator <=(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) <= 0
        End Operator

        Public Shared Operator >=(x As Hora, y As Hora) As Boolean
            Return Comparar(x, y) >= 0
        End Operator

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Hora AndAlso DirectCast(obj, Hora)._Tiempo = _Tiempo
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return _Tiempo.GetHashCode
        End Function

        ''' <summary>"hh:mm:ss".</summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(_Tiempo.TotalHours), _Tiempo.Minutes, _Tiempo.Seconds)
        End Function
    End Class
End Namespace
