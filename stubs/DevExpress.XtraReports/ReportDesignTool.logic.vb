' Stand-in for DevExpress 19.1's report design tool (the end-user designer's ribbon form), which TabletTPV's cReport.LanzarDiseñador opens.
Imports DevExpress.XtraReports.UserDesigner

Namespace DevExpress.XtraReports.UserDesigner
    ''' <summary>The designer's ribbon form: its MDI controller opens the report in a design panel. There is no window.</summary>
    Public Class XRDesignRibbonForm
        Implements IDisposable

        Public ReadOnly Property DesignMdiController As New XRDesignMdiController

        Public Sub OpenReport(report As DevExpress.XtraReports.UI.XtraReport)
            DesignMdiController.OpenReport(report)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            DesignMdiController.Dispose()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraReports.UI
    ''' <summary>Opens a report in the designer's ribbon form.</summary>
    Public Class ReportDesignTool
        Implements IDisposable

        Public Sub New(report As XtraReport)
            Me.Report = report
        End Sub

        Public ReadOnly Property Report As XtraReport
        Public ReadOnly Property DesignRibbonForm As New XRDesignRibbonForm

        ''' <summary>Opens the report in the form's design panel (its DesignPanelLoaded handlers run); no designer window is present to show.</summary>
        Public Sub ShowRibbonDesignerDialog()
            DesignRibbonForm.OpenReport(Report)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            DesignRibbonForm.Dispose()
        End Sub
    End Class
End Namespace
