' Stand-in for the maker's data layer EvnevioDatos: the names of the column aliases of joined tables (SQLConstants).
Namespace EvnevioDatos

    ''' <summary>
    ''' A column of a joined table is aliased key&lt;Join&gt;__&lt;Col&gt; (deeper joins add &lt;Join&gt;__ parts): the
    ''' loader fills property Join of the row with it. These are the two marks of that name.
    ''' </summary>
    Public NotInheritable Class SQLConstants
        ''' <summary>Starts the alias of a column of a joined table.</summary>
        Public Const KeyIndicator As String = "key"
        ''' <summary>Separates the joins and the column in such an alias (a dot in a binding path).</summary>
        Public Const TableSeparator As String = "__"

        Private Sub New()
        End Sub
    End Class

End Namespace
