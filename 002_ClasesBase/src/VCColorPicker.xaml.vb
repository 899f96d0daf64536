' A colour picker whose colour lives only in the background brush of its PART_Color element, read
' and written as an integer. A click on the inner PART_btn is re-raised as the control's own
' bubbling Click routed event. Both parts come from InitializeComponent, so Color works only after
' construction.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports EvnevioCtls
''' <summary>
''' VCColorPicker
''' </summary>
Public Class VCColorPicker
    Inherits UserControl

    Public Sub New()
        Me.InitializeComponent()
        VCdataPanel.SetNewRow(Me, VCdataPanel.eNewRowOptions.IntroAsTrigger)
    End Sub

#Region " Properties "
    Public Property Color() As Integer
        Get
            ' With no brush yet, the value is RGB(255,255,255), white; a background that is not a
            ' SolidColorBrush makes the DirectCast throw.
            If PART_Color.Background Is Nothing Then Return RGB(255, 255, 255)
            Return DirectCast(PART_Color.Background, SolidColorBrush).Color.ToInt32RGB(False)
        End Get
        Set(ByVal value As Integer)
            ' Each assignment installs a new brush rather than changing the colour of the existing
            ' one.
            PART_Color.Background = New SolidColorBrush(value.ToColorRGB(False))
        End Set
    End Property
#End Region

#Region " Events "

    ''' <summary>
    ''' On click
    ''' </summary>
    Public Shared ReadOnly ClickEvent As RoutedEvent = EventManager.RegisterRoutedEvent("Click", RoutingStrategy.Bubble, GetType(RoutedEventHandler), GetType(VCColorPicker))
    ''' <summary>
    ''' On click
    ''' </summary>
    Public Custom Event Click As RoutedEventHandler
        AddHandler(ByVal value As RoutedEventHandler)
            Me.AddHandler(ClickEvent, value)
        End AddHandler

        RemoveHandler(ByVal value As RoutedEventHandler)
            Me.RemoveHandler(ClickEvent, value)
        End RemoveHandler

        RaiseEvent(ByVal sender As Object, ByVal e As RoutedEventArgs)
            Me.RaiseEvent(e)
        End RaiseEvent
    End Event

    Private Sub PART_btn_Click(sender As Object, e As RoutedEventArgs) Handles PART_btn.Click
        ' Raised with the picker itself as source, so listeners up the tree see the control, not
        ' the inner button.
        RaiseEvent Click(Me, New RoutedEventArgs(ClickEvent, Me))
    End Sub

#End Region

End Class
