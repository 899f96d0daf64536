' Stand-in for DevExpress 19.1's WPF report designer (DevExpress.Xpf.Reports.UserDesigner): holds the report being designed, with no design surface.
Imports System.Windows.Controls
Imports DevExpress.XtraReports.UI

Namespace DevExpress.Xpf.Reports.UserDesigner
    ''' <summary>The designer control of a report-editing window: the report it shows for design.</summary>
    Public Class ReportDesigner
        Inherits Control

        Public ReadOnly Property Document As XtraReport

        Public Sub OpenDocument(report As XtraReport)
            _Document = report
        End Sub
    End Class
End Namespace
