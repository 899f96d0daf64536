' Part of the stand-in for EvnevioCtls' VCRowItemBase: the row's index, which ValidationHandler reads through VC_base.DataRowItemContainer.Index.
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
