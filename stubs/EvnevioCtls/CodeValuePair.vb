' Stand-in for the maker's CodeValuePair and CodeValuePairList: the entries (a code and its text) of a list field's list.
Namespace EvnevioCtls
    ''' <summary>An entry of a list: its code and the value shown for it.</summary>
    Public Class CodeValuePair
        Public Sub New(nCode As Integer, xValue As Object)
            Code = nCode
            Value = xValue
        End Sub

        Public ReadOnly Property Code As Integer
        Public ReadOnly Property Value As Object
    End Class

    ''' <summary>The entries of a list field (VCget.DatosLista), in order.</summary>
    Public Class CodeValuePairList
        Inherits List(Of CodeValuePair)
    End Class
End Namespace
