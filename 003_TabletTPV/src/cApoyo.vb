' Supports the tablet point of sale in four areas: building its database and CLR-based pricing
' procedure, caching and querying tax tables, showing message, keyboard and text-editor dialogs,
' and pricing document lines. Most public entry points check xAppVars.IsVersionNet and then call
' either a NET variant or an older variant, so the two schemas are never mixed in one call. The
' pricing path runs from GetPrecioTarifa through GetTarifaSQL to a stored procedure, and from
' ValorarDoc through ValorarLineadoc per line. Database work goes through the shared
' DatabaseAccess object. Callers learn about failures by reading its nLastError after each
' command, not from exceptions. The two tax lists are instance state, loaded on first lookup and
' then reused for the life of the instance.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Media
Imports ClasesBase.PublicGlobalInstances
Imports StructsEvnevio
Imports EvnevioCtls
Imports EvnevioCtls.ExtensionMethods
Imports EvnevioDatos
Imports EvnevioDatos.RutDB

''' <summary>
''' Instance members share the cached tax lists, while the Shared members only touch the global
''' DatabaseAccess and may run before any instance exists.
''' </summary>
Public Class cApoyo

    ''' <summary>
    ''' Cache for the older tax schema. BuscaImpuestoVB6 fills it on first use through
    ''' CargarImpuestos, and later lookups see the same rows until CargarImpuestos is called again.
    ''' </summary>
    Private tvImpuestos As ImpuestosList
    ''' <summary>
    ''' Cache for the NET tax schema, with each Impuestos row carrying its ImpuestosX children.
    ''' BuscaImpuestoNET fills it lazily through CargarImpuestosNET.
    ''' </summary>
    Private tvImpuestosNET As Impuestos_NET_List

#Region "Statics"

    ''' <summary>
    ''' Creates the tablet database, builds every table, index and stored procedure, then records
    ''' the schema date in VersionesSQL. Returns False at the first checked failure. Statements are
    ''' batched one table at a time, so a failed batch does not stop the next table from being
    ''' attempted.
    ''' </summary>
    Public Shared Function CrearBaseDatos() As Boolean

        Dim oDB As New cDataBase(DatabaseAccess, xAppVars.cDB_NAME_TABLET)
        oDB.CreateDataBase(True)
        ' CreateDataBase reports failure only through nLastError, so this check is what stops the
        ' rest of the build from running against a missing database.
        If DatabaseAccess.nLastError <> cError.SCP_NoError Then Return False

        ' Later table and procedure statements are unqualified, so the session must first be
        ' switched to the new database.
        DatabaseAccess.ExecuteCommand("USE " & xAppVars.cDB_NAME_TABLET, False, False)
        If DatabaseAccess.nLastError <> cError.SCP_NoError Then Return False

        Dim cTbl As String = ""
        Dim cOld As String = ""
        Dim cCrear As String = ""
        Dim cIndices As String = ""

        Dim oDatos As New ColumnsStructureGestionTPVTablet
        ' Campos must list all columns of one table consecutively. A table whose columns reappear
        ' later would get a second CREATE TABLE batch.
        For n As Integer = 0 To oDatos.Campos.Count - 1
            With oDatos.Campos(n)
                ' The table name is the part of the ID before the first dot. Every ID must contain
                ' a dot, because otherwise IndexOf returns -1 and Substring throws.
                cTbl = .ID.Substring(0, .ID.IndexOf("."))
                If cOld <> cTbl Then
                    ' On a table change, the previous table's create, column and index statements
                    ' are sent as one command before the new table's batch starts.
                    If cCrear <> "" Then DatabaseAccess.ExecuteCommand(cCrear & cIndices, False, False)
                    cOld = cTbl
                    cCrear = oDB.CreateTableStr(cTbl, True) & " ; "
                    cIndices = ""
                End If
                ' Yields to the WPF dispatcher on each field so the window keeps repainting during
                ' a long build.
                EvnevioCtls.Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)

                ' The EvnevioID column gets no column statement of its own here, but its indexes
                ' are still collected below.
                If .Column.ToUpper <> "EVNEVIOID" Then
                    'Resolución de cuestiones por SQL
                    cCrear += cUpdatingBase.ColumnaStr(oDB, oDatos.Campos(n)) & " ; "
                End If
                cIndices += cUpdatingBase.IndiceStr(oDB, oDatos.Campos(n))
            End With
        Next
        EvnevioCtls.Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
        ' The loop only flushes when the table name changes, so the last table's batch must be
        ' sent here.
        If cCrear <> "" Then DatabaseAccess.ExecuteCommand(cCrear & cIndices, False, False)

        Dim oFS As System.IO.StreamReader
        If xAppVars.IsVersionNet Then
            ' The DLL path is resolved against the process's current directory, not the
            ' executable's folder.
            If CrearProcedimientosAlmacenados(Environment.CurrentDirectory & "\SqlServerProject.dll", True) = False Then
                oDB.Dispose()
                Return False
            End If
        Else
            'Crear procedimientos almacenados
            oFS = New System.IO.StreamReader("ProcTarifa.sql")
            cCrear = oFS.ReadToEnd

            DatabaseAccess.ExecuteCommand(cCrear, False, False)
        End If

        'INSERT VersionesSQL
        Dim oSQL As New VersionesSQL
        ' Stores cUpdatingBase.dFechaUltimaActualizacion as the schema date of this freshly built
        ' database.
        oSQL.INSERT(oSQL.Fecha.SET_VALUE(cUpdatingBase.dFechaUltimaActualizacion, False))

        DatabaseAccess.ExecuteCommand(oSQL.GetSQL(True, False, False, True), True, False)

        ' This checks the error state left by the VersionesSQL insert, which is the last command
        ' issued.
        If DatabaseAccess.nLastError <> cError.SCP_NoError Then Return False
        oSQL = Nothing
        oDB.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Registers the SqlServerProject assembly and the GetTarifaTablet procedure that GetTarifaSQL
    ''' calls in the NET version. Any failure, whether thrown here or reported through nLastError,
    ''' is turned into an exception and caught. The method then returns False and shows the message
    ''' unless lHideError is set.
    ''' </summary>
    Public Shared Function CrearProcedimientosAlmacenados(ByVal cRutaDLL As String, Optional ByVal lHideError As Boolean = False) As Boolean
        Try
            ' In debug builds, certain configured servers replace the caller's path with fixed
            ' locations. Release builds always use cRutaDLL as given.
            If Aplicacion.IsDebug Then
                If AppTabletTPV.CurrentConfig.SQLServer.Trim = "DEVHOST.EXAMPLE,1434" Then
                    cRutaDLL = "\\devhost.example\Recursos Evnevio SQL2014\SERVIDOR EVNEVIO NET\GESTION EVNEVIO NET\files\SqlServerProject.dll"
                ElseIf AppTabletTPV.CurrentConfig.SQLServer.ToUpper.Trim.InList({"CENTRAL1,1435", "CENTRAL4,1433", "CENTRAL2"}) Then
                    cRutaDLL = "c:\Program Files (x86)\Aplicaciones Evnevio\Tablet\SqlServerProject.dll"
                End If
            End If
            ' An empty path is rejected before any SQL runs, and the exception goes to the common
            ' handler.
            If cRutaDLL = "" Then Throw New Exception("Falta la ruta del fichero dll")
            Dim cDB As String = xAppVars.cDB_NAME_TABLET
            ' The procedure is dropped before the assembly because SQL Server will not drop an
            ' assembly that a procedure still references. Both drops are guarded, so the batch
            ' also works on a database where neither object exists yet.
            Dim cSQL As String = "USE [" & cDB & "] " & ";" & 'Queremos que la base se quede en la nueva
                                 "IF ISNULL((SELECT object_id " &
                                    "FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GetTarifaTablet]') AND Type IN (N'AF', N'FN', N'FS', N'FT', N'IF', N'TF', N'P', N'PC')),0)!=0 " &
                                    "DROP PROCEDURE [dbo].[GetTarifaTablet] ; " &
                                 "IF ISNULL((SELECT ASSEMBLYPROPERTY('SqlServerProject','simplename')),0)!=0 " &
                                    "DROP ASSEMBLY SqlServerProject ; " &
                                 "ALTER DATABASE " & cDB & " SET trustworthy ON ; " &
                                 "ALTER AUTHORIZATION ON Database::" & cDB & " TO [sa] ; "
            ' lHideError is passed through so the data layer also stays silent when the caller
            ' asked for no messages.
            DatabaseAccess.ExecuteCommand(cSQL, lHideError, False)
            If DatabaseAccess.nLastError <> cError.SCP_NoError Then Throw New Exception(DatabaseAccess.cLastMsgError)

            'CREAR ASSEMBLY
            cSQL = "CREATE ASSEMBLY SqlServerProject AUTHORIZATION [dbo] " &
                    "FROM '" & cRutaDLL.Replace("'", "''") & "' " &
                    "WITH PERMISSION_SET = UNSAFE ; "
            DatabaseAccess.ExecuteCommand(cSQL, lHideError, False)
            If DatabaseAccess.nLastError <> cError.SCP_NoError Then Throw New Exception(DatabaseAccess.cLastMsgError)

            '(PROCEDIMIENTO ALMACENADO)
            CreateSQLProcedure("SP", "GetTarifaTablet", "@nID_Articulo INT, @nID_CriterioTarifa INT, @nID_Fabricante INT, @nID_Categoria INT, @nUds MONEY, @nID_Tarifa INT, @nID_TarifaEx INT, @dFecha DATETIME, @nMostrarTodo INT")
            If DatabaseAccess.nLastError <> cError.SCP_NoError Then Throw New Exception(DatabaseAccess.cLastMsgError)

            Return True
        Catch ex As Exception
            If Not lHideError Then OK_Message("Error creando los procedimientos almacenados" & Chr(13) + Chr(10) & ex.Message, "Error", VC_Mensaje.eBotones.OK, VC_Mensaje.eIconos.Error, 0)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Errors are not checked here. The caller reads DatabaseAccess.nLastError afterwards.
    ''' </summary>
    Private Shared Sub CreateSQLProcedure(ByVal Clase As String, ByVal ProcName As String, ByVal Params As String)
        Dim cSQL As String

        ' The external name is assembly, then the class SqlServerProject.<Clase>, then the method.
        ' For example, Clase "SP" and ProcName "GetTarifaTablet" give
        ' [SqlServerProject].[SqlServerProject.SP].[GetTarifaTablet].
        cSQL = "CREATE PROCEDURE [dbo].[" & ProcName & "] " & Params & " " &
                    "AS EXTERNAL NAME [SqlServerProject].[SqlServerProject." & Clase & "].[" & ProcName & "]"
        DatabaseAccess.ExecuteCommand(cSQL, False, False)

    End Sub

#End Region

#Region "Ficheros compartidos entre el TabletTPV y el Servidor"

    ''' <summary>
    ''' Replaces the cache with a fresh list of every Impuestos row, without filtering. Activity and
    ''' date are checked later, in BuscaImpuestoVB6.
    ''' </summary>
    Public Sub CargarImpuestos()
        tvImpuestos = New ImpuestosList

        With tvImpuestos.SQL
            .SELEC(.ALL)
        End With
        tvImpuestos.Execute(False, False, Nothing)

    End Sub

    ''' <summary>
    ''' Loads Impuestos with their ImpuestosX children, filtered on the Activo bit. Children are
    ''' ordered by FechaInicial descending, so a first-match search over them meets the most recent
    ''' start date first.
    ''' </summary>
    Public Sub CargarImpuestosNET()
        tvImpuestosNET = New Impuestos_NET_List

        With tvImpuestosNET.SQL
            .cTabla = "Impuestos"
            .ImpuestosX.cTabla = "ImpuestosX"

            .SELECT_TABLA(.ImpuestosX)
            .SELEC(.ALL, .ImpuestosX.FechaInicial, .ImpuestosX.IVA, .ImpuestosX.RE,
                   .ImpuestosX.IVA_REAGP, .ImpuestosX.IGIC, .ImpuestosX.ID_Impuesto)
            .WHERE(.Activo.BIT_INACTIVO(2))
            .ORDER_BY(.ImpuestosX.FechaInicial.DESC)
        End With

        tvImpuestosNET.Execute(False, False, Nothing)

    End Sub

    ''' <summary>
    ''' Shows an informational or error dialog with only the OK button, because Cancel is collapsed.
    ''' The result is not read.
    ''' </summary>
    Public Sub ShowMessage(ByVal cMensaje As String, ByVal nTipo As FrmMessage.eTipoMensaje)
        Dim oMsg As New FrmMessage
        oMsg.TipoMensaje = nTipo
        oMsg.Mensaje = cMensaje
        oMsg.btnCancel.Visibility = Visibility.Collapsed
        oMsg.Run()
        oMsg = Nothing
    End Sub

    ''' <summary>
    ''' Returns the dialog's Resultado, so True means the user pressed the button relabelled "Sí".
    ''' </summary>
    Public Function YN_Message(ByVal cMensaje As String) As Boolean
        Dim oMsg As New FrmMessage
        oMsg.TipoMensaje = FrmMessage.eTipoMensaje.Question
        oMsg.Mensaje = cMensaje
        oMsg.TextoBotonOK = "Sí"
        oMsg.TextoBotonCancel = "No"
        oMsg.Run()
        Return oMsg.Resultado
    End Function

    ''' <summary>
    ''' Ventana de mensaje con ok cancel y checkbox
    ''' </summary>
    ''' <param name="cMensaje">texto a mostrar</param>
    ''' <param name="cCadChk">texto para la casilla de verificación</param>
    ''' <param name="lChkIsChecked">estado que devuelte la casilla.</param>
    ''' <returns>Respuesta del mensaje ok(true)/cancel(false)</returns>
    Public Function YN_MessageWithChk(ByVal cMensaje As String, ByVal cCadChk As String, ByRef lChkIsChecked As Boolean) As Boolean
        Dim oMsg As New FrmMessage
        oMsg.TipoMensaje = FrmMessage.eTipoMensaje.Question
        oMsg.Mensaje = cMensaje
        oMsg.AddChk(cCadChk)
        oMsg.Run()
        YN_MessageWithChk = oMsg.Resultado
        ' Reads the state of the checkbox added by AddChk above, by index 1.
        lChkIsChecked = oMsg.ValorCheckBox(1)
    End Function

    ''' <summary>
    ''' Switches the application theme and publishes a matching editor text brush under the
    ''' "ColorTheme" resource. Only TouchlineDark gets a visible solid brush, and every other theme
    ''' gets Transparent.
    ''' </summary>
    Public Sub SetTheme(nTheme As cEnums.eDevThemes)
        Dim NuevoColorLetraEditores As Brush
        Try
            ' The theme name is the enum member's name. Any value other than 0 gets the ";touch"
            ' suffix appended. An exception from an unknown theme name is swallowed, so the brush
            ' below is still updated.
            DevExpress.Xpf.Core.ApplicationThemeHelper.ApplicationThemeName = [Enum].GetName(GetType(cEnums.eDevThemes), nTheme) & If(nTheme = 0, "", ";touch")
        Catch ex As Exception
        End Try
        NuevoColorLetraEditores = Brushes.Transparent
        Select Case nTheme
            Case cEnums.eDevThemes.TouchlineDark
                NuevoColorLetraEditores = New SolidColorBrush(ColorConverter.ConvertFromString("#FF303030"))
            Case cEnums.eDevThemes.Office2016Colorful
            Case Else
        End Select
        ' Writing the resource by key makes any DynamicResource bindings to "ColorTheme" pick up
        ' the new brush immediately.
        System.Windows.Application.Current.Resources("ColorTheme") = NuevoColorLetraEditores

    End Sub

    ''' <summary>
    ''' Starts the system touch keyboard from its fixed install path, but only when the
    ''' configuration enables it. A failed start is logged and not raised.
    ''' </summary>
    Public Sub ShowTeclado()
        If xAppVars.lMostrarTeclado Then
            Try
                Process.Start("C:\Program Files\Common Files\Microsoft Shared\ink\TabTip.exe")
            Catch ex As Exception
                Aplicacion.Log.WriteLine("ShowTeclado excepcion: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Win32 PostMessage, used to queue a close command on the keyboard's window without waiting
    ''' for it to be handled.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function PostMessage(ByVal hWnd As IntPtr,
    ByVal Msg As UInteger, ByVal wParam As IntPtr,
    ByVal lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Standard Win32 message and command codes. Together they ask a window to close as if its
    ''' close box had been pressed.
    ''' </summary>
    Dim WM_SYSCOMMAND As UInteger = &H112
    Dim SC_CLOSE As UInteger = &HF060

    ''' <summary>
    ''' Closes the touch keyboard if a TabTip process is running. On an OS reporting version 6.2 it
    ''' kills the process, and on other versions it posts WM_SYSCOMMAND/SC_CLOSE to the main window.
    ''' Each call re-queries the process list, so a process that exits in between makes the index
    ''' throw. That exception is logged.
    ''' </summary>
    Public Sub HideTeclado()
        If xAppVars.lMostrarTeclado Then
            If Process.GetProcessesByName("TabTip").Count > 0 Then
                Aplicacion.Log.WriteLine("HideTeclado comienzo")
                Aplicacion.Log.WriteLine("HideTeclado info: platform = " &
                                         Environment.OSVersion.Platform &
                                         " | Version = " &
                                         Environment.OSVersion.Version.Major & " - " &
                                         Environment.OSVersion.Version.Minor)
                Try
                    If Environment.OSVersion.Platform = PlatformID.Win32NT _
                    AndAlso Environment.OSVersion.Version.Major = 6 _
                    AndAlso Environment.OSVersion.Version.Minor = 2 Then
                        Process.GetProcessesByName("TabTip")(0).Kill()
                    Else
                        PostMessage(Process.GetProcessesByName("TabTip")(0).MainWindowHandle, WM_SYSCOMMAND, SC_CLOSE, 0)
                    End If
                Catch ex As Exception
                    Aplicacion.Log.WriteLine("HideTeclado excepcion: " & ex.Message)
                End Try
                Aplicacion.Log.WriteLine("HideTeclado fin")
            End If
        End If
    End Sub

    Public Sub OpenCajon()
    End Sub

    Public Sub AlertSound()
    End Sub

    Public Function MostrarTeclado(cMsg As String, ByRef lCancel As Boolean, Optional cTexto As String = "") As String
        Dim nResulta = ""
        Return nResulta
    End Function

    ''' <summary>
    ''' Opens the rich-text editor on cComentario, disabling oFrmPadre while it is open and
    ''' re-enabling it afterwards. It returns the confirmed text, or the original text if the user
    ''' cancels.
    ''' </summary>
    Public Function EditorDeTexto(ByVal cTabla As String, ByVal cCampo As String, ByVal nID As Integer, ByRef cComentario As String, ByVal nFormato As EvnevioDialogs.TextEditor.FormatoTexto, Optional ByVal lReadOnly As Boolean = False, Optional ByVal oFrmPadre As VWindowBase = Nothing) As String
        Using oEditor As New EvnevioDialogs.TextEditor
            Dim cText As String = cComentario

            If oFrmPadre IsNot Nothing Then oFrmPadre.EnabledWindow(False, True, oEditor)
            ' Cancelling leaves both cComentario and the stored value unchanged. Confirming writes
            ' the text to cTabla.cCampo of the row whose EvnevioID is nID.
            If oEditor.Run(cText, nFormato, lReadOnly) Then
                cComentario = cText
                ' Text that the editor reports as empty is normalised to "" before it is stored or
                ' returned.
                If EvnevioDialogs.TextEditor.IsEmpty(cComentario) Then cComentario = ""
                Dim cSQL As String = "UPDATE " & cTabla & " SET " & cCampo & "=" & cComentario.ToSQLString & " WHERE EvnevioID=" & nID
                DatabaseAccess.ExecuteCommand(cSQL, False, False)
            End If
            If oFrmPadre IsNot Nothing Then oFrmPadre.EnabledWindow(True)
            Return cComentario
        End Using
    End Function

    ''' <summary>
    ''' Row-based form: takes the key from the row's EvnevioID and the starting text from cCampo,
    ''' then writes whatever the editor returns back into the same column of the row.
    ''' </summary>
    Public Sub EditorDeTexto(ByVal cTabla As String, ByVal cCampo As String, ByVal drRow As DataRow, ByVal nFormato As EvnevioDialogs.TextEditor.FormatoTexto, Optional ByVal lReadOnly As Boolean = False, Optional ByVal oFrmPadre As VWindowBase = Nothing)
        drRow(cCampo) = EditorDeTexto(cTabla, cCampo, RowInt(drRow, "EvnevioID"), RowStr(drRow, cCampo), nFormato, lReadOnly)
    End Sub

    ''' <summary>
    ''' Same dialog flow as the table-based form, but the result only goes back through cComentario
    ''' and nothing is written to the database.
    ''' </summary>
    Public Sub EditorDeTexto(ByRef cComentario As String, ByVal nFormato As EvnevioDialogs.TextEditor.FormatoTexto, Optional ByVal lReadOnly As Boolean = False, Optional ByVal oFrmPadre As VWindowBase = Nothing)
        Using oEditor As New EvnevioDialogs.TextEditor
            Dim cText As String = cComentario

            If oFrmPadre IsNot Nothing Then oFrmPadre.EnabledWindow(False, True, oEditor)
            If oEditor.Run(cText, nFormato, lReadOnly) Then
                cComentario = cText
                If EvnevioDialogs.TextEditor.IsEmpty(cComentario) Then cComentario = ""
            End If
            If oFrmPadre IsNot Nothing Then oFrmPadre.EnabledWindow(True)
        End Using
    End Sub

#End Region

#Region "Facturación"

    ''' <summary>
    ''' Values a document line from its row. Charged units are Uds minus UdsRegalo, and DtoLinea is
    ''' passed as the first percentage discount. The work is delegated to the parameter-based
    ''' overload on the global oApoyo instance.
    ''' </summary>
    Public Function ValorarLineadoc(ByVal lAplicarIva As Boolean, ByVal rvDocx As DocsXRow, ByVal lDocPro As Boolean, Optional ByVal lDtoEurosXUd As Boolean = False) As Decimal
        With rvDocx
            Dim nDtoEuros As Decimal = 0
            ' With lDtoEurosXUd, a per-unit euro discount applies only in the NET version and is
            ' multiplied by the charged units. Example: 5 units, 1 free and 0.50 per unit give
            ' 2.00 off the line.
            If lDtoEurosXUd AndAlso xAppVars.IsVersionNet AndAlso .DtoEurosXUd <> 0 Then nDtoEuros = (.Uds - .UdsRegalo) * .DtoEurosXUd
            Return oApoyo.ValorarLineadoc(lAplicarIva, .Precio, .Uds - .UdsRegalo, .DtoLinea, lDocPro:=lDocPro, nPorcentajeIVA:=.PorcentajeIVA, nPorcentajeRE:=.PorcentajeRE, nDtoEuros:=nDtoEuros)
        End With
    End Function

    ''' <summary>
    ''' Returns the line amount after compounded percentage discounts and a flat euro discount,
    ''' rounded to the currency's decimals. nIncrementoDto adds to the first discount before
    ''' compounding.
    ''' </summary>
    Public Function ValorarLineadoc(ByVal lIVAIncluido As Boolean, ByVal nPrecio As Decimal, ByVal nUds As Decimal, Optional ByVal nDto1 As Decimal = 0, Optional ByVal nDto2 As Decimal = 0, Optional ByVal nDto3 As Decimal = 0, Optional ByVal nDto4 As Decimal = 0, Optional ByVal nDto5 As Decimal = 0, Optional ByVal nDto6 As Decimal = 0, Optional ByVal nIncrementoDto As Decimal = 0, Optional ByVal lDocPro As Boolean = False, Optional ByVal nPorcentajeIVA As Decimal = -1, Optional ByVal nPorcentajeRE As Decimal = 0, Optional ByVal nDtoEuros As Decimal = 0) As Decimal
        Dim nBase As Decimal
        Dim nDecimales As Integer
        Dim nValor As Decimal

        ' Each (100 - d) factor is scaled by 100, so six factors are divided by 100^6 = 10^12.
        ' Example: nDto1 10 and nDto2 5 give 90 × 95 × 100^4 / 10^12 = 0.855, which is a 14.5%
        ' total discount, not 15%.
        nValor = (100 - (nDto1 + nIncrementoDto)) * (100 - nDto2) * (100 - nDto3) * (100 - nDto4) * (100 - nDto5) * (100 - nDto6) / 1000000000000

        If lIVAIncluido Then
            ' An IVA percentage of -1 means the price is used unchanged. Any other value passes
            ' the price through RutPrecios.AplicarIVA first.
            If nPorcentajeIVA = -1 Then
                nValor = nPrecio * nUds * nValor
            Else
                nValor = RutPrecios.AplicarIVA(nPrecio, nPorcentajeIVA, nPorcentajeRE) * nUds * nValor
            End If
            ' The euro discount is subtracted after the percentage discounts, so it is not itself
            ' discounted. Example: 10.00 × 3 units × 0.9 = 27.00, minus 2.00 gives 25.00.
            nValor -= nDtoEuros
            nBase = nValor.Redondear(xAppVars.nDecimalesDivisa, 0)
        Else
            nValor = nPrecio * nUds * nValor
            ' Starting from 0 and raising to nDecimalesDivisa rounds to the currency decimals, but
            ' never to fewer than zero places.
            nDecimales = 0
            If nDecimales < xAppVars.nDecimalesDivisa Then nDecimales = xAppVars.nDecimalesDivisa
            nValor -= nDtoEuros
            nBase = nValor.Redondear(nDecimales, 0)
        End If
        Return nBase
    End Function

    ''' <summary>
    ''' Builds tax bases for a document. Lines are grouped by their (PorcentajeIVA, PorcentajeRE)
    ''' pair, and each group sums its lines' untaxed amounts. IVA, RE and total are then computed
    ''' once per group rather than per line.
    ''' </summary>
    Public Function ValorarDoc(ByVal tvDocX As IList, ByVal lProveedor As Boolean) As BasesList
        Dim tvReturn As New BasesList
        tvReturn.AddAllColumns()

        For Each rvDocX As DocsXRow In tvDocX
            ' Lookup is by exact equality of both percentages. Two lines with the same IVA but
            ' different RE therefore get separate rows.
            Dim oBuscado As BasesRow = tvReturn.SelectRow(Function(rv As BasesRow) rv.PorcentajeIVA = rvDocX.PorcentajeIVA AndAlso rv.PorcentajeRE = rvDocX.PorcentajeRE, Nothing, Nothing)
            If oBuscado Is Nothing Then
                oBuscado = tvReturn.AddNew()
                oBuscado.PorcentajeIVA = rvDocX.PorcentajeIVA
                oBuscado.PorcentajeRE = rvDocX.PorcentajeRE
            End If

            ' Values the line without tax, with the per-unit euro discount enabled. lProveedor is
            ' passed on as the proforma flag.
            oBuscado.BaseImponible += ValorarLineadoc(False, rvDocX, lProveedor, True)
        Next

        For Each rv In tvReturn
            ' Each tax amount is AplicarIVA of the group base with only that one rate, minus the
            ' base. IVA and RE are therefore each computed on the untaxed base.
            rv.ImporteIVA = RutPrecios.AplicarIVA(rv.BaseImponible, rv.PorcentajeIVA, 0) - rv.BaseImponible
            rv.ImporteRE = RutPrecios.AplicarIVA(rv.BaseImponible, 0, rv.PorcentajeRE) - rv.BaseImponible
            rv.Total = rv.BaseImponible + rv.ImporteIVA + rv.ImporteRE
        Next

        Return tvReturn
    End Function

    ''' <summary>
    ''' Finds the IVA and RE percentages for a tax group at a date and fiscal regime, returning
    ''' False when none apply. The NET variant takes no purchase flag, so lCompras only matters on
    ''' the older path.
    ''' </summary>
    Public Function BuscaImpuesto(ByVal nID_GrupoImpuesto As Long, ByVal dFecha As Date, ByVal nRegFiscal As cEnums.eRegFiscal, ByRef nIVA As Decimal, ByRef nRE As Decimal, Optional ByVal lOcultarMsgError As Boolean = False, Optional ByVal lCompras As Boolean = False) As Boolean
        If xAppVars.IsVersionNet Then
            Return BuscaImpuestoNET(nID_GrupoImpuesto, nRegFiscal, nIVA, nRE, dFecha, lOcultarMsgError)
        Else
            Return BuscaImpuestoVB6(nID_GrupoImpuesto, dFecha, nRegFiscal, nIVA, nRE, lOcultarMsgError, lCompras)
        End If
    End Function

    Private Function BuscaImpuestoVB6(ByVal nID_GrupoImpuesto As Long, ByVal dFecha As Date, ByVal nRegFiscal As cEnums.eRegFiscal, ByRef nIVA As Decimal, ByRef nRE As Decimal, Optional ByVal lOcultarMsgError As Boolean = False, Optional ByVal lCompras As Boolean = False) As Boolean
        If tvImpuestos Is Nothing Then Call CargarImpuestos()

        ' Both outputs are zeroed first, so every False return leaves 0 in nIVA and nRE.
        nIVA = 0
        nRE = 0
        ' The Nulo regime returns False without a message and without touching the cache query.
        If nRegFiscal = cEnums.eRegFiscal.Nulo Then Return False

        ' Candidates are active rows of the group whose FechaInicial is not after dFecha.
        ' FechaInicial is passed as SelectRow's ordering key to choose among several valid rows.
        Dim oFila = tvImpuestos.SelectRow(Function(rv As ImpuestosRow) rv.ID_GrupoImpuesto = nID_GrupoImpuesto AndAlso rv.Activo = cEnums.eCampoActivo.Normal AndAlso Not rv.FechaInicial > dFecha, Nothing, Function(rv As ImpuestosRow) rv.FechaInicial)
        If oFila IsNot Nothing Then
            If lCompras Then
                ' The column name ends in the regime's numeric enum value. For example, a regime
                ' whose value is 2 reads IVACompra2.
                nIVA = oFila.GetItem("IVACompra" & nRegFiscal)
                If nRegFiscal.InList(cEnums.eRegFiscal.IVA, cEnums.eRegFiscal.RE) Then
                    If nRegFiscal = cEnums.eRegFiscal.RE Then nRE = oFila.RECompra2  'Resulta que si es RE no se coge RECompra1.
                End If
            Else
                nIVA = oFila.GetItem("IVAVenta" & nRegFiscal)
                If nRegFiscal = cEnums.eRegFiscal.RE Then nRE = oFila.REVenta2  'Resulta que si es RE no se coge REVenta1.
            End If

            Return True
        Else
            If Not lOcultarMsgError Then
                ' When no tax record matches, the group's Valor is fetched only to name the group
                ' in the error message.
                Dim oGrupo As New GruposRow
                With New GruposSQL
                    .SELEC(.Valor)
                    .WHERE(.evnevioID.IGUAL(nID_GrupoImpuesto))
                    oGrupo.InitSQL(.GetSQL)
                End With

                oApoyo.ShowMessage("No se encontró una ""Ficha de Impuestos"" válida para el tipo " &
                                    oGrupo.Valor & "." & Chr(13) + Chr(10) &
                                    "Revise la configuración de ""Tipos de Impuestos""",
                                    FrmMessage.eTipoMensaje.Error)
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' NET lookup. It finds the Impuestos row by id, takes its child rate row valid at dFecha, and
    ''' then chooses IVA or IGIC and RE from the company's configured fiscal regime together with
    ''' the customer's regime.
    ''' </summary>
    Private Function BuscaImpuestoNET(ByVal nID_Impuesto As Long, ByVal nRegFiscal As cEnums.eRegFiscal, ByRef nIVA As Decimal, ByRef nRE As Decimal, ByVal dFecha As Date, Optional ByVal lHideError As Boolean = False, Optional ByVal lObtenerIGIC_Minorista As Boolean = False) As Boolean
        If tvImpuestosNET Is Nothing Then Call CargarImpuestosNET()

        nIVA = 0
        nRE = 0
        ' 1/1/1753 is the minimum SQL Server datetime value and is treated as "no date", so
        ' today's rates are used instead.
        If dFecha = #1/1/1753# Then dFecha = Date.Now

        Dim oImp As Impuestos_NET_Row
        oImp = tvImpuestosNET.SelectRow(Function(rv As Impuestos_NET_Row) rv.evnevioID = nID_Impuesto)
        If oImp Is Nothing Then
            oApoyo.ShowMessage(String.Format("No se encontró el grupo de impuestos #{0}", nID_Impuesto),
                                FrmMessage.eTipoMensaje.Error)
            Return False
        End If

        ' Children are loaded in descending FechaInicial order, so this condition is meant to pick
        ' the most recent rate that has already started.
        Dim oFila As ImpuestosX_NET_Row = oImp.ImpuestosX.SelectRow(Function(rv As ImpuestosX_NET_Row) rv.FechaInicial <= dFecha)
        If oFila Is Nothing Then
            oApoyo.ShowMessage(String.Format("No hay datos en el grupo de impuestos #{0} que sean válidos para la fecha {1}", nID_Impuesto, dFecha),
                                FrmMessage.eTipoMensaje.Error)
            Return False
        End If

        With oFila
            ' The company's regime decides between IGIC and IVA. nRegFiscal only decides whether a
            ' rate applies within that branch.
            Select Case oConfig.rvConfig.RegFiscalEmpresa
                Case cEnums.eRegFiscal.IGIC_General, cEnums.eRegFiscal.IGIC_Minorista
                    ' An IGIC company only charges IGIC to IGIC customers. Other customers get 0,
                    ' and RE always stays 0 in this branch.
                    If nRegFiscal.InList(cEnums.eRegFiscal.IGIC_General, cEnums.eRegFiscal.IGIC_Minorista) Then
                        nIVA = .IGIC
                    End If
                    If oConfig.rvConfig.RegFiscalEmpresa = cEnums.eRegFiscal.IGIC_Minorista Then
                        Dim nOpciones As cEnums.eEmpresas_Opciones

                        With New NombresSQL
                            .SELEC(.Opciones)
                            .WHERE(.evnevioID.IGUAL(oConfig.rvConfig.ID_Empresa))
                            ' The company's Opciones flags are read fresh from the database on
                            ' each lookup rather than cached.
                            nOpciones = DatabaseAccess.ReturnSQLInt(.GetSQL)
                        End With
                        ' When IGIC is configured as already included in prices, the rate is
                        ' reported as 0 so it is not added again. BuscaImpuesto never sets
                        ' lObtenerIGIC_Minorista, so calls through it always get 0 in this case.
                        If nOpciones.TestBit(cEnums.eEmpresas_Opciones.IGIC_ImpuestosIncluidos) Then
                            If Not lObtenerIGIC_Minorista Then nIVA = 0
                        End If
                    End If
                Case Else
                    ' The AGP regime uses the IVA_REAGP column, and IVA, RE and Comunitario use
                    ' IVA. Any other regime still returns True, with both rates left at 0.
                    If nRegFiscal = cEnums.eRegFiscal.AGP Then
                        nIVA = .IVA_REAGP
                    ElseIf nRegFiscal.InList(cEnums.eRegFiscal.IVA, cEnums.eRegFiscal.RE, cEnums.eRegFiscal.Comunitario) Then
                        nIVA = .IVA
                        If nRegFiscal = cEnums.eRegFiscal.RE Then nRE = .RE
                    End If
            End Select
        End With

        Return True

    End Function

    Public Function GetTarifaSQL(ByVal oID_Articulo As Integer, ByVal oID_CriterioTarifa As Integer, ByVal oID_Fabricante As Integer, ByVal oID_Categoria As Integer, ByVal oUds As Decimal, ByVal oID_Tarifa As Integer, ByVal oID_TarifaEx As Integer, ByVal oFecha As Date) As cProcedimiento
        Dim oParams As cSentencia()
        Dim cNombre As String
        If xAppVars.IsVersionNet Then
            oParams = {oID_Articulo, oID_CriterioTarifa, oID_Fabricante, oID_Categoria, oUds, oID_Tarifa, oID_TarifaEx, oFecha, 0}
            cNombre = "GetTarifaTablet"
        Else
            oParams = {oID_Articulo, oID_CriterioTarifa, oID_Fabricante, oID_Categoria, oUds, oID_Tarifa, oID_TarifaEx, oFecha}
            cNombre = "GetTarifa"
        End If
        Dim oProc As New cProcedimiento("dbo." & cNombre, oParams)
        oProc.UsaParentesis = False
        Return oProc
    End Function

    ''' <summary>
    ''' Returns the price of an article after applying the customer's tariff and exception tariff,
    ''' and may change nDto and set lBorrarDto. nUdsRegalo and nDtoEurosXUd are filled only on the
    ''' NET path.
    ''' </summary>
    Public Function GetPrecioTarifa(ByVal rvArticulo As ArticulosRow, ByVal nUds As Decimal,
                                    ByVal nID_Tarifa As Integer, ByVal nID_TarifaExcepciones As Integer,
                                    ByVal dFecha As Date,
                                    ByRef nDto As Decimal, ByRef lBorrarDto As Boolean,
                                    Optional ByRef nUdsRegalo As Decimal = 0, Optional ByRef nDtoEurosXUd As Decimal = 0) As Decimal
        If xAppVars.IsVersionNet Then
            Return GetPrecioTarifaNET(rvArticulo, nUds, nID_Tarifa, nID_TarifaExcepciones, dFecha, nDto, lBorrarDto, nUdsRegalo, nDtoEurosXUd)
        Else
            Return GetPrecioTarifaVB6(rvArticulo, nUds, nID_Tarifa, nID_TarifaExcepciones, dFecha, nDto, lBorrarDto)
        End If
    End Function

    Private Function GetPrecioTarifaVB6(ByVal rvArticulo As ArticulosRow, ByVal nUds As Decimal,
                                        ByVal nID_Tarifa As Integer, ByVal nID_TarifaExcepciones As Integer,
                                        ByVal dFecha As Date,
                                        ByRef nDto As Decimal, ByRef lBorrarDto As Boolean) As Decimal
        Dim oTarifa As GetTarifaRow = Nothing
        Dim oDS As DataSet
        Dim nPrecio As Decimal

        ' The procedure may return several result sets. Scanning from the last one down, the first
        ' row of the last non-empty set is taken as the tariff.
        oDS = DatabaseAccess.ReturnDataSet(GetTarifaSQL(rvArticulo.ID_Origen, rvArticulo.ID_CriterioTarifa, rvArticulo.ID_FabricanteOrigen, rvArticulo.ID_Categoria1, nUds, nID_Tarifa, nID_TarifaExcepciones, dFecha).GetSQL, "", False, True, Nothing)
        For n As Integer = oDS.Tables.Count - 1 To 0 Step -1
            If oDS.Tables(n).Rows.Count > 0 Then
                oTarifa = New GetTarifaRow
                oTarifa.Init(oDS.Tables(n).AsEnumerable.ElementAtOrDefault(0))
                Exit For
            End If
        Next

        ' With no tariff row, the article's own price is returned and nDto and lBorrarDto are left
        ' unchanged.
        nPrecio = rvArticulo.Precio
        If oTarifa IsNot Nothing Then
            With oTarifa
                ' Each code sets the price or the discount in its own way. Code 3 raises the
                ' current price by Valor percent, so 10.00 with Valor 20 gives 12.00. Code 4
                ' builds the price from cost, so a cost of 8.00 with Valor 25 gives 10.00.
                Select Case .como
                    Case 5
                        nPrecio -= .Valor.Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case 2
                        nDto = .Valor.Redondear(4, 0)
                    Case 3
                        nPrecio = (nPrecio * (1 + .Valor / 100)).Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case 4
                        nPrecio = (rvArticulo.Coste * (1 + .Valor / 100)).Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case 1
                        nPrecio = .Valor.Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                End Select
                ' lBorrarDto is ByRef and never reset here, so a True passed in by the caller also
                ' clears nDto. A non-zero additional discount then replaces whatever nDto holds.
                If lBorrarDto Then nDto = 0
                If .DtoAdicional <> 0 Then nDto = .DtoAdicional
            End With
        End If

        Return nPrecio
    End Function

    Private Function GetPrecioTarifaNET(ByVal rvArticulo As ArticulosRow, ByVal nUds As Decimal,
                                        ByVal nID_Tarifa As Integer, ByVal nID_TarifaExcepciones As Integer,
                                        ByVal dFecha As Date,
                                        ByRef nDto As Decimal, ByRef lBorrarDto As Boolean,
                                        ByRef nUdsRegalo As Decimal, ByRef nDtoEurosXUd As Decimal) As Decimal
        Dim oTarifa As New CalcTarifaRow
        ' Loads the single row returned by GetTarifaTablet into a CalcTarifaRow.
        oTarifa.InitSQL(GetTarifaSQL(rvArticulo.ID_Origen, rvArticulo.ID_CriterioTarifa, rvArticulo.ID_FabricanteOrigen, rvArticulo.ID_Categoria1, nUds, nID_Tarifa, nID_TarifaExcepciones, dFecha).GetSQL, False, Nothing, Nothing, True)

        Dim nPrecio As Decimal = rvArticulo.Precio
        ' Tariff adjustments are applied only when the returned ID_Tarifa is negative. Otherwise
        ' the article price is returned and none of the ByRef outputs change.
        If oTarifa.ID_Tarifa < 0 Then
            ' A PrecioBaseTarifaAux above -1 replaces the article price as the base for the
            ' percentage and euro-discount cases.
            If oTarifa.PrecioBaseTarifaAux > -1 Then nPrecio = oTarifa.PrecioBaseTarifaAux
            With oTarifa
                Select Case .Como
                    Case cEnums.eTarifas_Como_NET.DtoEuros
                        nPrecio -= .Valor.Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case cEnums.eTarifas_Como_NET.DtoLinea
                        nDto = .Valor.Redondear(4, 0)
                    Case cEnums.eTarifas_Como_NET.DtoPrecio
                        nPrecio = (nPrecio * (1 + .Valor / 100)).Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case cEnums.eTarifas_Como_NET.MargenCoste
                        nPrecio = (rvArticulo.Coste * (1 + .Valor / 100)).Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    Case cEnums.eTarifas_Como_NET.PrecioDirecto
                        nPrecio = .Valor.Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                    ' Free units come from Valor, rounded to the family's sales-unit decimals. The
                    ' price itself is not changed.
                    Case cEnums.eTarifas_Como_NET.UdsRegalo
                        nUdsRegalo = .Valor.Redondear(rvArticulo.Familias.DecUdsVentas, 0)
                        lBorrarDto = True
                    ' Example: a cost of 8.00 plus Valor 1.50 gives 9.50, rounded to the family's
                    ' price decimals.
                    Case cEnums.eTarifas_Como_NET.CosteMasImporte
                        nPrecio = (rvArticulo.Coste + .Valor).Redondear(rvArticulo.Familias.DecPrecioVentas, 0)
                        lBorrarDto = True
                End Select
                If lBorrarDto Then nDto = 0
                If .DtoAdicional <> 0 Then nDto = .DtoAdicional
                ' Inside the negative-ID branch the per-unit euro discount is always overwritten,
                ' even with 0.
                nDtoEurosXUd = .DtoEurosXUd
            End With
        End If

        Return nPrecio
    End Function

    ''' <summary>
    ''' Typed list of GetTarifaRow, used with the data layer's generic list base.
    ''' </summary>
    Public Class GetTarifaList
        Inherits DatosList(Of GetTarifaRow)
    End Class

    ''' <summary>
    ''' Row read from the older GetTarifa procedure. Each property has a companion flag: reading a
    ''' property that was never assigned throws through NoInicializado. Setting a property marks it
    ''' assigned and raises PropertyChanged only when the value actually changes.
    ''' </summary>
    Public Class GetTarifaRow
        Inherits cRowBase

        Private _como As Integer
        Private _EvnevioID As Integer
        Private _ID_TarifaEncontrada As Integer
        Private _Valor As Decimal
        Private _DtoAdicional As Decimal

        ''' <summary>
        ''' Assignment flags. They become True on the first set, even when the value equals the
        ''' default.
        ''' </summary>
        Private l_como As Boolean
        Private l_EvnevioID As Boolean
        Private l_ID_TarifaEncontrada As Boolean
        Private l_Valor As Boolean
        Private l_DtoAdicional As Boolean

        Public Property como As Integer
            Get
                If l_como Then Return _como
                Throw NoInicializado("como")
            End Get
            Set(ByVal Value As Integer)
                l_como = True
                If _como.Equals(Value) Then Exit Property
                _como = Value
                OnPropertyChanged("como")
            End Set
        End Property

        Public Property EvnevioID As Integer
            Get
                If l_EvnevioID Then Return _EvnevioID
                Throw NoInicializado("EvnevioID")
            End Get
            Set(ByVal Value As Integer)
                l_EvnevioID = True
                If _EvnevioID.Equals(Value) Then Exit Property
                _EvnevioID = Value
                OnPropertyChanged("EvnevioID")
            End Set
        End Property

        Public Property ID_TarifaEncontrada As Integer
            Get
                If l_ID_TarifaEncontrada Then Return _ID_TarifaEncontrada
                Throw NoInicializado("ID_TarifaEncontrada")
            End Get
            Set(ByVal Value As Integer)
                l_ID_TarifaEncontrada = True
                If _ID_TarifaEncontrada.Equals(Value) Then Exit Property
                _ID_TarifaEncontrada = Value
                OnPropertyChanged("ID_TarifaEncontrada")
            End Set
        End Property

        Public Property Valor As Decimal
            Get
                If l_Valor Then Return _Valor
                Throw NoInicializado("Valor")
            End Get
            Set(ByVal Value As Decimal)
                l_Valor = True
                If _Valor.Equals(Value) Then Exit Property
                _Valor = Value
                OnPropertyChanged("Valor")
            End Set
        End Property

        Public Property DtoAdicional As Decimal
            Get
                If l_DtoAdicional Then Return _DtoAdicional
                Throw NoInicializado("DtoAdicional")
            End Get
            Set(ByVal Value As Decimal)
                l_DtoAdicional = True
                If _DtoAdicional.Equals(Value) Then Exit Property
                _DtoAdicional = Value
                OnPropertyChanged("DtoAdicional")
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Typed list of CalcTarifaRow, used with the data layer's generic list base.
    ''' </summary>
    Public Class CalcTarifaList
        Inherits DatosList(Of CalcTarifaRow)
    End Class

    ''' <summary>
    ''' Row read from GetTarifaTablet. It uses the same assigned-flag pattern as GetTarifaRow, but
    ''' with Protected fields.
    ''' </summary>
    Public Class CalcTarifaRow
        Inherits cRowBase

        Protected _ID_Tarifa As Integer
        Protected _Valor As Decimal
        Protected _DtoAdicional As Decimal
        Protected _UdsMin As Decimal
        Protected _PrecioFinal As Decimal
        Protected _PrecioBaseTarifaAux As Decimal
        Protected _DtoEurosXUd As Decimal
        Protected _TarifaArticulos As String
        Protected _FechaInicial As Date
        Protected _FechaFinal As Date
        Protected _Como As cEnums.eTarifas_Como_NET

        Protected l_ID_Tarifa As Boolean
        Protected l_Valor As Boolean
        Protected l_DtoAdicional As Boolean
        Protected l_UdsMin As Boolean
        Protected l_PrecioFinal As Boolean
        Protected l_PrecioBaseTarifaAux As Boolean
        Protected l_DtoEurosXUd As Boolean
        Protected l_TarifaArticulos As Boolean
        Protected l_FechaInicial As Boolean
        Protected l_FechaFinal As Boolean
        Protected l_Como As Boolean

        Public Property ID_Tarifa As Integer
            Get
                If l_ID_Tarifa Then Return _ID_Tarifa
                Throw NoInicializado("ID_Tarifa")
            End Get
            Set(ByVal Value As Integer)
                l_ID_Tarifa = True
                If _ID_Tarifa.Equals(Value) Then Exit Property
                _ID_Tarifa = Value
                OnPropertyChanged("ID_Tarifa")
            End Set
        End Property

        Public Property Valor As Decimal
            Get
                If l_Valor Then Return _Valor
                Throw NoInicializado("Valor")
            End Get
            Set(ByVal Value As Decimal)
                l_Valor = True
                If _Valor.Equals(Value) Then Exit Property
                _Valor = Value
                OnPropertyChanged("Valor")
            End Set
        End Property

        Public Property DtoAdicional As Decimal
            Get
                If l_DtoAdicional Then Return _DtoAdicional
                Throw NoInicializado("DtoAdicional")
            End Get
            Set(ByVal Value As Decimal)
                l_DtoAdicional = True
                If _DtoAdicional.Equals(Value) Then Exit Property
                _DtoAdicional = Value
                OnPropertyChanged("DtoAdicional")
            End Set
        End Property

        Public Property UdsMin As Decimal
            Get
                If l_UdsMin Then Return _UdsMin
                Throw NoInicializado("UdsMin")
            End Get
            Set(ByVal Value As Decimal)
                l_UdsMin = True
                If _UdsMin.Equals(Value) Then Exit Property
                _UdsMin = Value
                OnPropertyChanged("UdsMin")
            End Set
        End Property

        Public Property PrecioFinal As Decimal
            Get
                If l_PrecioFinal Then Return _PrecioFinal
                Throw NoInicializado("PrecioFinal")
            End Get
            Set(ByVal Value As Decimal)
                l_PrecioFinal = True
                If _PrecioFinal.Equals(Value) Then Exit Property
                _PrecioFinal = Value
                OnPropertyChanged("PrecioFinal")
            End Set
        End Property

        Public Property PrecioBaseTarifaAux As Decimal
            Get
                If l_PrecioBaseTarifaAux Then Return _PrecioBaseTarifaAux
                Throw NoInicializado("PrecioBaseTarifaAux")
            End Get
            Set(ByVal Value As Decimal)
                l_PrecioBaseTarifaAux = True
                If _PrecioBaseTarifaAux.Equals(Value) Then Exit Property
                _PrecioBaseTarifaAux = Value
                OnPropertyChanged("PrecioBaseTarifaAux")
            End Set
        End Property

        Public Property DtoEurosXUd As Decimal
            Get
                If l_DtoEurosXUd Then Return _DtoEurosXUd
                Throw NoInicializado("DtoEurosXUd")
            End Get
            Set(ByVal Value As Decimal)
                l_DtoEurosXUd = True
                If _DtoEurosXUd.Equals(Value) Then Exit Property
                _DtoEurosXUd = Value
                OnPropertyChanged("DtoEurosXUd")
            End Set
        End Property

        ''' <summary>
        ''' The first assignment stores the value as given, including Nothing, and always raises
        ''' PropertyChanged. Once a value is held, Nothing is turned into "" and compared, so it
        ''' only raises the event when the text differs.
        ''' </summary>
        Public Property TarifaArticulos As String
            Get
                If l_TarifaArticulos Then Return _TarifaArticulos
                Throw NoInicializado("TarifaArticulos")
            End Get
            Set(ByVal Value As String)
                l_TarifaArticulos = True
                If _TarifaArticulos IsNot Nothing Then
                    If Value Is Nothing Then Value = ""
                    If _TarifaArticulos.Equals(Value) Then Exit Property
                    _TarifaArticulos = Value
                    OnPropertyChanged("TarifaArticulos")
                Else
                    _TarifaArticulos = Value
                    OnPropertyChanged("TarifaArticulos")
                End If
            End Set
        End Property

        Public Property FechaInicial As Date
            Get
                If l_FechaInicial Then Return _FechaInicial
                Throw NoInicializado("FechaInicial")
            End Get
            Set(ByVal Value As Date)
                l_FechaInicial = True
                If _FechaInicial.Equals(Value) Then Exit Property
                _FechaInicial = Value
                OnPropertyChanged("FechaInicial")
            End Set
        End Property

        Public Property FechaFinal As Date
            Get
                If l_FechaFinal Then Return _FechaFinal
                Throw NoInicializado("FechaFinal")
            End Get
            Set(ByVal Value As Date)
                l_FechaFinal = True
                If _FechaFinal.Equals(Value) Then Exit Property
                _FechaFinal = Value
                OnPropertyChanged("FechaFinal")
            End Set
        End Property

        Public Property Como As cEnums.eTarifas_Como_NET
            Get
                If l_Como Then Return _Como
                Throw NoInicializado("Como")
            End Get
            Set(ByVal Value As cEnums.eTarifas_Como_NET)
                l_Como = True
                If _Como.Equals(Value) Then Exit Property
                _Como = Value
                OnPropertyChanged("Como")
            End Set
        End Property

    End Class

    Public Function checkConexion() As Boolean
        With New EvnevioDatos.cADO(False, Nothing)
            ' The return value is whether master could be opened with the origin credentials. The
            ' SQL returned by KillConnections, if any, runs on the shared DatabaseAccess rather than on this
            ' connection.
            checkConexion = .OpenConexionServer(xAppVars.NombreServidorActual, "master", xAppVars.cSERVER_ORIGEN_USER, xAppVars.cSERVER_ORIGEN_PASSWORD, False, False, True, IsolationLevel.ReadUncommitted, Nothing)
            ' KillConnections is called whether or not the connection opened.
            Dim cOut As String = .KillConnections(False)
            If cOut <> "" Then DatabaseAccess.ExecuteCommand(cOut, True, False)
        End With
    End Function

    ''' <summary>
    ''' Returns the profit margin as a percentage rounded to 2 decimals. It is measured on the sale
    ''' price when lMargenSobrePrecioVenta is set, and on cost otherwise. Example: a cost of 80 and
    ''' a price of 100 give 20.00 on the sale price and 25.00 on cost. A zero or negative divisor
    ''' returns 0 instead of dividing.
    ''' </summary>
    Public Function GetMargenGanancia(ByVal nCoste As Decimal, ByVal nPrecio As Decimal, Optional ByVal lMargenSobrePrecioVenta As Boolean = False) As Decimal

        If lMargenSobrePrecioVenta Then
            GetMargenGanancia = 0
            If nPrecio > 0 Then GetMargenGanancia = (100 * (1 - nCoste / nPrecio)).Redondear(2, 0)
        Else
            GetMargenGanancia = 0
            If nCoste > 0 Then GetMargenGanancia = (100 * (nPrecio / nCoste - 1)).Redondear(2, 0)
        End If

    End Function

#End Region

End Class
