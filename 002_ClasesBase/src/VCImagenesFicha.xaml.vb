' Shows, adds, edits and deletes the images stored in AppBlobs rows for the current record of a
' form, and keeps a grid of rows in step with the database. Images come from dropped files or
' URLs, from the file dialog or from the clipboard. Each path validates the image, may resize it
' and ask for a name, then saves it with UpdateImageInAppBlobs or SaveImageInAppBlobs. It may also
' build a thumbnail in RecursoPeq, then raises ChangeImagenesFicha and calls Refresh. Refresh
' reloads tvImagenes and sets which buttons are enabled. xVars must be filled before Init, and
' Init must run before Refresh or any button handler, because both depend on tvImagenes and the
' click handler that Init creates.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports ClasesBase.cGestionImagenes
Imports DevExpress.Xpf.LayoutControl
Imports EvnevioAppBase
Imports EvnevioCtls
Imports EvnevioDatos

Public Class VCImagenesFicha
	Implements IDisposable
	''' <summary>
	''' Bound to PART_Imagenes in Init and rebuilt by Refresh, so its rows always mirror the last
	''' query against AppBlobs.
	''' </summary>
	Public tvImagenes As ImagenesTPVList
	''' <summary>
	''' Settings filled in by the owning form before Init. Numeric limits here use zero or less to
	''' mean "no limit", and an empty cDB means the current database.
	''' </summary>
	Public Structure sVarsImagenesFicha
		Public nTipoOrigen As Integer
		Public oCampoAppBlobs As cFieldSQL(Of Integer)
		''' <summary>
		''' When True, the form's record is itself an AppBlobs row: saves update the row whose
		''' evnevioID is oFichaDB.ID, and delete only clears its Recurso instead of removing a row.
		''' </summary>
		Public lFichaAppblobs As Boolean
		Public cTablaImagenes As String
		Public oFichaDB As cFichaDBBase
		Public lSoloUnaImagen As Boolean
		''' <summary>
		''' Maximum stored width in pixels. Wider images are scaled down to it before saving, and
		''' narrower ones can trigger the small-image warning when lAvisoGuardarImagenPeq is set.
		''' </summary>
		Public nAnchoMax As Integer
		''' <summary>
		''' Width of the RecursoPeq thumbnail. When positive, images no wider than this are passed
		''' as their own thumbnail, and wider ones get a resized JPEG written after the save.
		''' </summary>
		Public nAnchoMaxRecursoPeq As Integer
		''' <summary>
		''' Database name used to qualify the AppBlobs table, as "db..AppBlobs" or "db.dbo.AppBlobs"
		''' depending on the query.
		''' </summary>
		Public cDB As String
		Public lNoPedirNombreSaveFromClipBoard As Boolean
		Public lPedirNombreOpenFile As Boolean
		Public lAvisoGuardarImagenPeq As Boolean
		''' <summary>
		''' When set, Refresh maximizes the first grid child after loading, so the edit buttons act
		''' on it straight away.
		''' </summary>
		Public lSeleccionarPrimeraImagen As Boolean

		''' <summary>
		''' Exact pixel height or width an image must have. A mismatch cancels the add with a
		''' message, and 0 turns the check off.
		''' </summary>
		Public nAltoForzado As Integer
		Public nAnchoForzado As Integer
	End Structure
	Public xVars As sVarsImagenesFicha
	''' <summary>
	''' Record ID that was loaded last; Refresh skips the query when the ID is unchanged and lForzar
	''' is False.
	''' </summary>
	Private nID_OrigenLastRefresh As Integer
	''' <summary>
	''' Input control reused by the name and size prompts. Each prompt assigns a fresh instance
	''' before showing it.
	''' </summary>
	Dim getGenerico As New VCget
	''' <summary>
	''' Set by every Refresh call to its nID_AppBlobs argument. When above zero, the add paths ask
	''' whether to replace and reuse this row ID instead of creating a new one.
	''' </summary>
	Private nID_AppBlobsActual As Integer
	''' <summary>
	''' Argument of ChangeImagenesFicha. nID_AppBlobs is filled only for Delete; Add and Edit leave
	''' it at 0.
	''' </summary>
	Public Structure sChangeImagenesFichaParams
		Public nTipoCambio As eTipoCambio
		Public nID_AppBlobs As Integer
	End Structure
	Public Enum eTipoCambio
		Ninguno
		Add
		Delete
		Edit
	End Enum
	''' <summary>
	''' Raised after an add, delete, rotation or resize has been written to the database.
	''' </summary>
	Public Event ChangeImagenesFicha(ByVal e As sChangeImagenesFichaParams)
	Public Event AddImagenes(ByVal tvImgs As ImagenesTPVList)
	''' <summary>
	''' Raised ByRef by UpdateForeColorHeaderByFichaDB so handlers can add their own image count
	''' before the query count is added.
	''' </summary>
	Public Event HayOtrasImagenes(ByRef nNumImagenes As Integer)
	''' <summary>
	''' Tab of the parent window that hosts this control; it may be Nothing, and every use checks
	''' for that first.
	''' </summary>
	Private oTabItemImagenes As VCtabItem
	Public Class ImagenesTPVList
		Inherits DatosList(Of ImagenesTPVRow)
	End Class
	''' <summary>
	''' One grid row per AppBlobs image. Every property getter throws NoInicializado until its
	''' setter has run once, so Refresh assigns all twelve properties for each row it adds.
	''' </summary>
	Public Class ImagenesTPVRow
		Inherits cRowBase

		Private _evnevioID As Integer
		Private _Ancho As Decimal
		Private _Alto As Decimal
		Private _Size As Decimal
		Private _Seleccionado As Boolean
		Private _ModoMultiple As Boolean
		Private _Nombre As String
		Private _FechaModificacion As Date
		Private _RecursoBytes As Byte()
		Private _Recurso As Windows.Media.Imaging.BitmapSource
		Private _ModoStretch As Windows.Media.Stretch
		Private _TipoRecurso As AppBlobs.eAppBlobs_TipoRecurso

		Private l_evnevioID As Boolean
		Private l_Ancho As Boolean
		Private l_Alto As Boolean
		Private l_Size As Boolean
		Private l_Seleccionado As Boolean
		Private l_ModoMultiple As Boolean
		Private l_Nombre As Boolean
		Private l_FechaModificacion As Boolean
		Private l_RecursoBytes As Boolean
		Private l_Recurso As Boolean
		Private l_ModoStretch As Boolean
		Private l_TipoRecurso As Boolean

		''' <summary>
		''' A setter always marks the property as initialized, even when the value is unchanged, but
		''' it raises OnPropertyChanged only when the value actually differs.
		''' </summary>
		Public Property evnevioID As Integer
			Get
				If l_evnevioID Then
					Return _evnevioID
				Else
					Throw MyBase.NoInicializado("evnevioID")
				End If
			End Get
			Set(value As Integer)
				l_evnevioID = True
				If Not _evnevioID = value Then
					_evnevioID = value
					MyBase.OnPropertyChanged("evnevioID")
				End If
			End Set
		End Property
		Public Property Ancho As Decimal
			Get
				If l_Ancho Then
					Return _Ancho
				Else
					Throw MyBase.NoInicializado("Ancho")
				End If
			End Get
			Set(value As Decimal)
				l_Ancho = True
				If _Ancho <> value Then
					_Ancho = value
					MyBase.OnPropertyChanged("Ancho")
				End If
			End Set
		End Property
		Public Property Alto As Decimal
			Get
				If l_Alto Then
					Return _Alto
				Else
					Throw MyBase.NoInicializado("Alto")
				End If
			End Get
			Set(value As Decimal)
				l_Alto = True
				If _Alto <> value Then
					_Alto = value
					MyBase.OnPropertyChanged("Alto")
				End If
			End Set
		End Property
		Public Property Size As Decimal
			Get
				If l_Size Then
					Return _Size
				Else
					Throw MyBase.NoInicializado("Size")
				End If
			End Get
			Set(value As Decimal)
				l_Size = True
				If _Size <> value Then
					_Size = value
					MyBase.OnPropertyChanged("Size")
				End If
			End Set
		End Property
		Public Property Seleccionado As Boolean
			Get
				If l_Seleccionado Then
					Return _Seleccionado
				Else
					Throw MyBase.NoInicializado("Seleccionado")
				End If
			End Get
			Set(value As Boolean)
				l_Seleccionado = True
				If Not _Seleccionado = value Then
					_Seleccionado = value
					MyBase.OnPropertyChanged("Seleccionado")
				End If
			End Set
		End Property
		Public Property ModoMultiple As Boolean
			Get
				If l_ModoMultiple Then
					Return _ModoMultiple
				Else
					Throw MyBase.NoInicializado("ModoMultiple")
				End If
			End Get
			Set(value As Boolean)
				l_ModoMultiple = True
				If Not _ModoMultiple = value Then
					_ModoMultiple = value
					MyBase.OnPropertyChanged("ModoMultiple")
				End If
			End Set
		End Property
		Public Property Nombre As String
			Get
				If l_Nombre Then
					Return _Nombre
				Else
					Throw MyBase.NoInicializado("Nombre")
				End If
			End Get
			Set(value As String)
				l_Nombre = True
				If _Nombre IsNot Nothing Then
					If Not _Nombre.Equals(value) Then
						_Nombre = value
						MyBase.OnPropertyChanged("Nombre")
					End If
				Else
					If value IsNot Nothing Then
						_Nombre = value
						MyBase.OnPropertyChanged("Nombre")
					End If
				End If
			End Set
		End Property
		Public Property FechaModificacion As Date
			Get
				If l_FechaModificacion Then
					Return _FechaModificacion
				Else
					Throw MyBase.NoInicializado("FechaModificacion")
				End If
			End Get
			Set(value As Date)
				l_FechaModificacion = True
				If _FechaModificacion <> value Then
					_FechaModificacion = value
					MyBase.OnPropertyChanged("FechaModificacion")
				End If
			End Set
		End Property
		''' <summary>
		''' For arrays, Equals compares references, so assigning a new array with the same bytes
		''' still counts as a change and raises the notification.
		''' </summary>
		Public Property RecursoBytes As Byte()
			Get
				If l_RecursoBytes Then
					Return _RecursoBytes
				Else
					Throw MyBase.NoInicializado("RecursoBytes")
				End If
			End Get
			Set(value As Byte())
				l_RecursoBytes = True
				If _RecursoBytes IsNot Nothing Then
					' Setting Nothing over an existing array also raises, because Equals(Nothing)
					' is False. Setting Nothing over Nothing only marks the property as
					' initialized.
					If Not _RecursoBytes.Equals(value) Then
						_RecursoBytes = value
						MyBase.OnPropertyChanged("RecursoBytes")
					End If
				Else
					If value IsNot Nothing Then
						_RecursoBytes = value
						MyBase.OnPropertyChanged("RecursoBytes")
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' Decoded image shown by the grid template; ActualizaImagenWithBitmap replaces it after a
		''' rotation or resize.
		''' </summary>
		Public Property Recurso As Windows.Media.Imaging.BitmapSource
			Get
				If l_Recurso Then
					Return _Recurso
				Else
					Throw MyBase.NoInicializado("Recurso")
				End If
			End Get
			Set(value As Windows.Media.Imaging.BitmapSource)
				l_Recurso = True
				If _Recurso IsNot Nothing Then
					If Not _Recurso.Equals(value) Then
						_Recurso = value
						MyBase.OnPropertyChanged("Recurso")
					End If
				Else
					If value IsNot Nothing Then
						_Recurso = value
						MyBase.OnPropertyChanged("Recurso")
					End If
				End If
			End Set
		End Property
		Public Property ModoStretch As Windows.Media.Stretch
			Get
				If l_ModoStretch Then
					Return _ModoStretch
				Else
					Throw MyBase.NoInicializado("ModoStretch")
				End If
			End Get
			Set(value As Windows.Media.Stretch)
				l_ModoStretch = True
				' Toggled between None and Uniform by PART_btnModoStretch. The change stays in
				' memory and is never written to the database.
				If Not _ModoStretch.Equals(value) Then
					_ModoStretch = value
					MyBase.OnPropertyChanged("ModoStretch")
				End If
			End Set
		End Property
		Public Property TipoRecurso As AppBlobs.eAppBlobs_TipoRecurso
			Get
				If l_TipoRecurso Then
					Return _TipoRecurso
				Else
					Throw MyBase.NoInicializado("TipoRecurso")
				End If
			End Get
			Set(value As AppBlobs.eAppBlobs_TipoRecurso)
				l_TipoRecurso = True
				If Not _TipoRecurso = value Then
					_TipoRecurso = value
					MyBase.OnPropertyChanged("TipoRecurso")
				End If
			End Set
		End Property
	End Class

	''' <summary>
	''' Must run after the control is placed inside a VWindowFicha, because the tab lookup walks up
	''' the visual tree to find it.
	''' </summary>
	Public Sub Init()
		' If the window has no element named TabItemImagenes, the field stays Nothing and the
		' header counter updates are skipped.
		Me.oTabItemImagenes = Me.TryFindParent(Of VWindowFicha)().GetElementByName(Of VCtabItem)("TabItemImagenes")

		tvImagenes = New ImagenesTPVList
		tvImagenes.AddAllColumns()
		' Defaults the table name when the owner left it empty.
		If Me.xVars.cTablaImagenes = "" Then Me.xVars.cTablaImagenes = xTablas.AppBlobs


		' Binds the grid to the list's view, so Refresh only has to refill tvImagenes.
		Me.PART_Imagenes.ItemsSource = tvImagenes.VistaGrid

		' In single-image mode there is nothing to sort, so the sort button is collapsed.
		Call EstadoVisibleCollapsed(Not xVars.lSoloUnaImagen, PART_btnSort)
		Call CreateHandlers()
	End Sub
	''' <summary>
	''' A single routed handler on the options group box receives the Click of every button inside
	''' it, and handler_ButtonClick tells them apart by name.
	''' </summary>
	Private Sub CreateHandlers()
		Me.PART_gbOpciones.AddHandler(Primitives.ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf handler_ButtonClick))
	End Sub
	''' <summary>
	''' Shows a faint drop icon over the control while something is dragged over it; OnDragLeave and
	''' OnDrop reset it.
	''' </summary>
	Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
		MyBase.OnDragEnter(e)
		Me.PART_ImageDragDrop.Visibility = Visibility.Visible
		Me.PART_ImageDragDrop.Opacity = 0.25
		Me.PART_ImageDragDrop.Source = StockImages.GetImageSource(StockImages.File.CopyToFolder)
	End Sub
	Protected Overrides Sub OnDragLeave(ByVal e As DragEventArgs)
		MyBase.OnDragLeave(e)
		Me.PART_ImageDragDrop.Source = Nothing
		Me.PART_ImageDragDrop.Opacity = 1
		Me.PART_ImageDragDrop.Visibility = Visibility.Collapsed
	End Sub
	''' <summary>
	''' Accepts dropped files, which each go to OpenFile, or a dropped URL or string. The URL is
	''' downloaded, its format detected and decoded, then saved through the same resize, save and
	''' thumbnail steps as the other add paths.
	''' </summary>
	Protected Overrides Sub OnDrop(ByVal e As DragEventArgs)
		' Disable the opacity effect  
		Me.PART_ImageDragDrop.Source = Nothing
		Me.PART_ImageDragDrop.Visibility = Visibility.Collapsed

		MyBase.OnDrop(e)
		' A handler in the base class may already have consumed the drop.
		If e.Handled Then
			Return
		End If
		' Check to see if there is a file group  
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' Retrieve the list of file objects  
			Dim files As String() = Nothing

			' Change object to array  
			Try
				Dim objects = e.Data.GetData(DataFormats.FileDrop)
				If TypeOf objects Is Array Then
					files = CType(objects, String())
				End If
			Catch objError As Exception
				Call RutTexto.OK_Message("Los datos aportados no han podido extraerse")
				Return
			End Try
			If files Is Nothing Then
				Return
			End If

			' Outside debug mode, more than 10 files are refused. In debug mode the ElseIf still
			' asks for confirmation above 5; for example, 12 files in debug mode reach the prompt.
			If files.Length > 10 AndAlso Not Aplicacion.ModoDepuracion Then
				Call RutTexto.OK_Message("Ha arrastrado demasiados ficheros: no pueden añadirse más de 10 imágenes en una sola operación.", "Añadir imágenes a partir de ficheros")
				e.Handled = True
			ElseIf files.Length > 5 Then
				If Not RutTexto.YN_Message("Ha seleccionado más de ficheros; no se recomienda importar tantas imágenes.<BR>Teniendo esto en cuenta, ¿desea continuar?", "Añadir imágenes a partir de ficheros", VC_Mensaje.eBotones.ContinuarCancelar) Then
					e.Handled = True
				End If
			End If
			If e.Handled Then
				Return
			End If
			' Marks the drop as consumed before the files are processed, so a failing file does
			' not leave it unhandled.
			e.Handled = True

			' Each file is tried on its own: an exception is reported with that file's name and
			' the loop moves on to the next file.
			For Each cFileName In files
				If Not String.IsNullOrEmpty(cFileName) Then
					Try
						OpenFile(cFileName)
					Catch objError As Exception
						Call RutTexto.OK_Message("No se aceptó el fichero: " & cFileName)
					End Try
				End If
			Next
		Else
			' The URL can come from the UniformResourceLocator format, as a MemoryStream of text,
			' or from a plain string.
			Dim cURL As String = Nothing

			If e.Data.GetDataPresent("UniformResourceLocator") Then
				Try
					Dim dataStream = TryCast(e.Data.GetData("UniformResourceLocator"), System.IO.MemoryStream)

					' Get the link as a string  
					If (dataStream IsNot Nothing) Then
						cURL = System.Text.Encoding.UTF8.GetString(dataStream.ToArray())
						If Not String.IsNullOrEmpty(cURL) Then
							' The text read from the stream can end in a null character, which is
							' stripped before the download.
							If cURL.EndsWith(vbNullChar) Then cURL = cURL.Left(cURL.Length - 1)
						End If
						dataStream.Dispose()
					End If

				Catch objError2 As Exception
					Call RutTexto.OK_Message("No se aceptó el objeto arrastrado: " & objError2.Message)
				End Try
			ElseIf e.Data.GetDataPresent("System.String") Then
				cURL = CType(e.Data.GetData("System.String"), String)
			End If

			If String.IsNullOrEmpty(cURL) Then Exit Sub
			Dim aRawData As Byte()
			Dim nTipoRecurso As AppBlobs.eAppBlobs_TipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.RAW
			Dim cNombreFichero As String = Nothing
			Try
				Dim objWebClient As New System.Net.WebClient
				Try
					' The whole resource is downloaded into memory. Results under 2048 bytes stay
					' RAW with no name, so the check before decoding exits without saving
					' anything.
					aRawData = objWebClient.DownloadData(cURL)
					If aRawData Is Nothing OrElse aRawData.Length < 2048 * 1 Then
						nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.RAW
					Else
						' The proposed image name is taken from the URL text by RightChar and
						' LeftChar. It is later offered for editing in the name prompt.
						cNombreFichero = RutTexto.LeftChar(RutTexto.RightChar(cURL, "/"), ".")

						' The URL extension is tried first. Only when it gives RAW are the leading
						' bytes compared with fixed signatures, and each match sets the type named
						' in its branch, with later matches overriding earlier ones.
						nTipoRecurso = TipoRecursoFromExtension(RutTexto.RightChar(cURL, "."), AppBlobs.eAppBlobs_TipoRecurso.RAW)
						If nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.RAW Then
							If aRawData.CompareBytes(0, New Byte() {&HFF, &HD8, &HFF}) Then
								nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.JPEG
							End If
							If aRawData.CompareBytes(0, New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}) Then
								nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.PNG
							End If
							If aRawData.CompareBytes(0, New Byte() {&H49, &H49, &H2A, &H0}) OrElse aRawData.CompareBytes(0, New Byte() {&H4D, &H4D, &H0, &H2A}) Then
								nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.TIFF
							End If
							If aRawData.CompareBytes(0, New Byte() {&H47, &H49, &H46, &H38, &H37, &H61}) OrElse aRawData.CompareBytes(0, New Byte() {&H47, &H49, &H46, &H38, &H39, &H61}) Then
								nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.GIF
							End If
							If aRawData.CompareBytes(0, New Byte() {&H42, &H4D}) Then
								nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.BMP
							End If
						End If
					End If
				Catch objError3 As Exception
					If VC_Error.Show(objError3) Then
						Stop
					End If
					nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.RAW
				End Try
				objWebClient.Dispose()
			Catch objError2 As Exception
				Call RutTexto.OK_Message("No se aceptó el objeto arrastrado: " & objError2.Message)
			End Try

			' Exits when no type was found or when no name was derived, which also covers a failed
			' or too-small download.
			If nTipoRecurso = 0 OrElse cNombreFichero Is Nothing Then
				Exit Sub
			End If
			' Only the five types listed get a decoder, and any other type leaves it Nothing.
			' OnLoad reads the frames while the decoder is built, so the stream can be disposed
			' right after.
			Dim objMemStr As New IO.MemoryStream(aRawData)
			Dim objDecoder As Windows.Media.Imaging.BitmapDecoder
			Try
				Select Case nTipoRecurso
					Case AppBlobs.eAppBlobs_TipoRecurso.JPEG
						objDecoder = New Windows.Media.Imaging.JpegBitmapDecoder(objMemStr, Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
					Case AppBlobs.eAppBlobs_TipoRecurso.PNG
						objDecoder = New Windows.Media.Imaging.PngBitmapDecoder(objMemStr, Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
					Case AppBlobs.eAppBlobs_TipoRecurso.TIFF
						objDecoder = New Windows.Media.Imaging.TiffBitmapDecoder(objMemStr, Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
					Case AppBlobs.eAppBlobs_TipoRecurso.BMP
						objDecoder = New Windows.Media.Imaging.BmpBitmapDecoder(objMemStr, Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
					Case AppBlobs.eAppBlobs_TipoRecurso.GIF
						objDecoder = New Windows.Media.Imaging.GifBitmapDecoder(objMemStr, Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
					Case Else
						objDecoder = Nothing
				End Select
			Catch objError2 As Exception
				objDecoder = Nothing
			End Try
			objMemStr.Dispose()

			' Only the first frame is used, so an animated GIF is stored as a single still image.
			If objDecoder Is Nothing OrElse objDecoder.Frames.Count = 0 Then
				Call RutTexto.OK_Message("No se pudo decodificar el objeto arrastrado / no parece una imagen compatible.")
				Exit Sub
			End If
			Dim objBitmap As Windows.Media.Imaging.BitmapSource = objDecoder.Frames(0)
			' Images smaller than 16 pixels on either side are rejected.
			If objBitmap.PixelWidth < 16 OrElse objBitmap.PixelHeight < 16 Then
				Call RutTexto.OK_Message("La imagen no es válida / compatible.")
				Exit Sub
			End If

			' Pre-fills the name prompt with the URL-derived name. Answering No cancels the whole
			' drop, while an empty entry keeps the derived name.
			Dim obgetNombre As VCget = New VCget With {
				.Mascara = "C50",
				.Width = 300,
				.Valor = cNombreFichero
			}
			Using oFrm = New VC_Mensaje()
				With oFrm
					.Botones = VC_Mensaje.eBotones.SiNo
					.Titulo = "Guardar imagen"
					.Texto = "Debe asignar un nombre a la imagen que se guarde"
					.AddCampo("Nombre", "", obgetNombre)
					If .Run = 1 Then
						If Empty.IsNotEmpty(obgetNombre.GetStr) Then cNombreFichero = obgetNombre.GetStr
					Else
						Exit Sub
					End If
				End With
			End Using
			obgetNombre.Dispose()

			Dim objMemStr2, objMemStr3 As IO.MemoryStream
			Dim objBitmap2 As System.Drawing.Bitmap = Nothing
			Dim objORG As System.Drawing.Bitmap = Nothing
			Dim objGraph As System.Drawing.Graphics = Nothing
			objMemStr2 = Nothing
			objMemStr3 = Nothing
			Dim nID_AppBlobsNEW As Integer
			Dim lOK As Boolean
			Try
				' Scales the image down only when it is wider than nAnchoMax; narrower images are
				' never enlarged.
				If xVars.nAnchoMax > 0 AndAlso objBitmap.PixelWidth > xVars.nAnchoMax Then
					objBitmap = ChangeImageSize(objBitmap, xVars.nAnchoMax)
				End If

				Dim objBitmapPeq As Windows.Media.Imaging.BitmapSource = Nothing
				' An image that already fits the thumbnail width serves as its own thumbnail.
				' Otherwise Nothing is passed, and the thumbnail is built from the stored bytes
				' after saving.
				If xVars.nAnchoMaxRecursoPeq > 0 Then
					If objBitmap.PixelWidth > xVars.nAnchoMaxRecursoPeq Then
						objBitmapPeq = Nothing
					Else
						objBitmapPeq = objBitmap
					End If
				End If

				' In AppBlobs-record mode the record's own row is updated. Otherwise a row is
				' saved for the origin and nID_AppBlobsNEW is passed in, so the current row is
				' reused when nID_AppBlobsActual is positive.
				If xVars.lFichaAppblobs Then
					lOK = UpdateImageInAppBlobs(xVars.oFichaDB.ID, objBitmap, nTipoRecurso, objBitmapPeq, xVars.cDB)
				Else
					If nID_AppBlobsActual > 0 Then
						nID_AppBlobsNEW = nID_AppBlobsActual
					End If

					' ID_Origen is the record ID only when there is no AppBlobs field; with a
					' field, 0 is passed and the field and record go along instead. The resource
					' type passed is JPEG.
					lOK = SaveImageInAppBlobs(xVars.nTipoOrigen, If(xVars.oCampoAppBlobs Is Nothing, xVars.oFichaDB.ID, 0), objBitmap, cNombreFichero, "", AppBlobs.eAppBlobs_TipoRecurso.JPEG, xVars.oCampoAppBlobs, xVars.oFichaDB, nID_AppBlobsNEW, objBitmapPeq, xVars.cDB)
				End If
				' Builds the missing thumbnail by reading Recurso back from the row just written.
				' The target is the record's row in AppBlobs-record mode, and otherwise the value
				' nID_AppBlobsNEW holds after the save.
				If xVars.nAnchoMaxRecursoPeq > 0 AndAlso objBitmapPeq Is Nothing Then
					'Cortar el Pic
					Dim nID_AppBlobsSQL As Integer = If(xVars.lFichaAppblobs, xVars.oFichaDB.ID, nID_AppBlobsNEW)
					Dim aBytes As Byte()
					Dim aSQL = New AppBlobs.AppBlobsSQL
					' Qualifies the table with the database and the default schema, keeping only
					' the part of the name after its last dot.
					If xVars.cDB <> "" Then aSQL.cTabla = xVars.cDB & ".." & aSQL.cTabla.RightChar(".")
					aSQL.SELEC(aSQL.Recurso)
					aSQL.WHERE(aSQL.evnevioID.IGUAL(nID_AppBlobsSQL))

					aBytes = DatabaseAccess.ReturnSQLValue(Of Byte())(aSQL.GetSQL, Nothing)
					aSQL = Nothing
					objMemStr2 = New IO.MemoryStream(aBytes)
					objORG = New System.Drawing.Bitmap(objMemStr2)
					' Keeps the aspect ratio with integer division. For example, a 1200×800 image
					' with a thumbnail width of 200 gives 800*200\1200 = 133 rows.
					Dim nHPeq As Integer = (objORG.Height * xVars.nAnchoMaxRecursoPeq) \ objORG.Width
					objBitmap2 = New System.Drawing.Bitmap(xVars.nAnchoMaxRecursoPeq, nHPeq)
					objGraph = System.Drawing.Graphics.FromImage(objBitmap2)
					objGraph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
					objGraph.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
					objGraph.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
					objGraph.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
					objGraph.DrawImage(objORG, 0, 0, xVars.nAnchoMaxRecursoPeq, nHPeq)

					objMemStr3 = New IO.MemoryStream
					objBitmap2.Save(objMemStr3, System.Drawing.Imaging.ImageFormat.Jpeg)
					' Writes the JPEG thumbnail into RecursoPeq of the same row, selected by the
					' evnevioID condition text.
					DatabaseAccess.SaveBlob((If(xVars.cDB <> "", xVars.cDB & "..", "") & "AppBlobs"), "RecursoPeq", "evnevioID=" & nID_AppBlobsSQL, objMemStr3.ToArray)
				End If
			Catch objError As Exception
				If VC_Error.Show(objError) Then
					Stop
				End If
			End Try
			' Any of these objects may still be Nothing if the try block failed part way, hence
			' the null-conditional disposal.
			objBitmap2?.Dispose()
			objORG?.Dispose()
			objMemStr3?.Dispose()
			objMemStr2?.Dispose()
			objGraph?.Dispose()


			' lOK stays False when an exception skipped the save, so no event or refresh follows a
			' failed save.
			If Not lOK Then
				Exit Sub
			End If


			Dim oEventParams As New sChangeImagenesFichaParams
			oEventParams.nTipoCambio = eTipoCambio.Add
			RaiseEvent ChangeImagenesFicha(oEventParams)

			' Reloads just the affected row when an AppBlobs field or record mode is used (the
			' record ID, or the new row ID). Otherwise -1 reloads every image of the origin.
			Me.Refresh(True, If(xVars.oCampoAppBlobs Is Nothing, If(xVars.lFichaAppblobs, xVars.oFichaDB.ID, -1), nID_AppBlobsNEW))

		End If
	End Sub
	''' <summary>
	''' Removing a new delegate for the same method and target detaches the handler that
	''' CreateHandlers added.
	''' </summary>
	Private Sub RemoveHandlers()
		Me.PART_gbOpciones.RemoveHandler(Primitives.ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf handler_ButtonClick))
	End Sub
	''' <summary>
	''' Dispatches on the Name of the clicked control. Add, clipboard and sort act on the whole
	''' list; the other buttons act only on the maximized image and do nothing when none is
	''' maximized.
	''' </summary>
	Private Sub handler_ButtonClick(ByVal sender As Object, ByVal e As RoutedEventArgs)
		Dim cName As String = CType(e.OriginalSource, Control).Name
		Select Case cName
			Case PART_btnAdd.Name
				Call AddFromFiles()
			Case PART_btnAddClipBoard.Name
				Call OpenFromClipBoard()
			Case PART_btnSort.Name
				Dim oDlg = New cDlgOrdenarImagenes
				oDlg.xVars.tvImagenes = Me.tvImagenes
				' The list is reloaded only if the sort dialog reports success; the dialog runs
				' over the record's form when one exists.
				oDlg.WhenClosed = Sub()
													If oDlg.xVars.lOK Then
														Me.Refresh(True)
													End If
												End Sub
				If xVars.oFichaDB IsNot Nothing AndAlso xVars.oFichaDB.Form IsNot Nothing Then
					oDlg.Run(xVars.oFichaDB.Form)
				Else
					oDlg.Run()
				End If

			Case Else
				If Me.PART_Imagenes.MaximizedElement IsNot Nothing Then

					' The maximized element's DataContext is its ImagenesTPVRow, and its evnevioID
					' identifies the AppBlobs row to change.
					Dim nID_AppBlobs As Integer = CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).evnevioID
					Dim cNombreBoton As String = CType(e.OriginalSource, Control).Name
					Select Case cNombreBoton
						Case PART_btnDelete.Name
							If RutTexto.YN_Message("¿Desea borrar el elemento seleccionado?") Then
								' In AppBlobs-record mode the row is kept: Recurso, and RecursoPeq
								' when thumbnails are used, are set to NULL, and the modification
								' date is updated.
								If xVars.lFichaAppblobs Then
									Dim oSQL As New AppBlobs.AppBlobsSQL
									If xVars.cDB <> "" Then oSQL.cTabla = xVars.cDB & ".dbo.Appblobs"
									oSQL.UPDATE(oSQL.Recurso.SET_NULL, oSQL.FechaModificacion.SET_VALUE(Date.Now))
									If xVars.nAnchoMaxRecursoPeq > 0 Then
										oSQL.UPDATE(oSQL.RecursoPeq.SET_NULL)
									End If
									oSQL.WHERE(oSQL.evnevioID.IGUAL(xVars.oFichaDB.ID))
									DatabaseAccess.ExecuteCommand(oSQL.GetSQL)
									oSQL = Nothing
								Else
									' In the other modes the row identified by nID_AppBlobs is
									' deleted through the helper, together with the field and
									' record it belongs to.
									DeleteImageByEvnevioID(nID_AppBlobs, xVars.oCampoAppBlobs, xVars.oFichaDB, xVars.cDB)
								End If
								Dim oEventParams As New sChangeImagenesFichaParams
								oEventParams.nTipoCambio = eTipoCambio.Delete
								oEventParams.nID_AppBlobs = nID_AppBlobs
								RaiseEvent ChangeImagenesFicha(oEventParams)
								' Clears the maximized element before the reload, because its row
								' disappears from the list.
								Me.PART_Imagenes.MaximizedElement = Nothing
								Me.Refresh(True)
							End If
						Case PART_btnSave.Name
							' Picks the dialog extension from the stored type: JPEG maps to jpg,
							' and any other type to its lower-case enum name, for example PNG to
							' png.
							Dim nTipoRecurso As AppBlobs.eAppBlobs_TipoRecurso = CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).TipoRecurso
							Dim cExt As String
							If nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.JPEG Then
								cExt = "jpg"
							Else
								cExt = nTipoRecurso.ToString.ToLower
							End If
							Dim objFrm As New Microsoft.Win32.SaveFileDialog()
							Dim cNombre As String = Nothing
							With objFrm
								.Title = "Indique el fichero de imagen"
								.Filter = "Fichero de imagen (*." & cExt & ")|*." & cExt
							End With
							' ShowDialog returns a nullable Boolean, and Nothing or False both
							' take the exit branch.
							Dim lOK As Boolean? = objFrm.ShowDialog
							If lOK Then
								cNombre = objFrm.FileName
							Else
								Exit Sub
							End If
							' Writes the stored bytes unchanged, so the file keeps the encoding
							' held in the database.
							IO.File.WriteAllBytes(cNombre, CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).RecursoBytes)
						Case PART_btnGirarDerecha.Name, PART_btnGirarIzquierda.Name
							' The right-hand button rotates +90 degrees and the left-hand one -90.
							' The result is written to the row without a thumbnail and then copied
							' into the grid row.
							Dim nDegrees As Double = If(e.OriginalSource Is PART_btnGirarDerecha, 90, -90)
							Dim objImagen As Windows.Media.Imaging.BitmapSource = GirarBitmap(CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).Recurso, nDegrees)
							UpdateImageInAppBlobs(nID_AppBlobs, objImagen, CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).TipoRecurso, Nothing, xVars.cDB)
							Call ActualizaImagenWithBitmap(objImagen)
							Dim oEventParams As New sChangeImagenesFichaParams
							oEventParams.nTipoCambio = eTipoCambio.Edit
							RaiseEvent ChangeImagenesFicha(oEventParams)

						Case PART_btnSize.Name
							getGenerico = New VCget With {.Mascara = "N(3)"}
							Using oFrm = New VC_Mensaje()
								With oFrm
									.Botones = VC_Mensaje.eBotones.SiNo
									.Titulo = "Cambiar el tamaño de la imagen"
									.Texto = "Introduzca el ancho o alto de la imagen"
									.ValorRadioButtons = 1
									.AddCampo("Valor", "300", getGenerico)
									.AddOpcion("Forzar al ancho de la imagen")
									.AddOpcion("Forzar al alto de la imagen")
									.AddOpcion("Regrabar la imagen (puede ocupar menos)")
									If .Run = 1 Then
										' Not binds tighter than And, so the 24–1500 range applies
										' only to the width and height options. For example, 20
										' with option 1 is refused, while option 3 re-encodes the
										' image and ignores the value.
										If Not .ValorRadioButtons = 3 And (getGenerico.GetInt < 24 Or getGenerico.GetInt > 1500) Then
											Call RutTexto.OK_Message("Tamaño no válido (Entre 24 y 1500)")
										Else
											Dim objImage As Windows.Media.Imaging.BitmapSource
											If .ValorRadioButtons = 1 Then
												objImage = ChangeImageSize(CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).Recurso, getGenerico.GetInt, 0)
											ElseIf .ValorRadioButtons = 2 Then
												objImage = ChangeImageSize(CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).Recurso, 0, getGenerico.GetInt)
											Else
												'regrabar
												objImage = ChangeImageSize(CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).Recurso)
											End If
											' Saves the resized image with its original type, then
											' refreshes the grid row in place rather than
											' reloading the list.
											UpdateImageInAppBlobs(nID_AppBlobs, objImage, CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).TipoRecurso, Nothing, xVars.cDB)
											Call ActualizaImagenWithBitmap(objImage)

											Dim oEventParams As New sChangeImagenesFichaParams
											oEventParams.nTipoCambio = eTipoCambio.Edit
											RaiseEvent ChangeImagenesFicha(oEventParams)

										End If
									End If
								End With
							End Using
						Case PART_btnModoStretch.Name
							' Any mode other than None switches to None, and None switches to
							' Uniform.
							If CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).ModoStretch() = Windows.Media.Stretch.None Then
								CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).ModoStretch() = Windows.Media.Stretch.Uniform
							Else
								CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).ModoStretch() = Windows.Media.Stretch.None
							End If
					End Select
				End If
		End Select

	End Sub
	''' <summary>
	''' Updates the maximized row after an in-place edit without querying the database.
	''' </summary>
	Private Sub ActualizaImagenWithBitmap(oBitmap As Windows.Media.Imaging.BitmapSource)
		With CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow)
			.Recurso = oBitmap
			.Ancho = oBitmap.PixelWidth
			.Alto = oBitmap.PixelHeight
			Dim objMemStr As New IO.MemoryStream
			' Size and RecursoBytes are recomputed from a JPEG encoding, whatever TipoRecurso the
			' row has, so a later export writes those JPEG bytes.
			Dim objJpegEnc As New Windows.Media.Imaging.JpegBitmapEncoder
			objJpegEnc.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(oBitmap))
			objJpegEnc.Save(objMemStr)
			.Size = objMemStr.Length
			.RecursoBytes = objMemStr.ToArray
			objMemStr.Dispose()
		End With
	End Sub

	''' <summary>
	''' Opens a multi-select file dialog and passes each chosen file, in the order returned, to
	''' OpenFile.
	''' </summary>
	Private Sub AddFromFiles()
		Dim cExt As String = "JPEG (*.jpeg,*.jpg)|*.jpeg;*.jpg|BMP (*.bmp)|*.bmp|Todos los formatos sportados|*.bmp;*.jpeg;*.jpg;*.png;*.tif;*.tiff;*.gif;*.jxr;*.hdp;*.wdp"
		Dim cNomFichero As String() = Nothing
		Dim objFrm As New System.Windows.Forms.OpenFileDialog()
		With objFrm
			.Title = "Abrir un fichero de imagen"
			.Filter = cExt
			.Multiselect = True
		End With
		Dim lOK As System.Windows.Forms.DialogResult = objFrm.ShowDialog
		If lOK = System.Windows.Forms.DialogResult.OK Then
			cNomFichero = objFrm.FileNames
		End If
		objFrm.Dispose()
		If cNomFichero IsNot Nothing Then
			For Each cFichero As String In cNomFichero
				OpenFile(cFichero)
			Next
		End If
	End Sub
	''' <summary>
	''' Loads one image file, runs the optional name prompt and the checks for forced size, small
	''' width and replacement, then saves it and builds a thumbnail if needed. Any rejected check
	''' ends the method without saving.
	''' </summary>
	Private Sub OpenFile(cFileName As String)
		Dim objBitMapImage As Windows.Media.Imaging.BitmapImage = Nothing
		Dim cFichero As String = cFileName
		' The type comes from the upper-cased extension, and JPEG is the fallback when the
		' extension is not recognized.
		Dim nTipoRecurso As AppBlobs.eAppBlobs_TipoRecurso = TipoRecursoFromExtension(cFileName.RightChar(".").ToUpper, AppBlobs.eAppBlobs_TipoRecurso.JPEG)
		Try
			' A missing file is reported and skipped. Only a load that throws falls back to the
			' System.Drawing loader below.
			If System.IO.File.Exists(cFileName) Then
				Dim uriImageSource As New Uri(cFileName)
				objBitMapImage = New Windows.Media.Imaging.BitmapImage
				objBitMapImage.BeginInit()
				objBitMapImage.UriSource = uriImageSource
				objBitMapImage.EndInit()
			Else
				Call RutTexto.OK_Message("No se encuentra el fichero")
				Exit Sub
			End If
		Catch objError As Exception
			Dim cErrores As String = ""
			objBitMapImage = StaticMethods.LoadBitmapImageFromFileUsingSystemDrawing(cFileName, cErrores)
			If objBitMapImage Is Nothing Then
				Call RutTexto.OK_Message("Error leyendo el fichero del disco o el formato no es válido:<BR>" & cErrores)
				Exit Sub
			End If
		End Try

		Dim cNombreImagen = ""
		' The name field is pre-filled with the first 50 characters of the form's sayNombre field,
		' matching the C50 mask. If the prompt is cancelled the name stays empty and the add
		' continues.
		If xVars.lPedirNombreOpenFile Then
			getGenerico = New VCget With {.Mascara = "C50", .Width = 300}
			If xVars.oFichaDB IsNot Nothing AndAlso xVars.oFichaDB.Form IsNot Nothing Then
				Dim oCampoTexto As IVCtxt = CType(xVars.oFichaDB.Form.GetElementByName("sayNombre"), IVCtxt)
				If oCampoTexto IsNot Nothing Then
					getGenerico.Valor = oCampoTexto.GetStr.Left(50)
				End If
			End If
			Using oFrm = New VC_Mensaje()
				With oFrm
					.Botones = VC_Mensaje.eBotones.SiNo
					.Titulo = "Guardar imagen"
					.Texto = "Debe asignar un nombre a la imagen que se guarde"
					.AddCampo("Nombre", "", getGenerico)
					If .Run = 1 Then
						cNombreImagen = getGenerico.GetStr
					End If
				End With
			End Using
		End If

		' True means the original file bytes are stored as they are. It is cleared when the image
		' is re-encoded or when thumbnails are configured, because then the decoded bitmap must be
		' saved. For example, nAnchoMax 1024, an 800-pixel-wide image and no thumbnail width store
		' the original file.
		Dim lRecursoPequeCalcular As Boolean = True
		If xVars.nAnchoForzado > 0 AndAlso objBitMapImage.PixelWidth <> xVars.nAnchoForzado Then
			Call RutTexto.OK_Message($"El ancho de la imagen debería ser de <B>{xVars.nAnchoForzado}</B> píxeles y la imagen mide <B>{objBitMapImage.PixelWidth}</B>", , , VC_Mensaje.eIconos.Informacion)
			Exit Sub
		End If
		If xVars.nAltoForzado > 0 AndAlso objBitMapImage.PixelHeight <> xVars.nAltoForzado Then
			Call RutTexto.OK_Message($"El alto de la imagen debería ser de <B>{xVars.nAltoForzado}</B> píxeles y la imagen mide <B>{objBitMapImage.PixelHeight}</B>", , , VC_Mensaje.eIconos.Informacion)
			Exit Sub
		End If
		' The small-image warning compares against nAnchoMax, so it needs nAnchoMax to be positive
		' to be meaningful.
		If xVars.lAvisoGuardarImagenPeq AndAlso objBitMapImage.PixelWidth < xVars.nAnchoMax Then
			If Not RutTexto.YN_Message($"La imagen es pequeña, solo mide <B>{objBitMapImage.PixelWidth}</B> pixeles de ancho.<BR>¿Desea guardar la imagen?") Then
				Exit Sub
			End If
		End If
		' A positive current row ID means this add will overwrite that row, so the user confirms
		' first.
		If nID_AppBlobsActual > 0 Then
			If Not RutTexto.YN_Message("¿Desea reemplazar la imagen?") Then
				Exit Sub
			End If
		End If

		' Without a name from the prompt, the file name without its extension is used.
		cFileName = System.IO.Path.GetFileNameWithoutExtension(cFichero)
		If cNombreImagen <> "" Then cFileName = cNombreImagen

		' Re-encodes the scaled image in the format of the source file, then reloads it with
		' OnLoad so the stream can be disposed at once.
		If xVars.nAnchoMax > 0 AndAlso objBitMapImage.PixelWidth > xVars.nAnchoMax Then
			Dim objMemStream As New IO.MemoryStream
			Select Case nTipoRecurso
				Case AppBlobs.eAppBlobs_TipoRecurso.PNG
					Dim objPng = New Windows.Media.Imaging.PngBitmapEncoder
					objPng.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objPng.Save(objMemStream)
				Case AppBlobs.eAppBlobs_TipoRecurso.TIFF
					Dim objTiff = New Windows.Media.Imaging.TiffBitmapEncoder
					objTiff.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objTiff.Save(objMemStream)
				Case AppBlobs.eAppBlobs_TipoRecurso.BMP
					Dim objBmp = New Windows.Media.Imaging.BmpBitmapEncoder
					objBmp.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objBmp.Save(objMemStream)
				Case AppBlobs.eAppBlobs_TipoRecurso.GIF
					Dim objGif = New Windows.Media.Imaging.GifBitmapEncoder
					objGif.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objGif.Save(objMemStream)
				Case AppBlobs.eAppBlobs_TipoRecurso.WMP
					Dim objWmp = New Windows.Media.Imaging.WmpBitmapEncoder
					objWmp.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objWmp.Save(objMemStream)
				Case AppBlobs.eAppBlobs_TipoRecurso.JPEG
					Dim objJpg = New Windows.Media.Imaging.JpegBitmapEncoder
					objJpg.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(ChangeImageSize(objBitMapImage, xVars.nAnchoMax)))
					objJpg.Save(objMemStream)
			End Select
			objMemStream.Position = 0
			objBitMapImage = New Windows.Media.Imaging.BitmapImage
			objBitMapImage.BeginInit()
			objBitMapImage.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
			objBitMapImage.StreamSource = objMemStream
			objBitMapImage.EndInit()
			objMemStream.Dispose()
			lRecursoPequeCalcular = False
		End If

		' Same thumbnail rule as the other paths. For example, with a thumbnail width of 150, a
		' 100-pixel image is its own thumbnail, while a 1024×768 one gets a generated 150×112
		' thumbnail (768*150\1024 = 112).
		Dim objBitmapPeq As Windows.Media.Imaging.BitmapSource = Nothing
		If xVars.nAnchoMaxRecursoPeq > 0 Then
			If objBitMapImage.PixelWidth > xVars.nAnchoMaxRecursoPeq Then
				objBitmapPeq = Nothing
			Else
				objBitmapPeq = objBitMapImage
			End If
			lRecursoPequeCalcular = False
		End If
		Dim lOK As Boolean
		Dim nID_AppBlobsNEW As Integer
		' Saving follows the same three modes as in OnDrop, but here the file's own type is passed
		' to SaveImageInAppBlobs.
		If xVars.lFichaAppblobs Then
			lOK = UpdateImageInAppBlobs(xVars.oFichaDB.ID, objBitMapImage, nTipoRecurso, objBitmapPeq, xVars.cDB)
		Else
			nID_AppBlobsNEW = 0
			If nID_AppBlobsActual > 0 Then
				nID_AppBlobsNEW = nID_AppBlobsActual
			End If

			' Sends the file bytes read from disk, so the stored resource equals the file exactly.
			If lRecursoPequeCalcular Then
				lOK = SaveImageInAppBlobs(xVars.nTipoOrigen, If(xVars.oCampoAppBlobs Is Nothing, xVars.oFichaDB.ID, 0), IO.File.ReadAllBytes(cFichero), cFileName, "", nTipoRecurso, xVars.oCampoAppBlobs, xVars.oFichaDB, nID_AppBlobsNEW, Nothing, xVars.cDB)
			Else
				lOK = SaveImageInAppBlobs(xVars.nTipoOrigen, If(xVars.oCampoAppBlobs Is Nothing, xVars.oFichaDB.ID, 0), objBitMapImage, cFileName, "", nTipoRecurso, xVars.oCampoAppBlobs, xVars.oFichaDB, nID_AppBlobsNEW, objBitmapPeq, xVars.cDB)
			End If
		End If
		' Generates the thumbnail from the stored Recurso with high-quality bicubic scaling and
		' writes it as JPEG into RecursoPeq.
		If xVars.nAnchoMaxRecursoPeq > 0 AndAlso objBitmapPeq Is Nothing Then
			'Cortar el Pic
			Dim nID_AppBlobsSQL As Integer
			If xVars.lFichaAppblobs Then
				nID_AppBlobsSQL = xVars.oFichaDB.ID
			Else
				nID_AppBlobsSQL = nID_AppBlobsNEW
			End If
			Dim aBytes As Byte()
			Dim aSQL = New AppBlobs.AppBlobsSQL
			If xVars.cDB <> "" Then aSQL.cTabla = xVars.cDB & ".." & aSQL.cTabla.RightChar(".")
			aSQL.SELEC(aSQL.Recurso)
			aSQL.WHERE(aSQL.evnevioID.IGUAL(nID_AppBlobsSQL))

			aBytes = DatabaseAccess.ReturnSQLValue(Of Byte())(aSQL.GetSQL, Nothing)
			aSQL = Nothing
			Dim objMemStr = New IO.MemoryStream(aBytes)
			Dim objORG = New System.Drawing.Bitmap(objMemStr)
			Dim nHPeq As Integer = (objORG.Height * xVars.nAnchoMaxRecursoPeq) \ objORG.Width
			Dim objBitmap = New System.Drawing.Bitmap(xVars.nAnchoMaxRecursoPeq, nHPeq)
			Dim objGraph = System.Drawing.Graphics.FromImage(objBitmap)
			objGraph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
			objGraph.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
			objGraph.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
			objGraph.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
			objGraph.DrawImage(objORG, 0, 0, xVars.nAnchoMaxRecursoPeq, nHPeq)

			Dim objMemStr2 = New IO.MemoryStream
			objBitmap.Save(objMemStr2, System.Drawing.Imaging.ImageFormat.Jpeg)
			objGraph.Dispose()
			objBitmap.Dispose()
			objORG.Dispose()
			' The thumbnail bytes are taken before the streams are disposed.
			DatabaseAccess.SaveBlob((If(xVars.cDB <> "", xVars.cDB & "..", "") & "AppBlobs"), "RecursoPeq", "evnevioID=" & nID_AppBlobsSQL, objMemStr2.ToArray)

			objMemStr2.Dispose()
			objMemStr.Dispose()
		End If

		' Nothing is refreshed or signalled if the save reported failure; the thumbnail step above
		' still runs regardless.
		If lOK Then
			Me.Refresh(True, If(xVars.oCampoAppBlobs Is Nothing, If(xVars.lFichaAppblobs, xVars.oFichaDB.ID, -1), nID_AppBlobsNEW))

			Dim oEventParams As New sChangeImagenesFichaParams
			oEventParams.nTipoCambio = eTipoCambio.Add
			RaiseEvent ChangeImagenesFicha(oEventParams)
		End If
	End Sub
	''' <summary>
	''' Adds the clipboard image. The name prompt is skipped when an existing image is being
	''' replaced or when lNoPedirNombreSaveFromClipBoard is set.
	''' </summary>
	Private Sub OpenFromClipBoard()
		If Not Windows.Clipboard.ContainsImage Then
			Call RutTexto.OK_Message("No hay imagenes en el ClipBoard")
			Exit Sub
		End If
		' Tracks whether the name prompt is shown. After a confirmed replacement it is False, so
		' the existing row is overwritten without asking for a name.
		Dim lVCget As Boolean = True
		Dim nID_AppBlobsNEW As Integer
		If nID_AppBlobsActual > 0 Then
			If Not RutTexto.YN_Message("¿Desea reemplazar la imagen?") Then
				Exit Sub
			End If
			lVCget = False
		End If
		If lVCget AndAlso xVars.lNoPedirNombreSaveFromClipBoard Then
			lVCget = False
		End If
		getGenerico = New VCget With {.Mascara = "C50", .Width = 300}
		If xVars.oFichaDB IsNot Nothing AndAlso xVars.oFichaDB.Form IsNot Nothing Then
			Dim oCampoTexto As IVCtxt = CType(xVars.oFichaDB.Form.GetElementByName("sayNombre"), IVCtxt)
			If oCampoTexto IsNot Nothing Then
				getGenerico.Valor = oCampoTexto.GetStr.Left(50)
			End If
		End If
		Using oFrm = New VC_Mensaje()
			With oFrm
				.Botones = VC_Mensaje.eBotones.SiNo
				.Titulo = "Guardar imagen"
				.Texto = "Debe asignar un nombre a la imagen que se guarde"
				.AddCampo("Nombre", "", getGenerico)
				' OrElse keeps the dialog from being shown when no name is required.
				If lVCget = False OrElse .Run = 1 Then
					Dim cNombreImagen As String = ""
					Dim objDataObject As Windows.IDataObject = Windows.Clipboard.GetDataObject
					Dim objBitMapImage As Windows.Media.Imaging.BitmapSource
					Dim nTipoRecurso As AppBlobs.eAppBlobs_TipoRecurso
					' Uses the PNG clipboard format when present and stores it as PNG. Otherwise
					' the bitmap from Clipboard.GetImage is marked as JPEG.
					If objDataObject.GetDataPresent("PNG") Then
						Dim objMemStream As IO.MemoryStream = CType(objDataObject.GetData("PNG"), IO.MemoryStream)
						Dim bitmap = New Windows.Media.Imaging.BitmapImage
						bitmap.BeginInit()
						bitmap.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
						bitmap.StreamSource = objMemStream
						bitmap.EndInit()
						objMemStream.Dispose()
						objBitMapImage = bitmap
						nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.PNG
					Else
						objBitMapImage = Windows.Clipboard.GetImage
						nTipoRecurso = AppBlobs.eAppBlobs_TipoRecurso.JPEG
					End If
					If objBitMapImage Is Nothing Then
						Exit Sub
					End If
					If xVars.nAnchoForzado > 0 AndAlso objBitMapImage.PixelWidth <> xVars.nAnchoForzado Then
						Call RutTexto.OK_Message($"El ancho de la imagen debería ser de <B>{xVars.nAnchoForzado}</B> píxeles y la imagen mide <B>{objBitMapImage.PixelWidth}</B>", , , VC_Mensaje.eIconos.Informacion)
						Exit Sub
					End If
					If xVars.nAltoForzado > 0 AndAlso objBitMapImage.PixelHeight <> xVars.nAltoForzado Then
						Call RutTexto.OK_Message($"El alto de la imagen debería ser de <B>{xVars.nAltoForzado}</B> píxeles y la imagen mide <B>{objBitMapImage.PixelHeight}</B>", , , VC_Mensaje.eIconos.Informacion)
						Exit Sub
					End If
					If xVars.lAvisoGuardarImagenPeq AndAlso objBitMapImage.PixelWidth < xVars.nAnchoMax Then
						If Not RutTexto.YN_Message($"La imagen es pequeña, solo mide <B>{objBitMapImage.PixelWidth}</B> pixeles de ancho.<BR>¿Desea guardar la imagen?") Then
							Exit Sub
						End If
					End If


					' A blank name becomes "Imagen". Without the prompt, a new image is also
					' called "Imagen", while a replacement passes an empty name.
					If lVCget Then
						cNombreImagen = getGenerico.GetStr
						If cNombreImagen.Trim = "" Then cNombreImagen = "Imagen"
					Else

						If nID_AppBlobsActual <= 0 Then cNombreImagen = "Imagen"
					End If


					If xVars.nAnchoMax > 0 AndAlso objBitMapImage.PixelWidth > xVars.nAnchoMax Then
						objBitMapImage = ChangeImageSize(objBitMapImage, xVars.nAnchoMax)
					End If

					Dim objBitmapPeq As Windows.Media.Imaging.BitmapSource = Nothing
					If xVars.nAnchoMaxRecursoPeq > 0 Then
						If objBitMapImage.PixelWidth > xVars.nAnchoMaxRecursoPeq Then
							objBitmapPeq = Nothing
						Else
							objBitmapPeq = objBitMapImage
						End If
					End If

					Dim lOK As Boolean
					If xVars.lFichaAppblobs Then
						lOK = UpdateImageInAppBlobs(xVars.oFichaDB.ID, objBitMapImage, nTipoRecurso, objBitmapPeq, xVars.cDB)
					Else
						If nID_AppBlobsActual > 0 Then
							nID_AppBlobsNEW = nID_AppBlobsActual
						End If
						' Unlike the AppBlobs-record branch, this call always passes JPEG as the
						' resource type.
						lOK = SaveImageInAppBlobs(xVars.nTipoOrigen, If(xVars.oCampoAppBlobs Is Nothing, xVars.oFichaDB.ID, 0), objBitMapImage, cNombreImagen, "", AppBlobs.eAppBlobs_TipoRecurso.JPEG, xVars.oCampoAppBlobs, xVars.oFichaDB, nID_AppBlobsNEW, objBitmapPeq, xVars.cDB)
					End If

					' Same thumbnail generation as in OpenFile, aimed at the record's row or at
					' the row ID returned by the save.
					If xVars.nAnchoMaxRecursoPeq > 0 AndAlso objBitmapPeq Is Nothing Then
						'Cortar el Pic
						Dim nID_AppBlobsSQL As Integer
						If xVars.lFichaAppblobs Then
							nID_AppBlobsSQL = xVars.oFichaDB.ID
						Else
							nID_AppBlobsSQL = nID_AppBlobsNEW
						End If
						Dim aBytes As Byte()
						Dim aSQL = New AppBlobs.AppBlobsSQL
						If xVars.cDB <> "" Then aSQL.cTabla = xVars.cDB & ".." & aSQL.cTabla.RightChar(".")
						aSQL.SELEC(aSQL.Recurso)
						aSQL.WHERE(aSQL.evnevioID.IGUAL(nID_AppBlobsSQL))

						aBytes = DatabaseAccess.ReturnSQLValue(Of Byte())(aSQL.GetSQL, Nothing)
						aSQL = Nothing
						Dim objMemStr = New IO.MemoryStream(aBytes)
						Dim objORG = New System.Drawing.Bitmap(objMemStr)
						Dim nHPeq As Integer = (objORG.Height * xVars.nAnchoMaxRecursoPeq) \ objORG.Width
						Dim objBitmap = New System.Drawing.Bitmap(xVars.nAnchoMaxRecursoPeq, nHPeq)
						Dim objGraph = System.Drawing.Graphics.FromImage(objBitmap)
						objGraph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
						objGraph.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
						objGraph.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
						objGraph.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
						objGraph.DrawImage(objORG, 0, 0, xVars.nAnchoMaxRecursoPeq, nHPeq)

						Dim objMemStr2 = New IO.MemoryStream
						objBitmap.Save(objMemStr2, System.Drawing.Imaging.ImageFormat.Jpeg)
						objGraph.Dispose()
						objBitmap.Dispose()
						objORG.Dispose()
						DatabaseAccess.SaveBlob((If(xVars.cDB <> "", xVars.cDB & "..", "") & "AppBlobs"), "RecursoPeq", "evnevioID=" & nID_AppBlobsSQL, objMemStr2.ToArray)

						objMemStr2.Dispose()
						objMemStr.Dispose()
					End If


					' Raises the Add event before reloading, as OnDrop does; OpenFile does it in
					' the opposite order.
					If lOK Then
						Dim oEventParams As New sChangeImagenesFichaParams
						oEventParams.nTipoCambio = eTipoCambio.Add
						RaiseEvent ChangeImagenesFicha(oEventParams)

						Me.Refresh(True, If(xVars.oCampoAppBlobs Is Nothing, If(xVars.lFichaAppblobs, xVars.oFichaDB.ID, -1), nID_AppBlobsNEW))

					End If
				End If
			End With
		End Using
	End Sub
	''' <summary>
	''' Reloads the images of the current record when its ID changed or lForzar is True. With
	''' nID_AppBlobs of 0 or more it loads only that row; the default -1 loads all images of the
	''' origin ordered by Orden. It then sets the enabled state of the buttons and the tab counter.
	''' </summary>
	Public Overloads Sub Refresh(Optional lForzar As Boolean = False, Optional nID_AppBlobs As Integer = -1)

		If xVars.oFichaDB.IsValidRecord Then
			Dim nID_Origen As Integer = xVars.oFichaDB.ID
			' Stored even when the query is skipped, so the most recent Refresh argument decides
			' whether the next add replaces a row.
			nID_AppBlobsActual = nID_AppBlobs
			If nID_OrigenLastRefresh <> nID_Origen OrElse lForzar Then
				Dim objAppBlobsList As New AppBlobs.AppBlobsList
				With objAppBlobsList.SQL
					If xVars.cDB <> "" Then .cTabla = xVars.cDB & ".dbo.AppBlobs"
					.SELEC(.evnevioID, .TipoOrigen, .ID_Origen, .Orden, .Nombre, .DescripcionAmplia, .TipoRecurso, .Funcion, .FechaModificacion, .ID_BlobOrigen, .Recurso)

					' Loads a single row when a row ID is given; otherwise filters by origin type,
					' image resource types and record ID.
					If nID_AppBlobs >= 0 Then
						.WHERE(.evnevioID.IGUAL(nID_AppBlobs))
					Else
						.WHERE(.TipoOrigen.IGUAL(xVars.nTipoOrigen), .TipoRecurso.EN(GetListTiposImagen(), 1), .ID_Origen.IGUAL(nID_Origen))
						.ORDER_BY(.Orden)
					End If

				End With
				objAppBlobsList.Execute()

				' BeginUpdate and EndUpdate surround the refill so the view is rebuilt once
				' instead of once per row.
				Me.tvImagenes.BeginUpdate()
				Me.tvImagenes.Clear()
				For nImage As Integer = 0 To objAppBlobsList.Count - 1
					' A row whose Recurso is NULL is not added to the list; in the non-record
					' modes the user is offered its deletion.
					If objAppBlobsList(nImage).Recurso IsNot Nothing Then
						Dim objMemStr As New IO.MemoryStream(CType(objAppBlobsList(nImage).Recurso, Byte()))
						Dim lError As Boolean = False
						Dim src As New Windows.Media.Imaging.BitmapImage
						Try
							src.BeginInit()
							src.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
							src.StreamSource = objMemStr
							src.EndInit()
						Catch ex As ArgumentException
							' An ArgumentException leads to a second attempt with
							' IgnoreColorProfile. Any other exception goes straight to the error
							' bitmap.
							lError = True
						Catch ex As Exception
							src = Nothing
						End Try

						If lError Then
							'Bug del Framework 3.5 con el SP1: Añado una revisión extra para ver si el procedimiento de carga falla basándose en que el fichro JPG no está "congelado"
							Try
								' The failed attempt has already read from the stream, so it is
								' rewound before the retry.
								objMemStr.Seek(0, System.IO.SeekOrigin.Begin)
								src = New Windows.Media.Imaging.BitmapImage
								src.BeginInit()
								src.CreateOptions = Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile
								src.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
								src.StreamSource = objMemStr
								src.EndInit()
							Catch ex As Exception
								src = Nothing
							End Try
						End If

						' A blob that cannot be decoded is shown as a red text bitmap rather than
						' skipped. The row still appears and keeps its evnevioID, so it can still
						' be deleted or exported.
						If src Is Nothing Then
							Dim drawingVisual = New Windows.Media.DrawingVisual()
							Dim typeface As New System.Windows.Media.Typeface(New Windows.Media.FontFamily("Segoe UI"), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal)
							Dim objTex = New Windows.Media.FormattedText("Se produjo un error" & vbCrLf & "al cargar la imagen", EvnevioCtls.Globalizacion.CurrentCulture, FlowDirection.LeftToRight, typeface, 48, Media.Brushes.Red, DrawnText.PixelsPerDip)
							objTex.TextAlignment = TextAlignment.Center

							Using objDrawIng = drawingVisual.RenderOpen
								objDrawIng.DrawText(objTex, New Point(objTex.Width / 2, 0))
							End Using
							Dim renderBitmap = New Windows.Media.Imaging.RenderTargetBitmap(CInt(objTex.Width) + 4, CInt(objTex.Height) + 4, 96, 96, Media.PixelFormats.Pbgra32)
							renderBitmap.Render(drawingVisual)
							Dim objPNG As New Windows.Media.Imaging.PngBitmapEncoder()
							objPNG.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(renderBitmap))
							objMemStr.Dispose()
							objMemStr = New IO.MemoryStream
							objPNG.Save(objMemStr)
							src = New Windows.Media.Imaging.BitmapImage
							src.BeginInit()
							src.CreateOptions = Windows.Media.Imaging.BitmapCreateOptions.IgnoreColorProfile
							src.CacheOption = Windows.Media.Imaging.BitmapCacheOption.OnLoad
							src.StreamSource = objMemStr
							src.EndInit()
						End If
						' Every property is assigned here, because the row getters throw for any
						' property that was never set.
						With Me.tvImagenes.AddNew
							.evnevioID = objAppBlobsList(nImage).evnevioID
							.Nombre = objAppBlobsList(nImage).Nombre
							.Recurso = src
							.RecursoBytes = CType(objAppBlobsList(nImage).Recurso, Byte())
							.ModoMultiple = False
							.TipoRecurso = objAppBlobsList(nImage).TipoRecurso
							.FechaModificacion = objAppBlobsList(nImage).FechaModificacion
							.Ancho = src.PixelWidth
							.Alto = src.PixelHeight
							' Reads the length of the stream behind the image, so it is done
							' before that stream is disposed just below.
							.Size = src.StreamSource.Length
							.ModoStretch = Windows.Media.Stretch.Uniform
						End With
						objMemStr.Dispose()
					Else
						If Not xVars.lFichaAppblobs Then
							If RutTexto.YN_Message("¿ Desea borrar la imagen. Parece que no es correcta ?") Then
								DeleteImageByEvnevioID(objAppBlobsList(nImage).evnevioID, xVars.oCampoAppBlobs, xVars.oFichaDB, xVars.cDB)
							End If
						End If
					End If
				Next
				' Handlers of AddImagenes receive the list after it has been fully rebuilt.
				Me.tvImagenes.EndUpdate()

				RaiseEvent AddImagenes(Me.tvImagenes)

				nID_OrigenLastRefresh = nID_Origen
				' With no rows at all, add is enabled and the edit buttons are disabled; the state
				' check below can still override this.
				If objAppBlobsList.Count = 0 Then
					Call EstadoEnabled(True, PART_btnAdd, PART_btnAddClipBoard)
					Call EstadoEnabled(False, PART_btnDelete, PART_btnSave, PART_btnGirarDerecha, PART_btnGirarIzquierda, PART_btnSize, PART_btnModoStretch)
				End If
			End If
		Else
			' Without a valid record the cache key is reset, so the next valid record always
			' reloads.
			nID_OrigenLastRefresh = Nothing
			tvImagenes.Clear()

		End If
		' Runs even when the query was skipped, so every Refresh call maximizes the first child
		' again.
		If Me.tvImagenes.Any AndAlso xVars.lSeleccionarPrimeraImagen Then Me.PART_Imagenes.MaximizedElement = Me.PART_Imagenes.Children.Item(0)
		' Buttons are enabled only while the record is being viewed. Add is blocked in
		' single-image mode once one image exists, and sort needs at least two images.
		If xVars.oFichaDB.nEstadoFicha = cFichaDBBase.eEstadoFicha.ViewRecord Then
			Call EstadoEnabled((Not xVars.lSoloUnaImagen OrElse tvImagenes.Count = 0) AndAlso xVars.oFichaDB.IsValidRecord, PART_btnAdd, PART_btnAddClipBoard)
			Call EstadoEnabled(tvImagenes.Count > 1 AndAlso xVars.oFichaDB.IsValidRecord, PART_btnSort)
			Call EnabledBtnsEdit()
		Else
			Call EstadoEnabled(False, PART_btnAdd, PART_btnAddClipBoard, PART_btnDelete, PART_btnSave, PART_btnGirarDerecha, PART_btnGirarIzquierda, PART_btnSize, PART_btnModoStretch, PART_btnSort)
		End If

		'Counter ForeColor
		If oTabItemImagenes IsNot Nothing Then
			' When the tab has a VCcounter it shows the image count; otherwise the tab text turns
			' red when any image exists.
			Dim oCounter As VCcounter = TryCast(oTabItemImagenes.RightItem, VCcounter)
			If oCounter Is Nothing Then
				oTabItemImagenes.Foreground = If(Me.tvImagenes.Any, Brushes.Red, Brushes.Black)
			Else
				oCounter.Valor = Me.tvImagenes.Count
			End If
		End If
	End Sub
	''' <summary>
	''' Sets the edit buttons for the maximized image, or disables them all when none is maximized.
	''' </summary>
	Private Sub EnabledBtnsEdit()
		If Me.PART_Imagenes.MaximizedElement Is Nothing Then
			Call EstadoEnabled(False, PART_btnDelete, PART_btnSave, PART_btnGirarDerecha, PART_btnGirarIzquierda, PART_btnSize, PART_btnModoStretch)
		Else
			' Editing requires a stored row with evnevioID above zero. Stretch stays enabled
			' because it does not touch the database.
			Call EstadoEnabled(CType(Me.PART_Imagenes.MaximizedElement.DataContext, ImagenesTPVRow).evnevioID > 0, PART_btnDelete, PART_btnSave, PART_btnGirarDerecha, PART_btnGirarIzquierda, PART_btnSize)
			Call EstadoEnabled(True, PART_btnModoStretch)
		End If
	End Sub
	Public Sub AddQueryUpdateForeColorHeader()
		Dim oSQL = New AppBlobs.AppBlobsSQL
		If xVars.cDB <> "" Then oSQL.cTabla = xVars.cDB & ".dbo.AppBlobs"
		oSQL.SELEC(oSQL.COUNT)
		oSQL.WHERE(oSQL.TipoOrigen.IGUAL(xVars.nTipoOrigen), oSQL.TipoRecurso.EN(GetListTiposImagen(), 1), oSQL.ID_Origen.IGUAL("@ID_Evnevio"))
		xVars.oFichaDB.AddQuery("NumImagenes", oSQL.GetSQL)
		oSQL = Nothing
	End Sub
	''' <summary>
	''' Updates the tab header from the NumImagenes query result without loading the images.
	''' AddQueryUpdateForeColorHeader must have registered that query and the record must have been
	''' loaded, otherwise the table lookup fails.
	''' </summary>
	Public Sub UpdateForeColorHeaderByFichaDB()
		If oTabItemImagenes Is Nothing Then Exit Sub
		With xVars.oFichaDB
			Dim nFotos As Integer = 0
			If .IsValidRecord Then
				' Handlers set the starting count, and the query count is added to it. For
				' example, 2 from a handler plus 3 from the query shows 5.
				RaiseEvent HayOtrasImagenes(nFotos)
				nFotos += CInt(.dsFichas.Tables("NumImagenes").Rows(0).Item(0))
			End If

			Dim oCounter As VCcounter = TryCast(oTabItemImagenes.RightItem, VCcounter)
			If oCounter Is Nothing Then
				oTabItemImagenes.Foreground = If(nFotos > 0, Brushes.Red, Brushes.Black)
			Else
				oCounter.Valor = nFotos
			End If
		End With
	End Sub

	''' <summary>
	''' Clicking a group box toggles between normal and maximized, which changes which image the
	''' edit buttons act on, so their enabled state is recomputed.
	''' </summary>
	Private Sub GroupBox_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs)
		Dim oBox As DevExpress.Xpf.LayoutControl.GroupBox = CType(sender, DevExpress.Xpf.LayoutControl.GroupBox)
		If oBox.State = GroupBoxState.Normal Then
			oBox.State = GroupBoxState.Maximized
		Else
			oBox.State = GroupBoxState.Normal
		End If
		Call EnabledBtnsEdit()
	End Sub

	''' <summary>
	''' Resets the tab counter to zero when the tab has one; a plain tab header is left unchanged.
	''' </summary>
	Public Sub ClearCounter()
		If oTabItemImagenes Is Nothing Then Exit Sub
		Dim oCounter As VCcounter = TryCast(oTabItemImagenes.RightItem, VCcounter)
		If oCounter IsNot Nothing Then oCounter.Valor = 0
	End Sub


	''' <summary>Para que no dé error los gets y sets cuando se termine la ficha y este wc desconectado del padre</summary>
	Private disposedValue As Boolean
	''' <summary>
	''' On explicit disposal the click handler is detached and xVars is reset to defaults, so the
	''' record reference is released. Calls after the first do nothing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		If Not disposedValue Then
			If disposing Then
				RemoveHandlers()
				xVars.oFichaDB = Nothing
				xVars.nTipoOrigen = Nothing
				xVars = New sVarsImagenesFicha
			End If

			disposedValue = True
		End If
	End Sub
	''' <summary>
	''' Standard IDisposable entry point; it disposes the managed parts and suppresses finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in 'Dispose(disposing As Boolean)' method
		Dispose(disposing:=True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
