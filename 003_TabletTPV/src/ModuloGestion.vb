' Sets up and tears down a tablet sales session. InitSesionEmpresa reads the tablet's settings
' file into xAppVars, switches to the local tablet database, sets the application state (NoDB,
' DBVacia or Completo), runs an updater while the state is not Completo, and creates the shared
' helpers held in VarsGloblales. It needs cAppGlobal built first, because that constructor creates
' oConfig, and a connection open, which OpenConexion provides. cAppGlobal also maps the remote
' table names for the NET or VB6 server layout, and cConfig loads and rewrites the single row of
' the tablet's Config table. cMenuBotones is a small modal menu that returns the index of the
' button pressed.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports EvnevioCtls
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' A modal menu of buttons stacked vertically. Callers Add their options and then call Show, which
''' appends Cancelar and blocks until a button is clicked. For example, Add("A") and Add("B")
''' followed by Show return 1 for A, 2 for B and -1 for Cancelar.
''' </summary>
Public Class cMenuBotones
    ''' <summary>
    ''' The dialog is created anew in each Show. BotonClick ends its wait and closes it, so clicks
    ''' only take effect while Show is running.
    ''' </summary>
    Private oFrm As VWindowDialog
    Private ReadOnly oPanel As New StackPanel
    ''' <summary>
    ''' Counts every button added, Cancelar included. It gives each button its default index and a
    ''' unique Name such as Boton3.
    ''' </summary>
    Public nCount As Integer = 0
    ''' <summary>
    ''' Set by BotonClick and returned by Show. If the window closes without a click, it keeps its
    ''' previous value, which is 0 on the first Show.
    ''' </summary>
    Private nRet As Integer
    ''' <summary>
    ''' Pads the caption with spaces on both sides. An explicit nIndice lets several buttons, or a
    ''' reordered list, map to chosen return values.
    ''' </summary>
    Public Sub Add(cCaption As String, Optional nIndice As Integer = -1)

        Dim oBtn As New VCbtn
        nCount += 1
        oBtn.Name = "Boton" & nCount
        oBtn.Content = "   " & cCaption & "   "
        ' A button without an explicit index gets its 1-based position. Cancelar without one keeps
        ' -1, so callers can tell a cancel apart from every real option.
        If nIndice = -1 And cCaption <> "Cancelar" Then
            oBtn.Indice = nCount
        Else
            oBtn.Indice = nIndice
        End If
        AddHandler oBtn.Click, AddressOf BotonClick
        oPanel.Children.Add(oBtn)

    End Sub
    ''' <summary>
    ''' Returns the Indice of the clicked button. When a parent is given, the parent is disabled
    ''' (with an optional shadow) for the duration and centres the dialog.
    ''' </summary>
    Public Function Show(Optional oFrmPadre As VWindowBase = Nothing, Optional lShowShadoFrmPadre As Boolean = True, Optional lMostrarEncimaFrmPadre As Boolean = True) As Integer
        Dim oGrid As New Grid
        Dim oGroup As New VCgroup
        oGroup.Margin = New Thickness(5)
        ' Cancelar is always the last button, because it is added here just before the panel goes
        ' into the dialog.
        Add("Cancelar")
        oGroup.Content = oPanel
        oPanel.Background = Brushes.White
        oGrid.Children.Add(oGroup)
        oGrid.Width = 300
        oFrm = New VWindowDialog
        oFrm.Content = oGrid
        oFrm.Title = "Seleccione una opción"
        If oFrmPadre IsNot Nothing Then
            ' Passes -1 as the last argument when the dialog should show above the parent, and 0
            ' otherwise.
            oFrmPadre.EnabledWindow(False, lShowShadoFrmPadre, oFrm, If(lMostrarEncimaFrmPadre, -1, 0))
            oFrm.WindowToBeCenteredOn = oFrmPadre
        End If
        ' Wait holds Show here until BotonClick calls EndWait, which is what makes the menu modal
        ' for the caller.
        oFrm.Run()
        oFrm.Wait()
        ' The parent is re-enabled only after the wait ends, so it stays locked for as long as the
        ' menu is open.
        If oFrmPadre IsNot Nothing Then
            oFrmPadre.EnabledWindow(True)
        End If
        Return nRet
    End Function
    ''' <summary>
    ''' Any button, Cancelar included, releases Show's wait, stores that button's Indice and closes
    ''' the dialog.
    ''' </summary>
    Private Sub BotonClick(sender As Object, e As RoutedEventArgs)
        oFrm.EndWait()
        nRet = CType(sender, VCbtn).Indice
        oFrm.Close()
    End Sub
End Class

''' <summary>
''' Session-wide instances shared across the program. The cAppGlobal constructor fills oConfig and
''' oStringsEnums; InitSesionEmpresa fills oApoyo, oBtnProcesos, oAplicacionCols and, when the data
''' is complete, oArticulos.
''' </summary>
Public Module VarsGloblales
    Public oAppGlobal As cAppGlobal
    Public oApoyo As cApoyo
    Public oStringsEnums As cStringsEnums
    Public oBtnProcesos As cProcesosBotones
    Public oAplicacionCols As ColumnsStructureGestionTPVTablet
    Public oConfig As cConfig
    Public oArticulos As cArticulos

    ''' <summary>
    ''' Requires oAppGlobal to be constructed (which also creates oConfig) and
    ''' PublicGlobalInstances.DatabaseAccess to be open. Returns False only when switching to the tablet
    ''' database fails or the updater fails.
    ''' </summary>
    Public Function InitSesionEmpresa() As Boolean
        ' The settings file path comes from the program's current configuration. Load must run
        ' before any Get call reads a key.
        Dim oTabletINI As New TabletINI(AppTabletTPV.CurrentConfig.TabletINI)
        oTabletINI.Load()
        With xAppVars
            .cDB_NAME_TABLET = oTabletINI.GetStr("DB_NAME_TABLET")
            ' An empty database name falls back to GestionTPVTablet, so the session always has a
            ' database to look for.
            If Empty.IsEmpty(.cDB_NAME_TABLET) Then
                .cDB_NAME_TABLET = "GestionTPVTablet"
            End If

            .cSERVER_ORIGEN_NAME = oTabletINI.GetStr("SERVER_ORIGEN_NAME")
            .cSERVER_ORIGEN_NAME_2 = oTabletINI.GetStr("SERVER_ORIGEN_NAME_2")
            .cSERVER_ORIGEN_DB_GRUPO = oTabletINI.GetStr("SERVER_ORIGEN_DB_GRUPO")
            .cSERVER_ORIGEN_DB_EMPRESA = oTabletINI.GetStr("SERVER_ORIGEN_DB_EMPRESA")
            .cSERVER_ORIGEN_USER = oTabletINI.GetStr("SERVER_ORIGEN_USER")
            .cSERVER_ORIGEN_PASSWORD = oTabletINI.GetStr("SERVER_ORIGEN_PASSWORD")
            ' Whether the central server runs the NET version (else the VB6 one): it chooses the
            ' data classes, the updater and the import and export.
            .IsVersionNet = oTabletINI.GetBoolean("SERVER_ORIGEN_NET")
            ' The session starts on the first server, the one the menu's server list shows first.
            .NombreServidorActual = .cSERVER_ORIGEN_NAME
            .nID_Tablet = oTabletINI.GetInt32("ID_TABLET")
            .cIdentificadorTablet = oTabletINI.GetStr("IDENTIFICADOR_TABLET")
            .lGestionarRutas = oTabletINI.GetBoolean("GESTION_RUTAS")
            .lGestionarZonas = oTabletINI.GetBoolean("GESTION_ZONAS")
            .lNoCobrosTiempoReal = oTabletINI.GetBoolean("NO_COBROS_TIEMPO_REAL")
            .lDeudasTotales = oTabletINI.GetBoolean("DEUDAS_TOTALES")
            .lExportarComentariosFinal = oTabletINI.GetBoolean("EXPORTAR_COMENTARIOS_FINAL")
            .lOcultarOpcionesImpresion = oTabletINI.GetBoolean("OCULTAR_OPCIONES_IMPRESION")
            .lMantenerFiltros = oTabletINI.GetBoolean("MANTENER_FILTROS")
            .lOcultarUdsRegalo = oTabletINI.GetBoolean("OCULTAR_UDS_REGALO")
            .lNoUsarTransaccionSQLImportacion = oTabletINI.GetBoolean("NOUSAR_TRANSACCIONSQL_IMPORTACION")
            .lForzarImportAllImages = oTabletINI.GetBoolean("IMPORTAR_TODAS_IMAGENES")

            .metodoCobroDefecto = oTabletINI.GetStr("PENDIENTES_DEFECTO")
            .tarifaGaleriaDefecto = oTabletINI.GetStr("TARIFAGALERIA_DEFECTO")
            .nDecimalesPrecioIVA = oTabletINI.GetInt32("DECIMALES_PRECIO_IVA")
            ' A value of 0 or below, such as -1, becomes 2 decimals for prices that include VAT.
            If .nDecimalesPrecioIVA <= 0 Then
                .nDecimalesPrecioIVA = 2
            End If
            .lMostrarTeclado = oTabletINI.GetBoolean("AUTO_TECLADO")

            .lModeloPersonalizado = oTabletINI.GetBoolean("MODELO_PERSONALIZADO")
            .nModeloFactura = oTabletINI.GetInt32("MODELO_FACTURAS")
            .nCopiasFacturas = oTabletINI.GetInt32("COPIAS_FACTURAS")
            .nCopiasAlbaranes = oTabletINI.GetInt32("COPIAS_ALBARANES")
            ' Must come after MODELO_FACTURAS and MODELO_PERSONALIZADO are read, because
            ' NombreModeloFactura builds the file name from both values.
            .FacturaFile = NombreModeloFactura()

            .nDiasHistoricos = oTabletINI.GetInt32("DIAS_HISTORICOS")
            .lContenidoHistoricoDocs = oTabletINI.GetBoolean("CONTENIDO_HISTORICO_DOCS")
            .lContenidoHistoricoDocsComentarios = oTabletINI.GetBoolean("CONTENIDO_HISTORICO_DOCS_COMENTARIOS")
            .nTheme = oTabletINI.GetInt32("DEV_THEME")
            .nModoUltimasVentas = oTabletINI.GetInt32("MODO_ULTIMAS_VENTAS")
            .nCobrosPendientesTipoMostrar = oTabletINI.GetInt32("COBROS_PENDIENTES_MOSTRAR")
            .nColGaleriaImagenes = oTabletINI.GetInt32("COL_GALERIA_IMAGENES")
            .nAuxArticulosBusquedas = oTabletINI.GetInt32("AUx_ARTICULOS_BUSQUEDA")
            .lIsDebug = oTabletINI.GetBoolean("DEBUG")

            ' Fixed limits that are not read from the settings file.
            .nTopCanBeDelete = 10
            .nTopSelect = 500

            ' The group, log and image database names all take the connection's current database.
            ' This is read before ChangeDataBase below switches the connection to the tablet
            ' database.
            .cGrupoEmpresa = PublicGlobalInstances.DatabaseAccess.cDatabase
            .cDBLog = PublicGlobalInstances.DatabaseAccess.cDatabase
            .cDBImg = PublicGlobalInstances.DatabaseAccess.cDatabase
            .cDBConfig = ""
            .ComputerName = My.Computer.Name
            .UserNameWindows = Environment.UserName
            .PID = Process.GetCurrentProcess.Id
            .cDocVistaClienteFile = "DocVisita"
            .cHistoricoDocumentos = "HistoricoDocumentos"
            .cHistoricoCobros = "HistoricoCobros"
            .cResumenEstado = "ResumenEstado"
            ' Only a machine named EQUIPODEV, compared without case, gets user and post 3; every
            ' other machine gets 1.
            Select Case .ComputerName.ToUpper
                Case "EQUIPODEV"
                    .nID_User = 3
                    .nID_Puesto = 3
                Case Else
                    .nID_User = 1
                    .nID_Puesto = 1
            End Select
        End With

        ' With no tablet database, the config and count checks are skipped and the state is NoDB,
        ' which makes the updater run further down.
        If Not PublicGlobalInstances.DatabaseAccess.ExisteDatabase(xAppVars.cDB_NAME_TABLET) Then
            oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.NoDB
        Else
            ' Failing to switch to an existing tablet database ends the session start with a
            ' message and False, before any helper objects are created.
            If Not PublicGlobalInstances.DatabaseAccess.ChangeDataBase(xAppVars.cDB_NAME_TABLET) Then
                RutTexto.OK_Message("No se ha podido conectar a la base de datos local.")
                Return False
            End If
            ' Rereads the config row from the tablet database just selected. Which columns it
            ' reads depends on the NET or VB6 setting.
            oConfig.Releer(xAppVars.IsVersionNet)

            Dim oDLLoc As New cDataList
            With New ArticulosSQL
                .SELEC(.COUNT)
                oDLLoc.AddSelectObject("Articulos", .ReturnMe)
            End With
            With New ClientesSQL
                .SELEC(.COUNT)
                oDLLoc.AddSelectObject("Clientes", .ReturnMe)
            End With
            oDLLoc.Execute()
            ' The data counts as empty when any one of the three checks fails: no evnevioID in the
            ' config row, no articles, or no clients. Both counts run in a single batch.
            If oConfig.rvConfig.evnevioID = 0 OrElse oDLLoc.GetInt32("Articulos") = 0 OrElse oDLLoc.GetInt32("Clientes") = 0 Then
                oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.DBVacia
            Else
                oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.Completo
            End If
        End If
        With xAppTablas
        End With
        ' From here on, the code runs for every state, NoDB and DBVacia included.
        oApoyo = New cApoyo
        oBtnProcesos = New cProcesosBotones
        ' Hands the process-buttons instance to the base library, so both sides use the same
        ' object.
        EvnevioAppBase.oBtnProcesos = oBtnProcesos
        EvnevioAppBase.xTablas.AppBlobs = xAppTablas.AppBlobs
        ' Resets the post to 1 after the per-machine choice above, so only nID_User keeps the
        ' EQUIPODEV value.
        xAppVars.nID_Puesto = 1
        With xAppVars
            .nDecimalesDivisa = 2
            ' Currency amounts use 2 decimals, and the price routines are told the same value.
            RutPrecios.AsignarDecimalesDivisaRutinas(.nDecimalesDivisa)
        End With
        ' The lock settings record this machine, group database, Windows user, user ID and process
        ' ID as the identity of whoever holds a lock.
        With PublicGlobalInstances.DatabaseAccess.xVarsLocks
            .cComputerName = xAppVars.ComputerName
            .cGrupoEmpresa = xAppVars.cGrupoEmpresa
            .cUserNameWindows = xAppVars.UserNameWindows
            .nID_User = xAppVars.nID_User
            .nPID = xAppVars.PID
        End With
        oAplicacionCols = New ColumnsStructureGestionTPVTablet

        ' Any state other than Completo runs the updater that matches the server version. If the
        ' updater fails, the session start returns False before the theme is applied.
        If oAppGlobal.EstadoAplicacion <> cEnums.eEstadoAplicacion.Completo Then
            Dim oUpdater As cUpdatingBase
            If xAppVars.IsVersionNet Then
                oUpdater = New cUpdatingNET
            Else
                oUpdater = New cUpdatingVB6
            End If
            If oUpdater.Run = False Then
                Return False
            End If
        End If
        oApoyo.SetTheme(CType(xAppVars.nTheme, cEnums.eDevThemes))
        ' The state is checked again after the updater. Articles are only loaded when the data is
        ' complete.
        If oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.Completo Then
            oArticulos = New cArticulos
        End If
        Return True
    End Function

    ''' <summary>
    ''' The invoice layout file's name (without .repx): the model chosen, and its Custom copy when
    ''' the custom model is on (the copy the configuration imports or restores).
    ''' </summary>
    Public Function NombreModeloFactura() As String
        ' Returns the enum member's name, with Custom appended when the custom model is on; for
        ' example, a member named A becomes ACustom. A number with no enum member gives its
        ' digits, for example 99 gives 99 or 99Custom.
        Return CType(xAppVars.nModeloFactura, cEnums.eReport_Modelo).ToString & If(xAppVars.lModeloPersonalizado, "Custom", "")
    End Function

    ''' <summary>
    ''' Writes the settings the configuration edits (xAppVars) back to the tablet's settings file,
    ''' under the keys InitSesionEmpresa reads; the file's other lines stay. The password keeps the
    ''' form it had, encrypted or not.
    ''' </summary>
    Public Function GuardarTabletINI() As Boolean
        Dim oTabletINI As New TabletINI(AppTabletTPV.CurrentConfig.TabletINI)
        oTabletINI.Load()
        ' Booleans are written as 1 or 0.
        Dim ToINI = Function(l As Boolean) If(l, "1", "0")
        With xAppVars
            oTabletINI("SERVER_ORIGEN_NAME") = .cSERVER_ORIGEN_NAME
            oTabletINI("SERVER_ORIGEN_NAME_2") = .cSERVER_ORIGEN_NAME_2
            oTabletINI("SERVER_ORIGEN_DB_GRUPO") = .cSERVER_ORIGEN_DB_GRUPO
            oTabletINI("SERVER_ORIGEN_DB_EMPRESA") = .cSERVER_ORIGEN_DB_EMPRESA
            oTabletINI("SERVER_ORIGEN_USER") = .cSERVER_ORIGEN_USER
            ' Whether the stored password is encrypted is judged from the value currently in the
            ' file, so a plain-text password is saved as plain text.
            oTabletINI("SERVER_ORIGEN_PASSWORD") = If(oTabletINI.IsEncrypted(oTabletINI.QueryToken("SERVER_ORIGEN_PASSWORD")),
                                                      oTabletINI.EnCrypt(.cSERVER_ORIGEN_PASSWORD), .cSERVER_ORIGEN_PASSWORD)
            ' The routes, zones, collection and pending-payment keys are written only for the NET
            ' version, and ID_TABLET only for VB6. Keys belonging to the other version keep their
            ' file values, as do DB_NAME_TABLET, SERVER_ORIGEN_NET, IDENTIFICADOR_TABLET and
            ' DEBUG.
            If .IsVersionNet Then
                oTabletINI("GESTION_RUTAS") = ToINI(.lGestionarRutas)
                oTabletINI("GESTION_ZONAS") = ToINI(.lGestionarZonas)
                oTabletINI("NO_COBROS_TIEMPO_REAL") = ToINI(.lNoCobrosTiempoReal)
                oTabletINI("DEUDAS_TOTALES") = ToINI(.lDeudasTotales)
                oTabletINI("PENDIENTES_DEFECTO") = .metodoCobroDefecto
                oTabletINI("COBROS_PENDIENTES_MOSTRAR") = CStr(.nCobrosPendientesTipoMostrar)
            Else
                oTabletINI("ID_TABLET") = CStr(.nID_Tablet)
            End If
            oTabletINI("EXPORTAR_COMENTARIOS_FINAL") = ToINI(.lExportarComentariosFinal)
            oTabletINI("OCULTAR_OPCIONES_IMPRESION") = ToINI(.lOcultarOpcionesImpresion)
            oTabletINI("MANTENER_FILTROS") = ToINI(.lMantenerFiltros)
            oTabletINI("OCULTAR_UDS_REGALO") = ToINI(.lOcultarUdsRegalo)
            oTabletINI("NOUSAR_TRANSACCIONSQL_IMPORTACION") = ToINI(.lNoUsarTransaccionSQLImportacion)
            oTabletINI("IMPORTAR_TODAS_IMAGENES") = ToINI(.lForzarImportAllImages)
            oTabletINI("TARIFAGALERIA_DEFECTO") = .tarifaGaleriaDefecto
            oTabletINI("DECIMALES_PRECIO_IVA") = CStr(.nDecimalesPrecioIVA)
            oTabletINI("AUTO_TECLADO") = ToINI(.lMostrarTeclado)
            oTabletINI("MODELO_PERSONALIZADO") = ToINI(.lModeloPersonalizado)
            oTabletINI("MODELO_FACTURAS") = CStr(.nModeloFactura)
            oTabletINI("COPIAS_FACTURAS") = CStr(.nCopiasFacturas)
            oTabletINI("COPIAS_ALBARANES") = CStr(.nCopiasAlbaranes)
            oTabletINI("DIAS_HISTORICOS") = CStr(.nDiasHistoricos)
            oTabletINI("CONTENIDO_HISTORICO_DOCS") = ToINI(.lContenidoHistoricoDocs)
            oTabletINI("CONTENIDO_HISTORICO_DOCS_COMENTARIOS") = ToINI(.lContenidoHistoricoDocsComentarios)
            oTabletINI("DEV_THEME") = CStr(.nTheme)
            oTabletINI("MODO_ULTIMAS_VENTAS") = CStr(.nModoUltimasVentas)
            oTabletINI("COL_GALERIA_IMAGENES") = CStr(.nColGaleriaImagenes)
            oTabletINI("AUx_ARTICULOS_BUSQUEDA") = CStr(.nAuxArticulosBusquedas)
        End With
        ' The result is whatever Save reports. The values are already in xAppVars either way.
        Return oTabletINI.Save()
    End Function

    ''' <summary>
    ''' Asks for the access password before the database is created or the configuration opened:
    ''' the database server administrator's password (PASSWORDSA of the program's settings, the
    ''' account that creating the database needs). Without one configured, access is refused.
    ''' </summary>
    Public Function ContraseñaAcceso() As Boolean
        Dim cContraseña As String = AppTabletTPV.CurrentConfig.SQLPasswordSA
        If Empty.IsEmpty(cContraseña) Then
            oApoyo.ShowMessage("No hay contraseña de acceso en la configuración del programa (PASSWORDSA)", FrmMessage.eTipoMensaje.Error)
            Return False
        End If
        Dim oFrmGet As New FrmGet
        oFrmGet.IsPassword = True
        oFrmGet.Etiqueta = "Introduzca la contraseña de acceso"
        oFrmGet.Run()
        ' Cancelling the prompt refuses access without an error message.
        If Not oFrmGet.Resultado Then Return False
        ' Ordinal comparison, so the match must be exact, letter case included.
        If String.Equals(oFrmGet.Contenido, cContraseña, StringComparison.Ordinal) Then Return True
        oApoyo.ShowMessage("La contraseña no es correcta", FrmMessage.eTipoMensaje.Error)
        Return False
    End Function

    ''' <summary>
    ''' Releases the objects InitSesionEmpresa created. It expects oBtnProcesos to exist; oArticulos
    ''' exists only when the data was complete, which is why it is checked first.
    ''' </summary>
    Public Sub EndSesionEmpresa()
        oApoyo = Nothing
        oBtnProcesos.Dispose()
        oBtnProcesos = Nothing
        If oArticulos IsNot Nothing Then
            oArticulos.Dispose()
        End If
    End Sub

End Module

''' <summary>
''' Holds the application state and opens the server connection. It also fills xAppTablas with the
''' remote table names the import and export use, in the NET or VB6 layout.
''' </summary>
Public Class cAppGlobal
    Implements IDisposable
    Private lDisposed As Boolean = False
    Public oRelaciones As cRelacionesTablas
    Public ReadOnly dicDB_Empresas As New Dictionary(Of String, String)
    ''' <summary>
    ''' Standard dispose pattern. Dispose(True) releases the members once through
    ''' Sistema.DisposeAllMembersOfClass, and later calls do nothing because of lDisposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(lDisposing As Boolean)
        If Not Me.lDisposed Then
            If lDisposing Then
                Sistema.DisposeAllMembersOfClass(Me)
            End If
            lDisposed = True
        End If
    End Sub
    ''' <summary>
    ''' Creates the module-wide oConfig and oStringsEnums, which InitSesionEmpresa needs before it
    ''' runs.
    ''' </summary>
    Public Sub New()
        oConfig = New cConfig
        oStringsEnums = New cStringsEnums
    End Sub

    Public Property EstadoAplicacion As cEnums.eEstadoAplicacion

    ''' <summary>
    ''' Connects to the master database of the SQL server named in the program settings, with the
    ''' user and password stored there. InitSesionEmpresa later switches the connection to the
    ''' tablet database.
    ''' </summary>
    Public Function OpenConexion() As Boolean
        Dim cServer, cUser, cPWD As String
        Dim cDB As String = "master"
        cServer = AppTabletTPV.CurrentConfig.SQLServer
        cUser = AppTabletTPV.CurrentConfig.SQLUser
        cPWD = AppTabletTPV.CurrentConfig.SQLPassword
        ' Each call replaces the shared DatabaseAccess with a new instance.
        PublicGlobalInstances.DatabaseAccess = New cADO(True)
        Return PublicGlobalInstances.DatabaseAccess.OpenConexionServer(cServer, cDB, cUser, cPWD)
    End Function

    ''' <summary>
    ''' Depends on IsVersionNet, so it must run after InitSesionEmpresa has read the settings file.
    ''' </summary>
    Public Sub ConfigureTablasRemotas()
        If xAppVars.IsVersionNet Then
            ConfigureTablasRemotasNET()
        Else
            ConfigureTablasRemotasVB6()
        End If
    End Sub

    Private Sub ConfigureTablasRemotasVB6()
        Dim cTablaEqu, cTablaSrv As String
        With xAppVars
            ' The name of the last linked server is preferred when it is not empty; otherwise the
            ' current origin server is used. For example, server SRV1, group database G and
            ' company database E give [SRV1].G.dbo. and [SRV1].E.dbo.
            Dim cServer As String = If(PublicGlobalInstances.DatabaseAccess.GetLastNameLinkedServer <> "", PublicGlobalInstances.DatabaseAccess.GetLastNameLinkedServer, xAppVars.NombreServidorActual)
            ' Prefix for the group database, used only for the countries, provinces, locations and
            ' users tables; every other table uses the company prefix.
            cTablaEqu = "[" & cServer & "]." & .cSERVER_ORIGEN_DB_GRUPO & ".dbo."
            cTablaSrv = "[" & cServer & "]." & .cSERVER_ORIGEN_DB_EMPRESA & ".dbo."
        End With
        With xAppTablas

            .Articulos = cTablaSrv & "Articulos"
            .AppBlobs = cTablaSrv & "AppBlobs"

            .Autores = cTablaSrv & "Autores"
            .Comentarios = cTablaSrv & "Comentarios"
            .Familias = cTablaSrv & "Familias"
            .Clientes = cTablaSrv & "Clientes"

            .Proveedores = cTablaSrv & "Proveedores"
            .Fabricantes = cTablaSrv & "Fabricantes"
            .Nombres = cTablaSrv & "Nombres"
            .Impuestos = cTablaSrv & "Impuestos"
            .MetodosPago = cTablaSrv & "MetodosPago"
            .ArtEANAlternativos = cTablaSrv & "ArtEANAlternativos"
            .Tarifas = cTablaSrv & "Tarifas"
            .Almacenes = cTablaSrv & "Almacenes"
            .Grupos = cTablaSrv & "Grupos"
            .Arboles = cTablaSrv & "Arboles"

            .DocCli = cTablaSrv & "DocCli"
            .DocCliX = cTablaSrv & "DocCliX"
            .Data_Imp = cTablaSrv & "Data_Imp"
            .Data_ImpX = cTablaSrv & "Data_ImpX"
            .Data_Imp_Clientes = cTablaSrv & "Data_Imp_Clientes"

            .PDAs = cTablaSrv & "PDAs"

            .Series = cTablaSrv & "Series"
            .SubSeries = cTablaSrv & "SubSeries"

            .Settings = cTablaSrv & "Settings"
            .XSettings = cTablaSrv & "XSettings"

            .ArtStocks = cTablaSrv & "ArtStocks"
            .ArtProveedor = cTablaSrv & "ArtProveedor"

            .Paises = cTablaEqu & "Paises"
            .Provincias = cTablaEqu & "Provincias"
            .Ubicaciones = cTablaEqu & "Ubicaciones"
            .Usuarios = cTablaEqu & "Usuarios"

        End With
    End Sub

    Private Sub ConfigureTablasRemotasNET()
        Dim cTablaEqu, cTablaEmpresa As String
        With xAppVars
            ' Same choice of server as in the VB6 mapping.
            Dim cServer As String = If(PublicGlobalInstances.DatabaseAccess.GetLastNameLinkedServer <> "", PublicGlobalInstances.DatabaseAccess.GetLastNameLinkedServer, xAppVars.NombreServidorActual)
            cTablaEqu = "[" & cServer & "]." & .cSERVER_ORIGEN_DB_GRUPO & ".dbo."
            cTablaEmpresa = "[" & cServer & "]." & .cSERVER_ORIGEN_DB_EMPRESA
        End With
        With xAppTablas
            .Articulos = cTablaEmpresa & "@E.dbo.Articulos"
            .AppBlobs = cTablaEmpresa & "@I.dbo.AppBlobs"
            .Autores = cTablaEmpresa & "@E.dbo.Autores"
            ' Some members point at tables with other names: Familias goes to Perfiles,
            ' ArtEANAlternativos to ArtCodigos, Series to GruposSeries and SubSeries to Series.
            .Familias = cTablaEmpresa & "@E.dbo.Perfiles"

            .Clientes = cTablaEmpresa & "@E.dbo.Clientes"
            .ClientesX = cTablaEmpresa & "@E.dbo.ClientesX"
            .TarifasArticulos = cTablaEmpresa & "@E.dbo.TarifasArticulos"

            .Proveedores = cTablaEmpresa & "@E.dbo.Proveedores"
            .ProveedoresX = cTablaEmpresa & "@E.dbo.ProveedoresX"

            .Fabricantes = cTablaEmpresa & "@E.dbo.Fabricantes"
            .Impuestos = cTablaEmpresa & "@E.dbo.Impuestos"
            .ImpuestosX = cTablaEmpresa & "@E.dbo.ImpuestosX"
            .MetodosPago = cTablaEmpresa & "@E.dbo.MetodosPago"
            .ArtEANAlternativos = cTablaEmpresa & "@E.dbo.ArtCodigos"
            .Tarifas = cTablaEmpresa & "@E.dbo.Tarifas"
            .Almacenes = cTablaEmpresa & "@E.dbo.Almacenes"
            .Grupos = cTablaEmpresa & "@E.dbo.Grupos"
            .Arboles = cTablaEmpresa & "@E.dbo.Arboles"

            .DocCli = cTablaEmpresa & "@E.dbo.DocCli"
            .DocCliX = cTablaEmpresa & "@E.dbo.DocCliX"
            .PDAs = cTablaEmpresa & "@E.dbo.PDAs"

            .Series = cTablaEmpresa & "@E.dbo.GruposSeries"
            .SubSeries = cTablaEmpresa & "@E.dbo.Series"

            .XSettings = cTablaEmpresa & "@E.dbo.XSettings"

            .ArtStocks = cTablaEmpresa & "@E.dbo.ArtStocks"
            .ArtProveedor = cTablaEmpresa & "@E.dbo.ArtProveedor"

            .Empresas = cTablaEmpresa & "@E.dbo.Empresas"
            .Delegaciones = cTablaEmpresa & "@E.dbo.Delegaciones"
            .AreasVenta = cTablaEmpresa & "@E.dbo.AreasVenta"
            .ArtDelegaciones = cTablaEmpresa & "@E.dbo.ArtDelegaciones"

            .Efectos = cTablaEmpresa & "@E.dbo.Efectos"
            .WebClients = cTablaEmpresa & "@E.dbo.WebClients"
            .CamposUpdImportacion = cTablaEmpresa & "@E.dbo.CamposUpdImportacion"
            .Zonas = cTablaEmpresa & "@E.dbo.Zonas"

            .PDAs_Sincronizaciones = cTablaEmpresa & "@E.dbo.PDAs_Sincronizaciones"

            .Paises = cTablaEqu & "Paises"
            .Provincias = cTablaEqu & "Provincias"
            .Ubicaciones = cTablaEqu & "Ubicaciones"
            .Usuarios = cTablaEqu & "Usuarios"
            .UsuariosPerfilesX = cTablaEqu & "UsuariosPerfilesX"
            .XSettings_Grupo = cTablaEqu & "Xsettings"
        End With
    End Sub

End Class

''' <summary>
''' Holds the single row of the tablet database's Config table. Releer loads the row and Save
''' replaces it.
''' </summary>
Public Class cConfig
    Private _rvConfig As New ConfigRow
    Public ReadOnly Property rvConfig As ConfigRow
        Get
            Return _rvConfig
        End Get
    End Property
    Public Sub New()
        ' The row starts initialised, so rvConfig can be read before the first Releer.
        rvConfig.Init()
    End Sub
    ''' <summary>
    ''' Reads the columns common to both versions, plus the version's own: the NET version adds
    ''' company, branch, sales area, agents and zones, while VB6 adds the sub-series. The first row
    ''' returned is kept.
    ''' </summary>
    Public Sub Releer(lVersionNet As Boolean)
        Dim oCfs As New ConfigList
        With oCfs.SQL
            .SELEC(.evnevioID, .ID_Puesto, .ID_Usuario, .ID_Almacen, .ID_Serie, .ClaveSerie,
                   .NumFacturaSiguiente, .NumAlbaranSiguiente, .RegFiscalEmpresa, .Flags_Opciones, .Flags_Procesos, .Flags_Importacion, .YearNumber,
                   .Servidor, .IP_Publica, .BaseDatos, .RutaDocVisitas)
            If lVersionNet Then
                .SELEC(.ID_Delegacion, .ID_Empresa, .ID_AreaVenta, .NumPedidoSiguiente, .Opciones_Perfil, .ID_Agente1, .ID_Agente2, .NombreUdsAux, .ZonasClientes)
            Else
                .SELEC(.ID_SubSerie, .ClaveSubSerie)
            End If
        End With
        ' A failed query or an empty table leaves a new row that has every column, so callers and
        ' Save always have a row to work with.
        If oCfs.Execute AndAlso oCfs.Count > 0 Then
            _rvConfig = oCfs(0)
        Else
            oCfs.AddAllColumns()
            _rvConfig = oCfs.AddNew
        End If
    End Sub

    ''' <summary>
    ''' Empties the table and inserts one row built from rvConfig. Both statements are joined and
    ''' run in a single command, so the table is never left with two rows.
    ''' </summary>
    Public Sub Save(lVersionNet As Boolean)
        Dim oDL As New cDataList
        Dim cSQL As String
        With New ConfigSQL
            .TRUNCATE()
            ' The TRUNCATE text is taken before INSERT reuses the same builder.
            cSQL = .GetSQL
            .INSERT(.ID_Serie.SET_VALUE(rvConfig.ID_Serie),
                    .ClaveSerie.SET_VALUE(rvConfig.ClaveSerie),
                    .ID_Puesto.SET_VALUE(rvConfig.ID_Puesto),
                    .ID_Usuario.SET_VALUE(rvConfig.ID_Usuario),
                    .ID_Almacen.SET_VALUE(rvConfig.ID_Almacen),
                    .IP_Publica.SET_VALUE(rvConfig.IP_Publica),
                    .RegFiscalEmpresa.SET_VALUE(rvConfig.RegFiscalEmpresa),
                    .NumFacturaSiguiente.SET_VALUE(rvConfig.NumFacturaSiguiente),
                    .NumAlbaranSiguiente.SET_VALUE(rvConfig.NumAlbaranSiguiente),
                    .YearNumber.SET_VALUE(rvConfig.YearNumber),
                    .Flags_Importacion.SET_VALUE(rvConfig.Flags_Importacion),
                    .Flags_Opciones.SET_VALUE(rvConfig.Flags_Opciones),
                    .Flags_Procesos.SET_VALUE(rvConfig.Flags_Procesos),
                    .RutaDocVisitas.SET_VALUE(rvConfig.RutaDocVisitas))
            ' The version's own columns are added with a second INSERT call on the same builder,
            ' whose SQL is read once after it.
            If lVersionNet Then
                .INSERT(.ID_Empresa.SET_VALUE(rvConfig.ID_Empresa),
                        .ID_Delegacion.SET_VALUE(rvConfig.ID_Delegacion),
                        .ID_AreaVenta.SET_VALUE(rvConfig.ID_AreaVenta),
                        .NumPedidoSiguiente.SET_VALUE(rvConfig.NumPedidoSiguiente),
                        .Opciones_Perfil.SET_VALUE(CInt(rvConfig.Opciones_Perfil)),
                        .ID_Agente1.SET_VALUE(rvConfig.ID_Agente1),
                        .ID_Agente2.SET_VALUE(rvConfig.ID_Agente2),
                        .NombreUdsAux.SET_VALUE(rvConfig.NombreUdsAux),
                        .ZonasClientes.SET_VALUE(rvConfig.ZonasClientes))

            Else
                .INSERT(.ID_SubSerie.SET_VALUE(rvConfig.ID_SubSerie),
                        .ClaveSubSerie.SET_VALUE(rvConfig.ClaveSubSerie))
            End If
            cSQL &= .GetSQL
        End With
        PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL)
    End Sub

End Class
