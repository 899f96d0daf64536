''' <summary>
''' Local database updates of the VB6 version. Its schema (ColumnsStructureGestionTPVTablet without
''' IsVersionNet) is still the original one and takes no data from the central server on update,
''' so its one step brings the database to the catalogue: every table and column the catalogue
''' declares and the database lacks is added, with its indexes.
''' </summary>
Public Class cUpdatingVB6
    Inherits cUpdatingBase

    Protected Overrides Function CrearListaActualizaciones() As ActualizacionesDBList
        Dim osList As New ActualizacionesDBList
        osList.AddUpdate(dFechaUltimaActualizacion, TablasCatalogo.Count, AddressOf Upd_Estructura, True)
        Return osList
    End Function

    Private Shared ReadOnly Property TablasCatalogo As List(Of String)
        Get
            Return Catalogo.Campos.Select(Function(c) c.Tabla).Distinct(StringComparer.OrdinalIgnoreCase).ToList
        End Get
    End Property

    Private Function Upd_Estructura() As Boolean
        For Each cTabla In TablasCatalogo
            If Not Me.AddTabla(cTabla) Then Return False
            For Each oCampo In Catalogo.Campos.Where(Function(c) c.Tabla.Equals(cTabla, StringComparison.OrdinalIgnoreCase) AndAlso
                                                                  Not c.Column.Equals(EvnevioDatos.cDataBase.cClave, StringComparison.OrdinalIgnoreCase))
                If Not Me.AddField(cTabla, oCampo.Column) Then Return False
            Next
        Next
        Return True
    End Function

End Class
