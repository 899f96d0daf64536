' A DevExpress report table cell that reformats its bound text through a mask while it is being
' printed and shrinks its font until the text fits the cell width. BeforePrint and AfterPrint
' switch a flag, so outside printing the Text getter returns the stored text unchanged. Mask,
' blank-on-empty switch, minimum font size and shrink mode are held in Friend fields.
' PutStateToBrick and RaiseSummaryCalculated both pass the produced label brick to SetFontSize,
' and OnSummaryCalculated applies the same blanking and masking to summary results.
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports DevExpress.XtraReports.Serialization
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports DevExpress.Utils.Serializing

Namespace ReportForm
    Public Class XREvnevioTableCell
        Inherits XRTableCell
        <Browsable(True)>
        <EditorBrowsable(EditorBrowsableState.Always)>
        <Category("Format")>
        <Bindable(True)>
        Public Overrides Property Text As String
            Get
                Try
                    Dim s As String = MyBase.Text
                    ' Outside the BeforePrint to AfterPrint window the stored text is returned as
                    ' is, with no mask applied.
                    If Not lPrinting Then Return s
                    If oMaskInfo IsNot Nothing AndAlso oMaskInfo.ParsedOK Then
                        Dim vValue As Object
                        ' When MostrarSiVacio is False, empty values print blank: an unparseable
                        ' or 1/1/1753 date, an unparseable or zero number, or an empty string. For
                        ' example, a numeric cell holding "0" shows "" instead of the masked zero.
                        If Not MostrarSiVacio Then
                            If s Is Nothing Then Return ""
                            vValue = Nothing
                            If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                                Dim d As Date
                                If Not Date.TryParse(s, d) OrElse d = #1/1/1753# Then Return ""
                                vValue = d
                            ElseIf oMaskInfo.IsTime Then
                                ' Time text goes to Hora without a parse check, so the blanking
                                ' rule never applies to time masks.
                                vValue = New EvnevioCtls.Hora(s)
                            ElseIf oMaskInfo.IsNumeric Then
                                Dim d As Decimal
                                If Not Decimal.TryParse(s, d) OrElse d = 0 Then Return ""
                                vValue = d
                            ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                                If s = "" Then Return ""
                                vValue = s
                            End If
                            ' If the mask matched none of the kinds above, vValue stays Nothing
                            ' and the cell prints empty.
                            Return If(vValue Is Nothing, "", oMaskInfo.Format(vValue, Nothing, False))
                        End If
                        ' > MostrarSiVacio
                        vValue = Nothing
                        ' When empty values are shown, unparseable input is replaced by a default
                        ' (1/1/1753 for dates, 0 for Int32 and Decimal masks) and then formatted.
                        ' Numeric masks that are neither Int32 nor Decimal fall through here and
                        ' print "".
                        If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                            Dim d As Date
                            If Not Date.TryParse(s, d) Then vValue = #1/1/1753# Else vValue = d
                        ElseIf oMaskInfo.IsTime Then
                            vValue = New EvnevioCtls.Hora(s)
                        ElseIf oMaskInfo.IsInt32 Then
                            Dim i As Integer
                            If Not Integer.TryParse(s, i) Then vValue = 0 Else vValue = i
                        ElseIf oMaskInfo.IsDecimal Then
                            Dim d As Decimal
                            If Not Decimal.TryParse(s, d) Then vValue = 0 Else vValue = d
                        ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                            vValue = s
                        End If
                        Return If(vValue Is Nothing, "", oMaskInfo.Format(vValue, Nothing, False))
                    End If
                    Return s
                Catch ex As Exception
                    ' Any exception while parsing or formatting yields fixed error text instead of
                    ' reaching the report engine.
                    Return "Error XREvnevioLabel"
                End Try
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property
        ''' <summary>
        ''' Follows the Text getter's blanking rules for summary results, but converts the typed
        ''' e.Value with CDate, CDec and CStr instead of parsing text.
        ''' </summary>
        Protected Overrides Sub OnSummaryCalculated(e As TextFormatEventArgs)
            If Not MostrarSiVacio Then
                If e.Value Is Nothing Then
                    e.Text = ""
                Else
                    If oMaskInfo IsNot Nothing AndAlso oMaskInfo.ParsedOK Then
                        If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                            If CDate(e.Value) = #1/1/1753# Then e.Text = "" : Exit Sub
                        ElseIf oMaskInfo.IsNumeric Then
                            If CDec(e.Value) = 0 Then e.Text = "" : Exit Sub
                        ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                            If CStr(e.Value) = "" Then e.Text = "" : Exit Sub
                        End If
                        e.Text = oMaskInfo.Format(e.Value, Nothing, False)
                    Else
                        ' Without a usable mask, a non-null summary prints through ToString.
                        e.Text = e.Value.ToString
                    End If
                End If
            Else
                ' When empty values are shown, the mask formats even a Nothing value. Without a
                ' mask, the engine's text is kept, with Nothing turned into "".
                e.Text = If(oMaskInfo IsNot Nothing AndAlso oMaskInfo.ParsedOK, oMaskInfo.Format(e.Value, Nothing, False), If(e.Text Is Nothing, "", e.Text))
            End If
        End Sub

        ''' <summary>
        ''' Starts with an empty mask. Formatting uses it only when ParsedOK is True.
        ''' </summary>
        Friend oMaskInfo As New EvnevioCtls.MaskInfo(Nothing, "")
        Friend MostrarSiVacio As Boolean
        Friend FontSizeMinimo As Single
        Friend Mascara As String
        Friend AjustarFuente As XREvnevioTable.eReducirFuente
        ''' <summary>
        ''' True only between this cell's BeforePrint and AfterPrint events.
        ''' </summary>
        Private lPrinting As Boolean
        Private Sub BeforePrintHandler() Handles MyBase.BeforePrint
            lPrinting = True
        End Sub
        Private Sub AfterPrintHandler() Handles MyBase.AfterPrint
            lPrinting = False
        End Sub
        ''' <summary>
        ''' Mode resolved by the latest SetFontSize call, recomputed on every call.
        ''' </summary>
        Private nAjustar As XREvnevioTable.eReducirFuente

        Protected Overrides Sub PutStateToBrick(brick As VisualBrick, ps As PrintingSystemBase)
            MyBase.PutStateToBrick(brick, ps)
            ' Only label bricks carry the text and font that SetFontSize adjusts.
            If TypeOf brick IsNot LabelBrick Then Return
            Dim lblBrick As LabelBrick = brick
            SetFontSize(lblBrick)
        End Sub
        Protected Overrides Sub RaiseSummaryCalculated(brick As VisualBrick, text As String, format As String, value As Object)
            ' The base call runs first, so the brick already holds the summary text that is
            ' measured.
            MyBase.RaiseSummaryCalculated(brick, text, format, value)
            Dim lblBrick As LabelBrick = brick
            SetFontSize(lblBrick)
        End Sub
        ''' <summary>
        ''' Auto resolves to SinLimite for numeric, date, date-time or time masks, or for Mascara
        ''' "NH". Otherwise it becomes No, which leaves the font untouched.
        ''' </summary>
        Private Sub SetFontSize(lblBrick As LabelBrick)
            nAjustar = AjustarFuente
            If nAjustar = XREvnevioTable.eReducirFuente.Auto Then
                nAjustar = XREvnevioTable.eReducirFuente.No
                If oMaskInfo IsNot Nothing Then
                    If oMaskInfo.IsNumeric OrElse oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime OrElse oMaskInfo.IsTime Then
                        nAjustar = XREvnevioTable.eReducirFuente.SinLimite
                    End If
                End If
                If Mascara = "NH" Then nAjustar = XREvnevioTable.eReducirFuente.SinLimite
            End If
            If nAjustar = XREvnevioTable.eReducirFuente.No Then Exit Sub
            Dim nAncho As Single = SizeF.Width
            ' SinLimite uses a floor of 0. Any other active mode stops at FontSizeMinimo.
            Dim nPuntoLimite As Single = If(nAjustar = XREvnevioTable.eReducirFuente.SinLimite, 0, FontSizeMinimo)
            Dim fuenteOriginal As Font = lblBrick.Font
            Dim fuenteNueva As Font = fuenteOriginal
            ' Each pass lowers the size by 0.02 points while the text is wider than the cell and
            ' the size stays more than 0.01 above the floor. For example, a 10 pt font with
            ' FontSizeMinimo 8 steps down to about 8.00 and stops there, even if the text still
            ' overflows.
            Do While MeasureTextWidthPixels(lblBrick.Text, fuenteNueva) > nAncho AndAlso fuenteNueva.Size - nPuntoLimite > 0.01 AndAlso fuenteNueva.Size > 0.02F
                Dim fuenteAnterior As Font = fuenteNueva
                fuenteNueva = New System.Drawing.Font(fuenteAnterior.FontFamily, fuenteAnterior.Size - 0.02F, fuenteAnterior.Style)
                ' Intermediate fonts are disposed. The brick's own font is skipped because it was
                ' not created here.
                If fuenteAnterior IsNot fuenteOriginal Then fuenteAnterior.Dispose()
            Loop
            ' The brick's font is replaced only if at least one step was taken.
            If fuenteNueva IsNot fuenteOriginal Then lblBrick.Font = fuenteNueva
        End Sub
        Public Function MeasureTextWidthPixels(ByVal text As String, ByVal font As Font) As Single
            ' The desktop window handle gives a Graphics object used only for measuring, and it is
            ' disposed right after.
            Dim grafico As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            grafico.PageUnit = GraphicsUnit.Millimeter
            Dim medida As SizeF = grafico.MeasureString(text, font)
            grafico.Dispose()
            ' Converts millimetres to hundredths of an inch (mm × 100 / 25.4), so 25.4 mm returns
            ' 100. This value is compared with SizeF.Width in SetFontSize.
            Return (medida.Width * 10 / 2.54F)
        End Function
        ''' <summary>
        ''' This and the next two properties only store their values in backing fields. The designer
        ''' shows them, and XtraSerializableProperty saves them with the report layout. Nothing in
        ''' this class reads them.
        ''' </summary>
        <DevExpress.XtraReports.SRCategory(CType(156, DevExpress.XtraReports.Localization.ReportStringId))>
        <DefaultValue(False)>
        <DisplayName("Ancho fijo")>
        <XtraSerializableProperty>
        Public Property AnchoFijo As Boolean
            Get
                Return _AnchoFijo
            End Get
            Set(value As Boolean)
                _AnchoFijo = value
            End Set
        End Property
        <DevExpress.XtraReports.SRCategory(CType(156, DevExpress.XtraReports.Localization.ReportStringId))>
        <DefaultValue(0)>
        <DisplayName("Ancho")>
        <XtraSerializableProperty>
        Public Property Ancho As Integer
            Get
                Return _Ancho
            End Get
            Set(value As Integer)
                _Ancho = value
            End Set
        End Property
        <DevExpress.XtraReports.SRCategory(CType(156, DevExpress.XtraReports.Localization.ReportStringId))>
        <DefaultValue(False)>
        <DisplayName("Texto fijo")>
        <XtraSerializableProperty>
        Public Property TextoFijo As Boolean
            Get
                Return _TextoFijo
            End Get
            Set(value As Boolean)
                _TextoFijo = value
            End Set
        End Property
        Private _AnchoFijo As Boolean
        Private _Ancho As Integer
        Private _TextoFijo As Boolean
    End Class

End Namespace
