Imports System.Drawing.Printing
Imports EvnevioCtls
Imports EvnevioDatos

''' <summary>
''' Print settings of the report screen (btnAjustes): printer, paper source, quality, colour, duplex,
''' paper size, margins, pages, copies and order. Aceptar applies them to xVars.oOpcionesImpresion for
''' this session and stores the model's own settings (all but printer and pages) in its InformesCfg
''' row; it then sets the report form's LoadNewModelo, so that WhenClosed rereads the models.
''' </summary>
Public Class cDlgAjustes
    Inherits cDialogoBasePadre
    Implements IClaseDialog

    ''' <summary>Set by the caller before Run.</summary>
    Public xVars As sVarsAjustes

    ''' <summary>
    ''' The caller fills this before Run. Without oOpcionesImpresion, CanExecute refuses to open the
    ''' window. With nID_Modelo above zero, Aceptar also writes to that InformesCfg row and flags
    ''' oReportForm. When rvInformeActual is Nothing, the check boxes and the title are left alone.
    ''' </summary>
    Public Structure sVarsAjustes
        <NoDispose> Dim rvInformeActual As InformesCfg_G_Row
        <NoDispose> Dim oOpcionesImpresion As PrintOptions
        Dim nID_Modelo As Integer
        <NoDispose> Dim oReportForm As cReportFormBase
    End Structure

    ''' <summary>
    ''' Created in Run and handed to Init. It stays Nothing before Run, so Formulario returns
    ''' Nothing until then.
    ''' </summary>
    Private oFrmDlg As PrintSettingsDialog
    ''' <summary>
    ''' One validator instance, shared by the three list fields (printer, paper source, quality).
    ''' </summary>
    Private oDAV_ListaGet As cDAV_ListaGet
    ''' <summary>
    ''' These are parallel lists. The code of each list field is a position in its list, so
    ''' ImpresoraSeleccionada and AplicarOpciones read the chosen entry as lst(code). They must be
    ''' rebuilt together with the field's DatosLista.
    ''' </summary>
    Private lstImpresoras As List(Of String)
    Private lstFuentes As List(Of String)
    Private lstResoluciones As List(Of PrinterResolution)

#Region "IClaseDialog"

    Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    ''' <summary>
    ''' Run checks this before building the window.
    ''' </summary>
    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return xVars.oOpcionesImpresion IsNot Nothing
    End Function

    ''' <summary>
    ''' When CanExecute fails, no window is built. WhenClosed_Invoke still runs, so the caller
    ''' carries on as if the dialog had been closed.
    ''' </summary>
    Public Sub Run(Optional ByVal FrmPadre As VWindowBase = Nothing)
        If Not CanExecute() Then
            WhenClosed_Invoke()
            Exit Sub
        End If
        oFrmDlg = New PrintSettingsDialog
        ' Per IDialogoBase and IClaseDialog, Init calls InitVars and then InitDAVs before the
        ' window runs. Once the window is ready, it calls CreateHandlers and then
        ' ReConfigureControls.
        Init(Me, oFrmDlg, FrmPadre, False, True, True, False, "Abriendo la pantalla...", False, True)
    End Sub

    ''' <summary>
    ''' The lists must exist before ReConfigureControls, because LlenarImpresoras and
    ''' LlenarOpcionesImpresora clear them first.
    ''' </summary>
    Private Sub InitVars() Implements IClaseDialog.InitVars
        lstImpresoras = New List(Of String)
        lstFuentes = New List(Of String)
        lstResoluciones = New List(Of PrinterResolution)
    End Sub

    Private Sub InitDAVs() Implements IClaseDialog.InitDAVs
        oDAV_ListaGet = New cDAV_ListaGet(Me, Nothing)
    End Sub

    ''' <summary>
    ''' A new printer refills its paper sources and qualities. The size and page groups and the
    ''' three check boxes re-run EstadoControles, so the enabled fields follow the options.
    ''' </summary>
    Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
        With oFrmDlg
            .AutoHandlers.OkCancel.Aceptar(AddressOf btnOKCancel_Aceptar, .btnOKCancel)
            .AutoHandlers.OkCancel.Cancelar(AddressOf btnOKCancel_Cancelar, .btnOKCancel)
            .AutoHandlers.Get.CodigoChanged(AddressOf getImpresora_CodigoChanged, .getImpresora)
            .AutoHandlers.Group.ValorChanged(AddressOf Opciones_ValorChanged, .optPaperSize, .optPaginas)
            .AutoHandlers.Button.Click(AddressOf Opciones_Click, .chkMargenes, .chkPaperBin, .chkResolucion)
            .AutoHandlers.Button.Click(AddressOf btnRefresh_Click, .btnRefresh)
            .AutoHandlers.Button.Click(AddressOf btnOpenPrintersFolder_Click, .btnOpenPrintersFolder)
        End With
    End Sub

    ''' <summary>The window shows the current options; the model's stored paper source and quality tick their boxes.</summary>
    Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
        With oFrmDlg
            AddBinding(.getImpresora, "", oDAV_ListaGet)
            AddBinding(.getPaperBin, "", oDAV_ListaGet)
            AddBinding(.getResolucion, "", oDAV_ListaGet)
            AddBinding(.getCopias, "N(3)")
            AddBinding(.getImprimirDesde, "N(4)")
            AddBinding(.getImprimirHasta, "N(4)")
            For Each oCtl In {.getPaperWidth, .getPaperLength}
                AddBinding(oCtl, "N(4,2)")
            Next
            For Each oCtl In {.getLeftMargin, .getRightMargin, .getTopMargin, .getBottomMargin}
                AddBinding(oCtl, "N(4)")
            Next

            ' With no printer stored, a new PrinterSettings gives the system's default printer
            ' name to select.
            With xVars.oOpcionesImpresion
                LlenarImpresoras(If(.Impresora = "", New PrinterSettings().PrinterName, .Impresora))
                oFrmDlg.optColor.AltValue = CInt(.Color)
                oFrmDlg.chkDuplex.IsChecked = .Duplex
                oFrmDlg.chkAutoEscalar.IsChecked = .AutoEscalar
                oFrmDlg.optPaperSize.AltValue = CInt(.OpcionesPapel)
                oFrmDlg.getPaperWidth.Valor = .AnchoPapel
                oFrmDlg.getPaperLength.Valor = .LargoPapel
                ' A ticked box means the report's own margins. AplicarOpciones maps it back to
                ' eOpcionesMargenes.Informe.
                oFrmDlg.chkMargenes.IsChecked = .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Informe
                oFrmDlg.getLeftMargin.Valor = .Margenes.Left
                oFrmDlg.getRightMargin.Valor = .Margenes.Right
                oFrmDlg.getTopMargin.Valor = .Margenes.Top
                oFrmDlg.getBottomMargin.Valor = .Margenes.Bottom
                oFrmDlg.optPaginas.AltValue = CInt(.OpcionesPaginas)
                oFrmDlg.getImprimirDesde.Valor = .PaginaInicio
                oFrmDlg.getImprimirHasta.Valor = .PaginaFin
                oFrmDlg.getCopias.Valor = .NumeroCopias
                ' The box is the inverse of Collate. AplicarOpciones inverts it back, and
                ' GuardarEnModelo stores it as NoCopiasIntercaladas.
                oFrmDlg.chkCopiasSeguidas.IsChecked = Not .Collate
                oFrmDlg.chkReverseOrder.IsChecked = .OrdenInverso
            End With
            If xVars.rvInformeActual IsNot Nothing Then
                .chkPaperBin.IsChecked = xVars.rvInformeActual.OrigenPapel <> ""
                .chkResolucion.IsChecked = xVars.rvInformeActual.CalidadImpresion <> ""
                .Title = "Ajustes de impresión - " & xVars.rvInformeActual.Nombre
            End If
        End With
        ' Runs once all values are set, so the width, margin and page fields start enabled as the
        ' loaded options require.
        EstadoControles()
    End Sub

    ''' <summary>
    ''' These three validation callbacks do nothing. The dialog checks its values only in Validar,
    ''' when Aceptar is pressed.
    ''' </summary>
    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
    End Sub

    Public Sub ValidarControles(ByVal oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles
    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
    End Sub

#End Region

#Region "Impresoras"

    ''' <summary>The installed printers, cImpresora selected (the first one when it is not installed).</summary>
    Private Sub LlenarImpresoras(cImpresora As String)
        ' Cleared on each call, because btnRefresh_Click rebuilds the list from the printers
        ' installed now.
        lstImpresoras.Clear()
        For Each cNombre As String In PrinterSettings.InstalledPrinters
            lstImpresoras.Add(cNombre)
        Next
        ' IndexOf gives -1 for a printer that is not installed, and Math.Max turns that into 0,
        ' the first printer. Example: a stored printer that was removed selects entry 0.
        Dim nImpresora As Integer = Math.Max(0, lstImpresoras.IndexOf(cImpresora))
        oFrmDlg.getImpresora.DatosLista = ListaCodigos(lstImpresoras).ToDataSource
        oFrmDlg.getImpresora.SetValueForList(nImpresora, False)
        ' Sources and qualities belong to one printer, so they are refilled whenever the printer
        ' list changes.
        LlenarOpcionesImpresora()
    End Sub

    ''' <summary>Paper sources and qualities of the printer selected, the current ones selected.</summary>
    Private Sub LlenarOpcionesImpresora()
        ' Both lists are cleared first. A blank or invalid printer then leaves them empty rather
        ' than showing the previous printer's entries.
        lstFuentes.Clear()
        lstResoluciones.Clear()
        Dim cImpresora As String = ImpresoraSeleccionada()
        If cImpresora <> "" Then
            Dim oPrinter As New PrinterSettings With {.PrinterName = cImpresora}
            ' IsValid is false when the name matches no installed printer. Its sources and
            ' qualities are then not read.
            If oPrinter.IsValid Then
                For Each oFuente As PaperSource In oPrinter.PaperSources
                    lstFuentes.Add(oFuente.SourceName)
                Next
                For Each oResolucion As PrinterResolution In oPrinter.PrinterResolutions
                    lstResoluciones.Add(oResolucion)
                Next
            End If
        End If
        With xVars.oOpcionesImpresion
            oFrmDlg.getPaperBin.DatosLista = ListaCodigos(lstFuentes).ToDataSource
            ' The stored source is selected by name. A name missing from this printer falls back
            ' to the first source.
            oFrmDlg.getPaperBin.SetValueForList(Math.Max(0, lstFuentes.IndexOf(.FuentePapel)), False)
            ' Resolutions are matched by their text, because ResolucionCadena holds the
            ' TextoResolucion form that AplicarOpciones writes.
            Dim lstTextos As List(Of String) = lstResoluciones.Select(Function(r) TextoResolucion(r)).ToList
            oFrmDlg.getResolucion.DatosLista = ListaCodigos(lstTextos).ToDataSource
            oFrmDlg.getResolucion.SetValueForList(Math.Max(0, lstTextos.IndexOf(.ResolucionCadena)), False)
        End With
    End Sub

    ''' <summary>Codes 0, 1, 2… for the texts in their order.</summary>
    Private Shared Function ListaCodigos(lstTextos As List(Of String)) As CodigoValorList
        ' Code n is the list position n, which is what keeps the field codes and the parallel
        ' lists aligned.
        Dim oLista As New CodigoValorList
        For n As Integer = 0 To lstTextos.Count - 1
            oLista.AddCodigoValorLista(n, lstTextos(n))
        Next
        Return oLista
    End Function

    ''' <summary>"600 x 600 ppp" for a custom resolution, otherwise the kind's name (High, Draft…).</summary>
    Private Shared Function TextoResolucion(oResolucion As PrinterResolution) As String
        ' Example: X 600 and Y 300 give "600 x 300 ppp". Any other kind shows its enum name.
        If oResolucion.Kind = PrinterResolutionKind.Custom Then Return oResolucion.X & " x " & oResolucion.Y & " ppp"
        Return oResolucion.Kind.ToString
    End Function

    Private Function ImpresoraSeleccionada() As String
        ' A code outside the list (for example -1, or any code when no printer is installed) gives
        ' "".
        Dim n As Integer = oFrmDlg.getImpresora.Codigo
        Return If(n >= 0 AndAlso n < lstImpresoras.Count, lstImpresoras(n), "")
    End Function

    Private Sub getImpresora_CodigoChanged(sender As Object, e As VCget.CodigoChangedEventArgs)
        LlenarOpcionesImpresora()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As RoutedEventArgs)
        ' Keeps the current printer selected if it is still installed, otherwise the first one.
        LlenarImpresoras(ImpresoraSeleccionada())
    End Sub

    Private Sub btnOpenPrintersFolder_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The shell:PrintersFolder path opens the Windows printers folder. A failure is shown
            ' as a message and not raised.
            Process.Start("explorer.exe", "shell:PrintersFolder")
        Catch ex As Exception
            RutTexto.OK_Message("No se pudo abrir la carpeta de impresoras.<BR><BR>" & ex.Message, "Información")
        End Try
    End Sub

#End Region

#Region "Opciones"

    Private Sub Opciones_ValorChanged(sender As Object, e As VCgroup.ValorChangedEventArgs)
        EstadoControles()
    End Sub

    Private Sub Opciones_Click(sender As Object, e As RoutedEventArgs)
        EstadoControles()
    End Sub

    ''' <summary>Paper size only for a fixed size, margins unless the report's, pages only for a range.</summary>
    Private Sub EstadoControles()
        With oFrmDlg
            ' Width and length only count for a fixed size. Margins are off when the report's are
            ' used. From and to only count for a range.
            rutGeneral.EstadoEnabled(.optPaperSize.AltValue = PrintOptions.eOpcionesPapel.Fijo, .getPaperWidth, .getPaperLength)
            rutGeneral.EstadoEnabled(Not .chkMargenes.ValorAsBoolean, .getLeftMargin, .getRightMargin, .getTopMargin, .getBottomMargin)
            rutGeneral.EstadoEnabled(.optPaginas.AltValue = PrintOptions.eOpcionesPaginas.Rango, .getImprimirDesde, .getImprimirHasta)
        End With
    End Sub

    Private Function Validar() As Boolean
        With oFrmDlg
            ' Checks run in order: copies, then fixed paper size, then page range. The first
            ' failure focuses its field and stops. Example: a range from 5 to 3 fails because 3 <
            ' 5.
            If .getCopias.GetInt < 1 Then
                RutTexto.SetFocusWithErrorMsg("Debe imprimirse al menos una copia", .getCopias)
                Return False
            End If
            If .optPaperSize.AltValue = PrintOptions.eOpcionesPapel.Fijo AndAlso (.getPaperWidth.GetDec <= 0 OrElse .getPaperLength.GetDec <= 0) Then
                RutTexto.SetFocusWithErrorMsg("Indique el ancho y el largo del papel", .getPaperWidth)
                Return False
            End If
            If .optPaginas.AltValue = PrintOptions.eOpcionesPaginas.Rango AndAlso (.getImprimirDesde.GetInt < 1 OrElse .getImprimirHasta.GetInt < .getImprimirDesde.GetInt) Then
                RutTexto.SetFocusWithErrorMsg("El rango de páginas no es válido", .getImprimirDesde)
                Return False
            End If
        End With
        Return True
    End Function

    Private Sub btnOKCancel_Aceptar(sender As Object, e As EventArgs)
        ' On a failed check the window stays open with the options untouched.
        If Not Validar() Then Exit Sub
        AplicarOpciones()
        ' With no model (nID_Modelo 0 or less), the options apply only to this session and nothing
        ' is stored.
        If xVars.nID_Modelo > 0 Then
            GuardarEnModelo()
            xVars.oReportForm.LoadNewModelo = True
        End If
        oFrmDlg.Close()
    End Sub

    Private Sub btnOKCancel_Cancelar(sender As Object, e As EventArgs)
        oFrmDlg.Close()
    End Sub

    ''' <summary>
    ''' Copies every field of the window into the shared PrintOptions object, which the report
    ''' screen holds through xVars.
    ''' </summary>
    Private Sub AplicarOpciones()
        Dim nFuente As Integer = oFrmDlg.getPaperBin.Codigo
        Dim nResolucion As Integer = oFrmDlg.getResolucion.Codigo
        With xVars.oOpcionesImpresion
            .Impresora = ImpresoraSeleccionada()
            ' A code outside the lists leaves no paper source ("") and no resolution (Nothing).
            .FuentePapel = If(nFuente >= 0 AndAlso nFuente < lstFuentes.Count, lstFuentes(nFuente), "")
            .Resolucion = If(nResolucion >= 0 AndAlso nResolucion < lstResoluciones.Count, lstResoluciones(nResolucion), Nothing)
            ' Rebuilt from the chosen resolution, so it matches the texts LlenarOpcionesImpresora
            ' searches by.
            .ResolucionCadena = If(.Resolucion Is Nothing, "", TextoResolucion(.Resolucion))
            .Color = CType(oFrmDlg.optColor.AltValue, PrintOptions.eOpcionesColor)
            .Duplex = oFrmDlg.chkDuplex.ValorAsBoolean
            .AutoEscalar = oFrmDlg.chkAutoEscalar.ValorAsBoolean
            .OpcionesPapel = CType(oFrmDlg.optPaperSize.AltValue, PrintOptions.eOpcionesPapel)
            .AnchoPapel = oFrmDlg.getPaperWidth.GetDec
            .LargoPapel = oFrmDlg.getPaperLength.GetDec
            ' Margins takes left, right, top and bottom in that order.
            .Margenes = New Margins(oFrmDlg.getLeftMargin.GetInt, oFrmDlg.getRightMargin.GetInt, oFrmDlg.getTopMargin.GetInt, oFrmDlg.getBottomMargin.GetInt)
            ' The same rule as when a model is loaded: no margins at all are the printer's minimum.
            If oFrmDlg.chkMargenes.ValorAsBoolean Then
                .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Informe
            ' Example: margins 0, 0, 0, 0 give Minimos. Margins 0, 0, 10, 0 give Personalizados.
            ElseIf .Margenes.Left = 0 AndAlso .Margenes.Right = 0 AndAlso .Margenes.Top = 0 AndAlso .Margenes.Bottom = 0 Then
                .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Minimos
            Else
                .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Personalizados
            End If
            .OpcionesPaginas = CType(oFrmDlg.optPaginas.AltValue, PrintOptions.eOpcionesPaginas)
            .PaginaInicio = oFrmDlg.getImprimirDesde.GetInt
            .PaginaFin = oFrmDlg.getImprimirHasta.GetInt
            .NumeroCopias = oFrmDlg.getCopias.GetInt
            .Collate = Not oFrmDlg.chkCopiasSeguidas.ValorAsBoolean
            .OrdenInverso = oFrmDlg.chkReverseOrder.ValorAsBoolean
        End With
    End Sub

    ''' <summary>
    ''' The model's settings as cReportFormBase.LoadOpcionesImpresion reads them back: the option bits,
    ''' copies, paper and margins; paper source and quality only when their boxes are ticked.
    ''' </summary>
    Private Sub GuardarEnModelo()
        ' Starts at zero, and each option ORs in its own bit. A colour that is neither Si nor No
        ' sets neither colour bit. A paper option other than Informe or Fijo sets no paper bit.
        Dim nOpciones As cReportFormBase.eInformesCfg_OpcionesImpresion
        With xVars.oOpcionesImpresion
            If .Color = PrintOptions.eOpcionesColor.Si Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.Color
            If .Color = PrintOptions.eOpcionesColor.No Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.BlancoYNegro
            If .Duplex Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.DobleCara
            If Not .Collate Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.NoCopiasIntercaladas
            If .OrdenInverso Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.OrdenInverso
            If Not .AutoEscalar Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.NoAutoescalar
            If .OpcionesPapel = PrintOptions.eOpcionesPapel.Informe Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.PapelModelo
            If .OpcionesPapel = PrintOptions.eOpcionesPapel.Fijo Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.PapelTamañoForzado
            If .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Informe Then nOpciones = nOpciones Or cReportFormBase.eInformesCfg_OpcionesImpresion.MargenesModelo
            ' Only custom margins are stored as numbers. With the report's or the minimum margins,
            ' all four are written as 0, and the MargenesModelo bit or the zeros tell them apart
            ' on load.
            Dim lMargenes As Boolean = .OpcionesMargenes = PrintOptions.eOpcionesMargenes.Personalizados

            ' Paper source and quality are written only when their boxes are ticked, otherwise as
            ' "". An empty value is what later leaves those boxes unticked in ReConfigureControls.
            With New InformesCfg_G_SQL
                .UPDATE(.OpcionesImpresion.SET_VALUE(CInt(nOpciones), False),
                        .NumCopias.SET_VALUE(xVars.oOpcionesImpresion.NumeroCopias, False),
                        .OrigenPapel.SET_VALUE(If(oFrmDlg.chkPaperBin.ValorAsBoolean, xVars.oOpcionesImpresion.FuentePapel, ""), False),
                        .CalidadImpresion.SET_VALUE(If(oFrmDlg.chkResolucion.ValorAsBoolean, xVars.oOpcionesImpresion.ResolucionCadena, ""), False),
                        .AnchoPapel.SET_VALUE(xVars.oOpcionesImpresion.AnchoPapel, False),
                        .LargoPapel.SET_VALUE(xVars.oOpcionesImpresion.LargoPapel, False),
                        .MargenIzquierdo.SET_VALUE(If(lMargenes, xVars.oOpcionesImpresion.Margenes.Left, 0), False),
                        .MargenDerecho.SET_VALUE(If(lMargenes, xVars.oOpcionesImpresion.Margenes.Right, 0), False),
                        .MargenSuperior.SET_VALUE(If(lMargenes, xVars.oOpcionesImpresion.Margenes.Top, 0), False),
                        .MargenInferior.SET_VALUE(If(lMargenes, xVars.oOpcionesImpresion.Margenes.Bottom, 0), False))
                ' Limits the update to the single model row whose evnevioID is nID_Modelo.
                .WHERE(.evnevioID.IGUAL(xVars.nID_Modelo))
                ' The update runs at once, before the window closes and before LoadNewModelo makes
                ' WhenClosed reread the models.
                .ExecuteUpdate()
            End With
        End With
    End Sub

#End Region

End Class
