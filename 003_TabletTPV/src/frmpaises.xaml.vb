''' <summary>
''' Layout and controls come from frmpaises.xaml; this class adds no code.
''' </summary>
Public Class FrmPaises

End Class
