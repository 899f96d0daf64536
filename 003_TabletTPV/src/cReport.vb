' Wraps one report layout loaded from a file and drives it through preview, print dialog, designer
' or PDF export, each binding the given data source first. The layout is loaded on the first call
' and reused afterwards, so later cPath arguments are ignored while one is held. Preview and print
' attach handlers that set the copy count from nCopias when printing starts and detach both when
' it ends. The designer saves the layout back to its file through a command handler. Helpers build
' an emitted type with one IList property per named table and fill an instance of it from a
' dictionary.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports ClasesBase
Imports EvnevioCtls
Imports System.Reflection.Emit
Imports System.Reflection

Public Class cReport
	Implements IDisposable

	''' <summary>
	''' Set after the first Dispose, so repeated calls release nothing further.
	''' </summary>
	Private lDisposed As Boolean = False
	Private oXtraReport As XtraReport
	Private nCopias As Integer
	''' <summary>
	''' When True, Dispose(True) skips releasing the members.
	''' </summary>
	Private lNoHacerDispose As Boolean

#Region "IDisposable"

	Public Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Members are released only on an explicit Dispose (lDisposing True), and only the first time.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
		If Not Me.lDisposed Then
			If lDisposing Then
				If Not Me.lNoHacerDispose Then
					EvnevioCtls.Sistema.DisposeAllMembersOfClass(Me)
				End If
			End If
		End If

		Me.lDisposed = True
	End Sub

#End Region

	''' <summary>
	''' Replaces any held layout with a fresh report; the other methods call it only when none is
	''' held yet.
	''' </summary>
	Public Sub CargarReport(cPath As String)
		oXtraReport = New XtraReport()
		oXtraReport.LoadLayout(cPath)
	End Sub

	Public Sub LanzarVisor(oDatos As cReportDataSource, cPath As String, Optional nCopias As Integer = 1)
		If oXtraReport Is Nothing Then
			CargarReport(cPath)
		End If
		oXtraReport.DataSource = oDatos
		' The document must exist before its page settings can be set; AutoFitToPagesWidth 1
		' scales the content to one page wide.
		oXtraReport.CreateDocument()
		oXtraReport.PrintingSystem.Document.AutoFitToPagesWidth = 1

		Me.nCopias = nCopias
		' Removing before adding keeps a single subscription of each handler, even if an earlier
		' print never raised EndPrint.
		RemoveHandler oXtraReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
		RemoveHandler oXtraReport.PrintingSystem.EndPrint, AddressOf report_EndPrint
		AddHandler oXtraReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
		AddHandler oXtraReport.PrintingSystem.EndPrint, AddressOf report_EndPrint

		Dim report As New ReportPrintTool(oXtraReport)
		report.PreviewRibbonForm.SaveState = False
		report.PreviewRibbonForm.WindowState = System.Windows.Forms.FormWindowState.Maximized
		' Shows the preview modally, so the tool is disposed only after the dialog closes.
		report.ShowRibbonPreviewDialog(DevExpress.LookAndFeel.UserLookAndFeel.Default)
		report.Dispose()
	End Sub

	Public Sub LanzarDialogoImpresion(oDatos As cReportDataSource, cPath As String, Optional nCopias As Integer = 1)
		If oXtraReport Is Nothing Then
			CargarReport(cPath)
		End If
		oXtraReport.DataSource = oDatos
		oXtraReport.CreateDocument()
		oXtraReport.PrintingSystem.Document.AutoFitToPagesWidth = 1

		Me.nCopias = nCopias
		RemoveHandler oXtraReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
		RemoveHandler oXtraReport.PrintingSystem.EndPrint, AddressOf report_EndPrint
		AddHandler oXtraReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
		AddHandler oXtraReport.PrintingSystem.EndPrint, AddressOf report_EndPrint

		Dim report As New ReportPrintTool(oXtraReport)
		' Modal as well; the chosen copy count is overridden by nCopias in report_StartPrint.
		report.PrintDialog()
		report.Dispose()
	End Sub

	Private Sub report_StartPrint(ByVal sender As Object, e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
		' CShort throws OverflowException for more than 32767 copies.
		e.PrintDocument.PrinterSettings.Copies = CShort(Me.nCopias)
	End Sub

	Private Sub report_EndPrint(ByVal sender As Object, e As EventArgs)
		' Once detached, a later print not started through LanzarVisor or LanzarDialogoImpresion
		' keeps the printer's own copy count.
		RemoveHandler oXtraReport.PrintingSystem.StartPrint, AddressOf report_StartPrint
		RemoveHandler oXtraReport.PrintingSystem.EndPrint, AddressOf report_EndPrint
	End Sub

	''' <summary>
	''' Opens the layout in the report designer with the data bound, so its field list shows them.
	''' The design panel gets the program's report controls in its toolbox
	''' (DesignMdiController_DesignPanelLoaded), and saving, or closing with changes and choosing to
	''' keep them, writes the layout back to cPath (SaveToFileCommandHandler).
	''' </summary>
	Public Sub LanzarDiseñador(oDatos As cReportDataSource, cPath As String)
		If oXtraReport Is Nothing Then
			CargarReport(cPath)
		End If
		oXtraReport.DataSource = oDatos

		' The Using block disposes the design tool once the modal designer closes.
		Using oDesignTool As New ReportDesignTool(oXtraReport)
			With oDesignTool.DesignRibbonForm.DesignMdiController
				AddHandler .DesignPanelLoaded, AddressOf DesignMdiController_DesignPanelLoaded
				' The lambda captures this call's cPath, so each panel that loads gets a save
				' handler writing to the file this session opened.
				AddHandler .DesignPanelLoaded, Sub(sender As Object, e As DesignerLoadedEventArgs)
												   Dim oPanel = CType(sender, XRDesignPanel)
												   oPanel.AddCommandHandler(New SaveToFileCommandHandler(oPanel, cPath))
											   End Sub
			End With
			oDesignTool.ShowRibbonDesignerDialog()
		End Using
	End Sub

	Public Sub ExportarPDF(oDatos As cReportDataSource, cPath As String, cPathExport As String)
		'Creamos el report y le metemos lo datos
		If oXtraReport Is Nothing Then
			CargarReport(cPath)
		End If
		oXtraReport.DataSource = oDatos

		' Exports with the data bound above; the layout stays held for later calls.
		oXtraReport.ExportToPdf(cPathExport)
	End Sub

	Private Sub DesignMdiController_DesignPanelLoaded(sender As Object, e As DevExpress.XtraReports.UserDesigner.DesignerLoadedEventArgs)
		' The toolbox service comes from the designer host of the panel that just loaded, so the
		' three items appear in that panel's toolbox.
		Dim tbx = CType(e.DesignerHost.GetService(GetType(System.Drawing.Design.IToolboxService)), System.Drawing.Design.IToolboxService)
		tbx.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(ClasesBase.ReportForm.XREvnevioLabel)) With {.DisplayName = "Etiqueta verial", .Description = "Etiqueta con máscara"})
		tbx.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(ClasesBase.ReportForm.XREvnevioLabelMascara)) With {.DisplayName = "Etiqueta máscara", .Description = "Etiqueta solo con máscara"})
		tbx.AddToolboxItem(New System.Drawing.Design.ToolboxItem(GetType(ClasesBase.ReportForm.XREvnevioTable)) With {.DisplayName = "Tabla verial", .Description = "Tabla"})
	End Sub

	''' <summary>
	''' Each call defines a new dynamic assembly in the current domain under the same name. The
	''' returned builder takes properties from CrearPropiedadDinamica until GetObjetoDatosDinamico
	''' creates the type.
	''' </summary>
	Public Function CrearClaseDinamica() As TypeBuilder
		Dim aName As New AssemblyName("DynamicReportDatos")
		Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(aName, AssemblyBuilderAccess.RunAndSave)
		Dim mb = ab.DefineDynamicModule(aName.Name)
		Return mb.DefineType("cReportDatos", TypeAttributes.Public)
	End Function

	Public Sub CrearPropiedadDinamica(tb As TypeBuilder, cNombre As String, tvDatosReport As IList, dicTablasReportDatos As Dictionary(Of String, IList))
		' Defines an IList property backed by a private field named m_ plus the property name.
		Dim pb = tb.DefineProperty(cNombre, PropertyAttributes.HasDefault, GetType(IList), Nothing)
		Dim fb = tb.DefineField("m_" & cNombre, GetType(IList), FieldAttributes.Private)

		' FamANDAssem (2) Or Family (4) gives 6, the value of Public, so the accessors are public
		' and GetProperty in GetObjetoDatosDinamico finds the property.
		Dim m0 = tb.DefineMethod("get_" & cNombre, MethodAttributes.FamANDAssem Or
															  MethodAttributes.Family Or
															  MethodAttributes.HideBySig Or
															  MethodAttributes.SpecialName, GetType(IList), System.Type.EmptyTypes)
		Dim mg = m0.GetILGenerator()
		' Getter body: load this, read the backing field, return it.
		mg.Emit(OpCodes.Ldarg_0)
		mg.Emit(OpCodes.Ldfld, fb)
		mg.Emit(OpCodes.Ret)

		Dim m1 = tb.DefineMethod("set_" & cNombre, MethodAttributes.FamANDAssem Or
															  MethodAttributes.Family Or
															  MethodAttributes.HideBySig Or
															  MethodAttributes.SpecialName, Nothing, New Type() {GetType(IList)})
		Dim ms = m1.GetILGenerator()
		' Setter body: load this and the value argument, then store the value into the backing
		' field.
		ms.Emit(OpCodes.Ldarg_0)
		ms.Emit(OpCodes.Ldarg_1)
		ms.Emit(OpCodes.Stfld, fb)
		ms.Emit(OpCodes.Ret)

		pb.SetGetMethod(m0)
		pb.SetSetMethod(m1)
		' Records which list goes into this property; Add throws ArgumentException if the same
		' name is used twice.
		dicTablasReportDatos.Add(cNombre, tvDatosReport)
	End Sub

	Public Function GetObjetoDatosDinamico(tb As TypeBuilder, dicTablasReportDatos As Dictionary(Of String, IList)) As Object
		' CreateType finalises the type; nothing more can be defined on tb after this.
		Dim tbsd = tb.CreateType()
		Dim oSD = Activator.CreateInstance(tbsd)

		With dicTablasReportDatos
			For a = 0 To .Count - 1
				' A dictionary's Keys and Values enumerate in matching order, so the a-th key and
				' the a-th value belong together and each property gets its own list.
				tbsd.GetProperty(.Keys(a)).SetValue(oSD, .Values(a), Nothing)
			Next
		End With

		Return oSD
	End Function

	''' <summary>
	''' Takes over the designer's save and close commands so that the layout is written to a fixed
	''' file.
	''' </summary>
	Public Class SaveToFileCommandHandler
		Implements DevExpress.XtraReports.UserDesigner.ICommandHandler

		Private WithEvents oPanel As XRDesignPanel
		Private cPath As String

		Public Sub New(ByVal panel As XRDesignPanel,
					   ByVal Path As String)


			Me.oPanel = panel
			Me.cPath = Path
		End Sub
		''' <summary>
		''' On closing with unsaved changes, the user is asked. Result 1 saves, 2 closes without
		''' saving, and 3 cancels the close through the FormClosingEventArgs expected at args(1). A
		''' close with no changes goes ahead untouched. The only other command routed here is
		''' SaveFile, which saves at once.
		''' </summary>
		Public Sub HandleCommand(command As DevExpress.XtraReports.UserDesigner.ReportCommand, args As Object()) Implements DevExpress.XtraReports.UserDesigner.ICommandHandler.HandleCommand
			If command = ReportCommand.Closing Then
				If (oPanel.ReportState = ReportState.Changed) Then
					Using oMsg As New EvnevioCtls.VC_Mensaje
						With oMsg
							.Titulo = "Guardar los cambios"
							.Texto = "¿Qué desea hacer con los cambios realizados?"
							.Botones = EvnevioCtls.VC_Mensaje.eBotones.Cancelar
							.AddButton("Guardarlos", EvnevioGlobalResources.GlobalResources.GetImageSource(EvnevioGlobalResources.eGlobalImages.oImgGuardar), False, True)
							.AddButton("Descartar los cambios", Nothing, False, False)
							.AddButton("Cancelar", EvnevioGlobalResources.GlobalResources.GetImageSource(EvnevioGlobalResources.eGlobalImages.oImgCancel), True, False)
							.Icono = EvnevioCtls.VC_Mensaje.eIconos.Alerta
							.Run()

							If (.Result = 1) Then
								Me.Save()
							ElseIf (.Result = 2) Then
							ElseIf (.Result = 3) Then
								Dim args1 As System.Windows.Forms.FormClosingEventArgs = CType(args(1), System.Windows.Forms.FormClosingEventArgs)
								args1.Cancel = True
							End If
						End With
					End Using
				End If
			Else
				Me.Save()
			End If
		End Sub
		Public Function CanHandleCommand(command As DevExpress.XtraReports.UserDesigner.ReportCommand, ByRef useNextHandler As Boolean) As Boolean Implements DevExpress.XtraReports.UserDesigner.ICommandHandler.CanHandleCommand
			' Claiming both commands and setting useNextHandler False keeps the designer's own
			' save and close handling from running too.
			If command.InList(DevExpress.XtraReports.UserDesigner.ReportCommand.SaveFile, DevExpress.XtraReports.UserDesigner.ReportCommand.Closing) Then
				useNextHandler = False
				Return True
			Else
				useNextHandler = True
				Return False
			End If
		End Function
		Private Sub Save()
			oPanel.Report.SaveLayout(cPath)
			' Marking the report saved keeps a later close from asking again.
			oPanel.ReportState = ReportState.Saved
		End Sub
	End Class


End Class
