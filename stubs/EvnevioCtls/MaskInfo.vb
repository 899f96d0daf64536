' Stand-in for EvnevioCtls' MaskInfo and MaskInfoConverter: the reading of a field mask and the text it gives a value.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Data

Namespace EvnevioCtls
    ''' <summary>
    ''' A field mask: "C[n]" text (n characters at most), "N", "N(enteros)" or "N(enteros,decimales)" number,
    ''' "D" or "DZ" date, "D(DDMMAAAA)" date, "D(HHMMSS)" time, "D(DDMMAAAA HHMMSS)" date and time.
    ''' An empty mask is text.
    ''' </summary>
    Public Class MaskInfo
        Private Shared ReadOnly rxNumero As New Regex("^N(\((\d+)(,(\d+))?\))?", RegexOptions.IgnoreCase)

        Public ReadOnly Property Mascara As String

        Public Sub New(cMascara As String)
            Mascara = If(cMascara, "").Trim.ToUpperInvariant
        End Sub

        Public ReadOnly Property IsNumeric As Boolean
            Get
                Return Mascara.StartsWith("N")
            End Get
        End Property

        Public ReadOnly Property IsDate As Boolean
            Get
                Return Mascara.StartsWith("D")
            End Get
        End Property

        ''' <summary>The decimals of a number mask: N(e,d) gives d, N(e) 0; -1 for "N" alone (as many as the value has).</summary>
        Public ReadOnly Property NumDecimales As Integer
            Get
                Dim m = rxNumero.Match(Mascara)
                If Not m.Success OrElse Not m.Groups(1).Success Then Return -1
                Return If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0)
            End Get
        End Property

        ''' <summary>
        ''' The text of a value under the mask, in the current culture: numbers with group separators and the
        ''' mask's decimals; dates without their time unless the mask asks for it. Nothing, DBNull and the empty
        ''' date (1/1/1753 or Date.MinValue) give "".
        ''' </summary>
        Public Function Format(xValor As Object) As String
            If xValor Is Nothing OrElse IsDBNull(xValor) Then Return ""
            Dim oCultura = CultureInfo.CurrentCulture
            If IsNumeric Then
                Dim nValor As Decimal
                If TypeOf xValor Is String Then
                    If Not Decimal.TryParse(CStr(xValor), NumberStyles.Number, oCultura, nValor) Then Return CStr(xValor)
                Else
                    nValor = Convert.ToDecimal(xValor, oCultura)
                End If
                Dim nDecimales = NumDecimales
                Return If(nDecimales < 0, nValor.ToString(oCultura), nValor.ToString("N" & nDecimales, oCultura))
            End If
            If IsDate AndAlso (TypeOf xValor Is Date OrElse TypeOf xValor Is Hora) Then
                If TypeOf xValor Is Hora Then Return xValor.ToString
                Dim dValor = CDate(xValor)
                Dim lHora = Mascara.Contains("HHMMSS")
                Dim lFecha = Not lHora OrElse Mascara.Contains("DDMMAAAA")
                If lFecha AndAlso (dValor = #1/1/1753# OrElse dValor = Date.MinValue) Then Return ""
                If lFecha AndAlso lHora Then Return dValor.ToString("G", oCultura)
                Return If(lHora, dValor.ToString("HH:mm:ss", oCultura), dValor.ToString("d", oCultura))
            End If
            Return Convert.ToString(xValor, oCultura)
        End Function

        ''' <summary>
        ''' The value a typed text stands for under the mask, read in the current culture: a Decimal for a number
        ''' mask ("" gives 0), a Date for a date mask ("" gives the empty date 1/1/1753), the text itself otherwise or where it
        ''' does not read as the mask's type.
        ''' </summary>
        Public Function Parse(cTexto As String) As Object
            Dim oCultura = CultureInfo.CurrentCulture
            If IsNumeric Then
                If String.IsNullOrWhiteSpace(cTexto) Then Return 0D
                Dim nValor As Decimal
                If Decimal.TryParse(cTexto, NumberStyles.Number, oCultura, nValor) Then Return nValor
            ElseIf IsDate AndAlso (Not Mascara.Contains("HHMMSS") OrElse Mascara.Contains("DDMMAAAA")) Then
                If String.IsNullOrWhiteSpace(cTexto) Then Return #1/1/1753#
                Dim dValor As Date
                If Date.TryParse(cTexto, oCultura, DateTimeStyles.None, dValor) Then Return dValor
            End If
            Return cTexto
        End Function
    End Class

    ''' <summary>Shows a bound value as the text its mask gives it (one-way: the text goes back unchanged).</summary>
    Public Class MaskInfoConverter
        Implements IValueConverter

        Public Property Mascara As String

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return New MaskInfo(Mascara).Format(value)
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return value
        End Function
    End Class
End Namespace
