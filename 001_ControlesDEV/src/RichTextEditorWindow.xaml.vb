' A modal editor window built on the DevExpress WPF RichEdit control. Run loads a string into the
' editor in one of five formats, shows the window, and gives the edited text back through its
' ByRef argument only when the user accepts. Accepting, by button or Ctrl+Enter, goes through
' Guardar, which exports the content in the format it was loaded with into cTextoFinal and sets
' lOk; cancel, Escape and read-only mode close with lOk False. Plain-text mode disables formatting
' in the ribbon and context menu, forces plain-text paste, swaps the command factory on load and
' can cap the length. Opciones is read in Run, OnLoadRuntimeContent, reEditor_Loaded and the text
' handlers, so set it before calling Run.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports EvnevioCtls

Public Class RichTextEditorWindow
    Inherits VWindow

    Public Property Opciones As Options
    Public Property LoadInBackground As Boolean      ' Indica si debe mostrar el Form de inmediato o mostrarlo en background (DevExpress tarda mucho en mostrar este control la primera vez)

    ''' <summary>
    ''' Settings read while the window runs. MaxCaracteres at -1, or any value up to 0, means no
    ''' limit, because reEditor_TextChanged only acts when it is above 0. A NaN FixedWidth or
    ''' DefaultFontSize means the value is not applied.
    ''' </summary>
    Public Class Options
        Public Property MaxCaracteres As Integer = -1
        Public Property IsReadOnly As Boolean = False
        Public Property FixedWidth As Single = Single.NaN
        Public Property WrapLines As Boolean = True

        Public Property HelpAction As Action(Of VCbtn) = Nothing
        Public Property HelpContent As FrameworkElement = Nothing
        Public Property HelpText As String = Nothing
        Public Property HelpHeader As FrameworkElement = Nothing
        Public Property HelpHeaderText As String = Nothing

        Public Property DefaultFontSize As Double = Double.NaN
    End Class


    ''' <summary>
    ''' Result flag that Run returns. Only Guardar sets it to True, and only when the window is not
    ''' read-only.
    ''' </summary>
    Private lOk As Boolean = False
    Private nFormatoTexto As eTextFormat
    ''' <summary>
    ''' Exported text kept by Guardar. Run copies it into the caller's ByRef argument only when lOk
    ''' is True, so a cancel leaves the caller's string untouched.
    ''' </summary>
    Private cTextoFinal As String
    Private btnHelp As VCbtn
    ''' <summary>
    ''' Parent window. It is disabled while this one is open and enabled again in OnClosed.
    ''' </summary>
    Private oWndActivated As VWindowBase

    Sub New()
        InitializeComponent()
        Opciones = New Options()               ' Por defecto, siempre hay instancia de Opciones
    End Sub
    ''' <summary>
    ''' Runs the editor and returns True only when the user accepted. The ByRef cTexto is
    ''' overwritten only in that case. lDisabledWindow has an effect only when a parent is given.
    ''' The lines after MyBase.Run read lOk, so the result depends on Guardar or Cancelar having run
    ''' before Wait returns.
    ''' </summary>
    Public Shadows Function Run(ByVal oParentWindow As VWindowBase, ByRef cTexto As String, ByVal nFormato As eTextFormat, Optional ByVal lDisabledWindow As Boolean = True) As Boolean
        If Opciones Is Nothing Then Opciones = New Options()               ' Por defecto, siempre hay instancia de Opciones
        oWndActivated = oParentWindow
        nFormatoTexto = nFormato
        ' A maximized window is switched to manual sizing so it keeps its maximized size instead
        ' of sizing itself to its content.
        If Me.WindowState = Windows.WindowState.Maximized Then Me.SizeToContent = Windows.SizeToContent.Manual
        Select Case nFormatoTexto
            Case eTextFormat.RTF
                Me.reEditor.RtfText = cTexto
                ' DefaultFontSize applies only to RTF input. It is set after the RTF is loaded.
                If Not Double.IsNaN(Opciones.DefaultFontSize) Then Me.reEditor.FontSize = Opciones.DefaultFontSize
            Case eTextFormat.TextoPlano
                ' Tipo de letra y formato de edición de texto plano
                reEditor.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Document
                reEditor.FontFamily = New FontFamily("Courier New")
                reEditor.FontSize = 10
                reEditor.Text = cTexto
                ' Deshabilitar elementos del Ribbon
                biClearFormatting.IsEnabled = False
                biEditPasteSpecial.IsEnabled = False
                biFont.IsEnabled = False
                biFontColor.IsEnabled = False
                biFontShape.IsEnabled = False
                biFontSize.IsEnabled = False
                biFormatBulletedList.IsEnabled = False
                biFormatClearFormatting.IsEnabled = False
                biFormatDecreaseFontSize.IsEnabled = False
                biFormatDecreaseIndent.IsEnabled = False
                biFormatFontBackColor.IsEnabled = False
                biFormatFontBold.IsEnabled = False
                biFormatFontDoubleStrikeout.IsEnabled = False
                biFormatFontDoubleUnderline.IsEnabled = False
                biFormatFontForeColor.IsEnabled = False
                biFormatFontItalic.IsEnabled = False
                biFormatFontName.IsEnabled = False
                biFormatFontSize.IsEnabled = False
                biFormatFontStrikeout.IsEnabled = False
                biFormatFontStyle.IsEnabled = False
                biFormatFontSubscript.IsEnabled = False
                biFormatFontSuperscript.IsEnabled = False
                biFormatFontUnderline.IsEnabled = False
                biFormatIncreaseFontSize.IsEnabled = False
                biFormatIncreaseIndent.IsEnabled = False
                biFormatMultilevelList.IsEnabled = False
                biFormatNumberingList.IsEnabled = False
                biFormatParagraphAddSpacingAfter.IsEnabled = False
                biFormatParagraphAddSpacingBefore.IsEnabled = False
                biFormatParagraphAlignCenter.IsEnabled = False
                biFormatParagraphAlignJustify.IsEnabled = False
                biFormatParagraphAlignLeft.IsEnabled = False
                biFormatParagraphAlignRight.IsEnabled = False
                biFormatParagraphBackColor.IsEnabled = False
                biFormatParagraphLineSpacing.IsEnabled = False
                biFormatParagraphLineSpacingCustomize.IsEnabled = False
                biFormatParagraphLineSpacingDouble.IsEnabled = False
                biFormatParagraphLineSpacingSesquialteral.IsEnabled = False
                biFormatParagraphLineSpacingSingle.IsEnabled = False
                biFormatParagraphRemoveSpacingAfter.IsEnabled = False
                biFormatParagraphRemoveSpacingBefore.IsEnabled = False
                biLineSpacing.IsEnabled = False
                biNumberingList.IsEnabled = False
                biParagraph.IsEnabled = False
                biParagraphAlignment.IsEnabled = False
                biParagraphIndent.IsEnabled = False
                biShowWhitespace.IsEnabled = False
                biViewShowWhitespace.IsEnabled = False
                ' Clearing the group caption commands removes the dialog launchers of the Font and
                ' Paragraph groups, which would otherwise open the full formatting dialogs.
                grpFont.CaptionButtonCommand = Nothing
                grpParagraph.CaptionButtonCommand = Nothing
                ' The default Paste link is replaced at position 0 by a button that always pastes
                ' plain text through PasteItem_Click.
                Dim pasteItem As New BarButtonItem()
                AddHandler pasteItem.ItemClick, AddressOf PasteItem_Click
                pasteItem.GlyphAlignment = Dock.Top
                pasteItem.GlyphSize = GlyphSize.Large
                pasteItem.Content = "Pegar"
                grpClipboard.Links.Remove(lnkEditPaste)
                grpClipboard.Links.Insert(0, pasteItem.CreateLink())
                ' The handler is attached only in plain-text mode. OnClosed removes it under the
                ' same condition.
                AddHandler Me.reEditor.PopupMenuShowing, AddressOf reEditor_PopupMenuShowing
            Case eTextFormat.HTML
                Me.reEditor.HtmlText = cTexto
            Case eTextFormat.MHT
                Me.reEditor.MhtText = cTexto
            Case eTextFormat.WordML
                Me.reEditor.WordMLText = cTexto
        End Select
        ' DVRichEdit starts read-only (as a display control), so the editor is made editable unless
        ' asked otherwise. Read-only turns the buttons into a single close button. Accept then behaves
        ' as cancel in Guardar.
        reEditor.ReadOnly = Opciones.IsReadOnly
        If Opciones.IsReadOnly Then
            btnOkCancel.Modo = VCOkCancel.eModos.Cerrar
        End If
        If nFormatoTexto = eTextFormat.TextoPlano Then
            reEditor.FontFamily = New FontFamily("Courier New")
            reEditor.FontSize = 10
        End If
        ' In background mode the window stays hidden. FrmDVRichEdit_Ready closes it once it is
        ' ready, and lOk stays False, so Run returns False and leaves cTexto unchanged.
        If LoadInBackground Then Me.Visibility = Visibility.Hidden
        MyBase.Run()
        If Not oWndActivated Is Nothing Then
            ' EnabledWindow(False, ...) on the parent is paired with EnabledWindow(True) in
            ' OnClosed. Both run only when a parent was given.
            If lDisabledWindow Then oWndActivated.EnabledWindow(False, True, Me, -1, True)
            ' Each Wait here is paired with an EndWait in OnClosed under the same condition, the
            ' parent for one and LoadInBackground for the other.
            Wait()
        End If
        If LoadInBackground Then Wait()
        If lOk Then cTexto = cTextoFinal
        Return lOk
    End Function
    ''' <summary>
    ''' Focus on the window or its activation is passed to the editor, so typing goes straight into
    ''' the document.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(e As RoutedEventArgs)
        MyBase.OnGotFocus(e)
        reEditor.Focus()
    End Sub
    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        reEditor.Focus()
    End Sub
    Protected Overrides Sub OnClosed(e As EventArgs)
        ' Removes the handler that only plain-text mode added. The same condition keeps the add
        ' and the remove paired.
        If nFormatoTexto = eTextFormat.TextoPlano Then RemoveHandler reEditor.PopupMenuShowing, AddressOf reEditor_PopupMenuShowing
        If Not oWndActivated Is Nothing Then
            EndWait()
            oWndActivated.EnabledWindow(True)
        End If
        If LoadInBackground Then EndWait()
        MyBase.OnClosed(e)
    End Sub
    ''' <summary>
    ''' Builds the optional help button. An explicit HelpContent or HelpHeader wins over HelpText or
    ''' HelpHeaderText, which are only turned into controls when no element was given.
    ''' </summary>
    Protected Overrides Sub OnLoadRuntimeContent()
        If Opciones.HelpContent Is Nothing AndAlso Not Opciones.HelpText Is Nothing Then
            Dim ctexto As New VCtexto() With {
                                                .Text = Opciones.HelpText,
                                                .TextWrapping = TextWrapping.Wrap,
                                                .TrimAfterBR = False,
                                                .TrimIndentWhiteSpace = False
                                            }
            ' The help text sits in a scroll viewer 600 wide and at most 400 high. It scrolls only
            ' vertically, so long help wraps instead of widening the balloon.
            Dim oScroll As New ScrollViewer() With {.Width = 600, .MaxHeight = 400,
                                                    .VerticalScrollBarVisibility = ScrollBarVisibility.Auto,
                                                    .HorizontalScrollBarVisibility = ScrollBarVisibility.Disabled,
                                                    .Content = ctexto}
            Opciones.HelpContent = oScroll
        End If
        If Opciones.HelpHeader Is Nothing AndAlso Not Opciones.HelpHeaderText Is Nothing Then
            Dim cTextoTitulo As New VCtexto() With {
                                                    .Text = Opciones.HelpHeaderText,
                                                    .FontWeight = FontWeights.Bold,
                                                    .TextWrapping = TextWrapping.Wrap
                                                }
            Opciones.HelpHeader = cTextoTitulo
        End If

        ' El botón helper aparece también para ReadOnly
        If Not Opciones.HelpContent Is Nothing OrElse Not Opciones.HelpAction Is Nothing Then
            ' The button appears if there is either help content or a custom HelpAction, so it
            ' also shows in read-only mode.
            Dim iConHelp As New VCimage() With {.ImgStatus = StockImages.Status.Info16, .Height = 16}
            btnHelp = New VCbtn() With {.Style = NamedResources.Style_FrameButtons, .Content = iConHelp, .Margin = New Thickness(0), .CornerRadius = New CornerRadius(5), .Width = 22, .Height = 22, .Padding = New Thickness(0)}
            ' Inserted at index 0, so the help button comes first in the frame's right panel.
            Me.PARTS.RightPanel.Children.Insert(0, btnHelp)
            ' The default balloon action is built only when no HelpAction was given, which in this
            ' branch means HelpContent is set. The balloon is anchored to the clicked button.
            If Opciones.HelpAction Is Nothing Then
                Dim oPropiedades As New VCballoon.Properties() With {.ShowCloseButton = True, .PointerPlacement = EvnevioCtls.Shapes.Balloon.ePointerPlacements.TopRight}
                Dim oAccion As New System.Action(Of VCbtn)(Sub(btn As VCbtn)
                                                               Dim oBalloon As New VCballoon() With {.CloseOnlyWithButton = False, .Content = Opciones.HelpContent, .Header = Opciones.HelpHeader}
                                                               oBalloon.Show(btn, oPropiedades)
                                                           End Sub)
                Opciones.HelpAction = oAccion
            End If
            ' The click reads Opciones.HelpAction when it happens, so an action assigned later is
            ' the one that runs.
            Me.AutoHandlers.Button.Click(Sub(sender As Object, e As RoutedEventArgs)
                                             Opciones.HelpAction.Invoke(btnHelp)
                                         End Sub, btnHelp)
        End If
    End Sub

    ''' <summary>
    ''' Plain-text context menu: font, paragraph, indent, hyperlink and bookmark entries are
    ''' dropped, and the special-paste entry is replaced by a plain-text Pegar button. Links are
    ''' gathered in lst and removed after the loop, because removing while indexing forward would
    ''' shift the indices and skip entries.
    ''' </summary>
    Private Sub reEditor_PopupMenuShowing(sender As Object, e As DevExpress.Xpf.RichEdit.PopupMenuShowingEventArgs)
        Dim lst As New List(Of BarItemLinkBase)
        For i As Integer = 0 To e.Menu.ItemLinks.Count - 1
            ' IsSubclassOf excludes links whose type is exactly BarItemLink, and only items whose
            ' type is exactly RichEditMenuItem are examined.
            If e.Menu.ItemLinks(i).GetType().IsSubclassOf(GetType(BarItemLink)) Then
                Dim oItem As Object = DirectCast(e.Menu.ItemLinks(i), BarItemLink).Item
                If Not oItem Is Nothing AndAlso oItem.GetType() Is GetType(DevExpress.Xpf.RichEdit.Menu.RichEditMenuItem) Then
                    If DirectCast(DirectCast(oItem, DevExpress.Xpf.RichEdit.Menu.RichEditMenuItem).Command, RichEditUICommand).CommandId.InList(RichEditCommandId.ShowFontForm, RichEditCommandId.ShowParagraphForm,
                                    RichEditCommandId.IncreaseIndent, RichEditCommandId.DecreaseIndent, RichEditCommandId.CreateHyperlink, RichEditCommandId.CreateBookmark) Then
                        ' Opciones que se pueden eliminar del menú contextual
                        lst.Add(e.Menu.ItemLinks(i))
                    ElseIf DirectCast(DirectCast(oItem, DevExpress.Xpf.RichEdit.Menu.RichEditMenuItem).Command, RichEditUICommand).CommandId.InList(RichEditCommandId.PasteSelection) Then
                        ' El comando de PegarEspecial, lo modificamos para convertirlo en un "Pegar" simple
                        Dim item As DevExpress.Xpf.RichEdit.Menu.RichEditMenuItem = DirectCast(oItem, DevExpress.Xpf.RichEdit.Menu.RichEditMenuItem)
                        ' The new button copies the original item's text, hint, glyph and enabled
                        ' state, so it looks the same. It is appended at the end of the menu while
                        ' the original link is queued for removal.
                        Dim oPaste As New BarButtonItem With {
                                                            .Content = item.Content,
                                                            .Name = "PEGAR",
                                                            .Hint = item.Hint,
                                                            .Description = item.Description,
                                                            .IsEnabled = item.IsEnabled,
                                                            .Glyph = item.Glyph,
                                                            .GlyphAlignment = item.GlyphAlignment,
                                                            .GlyphSize = item.GlyphSize
                                         }
                        AddHandler oPaste.ItemClick, AddressOf PasteItem_Click
                        lst.Add(e.Menu.ItemLinks(i))
                        e.Menu.ItemLinks.Add(oPaste)
                    End If
                End If
            End If
        Next
        For Each item As BarItemLinkBase In lst
            e.Menu.ItemLinks.Remove(item)
        Next
    End Sub
    Private Sub PasteItem_Click(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' The clipboard is always pasted as plain text, whatever formats it holds, so no
        ' formatting enters a plain-text document. Handled stops further processing of the click.
        reEditor.Document.Paste(DevExpress.XtraRichEdit.DocumentFormat.PlainText)
        e.Handled = True
    End Sub
    Private Sub btnOkCancel_Aceptar(sender As Object, e As RoutedEventArgs) Handles btnOkCancel.Aceptar
        Guardar()
    End Sub
    ''' <summary>
    ''' Exports the content in the format given to Run. In read-only mode accepting is treated as
    ''' cancel.
    ''' </summary>
    Private Sub Guardar()
        If Opciones.IsReadOnly Then
            Cancelar()
        Else
            lOk = True
            ' An empty document gives an empty string in every format, instead of an exported
            ' empty RTF, HTML, MHT or WordML document.
            If String.IsNullOrEmpty(reEditor.Text) Then
                cTextoFinal = ""
            Else
                Select Case nFormatoTexto
                    Case eTextFormat.RTF
                        ' The RTF export is set not to include the document theme before RtfText
                        ' is read.
                        reEditor.ExportOptions.RtfOptions.ExportTheme = False
                        cTextoFinal = reEditor.RtfText
                    Case eTextFormat.TextoPlano
                        cTextoFinal = reEditor.Text
                    Case eTextFormat.HTML
                        cTextoFinal = reEditor.HtmlText
                    Case eTextFormat.MHT
                        cTextoFinal = reEditor.MhtText
                    Case eTextFormat.WordML
                        cTextoFinal = reEditor.WordMLText
                End Select
            End If
            ' Closing runs OnClosed, which re-enables the parent and ends the waits that Run is
            ' blocked on.
            Me.Close()
        End If
    End Sub
    Private Sub btnOkCancel_Cancelar(sender As Object, e As RoutedEventArgs) Handles btnOkCancel.Cancelar
        Cancelar()
    End Sub
    Private Sub Cancelar()
        lOk = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Hides the horizontal ruler. In plain-text mode the editor's command factory service is
    ''' wrapped by CustomRichEditCommandFactoryService, which receives the original service. The
    ''' original is removed before the wrapper is added under the same service type.
    ''' </summary>
    Private Sub reEditor_Loaded(sender As Object, e As RoutedEventArgs) Handles reEditor.Loaded
        reEditor.Options.HorizontalRuler.Visibility = RichEditRulerVisibility.Hidden
        If nFormatoTexto = eTextFormat.TextoPlano Then
            Dim oCustomFactory As New CustomRichEditCommandFactoryService(reEditor, reEditor.GetService(Of DevExpress.XtraRichEdit.Services.IRichEditCommandFactoryService))
            reEditor.RemoveService(GetType(DevExpress.XtraRichEdit.Services.IRichEditCommandFactoryService))
            reEditor.AddService(GetType(DevExpress.XtraRichEdit.Services.IRichEditCommandFactoryService), oCustomFactory)
        End If
        ' Without wrapping, Draft view is used and the first section's page width becomes
        ' FixedWidth, or 2540 when FixedWidth is NaN. Lines then run to that width instead of the
        ' window's width.
        If Not Opciones.WrapLines Then
            reEditor.ActiveViewType = RichEditViewType.Draft
            reEditor.Document.Sections(0).Page.Width = Opciones.FixedWidth.IfNaN(2540)
        End If
    End Sub
    ''' <summary>
    ''' Enforces MaxCaracteres for plain text only. For example, with a limit of 5 and "abcde"
    ''' stored, typing "x" gives 6 characters, and because the stored text is exactly 5 long,
    ''' "abcde" comes back with the caret where it was before the key. Pasting into "ab" so that 8
    ''' characters result restores nothing, because the stored "ab" is not 5 long; the text is cut
    ''' to its first 5 characters and the caret index is kept.
    ''' </summary>
    Private Sub reEditor_TextChanged(sender As Object, e As EventArgs) Handles reEditor.TextChanged
        If nFormatoTexto = eTextFormat.TextoPlano AndAlso Opciones.MaxCaracteres > 0 Then
            If reEditor.Text.Length > Opciones.MaxCaracteres Then
                If cTextoAnterior IsNot Nothing AndAlso cTextoAnterior.Length = Opciones.MaxCaracteres Then
                    reEditor.Text = cTextoAnterior
                    reEditor.Document.CaretPosition = reEditor.Document.CreatePosition(nCaretAnterior)
                Else
                    Dim nIndex = reEditor.Document.CaretPosition.ToInt()
                    reEditor.Text = reEditor.Text.Substring(0, Opciones.MaxCaracteres)
                    reEditor.Document.CaretPosition = reEditor.Document.CreatePosition(nIndex)
                End If
            Else
                ' Only text within the limit is stored as the fallback for the next overflow.
                cTextoAnterior = reEditor.Text
            End If
            ' The limit label shows only when the length equals the limit exactly.
            If reEditor.Text.Length = Opciones.MaxCaracteres Then
                lblMaxCaracteres.Visibility = Visibility.Visible
            Else
                lblMaxCaracteres.Visibility = Visibility.Hidden
            End If
        End If
    End Sub

    Dim nCaretAnterior As Integer
    Private cTextoAnterior As String
    ''' <summary>
    ''' Saves the caret before each key reaches the editor, so an over-limit edit can put the caret
    ''' back where it was.
    ''' </summary>
    Private Sub reEditor_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles reEditor.PreviewKeyDown
        nCaretAnterior = reEditor.Document.CaretPosition.ToInt()
    End Sub
    Private Sub Me_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        ' Ctrl+Enter accepts only when Control is the sole modifier; Ctrl+Shift+Enter is not
        ' caught here. Escape closes without a result, even in read-only mode.
        If e.Key.InList(Key.Enter, Key.Return) AndAlso Keyboard.Modifiers = ModifierKeys.Control Then
            Guardar()
            e.Handled = True
        ElseIf e.Key = Key.Escape Then
            lOk = False
            Me.Close()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' In background mode the window is closed as soon as it is ready, which ends the hidden load
    ''' that Run started.
    ''' </summary>
    Private Sub FrmDVRichEdit_Ready(sender As Object, e As RoutedEventArgs) Handles MyBase.Ready
        If LoadInBackground Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The numbers start at 1. Run loads and Guardar exports by the same value, so a new format
    ''' needs a case in both.
    ''' </summary>
    Public Enum eTextFormat
        RTF = 1
        TextoPlano = 2
        HTML = 3
        MHT = 4
        WordML = 5
    End Enum
End Class
