' Stand-in for EvnevioCtls' VCtexto: the maker's label, a TextBlock.
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Class VCtexto
        Inherits TextBlock

        ''' <summary>Trims the blanks that follow each line break of the text.</summary>
        Public Property TrimAfterBR As Boolean = True
        ''' <summary>Trims the indentation of the text's lines.</summary>
        Public Property TrimIndentWhiteSpace As Boolean = True
    End Class
End Namespace
