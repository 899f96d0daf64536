' Stand-in for DevExpress 19.1's editors: BaseEdit with its EditValue, the text and button editors, and the editor settings a grid column takes.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/editors", "DevExpress.Xpf.Editors")>
<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/editors", "DevExpress.Xpf.Editors.Settings")>

Namespace DevExpress.Xpf.Editors
    Public Delegate Sub EditValueChangedEventHandler(sender As Object, e As EditValueChangedEventArgs)
    Public Class EditValueChangedEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oOldValue As Object, oNewValue As Object)
            OldValue = oOldValue
            NewValue = oNewValue
        End Sub
        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class

    Public Delegate Sub ValidationEventHandler(sender As Object, e As ValidationEventArgs)
    ''' <summary>An editor's value being posted (Validate); Value is the value.</summary>
    Public Class ValidationEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oValue As Object)
            Value = oValue
        End Sub
        Public ReadOnly Property Value As Object
    End Class

    Public Enum MaskType
        None
        Numeric
    End Enum

    ''' <summary>An editor: a control whose value is EditValue. A change of the value raises the routed EditValueChanged.</summary>
    Public Class BaseEdit
        Inherits Control

        Public Shared ReadOnly EditValueProperty As DependencyProperty = DependencyProperty.Register("EditValue", GetType(Object), GetType(BaseEdit),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, BaseEdit).OnEditValueChanged(e.OldValue, e.NewValue)))
        Public Shared ReadOnly EditValueChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("EditValueChanged", RoutingStrategy.Bubble, GetType(EditValueChangedEventHandler), GetType(BaseEdit))

        Public Custom Event EditValueChanged As EditValueChangedEventHandler
            AddHandler(value As EditValueChangedEventHandler)
                [AddHandler](EditValueChangedEvent, value)
            End AddHandler
            RemoveHandler(value As EditValueChangedEventHandler)
                [RemoveHandler](EditValueChangedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As EditValueChangedEventArgs)
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        ''' <summary>Raised as the editor's value is posted (it loses the keyboard focus, or DoValidate is called).</summary>
        Public Event Validate As ValidationEventHandler

        Public Property EditValue As Object
            Get
                Return GetValue(EditValueProperty)
            End Get
            Set(value As Object)
                SetValue(EditValueProperty, value)
            End Set
        End Property

        Public Property IsReadOnly As Boolean

        ''' <summary>The text shown while the value is empty.</summary>
        Public Property NullText As String = ""

        Public Property AllowNullInput As Boolean = True
        ''' <summary>Validate is raised as the text is typed, not only as the value is posted.</summary>
        Public Property ValidateOnTextInput As Boolean
        Public Property IsPrintingMode As Boolean

        Protected Overridable Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            [RaiseEvent](New EditValueChangedEventArgs(oldValue, newValue) With {.RoutedEvent = EditValueChangedEvent, .Source = Me})
        End Sub

        ''' <summary>Raises Validate with the current value.</summary>
        Public Sub DoValidate()
            RaiseEvent Validate(Me, New ValidationEventArgs(EditValue))
        End Sub

        ''' <summary>Empties the value.</summary>
        Public Sub Clear()
            EditValue = Nothing
        End Sub

        Protected Overrides Sub OnLostKeyboardFocus(e As System.Windows.Input.KeyboardFocusChangedEventArgs)
            MyBase.OnLostKeyboardFocus(e)
            If Not IsKeyboardFocusWithin Then DoValidate()
        End Sub
    End Class

    ''' <summary>An editor shown as text: Text and EditValue follow each other.</summary>
    Public Class TextEditBase
        Inherits BaseEdit

        Public Shared ReadOnly TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(TextEditBase),
            New FrameworkPropertyMetadata("", FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, TextEditBase).CambioTexto()))

        Private lSincronizando As Boolean

        Public Property Text As String
            Get
                Return GetValue(TextProperty)
            End Get
            Set(value As String)
                SetValue(TextProperty, value)
            End Set
        End Property

        Public Property Mask As String = ""
        Public Property MaskType As MaskType = MaskType.None
        Public Property MaskUseAsDisplayFormat As Boolean
        Public Property MaxLength As Integer
        Public Property TextWrapping As TextWrapping = TextWrapping.NoWrap
        Public Property AcceptsReturn As Boolean

        ''' <summary>Selects the whole text (nothing is shown here).</summary>
        Public Sub SelectAll()
        End Sub

        ''' <summary>The value that a text typed in the editor stands for.</summary>
        Protected Overridable Function ValorDeTexto(cTexto As String) As Object
            Return cTexto
        End Function

        ''' <summary>The text the editor shows for a value.</summary>
        Protected Overridable Function TextoDeValor(oValor As Object) As String
            Return If(oValor Is Nothing OrElse TypeOf oValor Is DBNull, "", Convert.ToString(oValor))
        End Function

        Private Sub CambioTexto()
            If lSincronizando Then Return
            lSincronizando = True
            EditValue = ValorDeTexto(Text)
            lSincronizando = False
            If ValidateOnTextInput Then DoValidate()
        End Sub

        ''' <summary>Shows the value's text again (after what the text stands for changed).</summary>
        Protected Sub RefrescarTexto()
            lSincronizando = True
            Text = TextoDeValor(EditValue)
            lSincronizando = False
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            If Not lSincronizando Then RefrescarTexto()
            MyBase.OnEditValueChanged(oldValue, newValue)
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextEditBase
    End Class

    ''' <summary>The buttons part of a button editor (a click inside it is not a click on the text).</summary>
    Public Class ButtonsControl
        Inherits ItemsControl
    End Class

    Public Class ButtonEdit
        Inherits TextEdit
    End Class

    ''' <summary>A password editor: its Text is the password, never shown.</summary>
    Public Class PasswordBoxEdit
        Inherits TextEditBase
    End Class

    ''' <summary>The look settings of an editor (StyleSettings).</summary>
    Public Class BaseEditStyleSettings
        Inherits DependencyObject
    End Class
End Namespace

Namespace DevExpress.Xpf.Editors.Settings
    ''' <summary>How a grid column edits and shows its values.</summary>
    Public Class BaseEditSettings
        Inherits DependencyObject

        Public Property DisplayFormat As String = ""
        Public Property NullValue As Object
    End Class

    Public Class TextEditSettings
        Inherits BaseEditSettings

        Public Property Mask As String = ""
        Public Property MaskType As MaskType = MaskType.None
        Public Property MaskUseAsDisplayFormat As Boolean
    End Class

    Public Class ButtonEditSettings
        Inherits TextEditSettings
    End Class

    Public Class CheckEditSettings
        Inherits BaseEditSettings
    End Class
End Namespace
