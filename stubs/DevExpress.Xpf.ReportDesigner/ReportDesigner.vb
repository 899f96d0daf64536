' Stand-in for DevExpress 19.1's WPF report designer (DevExpress.Xpf.Reports.UserDesigner): holds the report being designed, with no design surface.
Imports System.Windows.Controls
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner

Namespace DevExpress.Xpf.Reports.UserDesigner
    ''' <summary>
    ''' The designer control of a report-editing window. OpenDocument puts a report in its DesignPanel, whose
    ''' command handlers take the designer's Save and Closing commands (DesignPanel.CloseReport runs Closing).
    ''' </summary>
    Public Class ReportDesigner
        Inherits Control

        Public ReadOnly Property DesignPanel As New XRDesignPanel

        Public Sub OpenDocument(report As XtraReport)
            DesignPanel.OpenReport(report)
        End Sub
    End Class
End Namespace
