Imports System.Collections.Generic
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioGlobalResources
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Reporting
Imports DevExpress.XtraRichEdit
Imports System.IO.Compression

Partial Public Class cReportFormBase
    Implements IDisposable

    Public Delegate Sub Buscar_EventEventHandler()
    Public Delegate Sub ChangeModeloInforme_ListaBusquedaEventHandler()
    Public Delegate Sub ChangeOptionsPresetsEventHandler(ByRef e As ChangeOptionsPresetsEventArgs)
    Public Delegate Sub ComprobacionesFiltrosEventHandler(ByRef lCancel As Boolean)
    Public Delegate Sub Imprimir_EventEventHandler(nTipoDesign As eInformesCfg_TipoDesign, nModo As eModoImprimir, oOpcExport As cReportBase.cOpcionesExportacion, ByRef eVarsImprimir As cReportBase.sVarsImprimir)
    Public Delegate Sub ReturnFilter_EventEventHandler()
    Public Delegate Sub Visualizar_EventEventHandler()
    Public Delegate Sub AddSQLSelectEventHandler()
    Public Delegate Sub AddSQLWhereEventHandler()
    Public Delegate Sub EditarXtraReportEventHandler(oReport As XtraReport)
    Public Delegate Sub GetNombreFicheroExportarEventHandler(ByRef cNombreFichero As String)
    Public Delegate Sub GetSubQueryReturnFilterEventHandler(cSQLCompleto As String, ByRef cSubQueryReturnFilter As String)
    Public Delegate Sub VariablesEventosTablasExtrasEventHandler()
    Public Delegate Sub SetDatosActualesEventHandler(ByRef tvDatosActuales As IDatosList)
    Public Delegate Sub ShowFormEventHandler()
    Public Delegate Sub SeleccionarImpresorasEventHandler(ByRef e As SeleccionarImpresorasEventArgs)
    Public Delegate Sub OcultarModelosEventHandler(lstInfoOcultar As List(Of Integer), ByRef lOcultar As Boolean)
    Public Delegate Sub OcultarProcesosEventHandler(nProcesoOcultar As Integer, ByRef lOcultar As Boolean)
    Public Delegate Sub SeleccionarModeloEventHandler(ByRef e As SeleccionarModeloEventArgs)

    Public Structure sReportContent
        Public Cabecera As Object
        Public Contenido As Object
        Public Pie As Object
        Public nID_Design As Integer
    End Structure

    Public Structure ChangeOptionsPresetsEventArgs
        Public oControl As IEvnevioCtls
        Public lGuardarPorDefecto As Boolean?
        Public lOcultar As Boolean
        Public cDescripcion As String
    End Structure

    Public Structure SeleccionarImpresorasEventArgs
        Public cImpresoraUnica As String
        Public cImpresoraNormal As String
        Public cImpresoraTicadora As String
    End Structure

    Public Structure SeleccionarModeloEventArgs
        Public nID_Modelo As Integer
    End Structure

    Public Enum eAccionRpt
        Buscar = 1
        Visualizar = 2
        Imprimir = 3
        ReturnFilter = 4
    End Enum

    ''' <summary>
    ''' Process codes with a meaning of their own: Informe (0) is a report screen without a list of
    ''' processes, whose only process is the report itself.
    ''' </summary>
    Public Enum eTipoProcesoRpt
        Informe = 0
    End Enum

    Public Enum eBindingRpt
        NoExist = 0
        BindingNormal = 1
        BindingOr = 2
        BindingCodigos = 3
        BindingID = 4
        BindingTextoAndLista = 5
        BindingDesdeHasta = 6
        BindingMascaraBits = 7
        BindingManual = 8
        BindingPeriodoFechas = 9
        BindingCCC = 10
    End Enum

    Public Enum eModoImprimir
        Ninguno = 0
        Imprimir = 1
        PDF = 2
        Excel_ConFormato = 3
        Excel_SoloDatos = 4
        CSV = 5
        EMail = 6
        Visualizar = 7
        Diseñador = 8
    End Enum

    Public Enum eQueFrm
        Ninguno = 0
        Todos = 1
        PreSets = 2
        BusquedaOrden = 3
    End Enum

    ''' <summary>
    ''' Bits of InformesCfg.Defecto. The default mark a user sets is called Informe in the models
    ''' form and Defecto in the presets form.
    ''' </summary>
    Public Enum eInformesCfg_Defecto
        UltimoUsado = 1
        MarcadoPorUsuario = 2
        Informe = MarcadoPorUsuario
        Defecto = MarcadoPorUsuario
    End Enum

    <Flags>
    Public Enum eInformesCfg_OpcionesImpresion
        BlancoYNegro = 1
        DobleCara = 2
        PapelModelo = 4
        MargenesModelo = 8
        NoCopiasIntercaladas = 16
        OrdenInverso = 32
        NoAutoescalar = 64
        Color = 128
        PapelTamañoForzado = 256
    End Enum

    <Flags>
    Public Enum eInformesCfg_OpcionesExportacion
        SinLineaCabeceras = 1
        Fichero_xlsx = 2
    End Enum


    Public Enum eInformesCfg_TipoDesign
        Grafico = 1
        Texto = 2
    End Enum

    Public Enum eInformesCFG_Tipo
        Preset = 1
        Modelo = 2
        Orden = 3
        Defaults = 4
        CamposExportacion = 5
        ConfigExportacion = 6
        CabeceraInforme = 7
        PieInforme = 8
        ExportacionExcel = 9
    End Enum

    Public Enum eInformesCFGX_Tipo
        PreSetsCampos = 1
        Dispositivos = 2
        Defaults = 3
        CamposExcel = 4
    End Enum

    Public Enum eInformesCfg_OpcionesCabeceraPie
        Normal = 0
        Ninguno = 1
        DocA4 = 2
        [DocA5] = 3
    End Enum

    Public Enum eDispositivos_lenguaje
        Grafica = 1
        TTY = 2
        IBM = 3
        Epson = 4
        PCL = 5
        POS_Epson = 6
    End Enum

    <Flags>
    Public Enum eDispositivos_Opciones
        Ninguna = 0
        ImprimirBlancoYNegro = 1
        ComandaVisual_EnPreparacion = 2
        ComandaVisual_NoMostrarColumnaPlatos = 4
    End Enum

    Public Structure sFieldsInformesCfg
        Public lOrdenForzado As Boolean
        Public lstInfoAdicional As List(Of Integer)
        Public lstInfoOcultar As List(Of Integer)
        Public lPersonalizado As Boolean
        Public nTipoDesign As eInformesCfg_TipoDesign
    End Structure

    Public Enum eConfigureFlt
        Nada = 0
        IDs = 1
        TextoAndLista = 2
        PeriodoFechas = 3
    End Enum

    Public Enum eTipoFiltroDateTime
        Normal = 0
        SoloFecha = 1
        SoloHora = 2
    End Enum

    Public Enum eTipoModeloVacio
        Contenido = 0
        Cabecera = 1
        Pie = 2
    End Enum

    Public Enum eEstadoRetSubQuery
        AplicarFiltro = 1
        BorrarFiltro = 2
        Cancelado = 3
    End Enum

    Public Structure sReportForm
        Dim nPreSetRun As Integer
        Dim cFieldsDAV As String
        <NoDispose> Dim oColumnsStructure As ColumnsStructureBase
        <NoDispose> Dim oColumnsStructureSecundario As ColumnsStructureBase
        Dim tvDelegacion As IDatosList
        Dim tvEmpresa As IDatosList
        Dim tvDispositivos As IDatosList
        Dim nID_Puesto As Integer
        Dim nID_Usuario As Integer

        Dim CabeceraInformesDelegacion As Object
        Dim PieInformesDelegacion As Object
        Dim CabeceraDocA4Delegacion As Object
        Dim PieDocA4Delegacion As Object
        Dim CabeceraDocA5Delegacion As Object
        Dim PieDocA5Delegacion As Object
        Dim lstModelosDelegaciones As List(Of Integer)
        Dim dicDelegaciones As Dictionary(Of Integer, String)
        Dim nID_DelegacionActual As Integer

        Dim lPuedeConfigurarDelegaciones As Boolean

        Dim cNombreRptInformes As String
        Dim nTopBusquedas As Integer
        Dim cInfoTituloVentana As String
        Dim cImpresoraDefecto As String
        Dim cTicadoraDefecto As String
        Dim nZoomInformesA4 As Integer
        Dim nZoomInformesA5 As Integer
        Dim nZoomInformesTickets As Integer
        Dim lNoOrdenar As Boolean
        Dim lNoMostrarMensajesModoSilencioso As Boolean
        <NoDispose> Dim oADO_ConsultaDatos As cADO

    End Structure

    ''' <summary>
    ''' The filter operators a preset can store, named as the preset screen lists them; each is the
    ''' VCflt operator it stands for. NoUsar is a filter left as it starts, neutral (an untouched
    ''' filter is not stored in a preset); the control has one value for that and for Ninguno.
    ''' </summary>
    Public NotInheritable Class cTiposFiltros
        Public Const Ninguno As VCflt.eTipoFiltro = VCflt.eTipoFiltro.None
        Public Const NoUsar As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Neutro
        Public Const Igual As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Igual
        Public Const Distinto As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Distinto
        Public Const Empieza As VCflt.eTipoFiltro = VCflt.eTipoFiltro.EmpiezaPor
        Public Const NoEmpieza As VCflt.eTipoFiltro = VCflt.eTipoFiltro.NoEmpiezaPor
        Public Const Acaba As VCflt.eTipoFiltro = VCflt.eTipoFiltro.AcabaEn
        Public Const NoAcaba As VCflt.eTipoFiltro = VCflt.eTipoFiltro.NoAcabaEn
        Public Const Contiene As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Contiene
        Public Const NoContiene As VCflt.eTipoFiltro = VCflt.eTipoFiltro.NoContiene
        Public Const Palabras As VCflt.eTipoFiltro = VCflt.eTipoFiltro.PorPalabras
        Public Const ValorLista As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Lista
        Public Const Range As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Rango
        Public Const MayorIgualQue As VCflt.eTipoFiltro = VCflt.eTipoFiltro.MayorIgual
        Public Const MayorQue As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Mayor
        Public Const MenorIgualQue As VCflt.eTipoFiltro = VCflt.eTipoFiltro.MenorIgual
        Public Const MenorQue As VCflt.eTipoFiltro = VCflt.eTipoFiltro.Menor
    End Class

    ''' <summary>
    ''' Report layouts (InformesCfg.Design, .repx files) are stored GZip-compressed. Reads oDatos
    ''' from its start; the result's buffer is exactly the compressed bytes, so GetBuffer can be
    ''' saved as it is.
    ''' </summary>
    Public Shared Function Comprimir(oDatos As IO.Stream) As IO.MemoryStream
        If oDatos.CanSeek Then oDatos.Position = 0
        Dim aComprimido As Byte()
        Using oMS As New IO.MemoryStream
            Using oGZip As New GZipStream(oMS, CompressionLevel.Optimal, True)
                oDatos.CopyTo(oGZip)
            End Using
            aComprimido = oMS.ToArray
        End Using
        Return New IO.MemoryStream(aComprimido, 0, aComprimido.Length, False, True)
    End Function

    ''' <summary>
    ''' The layout held in oDatos (from its start), uncompressed and positioned at 0. A layout that
    ''' was stored without compression (no GZip header) comes back as it is.
    ''' </summary>
    Public Shared Function Descomprimir(oDatos As IO.Stream) As IO.MemoryStream
        If oDatos.CanSeek Then oDatos.Position = 0
        Dim oLeido As New IO.MemoryStream
        oDatos.CopyTo(oLeido)
        Dim aLeido As Byte() = oLeido.ToArray
        If aLeido.Length < 2 OrElse aLeido(0) <> &H1F OrElse aLeido(1) <> &H8B Then
            oLeido.Position = 0
            Return oLeido
        End If
        Dim oResultado As New IO.MemoryStream
        Using oGZip As New GZipStream(New IO.MemoryStream(aLeido), CompressionMode.Decompress)
            oGZip.CopyTo(oResultado)
        End Using
        oResultado.Position = 0
        Return oResultado
    End Function

    Public Structure sBuscarReport
        Public lModoLista As Boolean
        Public nID_Buscado As Integer
        Public cNombreBuscado As String
        Public cListaIDs As String
        Public cSubQuery As String
        Public nEstadoRetSubQuery As eEstadoRetSubQuery
        Public tvBusqueda As IDatosList
        Public rvBuscada As cRowBase
        Public tvCfgGridSeleccion As CfgGridSeleccionList
        Public cCampoID_Buscado As String
    End Structure

End Class

Public Class cDAV_CombosReport
    Inherits ValidationHandler

    <NoDispose> Private ReadOnly oRptForm As cReportFormBase

    Public Sub New(oPadre As Object, oRpt As cReportFormBase)
        AsignaVariablesDAV(oPadre)
        oRptForm = oRpt
    End Sub

    Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
        Dim nProceso As Integer = oRptForm.Proceso
        If e.Zona = VCget.eFlagsZonas.BotonLista Then
            Dim nCodigoAnterior As Integer = e.VCgetClicked.Codigo
            Validar(e.VCgetClicked, True, Nothing)
            If nCodigoAnterior <> e.VCgetClicked.Codigo AndAlso e.VCgetClicked.Name.ToUpper() = "GETTIPOPROCESO" AndAlso oRptForm.cControlFocusDefault <> "" Then
                Dim oElemento As System.Windows.FrameworkElement = CType(CType(oPadreObject, cReportBase).Formulario, VWindowBase).GetElementByName(oRptForm.cControlFocusDefault)
                If oElemento IsNot Nothing Then e.ctlForzarFocus = CType(oElemento, System.Windows.Controls.Control)
            End If
        ElseIf e.Zona = VCget.eFlagsZonas.BotonEditar Then
            If e.VCgetClicked Is oRptForm.rptControl.getModelo Then
                If nProceso = oRptForm.ProcesoBusqueda Then
                    Dim oFichaBusqueda As New cFichaCamposBusquedaOrden()
                    oFichaBusqueda.GetFichaPadre = e.VCgetClicked
                    oFichaBusqueda.xVars.oRptForm = oRptForm
                    oFichaBusqueda.xVars.nTipoFrm = cFichaCamposBusquedaOrden.eTipoFrm.Busqueda
                    oFichaBusqueda.Run()
                Else
                    If Not oReportForm.ComprobacionesFiltrosModelo() Then
                        e.ctlForzarFocus = CType(System.Windows.Input.Keyboard.FocusedElement, System.Windows.Controls.Control)
                        e.Handled = True
                        Return
                    End If
                    If Not oReportForm.oClaseReport.ValidarFiltros(cReportFormBase.eAccionRpt.Visualizar) Then
                        e.ctlForzarFocus = CType(System.Windows.Input.Keyboard.FocusedElement, System.Windows.Controls.Control)
                        e.Handled = True
                        Return
                    End If
                    Dim oFichaModelos As New cFichaModelos()
                    With oFichaModelos
                        .GetFichaPadre = e.VCgetClicked
                        .xVars.oRptForm = oRptForm
                        .xVars.nTipo = cReportFormBase.eInformesCFG_Tipo.Modelo
                        .WhenClosed = Sub()
                                          oRptForm.SelectModelo(0, True, False)
                                          oRptForm.oClaseReport.ModelosInformesModificados()
                                      End Sub
                        .Run(oReportForm.oFrmPadre)
                    End With
                End If
            ElseIf e.VCgetClicked Is oRptForm.rptControl.getOrden Then
                Dim oFichaOrden As New cFichaCamposBusquedaOrden()
                oFichaOrden.GetFichaPadre = e.VCgetClicked
                oFichaOrden.xVars.oRptForm = oRptForm
                oFichaOrden.xVars.nTipoFrm = cFichaCamposBusquedaOrden.eTipoFrm.Orden
                oFichaOrden.WhenClosed = Sub()
                                             oRptForm.oClaseReport.OrdenesModificados()
                                         End Sub
                oFichaOrden.Run()
            ElseIf e.VCgetClicked Is oRptForm.rptControl.getPreSets Then
                Dim oFichaPresets As New cFichaPresets()
                oFichaPresets.GetFichaPadre = e.VCgetClicked
                oFichaPresets.xVars.oRptForm = oRptForm
                oFichaPresets.WhenClosed = Sub()
                                               oRptForm.oClaseReport.PresetsModificados()
                                           End Sub
                oFichaPresets.Run()
            End If
        End If
    End Sub

    Private Function Validar(oGet As VCget, lForzar As Boolean, Optional eValidar As ValidarEventArgs = Nothing) As Boolean
        Dim nCodigoAnterior As Integer = oGet.Codigo
        Dim nMaxLongitud As Integer
        Dim tvLista As DatosList(Of CodigoValorRow)
        If oGet.DatosLista.Count > 0 Then
            nMaxLongitud = 0
            tvLista = CType(oGet.DatosLista.NativeData, DatosList(Of CodigoValorRow))
            For Each rvValor As CodigoValorRow In tvLista
                nMaxLongitud = rvValor.ValorLista.Length.Max(nMaxLongitud)
            Next
            Using oValidCombo As New cValidCombo()
                Dim oCombo As cValidCombo = oValidCombo
                oCombo.xVars.lMostrarColumnaLocked = oGet.Name.ToUpper() <> "GETTIPOPROCESO"
                oCombo.InitFromList(oGet, tvLista, True, "ValorLista", "CodigoLista", True)
                oCombo.AddColumn("ValorLista", "Nombre", "C", nMaxLongitud * 6, VCdataGridHeader.ControlTypes.TextBox, True)
                If oCombo.Run(True, Me, False, -1) Then
                    If oCombo.HaCambiado() Then
                        If Not PostValidacion(oGet, lForzar, eValidar, nCodigoAnterior) Then Return False
                        oGet.ResetOriginalText()
                    End If
                    Return True
                End If
                oCombo = Nothing
            End Using
        End If
        Return False
    End Function

End Class

Public Class BindingFieldsList
    Inherits DatosList(Of BindingFieldsRow)
End Class
