' Stand-in for DevExpress 19.1's WPF rich edit control: RichEditControl over a Document that holds its text, its context menu event and UI commands; no rendering.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports DevExpress.Xpf.Bars
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Services

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/richedit", "DevExpress.Xpf.RichEdit")>

Namespace DevExpress.Xpf.RichEdit

    Public Class PopupMenuShowingEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oMenu As PopupMenu)
            Menu = oMenu
        End Sub
        Public ReadOnly Property Menu As PopupMenu
    End Class

    Public Delegate Sub PopupMenuShowingEventHandler(sender As Object, e As PopupMenuShowingEventArgs)

    ''' <summary>
    ''' A rich text editor. Its content lives in Document, which gives it back as plain text, RTF, HTML, MHT
    ''' or WordML; setting any of them replaces the document and raises DocumentLoaded, and every change of
    ''' the content raises TextChanged.
    ''' </summary>
    Public Class RichEditControl
        Inherits Control

        Public Shared ReadOnly HorizontalRulerVisibilityProperty As DependencyProperty = DependencyProperty.Register("HorizontalRulerVisibility", GetType(RichEditRulerVisibility), GetType(RichEditControl),
                                                                        New PropertyMetadata(RichEditRulerVisibility.Auto, AddressOf OnHorizontalRulerVisibilityChanged))

        Private ReadOnly dicServicios As New Dictionary(Of Type, Object)

        Public Event TextChanged As EventHandler
        Public Event DocumentLoaded As EventHandler
        Public Event PopupMenuShowing As PopupMenuShowingEventHandler

        Public Sub New()
            Document = New Document()
            AddHandler Document.DocumentLoaded, AddressOf OnDocumentLoaded
            AddHandler Document.ContentChanged, Sub(sender As Object, e As EventArgs) RaiseEvent TextChanged(Me, EventArgs.Empty)
            dicServicios(GetType(IRichEditCommandFactoryService)) = New RichEditCommandFactoryService(Document)
        End Sub

        Public ReadOnly Property Document As Document
        Public ReadOnly Property Options As New RichEditControlOptions()
        Public ReadOnly Property ExportOptions As New RichEditDocumentExportOptions()
        Public Property [ReadOnly] As Boolean
        Public Property ShowBorder As Boolean = True
        Public Property ShowCaretInReadOnly As Boolean = True
        Public Property ActiveViewType As RichEditViewType = RichEditViewType.PrintLayout
        Public Property Unit As DevExpress.Office.DocumentUnit = DevExpress.Office.DocumentUnit.Document
        Public Property LayoutUnit As DocumentLayoutUnit = DocumentLayoutUnit.Document

        ''' <summary>The element that takes the keyboard focus for typing: the control itself here.</summary>
        Protected ReadOnly Property KeyCodeConverter As Object
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Runs after the document was replaced, before TextChanged; derived editors reset their defaults here.</summary>
        Protected Overridable Sub OnDocumentLoaded(sender As Object, e As EventArgs)
            RaiseEvent DocumentLoaded(Me, e)
        End Sub

        ''' <summary>Lets handlers change a context menu (its ItemLinks) before it shows.</summary>
        Protected Overridable Sub OnPopupMenuShowing(e As PopupMenuShowingEventArgs)
            RaiseEvent PopupMenuShowing(Me, e)
        End Sub

        Public Property Text As String
            Get
                Return Document.Text
            End Get
            Set(value As String)
                Document.Text = value
            End Set
        End Property
        Public Property RtfText As String
            Get
                Return Document.RtfText
            End Get
            Set(value As String)
                Document.RtfText = value
            End Set
        End Property
        Public Property HtmlText As String
            Get
                Return Document.HtmlText
            End Get
            Set(value As String)
                Document.HtmlText = value
            End Set
        End Property
        Public Property MhtText As String
            Get
                Return Document.MhtText
            End Get
            Set(value As String)
                Document.MhtText = value
            End Set
        End Property
        Public Property WordMLText As String
            Get
                Return Document.WordMLText
            End Get
            Set(value As String)
                Document.WordMLText = value
            End Set
        End Property

        ''' <summary>The horizontal ruler's options (the same object as Options.HorizontalRuler).</summary>
        Public ReadOnly Property HorizontalRulerOptions As RulerOptions
            Get
                Return Options.HorizontalRuler
            End Get
        End Property

        Public Property HorizontalRulerVisibility As RichEditRulerVisibility
            Get
                Return Options.HorizontalRuler.Visibility
            End Get
            Set(value As RichEditRulerVisibility)
                SetValue(HorizontalRulerVisibilityProperty, value)
            End Set
        End Property

        Private Shared Sub OnHorizontalRulerVisibilityChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, RichEditControl).Options.HorizontalRuler.Visibility = CType(e.NewValue, RichEditRulerVisibility)
        End Sub

        Public Function GetService(Of T)() As T
            Return CType(GetService(GetType(T)), T)
        End Function
        Public Function GetService(oTipo As Type) As Object
            Dim oServicio As Object = Nothing
            dicServicios.TryGetValue(oTipo, oServicio)
            Return oServicio
        End Function
        Public Sub AddService(oTipo As Type, oServicio As Object)
            dicServicios(oTipo) = oServicio
        End Sub
        Public Sub RemoveService(oTipo As Type)
            dicServicios.Remove(oTipo)
        End Sub
    End Class

    ''' <summary>
    ''' The command of a rich edit bar or menu item: runs, on the control given as parameter, the command that
    ''' the control's command factory service makes for CommandId.
    ''' </summary>
    Public Class RichEditUICommand
        Implements ICommand

        Public Sub New(nId As RichEditCommandId)
            CommandId = nId
        End Sub

        Public ReadOnly Property CommandId As RichEditCommandId

        Public Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged

        Private Function CrearComando(parameter As Object) As Commands.RichEditCommand
            Dim oControl = TryCast(parameter, RichEditControl)
            If oControl Is Nothing Then Return Nothing
            Dim oFactoria = oControl.GetService(Of IRichEditCommandFactoryService)()
            Return If(oFactoria Is Nothing, Nothing, oFactoria.CreateCommand(CommandId))
        End Function

        Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
            Dim oComando = CrearComando(parameter)
            Return oComando IsNot Nothing AndAlso oComando.CanExecute()
        End Function

        Public Sub Execute(parameter As Object) Implements ICommand.Execute
            Dim oComando = CrearComando(parameter)
            If oComando IsNot Nothing Then oComando.Execute()
        End Sub
    End Class

End Namespace

Namespace DevExpress.Xpf.RichEdit.Menu

    ''' <summary>An item of the editor's context menu; its Command is a RichEditUICommand.</summary>
    Public Class RichEditMenuItem
        Inherits BarButtonItem
    End Class

End Namespace
