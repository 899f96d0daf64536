' Configures a report form on the shared base form: it names the report from the report class's
' type when one is given, refreshes configurations, then passes the table, the process-type list
' and process numbers to Configure.
Imports EvnevioCtls

Public Class cReportForm
	Inherits ClasesBase.cReportFormBase

	Public Sub New(ClaseReport As ClasesBase.cReportBase, cTabla As String, nEnumProcesos As cStringsEnums.eTipoStrings, nProcesoInicial As Integer, _
				   Optional nProcesoBusqueda As Integer = 0, Optional nTipoBaseDatos As cEnums.eTipoBaseDatos = cEnums.eTipoBaseDatos.Empresa, Optional nProcesoEtiquetas As Integer = 0)
		' With no report class this is skipped; otherwise the first four characters of the type
		' name are dropped.
		If ClaseReport IsNot Nothing Then xVarsRpt.cNombreRptInformes = ClaseReport.GetType.Name.Right(ClaseReport.GetType.Name.Length - 4)
		Dim sDatos As String = ""
		ClasesBase.EvnevioAppBase.oModificacionesCFG.RefreshConfiguraciones()
		MyBase.Configure(ClaseReport, cTabla, VarsGloblales.oStringsEnums.GetCodigoValorListByTipo(nEnumProcesos), 0, nProcesoInicial, nProcesoBusqueda, sDatos, nProcesoEtiquetas)
	End Sub

End Class
