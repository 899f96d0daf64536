' The databases of the tests on MariaDB (README, "Database"): the tablet's own, the ERP company's three (the one the
' export writes into, its "@E" data database that the NET version reads through the linked server, and its "@X"
' sales-area database), and the ERP's group database (countries, provinces, users).
Imports System.Reflection
Imports ClasesBase
Imports EvnevioDatos
Imports MySqlConnector
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

<CollectionDefinition("BaseDatos")>
Public Class ColeccionBaseDatos
    Implements ICollectionFixture(Of BaseDatos)
End Class

Public Class BaseDatos
    Implements IDisposable

    Public Const cServidor As String = "127.0.0.1"
    Public Const cDBTablet As String = "tpv_test"
    ''' <summary>xAppVars.cSERVER_ORIGEN_DB_EMPRESA: the export's connection opens it.</summary>
    Public Const cDBEmpresa As String = "tpv_test_erp"
    ''' <summary>The company's data database, as cAppGlobal.ConfigureTablasRemotasNET names it (cDBEmpresa &amp; "@E").</summary>
    Public Const cDBEmpresaDatos As String = cDBEmpresa & "@E"
    ''' <summary>The company's sales-area database (cDBEmpresa &amp; "@X"), where cStock and cCobrosPendientes read what the sales areas took.</summary>
    Public Const cDBEmpresaVentas As String = cDBEmpresa & "@X"
    ''' <summary>xAppVars.cSERVER_ORIGEN_DB_GRUPO: the group's tables, as cAppGlobal.ConfigureTablasRemotas names them.</summary>
    Public Const cDBGrupo As String = "tpv_test_grupo"

    Private ReadOnly oCn As MySqlConnection
    Public ReadOnly oADO As cADO

    Public Sub New()
        oCn = New MySqlConnection($"Server={cServidor};Port=3306;User ID=tpv;Password=tpv;AllowUserVariables=true")
        oCn.Open()
        For Each cDB In {cDBTablet, cDBEmpresa, cDBEmpresaDatos, cDBEmpresaVentas, cDBGrupo}
            Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`; CREATE DATABASE `{cDB}`")
        Next
        ' As cAppGlobal.OpenConexion and InitSesionEmpresa: the principal connection opens on master, then moves to the tablet's database.
        oADO = New cADO(True)
        PublicGlobalInstances.DatabaseAccess = oADO
        If Not oADO.OpenConexionServer(cServidor, "master", "tpv", "tpv") OrElse Not oADO.ChangeDataBase(cDBTablet) Then
            Throw New InvalidOperationException("MariaDB: " & oADO.cLastMsgError)
        End If
    End Sub

    ''' <summary>Runs MariaDB's own SQL, outside the data layer (schema and the ERP's data).</summary>
    Public Sub Ejecutar(cSQL As String)
        Using cmd As New MySqlCommand(cSQL, oCn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' (Re)creates table cDB.cTabla with the columns that the program's query class names, each of the type of
    ''' its field; the key (evnevioID, or verialID in the classes that name it so) is the identity.
    ''' </summary>
    Public Sub CrearTabla(cDB As String, cTabla As String, oSQL As cDatosSQL)
        Dim lst As New List(Of String)
        For Each f In oSQL.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Dim oCampo = TryCast(f.GetValue(oSQL), cAliasSQL)
            If oCampo Is Nothing OrElse Not oCampo.IsField Then Continue For
            Dim t = oCampo.GetTipo
            Dim cTipo = If(f.Name = "evnevioID" OrElse f.Name = "verialID", "int AUTO_INCREMENT PRIMARY KEY",
                        If(t Is GetType(String), "varchar(255)", If(t Is GetType(Date), "datetime", If(t Is GetType(Decimal), "decimal(28,8)", "int"))))
            lst.Add($"`{oCampo.GetCampo}` {cTipo}")
        Next
        Ejecutar($"DROP TABLE IF EXISTS `{cDB}`.`{cTabla}`; CREATE TABLE `{cDB}`.`{cTabla}` ({String.Join(", ", lst)})")
    End Sub

    ''' <summary>The tablet's tables as the catalogue of the version declares them (as cApoyo.CrearBaseDatos creates them), empty.</summary>
    Public Sub TablasDelPrograma(lVersionNet As Boolean, ParamArray aTablas() As String)
        xAppVars.IsVersionNet = lVersionNet
        oAplicacionCols = Nothing
        Ejecutar($"USE `{cDBTablet}`; DROP TABLE IF EXISTS {String.Join(", ", aTablas)}")
        Call New TablasLocales().Crear(aTablas)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oADO.Dispose()
        For Each cDB In {cDBTablet, cDBEmpresa, cDBEmpresaDatos, cDBEmpresaVentas, cDBGrupo}
            Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`")
        Next
        oCn.Dispose()
    End Sub
End Class

''' <summary>The tablet's tables as the program's catalogue declares them for the version (cUpdatingBase.AddTabla); a table already there stays.</summary>
Friend Class TablasLocales
    Inherits cUpdatingVB6
    Public Sub Crear(ParamArray aTablas() As String)
        For Each cTabla In aTablas
            Assert.True(AddTabla(cTabla), cTabla)
        Next
    End Sub
End Class
