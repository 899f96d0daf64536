' Builds and shows a status summary report. One cDataList batches five queries: our company's
' details, the company logo, documents dated today or matching the inactive flag grouped by type,
' those documents' due payments grouped by payment method, and due payments with no document
' grouped with paid and pending amounts. It runs them in one call, sums the grouped rows into a
' single variables row, and exposes every list as a named property of one dynamic data object. The
' .repx layout then opens in the designer or the viewer. The nested list and row classes add the
' aggregate columns these grouped queries return.
Imports ClasesBase
Imports EvnevioCtls.Aplicacion

Public Class cReportResumenEstado

	Public Shared Sub VerInforme()

		Dim oDL As New EvnevioDatos.cDataList()

		Dim oEmpresa As New NombresList
		With oEmpresa.SQL
			.SELEC(.Nombre, .Apellidos, .Direccion, .Movil, .Telefono1, .Telefono2, .Email1, .Email2, .Fax, .CPostal, .Localidad, .LocalidadAux, .NIF, .NombreApellidos, .Web, _
				   .Paises.Nombre, .Provincias.Nombre)
			.WHERE(.TipoFicha.IGUAL(cEnums.eNombres_TipoFicha.NuestraEmpresa))
			oDL.AddSelect(oEmpresa)
		End With

		Dim oLogo As New AppBlobsList
		With oLogo.SQL
			.SELEC(cSelecs.GetAllCamposSelectAppBlobs(oLogo.SQL))
			.WHERE(.TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.LogoEmpresa))
			oDL.AddSelect(oLogo)
		End With

		' The same builder is used twice: first for the subquery text, then for the grouped
		' totals.
		Dim oDatosDoc As New ResumenEstadoDocsList
		Dim sSQLDocs As String
		With oDatosDoc.SQL
			.SELEC(.evnevioID)
			.WHERE_OR(.Flags.BIT_INACTIVO(1), .Fecha.IGUAL(Date.Today))
			' This text holds only the evnevioID select and becomes the subquery for due payments
			' below, so it must be taken before the select is widened.
			sSQLDocs = .GetSQL(False, False, False, True)

			' The select is widened to type, a TipoCadena column, summed total and document count,
			' so each row is one document type.
			.SELEC(.Tipo, .ADD_STR("TipoCadena"), .Total.SUM().AS_ALIAS("Total"), .COUNT.AS_ALIAS("NumDocs"))
			' Same filter as the subquery, so the per-type totals and the due payments below cover
			' the same documents.
			.WHERE_OR(.Flags.BIT_INACTIVO(1), .Fecha.IGUAL(Date.Today))
			.GROUP_BY(.Tipo)
			oDL.AddSelect(oDatosDoc)
		End With

		Dim oVtos As New ResumenVencimientosList
		With oVtos.SQL
			.SELEC(.ID_ComoPago, .MetodosPago.NombreDoc, .COUNT.AS_ALIAS("NumVencimientos"), .Importe.SUM().AS_ALIAS("Importe"))
			' Only due payments whose document id is returned by the subquery text captured above.
			.WHERE(.ID_Docs.EN_SQL(sSQLDocs))
			.GROUP_BY(.ID_ComoPago, .MetodosPago.NombreDoc)
			.ORDER_BY(.ID_ComoPago)
			oDL.AddSelect(oVtos)
		End With

		Dim oCobros As New ResumenVencimientosList
		With oCobros.SQL
			' Pendiente is worked out per group from the two sums, e.g. Importe 100 and Pagado 30
			' give 70.
			.SELEC(.ID_ComoPago, .MetodosPago.NombreDoc, .COUNT.AS_ALIAS("NumVencimientos"), .Importe.SUM().AS_ALIAS("Importe"), .Pagado.SUM().AS_ALIAS("Pagado"), (.Importe.SUM.MENOS(.Pagado.SUM())).AS_ALIAS("Pendiente"))
			' Filtered on an empty ID_Docs and on the inactive flag, so these rows are due
			' payments not tied to any document.
			.WHERE(.ID_Docs.ISEMPTY(), .Flags.BIT_INACTIVO(1))
			.GROUP_BY(.ID_ComoPago, .MetodosPago.NombreDoc)
			.ORDER_BY(.ID_ComoPago)
			oDL.AddSelect(oCobros)
		End With
		' All five lists are filled here, so the totals below must come after this call.
		oDL.Execute(True)

		Dim oVars As New ResumenEstadoVariablesList
		oVars.AddAllColumns()
		' A single row holds the report-wide totals, each summed over the grouped rows, e.g.
		' groups with 3 and 2 due payments give TotalNumVencimientos 5.
		With oVars.AddNew
			.TotalNumVencimientos = oVtos.Fn.Sum(Function(rv) rv.NumVencimientos)
			.TotalImporteVencimientos = oVtos.Fn.Sum(Function(rv) rv.Importe)
			.TotalNumCobrosPendientes = oCobros.Fn.Sum(Function(rv) rv.NumVencimientos)
			.TotalImporteCobrosPendientes = oCobros.Fn.Sum(Function(rv) rv.Importe)
			.TotalPagadoCobrosPendientes = oCobros.Fn.Sum(Function(rv) rv.Pagado)
			.TotalPendienteCobrosPendientes = oCobros.Fn.Sum(Function(rv) rv.Pendiente)
		End With

		Dim oReport As New cReport


		Dim oConfig As New ConfigList
		oConfig.AddAllColumns()
		' The report gets one config row taken from the global config, with ClaveSubSerie blanked
		' on that row.
		oConfig.Add(VarsGloblales.oConfig.rvConfig.Clone())
		oConfig.Item(0).ClaveSubSerie = ""

		' Each list becomes a property under the given name on one dynamically built type, with
		' dicListas collecting the lists for GetObjetoDatosDinamico.
		Dim oTBaux = oReport.CrearClaseDinamica()
		Dim dicListas As New Dictionary(Of String, System.Collections.IList)
		oReport.CrearPropiedadDinamica(oTBaux, "Empresa", oEmpresa, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "Logo", oLogo, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "Config", oConfig, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "Documentos", oDatosDoc, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "Vencimientos", oVtos, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "CobrosPendientes", oCobros, dicListas)
		oReport.CrearPropiedadDinamica(oTBaux, "Variables", oVars, dicListas)

		Dim oDS As New ClasesBase.cReportDataSource
		oDS.Add(oReport.GetObjetoDatosDinamico(oTBaux, dicListas))
		' A relative file name here resolves against the current directory.
		Dim sRepx As String = StructsEvnevio.xAppVars.cResumenEstado & ".repx"
		' Finally disposes the report whether the layout opens, is missing, or the designer or
		' viewer throws.
		Try
		If IO.File.Exists(sRepx) Then
			' Debug runs open the layout for editing instead of previewing it.
			If IsDebug Then
				oReport.LanzarDiseñador(oDS, sRepx)
			Else
				oReport.LanzarVisor(oDS, sRepx, 1)
			End If
		Else
            ' Without the layout file nothing is shown, only this error.
            VarsGloblales.oApoyo.ShowMessage("No se ha encontrado el modelo para el documento", FrmMessage.eTipoMensaje.Error)
		End If
		Finally
			oReport.Dispose()
		End Try

	End Sub

	''' <summary>
	''' Grouped document list whose query builder is a DocsSQL, so the document columns and the
	''' added aggregates can be selected.
	''' </summary>
	Public Class ResumenEstadoDocsList
		Inherits EvnevioDatos.DatosList(Of ResumenEstadoDocsRow)
		Public Sub New()

		End Sub


		<EvnevioCtls.NoDispose>
		Private _SQL As DocsSQL
		''' <summary>
		''' Created on first access and then reused, so SQL and SQLBase always return the same
		''' builder.
		''' </summary>
		Public Shadows ReadOnly Property SQL As DocsSQL
			Get
				If _SQL Is Nothing Then _SQL = New DocsSQL
				Return _SQL
			End Get
		End Property
		Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
			Get
				Return SQL
			End Get
		End Property

	End Class

	''' <summary>
	''' Document row extended with the count and TipoCadena columns of the grouped query; as with
	''' the other added properties, reading before any set throws NoInicializado.
	''' </summary>
	Public Class ResumenEstadoDocsRow
		Inherits DocsRow
		Protected _NumDocs As Integer
		Public Property NumDocs() As Integer
			Get
				If l_NumDocs Then
					Return _NumDocs
				Else
					Throw Me.NoInicializado("NumDocs")
				End If
			End Get
			Set(ByVal value As Integer)
				' The value counts as loaded even when it equals the current one, which raises no
				' change event.
				l_NumDocs = True
				If value <> Me._NumDocs Then
					Me._NumDocs = value
					Me.OnPropertyChanged("NumDocs")
				End If
			End Set
		End Property
		Protected l_NumDocs As Boolean

		Protected _TipoCadena As String
		Public Property TipoCadena() As String
			Get
				If l_TipoCadena Then
					Return _TipoCadena
				Else
					Throw Me.NoInicializado("TipoCadena")
				End If
			End Get
			Set(ByVal value As String)
				l_TipoCadena = True
				' Once a value is stored, Nothing becomes an empty string; the first assignment
				' stores the value as given and always raises the event.
				If Me._TipoCadena IsNot Nothing Then
					If value Is Nothing Then value = ""
					If Not Me._TipoCadena.Equals(value) Then
						Me._TipoCadena = value
						Me.OnPropertyChanged("TipoCadena")
					End If
				Else
					Me._TipoCadena = value
					Me.OnPropertyChanged("TipoCadena")
				End If
			End Set
		End Property
		Protected l_TipoCadena As Boolean

	End Class

	''' <summary>
	''' Due-payment list built on VencimientosSQL, used for both the document-linked and the
	''' standalone due payments.
	''' </summary>
	Public Class ResumenVencimientosList
		Inherits EvnevioDatos.DatosList(Of ResumenVencimientosRow)
		Public Sub New()

		End Sub


		<EvnevioCtls.NoDispose>
		Private _SQL As VencimientosSQL
		Public Shadows ReadOnly Property SQL As VencimientosSQL
			Get
				If _SQL Is Nothing Then _SQL = New VencimientosSQL
				Return _SQL
			End Get
		End Property
		Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
			Get
				Return SQL
			End Get
		End Property

	End Class

	''' <summary>
	''' Due-payment row extended with the count and pending columns; Importe and Pagado are read
	''' from the inherited row.
	''' </summary>
	Public Class ResumenVencimientosRow
		Inherits VencimientosRow
		Protected _NumVencimientos As Integer
		Public Property NumVencimientos() As Integer
			Get
				If l_NumVencimientos Then
					Return _NumVencimientos
				Else
					Throw Me.NoInicializado("NumVencimientos")
				End If
			End Get
			Set(ByVal value As Integer)
				l_NumVencimientos = True
				' Assigning zero to a fresh row marks it loaded without an event, since the field
				' already holds zero.
				If value <> Me._NumVencimientos Then
					Me._NumVencimientos = value
					Me.OnPropertyChanged("NumVencimientos")
				End If
			End Set
		End Property
		Protected l_NumVencimientos As Boolean

		Protected _Pendiente As Decimal
		Public Property Pendiente() As Decimal
			Get
				If l_Pendiente Then
					Return _Pendiente
				Else
					Throw Me.NoInicializado("Pendiente")
				End If
			End Get
			Set(ByVal value As Decimal)
				l_Pendiente = True
				If value <> Me._Pendiente Then
					Me._Pendiente = value
					Me.OnPropertyChanged("Pendiente")
				End If
			End Set
		End Property
		Protected l_Pendiente As Boolean

	End Class

	''' <summary>
	''' Filled only in memory by VerInforme, so it has no query builder.
	''' </summary>
	Public Class ResumenEstadoVariablesList
		Inherits EvnevioDatos.DatosList(Of ResumenEstadoVariablesRow)
		Public Sub New()

		End Sub
	End Class

	''' <summary>
	''' Totals row for the report; each getter throws until VerInforme has set that total.
	''' </summary>
	Public Class ResumenEstadoVariablesRow
		Inherits EvnevioDatos.cRowBase
		Protected _TotalNumVencimientos As Integer

		Public Property TotalNumVencimientos() As Integer
			Get
				If l_TotalNumVencimientos Then
					Return _TotalNumVencimientos
				Else
					Throw Me.NoInicializado("TotalNumVencimientos")
				End If
			End Get
			Set(ByVal value As Integer)
				l_TotalNumVencimientos = True
				If value <> Me._TotalNumVencimientos Then
					Me._TotalNumVencimientos = value
					Me.OnPropertyChanged("TotalNumVencimientos")
				End If
			End Set
		End Property
		Protected l_TotalNumVencimientos As Boolean

		''' <summary>
		''' Counts due payments with no document, summed over the payment-method groups.
		''' </summary>
		Protected _TotalNumCobrosPendientes As Integer

		Public Property TotalNumCobrosPendientes() As Integer
			Get
				If l_TotalNumCobrosPendientes Then
					Return _TotalNumCobrosPendientes
				Else
					Throw Me.NoInicializado("TotalNumCobrosPendientes")
				End If
			End Get
			Set(ByVal value As Integer)
				l_TotalNumCobrosPendientes = True
				If value <> Me._TotalNumCobrosPendientes Then
					Me._TotalNumCobrosPendientes = value
					Me.OnPropertyChanged("TotalNumCobrosPendientes")
				End If
			End Set
		End Property
		Protected l_TotalNumCobrosPendientes As Boolean


		''' <summary>
		''' Amount of the document-linked due payments across all payment methods.
		''' </summary>
		Protected _TotalImporteVencimientos As Decimal

		Public Property TotalImporteVencimientos() As Decimal
			Get
				If l_TotalImporteVencimientos Then
					Return _TotalImporteVencimientos
				Else
					Throw Me.NoInicializado("TotalImporteVencimientos")
				End If
			End Get
			Set(ByVal value As Decimal)
				l_TotalImporteVencimientos = True
				If value <> Me._TotalImporteVencimientos Then
					Me._TotalImporteVencimientos = value
					Me.OnPropertyChanged("TotalImporteVencimientos")
				End If
			End Set
		End Property
		Protected l_TotalImporteVencimientos As Boolean

		Protected _TotalImporteCobrosPendientes As Decimal

		Public Property TotalImporteCobrosPendientes() As Decimal
			Get
				If l_TotalImporteCobrosPendientes Then
					Return _TotalImporteCobrosPendientes
				Else
					Throw Me.NoInicializado("TotalImporteCobrosPendientes")
				End If
			End Get
			Set(ByVal value As Decimal)
				l_TotalImporteCobrosPendientes = True
				If value <> Me._TotalImporteCobrosPendientes Then
					Me._TotalImporteCobrosPendientes = value
					Me.OnPropertyChanged("TotalImporteCobrosPendientes")
				End If
			End Set
		End Property
		Protected l_TotalImporteCobrosPendientes As Boolean

		Protected _TotalPagadoCobrosPendientes As Decimal

		Public Property TotalPagadoCobrosPendientes() As Decimal
			Get
				If l_TotalPagadoCobrosPendientes Then
					Return _TotalPagadoCobrosPendientes
				Else
					Throw Me.NoInicializado("TotalPagadoCobrosPendientes")
				End If
			End Get
			Set(ByVal value As Decimal)
				l_TotalPagadoCobrosPendientes = True
				If value <> Me._TotalPagadoCobrosPendientes Then
					Me._TotalPagadoCobrosPendientes = value
					Me.OnPropertyChanged("TotalPagadoCobrosPendientes")
				End If
			End Set
		End Property
		Protected l_TotalPagadoCobrosPendientes As Boolean

		''' <summary>
		''' Sum of the per-group pending amounts, so it matches the summed amounts minus the summed
		''' payments.
		''' </summary>
		Protected _TotalPendienteCobrosPendientes As Decimal

		Public Property TotalPendienteCobrosPendientes() As Decimal
			Get
				If l_TotalPendienteCobrosPendientes Then
					Return _TotalPendienteCobrosPendientes
				Else
					Throw Me.NoInicializado("TotalPendienteCobrosPendientes")
				End If
			End Get
			Set(ByVal value As Decimal)
				l_TotalPendienteCobrosPendientes = True
				If value <> Me._TotalPendienteCobrosPendientes Then
					Me._TotalPendienteCobrosPendientes = value
					Me.OnPropertyChanged("TotalPendienteCobrosPendientes")
				End If
			End Set
		End Property
		Protected l_TotalPendienteCobrosPendientes As Boolean

	End Class

End Class
