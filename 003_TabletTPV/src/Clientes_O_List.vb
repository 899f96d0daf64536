''' <summary>
''' Holds a list of Clientes_O_Row whose query definition is one Clientes_O_SQL, created on first
''' access and returned both through the typed SQL property and through the overridden SQLBase.
''' </summary>
Public Class Clientes_O_List
    Inherits EvnevioDatos.DatosList(Of Clientes_O_Row)
    
    Private _SQL As Clientes_O_SQL
    Public ReadOnly Property SQL As Clientes_O_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Clientes_O_SQL()
            Return _SQL
        End Get
    End Property
    
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property
    
End Class
