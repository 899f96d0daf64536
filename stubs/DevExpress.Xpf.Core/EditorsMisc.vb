' Stand-in for DevExpress 19.1's check, image and progress-bar editors.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

Namespace DevExpress.Xpf.Editors
    ''' <summary>A check box: IsChecked and EditValue follow each other; a change to True or False raises Checked or Unchecked.</summary>
    <ContentProperty("Content")>
    Public Class CheckEdit
        Inherits BaseEdit

        Public Shared ReadOnly IsCheckedProperty As DependencyProperty = DependencyProperty.Register("IsChecked", GetType(Boolean?), GetType(CheckEdit),
            New FrameworkPropertyMetadata(CType(False, Boolean?), FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, CheckEdit).CambioChecked(e.NewValue)))

        Private lSincronizando As Boolean

        Public Sub New()
            EditValue = False
        End Sub

        ''' <summary>
        ''' These are plain events raised with RoutedEventArgs that carry no routed event or source,
        ''' so they do not bubble; the DevExpress CheckEdit raises Checked and Unchecked as routed
        ''' events.
        ''' </summary>
        Public Event Checked As RoutedEventHandler
        Public Event Unchecked As RoutedEventHandler

        Public Property IsChecked As Boolean?
            Get
                Return CType(GetValue(IsCheckedProperty), Boolean?)
            End Get
            Set(value As Boolean?)
                SetValue(IsCheckedProperty, value)
            End Set
        End Property

        Public Property Content As Object

        Private Sub CambioChecked(oNuevo As Boolean?)
            If Not lSincronizando Then
                lSincronizando = True
                EditValue = oNuevo
                lSincronizando = False
            End If
            ' A Nothing value raises neither event here, while the DevExpress CheckEdit raises
            ' Indeterminate for it; code that listens for the third state gets no call from this
            ' stub.
            If oNuevo = True Then
                RaiseEvent Checked(Me, New RoutedEventArgs)
            ElseIf oNuevo = False Then
                RaiseEvent Unchecked(Me, New RoutedEventArgs)
            End If
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            If Not lSincronizando Then
                lSincronizando = True
                IsChecked = Not (newValue Is Nothing OrElse TypeOf newValue Is DBNull) AndAlso Convert.ToBoolean(newValue)
                lSincronizando = False
            End If
            MyBase.OnEditValueChanged(oldValue, newValue)
        End Sub
    End Class

    ''' <summary>An image editor: Source is the image (also its EditValue).</summary>
    Public Class ImageEdit
        Inherits BaseEdit

        Public Property Source As ImageSource
            Get
                Return TryCast(EditValue, ImageSource)
            End Get
            Set(value As ImageSource)
                EditValue = value
            End Set
        End Property
    End Class

    Public Enum ContentDisplayMode
        None
        Value
    End Enum

    ''' <summary>An editor of a number between Minimum and Maximum (Value is its EditValue).</summary>
    Public Class RangeBaseEdit
        Inherits BaseEdit

        Public Property Minimum As Double = 0
        Public Property Maximum As Double = 100

        Public Property Value As Double
            Get
                Dim oValor = EditValue
                Return If(oValor Is Nothing OrElse TypeOf oValor Is DBNull, 0, Convert.ToDouble(oValor))
            End Get
            Set(value As Double)
                EditValue = Math.Max(Minimum, Math.Min(Maximum, value))
            End Set
        End Property
    End Class

    Public Class ProgressBarEdit
        Inherits RangeBaseEdit

        Public Property ContentDisplayMode As ContentDisplayMode = ContentDisplayMode.None
        Public Property ShowStyleBorders As Boolean = True
        Public Property StyleSettings As BaseEditStyleSettings
    End Class

    Public Class ProgressBarStyleSettings
        Inherits BaseEditStyleSettings

        Public Property ShowStripes As Boolean
        Public Property Stripeness As Double
    End Class
End Namespace
