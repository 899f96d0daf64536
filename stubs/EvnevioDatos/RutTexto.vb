' Stand-in for the maker's data layer EvnevioDatos: the text helpers (RutTexto).
Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Namespace EvnevioDatos
    Public Module RutTexto

        ''' <summary>The character of code n (0-255, Latin-1) as a one-character text.</summary>
        Public Function Chr(n As Integer) As String
            Return Convert.ToChar(n).ToString
        End Function

        ''' <summary>The code of the first character of cTexto.</summary>
        Public Function Asc(cTexto As String) As Integer
            Return AscW(cTexto.Chars(0))
        End Function

        ''' <summary>
        ''' The text to the left of cSeparador: of its first occurrence, or of its last with lMasLargo.
        ''' "a.b.c" gives "a", or "a.b" with lMasLargo. Without cSeparador the whole text is returned.
        ''' </summary>
        <Extension>
        Public Function LeftChar(cTexto As String, cSeparador As String, Optional lMasLargo As Boolean = False) As String
            If cTexto Is Nothing Then Return ""
            Dim nPos As Integer = If(lMasLargo, cTexto.LastIndexOf(cSeparador, StringComparison.Ordinal), cTexto.IndexOf(cSeparador, StringComparison.Ordinal))
            If nPos < 0 Then Return cTexto
            Return cTexto.Substring(0, nPos)
        End Function

        ''' <summary>
        ''' The text to the right of cSeparador: of its last occurrence, or of its first with lMasLargo.
        ''' "a.b.c" gives "c", or "b.c" with lMasLargo. Without cSeparador the whole text is returned.
        ''' </summary>
        <Extension>
        Public Function RightChar(cTexto As String, cSeparador As String, Optional lMasLargo As Boolean = False) As String
            If cTexto Is Nothing Then Return ""
            Dim nPos As Integer = If(lMasLargo, cTexto.IndexOf(cSeparador, StringComparison.Ordinal), cTexto.LastIndexOf(cSeparador, StringComparison.Ordinal))
            If nPos < 0 Then Return cTexto
            Return cTexto.Substring(nPos + cSeparador.Length)
        End Function

        ' Also called as methods of a text (Impresora.IsNullOrWhitespace, rv.Direccion.IsNullOrEmpty), where String's shared methods of those names take no argument.
        <Extension>
        Public Function IsNullOrEmpty(cTexto As String) As Boolean
            Return String.IsNullOrEmpty(cTexto)
        End Function

        <Extension>
        Public Function IsNullOrWhitespace(cTexto As String) As Boolean
            Return String.IsNullOrWhiteSpace(cTexto)
        End Function

        ''' <summary>True when the value (a text or a character) reads as a number in the current culture: "12", "-3", "1,5".</summary>
        Public Function EsNumero(xValor As Object) As Boolean
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return False
            Dim nNumero As Decimal
            Return Decimal.TryParse(CStr(xValor).Trim, NumberStyles.Number, CultureInfo.CurrentCulture, nNumero)
        End Function

        ''' <summary>cTexto repeated nVeces times ("0", 3 gives "000"); none or fewer give "".</summary>
        Public Function Replicate(cTexto As String, nVeces As Integer) As String
            If nVeces <= 0 OrElse String.IsNullOrEmpty(cTexto) Then Return ""
            Return String.Concat(Enumerable.Repeat(cTexto, nVeces))
        End Function

        ''' <summary>One address with a name, an "@" and a domain with a dot: "ana@empresa.es".</summary>
        Public Function FormatoEmail(cTexto As String) As Boolean
            If cTexto Is Nothing Then Return False
            Return Regex.IsMatch(cTexto.Trim, "^[^@\s;,]+@[^@\s;,]+\.[^@\s;,.]+$")
        End Function

        ''' <summary>The ID a text stands for when it holds only digits ("  125 " gives 125); 0 otherwise.</summary>
        Public Function String2ID(cTexto As String) As Integer
            If cTexto Is Nothing Then Return 0
            Dim cDigitos As String = cTexto.Trim
            Dim nID As Integer
            If cDigitos = "" OrElse Not cDigitos.All(AddressOf Char.IsDigit) Then Return 0
            If Not Integer.TryParse(cDigitos, nID) Then Return 0
            Return nID
        End Function

        ''' <summary>Puts the RTF text into the WPF rich text box, replacing its content ("" empties it).</summary>
        Public Sub SetRtf(oRichTextBox As System.Windows.Controls.RichTextBox, cRtf As String)
            Dim oRango As New System.Windows.Documents.TextRange(oRichTextBox.Document.ContentStart, oRichTextBox.Document.ContentEnd)
            If String.IsNullOrEmpty(cRtf) Then
                oRango.Text = ""
                Return
            End If
            ' RTF is read as bytes: each character of the text is its byte (Latin-1); others are escapes inside RTF.
            Using ms As New IO.MemoryStream(Text.Encoding.GetEncoding(28591).GetBytes(cRtf))
                oRango.Load(ms, System.Windows.DataFormats.Rtf)
            End Using
        End Sub

        ''' <summary>The content of the WPF rich text box as RTF (the reverse of SetRtf).</summary>
        Public Function GetRtf(oRichTextBox As System.Windows.Controls.RichTextBox) As String
            Dim oRango As New System.Windows.Documents.TextRange(oRichTextBox.Document.ContentStart, oRichTextBox.Document.ContentEnd)
            Using ms As New IO.MemoryStream
                oRango.Save(ms, System.Windows.DataFormats.Rtf)
                Return Text.Encoding.GetEncoding(28591).GetString(ms.ToArray)
            End Using
        End Function

    End Module
End Namespace
