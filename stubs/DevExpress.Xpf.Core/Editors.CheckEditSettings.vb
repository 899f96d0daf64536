' Stand-in for DevExpress 19.1's check-box settings of a grid column (frmgridseleccion sets them).
Imports System.Windows.Controls

Namespace DevExpress.Xpf.Editors.Settings
    Partial Public Class CheckEditSettings
        ''' <summary>When a click toggles the box (Press: on mouse down).</summary>
        Public Property ClickMode As ClickMode = ClickMode.Release
        Public Property IsThreeState As Boolean
    End Class
End Namespace
