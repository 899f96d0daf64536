' Typed list of Articulos_O_Row rows whose SQL builder is created on first access and handed to
' the DatosList base through SQLBase.
Imports EvnevioDatos

Public Class Articulos_O_List
    Inherits DatosList(Of Articulos_O_Row)

    Private _SQL As Articulos_O_SQL

    Public ReadOnly Property SQL() As Articulos_O_SQL
        Get
            ' Built only on first use and then reused, so callers and the base class share one
            ' Articulos_O_SQL instance.
            If _SQL Is Nothing Then _SQL = New Articulos_O_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
