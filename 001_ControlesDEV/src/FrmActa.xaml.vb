' Shows a PDF file in a window. Run sets the owner, resets both zoom levels and loads the file
' path into the viewer before handing control to the base Run. OnWindowReady then strips the
' viewer's open and close commands and hides the ribbon's application button.
Imports System.Windows
Imports System.Windows.Threading
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports Task = System.Threading.Tasks.Task


''' <summary>
''' Interaction logic for FrmActa.xaml
''' </summary>
Partial Public Class PdfViewerWindow
    Inherits EvnevioCtls.VWindow

    Public Overloads Function Run(oParentWindow As EvnevioCtls.VWindowBase,
                                  cRutaFichero As String) As Boolean
        Owner = oParentWindow
        WindowZoom = 1.0
        FrameZoom = 1.0
        ' The path is assigned directly as the viewer's document source.
        pdfView.DocumentSource = cRutaFichero
        Return MyBase.Run()
    End Function

    ''' <summary>
    ''' Clearing the source detaches the loaded document from the viewer.
    ''' </summary>
    Public Sub ReleaseDocument()
        pdfView.DocumentSource = Nothing
    End Sub

    Protected Overrides Sub OnWindowReady()
        MyBase.OnWindowReady()

        ' These bar items are removed by name so the window only offers the file passed to Run.
        pdfView.CommandProvider.Actions.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction() With {.ItemName = "bOpen"})
        pdfView.CommandProvider.Actions.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction() With {.ItemName = "bOpenFromWeb"})
        pdfView.CommandProvider.Actions.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction() With {.ItemName = "bClose"})

        Dim oRibbonControl = EvnevioCtls.HelperIEvnevioCtls.TryFindChild(Of DevExpress.Xpf.Ribbon.RibbonControl)(pdfView, Nothing, Nothing)
        oRibbonControl.ShowApplicationButton = False
    End Sub

    Protected Overrides Sub OnGotFocus(e As RoutedEventArgs)
        MyBase.OnGotFocus(e)
        ' Focus is forwarded to the viewer so keyboard input reaches the document.
        pdfView.Focus()
    End Sub

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        pdfView.Focus()
    End Sub

End Class
