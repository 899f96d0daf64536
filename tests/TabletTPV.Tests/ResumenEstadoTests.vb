' The status summary (cReportResumenEstado.VerInforme, the menu's tile "Resumen de estado", shown in the NET version only):
' the company and its logo, the documents not yet exported or dated today with their totals per type, their due payments
' and the pending collections per payment method, read from the local database in one batch. Then cReport builds the
' report's data class with AppDomain.DefineDynamicAssembly, which .NET lacks: the totals row, the lists handed to the
' report and ResumenEstado.repx (viewer, or designer in debug) are followed by reading.
Imports ClasesBase
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class ResumenEstadoTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        xAppVars.IsVersionNet = True
        db.CrearTabla(BaseDatos.cDBTablet, "Config", New ConfigSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Nombres", New NombresSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Paises", New PaisesSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Provincias", New ProvinciasSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "AppBlobs", New AppBlobsSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Docs", New DocsSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "Vencimientos", New VencimientosSQL)
        db.CrearTabla(BaseDatos.cDBTablet, "MetodosPago", New MetodosPagoSQL)
    End Sub

    <Fact>
    Public Sub VerInforme_LeeElResumenDeLaBaseLocalYLoPasaAlInforme()
        Dim cHoy = Date.Today.ToString("yyyy-MM-dd")
        db.Ejecutar($"USE `{BaseDatos.cDBTablet}`;
            INSERT INTO Config (ID_Empresa) VALUES (2);
            INSERT INTO Nombres (TipoFicha, Nombre) VALUES ({CInt(eNombres_TipoFicha.NuestraEmpresa)}, 'Frutas Ana');
            INSERT INTO MetodosPago (evnevioID, NombreDoc) VALUES (1, 'Contado'), (2, 'Transferencia');
            INSERT INTO Docs (evnevioID, Tipo, Flags, Fecha, Total) VALUES (1, 1, 0, '2020-01-01', 100), (2, 3, 1, '{cHoy}', 30), (3, 3, 1, '2020-01-01', 999);
            INSERT INTO Vencimientos (ID_Docs, ID_ComoPago, Importe, Pagado, Flags) VALUES (1, 1, 100, 0, 0), (2, 2, 30, 0, 0), (3, 1, 999, 0, 0), (NULL, 2, 80, 20, 0)")
        oConfig = New cConfig
        oConfig.Releer(True)
        Dim oADO = PublicGlobalInstances.DatabaseAccess

        ' What .NET stops at: the report's data class, the step right after the batch.
        Dim ex = Assert.Throws(Of MissingMethodException)(Sub() cReportResumenEstado.VerInforme())
        Assert.Contains("DefineDynamicAssembly", ex.Message)
        ' The batch was the summary's, and MariaDB ran it whole.
        Assert.Contains("FROM Vencimientos", oADO.Historial(0))
        Assert.Equal(0, oADO.nLastError)
        Assert.Equal("", oADO.cLastMsgError)
    End Sub

End Class
