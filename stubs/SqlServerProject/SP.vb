' Stand-in for the maker's SQL Server CLR assembly SqlServerProject: the class of its procedures.
''' <summary>
''' The class that EXTERNAL NAME [SqlServerProject].[SqlServerProject.SP].[procedure] names. MariaDB has no CLR: each
''' procedure is the embedded resource SqlServerProject.SP.&lt;procedure&gt;.sql, its body in MariaDB SQL, which the data
''' layer makes the body of the procedure it creates (GetTarifaTablet.sql).
''' </summary>
Public NotInheritable Class SP
    Private Sub New()
    End Sub
End Class
