' Stand-in for EvnevioCtls' VCbuttonPanel: a row of the maker's buttons that reports which one was clicked.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Namespace EvnevioCtls
    Public Class VCbuttonPanel
        Inherits StackPanel

        Public Delegate Sub ClickEventHandler(sender As Object, e As ClickEventArgs)

        ''' <summary>A click on one of the panel's buttons.</summary>
        Public Class ClickEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oPanel As VCbuttonPanel, oBoton As ButtonBase)
                MyBase.New(ClickEvent, oPanel)
                Boton = oBoton
            End Sub

            Public ReadOnly Property Boton As ButtonBase
        End Class

        Public Shared ReadOnly ClickEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Click", RoutingStrategy.Bubble, GetType(ClickEventHandler), GetType(VCbuttonPanel))
        ''' <summary>Raised when the panel's value (the number of the last button clicked, 0 = the first) changes.</summary>
        Public Shared ReadOnly ChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Changed", RoutingStrategy.Bubble, GetType(RoutedPropertyChangedEventHandler(Of Integer)), GetType(VCbuttonPanel))

        Public Custom Event Click As ClickEventHandler
            AddHandler(value As ClickEventHandler)
                MyBase.AddHandler(ClickEvent, value)
            End AddHandler
            RemoveHandler(value As ClickEventHandler)
                MyBase.RemoveHandler(ClickEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As ClickEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Custom Event Changed As RoutedPropertyChangedEventHandler(Of Integer)
            AddHandler(value As RoutedPropertyChangedEventHandler(Of Integer))
                MyBase.AddHandler(ChangedEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedPropertyChangedEventHandler(Of Integer))
                MyBase.RemoveHandler(ChangedEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedPropertyChangedEventArgs(Of Integer))
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        ''' <summary>How the buttons line up in the panel.</summary>
        Public Property Align As HorizontalAlignment
            Get
                Return HorizontalAlignment
            End Get
            Set(value As HorizontalAlignment)
                HorizontalAlignment = value
            End Set
        End Property

        ''' <summary>The number of the last button clicked (0 = the first; -1 while none).</summary>
        Public Property Valor As Integer = -1

        Public Sub New()
            Orientation = Orientation.Horizontal
            MyBase.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf Boton_Click))
        End Sub

        Private Sub Boton_Click(sender As Object, e As RoutedEventArgs)
            Dim oBoton = TryCast(e.OriginalSource, ButtonBase)
            If oBoton Is Nothing OrElse Not Children.Contains(oBoton) Then Return
            e.Handled = True
            MyBase.RaiseEvent(New ClickEventArgs(Me, oBoton))
            Dim nAnterior = Valor
            Valor = Children.IndexOf(oBoton)
            If Valor <> nAnterior Then MyBase.RaiseEvent(New RoutedPropertyChangedEventArgs(Of Integer)(nAnterior, Valor, ChangedEvent))
        End Sub
    End Class
End Namespace
