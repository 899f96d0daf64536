' Stand-in for DevExpress 19.1's popup editors: PopupBaseEdit with its PopupOpening, the date editor and the list lookup base (item chosen by EditValue, DisplayMember and ValueMember).
Imports System.Collections
Imports System.Windows
Imports System.Windows.Controls

Namespace DevExpress.Xpf.Editors
    Public Delegate Sub OpenPopupEventHandler(sender As Object, e As OpenPopupEventArgs)
    ''' <summary>A popup about to open: a handler sets Cancel to keep it closed.</summary>
    Public Class OpenPopupEventArgs
        Inherits RoutedEventArgs
        Public Sub New(oEvento As RoutedEvent, oSource As Object)
            MyBase.New(oEvento, oSource)
        End Sub
        Public Property Cancel As Boolean
    End Class

    ''' <summary>How an editor edits its value (made by CreateEditStrategy).</summary>
    Public Class EditStrategyBase
        Public Sub New(oEditor As BaseEdit)
            Editor = oEditor
        End Sub
        Public ReadOnly Property Editor As BaseEdit
    End Class

    ''' <summary>An editor with a drop-down popup; opening it raises the routed PopupOpening.</summary>
    Public Class PopupBaseEdit
        Inherits ButtonEdit

        Public Shared ReadOnly PopupOpeningEvent As RoutedEvent = EventManager.RegisterRoutedEvent("PopupOpening", RoutingStrategy.Bubble, GetType(OpenPopupEventHandler), GetType(PopupBaseEdit))

        Public Custom Event PopupOpening As OpenPopupEventHandler
            AddHandler(value As OpenPopupEventHandler)
                [AddHandler](PopupOpeningEvent, value)
            End AddHandler
            RemoveHandler(value As OpenPopupEventHandler)
                [RemoveHandler](PopupOpeningEvent, value)
            End RemoveHandler
            RaiseEvent(sender As Object, e As OpenPopupEventArgs)
                [RaiseEvent](e)
            End RaiseEvent
        End Event

        Public Property PopupContentTemplate As ControlTemplate
        Public Property ShowSizeGrip As Boolean = True
        Public Property StyleSettings As BaseEditStyleSettings

        ''' <summary>Opens the popup (nothing is shown here): raises PopupOpening, unless the editor is read-only.</summary>
        Public Sub ShowPopup()
            If IsReadOnly Then Return
            [RaiseEvent](New OpenPopupEventArgs(PopupOpeningEvent, Me))
        End Sub
    End Class

    ''' <summary>A date editor: EditValue holds the date (or Nothing); DateTime reads it, an empty date when there is none.</summary>
    Public Class DateEdit
        Inherits PopupBaseEdit

        Public Property DateTime As Date
            Get
                Dim oValor = EditValue
                If TypeOf oValor Is Date Then Return DirectCast(oValor, Date)
                If oValor Is Nothing OrElse TypeOf oValor Is DBNull Then Return Nothing
                Dim d As Date
                Return If(Date.TryParse(Convert.ToString(oValor), d), d, Nothing)
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property

        Protected Overrides Function ValorDeTexto(cTexto As String) As Object
            Dim d As Date
            If Date.TryParse(cTexto, d) Then Return d
            Return Nothing
        End Function

        Protected Overrides Function TextoDeValor(oValor As Object) As String
            If TypeOf oValor Is Date Then Return DirectCast(oValor, Date).ToString(If(String.IsNullOrEmpty(Mask), "d", Mask))
            Return MyBase.TextoDeValor(oValor)
        End Function
    End Class

    ''' <summary>
    ''' An editor that picks one item of ItemsSource. EditValue is the item's ValueMember (the item itself without one);
    ''' the text shows its DisplayMember. SelectedItem, SelectedIndex and EditValue follow each other.
    ''' </summary>
    Public Class LookUpEditBase
        Inherits PopupBaseEdit

        Public Shared ReadOnly ItemsSourceProperty As DependencyProperty = DependencyProperty.Register("ItemsSource", GetType(Object), GetType(LookUpEditBase),
            New PropertyMetadata(Nothing, Sub(d, e) CType(d, LookUpEditBase).Reelegir()))

        Private nSelectedIndex As Integer = -1

        Public Event SelectedIndexChanged As RoutedEventHandler

        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property

        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
        Public Property IsTextEditable As Boolean = True
        Public Property ImmediatePopup As Boolean
        Public Property FilterCondition As DevExpress.Data.Filtering.FilterCondition = DevExpress.Data.Filtering.FilterCondition.Default

        ''' <summary>The items of ItemsSource, in order.</summary>
        Protected ReadOnly Property Items As IList
            Get
                Return DevExpress.Xpf.Grid.DataControlBase.ListaDe(ItemsSource)
            End Get
        End Property

        Protected Overridable Function CreateEditStrategy() As EditStrategyBase
            Return New EditStrategyBase(Me)
        End Function

        Public Property SelectedIndex As Integer
            Get
                Return nSelectedIndex
            End Get
            Set(value As Integer)
                Dim oItems = Items
                If value < 0 OrElse value >= oItems.Count Then
                    EditValue = Nothing
                Else
                    EditValue = ValorDe(oItems(value))
                End If
            End Set
        End Property

        Public Property SelectedItem As Object
            Get
                Dim oItems = Items
                Return If(nSelectedIndex >= 0 AndAlso nSelectedIndex < oItems.Count, oItems(nSelectedIndex), Nothing)
            End Get
            Set(value As Object)
                SelectedIndex = If(value Is Nothing, -1, Items.IndexOf(value))
            End Set
        End Property

        ''' <summary>The ValueMember of the selected item (the item itself without a ValueMember).</summary>
        Public ReadOnly Property SelectedItemValue As Object
            Get
                Dim oItem = SelectedItem
                Return If(oItem Is Nothing, Nothing, ValorDe(oItem))
            End Get
        End Property

        ''' <summary>Reads a member of an item (the item itself for an empty member).</summary>
        Protected Shared Function Miembro(oItem As Object, cMiembro As String) As Object
            Return DevExpress.Xpf.Grid.GridValores.Leer(oItem, cMiembro)
        End Function

        Private Function ValorDe(oItem As Object) As Object
            Return Miembro(oItem, ValueMember)
        End Function

        ''' <summary>The index of the item whose value is the given one, or -1.</summary>
        Private Function IndiceDeValor(oValor As Object) As Integer
            If oValor Is Nothing OrElse TypeOf oValor Is DBNull Then Return -1
            Dim oItems = Items
            For i = 0 To oItems.Count - 1
                Dim oV = ValorDe(oItems(i))
                If Object.Equals(oV, oValor) Then Return i
                ' A plain value may come as another type (an Integer for a Short, a text for a number).
                If TypeOf oV Is IConvertible AndAlso TypeOf oValor Is IConvertible AndAlso DevExpress.Data.Filtering.CriteriaOperator.Comparar(oV, oValor) = 0 Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Starts a change of the items; EndDataUpdate chooses again the item of the value.</summary>
        Public Sub BeginDataUpdate()
        End Sub

        Public Sub EndDataUpdate()
            Reelegir()
        End Sub

        ''' <summary>Chooses again the item of the current EditValue (after the items changed).</summary>
        Private Sub Reelegir()
            FijarIndice(IndiceDeValor(EditValue))
            RefrescarTexto()
        End Sub

        Private Sub FijarIndice(n As Integer)
            If n = nSelectedIndex Then Return
            nSelectedIndex = n
            RaiseEvent SelectedIndexChanged(Me, New RoutedEventArgs)
        End Sub

        Protected Overrides Sub OnEditValueChanged(oldValue As Object, newValue As Object)
            FijarIndice(IndiceDeValor(newValue))
            MyBase.OnEditValueChanged(oldValue, newValue)
        End Sub

        Protected Overrides Function TextoDeValor(oValor As Object) As String
            Dim n = IndiceDeValor(oValor)
            If n < 0 Then Return MyBase.TextoDeValor(If(oValor Is Nothing OrElse ValueMember = "", Nothing, oValor))
            Return DevExpress.Xpf.Grid.GridValores.Texto(Miembro(Items(n), DisplayMember))
        End Function

        ''' <summary>A typed text picks the item it names; any other text leaves the value empty.</summary>
        Protected Overrides Function ValorDeTexto(cTexto As String) As Object
            For Each oItem In Items
                If String.Equals(DevExpress.Xpf.Grid.GridValores.Texto(Miembro(oItem, DisplayMember)), cTexto, StringComparison.CurrentCultureIgnoreCase) Then Return ValorDe(oItem)
            Next
            Return Nothing
        End Function
    End Class
End Namespace
