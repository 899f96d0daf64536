' Stand-in for EvnevioCtls' VC_base: where a maker control stands (the data grid and grid row that hold it).
Imports System.Windows

Namespace EvnevioCtls
    ''' <summary>Where a control stands, found up the element tree from the control.</summary>
    Public Class VC_base
        Private ReadOnly oControl As FrameworkElement

        Public Sub New(oCtl As FrameworkElement)
            oControl = oCtl
        End Sub

        ''' <summary>The data grid the control is in, or Nothing.</summary>
        Public ReadOnly Property DataGrid As VCdataGridBase
            Get
                Return oControl.TryFindParent(Of VCdataGridBase)()
            End Get
        End Property

        ''' <summary>The grid row the control is in, or Nothing.</summary>
        Public ReadOnly Property DataRowItemContainer As Internal.VCRowItemBase
            Get
                Return oControl.TryFindParent(Of Internal.VCRowItemBase)()
            End Get
        End Property

        ''' <summary>True when the control is in a data grid but in none of its data rows (the footer, where totals stand).</summary>
        Public ReadOnly Property IsInDataGridFooter As Boolean
            Get
                Return DataGrid IsNot Nothing AndAlso DataRowItemContainer Is Nothing
            End Get
        End Property
    End Class
End Namespace
