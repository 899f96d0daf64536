' Stand-in for EvnevioCtls' simple controls: VCchk, VCgroup, VCdataPanel and VCWindowBackgroundPanel.
Imports System.Windows.Controls

Namespace EvnevioCtls
    ''' <summary>The maker's check box.</summary>
    Public Class VCchk
        Inherits CheckBox
    End Class

    ''' <summary>The maker's group box (a header over its content).</summary>
    Public Class VCgroup
        Inherits GroupBox
    End Class

    ''' <summary>The maker's panel of data fields, laid out in rows (a label and its field).</summary>
    Public Class VCdataPanel
        Inherits WrapPanel
    End Class

    ''' <summary>The background panel of a frameless window (VWindowNaked): its content fills the window.</summary>
    Public Class VCWindowBackgroundPanel
        Inherits Grid
    End Class
End Namespace
