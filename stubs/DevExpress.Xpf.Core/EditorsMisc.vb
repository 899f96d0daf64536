' Stand-in for DevExpress 19.1's check, image and progress-bar editors.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

Namespace DevExpress.Xpf.Editors
    ''' <summary>A check box: IsChecked and EditValue follow each other; a change raises Checked, Unchecked or Indeterminate.</summary>
    <ContentProperty("Content")>
    Public Class CheckEdit
        Inherits BaseEdit

        Public Shared ReadOnly IsCheckedProperty As DependencyProperty = DependencyProperty.Register("IsChecked", GetType(Boolean?), GetType(CheckEdit),
            New FrameworkPropertyMetadata(CType(False, Boolean?), FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, Sub(d, e) CType(d, CheckEdit).CambioChecked(e.NewValue)))
        Public Shared ReadOnly CheckedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Checked", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(CheckEdit))
        Public Shared ReadOnly UncheckedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Unchecked", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(CheckEdit))
        Public Shared ReadOnly IndeterminateEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Indeterminate", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(CheckEdit))

        Private lSincronizando As Boolean

        Public Sub New()
            EditValue = False
        End Sub

        Public Custom Event Checked As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                [AddHandler](CheckedEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                [RemoveHandler](CheckedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        Public Custom Event Unchecked As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                [AddHandler](UncheckedEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                [RemoveHandler](UncheckedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        Public Custom Event Indeterminate As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                [AddHandler](IndeterminateEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                [RemoveHandler](IndeterminateEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                [RaiseEvent](e)
            End RaiseEvent
        End Event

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
            Dim oEvento = If(Not oNuevo.HasValue, IndeterminateEvent, If(oNuevo.Value, CheckedEvent, UncheckedEvent))
            [RaiseEvent](New RoutedEventArgs(oEvento, Me))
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
        Content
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
