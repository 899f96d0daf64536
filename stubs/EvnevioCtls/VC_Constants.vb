' Stand-in for EvnevioCtls' VC_Constants: the library's constant values.
Namespace EvnevioCtls
    Public NotInheritable Class VC_Constants
        Private Sub New()
        End Sub

        ''' <summary>The empty date: a blank date field holds it (the lowest date of SQL Server's datetime).</summary>
        Public Shared ReadOnly EmptyDate As Date = #1/1/1753#
    End Class
End Namespace
