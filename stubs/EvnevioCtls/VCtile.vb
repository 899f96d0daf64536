' Stand-in for EvnevioCtls' VCtile: a tile of a menu (WindowedMenu): an icon, a header and a text, clicked as a whole.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Class VCtile
        Inherits Button

        ''' <summary>A click on a tile: its Indice and ColumnKey.</summary>
        Public Class TileClickEventArgs
            Inherits EventArgs

            Public Sub New(oTile As VCtile)
                Tile = oTile
            End Sub

            Public ReadOnly Property Tile As VCtile

            Public ReadOnly Property Indice As Integer
                Get
                    Return Tile.Indice
                End Get
            End Property

            Public ReadOnly Property ColumnKey As String
                Get
                    Return Tile.ColumnKey
                End Get
            End Property
        End Class

        Public Property Header As Object
        ''' <summary>A number the caller gives the tile (an option's key).</summary>
        Public Property Indice As Integer
        ''' <summary>A key the caller gives the tile.</summary>
        Public Property ColumnKey As String
        Public Property Icon As VCimage
        Public Property IconSize As Size = New Size(16, 16)
        Public Property ContentTextWrapping As TextWrapping = TextWrapping.NoWrap
    End Class
End Namespace
