' Run calls the base Run, then Wait, and always returns True; closing the window calls EndWait to
' pair with that Wait.
Imports EvnevioCtls
Public Class ReportEditorWindow

    Public Overrides Function Run() As Boolean
        MyBase.Run()

        MyBase.Wait()

        Return True
    End Function

    Protected Overrides Sub OnClosed(e As EventArgs)
        MyBase.EndWait()
    End Sub

End Class
