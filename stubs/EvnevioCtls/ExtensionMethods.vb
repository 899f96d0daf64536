' Stand-in for EvnevioCtls' ExtensionMethods: value helpers called as methods of the values (text, numbers, dates, flags, lists).
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace EvnevioCtls
    Partial Public Module ExtensionMethods
        ''' <summary>Rounds to nDecimales decimals; nModo 0 (what the program uses) rounds halves away from zero, as on invoices, another value to the even neighbour.</summary>
        <Extension>
        Public Function Redondear(nValor As Decimal, nDecimales As Integer, Optional nModo As Integer = 0) As Decimal
            Return Math.Round(nValor, nDecimales, If(nModo = 0, MidpointRounding.AwayFromZero, MidpointRounding.ToEven))
        End Function

        ''' <summary>
        ''' True when the value equals one of the list's. The values are comparable (numbers, enums, texts), so a
        ''' window's InList(x, a, b) calls the function, not an extension of the window itself (Me).
        ''' </summary>
        <Extension>
        Public Function InList(Of T As IComparable)(xValor As T, ParamArray aLista() As T) As Boolean
            Return aLista IsNot Nothing AndAlso aLista.Contains(xValor)
        End Function

        ''' <summary>The same for values of mixed types (an Integer and enum members): compared as data (5 equals 5D and an enum member of 5).</summary>
        <Extension>
        Public Function InList(xValor As IComparable, ParamArray aLista() As Object) As Boolean
            Return aLista IsNot Nothing AndAlso aLista.Any(Function(x) Iguales(xValor, x))
        End Function

        ''' <summary>A number against an array of enum members given whole (Como.InList({eMetodos_Como.Talon, ...}), which the two ParamArray forms leave ambiguous): compared as data.</summary>
        <Extension>
        Public Function InList(Of T)(nValor As Integer, aLista As T()) As Boolean
            Return aLista IsNot Nothing AndAlso aLista.Any(Function(x) Iguales(nValor, x))
        End Function

        <Extension>
        Public Function NotInList(Of T As IComparable)(xValor As T, ParamArray aLista() As T) As Boolean
            Return Not InList(xValor, aLista)
        End Function

        <Extension>
        Public Function NotInList(xValor As IComparable, ParamArray aLista() As Object) As Boolean
            Return Not InList(xValor, aLista)
        End Function

        ''' <summary>True when the enum value is none of the members listed.</summary>
        <Extension>
        Public Function NotInEnumList(Of T As {Structure, IComparable})(xValor As T, ParamArray aLista() As T) As Boolean
            Return Not InList(xValor, aLista)
        End Function

        Private Function Iguales(x As Object, y As Object) As Boolean
            If x Is Nothing OrElse y Is Nothing Then Return x Is y
            If Empty.EsNumero(x) AndAlso Empty.EsNumero(y) Then Return Convert.ToDecimal(x) = Convert.ToDecimal(y)
            Return x.Equals(y)
        End Function

        ''' <summary>True when nDesde &lt;= value &lt;= nHasta.</summary>
        <Extension>
        Public Function Between(Of T As IComparable)(xValor As T, xDesde As T, xHasta As T) As Boolean
            Return xValor.CompareTo(xDesde) >= 0 AndAlso xValor.CompareTo(xHasta) <= 0
        End Function

        ''' <summary>True when every bit of nBit is set in the value (flags held in a number or an enum); False for 0.</summary>
        <Extension>
        Public Function TestBit(Of T As Structure)(nValor As T, nBit As T) As Boolean
            Dim nBits As Long = Convert.ToInt64(nBit)
            Return nBits <> 0 AndAlso (Convert.ToInt64(nValor) And nBits) = nBits
        End Function

        ''' <summary>True when the value equals one of the list's (InList under the name of the SQL builder's IN).</summary>
        <Extension>
        Public Function EN(Of T As IComparable)(xValor As T, ParamArray aLista() As T) As Boolean
            Return InList(xValor, aLista)
        End Function

        ''' <summary>The smaller of two values.</summary>
        <Extension>
        Public Function Min(Of T As IComparable)(x As T, y As T) As T
            Return If(x.CompareTo(y) <= 0, x, y)
        End Function

        ''' <summary>The value, or nDefecto where it is NaN.</summary>
        <Extension>
        Public Function IfNaN(nValor As Single, nDefecto As Single) As Single
            Return If(Single.IsNaN(nValor), nDefecto, nValor)
        End Function

        ' ---- Texts ----

        ''' <summary>The first nLongitud characters (all of a shorter text); lRellenar pads a shorter text with spaces to nLongitud.</summary>
        <Extension>
        Public Function Left(cTexto As String, nLongitud As Integer, Optional lRellenar As Boolean = False) As String
            If cTexto Is Nothing Then cTexto = ""
            If nLongitud <= 0 Then Return ""
            If cTexto.Length >= nLongitud Then Return cTexto.Substring(0, nLongitud)
            Return If(lRellenar, cTexto.PadRight(nLongitud), cTexto)
        End Function

        ''' <summary>The last nLongitud characters (all of a shorter text).</summary>
        <Extension>
        Public Function Right(cTexto As String, Optional nLongitud As Integer = 1) As String
            If cTexto Is Nothing OrElse nLongitud <= 0 Then Return ""
            If cTexto.Length <= nLongitud Then Return cTexto
            Return cTexto.Substring(cTexto.Length - nLongitud)
        End Function

        ''' <summary>
        ''' The text after cSeparador (its first occurrence; its last with lUltimo), "" where it is absent
        ''' (the whole text with lTodoSiNoEsta); lIgnorarMayusculas finds the separator in any case.
        ''' </summary>
        <Extension>
        Public Function RightOf(cTexto As String, cSeparador As String, Optional lUltimo As Boolean = False, Optional lTodoSiNoEsta As Boolean = False, Optional lIgnorarMayusculas As Boolean = False) As String
            If cTexto Is Nothing Then Return ""
            Dim eComparar = If(lIgnorarMayusculas, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Dim nPos As Integer = If(lUltimo, cTexto.LastIndexOf(cSeparador, eComparar), cTexto.IndexOf(cSeparador, eComparar))
            If nPos < 0 Then Return If(lTodoSiNoEsta, cTexto, "")
            Return cTexto.Substring(nPos + cSeparador.Length)
        End Function

        ''' <summary>String.Format with the text as the format.</summary>
        <Extension>
        Public Function Fmt(cFormato As String, ParamArray aArgs() As Object) As String
            Return String.Format(cFormato, aArgs)
        End Function

        ''' <summary>True when the text is one or more digits (a single character "7", a code "0123").</summary>
        <Extension>
        Public Function IsNumeric(cTexto As String) As Boolean
            Return Not String.IsNullOrEmpty(cTexto) AndAlso cTexto.All(AddressOf Char.IsDigit)
        End Function

        ''' <summary>
        ''' The text between single quotes as a T-SQL literal, its quotes doubled. lComodines wraps the text in
        ''' % (a LIKE that contains it). lRowFilter writes it for a DataView's RowFilter, where "*" is also a
        ''' wildcard: a "*" of the text is escaped as [*].
        ''' </summary>
        <Extension>
        Public Function Comillas(cTexto As String, Optional lComodines As Boolean = False, Optional lRowFilter As Boolean = False) As String
            Dim c As String = If(cTexto, "").Replace("'", "''")
            If lRowFilter Then c = c.Replace("*", "[*]")
            If lComodines Then c = "%" & c & "%"
            Return "'" & c & "'"
        End Function

        ''' <summary>The text as a T-SQL literal ('...' with its quotes doubled; NULL for Nothing).</summary>
        <Extension>
        Public Function ToSQLString(cTexto As String) As String
            If cTexto Is Nothing Then Return "NULL"
            Return Comillas(cTexto)
        End Function

        <Extension>
        Public Function ToSQLString(nValor As Integer) As String
            Return nValor.ToString(CultureInfo.InvariantCulture)
        End Function

        <Extension>
        Public Function ToSQLString(nValor As Decimal) As String
            Return nValor.ToString(CultureInfo.InvariantCulture)
        End Function

        <Extension>
        Public Function ToSQLString(lValor As Boolean) As String
            Return If(lValor, "1", "0")
        End Function

        ''' <summary>The number as a T-SQL literal.</summary>
        <Extension>
        Public Function ToSQL(nValor As Integer) As String
            Return ToSQLString(nValor)
        End Function

        ''' <summary>
        ''' The date as a T-SQL literal 'yyyy-MM-dd' (with lConHora, 'yyyy-MM-dd HH:mm:ss'); with lNullSiVacia
        ''' the empty date (1/1/1753, Date.MinValue) is written NULL.
        ''' </summary>
        <Extension>
        Public Function ToSQLString(dFecha As Date, Optional lConHora As Boolean = False, Optional lNullSiVacia As Boolean = False) As String
            If lNullSiVacia AndAlso Empty.IsEmpty(dFecha) Then Return "NULL"
            Return "'" & dFecha.ToString(If(lConHora, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), CultureInfo.InvariantCulture) & "'"
        End Function

        ' ---- Emptiness (Empty's rule) ----

        <Extension>
        Public Function IsEmpty(cTexto As String) As Boolean
            Return Empty.IsEmpty(cTexto)
        End Function

        <Extension>
        Public Function IsNotEmpty(cTexto As String) As Boolean
            Return Not Empty.IsEmpty(cTexto)
        End Function

        <Extension>
        Public Function IsEmpty(nValor As Integer) As Boolean
            Return nValor = 0
        End Function

        <Extension>
        Public Function IsNotEmpty(nValor As Integer) As Boolean
            Return nValor <> 0
        End Function

        <Extension>
        Public Function IsEmpty(dFecha As Date) As Boolean
            Return Empty.IsEmpty(dFecha)
        End Function

        <Extension>
        Public Function IsNotEmpty(dFecha As Date) As Boolean
            Return Not Empty.IsEmpty(dFecha)
        End Function

        ' ---- Dates, numbers, bytes, sequences ----

        ''' <summary>The date cut down to its "D" day (no time), "M" month (day 1) or "Y" year (1 January); "H" keeps the hour, "N" the minute.</summary>
        <Extension>
        Public Function Truncar(dFecha As Date, Optional cParte As String = "D") As Date
            Select Case cParte.ToUpperInvariant
                Case "Y", "A" : Return New Date(dFecha.Year, 1, 1)
                Case "M" : Return New Date(dFecha.Year, dFecha.Month, 1)
                Case "H" : Return dFecha.Date.AddHours(dFecha.Hour)
                Case "N" : Return dFecha.Date.AddHours(dFecha.Hour).AddMinutes(dFecha.Minute)
                Case Else : Return dFecha.Date
            End Select
        End Function

        ''' <summary>
        ''' A size in bytes as text: "512 bytes", "1,5 KB", "2,25 MB", "1 GB" (units of 1024). lDecimales keeps
        ''' up to two decimals; lSoloKB gives it always in KB; lSinEspacio writes "1,5KB".
        ''' </summary>
        <Extension>
        Public Function MemSizeStr(nBytes As Long, Optional lDecimales As Boolean = True, Optional lSoloKB As Boolean = False, Optional lSinEspacio As Boolean = False) As String
            Dim aUnidades() As String = {"bytes", "KB", "MB", "GB", "TB"}
            Dim nValor As Decimal = nBytes
            Dim nUnidad As Integer = 0
            If lSoloKB Then
                nValor /= 1024D
                nUnidad = 1
            Else
                While Math.Abs(nValor) >= 1024D AndAlso nUnidad < aUnidades.Length - 1
                    nValor /= 1024D
                    nUnidad += 1
                End While
            End If
            nValor = Math.Round(nValor, If(lDecimales AndAlso nUnidad > 0, 2, 0), MidpointRounding.AwayFromZero)
            Return nValor.ToString("0.##", Globalizacion.CurrentCulture) & If(lSinEspacio, "", " ") & aUnidades(nUnidad)
        End Function

        <Extension>
        Public Function MemSizeStr(nBytes As Integer, Optional lDecimales As Boolean = True, Optional lSoloKB As Boolean = False, Optional lSinEspacio As Boolean = False) As String
            Return MemSizeStr(CLng(nBytes), lDecimales, lSoloKB, lSinEspacio)
        End Function

        ''' <summary>True when aPatron is found in aDatos at nPosicion (a file's signature: JPEG, PNG...).</summary>
        <Extension>
        Public Function CompareBytes(aDatos As Byte(), nPosicion As Integer, aPatron As Byte()) As Boolean
            If aDatos Is Nothing OrElse aPatron Is Nothing OrElse nPosicion < 0 OrElse nPosicion + aPatron.Length > aDatos.Length Then Return False
            For n As Integer = 0 To aPatron.Length - 1
                If aDatos(nPosicion + n) <> aPatron(n) Then Return False
            Next
            Return True
        End Function

        ''' <summary>The items in reverse order.</summary>
        <Extension>
        Public Function Reversed(oLista As IEnumerable) As IEnumerable
            Return oLista.Cast(Of Object).Reverse.ToList
        End Function

        <Extension>
        Public Function Reversed(Of T)(aLista As T()) As IEnumerable(Of T)
            Return aLista.AsEnumerable.Reverse
        End Function
    End Module
End Namespace
