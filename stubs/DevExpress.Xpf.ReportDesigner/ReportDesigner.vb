' Stand-in for DevExpress 19.1's WPF report designer (DevExpress.Xpf.Reports.UserDesigner): the designer control, with no design surface.
Imports System.Windows.Controls
Imports DevExpress.XtraReports.UI

Namespace DevExpress.Xpf.Reports.UserDesigner
    ''' <summary>The designer control of a report-editing window.</summary>
    Public Class ReportDesigner
        Inherits Control

        Public Sub OpenDocument(report As XtraReport)
            ' No design surface is present: the report is not shown.
        End Sub
    End Class
End Namespace
