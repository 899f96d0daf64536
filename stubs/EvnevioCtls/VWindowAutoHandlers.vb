' Stand-in for EvnevioCtls' VWindowBase.AutoHandlers: attaches handlers to a window's controls and detaches them when it closes.
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace EvnevioCtls
    Partial Public Class VWindowAutoHandlers
        Private ReadOnly lstQuitar As New List(Of Action)

        Public ReadOnly Property Window As New WindowHandlers(Me)
        Public ReadOnly Property Button As New ButtonHandlers(Me)
        Public ReadOnly Property ButtonPanel As New ButtonPanelHandlers(Me)
        Public ReadOnly Property OkCancel As New OkCancelHandlers(Me)
        Public ReadOnly Property DataGrid As New DataGridHandlers(Me)
        Public ReadOnly Property Ficha As New FichaHandlers(Me)
        Public ReadOnly Property Group As New GroupHandlers(Me)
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

        ''' <summary>As Add with a delegate, for a handler given as AddressOf (its parameters taken as the event's).</summary>
        Public Sub Add(tipo As Type, cEvento As String, oHandler As EventHandler(Of EventArgs), ParamArray oObjetos() As Object)
            Dim oEvento As EventInfo = tipo.GetEvent(cEvento)
            If oEvento Is Nothing Then Throw New ArgumentException(String.Format("{0} no tiene el evento {1}", tipo.Name, cEvento), NameOf(cEvento))
            Add(tipo, cEvento, [Delegate].CreateDelegate(oEvento.EventHandlerType, oHandler.Target, oHandler.Method), oObjetos)
        End Sub

        ''' <summary>Attaches oHandler to the routed event on each element.</summary>
        Public Sub Add(oEvento As RoutedEvent, oHandler As [Delegate], ParamArray oElementos() As UIElement)
            For Each oElemento In oElementos
                Dim oEl = oElemento
                oEl.AddHandler(oEvento, oHandler)
                lstQuitar.Add(Sub() oEl.RemoveHandler(oEvento, oHandler))
            Next
        End Sub

        ''' <summary>As Add with a delegate, for a handler given as AddressOf (WPF takes a RoutedEventHandler for any routed event).</summary>
        Public Sub Add(oEvento As RoutedEvent, oHandler As RoutedEventHandler, ParamArray oElementos() As UIElement)
            Add(oEvento, DirectCast(oHandler, [Delegate]), oElementos)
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

        Public Class WindowHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub Ready(oHandler As RoutedEventHandler, ParamArray oVentanas() As VWindowBase)
                oOwner.Add(VWindowBase.ReadyEvent, oHandler, oVentanas)
            End Sub

            Public Sub LoadRuntimeContent(oHandler As RoutedEventHandler, ParamArray oVentanas() As VWindowBase)
                oOwner.Add(VWindowBase.LoadRuntimeContentEvent, oHandler, oVentanas)
            End Sub
        End Class

        Public Class ButtonHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            ''' <summary>Handles the Click of each button.</summary>
            Public Sub Click(oHandler As RoutedEventHandler, ParamArray oBotones() As UIElement)
                oOwner.Add(ButtonBase.ClickEvent, oHandler, oBotones)
            End Sub

            ''' <summary>Handles every click (left, and right where enabled) of each button.</summary>
            Public Sub MouseClick(oHandler As MouseClickEventHandler, ParamArray oBotones() As UIElement)
                oOwner.Add(VCbtn.MouseClickEvent, oHandler, oBotones)
            End Sub
        End Class

        Public Class ButtonPanelHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub Click(oHandler As VCbuttonPanel.ClickEventHandler, ParamArray oPaneles() As VCbuttonPanel)
                oOwner.Add(VCbuttonPanel.ClickEvent, oHandler, oPaneles)
            End Sub
        End Class

        Public Class OkCancelHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub Aceptar(oHandler As RoutedEventHandler, ParamArray oControles() As VCOkCancel)
                oOwner.Add(VCOkCancel.AceptarEvent, oHandler, oControles)
            End Sub

            Public Sub Cancelar(oHandler As RoutedEventHandler, ParamArray oControles() As VCOkCancel)
                oOwner.Add(VCOkCancel.CancelarEvent, oHandler, oControles)
            End Sub
        End Class

        Public Class DataGridHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub ClickCelda(oHandler As VCdataGridBase.ClickCeldaEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(ClickCelda), oHandler, oGrids)
            End Sub

            Public Sub CellContextMenuActions(oHandler As VCdataGridBase.CellContextMenuActionsEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(CellContextMenuActions), oHandler, oGrids)
            End Sub

            Public Sub CurrentRowChanged(oHandler As VCdataGridBase.CurrentRowChangedEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(CurrentRowChanged), oHandler, oGrids)
            End Sub

            Public Sub DesiredSizeChanged(oHandler As VCdataGridBase.DesiredSizeChangedEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(DesiredSizeChanged), oHandler, oGrids)
            End Sub

            Public Sub ItemTemplateApplied(oHandler As VCdataGridBase.ItemTemplateAppliedEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(ItemTemplateApplied), oHandler, oGrids)
            End Sub

            Public Sub ValidarItem(oHandler As VCdataGridBase.ValidarItemEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(ValidarItem), oHandler, oGrids)
            End Sub

            Public Sub ValidarCelda(oHandler As VCdataGridBase.ValidarCeldaEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(ValidarCelda), oHandler, oGrids)
            End Sub

            Public Sub CalcularCelda(oHandler As VCdataGridBase.CalcularCeldaEventHandler, ParamArray oGrids() As VCdataGridBase)
                oOwner.Add(GetType(VCdataGridBase), NameOf(CalcularCelda), oHandler, oGrids)
            End Sub
        End Class

        Public Class FichaHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub Click(oHandler As VCficha.VCficha_ClickEventHandler, ParamArray oFichas() As VCficha)
                oOwner.Add(GetType(VCficha), NameOf(Click), oHandler, oFichas)
            End Sub
        End Class

        Public Class GroupHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            Public Sub ValorChanged(oHandler As VCgroup.ValorChangedEventHandler, ParamArray oGrupos() As VCgroup)
                oOwner.Add(GetType(VCgroup), NameOf(ValorChanged), oHandler, oGrupos)
            End Sub
        End Class

        Public Class ElementHandlers
            Inherits HandlerGroup

            Friend Sub New(oAutoHandlers As VWindowAutoHandlers)
                MyBase.New(oAutoHandlers)
            End Sub

            ''' <summary>Handles MouseDown on each element.</summary>
            Public Sub MouseDown(oHandler As MouseButtonEventHandler, ParamArray oElementos() As UIElement)
                oOwner.Add(UIElement.MouseDownEvent, oHandler, oElementos)
            End Sub
        End Class
    End Class
End Namespace
