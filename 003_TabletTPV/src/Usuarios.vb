' Describes the Usuarios table for the EvnevioDatos layer. UsuariosSQL names the table in Init and
' uses evnevioID as its identifying column. UsuariosList creates one UsuariosSQL on first use and
' returns it both as SQL and, to its DatosList base, as SQLBase.
Imports EvnevioDatos

''' <summary>
''' Clase autogenerada para la tabla 'Usuarios'.
''' </summary>
Public Class UsuariosSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Nombre As cFieldSQL(Of String)
    Public Clave As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Usuarios"
    End Sub
End Class

''' <summary>
''' Clase autogenerada para la tabla 'Usuarios'.
''' </summary>
Public Class UsuariosList
    Inherits DatosList(Of UsuariosRow)

    Private _SQL As UsuariosSQL
    Public ReadOnly Property SQL As UsuariosSQL
        Get
            If _SQL Is Nothing Then _SQL = New UsuariosSQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
