' Stand-in for DevExpress 19.1's PDF viewer control: a plain WPF control, no rendering.
Namespace DevExpress.Xpf.PdfViewer
End Namespace
