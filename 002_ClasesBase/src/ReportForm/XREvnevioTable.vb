' Defines a report table whose cells are derived from a few table-level settings. Each layout
' setter and OnSizeChanged stores the value and then calls ActualizarLayout, which walks all rows.
' For every row it fixes the cell count and type and copies the mask, empty-value and font
' settings to the cells. It then divides the row width among the cells that are not fixed-width,
' stripes the odd-indexed cells, and binds each data cell's Text to a field built from the table's
' DataMember binding and a running number. MostrarSiVacio is the only setting whose change does
' not trigger a rebuild.
Imports EvnevioCtls
Imports System.ComponentModel
Imports System.Drawing
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.Localization
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils.Serializing


Namespace ReportForm

''' <summary>
''' Table whose rows are rebuilt on every property change. Each row ends with exactly Columnas cells
''' of type XREvnevioTableCell, bound to numbered fields of the DataMember binding.
''' </summary>
<ToolboxItem(True), DefaultBindableProperty("DataMember")>
Public Class XREvnevioTable
    Inherits XRTable


    ''' <summary>
    ''' Each value is passed unchanged to every cell's AjustarFuente during layout. This class never
    ''' tests the values itself.
    ''' </summary>
    Enum eReducirFuente
        Auto
        [No]
        HastaMinimo
        SinLimite
    End Enum

    ''' <summary>
    ''' The initial values of these fields match the DefaultValue attributes of their properties (7,
    ''' Sum, Auto, 7.0). The designer compares against those attributes to decide whether a property
    ''' is serialized.
    ''' </summary>
    Private _Columnas As Integer = 7
    Private _cDataMember As String
    Private _MostrarNumeroColumna As Boolean
    Private _TextoFijo As Boolean
    ''' <summary>
    ''' ActualizarLayout turns striping off only for Color.Transparent. This field starts as
    ''' Color.Empty.
    ''' </summary>
    Private _FondoPares As Color
    Private _Mascara As String
    ''' <summary>
    ''' Built only by the Mascara setter, so it stays Nothing until a mask is assigned.
    ''' ActualizarLayout hands it to every cell together with Mascara.
    ''' </summary>
    Private oMaskInfo As MaskInfo
    Private _Summary As DevExpress.XtraReports.UI.SummaryFunc = DevExpress.XtraReports.UI.SummaryFunc.Sum
    Private _SummaryRunning As DevExpress.XtraReports.UI.SummaryRunning
    Private _AjustarFuente As eReducirFuente = eReducirFuente.Auto
    Private _FontSizeMinimo As Single = 7.0F

    <SRCategory(ReportStringId.CatLayout)>
    <DefaultValue(7), XtraSerializableProperty>
    Public Property Columnas() As Integer
        Get
            Return _Columnas
        End Get
        Set(ByVal Value As Integer)
            _Columnas = Value
            ActualizarLayout()
        End Set
    End Property

    <SRCategory(ReportStringId.CatData)>
    <DefaultValue(""), Bindable(True), XtraSerializableProperty>
    Public Property DataMember() As String
        Get
            Return _cDataMember
        End Get
        Set(ByVal Value As String)
            _cDataMember = Value
            ActualizarLayout()
        End Set
    End Property

    <SRCategory(ReportStringId.CatAppearance)>
    <DefaultValue(False), DisplayName("Ver numero columna"), XtraSerializableProperty()>
    Public Property MostrarNumeroColumna() As Boolean
        Get
            Return _MostrarNumeroColumna
        End Get
        Set(ByVal Value As Boolean)
            _MostrarNumeroColumna = Value
            ActualizarLayout()
        End Set
    End Property

    <SRCategory(ReportStringId.CatAppearance)>
    <DefaultValue(False), DisplayName("Texto fijo"), XtraSerializableProperty()>
    Public Property TextoFijo() As Boolean
        Get
            Return _TextoFijo
        End Get
        Set(ByVal Value As Boolean)
            _TextoFijo = Value
            ActualizarLayout()
        End Set
    End Property

    <SRCategory(ReportStringId.CatAppearance)>
    <DisplayName("Fondo pares"), XtraSerializableProperty()>
    Public Property FondoPares() As Color
        Get
            Return _FondoPares
        End Get
        Set(ByVal Value As Color)
            _FondoPares = Value
            ActualizarLayout()
        End Set
    End Property

    ' Format and mask properties

    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always), BindableAttribute(True)>
    <SRCategory(ReportStringId.CatAppearance)>
    <DefaultValue(""), XtraSerializableProperty()>
    Public Property Mascara As String
        Get
            Return _Mascara
        End Get
        Set(value As String)
            _Mascara = value
            ' Rebuilt on every assignment, including an empty or Nothing mask, so it matches
            ' _Mascara once the setter has run.
            oMaskInfo = New MaskInfo(_Mascara, "")
            ActualizarLayout()
        End Set
    End Property

    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always), BindableAttribute(False)>
    <SRCategory(ReportStringId.CatData)>
    <DefaultValue(DevExpress.XtraReports.UI.SummaryFunc.Sum), XtraSerializableProperty()>
    Public Property SummaryFunc() As DevExpress.XtraReports.UI.SummaryFunc
        Get
            Return _Summary
        End Get
        Set(value As DevExpress.XtraReports.UI.SummaryFunc)
            _Summary = value
            ActualizarLayout()
        End Set
    End Property

    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always), BindableAttribute(False)>
    <SRCategory(ReportStringId.CatData)>
    <DefaultValue(DevExpress.XtraReports.UI.SummaryRunning.None), XtraSerializableProperty()>
    Public Property SummaryRunning() As DevExpress.XtraReports.UI.SummaryRunning
        Get
            Return _SummaryRunning
        End Get
        Set(value As DevExpress.XtraReports.UI.SummaryRunning)
            _SummaryRunning = value
            ActualizarLayout()
        End Set
    End Property

    ''' <summary>
    ''' Auto-property with no setter logic: a new value reaches the cells only on the next
    ''' ActualizarLayout run.
    ''' </summary>
    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always)>
    <DisplayName("Mostrar valor por defecto"), BindableAttribute(True)>
    <SRCategory(ReportStringId.CatAppearance), XtraSerializableProperty()>
    <DefaultValue(False)> Public Property MostrarSiVacio As Boolean

    ''' <summary>
    ''' Cell widths are derived from WidthF, so every resize redistributes them.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As DevExpress.XtraReports.UI.ChangeEventArgs)
        MyBase.OnSizeChanged(e)
        ActualizarLayout()
    End Sub

    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always)>
    <DisplayName("Ajustar la fuente al tamaño"), BindableAttribute(True)>
    <SRCategory(ReportStringId.CatAppearance), XtraSerializableProperty()>
    <DefaultValue(eReducirFuente.Auto)> Public Property AjustarFuente As eReducirFuente
        Get
            Return _AjustarFuente
        End Get
        Set(value As eReducirFuente)
            _AjustarFuente = value
            ActualizarLayout()
        End Set
    End Property

    <BrowsableAttribute(True), EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always)>
    <DisplayName("Minimo tamaño de la fuente"), BindableAttribute(True)>
    <SRCategory(ReportStringId.CatAppearance), XtraSerializableProperty()>
    <DefaultValue(7.0F)> Public Property FontSizeMinimo As Single
        Get
            Return _FontSizeMinimo
        End Get
        Set(value As Single)
            _FontSizeMinimo = value
            ActualizarLayout()
        End Set
    End Property


    ''' <summary>
    ''' A binding whose property name equals "Datamember" triggers a rebuild before the base
    ''' evaluation runs.
    ''' </summary>
    Protected Overrides Sub OnEvaluateBinding(ByVal e As BindingEventArgs)
        If e.Binding.PropertyName = "Datamember" Then
            ActualizarLayout()
        End If
        MyBase.OnEvaluateBinding(e)
    End Sub

    Friend Sub ActualizarLayout()
        ' Skipped while the report is loading, so cells are not rebuilt during deserialization.
        ' Later property changes or resizes run it.
        If ReportIsLoading Then Return

        ' BeginInit and EndInit bracket all the cell changes so that they are applied as one
        ' batch.
        BeginInit()

        Dim oBind As IXRBinding
        ' Only the first binding on DataMember is used. oBind is Nothing when there is none, and
        ' the cells then get placeholder text.
        With (From oBinding As IXRBinding In DataBindings
              Where oBinding.PropertyName = "DataMember"
              Select oBinding)
            oBind = If(.Count = 0, Nothing, .ToList(0))
        End With

        Dim cSource As String = ""

        If oBind IsNot Nothing Then
            ' Drops the last two characters to get the field prefix; for example "Ventas.Mes01"
            ' gives "Ventas.Mes", which each cell then extends. The bound DataMember needs at
            ' least two characters, or Substring throws ArgumentOutOfRangeException.
            cSource = oBind.DataMember.Substring(0, oBind.DataMember.Length - 2)
        End If

        For j = 0 To Rows.Count - 1
            With Rows(j)

                ' The loop further down converts every cell to XREvnevioTableCell. A row holding
                ' any other cell type is therefore cleared and refilled, and the settings of its
                ' old cells are lost.
                If (From o In .Cells
                    Where o.GetType IsNot GetType(XREvnevioTableCell)
                    Select o).Count > 0 Then
                    .Cells.Clear()

                    While .Cells.Count < Columnas
                        .Cells.Add(New XREvnevioTableCell)
                    End While

                End If


                ' Cells are added or removed at the end of the row, so lowering Columnas discards
                ' the rightmost cells together with their settings.
                If .Cells.Count < Columnas Then
                    While .Cells.Count < Columnas
                        .Cells.Add(New XREvnevioTableCell)
                    End While
                ElseIf .Cells.Count > Columnas Then
                    While .Cells.Count > Columnas
                        .Cells.RemoveAt(.Cells.Count - 1)
                    End While
                End If

                ' Fixed-width cells keep their size and the remaining width is shared equally.
                ' Example: WidthF 700, Columnas 7 and one fixed cell of WidthF 100 give 600 / 6 =
                ' 100 per free cell.
                Dim nAnchoDisponible As Single = WidthF
                Dim nColumnasLibres As Integer = Columnas

                For Each oCell As XRTableCell In .Cells
                    ' The implicit conversion relies on the type check above having replaced any
                    ' cells of another type.
                    Dim oMamaCell As XREvnevioTableCell = oCell
                    oMamaCell.oMaskInfo = oMaskInfo
                    oMamaCell.Mascara = Mascara
                    oMamaCell.MostrarSiVacio = MostrarSiVacio
                    If oMamaCell.AnchoFijo Then
                        nAnchoDisponible -= oMamaCell.WidthF
                        nColumnasLibres -= 1
                    End If
                Next

                ' If every cell is fixed-width the divisor is zero. The Single division then gives
                ' Infinity or NaN without an exception, and the result is assigned to no cell.
                Dim nAnchoCelda As Single = nAnchoDisponible / nColumnasLibres

                Dim i As Integer = 1
                For x = 0 To Columnas - 1
                    Dim oCell As XREvnevioTableCell = .Cells(x)
                    oCell.CanGrow = False
                    oCell.CanShrink = False
                    oCell.WordWrap = False
                    oCell.AjustarFuente = AjustarFuente
                    oCell.FontSizeMinimo = FontSizeMinimo
                    ' Cells at odd indexes 1, 3 and 5 get the stripe colour. Even cells, and all
                    ' cells when FondoPares is Color.Transparent, go back to their default
                    ' background.
                    If FondoPares <> Color.Transparent Then
                        If x Mod 2 = 1 Then
                            oCell.BackColor = FondoPares
                        Else
                            oCell.ResetBackColor()
                        End If
                    Else
                        oCell.ResetBackColor()
                    End If

                    If oCell.AnchoFijo = False Then
                        oCell.WidthF = nAnchoCelda
                    Else
                        ' Fixed cells take their Width from Ancho, while the width budget above
                        ' subtracted their WidthF.
                        oCell.Width = oCell.Ancho
                    End If

                    ' Cells with fixed text, set on the table or on the cell, are skipped and do
                    ' not advance i, so field numbers count only data cells. Example: if the first
                    ' of 7 cells is fixed, the other six get the numbers 1 to 6.
                    If TextoFijo = False AndAlso oCell.TextoFijo = False Then

                        If oBind IsNot Nothing Then
                            ' The new binding reuses the table binding's DataSource and, through
                            ' the cast to XRBinding, its FormatString. The field name is the
                            ' prefix plus PonCeros(i, 2).
                            oCell.DataBindings.Add(New XRBinding("Text", oBind.DataSource, cSource & EvnevioDatos.RutNumeros.PonCeros(i, 2), CType(oBind, XRBinding).FormatString))
                            ' In VB, Nothing compared with an enum stands for its zero value, so a
                            ' summary is attached only when SummaryRunning is non-zero. It
                            ' combines SummaryRunning, SummaryFunc and an empty format string.
                            If SummaryRunning <> Nothing Then CType(oCell, XRLabel).Summary = New XRSummary(SummaryRunning, SummaryFunc, "")
                            i += 1
                        Else
                            ' Without a DataMember binding, the cell shows its running number when
                            ' MostrarNumeroColumna is set and "??" otherwise.
                            oCell.Text = If(MostrarNumeroColumna, i.ToString, "??")
                            i += 1
                        End If

                    End If

                Next

            End With
        Next

        EndInit()

    End Sub


End Class


End Namespace
