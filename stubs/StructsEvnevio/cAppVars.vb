' Stand-in for StructsEvnevio's session settings (read from TABLET.INI by VarsGloblales.InitSesionEmpresa).
Namespace StructsEvnevio
    ''' <summary>The session's settings and identity, as plain fields: the session fills them at start and the program reads them.</summary>
    Public Class cAppVars
        ''' <summary>True when the origin ERP is the .NET one (the *_NET* tables), False for the VB6 one (*_O*).</summary>
        Public IsVersionNet As Boolean
        ''' <summary>Decimals of prices with VAT; the session falls back to 2 when the INI gives none.</summary>
        Public nDecimalesPrecioIVA As Integer = 2
        ''' <summary>Decimals of the currency.</summary>
        Public nDecimalesDivisa As Integer = 2

        ' The origin ERP's server and databases, and the login to them.
        Public NombreServidorActual As String = ""
        Public cSERVER_ORIGEN_NAME As String = ""
        Public cSERVER_ORIGEN_NAME_2 As String = ""
        Public cSERVER_ORIGEN_DB_GRUPO As String = ""
        Public cSERVER_ORIGEN_DB_EMPRESA As String = ""
        Public cSERVER_ORIGEN_USER As String = ""
        Public cSERVER_ORIGEN_PASSWORD As String = ""

        ' The local database and the databases of the company group, log, images and configuration.
        Public cDB_NAME_TABLET As String = ""
        Public cGrupoEmpresa As String = ""
        Public cDBLog As String = ""
        Public cDBImg As String = ""
        Public cDBConfig As String = ""

        ' Who and where: the tablet, the post, the user, the company; the computer and the process.
        Public nID_Tablet As Integer
        Public cIdentificadorTablet As String = ""
        Public nID_Puesto As Integer
        Public nID_User As Integer
        Public nID_Empresa As Integer
        Public ComputerName As String = ""
        Public UserNameWindows As String = ""
        Public PID As Integer

        ' Switches of the program.
        Public lGestionarRutas As Boolean
        Public lGestionarZonas As Boolean
        Public lNoCobrosTiempoReal As Boolean
        Public lDeudasTotales As Boolean
        Public lExportarComentariosFinal As Boolean
        Public lOcultarOpcionesImpresion As Boolean
        Public lMantenerFiltros As Boolean
        Public lOcultarUdsRegalo As Boolean
        Public lNoUsarTransaccionSQLImportacion As Boolean
        Public lForzarImportAllImages As Boolean
        Public lMostrarTeclado As Boolean
        Public lModeloPersonalizado As Boolean
        Public lContenidoHistoricoDocs As Boolean
        Public lContenidoHistoricoDocsComentarios As Boolean
        Public lIsDebug As Boolean

        ' Defaults and numbers of the documents and lists.
        ''' <summary>The name (NombreDoc) of the default payment method of collections.</summary>
        Public metodoCobroDefecto As String = ""
        ''' <summary>The default price list of the gallery (its Valor).</summary>
        Public tarifaGaleriaDefecto As String = ""
        Public nModeloFactura As Integer
        Public nCopiasFacturas As Integer
        Public nCopiasAlbaranes As Integer
        Public nDiasHistoricos As Integer
        Public nTheme As Integer
        Public nModoUltimasVentas As Integer
        ''' <summary>A cEnums.eCobrosPendientes_TipoMostrar (TabletTPV).</summary>
        Public nCobrosPendientesTipoMostrar As Integer
        Public nColGaleriaImagenes As Integer
        Public nAuxArticulosBusquedas As Integer
        ''' <summary>Most rows a delete may touch, and most rows a selection brings.</summary>
        Public nTopCanBeDelete As Integer
        Public nTopSelect As Integer

        ' Names of the files the program writes and of its report models.
        Public FacturaFile As String = ""
        Public cDocVistaClienteFile As String = ""
        Public cHistoricoDocumentos As String = ""
        Public cHistoricoCobros As String = ""
        Public cResumenEstado As String = ""
    End Class
End Namespace
