' Pulls master data from a remote SQL Server into the tablet's local database through a temporary
' linked server, optionally inside one transaction. Importar is the only public entry point. It
' adds the linked server and records the newest local article date. It then calls the overridable
' Importar* steps in a fixed order, moving a shared progress gauge, and finally commits, drops the
' linked server and reloads configuration and taxes. A step that returns False or throws sends
' control to SalirConError, which rolls back, drops the linked server and reports. Most steps
' queue builder-made SQL in a cDataList and run it with one Execute, either upserting changed rows
' or truncating and recopying whole tables.
Imports ClasesBase.PublicGlobalInstances
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioGlobalResources.My.Resources.TextosGlobales

''' <summary>
''' Each import step is Protected Overridable, so a derived class can replace one step while keeping
''' the sequence, gauge and transaction handling that Importar provides.
''' </summary>
Public Class cImportacion
	Implements IDisposable

	''' <summary>
	''' Cutoff the author and image steps use to pick remote articles changed since the last run.
	''' The default is the earliest value a SQL Server datetime accepts, and Importar overwrites it
	''' before any step reads it.
	''' </summary>
	Protected dFechaActualizacion As Date = #1/1/1753#
	''' <summary>
	''' Created and shown by Importar and closed on both its exit paths. Every step writes progress
	''' text to it, so the steps can only run while Importar has it open.
	''' </summary>
	Protected oGauge As FrmGauge
	''' <summary>
	''' Holds the connection timeout in effect before Importar set it to 0, so that both the success
	''' path and SalirConError can restore it.
	''' </summary>
	Private nTimeout As Integer
	Private lDisposed As Boolean

	''' <summary>
	''' Returns True only when every checked step succeeds and the work is committed. The steps
	''' whose result is not tested here stop the run only by throwing. Those are authors,
	''' alternative codes, images, providers, manufacturers, whole tables, sales history and company
	''' data. The Catch turns a throw into a rollback through SalirConError.
	''' </summary>
	Public Overridable Function Importar() As Boolean

		' The linked server, named after the current server, is what lets the remote-table queries
		' below reach the source data. If it cannot be added, nothing else runs and the user only
		' sees a connection error.
		If oADO.AddLinkedServerOld(xAppVars.NombreServidorActual, "SQL Server", xAppVars.cSERVER_ORIGEN_USER, xAppVars.cSERVER_ORIGEN_PASSWORD) Then

			' Runs only after the linked server exists, since the remote tables it configures are
			' reached through it.
			oAppGlobal.ConfigureTablasRemotas()

			nTimeout = oADO.TimeOut
			' Set to 0 for the whole import because the bulk copies can take long. It is restored
			' before the commit and in SalirConError.
			oADO.TimeOut = 0

			Dim nPasos As Integer = 11
			oGauge = New FrmGauge(nPasos, "Importación de datos", 0, False)
			oGauge.InformacionDetallada = ""
			' The gauge starts at position 0 and each step below sets its position before running,
			' so the bar shows which step is in progress.
			oGauge.Show()

			Dim oDL As New cDataList

			' The two maxima of the local Articulos table are read before the transaction and
			' before ImportarArticulos rewrites those dates. This way the cutoff reflects the
			' state left by the previous import.
			Dim oMaxFechas As ArticulosSQL
			oMaxFechas = New ArticulosSQL
			oMaxFechas.SELEC(oMaxFechas.FechaAlta.MAX)
			oDL.AddSelectObject("FechaAlta", oMaxFechas.GetSQL)

			oMaxFechas.SELEC(oMaxFechas.FechaModificacion.MAX)
			oDL.AddSelectObject("FechaModificacion", oMaxFechas.GetSQL)

			oDL.Execute()
			oMaxFechas = Nothing

			Try

				' When lNoUsarTransaccionSQLImportacion is set, no transaction is opened and
				' RollBackTrans and CommitTrans are skipped too. Each step's Execute is then
				' applied on its own, and a later failure leaves earlier steps in place.
				If Not xAppVars.lNoUsarTransaccionSQLImportacion Then
					If Not oADO.BeginTrans("Importacion", , False) Then Return SalirConError("Error al iniciar la transacción")
				End If

				' The cutoff is the later of the two maxima. If the newest creation is day 3 and
				' the newest modification is day 10, the cutoff is day 10. Only remote articles
				' changed or created after it feed the author and image steps.
				dFechaActualizacion = FechaMax(oDL.GetDate("FechaAlta"), oDL.GetDate("FechaModificacion"))

				oGauge.InformacionExtra = "Importando configuración..."
				' ImportarConfig must run first. It saves Flags_Importacion, series and warehouse
				' into oConfig.rvConfig, and the later steps read those flags to decide whether to
				' run.
				If Not ImportarConfig() Then Return SalirConError("Error al importar la configuración")

				oGauge.InformacionExtra = "Importando autores..."
				oGauge.Valor = 1
				' Authors run before articles, so the author query uses the cutoff that was taken
				' before the articles are refreshed.
				ImportarAutores()

				oGauge.InformacionExtra = "Importando artículos..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 2
				If Not ImportarArticulos() Then Return SalirConError("Error al importar los artículos")

				oGauge.InformacionExtra = "Importando códigos alternativos..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 3
				ImportarArtEANAlternativos()

				oGauge.InformacionExtra = "Importando imágenes..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 4
				ImportarImagenes()

				oGauge.InformacionExtra = "Importando clientes..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 5
				' ImportarClientes also refreshes the Tarifas table, so skipping it through its
				' flag leaves tariffs as they were.
				If Not ImportarClientes() Then Return SalirConError("Error al importar los clientes")

				oGauge.InformacionExtra = "Importando proveedores..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 6
				ImportarProveedores()

				oGauge.InformacionExtra = "Importando fabricantes..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 7
				ImportarFabricantes()

				oGauge.InformacionExtra = "Importando otras tablas..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 8
				ImportarTablasEnteras()

				oGauge.InformacionExtra = "Importando histórico de ventas..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 9
				ImportarHstVentas()

				oGauge.InformacionExtra = "Importando información de la empresa..."
				oGauge.InformacionDetallada = ""
				oGauge.Valor = 10
				ImportarDatosEmpresa()

			Catch ex As Exception
				' Any exception from a step ends here, including the bare exceptions thrown when a
				' batch fails. Its message is shown after the rollback.
				Return SalirConError(ex.Message.ToString)
			End Try

			' Order on success: restore the timeout, commit, drop the linked server, then reread
			' the saved configuration and reload taxes. ImportarConfig and ImportarTablasEnteras
			' have just replaced that configuration and those taxes.
			oADO.TimeOut = nTimeout
			If Not xAppVars.lNoUsarTransaccionSQLImportacion Then oADO.CommitTrans("Importacion")
			oADO.DropLinkedServer(xAppVars.NombreServidorActual, True)

			oConfig.Releer(xAppVars.IsVersionNet)
			oApoyo.CargarImpuestos()

			oGauge.Close()

			Return True
		Else
			oApoyo.ShowMessage("No se ha podido conectar con el servidor", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

	End Function

	''' <summary>
	''' Common failure exit for Importar. It mirrors the success cleanup but rolls back instead of
	''' committing, shows cMensajeError after a fixed prefix, and returns False so callers can write
	''' Return SalirConError(...).
	''' </summary>
	Private Function SalirConError(ByVal cMensajeError As String) As Boolean
		oADO.TimeOut = nTimeout
		If Not xAppVars.lNoUsarTransaccionSQLImportacion Then oADO.RollBackTrans("Importacion")
		oADO.DropLinkedServer(xAppVars.NombreServidorActual, True)
		oGauge.Close()
		oApoyo.ShowMessage("No se ha podido completar la importación: " & cMensajeError, FrmMessage.eTipoMensaje.Error)
		Return False
	End Function

	''' <summary>
	''' Reads this tablet's PDA record and validates it. It then works out the next invoice and
	''' delivery-note numbers and the company's fiscal regime, and writes all of it to oConfig. It
	''' returns False, after showing its own message, when the record is missing or incomplete.
	''' </summary>
	Protected Overridable Function ImportarConfig() As Boolean

		Dim nNum As Integer = 1
		Dim nNumAlb As Integer = 1

		Dim oDL As New cDataList

		oGauge.InformacionDetallada = "Leyendo configuración de PDA"
		Dim oPDAops As New PDAs_O_List
		With oPDAops.SQL
			.SELEC(.ALL,
				   .Series.Clave,
				   .SubSeries.Clave)
			' Selects the record whose evnevioID is the tablet ID, together with the keys of its
			' series and sub-series.
			.WHERE(.evnevioID.IGUAL(xAppVars.nID_Tablet))
		End With

		' A failed query returns False without a message of its own, leaving the report to
		' SalirConError.
		If Not oPDAops.Execute Then Return False

		If oPDAops.Count = 0 Then
			oApoyo.ShowMessage("No se ha encontrado la ficha del PDA", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		' Only the first row is used.
		Dim oPDAOp As PDAs_O_Row = oPDAops(0)

		' The lowest bit of Flags_Importacion must be set for the import to continue.
		If (oPDAOp.Flags_Importacion And 1) = 0 Then
			oApoyo.ShowMessage("La importación de artículos no está activada para este tablet. Asegurese de activarla en el programa.", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		' A sub-series ID of 1 counts as not configured. Only IDs above 1 go on to the
		' document-number lookup below, and any other value keeps both next numbers at 1.
		If oPDAOp.ID_SubSerie = 1 Then
			oApoyo.ShowMessage("Tiene que entrar en el programa de gestión para configurar el programa: Ficha de PDA's", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		If oPDAOp.ID_Almacen = 0 Then
			oApoyo.ShowMessage("No ha configurado un almacén para esta tablet." & vbNewLine &
							   "Tiene que entrar en el programa de gestión para configurar el programa: Ficha de PDA's", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		If oPDAOp.ID_Usuario = 0 Then
			oApoyo.ShowMessage("No ha configurado el usuario para esta tablet." & vbNewLine &
							   "Tiene que entrar en el programa de gestión para configurar el programa: Ficha de PDA's", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		' ***** NÚMERO DE DOCUMENTO *****

		'Leer los números de documento
		If oPDAOp.ID_SubSerie > 1 Then

			' Six maxima are queued for the current year. They cover invoices and delivery notes
			' in three places: the remote client documents for this series and sub-series,
			' Data_Imp, and the local Docs table without clones.
			Dim oNumDocCli As New DocCli_O_SQL
			With oNumDocCli
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(eDocCli_Tipo.Factura),
					   .FechaOrigen.YEAR.IGUAL(Today.Year),
					   .ID_Serie.IGUAL(oPDAOp.ID_Serie),
					   .ID_SubSerie.IGUAL(oPDAOp.ID_SubSerie))
			End With
			oDL.AddSelectObject("NumMaxDocCliFactura", oNumDocCli.GetSQL)

			Dim oNumDocCliDI As New Data_Imp_O_SQL
			With oNumDocCliDI
				' Data_Imp keeps its document number in NumeroOrigen and it is cast to a numeric
				' type before MAX. Without the cast, a text maximum would rank "9" above "10".
				.SELEC(.NumeroOrigen.CAST(eTipoDatoSQL.KTipoNumerico).MAX)
				.WHERE(.TipoDocumento.IGUAL(eData_Imp_TipoDoc.DocumentoCliente),
					   .DocPro_Tipo.IGUAL(eDocCli_Tipo.Factura),
					   .FechaOrigen.YEAR.IGUAL(Today.Year),
					   .ID_Serie.IGUAL(oPDAOp.ID_Serie),
					   .ID_SubSerie.IGUAL(oPDAOp.ID_SubSerie))
			End With

			oDL.AddSelectObject("NumMaxData_ImpFactura", oNumDocCliDI.GetSQL)

			Dim oNumDocVta As New DocsSQL
			With oNumDocVta
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(eDocCli_Tipo.Factura),
					   .Fecha.YEAR.IGUAL(Today.Year),
					   .Flags.BIT_INACTIVO(eDocs_Flags.EsClon))
			End With
			oDL.AddSelectObject("NumMaxFacturasLocal", oNumDocVta.GetSQL)


			Dim oNumAlbCli As New DocCli_O_SQL
			With oNumAlbCli
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(eDocCli_Tipo.Albaran),
					   .FechaOrigen.YEAR.IGUAL(Today.Year),
					   .ID_Serie.IGUAL(oPDAOp.ID_Serie),
					   .ID_SubSerie.IGUAL(oPDAOp.ID_SubSerie))
			End With
			oDL.AddSelectObject("NumMaxDocCliAlbaran", oNumAlbCli.GetSQL)

			Dim oNumAlbCliDI As New Data_Imp_O_SQL
			With oNumAlbCliDI
				.SELEC(.NumeroOrigen.CAST(eTipoDatoSQL.KTipoNumerico).MAX)
				.WHERE(.TipoDocumento.IGUAL(eData_Imp_TipoDoc.DocumentoCliente),
					   .DocPro_Tipo.IGUAL(eDocCli_Tipo.Albaran),
					   .FechaOrigen.YEAR.IGUAL(Today.Year),
					   .ID_Serie.IGUAL(oPDAOp.ID_Serie),
					   .ID_SubSerie.IGUAL(oPDAOp.ID_SubSerie))
			End With

			oDL.AddSelectObject("NumMaxData_ImpAlbaran", oNumAlbCliDI.GetSQL)

			Dim oNumAlbVta As New DocsSQL
			With oNumAlbVta
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(eDocCli_Tipo.Albaran),
					   .Fecha.YEAR.IGUAL(Today.Year),
					   .Flags.BIT_INACTIVO(eDocs_Flags.EsClon))
			End With
			oDL.AddSelectObject("NumMaxAlbaranesLocal", oNumAlbVta.GetSQL)

		End If

		' The company is the one the post's setting Puestos.ID_Empresa names (as ImportarDatosEmpresa reads it);
		' its fiscal regime is the setting below.
		With New XSettings_O_SQL
			' Run at once instead of being queued, because nID_Empresa must already hold the
			' company ID when the fiscal-regime query is built just below.
			.SELEC(.Valor.CAST(eTipoDatoSQL.KTipoNumerico))
			.WHERE(.ID_Destino.IGUAL(xAppVars.nID_Puesto), .Settings.Tabla.IGUAL("Puestos"), .Settings.Propiedad.IGUAL("ID_Empresa"))
			xAppVars.nID_Empresa = oADO.ReturnSQLInt(.GetSQL)
		End With

		Dim oXSOP As New XSettings_O_SQL
		With oXSOP
			.SELEC(.Valor)
			.WHERE(.ID_Setting.IGUAL(eOpcionesConfigFija.kRegimenFiscalEmp),
				   .ID_Destino.IGUAL(xAppVars.nID_Empresa))
		End With
		oDL.AddSelectObject("RegFiscal", oXSOP.ReturnMe)

		' oXSOP is reconfigured for the IP setting only after the fiscal-regime query has been
		' added to the batch.
		With oXSOP
			.SELEC(.Valor)
			.WHERE(.ID_Setting.IGUAL(eOpcionesConfigFija.kCrPDA_IP),
				   .ID_Destino.IGUAL(xAppVars.nID_Tablet))
		End With
		oDL.AddSelectObject("IP", oXSOP.ReturnMe)
		oXSOP = Nothing

		' One round trip resolves the document maxima, the fiscal regime and the IP together.
		oDL.Execute()

		If oPDAOp.ID_SubSerie > 1 Then
			' Local numbering wins once this tablet has any invoice this year; otherwise numbering
			' continues from the larger remote maximum. With local 0, remote documents 41 and
			' Data_Imp 45, the next number is 46. With local 12, it is 13 whatever the remote
			' values are. Delivery notes below follow the same rule.
			If oDL.GetInt32("NumMaxFacturasLocal") = 0 Then
				nNum = Math.Max(oDL.GetInt32("NumMaxDocCliFactura"),
								oDL.GetInt32("NumMaxData_ImpFactura")
								) + 1
			Else
				nNum = oDL.GetInt32("NumMaxFacturasLocal") + 1
			End If

			If oDL.GetInt32("NumMaxAlbaranesLocal") = 0 Then
				nNumAlb = Math.Max(oDL.GetInt32("NumMaxDocCliAlbaran"),
								oDL.GetInt32("NumMaxData_ImpAlbaran")
								) + 1
			Else
				nNumAlb = oDL.GetInt32("NumMaxAlbaranesLocal") + 1
			End If
		End If

		oGauge.InformacionDetallada = "Grabando configuración."

		With oConfig.rvConfig
			.ID_Serie = oPDAOp.ID_Serie
			.ClaveSerie = oPDAOp.Series.Clave
			.ID_SubSerie = oPDAOp.ID_SubSerie
			.ClaveSubSerie = oPDAOp.SubSeries.Clave
			.ID_Almacen = oPDAOp.ID_Almacen
			' When UsarPuestoAlternativo is set in Flags_Opciones, the alternative post replaces
			' the PDA's own post.
			.ID_Puesto = If((oPDAOp.Flags_Opciones And eFlags_Opciones.UsarPuestoAlternativo) <> 0,
							oPDAOp.ID_PuestoAlternativo,
							oPDAOp.ID_Puesto)
			.ID_Usuario = oPDAOp.ID_Usuario
			.IP_Publica = oDL.GetStr("IP")
			.NumFacturaSiguiente = nNum
			.NumAlbaranSiguiente = nNumAlb
			.YearNumber = Date.Today.Year
			' A missing or zero regime setting falls back to eRegFiscal.IVA.
			.RegFiscalEmpresa = If(oDL.GetInt32("RegFiscal") = 0,
								   eRegFiscal.IVA,
								   oDL.GetInt32("RegFiscal")
								   )
			.Flags_Importacion = oPDAOp.Flags_Importacion
			.Flags_Opciones = oPDAOp.Flags_Opciones
			.Flags_Procesos = oPDAOp.Flags_Procesos
			.RutaDocVisitas = oPDAOp.RutaExportacion
		End With

		' An unreachable export folder only produces a warning; the configuration is still saved.
		If oConfig.rvConfig.RutaDocVisitas <> "" AndAlso Not System.IO.Directory.Exists(oConfig.rvConfig.RutaDocVisitas) Then
			oApoyo.ShowMessage($"La ruta para la exportación de documentos de visitas no está accesible.{vbNewLine}{oConfig.rvConfig.RutaDocVisitas}", FrmMessage.eTipoMensaje.Warning)
		End If

		' Saving makes these values available to the later steps through oConfig.rvConfig and to
		' oConfig.Releer at the end of Importar.
		oConfig.Save(xAppVars.IsVersionNet)

		Return True

	End Function

	''' <summary>
	''' Brings eligible remote articles into the local Articulos table and then refreshes stock. An
	''' article is eligible when it is active, not of compound type 1, not a series record, its
	''' family does not manage serials, and its Lista_PDAs text contains this tablet ID between
	''' commas. Returns False when no article exists locally after the import or when the upsert
	''' batch fails; otherwise returns the stock update's result.
	''' </summary>
	Protected Overridable Function ImportarArticulos() As Boolean

		Dim oDL As New cDataList
		Dim oArtSQL As New ArticulosSQL

		oGauge.InformacionDetallada = "Cargando artículos"

		Dim oArtOp As New Articulos_O_List
		With oArtOp.SQL
			' ***** ARTÍCULOS *****

			.SELEC(.ALL,
				   .Comentarios_Descripcion.Comentario,
				   .ArticulosLocal.evnevioID)

			' The commas around the ID stop one tablet ID from matching inside another. With
			' tablet 4 the pattern is "%,4,%", which matches ",14,4," through the 4 entry but not
			' ",14,", so the list must start and end with commas.
			.WHERE(.Activo.ISEMPTY,
				   .tipocompuesto.DISTINTO(1),
				   .TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
				   .Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No),
				   .Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"))

			' Only rows changed since their local copy, or with no local copy at all, are fetched
			' for the upsert. A missing copy is detected because its local ID reads as 0 through
			' ISNULL.
			.WHERE_OR(.FechaModificacion.MAYOR(.ArticulosLocal.FechaModificacion),
				 .ArticulosLocal.evnevioID.ISNULL(0).IGUAL(eFiltroComboTriState_T10.No))

			oDL.AddSelect(oArtOp)

			'ID disponibles
			'Ejecutar .SELEC antes de cada AddSelector
			.SELEC(.verialID)
			.WHERE(.Activo.ISEMPTY,
				   .tipocompuesto.DISTINTO(1),
				   .TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
				   .Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No),
				   .Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"))
			' The full list of eligible IDs, regardless of change date, is needed for the stock
			' refresh at the end.
			oDL.AddSelectList("ID", .GetSQL)

			.SELEC(.verialID)
			.WHERE(.Activo.ISEMPTY,
				   .tipocompuesto.DISTINTO(1),
				   .TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
				   .Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No),
				   .Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"))
			.WHERE_OR(.Familias.GestionLotes.IGUAL(eFiltroComboTriState_T10.Si),
					  .Familias.GestionCaducidad.IGUAL(eFiltroComboTriState_T10.Si))
			' The subset of eligible articles whose family manages lots or expiry dates, passed to
			' ActualizarStock as a separate list.
			oDL.AddSelectList("IDLoteCaducidad", .GetSQL)

		End With

		oDL.Execute()
		Dim lLstID As IList(Of Integer) = oDL.GetLstInt32("ID")
		Dim lLstIDLoteCaducidad As IList(Of Integer) = oDL.GetLstInt32("IDLoteCaducidad")

		' Clearing lets the same batch object carry the delete and the upserts that follow.
		oDL.Clear()

		Dim cSQLIDs As String
		Dim oDocsXOps As New DocsXSQL
		With oDocsXOps
			.SELECT_DISTINCT(.ID_Articulo)
			.WHERE(.Flags.BIT_INACTIVO(eDocsX_Flags.EsClon))
			cSQLIDs = .GetSQL
		End With

		With oArtSQL
			' Local articles referenced by a non-clone DocsX line are kept out of the delete, so
			' existing documents keep their article.
			.DELETE(.evnevioID.NO_EN_SQL(cSQLIDs))

			With oArtOp.SQL
				.SELEC(.verialID)
				.WHERE(.Activo.ISEMPTY,
					   .tipocompuesto.DISTINTO(1),
					   .TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
					   .Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No),
					   .Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"))
				cSQLIDs = .GetSQL
			End With

			' The second delete condition targets local articles whose origin ID is no longer
			' among the eligible remote IDs.
			.DELETE(.ID_Origen.NO_EN_SQL(cSQLIDs))
			oDL.AddUpdate(.ReturnMe)
		End With

		' With nothing changed, the import still succeeds as long as the local table already holds
		' articles. Only an empty table stops it.
		If oArtOp.Count = 0 Then
			With oArtSQL
				.SELEC(.COUNT)
				oDL.AddSelectObject("Art", .ReturnMe)
			End With
			oDL.Execute()
			If oDL.GetInt32("Art") = 0 Then
				oApoyo.ShowMessage("No ha definido artículos para utilizar en este PDA." & vbNewLine &
								   "Por favor, configure adecuadamente el programa.", FrmMessage.eTipoMensaje.Error)
				Return False
			End If
		Else

			oGauge.InformacionDetallada = "Actualizando artículos locales"

			' Every changed article becomes one statement with the same column list. It is an
			' INSERT when the article has no local copy yet, and otherwise an UPDATE keyed on
			' ID_Origen, which holds the remote verialID.
			For Each oArtRow As Articulos_O_Row In oArtOp
				With oArtSQL
					.UPDATE(.ID_Origen.SET_VALUE(oArtRow.verialID),
							.Activo.SET_VALUE(oArtRow.Activo),
							.Opciones.SET_VALUE(oArtRow.Opciones),
							.TipoFicha.SET_VALUE(oArtRow.TipoFicha),
							.ID_Familia.SET_VALUE(oArtRow.id_familia),
							.ID_GrupoImpuesto.SET_VALUE(oArtRow.ID_GrupoImpuesto),
							.ID_Categoria1.SET_VALUE(oArtRow.id_categoria1),
							.ID_CriterioTarifa.SET_VALUE(oArtRow.ID_CriterioTarifa),
							.Paginas.SET_VALUE(oArtRow.Paginas),
							.Volumenes.SET_VALUE(oArtRow.Volumenes),
							.ID_Coleccion.SET_VALUE(oArtRow.ID_Coleccion),
							.ID_ProveedorOrigen.SET_VALUE(oArtRow.id_proveedor),
							.ID_FabricanteOrigen.SET_VALUE(oArtRow.id_fabricante),
							.FechaAlta.SET_VALUE(oArtRow.FechaAlta),
							.FechaModificacion.SET_VALUE(oArtRow.FechaModificacion),
							.FechaEdicion.SET_VALUE(oArtRow.fechaedicion),
							.Barras.SET_VALUE(oArtRow.Barras),
							.Nombre.SET_VALUE(oArtRow.Nombre),
							.NombreCorto.SET_VALUE(oArtRow.NombreCorto),
							.Aux1.SET_VALUE(oArtRow.Aux1),
							.Aux2.SET_VALUE(oArtRow.Aux2),
							.Aux3.SET_VALUE(oArtRow.Aux3),
							.Aux4.SET_VALUE(oArtRow.Aux4),
							.Aux5.SET_VALUE(oArtRow.Aux5),
							.Aux6.SET_VALUE(oArtRow.Aux6),
							.Edicion.SET_VALUE(oArtRow.Edicion),
							.NumeroVolumen.SET_VALUE(oArtRow.NumeroVolumen),
							.NumeroColeccion.SET_VALUE(oArtRow.NumeroColeccion),
							.DatosMedio.SET_VALUE(oArtRow.DatosMedio),
							.Coste.SET_VALUE(oArtRow.Coste),
							.Precio.SET_VALUE(oArtRow.Precio),
							.Descripcion.SET_VALUE(oArtRow.Comentarios_Descripcion.Comentario))

					If Empty.IsEmpty(oArtRow.ArticulosLocal.evnevioID) Then
						.INSERT()
					Else
						.WHERE(.ID_Origen.IGUAL(oArtRow.verialID))
					End If

					oDL.AddUpdate(.ReturnMe)

				End With

			Next

			If Not oDL.Execute() Then
				oApoyo.ShowMessage("No se pudo realizar la actualización de los datos de los artículos", FrmMessage.eTipoMensaje.Error)
				Return False
			End If

		End If

		' The shared oArticulos instance is created when absent, before the stock update runs.
		If oArticulos Is Nothing Then oArticulos = New cArticulos

		oGauge.InformacionDetallada = "Actualizando datos de stock"

		' ActualizarStock receives every eligible ID, not just the changed ones, so stock is
		' refreshed for the whole eligible catalogue on each import.
		With New cStock(False)
			Return .ActualizarStock(lLstID.ToArray,
									lLstIDLoteCaducidad.ToArray)
		End With

	End Function

	''' <summary>
	''' Rebuilds the local alternative-code table from scratch when ArticulosAlternativosProv or
	''' EAN_Alternativos is set. Alternative EANs of eligible articles are copied only with
	''' EAN_Alternativos. Provider barcodes from ArtProveedor are copied whenever this step runs.
	''' </summary>
	Protected Overridable Function ImportarArtEANAlternativos() As Boolean

		' The early exit happens when Flags_Importacion has no bit in common with the sum of the
		' two flag values.
		If (oConfig.rvConfig.Flags_Importacion And (eFlags_Importacion.ArticulosAlternativosProv + eFlags_Importacion.EAN_Alternativos)) = 0 Then Return True

		Dim oArticuloEANOp As New ArtEANAlternativos_O_List
		Dim oDL As New cDataList

		' A nonzero And result converts to True here.
		If oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.EAN_Alternativos Then
			With oArticuloEANOp.SQL
				.SELEC(.evnevioID,
					   .ID_Articulo,
					   .Tipo,
					   .ID_Proveedor,
					   .CodigoProveedor,
					   .CodigoFisico,
					   .Articulos.ArticulosLocal.evnevioID)
				.WHERE(.Articulos.Activo.ISEMPTY,
					   .Articulos.tipocompuesto.DISTINTO(1),
				   .Articulos.TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
					   .Articulos.Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"),
					   .Articulos.Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No))
			End With
			oDL.AddSelect(oArticuloEANOp)
		End If

		Dim oArtProvedorOP As New ArtProveedor_O_List

		With oArtProvedorOP.SQL
			.SELEC(.ID_Articulo,
				   .ID_Proveedor,
				   .BarrasProveedor)
			.WHERE(.Articulos.Activo.ISEMPTY,
				   .Articulos.tipocompuesto.DISTINTO(1),
				   .Articulos.TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
				   .Articulos.Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"),
				   .Articulos.Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No))
		End With
		oDL.AddSelect(oArtProvedorOP)
		oDL.Execute()

		Dim oArtEANOp As New ArtEANAlternativosSQL
		' The truncate is the first statement in the batch, so the table is emptied and refilled
		' in the same Execute.
		oArtEANOp.TRUNCATE()
		oDL.AddUpdate(oArtEANOp.ReturnMe)

		If oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.EAN_Alternativos Then
			For Each oArtEANRow As ArtEANAlternativos_O_Row In oArticuloEANOp

				With oArtEANOp
					.INSERT(.ID_ArticuloOrigen.SET_VALUE(oArtEANRow.ID_Articulo),
							.Tipo.SET_VALUE(oArtEANRow.Tipo),
							.ID_ProveedorOrigen.SET_VALUE(oArtEANRow.ID_Proveedor),
					   .CodigoProveedor.SET_VALUE(oArtEANRow.CodigoProveedor),
					   .CodigoFisico.SET_VALUE(oArtEANRow.CodigoFisico))
				End With

				oDL.AddUpdate(oArtEANOp.ReturnMe)
			Next
		End If

		' Each provider barcode is stored as a code of type Proveedor, with the barcode in
		' CodigoProveedor.
		For Each oArtProvRow As ArtProveedor_O_Row In oArtProvedorOP
			With oArtEANOp
				.INSERT(.Tipo.SET_VALUE(eArtCodigos_Tipo.Proveedor),
					   .ID_ProveedorOrigen.SET_VALUE(oArtProvRow.ID_Proveedor),
					   .ID_ArticuloOrigen.SET_VALUE(oArtProvRow.ID_Articulo),
					   .CodigoProveedor.SET_VALUE(oArtProvRow.BarrasProveedor))
			End With

			oDL.AddUpdate(oArtEANOp.ReturnMe)
		Next

		Return oDL.Execute()

	End Function

	''' <summary>
	''' Replaces the authors of eligible articles created or modified after dFechaActualizacion.
	''' Their local authors are deleted and the remote ones are inserted again. Throws when the
	''' batch fails, so Importar rolls back.
	''' </summary>
	Protected Overridable Sub ImportarAutores()

		Dim oDL As New cDataList

		oGauge.InformacionDetallada = "Leyendo autores"

		Dim oAutoresOP As New Autores_O_List
		With oAutoresOP.SQL
			.SELEC(.ID_Articulo,
				   .Tipo,
				   .Nombre,
				   .Apellidos)
			.WHERE(.Articulos.Activo.ISEMPTY,
				   .Articulos.tipocompuesto.DISTINTO(1),
				   .Articulos.TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
				   .Articulos.Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"),
				   .Articulos.Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No))
			.WHERE_OR(.Articulos.FechaModificacion.MAYOR(dFechaActualizacion),
					  .Articulos.FechaAlta.MAYOR(dFechaActualizacion))
		End With

		oAutoresOP.Execute()

		oGauge.InformacionDetallada = "Actualizando autores locales"

		oDL.Clear()

		Dim cSQLIDs As String = ""
		With oAutoresOP.SQL
			' The distinct-article subquery that scopes the delete is built from the same query
			' object used to read the authors.
			.SELECT_DISTINCT(.ID_Articulo)
			cSQLIDs = .GetSQL
		End With


		' The delete goes into the batch before the inserts, so the re-inserted authors are not
		' removed by it.
		With New AutoresSQL
			.DELETE(.ID_ArticuloOrigen.EN_SQL(cSQLIDs))
			oDL.AddUpdate(.ReturnMe)

			For Each oAutor As Autores_O_Row In oAutoresOP
				.INSERT(.ID_ArticuloOrigen.SET_VALUE(oAutor.ID_Articulo),
						.Tipo.SET_VALUE(oAutor.Tipo),
						.Nombre.SET_VALUE(oAutor.Nombre),
						.Apellidos.SET_VALUE(oAutor.Apellidos))
				oDL.AddUpdate(.ReturnMe)
			Next

		End With

		If Not oDL.Execute() Then Throw New Exception

	End Sub

	''' <summary>
	''' Copies article images from the remote blob table into local AppBlobs, shrinking each to at
	''' most 300 pixels on its longer side. It first deletes local article blobs whose origin no
	''' longer exists remotely. It then fetches the remote images in pages of 50 IDs, updates an
	''' existing local blob or inserts a new one, and stores each picture through
	''' GuardarImagenReducida.
	''' </summary>
	Protected Overridable Sub ImportarImagenes()

		oGauge.InformacionDetallada = "Cargando imágenes"
		Dim oDL As New cDataList
		Dim lExisteMapa As Boolean
		Dim oBlobsSQL As AppBlobsSQL

		oBlobsSQL = New AppBlobsSQL
		With oBlobsSQL
			.SELEC(.COUNT)
			.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos))
			.WHERE(.ID_BlobOrigen.IGUAL_NULL)
			' lExisteMapa is True when some local article blob has no ID_BlobOrigen. In that case
			' the date filter is dropped for the ID list and the pages, the origin dictionary is
			' not loaded, and every image takes the insert path.
			lExisteMapa = (oADO.ReturnSQLInt(.GetSQL) > 0)
		End With

		' ***** OBTENER IDs DE IMÁGENES QUE DESCARGAR *****

		oDL.AddSelectList("ListID_AppBlobs", GetSQLImagenes(True, , , lExisteMapa))

		' ***** OBTENER ID EVNEVIO DEL ARTÍCULO PARA LAS IMÁGENES MODIFICADAS *****

		' Obtener ID evnevio de los artículos para poder vincular las imágenes
		Dim oArticulos As New ArticulosList
		With oArticulos.SQL
			.SELEC(.evnevioID,
				   .ID_Origen)
		End With
		' Local articles are loaded with their ID_Origen so that a remote image's article ID can
		' be translated to the local evnevioID.
		oDL.AddSelect(oArticulos)

		If Not lExisteMapa Then
			Dim oBlobsSQLOrigen As New AppBlobsSQL
			With oBlobsSQLOrigen
				.SELEC(.ID_BlobOrigen,
					   .evnevioID)
				.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos))
			End With
			' Maps the remote blob ID (ID_BlobOrigen) to the local blob ID, which decides between
			' update and insert for each image.
			oDL.AddSelectDic("Dic_BlobsOrigen", oBlobsSQLOrigen.GetSQL)
		End If

		' ***** OBTENER BLOBS *****

		Dim oAB As New AppBlobs_O_List
		With oAB.SQL
			.SELECT_DISTINCT(.evnevioID)
			.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos))
		End With
		oDL.AddSelect(oAB)
		If Not oDL.Execute() Then Throw New Exception

		' ***** PROCESAR *****


		' ***** PARA CADA IMAGEN *****
		Dim nContador As Integer = 0
		Dim oDicBlobs As IDictionary(Of Integer, Integer) = Nothing
		If Not lExisteMapa Then oDicBlobs = oDL.GetDicIntInt("Dic_BlobsOrigen")

		Dim oLst As IList(Of Integer) = oDL.GetLstInt32("ListID_AppBlobs")

		oDL.Clear()

		With New AppBlobsSQL
			' Holds the remote article blob IDs that exist now. Local article blobs pointing to
			' any other origin are deleted at once, outside the batch.
			.DELETE(.ID_BlobOrigen.NO_EN(oAB.Fn.DistinctValues(Function(rb) rb.evnevioID)))

			.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos))
			.ExecuteUpdate()
		End With

		If oLst.Any Then

			Dim oAB2 As AppBlobs_O_List
			Dim nPaginaIDHijo As Integer

			' Pages by position: nPaginaIDHijo holds the first ID of the current page, and a page
			' closes at every 50th ID or at the last one. With 120 IDs, pages close at positions
			' 50, 100 and 120. Each fetch asks for IDs between the page's first and last values,
			' which works because the ID list is ordered by evnevioID.
			For i As Integer = 0 To oLst.Count - 1

				If nPaginaIDHijo = 0 Then nPaginaIDHijo = oLst(i)

				If (i + 1) Mod 50 = 0 OrElse (i + 1) = oLst.Count Then

					oAB2 = New AppBlobs_O_List
					oAB2.Init(GetSQLImagenes(False, nPaginaIDHijo, oLst(i), lExisteMapa))

					For Each oAB3 As AppBlobs_O_Row In oAB2
						nContador += 1
						' Progress text is refreshed every tenth image to keep updates cheap.
						If nContador Mod 10 = 0 Then
							oGauge.InformacionDetallada = "Guardando imágenes ( " & nContador & " / " & oLst.Count & " )"
						End If

						Dim oBlob As New AppBlobsSQL
						' The double negation reduces to lExisteMapa Or lForzarImportAllImages Or
						' a modification date after the cutoff. Only then is the image written.
						If (Not (Not lExisteMapa AndAlso Not xAppVars.lForzarImportAllImages) OrElse oAB3.FechaModificacion > dFechaActualizacion) Then

							' The local article is found by matching the remote article ID against
							' ID_Origen.
							Dim nID_Articulo As Integer = oArticulos.SelectRow(Function(r) r.ID_Origen = oAB3.ID_Origen).evnevioID
							Dim nID_Blob As Integer

							If oDicBlobs IsNot Nothing AndAlso oDicBlobs.ContainsKey(oAB3.evnevioID) Then
								' ***** SI EXISTE EL BLOB, GUARDAR SÓLO EL RECURSO *****

								nID_Blob = oDicBlobs(oAB3.evnevioID)

								' An existing blob keeps its row and order; only its date and
								' article link are refreshed before the picture is stored again.
								With oBlob
									.UPDATE(.FechaModificacion.SET_VALUE(oAB3.FechaModificacion),
											.ID_Origen.SET_VALUE(nID_Articulo))

									.WHERE(.ID_BlobOrigen.IGUAL(oAB3.evnevioID))
									oADO.ExecuteCommand(.GetSQL)
								End With

							Else
								'Obtener el orden

								Dim cSQLOrden As New AppBlobsSQL
								With cSQLOrden
									.SELEC(.Orden.MAX)
									.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.Articulos),
											   .TipoRecurso.IGUAL(eAppBlobs_TipoRecurso.JPEG),
											   .ID_Origen.IGUAL(nID_Articulo))
								End With
								Dim cSQL As String = cSQLOrden.GetSQL(False)

								' ***** SI NO EXISTE, HAY QUE INSERTARLO *****
								With oBlob
									' INSERT_EXECUTE runs immediately and returns the new local
									' blob ID, which GuardarImagenReducida needs to store the
									' picture.
									nID_Blob = .INSERT_EXECUTE(.TipoOrigen.SET_VALUE(eAppBlobs_TipoOrigen_O.Articulos),
															   .TipoRecurso.SET_VALUE(eAppBlobs_TipoRecurso.JPEG),
															   .ID_Origen.SET_VALUE(nID_Articulo),
															   .FechaModificacion.SET_VALUE(oAB3.FechaModificacion),
															   .Orden.SET_VALUE(.ADD_SQL(cSQL, True).ISNULL(0).MAS(1)),
															   .Nombre.SET_VALUE(oAB3.Nombre),
															   .DescripcionAmplia.SET_VALUE(oAB3.DescripcionAmplia),
															   .ID_BlobOrigen.SET_VALUE(oAB3.evnevioID))
								End With

							End If

							GuardarImagenReducida(oBlob, nID_Blob, CType(oAB3.Recurso, Byte()))

						End If

						oBlob = Nothing

					Next

					' Resetting marks the next ID as the start of a new page.
					nPaginaIDHijo = 0

				End If

			Next

		End If

	End Sub

	''' <summary>Stores the image of the blob nID_Blob.</summary>
	Protected Shared Sub GuardarImagenReducida(oBlob As AppBlobsSQL, nID_Blob As Integer, aImagen As Byte())
		' Decodes aImagen and stores it for nID_Blob, resizing first when either side exceeds 300
		' pixels. The longer side is passed as 300 and the other argument as 0. An 800 x 600 image
		' takes the width branch and a 600 x 800 one the height branch. A square larger than 300
		' also takes the height branch, and a 300 x 200 image is stored unchanged.
		Dim oStream As System.IO.MemoryStream
		Dim myBitmapFrame As System.Windows.Media.Imaging.BitmapFrame

		oStream = New System.IO.MemoryStream(aImagen)
		myBitmapFrame = System.Windows.Media.Imaging.BitmapFrame.Create(oStream)

		If myBitmapFrame.PixelWidth > 300 OrElse myBitmapFrame.PixelHeight > 300 Then
			If myBitmapFrame.PixelWidth > myBitmapFrame.PixelHeight Then
				oBlob.Recurso.STORE_IMAGE(ClasesBase.cGestionImagenes.ChangeImageSize(myBitmapFrame, 300, 0), nID_Blob)
			Else
				oBlob.Recurso.STORE_IMAGE(ClasesBase.cGestionImagenes.ChangeImageSize(myBitmapFrame, 0, 300), nID_Blob)
			End If
		Else
			oBlob.Recurso.STORE_IMAGE(myBitmapFrame, nID_Blob)
		End If
	End Sub

	''' <summary>
	''' Builds the remote image query used by both the ID list and the page fetches, so both apply
	''' the same eligibility filters. With lSoloIds it returns only ordered IDs; otherwise it
	''' returns all columns. The date filter applies unless images are forced or
	''' lIgnoreFechaModificacion is set. An nID_Inicio above 0 adds an inclusive ID range ending at
	''' nID_Fin.
	''' </summary>
	Private Function GetSQLImagenes(ByVal lSoloIds As Boolean,
								Optional ByVal nID_Inicio As Integer = 0,
								Optional ByVal nID_Fin As Integer = 0,
								Optional ByVal lIgnoreFechaModificacion As Boolean = False) As String

		Dim oABList As New AppBlobs_O_SQL

		If lSoloIds Then
			oABList.SELEC(oABList.evnevioID)
			oABList.ORDER_BY(oABList.evnevioID)
		Else
			oABList.SELEC(oABList.ALL)
		End If

		oABList.WHERE(oABList.Articulos.Activo.ISEMPTY,
					  oABList.Articulos.tipocompuesto.DISTINTO(1),
				   oABList.Articulos.TipoFicha.DISTINTO(eArticulos_TipoFicha.Serie),
					  oABList.Articulos.Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"),
					  oABList.Articulos.Familias.GestionSerie.IGUAL(eFiltroComboTriState_T10.No))

		If Not xAppVars.lForzarImportAllImages AndAlso Not lIgnoreFechaModificacion Then oABList.WHERE_OR(
					oABList.Articulos.FechaModificacion.MAYOR(dFechaActualizacion),
					oABList.Articulos.FechaAlta.MAYOR(dFechaActualizacion))

		If nID_Inicio > 0 Then oABList.WHERE(oABList.evnevioID.BETWEEN(nID_Inicio, nID_Fin))

		Return oABList.GetSQL
	End Function

	''' <summary>
	''' Upserts eligible clients changed since their local copy and removes local clients that are
	''' no longer eligible and have no documents. It builds each client's fiscal label and finally
	''' recopies the tariffs used by local clients. Runs only with the Clientes import flag, and
	''' returns False when no client is available locally.
	''' </summary>
	Protected Overridable Function ImportarClientes() As Boolean
		' ***** CLIENTES *****

		If (oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.Clientes) = 0 Then Return True

		Dim oDL As New cDataList
		Dim cSQL As String

		oGauge.InformacionDetallada = "Cargando clientes"

		Dim oClientes As New Clientes_O_List
		With oClientes.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .ID_ComoPago,
				   .DtoLinea,
				   .DtoPPago,
				   .RegFiscal,
				   .ID_Tarifa,
				   .FechaAlta,
				   .FechaModificacion,
				   .ID_FichaFiscal,
				   .Nombres.NIF,
				   .Nombres.Nombre,
				   .Nombres.Apellidos,
				   .Nombres.Direccion,
				   .Nombres.CPostal,
				   .Nombres.ID_Pais,
				   .Nombres.ID_Provincia,
				   .Nombres.ID_Ubicacion,
				   .Nombres.LocalidadAux,
				   .Nombres.Telefono1,
				   .Nombres.Telefono2,
				   .Nombres.Movil,
				   .Nombres.Fax,
				   .Nombres.Ubicaciones.Nombre,
				   .Nombres.Provincias.Nombre,
				   .ClientesLocal.evnevioID,
				   .NombreFiscal,
				   .ID_EtiquetaFiscal)
			.WHERE(.Activo.ISEMPTY,
				   .Lista_PDAs.COMO("%," & xAppVars.nID_Tablet & ",%"))
			.WHERE_OR(.FechaModificacion.MAYOR(.ClientesLocal.FechaModificacion),
					  .ClientesLocal.evnevioID.ISNULL(0).IGUAL(eFiltroComboTriState_T10.No))
			oDL.AddSelect(oClientes)
		End With

		Dim oCliSQL As ClientesSQL = New ClientesSQL

		'Lista de tarifas que necesitamos actualizar
		With oCliSQL
			.SELECT_DISTINCT(.ID_Tarifa)
			' Tariffs already used by local clients. Tariffs of the imported clients are added in
			' the loop below, so the tariff copy covers both.
			oDL.AddSelectList("Tarifas", .ReturnMe)
		End With
		If Not oDL.Execute Then Throw New Exception

		Dim oLstTarifas As IList(Of Integer) = oDL.GetLstInt32("Tarifas")
		oDL.Clear()

		Dim oDocsSQL As New DocsSQL

		' ***** ELIMINAR AQUELLOS CLIENTES SIN DOCUMENTOS *****
		cSQL = ""
		With oDocsSQL
			.SELECT_DISTINCT(.ID_Cliente)
			.WHERE(.Flags.BIT_INACTIVO(eDocs_Flags.EsClon))
			cSQL = .GetSQL
		End With

		With New ClientesSQL
			' The alias is set while the candidate subquery is built and cleared before the
			' delete, so only the subquery text carries it.
			.cAlias = "C"
			.SELEC(.evnevioID)

			' A local client is a deletion candidate when its remote record is inactive or no
			' longer lists this tablet, and no non-clone document references it.
			.WHERE_OR(.Clientes_Origen.Activo.ISNOTEMPTY,
					  .Clientes_Origen.Lista_PDAs.NO_COMO("%," & xAppVars.nID_Tablet & ",%"))

			.WHERE(.evnevioID.NO_EN_SQL(cSQL))
			cSQL = .GetSQL
			.cAlias = ""

			' Clients without an ID_Origen are never deleted here.
			.DELETE(.ID_Origen.ISNOTEMPTY,
					.evnevioID.EN_SQL(cSQL))

			oDL.AddUpdate(.ReturnMe)

		End With

		If oClientes.Count = 0 Then

			Dim oCliSQL2 As New ClientesSQL
			With oCliSQL2
				.SELEC(.COUNT)
				oDL.AddSelectObject("Clientes", .ReturnMe)
			End With
			oDL.Execute()
			If oDL.GetInt32("Clientes") = 0 Then
				oApoyo.ShowMessage("No ha definido clientes para utilizar en este PDA." & vbNewLine &
								   "Por favor, configure adecuadamente el programa.", FrmMessage.eTipoMensaje.Error)
				Return False
			End If

		Else
			' ***** OBTENER DOCUMENTOS DE IDENTIFICACIÓN FISCAL *****

			Dim nContador As Integer = 0
			Dim lLstAuxFichas As New List(Of Integer)
			Dim lLstEtiquetas As New List(Of Integer)

			For Each oCliOp As Clientes_O_Row In oClientes
				' Collects the other clients used as fiscal records, without repeats.
				' lLstEtiquetas can hold repeated IDs, which only repeat inside the EN list.
				If oCliOp.ID_FichaFiscal <> oCliOp.evnevioID AndAlso Not lLstAuxFichas.Contains(oCliOp.ID_FichaFiscal) Then lLstAuxFichas.Add(oCliOp.ID_FichaFiscal)
				' A nonzero ID is read as True.
				If oCliOp.ID_EtiquetaFiscal Then lLstEtiquetas.Add(oCliOp.ID_EtiquetaFiscal)
			Next

			Dim oCliAuxOp As New Clientes_O_List
			If lLstAuxFichas.Any Then
				With oCliAuxOp.SQL
					.SELEC(.evnevioID,
						   .Nombres.Nombre,
						   .Nombres.Apellidos,
						   .Nombres.Direccion,
						   .Nombres.CPostal,
						   .Nombres.LocalidadAux,
						   .Nombres.Ubicaciones.Nombre,
						   .Nombres.Provincias.Nombre,
						   .NombreFiscal)
					.WHERE(.evnevioID.EN(lLstAuxFichas))
				End With
				oCliAuxOp.Execute()
			End If

			Dim oComAuxOp As New Comentarios_O_List
			If lLstEtiquetas.Any Then
				With oComAuxOp.SQL
					.SELEC(.evnevioID, .Comentario)
					.WHERE(.evnevioID.EN(lLstEtiquetas))
				End With
				oComAuxOp.Execute()
			End If

			For Each nCliOp As Clientes_O_Row In oClientes

				Dim nCliOp2 As Clientes_O_Row
				Dim cEtiquetaFiscal As String

				nContador += 1
				If nContador Mod 100 = 0 Then oGauge.InformacionDetallada = $"Preparando clientes locales ( {nContador} / {oClientes.Count} )"

				Dim cCliSQL As New ClientesSQL
				' When a client is its own fiscal record, its own row supplies the address;
				' otherwise the auxiliary row fetched above supplies it.
				If nCliOp.evnevioID = nCliOp.ID_FichaFiscal Then
					nCliOp2 = nCliOp
				Else
					Dim nIDFicha As Integer = nCliOp.ID_FichaFiscal
					nCliOp2 = oCliAuxOp.SelectRow(Function(rv) rv.evnevioID = nIDFicha)
				End If

				With nCliOp2

					' Label lines end in carriage returns. Example: empty NombreFiscal, Nombre
					' "A", Apellidos "B", Direccion "C", CPostal "28001", town "Madrid" and
					' province "MADRID". These give the lines "A B", "C" and "28001 Madrid". The
					' province is left out because it matches the town when case is ignored.
					If nCliOp.ID_EtiquetaFiscal = 0 Then

						'Importar datos fiscales desde el NOMBRE FISCAL o la ficha fiscal

						If .NombreFiscal <> "" Then
							cEtiquetaFiscal = .NombreFiscal & vbCr
						Else
							cEtiquetaFiscal = String.Concat(.Nombres.Nombre, " ", .Nombres.Apellidos).Trim & vbCr
						End If

						If .Nombres.Direccion <> "" Then cEtiquetaFiscal &= .Nombres.Direccion & vbCr

						If .Nombres.Ubicaciones.Nombre <> "" Then
							If .Nombres.LocalidadAux <> "" Then cEtiquetaFiscal &= .Nombres.LocalidadAux & vbCr
							cEtiquetaFiscal &= String.Concat(.Nombres.CPostal, " ", .Nombres.Ubicaciones.Nombre).Trim & vbCr
						Else
							If .Nombres.CPostal <> "" OrElse .Nombres.LocalidadAux <> "" Then cEtiquetaFiscal &= String.Concat(.Nombres.CPostal, " ", .Nombres.LocalidadAux).Trim & vbCr
						End If

						If (.Nombres.Provincias.Nombre.ToUpper <> .Nombres.Ubicaciones.Nombre.ToUpper) Then
							cEtiquetaFiscal &= .Nombres.Provincias.Nombre & vbCr
						End If

					Else

						' An explicit fiscal-label comment is used as it stands instead of a built
						' label.
						cEtiquetaFiscal = oComAuxOp.SelectRow(Function(rv) rv.evnevioID = nCliOp.ID_EtiquetaFiscal).Comentario

					End If

				End With

				With cCliSQL
					.UPDATE(.ID_Origen.SET_VALUE(nCliOp.evnevioID),
							.RegFiscal.SET_VALUE(nCliOp.RegFiscal),
							.ID_Tarifa.SET_VALUE(nCliOp.ID_Tarifa),
							.ID_ComoPago.SET_VALUE(nCliOp.ID_ComoPago),
							.FechaAlta.SET_VALUE(nCliOp.FechaAlta),
							.FechaModificacion.SET_VALUE(nCliOp.FechaModificacion),
							.ID_Pais.SET_VALUE(nCliOp.Nombres.ID_Pais),
							.ID_Provincia.SET_VALUE(nCliOp.Nombres.ID_Provincia),
							.Nombre.SET_VALUE(nCliOp.Nombres.Nombre),
							.Apellidos.SET_VALUE(nCliOp.Nombres.Apellidos),
							.NIF.SET_VALUE(nCliOp.Nombres.NIF),
							.CPostal.SET_VALUE(nCliOp.Nombres.CPostal),
							.Direccion.SET_VALUE(nCliOp.Nombres.Direccion),
							.Telefono1.SET_VALUE(nCliOp.Nombres.Telefono1),
							.Telefono2.SET_VALUE(nCliOp.Nombres.Telefono2),
							.Movil.SET_VALUE(nCliOp.Nombres.Movil),
							.Fax.SET_VALUE(nCliOp.Nombres.Fax),
							.Localidad.SET_VALUE(nCliOp.Nombres.Ubicaciones.Nombre),
							.DtoLinea.SET_VALUE(nCliOp.DtoLinea),
							.DtoPPago.SET_VALUE(nCliOp.DtoPPago),
							.EtiquetaFiscal.SET_VALUE(cEtiquetaFiscal))

					' Same upsert pattern as for articles, keyed on ID_Origen; Activo is set in
					' both branches.
					If Empty.IsEmpty(nCliOp.ClientesLocal.evnevioID) Then
						.INSERT(.Activo.SET_VALUE(nCliOp.Activo))
					Else
						.UPDATE(.Activo.SET_VALUE(nCliOp.Activo))
						.WHERE(.ID_Origen.IGUAL(nCliOp.evnevioID))
					End If

					oDL.AddUpdate(.ReturnMe)

					If Not oLstTarifas.Contains(nCliOp.ID_Tarifa) Then oLstTarifas.Add(nCliOp.ID_Tarifa)
				End With

			Next

			oGauge.InformacionDetallada = "Actualizando clientes locales"
			oDL.Execute()

		End If

		' The batch is reused for the tariff copy after the client upserts have run.
		oDL.Clear()

		' ***** ACTUALIZAR TARIFAS *****
		oGauge.InformacionDetallada = "Actualizando tarifas"

		Dim oTarifasList As New Tarifas_O_List
		With oTarifasList.SQL
			.SELEC(.verialID,
				   .ID_Categoria,
				   .ID_CriterioTarifa,
			 .ID_GrupoClientes,
				   .Como,
				   .Valor,
				   .DtoAdicional,
				   .FechaInicial,
				   .FechaFinal,
				   .UdsMin,
				   .ID_Articulo,
				   .ID_Fabricante)
			' Only tariffs whose ID_GrupoClientes is in the collected list are copied.
			.WHERE(.ID_GrupoClientes.EN(oLstTarifas.ToArray))
		End With

		' ***** BORRAR TABLA DE TARIFAS *****
		oDL.AddUpdate("TRUNCATE TABLE Tarifas;" & vbNewLine)
		' IDENTITY_INSERT keeps each remote verialID as the local evnevioID. SQL Server allows it
		' ON for only one table at a time per session, hence the OFF after the copy.
		oDL.AddUpdate("SET IDENTITY_INSERT Tarifas ON; " & vbNewLine)

		Dim oTarifas As New TarifasSQL
		' INSERT ... SELECT pairs columns by position, so this list must follow the order of the
		' SELEC above.
		oDL.AddUpdate(oTarifas.INSERT_SELECT(oTarifasList.SQL.GetSQL, {oTarifas.evnevioID,
																	  oTarifas.ID_Categoria,
																	  oTarifas.ID_CriterioTarifa,
																	  oTarifas.ID_GrupoClientes,
																	  oTarifas.Como,
																	  oTarifas.Valor,
																	  oTarifas.DtoAdicional,
																	  oTarifas.FechaInicial,
																	  oTarifas.FechaFinal,
																	  oTarifas.UdsMin,
																	  oTarifas.ID_ArticuloOrigen,
																	  oTarifas.ID_FabricanteOrigen}))

		oDL.AddUpdate("SET IDENTITY_INSERT Tarifas OFF;" & vbNewLine)

		Return oDL.Execute()


	End Function

	''' <summary>
	''' Upserts active providers that changed since their local copy or are missing locally, gated
	''' by the Proveedores import flag. Unlike the client step, it deletes no local provider.
	''' </summary>
	Protected Overridable Function ImportarProveedores() As Boolean

		If (oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.Proveedores) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando proveedores"

		Dim oDL As New cDataList
		Dim oProvsOp As New Proveedores_O_List
		With oProvsOp.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .ID_ComoPago,
				   .DtoLinea,
				   .DtoPPago,
				   .RegFiscal,
				   .FechaAlta,
				   .FechaModificacion,
				   .Nombres.NIF,
				   .Nombres.Nombre,
				   .Nombres.Apellidos,
				   .Nombres.Direccion,
				   .Nombres.CPostal,
				   .Nombres.ID_Pais,
				   .Nombres.ID_Provincia,
				   .Nombres.ID_Ubicacion,
				   .Nombres.LocalidadAux,
				   .Nombres.Telefono1,
				   .Nombres.Telefono2,
				   .Nombres.Movil,
				   .Nombres.Fax,
				   .Nombres.Ubicaciones.Nombre,
				   .ProveedoresLocal.evnevioID)
			.WHERE(.Activo.ISEMPTY)
			.WHERE_OR(.FechaModificacion.MAYOR(.ProveedoresLocal.FechaModificacion),
					  .ProveedoresLocal.evnevioID.ISNULL(0).IGUAL(eFiltroComboTriState_T10.No))
		End With
		oDL.AddSelect(oProvsOp)
		oDL.Execute()

		oDL.Clear()

		oGauge.InformacionDetallada = "Actualizando proveedores locales"

		For Each oProvOp As Proveedores_O_Row In oProvsOp

			With New ProveedoresSQL
				.UPDATE(.Activo.SET_VALUE(oProvOp.Activo),
						.ID_Origen.SET_VALUE(oProvOp.evnevioID),
						.RegFiscal.SET_VALUE(oProvOp.RegFiscal),
						.ID_ComoPago.SET_VALUE(oProvOp.ID_ComoPago),
						.FechaAlta.SET_VALUE(oProvOp.FechaAlta),
						.FechaModificacion.SET_VALUE(oProvOp.FechaModificacion),
						.ID_Pais.SET_VALUE(oProvOp.Nombres.ID_Pais),
						.ID_Provincia.SET_VALUE(oProvOp.Nombres.ID_Provincia),
						.Nombre.SET_VALUE(oProvOp.Nombres.Nombre),
						.Apellidos.SET_VALUE(oProvOp.Nombres.Apellidos),
						.NIF.SET_VALUE(oProvOp.Nombres.NIF),
						.CPostal.SET_VALUE(oProvOp.Nombres.CPostal),
						.Direccion.SET_VALUE(oProvOp.Nombres.Direccion),
						.Telefono1.SET_VALUE(oProvOp.Nombres.Telefono1),
						.Telefono2.SET_VALUE(oProvOp.Nombres.Telefono2),
						.Movil.SET_VALUE(oProvOp.Nombres.Movil),
						.Fax.SET_VALUE(oProvOp.Nombres.Fax),
						.Localidad.SET_VALUE(oProvOp.Nombres.Ubicaciones.Nombre),
						.DtoLinea.SET_VALUE(oProvOp.DtoLinea),
						.DtoPPago.SET_VALUE(oProvOp.DtoPPago))

				' With no local copy the row is inserted; otherwise the update is keyed on
				' ID_Origen.
				If Empty.IsEmpty(oProvOp.ProveedoresLocal.evnevioID) Then
					.INSERT()
				Else
					.WHERE(.ID_Origen.IGUAL(oProvOp.evnevioID))
				End If

				oDL.AddUpdate(.ReturnMe)

			End With

		Next

		Return oDL.Execute()

	End Function

	''' <summary>
	''' Applies the same upsert to active manufacturers, with no import flag and no delete. The
	''' Execute result is not passed on.
	''' </summary>
	Protected Overridable Sub ImportarFabricantes()

		oGauge.InformacionDetallada = "Cargando fabricantes"

		Dim oFabrs As New Fabricantes_O_List
		With oFabrs.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .FechaAlta,
				   .FechaModificacion,
				   .Nombres.Nombre,
				   .FabricantesLocal.evnevioID)
			.WHERE(.Activo.ISEMPTY)
			.WHERE_OR(.FechaModificacion.MAYOR(.FabricantesLocal.FechaModificacion),
					  .FabricantesLocal.evnevioID.ISNULL(0).IGUAL(eFiltroComboTriState_T10.No))
		End With
		oFabrs.Execute

		oGauge.InformacionDetallada = "Actualizando fabricantes locales"

		Dim oDL As New cDataList
		For Each oFabOp As Fabricantes_O_Row In oFabrs

			With New FabricantesSQL
				.UPDATE(.Activo.SET_VALUE(oFabOp.Activo),
						.ID_Origen.SET_VALUE(oFabOp.evnevioID),
						.FechaAlta.SET_VALUE(oFabOp.FechaAlta),
						.FechaModificacion.SET_VALUE(oFabOp.FechaModificacion),
						.Nombre.SET_VALUE(oFabOp.Nombres.Nombre))

				If Empty.IsEmpty(oFabOp.FabricantesLocal.evnevioID) Then
					.INSERT()
				Else
					.WHERE(.ID_Origen.IGUAL(oFabOp.evnevioID))
				End If

				oDL.AddUpdate(.ReturnMe)

			End With

		Next

		oDL.Execute()

	End Sub

	''' <summary>
	''' Replaces nine local tables wholesale with remote copies. They are warehouses, trees, taxes,
	''' payment methods, countries, provinces, groups with four keys, active users and active
	''' families. Each table gets a truncate, identity insert on, INSERT ... SELECT and identity
	''' insert off, all queued and run in one Execute at the end.
	''' </summary>
	Protected Overridable Sub ImportarTablasEnteras()

		Dim cSQL As String
		Dim oDL As New cDataList
		Dim oAlmacenesOPs As Almacenes_O_List
		Dim oArbolesOPs As Arboles_O_List
		Dim oImpuestosOPs As Impuestos_O_List
		Dim oMetodosPagoOPs As MetodosPago_O_List
		Dim oPaisesOPs As Paises_O_List
		Dim oProvinciasOPs As Provincias_O_List
		Dim oGruposOPs As Grupos_O_List
		Dim oUsuariosOPs As Usuarios_O_List
		Dim oFamiliasOPs As Familias_O_List

		' ***** ALMACENES *****

		oAlmacenesOPs = New Almacenes_O_List
		With oAlmacenesOPs.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .Nombres.Nombre)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Almacenes;")
		oDL.AddUpdate("SET IDENTITY_INSERT Almacenes ON;")

		With New AlmacenesSQL
			' Columns pair by position with the SELEC above; the same holds for every table below.
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID, .Activo, .Nombre}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Almacenes OFF;")


		' ***** ÁRBOLES *****

		oArbolesOPs = New Arboles_O_List
		With oArbolesOPs.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .Tipo,
				   .Clave,
				   .Nombre,
				   .RutaPadre,
				   .CriterioHijos,
				   .ID_Padre)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Arboles;")
		oDL.AddUpdate("SET IDENTITY_INSERT Arboles ON;")

		With New ArbolesSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID, .Activo, .Tipo, .Clave, .Nombre, .RutaPadre, .CriterioHijos, .ID_Padre}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Arboles OFF;")

		' ***** IMPUESTOS *****

		oImpuestosOPs = New Impuestos_O_List
		With oImpuestosOPs.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .ID_GrupoImpuesto,
				   .Bloqueada,
				   .FechaInicial,
				   .IGIC_Minorista,
				   .IVACompra1,
				   .IVACompra2,
				   .IVACompra3,
				   .IVACompra4,
				   .IVACompra5,
				   .IVACompra6,
				   .IVACompra7,
				   .IVACompra8,
				   .RECompra2,
				   .IVAVenta1,
				   .IVAVenta2,
				   .IVAVenta3,
				   .IVAVenta4,
				   .IVAVenta5,
				   .IVAVenta6,
				   .IVAVenta7,
				   .IVAVenta8,
				   .REVenta2)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Impuestos;")
		oDL.AddUpdate("SET IDENTITY_INSERT Impuestos ON;")

		With New ImpuestosSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Activo,
											   .ID_GrupoImpuesto,
											   .Bloqueada,
											   .FechaInicial,
											   .IGIC_Minorista,
											   .IVACompra1,
											   .IVACompra2,
											   .IVACompra3,
											   .IVACompra4,
											   .IVACompra5,
											   .IVACompra6,
											   .IVACompra7,
											   .IVACompra8,
											   .RECompra2,
											   .IVAVenta1,
											   .IVAVenta2,
											   .IVAVenta3,
											   .IVAVenta4,
											   .IVAVenta5,
											   .IVAVenta6,
											   .IVAVenta7,
											   .IVAVenta8,
											   .REVenta2}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Impuestos OFF;")

		' ***** MÉTODOS DE PAGO *****

		oMetodosPagoOPs = New MetodosPago_O_List
		With oMetodosPagoOPs.SQL
			.SELEC(.evnevioID,
				   .Activo,
				   .FechaModificacion,
				   .NombreDoc,
				   .Como)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE MetodosPago;")
		oDL.AddUpdate("SET IDENTITY_INSERT MetodosPago ON;")

		With New MetodosPagoSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Activo,
											   .FechaModificacion,
											   .NombreDoc,
											   .Como}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT MetodosPago OFF;")


		' ***** PAÍSES *****

		oPaisesOPs = New Paises_O_List
		With oPaisesOPs.SQL
			.SELEC(.evnevioID,
				   .Nombre,
				   .NombreCorto)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Paises;")
		oDL.AddUpdate("SET IDENTITY_INSERT Paises ON;")

		With New PaisesSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Nombre,
											   .NombreCorto}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Paises OFF;")

		' ***** PROVINCIAS *****

		oProvinciasOPs = New Provincias_O_List
		With oProvinciasOPs.SQL
			.SELEC(.evnevioID,
				   .Nombre,
				   .ID_Pais)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Provincias;")
		oDL.AddUpdate("SET IDENTITY_INSERT Provincias ON;")

		With New ProvinciasSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Nombre,
											   .ID_Pais}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Provincias OFF;")

		' ***** GRUPOS *****

		oGruposOPs = New Grupos_O_List
		With oGruposOPs.SQL
			' The remote verialID of each group becomes the local evnevioID.
			.SELEC(.verialID,
				   .Activo,
				   .FechaAlta,
				   .FechaModificacion,
				   .Clave,
				   .Valor,
				   .Orden)

			' Only groups with these four keys are kept locally.
			.WHERE_OR(.Clave.IGUAL("IMPUESTOS"),
					  .Clave.IGUAL("COLECCIONES"),
					  .Clave.IGUAL("CRITERIOSTARIFAS"),
					  .Clave.IGUAL("TARIFAS"))

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Grupos;")
		oDL.AddUpdate("SET IDENTITY_INSERT Grupos ON;")

		With New GruposSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Activo,
											   .FechaAlta,
											   .FechaModificacion,
											   .Clave,
											   .Valor,
											   .Orden}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Grupos OFF;")

		' ***** USUARIOS *****

		oUsuariosOPs = New Usuarios_O_List

		With oUsuariosOPs.SQL
			' Users and families are limited to active records, while the other tables are copied
			' without a filter.
			.SELEC(.verialID,
				   .Nombre,
				   .Clave)

			.WHERE(.Activo.ISEMPTY)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Usuarios;")
		oDL.AddUpdate("SET IDENTITY_INSERT Usuarios ON;")

		With New UsuariosSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Nombre,
											   .Clave}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Usuarios OFF;")

		' ***** FAMILIAS *****

		oFamiliasOPs = New Familias_O_List

		With oFamiliasOPs.SQL
			.SELEC(.verialID,
				   .Activo,
				   .Nombre,
				   .DecPrecioCompras,
				   .DecPrecioVentas,
				   .DecUdsCompras,
				   .DecUdsVentas,
				   .GestionStock,
				   .GestionCoste,
				   .GestionBarras,
				   .GestionSerie,
				   .GestionLotes,
				   .GestionPartidas,
				   .GestionCaducidad,
				   .Opciones)

			.WHERE(.Activo.ISEMPTY)

			cSQL = .GetSQL
		End With

		oDL.AddUpdate("TRUNCATE TABLE Familias;")
		oDL.AddUpdate("SET IDENTITY_INSERT Familias ON;")

		With New FamiliasSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, {.evnevioID,
											   .Activo,
											   .Nombre,
											   .DecPrecioCompras,
											   .DecPrecioVentas,
											   .DecUdsCompras,
											   .DecUdsVentas,
											   .GestionStock,
											   .GestionCoste,
											   .GestionBarras,
											   .GestionSerie,
											   .GestionLotes,
											   .GestionPartidas,
											   .GestionCaducidad,
											   .Opciones}))
		End With

		oDL.AddUpdate("SET IDENTITY_INSERT Familias OFF;")

		' ***** EJECUCIÓN DE TODAS LAS IMPORTACIONES SENCILLAS *****
		oDL.Execute()

	End Sub

	''' <summary>
	''' Rebuilds the local sales history with up to five of the newest lines per client and article
	''' from the past year. It reads only lines whose article exists locally and that come from
	''' delivery-note, invoice or ticket documents of clients not of type ProveedorAcreedor. Runs
	''' only with the UltimasVentas flag.
	''' </summary>
	Protected Overridable Function ImportarHstVentas() As Boolean

		If (oConfig.rvConfig.Flags_Importacion And eFlags_Importacion.UltimasVentas) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando documentos"

		Dim oDL As New cDataList
		Dim cSQL As String

		Dim oDocsOp As New DocCliX_O_List
		'Get docs
		Dim oDocCli As New DocCli_O_SQL
		With oDocCli
			.SELEC(.verialID)
			.WHERE(.Clientes.Tipo.DISTINTO(eClientes_Tipo.ProveedorAcreedor))
			cSQL = .GetSQL
		End With

		'get articulos
		Dim oArtSQL As New ArticulosSQL
		Dim cSQLArticulos As String
		With oArtSQL
			.SELEC(.ID_Origen)
			' The remote article IDs present locally, used as a subquery.
			cSQLArticulos = .GetSQL(False)
		End With


		With oDocsOp.SQL
			.SELEC(.DocCli.ID_Cliente,
				   .ID_Origen,
				   .DocCli.Fecha,
				   .evnevioID,
				   .ID_Procedencia,
				   .Precio,
				   .Uds,
				   .UdsRegalo,
				   .DtoLinea,
				   .ID_Documento)

			.WHERE(.ID_Origen.EN_SQL(cSQLArticulos),
				   .DocCli.Fecha.MAYOR(Date.Today.AddYears(-1)),
				   .DocCli.Tipo.EN(eDocCli_Tipo.Albaran, eDocCli_Tipo.Factura, eDocCli_Tipo.Ticket),
				   .TipoOrigen.EN(eAppBlobs_TipoOrigen_O.Articulos),
				   .Uds.MAYOR(eFiltroComboTriState_T10.No),
				   .ID_Procedencia.IGUAL(eFiltroComboTriState_T10.No),
				   .ID_Documento.EN_SQL(cSQL))

			' This ordering is what makes the five-line cap keep the newest lines. Rows of each
			' client and article pair are contiguous and come newest first.
			.ORDER_BY(.DocCli.ID_Cliente,
					  .ID_Origen,
					  .DocCli.Fecha.DESC,
					  .evnevioID.DESC)


		End With
		oDL.AddSelect(oDocsOp)
		If Not oDL.Execute Then Throw New Exception

		oDL.Clear()

		' ***** ACTUALIZACIÓN DE DATOS EN LA PDA *****

		Dim oHstSQL As New HstVentasSQL

		Dim nIDClientePrevio As Integer = 0
		Dim nIDArticuloPrevio As Integer = 0
		Dim nContador, nContadorLinPrv As Integer
		With oHstSQL
			' A WHERE 1 = 1 condition clears the whole table before the new rows are inserted in
			' the same batch.
			.DELETE(.SENTENCIA(1).IGUAL(1))
			oDL.AddUpdate(.ReturnMe)

			nContador = 0
			nContadorLinPrv = 0

			For Each oDocOp As DocCliX_O_Row In oDocsOp

				' The counter resets when the pair changes. For a pair with seven lines, the first
				' five are inserted with the counter going 1 to 5. Lines six and seven see the
				' same pair with the counter at 5 and are skipped, and the next pair starts again
				' at 0.
				If oDocOp.ID_Origen <> nIDArticuloPrevio OrElse oDocOp.DocCli.ID_Cliente <> nIDClientePrevio Then
					nContadorLinPrv = 0
				End If

				nContador += 1

				If nContador Mod 100 = 0 Then
					oGauge.InformacionDetallada = $"Procesando documentos ( {nContador} / {oDocsOp.Count} )"
				End If

				If oDocOp.DocCli.ID_Cliente = nIDClientePrevio AndAlso oDocOp.ID_Origen = nIDArticuloPrevio AndAlso nContadorLinPrv = 5 Then
					Continue For
				End If

				.INSERT(.Fecha.SET_VALUE(oDocOp.DocCli.Fecha),
						.ID_ArticuloOrigen.SET_VALUE(oDocOp.ID_Origen),
						.ID_ClienteOrigen.SET_VALUE(oDocOp.DocCli.ID_Cliente),
						.Uds.SET_VALUE(oDocOp.Uds),
						.UdsRegalo.SET_VALUE(oDocOp.UdsRegalo),
						.Precio.SET_VALUE(oDocOp.Precio),
						.DtoLinea.SET_VALUE(oDocOp.DtoLinea),
						.ID_Documento.SET_VALUE(oDocOp.ID_Documento),
						.ID_Procedencia.SET_VALUE(oDocOp.ID_Procedencia)
					   )

				oDL.AddUpdate(.ReturnMe)

				' The previous pair is updated only for inserted rows, so skipped rows keep the
				' cap in place.
				nIDClientePrevio = oDocOp.DocCli.ID_Cliente
				nIDArticuloPrevio = oDocOp.ID_Origen
				nContadorLinPrv += 1

			Next

		End With

		oGauge.InformacionDetallada = "Actualizando información del histórico"
		oDL.Execute()
		Return True

	End Function

	''' <summary>
	''' Replaces the local company record and logo with the remote ones. The company is the
	''' NuestraEmpresa record named by the post's ID_Empresa setting, or the lowest-ID company when
	''' that setting is missing or not positive. The first remote company logo replaces the local
	''' logos. Returns False when no company is found.
	''' </summary>
	Protected Overridable Function ImportarDatosEmpresa() As Boolean

		oGauge.InformacionDetallada = "Cargando datos de la empresa"

		Dim oDL As New cDataList
		Dim oEmp As Nombres_O_List
		Dim oLogos As AppBlobs_O_List

		With New XSettings_O_SQL
			' The variable lives in the SQL batch, so the statement that sets it is queued before
			' the select that reads it in the same Execute.
			.DECLARE_VARIABLE("@ID_Nombre", eSystemType.KTipoEntero, 0)

			' Obtener la empresa con la que se ha trabajado en el tablet para sincronizarla con la del servidor en cuya réplica estamos trabajando
			.SELEC(.Valor.CAST(eTipoDatoSQL.KTipoNumerico).SET_VARIABLE("@ID_Nombre"))

			.WHERE(.ID_Destino.IGUAL(xAppVars.nID_Puesto),
				   .Settings.Tabla.IGUAL("Puestos"),
				   .Settings.Propiedad.IGUAL("ID_Empresa"))

			oDL.AddUpdate(.ReturnMe)
		End With

		oEmp = New Nombres_O_List
		With oEmp.SQL

			.SELECT_TOP(1,
						.Activo,
						.Apellidos,
						.CPostal,
						.Cargo,
						.Direccion,
						.Email1,
						.Email2,
						.ID_Etiqueta,
						.ID_Ficha,
						.ID_Pais,
						.ID_Provincia,
						.LocalidadAux,
						.Movil,
						.NIF,
						.Fax,
						.Opciones,
						.Nombre,
						.Sexo,
						.Telefono1,
						.Telefono2,
						.TipoFicha,
						.Web,
						.id_comentario,
						.Ubicaciones.Nombre)

			' IIF compares evnevioID with the variable when the variable is positive; otherwise it
			' compares the variable with itself, which holds for any row. An @ID_Nombre of 7
			' selects record 7. A value of 0 leaves all company records, and TOP 1 with ORDER BY
			' picks the lowest ID.
			.WHERE(.TipoFicha.IGUAL(eNombres_TipoFicha.NuestraEmpresa),
				   .IIF(.SENTENCIA("@ID_Nombre").MAYOR(eFiltroComboTriState_T10.No),
						.evnevioID,
						"@ID_Nombre").IGUAL("@ID_Nombre"))

			.ORDER_BY(.evnevioID)
		End With

		oDL.AddSelect(oEmp)

		oLogos = New AppBlobs_O_List
		With oLogos.SQL

			.SELEC(.ALL)

			.WHERE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.LogoEmpresa))

			.ORDER_BY(.evnevioID)
		End With
		oDL.AddSelect(oLogos)

		oDL.Execute()

		If oEmp.Count = 0 Then
			oApoyo.ShowMessage("No se ha podido encontrar la información de la empresa", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		oGauge.InformacionDetallada = "Guardando datos de la empresa"

		oDL.Clear()
		Dim oQerEmp As Nombres_O_Row = oEmp(0)

		With New NombresSQL
			' The local Nombres rows are deleted before the single imported company row is
			' inserted in the same batch.
			.DELETE(.evnevioID.MAYOR(eFiltroComboTriState_T10.No))
			oDL.AddUpdate(.ReturnMe)

			.INSERT(.Activo.SET_VALUE(oQerEmp.Activo),
					.Apellidos.SET_VALUE(oQerEmp.Apellidos),
					.CPostal.SET_VALUE(oQerEmp.CPostal),
					.Cargo.SET_VALUE(oQerEmp.Cargo),
					.Direccion.SET_VALUE(oQerEmp.Direccion),
					.Email1.SET_VALUE(oQerEmp.Email1),
					.Email2.SET_VALUE(oQerEmp.Email2),
					.ID_Etiqueta.SET_VALUE(oQerEmp.ID_Etiqueta),
					.ID_Ficha.SET_VALUE(oQerEmp.ID_Ficha),
					.ID_Pais.SET_VALUE(oQerEmp.ID_Pais),
					.ID_Provincia.SET_VALUE(oQerEmp.ID_Provincia),
					.Localidad.SET_VALUE(oQerEmp.Ubicaciones.Nombre),
					.LocalidadAux.SET_VALUE(oQerEmp.LocalidadAux),
					.Movil.SET_VALUE(oQerEmp.Movil),
					.NIF.SET_VALUE(oQerEmp.NIF),
					.Opciones.SET_VALUE(oQerEmp.Opciones),
					.Nombre.SET_VALUE(oQerEmp.Nombre),
					.Sexo.SET_VALUE(oQerEmp.Sexo),
					.Telefono1.SET_VALUE(oQerEmp.Telefono1),
					.Telefono2.SET_VALUE(oQerEmp.Telefono2),
					.Fax.SET_VALUE(oQerEmp.Fax),
					.TipoFicha.SET_VALUE(oQerEmp.TipoFicha),
					.ID_Comentario.SET_VALUE(oQerEmp.id_comentario),
					.Web.SET_VALUE(oQerEmp.Web))

			oDL.AddUpdate(.ReturnMe)

		End With

		If oLogos.Count > 0 Then

			With New AppBlobsSQL
				.DELETE(.TipoOrigen.IGUAL(eAppBlobs_TipoOrigen_O.LogoEmpresa))
				oDL.AddUpdate(.ReturnMe)

				Dim oLogoOP As AppBlobs_O_Row = oLogos(0)
				' The new logo row is tied to @ID_Blob, whose value the select queued below
				' returns after Execute.
				.INSERT("@ID_Blob")
				.UPDATE(.DescripcionAmplia.SET_VALUE(oLogoOP.DescripcionAmplia),
						.Nombre.SET_VALUE(oLogoOP.Nombre),
						.TipoOrigen.SET_VALUE(oLogoOP.TipoOrigen),
						.TipoRecurso.SET_VALUE(oLogoOP.TipoRecurso))

				oDL.AddUpdate(.ReturnMe)
				oDL.AddSelectObject("ID_Blob", "SELECT @ID_Blob;" & vbNewLine)

			End With

		End If

		oDL.Execute()

		' The image data is stored only after Execute, because STORE_IMAGE needs the ID of the
		' inserted logo row.
		If oLogos.Count > 0 Then

			Dim imgLogo As New System.Windows.Media.Imaging.BitmapImage
			Dim oMemStr As New System.IO.MemoryStream(CType(oLogos(0).Recurso, Byte()))

			' BeginInit and EndInit around StreamSource are how WPF loads a BitmapImage from a
			' stream.
			imgLogo.BeginInit()
			imgLogo.StreamSource = oMemStr
			imgLogo.EndInit()

			Dim oBlob As New AppBlobsSQL
			oBlob.Recurso.STORE_IMAGE(imgLogo, oDL.GetInt32("ID_Blob"))

			oBlob = Nothing

		End If

		Return True


	End Function

#Region "IDisposable Support"

	''' <summary>
	''' Standard dispose pattern. Dispose(True) marks the instance as disposed, and this class
	''' releases nothing in it.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose

		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub

	''' <summary>
	''' A derived class overriding this can release its own resources when lDisposing is True.
	''' lDisposed is set on every call.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
		If lDisposed = False Then
			If lDisposing Then

			End If
		End If

		lDisposed = True
	End Sub

#End Region


End Class
