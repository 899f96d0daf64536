' Stand-in for EvnevioDatos' CodigoValorList.ToDataSource: the pairs as the data of a look-up list.
Namespace EvnevioDatos
    Partial Public Class CodigoValorList
        ''' <summary>The pairs as the data a VCget's list shows (DatosLista): the rows themselves, so later changes show too.</summary>
        Public Function ToDataSource() As EvnevioCtls.Data.DataSourceBase
            Return New EvnevioCtls.Data.DataSourceBase(Me)
        End Function
    End Class
End Namespace
