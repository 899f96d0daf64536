' Stand-in for EvnevioCtls' VC_base: where a maker control stands (the data grid and grid row that hold it).
Imports System.Windows

Namespace EvnevioCtls
    ''' <summary>Where a control stands, found up the element tree from the control.</summary>
    Public Class VC_base
        Private ReadOnly oControl As FrameworkElement

        Public Sub New(oCtl As FrameworkElement)
            oControl = oCtl
        End Sub
    End Class
End Namespace
