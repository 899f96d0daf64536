' Wraps the DVRichEdit1 rich-text editor in a control with format, paragraph and table bars. It
' exposes the document as RTF, HTML or plain text, and lets callers show or hide each bar and the
' horizontal ruler. The getters and setters read and write the editor and bar elements directly,
' so no state is duplicated here. The nested BarraFormato keeps a reference to its owning control
' and toggles groups of buttons on the format bar through that control's named lnk elements.
Imports DevExpress.Office
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.XtraRichEdit


Public Class DVRichEditBars


    ''' <summary>
    ''' Created in the constructor and returned by Formato, so every caller gets the same instance,
    ''' bound to this control.
    ''' </summary>
    Private _Formato As BarraFormato

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because BarraFormato and the visibility setters use XAML
        ' elements that exist only once it has run.
        _Formato = New BarraFormato(Me)
        ' Defaults: format and paragraph bars shown, table bar hidden.
        BarFormatoVisible = True
        BarParrafoVisible = True
        BarTablaVisible = False

    End Sub


    Public ReadOnly Property Formato As BarraFormato
        Get
            Return _Formato
        End Get

    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return DVRichEdit1.[ReadOnly]

        End Get
        Set(value As Boolean)
            DVRichEdit1.[ReadOnly] = value
        End Set
    End Property

    Public Property RtfText As String
        Get
            ' When IsEmpty holds, this returns "" instead of the editor's RTF, so callers can test
            ' for "" to detect a blank document. The setter passes any value straight through.
            If Me.IsEmpty Then Return ""
            Return DVRichEdit1.RtfText
        End Get
        Set(value As String)
            DVRichEdit1.RtfText = value

        End Set
    End Property


    ''' <summary>
    ''' Emptiness is judged on plain text only: if Text is Nothing or "", the document counts as
    ''' empty whatever formatting it holds.
    ''' </summary>
    ReadOnly Property IsEmpty As Boolean
        Get
            Return String.IsNullOrEmpty(DVRichEdit1.Text)
        End Get

    End Property

    Public Property Text As String
        Get
            Return DVRichEdit1.Text
        End Get
        Set(value As String)
            DVRichEdit1.Text = value

        End Set
    End Property

    Public Property HtmlText As String
        Get
            ' Same empty rule as RtfText: a blank document yields "" rather than the editor's
            ' HTML.
            If Me.IsEmpty Then Return ""
            Return DVRichEdit1.HtmlText
        End Get
        Set(value As String)
            DVRichEdit1.HtmlText = value

        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the bar's own Visible flag, so the value always matches what is on screen.
    ''' The same holds for the other two bar properties.
    ''' </summary>
    Public Property BarFormatoVisible As Boolean


        Get
            Return barFormato.Visible
        End Get
        Set(value As Boolean)
            barFormato.Visible = value

        End Set
    End Property
    Public Property BarParrafoVisible As Boolean


        Get
            Return barParrafo.Visible
        End Get
        Set(value As Boolean)
            barParrafo.Visible = value

        End Set
    End Property
    Public Property BarTablaVisible As Boolean

        Get
            Return barTabla.Visible
        End Get
        Set(value As Boolean)
            barTabla.Visible = value

        End Set
    End Property

    ''' <summary>
    ''' Controls only the horizontal ruler.
    ''' </summary>
    Public Property ReglaVisibilidad As RichEditRulerVisibility
        Get
            Return DVRichEdit1.HorizontalRulerOptions.Visibility
        End Get
        Set(value As RichEditRulerVisibility)
            DVRichEdit1.HorizontalRulerOptions.Visibility = value

        End Set
    End Property

    ''' <summary>
    ''' Each property here sets a whole group of links, but its getter reads just one link of the
    ''' group. If code changes another link in the group directly, the getter no longer describes
    ''' the whole group.
    ''' </summary>
    Public Class BarraFormato

        Dim oEditor As DVRichEditBars


        ''' <summary>
        ''' Friend, so only code in this assembly can create it, as the DVRichEditBars constructor
        ''' does.
        ''' </summary>
        Friend Sub New(Editor As DVRichEditBars)
            oEditor = Editor
        End Sub

        Property CopiarPegarVisible As Boolean
            Get
                ' Reports only lnkPegar; the setter changes all four clipboard links together.
                Return oEditor.lnkPegar.IsVisible
            End Get
            Set(value As Boolean)
                With oEditor
                    .lnkCopiar.IsVisible = value
                    .lnkCortar.IsVisible = value
                    .lnkPegar.IsVisible = value
                    .lnkPegadoEspecial.IsVisible = value
                End With

            End Set


        End Property

        Property TamañoFuenteVisible As Boolean
            Get
                Return oEditor.lnkTamañoFuente.IsVisible
            End Get
            Set(value As Boolean)

                With oEditor
                    .lnkTamañoFuente.IsVisible = value
                End With

            End Set
        End Property
        Property TipoFuenteVisible As Boolean
            Get
                Return oEditor.lnkFuente.IsVisible
            End Get
            Set(value As Boolean)

                With oEditor
                    .lnkFuente.IsVisible = value
                End With

            End Set
        End Property
        Property OpcionesFuenteVisible As Boolean
            Get
                ' Reports lnkCursiva alone, although the setter also switches bold, underline and
                ' strikethrough.
                Return oEditor.lnkCursiva.IsVisible
            End Get
            Set(value As Boolean)

                With oEditor
                    .lnkCursiva.IsVisible = value
                    .lnkNegrita.IsVisible = value
                    .lnkSubrayado.IsVisible = value
                    .lnkTachado.IsVisible = value
                End With

            End Set
        End Property
        Property SuperindicesVisible As Boolean
            Get
                ' lnkSuperindice stands for the pair; the setter also sets lnkSubindice.
                Return oEditor.lnkSuperindice.IsVisible
            End Get
            Set(value As Boolean)

                With oEditor
                    .lnkSuperindice.IsVisible = value
                    .lnkSubindice.IsVisible = value
                End With

            End Set
        End Property
        Property ColorVisible As Boolean
            Get
                ' lnkColorFondo stands for the pair; the setter also sets lnkColorFuente.
                Return oEditor.lnkColorFondo.IsVisible
            End Get
            Set(value As Boolean)

                With oEditor
                    .lnkColorFondo.IsVisible = value
                    .lnkColorFuente.IsVisible = value
                End With

            End Set
        End Property

    End Class

End Class
