' Configures a DevExpress CardView for a DVGrid as read-only, navigated by whole rows, smoothly
' scrolled and without a filter panel, and creates a drag-and-drop helper for that grid on first
' use.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
Public Class DVCardView
    Inherits CardView

#Region "Constructor"
    Public Sub New(oParentGrid As DVGrid)
        oGrid = oParentGrid
        Me.AllowEditing = False
        UnirGroupRows = False
        NavigationStyle = GridViewNavigationStyle.Row
        ScrollingMode = ScrollingMode.SmoothScrolling
        ShowFilterPanelMode = ShowFilterPanelMode.Never
    End Sub
#End Region

#Region "Varial parental"
    Private oGrid As DVGrid
    Private _DragDropManager As DVDragDropGrid
#End Region

#Region "variables locales"
    Private lUnirGroupRows As Boolean? = Nothing
#End Region


#Region "Propiedades"
    ''' <summary>
    ''' Builds the DVDragDropGrid on first read from the grid passed to the constructor, then keeps
    ''' returning that same instance.
    ''' </summary>
    Public ReadOnly Property DragDropManager() As DVDragDropGrid
        Get
            If _DragDropManager Is Nothing Then _DragDropManager = New DVDragDropGrid(oGrid)
            Return _DragDropManager
        End Get
    End Property
    Public Property UnirGroupRows() As Boolean
        Get
            ' The backing field starts as Nothing, so the property reads False until a value has
            ' been assigned.
            Return lUnirGroupRows.HasValue AndAlso lUnirGroupRows.Value
        End Get
        Set(value As Boolean)
            ' An unset field counts as a change, so the first assignment runs the body even when
            ' it assigns False; after that, assigning the current value does nothing.
            If Not Me.lUnirGroupRows.HasValue OrElse Not Me.lUnirGroupRows.Value = value Then
                lUnirGroupRows = value
                If value Then
                    Dim oResource As New ResourceDictionary
                    Dim uri As New System.Uri("pack://application:,,,/ControlesDEV;component/xaml/DVGridRecursos.xaml", System.UriKind.Absolute)
                    oResource.Source = uri
                Else
                End If
            End If
        End Set
    End Property

#End Region

#Region "Clases auxiliares"
#End Region
End Class
