Imports EvnevioCtls

''' <summary>
''' Layout and controls come from Frmgrupos.xaml; this class adds no code.
''' </summary>
Public Class FrmGruposWindow

End Class
