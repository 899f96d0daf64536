' Sets up and tears down the data controller behind a record form. Configure ties it to its host
' form, main table and optional database and resets its working state, then Init builds the SQL
' table name and creates the binding and search collections, so Configure must run before Init.
' The read-only state merges a settable flag with an overridable per-user rule. Closing steps in
' when the window closes: it offers to save, discard or keep pending edits, then raises
' ClosingFicha, runs any pending post-click callback and reactivates the main menu. Dispose cleans
' up only once.
Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioGlobalResources
Imports System.IO.Packaging
Imports System.IO.Compression
Imports DevExpress
Imports DevExpress.Xpf.RichEdit
Imports ControlesDEV
Imports DevExpress.XtraReports.UI

Partial Public Class cFichaDBBase
	Implements IDisposable
	Implements INotifyVWindowClosed

#Region "Definiciones de Variables"

#Region "Eventos"
	Public Event NuevaFicha As NuevaFichaEventHandler
	Public Event BeforeModificarFicha As BeforeModificarFichaEventHandler
	Public Event ModificarFicha As ModificarFichaEventHandler
	Public Event BeforeBorrarFicha As BeforeBorrarFichaEventHandler
	Public Event BorrarFicha As BorrarFichaEventHandler
	Public Event PostBorrarFicha As PostBorrarFichaEventHandler
	Public Event BtnRefreshFicha As BtnRefreshFichaEventHandler
	Public Event BuscarFicha As BuscarFichaEventHandler
	Public Event BuscarDesdeUltimaBusqueda As BuscarDesdeUltimaBusquedaEventHandler
	Public Event InitClasesDatos As InitClasesDatosEventHandler
	Public Event CambiarEstadoControles As CambiarEstadoControlesEventHandler
	Public Event ClosingFicha As ClosingFichaEventHandler
	Public Event BeforeEditComentario As BeforeEditComentarioEventHandler
	Public Event PostGuardarComentario As PostGuardarComentarioEventHandler
	Public Event EditarIncidencia As EditarIncidenciaEventHandler
#End Region

#Region "Validación"
	Public ReadOnly Property DAV_Validacion As cDAV_Validacion
		Get
			Return oDAV_Validacion
		End Get
	End Property
#End Region

#Region "Editable"
	Public Property NoEstablecerFoco As Boolean
	Public Property SoloLectura As Boolean
		Get
			Return _SoloLectura OrElse SoloLecturaParaElUsuario
		End Get
		Set(value As Boolean)
			_SoloLectura = value
		End Set
	End Property
	Protected Overridable ReadOnly Property SoloLecturaParaElUsuario As Boolean
		Get
			Return False
		End Get
	End Property
#End Region

#Region "Borrar"
	Public Property CausaBorrado As String
	Public Property DescripcionBorrado As String
	Public Property ID_UsrAutorizadoBorrado As Integer
#End Region


#End Region

#Region "Métodos para Configurar y Cerrar"
	Public Sub Configure(FichaBase As cFichaBase, cTabla As String, Optional cBaseDatos As String = "")

		Me.oFichaBase = FichaBase
		Form = oFichaBase.Formulario
		cMainTable = cTabla
		DatabaseName = cBaseDatos

		nEstadoFicha = eEstadoFicha.ViewRecord
		oDAV_Validacion = New cDAV_Validacion(oFichaBase)
		SoloLectura = False

		With xVars
			.cFiltro = ""
			.lActualizarFechas = True
			.lGuardarIncidencias = True
			.cSubTipoLocks = ""
		End With

		tvJoins = New JoinList
		tvJoins.AddAllColumns()

		tvCamposOrden = New CamposOrdenList
		tvCamposOrden.AddAllColumns()

		tvCheckRepetidos = New ComprobarCamposRepetidosList
		tvCheckRepetidos.AddAllColumns()

	End Sub


	Public Sub Init()
		' Example: DatabaseName "Db1" with cMainTable "T1" gives "Db1.dbo.T1". An empty
		' DatabaseName leaves just "T1".
		If DatabaseName = "" Then
			cTableFromSQL = cMainTable
		Else
			cTableFromSQL = DatabaseName & ".dbo." & cMainTable
		End If


		lSortedEvnevioID = True


		' The comment field defaults to RTF stored in "Comentario". Change these after Init,
		' because Init overwrites them.
		Me.FormatoCampoComentario = RichTextEditorWindow.eTextFormat.RTF
		Me.NombreCampoComentario = "Comentario"


		tvBindings = New BindingList
		tvBindings.AddAllColumns()

		dicBindings = New Dictionary(Of String, BindingRow)

		' TablaBusquedasNew fills this list, so Init must run before any search results are
		' assigned.
		lstBusqueda = New List(Of Integer)


	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Sub Dispose(lDisposing As Boolean)
		' lDisposed makes repeated calls do nothing. Handlers and members are released only when
		' lDisposing is True.
		If Me.lDisposed Then Exit Sub

		Me.lDisposed = True

		If lDisposing Then
			QuitarHandles()
			oFichaBase = Nothing
			oDAV_Validacion = Nothing
			tvBindings = Nothing
			EvnevioCtls.Sistema.DisposeAllMembersOfClass(Me)
		End If
	End Sub

	Public Sub Closing(w As EvnevioCtls.VWindowBase, e As EvnevioCtls.VWindowBase.ClosingEventArgs) Implements INotifyVWindowClosed.Closing

		' When lCanCloseFicha is False the close is refused at once, with no prompt and no events.
		If Not Me.lCanCloseFicha Then
			e.Cancel = True
		Else
			If DirectCast(w, VWindowFicha).Ctls.Ficha IsNot Nothing Then
				If DirectCast(w, VWindowFicha).Ctls.Ficha.IsEditMode Then
					If e.CloseMode.InList(VWindowBase.eCloseModes.CloseWindow, VWindowBase.eCloseModes.MinimizeWindows) Then ' sólo se pregunta si es cerrar la ventana. Se guarda en otros casos
						' Activating the window first puts the prompt over the form being closed.
						w.Activate()
						Using oMsg As New VC_Mensaje
							With oMsg
								.Titulo = "Estás modificando la ficha"
								.Texto = "Se está intentando cerrar la ficha mientras se están modificando los datos.<BR>" &
								"¿Qué desea hacer con los cambios realizados?"
								.Botones = VC_Mensaje.eBotones.NoDefinido
								.AddButton("Guardarlos", GlobalResources.GetImageSource(eGlobalImages.Aplicar), False, True)
								.AddButton("Descartar los cambios", Nothing, False, False)
								.AddButton("Cancelar el cierre de la ficha", GlobalResources.GetImageSource(eGlobalImages.Cancelar), True, False)
								.Icono = VC_Mensaje.eIconos.Alerta
								.Run()

								' Result 1 is the first button, which saves. A failed save cancels
								' the close and raises CancelGuardarFicha. A successful save also
								' closes the form when the host was opened to create a new record
								' and is not marked to stay open.
								If .Result = 1 Then
									If Not (Me.Guardar) Then
										e.Cancel = True
										RaiseEvent CancelGuardarFicha()
									Else
										If oFichaBase.lCrearNuevaFicha AndAlso Not oFichaBase.lNoCerrarCrearNuevaFicha Then
											Form.Close()
										End If
									End If
								ElseIf .Result = 2 Then
									' Validations are turned off while Cancel discards the edits
									' and turned back on afterwards.
									Validacion.ValidacionesHabilitadas = False

									Me.Cancelar(False)

									If Not oFichaBase Is Nothing AndAlso oFichaBase.lCrearNuevaFicha AndAlso Not oFichaBase.lNoCerrarCrearNuevaFicha Then
										Form.Close()
									End If

									Validacion.ValidacionesHabilitadas = True

								ElseIf .Result = 3 Then
									' Result 3 is the last button and keeps the window open.
									e.Cancel = True
								End If
							End With
						End Using
					End If
				End If
				If Not e.Cancel Then
					' Handlers receive e and may set Cancel, which is why the checks below read
					' e.Cancel again.
					RaiseEvent ClosingFicha(e)

					' The post-click callback runs if the close still stands or the form is
					' already hidden. Only the first non-null of the record, dialog or report
					' class is called, and DAV_PostClick is then cleared so it runs once.
					If Not Me.oFichaBase Is Nothing AndAlso (Not e.Cancel OrElse Not Form.IsVisible) Then
						With Me.oFichaBase
							If .DAV_PostClick IsNot Nothing Then
								If .DAV_PostClick.oClaseFicha IsNot Nothing Then
									.DAV_PostClick.oClaseFicha.PostClickControl(.Sender_PostClick, .e_PostClick)
								ElseIf .DAV_PostClick.oClaseDlg IsNot Nothing Then
									.DAV_PostClick.oClaseDlg.PostClickControl(.Sender_PostClick, .e_PostClick)
								ElseIf .DAV_PostClick.oClaseRpt IsNot Nothing Then
									.DAV_PostClick.oClaseRpt.PostClickControl(.Sender_PostClick, .e_PostClick)
								End If
								.DAV_PostClick = Nothing
							End If
						End With
					End If
				End If

				If Not e.Cancel Then
					' The menu is activated only for forms with no parent window, and only when
					' CheckAccess confirms the calling thread may touch it.
					If EvnevioAppCore.oFrmMenu IsNot Nothing AndAlso Me.oFichaBase.oFrmPadre Is Nothing Then
						If EvnevioAppCore.oFrmMenu.CheckAccess Then
							EvnevioAppCore.oFrmMenu.Activate()
						End If
					End If
				End If
			End If
		End If

	End Sub
#End Region


	Public Property Filter As String
		Get
			Return xVars.cFiltro
		End Get
		Set(value As String)
			xVars.cFiltro = value
		End Set
	End Property
	Public Property TablaBusquedasNew As IDatosList
		Get
			Return tvBusqueda
		End Get
		Set(value As IDatosList)
			tvBusqueda = value

			lstBusqueda.Clear()

			Me.Form.Ctls.Ficha.HayResultadosBusqueda = True

			For Each oRB As cRowBase In tvBusqueda.VistaDev
				lstBusqueda.Add(oRB.GetItem(Me.CampoID_Buscado))
			Next
		End Set
	End Property

	Public Property CfgGridSeleccion As cReportFormBase.CfgGridSeleccionList
		Get
			Return tvCfgGridSeleccion
		End Get
		Set(value As cReportFormBase.CfgGridSeleccionList)
			' The property keeps the result of value.Clone(True), not the instance it was given. A
			' Nothing value fails here.
			tvCfgGridSeleccion = DirectCast(value.Clone(True), cReportFormBase.CfgGridSeleccionList)
		End Set
	End Property

	Public Property FormatoCampoComentario As RichTextEditorWindow.eTextFormat
	Public Property NombreCampoComentario As String
	''' <summary>
	''' Nombre del campo utilizado para buscar el texto de la combo de búsqueda resultante de un enlace entre fichas (Ej. Sobre el pedido (Nº de Pedido))
	''' </summary>
	Public Property CampoID_Buscado As String


End Class
