' Packs byte arrays and text into an in-memory ZIP archive holding a single entry and unpacks them
' again, and defines the enums, field map, list and row types for the AppBlobs table.
' CompressString encodes text with code page 1252 or UTF-8 and hands the bytes to Compress.
' UncompressString calls Uncompress and decodes with the same choice of encoding, so both sides
' must be given the same eAppBlobs_TipoRecurso. Each decompression routine has two forms: one
' reports problems through a ByRef message, the other shows that message through VC_Error.
' AppBlobsRow tracks, for each column, whether a value has been assigned.
Imports System.IO.Compression
Imports System.Text

Imports EvnevioCtls
Imports EvnevioDatos
Imports EvnevioAppBase


Public Class AppBlobs

#Region " Compresión "

	''' <summary>
	''' Returns Nothing for Nothing, empty or whitespace-only text and for any type other than
	''' ZIP_Text1252 or ZIP_TextUTF8. An unsupported type is also shown through VC_Error.Show, and
	''' Stop halts in the debugger when that call returns True.
	''' </summary>
	Public Shared Function CompressString( _
			cOriginal As String, Optional nTipoRecurso As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.ZIP_Text1252, _
			Optional cZipEntryName As String = Nothing _
					) As Byte()

		' Whitespace-only text does not survive a round trip: three spaces come back from
		' UncompressString as Nothing, reported as a missing instance.
		If System.String.IsNullOrWhiteSpace( cOriginal ) Then Return Nothing

		If nTipoRecurso.NotInEnumList( eAppBlobs_TipoRecurso.ZIP_Text1252, eAppBlobs_TipoRecurso.ZIP_TextUTF8 ) Then
			If VC_Error.Show( "CompressBLOB: tipo de recurso no soportado: {0}", nTipoRecurso ) Then Stop
			Return Nothing
		End If

		Dim EncodingToUse As Encoding = If( nTipoRecurso = eAppBlobs_TipoRecurso.ZIP_TextUTF8, Encoding.UTF8, Encoding.GetEncoding( 1252 ) )
		' Without a name, the entry is named after the ToString text of the chosen Encoding
		' object; no code here reads the name back.
		If System.String.IsNullOrWhiteSpace( cZipEntryName ) Then cZipEntryName = EncodingToUse.ToString
		Return Compress( EncodingToUse.GetBytes( cOriginal ), cZipEntryName )
	End Function

	''' <summary>
	''' Writes the bytes as the only entry of a new archive and returns the archive bytes; that
	''' single entry is what Uncompress requires. Nothing and empty arrays give Nothing, and any
	''' exception is shown through VC_Error and also yields Nothing.
	''' </summary>
	Public Shared Function Compress( _
			aOriginal() As Byte, _
			Optional cZipEntryName As String = Nothing _
					) As Byte()

		If aOriginal Is Nothing OrElse aOriginal.Length = 0 Then Return Nothing

		' The default name carries the length, e.g. a 10-byte input gets the entry "(sin nombre,
		' 10 bytes)".
		If System.String.IsNullOrWhiteSpace( cZipEntryName ) Then cZipEntryName = "(sin nombre, " & aOriginal.Length & " bytes)"

		Try
			Using fs As IO.MemoryStream = New IO.MemoryStream()

				' The archive must be disposed before the stream is read: ZipArchive writes the
				' entry data and central directory on disposal, so ToArray inside this block would
				' give an incomplete archive.
				Using archive As ZipArchive = New ZipArchive( fs, ZipArchiveMode.Create )

					Dim ZipEntry As ZipArchiveEntry = archive.CreateEntry( cZipEntryName, CompressionLevel.Optimal )

					Using s As IO.Stream = ZipEntry.Open()
						s.Write( aOriginal, 0, aOriginal.Length )
					End Using

				End Using

				' Disposing the archive has already closed the stream it owns; ToArray still works
				' on a closed MemoryStream.
				fs.Close()

				Return fs.ToArray

			End Using

		Catch ex As Exception
			If VC_Error.Show( ex, Nothing ) Then Stop
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' On success cMsgInfo is overwritten with the character count, so callers must test the result
	''' for Nothing, not the message for emptiness.
	''' </summary>
	Public Shared Function UncompressString( _
			aDeflatedBytes() As Byte, _
			Optional ByRef cMsgInfo As String = Nothing, _
			Optional nTipoRecurso As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.ZIP_Text1252 _
					) As String

		If nTipoRecurso.NotInEnumList( eAppBlobs_TipoRecurso.ZIP_Text1252, eAppBlobs_TipoRecurso.ZIP_TextUTF8 ) Then
			cMsgInfo = "AppBlobs.UncompressString: tipo de recurso no soportado: {0}".Fmt( nTipoRecurso )
			Return Nothing
		End If
		Dim a_Original() As Byte = Uncompress( aDeflatedBytes, cMsgInfo )
		If a_Original Is Nothing Then
			If Empty.IsEmpty( cMsgInfo ) Then cMsgInfo = "AppBlobs.UncompressString: no se pudo descomprimir el recurso de texto"
			Return Nothing
		End If

		' Decoding must match compression: UTF-8 text read back as ZIP_Text1252 turns "ñ", two
		' bytes in UTF-8, into two wrong characters.
		Dim EncodingToUse As Encoding = If( nTipoRecurso = eAppBlobs_TipoRecurso.ZIP_TextUTF8, Encoding.UTF8, Encoding.GetEncoding( 1252 ) )
		Dim z_Original As String = EncodingToUse.GetString( a_Original )
		cMsgInfo = "La cadena descomprimida tiene {0} caracteres".Fmt( z_Original.Length )
		Return z_Original
	End Function

	''' <summary>
	''' Variant without the message: when the result is Nothing and a message exists, it is shown
	''' through VC_Error.
	''' </summary>
	Public Shared Function UncompressString( _
				aDeflatedBytes() As Byte, _
				Optional nTipoRecurso As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.ZIP_Text1252 _
						) As String

		Dim cMsgInfo As String = Nothing
		Dim z_Original As String = UncompressString( aDeflatedBytes, cMsgInfo, nTipoRecurso )
		If z_Original Is Nothing AndAlso Empty.IsNotEmpty( cMsgInfo ) Then
			If VC_Error.Show( cMsgInfo ) Then Stop
		End If
		Return z_Original
	End Function

	''' <summary>
	''' Returns Nothing, with the reason in cMsgInfo, for Nothing or empty input, an archive without
	''' exactly one entry, a short read, a 0-byte entry or any exception such as malformed data. On
	''' success cMsgInfo describes the original size.
	''' </summary>
	Public Shared Function Uncompress( _
			aDeflatedBytes() As Byte, _
			Optional ByRef cMsgInfo As String = Nothing _
					) As Byte()

		If aDeflatedBytes Is Nothing OrElse aDeflatedBytes.Length = 0 Then
			cMsgInfo = If( aDeflatedBytes Is Nothing, "No se le ha pasado una instancia (de tipo Byte[])", "El recurso está vacío" )
			Return Nothing
		End If

		Try
			Using msMemoryStream As IO.MemoryStream = New IO.MemoryStream( aDeflatedBytes )
				Using archive As ZipArchive = New ZipArchive( msMemoryStream, ZipArchiveMode.Read )
					' An archive with two files is rejected rather than having one of them picked.
					If archive.Entries.Count <> 1 Then
						cMsgInfo = "Para descomprimir el recurso, debe contener un único fichero (tiene {0})".Fmt( archive.Entries.Count )
					Else
						' The declared length sizes the buffer. A length above Integer.MaxValue
						' makes CInt throw, and the Catch turns that into the message; a length of
						' 0 gives an empty array.
						Dim nLongitud As Integer = CInt( archive.Entries( 0 ).Length )
						Dim a_Return(nLongitud-1) As Byte
						Using s As IO.Stream = archive.Entries( 0 ).Open()
							Dim nLeidos As Integer = 0
							Dim nUltimaLectura As Integer
							' Read may return fewer bytes than asked, so reading repeats until the
							' buffer is full or a read returns 0. A 10-byte entry read as 6 then 4
							' bytes ends with nLeidos = 10; if the data stops after 7 bytes, the
							' next read returns 0 and the check below reports the shortfall.
							Do
								nUltimaLectura = s.Read( a_Return, nLeidos, nLongitud - nLeidos )
								nLeidos += nUltimaLectura
							Loop While nUltimaLectura > 0 AndAlso nLeidos < nLongitud
							If nLongitud <> nLeidos Then 
								cMsgInfo = "No pudo descomprimirse el recurso binario"
							ElseIf nLongitud = 0 Then 
								cMsgInfo = "El recurso binario se ha descomprimido sin error pero está vacío (0 bytes)"
							Else
								' Only this branch returns the buffer; every other path falls
								' through to Return Nothing once the Using blocks have disposed
								' the streams.
								cMsgInfo = String.Format( "Recurso descomprimido: tamaño original {0}", nLongitud.MemSizeStr( True, False, False ) )
								Return a_Return
							End If
						End Using
					End If
				End Using
			End Using
		Catch ex As Exception
			cMsgInfo = ex.Message
		End Try
		Return Nothing

	End Function


	''' <summary>
	''' Variant without the message: a failure is shown through VC_Error, and Stop halts in the
	''' debugger when Show returns True.
	''' </summary>
	Public Shared Function Uncompress( _
			aDeflatedBytes() As Byte _
					) As Byte()

		Dim cMsgInfo As String = Nothing
		Dim a_Return() As Byte = Uncompress( aDeflatedBytes, cMsgInfo )
		If a_Return Is Nothing AndAlso Empty.IsNotEmpty( cMsgInfo ) Then
			If VC_Error.Show( cMsgInfo ) Then Stop
		End If
		Return a_Return

	End Function

#End Region

#Region " Tabla evnevioAppBase..AppBlobs "

	''' <summary>
	''' Values held in the integer TipoOrigen column; since numbers are what get stored, existing
	''' members must keep their values and new members need unused numbers.
	''' </summary>
	Public Enum eAppBlobs_TipoOrigen
		Articulos = 1
		ConsultorLibros = 2
		Nombres = 3
		LogoEmpresa = 4
		OrdenesTrabajo = 5
		Clientes = 6
		Proveedores = 7
		Aparatos = 8
		CertificadoEFactura = 9
		Personal = 10
		PlanoMesasHabitaciones_AreasVenta = 11
		PlanoMesas_Salones = 12
		LogoDelegacion = 13
		PartesMedicos = 14
		ObjetosPerdidos = 15
		CertificadoSII = 16
		DocCli_FirmaManuscrita = 17
		DocPro_FirmaManuscrita = 18
		Efectos_FirmaManuscrita = 19
		OcupantesX_FirmaManuscrita = 20
		CertificadoEmpresaRecetas = 21
		CertificadoVeterinarioRecetas = 22
		Revisiones_FirmaManuscrita_Cliente = 23
		Averias_FirmaManuscrita_Cliente = 24
		OrdenesTrabajo_FirmaManuscrita = 25
		Cliente_RGPD_FirmaManuscrita = 26
		Nombres_RGPD_FirmaManuscrita = 27
		CertificadoDelegacionFirmaPDF = 28
		DocHotel_FirmaManuscrita = 29
		Presencia_FirmaManuscrita = 30
		DocCli_DocumentoPDF = 31
		DocAlmacen_FirmaManuscrita_Recepcion = 32
		DocAlmacen_FirmaManuscrita_Autorizacion = 33
		CertificadoTBAI_OBSOLETO = 34
		DocCli_FicheroTBAI = 35
		RutasFicheros = 36
		TerminalPago_ComprobanteCliente = 37
		TerminalPago_ComprobanteEstablecimiento = 38
		Revisiones_FirmaManuscrita_Tecnico = 39
		Averias_FirmaManuscrita_Tecnico = 40
		Revisiones = 41
		Averias = 42
		DocPro_SINLI = 43
		DocHotel_Welcome = 44
		DocCli_Welcome = 45
		CursosRalbeLio_FicheroAccesoHojaCalculo = 46
		SINLI_Generico = 47
	End Enum

	''' <summary>
	''' The origins under which a program keeps blobs of its own: Otros holds the company's logo, which the
	''' import stores under LogoEmpresa.
	''' </summary>
	Public Enum eTipoOrigen
		Otros = eAppBlobs_TipoOrigen.LogoEmpresa
	End Enum

	''' <summary>
	''' Kinds of payload a row can declare; of these, the text compression routines above accept
	''' only ZIP_Text1252 and ZIP_TextUTF8.
	''' </summary>
	Public Enum eAppBlobs_TipoRecurso As Integer
		RAW = 0
		Text = 1
		JPEG = 2
		PNG = 3
		TIFF = 4
		BMP = 5
		GIF = 6
		WMP = 7
		PDF = 8
		FicheroTBAI = 9
		ZIP_Archive = 10
		ZIP_Text1252 = 11
		ZIP_TextUTF8 = 12
	End Enum

	''' <summary>
	''' Field map of the AppBlobs table, with evnevioID as the identifying column returned by
	''' IdentificadorTabla.
	''' </summary>
	Public Class AppBlobsSQL : Inherits cDatosSQL

		Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
			Get
				Return evnevioID
			End Get
		End Property
		
		Public evnevioID As cFieldSQL(Of Integer)

		Public ID_Origen As cFieldSQL(Of Integer)

		Public Orden As cFieldSQL(Of Integer)

		Public ID_BlobOrigen As cFieldSQL(Of Integer)

		Public TipoOrigen As cFieldSQL(Of Integer)

		Public Nombre As cFieldSQL(Of String)

		Public DescripcionAmplia As cFieldSQL(Of String)

		Public TipoRecurso As cFieldSQL(Of eAppBlobs_TipoRecurso)

		Public Funcion As cFieldSQL(Of Integer)

		Public FechaModificacion As cFieldSQL(Of Date)

		Public Recurso As cFieldSQL(Of Object)

		Public RecursoPeq As cFieldSQL(Of Object)

		''' <summary>
		''' Runs the base initialisation first, then binds the map to the AppBlobs table under the
		''' alias "AppBlobs".
		''' </summary>
		Protected Overrides Sub Init()
			MyBase.Init()
			cTabla = xTablas.AppBlobs
			AliasOriginal = "AppBlobs"
		End Sub

	End Class

	''' <summary>
	''' The list creates one AppBlobsSQL on first use and reuses it, and SQLBase returns that same
	''' instance.
	''' </summary>
	Public Class AppBlobsList : Inherits DatosList(Of AppBlobsRow)

		Private _SQL As AppBlobsSQL

		Public ReadOnly Property SQL As AppBlobsSQL
			Get
				If _SQL Is Nothing Then _SQL = New AppBlobsSQL
				Return _SQL
			End Get
		End Property

		Public Overrides ReadOnly Property SQLBase As cDatosSQL
			Get
				Return SQL
			End Get
		End Property

	End Class

	''' <summary>
	''' Each column has an assigned flag and a backing field. Reading a column whose setter never
	''' ran throws the exception built by NoInicializado, so a partly loaded row fails on the
	''' missing columns instead of returning defaults. A setter sets its flag even when the value is
	''' unchanged, so assigning 0 to a new row marks evnevioID as loaded without raising
	''' PropertyChanged.
	''' </summary>
	Public Class AppBlobsRow : Inherits cRowBase
		
		Protected l_evnevioID As Boolean
		Protected l_ID_Origen As Boolean
		Protected l_Orden As Boolean
		Protected l_ID_BlobOrigen As Boolean
		
		Protected _evnevioID As Integer
		Protected _ID_Origen As Integer
		Protected _Orden As Integer
		Protected _ID_BlobOrigen As Integer
		
		Protected l_TipoOrigen As Boolean
		
		Protected _TipoOrigen As Integer

		Protected l_Nombre As Boolean
		Protected l_DescripcionAmplia As Boolean

		Protected _Nombre As String
		Protected _DescripcionAmplia As String
		
		Protected l_TipoRecurso As Boolean
		Protected l_Funcion As Boolean
		
		Protected _TipoRecurso As eAppBlobs_TipoRecurso
		Protected _Funcion As Integer
		
		Protected l_FechaModificacion As Boolean
		
		Protected _FechaModificacion As Date
		
		Protected l_Recurso As Boolean
		
		Protected _Recurso As Object

		Protected l_RecursoPeq As Boolean
		
		Protected _RecursoPeq As Object
		
		Public Property evnevioID As Integer
			Get
				If l_evnevioID Then
					Return _evnevioID
				Else
					Throw NoInicializado( "evnevioID" )
				End If
			End Get
			Set( value As Integer )
				l_evnevioID = True
				If Not _evnevioID.Equals( value ) Then
					_evnevioID = value
					OnPropertyChanged( "evnevioID" )
				End If
			End Set
		End Property
		
		Public Property TipoOrigen As Integer
			Get
				If l_TipoOrigen Then
					Return _TipoOrigen
				Else
					Throw NoInicializado( "TipoOrigen" )
				End If
			End Get
			Set( value As Integer )
				l_TipoOrigen = True
				If Not _TipoOrigen.Equals( value ) Then
					_TipoOrigen = value
					OnPropertyChanged( "TipoOrigen" )
				End If
			End Set
		End Property
		
		Public Property ID_Origen As Integer
			Get
				If l_ID_Origen Then
					Return _ID_Origen
				Else
					Throw NoInicializado( "ID_Origen" )
				End If
			End Get
			Set( value As Integer )
				l_ID_Origen = True
				If Not _ID_Origen.Equals( value ) Then
					_ID_Origen = value
					OnPropertyChanged( "ID_Origen" )
				End If
			End Set
		End Property
		
		Public Property Orden As Integer
			Get
				If l_Orden Then
					Return _Orden
				Else
					Throw NoInicializado( "Orden" )
				End If
			End Get
			Set( value As Integer )
				l_Orden = True
				If Not _Orden.Equals( value ) Then
					_Orden = value
					OnPropertyChanged( "Orden" )
				End If
			End Set
		End Property
		
		Public Property Nombre As String
			Get
				If l_Nombre Then
					Return _Nombre
				Else
					Throw NoInicializado( "Nombre" )
				End If
			End Get
			Set( value As String )
				l_Nombre = True
				' The stored value is tested before Equals is called on it. Nothing over Nothing
				' raises nothing; Nothing over "A", or "A" over Nothing, stores the value and
				' raises PropertyChanged. The comparison is case-sensitive, so "a" replacing "A"
				' counts as a change.
				If _Nombre IsNot Nothing Then
					If Not _Nombre.Equals( value ) Then
						_Nombre = value
						OnPropertyChanged( "Nombre" )
					End If
				Else
					If value IsNot Nothing Then
						_Nombre = value
						OnPropertyChanged( "Nombre" )
					End If
				End If
			End Set
		End Property

		Public Property DescripcionAmplia As String
			Get
				If l_DescripcionAmplia Then
					Return _DescripcionAmplia
				Else
					Throw NoInicializado( "DescripcionAmplia" )
				End If
			End Get
			Set( value As String )
				l_DescripcionAmplia = True
				If _DescripcionAmplia IsNot Nothing Then
					If Not _DescripcionAmplia.Equals( value ) Then
						_DescripcionAmplia = value
						OnPropertyChanged( "DescripcionAmplia" )
					End If
				Else
					If value IsNot Nothing Then
						_DescripcionAmplia = value
						OnPropertyChanged( "DescripcionAmplia" )
					End If
				End If
			End Set
		End Property
		
		Public Property TipoRecurso As eAppBlobs_TipoRecurso
			Get
				If l_TipoRecurso Then
					Return _TipoRecurso
				Else
					Throw NoInicializado( "TipoRecurso" )
				End If
			End Get
			Set( value As eAppBlobs_TipoRecurso )
				l_TipoRecurso = True
				If Not _TipoRecurso.Equals( value ) Then
					_TipoRecurso = value
					OnPropertyChanged( "TipoRecurso" )
				End If
			End Set
		End Property

		Public Property Funcion As Integer
			Get
				If l_Funcion Then
					Return _Funcion
				Else
					Throw NoInicializado( "Funcion" )
				End If
			End Get
			Set( value As Integer )
				l_Funcion = True
				If Not _Funcion.Equals( value ) Then
					_Funcion = value
					OnPropertyChanged( "Funcion" )
				End If
			End Set
		End Property
		
		Public Property FechaModificacion As Date
			Get
				If l_FechaModificacion Then
					Return _FechaModificacion
				Else
					Throw NoInicializado( "FechaModificacion" )
				End If
			End Get
			Set( value As Date )
				l_FechaModificacion = True
				If Not _FechaModificacion.Equals( value ) Then
					_FechaModificacion = value
					OnPropertyChanged( "FechaModificacion" )
				End If
			End Set
		End Property
		
		Public Property ID_BlobOrigen As Integer
			Get
				If l_ID_BlobOrigen Then
					Return _ID_BlobOrigen
				Else
					Throw NoInicializado( "ID_BlobOrigen" )
				End If
			End Get
			Set( value As Integer )
				l_ID_BlobOrigen = True
				If Not _ID_BlobOrigen.Equals( value ) Then
					_ID_BlobOrigen = value
					OnPropertyChanged( "ID_BlobOrigen" )
				End If
			End Set
		End Property
		
		Public Property Recurso As Object
			Get
				If l_Recurso Then
					Return _Recurso
				Else
					Throw NoInicializado( "Recurso" )
				End If
			End Get
			Set( value As Object )
				l_Recurso = True
				If _Recurso IsNot Nothing Then
					' Equals on an array compares references, so a new byte array with the same
					' content still counts as a change and raises PropertyChanged.
					If Not _Recurso.Equals( value ) Then
						_Recurso = value
						OnPropertyChanged( "Recurso" )
					End If
				Else
					If value IsNot Nothing Then
						_Recurso = value
						OnPropertyChanged( "Recurso" )
					End If
				End If
			End Set
		End Property
		
		Public Property RecursoPeq As Object
			Get
				If l_RecursoPeq Then
					Return _RecursoPeq
				Else
					Throw NoInicializado( "RecursoPeq" )
				End If
			End Get
			Set( value As Object )
				l_RecursoPeq = True
				If _RecursoPeq IsNot Nothing Then
					If Not _RecursoPeq.Equals( value ) Then
						_RecursoPeq = value
						OnPropertyChanged( "RecursoPeq" )
					End If
				Else
					If value IsNot Nothing Then
						_RecursoPeq = value
						OnPropertyChanged( "RecursoPeq" )
					End If
				End If
			End Set
		End Property
		
	End Class

#End Region

End Class
