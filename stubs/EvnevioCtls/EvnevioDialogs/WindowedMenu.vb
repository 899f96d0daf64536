' Stand-in for EvnevioDialogs' WindowedMenu: a window of tiles; a click on one is reported and closes the menu.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports EvnevioCtls

Namespace EvnevioDialogs
    Public Class WindowedMenu
        Inherits VWindowNaked

        Public Delegate Sub WindowedMenuTileClickHandler(e As VCtile.TileClickEventArgs)

        ''' <summary>Where the menu opens, next to an element.</summary>
        Public Enum ePositions
            ''' <summary>Below the element, left edges lined up.</summary>
            Bajo
            ''' <summary>Centred on the screen.</summary>
            Centrado
        End Enum

        Private ReadOnly oPanel As New Primitives.UniformGrid
        Private nPosicion As ePositions = ePositions.Centrado
        Private oElemento As FrameworkElement

        Public Sub New()
            SizeToContent = SizeToContent.WidthAndHeight
            Content = oPanel
            AllowMultipleInstances = True
            AddHandler Tiles.CollectionChanged, Sub() Reconstruir()
        End Sub

        ''' <summary>The tiles, in order.</summary>
        Public ReadOnly Property Tiles As New ObservableCollection(Of VCtile)
        ''' <summary>Told of the tile clicked (before the menu closes).</summary>
        Public Property Click As WindowedMenuTileClickHandler
        ''' <summary>Run waits until the menu closes.</summary>
        Public Property IsModal As Boolean
        ''' <summary>A click outside the menu closes it (no tile chosen).</summary>
        Public Property CloseIfClickedOut As Boolean
        Public Property TileBorderThickness As Thickness = New Thickness(1)

        ''' <summary>Tiles in a row (0: as many as it takes to make a square).</summary>
        Public Property Columns As Integer
            Get
                Return oPanel.Columns
            End Get
            Set(value As Integer)
                oPanel.Columns = value
            End Set
        End Property

        Public Sub SetPosition(nPosicionMenu As ePositions, oRelativoA As FrameworkElement)
            nPosicion = nPosicionMenu
            oElemento = oRelativoA
        End Sub

        Private Sub Reconstruir()
            oPanel.Children.Clear()
            For Each oTile In Tiles
                oTile.BorderThickness = TileBorderThickness
                If oTile.Parent Is Nothing Then oPanel.Children.Add(oTile)
                RemoveHandler oTile.Click, AddressOf Tile_Click
                AddHandler oTile.Click, AddressOf Tile_Click
            Next
        End Sub

        Private Sub Tile_Click(sender As Object, e As RoutedEventArgs)
            Click?.Invoke(New VCtile.TileClickEventArgs(DirectCast(sender, VCtile)))
            Close()
        End Sub

        ''' <summary>Opens the menu where SetPosition said; modal menus return once it has closed.</summary>
        Public Overrides Function Run() As Boolean
            If oElemento IsNot Nothing AndAlso nPosicion = ePositions.Bajo AndAlso PresentationSource.FromVisual(oElemento) IsNot Nothing Then
                Dim oPunto = oElemento.PointToScreen(New Point(0, oElemento.ActualHeight))
                WindowStartupLocation = WindowStartupLocation.Manual
                Left = oPunto.X
                Top = oPunto.Y
            Else
                WindowStartupLocation = WindowStartupLocation.CenterScreen
            End If
            Dim lAbierta = MyBase.Run()
            If lAbierta AndAlso IsModal Then Wait()
            Return lAbierta
        End Function

        Protected Overrides Sub OnDeactivated(e As EventArgs)
            MyBase.OnDeactivated(e)
            If CloseIfClickedOut AndAlso IsVisible Then Close()
        End Sub

        Protected Overrides Sub OnClosed(e As EventArgs)
            MyBase.OnClosed(e)
            If IsModal Then EndWait()
        End Sub
    End Class
End Namespace
