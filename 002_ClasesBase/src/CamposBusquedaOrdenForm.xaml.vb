''' <summary>
''' The window of cFichaCamposBusquedaOrden: a record of InformesCfg (a search-field list or a sort order)
''' over the grids of the fields offered (grdOrigen) and chosen (grdSeleccionados); its second tab holds the
''' devices. Its controls are all in the XAML.
''' </summary>
Public Class CamposBusquedaOrdenForm
    Inherits EvnevioCtls.VWindowFicha
End Class
