Imports ClasesBase.PublicGlobalInstances
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' The import of the NET version. cImportacion runs the steps (linked server, gauge, transaction
''' "Importacion", watermark, commit); this class gives each step its NET source: the *_NET_*
''' tables of the company database (DB_EMPRESA@E, images in @I) and of the group database, written
''' into the same local tables. The tablet is the PDAs row whose Clave is IDENTIFICADOR_TABLET
''' without dashes; its sales area, branch and company decide what is read.
''' </summary>
Public Class cImportacionNET
	Inherits cImportacion

	''' <summary>Images are fetched in pages of this many blobs.</summary>
	Private Const nPaginaImagenes As Integer = 50

	''' <summary>
	''' The base steps run first and decide the result. The NET tax list is reloaded only after they
	''' succeed, so it reads the local tax tables as the import left them. A failed base import
	''' returns False and leaves the tax list as it was.
	''' </summary>
	Public Overrides Function Importar() As Boolean
		If Not MyBase.Importar() Then Return False
		' The base reloads the VB6 tax list; the NET screens read the NET one.
		oApoyo.CargarImpuestosNET()
		Return True
	End Function

	''' <summary>
	''' The articles of the tablet: active, not a serial record, of a profile without serial numbers, of
	''' every company (ID_Empresa 0) or of the tablet's. oSQL is the query, oArt its articles
	''' (itself or a joined table).
	''' </summary>
	Private Shared Sub FiltrarArticulos(oSQL As cDatosSQL, oArt As Articulos_NET_SQL)
		' The first call adds three conditions that must all hold. WHERE_OR then adds one
		' condition that accepts either an empty company or the tablet's company. The company
		' value is read from oConfig.rvConfig, which ImportarConfig fills, so this filter only
		' selects the tablet's articles once that step has saved the configuration.
		oSQL.WHERE(oArt.Activo.ISEMPTY,
				   oArt.TipoFicha.DISTINTO(cEnums.eArticulos_TipoFicha.Serie),
				   oArt.Perfiles.GestionSerie.ISEMPTY)
		oSQL.WHERE_OR(oArt.ID_Empresa.ISEMPTY, oArt.ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
	End Sub

	''' <summary>
	''' Queues the replacement of a whole local table by a server query, keeping the server IDs.
	''' </summary>
	Private Shared Sub ReemplazarTabla(oDL As cDataList, cTablaLocal As String, cSQL As String, oLocal As cDatosSQL, ParamArray oCampos() As cAlias)
		' The four statements are only queued in oDL, and nothing runs until the caller executes
		' the list. TRUNCATE empties the whole local table, so rows that did not come from cSQL do
		' not survive. IDENTITY_INSERT lets the server IDs be written into the identity column,
		' and SQL Server allows it on only one table at a time, so it is switched off again before
		' the next table. The fields in oCampos must follow the column order of cSQL.
		oDL.AddUpdate("TRUNCATE TABLE " & cTablaLocal & ";")
		oDL.AddUpdate("SET IDENTITY_INSERT " & cTablaLocal & " ON;")
		oDL.AddUpdate(oLocal.INSERT_SELECT(cSQL, oCampos))
		oDL.AddUpdate("SET IDENTITY_INSERT " & cTablaLocal & " OFF;")
	End Sub

	Protected Overrides Function ImportarConfig() As Boolean

		' Reads the tablet's PDA row and fills and saves the local configuration from it. The
		' later steps filter by the company, branch, zones and flags saved here, so this step has
		' to run before them.
		oGauge.InformacionDetallada = "Leyendo configuración de PDA"

		Dim oDL As New cDataList
		Dim oPDAs As New PDAs_NET_List
		With oPDAs.SQL
			.SELEC(.ALL,
				   .Series.Clave,
				   .AreasVenta.ID_Delegacion,
				   .AreasVenta.ColumnasExtra,
				   .AreasVenta.Delegaciones.ID_Empresa,
				   .AreasVenta.Delegaciones.Empresas.RegFiscal)
			' The tablet identifier is compared with its dashes removed. For example, "AB-12-CD"
			' looks for the Clave "AB12CD".
			.WHERE(.Clave.IGUAL(xAppVars.cIdentificadorTablet.Replace("-", "")))
		End With
		' A failed query returns False without a message. An empty result is handled below with
		' its own message.
		If Not oPDAs.Execute Then Return False

		If oPDAs.Count = 0 Then
			oApoyo.ShowMessage("No se ha encontrado la ficha del PDA", FrmMessage.eTipoMensaje.Error)
			Return False
		End If
		' Only the first matching row is used if several share the Clave.
		Dim oPDA As PDAs_NET_Row = oPDAs(0)

		' Flags_Importacion is a bit set. When the Articulos bit is clear, the whole import stops
		' here.
		If (oPDA.Flags_Importacion And cEnums.eFlags_Importacion.Articulos) = 0 Then
			oApoyo.ShowMessage("La importación de artículos no está activada para este tablet. Asegurese de activarla en el programa.", FrmMessage.eTipoMensaje.Error)
			Return False
		End If
		' All four IDs are needed later: the series for document numbers, the warehouse for stock,
		' the area for company and branch, and the user. A zero in any of them stops the import.
		If oPDA.ID_Serie = 0 OrElse oPDA.ID_AreaVenta = 0 OrElse oPDA.ID_Almacen = 0 OrElse oPDA.ID_Usuario = 0 Then
			oApoyo.ShowMessage("Falta la serie, el área de venta, el almacén o el usuario de esta tablet." & vbNewLine &
							   "Tiene que entrar en el programa de gestión para configurar el programa: Ficha de PDA's", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		' ***** NÚMEROS DE DOCUMENTO: the same rule as the VB6 version, per type *****
		Dim aTipos() As cEnums.eDocCli_Tipo = {cEnums.eDocCli_Tipo.Factura, cEnums.eDocCli_Tipo.Albaran, cEnums.eDocCli_Tipo.Pedido}
		' Each document type queues two queries: the highest number of this year in the tablet's
		' series on the server, and the highest local number of this year among documents with no
		' supplier. The type is part of each result key, so every type keeps its own pair.
		For Each nTipo As cEnums.eDocCli_Tipo In aTipos
			With New DocCli_NET_SQL
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(nTipo),
					   .Fecha.YEAR.IGUAL(Today.Year),
					   .ID_Serie.IGUAL(oPDA.ID_Serie))
				' AddSelectObject only queues the query. All six maxima and the setting below are
				' read in the single Execute that follows.
				oDL.AddSelectObject("Servidor" & nTipo, .ReturnMe)
			End With
			With New DocsSQL
				.SELEC(.Numero.MAX)
				.WHERE(.Tipo.IGUAL(nTipo),
					   .Fecha.YEAR.IGUAL(Today.Year),
					   .ID_Proveedor.ISEMPTY)
				oDL.AddSelectObject("Local" & nTipo, .ReturnMe)
			End With
		Next

		With New XSettings_NET_SQL
			' Familia 1, Opcion 51: the name of the auxiliary units.
			.SELEC(.Valor)
			.WHERE(.Familia.IGUAL(1), .Opcion.IGUAL(51))
			oDL.AddSelectObject("NombreUdsAux", .ReturnMe)
		End With

		' Any failure of the batched reads stops the step before the configuration is touched.
		If Not oDL.Execute() Then Return False

		Dim dicNumeros As New Dictionary(Of cEnums.eDocCli_Tipo, Integer)
		' The next number continues the local sequence, and the server is used only when the
		' tablet has none for this year. For example, local 0 and server 41 give 42. Local 7 gives
		' 8, whatever the server has.
		For Each nTipo As cEnums.eDocCli_Tipo In aTipos
			' A local maximum of 0 means no document of this type on the tablet this year.
			dicNumeros(nTipo) = If(oDL.GetInt32("Local" & nTipo) = 0, oDL.GetInt32("Servidor" & nTipo), oDL.GetInt32("Local" & nTipo)) + 1
		Next

		oGauge.InformacionDetallada = "Grabando configuración."

		With oConfig.rvConfig
			.ID_Serie = oPDA.ID_Serie
			.ClaveSerie = oPDA.Series.Clave
			.ID_Almacen = oPDA.ID_Almacen
			' When the alternative-post option bit is set, ID_PuestoAlternativo replaces the
			' normal post.
			.ID_Puesto = If((oPDA.Flags_Opciones And cEnums.eFlags_Opciones.UsarPuestoAlternativo) <> 0, oPDA.ID_PuestoAlternativo, oPDA.ID_Puesto)
			.ID_Usuario = oPDA.ID_Usuario
			.ID_AreaVenta = oPDA.ID_AreaVenta
			.ID_Delegacion = oPDA.AreasVenta.ID_Delegacion
			.ID_Empresa = oPDA.AreasVenta.Delegaciones.ID_Empresa
			.ID_Agente1 = oPDA.ID_Agente1
			.ID_Agente2 = oPDA.ID_Agente2
			.IP_Publica = oPDA.DireccionIP
			.ZonasClientes = oPDA.Zonas
			' An empty setting falls back to the fixed label, so the screens never show a blank
			' caption.
			.NombreUdsAux = If(oDL.GetStr("NombreUdsAux") = "", "Uds. Aux.", oDL.GetStr("NombreUdsAux"))
			.NumFacturaSiguiente = dicNumeros(cEnums.eDocCli_Tipo.Factura)
			.NumAlbaranSiguiente = dicNumeros(cEnums.eDocCli_Tipo.Albaran)
			.NumPedidoSiguiente = dicNumeros(cEnums.eDocCli_Tipo.Pedido)
			' YearNumber records the year the three counters were computed for, since both maxima
			' were filtered by Today.Year.
			.YearNumber = Date.Today.Year
			' An unset regime of the company falls back to the general one (IVA).
			.RegFiscalEmpresa = If(oPDA.AreasVenta.Delegaciones.Empresas.RegFiscal = 0, cEnums.eRegFiscal.IVA, oPDA.AreasVenta.Delegaciones.Empresas.RegFiscal)
			.Flags_Importacion = oPDA.Flags_Importacion
			.Flags_Opciones = oPDA.Flags_Opciones
			.Flags_Procesos = oPDA.Flags_Procesos
			.RutaDocVisitas = oPDA.RutaExportacion
			' The euro discount per unit column follows the sales area.
			If (oPDA.AreasVenta.ColumnasExtra And cEnums.eAreasVenta_ColumnasExtra.DtoEurosXUd) <> 0 Then
				' Or sets only this bit, and And Not clears only this bit, so the other bits of
				' Opciones_Perfil keep their values.
				.Opciones_Perfil = .Opciones_Perfil Or cEnums.eOpciones_Perfil.VerColumnaDtoEurosXUd
			Else
				.Opciones_Perfil = .Opciones_Perfil And Not cEnums.eOpciones_Perfil.VerColumnaDtoEurosXUd
			End If
		End With

		' An empty path is accepted. An unreachable one only produces a warning, and the import
		' goes on.
		If oConfig.rvConfig.RutaDocVisitas <> "" AndAlso Not System.IO.Directory.Exists(oConfig.rvConfig.RutaDocVisitas) Then
			oApoyo.ShowMessage($"La ruta para la exportación de documentos de visitas no está accesible.{vbNewLine}{oConfig.rvConfig.RutaDocVisitas}", FrmMessage.eTipoMensaje.Warning)
		End If

		' Everything above is assigned before saving, so the saved configuration has the values
		' the later steps read.
		oConfig.Save(True)

		' The synchronisation is recorded on the server, inside the import transaction.
		With New PDAs_Sincronizaciones_NET_SQL
			' ExecuteUpdate runs this insert at once rather than queuing it, so the record is
			' written even if a later step fails and returns False here.
			.INSERT(.ID_PDA.SET_VALUE(oPDA.evnevioID),
					.Tipo.SET_VALUE(cEnums.ePDAs_Sincronizacion_Tipo.ServidorToTablet),
					.Fecha.SET_VALUE(Date.Now))
			.ExecuteUpdate()
		End With

		Return True

	End Function

	Protected Overrides Sub ImportarAutores()

		' Authors are refreshed only for the tablet's articles changed or added after
		' dFechaActualizacion. The authors of other articles stay as they are.
		oGauge.InformacionDetallada = "Leyendo autores"

		Dim cSQLArticulos As String
		With New Articulos_NET_SQL
			.SELEC(.verialID)
			FiltrarArticulos(.ReturnMe, .ReturnMe)
			.WHERE_OR(.FechaModificacion.MAYOR(dFechaActualizacion), .FechaAlta.MAYOR(dFechaActualizacion))
			' The query is kept as SQL text and embedded twice below as a subquery, so the
			' deletion and the copy cover the same set of articles.
			cSQLArticulos = .GetSQL
		End With

		Dim oDL As New cDataList
		With New AutoresSQL
			' The authors of the changed articles are deleted and copied again.
			.DELETE(.ID_ArticuloOrigen.EN_SQL(cSQLArticulos))
			oDL.AddUpdate(.ReturnMe)
		End With

		Dim cSQL As String
		With New Autores_NET_SQL
			.SELEC(.ID_Articulo, .Tipo, .Nombre, .Apellidos)
			.WHERE(.ID_Articulo.EN_SQL(cSQLArticulos))
			cSQL = .GetSQL
		End With
		With New AutoresSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, .ID_ArticuloOrigen, .Tipo, .Nombre, .Apellidos))
		End With

		' The deletion is queued before the insert, so the copied authors do not pile up on the
		' old ones. A failure throws an exception instead of returning False.
		If Not oDL.Execute() Then Throw New Exception("Error al importar los autores")

	End Sub

	Protected Overrides Function ImportarArticulos() As Boolean

		' Copies new and changed articles of the tablet into the local Articulos table, removes
		' local articles that are no longer listed and not used, and then refreshes the stock of
		' every listed article.
		oGauge.InformacionDetallada = "Cargando artículos"

		Dim oDL As New cDataList
		Dim oArts As New Articulos_NET_List
		With oArts.SQL
			' The main query joins each server article to its local copy through ArticulosLocal.
			' The delegation cost, price and supplier come with it and replace the article's own
			' values below.
			.SELEC(.ALL,
				   .CosteDelegacion,
				   .PrecioDelegacion,
				   .ID_ProveedorDelegacion,
				   .ArticulosLocal.evnevioID)
			FiltrarArticulos(.ReturnMe, .ReturnMe)
			' Only articles changed since their local copy, or new ones.
			.WHERE_OR(.FechaModificacion.MAYOR(.ArticulosLocal.FechaModificacion),
					  .ArticulosLocal.evnevioID.ISNULL(0).IGUAL(0))
			oDL.AddSelect(oArts)
		End With

		Dim cSQLIDs As String
		With New Articulos_NET_SQL
			.SELEC(.verialID)
			FiltrarArticulos(.ReturnMe, .ReturnMe)
			' The SQL text of the full list is taken before the builder is started again with
			' SELEC for the lot query.
			cSQLIDs = .GetSQL
			oDL.AddSelectList("ID", cSQLIDs)
			' The articles with lots or expiry dates get their stock by lot.
			.SELEC(.verialID)
			FiltrarArticulos(.ReturnMe, .ReturnMe)
			' The lot query repeats the same article filter and adds only the profile condition,
			' so its IDs are a subset of "ID".
			.WHERE_OR(.Perfiles.GestionLotes.ISNOTEMPTY, .Perfiles.GestionCaducidad.ISNOTEMPTY)
			oDL.AddSelectList("IDLoteCaducidad", .ReturnMe)
		End With

		If Not oDL.Execute() Then Return False
		Dim lLstID As IList(Of Integer) = oDL.GetLstInt32("ID")
		Dim lLstIDLoteCaducidad As IList(Of Integer) = oDL.GetLstInt32("IDLoteCaducidad")
		' Clear discards the read queries, so the same list can now collect the writes.
		oDL.Clear()

		' Local articles no longer on the tablet's list go, unless a local document line uses them.
		Dim cSQLUsados As String
		With New DocsXSQL
			.SELECT_DISTINCT(.ID_Articulo)
			cSQLUsados = .GetSQL
		End With
		With New ArticulosSQL
			' A local article is deleted only when both conditions hold: its ID appears in no
			' local document line, and its ID_Origen is not in the tablet's list. Articles used in
			' documents therefore stay even when they were taken off the tablet.
			.DELETE(.evnevioID.NO_EN_SQL(cSQLUsados), .ID_Origen.NO_EN_SQL(cSQLIDs))
			oDL.AddUpdate(.ReturnMe)
		End With

		' Returning here leaves the queued delete unrun, so no local article is removed when the
		' tablet has no articles at all.
		If lLstID.Count = 0 Then
			oApoyo.ShowMessage("No ha definido artículos para utilizar en este PDA." & vbNewLine &
							   "Por favor, configure adecuadamente el programa.", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		oGauge.InformacionDetallada = "Actualizando artículos locales"

		' Each new or changed article builds one statement. The value list is the same for an
		' insert and an update, and only the branch below decides which it becomes. ID_Familia
		' receives the profile ID, because profiles are copied into Familias.
		For Each oArt As Articulos_NET_Row In oArts
			With New ArticulosSQL
				.UPDATE(.ID_Origen.SET_VALUE(oArt.verialID),
						.Activo.SET_VALUE(oArt.Activo),
						.Opciones.SET_VALUE(oArt.Opciones),
						.TipoFicha.SET_VALUE(oArt.TipoFicha),
						.ID_Familia.SET_VALUE(oArt.ID_Perfil),
						.ID_GrupoImpuesto.SET_VALUE(oArt.ID_Impuesto),
						.ID_Categoria1.SET_VALUE(oArt.ID_Categoria),
						.ID_CriterioTarifa.SET_VALUE(oArt.ID_CriterioTarifa),
						.ID_CuentaEspecial.SET_VALUE(oArt.ID_CuentaEspecial),
						.Paginas.SET_VALUE(oArt.Paginas),
						.Volumenes.SET_VALUE(oArt.Volumenes),
						.ID_Coleccion.SET_VALUE(oArt.ID_Coleccion),
						.ID_ProveedorOrigen.SET_VALUE(oArt.ID_ProveedorDelegacion),
						.ID_FabricanteOrigen.SET_VALUE(oArt.ID_Fabricante),
						.ID_ArticuloEnvase.SET_VALUE(oArt.ID_ArticuloEnvase),
						.VenderUdsAux.SET_VALUE(oArt.VenderUdsAux),
						.RelacionUdsAux.SET_VALUE(oArt.RelacionUdsAux),
						.FechaAlta.SET_VALUE(oArt.FechaAlta),
						.FechaModificacion.SET_VALUE(oArt.FechaModificacion),
						.FechaEdicion.SET_VALUE(oArt.FechaEdicion),
						.Barras.SET_VALUE(oArt.Barras),
						.Nombre.SET_VALUE(oArt.Nombre),
						.NombreCorto.SET_VALUE(oArt.NombreCorto),
						.Aux1.SET_VALUE(oArt.Aux1),
						.Aux2.SET_VALUE(oArt.Aux2),
						.Aux3.SET_VALUE(oArt.Aux3),
						.Aux4.SET_VALUE(oArt.Aux4),
						.Aux5.SET_VALUE(oArt.Aux5),
						.Aux6.SET_VALUE(oArt.Aux6),
						.Edicion.SET_VALUE(oArt.Edicion),
						.NumeroVolumen.SET_VALUE(oArt.NumeroVolumen),
						.NumeroColeccion.SET_VALUE(oArt.NumeroColeccion),
						.DatosMedio.SET_VALUE(oArt.DatosMedio),
						.Coste.SET_VALUE(oArt.CosteDelegacion),
						.Precio.SET_VALUE(oArt.PrecioDelegacion),
						.Descripcion.SET_VALUE(oArt.Descripcion))
				' An empty evnevioID from the join means there is no local row, so the value list
				' becomes an INSERT. Otherwise it updates the row whose ID_Origen is this server
				' article.
				If Empty.IsEmpty(oArt.ArticulosLocal.evnevioID) Then
					.INSERT()
				Else
					.WHERE(.ID_Origen.IGUAL(oArt.verialID))
				End If
				oDL.AddUpdate(.ReturnMe)
			End With
		Next

		' All updates, inserts and the earlier delete run together in this Execute.
		If Not oDL.Execute() Then
			oApoyo.ShowMessage("No se pudo realizar la actualización de los datos de los artículos", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		If oArticulos Is Nothing Then oArticulos = New cArticulos

		oGauge.InformacionDetallada = "Actualizando datos de stock"
		' Stock is refreshed for every article on the tablet's list, not only the changed ones.
		' The lot and expiry subset is passed apart, and the stock update decides the result of
		' the step.
		With New cStock(False)
			Return .ActualizarStock(lLstID.ToArray, lLstIDLoteCaducidad.ToArray)
		End With

	End Function

	Protected Overrides Function ImportarArtEANAlternativos() As Boolean

		' As in the VB6 version: nothing unless alternative or supplier codes are imported; the
		' supplier codes come whenever this runs, the article codes only with their own flag.
		Dim lCodigosArticulo As Boolean = (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.EAN_Alternativos) <> 0
		' With neither flag set, the step returns True and leaves the local codes untouched. With
		' either flag set, the table is emptied and rebuilt below.
		If Not lCodigosArticulo AndAlso (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.ArticulosAlternativosProv) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando códigos alternativos"

		Dim cSQLArticulos As String
		With New Articulos_NET_SQL
			.SELEC(.verialID)
			FiltrarArticulos(.ReturnMe, .ReturnMe)
			' This is the full article list of the tablet, not only the changed articles, because
			' the local table is truncated and fully rebuilt.
			cSQLArticulos = .GetSQL
		End With

		Dim oDL As New cDataList
		With New ArtEANAlternativosSQL
			.TRUNCATE()
			oDL.AddUpdate(.ReturnMe)
		End With
		' Article codes are the physical codes; supplier codes go with their supplier.
		Dim cSQL As String
		If lCodigosArticulo Then
			With New ArtCodigos_NET_SQL
				.SELEC(.ID_Articulo, .Tipo, .Codigo)
				' Article codes fill CodigoFisico. Supplier codes below fill ID_ProveedorOrigen
				' and CodigoProveedor instead, because each INSERT_SELECT maps its own column
				' list.
				.WHERE(.ID_Articulo.EN_SQL(cSQLArticulos), .Tipo.IGUAL(cEnums.eArtCodigos_Tipo.Articulo))
				cSQL = .GetSQL
			End With
			With New ArtEANAlternativosSQL
				oDL.AddUpdate(.INSERT_SELECT(cSQL, .ID_ArticuloOrigen, .Tipo, .CodigoFisico))
			End With
		End If
		With New ArtCodigos_NET_SQL
			.SELEC(.ID_Articulo, .Tipo, .ID_Proveedor, .Codigo)
			.WHERE(.ID_Articulo.EN_SQL(cSQLArticulos), .Tipo.IGUAL(cEnums.eArtCodigos_Tipo.Proveedor))
			cSQL = .GetSQL
		End With
		With New ArtEANAlternativosSQL
			oDL.AddUpdate(.INSERT_SELECT(cSQL, .ID_ArticuloOrigen, .Tipo, .ID_ProveedorOrigen, .CodigoProveedor))
		End With
		' The truncate and the inserts run in the order they were queued.
		Return oDL.Execute()

	End Function

	Protected Overrides Sub ImportarImagenes()

		' Copies article images in pages. It first deletes the local images that are stale or
		' about to be replaced, then inserts each image and stores its bytes.
		oGauge.InformacionDetallada = "Cargando imágenes"

		' The article images of the tablet's articles; only those changed since the watermark
		' unless every image is to be imported again.
		Dim oIDs As New AppBlobs_NET_SQL
		With oIDs
			.SELEC(.evnevioID)
			' The article filter is applied to the joined Articulos table, so only images of the
			' tablet's articles are listed. The order by ID keeps the paging below stable.
			FiltrarArticulos(.ReturnMe, .Articulos)
			If Not xAppVars.lForzarImportAllImages Then .WHERE(.FechaModificacion.MAYOR(dFechaActualizacion))
			.ORDER_BY(.evnevioID)
		End With

		Dim cSQLTodas As String
		With New AppBlobs_NET_SQL
			.SELEC(.evnevioID)
			FiltrarArticulos(.ReturnMe, .Articulos)
			' cSQLTodas lists every image of the tablet's articles, whatever its date. It is used
			' to find local images whose server image no longer exists.
			cSQLTodas = .GetSQL
		End With

		Dim oDL As New cDataList
		oDL.AddSelectList("ID", oIDs)
		' The local articles are read once, and each image is then matched to its local article
		' through ID_Origen.
		Dim oArtsLocal As New ArticulosList
		With oArtsLocal.SQL
			.SELEC(.evnevioID, .ID_Origen)
		End With
		oDL.AddSelect(oArtsLocal)
		If Not oDL.Execute() Then Throw New Exception("Error al leer las imágenes")
		Dim oLst As IList(Of Integer) = oDL.GetLstInt32("ID")

		With New AppBlobsSQL
			' Local article images whose server image is gone, or is about to be copied again.
			.DELETE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.Articulos),
					.O(.ID_BlobOrigen.NO_EN_SQL(cSQLTodas), .ID_BlobOrigen.EN(oLst, 1)))
			' This delete runs immediately, before any image is inserted.
			.ExecuteUpdate()
		End With

		Dim nContador As Integer
		' The ID list is walked in pages of nPaginaImagenes. For example, 120 IDs give pages
		' starting at 0, 50 and 100, holding 50, 50 and 20 images, so only one page of blobs is in
		' memory at a time.
		For nInicio As Integer = 0 To oLst.Count - 1 Step nPaginaImagenes
			Dim oPagina As New AppBlobs_NET_List
			With oPagina.SQL
				.SELEC(.ALL)
				.WHERE(.evnevioID.EN(oLst.Skip(nInicio).Take(nPaginaImagenes).ToList, 1))
			End With
			If Not oPagina.Execute() Then Throw New Exception("Error al leer las imágenes")

			For Each oImg As AppBlobs_NET_Row In oPagina
				nContador += 1
				' The gauge is refreshed on every tenth image to limit screen updates. Skipped
				' images are counted too.
				If nContador Mod 10 = 0 Then oGauge.InformacionDetallada = $"Guardando imágenes ( {nContador} / {oLst.Count} )"

				Dim oArtLocal As ArticulosRow = oArtsLocal.SelectRow(Function(r) r.ID_Origen = oImg.ID_Origen)
				' An image whose article has no local copy, or that has no bytes, is skipped with
				' no error.
				If oArtLocal Is Nothing OrElse oImg.Recurso Is Nothing Then Continue For

				Dim oBlob As New AppBlobsSQL
				With oBlob
					' INSERT_EXECUTE writes the row at once and returns its new ID. That ID is
					' needed to store the bytes into the same row.
					Dim nID_Blob As Integer = .INSERT_EXECUTE(.TipoOrigen.SET_VALUE(cEnums.eAppBlobs_TipoOrigen_O.Articulos),
															  .TipoRecurso.SET_VALUE(cEnums.eAppBlobs_TipoRecurso.JPEG),
															  .ID_Origen.SET_VALUE(oArtLocal.evnevioID),
															  .FechaModificacion.SET_VALUE(oImg.FechaModificacion),
															  .Orden.SET_VALUE(oImg.Orden),
															  .Nombre.SET_VALUE(oImg.Nombre),
															  .DescripcionAmplia.SET_VALUE(oImg.DescripcionAmplia),
															  .ID_BlobOrigen.SET_VALUE(oImg.evnevioID))
					GuardarImagen(oBlob, nID_Blob, oImg.Recurso)
				End With
			Next
		Next

	End Sub

	''' <summary>
	''' Stores an image as the server has it when the tablet keeps images whole; otherwise one
	''' larger than 300 px is reduced to 300 px on its longer side, as the VB6 import does.
	''' </summary>
	Private Shared Sub GuardarImagen(oBlob As AppBlobsSQL, nID_Blob As Integer, aImagen As Byte())
		' The flag is a bit of the saved import flags. When it is set, the bytes are stored
		' unchanged. Otherwise GuardarImagenReducida handles them.
		If (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.NoReducirImagenesArticulos) <> 0 Then
			oBlob.Recurso.STORE_BYTES(aImagen, nID_Blob)
			Exit Sub
		End If
		GuardarImagenReducida(oBlob, nID_Blob, aImagen)
	End Sub

	Protected Overrides Function ImportarClientes() As Boolean

		' With the clients flag off, the step returns True at once, so the tariff tables further
		' down are not refreshed either.
		If (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.Clientes) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando clientes"

		Dim oDL As New cDataList
		Dim oClientes As New Clientes_NET_List
		With oClientes.SQL
			' The company is set on the builder before SELEC, so the ClientesX columns are joined
			' for the tablet's company.
			.ID_EmpresaActualClientesX = oConfig.rvConfig.ID_Empresa
			.SELEC(.ALL,
				   .ClientesX.ID_ComoPago,
				   .ClientesX.ID_Tarifa,
				   .ClientesX.ID_TarifaExcepciones,
				   .ClientesX.ID_Agente1,
				   .ClientesX.ID_Agente2,
				   .ClientesX.ID_Agente3,
				   .ClientesX.DtoLinea,
				   .ClientesX.DtoPPago,
				   .ClientesX.DtoEnvases,
				   .Ubicaciones.Nombre,
				   .ClientesLocal.evnevioID)
			FiltrarClientes(.ReturnMe)
			' This matches the same "changed or not yet local" test used for articles: a newer
			' server date, or no local row at all.
			.WHERE_OR(.FechaModificacion.MAYOR(.ClientesLocal.FechaModificacion),
					  .ClientesLocal.evnevioID.ISNULL(0).IGUAL(0))
			oDL.AddSelect(oClientes)
		End With

		Dim cSQLIDs As String
		With New Clientes_NET_SQL
			.SELEC(.evnevioID)
			FiltrarClientes(.ReturnMe)
			' cSQLIDs holds the full client list of the tablet, used only as a subquery for the
			' deletion.
			cSQLIDs = .GetSQL
		End With
		If Not oDL.Execute() Then Throw New Exception("Error al leer los clientes")
		oDL.Clear()

		' Clients from the server no longer given to the tablet go, unless a local document uses them.
		Dim cSQLUsados As String
		With New DocsSQL
			.SELECT_DISTINCT(.ID_Cliente)
			cSQLUsados = .GetSQL
		End With
		With New ClientesSQL
			' Three conditions must all hold: the client came from the server (non-empty
			' ID_Origen), it is off the tablet's list, and no local document refers to it. Clients
			' created on the tablet have no ID_Origen and are never deleted here.
			.DELETE(.ID_Origen.ISNOTEMPTY, .ID_Origen.NO_EN_SQL(cSQLIDs), .evnevioID.NO_EN_SQL(cSQLUsados))
			oDL.AddUpdate(.ReturnMe)
		End With

		Dim nContador As Integer
		For Each oCli As Clientes_NET_Row In oClientes
			nContador += 1
			If nContador Mod 100 = 0 Then oGauge.InformacionDetallada = $"Preparando clientes locales ( {nContador} / {oClientes.Count} )"

			' Empty surnames are trimmed away. For example, "X" and "" give "X", not "X ".
			Dim cApellidos As String = String.Concat(oCli.Apellido1, " ", oCli.Apellido2).Trim
			' The locality name of the server's Ubicaciones record takes priority, and
			' LocalidadAux is used only when that name is empty.
			Dim cLocalidad As String = If(oCli.Ubicaciones.Nombre <> "", oCli.Ubicaciones.Nombre, oCli.LocalidadAux)
			' Without a fiscal label on the server, it is the fiscal name, the address and the locality.
			Dim cEtiquetaFiscal As String = oCli.EtiquetaFiscal
			If cEtiquetaFiscal = "" Then
				' The parts are joined with a carriage return, and the Where drops empty parts.
				' For example, a client with no address gives two lines, the name and then "postal
				' code locality", with no blank line between them.
				cEtiquetaFiscal = String.Join(vbCr, {If(oCli.NombreFiscal <> "", oCli.NombreFiscal, String.Concat(oCli.Nombre, " ", cApellidos).Trim),
													 oCli.Direccion, String.Concat(oCli.CPostal, " ", cLocalidad).Trim}.Where(Function(c) c <> ""))
			End If

			With New ClientesSQL
				.UPDATE(.ID_Origen.SET_VALUE(oCli.evnevioID),
						.Activo.SET_VALUE(oCli.Activo),
						.RegFiscal.SET_VALUE(oCli.RegFiscal),
						.ID_Empresa.SET_VALUE(oConfig.rvConfig.ID_Empresa),
						.ID_Tarifa.SET_VALUE(oCli.ClientesX.ID_Tarifa),
						.ID_TarifaExcepciones.SET_VALUE(oCli.ClientesX.ID_TarifaExcepciones),
						.ID_ComoPago.SET_VALUE(oCli.ClientesX.ID_ComoPago),
						.ID_Agente1.SET_VALUE(oCli.ClientesX.ID_Agente1),
						.ID_Agente2.SET_VALUE(oCli.ClientesX.ID_Agente2),
						.ID_Agente3.SET_VALUE(oCli.ClientesX.ID_Agente3),
						.DtoLinea.SET_VALUE(oCli.ClientesX.DtoLinea),
						.DtoPPago.SET_VALUE(oCli.ClientesX.DtoPPago),
						.DtoEnvases.SET_VALUE(oCli.ClientesX.DtoEnvases),
						.ID_Zona.SET_VALUE(oCli.ID_Zona),
						.OrdenZona.SET_VALUE(oCli.OrdenZona),
						.Riesgo.SET_VALUE(oCli.Riesgo),
						.NumDocsRiesgo.SET_VALUE(oCli.NumDocsRiesgo),
						.FechaAlta.SET_VALUE(oCli.FechaAlta),
						.FechaModificacion.SET_VALUE(oCli.FechaModificacion),
						.FechaUltimaVisita.SET_VALUE(oCli.FechaUltimaVisita),
						.ComentarioVisita.SET_VALUE(oCli.ComentarioVisita),
						.ID_Pais.SET_VALUE(oCli.ID_Pais),
						.ID_Provincia.SET_VALUE(oCli.ID_Provincia),
						.ID_Ubicacion.SET_VALUE(oCli.ID_Ubicacion),
						.Nombre.SET_VALUE(oCli.Nombre),
						.Apellidos.SET_VALUE(cApellidos),
						.NombreFiscal.SET_VALUE(oCli.NombreFiscal),
						.NIF.SET_VALUE(oCli.NIF),
						.CPostal.SET_VALUE(oCli.CPostal),
						.Direccion.SET_VALUE(oCli.Direccion),
						.Localidad.SET_VALUE(cLocalidad),
						.Telefono1.SET_VALUE(oCli.Telefono1),
						.Telefono2.SET_VALUE(oCli.Telefono2),
						.Movil.SET_VALUE(oCli.Movil),
						.Fax.SET_VALUE(oCli.Fax),
						.EtiquetaFiscal.SET_VALUE(cEtiquetaFiscal),
						.DiasSemana.SET_VALUE(oCli.DiasSemana),
						.Opciones.SET_VALUE(oCli.Opciones))
				' An empty local ID from the join means a new local client. Otherwise the existing
				' row is matched by ID_Origen.
				If Empty.IsEmpty(oCli.ClientesLocal.evnevioID) Then
					.INSERT()
				Else
					.WHERE(.ID_Origen.IGUAL(oCli.evnevioID))
				End If
				oDL.AddUpdate(.ReturnMe)
			End With
		Next

		oGauge.InformacionDetallada = "Actualizando clientes locales"
		' The deletion and all upserts run here. The client count below only sees the result after
		' they have run.
		If Not oDL.Execute() Then Return False
		oDL.Clear()

		' ContarLocales runs the count immediately. Zero local clients after the update stops the
		' import with an error.
		If ContarLocales(New ClientesSQL) = 0 Then
			oApoyo.ShowMessage("No ha definido clientes para utilizar en este PDA." & vbNewLine &
							   "Por favor, configure adecuadamente el programa.", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		' ***** TARIFAS: the article tariffs of the company (local Grupos "TARIFAS") and their rows *****
		oGauge.InformacionDetallada = "Actualizando tarifas"

		Dim cSQL As String
		Dim cSQLTarifas As String
		With New TarifasArticulos_NET_SQL
			' ADD_STR adds the constant column "TARIFAS", which fills Clave. The tariff name fills
			' Valor, because ReemplazarTabla maps the columns by position.
			.SELEC(.verialID, .Activo, .FechaAlta, .FechaModificacion, .ADD_STR("Clave", "TARIFAS"), .Nombre, .ID_TarifaPrecioBase, .Opciones)
			.WHERE(.Activo.ISEMPTY)
			.WHERE_OR(.ID_Empresa.ISEMPTY, .ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
			cSQL = .GetSQL
			' The same builder is started again to get only the IDs of the same active tariffs,
			' for the subquery of Tarifas.
			.SELEC(.verialID)
			.WHERE(.Activo.ISEMPTY)
			.WHERE_OR(.ID_Empresa.ISEMPTY, .ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
			cSQLTarifas = .GetSQL
		End With
		With New GruposSQL
			' The whole local Grupos table is truncated, so after this it holds only the rows
			' copied here.
			ReemplazarTabla(oDL, "Grupos", cSQL, .ReturnMe, .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Clave, .Valor, .ID_TarifaPrecioBase, .OpcionesTarifasArticulos)
		End With

		With New Tarifas_NET_SQL
			.SELEC(.verialID, .ID_Categoria, .ID_CriterioTarifa, .ID_TarifaArticulos, .Como, .Valor, .DtoAdicional, .DtoEurosXUd,
				   .FechaInicial, .FechaFinal, .UdsMin, .ID_Articulo, .ID_Fabricante)
			.WHERE(.ID_TarifaArticulos.EN_SQL(cSQLTarifas))
			cSQL = .GetSQL
		End With
		With New TarifasSQL
			' ID_TarifaArticulos is stored in ID_GrupoClientes, which links each tariff row to its
			' Grupos row, whose ID is the server ID.
			ReemplazarTabla(oDL, "Tarifas", cSQL, .ReturnMe, .evnevioID, .ID_Categoria, .ID_CriterioTarifa, .ID_GrupoClientes, .Como, .Valor, .DtoAdicional, .DtoEurosXUd,
							.FechaInicial, .FechaFinal, .UdsMin, .ID_ArticuloOrigen, .ID_FabricanteOrigen)
		End With

		' All four statements of each of the two replacements run in this single Execute.
		Return oDL.Execute()

	End Function

	''' <summary>
	''' The clients of the tablet: active, with their data in the tablet's company (ClientesX)
	''' and, when the tablet has zones, of one of them.
	''' </summary>
	Private Sub FiltrarClientes(oCli As Clientes_NET_SQL)
		With oCli
			' The company is set again here because FiltrarClientes also runs on builders that did
			' not set it. The filter then requires a ClientesX row for that company.
			.ID_EmpresaActualClientesX = oConfig.rvConfig.ID_Empresa
			.WHERE(.Activo.ISEMPTY, .ClientesX.ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
			' Non-numeric pieces of ZonasClientes are ignored. For example, "3,,7" gives zones 3
			' and 7. An empty value gives no zones and so no zone filter.
			Dim lstZonas As List(Of Integer) = (From c In oConfig.rvConfig.ZonasClientes.Split(","c) Where IsNumeric(c) Select CInt(c)).ToList
			If lstZonas.Count > 0 Then .WHERE(.ID_Zona.EN(lstZonas, 1))
		End With
	End Sub

	Private Shared Function ContarLocales(oLocal As cDatosSQL) As Integer
		With oLocal
			' The builder passed in is reused for a count, and oADO runs it at once, outside any
			' cDataList.
			.SELEC(.COUNT)
			Return oADO.ReturnSQLInt(.GetSQL)
		End With
	End Function

	Protected Overrides Function ImportarProveedores() As Boolean

		' Only active suppliers that are new or changed are written. No local supplier is deleted
		' in this step.
		If (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.Proveedores) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando proveedores"

		Dim oProvs As New Proveedores_NET_List
		With oProvs.SQL
			' The company set here selects which ProveedoresX row supplies the payment method and
			' discounts.
			.ID_EmpresaActualProveedoresX = oConfig.rvConfig.ID_Empresa
			.SELEC(.ALL,
				   .ProveedoresX.ID_ComoPago,
				   .ProveedoresX.DtoLinea,
				   .ProveedoresX.DtoPPago,
				   .Ubicaciones.Nombre,
				   .ProveedoresLocal.evnevioID)
			.WHERE(.Activo.ISEMPTY)
			.WHERE_OR(.FechaModificacion.MAYOR(.ProveedoresLocal.FechaModificacion),
					  .ProveedoresLocal.evnevioID.ISNULL(0).IGUAL(0))
		End With
		If Not oProvs.Execute() Then Return False

		oGauge.InformacionDetallada = "Actualizando proveedores locales"

		Dim oDL As New cDataList
		For Each oProv As Proveedores_NET_Row In oProvs
			With New ProveedoresSQL
				.UPDATE(.Activo.SET_VALUE(oProv.Activo),
						.ID_Origen.SET_VALUE(oProv.evnevioID),
						.Tipo.SET_VALUE(oProv.Tipo),
						.RegFiscal.SET_VALUE(oProv.RegFiscal),
						.ID_ComoPago.SET_VALUE(oProv.ProveedoresX.ID_ComoPago),
						.FechaAlta.SET_VALUE(oProv.FechaAlta),
						.FechaModificacion.SET_VALUE(oProv.FechaModificacion),
						.ID_Pais.SET_VALUE(oProv.ID_Pais),
						.ID_Provincia.SET_VALUE(oProv.ID_Provincia),
						.Nombre.SET_VALUE(oProv.Nombre),
						.Apellidos.SET_VALUE(String.Concat(oProv.Apellido1, " ", oProv.Apellido2).Trim),
						.NIF.SET_VALUE(oProv.NIF),
						.CPostal.SET_VALUE(oProv.CPostal),
						.Direccion.SET_VALUE(oProv.Direccion),
						.Telefono1.SET_VALUE(oProv.Telefono1),
						.Telefono2.SET_VALUE(oProv.Telefono2),
						.Movil.SET_VALUE(oProv.Movil),
						.Fax.SET_VALUE(oProv.Fax),
						.Localidad.SET_VALUE(If(oProv.Ubicaciones.Nombre <> "", oProv.Ubicaciones.Nombre, oProv.LocalidadAux)),
						.DtoLinea.SET_VALUE(oProv.ProveedoresX.DtoLinea),
						.DtoPPago.SET_VALUE(oProv.ProveedoresX.DtoPPago))
				' An empty local ID from the join means an insert. Otherwise the existing row is
				' updated by ID_Origen.
				If Empty.IsEmpty(oProv.ProveedoresLocal.evnevioID) Then
					.INSERT()
				Else
					.WHERE(.ID_Origen.IGUAL(oProv.evnevioID))
				End If
				oDL.AddUpdate(.ReturnMe)
			End With
		Next

		Return oDL.Execute()

	End Function

	Protected Overrides Sub ImportarFabricantes()

		oGauge.InformacionDetallada = "Cargando fabricantes"

		' The local origin IDs are kept as SQL text. The insert query below then excludes any
		' manufacturer that already has a local row.
		Dim cSQLLocales As String
		With New FabricantesSQL
			.SELEC(.ID_Origen)
			cSQLLocales = .GetSQL
		End With

		Dim oDL As New cDataList
		Dim cSQLCambiados, cSQL As String
		With New Fabricantes_NET_SQL
			' The changed manufacturers are copied again, and those not yet local are added.
			.SELEC(.evnevioID)
			.WHERE(.FechaModificacion.MAYOR(dFechaActualizacion))
			cSQLCambiados = .GetSQL
			.SELEC(.Activo, .evnevioID, .FechaAlta, .FechaModificacion, .Nombre)
			' The exclusion subquery is evaluated when the insert runs, after the queued delete,
			' so changed manufacturers come back with their new data. A changed manufacturer that
			' is now inactive is only deleted.
			.WHERE(.Activo.ISEMPTY, .evnevioID.NO_EN_SQL(cSQLLocales))
			cSQL = .GetSQL
		End With
		With New FabricantesSQL
			.DELETE(.ID_Origen.EN_SQL(cSQLCambiados))
			oDL.AddUpdate(.ReturnMe)
			oDL.AddUpdate(.INSERT_SELECT(cSQL, .Activo, .ID_Origen, .FechaAlta, .FechaModificacion, .Nombre))
		End With

		' A failure throws an exception rather than returning False.
		If Not oDL.Execute() Then Throw New Exception("Error al importar los fabricantes")

	End Sub

	Protected Overrides Sub ImportarTablasEnteras()

		Dim oDL As New cDataList
		Dim cSQL As String

		' Rebuilds each reference table from the server with ReemplazarTabla and runs them all in
		' one Execute at the end.
		oGauge.InformacionDetallada = "Almacenes, árboles, impuestos, métodos de pago, perfiles, zonas..."

		With New Almacenes_NET_SQL
			.SELEC(.evnevioID, .Activo, .Nombre)
			cSQL = .GetSQL
		End With
		With New AlmacenesSQL
			ReemplazarTabla(oDL, "Almacenes", cSQL, .ReturnMe, .evnevioID, .Activo, .Nombre)
		End With

		With New Arboles_NET_SQL
			.SELEC(.evnevioID, .Activo, .Tipo, .Clave, .Nombre, .RutaPadre, .CriterioHijos, .ID_Padre)
			cSQL = .GetSQL
		End With
		With New ArbolesSQL
			ReemplazarTabla(oDL, "Arboles", cSQL, .ReturnMe, .evnevioID, .Activo, .Tipo, .Clave, .Nombre, .RutaPadre, .CriterioHijos, .ID_Padre)
		End With

		' The NET tax tables keep their server layout locally, where CargarImpuestosNET reads them.
		With New Impuestos_NET_SQL
			.SELEC(.evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Nombre, .Bloqueada, .Comentario)
			cSQL = .GetSQL
		End With
		With New Impuestos_NET_SQL
			' The NET builder is pointed at the local table name, so the insert uses the server's
			' column names in the local Impuestos table.
			.cTabla = "Impuestos"
			ReemplazarTabla(oDL, "Impuestos", cSQL, .ReturnMe, .evnevioID, .Activo, .FechaAlta, .FechaModificacion, .Nombre, .Bloqueada, .Comentario)
		End With
		With New ImpuestosX_NET_SQL
			.SELEC(.evnevioID, .ID_Impuesto, .FechaInicial, .IVA, .IVA_REAGP, .RE, .IGIC)
			cSQL = .GetSQL
		End With
		With New ImpuestosX_NET_SQL
			.cTabla = "ImpuestosX"
			ReemplazarTabla(oDL, "ImpuestosX", cSQL, .ReturnMe, .evnevioID, .ID_Impuesto, .FechaInicial, .IVA, .IVA_REAGP, .RE, .IGIC)
		End With

		With New MetodosPago_NET_SQL
			.SELEC(.evnevioID, .Activo, .FechaModificacion, .NombreDoc, .Como)
			.WHERE_OR(.ID_Empresa.ISEMPTY, .ID_Empresa.IGUAL(oConfig.rvConfig.ID_Empresa))
			cSQL = .GetSQL
		End With
		With New MetodosPagoSQL
			ReemplazarTabla(oDL, "MetodosPago", cSQL, .ReturnMe, .evnevioID, .Activo, .FechaModificacion, .NombreDoc, .Como)
		End With

		With New Paises_NET_SQL
			.SELEC(.evnevioID, .Nombre, .ISO2)
			cSQL = .GetSQL
		End With
		With New PaisesSQL
			' The server's ISO2 column is written into the local NombreCorto column.
			ReemplazarTabla(oDL, "Paises", cSQL, .ReturnMe, .evnevioID, .Nombre, .NombreCorto)
		End With

		With New Provincias_NET_SQL
			.SELEC(.evnevioID, .Nombre, .ID_Pais)
			cSQL = .GetSQL
		End With
		With New ProvinciasSQL
			ReemplazarTabla(oDL, "Provincias", cSQL, .ReturnMe, .evnevioID, .Nombre, .ID_Pais)
		End With

		' Only the localities the local clients use.
		Dim cSQLUbicaciones As String
		' Ubicaciones depends on the local clients' localities, so it has to run after the clients
		' have been imported.
		With New ClientesSQL
			.SELECT_DISTINCT(.ID_Ubicacion)
			cSQLUbicaciones = .GetSQL
		End With
		With New Ubicaciones_NET_SQL
			.SELEC(.verialID, .ID_Provincia, .Nombre, .CPostal)
			.WHERE(.verialID.EN_SQL(cSQLUbicaciones))
			cSQL = .GetSQL
		End With
		With New UbicacionesSQL
			ReemplazarTabla(oDL, "Ubicaciones", cSQL, .ReturnMe, .evnevioID, .ID_Provincia, .Nombre, .CPostal)
		End With

		' Zones without a branch and those of the tablet's branch.
		With New Zonas_NET_SQL
			.SELEC(.evnevioID, .Activo, .Nombre)
			' IGUAL_NULL matches zones with no branch. The branch value is the one ImportarConfig
			' saved.
			.WHERE_OR(.ID_Delegacion.IGUAL_NULL, .ID_Delegacion.IGUAL(oConfig.rvConfig.ID_Delegacion))
			cSQL = .GetSQL
		End With
		With New ZonasSQL
			ReemplazarTabla(oDL, "Zonas", cSQL, .ReturnMe, .evnevioID, .Activo, .Nombre)
		End With

		With New Usuarios_NET_G_SQL
			.SELEC(.evnevioID, .Nombre, .Clave)
			.WHERE(.Activo.ISEMPTY)
			cSQL = .GetSQL
		End With
		With New UsuariosSQL
			ReemplazarTabla(oDL, "Usuarios", cSQL, .ReturnMe, .evnevioID, .Nombre, .Clave)
		End With

		' The article profiles are the local families.
		With New Perfiles_NET_SQL
			.SELEC(.evnevioID, .Activo, .Nombre, .DecPrecioCompras, .DecPrecioVentas, .DecUdsCompras, .DecUdsVentas,
				   .GestionStock, .GestionCoste, .GestionBarras, .GestionSerie, .GestionLotes, .GestionPartidas, .GestionCaducidad, .Opciones)
			.WHERE(.Activo.ISEMPTY)
			cSQL = .GetSQL
		End With
		With New FamiliasSQL
			' The columns are mapped by position, and the server profile ID becomes the Familias
			' ID that ImportarArticulos writes into ID_Familia.
			ReemplazarTabla(oDL, "Familias", cSQL, .ReturnMe, .evnevioID, .Activo, .Nombre, .DecPrecioCompras, .DecPrecioVentas, .DecUdsCompras, .DecUdsVentas,
							.GestionStock, .GestionCoste, .GestionBarras, .GestionSerie, .GestionLotes, .GestionPartidas, .GestionCaducidad, .Opciones)
		End With

		' A failure throws an exception, and the already-queued truncates are not run.
		If Not oDL.Execute() Then Throw New Exception("Error al importar las tablas")

	End Sub

	Protected Overrides Function ImportarHstVentas() As Boolean

		' Rebuilds the local sales history from the server lines of the past year.
		If (oConfig.rvConfig.Flags_Importacion And cEnums.eFlags_Importacion.UltimasVentas) = 0 Then Return True

		oGauge.InformacionDetallada = "Cargando documentos"

		Dim cSQLArticulos, cSQLClientes As String
		' The local ID_Origen values limit the history to articles and clients that exist on the
		' tablet.
		With New ArticulosSQL
			.SELEC(.ID_Origen)
			cSQLArticulos = .GetSQL
		End With
		With New ClientesSQL
			.SELEC(.ID_Origen)
			cSQLClientes = .GetSQL
		End With

		' The last year of sale lines of the local articles to the local clients, newest first;
		' at most five per client and article are kept, as in the VB6 version.
		Dim oLineas As New DocCliX_NET_List
		With oLineas.SQL
			.SELEC(.DocCli.ID_Cliente, .ID_Origen, .DocCli.Fecha, .evnevioID, .ID_Procedencia,
				   .Precio, .DtoLinea, .DtoEurosXUd, .Uds, .UdsRegalo, .UdsAuxiliares, .ID_Documento)
			.WHERE(.ID_Origen.EN_SQL(cSQLArticulos),
				   .DocCli.ID_Cliente.EN_SQL(cSQLClientes),
				   .DocCli.Fecha.MAYOR(Date.Today.AddYears(-1)),
				   .DocCli.Tipo.EN(cEnums.eDocCli_Tipo.Factura, cEnums.eDocCli_Tipo.Albaran, cEnums.eDocCli_Tipo.Ticket),
				   .TipoOrigen.IGUAL(cEnums.eDocX_TipoOrigen.Articulo),
				   .Uds.MAYOR(0),
				   .ID_Procedencia.ISEMPTY)
			' The ordering groups the rows by client and article, newest first, which is what the
			' five-line counter below needs.
			.ORDER_BY(.DocCli.ID_Cliente, .ID_Origen, .DocCli.Fecha.DESC, .evnevioID.DESC)
		End With
		If Not oLineas.Execute() Then Throw New Exception("Error al leer el histórico de ventas")

		Dim oDL As New cDataList
		With New HstVentasSQL
			' SENTENCIA(1).IGUAL(1) is always true, so every history row is deleted before the new
			' rows are inserted.
			.DELETE(.SENTENCIA(1).IGUAL(1))
			oDL.AddUpdate(.ReturnMe)

			Dim nIDCliente, nIDArticulo, nLineasPar, nContador As Integer
			For Each oLinea As DocCliX_NET_Row In oLineas
				nContador += 1
				If nContador Mod 100 = 0 Then oGauge.InformacionDetallada = $"Procesando documentos ( {nContador} / {oLineas.Count} )"
				' The counter restarts whenever the client or the article changes. For example,
				' seven lines of one pair keep the first five, which are the newest, and skip the
				' last two. The next pair starts again at zero.
				If oLinea.ID_Origen <> nIDArticulo OrElse oLinea.DocCli.ID_Cliente <> nIDCliente Then nLineasPar = 0
				nIDCliente = oLinea.DocCli.ID_Cliente
				nIDArticulo = oLinea.ID_Origen
				nLineasPar += 1
				If nLineasPar > 5 Then Continue For

				.INSERT(.Fecha.SET_VALUE(oLinea.DocCli.Fecha),
						.ID_ArticuloOrigen.SET_VALUE(oLinea.ID_Origen),
						.ID_ClienteOrigen.SET_VALUE(oLinea.DocCli.ID_Cliente),
						.Uds.SET_VALUE(oLinea.Uds),
						.UdsRegalo.SET_VALUE(oLinea.UdsRegalo),
						.UdsAuxiliares.SET_VALUE(oLinea.UdsAuxiliares),
						.Precio.SET_VALUE(oLinea.Precio),
						.DtoLinea.SET_VALUE(oLinea.DtoLinea),
						.DtoEurosXUd.SET_VALUE(oLinea.DtoEurosXUd),
						.ID_Documento.SET_VALUE(oLinea.ID_Documento),
						.ID_Procedencia.SET_VALUE(oLinea.ID_Procedencia))
				oDL.AddUpdate(.ReturnMe)
			Next
		End With

		oGauge.InformacionDetallada = "Actualizando información del histórico"
		' The full delete and all inserts run together here.
		Return oDL.Execute()

	End Function

	Protected Overrides Function ImportarDatosEmpresa() As Boolean

		' Replaces the local company record and its logo with those of the tablet's company.
		oGauge.InformacionDetallada = "Cargando datos de la empresa"

		Dim oDL As New cDataList
		Dim oEmpresas As New Empresas_NET_List
		With oEmpresas.SQL
			.SELEC(.ALL, .Ubicaciones.Nombre)
			.WHERE(.evnevioID.IGUAL(oConfig.rvConfig.ID_Empresa))
		End With
		' The company and its logos are read in one Execute. The logos are ordered so that the
		' first one is the one with the lowest Orden.
		oDL.AddSelect(oEmpresas)

		Dim oLogos As New AppBlobs_NET_List
		With oLogos.SQL
			.SELEC(.ALL)
			.WHERE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa),
				   .ID_Origen.IGUAL(oConfig.rvConfig.ID_Empresa))
			.ORDER_BY(.Orden)
		End With
		oDL.AddSelect(oLogos)
		If Not oDL.Execute() Then Return False

		' A missing company row stops the step with a message before anything local is changed.
		If oEmpresas.Count = 0 Then
			oApoyo.ShowMessage("No se ha podido encontrar la información de la empresa", FrmMessage.eTipoMensaje.Error)
			Return False
		End If

		oGauge.InformacionDetallada = "Guardando datos de la empresa"

		oDL.Clear()
		Dim oEmp As Empresas_NET_Row = oEmpresas(0)
		With New NombresSQL
			' As in the VB6 version the local Nombres table holds only the company record.
			.DELETE(.evnevioID.MAYOR(0))
			oDL.AddUpdate(.ReturnMe)

			.INSERT(.ID_Ficha.SET_VALUE(oEmp.evnevioID),
					.TipoFicha.SET_VALUE(cEnums.eNombres_TipoFicha.NuestraEmpresa),
					.Nombre.SET_VALUE(oEmp.Nombre),
					.Apellidos.SET_VALUE(String.Concat(oEmp.Apellido1, " ", oEmp.Apellido2).Trim),
					.NIF.SET_VALUE(oEmp.NIF),
					.Direccion.SET_VALUE(oEmp.Direccion),
					.CPostal.SET_VALUE(oEmp.CPostal),
					.ID_Pais.SET_VALUE(oEmp.ID_Pais),
					.ID_Provincia.SET_VALUE(oEmp.ID_Provincia),
					.Localidad.SET_VALUE(oEmp.Ubicaciones.Nombre),
					.LocalidadAux.SET_VALUE(oEmp.LocalidadAux),
					.Telefono1.SET_VALUE(oEmp.Telefono1),
					.Telefono2.SET_VALUE(oEmp.Telefono2),
					.Movil.SET_VALUE(oEmp.Movil),
					.Fax.SET_VALUE(oEmp.Fax),
					.Email1.SET_VALUE(oEmp.Email1),
					.Email2.SET_VALUE(oEmp.Email2),
					.Web.SET_VALUE(oEmp.URL_Web))
			oDL.AddUpdate(.ReturnMe)
		End With

		With New AppBlobsSQL
			' All local company logos are deleted. If the server has no logo with bytes, the
			' tablet is left with none.
			.DELETE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa))
			oDL.AddUpdate(.ReturnMe)
		End With
		If Not oDL.Execute() Then Return False

		' Only the first logo by Orden is copied, and only when it has bytes.
		If oLogos.Count > 0 AndAlso oLogos(0).Recurso IsNot Nothing Then
			Dim oLogo As AppBlobs_NET_Row = oLogos(0)
			With New AppBlobsSQL
				Dim nID_Blob As Integer = .INSERT_EXECUTE(.TipoOrigen.SET_VALUE(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa),
														  .TipoRecurso.SET_VALUE(oLogo.TipoRecurso),
														  .Nombre.SET_VALUE(oLogo.Nombre),
														  .DescripcionAmplia.SET_VALUE(oLogo.DescripcionAmplia),
														  .ID_BlobOrigen.SET_VALUE(oLogo.evnevioID))
				' The logo is kept as the server has it.
				.Recurso.STORE_BYTES(oLogo.Recurso, nID_Blob)
			End With
		End If

		' Reached only after the record, the logo deletion and any logo insert have succeeded.
		Return True

	End Function

End Class
