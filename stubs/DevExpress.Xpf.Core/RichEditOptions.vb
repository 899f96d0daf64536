' Stand-in for DevExpress 19.1's rich edit core (DevExpress.XtraRichEdit): its enums, the control's options, services and commands.
Imports DevExpress.XtraRichEdit.API.Native

Namespace DevExpress.XtraRichEdit

    Public Enum DocumentFormat
        Undefined
        PlainText
        Rtf
        Html
        Mht
        WordML
    End Enum

    Public Enum DocumentCapability
        [Default]
        Disabled
        Enabled
        Hidden
    End Enum

    Public Enum DocumentLayoutUnit
        Document
        Twip
        Pixel
    End Enum

    Public Enum RichEditRulerVisibility
        Auto
        Visible
        Hidden
    End Enum

    Public Enum RichEditViewType
        PrintLayout
        Draft
        Simple
    End Enum

    Public Enum RichEditCommandId
        None
        PasteSelection
        ShowFontForm
        ShowParagraphForm
        IncreaseIndent
        DecreaseIndent
        CreateHyperlink
        CreateBookmark
    End Enum

    Public NotInheritable Class RichEditControlCompatibility
        Private Sub New()
        End Sub
        ''' <summary>Set before the first control is made; the stand-in lays nothing out, so it only records the choice.</summary>
        Public Shared Property EnableLegacyLayoutEngine As Boolean
    End Class

    Public Class RichEditBehaviorOptions
        Public Property CreateNew As DocumentCapability
        Public Property Open As DocumentCapability
        Public Property Printing As DocumentCapability
    End Class

    Public Class RulerOptions
        Public Property Visibility As RichEditRulerVisibility
    End Class

    Public Class RichEditControlOptions
        Public ReadOnly Property Behavior As New RichEditBehaviorOptions()
        Public ReadOnly Property HorizontalRuler As New RulerOptions()
        Public ReadOnly Property VerticalRuler As New RulerOptions()
    End Class

    Public Class RtfDocumentExporterOptions
        Public Property ExportTheme As Boolean = True
    End Class

    Public Class RichEditDocumentExportOptions
        Public ReadOnly Property RtfOptions As New RtfDocumentExporterOptions()
    End Class

End Namespace

Namespace DevExpress.XtraRichEdit.Commands

    ''' <summary>An editing command run on a document; the ones with a document effect here are the pastes.</summary>
    Public Class RichEditCommand
        Public Sub New(oDocument As Document, nId As RichEditCommandId)
            Document = oDocument
            Id = nId
        End Sub

        Public ReadOnly Property Document As Document
        Public ReadOnly Property Id As RichEditCommandId

        Public Overridable Function CanExecute() As Boolean
            Return Document IsNot Nothing
        End Function

        Public Overridable Sub Execute()
            If Id = RichEditCommandId.PasteSelection AndAlso CanExecute() Then Document.Paste()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraRichEdit.Services

    ''' <summary>Makes the command that a bar item, menu item or key runs for a command id.</summary>
    Public Interface IRichEditCommandFactoryService
        Function CreateCommand(nId As RichEditCommandId) As Commands.RichEditCommand
    End Interface

    ''' <summary>The control's own factory: a plain command on the control's document.</summary>
    Public Class RichEditCommandFactoryService
        Implements IRichEditCommandFactoryService

        Private ReadOnly oDocument As Document

        Public Sub New(oDoc As Document)
            oDocument = oDoc
        End Sub

        Public Function CreateCommand(nId As RichEditCommandId) As Commands.RichEditCommand Implements IRichEditCommandFactoryService.CreateCommand
            Return New Commands.RichEditCommand(oDocument, nId)
        End Function
    End Class

End Namespace
