' Stand-in for EvnevioCtls' ExtensionMethods: Max, beside core's Min (win's part: MultiSelectGridPopup calls it unqualified).
Namespace EvnevioCtls
    Partial Public Module ExtensionMethods
        ''' <summary>The larger of two values.</summary>
        Public Function Max(Of T As IComparable)(x As T, y As T) As T
            Return If(x.CompareTo(y) >= 0, x, y)
        End Function
    End Module
End Namespace
