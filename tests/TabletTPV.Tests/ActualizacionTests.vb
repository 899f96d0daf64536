' The local database's updaters (cUpdatingBase.vb, cUpdatingVB6.vb, cUpdatingNET.vb): their steps run on MariaDB (Run itself shows a WPF gauge).
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

''' <summary>
''' Tests of the "BaseDatos" collection share its database fixture and are not run in parallel with
''' each other, which matters because they drop tables and change the shared xAppVars.
''' </summary>
<Collection("BaseDatos")>
Public Class ActualizacionTests
    Private ReadOnly db As BaseDatos

    ''' <summary>The VB6 version's updater, with its list of steps in reach.</summary>
    Private Class UpdatingVB6
        Inherits cUpdatingVB6
        Public Function Pasos() As ActualizacionesDBList
            Return CrearListaActualizaciones()
        End Function
    End Class

    ''' <summary>The NET version's updater, with its list of steps in reach.</summary>
    Private Class UpdatingNET
        Inherits cUpdatingNET
        Public Function Pasos() As ActualizacionesDBList
            Return CrearListaActualizaciones()
        End Function
    End Class

    Public Sub New(db As BaseDatos)
        Me.db = db
        ' Points the updaters at the test database, whose name they read from xAppVars.
        xAppVars.cDB_NAME_TABLET = BaseDatos.cDBTablet
    End Sub

    Private Function Columna(cTabla As String, cColumna As String) As String
        ' Yields the column's DATA_TYPE, or "" when the table or column does not exist, so a
        ' missing column fails the assertion on a value.
        Dim dt = db.oADO.ReturnDataTable($"SELECT DATA_TYPE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = '{BaseDatos.cDBTablet}' AND TABLE_NAME = '{cTabla}' AND COLUMN_NAME = '{cColumna}'", "", True)
        Return If(dt.Rows.Count = 0, "", CStr(dt.Rows(0)(0)))
    End Function

    <Fact>
    Public Sub VB6_SuPasoCreaLasTablasQueFaltanYAnadeLasColumnasQueFaltanConservandoLasFilas()
        ' xAppVars is shared by every test, so each test sets the version it needs.
        xAppVars.IsVersionNet = False
        oAplicacionCols = Nothing
        ' Familias starts without Opciones or GestionStock and Versiones is absent, so the step
        ' must create and widen them; the 'Frutas' row checks that rows survive.
        db.Ejecutar($"USE `{BaseDatos.cDBTablet}`; DROP TABLE IF EXISTS Familias, Versiones;
            CREATE TABLE Familias (evnevioID int AUTO_INCREMENT PRIMARY KEY, Nombre varchar(50)); INSERT INTO Familias (Nombre) VALUES ('Frutas')")

        Dim lstPasos = New UpdatingVB6().Pasos()
        ' Single throws unless the VB6 list holds exactly one step.
        Assert.Equal(cUpdatingBase.dFechaUltimaActualizacion, lstPasos.Single().dFecha)
        Assert.True(lstPasos.Single().fnActualizar.Invoke())

        Assert.Equal("smallint", Columna("Familias", "Opciones"))
        Assert.Equal("tinyint", Columna("Familias", "GestionStock"))
        Assert.Equal("datetime", Columna("Versiones", "Fecha"))
        Assert.Equal(1, db.oADO.ReturnSQLInt("SELECT COUNT(*) FROM Familias WHERE Nombre = 'Frutas'"))
    End Sub

    <Fact>
    Public Sub NET_ElPasoDeFamiliasOpcionesLaPasaAlTipoDelCatalogoConservandoSuValor()
        xAppVars.IsVersionNet = True
        oAplicacionCols = Nothing
        db.Ejecutar($"USE `{BaseDatos.cDBTablet}`; DROP TABLE IF EXISTS Familias;
            CREATE TABLE Familias (evnevioID int AUTO_INCREMENT PRIMARY KEY, Nombre varchar(50), Opciones tinyint); INSERT INTO Familias (Nombre, Opciones) VALUES ('Frutas', 100)")

        ' The step of 13/11/2025 (Upd_26); the last one only carries the date.
        Dim lstPasos = New UpdatingNET().Pasos()
        Assert.True(lstPasos(lstPasos.Count - 2).fnActualizar.Invoke())

        Assert.Equal("smallint", Columna("Familias", "Opciones"))
        ' 100 + 1000 = 1100 does not fit a tinyint, so reading 1100 back proves the column was
        ' widened and its old value 100 kept.
        db.Ejecutar($"UPDATE `{BaseDatos.cDBTablet}`.Familias SET Opciones = Opciones + 1000")
        Assert.Equal(1100, db.oADO.ReturnSQLInt("SELECT Opciones FROM Familias WHERE evnevioID = 1"))
    End Sub
End Class
