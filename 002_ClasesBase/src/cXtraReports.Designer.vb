Imports DevExpress.XtraReports.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cXtraReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport invalida Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cXtraReport))
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.CabeceraPagina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        resources.ApplyResources(Me.Detail, "Detail")
        Me.Detail.HierarchyPrintOptions.Indent = 50.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'TopMargin
        '
        resources.ApplyResources(Me.TopMargin, "TopMargin")
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'BottomMargin
        '
        resources.ApplyResources(Me.BottomMargin, "BottomMargin")
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'ReportFooter
        '
        resources.ApplyResources(Me.ReportFooter, "ReportFooter")
        Me.ReportFooter.Name = "ReportFooter"
        '
        'CabeceraPagina
        '
        Me.CabeceraPagina.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WholePage
        resources.ApplyResources(Me.CabeceraPagina, "CabeceraPagina")
        Me.CabeceraPagina.KeepTogether = True
        Me.CabeceraPagina.Name = "CabeceraPagina"
        Me.CabeceraPagina.RepeatEveryPage = True
        '
        'XtraReport1
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportFooter, Me.CabeceraPagina})
        Me.ExportOptions.Xlsx.RawDataMode = True
        resources.ApplyResources(Me, "$this")
        Me.SnappingMode = DevExpress.XtraReports.UI.SnappingMode.SnapLines
        Me.Version = "14.2"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DetailBand
    Friend WithEvents TopMargin As TopMarginBand
    Friend WithEvents BottomMargin As BottomMarginBand
    Friend WithEvents ReportFooter As ReportFooterBand
    Friend WithEvents CabeceraPagina As GroupHeaderBand

End Class
