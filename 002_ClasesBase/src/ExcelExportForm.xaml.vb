''' <summary>
''' The window of cFichaExportacionExcel: a record of InformesCfg (the export's name and options) over the
''' grids of the fields offered (grdOrigen) and chosen (grdSeleccionados). Its controls are all in the XAML.
''' </summary>
Public Class ExcelExportForm
    Inherits EvnevioCtls.VWindowFicha
End Class
