' Loads, resizes, rotates, re-encodes and stores images as rows of the AppBlobs table, using WPF
' imaging for the pixels and AppBlobsSQL for the SQL. Images come from a file dialog, a file path
' or a byte array. The save methods first insert or touch the AppBlobs row to get its evnevioID,
' then write the blob under that id. Optionally they write that id, or a new FechaModificacion,
' back into an owner record and refresh it. Within each origin and image type, rows carry an Orden
' counter: inserts append at MAX+1 and the delete methods shift later rows down.
Imports System.IO
Imports AppBlobs
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports EvnevioCtls
Imports EvnevioDatos
Public Class cGestionImagenes

    ''' <summary>
    ''' Obtiene un fichero de imagen del disco duro
    ''' </summary>
    Public Shared Function GetImageFile(ByRef cFileName As String) As BitmapImage
        Dim oOpenDialog As New System.Windows.Forms.OpenFileDialog
        Dim oIm As BitmapImage

        ' oIm also stays Nothing if the picked file has vanished, and it is returned that way
        ' after a decode error once the message has been shown.
        oIm = Nothing
        cFileName = Nothing
        With oOpenDialog
            .Title = "Abrir un fichero de imagen"
            .Filter = "JPEG (*.jpeg,*.jpg) |*.jpeg;*.jpg|BMP (*.bmp)|*.bmp|Todos los formatos sportados|*.bmp;*.jpeg;*.jpg;*.png;*.tif;*.tiff;*.gif;*.jxr;*.hdp;*.wdp"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                cFileName = .FileName
            End If
            .Dispose()
        End With
        Try
            ' The chosen path is loaded through a file Uri.
            If cFileName IsNot Nothing AndAlso File.Exists(cFileName) Then
                Dim oUri As New Uri(cFileName)
                oIm = New BitmapImage()
                oIm.BeginInit()
                oIm.UriSource = oUri
                oIm.EndInit()
            End If
        Catch ex As Exception
            System.Windows.MessageBox.Show("Error leyendo el fichero del disco o el formato no es válido:<BR>" & ex.Message)
        End Try
        Return oIm
    End Function
    ''' <summary>
    ''' Maps a file extension, given without the dot, to a resource type; ToUpper makes the match
    ''' case-insensitive. For example "jpg" and "JFIF" both give JPEG, "hdp" gives WMP, and an
    ''' unlisted "webp" falls back to nDefault, which is RAW unless the caller passes another type.
    ''' A Nothing extension throws on ToUpper.
    ''' </summary>
    Public Shared Function TipoRecursoFromExtension(cExtension As String, Optional nDefault As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.RAW) As eAppBlobs_TipoRecurso
        Dim nTipo As eAppBlobs_TipoRecurso
        Select Case cExtension.ToUpper
            Case "PNG" : nTipo = eAppBlobs_TipoRecurso.PNG
            Case "TIFF", "TIF" : nTipo = eAppBlobs_TipoRecurso.TIFF
            Case "BMP" : nTipo = eAppBlobs_TipoRecurso.BMP
            Case "GIF" : nTipo = eAppBlobs_TipoRecurso.GIF
            Case "WDP", "HDP", "JXR" : nTipo = eAppBlobs_TipoRecurso.WMP
            Case "JPEG", "JPG", "JPE", "JFIF", "JFI", "JIF" : nTipo = eAppBlobs_TipoRecurso.JPEG
            Case Else : nTipo = nDefault
        End Select
        Return nTipo
    End Function
    Public Shared Function SaveImageInAppBlobsFromFile(nTipoOrigen As Integer, nID_Origen As Integer, cFile As String, cNombre As String, cDescripcionAmplia As String,
                                                       Optional ByVal oCampoAppBlobs As EvnevioDatos.cFieldSQL(Of Integer) = Nothing,
                                                       Optional ByVal oFichaDB As cFichaDBBase = Nothing, Optional ByVal cDB As String = "",
                                                       Optional ByRef nID_AppBlobs As Integer = Nothing, Optional ByVal nFuncion As Integer = 0) As Boolean
        ' A missing file is reported as False before anything touches the database.
        If Not File.Exists(cFile) Then
            Return False
        End If
        Dim nTipoRecurso As eAppBlobs_TipoRecurso
        ' Here the fallback for an unknown extension is JPEG rather than the RAW default of
        ' TipoRecursoFromExtension. The type is then both recorded in the row and used by
        ' STORE_IMAGE.
        nTipoRecurso = TipoRecursoFromExtension(EvnevioDatos.RutTexto.RightChar(cFile, ".", False), eAppBlobs_TipoRecurso.JPEG)
        Dim oUri As New Uri(cFile)
        Dim oBitmapSrc As BitmapImage = New BitmapImage()
        oBitmapSrc.BeginInit()
        oBitmapSrc.UriSource = oUri
        oBitmapSrc.EndInit()
        ' No small version is passed, so RecursoPeq is not written by this path. nID_AppBlobs is
        ' passed through ByRef, so the caller receives the new or reused id.
        Return SaveImageInAppBlobs(nTipoOrigen, nID_Origen, oBitmapSrc, cNombre, cDescripcionAmplia, nTipoRecurso, oCampoAppBlobs, oFichaDB, nID_AppBlobs, Nothing, cDB, nFuncion)
    End Function
    ''' <summary>
    ''' Saves a decoded bitmap either into an existing row (nID_AppBlobs &gt; 0) or into a new one.
    ''' On success nID_AppBlobs receives the row id and the result is True. Any exception returns
    ''' False and leaves nID_AppBlobs unchanged, but statements that already ran are not undone
    ''' here. cDB, when given, redirects every statement to that database's dbo.AppBlobs.
    ''' </summary>
    Public Shared Function SaveImageInAppBlobs(nTipoOrigen As Integer, nID_Origen As Integer, oBitmap As System.Windows.Media.Imaging.BitmapSource, cNombre As String, cDescripcionAmplia As String,
                                               Optional nTipoRecurso As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.JPEG,
                                               Optional ByVal oCampoAppBlobs As EvnevioDatos.cFieldSQL(Of Integer) = Nothing,
                                               Optional ByVal oFichaDB As cFichaDBBase = Nothing,
                                               Optional ByRef nID_AppBlobs As Integer = Nothing, Optional oBitmapPeq As BitmapSource = Nothing, Optional cDB As String = "", Optional nFuncion As Integer = 0) As Boolean
        Try
            Dim nEvnevioID As Integer
            Dim oAppBlobs As AppBlobsSQL = New AppBlobsSQL
            If cDB <> "" Then
                oAppBlobs.cTabla = cDB & ".dbo.AppBlobs"
            End If
            ' When reusing a row, only its FechaModificacion is touched here. TipoRecurso, Nombre
            ' and Orden keep their stored values even if nTipoRecurso differs.
            If nID_AppBlobs > 0 Then
                'Actualizamos el EDIT del registro
                nEvnevioID = nID_AppBlobs
                oAppBlobs.UPDATE(oAppBlobs.FechaModificacion.SET_VALUE(DateTime.Now))
                oAppBlobs.WHERE(oAppBlobs.evnevioID.IGUAL(nID_AppBlobs))
                DatabaseAccess.ExecuteCommand(oAppBlobs.GetSQL(True, False, False, True), False, False)
            Else
                Dim cSelOrden As String
                ' Builds, without running it, a SELECT MAX(Orden) limited to the same origin, type
                ' and origin id. It is embedded as a subquery in the INSERT below.
                oAppBlobs.SELEC(oAppBlobs.Orden.MAX)
                oAppBlobs.WHERE(oAppBlobs.TipoOrigen.IGUAL(nTipoOrigen), oAppBlobs.TipoRecurso.IGUAL(nTipoRecurso), oAppBlobs.ID_Origen.IGUAL(nID_Origen))
                cSelOrden = oAppBlobs.GetSQL(False, False, False, True)
                ' Orden is computed by the database as ISNULL(MAX,0)+1. With existing orders 1, 2
                ' and 3 the new row gets 4, and with no matching rows NULL becomes 0, so it gets
                ' 1. Nombre is cut to its first 50 characters.
                nEvnevioID = oAppBlobs.INSERT_EXECUTE(oAppBlobs.TipoOrigen.SET_VALUE(nTipoOrigen),
                                                    oAppBlobs.TipoRecurso.SET_VALUE(nTipoRecurso), oAppBlobs.ID_Origen.SET_VALUE(nID_Origen),
                                                     oAppBlobs.FechaModificacion.SET_VALUE(DateTime.Now),
                                                    oAppBlobs.Orden.SET_VALUE(oAppBlobs.ADD_SQL(cSelOrden).ISNULL(0).MAS(1)),
                                                    oAppBlobs.Nombre.SET_VALUE(cNombre.Left(50)),
                                                    oAppBlobs.DescripcionAmplia.SET_VALUE(cDescripcionAmplia), oAppBlobs.Funcion.SET_VALUE(nFuncion))
            End If
            ' The blob is written only after the row exists, because it is keyed by the evnevioID
            ' just obtained.
            oAppBlobs.Recurso.STORE_IMAGE(oBitmap, nEvnevioID, nTipoRecurso)
            ' The optional small bitmap goes into RecursoPeq under the same id and type. It is not
            ' derived from oBitmap here.
            If oBitmapPeq IsNot Nothing Then
                oAppBlobs.RecursoPeq.STORE_IMAGE(oBitmapPeq, nEvnevioID, nTipoRecurso)
            End If
            oAppBlobs = Nothing
            ' With a field given, the owner row (oFichaDB.ID in oFichaDB.cTableFromSQL) gets the
            ' new id in that column. It also gets a fresh FechaModificacion when lActualizarFechas
            ' is set, then FichaRefresh reloads the record.
            If oCampoAppBlobs IsNot Nothing Then
                Dim cSentencia As String
                cSentencia = "UPDATE " & oFichaDB.cTableFromSQL & " SET " & oCampoAppBlobs.GetSQLNotIsNull & "=" & nEvnevioID & If(oFichaDB.xVars.lActualizarFechas, ", FechaModificacion=" & DateTime.Now.ToSQLString(True), "") &
                    " WHERE evnevioID=" & oFichaDB.ID
                DatabaseAccess.ExecuteCommand(cSentencia, False, False)
                oFichaDB.FichaRefresh()
            ElseIf oFichaDB IsNot Nothing Then
                If oFichaDB.xVars.lActualizarFechas Then
                    Dim cSentencia As String
                    cSentencia = "UPDATE " & oFichaDB.cTableFromSQL & " SET FechaModificacion=" & DateTime.Now.ToSQLString(True) &
                    " WHERE evnevioID=" & oFichaDB.ID
                    DatabaseAccess.ExecuteCommand(cSentencia, False, False)
                    oFichaDB.FichaRefresh()
                End If
            End If
            nID_AppBlobs = nEvnevioID
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Byte-array twin of the BitmapSource overload, with the same row, Orden and owner-record
    ''' handling. The bytes are stored as given through STORE_BYTES, without decoding or
    ''' re-encoding. nTipoRecurso is only recorded in the row and used to group Orden.
    ''' </summary>
    Public Shared Function SaveImageInAppBlobs(nTipoOrigen As Integer, nID_Origen As Integer, aBytes() As Byte, cNombre As String, cDescripcionAmplia As String,
                                                          Optional nTipoRecurso As eAppBlobs_TipoRecurso = eAppBlobs_TipoRecurso.JPEG,
                                                          Optional ByVal oCampoAppBlobs As EvnevioDatos.cFieldSQL(Of Integer) = Nothing,
                                                          Optional ByVal oFichaDB As cFichaDBBase = Nothing,
                                                          Optional ByRef nID_AppBlobs As Integer = Nothing, Optional aBytesPeq() As Byte = Nothing, Optional cDB As String = "", Optional nFuncion As Integer = 0) As Boolean
        Try
            Dim nEvnevioID As Integer
            Dim oAppBlobs As AppBlobsSQL = New AppBlobsSQL
            If cDB <> "" Then
                oAppBlobs.cTabla = cDB & ".dbo.AppBlobs"
            End If
            ' A positive nID_AppBlobs means the row already exists; its date is touched and its
            ' blob overwritten below.
            If nID_AppBlobs > 0 Then
                'Actualizamos el EDIT del registro
                nEvnevioID = nID_AppBlobs
                oAppBlobs.UPDATE(oAppBlobs.FechaModificacion.SET_VALUE(DateTime.Now))
                oAppBlobs.WHERE(oAppBlobs.evnevioID.IGUAL(nID_AppBlobs))
                DatabaseAccess.ExecuteCommand(oAppBlobs.GetSQL(True, False, False, True), False, False)
            Else
                Dim cSelOrden As String
                oAppBlobs.SELEC(oAppBlobs.Orden.MAX)
                oAppBlobs.WHERE(oAppBlobs.TipoOrigen.IGUAL(nTipoOrigen), oAppBlobs.TipoRecurso.IGUAL(nTipoRecurso), oAppBlobs.ID_Origen.IGUAL(nID_Origen))
                cSelOrden = oAppBlobs.GetSQL(False, False, False, True)
                ' New rows get Orden = ISNULL(MAX(Orden),0)+1 within the same TipoOrigen,
                ' TipoRecurso and ID_Origen. For example, two existing rows give 3.
                nEvnevioID = oAppBlobs.INSERT_EXECUTE(oAppBlobs.TipoOrigen.SET_VALUE(nTipoOrigen),
                                                    oAppBlobs.TipoRecurso.SET_VALUE(nTipoRecurso), oAppBlobs.ID_Origen.SET_VALUE(nID_Origen),
                                                     oAppBlobs.FechaModificacion.SET_VALUE(DateTime.Now),
                                                    oAppBlobs.Orden.SET_VALUE(oAppBlobs.ADD_SQL(cSelOrden).ISNULL(0).MAS(1)),
                                                    oAppBlobs.Nombre.SET_VALUE(cNombre.Left(50)),
                                                    oAppBlobs.DescripcionAmplia.SET_VALUE(cDescripcionAmplia), oAppBlobs.Funcion.SET_VALUE(nFuncion))
            End If
            ' aBytesPeq is optional; when it is Nothing, RecursoPeq is left untouched for this id.
            oAppBlobs.Recurso.STORE_BYTES(aBytes, nEvnevioID)
            If aBytesPeq IsNot Nothing Then
                oAppBlobs.RecursoPeq.STORE_BYTES(aBytesPeq, nEvnevioID)
            End If
            oAppBlobs = Nothing
            ' Writes the AppBlobs id into the owner's column and reloads the owner, exactly as in
            ' the bitmap overload.
            If oCampoAppBlobs IsNot Nothing Then
                Dim cSentencia As String
                cSentencia = "UPDATE " & oFichaDB.cTableFromSQL & " SET " & oCampoAppBlobs.GetSQLNotIsNull & "=" & nEvnevioID & If(oFichaDB.xVars.lActualizarFechas, ", FechaModificacion=" & DateTime.Now.ToSQLString(True), "") &
                    " WHERE evnevioID=" & oFichaDB.ID
                DatabaseAccess.ExecuteCommand(cSentencia, False, False)
                oFichaDB.FichaRefresh()
            ElseIf oFichaDB IsNot Nothing Then
                If oFichaDB.xVars.lActualizarFechas Then
                    Dim cSentencia As String
                    cSentencia = "UPDATE " & oFichaDB.cTableFromSQL & " SET FechaModificacion=" & DateTime.Now.ToSQLString(True) &
                    " WHERE evnevioID=" & oFichaDB.ID
                    DatabaseAccess.ExecuteCommand(cSentencia, False, False)
                    oFichaDB.FichaRefresh()
                End If
            End If
            ' Set only after every statement has succeeded, so a failure leaves the caller's value
            ' as it was.
            nID_AppBlobs = nEvnevioID
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the blob content of an existing row only. Its FechaModificacion, Orden and stored
    ''' TipoRecurso are not updated, and no owner record is touched. Returns False on any exception.
    ''' </summary>
    Public Shared Function UpdateImageInAppBlobs(nEvnevioID As Integer, oBitmap As BitmapSource, nTipoRecurso As eAppBlobs_TipoRecurso, Optional oBitmapPeq As BitmapSource = Nothing, Optional cDB As String = "") As Boolean
        Try
            Dim oAppBlobs As AppBlobsSQL = New AppBlobsSQL
            If cDB <> "" Then
                oAppBlobs.cTabla = cDB & ".dbo.AppBlobs"
            End If
            oAppBlobs.Recurso.STORE_IMAGE(oBitmap, nEvnevioID, nTipoRecurso)
            If oBitmapPeq IsNot Nothing Then
                oAppBlobs.RecursoPeq.STORE_IMAGE(oBitmapPeq, nEvnevioID, nTipoRecurso)
            End If
            oAppBlobs = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes every image-type row of one origin in a single batch. The batch is made of an UPDATE
    ''' that shifts Orden, built around a MAX(Orden) subquery, followed by the DELETE. Both are
    ''' filtered by GetListTiposImagen rather than by a single TipoRecurso. Only the concatenated
    ''' string is executed, once, at the end.
    ''' </summary>
    Public Shared Sub DeleteImageByID_Origen(nID_Origen As Integer, nTipoOrigen As Integer, Optional cDB As String = "")
        Dim oAB As New AppBlobsSQL
        If cDB <> "" Then
            oAB.cTabla = cDB & ".dbo.AppBlobs"
        End If

        ' This SELECT is only rendered to SQL text for use as a subquery; it is never executed on
        ' its own.
        oAB.SELEC(oAB.Orden.MAX)
        oAB.WHERE(oAB.ID_Origen.IGUAL(nID_Origen), oAB.TipoOrigen.IGUAL(nTipoOrigen), oAB.TipoRecurso.EN(GetListTiposImagen, 1))
        Dim cSelOrden = oAB.GetSQL(False, False, False, True)
        oAB.UPDATE(oAB.Orden.SET_VALUE(oAB.Orden.MENOS(1)))
        oAB.WHERE(oAB.TipoOrigen.IGUAL(nTipoOrigen), oAB.ID_Origen.IGUAL(nID_Origen), oAB.TipoRecurso.EN(GetListTiposImagen, 1), oAB.Orden.MAYOR(oAB.ADD_SQL(cSelOrden).ISNULL(0)))
        Dim cSentencia = oAB.GetSQL(True, False, False, True)
        ' The DELETE is appended after the UPDATE, so within the batch the Orden shift runs first.
        oAB.DELETE(oAB.ID_Origen.IGUAL(nID_Origen), oAB.TipoOrigen.IGUAL(nTipoOrigen), oAB.TipoRecurso.EN(GetListTiposImagen, 1))
        cSentencia &= oAB.GetSQL(True, False, False, True)
        DatabaseAccess.ExecuteCommand(cSentencia, False, False)
        oAB = Nothing
    End Sub
    ''' <summary>
    ''' Fixed set of six TipoRecurso values that the delete methods treat as images when filtering
    ''' and renumbering Orden. A new list is built on each call.
    ''' </summary>
    Public Shared Function GetListTiposImagen() As List(Of Integer)
        Dim Lista As List(Of Integer)
        Lista = New List(Of Integer)
        With Lista
            .Add(2)
            .Add(3)
            .Add(4)
            .Add(5)
            .Add(6)
            .Add(7)
        End With
        Return Lista
    End Function
    ''' <summary>
    ''' Works in two modes. Without oCampoAppBlobs, the AppBlobs row is deleted and later siblings
    ''' are renumbered. With oCampoAppBlobs, the AppBlobs row is kept and only the owner's column is
    ''' set to NULL. Either way, one SQL batch is executed.
    ''' </summary>
    Public Shared Sub DeleteImageByEvnevioID(nEvnevioID As Integer, Optional oCampoAppBlobs As cFieldSQL(Of Integer) = Nothing, Optional oFichaDB As cFichaDBBase = Nothing, Optional cDB As String = "")
        Dim cSentencia As String
        If oCampoAppBlobs Is Nothing Then
            Dim oAppBlobs As AppBlobsSQL
            oAppBlobs = New AppBlobsSQL
            If cDB <> "" Then
                oAppBlobs.cTabla = cDB & ".dbo.AppBlobs"
            End If
            Dim rTipOrigen As Integer
            Dim rIDOrigen As Integer
            Dim rTipRecurso As Integer
            Dim rOrden As Integer
            oAppBlobs.SELEC(oAppBlobs.TipoOrigen, oAppBlobs.ID_Origen, oAppBlobs.TipoRecurso, oAppBlobs.Orden)
            oAppBlobs.WHERE(oAppBlobs.evnevioID.IGUAL(nEvnevioID))
            ' Reads the row's origin, type and order first, because the renumbering below needs
            ' the Orden of the row being removed.
            DatabaseAccess.SqlSelect2Vars(oAppBlobs.GetSQL(True), rTipOrigen, rIDOrigen, rTipRecurso, rOrden)
            ' Closes the gap left by the deleted row. For example, deleting Orden 2 among 1, 2, 3,
            ' 4 turns 3 and 4 into 2 and 3. The match covers every image type of the same origin,
            ' not just the deleted row's own TipoRecurso.
            oAppBlobs.UPDATE(oAppBlobs.Orden.SET_VALUE(oAppBlobs.Orden.MENOS(1)))
            oAppBlobs.WHERE(oAppBlobs.TipoOrigen.IGUAL(rTipOrigen), oAppBlobs.ID_Origen.IGUAL(rIDOrigen), oAppBlobs.TipoRecurso.EN(GetListTiposImagen, 1), oAppBlobs.Orden.MAYOR(rOrden))
            cSentencia = oAppBlobs.GetSQL(True)
            oAppBlobs.DELETE(oAppBlobs.evnevioID.IGUAL(nEvnevioID))
            ' The owner's FechaModificacion update is placed between the renumbering and the
            ' DELETE in the same batch.
            If oFichaDB IsNot Nothing Then
                If oFichaDB.xVars.lActualizarFechas Then
                    cSentencia &= " UPDATE " & oFichaDB.cTableFromSQL & " SET FechaModificacion=" & DateTime.Now.ToSQLString(True) &
                    " WHERE evnevioID=" & oFichaDB.ID
                End If
            End If
            cSentencia &= oAppBlobs.GetSQL(True)
            oAppBlobs = Nothing
        Else
            ' This mode only clears the owner's link column, plus its date when lActualizarFechas
            ' is set. The AppBlobs row itself is not deleted.
            cSentencia = "UPDATE " & oFichaDB.cTableFromSQL & " SET " & oCampoAppBlobs.GetSQLNotIsNull & "= NULL" &
                    If(oFichaDB.xVars.lActualizarFechas, ", FechaModificacion=" & DateTime.Now.ToSQLString(True), "") &
                    " WHERE evnevioID=" & oFichaDB.ID
        End If
        DatabaseAccess.ExecuteCommand(cSentencia)
        ' The owner is refreshed only when an owner row was actually changed: the link was
        ' cleared, or its date was updated.
        If oCampoAppBlobs IsNot Nothing OrElse (oFichaDB IsNot Nothing AndAlso oFichaDB.xVars.lActualizarFechas) Then
            oFichaDB.FichaRefresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns a TransformedBitmap scaled to the requested pixel size. With both sizes the aspect
    ''' ratio may change. With one size the other scale follows the ratio, and with neither the
    ''' image is returned at scale 1.
    ''' </summary>
    Public Shared Function ChangeImageSize(oBitmap As BitmapSource, Optional nSizeW As Integer = 0, Optional nSizeH As Integer = 0) As BitmapSource
        Dim dScaleX As Double
        Dim dScaleY As Double
        Dim dValue As Double
        If nSizeW > 0 And nSizeH > 0 Then
            dScaleX = nSizeW / oBitmap.PixelWidth
            dScaleY = nSizeH / oBitmap.PixelHeight
        ElseIf nSizeW > 0 Then
            dScaleX = nSizeW / oBitmap.PixelWidth
            ' The other side is first rounded down to whole pixels by integer division. For
            ' example, 333x100 scaled to width 100 gives height 10000\333 = 30, so dScaleY is 0.3
            ' while dScaleX is about 0.3003.
            dValue = oBitmap.PixelHeight * nSizeW \ oBitmap.PixelWidth
            dScaleY = dValue / oBitmap.PixelHeight
        ElseIf nSizeH > 0 Then
            dValue = oBitmap.PixelWidth * nSizeH \ oBitmap.PixelHeight
            dScaleX = dValue / oBitmap.PixelWidth
            dScaleY = nSizeH / oBitmap.PixelHeight
        Else
            dScaleX = 1
            dScaleY = 1
        End If
        Dim st As TransformedBitmap = New TransformedBitmap(oBitmap, New ScaleTransform(dScaleX, dScaleY))
        Return st
    End Function
    ''' <summary>
    ''' Shrinks encoded image bytes so that the shorter side equals nSizeLadoMenor, then re-encodes
    ''' them in the same format. GIF input, and images whose two sides both fit within the limit,
    ''' are returned as the same array. Undecodable data returns Nothing.
    ''' </summary>
    Public Shared Function ReducirImagen(aBytes As Byte(), nTipoRecurso As eAppBlobs_TipoRecurso, nSizeLadoMenor As Integer) As Byte()
        If nTipoRecurso = eAppBlobs_TipoRecurso.GIF Then
            Return aBytes
        Else
            Dim oMemStrSrc As MemoryStream
            oMemStrSrc = New MemoryStream(aBytes)
            Dim lErrData As Boolean = False

            ' create a new image
            Dim newImage As New BitmapImage
            Try
                newImage.BeginInit()
                ' OnLoad decodes the whole image during EndInit, which is what allows the stream
                ' to be disposed below while newImage is still used.
                newImage.CacheOption = BitmapCacheOption.OnLoad
                newImage.StreamSource = oMemStrSrc
                newImage.EndInit()
            Catch ex As Exception
                lErrData = True
            End Try

            ' Second attempt for data whose first decode failed: the stream is rewound, since the
            ' failed read may have moved its position, and the color profile is ignored.
            If lErrData Then
                Try
                    oMemStrSrc.Seek(0, SeekOrigin.Begin)
                    newImage = New BitmapImage()
                    newImage.BeginInit()
                    newImage.CreateOptions = BitmapCreateOptions.IgnoreColorProfile
                    newImage.CacheOption = BitmapCacheOption.OnLoad
                    newImage.StreamSource = oMemStrSrc
                    newImage.EndInit()
                Catch ex As Exception
                    newImage = Nothing
                End Try
            End If
            oMemStrSrc.Dispose()
            If newImage Is Nothing Then
                Return Nothing
            Else
                Dim nSizeW As Integer
                Dim nSizeH As Integer
                ' Example: with a limit of 400, a 300x200 image comes back unchanged. A 500x300
                ' image does not fit, so its height is set to 400 and its width becomes
                ' 500*400\300 = 666.
                If newImage.PixelWidth <= nSizeLadoMenor AndAlso newImage.PixelHeight <= nSizeLadoMenor Then
                    Return aBytes
                Else
                    If newImage.PixelWidth = newImage.PixelHeight Then
                        nSizeW = nSizeLadoMenor
                        nSizeH = nSizeLadoMenor
                    ElseIf newImage.PixelWidth < newImage.PixelHeight Then
                        nSizeW = nSizeLadoMenor
                    Else
                        nSizeH = nSizeLadoMenor
                    End If
                    Dim oMemStr As MemoryStream = New MemoryStream
                    Dim aBytesReg() As Byte
                    ' The encoder matches nTipoRecurso so the result keeps the stored format. A
                    ' type with no case here leaves oMemStr empty.
                    Select Case nTipoRecurso
                        Case eAppBlobs_TipoRecurso.PNG
                            Dim encoder2 As New PngBitmapEncoder()
                            encoder2.Frames.Add(BitmapFrame.Create(ChangeImageSize(newImage, nSizeW, nSizeH)))
                            encoder2.Save(oMemStr)
                        Case eAppBlobs_TipoRecurso.TIFF
                            Dim encoder2 As New TiffBitmapEncoder()
                            encoder2.Frames.Add(BitmapFrame.Create(ChangeImageSize(newImage, nSizeW, nSizeH)))
                            encoder2.Save(oMemStr)
                        Case eAppBlobs_TipoRecurso.BMP
                            Dim encoder2 As New BmpBitmapEncoder()
                            encoder2.Frames.Add(BitmapFrame.Create(ChangeImageSize(newImage, nSizeW, nSizeH)))
                            encoder2.Save(oMemStr)
                        Case eAppBlobs_TipoRecurso.GIF
                        Case eAppBlobs_TipoRecurso.WMP
                            Dim encoder2 As New WmpBitmapEncoder
                            encoder2.Frames.Add(BitmapFrame.Create(ChangeImageSize(newImage, nSizeW, nSizeH)))
                            encoder2.Save(oMemStr)
                        Case eAppBlobs_TipoRecurso.JPEG
                            Dim encoder2 As New JpegBitmapEncoder()
                            encoder2.Frames.Add(BitmapFrame.Create(ChangeImageSize(newImage, nSizeW, nSizeH)))
                            encoder2.Save(oMemStr)
                    End Select
                    aBytesReg = oMemStr.ToArray()
                    oMemStr.Dispose()
                    Return aBytesReg
                End If
            End If

        End If
    End Function
    ''' <summary>
    ''' nGiro is the RotateTransform angle in degrees. WPF's TransformedBitmap only accepts
    ''' right-angle rotations, so values other than multiples of 90 throw.
    ''' </summary>
    Public Shared Function GirarBitmap(oBitmap As BitmapSource, nGiro As Double) As BitmapSource
        Dim st As TransformedBitmap

        st = New System.Windows.Media.Imaging.TransformedBitmap(oBitmap, New System.Windows.Media.RotateTransform(nGiro))
        Return st
    End Function
    ''' <summary>
    ''' Linear search through the installed GDI+ encoders for the first one whose MimeType equals
    ''' cmimeType. Returns Nothing when none matches.
    ''' </summary>
    Public Shared Function GetEncoderInfo(cmimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders() As System.Drawing.Imaging.ImageCodecInfo
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = cmimeType Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function
    ''' <summary>
    ''' Lets the user pick an image file and returns its pixels re-encoded in the format implied by
    ''' the extension, not the file's raw bytes. Returns Nothing on cancel or load failure.
    ''' </summary>
    Public Shared Function GetBytesSelectImageFile() As Byte()
        Dim cFileName As String = ""
        Dim oIm As BitmapSource

        oIm = GetImageFile(cFileName)
        If oIm Is Nothing Then
            Return Nothing
        End If
        Dim memory = New MemoryStream()

        ' Extensions not listed, such as jpg or jpeg, fall through to the JPEG encoder.
        Select Case RutTexto.RightChar(cFileName, ".", False).ToUpper
            Case "PNG"
                Dim qualityEncoder As New PngBitmapEncoder()
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
            Case "TIFF", "TIF"
                Dim qualityEncoder As New TiffBitmapEncoder()
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
            Case "BMP"
                Dim qualityEncoder As New BmpBitmapEncoder()
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
            Case "GIF"
                Dim qualityEncoder As New GifBitmapEncoder()
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
            Case "WDP", "HDP", "JXR"
                Dim qualityEncoder As New WmpBitmapEncoder
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
            Case Else
                Dim qualityEncoder As New JpegBitmapEncoder()
                qualityEncoder.Frames.Add(BitmapFrame.Create(oIm))
                qualityEncoder.Save(memory)
        End Select
        Dim aBytes() As Byte
        aBytes = memory.ToArray()
        memory.Dispose()
        ' Forces a collection after the decoded bitmap and the stream go out of use.
        System.GC.Collect()
        Return aBytes

    End Function

End Class
