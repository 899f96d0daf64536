' Describes the Familias table as cFieldSQL members bound to their columns, with evnevioID as the
' identifier and Init naming the table. It declares no joins, so queries built from it stay on
' this one table unless callers add more.
Imports EvnevioDatos

Public Class FamiliasSQL
    Inherits cDatosSQL

    Public evnevioID As New cFieldSQL(Of Integer)("evnevioID")
    Public Activo As New cFieldSQL(Of Integer)("Activo")

    ''' <summary>
    ''' The Dec and Gestion columns are all declared as Integer, and nothing here limits their
    ''' values.
    ''' </summary>
    Public DecPrecioCompras As New cFieldSQL(Of Integer)("DecPrecioCompras")
    Public DecPrecioVentas As New cFieldSQL(Of Integer)("DecPrecioVentas")
    Public DecUdsCompras As New cFieldSQL(Of Integer)("DecUdsCompras")
    Public DecUdsVentas As New cFieldSQL(Of Integer)("DecUdsVentas")

    Public GestionStock As New cFieldSQL(Of Integer)("GestionStock")
    Public GestionCoste As New cFieldSQL(Of Integer)("GestionCoste")
    Public GestionBarras As New cFieldSQL(Of Integer)("GestionBarras")
    Public GestionSerie As New cFieldSQL(Of Integer)("GestionSerie")
    Public GestionLotes As New cFieldSQL(Of Integer)("GestionLotes")
    Public GestionPartidas As New cFieldSQL(Of Integer)("GestionPartidas")
    Public GestionCaducidad As New cFieldSQL(Of Integer)("GestionCaducidad")

    Public Opciones As New cFieldSQL(Of Integer)("Opciones")

    Public Nombre As New cFieldSQL(Of String)("Nombre")


    ''' <summary>
    ''' evnevioID, bound to ID_Familias, is the identifier handed to the base class.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            ' The field returned is the one declared above, bound to the evnevioID column.
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Familias"
    End Sub

End Class
