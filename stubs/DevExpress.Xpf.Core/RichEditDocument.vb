' Stand-in for DevExpress 19.1's rich edit document (DevExpress.XtraRichEdit.API.Native): its text in each format, caret, sections and default font.
Imports System.Collections.ObjectModel

Namespace DevExpress.XtraRichEdit.API.Native

    ''' <summary>
    ''' The content of a rich edit control. It keeps the plain text, and the formatted text as it was last
    ''' loaded: read back in that same format it is returned as given; read in another format, or after an
    ''' edit of the text, it is written from the plain text.
    ''' </summary>
    Public Class Document

        Private cTexto As String = ""
        Private cOrigen As String
        Private nFormatoOrigen As DocumentFormat = DocumentFormat.Undefined
        Private nCaret As Integer

        ''' <summary>After any change of the content.</summary>
        Public Event ContentChanged As EventHandler
        ''' <summary>After the whole content was replaced (by setting the text in any format).</summary>
        Public Event DocumentLoaded As EventHandler

        Public ReadOnly Property DefaultCharacterProperties As New CharacterProperties()
        Public ReadOnly Property Sections As New ReadOnlyCollection(Of Section)({New Section()})

        Public Property Text As String
            Get
                Return cTexto
            End Get
            Set(value As String)
                SetText(value, DocumentFormat.PlainText)
            End Set
        End Property
        Public Property RtfText As String
            Get
                Return GetText(DocumentFormat.Rtf)
            End Get
            Set(value As String)
                SetText(value, DocumentFormat.Rtf)
            End Set
        End Property
        Public Property HtmlText As String
            Get
                Return GetText(DocumentFormat.Html)
            End Get
            Set(value As String)
                SetText(value, DocumentFormat.Html)
            End Set
        End Property
        Public Property MhtText As String
            Get
                Return GetText(DocumentFormat.Mht)
            End Get
            Set(value As String)
                SetText(value, DocumentFormat.Mht)
            End Set
        End Property
        Public Property WordMLText As String
            Get
                Return GetText(DocumentFormat.WordML)
            End Get
            Set(value As String)
                SetText(value, DocumentFormat.WordML)
            End Set
        End Property

        ''' <summary>The content in the given format.</summary>
        Public Function GetText(nFormato As DocumentFormat) As String
            If nFormato = DocumentFormat.PlainText Then Return cTexto
            If nFormato = nFormatoOrigen AndAlso cOrigen IsNot Nothing Then Return cOrigen
            Dim oFuente = DefaultCharacterProperties
            Select Case nFormato
                Case DocumentFormat.Rtf : Return RichEditFormats.TextToRtf(cTexto, oFuente.FontName, oFuente.FontSize)
                Case DocumentFormat.Html : Return RichEditFormats.TextToHtml(cTexto, oFuente.FontName, oFuente.FontSize)
                Case DocumentFormat.Mht : Return RichEditFormats.HtmlToMht(GetText(DocumentFormat.Html))
                Case DocumentFormat.WordML : Return RichEditFormats.TextToWordML(cTexto)
            End Select
            Throw New ArgumentException("Formato de documento no admitido: " & nFormato.ToString(), NameOf(nFormato))
        End Function

        ''' <summary>Replaces the whole content with text in the given format; the caret goes to the start.</summary>
        Public Sub SetText(cValor As String, nFormato As DocumentFormat)
            If cValor Is Nothing Then cValor = ""
            Dim cNuevo As String
            Select Case nFormato
                Case DocumentFormat.PlainText : cNuevo = cValor
                Case DocumentFormat.Rtf : cNuevo = RichEditFormats.RtfToText(cValor)
                Case DocumentFormat.Html : cNuevo = RichEditFormats.HtmlToText(cValor)
                Case DocumentFormat.Mht : cNuevo = RichEditFormats.HtmlToText(RichEditFormats.MhtToHtml(cValor))
                Case DocumentFormat.WordML : cNuevo = RichEditFormats.WordMLToText(cValor)
                Case Else : Throw New ArgumentException("Formato de documento no admitido: " & nFormato.ToString(), NameOf(nFormato))
            End Select
            cOrigen = If(nFormato = DocumentFormat.PlainText, Nothing, cValor)
            nFormatoOrigen = nFormato
            nCaret = 0
            Dim lCambia As Boolean = cNuevo <> cTexto
            cTexto = cNuevo
            RaiseEvent DocumentLoaded(Me, EventArgs.Empty)
            If lCambia Then RaiseEvent ContentChanged(Me, EventArgs.Empty)
        End Sub

        Public Property CaretPosition As DocumentPosition
            Get
                Return CreatePosition(nCaret)
            End Get
            Set(value As DocumentPosition)
                nCaret = CreatePosition(value.ToInt()).ToInt()
            End Set
        End Property

        ''' <summary>A position in the plain text, kept within its bounds.</summary>
        Public Function CreatePosition(nPosicion As Integer) As DocumentPosition
            Return New DocumentPosition(Math.Max(0, Math.Min(nPosicion, cTexto.Length)))
        End Function

        ''' <summary>Inserts text at the caret and leaves the caret after it; the formatted text is then written anew.</summary>
        Public Sub InsertText(cInsertar As String)
            If String.IsNullOrEmpty(cInsertar) Then Exit Sub
            cTexto = cTexto.Insert(nCaret, cInsertar)
            nCaret += cInsertar.Length
            cOrigen = Nothing
            RaiseEvent ContentChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Inserts the clipboard's content at the caret: as RTF or HTML when asked and the clipboard holds it,
        ''' otherwise as its plain text.
        ''' </summary>
        Public Sub Paste(Optional nFormato As DocumentFormat = DocumentFormat.Undefined)
            Dim cPegar As String = Nothing
            If nFormato = DocumentFormat.Undefined OrElse nFormato = DocumentFormat.Rtf Then
                If System.Windows.Clipboard.ContainsText(System.Windows.TextDataFormat.Rtf) Then cPegar = RichEditFormats.RtfToText(System.Windows.Clipboard.GetText(System.Windows.TextDataFormat.Rtf))
            End If
            If cPegar Is Nothing AndAlso (nFormato = DocumentFormat.Undefined OrElse nFormato = DocumentFormat.Html) Then
                If System.Windows.Clipboard.ContainsText(System.Windows.TextDataFormat.Html) Then cPegar = RichEditFormats.HtmlToText(System.Windows.Clipboard.GetText(System.Windows.TextDataFormat.Html))
            End If
            If cPegar Is Nothing AndAlso System.Windows.Clipboard.ContainsText() Then cPegar = System.Windows.Clipboard.GetText()
            InsertText(cPegar)
        End Sub
    End Class

    Public Class DocumentPosition
        Private ReadOnly nPos As Integer
        Friend Sub New(n As Integer)
            nPos = n
        End Sub
        Public Function ToInt() As Integer
            Return nPos
        End Function
        Public Overrides Function ToString() As String
            Return nPos.ToString()
        End Function
    End Class

    ''' <summary>The font that text without its own formatting takes (and that written formats declare).</summary>
    Public Class CharacterProperties
        Public Property FontName As String = "Calibri"
        Public Property FontSize As Single? = 11.0F
    End Class

    Public Class Section
        Public ReadOnly Property Page As New SectionPage()
    End Class

    ''' <summary>Page size in the document's units (1/300 inch): US Letter by default.</summary>
    Public Class SectionPage
        Public Property Width As Single = 2550
        Public Property Height As Single = 3300
    End Class

End Namespace
