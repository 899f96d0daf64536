' Stand-in for DevExpress 19.1's rich edit document (DevExpress.XtraRichEdit.API.Native): ranges and character updates, which the rich-text report control uses.
' (Partial parts beside RichEditDocument.vb and RichEdit.vb.)
Namespace DevExpress.XtraRichEdit.API.Native
    ''' <summary>A stretch of the document's text (the document formats its text as a whole, so only the whole is handed out).</summary>
    Public Class DocumentRange
        Friend Sub New()
        End Sub
    End Class

    Partial Public Class Document
        ''' <summary>The whole content.</summary>
        Public ReadOnly Property Range As DocumentRange
            Get
                Return New DocumentRange
            End Get
        End Property

        ''' <summary>The character properties of a range, to change and hand back to EndUpdateCharacters.</summary>
        Public Function BeginUpdateCharacters(oRango As DocumentRange) As CharacterProperties
            Return New CharacterProperties With {.FontName = DefaultCharacterProperties.FontName, .FontSize = DefaultCharacterProperties.FontSize}
        End Function

        ''' <summary>
        ''' Applies changed character properties. This document keeps a single character format, so they apply to
        ''' all its text, and the formatted text is written anew from it.
        ''' </summary>
        Public Sub EndUpdateCharacters(oPropiedades As CharacterProperties)
            DefaultCharacterProperties.FontName = oPropiedades.FontName
            DefaultCharacterProperties.FontSize = oPropiedades.FontSize
            cOrigen = Nothing
            RaiseEvent ContentChanged(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Xpf.RichEdit
    Partial Public Class RichEditControl
        Implements IDisposable

        ''' <summary>Releases the editor; it holds nothing outside its document.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
