' Declares the ReportViewerWindow as a VWindow; its behaviour lives in the partial class in
' frmVisorInformes.xaml.vb.
Imports EvnevioCtls
Imports DevExpress.Xpf.Printing
Imports DevExpress.Xpf.Bars

Public Class ReportViewerWindow
    Inherits EvnevioCtls.VWindow
    
End Class
