' Stand-in for EvnevioCtls' VCpassword: the maker's password field (a text field whose value is the password typed).
Namespace EvnevioCtls
    ''' <summary>A password field: its value is the text typed, as a VCtxt's with a text mask.</summary>
    Public Class VCpassword
        Inherits VCtxtCore
    End Class
End Namespace
