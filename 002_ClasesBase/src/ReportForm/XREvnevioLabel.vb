' Builds a DevExpress report label that shows a value held in Valor, formatted through a MaskInfo
' built from Mascara. It can also pull that value from the row at Indice of a nested list of
' cRowBase rows, or sum one field over every row of that list. OnEvaluateBinding resolves the
' Valor binding against the report's cReportDataSource or its current row. The Text getter formats
' Valor only while lPrinting is set between OnBeforePrint and OnAfterPrint, so outside printing
' the base text is shown. When bricks are produced, the brick can be hidden, its font shrunk to
' fit the width, parsable negatives coloured red and the case changed, and XREvnevioLabelDesigner
' exposes the protected binding calls to an action list.
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Drawing
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils.Serializing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports EvnevioCtls
Imports EvnevioDatos

Namespace ReportForm
''' <summary>
''' Valor is declared the default bindable property, so a field dropped on the label binds to Valor
''' rather than Text; the designer is named by a string that must match the XREvnevioLabelDesigner
''' class below.
''' </summary>
<DevExpress.XtraReports.DefaultBindableProperty("Valor"), ToolboxItem(True), DisplayName("Etiqueta Evnevio"), ToolboxBitmap(GetType(ClasesBase.ReportForm.XREvnevioLabel)), XRDesigner("ClasesBase.ReportForm.XREvnevioLabelDesigner")>
Public Class XREvnevioLabel
    Inherits XRLabel

    ''' <summary>
    ''' Replaced by a new MaskInfo each time Mascara is set; formatting and parsing in Text, the
    ''' automatic font fitting and the negative checks all read it, so it should stay in step with
    ''' Mascara.
    ''' </summary>
    Public oMaskInfo As MaskInfo = New MaskInfo()


    ''' <summary>
    ''' Raw value of the label; the Text getter formats it while printing, and OnEvaluateBinding
    ''' fills it through the Valor binding when Indice or Agrupacion is set.
    ''' </summary>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatData)>
    <DefaultValue("")>
    <Bindable(True)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property Valor As Object
    ''' <summary>
    ''' When non-empty during printing, this string is shown as is, ahead of any mask or empty-value
    ''' rule; only OcultarValor takes precedence over it.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatData)>
    <DefaultValue("")>
    <XtraSerializableProperty()>
    Public Property TextoValor As String

    Public Enum eFormato
        Ninguno = 0
        Mayusculas = 1
        Minusculas = 2
    End Enum
    Public Enum eReducirFuente
        Auto = 0
        No = 1
        HastaMinimo = 2
        SinLimite = 3
    End Enum

    ''' <summary>
    ''' Assigning Mascara = Nothing below goes through its setter, so oMaskInfo is rebuilt from
    ''' Nothing rather than kept as the field's parameterless instance.
    ''' </summary>
    Sub New()
        MyBase.New()

        Valor = Nothing
        TextoValor = ""
        ' 20200114 en la versión 2.03 se pone por defecto en Auto, antes estaba en No, pero no lo ponia y en los informes no ajustados si se exportaba a excel no se ajustaba
        AjustarFuente = eReducirFuente.Auto
        FontSizeMinimo = 7
        Formato = eFormato.Ninguno

        cDataMember = ""
        lPrinting = False
        Indice = -1
        Mascara = Nothing
        Valor = Nothing
        Agrupacion = eAgrupacion.Ninguna
        lPrinting = False
        WordWrap = False
    End Sub

    ''' <summary>
    ''' Builds the name shown for the label in the designer. Only a binding on Valor is used;
    ''' without one the base name is returned and Agrupacion is ignored. The DataMember pieces are
    ''' rejoined with dots in the order Reversed returns them, the leading dot is dropped by
    ''' Substring(1), and a non-negative Indice is prefixed, so Indice 2 gives a name starting with
    ''' "2.". Suma wraps the result as Suma(...), and an empty DataMember gives Suma().
    ''' </summary>
    Protected Overrides Function GetDisplayPropertyBindingString() As String
        Dim cNamePorPropiedad As String = ""
        Dim oBindPor As IXRBinding = Nothing
        If DataBindings.Count > 0 Then
            oBindPor = (From rv In DataBindings
                        Where rv.PropertyName = "Valor").FirstOrDefault
        End If
        If oBindPor Is Nothing Then
            Return MyBase.GetDisplayPropertyBindingString()
        Else
            ' This local shadows the cDataMember field that OnEvaluateBinding uses as a cache, so
            ' that cache is not touched here.
            Dim cDataMember As String = oBindPor.DataMember
            If Not RutTexto.IsNullOrEmpty(cDataMember) Then
                For Each cPos As String In cDataMember.Split("."c).Reversed
                    cNamePorPropiedad &= "." & cPos
                Next
                cNamePorPropiedad = If(Indice >= 0, Indice.ToString & ".", "") & cNamePorPropiedad.Substring(1)
            End If
        End If

        Select Case Me.Agrupacion
            Case eAgrupacion.Suma
                Return "Suma(" & cNamePorPropiedad & ")"
            Case Else
                Return cNamePorPropiedad
        End Select
    End Function

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Category("Format")>
    <Bindable(False)>
    Public Overrides Property Text As String
        Get
            ' Outside printing the base text is returned unchanged. While printing the order is:
            ' OcultarValor gives empty, then TextoValor, then the "NH" mask, then MaskInfo
            ' formatting of Valor, then Valor.ToString. Any exception becomes a fixed error
            ' string, so one bad value does not stop the report.
            Try
                If Not lPrinting Then Return MyBase.Text
                If OcultarValor Then Return ""
                If Not RutTexto.IsNullOrEmpty(TextoValor) Then Return TextoValor
                Dim nHora As Int32
                ' The "NH" mask reads the base text as a whole number of seconds: 3725 gives
                ' 3725\3600 = 1, (3725\60) Mod 60 = 2 and 3725 Mod 60 = 5, shown as 1:02:05. Zero
                ' is blank unless MostrarSiVacio is set, and text that is not an integer passes
                ' through.
                If Me.Mascara = "NH" Then
                    If Int32.TryParse(MyBase.Text, nHora) Then
                        If Not MostrarSiVacio And nHora = 0 Then Return ""
                        Return $"{nHora \ 3600}:{(nHora \ 60) Mod 60:d2}:{nHora Mod 60:d2}"
                    End If
                    Return MyBase.Text
                End If
                If oMaskInfo.ParsedOK Then
                    ' Unless MostrarSiVacio is set, type-specific empty values are blanked:
                    ' Nothing, the date 1/1/1753, integer or decimal zero and an empty string.
                    If Not MostrarSiVacio Then
                        If Valor Is Nothing Then Return ""
                        If oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime Then
                            If CDate(Me.Valor) = #1/1/1753# Then Return ""
                        ElseIf oMaskInfo.IsInt32 Then
                            If CInt(Me.Valor) = 0 Then Return ""
                        ElseIf oMaskInfo.IsDecimal Then
                            If CDec(Me.Valor) = 0 Then Return ""
                        ElseIf oMaskInfo.IsMaskedText OrElse oMaskInfo.IsString Then
                            If CStr(Me.Valor) = "" Then Return ""
                        End If
                        Dim cText As String
                        cText = If(Valor Is Nothing, "", oMaskInfo.Format(Valor, Nothing))
                        ' With Tag "SEPARADORCOMA" on a numeric mask, dots and commas are swapped
                        ' through the temporary characters # and $, so "1.234,56" becomes
                        ' "1,234.56". The swap is not done when MostrarSiVacio is set, since that
                        ' path returns through the Else below.
                        If (oMaskInfo.IsDecimal OrElse oMaskInfo.IsInt32) AndAlso TypeOf Tag Is String AndAlso CStr(Tag).ToUpper = "SEPARADORCOMA" Then
                            cText = cText.Replace("."c, "#"c).Replace(","c, "$"c)
                            cText = cText.Replace("#"c, ","c).Replace("$"c, "."c)
                        End If
                        Return cText
                    Else
                        Return If(Valor Is Nothing, "", oMaskInfo.Format(Valor, Nothing))
                    End If
                Else
                    Return If(Valor Is Nothing, "", Valor.ToString())
                End If
            Catch ex As Exception
                Return "Error XREvnevioLabel"
            End Try
        End Get
        Set(value As String)
            ' Parses the incoming string into Valor with the converter that matches the mask type,
            ' so Valor keeps a typed value; with no recognised type the string is stored as is.
            If Me.oMaskInfo.IsDate OrElse Me.oMaskInfo.IsDateTime Then
                Me.Valor = Me.oMaskInfo.ToDateTime(value, 0)
            ElseIf Me.oMaskInfo.IsTime Then
                Me.Valor = New Hora(value)
            ElseIf Me.oMaskInfo.IsInt32 Then
                Me.Valor = MaskInfo.ToInt32(value)
            ElseIf Me.oMaskInfo.IsDecimal Then
                Me.Valor = MaskInfo.ToDecimal(value)
            ElseIf Me.oMaskInfo.IsTime Then
                Me.Valor = MaskInfo.ToHora(value)
            ElseIf Me.oMaskInfo.IsMaskedText OrElse Me.oMaskInfo.IsString Then
                Me.Valor = Me.oMaskInfo.ToString(value)
            Else
                Me.Valor = value
            End If
        End Set
    End Property

    Private _Mascara As String
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DefaultValue("")>
    <XtraSerializableProperty()>
    Public Property Mascara As String
        Get
            Return _Mascara
        End Get
        Set(value As String)
            ' Setting the mask always rebuilds oMaskInfo, which drives formatting, parsing,
            ' automatic font fitting and the negative checks.
            _Mascara = value
            oMaskInfo = New MaskInfo(_Mascara)
        End Set
    End Property

    ''' <summary>
    ''' Zero-based row of the nested list that OnEvaluateBinding reads; -1 together with Agrupacion
    ''' Ninguna leaves the binding to the base class.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(False)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatData)>
    <DefaultValue(-1)>
    <XtraSerializableProperty()>
    Public Property Indice As Int32

    Public Enum eAgrupacion
        Ninguna = 0
        Suma = 1
    End Enum
    ''' <summary>
    ''' Suma adds the bound field over every row of the list instead of reading the row at Indice,
    ''' and it makes OnEvaluateBinding run even when Indice is -1.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(False)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatData)>
    <DefaultValue(eAgrupacion.Ninguna)>
    <XtraSerializableProperty()>
    Public Property Agrupacion As eAgrupacion

    ''' <summary>
    ''' When True, zero, empty and 1/1/1753 values are formatted instead of blanked.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DefaultValue(False)>
    <DisplayName("Mostrar valor por defecto")>
    <XtraSerializableProperty()>
    Public Property MostrarSiVacio As Boolean

    ''' <summary>
    ''' Blanks the printed text only; the brick stays visible, unlike with Ocultar.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DefaultValue(False)>
    <DisplayName("Ocultar valor")>
    <XtraSerializableProperty()>
    Public Property OcultarValor As Boolean

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Color)
            MyBase.ForeColor = value
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(False)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DefaultValue(False)>
    Public Overrides Property WordWrap As Boolean
        Get
            Return MyBase.WordWrap
        End Get
        Set(value As Boolean)
            MyBase.WordWrap = value
        End Set
    End Property

    ''' <summary>
    ''' Auto is resolved in AjustarAContenido: numeric, date, date-time and time masks and "NH"
    ''' shrink without limit, other masks do not shrink. HastaMinimo stops at FontSizeMinimo.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DisplayName("Ajustar la fuente al tamaño")>
    <XtraSerializableProperty()>
    <DefaultValue(eReducirFuente.Auto)>
    Public Property AjustarFuente As eReducirFuente

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DisplayName("Minimo tamaño de la fuente")>
    <XtraSerializableProperty()>
    <DefaultValue(7.0F)>
    Public Property FontSizeMinimo As Single

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <Category("Format")>
    <DisplayName("Formato")>
    <DefaultValue(eFormato.Ninguno)>
    Public Property Formato As eFormato

    ''' <summary>
    ''' Cache for OnEvaluateBinding: the last binding DataMember, its path split into segments and
    ''' whether the walk starts from the report's current row. They are recomputed only when the
    ''' binding's DataMember changes.
    ''' </summary>
    Dim cDataMember As String
    Dim oRuta() As String
    Dim lSaleDeFilaActual As Boolean
    ''' <summary>
    ''' Resolves Valor by walking the binding path. If the DataMember begins with the report's own
    ''' DataMember plus a dot, the walk starts at the report's current row; otherwise it starts at
    ''' element 0 of the cReportDataSource and reads the first segment as a reflected property. For
    ''' report DataMember "Factura" and binding "Factura.Lineas.Importe" the path is {"Lineas",
    ''' "Importe"}: Lineas is read from the current row, then Importe from the row at Indice.
    ''' </summary>
    Protected Overrides Sub OnEvaluateBinding(ByVal e As BindingEventArgs)
        Try
            If Indice < 0 AndAlso Me.Agrupacion = eAgrupacion.Ninguna Then Return
            If e.Binding.PropertyName = "Valor" Then
                Dim oCrdsrc As cReportDataSource
                oCrdsrc = CType(Me.Report.DataSource, cReportDataSource)
                If oCrdsrc Is Nothing Then
                    e.Value = Nothing
                    Return
                End If
                If cDataMember <> e.Binding.DataMember Then
                    cDataMember = e.Binding.DataMember
                    If cDataMember.StartsWith(Me.Report.DataMember & ".") AndAlso "" <> Me.Report.DataMember Then
                        lSaleDeFilaActual = True
                        oRuta = cDataMember.Substring(Me.Report.DataMember.Length + 1).Split("."c)
                    Else
                        lSaleDeFilaActual = False
                        oRuta = e.Binding.DataMember.Split("."c)
                    End If
                End If
                Dim oValor As Object = oCrdsrc(0)
                If lSaleDeFilaActual Then oValor = Me.Report.GetCurrentRow
                ' Walks every segment except the last, which names the field; with a single
                ' segment there is no walk and the starting object itself is taken as the list.
                For nPos As Int32 = 0 To oRuta.Length - 2
                    If nPos = 0 AndAlso Not lSaleDeFilaActual Then
                        oValor = oValor.GetType().GetProperty(oRuta(nPos)).GetValue(oValor)
                    Else
                        oValor = CType(oValor, cRowBase).GetItem(oRuta(nPos))
                    End If
                Next
                Dim oArray As IList = oValor
                Dim cPosAsignar As String = oRuta(oRuta.Length - 1)
                Select Case Me.Agrupacion
                    Case eAgrupacion.Ninguna
                        ' An index past the end, or a missing list, yields Nothing rather than an
                        ' error.
                        If oArray Is Nothing OrElse oArray.Count <= Indice Then
                            e.Value = Nothing
                        Else
                            Dim oRw As cRowBase = oArray(Indice)
                            e.Value = oRw.GetItem(cPosAsignar)
                        End If
                    ' Each row's field goes through CDec, so a non-numeric field raises and the
                    ' Catch leaves Nothing; an empty list also gives Nothing rather than 0.
                    Case eAgrupacion.Suma
                        Dim nTotal As Decimal = 0
                        If oArray.Count = 0 Then
                            e.Value = Nothing
                        Else
                            For nItem As Int32 = 0 To oArray.Count - 1
                                Dim oRw As cRowBase = oArray(nItem)
                                nTotal += CDec(oRw.GetItem(cPosAsignar))
                            Next
                            e.Value = nTotal
                        End If
                End Select
            End If

        Catch ex As Exception
            ' Any failure along the path, such as a missing property or a row that is not a
            ' cRowBase, shows as an empty value instead of stopping the report.
            e.Value = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Hides the whole brick when it is produced, unlike OcultarValor, which only blanks the text.
    ''' </summary>
    Private _Ocultar As Boolean
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <DisplayName("Ocultar etiqueta")>
    <XtraSerializableProperty()>
    <DefaultValue(False)>
    Public Property Ocultar As Boolean
        Get
            Return _Ocultar
        End Get
        Set(value As Boolean)
            _Ocultar = value

        End Set
    End Property

    ''' <summary>
    ''' lPrinting is True only between OnBeforePrint and OnAfterPrint; nAjustar holds the fit mode
    ''' resolved by the last AjustarAContenido call.
    ''' </summary>
    Dim lPrinting As Boolean
    Dim nAjustar As eReducirFuente
    ''' <summary>
    ''' The base brick is filled first; then, only while printing, it is hidden when Ocultar is set
    ''' and post-processed by AjustarAContenido after a cast to LabelBrick.
    ''' </summary>
    Protected Overrides Sub PutStateToBrick(brick As VisualBrick, ps As PrintingSystemBase)
        MyBase.PutStateToBrick(brick, ps)

        If Not lPrinting Then Return
        If Ocultar Then
            CType(brick, Brick).IsVisible = False
            brick.Text = ""
        End If
        Dim lblBrick As LabelBrick = CType(brick, LabelBrick)
        AjustarAContenido(lblBrick)
    End Sub
    ''' <summary>
    ''' Summary results get the same hide and fit steps, but without the lPrinting check.
    ''' </summary>
    Protected Overrides Sub RaiseSummaryCalculated(ByVal brick As VisualBrick, ByVal text As String, ByVal format As String, ByVal value As Object)
        MyBase.RaiseSummaryCalculated(brick, text, format, value)
        If Ocultar Then
            CType(brick, Brick).IsVisible = False
            brick.Text = ""
        End If
        Dim lblBrick As LabelBrick = CType(brick, LabelBrick)
        AjustarAContenido(lblBrick)

    End Sub
    ''' <summary>
    ''' Post-processes a label brick: it resolves Auto into a fit mode, shrinks the font until the
    ''' measured text fits the control width, colours parsable negatives red, then applies the case
    ''' from Formato, which runs after the measuring.
    ''' </summary>
    Private Sub AjustarAContenido(lblBrick As LabelBrick)
        nAjustar = AjustarFuente
        If nAjustar = eReducirFuente.Auto Then
            nAjustar = eReducirFuente.No
            If Not oMaskInfo Is Nothing Then
                If oMaskInfo.IsNumeric OrElse oMaskInfo.IsDate OrElse oMaskInfo.IsDateTime OrElse oMaskInfo.IsTime Then nAjustar = eReducirFuente.SinLimite
            End If
            If Me.Mascara = "NH" Then nAjustar = eReducirFuente.SinLimite
        End If
        If nAjustar <> eReducirFuente.No Then
            Dim sW As Single = Me.SizeF.Width
            ' SinLimite uses 0 as the floor, so only the width check and the 0.02 step end the
            ' loop; HastaMinimo uses FontSizeMinimo, 7 by default.
            Dim nMinimo As Single = If(nAjustar = eReducirFuente.SinLimite, 0, FontSizeMinimo)
            ' Each pass shrinks the font by 0.02 points and stops when the text fits or another
            ' pass would not stay above the minimum. With no limit, a 10 pt font can take up to 500
            ' passes, each creating a font and a Graphics.
            Dim fOriginal As Font = lblBrick.Font
            Do While MeasureTextWidthPixels(lblBrick.Text, lblBrick.Font) > sW AndAlso lblBrick.Font.Size - 0.02! > nMinimo
                Dim fAnterior As Font = lblBrick.Font
                lblBrick.Font = New Font(lblBrick.Font.FontFamily, lblBrick.Font.Size - 0.02!, lblBrick.Font.Style)
                ' Fonts created by this loop are disposed once replaced; the brick's starting font
                ' is never disposed here.
                If fAnterior IsNot fOriginal Then fAnterior.Dispose()
            Loop
        End If
        ' Only text that Decimal.TryParse accepts in the current culture is checked; text it
        ' rejects keeps its colour.
        If RojoSiNegativo AndAlso oMaskInfo.IsNumeric Then
            Dim nValue As Decimal
            If Decimal.TryParse(lblBrick.Text, nValue) AndAlso nValue < 0 Then lblBrick.ForeColor = Color.Red
        End If

        Select Case Formato
            Case eFormato.Ninguno
            Case eFormato.Mayusculas
                lblBrick.Text = lblBrick.Text.ToUpper()
            Case eFormato.Minusculas
                lblBrick.Text = lblBrick.Text.ToLower()
        End Select

    End Sub
    ''' <summary>
    ''' Measures in millimetres and multiplies by 10/2.54, which converts to hundredths of an inch:
    ''' 25.4 mm gives 100. The result is compared directly with SizeF.Width. A screen Graphics is
    ''' created and disposed on every call.
    ''' </summary>
    Public Function MeasureTextWidthPixels(ByVal cText As String, ByVal oFont As Font) As Single
        Dim g As Graphics = Graphics.FromHwnd(System.IntPtr.Zero)
        g.PageUnit = GraphicsUnit.Millimeter
        Dim SizeF As SizeF = g.MeasureString(cText, oFont)
        g.Dispose()
        Return SizeF.Width * 10 / 2.54F
    End Function

    ''' <summary>
    ''' The flag is set before the base call, so handlers run by the base method already see
    ''' printing-mode Text.
    ''' </summary>
    Protected Overrides Sub OnBeforePrint(e As PrintEventArgs)
        lPrinting = True
        MyBase.OnBeforePrint(e)
    End Sub
    ''' <summary>
    ''' Clearing the flag returns Text to the base value.
    ''' </summary>
    Protected Overrides Sub OnAfterPrint(e As EventArgs)
        lPrinting = False
        MyBase.OnAfterPrint(e)
    End Sub

    ''' <summary>
    ''' Height given to a newly created label; DefaultWidth below gives its width of 60.
    ''' </summary>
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

    Private _RojoSiNegativo As Boolean
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    <DisplayName("Negativos en rojo")>
    <Bindable(True)>
    <SRCategory(DevExpress.XtraReports.Localization.ReportStringId.CatAppearance)>
    <XtraSerializableProperty()>
    <DefaultValue(False)>
    Public Property RojoSiNegativo As Boolean
        Get
            Return _RojoSiNegativo
        End Get
        Set(value As Boolean)
            _RojoSiNegativo = value
        End Set
    End Property


    ''' <summary>
    ''' Repeats the red-negative check when the brick is placed on a page; it only changes the
    ''' colour and returns the base result unchanged.
    ''' </summary>
    Protected Overrides Function RaisePrintOnPage(brick As VisualBrick, page As [Page], pageIndex As Integer, pageCount As Integer) As Boolean

        If RojoSiNegativo Then
            If TypeOf brick Is LabelBrick AndAlso oMaskInfo.IsNumeric Then
                Dim nValue As Decimal
                If Decimal.TryParse(brick.Text, nValue) AndAlso nValue < 0 Then CType(brick, LabelBrick).ForeColor = Color.Red
            End If
        End If
        Return MyBase.RaisePrintOnPage(brick, page, pageIndex, pageCount)


    End Function

End Class

''' <summary>
''' Registers only XREvnevioLabelActionList, since the base RegisterActionLists is not called, and
''' makes the protected binding accessors public so code outside the designer can read and set
''' design bindings by property name.
''' </summary>
Public Class XREvnevioLabelDesigner
    Inherits XRLabelDesigner

    Protected Overrides Sub RegisterActionLists(ByVal list As DesignerActionListCollection)
        list.Add(New XREvnevioLabelActionList(Me))
    End Sub

    ''' <summary>
    ''' Public pass-through to the protected GetDesignBinding; SetBindingInternal below does the
    ''' same for SetBinding.
    ''' </summary>
    Public Function GetDesignBindingInternal(ByVal propName As String) As DevExpress.Data.Browsing.Design.DesignBinding
        Return Me.GetDesignBinding(propName)
    End Function
    Public Sub SetBindingInternal(ByVal propName As String, ByVal value As DevExpress.Data.Browsing.Design.DesignBinding)
        Me.SetBinding(propName, value)
    End Sub
End Class
End Namespace
