' Stand-in for EvnevioCtls' VCtexto: the maker's label, a TextBlock whose text may carry simple HTML marks.
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Text.RegularExpressions

Namespace EvnevioCtls
    Public Class VCtexto
        Inherits TextBlock

        ''' <summary>Trims the blanks that follow each line break of the text.</summary>
        Public Property TrimAfterBR As Boolean = True
        ''' <summary>Trims the indentation of the text's lines.</summary>
        Public Property TrimIndentWhiteSpace As Boolean = True
        ''' <summary>Valor is read as HTML: &lt;B&gt;bold&lt;/B&gt;, &lt;I&gt;, &lt;U&gt; and &lt;BR&gt; line breaks.</summary>
        Public Property Html As Boolean

        ''' <summary>The text; with Html, its marks become bold, italic, underlined runs and line breaks.</summary>
        Public Property Valor As String
            Get
                Return cValor
            End Get
            Set(value As String)
                cValor = value
                If Not Html Then
                    Text = value
                    Return
                End If
                Inlines.Clear()
                Dim lNegrita, lCursiva, lSubrayado As Boolean
                For Each cParte In Regex.Split(If(value, ""), "(<[^>]+>)")
                    Select Case cParte.ToUpperInvariant
                        Case "<B>" : lNegrita = True
                        Case "</B>" : lNegrita = False
                        Case "<I>" : lCursiva = True
                        Case "</I>" : lCursiva = False
                        Case "<U>" : lSubrayado = True
                        Case "</U>" : lSubrayado = False
                        Case "<BR>", "<BR/>", "<BR />" : Inlines.Add(New LineBreak)
                        Case ""
                        Case Else
                            Dim oRun As New Run(cParte)
                            If lNegrita Then oRun.FontWeight = Windows.FontWeights.Bold
                            If lCursiva Then oRun.FontStyle = Windows.FontStyles.Italic
                            If lSubrayado Then oRun.TextDecorations = Windows.TextDecorations.Underline
                            Inlines.Add(oRun)
                    End Select
                Next
            End Set
        End Property
        Private cValor As String
    End Class
End Namespace
