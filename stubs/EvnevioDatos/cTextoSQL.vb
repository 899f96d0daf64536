' Stand-in for the maker's data layer EvnevioDatos: SQL text with its values, written as T-SQL literals or as parameters.
Imports System.Text
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace EvnevioDatos

    ''' <summary>Running number of the parameters of one batch ("@__p0", "@__p1"…).</summary>
    Friend Class cContadorParametros
        Friend n As Integer
    End Class

    ''' <summary>
    ''' SQL text in which each value stands as a marker; Materializar writes the values as quoted T-SQL
    ''' literals (oParams Nothing) or as parameters added to oParams.
    ''' </summary>
    Friend Class cTextoSQL
        Friend Const MarcaIni As Char = ChrW(&HE000)
        Friend Const MarcaFin As Char = ChrW(&HE001)
        Private Shared ReadOnly rxMarca As New Regex(MarcaIni & "(\d+)" & MarcaFin, RegexOptions.Compiled)

        Friend Texto As String
        Friend Valores As List(Of Object)

        Friend Sub New(cTexto As String, Optional oValores As List(Of Object) = Nothing)
            Texto = If(cTexto, "")
            Valores = If(oValores, New List(Of Object))
        End Sub

        Friend Function Materializar(oParams As IDictionary(Of String, Object), oContador As cContadorParametros) As String
            If Valores.Count = 0 Then Return Texto
            Return rxMarca.Replace(Texto, Function(m)
                                               Dim v = Valores(Integer.Parse(m.Groups(1).Value))
                                               If oParams Is Nothing OrElse Not UsaParametro(v) Then Return Literal(v)
                                               Dim cNombre = "@__p" & oContador.n
                                               oContador.n += 1
                                               oParams(cNombre) = ValorParametro(v)
                                               Return cNombre
                                           End Function)
        End Function

        ' Every value goes as a parameter but NULL and types that write their own literal (Hora).
        Private Shared Function UsaParametro(v As Object) As Boolean
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
            Return TypeOf v Is IConvertible OrElse TypeOf v Is TimeSpan OrElse TypeOf v Is Byte() OrElse TypeOf v Is Guid
        End Function

        Private Shared Function ValorParametro(v As Object) As Object
            If TypeOf v Is Char Then Return CStr(v)
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is [Enum] Then Return Convert.ChangeType(v, [Enum].GetUnderlyingType(v.GetType))
            Return v
        End Function

        ''' <summary>The T-SQL literal of a value.</summary>
        Friend Shared Function Literal(v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return "NULL"
            Select Case True
                Case TypeOf v Is String, TypeOf v Is Char
                    Return "'" & CStr(v).Replace("'", "''") & "'"
                Case TypeOf v Is Boolean
                    Return If(CBool(v), "1", "0")
                Case TypeOf v Is [Enum]
                    Return Convert.ToInt64(v).ToString(CultureInfo.InvariantCulture)
                Case TypeOf v Is Date
                    Dim d = CDate(v)
                    Return "'" & d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), CultureInfo.InvariantCulture) & "'"
                Case TypeOf v Is TimeSpan
                    Return "'" & DirectCast(v, TimeSpan).ToString("c", CultureInfo.InvariantCulture) & "'"
                Case TypeOf v Is Byte()
                    Dim a = DirectCast(v, Byte())
                    Return "0x" & BitConverter.ToString(a).Replace("-", "")
                Case TypeOf v Is Guid
                    Return "'" & v.ToString & "'"
                Case TypeOf v Is Double
                    Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
                Case TypeOf v Is Single
                    Return CSng(v).ToString("R", CultureInfo.InvariantCulture)
                Case TypeOf v Is IFormattable
                    Return DirectCast(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            End Select
            ' Other value types (such as the time type Hora) know their own SQL literal.
            Dim m = v.GetType.GetMethod("ToSQLString", Type.EmptyTypes)
            If m IsNot Nothing Then Return CStr(m.Invoke(v, Nothing))
            Return "'" & v.ToString.Replace("'", "''") & "'"
        End Function
    End Class

    ''' <summary>State of one writing of a statement: the table it starts from, and the values met.</summary>
    Friend Class cContextoSQL
        Friend Raiz As cDatosSQL
        ''' <summary>Columns of the root table are written without its alias (UPDATE, DELETE).</summary>
        Friend lSinAliasRaiz As Boolean
        Friend Valores As New List(Of Object)

        Friend Sub New(oRaiz As cDatosSQL)
            Raiz = oRaiz
        End Sub

        Friend Sub EscribirValor(v As Object, sb As StringBuilder)
            If TypeOf v Is cSentencia Then
                DirectCast(v, cSentencia).Escribir(sb, Me)
                Return
            End If
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                sb.Append("NULL")
                Return
            End If
            If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Byte() Then
                Dim n = 0
                For Each x In cSentencia.Aplanar(DirectCast(v, IEnumerable))
                    If n > 0 Then sb.Append(", ")
                    EscribirValor(cSentencia.Operando(x), sb)
                    n += 1
                Next
                Return
            End If
            If TypeOf v Is cValorSQL Then
                EscribirValor(DirectCast(v, cValorSQL).Valor, sb)
                Return
            End If
            sb.Append(cTextoSQL.MarcaIni).Append(Valores.Count).Append(cTextoSQL.MarcaFin)
            Valores.Add(v)
        End Sub

        Friend Function Escribir(o As cSentencia) As String
            Dim sb As New StringBuilder
            o.Escribir(sb, Me)
            Return sb.ToString
        End Function
    End Class

End Namespace
