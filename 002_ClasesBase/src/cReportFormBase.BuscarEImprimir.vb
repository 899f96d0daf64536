' Drives a report form's search dialog, its view, print, export and settings actions, and the
' runtime types that feed report data. Buscar builds a GridSelectionDialog over tvDatos from the
' '|'-separated column list in cCamposBusqueda, records the column layout in the caller's
' sBuscarReport, and copies the chosen row or IDs back into it. The view and print paths check the
' selected report model, set Modo, and then raise EditarXtraReport before the matching action
' event, so handlers see the final mode and report. Reflection.Emit methods build a public type
' with one property per data table or variable, then create and fill an instance.
Imports DevExpress.Xpf.Printing
Imports DevExpress.Xpf.Printing.Native
Imports DevExpress.XtraPrinting
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Windows
Imports System.Windows.Input
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class cReportFormBase

    Implements IDisposable

    ''' <summary>
    ''' Returns True when the user accepts a selection, or in list mode when the dialog is accepted;
    ''' returns False on cancel, on no selected row, or when the user declines to show a very large
    ''' result.
    ''' </summary>
    Private Function Buscar(ByRef xVarsBuscar As sBuscarReport) As Boolean
        Dim s = New GridSelectionDialog
        Dim nWidth As Integer
        Dim xTipoControl As ControlesDEV.DVGridColumn.TipoControl
        Dim cMascara As String = ""
        Dim cNombreCabecera As String = ""
        Dim lLoBusca As Boolean
        ' A zero limit means the default of 5000 rows before the user is warned.
        Dim nTopBusquedas As Integer = If(xVarsRpt.nTopBusquedas = 0, 5000, xVarsRpt.nTopBusquedas)
        Try
            s.xVars.lModoLista = xVarsBuscar.lModoLista
            s.xVars.cTitle = String.Format("Resultado de la búsqueda: ({0}) filas", tvDatos.Count)
            s.xVars.nMaxWidthForAllColumns = 300
            s.Init(tvDatos, oFrmPadre)
            ' An existing layout is emptied and rebuilt from the loop below, so repeated searches
            ' never duplicate its rows.
            If xVarsBuscar.tvCfgGridSeleccion Is Nothing Then
                xVarsBuscar.tvCfgGridSeleccion = New CfgGridSeleccionList
                xVarsBuscar.tvCfgGridSeleccion.AddAllColumns()
            Else
                xVarsBuscar.tvCfgGridSeleccion.Clear()
            End If
            ' Each requested column is looked up first in tvBindingsFields by Key, then in
            ' tvPropiedadesBusquedaOrden; a column found in neither is skipped unless it is
            ' "chkDato".
            For Each cColumnaReport As String In cCamposBusqueda.Split("|"c)
                xTipoControl = ControlesDEV.DVGridColumn.TipoControl.Texto
                Dim o = tvBindingsFields.SelectRow(Function(f) f.Key = cColumnaReport, Nothing, Nothing)
                lLoBusca = False
                If o IsNot Nothing Then
                    lLoBusca = True
                    ' A header with an edit variant and a bracket is split at " (", dropping the
                    ' last character of the second part; the first part is shown as the name and
                    ' the rest in a smaller italic second line using the dialog's HTML-style
                    ' markup.
                    If o.Cabecera <> o.CabeceraEdit AndAlso o.Cabecera.Contains("(") Then
                        Dim cNombre As String = RutTexto.LeftChar(o.Cabecera, " (", True)
                        Dim cDescripcion As String = RutTexto.RightChar(o.Cabecera, " (", False).Left(RutTexto.RightChar(o.Cabecera, " (", False).Length - 1, False)
                        cNombreCabecera = cNombre & "<BR>" & "<FONT SIZE='10'><I>" & cDescripcion & "</I></FONT>"
                    Else
                        cNombreCabecera = o.Cabecera
                    End If
                    If cNombreCabecera = "" Then cNombreCabecera = o.Key
                    cMascara = o.Mascara
                    ' Bit columns are shown as yes/no checks instead of text.
                    If o.SqlDbType = SqlDbType.Bit Then xTipoControl = ControlesDEV.DVGridColumn.TipoControl.SiNo
                Else
                    ' Columns absent from the bindings fall back to the ordering properties,
                    ' matched by Key.
                    If tvPropiedadesBusquedaOrden.Any(Function(p) p.Key = cColumnaReport) Then
                        lLoBusca = True
                        Dim oPropiedades = tvPropiedadesBusquedaOrden.SelectRow(Function(p) p.Key = cColumnaReport, Nothing, Nothing)
                        cNombreCabecera = oPropiedades.Cabecera
                        If cNombreCabecera = "" Then cNombreCabecera = oPropiedades.Key
                        cMascara = oPropiedades.Mascara
                    End If
                End If
                ' Widths use about 9 units per character. An empty or plain "C" mask gives 250,
                ' and a "C" mask with only one character gives 200.
                If lLoBusca Then
                    Dim cTipoMascara As String
                    If cMascara = "" OrElse cMascara = "C" Then
                        nWidth = 250
                    Else
                        cTipoMascara = cMascara.Left(1, False)
                        Select Case cTipoMascara
                            Case "C"
                                If cMascara.Length > 1 Then
                                    Dim nPosIni As Integer
                                    Dim nPosFin As Integer
                                    Dim nMaxByChar As Integer
                                    ' "C(XXXX)" counts the characters between the brackets, giving
                                    ' 4 * 9 = 36. "C30" reads the digits after C, giving 30 * 9 =
                                    ' 270, capped to 250.
                                    If cMascara.Contains("(") Then
                                        nPosIni = cMascara.IndexOf("(")
                                        nPosFin = cMascara.IndexOf(")")
                                        If nPosFin = -1 Then
                                            If Aplicacion.IsDebug Then
                                                Stop
                                            Else
                                                ' Outside debug mode an unclosed bracket falls back
                                                ' to 20 characters.
                                                nMaxByChar = 20
                                            End If
                                        Else
                                            nMaxByChar = nPosFin - nPosIni - 1
                                        End If
                                    Else
                                        nMaxByChar = CInt(cMascara.Substring(1))
                                    End If
                                    nWidth = Math.Min(250, nMaxByChar * 9)
                                Else
                                    nWidth = 200
                                End If
                            Case "N"
                                ' "N+(" masks are treated like "N(" so the same parsing applies.
                                If cMascara.StartsWith("N+(") Then cMascara = cMascara.Replace("N+(", "N(")
                                Dim nPuntoDecimal = cMascara.IndexOf(","c)
                                If nPuntoDecimal = -1 Then
                                    ' Without a decimal comma the digits between "N(" and the
                                    ' final ")" give the width, for example "N(8)" gives 8 * 9 =
                                    ' 72.
                                    nWidth = CInt(cMascara.Substring(2, cMascara.Length - 3)) * 9 + 0
                                Else
                                    Dim nEnteros As Integer = CInt(cMascara.Substring(2, nPuntoDecimal - 1))
                                    Dim nDecimales As Integer = CInt(cMascara.Substring(nPuntoDecimal + 1, 1))
                                    ' The width covers the integer digits, one decimal digit read
                                    ' after the comma, and one extra character.
                                    nWidth = (nEnteros + nDecimales + 1) * 9
                                End If
                        End Select
                    End If
                    ' The width is widened so the plain header text always fits, for example a
                    ' 30-character header forces at least 270.
                    If cNombreCabecera.Length * 9 > nWidth Then nWidth = cNombreCabecera.Length * 9
                ElseIf cColumnaReport = "chkDato" Then
                    cNombreCabecera = "X"
                    cMascara = "C"
                    nWidth = 25
                    xTipoControl = ControlesDEV.DVGridColumn.TipoControl.SiNo
                Else
                    Continue For
                End If
                Dim cBinding As String = ""
                ' A "key" column is bound through a path, for example "keyCliente__Nombre" becomes
                ' the binding "Cliente.Nombre".
                If cColumnaReport.StartsWith("key") Then
                    cBinding = cColumnaReport.Replace("key", "").Replace("__", ".")
                End If
                If cMascara = "" Then cMascara = "C"
                s.AddColumn(cColumnaReport, cNombreCabecera, cMascara, nWidth, xTipoControl, False, cBinding)
                Dim oRowSelect = New CfgGridSeleccionRow
                With oRowSelect
                    .ColumnName = cColumnaReport
                    .Cabecera = cNombreCabecera
                    .Mascara = cMascara
                    .Ancho = nWidth
                    .TipoControl = xTipoControl
                    ' Rows without a path binding fall back to the column name, so every stored
                    ' row has a binding.
                    .Binding = If(cBinding <> "", cBinding, cColumnaReport)
                End With
                xVarsBuscar.tvCfgGridSeleccion.Add(oRowSelect)
            Next

            ' Above the limit the user must confirm. Declining disposes the dialog and returns
            ' False before it is ever shown.
            If tvDatos.Count > nTopBusquedas Then
                If Not RutTexto.YN_Message($"El resultado de la busqueda contiene <B>{tvDatos.Count}</B> registros.<BR>Debería indicar algún otro filtro para reducir los registros encontrados.<BR>Si continua puede que la lista de resultados tarde en mostrarse.<BR>Teniendo esto en cuenta, ¿desea continuar mostrando la lista?", "Demasiados resultados") Then
                    s.Dispose()
                    Return False
                End If
            End If

            s.Run()
        Catch ex As Exception
            ' After an error the code still goes on to read the dialog's state below.
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try
        ' In list mode the chosen rows' IDs are joined with commas; IDs 4 and 9 build ",4,9" and
        ' the leading comma is removed to give "4,9". Accepting with no rows leaves an empty list
        ' but still returns True.
        If xVarsBuscar.lModoLista Then
            If s.lAceptar Then
                xVarsBuscar.cListaIDs = ""
                If s.lstSelectRows.Count > 0 Then
                    For Each oRow In s.lstSelectRows
                        xVarsBuscar.cListaIDs &= "," & CStr(oRow.GetItem(oCampoID_Buscado.Sentencia.GetAlias))
                    Next
                    xVarsBuscar.cListaIDs = xVarsBuscar.cListaIDs.Substring(1)
                End If
                Return True
            Else
                Return False
            End If
        Else
            ' A negative row index means nothing was chosen. The previous search copy is cleared
            ' first, so it never survives a cancelled search.
            Dim nRow As Integer = s.GetSelectRow
            xVarsBuscar.tvBusqueda = Nothing
            If nRow >= 0 Then
                If oCampoID_Buscado Is Nothing Then Stop
                xVarsBuscar.nID_Buscado = CInt(CType(tvDatos.Item(nRow), cRowBase).GetItem(oCampoID_Buscado.Sentencia.GetAlias))
                xVarsBuscar.rvBuscada = tvDatos.Item(nRow)
                If oCampoNombreBuscado IsNot Nothing Then
                    Dim GetCampoNombreBuscado As String
                    ' A name field that maps directly to a field is read by the sentence's alias,
                    ' otherwise by the column's own alias.
                    If oCampoNombreBuscado.Sentencia.IsField Then GetCampoNombreBuscado = oCampoNombreBuscado.Sentencia.GetAlias Else GetCampoNombreBuscado = oCampoNombreBuscado.GetAlias
                    xVarsBuscar.cNombreBuscado = CStr(CType(tvDatos.Item(nRow), cRowBase).GetItem(GetCampoNombreBuscado))
                Else
                    ' Without a configured name column, the report class supplies the display text
                    ' for the row.
                    xVarsBuscar.cNombreBuscado = oClaseReport.oReportForm_GetTextoColumnaNombreBusqueda(tvDatos.Item(nRow))
                End If
                ' A sorted clone of the results and the ID alias are handed back so the caller can
                ' work through the results.
                xVarsBuscar.tvBusqueda = tvDatos.Clone(True)
                SortDatos(xVarsBuscar.tvBusqueda)
                xVarsBuscar.cCampoID_Buscado = oCampoID_Buscado.Sentencia.GetAlias
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Sub BuscarVisualizar_ClickEvent(sender As Object, e As RoutedEventArgs)
        ' In debug builds on the listed machines, holding Ctrl also writes the bindings file
        ' before the normal action.
        If Aplicacion.IsDebug AndAlso My.Computer.Name.ToUpper.InList({"DESARROLLO1", "DESARROLLO2", "DESARROLLO3"}) AndAlso (Keyboard.Modifiers And ModifierKeys.Control) > 0 Then
            GenerarFicheroBindingsFlutter()
        End If
        BuscarVisualizar()
        e.Handled = True
    End Sub
    Public Sub BuscarVisualizar()
        ' When the search process type equals the report process type, the button runs a search by
        ' event instead of showing the report.
        If nProcBusqueda = nTipoProcesoRpt Then
            RaiseEvent Buscar_Event()
        Else
            ' After waiting for the model to load, three cases block viewing: no model selected
            ' (-1), an index past the loaded list, or a model with no design yet.
            WaitLoadingModelo(False)
            If nRowInformesCfg = -1 Then
                RutTexto.OK_Message("No hay ningún modelo de informe", "No se puede visualizar")
            ElseIf nRowInformesCfg > tvInformesCFG.Count - 1 Then
                RutTexto.OK_Message("No se han leido los modelos de informe", "No se puede visualizar")
            ElseIf tvInformesCFG.Item(nRowInformesCfg).Modelo Is Nothing Then
                RutTexto.OK_Message("No puede visualizar el modelo de informe porque el diseño no se ha establecido aún", "No se puede visualizar")
            Else
                ' Modo is set before both events so their handlers see Visualizar, and
                ' EditarXtraReport runs first so it can adjust ReportAux before the view is built.
                Modo = eModoImprimir.Visualizar
                RaiseEvent EditarXtraReport(ReportAux)
                RaiseEvent Visualizar_Event()
            End If
        End If
    End Sub
    Private Sub Ajustes_ClickEvent(sender As Object, e As RoutedEventArgs)
        Ajustes()
    End Sub
    ''' <summary>
    ''' The settings dialog gets the current model row, print options, model code and this form. If
    ''' LoadNewModelo is set when it closes, the models are read again and the first one is
    ''' selected.
    ''' </summary>
    Private Sub Ajustes()
        If nRowInformesCfg = -1 Then
            RutTexto.OK_Message("No puede acceder a los ajustes si no hay un modelo de informe seleccionado", "Información")
        Else
            Dim s = New cDlgAjustes
            With s
                .xVars.rvInformeActual = tvInformesCFG.Item(nRowInformesCfg)
                .xVars.oOpcionesImpresion = OpcionesImpresion
                .xVars.nID_Modelo = rptControl.getModelo.Codigo
                .xVars.oReportForm = Me
                .WhenClosed = Sub()
                                  If LoadNewModelo Then
                                      LeeInformesCFG()
                                      SelectModelo(0, True, True)
                                  End If
                              End Sub
                .Run(oFrmPadre)
            End With
        End If
    End Sub
    Private Sub Imprimir_ClickEvent(sender As Object, e As RoutedEventArgs)
        Modo = eModoImprimir.Imprimir
        Dim oOpcExport As New cReportBase.cOpcionesExportacion
        ' Only the export button goes through ConfigurarExportacion, starting from the model's
        ' text as file name. If Modo comes back as Ninguno, the export is cancelled.
        If e.OriginalSource Is rptControl.btnExportar Then
            oOpcExport.cNombreArchivo = rptControl.getModelo.GetStr
            ConfigurarExportacion(oOpcExport)
            If Modo = eModoImprimir.Ninguno Then Return
        End If
        Imprimir(Modo, oOpcExport)
    End Sub
    ''' <summary>
    ''' The base version sets Modo to Ninguno, so export is cancelled unless an override fills the
    ''' options and sets a different mode.
    ''' </summary>
    Protected Overridable Sub ConfigurarExportacion(ByRef xOpcionesExportacion As cReportBase.cOpcionesExportacion)
        Modo = eModoImprimir.Ninguno
    End Sub
    ''' <summary>
    ''' Uses the same model checks as BuscarVisualizar. Only when they pass does it store the mode,
    ''' let EditarXtraReport adjust ReportAux, and raise Imprimir_Event with the design type, mode,
    ''' export options and print variables.
    ''' </summary>
    Public Sub Imprimir(nModoActual As eModoImprimir, Optional oOpcExport As cReportBase.cOpcionesExportacion = Nothing, Optional ByRef eVarsImprimir As cReportBase.sVarsImprimir = Nothing)
        WaitLoadingModelo(False)
        If nRowInformesCfg = -1 Then
            RutTexto.OK_Message("No hay ningún modelo de informe", "No se puede imprimir")
        ElseIf nRowInformesCfg > tvInformesCFG.Count - 1 Then
            RutTexto.OK_Message("No se han leido los modelos de informe", "No se puede imprimir")
        ElseIf tvInformesCFG.Item(nRowInformesCfg).Modelo Is Nothing Then
            RutTexto.OK_Message("No puede imprimir el modelo de informe porque el diseño no se ha establecido aún", "No se puede imprimir")
        Else
            Modo = nModoActual
            RaiseEvent EditarXtraReport(ReportAux)
            RaiseEvent Imprimir_Event(TipoDesign, Modo, oOpcExport, eVarsImprimir)
        End If
    End Sub

    ''' <summary>
    ''' With no model selected the design type is reported as Grafico.
    ''' </summary>
    Public ReadOnly Property TipoDesign As eInformesCfg_TipoDesign
        Get
            If nRowInformesCfg < 0 Then
                Return eInformesCfg_TipoDesign.Grafico
            Else
                Return tvInformesCFG.Item(nRowInformesCfg).TipoDesign
            End If
        End Get
    End Property
    Public ReadOnly Property ModeloTicadora As Boolean
        Get
            If nRowInformesCfg < 0 Then
                Return False
            Else
                ' The flag is stored numerically; only the value 1 counts as true.
                Return tvInformesCFG.Item(nRowInformesCfg).ModeloTicadora = 1
            End If
        End Get
    End Property

    Private Sub ReturnFilter_ClickEvent(sender As Object, e As RoutedEventArgs)
        ' Listeners of ReturnFilter_Event run before the parent window starts closing.
        RaiseEvent ReturnFilter_Event()
        oFrmPadre.CloseAsync()
    End Sub
    Private Sub DeleteFilter_ClickEvent(sender As Object, e As RoutedEventArgs)
        ' Marks the sub-query result as "delete filter" for the report class to read after the
        ' window closes.
        oClaseReport.xBuscarReport.nEstadoRetSubQuery = eEstadoRetSubQuery.BorrarFiltro
        oFrmPadre.CloseAsync()
    End Sub
    Private Function CrearClaseDinamica() As TypeBuilder
        ' Each call defines a new run-and-save dynamic assembly holding an empty public type,
        ' "cReportDatos", which gets its properties later.
        Dim assemblyName = New AssemblyName("DynamicReportDatos")
        Dim assemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(assemblyName, AssemblyBuilderAccess.RunAndSave)
        Dim moduleBuilder = assemblyBuilder.DefineDynamicModule(assemblyName.Name)
        Return moduleBuilder.DefineType("cReportDatos", TypeAttributes.Public)
    End Function
    Private Sub CrearPropiedadDinamica(tb As TypeBuilder, cNombre As String, tvDatosReport As IList, dicTablasReportDatos As Dictionary(Of String, System.Collections.IList))
        ' Blocks until the type is flagged as created, pumping the dispatcher at Background
        ' priority so other UI work keeps running.
        While lSeCreoLaClaseDinamica = False
            Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
        End While
        ' Adds an IList property backed by a private field "m_" plus the name, and records the
        ' table in the dictionary for GetObjetoDatosDinamico. A name used twice makes
        ' Dictionary.Add throw.
        Dim pb = tb.DefineProperty(cNombre, PropertyAttributes.HasDefault, GetType(IList), Nothing)
        Dim fb = tb.DefineField("m_" & cNombre, GetType(IList), FieldAttributes.Private)
        ' FamANDAssem combined with Family equals Public. SpecialName marks the method as a
        ' property accessor.
        Dim mb = tb.DefineMethod("get_" & cNombre, MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig Or MethodAttributes.SpecialName, GetType(IList), Type.EmptyTypes)
        Dim il As Emit.ILGenerator = mb.GetILGenerator()
        ' Getter body: load this, load the backing field, return it.
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Ldfld, fb)
        il.Emit(OpCodes.Ret)
        Dim mbs = tb.DefineMethod("set_" & cNombre, MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig Or MethodAttributes.SpecialName, Nothing, New Type() {GetType(IList)})
        Dim ils As Emit.ILGenerator = mbs.GetILGenerator()
        ' Setter body: load this and the value, store the value in the backing field.
        ils.Emit(OpCodes.Ldarg_0)
        ils.Emit(OpCodes.Ldarg_1)
        ils.Emit(OpCodes.Stfld, fb)
        ils.Emit(OpCodes.Ret)
        pb.SetGetMethod(mb)
        pb.SetSetMethod(mbs)
        dicTablasReportDatos.Add(cNombre, tvDatosReport)
    End Sub
    ''' <summary>
    ''' Finishing the type with CreateType means no more properties can be added afterwards. Each
    ''' dictionary entry is then assigned to the property of the same name on the new instance,
    ''' pairing Keys and Values by index.
    ''' </summary>
    Private Function GetObjetoDatosDinamico(tb As TypeBuilder, dicTablasReportDatos As Dictionary(Of String, System.Collections.IList)) As Object
        WaitClaseDinamica()
        Dim ReportType As Type = tb.CreateType()
        Dim oReportDatos = Activator.CreateInstance(ReportType)
        With dicTablasReportDatos
            For i = 0 To .Count - 1
                ReportType.GetProperty(CStr(.Keys(i))).SetValue(oReportDatos, CType(.Values(i), System.Collections.IList), Nothing)
            Next
        End With
        Return oReportDatos
    End Function
    Private Sub WaitClaseDinamica()
        ' Waits for tbPrincipal to be set by other code, pumping the dispatcher at Background
        ' priority.
        If tbPrincipal Is Nothing Then
            While tbPrincipal Is Nothing
                Aplicacion.DoEvents(System.Windows.Threading.DispatcherPriority.Background)
            End While
        End If
    End Sub

    '-----Variables Rpt
    Private Function CrearClaseDinamicaVariables() As TypeBuilder
        ' Builds a separate dynamic type, "cVariablesRptRow", whose properties hold report
        ' variables.
        Dim assemblyName = New AssemblyName("DynamicVariablesDatos")
        Dim assemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(assemblyName, AssemblyBuilderAccess.RunAndSave)
        Dim moduleBuilder = assemblyBuilder.DefineDynamicModule(assemblyName.Name)
        Return moduleBuilder.DefineType("cVariablesRptRow", TypeAttributes.Public)
    End Function
    ''' <summary>
    ''' Works like CrearPropiedadDinamica, but the property and field use the given type T and
    ''' nothing is recorded in a dictionary.
    ''' </summary>
    Private Sub CrearPropiedadDinamicaVariables(tb As TypeBuilder, cNombre As String, T As Type)
        Dim pb = tb.DefineProperty(cNombre, PropertyAttributes.HasDefault, T, Nothing)
        Dim fb = tb.DefineField("m_" & cNombre, T, FieldAttributes.Private)
        Dim mb = tb.DefineMethod("get_" & cNombre, MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig Or MethodAttributes.SpecialName, T, Type.EmptyTypes)
        Dim il As Emit.ILGenerator = mb.GetILGenerator()
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Ldfld, fb)
        il.Emit(OpCodes.Ret)
        Dim mbs = tb.DefineMethod("set_" & cNombre, MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig Or MethodAttributes.SpecialName, Nothing, New Type() {T})
        Dim ils As Emit.ILGenerator = mbs.GetILGenerator()
        ils.Emit(OpCodes.Ldarg_0)
        ils.Emit(OpCodes.Ldarg_1)
        ils.Emit(OpCodes.Stfld, fb)
        ils.Emit(OpCodes.Ret)
        pb.SetGetMethod(mb)
        pb.SetSetMethod(mbs)
    End Sub
    Private Function GetObjetoDinamicoVariables(tb As TypeBuilder, Optional cTabla As String = "") As Object
        ' Only variables whose Tabla equals cTabla are copied; the default value selects variables
        ' with no table. Each variable's Nombre must already be defined as a property, or
        ' GetProperty returns Nothing and the assignment fails.
        Dim ReportType As Type = tb.CreateType()
        Dim oReportDatos = Activator.CreateInstance(ReportType)
        For Each oVariable In Me.tvVariables.SelectRows(Function(v) v.Tabla = cTabla, False, False, False, Nothing)
            With oVariable
                ReportType.GetProperty(.Nombre).SetValue(oReportDatos, .Valor, Nothing)
            End With
        Next
        Return oReportDatos
    End Function

    Public Property MsgErrorCrearInforme As String
End Class
