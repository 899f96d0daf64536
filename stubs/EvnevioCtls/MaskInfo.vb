' Stand-in for EvnevioCtls' MaskInfo and MaskInfoConverter: the reading of a field mask and the text it gives a value.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Data

Namespace EvnevioCtls
    ''' <summary>
    ''' A field mask: "C[n]" text (n characters at most), "C(picture)" text with a picture, "N" number,
    ''' "N(enteros)" integer, "N(enteros,decimales[,decimales shown])" decimal, "D" or "DZ" or "D(DDMMAAAA)" date,
    ''' "D(HHMMSS)" or "H" time, "D(DDMMAAAA HHMMSS)" date and time. An empty mask is text.
    ''' </summary>
    Public Class MaskInfo
        Private Shared ReadOnly rxNumero As New Regex("^N(\((\d+)(,(\d+))?(,(\d+))?\))?$")
        Private Shared ReadOnly rxTexto As New Regex("^C(\d*)$")

        ''' <summary>The kind of value a mask reads.</summary>
        Public Enum eTipoDato
            cString = 0
            cFloat = 1
            [cDate] = 2
            eFecha = [cDate]
            cHora = 3
        End Enum

        ''' <summary>The date that stands for "no date" in the maker's data (1/1/1753, the first SQL Server DATETIME).</summary>
        Public Shared ReadOnly Property FechaVacia As Date = #1/1/1753#

        Public ReadOnly Property Mascara As String
        ''' <summary>The characters the field admits ("" any).</summary>
        Public ReadOnly Property CaracteresValidos As String

        Public Sub New(Optional cMascara As String = "", Optional cCaracteresValidos As String = "")
            Mascara = If(cMascara, "").Trim.ToUpperInvariant
            CaracteresValidos = If(cCaracteresValidos, "")
        End Sub

        ''' <summary>True when the mask is one of the forms this class reads.</summary>
        Public ReadOnly Property ParsedOK As Boolean
            Get
                Return Mascara = "" OrElse rxTexto.IsMatch(Mascara) OrElse IsMaskedText OrElse rxNumero.IsMatch(Mascara) OrElse IsDate OrElse IsTime OrElse IsDateTime
            End Get
        End Property

        Public ReadOnly Property IsString As Boolean
            Get
                Return Mascara = "" OrElse rxTexto.IsMatch(Mascara)
            End Get
        End Property

        ''' <summary>Text with a picture: "C(...)".</summary>
        Public ReadOnly Property IsMaskedText As Boolean
            Get
                Return Mascara.StartsWith("C(") AndAlso Mascara.EndsWith(")")
            End Get
        End Property

        Public ReadOnly Property IsNumeric As Boolean
            Get
                Return rxNumero.IsMatch(Mascara)
            End Get
        End Property

        ''' <summary>A number mask without decimals: "N(enteros)".</summary>
        Public ReadOnly Property IsInt32 As Boolean
            Get
                Return IsNumeric AndAlso NumDecimales = 0
            End Get
        End Property

        ''' <summary>A number mask with decimals, or "N" alone.</summary>
        Public ReadOnly Property IsDecimal As Boolean
            Get
                Return IsNumeric AndAlso NumDecimales <> 0
            End Get
        End Property

        ''' <summary>A date without time: "D", "DZ", "D(DDMMAAAA)".</summary>
        Public ReadOnly Property IsDate As Boolean
            Get
                Return Mascara = "D" OrElse Mascara = "DZ" OrElse Mascara = "D(DDMMAAAA)"
            End Get
        End Property

        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return Mascara = "D(DDMMAAAA HHMMSS)"
            End Get
        End Property

        Public ReadOnly Property IsTime As Boolean
            Get
                Return Mascara = "D(HHMMSS)" OrElse Mascara = "H"
            End Get
        End Property

        ''' <summary>True when the value carries a time of day (time or date-and-time masks).</summary>
        Public ReadOnly Property HasTime As Boolean
            Get
                Return IsTime OrElse IsDateTime
            End Get
        End Property

        Public ReadOnly Property TipoDato As eTipoDato
            Get
                If IsNumeric Then Return eTipoDato.cFloat
                If IsDate OrElse IsDateTime Then Return eTipoDato.cDate
                If IsTime Then Return eTipoDato.cHora
                Return eTipoDato.cString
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

        ''' <summary>The decimals shown: the third figure of N(e,d,w), else NumDecimales.</summary>
        Public ReadOnly Property NumDecDeseados As Integer
            Get
                Dim m = rxNumero.Match(Mascara)
                If m.Success AndAlso m.Groups(6).Success Then Return CInt(m.Groups(6).Value)
                Return NumDecimales
            End Get
        End Property

        ''' <summary>The most characters of a "Cn" mask (0: no limit).</summary>
        Public ReadOnly Property Longitud As Integer
            Get
                Dim m = rxTexto.Match(Mascara)
                Return If(m.Success AndAlso m.Groups(1).Value <> "", CInt(m.Groups(1).Value), 0)
            End Get
        End Property

        ''' <summary>
        ''' The text of a value under the mask, in oCultura (the current culture when Nothing): numbers with the
        ''' mask's decimals (group separators unless lSeparadorMiles is False); dates without their time unless the
        ''' mask asks for it. Nothing, DBNull and the empty date give "".
        ''' </summary>
        Public Function Format(xValor As Object, Optional oCultura As IFormatProvider = Nothing, Optional lSeparadorMiles As Boolean = True) As String
            If xValor Is Nothing OrElse IsDBNull(xValor) Then Return ""
            If oCultura Is Nothing Then oCultura = CultureInfo.CurrentCulture
            If IsNumeric Then
                Dim nValor As Decimal
                If TypeOf xValor Is String Then
                    If Not Decimal.TryParse(CStr(xValor), NumberStyles.Number, oCultura, nValor) Then Return CStr(xValor)
                Else
                    nValor = Convert.ToDecimal(xValor, oCultura)
                End If
                Dim nDecimales = NumDecimales
                If nDecimales < 0 Then Return nValor.ToString(oCultura)
                Return nValor.ToString(If(lSeparadorMiles, "N", "F") & nDecimales, oCultura)
            End If
            If TypeOf xValor Is Hora Then Return xValor.ToString
            If IsTime AndAlso TypeOf xValor Is TimeSpan Then Return New Hora(xValor).ToString
            If (IsDate OrElse IsDateTime OrElse IsTime) AndAlso TypeOf xValor Is Date Then
                Dim dValor = CDate(xValor)
                If IsTime Then Return dValor.ToString("HH:mm:ss", oCultura)
                If dValor = FechaVacia OrElse dValor = Date.MinValue Then Return ""
                Return dValor.ToString(If(IsDateTime, "G", "d"), oCultura)
            End If
            Return Convert.ToString(xValor, oCultura)
        End Function

        ''' <summary>
        ''' The value a typed text stands for under the mask, read in the current culture: a Decimal for a number
        ''' mask ("" gives 0), a Date for a date mask ("" gives the empty date 1/1/1753), the text itself otherwise or
        ''' where it does not read as the mask's type.
        ''' </summary>
        Public Function Parse(cTexto As String) As Object
            If IsNumeric Then
                If String.IsNullOrWhiteSpace(cTexto) Then Return 0D
                Dim nValor As Decimal
                If Decimal.TryParse(cTexto, NumberStyles.Number, CultureInfo.CurrentCulture, nValor) Then Return nValor
            ElseIf IsDate OrElse IsDateTime Then
                If String.IsNullOrWhiteSpace(cTexto) Then Return FechaVacia
                Dim dValor As Date
                If Date.TryParse(cTexto, CultureInfo.CurrentCulture, DateTimeStyles.None, dValor) Then Return dValor
            End If
            Return If(cTexto, "")
        End Function

        ''' <summary>The date a text stands for, or the empty date where it reads as none; nSumarDias days are added to a date read.</summary>
        Public Function ToDateTime(cTexto As String, Optional nSumarDias As Integer = 0) As Date
            Dim dValor As Date
            If String.IsNullOrWhiteSpace(cTexto) OrElse Not Date.TryParse(cTexto, CultureInfo.CurrentCulture, DateTimeStyles.None, dValor) Then Return FechaVacia
            Return dValor.AddDays(nSumarDias)
        End Function

        ''' <summary>The text cut to the mask's length.</summary>
        Public Overloads Function ToString(cTexto As String) As String
            cTexto = If(cTexto, "")
            Return If(Longitud > 0 AndAlso cTexto.Length > Longitud, cTexto.Substring(0, Longitud), cTexto)
        End Function

        ''' <summary>The number a value stands for (0 when empty or not a number).</summary>
        Public Shared Function ToDecimal(xValor As Object) As Decimal
            If xValor Is Nothing OrElse IsDBNull(xValor) Then Return 0D
            If TypeOf xValor Is String Then
                Dim nValor As Decimal
                Return If(Decimal.TryParse(CStr(xValor), NumberStyles.Number, CultureInfo.CurrentCulture, nValor), nValor, 0D)
            End If
            If TypeOf xValor Is Date OrElse TypeOf xValor Is Hora Then Return 0D
            Try
                Return Convert.ToDecimal(xValor, CultureInfo.CurrentCulture)
            Catch ex As InvalidCastException
                Return 0D
            End Try
        End Function

        ''' <summary>The whole number a text stands for (0 when empty or not a number; decimals are cut).</summary>
        Public Shared Function ToInt32(xValor As Object) As Integer
            Return CInt(Math.Truncate(ToDecimal(xValor)))
        End Function

        Public Shared Function ToHora(cTexto As String) As Hora
            Return New Hora(cTexto)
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
