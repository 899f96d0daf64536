' Stand-in for DevExpress 19.1's DXGridDataController (Xpf.Core): the grid's data controller switch the application base sets at start.
Namespace DevExpress.Xpf.Core
    Public NotInheritable Class DXGridDataController
        Private Sub New()
        End Sub

        ''' <summary>True stops the grids from reporting changes of their data made from other threads (the stand-in's grids never check).</summary>
        Public Shared Property DisableThreadingProblemsDetection As Boolean
    End Class
End Namespace
