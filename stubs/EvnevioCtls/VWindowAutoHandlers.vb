' Stand-in for EvnevioCtls' VWindowBase.AutoHandlers: attaches handlers to a window's controls and detaches them when it closes.
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace EvnevioCtls
    Public Class VWindowAutoHandlers
        Private ReadOnly lstQuitar As New List(Of Action)

        Public ReadOnly Property Button As New ButtonHandlers(Me)
        Public ReadOnly Property Element As New ElementHandlers(Me)

        ''' <summary>Attaches oHandler to the event cEvento (declared by tipo) of each object.</summary>
        Public Sub Add(tipo As Type, cEvento As String, oHandler As [Delegate], ParamArray oObjetos() As Object)
            Dim oEvento As EventInfo = tipo.GetEvent(cEvento)
            If oEvento Is Nothing Then Throw New ArgumentException(String.Format("{0} no tiene el evento {1}", tipo.Name, cEvento), NameOf(cEvento))
            For Each o In oObjetos
                Dim oObjeto = o
                oEvento.AddEventHandler(oObjeto, oHandler)
                lstQuitar.Add(Sub() oEvento.RemoveEventHandler(oObjeto, oHandler))
            Next
        End Sub

        ''' <summary>Adds the routed event handler to each element.</summary>
        Friend Sub AddRouted(oEvento As RoutedEvent, oHandler As [Delegate], oElementos() As UIElement)
            For Each oElemento In oElementos
                Dim oEl = oElemento
                oEl.AddHandler(oEvento, oHandler)
                lstQuitar.Add(Sub() oEl.RemoveHandler(oEvento, oHandler))
            Next
        End Sub

        ''' <summary>Detaches every handler attached so far.</summary>
        Public Sub RemoveAll()
            For Each oQuitar In lstQuitar
                oQuitar()
            Next
            lstQuitar.Clear()
        End Sub

        ''' <summary>The handlers of one kind of control, kept by the window's AutoHandlers.</summary>
        Public MustInherit Class HandlerGroup
            Protected ReadOnly oOwner As VWindowAutoHandlers

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                oOwner = oAutoHandlers
            End Sub
        End Class

        Public Class ButtonHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            ''' <summary>Handles the Click of each button.</summary>
            Public Sub Click(oHandler As RoutedEventHandler, ParamArray oBotones() As UIElement)
                oOwner.AddRouted(ButtonBase.ClickEvent, oHandler, oBotones)
            End Sub
        End Class

        Public Class ElementHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            ''' <summary>Handles MouseDown on each element.</summary>
            Public Sub MouseDown(oHandler As MouseButtonEventHandler, ParamArray oElementos() As UIElement)
                oOwner.AddRouted(UIElement.MouseDownEvent, oHandler, oElementos)
            End Sub
        End Class
    End Class
End Namespace
