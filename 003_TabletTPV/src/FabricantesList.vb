' Exposes a list of FabricantesRow records bound to one FabricantesSQL, created on first use and
' shared by SQL and SQLBase.
Imports EvnevioDatos

Public Class FabricantesList
    Inherits DatosList(Of FabricantesRow)

    Private _SQL As FabricantesSQL
    Public ReadOnly Property SQL As FabricantesSQL
        Get
            If _SQL Is Nothing Then
                _SQL = New FabricantesSQL
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
