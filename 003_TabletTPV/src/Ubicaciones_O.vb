Imports EvnevioDatos
Imports StructsEvnevio

''' <summary>
''' Location table keyed by evnevioID. Nombres_O_SQL reaches it through its own ID_Ubicacion
''' column.
''' </summary>
Public Class Ubicaciones_O_SQL
    Inherits cDatosSQL

    Public Sub New()
    End Sub

    Public evnevioID As cFieldSQL(Of Integer)    '(6 posiciones)
    Public Activo As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public Opciones As cFieldSQL(Of Integer)    '6/5/4 refleja el nivel en el que está el registro en el árbol (01/002/011) en vez de Nombre1/2/3
    Public Nombre As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Ubicaciones
        AliasOriginal = "Ubicaciones"
    End Sub

End Class

''' <summary>
''' The list creates one Ubicaciones_O_SQL on first use and returns that same instance from both SQL
''' and SQLBase.
''' </summary>
Public Class Ubicaciones_O_List
    Inherits DatosList(Of Ubicaciones_O_Row)

    Public Sub New()
        MyBase.New
    End Sub

    Private _SQL As Ubicaciones_O_SQL
    Public ReadOnly Property SQL() As Ubicaciones_O_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New Ubicaciones_O_SQL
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
