' Defines a report label that formats its bound text through an edit mask. It also defines a
' designer that adds a custom action list. The Mascara setter builds the shared MaskInfo, which is
' read by the Text getter, by summary formatting and by font fitting; a few special masks skip it
' and are rendered directly in Text. OnBeforePrint raises a printing flag and OnAfterPrint clears
' it; while it is set, Text suppresses configured empty values and PutStateToBrick post-processes
' each brick. Plain bricks are adjusted straight away; summary bricks get the same font fitting,
' red negatives and case change once their value is calculated.
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Localization
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports DevExpress.Utils.Serializing
Imports System.ComponentModel
Imports EvnevioCtls
Imports EvnevioDatos

Namespace ReportForm
''' <summary>
''' XRDesigner names the designer class declared at the end of this namespace, so the report
''' designer uses it for this label.
''' </summary>
<DevExpress.XtraReports.DefaultBindableProperty("Text"), ToolboxItem(True), ToolboxBitmap(GetType(XREvnevioLabel)), DXDisplayNameIgnore, XRDesigner("ClasesBase.ReportForm.XREvnevioLabelMascaraDesigner")>
Public Class XREvnevioLabelMascara
    Inherits XRLabel

    ''' <summary>
    ''' Mask parser shared by Text, OnSummaryCalculated, PutStateToBrick and AjustarAContenido. The
    ''' Mascara setter replaces it and sets it to Nothing for the special masks, so every reader
    ''' except the Text getter checks for Nothing first.
    ''' </summary>
    Public oMaskInfo As New MaskInfo(Nothing, "")

    ''' <summary>
    ''' These values match the DefaultValue attributes on the properties. The serializer leaves out
    ''' properties equal to their declared default, so a mismatch would change the value when a
    ''' saved layout is loaded again.
    ''' </summary>
    Public Sub New()
        Indice = -1
        AjustarFuente = eReducirFuente.Auto
        FontSizeMinimo = 7
        Formato = eFormato.Ninguno
        WordWrap = False
    End Sub

    Public Enum eFormato
        Ninguno = 0
        Mayusculas = 1
        Minusculas = 2
    End Enum

#Region "Properties"

    Private _Mascara As String
    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(True), EditorBrowsable(EditorBrowsableState.Always), DefaultValue(""), XtraSerializableProperty>
    Public Property Mascara As String
        Get
            Return _Mascara
        End Get
        Set(value As String)
            ' Null or empty input is ignored, so the previous mask and its MaskInfo stay in place;
            ' a mask cannot be cleared through this setter.
            If RutTexto.IsNullOrEmpty(value) Then Return
            _Mascara = value
            ' These special masks are handled directly in Text and have no MaskInfo. The check
            ' here ignores case, as the one in Text does.
            If value.ToUpper.InList({"NH", "D(MONTHNAME)", "N(TOTEXTMONEY)", "N(TOTEXTMASCULINO)", "N(TOTEXTFEMENINO)"}) Then oMaskInfo = Nothing Else oMaskInfo = New MaskInfo(_Mascara, "")
            ' Date masks give Excel export a fixed day/month/year cell format; all other masks
            ' reset it.
            If oMaskInfo IsNot Nothing AndAlso oMaskInfo.IsDate Then XlsxFormatString = "dd/MM/yyyy" Else XlsxFormatString = Nothing
        End Set
    End Property

    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Mostrar valor por defecto"), DefaultValue(False), XtraSerializableProperty>
    Public Property MostrarSiVacio As Boolean

    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(False), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Ocultar etiqueta"), DefaultValue(False), XtraSerializableProperty>
    Public Property Ocultar As Boolean

    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Negativos en rojo"), DefaultValue(False), XtraSerializableProperty>
    Public Property RojoSiNegativo As Boolean

    ''' <summary>
    ''' Position read from a list-valued binding in OnBinding; -1 turns that off. It also prefixes
    ''' the binding text shown in the designer.
    ''' </summary>
    Private _Indice As Integer
    <SRCategory(ReportStringId.CatData), Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Índice"), DefaultValue(-1), XtraSerializableProperty>
    Public Property Indice As Integer
        Get
            Return _Indice
        End Get
        Set(value As Integer)
            _Indice = value
        End Set
    End Property

    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Ajustar la fuente al tamaño"), DefaultValue(0), XtraSerializableProperty>
    Public Property AjustarFuente As eReducirFuente
    <SRCategory(ReportStringId.CatAppearance), Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Minimo tamaño de la fuente"), DefaultValue(7.0F), XtraSerializableProperty>
    Public Property FontSizeMinimo As Single

    <Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Formato"), CategoryAttribute("Format"), DefaultValue(0)>
    Public Property Formato As eFormato

    ''' <summary>
    ''' Builds the designer caption from the binding. A single bracketed path such as "[A.B.C]" with
    ''' Indice 2 becomes "2.C.B.A": the path parts are listed in reverse and the index is put in
    ''' front. Anything else, such as an expression with more than one bracket, is returned
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function GetDisplayPropertyBindingString() As String
        Dim Valor As String = MyBase.GetDisplayPropertyBindingString
        If RutTexto.IsNullOrEmpty(Valor) Then Return Valor
        If Valor.StartsWith("[") AndAlso Valor.EndsWith("]") AndAlso Valor.Split("[").Count = 2 Then
            Dim VarName As String = ""
            For Each s As String In Valor.Substring(1, Valor.Length - 2).Split(".").Reversed
                VarName &= "." & s
            Next
            Return If(Indice >= 0, Indice.ToString & ".", "") & VarName.Substring(1)
        Else
            Return Valor
        End If
    End Function

    ''' <summary>
    ''' Text that counts as an empty binding. When printing with null suppression, a base text equal
    ''' to this (after trimming) is shown as empty.
    ''' </summary>
    Private _ProcesarBindingVacio As String
    <SRCategory(ReportStringId.CatBehavior), Bindable(False), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), DisplayName("Procesar binding vacío"), DefaultValue("")>
    Public Property ProcesarBindingVacio As String
        Get
            Return _ProcesarBindingVacio
        End Get
        Set(value As String)
            _ProcesarBindingVacio = value
        End Set
    End Property

#End Region

    <Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), CategoryAttribute("Format")>
    Public Overrides Property Text As String
        Get
            ' lPrinting is true only between OnBeforePrint and OnAfterPrint, so this suppression
            ' does not apply in the designer preview of the text.
            If lPrinting AndAlso ProcessNullValues.InList(ValueSuppressType.Suppress, ValueSuppressType.SuppressAndShrink) Then
                If ProcesarBindingVacio = MyBase.Text.Trim Then Return String.Empty
            End If
            Try
                If Mascara IsNot Nothing Then
                    ' Whole seconds shown as h:mm:ss. For example, 3725 gives 3725\3600 = 1,
                    ' (3725\60) Mod 60 = 2 and 3725 Mod 60 = 5, which is "1:02:05". The hour part
                    ' is not wrapped, so 90000 gives "25:00:00". Text that does not parse is
                    ' returned unchanged.
                    If Mascara.ToUpper = "NH" Then
                        Dim nTiempo As Integer
                        If Not Integer.TryParse(MyBase.Text, nTiempo) Then
                            Return MyBase.Text
                        ElseIf Not MostrarSiVacio And nTiempo = 0 Then
                            Return ""
                        Else
                            Return $"{nTiempo \ 3600}:{(nTiempo \ 60 Mod 60):d2}:{(nTiempo Mod 60):d2}"
                        End If
                    ElseIf Mascara.ToUpper = "D(MONTHNAME)" Then
                        Dim dFecha As Date
                        ' The date 1/1/1753 is treated as an empty date here and in every other
                        ' date check in this class.
                        If Not Date.TryParse(MyBase.Text, dFecha) OrElse dFecha = #1/1/1753# Then Return ""
                        Return RutFechaHora.GetMonthName(dFecha.Month)
                    ElseIf Mascara.ToUpper = "N(TOTEXTMONEY)" Then
                        Dim rDecimal As Decimal
                        ' These three masks render a non-zero number in words through
                        ' RutNumeros.ToText with different optional arguments. Zero or unparsable
                        ' text gives an empty string.
                        If Not Decimal.TryParse(MyBase.Text, rDecimal) OrElse rDecimal = 0 Then Return ""
                        Return RutNumeros.ToText(rDecimal, 2, , , , , , True)
                    ElseIf Mascara.ToUpper = "N(TOTEXTMASCULINO)" Then
                        Dim rDecimal As Decimal
                        If Not Decimal.TryParse(MyBase.Text, rDecimal) OrElse rDecimal = 0 Then Return ""
                        Return RutNumeros.ToText(rDecimal)
                    ElseIf Mascara.ToUpper = "N(TOTEXTFEMENINO)" Then
                        Dim rDecimal As Decimal
                        If Not Decimal.TryParse(MyBase.Text, rDecimal) OrElse rDecimal = 0 Then Return ""
                        Return RutNumeros.ToText(rDecimal, , , , , , True)
                    End If
                End If
                ' Reached for ordinary masks, and for a null Mascara, where the default MaskInfo
                ' built from Nothing is used. ParsedOK decides whether the mask applies at all.
                If oMaskInfo.ParsedOK Then
                    ' Without MostrarSiVacio, empty values give an empty string instead of a
                    ' formatted zero: the empty date, a numeric zero, or an empty string. Types
                    ' that match no branch leave Rdo as Nothing, and the result is also empty.
                    If Not MostrarSiVacio Then
                        If MyBase.Text Is Nothing Then Return ""
                        Dim Rdo As Object = Nothing
                        If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                            Dim dVal As Date
                            If Not Date.TryParse(MyBase.Text, dVal) OrElse dVal = #1/1/1753# Then
                                Return ""
                            Else
                                Rdo = dVal
                            End If
                        ElseIf oMaskInfo.IsTime Then
                            Rdo = New Hora(MyBase.Text)
                        ElseIf oMaskInfo.IsDecimal OrElse oMaskInfo.IsInt32 Then
                            Dim rVal As Decimal
                            If Not Decimal.TryParse(MyBase.Text, rVal) OrElse rVal = 0 Then
                                Return ""
                            Else
                                Rdo = rVal
                            End If
                        ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                            If MyBase.Text = "" Then
                                Return ""
                            Else
                                Rdo = MyBase.Text
                            End If
                        End If
                        Dim cRdo As String = QuitarCeros(If(Rdo Is Nothing, "", oMaskInfo.Format(Rdo, Nothing, False)), oMaskInfo)
                        ' A Tag of "SEPARADORCOMA" swaps '.' and ',' using '#' and '$' as
                        ' temporary characters, so "1,234.50" becomes "1.234,50".
                        If TypeOf Tag Is String AndAlso DirectCast(Tag, String).ToUpper = "SEPARADORCOMA" Then
                            cRdo = cRdo.Replace("."c, "#"c).Replace(","c, "$"c)
                            cRdo = cRdo.Replace("#"c, ","c).Replace("$"c, "."c)
                        End If
                        Return cRdo
                    Else
                        ' With MostrarSiVacio, text that fails to parse is replaced by the empty
                        ' date or 0 and still formatted, so the label shows the mask's rendering
                        ' of that value instead of a blank. The Tag separator swap is not applied
                        ' on this path.
                        Dim xVal As Object = Nothing
                        If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                            Dim dVal As Date
                            If Not Date.TryParse(MyBase.Text, dVal) Then
                                xVal = #1/1/1753#
                            Else
                                xVal = dVal
                            End If
                        ElseIf oMaskInfo.IsTime Then
                            xVal = New Hora(MyBase.Text)
                        ElseIf oMaskInfo.IsDecimal OrElse oMaskInfo.IsInt32 Then
                            Dim rVal As Decimal
                            If Not Decimal.TryParse(MyBase.Text, rVal) Then
                                xVal = 0
                            Else
                                xVal = rVal
                            End If
                        ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                            xVal = MyBase.Text
                        End If
                        Return QuitarCeros(If(xVal Is Nothing, "", oMaskInfo.Format(xVal, Nothing, False)), oMaskInfo)
                    End If
                Else
                    Return MyBase.Text
                End If
            Catch ex As Exception
                ' Any exception while parsing or formatting shows this fixed text in the label
                ' rather than stopping the report.
                Return "Error XREvnevioLabel"
            End Try
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces trailing zeros with spaces so that the string keeps its width. At most NumDecimales
    ''' minus NumDecDeseados zeros are replaced. For example, with 4 decimals and 2 wanted,
    ''' "12.3400" becomes "12.34  ". With 4 decimals and 0 wanted, "12.0000" loses all four zeros,
    ''' and the now trailing "." is also blanked, giving "12     ".
    ''' </summary>
    Private Function QuitarCeros(cCad As String, oMaskInfo As MaskInfo) As String
        If cCad <> "" AndAlso oMaskInfo.IsDecimal AndAlso oMaskInfo.NumDecimales - oMaskInfo.NumDecDeseados > 0 Then
            Dim nPos As Integer = 0
            While True
                ' nPos counts the characters already blanked, so each step looks at the character
                ' just before them. The first non-zero character ends the loop.
                If cCad.Right(nPos + 1).Left(1) = "0" Then
                    cCad = cCad.Left(cCad.Length - (nPos + 1)) & " " & cCad.Right(nPos)
                    nPos += 1
                    If nPos = oMaskInfo.NumDecimales - oMaskInfo.NumDecDeseados Then
                        If cCad.Right(nPos + 1).Left(1) = "." Then cCad = cCad.Left(cCad.Length - (nPos + 1)) & " " & cCad.Right(nPos)
                        Exit While
                    End If
                Else
                    Exit While
                End If
            End While
            Return cCad
        Else
            Return cCad
        End If
    End Function

    <Bindable(True), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), SRCategory(ReportStringId.CatAppearance)>
    Public Overrides Property ForeColor As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property

    <Bindable(False), BrowsableAttribute(True), EditorBrowsableAttribute(EditorBrowsableState.Always), SRCategory(ReportStringId.CatAppearance), DefaultValue(False)>
    Public Overrides Property WordWrap As Boolean
        Get
            Return MyBase.WordWrap
        End Get
        Set(value As Boolean)
            MyBase.WordWrap = value
        End Set
    End Property

#Region "Ajustar al contenido"

    ''' <summary>
    ''' lExportExcel is computed in OnBeforePrint and is true only when the owning report prints in
    ''' formatted Excel mode.
    ''' </summary>
    Private lPrinting As Boolean, lExportExcel As Boolean 'Set true on before print, false on after print

    Protected Overrides Sub OnBeforePrint(e As PrintEventArgs)
        MyBase.OnBeforePrint(e)
        lPrinting = True
        If (TypeOf Report Is cXtraReport AndAlso DirectCast(Report, cXtraReport).ModoImprimir = cReportFormBase.eModoImprimir.Excel_ConFormato) OrElse (TypeOf Report Is cXtraSchedulerReport AndAlso DirectCast(Report, cXtraSchedulerReport).ModoImprimir = cReportFormBase.eModoImprimir.Excel_ConFormato) Then
            lExportExcel = True
        Else
            lExportExcel = False
        End If
    End Sub

    ''' <summary>
    ''' Runs once per printed brick. Outside printing, the brick is left as the base class produced
    ''' it.
    ''' </summary>
    Protected Overrides Sub PutStateToBrick(brick As VisualBrick, ps As PrintingSystemBase)
        MyBase.PutStateToBrick(brick, ps)
        If Not lPrinting Then Return
        If Ocultar Then
            brick.IsVisible = False
            brick.Text = ""
        End If
        ' In formatted Excel export, an empty date cell is hidden rather than exported as an empty
        ' text cell.
        If lExportExcel AndAlso brick.Text = "" AndAlso oMaskInfo IsNot Nothing AndAlso oMaskInfo.IsDate Then brick.IsVisible = False
        Dim lblBrick As LabelBrick = brick
        ' Bricks of labels with a running summary are adjusted in RaiseSummaryCalculated instead,
        ' once the summary text exists.
        If Summary.Running = SummaryRunning.None Then
            AjustarAContenido(lblBrick)
        End If
    End Sub

    ''' <summary>
    ''' The fitting mode actually used for the current brick; Auto is resolved into one of the other
    ''' values here.
    ''' </summary>
    Private nAjustar As eReducirFuente

    ''' <summary>
    ''' Post-processes a printed brick in three steps: font shrinking, red for negatives, then case.
    ''' The Auto mode shrinks without a lower limit for numeric, date, date-time or time masks and
    ''' for the exact mask "NH", and does not shrink otherwise. HastaMinimo stops at FontSizeMinimo.
    ''' </summary>
    Private Sub AjustarAContenido(lblBrick As LabelBrick)
        nAjustar = AjustarFuente
        If nAjustar = eReducirFuente.Auto Then
            nAjustar = eReducirFuente.No
            If oMaskInfo IsNot Nothing AndAlso (Not (Not oMaskInfo.IsNumeric AndAlso Not oMaskInfo.IsDate AndAlso Not oMaskInfo.IsDateTime) OrElse oMaskInfo.IsTime) Then
                nAjustar = eReducirFuente.SinLimite
            End If
            If Mascara = "NH" Then nAjustar = eReducirFuente.SinLimite
        End If
        If nAjustar <> eReducirFuente.No Then
            Dim MaxWidth As Single = SizeF.Width
            Dim MinFont As Single = If(nAjustar = eReducirFuente.SinLimite, 0F, FontSizeMinimo)
            ' Shrinks by 0.02 pt per step until the text fits inside the padding or the size is
            ' no more than 0.01 above the minimum. SinLimite uses 0 as the minimum.
            Dim fOriginal As Font = lblBrick.Font
            While MeasureTextWidthPixels(lblBrick.Text, lblBrick.Font) > MaxWidth - lblBrick.Padding.Left - lblBrick.Padding.Right AndAlso lblBrick.Font.Size - MinFont > 0.01 AndAlso lblBrick.Font.Size > 0.02F
                Dim fAnterior As Font = lblBrick.Font
                lblBrick.Font = New Font(lblBrick.Font.FontFamily, lblBrick.Font.Size - 0.02F, lblBrick.Font.Style)
                ' Only the intermediate fonts created by this loop are disposed; the brick's
                ' original font is left alone.
                If fAnterior IsNot fOriginal Then fAnterior.Dispose()
            End While
        End If
        ' Only the brick's final text is parsed, so a negative value counts only if its formatted
        ' text still parses as a Decimal.
        If RojoSiNegativo AndAlso oMaskInfo IsNot Nothing AndAlso oMaskInfo.IsNumeric Then
            Dim rVal As Decimal
            If Decimal.TryParse(lblBrick.Text, rVal) AndAlso rVal < 0 Then
                lblBrick.ForeColor = Color.Red
            End If
        End If
        ' The case change is applied after width fitting, so the fit was measured on the text
        ' before this change.
        Select Case Formato
            Case eFormato.Ninguno
            Case eFormato.Mayusculas
                lblBrick.Text = lblBrick.Text.ToUpper
            Case eFormato.Minusculas
                lblBrick.Text = lblBrick.Text.ToLower
        End Select
    End Sub

    ''' <summary>
    ''' Summary bricks get the same hiding and adjustment as plain bricks, applied after the base
    ''' class has set the summary text.
    ''' </summary>
    Protected Overrides Sub RaiseSummaryCalculated(brick As VisualBrick, text As String, format As String, value As Object)
        MyBase.RaiseSummaryCalculated(brick, text, format, value)
        If Ocultar Then
            brick.IsVisible = False
            brick.Text = ""
        End If
        Dim lblBrick As LabelBrick = brick
        AjustarAContenido(lblBrick)
    End Sub

    ''' <summary>
    ''' Measures in millimetres on a screen graphics context and multiplies by 10/2.54, which gives
    ''' hundredths of an inch, the unit compared against SizeF.Width. For example, 25.4 mm gives
    ''' 100.
    ''' </summary>
    Public Function MeasureTextWidthPixels(ByVal text As String, ByVal font As Font) As Single
        Dim g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
        g.PageUnit = GraphicsUnit.Millimeter
        Dim stringSize As SizeF = g.MeasureString(text, font)
        g.Dispose()
        Return stringSize.Width * 10 / 2.54F
    End Function

    Protected Overrides Sub OnAfterPrint(e As EventArgs)
        MyBase.OnAfterPrint(e)
        lPrinting = False
    End Sub

    ''' <summary>
    ''' Applies Text's empty-value rules to summary results. Without MostrarSiVacio, a null value,
    ''' the empty date, or a zero or empty value gives empty text. With MostrarSiVacio, every value
    ''' goes through the mask, or keeps its text when no parsed mask exists. Here the "NH" check is
    ''' case-sensitive, and text that is not an integer keeps the base text.
    ''' </summary>
    Protected Overrides Sub OnSummaryCalculated(e As TextFormatEventArgs)
        If Not MostrarSiVacio Then
            If e.Value Is Nothing Then
                e.Text = ""
            Else
                If Mascara = "NH" Then
                    Dim nTiempo As Integer
                    If Integer.TryParse(e.Text, nTiempo) Then
                        If Not MostrarSiVacio And nTiempo = 0 Then
                            e.Text = ""
                        Else
                            e.Text = $"{nTiempo \ 3600}:{(nTiempo \ 60 Mod 60):d2}:{(nTiempo Mod 60):d2}"
                        End If
                    End If
                ElseIf oMaskInfo IsNot Nothing AndAlso oMaskInfo.ParsedOK Then
                    If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                        If CDate(e.Value) = #1/1/1753# Then e.Text = "" : Return
                    ElseIf oMaskInfo.IsInt32 Then
                        If CInt(e.Value) = 0 Then e.Text = "" : Return
                    ElseIf oMaskInfo.IsDecimal Then
                        If CDec(e.Value) = 0 Then e.Text = "" : Return
                    ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                        If CStr(e.Value) = "" Then e.Text = "" : Return
                    End If
                    Dim cRdo As String = oMaskInfo.Format(e.Value, Nothing, False)
                    ' Unlike Text, the separator swap here applies only to numeric masks.
                    If (oMaskInfo.IsDecimal OrElse oMaskInfo.IsInt32) AndAlso TypeOf Tag Is String AndAlso DirectCast(Tag, String).ToUpper = "SEPARADORCOMA" Then
                        cRdo = cRdo.Replace("."c, "#"c).Replace(","c, "$"c)
                        cRdo = cRdo.Replace("#"c, ","c).Replace("$"c, "."c)
                    End If
                    e.Text = cRdo
                Else
                    e.Text = e.Value.ToString
                End If
            End If
        Else
            e.Text = If(oMaskInfo IsNot Nothing AndAlso oMaskInfo.ParsedOK, oMaskInfo.Format(e.Value, Nothing, False), If(e.Text Is Nothing, "", e.Text))
        End If
    End Sub

    ''' <summary>
    ''' Handles EvaluateBinding for Text when Indice is 0 or more. A list value is replaced by its
    ''' element at Indice, or by Nothing when the list is too short, and that element then goes
    ''' through the mask. Values that are not lists pass through unchanged.
    ''' </summary>
    Private Sub OnBinding(sender As Object, e As BindingEventArgs) Handles Me.EvaluateBinding
        If Indice < 0 Then Return
        If e.Binding.PropertyName = "Text" Then
            If TypeOf e.Value Is IList Then
                If CType(e.Value, IList).Count <= Indice Then
                    e.Value = Nothing
                Else
                    e.Value = CType(e.Value, IList)(Indice)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Sum over Hora values is added up as TimeSpans and returned as total seconds, the unit the
    ''' "NH" mask shows as h:mm:ss. Only the first value's type is checked before every value is
    ''' treated as a Hora.
    ''' </summary>
    Protected Overrides Sub OnSummaryGetResult(e As SummaryGetResultEventArgs)
        MyBase.OnSummaryGetResult(e)
        If Summary.Func = SummaryFunc.Sum AndAlso e.CalculatedValues.Count > 0 AndAlso e.CalculatedValues(0) IsNot Nothing AndAlso e.CalculatedValues(0).GetType Is GetType(Hora) Then
            Dim totalTime As New TimeSpan
            For Each hor As Hora In e.CalculatedValues
                totalTime = totalTime.Add(hor)
            Next
            e.Result = totalTime.TotalSeconds
            e.Handled = True
        End If
    End Sub

#End Region

    Protected Overrides ReadOnly Property DefaultHeight As Integer
        Get
            Return 20
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultWidth As Integer
        Get
            Return 60
        End Get
    End Property

    ''' <summary>
    ''' Auto chooses from the mask in AjustarAContenido, No never shrinks, HastaMinimo stops at
    ''' FontSizeMinimo, and SinLimite shrinks down towards zero.
    ''' </summary>
    Public Enum eReducirFuente
        Auto = 0
        No = 1
        HastaMinimo = 2
        SinLimite = 3
    End Enum

End Class

''' <summary>
''' Adds the label's action list and makes the protected binding accessors public so that the action
''' list can read and set design-time bindings.
''' </summary>
Public Class XREvnevioLabelMascaraDesigner
    Inherits XRLabelDesigner

    Protected Overrides Sub RegisterActionLists(list As System.ComponentModel.Design.DesignerActionListCollection)
        list.Add(New XREvnevioLabelMascaraActionList(Me))
    End Sub
    Public Function GetDesignBindingInternal(propName As String) As DevExpress.Data.Browsing.Design.DesignBinding
        Return GetDesignBinding(propName)
    End Function
    Public Sub SetBindingInternal(propName As String, value As DevExpress.Data.Browsing.Design.DesignBinding)
        SetBinding(propName, value)
    End Sub

End Class
End Namespace
