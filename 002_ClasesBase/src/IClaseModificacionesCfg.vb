Imports EvnevioDatos

''' <summary>
''' The program's tracker of configuration changes (EvnevioAppBase.oModificacionesCFG): when a record form saves
''' or deletes in a configuration table, it marks the table's configuration as modified, adds the query that
''' reads the latest modifications to a batch, and reloads the configurations it caches from that batch.
''' </summary>
Public Interface IClaseModificacionesCfg
	''' <summary>The SQL that sets the modification date of cTabla's configuration ("" when the table is not tracked).</summary>
	Function GetSQLActualizaFechaModificacionCfg(cTabla As String) As String

	''' <summary>Adds to oDataList the statement that sets the modification date of cTabla's configuration.</summary>
	Sub GetSQLActualizaFechaModificacionCfg(oDataList As cDataList, cTabla As String)

	''' <summary>Adds to oDataList the query that reads the configurations' modification dates.</summary>
	Sub GetSQLModificacionCfg(oDataList As cDataList)

	''' <summary>Reloads the cached configurations that changed, from oDataList's results once it ran (Nothing: reads them itself).</summary>
	Sub RefreshConfiguraciones(Optional oDataList As cDataList = Nothing)
End Interface
