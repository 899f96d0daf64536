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

    ''' <summary>An editor: a control whose value is EditValue.</summary>
    Public Class BaseEdit
        Inherits Control

        Public Shared ReadOnly EditValueProperty As DependencyProperty = DependencyProperty.Register("EditValue", GetType(Object), GetType(BaseEdit),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, BaseEdit).OnEditValueChanged(e.OldValue, e.NewValue)))

        Public Event EditValueChanged As EditValueChangedEventHandler

        Public Property EditValue As Object
            Get
                Return GetValue(EditValueProperty)
            End Get
            Set(value As Object)
                SetValue(EditValueProperty, value)
            End Set
        End Property

        Protected Overridable Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            RaiseEvent EditValueChanged(Me, New EditValueChangedEventArgs(oldValue, newValue))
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

        Private Sub CambioTexto()
            If lSincronizando Then Return
            lSincronizando = True
            EditValue = Text
            lSincronizando = False
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            If Not lSincronizando Then
                lSincronizando = True
                Text = If(newValue Is Nothing OrElse TypeOf newValue Is DBNull, "", Convert.ToString(newValue))
                lSincronizando = False
            End If
            MyBase.OnEditValueChanged(oldValue, newValue)
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextEditBase
    End Class

    Public Class ButtonEdit
        Inherits TextEdit
    End Class
End Namespace

Namespace DevExpress.Xpf.Editors.Settings
    ''' <summary>How a grid column edits and shows its values.</summary>
    Public Class BaseEditSettings
        Inherits DependencyObject
    End Class

    Public Class TextEditSettings
        Inherits BaseEditSettings
    End Class

    Public Class ButtonEditSettings
        Inherits TextEditSettings
    End Class

    Public Class CheckEditSettings
        Inherits BaseEditSettings
    End Class
End Namespace
