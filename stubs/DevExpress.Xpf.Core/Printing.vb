' Stand-in for DevExpress 19.1's printing and reports: the namespaces that 001 imports (issue #5 fills them in).
Namespace DevExpress.Xpf.Printing : End Namespace
Namespace DevExpress.XtraPrinting : End Namespace
Namespace DevExpress.XtraReports.UI : End Namespace
