Imports DevExpress.Xpf.RichEdit
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services

''' <summary>
''' Command factory of the plain-text editor (RichTextEditorWindow): paste inserts only the clipboard's
''' text, without its formatting; every other command comes from the factory it wraps.
''' </summary>
Public Class CustomRichEditCommandFactoryService
    Implements IRichEditCommandFactoryService

    Private ReadOnly oEditor As RichEditControl
    Private ReadOnly oFactoriaOriginal As IRichEditCommandFactoryService

    Public Sub New(ByVal oControl As RichEditControl, ByVal oFactoria As IRichEditCommandFactoryService)
        oEditor = oControl
        oFactoriaOriginal = oFactoria
    End Sub

    Public Function CreateCommand(ByVal nId As RichEditCommandId) As RichEditCommand Implements IRichEditCommandFactoryService.CreateCommand
        If nId = RichEditCommandId.PasteSelection Then Return New PegarTextoPlanoCommand(oEditor)
        Return oFactoriaOriginal.CreateCommand(nId)
    End Function

    Private Class PegarTextoPlanoCommand
        Inherits RichEditCommand

        Public Sub New(ByVal oControl As RichEditControl)
            MyBase.New(oControl.Document, RichEditCommandId.PasteSelection)
        End Sub

        Public Overrides Sub Execute()
            Document.Paste(DocumentFormat.PlainText)
        End Sub
    End Class

End Class
