' Stand-in for the maker's data layer EvnevioDatos: a list as the data of a list field or grid (ToDataSource) — written with VCget's list model, as no other part of this issue keeps DatosList.
Namespace EvnevioDatos
    Partial Public Class DatosList(Of T As cRowBase)
        ''' <summary>The list as the data of a list field (VCget.DatosLista) or a grid: its rows, read by field.</summary>
        Public Function ToDataSource() As EvnevioCtls.Data.DataSourceBase
            Return New EvnevioCtls.Data.DataSourceBase(Me)
        End Function
    End Class
End Namespace
