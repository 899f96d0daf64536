' Part of EvnevioCtls' VCRowItemBase written by the val part: the row's index, which ValidationHandler reads through VC_base.DataRowItemContainer.Index and the grid part had not yet given.
Imports System.Windows.Controls

Namespace EvnevioCtls.Internal
    Partial Public Class VCRowItemBase
        ''' <summary>The index of the row in its grid (-1 when it is in none).</summary>
        Public ReadOnly Property Index As Integer
            Get
                Dim oGrid = ItemsControl.ItemsControlFromItemContainer(Me)
                Return If(oGrid Is Nothing, -1, oGrid.ItemContainerGenerator.IndexFromContainer(Me))
            End Get
        End Property
    End Class
End Namespace
