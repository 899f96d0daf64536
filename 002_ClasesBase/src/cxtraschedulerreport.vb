' Extends the scheduler report with two flags that follow document generation. BeforePrint marks
' creation as in progress and not yet done, and AfterPrint reverses both. The report also carries
' a designer panel and a print mode.
Imports DevExpress.XtraScheduler.Reporting
Imports DevExpress.Utils
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraReports.UserDesigner

Public Class cXtraSchedulerReport
  Inherits XtraSchedulerReport

  Public Property DesignPanel As XRDesignPanel
  Private lCreatingDocument As Boolean = False
  ''' <summary>
  ''' Both flags start False, so before the first BeforePrint the report reads as neither creating
  ''' nor created.
  ''' </summary>
  Private lCreated As Boolean = False

  Public Sub New()
    MyBase.New()
  End Sub

  Public ReadOnly Property IsCreatingDocument As Boolean
    Get
      Return lCreatingDocument
    End Get
  End Property

  Public ReadOnly Property Created As Boolean
    Get
      Return lCreated
    End Get
  End Property

  Private Sub OnStarCreate() Handles MyBase.BeforePrint
    lCreatingDocument = True
    lCreated = False
  End Sub

  Private Sub OnEndCreate() Handles MyBase.AfterPrint
    lCreatingDocument = False
    lCreated = True
  End Sub

  Public Property ModoImprimir As cReportFormBase.eModoImprimir

End Class
