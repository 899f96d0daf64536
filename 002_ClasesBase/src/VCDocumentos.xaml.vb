' Shows and edits the list of files attached to a record in a grid, either as paths on disk or as
' file contents kept in the database, optionally compressed. The host calls Init with the record
' type, storage mode and compression flag, then sets Estado, loads rows through InitDataTable
' using the query from GetSQLFicha, and finally calls GuardarDatos with the record's ID to write
' everything back. Grid events add, clear, delete and reorder rows in tvFicheros, keeping a blank
' trailing row for new entries and an Orden column numbered from 1. Cell clicks open a file or its
' folder, or pick a new file for a row, reading or writing content in the AppBlobs table when the
' row holds database content.
Imports System.IO
Imports System.Text
Imports EvnevioDatos
Imports EvnevioCtls
Imports System.Windows.Media
Imports Microsoft.Win32
Imports EvnevioAppBase

Partial Public Class VCDocumentos

#Region "PROPIEDADES PRIVADAS"
    ''' <summary>
    ''' Working list bound to the grid; every handler and GuardarDatos act on it, and the Ficheros
    ''' property exposes this same instance.
    ''' </summary>
    Private ReadOnly tvFicheros As RutasFicheros.RutasFicherosList
    ''' <summary>
    ''' Snapshot of the rows as loaded by InitDataTable; in Edit state GuardarDatos compares its IDs
    ''' with the ones kept to decide which AppBlobs records to delete.
    ''' </summary>
    Private tvFicherosOriginal As RutasFicheros.RutasFicherosList

    Private nEstado As eEstado
    ''' <summary>
    ''' False until Estado is first assigned, so the first assignment always applies even when it
    ''' equals the default value of nEstado, which is Nuevo.
    ''' </summary>
    Private lEstadoIniciado As Boolean
    ''' <summary>
    ''' Tab that hosts this control in the parent window; its RightItem counter, or its text colour
    ''' when there is no counter, signals whether files are attached.
    ''' </summary>
    Private oTabItemFicheros As VCtabItem
    ''' <summary>
    ''' Record type, written as TipoFicha on save and used as a filter in GetSQLFicha and
    ''' GuardarDatos.
    ''' </summary>
    Private nTipo As Integer
    ''' <summary>
    ''' Storage mode and compression setting from Init; AddRowFicheros and ClearRowFicheros stamp
    ''' them onto each new or cleared row, so a row keeps the mode it was created with.
    ''' </summary>
    Private nModo As RutasFicheros.eRutasFicheros_Modo
    Private lComprimir As Boolean

    ''' <summary>
    ''' 10,485,760 bytes is 10 × 1024 × 1024, the 10 MB cap for uncompressed content stored in the
    ''' database; the size is checked on the original file before it is read.
    ''' </summary>
    Private Const nMaxSizeBlob As Integer = 10485760
    ''' <summary>
    ''' 20 MB cap (20 × 1024 × 1024) applied to the original file, before compression, when the row
    ''' stores compressed content.
    ''' </summary>
    Private Const nMaxSizeBlobComprimido As Integer = 20971520

    ''' <summary>
    ''' Statement builder for the AppBlobs table, reused for each blob query, update, insert and
    ''' delete built in this class.
    ''' </summary>
    Private sqlAppBlobs As AppBlobs.AppBlobsSQL
    ''' <summary>
    ''' Created in Compress mode; both compression on selection and extraction on opening go through
    ''' it, and each of those paths first checks CompressionAvailable.
    ''' </summary>
    Private oCompresor As VC_Compress

#End Region

#Region "PROPIEDADES PUBLICAS"
    ''' <summary>
    ''' Nuevo clears the list, Edit keeps the loaded rows, Ver makes the grid read-only; the Estado
    ''' setter applies each one.
    ''' </summary>
    Public Enum eEstado
        Nuevo = 0
        Edit = 1
        Ver = 2
    End Enum
#End Region

#Region "CONSTRUCTOR y DESTRUCTOR"
    Public Sub New()
        ' La llamada a InitializeComponent es exigida por el Diseñador.
        Me.InitializeComponent()

        ' Agregue cualquier código de inicialización después de la llamada a InitializeComponent().
        tvFicheros = New RutasFicheros.RutasFicherosList
        tvFicherosOriginal = New RutasFicheros.RutasFicherosList

        ' In the designer the database and compression helpers are not created, so sqlAppBlobs and
        ' oCompresor stay Nothing there.
        If Aplicacion.IsDesign Then Exit Sub

        sqlAppBlobs = New AppBlobs.AppBlobsSQL
        oCompresor = New VC_Compress(VC_Compress.eModes.Compress)

    End Sub

#End Region

#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' Must run before Estado or the grid handlers, because it sets the type, mode and compression
    ''' values that new rows copy and looks up the host tab; the control must already sit inside a
    ''' VWindowFicha. lMostrarAdvertencia chooses between the large warning label and the compact
    ''' markAviso notice.
    ''' </summary>
    Public Overloads Sub Init(ByVal nTipoFicha As Integer, ByVal nModoCfg As Integer, ByVal lComprimirCfg As Boolean, Optional lMostrarAdvertencia As Boolean = True)
        Dim cAdvertencia As String

        nTipo = nTipoFicha
        ' A value that matches neither mode reaches Case Else below, which only breaks into the
        ' debugger and leaves both warning areas as they are.
        nModo = CType(nModoCfg, RutasFicheros.eRutasFicheros_Modo)
        lComprimir = lComprimirCfg
        oTabItemFicheros = CType(Me.TryFindParent(Of VWindowFicha), VWindowBase).GetElementByName(Of VCtabItem)("TabItemFicheros")

        Select Case nModo

            Case RutasFicheros.eRutasFicheros_Modo.Ruta
                If lMostrarAdvertencia Then
                    Dim cPunto As Char = "•"c
                    cAdvertencia = "<FONT COLOR='800000' SIZE='18'>¡INFORMACIÓN IMPORTANTE!</FONT><BR><BR>" &
                                       "<FONT SIZE='12'>" &
                                       "   En esta tabla se almacenan las rutas de acceso a los ficheros y se facilita su apertura, por esto debe tener en cuenta estas posibles situaciones:<BR><BR>" &
                                       "   " & cPunto & " Si cambia el nombre del fichero, lo mueve a otra ubicación o lo elimina no lo podrá abrir desde esta pantalla.<BR>" &
                                       "   " & cPunto & " Si está trabajando en red la ruta debe ser accesible desde todos los puestos, debe ser una ruta de red. Ejemplo: \\SERVIDOR\Carpeta_compartida\<BR>" &
                                       "   " & cPunto & " Los ficheros aquí especificados no se incluyen en las copias de seguridad que realiza el programa.<BR>" &
                                       "</FONT>"

                    ' Full warning goes in the bordered label; the compact notice is hidden so the
                    ' text appears only once.
                    Me.lblAdvertencia.Text = cAdvertencia
                    Me.markAviso.Visibility = Visibility.Collapsed
                Else
                    ' Compact variant: the bordered label is hidden and the same points go into
                    ' markAviso with plain asterisk bullets.
                    bdrAdvertencia.Visibility = Visibility.Collapsed
                    With markAviso
                        .Header = "<B>¡INFORMACIÓN IMPORTANTE!</B>"
                        .SetContent("En esta tabla se almacenan las rutas de acceso a los ficheros y se facilita su apertura, por esto debe tener en cuenta estas posibles situaciones:<BR>" &
                                    "   * Si cambia el nombre del fichero, lo mueve a otra ubicación o lo elimina no lo podrá abrir desde esta pantalla.<BR>" &
                                    "   * Si está trabajando en red la ruta debe ser accesible desde todos los puestos, debe ser una ruta de red. Ejemplo: \\SERVIDOR\Carpeta_compartida\<BR>" &
                                    "   * Los ficheros aquí especificados no se incluyen en las copias de seguridad que realiza el programa.")
                    End With
                End If

            ' Database mode warns about the 10 MB limit that nMaxSizeBlob enforces on selection,
            ' and that edits made to an opened copy are not saved back.
            Case RutasFicheros.eRutasFicheros_Modo.BaseDatos
                If lMostrarAdvertencia Then
                    Dim cPunto As Char = "•"c
                    cAdvertencia = "<FONT COLOR='800000' SIZE='18'>¡INFORMACIÓN IMPORTANTE!</FONT><BR><BR>" &
                                       "<FONT SIZE='12'>" &
                                       "   En esta tabla se almacenan los archivos asociados a la ficha, por esto debe tener esto en cuenta:<BR><BR>" &
                                       "   " & cPunto & " No se permitirán almacenar archivos de más de 10 megabytes.<BR>" &
                                       "   " & cPunto & " Los archivos se guardarán en la base de datos con el consiguiente aumento de tamaño de la copia de seguridad.<BR>" &
                                       "   " & cPunto & " Al abrir un archivo desde esta tabla se materializará una copia en el disco duro pero los cambios realizados en esa copia no se guardarán en la base de datos, para eso debe volver a seleccionar el archivo después de realizar los cambios.<BR>" &
                                       "</FONT>"

                    Me.lblAdvertencia.Text = cAdvertencia
                    Me.markAviso.Visibility = Visibility.Collapsed
                Else
                    bdrAdvertencia.Visibility = Visibility.Collapsed
                    With markAviso
                        .Header = "<B>¡INFORMACIÓN IMPORTANTE!</B>"
                        .SetContent("En esta tabla se almacenan los archivos asociados a la ficha, por esto debe tener esto en cuenta:<BR>" &
                                    "   * No se permitirán almacenar archivos de más de 10 megabytes.<BR>" &
                                    "   * Los archivos se guardarán en la base de datos con el consiguiente aumento de tamaño de la copia de seguridad.<BR>" &
                                    "   * Al abrir un archivo desde esta tabla se materializará una copia en el disco duro pero los cambios realizados en esa copia no se guardarán en la base de datos, para eso debe volver a seleccionar el archivo después de realizar los cambios.")
                    End With
                End If

            Case Else
                If Aplicacion.IsDebug Then Stop
        End Select

    End Sub

    Public ReadOnly Property Ficheros As RutasFicheros.RutasFicherosList
        Get
            Return tvFicheros
        End Get
    End Property

    ''' <summary>
    ''' Switches the grid between insert and view modes; it is expected after Init, because Nuevo
    ''' and Edit add a blank row that copies nModo and lComprimir.
    ''' </summary>
    Public Property Estado As eEstado
        Get
            Return nEstado
        End Get
        Set(value As eEstado)
            ' Once a state has been applied, assigning it again does nothing, so setting Nuevo twice
            ' does not clear the list again.
            If lEstadoIniciado AndAlso value = nEstado Then Exit Property

            nEstado = value
            lEstadoIniciado = True

            Select Case nEstado

                Case eEstado.Ver
                    ' View only: the select and delete columns are hidden and the reorder panel is
                    ' disabled, so rows cannot change.
                    grdFicheros.EditMode = VCdataGridBase.eEditModes.Ver
                    dghSeleccionar.Visibility = Visibility.Collapsed
                    dghBorrar.Visibility = Visibility.Collapsed
                    btnPanelOrden.IsEnabled = False

                Case eEstado.Nuevo
                    grdFicheros.EditMode = VCdataGridBase.eEditModes.Insert
                    dghSeleccionar.Visibility = Visibility.Visible
                    dghBorrar.Visibility = Visibility.Visible
                    ' Nuevo resets structure and rows, re-adds all columns and leaves one blank
                    ' row as the entry slot.
                    tvFicheros.ClearStructure()
                    tvFicheros.Clear()
                    tvFicheros.AddAllColumns()
                    Me.AddRowFicheros(-1)

                    ' The tab indicator is reset to show no files: the counter goes to 0, or the
                    ' text turns black when the tab has no counter.
                    If oTabItemFicheros IsNot Nothing Then
                        Dim oCounter As VCcounter = TryCast(oTabItemFicheros.RightItem, VCcounter)

                        If oCounter Is Nothing Then
                            oTabItemFicheros.Foreground = Brushes.Black
                        Else
                            oCounter.Valor = 0
                        End If
                    End If
                    btnPanelOrden.IsEnabled = True

                Case eEstado.Edit
                    grdFicheros.EditMode = VCdataGridBase.eEditModes.Insert
                    dghSeleccionar.Visibility = Visibility.Visible
                    dghBorrar.Visibility = Visibility.Visible
                    ' Edit keeps the rows already loaded and only appends the blank entry row; the
                    ' list is not cleared.
                    Me.AddRowFicheros(-1)
                    btnPanelOrden.IsEnabled = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Carga los datos de la tabla de ficheros desde el sql especificado
    ''' </summary>
    Public Sub InitDataTable(ByVal dtTabla As DataTable)
        ' Rows arrive in evnevioID order from the GetSQLFicha query with Orden 0; Orden is
        ' renumbered to position + 1, so three rows get 1, 2 and 3.
        tvFicheros.InitDataTable(dtTabla)
        For nIndice = 0 To tvFicheros.Count - 1
            tvFicheros(nIndice).Orden = nIndice + 1
        Next
        ' The snapshot must be taken after loading and before any edit, because GuardarDatos
        ' deletes the blobs of snapshot IDs that are no longer kept.
        tvFicherosOriginal = tvFicheros.Clone

        grdFicheros.SetDataSource(tvFicheros.VistaGrid)

        If oTabItemFicheros IsNot Nothing Then
            Dim oCounter As VCcounter = TryCast(oTabItemFicheros.RightItem, VCcounter)

            If oCounter Is Nothing Then
                ' Without a counter the tab turns red when at least one file is loaded; with a
                ' counter it shows the row count.
                oTabItemFicheros.Foreground = If(tvFicheros.Any, Brushes.Red, Brushes.Black)
            Else
                oCounter.Valor = tvFicheros.Count
            End If
        End If

    End Sub

    ''' <summary>
    ''' Devuelve el SQL para rescatar los datos de la tabla de ficheros para su visualización.
    ''' El SQL se debe crusar tal cual con la query de la ficha.
    ''' </summary>
    Public Function GetSQLFicha() As String
        ' Builds on the list's own SQL builder, so the query matches the columns tvFicheros
        ' expects.
        Dim sql As RutasFicheros.RutasFicherosSQL = tvFicheros.SQL

        ' Orden comes back as 0 and Recurso as NULL, so file contents are never loaded with the
        ' list; opening a database row with no Recurso then reads it from AppBlobs, and Orden gets
        ' its real value in InitDataTable.
        sql.SELEC(sql.ALL,
                  sql.ADD_INT("Orden", 0),
                  sql.ADD_SQL("NULL", True).AS_ALIAS("Recurso"))


        ' The @ID_Evnevio parameter is left in the SQL for the record's own query to supply.
        sql.WHERE(sql.TipoFicha.IGUAL(nTipo),
                  sql.ID_Ficha.IGUAL("@ID_Evnevio"))

        ' The display order is the evnevioID order, which GuardarDatos relies on to persist
        ' reordering.
        sql.ORDER_BY(sql.evnevioID)

        Return sql.GetSQL()
    End Function

    ''' <summary>
    ''' Devuelve el SQL para borrar los registros asociados a una ficha a través de la clase que se ha utilizado para guardar los ficheros asociados
    ''' </summary>
    Public Shared Function GetSQLDeleteRutasFicheros(ByVal nTipoFicha As RutasFicheros.eRutasFicheros_TipoFicha, ByVal nID As Integer) As String
        ' Shared so callers can remove a record's file rows without an instance; only the
        ' file-list table is targeted here, AppBlobs records are not touched.
        Dim sql As New RutasFicheros.RutasFicherosSQL

        sql.DELETE(sql.TipoFicha.IGUAL(CInt(nTipoFicha)),
                   sql.ID_Ficha.IGUAL(nID))

        Return sql.GetSQL
    End Function

#End Region

#Region "EVENtOS GRID"
    ''' <summary>
    ''' Handles the grid's editing requests itself by setting Handled, so every insert, delete and
    ''' clear goes through tvFicheros and its Orden renumbering.
    ''' </summary>
    Private Sub grdFicheros_EditionActions(sender As Object, e As VCdataGridBase.EditionActionsEventArgs) Handles grdFicheros.EditionActions

        Dim drRutasFicheros As RutasFicheros.RutasFicherosRow = CType(e.DataContext, RutasFicheros.RutasFicherosRow)

        Select Case e.Action
            Case VCdataGridBase.eEditionActions.DefaultValues
                ' Adding is refused while the current row has no path, so the grid never holds two
                ' blank rows at once.
                If drRutasFicheros IsNot Nothing AndAlso RutTexto.IsNullOrEmpty(drRutasFicheros.Ruta) Then
                    e.Cancel = True
                    Exit Sub
                End If
                Me.AddRowFicheros(-1)
                e.Handled = True

            Case VCdataGridBase.eEditionActions.OnAddRow
                If drRutasFicheros IsNot Nothing AndAlso RutTexto.IsNullOrEmpty(drRutasFicheros.Ruta) Then
                    e.Cancel = True
                    Exit Sub
                End If
                ' OnAddRow inserts at the grid's row index instead of appending at the end.
                Me.AddRowFicheros(e.Row)
                e.Handled = True

            Case VCdataGridBase.eEditionActions.OnDeleteRow
                ' Removing the row from the list is enough here; its database row and blob go
                ' later in GuardarDatos, because its ID will not be in the kept list.
                tvFicheros.Remove(drRutasFicheros)
                e.Handled = True

            Case VCdataGridBase.eEditionActions.OnClearRow
                ' Clearing keeps the row but resets it to the configured mode and compression.
                Me.ClearRowFicheros(e.Row)
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Cell clicks are dispatched by column key: Abrir opens the file, Directorio its folder,
    ''' Seleccionar picks a file for the row, and Borrar deletes the row.
    ''' </summary>
    Private Sub grdFicheros_ClickCelda(sender As Object, e As VCdataGridBase.ClickCeldaEventArgs) Handles grdFicheros.ClickCelda
        Dim drRutasFicheros As RutasFicheros.RutasFicherosRow = CType(e.DataContext, RutasFicheros.RutasFicherosRow)

        Select Case e.ColumnKey
            Case "Abrir"
                Dim cRutaFichero As String

                ' The row's own Modo decides how it is opened, not the control's current nModo, so
                ' a row saved under the other mode follows its own rules.
                Select Case drRutasFicheros.Modo

                    Case RutasFicheros.eRutasFicheros_Modo.Ruta
                        ' tipo ruta
                        If Not File.Exists(drRutasFicheros.Ruta) Then
                            RutTexto.OK_Message($"El fichero ya no existe o está en otra ubicación.<BR>Dirección: <B>{drRutasFicheros.Ruta}</B>", "No se puede abrir el fichero", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                            Exit Sub
                        End If

                        ' Path rows are opened in place; nothing is copied.
                        cRutaFichero = drRutasFicheros.Ruta

                    Case RutasFicheros.eRutasFicheros_Modo.BaseDatos
                        ' tipo base de datos
                        RutTexto.OK_Message("A continuación se pedirá una ruta local donde materializar el fichero.<BR>Los cambios realizados en ese fichero no se almacenarán en la base de datos,<BR>para que se guarden deberá volver a seleccionar el fichero que se acaba de crear.", "Advertencia", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Advertencia)

                        ' Database rows must first be written to disk; the user picks where, and
                        ' the stored name is proposed as the file name.
                        Dim sfdFichero As New Microsoft.Win32.SaveFileDialog
                        With sfdFichero
                            .Title = "Indique donde materializar el fichero"
                            ' The filter offers only the stored name's extension when the name has
                            ' a dot; without one the dialog gets no filter.
                            If drRutasFicheros.Ruta.Contains(".") Then
                                .Filter = String.Format("(*.{0})|*.{0}", RutTexto.RightChar(drRutasFicheros.Ruta, "."))
                            End If
                            .FileName = drRutasFicheros.Ruta
                        End With

                        ' Cancelling the dialog stops here, so nothing is written or opened.
                        If sfdFichero.ShowDialog.Value Then
                            cRutaFichero = sfdFichero.FileName
                        Else
                            Exit Sub
                        End If

                        Try

                            ' Compressed content cannot be turned back into the file without the
                            ' compression tools, so the user is told and nothing is written.
                            If drRutasFicheros.Comprimido = 1 AndAlso Not oCompresor.CompressionAvailable Then
                                RutTexto.OK_Message("No se puede descomprimir el archivo ya que no se pudieron iniciar las herramientas de descompresión de archivos", "Error", VC_Mensaje.eBotones.Todos, VC_Mensaje.eIconos.Alerta)
                                Exit Sub
                            End If

                            ' Compressed bytes are first written to AppData under the stored file
                            ' name and then extracted into the folder the user chose; uncompressed
                            ' bytes go straight to the chosen path.
                            Dim cFichero = ""
                            If drRutasFicheros.Comprimido = 1 Then
                                ' Guardar el fichero comprimido en la carpeta de datos de la aplicación
                                cFichero = Aplicacion.Path(Aplicacion.eAppPaths.AppData) & drRutasFicheros.Ruta
                            End If

                            ' Recurso is set only when a file was picked in this session, since
                            ' the list query returns it as NULL, so unsaved content is written
                            ' from memory and saved content is read from AppBlobs.
                            If drRutasFicheros.Recurso IsNot Nothing Then
                                ' Datos cargados en la fila
                                If drRutasFicheros.Comprimido = 1 Then
                                    ' Guardar el fichero comprimido en la carpeta de datos de la aplicación
                                    File.WriteAllBytes(cFichero, CType(drRutasFicheros.Recurso, Byte()))
                                Else
                                    File.WriteAllBytes(cRutaFichero, CType(drRutasFicheros.Recurso, Byte()))
                                End If
                            Else
                                ' Datos guardados en tabla de blobs
                                With sqlAppBlobs
                                    .SELEC(.Recurso)
                                    .WHERE(.TipoOrigen.IGUAL(36),
                                           .ID_Origen.IGUAL(drRutasFicheros.evnevioID))
                                End With

                                ' Reads the Recurso value of the blob linked to this row's
                                ' evnevioID; when no record matches the result is Nothing and the
                                ' user is told.
                                Dim vRes = DatabaseAccess.ReturnSQLValue(Of Object)(sqlAppBlobs.GetSQL, Nothing, False)

                                If vRes Is Nothing Then
                                    RutTexto.OK_Message("No se ha encontrado el registro donde se guarda el fichero", "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                                    Exit Sub
                                Else
                                    If drRutasFicheros.Comprimido = 1 Then
                                        ' Guardar el fichero comprimido en la carpeta de datos de la aplicación
                                        File.WriteAllBytes(cFichero, CType(vRes, Byte()))
                                    Else
                                        File.WriteAllBytes(cRutaFichero, CType(vRes, Byte()))
                                    End If
                                End If

                            End If

                            ' Extract is given the chosen file name and folder separately, and
                            ' cRutaFichero is what gets opened below.
                            If drRutasFicheros.Comprimido = 1 Then
                                oCompresor.Extract(cFichero, Path.GetFileName(cRutaFichero), Path.GetDirectoryName(cRutaFichero))
                            End If

                        Catch ex As Exception
                            ' Any write or extraction error is shown and nothing is opened.
                            RutTexto.OK_Message(ex.Message, "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                            Exit Sub
                        End Try

                    Case Else
                        If Aplicacion.IsDebug Then Stop
                        Exit Sub
                End Select

                ' UseShellExecute opens the file with the program associated with its type.
                Dim psi As New ProcessStartInfo With {
                    .Verb = "open",
                    .FileName = cRutaFichero,
                    .UseShellExecute = True
                }

                Try
                    Process.Start(psi)
                Catch ex As Exception
                    RutTexto.OK_Message($"Se ha producido un error intentando abrir el fichero.<BR>Comprouebe que tiene acceso al fichero<BR><BR>Error: {ex.Message}<BR>Dirección: <B>{drRutasFicheros.Ruta}</B>", "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                End Try

            Case "Directorio"

                ' Database rows hold only a file name, not a real folder, so this action is
                ' refused for them.
                If drRutasFicheros.Modo = RutasFicheros.eRutasFicheros_Modo.BaseDatos Then
                    RutTexto.OK_Message("En modo de almacenamiento en <B>Base de datos</B> esta acción no es aplicable", "Información", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Info)
                    Exit Sub
                End If

                ' For C:\Docs\a.pdf this gives C:\Docs; a folder that no longer exists is reported
                ' instead of opened.
                Dim cRutaDirectorio As String = Path.GetDirectoryName(drRutasFicheros.Ruta)

                If Not Directory.Exists(cRutaDirectorio) Then
                    RutTexto.OK_Message($"El directorio ya no existe o está en otra ubicación.<BR>Dirección: <B>{cRutaDirectorio}</B>", "No se puede abrir el fichero", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                    Exit Sub
                End If

                Dim psi As New ProcessStartInfo With {
                    .Verb = "open",
                    .FileName = cRutaDirectorio,
                    .UseShellExecute = True
                }

                Try
                    Process.Start(psi)
                Catch ex As Exception
                    RutTexto.OK_Message($"Se ha producido un error intentando abrir el directorio del fichero.<BR>Comprouebe que tiene acceso al directorio<BR><BR>Error: {ex.Message}<BR>Dirección: <B>{cRutaDirectorio}</B>", "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                End Try

            Case "Seleccionar"

                ' Seleccionar fills the clicked row from a file the user picks; cancelling the
                ' dialog does nothing.
                Dim ofdFichero = New OpenFileDialog
                With ofdFichero
                    .Title = "Seleccione el fichero a añadir"
                    .Filter = "Todos los archivos (*.*)|*.*"
                End With

                If ofdFichero.ShowDialog.Value Then

                    Select Case drRutasFicheros.Modo

                        Case RutasFicheros.eRutasFicheros_Modo.Ruta

                            ' A path already present in any row is rejected, so the same file is
                            ' not listed twice.
                            If tvFicheros.SelectRow(Function(fila) fila.Ruta = ofdFichero.FileName) IsNot Nothing Then
                                RutTexto.OK_Message("El fichero ya esta añadido", "Información", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Info)
                            Else
                                drRutasFicheros.SetRuta(ofdFichero.FileName)

                                ' A new blank row is appended only when the filled row was the
                                ' last one, keeping a single entry slot at the end.
                                If e.Row = tvFicheros.Count - 1 Then
                                    AddRowFicheros()
                                End If
                            End If

                        Case RutasFicheros.eRutasFicheros_Modo.BaseDatos

                            Try
                                ' The size limit is checked on the original file, before any
                                ' compression; a 15 MB file, for example, is accepted only when
                                ' the row is set to compress.
                                Dim info As New FileInfo(ofdFichero.FileName)

                                If drRutasFicheros.Comprimido = 1 Then
                                    If info.Length > nMaxSizeBlobComprimido Then
                                        RutTexto.OK_Message("En modo de almacenamiento comprimido en base de datos no puede<BR>seleccionar ficheros con un tamaño superior a <B>20 Megabytes</B>.", "Información", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Info)
                                        ' Exit Select leaves the mode Select, so the row stays
                                        ' unchanged and no blank row is added.
                                        Exit Select
                                    End If
                                Else
                                    If info.Length > nMaxSizeBlob Then
                                        RutTexto.OK_Message("En modo de almacenamiento en base de datos no puede seleccionar<BR>ficheros con un tamaño superior a <B>10 Megabytes</B>.", "Información", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Info)
                                        Exit Select
                                    End If
                                End If

                                If drRutasFicheros.Comprimido = 1 Then
                                    ' Comprimirlo
                                    If Not oCompresor.CompressionAvailable Then
                                        RutTexto.OK_Message("No se puede comprimir el archivo ya que no se pudieron iniciar las herramientas de compresión de archivos", "Error", VC_Mensaje.eBotones.Todos, VC_Mensaje.eIconos.Alerta)
                                        Exit Select
                                    End If

                                    ' The archive is built in AppData under the original file
                                    ' name, read into Recurso and then deleted, so only the
                                    ' in-memory bytes remain until GuardarDatos stores them.
                                    Dim nameDestino = Aplicacion.Path(Aplicacion.eAppPaths.AppData) & Path.GetFileName(ofdFichero.FileName)

                                    Dim eResultCode = oCompresor.Add(nameDestino, ofdFichero.FileName)

                                    ' On a compressor error its code and message are shown and the
                                    ' row is reset.
                                    If eResultCode <> VC_Compress.eResultCodes.Ok Then
                                        RutTexto.OK_Message($"Se ha producido un error comprimiendo el fichero.<BR><BR><B>{CInt(eResultCode)} - {oCompresor.LastErrorMessage}</B>", "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                                        ClearRowFicheros(e.Row)
                                        Exit Sub
                                    End If

                                    drRutasFicheros.Recurso = File.ReadAllBytes(nameDestino)

                                    ' Borrar el archivo temporal con el comprimido del fichero original
                                    File.Delete(nameDestino)
                                Else
                                    ' Uncompressed content is read whole into memory; the 10 MB
                                    ' cap above bounds its size.
                                    drRutasFicheros.Recurso = File.ReadAllBytes(ofdFichero.FileName)
                                End If

                                ' Database rows keep only the file name in Ruta; it later names
                                ' the materialised copy and its dialog filter.
                                drRutasFicheros.SetRuta(Path.GetFileName(ofdFichero.FileName))

                                If e.Row = tvFicheros.Count - 1 Then
                                    AddRowFicheros()
                                End If

                            Catch ex As Exception
                                ' Any read or compression error is shown and the row is reset to a
                                ' blank row of the configured mode.
                                RutTexto.OK_Message(ex.Message, "Error", VC_Mensaje.eBotones.AceptarDims, VC_Mensaje.eIconos.Alerta)
                                ClearRowFicheros(e.Row)
                                Exit Sub
                            End Try

                        Case Else
                            If Aplicacion.IsDebug Then Stop
                            Exit Sub
                    End Select

                End If

            Case "Borrar"

                ' Deletion is delegated to the grid by row index.
                grdFicheros.DeleteRow(e.Row)

        End Select

    End Sub

    ''' <summary>
    ''' Appends when nRowInsert is -1 or inserts at that index, stamps the row with the configured
    ''' mode and compression, then renumbers Orden across all rows; inserting at index 1 in a list
    ''' of three gives Orden 1, 2, 3, 4 with the new row as 2.
    ''' </summary>
    Private Sub AddRowFicheros(Optional ByVal nRowInsert As Integer = -1)

        Dim drRutasFicheros = If(nRowInsert = -1, tvFicheros.AddNew(), tvFicheros.InsertNew(nRowInsert))

        drRutasFicheros.Modo = nModo
        drRutasFicheros.Comprimido = If(lComprimir, 1, 0)

        For nIndice = 0 To tvFicheros.Count - 1
            tvFicheros(nIndice).Orden = nIndice + 1
        Next
    End Sub

    ''' <summary>
    ''' Resets a row in place instead of removing it, reapplying the configured mode and
    ''' compression; renumbering keeps Orden equal to position + 1.
    ''' </summary>
    Private Sub ClearRowFicheros(ByVal nRow As Integer)
        tvFicheros.ClearRow(nRow)
        tvFicheros(nRow).Modo = nModo
        tvFicheros(nRow).Comprimido = If(lComprimir, 1, 0)

        For nIndice = 0 To tvFicheros.Count - 1
            tvFicheros(nIndice).Orden = nIndice + 1
        Next
    End Sub
#End Region

#Region "EVENTOS VCbuttonPanel"

    ''' <summary>
    ''' Moves the current row to first, up, down or last by rewriting Orden values and then sorting
    ''' the list by Orden; a blank current row is never moved.
    ''' </summary>
    Private Sub btnPanelOrden_Click(sender As Object, e As VCbuttonPanel.ClickEventArgs) Handles btnPanelOrden.Click
        Dim nNewCurrentItem As Integer

        Dim nRowActual = grdFicheros.CurrentRow
        'Salir si no hay registro activo
        If nRowActual = -1 Then Exit Sub
        'Salir si la fila activa está vacía
        If tvFicheros(nRowActual).Ruta = "" Then Exit Sub

        ' Buttons are matched by their upper-cased name.
        Select Case e.Boton.Name.ToUpper
            Case "BTNPRIMERO"
                'Salir si no es posible subir la línea.
                If nRowActual = 0 Then Exit Sub
                ' First: the row takes 1 and every row above it shifts down by one; rows A, B, C
                ' with C current become C, A, B after the sort.
                tvFicheros(nRowActual).Orden = 1
                For i = 0 To nRowActual - 1
                    tvFicheros(i).Orden += 1
                Next
                nNewCurrentItem = 0

            Case "BTNSUBIR"
                'Salir si no es posible subir la línea.
                If nRowActual = 0 Then Exit Sub
                ' Up swaps the Orden of the current row and the one above it.
                tvFicheros(nRowActual).Orden -= 1
                tvFicheros(nRowActual - 1).Orden += 1
                nNewCurrentItem = nRowActual - 1

            Case "BTNBAJAR"
                'Salir si no es posible bajar la línea.
                If nRowActual = tvFicheros.Count - 1 Then Exit Sub
                'Salir si la siguiente ruta es vacía
                If tvFicheros(nRowActual + 1).Ruta = "" Then Exit Sub
                ' Down swaps with the row below; it is refused when that row is the blank entry
                ' row, so the blank row stays last.
                tvFicheros(nRowActual).Orden += 1
                tvFicheros(nRowActual + 1).Orden -= 1
                nNewCurrentItem = nRowActual + 1

            Case "BTNULTIMO"
                'Salir si no es posible bajar la línea.
                If nRowActual = tvFicheros.Count - 1 Then Exit Sub
                ' The target position skips a trailing blank row: with A, B, C and a blank row
                ' (count 4) and A current, nLast is 3, A takes 3, B and C shift to 1 and 2, and
                ' the blank keeps 4.
                Dim nLast As Integer
                If tvFicheros(tvFicheros.Count - 1).Ruta = "" Then
                    nLast = tvFicheros.Count - 1
                Else
                    nLast = tvFicheros.Count
                End If
                tvFicheros(nRowActual).Orden = nLast
                For i = nRowActual + 1 To nLast - 1
                    tvFicheros(i).Orden -= 1
                Next
                nNewCurrentItem = nLast - 1

        End Select

        ' Sorting by Orden applies the move; the values stay distinct as long as Orden already
        ' equals position + 1, which every other list change keeps.
        tvFicheros.SortRealAsc(Function(tbl) tbl.Orden)

        ' The moved row stays selected at its new index.
        grdFicheros.SetCurrentItem(nNewCurrentItem)
    End Sub

#End Region

    ''' <summary>
    ''' Compara los datos almacenados en memoria con los de la tabla original y en caso de ser distintos los almacena, 
    ''' borra los datos de los ficheros de las tablas que no correspondan y procede a almacenarlos en las respectivas tablas
    ''' </summary>
    Public Function GuardarDatos(ByVal nID_Ficha As Integer, ByRef cMsgError As String) As Boolean
        ' Writes the list back for record nID_Ficha. Rows are walked in display order; while they
        ' keep ascending non-zero evnevioIDs they are updated in place, and from the first row
        ' that is new or out of order onward every row is inserted again to get a new, higher ID.
        ' Updates and blob relinks are collected in sbPostUpdate, while inserts run at once to
        ' obtain their identity. Returns False with cMsgError set at the first database error;
        ' statements already executed by then are not undone here.
        Dim sbPostUpdate As StringBuilder = New StringBuilder()
        Dim oIDs_NoBorrar As List(Of Integer) = New List(Of Integer)
        Dim lFoundNewItem As Boolean = False
        Dim nValorFilaAnterior As Integer

        ' True when any filled row stores content in the database; once rows are being inserted it
        ' selects the branch that also moves or creates their AppBlobs records.
        Dim lHayFicherosGuardadosAparte = tvFicheros.SelectIndexRow(Function(fila) fila.Ruta <> "" AndAlso fila.Modo = RutasFicheros.eRutasFicheros_Modo.BaseDatos) >= 0

        ' One builder is reused for every statement on the file table.
        Dim sql = tvFicheros.SQL

        ' guardando datos modificados
        For Each fila As RutasFicheros.RutasFicherosRow In tvFicheros
            ' The blank entry row and any other row without a path are skipped, so they are never
            ' saved.
            If RutTexto.IsNullOrEmpty(fila.Ruta) Then
                Continue For
            End If

            ' Insertando o actualizando tabla de rutasficheros
            If Not (Not lFoundNewItem AndAlso fila.evnevioID <> 0 AndAlso nValorFilaAnterior <= fila.evnevioID) Then
                ' Once set, lFoundNewItem stays True, so every later row is inserted as well.
                ' Example: IDs 5, 9, 7 in display order after a move: 5 and 9 are ascending and
                ' updated, 7 follows 9 and is inserted with a new ID, and old row 7 is deleted at
                ' the end because 7 is not in oIDs_NoBorrar.
                lFoundNewItem = True

                sql.INSERT(sql.ID_Ficha.SET_VALUE(nID_Ficha),
                           sql.TipoFicha.SET_VALUE(nTipo))
            Else
                ' A kept row's ID becomes the new lower bound and is protected from the final
                ' delete.
                nValorFilaAnterior = fila.evnevioID
                oIDs_NoBorrar.Add(fila.evnevioID)
            End If

            ' Path, description, mode and compression are written for inserted and updated rows
            ' alike.
            sql.UPDATE(sql.Ruta.SET_VALUE(fila.Ruta),
                       sql.Descripcion.SET_VALUE(fila.Descripcion),
                       sql.Modo.SET_VALUE(CInt(fila.Modo)),
                       sql.Comprimido.SET_VALUE(fila.Comprimido))

            ' Only in-place updates are restricted to the row's own ID.
            If Not lFoundNewItem Then sql.WHERE(sql.evnevioID.IGUAL(fila.evnevioID))

            ' En el caso de modo de almacenamiento en base de datos insertamos o actualizamos el recurso
            If lHayFicherosGuardadosAparte AndAlso lFoundNewItem Then

                ' Pending deferred statements are executed first, so they run before this insert;
                ' an error stops the save.
                If sbPostUpdate.Length > 0 Then
                    DatabaseAccess.ExecuteCommand(sbPostUpdate.ToString)
                    If DatabaseAccess.nLastError <> 0 Then
                        cMsgError = DatabaseAccess.cLastMsgError
                        Return False
                    End If
                    sbPostUpdate.Clear()
                End If

                ' The insert runs at once and its identity becomes the row's new ID, which is
                ' protected from the final delete.
                Dim nID_Primary As Integer = DatabaseAccess.ReturnSQLInt(sql.GetSQL & " SELECT @@Identity ; ")
                oIDs_NoBorrar.Add(nID_Primary)

                If fila.Modo = RutasFicheros.eRutasFicheros_Modo.BaseDatos Then

                    ' A row with an existing ID already has a blob linked to that old ID; it is
                    ' relinked to the new ID, and its modification date is updated only when new
                    ' content was picked.
                    If fila.evnevioID > 0 Then
                        ' Editar registro

                        With sqlAppBlobs

                            If fila.Recurso IsNot Nothing Then
                                .UPDATE(.FechaModificacion.SET_VALUE(Date.Now))
                            End If

                            .UPDATE(.ID_Origen.SET_VALUE(nID_Primary))
                            .WHERE(.TipoOrigen.IGUAL(36),
                                   .ID_Origen.IGUAL(fila.evnevioID))

                            ' The relink is deferred into sbPostUpdate.
                            sbPostUpdate.AppendLine(.GetSQL())
                        End With

                        ' New content overwrites the blob found by TipoOrigen and the row's old
                        ' ID; this runs now, before the deferred relink, so the old ID still
                        ' matches.
                        If fila.Recurso IsNot Nothing Then

                            Dim cWhere As String = "TipoOrigen=" & AppBlobs.eAppBlobs_TipoOrigen.RutasFicheros & " AND ID_Origen=" & fila.evnevioID
                            DatabaseAccess.SaveBlob(xTablas.AppBlobs, "Recurso", cWhere, CType(fila.Recurso, Byte()), True)
                            ' Error al guardar los datos del fichero
                            If DatabaseAccess.nLastError <> 0 Then
                                cMsgError = DatabaseAccess.cLastMsgError
                                Return False
                            End If

                        End If

                    Else
                        ' Insertar registro
                        Dim nInsertedID As Integer
                        With sqlAppBlobs
                            ' A row without an ID gets a new AppBlobs record linked to the newly
                            ' inserted file row.
                            nInsertedID = .INSERT_EXECUTE(.TipoOrigen.SET_VALUE(36),
                                                          .ID_Origen.SET_VALUE(nID_Primary),
                                                          .TipoRecurso.SET_VALUE(0),
                                                          .FechaModificacion.SET_VALUE(Date.Now))
                        End With

                        ' A new row's content goes into a fresh AppBlobs record, which is located
                        ' by its own EvnevioID because nothing else identifies it yet.
                        DatabaseAccess.SaveBlob(xTablas.AppBlobs, "Recurso", "EvnevioID=" & nInsertedID, CType(fila.Recurso, Byte()))
                        ' Error al guardar los datos del fichero
                        If DatabaseAccess.nLastError <> 0 Then
                            cMsgError = DatabaseAccess.cLastMsgError
                            Return False
                        End If
                    End If

                End If

            Else

                ' With no database content anywhere in the list, new rows are inserted the same
                ' way but without any blob work.
                If lFoundNewItem Then

                    If sbPostUpdate.Length > 0 Then
                        DatabaseAccess.ExecuteCommand(sbPostUpdate.ToString)
                        If DatabaseAccess.nLastError <> 0 Then
                            cMsgError = DatabaseAccess.cLastMsgError
                            Return False
                        End If
                        sbPostUpdate.Clear()
                    End If

                    Dim nID_Primary As Integer = DatabaseAccess.ReturnSQLInt(sql.GetSQL & " SELECT @@Identity ; ")
                    oIDs_NoBorrar.Add(nID_Primary)

                Else
                    ' In-place updates are deferred and run together at the end.
                    sbPostUpdate.AppendLine(sql.GetSQL)
                End If

                ' En el caso de modo de almacenamiento en base de datos insertamos o actualizamos el recurso
                If fila.Modo = RutasFicheros.eRutasFicheros_Modo.BaseDatos AndAlso fila.Recurso IsNot Nothing Then

                    ' A kept row with new content updates its existing blob, or gets a new one
                    ' when none is linked yet; counting AppBlobs records for its ID decides which.
                    With sqlAppBlobs
                        .SELEC(.COUNT)
                        .WHERE(.TipoOrigen.IGUAL(36),
                               .ID_Origen.IGUAL(fila.evnevioID))

                        If DatabaseAccess.ReturnSQLInt(.GetSQL) > 0 Then
                            ' Editar registro
                            .UPDATE(.FechaModificacion.SET_VALUE(Date.Now))
                            .WHERE(.TipoOrigen.IGUAL(36),
                                   .ID_Origen.IGUAL(fila.evnevioID))

                            sbPostUpdate.AppendLine(.GetSQL())

                            Dim cWhere As String = "TipoOrigen=" & AppBlobs.eAppBlobs_TipoOrigen.RutasFicheros & " AND ID_Origen=" & fila.evnevioID
                            DatabaseAccess.SaveBlob(xTablas.AppBlobs, "Recurso", cWhere, CType(fila.Recurso, Byte()))
                            ' Error al guardar los datos del fichero
                            If DatabaseAccess.nLastError <> 0 Then
                                cMsgError = DatabaseAccess.cLastMsgError
                                Return False
                            End If

                        Else
                            ' Insertar registro
                            Dim nInsertedID As Integer
                            nInsertedID = .INSERT_EXECUTE(.TipoOrigen.SET_VALUE(36),
                                                          .ID_Origen.SET_VALUE(fila.evnevioID),
                                                          .TipoRecurso.SET_VALUE(0),
                                                          .FechaModificacion.SET_VALUE(Date.Now))

                            DatabaseAccess.SaveBlob(xTablas.AppBlobs, "Recurso", "EvnevioID=" & nInsertedID, CType(fila.Recurso, Byte()))
                            ' Error al guardar los datos del fichero
                            If DatabaseAccess.nLastError <> 0 Then
                                cMsgError = DatabaseAccess.cLastMsgError
                                Return False
                            End If
                        End If
                    End With

                End If

            End If
        Next fila


        ' Only in Edit state are the blobs of loaded rows that were not kept deleted; this delete
        ' is appended after the relinks in sbPostUpdate, so blobs already moved to new IDs no
        ' longer match it.
        If nEstado = eEstado.Edit Then
            ' IDs in the loaded snapshot that are not in oIDs_NoBorrar, without duplicates.
            Dim oIDs_aBorrar = tvFicherosOriginal.SelectRows(Function(row) Not oIDs_NoBorrar.Contains(row.evnevioID)).Fn.DistinctValues(Function(row) row.evnevioID)
            If oIDs_aBorrar.Any() Then
                With sqlAppBlobs
                    .DELETE(.TipoOrigen.IGUAL(36),
                            .ID_Origen.EN(oIDs_aBorrar, 1))
                    sbPostUpdate.AppendLine(.GetSQL)
                End With

            End If
        End If

        ' Borrar ficheros que ya no están en la tabla y guardarlo en el sql
        sql.DELETE(sql.ID_Ficha.IGUAL(nID_Ficha), sql.TipoFicha.IGUAL(nTipo))

        ' Borrar lo que falta. 
        If oIDs_NoBorrar.Any Then
            ' When any ID was kept or inserted, those IDs are excluded from the delete of this
            ' record's file rows, so only removed rows and the old copies of reinserted rows go.
            sql.DELETE(sql.evnevioID.NO_EN(oIDs_NoBorrar, 1))
        End If

        ' The file-table delete comes before the deferred updates, relinks and blob deletes, and
        ' all of them run as one command.
        Dim cSQL = sql.GetSQL & sbPostUpdate.ToString

        DatabaseAccess.ExecuteCommand(cSQL)
        If DatabaseAccess.nLastError <> 0 Then
            ' Error al guardar los datos del fichero
            cMsgError = DatabaseAccess.cLastMsgError
            Return False
        End If

        Return True
    End Function

End Class
