' Stand-in for EvnevioCtls' VCOkCancel: the accept/cancel button pair of the maker's windows.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Class VCOkCancel
        Inherits StackPanel

        Public Enum eModos
            ''' <summary>Aceptar and Cancelar.</summary>
            AceptarCancelar
            ''' <summary>A single Cerrar button, which raises Cancelar.</summary>
            Cerrar
        End Enum

        Public Shared ReadOnly AceptarEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Aceptar", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(VCOkCancel))
        Public Shared ReadOnly CancelarEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Cancelar", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(VCOkCancel))

        Public Custom Event Aceptar As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(AceptarEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(AceptarEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Public Custom Event Cancelar As RoutedEventHandler
            AddHandler(value As RoutedEventHandler)
                MyBase.AddHandler(CancelarEvent, value)
            End AddHandler
            RemoveHandler(value As RoutedEventHandler)
                MyBase.RemoveHandler(CancelarEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedEventArgs)
                MyBase.RaiseEvent(e)
            End RaiseEvent
        End Event

        Private ReadOnly btnAceptar As New VCbtn With {.Content = "Aceptar", .IsDefault = True, .MinWidth = 80, .Margin = New Thickness(4, 0, 0, 0)}
        Private ReadOnly btnCancelar As New VCbtn With {.Content = "Cancelar", .IsCancel = True, .MinWidth = 80, .Margin = New Thickness(4, 0, 0, 0)}
        Private nModo As eModos = eModos.AceptarCancelar

        Public Sub New()
            Orientation = Orientation.Horizontal
            Children.Add(btnAceptar)
            Children.Add(btnCancelar)
            AddHandler btnAceptar.Click, Sub() MyBase.RaiseEvent(New RoutedEventArgs(AceptarEvent, Me))
            AddHandler btnCancelar.Click, Sub() MyBase.RaiseEvent(New RoutedEventArgs(CancelarEvent, Me))
        End Sub

        Public Property Modo As eModos
            Get
                Return nModo
            End Get
            Set(value As eModos)
                nModo = value
                btnAceptar.Visibility = If(value = eModos.Cerrar, Visibility.Collapsed, Visibility.Visible)
                btnCancelar.Content = If(value = eModos.Cerrar, "Cerrar", "Cancelar")
            End Set
        End Property
    End Class
End Namespace
