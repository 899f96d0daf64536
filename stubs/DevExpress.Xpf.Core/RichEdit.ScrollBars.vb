' Stand-in for DevExpress 19.1's RichEditControl: its scroll bars (cPopupComentario sets them).
Imports System.Windows

Namespace DevExpress.Xpf.RichEdit
    Partial Public Class RichEditControl
        Public Property HorizontalScrollBarVisibility As Visibility = Visibility.Visible
        Public Property VerticalScrollBarVisibility As Visibility = Visibility.Visible
    End Class
End Namespace
