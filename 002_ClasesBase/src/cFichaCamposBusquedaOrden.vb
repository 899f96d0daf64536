Partial Public Class cFichaCamposBusquedaOrden
    Inherits cFichaBase : Implements IClaseFicha

#Region " Variables y TIPOS "

#End Region

End Class
