' Describes the Fabricantes table as cFieldSQL members bound to their columns, with evnevioID as
' the identifier and Init naming the table. One lazily built join links each row to the entry that
' its ID_Origen points to.
Imports EvnevioDatos

Public Class FabricantesSQL
    Inherits cDatosSQL

    Public evnevioID As New cFieldSQL(Of Integer)("evnevioID")
    Public Activo As New cFieldSQL(Of Integer)("Activo")
    ''' <summary>
    ''' The member ID_Origen is bound to column ID_Origen.
    ''' </summary>
    Public ID_Origen As New cFieldSQL(Of Integer)("ID_Origen")
    Public FechaAlta As New cFieldSQL(Of Date)("FechaAlta")
    Public FechaModificacion As New cFieldSQL(Of Date)("FechaModificacion")

    Public Nombre As New cFieldSQL(Of String)("Nombre")


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Fabricantes"
    End Sub


    Private _Fabricantes_Origen As Fabricantes_O_SQL
    Public ReadOnly Property Fabricantes_Origen As Fabricantes_O_SQL
        Get
            If _Fabricantes_Origen Is Nothing Then
                _Fabricantes_Origen = New Fabricantes_O_SQL
                ' The alias Fabricantes_Origen is set before the join. The condition is
                ' Fabricantes.ID_Origen = Fabricantes_O_SQL.evnevioID.
                _Fabricantes_Origen.AliasOriginal = "Fabricantes_Origen"
                _Fabricantes_Origen.JoinTabla(Me, ID_Origen.IGUAL(_Fabricantes_Origen.evnevioID))
            End If
            Return _Fabricantes_Origen
        End Get
    End Property

End Class
