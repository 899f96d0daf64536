Imports System.Windows, System.Windows.Controls.Control, System.ComponentModel
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.XtraReports, DevExpress.XtraReports.UI
Imports DevExpress.XtraScheduler, DevExpress.XtraScheduler.Reporting
Imports System.Reflection.Emit
Imports System.Reflection
Imports System.Linq
Imports System.Runtime.InteropServices

Partial Public Class cReportFormBase
    Implements IDisposable

#Region "Eventos comprobaciones filtros"

#End Region


    ''' <summary>
    ''' Rellena un DataSource con los datos a imprimir y crea el informe
    ''' </summary>
    ''' <param name="tvDatosPredefinidos">Los datos de los que hay que rellenar el informe</param>
    Public Function CrearInforme(Optional ByRef tvDatosPredefinidos As IDatosList = Nothing,
                                 Optional lSoloDatosDelegacionYEmpresa As Boolean = False,
                                 Optional lEditDesign As Boolean = False, Optional lSoloSeleccionarDatos As Boolean = False,
                                 Optional rvInformesCfgFicha As InformesCfg_G_Row = Nothing) As Boolean

        Dim lCancel As Boolean

        'AL CAMBIAR DE INFORME QUE NO CARGUE LOS ANTERIORES DATOS
        Dim dicTablas As Dictionary(Of String, IList) = Nothing

        ' Per-call state is reset so a failed earlier run does not leak its message, focus or
        ' empty-member flag.
        MsgErrorCrearInforme = ""
        DataMemberVacio = False
        CtlFocus = Nothing

        ContinuarConsultaPrincipalSinDatos_SoloEstaVez = False

        tvVariables.Clear()
        ' Title, date and filter variables are built for reports and for any process other than
        ' search. A search process gets none, because tvVariables was just cleared.
        If nTipoProcesoRpt = eTipoProcesoRpt.Informe OrElse
            nTipoProcesoRpt <> nProcBusqueda Then

            dicTablas = New Dictionary(Of String, IList)

            WaitClaseDinamica()

            If Not xVarsRpt.tvDelegacion Is Nothing Then
                CrearPropiedadDinamica(tbPrincipal, "Delegacion", xVarsRpt.tvDelegacion, dicTablas)
            End If
            If Not xVarsRpt.tvEmpresa Is Nothing Then
                CrearPropiedadDinamica(tbPrincipal, "Empresa", xVarsRpt.tvEmpresa, dicTablas)
            End If

            If Not lSoloSeleccionarDatos Then

                Dim cTitulo As String
                Dim dFechaInforme As Date = Date.Now
                ' In this mode a fixed placeholder title and the current time are used, and the
                ' title and date fields are ignored.
                If lSoloDatosDelegacionYEmpresa Then
                    cTitulo = "(Título del informe)"
                Else
                    If rvInformesCfgFicha Is Nothing Then
                        ' Title precedence is the configuration Nombre, then a non-empty
                        ' TituloInforme, then a non-empty title typed in the window.
                        cTitulo = tvInformesCFG.FieldStr("Nombre", nRowInformesCfg)
                        If tvInformesCFG.FieldStr("TituloInforme", nRowInformesCfg) <> "" Then
                            cTitulo = tvInformesCFG.FieldStr("TituloInforme", nRowInformesCfg)
                        End If
                    Else
                        cTitulo = rvInformesCfgFicha.Nombre
                        If rvInformesCfgFicha.TituloInforme <> "" Then
                            cTitulo = rvInformesCfgFicha.TituloInforme
                        End If
                    End If
                    If getTituloInforme IsNot Nothing Then
                        If getTituloInforme.GetStr <> "" Then cTitulo = getTituloInforme.GetStr
                    End If
                    If getFechaInforme IsNot Nothing Then
                        ' A date equal to 1/1/1753 is treated as not entered, so the current time
                        ' is kept.
                        If getFechaInforme.GetDate <> #1/1/1753# Then
                            dFechaInforme = getFechaInforme.GetDate
                        End If
                    End If
                End If
                'DEVOLVEMOS EL VALOR OBTENIDO A LA CLASE HEREDADA PARA QUE PUEDA USARLO
                'CAMBIO DE NombreInforme A TituloInforme
                AddVariable("TituloInforme", "C", "Título del informe", cTitulo, "")
                AddVariable("FechaInforme", "D", "Fecha del informe", dFechaInforme, "")
                AddVariable("InfoFiltros", "C", "Filtros del informe", If(oClaseReport Is Nothing, "", oClaseReport.oReportForm_GetInfoFiltros), "")
            End If
        End If

        WaitLoadingModelo(False)

        If lSoloDatosDelegacionYEmpresa Then

            'CREAMOS LAS CLASES ANTES DE GENERAR LAS PROPIEDADES DINÁMICAS PORQUE EN LAS DINÁMICAS USAMOS LAS ESTÁTICAS
            CrearObjetosVariables(tbPrincipal, dicTablas)

            Dim rdsReportDatos As New cReportDataSource
            rdsReportDatos.Add(GetObjetoDatosDinamico(tbPrincipal, dicTablas))

            'CREAMOS LAS CLASES QUE USAMOS POR DETRÁS (parte 2)
            'Y LO CREAMOS EN BACKGROUND PORQUE TARDA MUCHO Y EN ESTOS MOMENTOS AÚN SE PUEDE SEGUIR HACIENDO UN SELECT DE DATOS

            'CONSTRUIMOS LAS CLASES DINÁMICAS
            'CLASES PRINCIPALES
            CrearClasesDinamicasBackground()

            Report.DataSource = rdsReportDatos
            ' "Variables" is the table CrearObjetosVariables creates for variables with an empty
            ' Tabla.
            Report.DataMember = "Variables"

            ' Resets the row tracker after binding new data.
            nRowAnterior = -1

            CrearInforme = True

        Else

            'USADO EN EL INFORME DE SEGUIMIENTO DEL COBRO
            Dim lErrores As Boolean
            ' Creation stops if a handler returns lErrores as True.
            RaiseEvent ComprobacionesFiltros(lErrores)
            If lErrores Then
                MsgErrorCrearInforme = "Los filtros no son válidos"
                Return False
            End If

            ' Extra tables are rebuilt by handlers on every run except search.
            If nTipoProcesoRpt <> nProcBusqueda Then
                dicTablasExtras.Clear()
                RaiseEvent VariablesEventosTablasExtras()
            End If

            'RELLENAMOS LOS DATOS EN EL DATASET
            oDlDatos = CrearReportDataSet(lCancel, tvDatosPredefinidos, MsgErrorCrearInforme)

            ' A cancelled data load returns False without showing a message.
            If lCancel Then
                Return False
            Else
                If nTipoProcesoRpt = nProcBusqueda Then
                    ' An empty search restores the previous focus and leaves the window open.
                    If tvDatos.Count = 0 Then
                        RutTexto.OK_Message("No se han seleccionado datos", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                        Me.CtlFocus = Me.oCtlOldFocus
                        Return False
                    End If

                    If Not SortDatos(tvDatos) Then
                        Return False
                    End If

                    ' The parent window closes only when Buscar succeeds. Otherwise focus goes
                    ' back where it was.
                    If Buscar(oClaseReport.xBuscarReport) Then
                        oFrmPadre.CloseAsync()
                    Else
                        Me.CtlFocus = Me.oCtlOldFocus
                    End If

                Else

                    If Not lSoloSeleccionarDatos Then
                        ' Page numbering starts at the value typed in getFirstPage, or at 1 when
                        ' the window has no such field.
                        For Each oBand As Band In ReportAux.Bands
                            For Each XRPI As XRPageInfo In oBand.Controls.OfType(Of XRPageInfo)()
                                If getFirstPage Is Nothing Then
                                    XRPI.StartPageNumber = 1
                                Else
                                    XRPI.StartPageNumber = getFirstPage.GetInt
                                End If
                            Next
                        Next
                    End If

                    Try
                        If Not lSoloSeleccionarDatos Then Me.Report.DataSource = Nothing ' DEVEXPRESS 19.1 ViewModel(View) 18/11/2019

                        'Aquí viene cuando se ha pulsado el botón de aceptar y se ha establecido el CrearReportDataSet y se ha hecho el SORT implementado DE INTERFACE IKoalaReportForm en la ventana padre

                        If Not tvDatos Is Nothing AndAlso Not lOcultar_tvDatos Then
                            ' The master table alias is only a default. A DataMember set earlier
                            ' is kept.
                            If Me.DataMember = "" Then Me.DataMember = cAliasTablaMaster
                            CrearPropiedadDinamica(tbPrincipal, cAliasTablaMaster, oDlDatos.GetDatosList(cAliasTablaMaster), dicTablas)
                        End If

                        Dim rmscMascaras As New MascarasList
                        rmscMascaras.Add(rvMascaras.Clone)
                        CrearPropiedadDinamica(tbPrincipal, NameOf(Mascaras), rmscMascaras, dicTablas)

                        'AÑADIMOS EL RESTO DE CONSULTAS
                        For Each rOtraConsultaL As OtrasConsultasRow In tvOtrasConsultas
                            With rOtraConsultaL
                                ' Queries hidden from the report are skipped. Executed queries are
                                ' read from oDlDatos by table name, and the others use the rows
                                ' they already hold.
                                If .MostrarEnInforme = False Then Continue For
                                If .EjecutarConsulta Then
                                    CrearPropiedadDinamica(tbPrincipal, .NombreTabla, oDlDatos.GetDatosList(.NombreTabla), dicTablas)
                                Else
                                    CrearPropiedadDinamica(tbPrincipal, .NombreTabla, .tvDatos, dicTablas)
                                End If
                            End With
                        Next

                        'CREAMOS LAS VARIABLES
                        CrearObjetosVariables(tbPrincipal, dicTablas)

                        'SI DESPUES DE CREAR LAS VARIABLES NO SE HA ESPECIFICADO NINGÚN DATAMEMBER, NO IMPORTA QUE NO LO HAYAMOS USADO YA QUE EN LAS ASIGNACIONES DE LOS EventHandler SE USA UNO TIENE QUE PONER D ONDE SACAR E DATO
                        If Me.DataMember = "" AndAlso Not Me.DataMemberVacio Then
                            RutTexto.OK_Message("No se ha especificado el <B>DataMember</B>", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                            nRowAnterior = -1
                            Return False
                        End If

                        'A PARTIR DE AQUI SE CONSTRUYE EL DATASET QUE SE USARA PARA CONSTRUIR EL INFORME


                        Dim rDatosPrincipal As Object = GetObjetoDatosDinamico(tbPrincipal, dicTablas)

                        'PARA QUE EL INFORME ABRA MÁS RAPIDO
                        'CREAMOS LAS CLASES QUE USAMOS POR DETRÁS
                        'Y LO CREAMOS EN BACKGROUND PORQUE TARDA MUCHO Y EN ESTOS MOMENTOS AÚN SE PUEDE SEGUIR HACIENDO UN SELECT DE DATOS
                        CrearClasesDinamicasBackground()

                        If Not Me.DataMemberVacio Then

                            ' DataMember must name a property added to tbPrincipal above. If it
                            ' does not, GetProperty returns Nothing, GetValue throws, and the
                            ' Catch below reports the error and returns False.
                            tvDatos_DataMember = rDatosPrincipal.GetType.GetProperty(DataMember).GetValue(rDatosPrincipal, Nothing)
                            If tvDatos_DataMember.Count = 0 Then
                                ' The message is suppressed only in a silent mode (not No) with
                                ' lNoMostrarMensajesModoSilencioso set.
                                If oClaseReport.ModoSilencioso = cReportBase.eModoSilenciosoRpt.No OrElse xVarsRpt.lNoMostrarMensajesModoSilencioso = False Then
                                    'OJO, SI ES MODO SILENCIOSO NO MOSTRAR
                                    RutTexto.OK_Message("No se han seleccionado datos", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                                End If
                                nRowAnterior = -1
                                ' Clearing DataMember lets the next call fall back to
                                ' cAliasTablaMaster again.
                                Me.DataMember = ""
                                Me.CtlFocus = Me.oCtlOldFocus
                                Return False
                            End If

                            ' Warns when the bound list is not the process list and nothing
                            ' defines how to sort it.
                            If Not tvDatos_DataMember.Equals(tvDatos) AndAlso Not lOrdenForzadoPorProceso AndAlso Not xFieldsInformesCfg.lOrdenForzado AndAlso Me.tvPropiedadesOrden.Count = 0 Then
                                RutTexto.OK_Message("Mensaje para informar a programación: <BR><BR>El DataMember no es el DataMember por defecto del proceso, posibles soluciones:<BR> * El modelo tenga la marca de ""Orden forzado""<BR> * Definir los campos del List por los que se puede ordenar", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                            End If

                            'ORDENAMOS LOS DATOS SI ES NECESARIO
                            If Not SortDatos(tvDatos_DataMember) Then Return False

                            If lstProcesosEtiquetas.Contains(nTipoProcesoRpt) Then
                                'DUPLICAMOS LOS VALORES ANTES DE IMPRIMIR SI ES POSIBLE IMPRIMIR MÁS DE UN EJEMPLAR DE CADA ETIQUETA
                                Dim oCtxtNumCopiasEtiquetas As VCtxt = oFrmPadre.GetElementByName("getNumCopiasEtiquetas")
                                If oCtxtNumCopiasEtiquetas IsNot Nothing Then
                                    If oCtxtNumCopiasEtiquetas.GetInt > 1 Then
                                        Dim nCopias As Integer = oCtxtNumCopiasEtiquetas.GetInt
                                        ' nCount is taken before any insert because the list grows
                                        ' inside the loop. Each pass puts nCopias - 1 clones right
                                        ' after the current row and then jumps past them, so
                                        ' clones are never cloned again. With 3 rows and nCopias =
                                        ' 3, nCount is 9 and the rows end up as A A A B B B C C C.
                                        Dim nCount As Integer = tvDatos_DataMember.Count * nCopias
                                        Dim nRow As Integer = 0
                                        While nRow < nCount
                                            Dim rv As cRowBase = tvDatos_DataMember(nRow)
                                            For nCopia As Integer = 1 To nCopias - 1
                                                tvDatos_DataMember.Insert(nRow + nCopia, rv.Clone)
                                            Next
                                            nRow += nCopias
                                        End While
                                    End If
                                End If

                                Dim oCtxtPosicionPrimeraEtiqueta As VCtxt = oFrmPadre.GetElementByName("getPosicionPrimeraEtiqueta")
                                If oCtxtPosicionPrimeraEtiqueta IsNot Nothing Then
                                    If oCtxtPosicionPrimeraEtiqueta.GetInt > 1 Then
                                        Dim nPos As Integer
                                        ' Adds new rows at the front so printing starts at the
                                        ' chosen label position. A value of 4 inserts 3 rows. This
                                        ' runs after sorting and after the copies, so these rows
                                        ' stay first and are not duplicated.
                                        For nPos = 1 To oCtxtPosicionPrimeraEtiqueta.GetInt - 1
                                            tvDatos_DataMember.InsertNew(0)
                                        Next
                                    End If
                                End If
                            End If
                        End If

                        'ESTABLECEMOS COMO ORIGEN DE DATOS DEL INFORME
                        If Not lSoloSeleccionarDatos Then

                            Dim rdsReportDatos As New cReportDataSource
                            rdsReportDatos.Add(rDatosPrincipal)

                            'SI ES UN SCHEDULER
                            If Me.EsScheduler Then
                                Dim Storage As New SchedulerStorage()
                                ' Appointments and resources read from the same data source
                                ' object.
                                Storage.Appointments.DataSource = rdsReportDatos
                                Storage.Resources.DataSource = rdsReportDatos
                                Dim printAdapter As New SchedulerStoragePrintAdapter(Storage)
                                Me.oXtraSchedulerReport.SchedulerAdapter = printAdapter
                                If rvInformesCfgFicha Is Nothing Then
                                    StorageConfiguration.Load(tvInformesCFG.FieldStr("AdapterConfig", nRowInformesCfg), printAdapter)
                                Else
                                    StorageConfiguration.Load(rvInformesCfgFicha.AdapterConfig, printAdapter)
                                End If
                                ' When closing time is not after opening time, the close moves to
                                ' the next day. 22:00 to 06:00 becomes 22:00 to 30:00. Equal hours
                                ' give a full 24-hour interval.
                                printAdapter.WorkTime = New WorkTimeInterval(Me.HoraApertura, If(Me.HoraCierre.ToTimeSpan <= Me.HoraApertura.ToTimeSpan, Me.HoraCierre.ToTimeSpan + TimeSpan.FromDays(1), Me.HoraCierre.ToTimeSpan))
                                printAdapter.TimeInterval = New DevExpress.XtraScheduler.TimeInterval(Me.FechaInicio, Me.FechaFin)
                                'PARA IMPRIMIR UN MES ENTERO EL PRIMER DÍA DE LA SEMANA ES EL LUNES
                                printAdapter.FirstDayOfWeek = DevExpress.XtraScheduler.FirstDayOfWeek.Monday

                                ' Replacement happens after StorageConfiguration.Load, so the
                                ' form's labels override the loaded ones. With an empty collection
                                ' the loaded labels stay.
                                If Me.Labels.Count > 0 Then
                                    'BORRAMOS LOS QUE LLEGAN EN EL RESOURCE
                                    With printAdapter.SchedulerStorage.Appointments.Labels
                                        .Clear()
                                        For Each AL As AppointmentLabel In Me.Labels
                                            .Add(AL)
                                        Next
                                    End With
                                End If

                                ' Same rule as labels: statuses are replaced only when the form
                                ' defines some.
                                If Me.Statuses.Count > 0 Then
                                    'BORRAMOS LOS QUE LLEGAN EN EL RESOURCE
                                    With printAdapter.SchedulerStorage.Appointments.Statuses
                                        .Clear()
                                        For Each ST As AppointmentStatus In Me.Statuses
                                            .Add(ST)
                                        Next
                                    End With
                                End If

                            End If


                            Report.DataSource = rdsReportDatos

                            If Me.DataMemberVacio Then
                                Report.DataMember = ""
                            Else
                                Report.DataMember = DataMember
                            End If

                            ' Keeps the source and member just bound so they can be reused after
                            ' DataMember is cleared below.
                            Me.oDatosLast = rdsReportDatos
                            Me.cDataMemberLast = Me.DataMember
                            Me.lDataMemberVacioLast = Me.DataMemberVacio

                            nRowAnterior = -1
                            ' DataMember is reset only after being copied into Report and
                            ' cDataMemberLast.
                            Me.DataMember = ""
                        End If

                    Catch ex As Exception
                        ' Any failure while binding is shown to the user and makes the call return
                        ' False.
                        If VC_Error.Show(ex) Then Debugger.Break()
                        Return False
                    End Try

                End If
                Return True
            End If
        End If
    End Function

    Public Sub ToXML()

        Dim saveFileDialog As Microsoft.Win32.SaveFileDialog = New Microsoft.Win32.SaveFileDialog()
        With saveFileDialog
            .Filter = "XML (*.xml)|*.xml"
            .Title = "Indique dónde desea guardar el fichero"
        End With

        If saveFileDialog.ShowDialog() = True Then
            ' Exports the list bound by the last CrearInforme, including label copies and the rows
            ' added at the front.
            System.IO.File.WriteAllText(saveFileDialog.FileName, tvDatos_DataMember.ToXml(True, False, Nothing))
        End If


    End Sub

    Private Function SortDatos(tvDatosActual As IDatosList) As Boolean

        Dim bAsc, bYear As Boolean
        Dim oExpressions As List(Of Func(Of cRowBase, Object))
        Dim eOrden As List(Of EvnevioDatos.eOrden)
        Dim nX As Integer

        ' lNoOrdenar skips sorting and still counts as success.
        If xVarsRpt.lNoOrdenar Then
            Return True
        End If

        'PUEDEN LLEGAR POR CONFIGURACIÓN Y ALGUNOS DE DESDE EL PROCESO
        oExpressions = New List(Of Func(Of cRowBase, Object))
        eOrden = New List(Of EvnevioDatos.eOrden)

        ' When tvPropiedadesOrden has entries, only cOrdenProceso is used and
        ' dicFieldsOrdenForzado is ignored. Otherwise forced fields win. The process order applies
        ' only when neither lOrdenForzadoPorProceso nor the model's lOrdenForzado is set.
        If tvPropiedadesOrden.Count > 0 Then
            'TIENEN PRIORIDAD SOBRE LAS OTRAS
            If cOrdenProceso <> "" Then
                Dim cFields() As String = cOrdenProceso.Split("|"c)

                For Each cFieldL As String In cFields

                    Dim cField As String

                    ' Anything without " ASC" sorts descending, so "Fecha" alone is descending.
                    ' The field name is the text before the first space.
                    bAsc = cFieldL.ToUpper.Contains(" ASC")
                    bYear = cFieldL.ToUpper.Contains(" YEAR")

                    'WARNING: El orden de campos definido en el proceso no contempla la posibilidad de campos relacionados.
                    'La limpieza del campo en .Field por comparación/separación de los espacios sólo podría estar funcionando
                    'correctamente si el campo sobre el que se ordena están en la tabla principal del informe.

                    cField = RutTexto.LeftChar(cFieldL, " ", False)
                    If bYear Then
                        ' Sorts on the year of a date value, or otherwise on the first four characters
                        ' of the value's text. Values that are Nothing, or non-date values shorter
                        ' than four characters, fail. If that happens while sorting, the Catch below
                        ' returns False.
                        oExpressions.Add(Function(r) GetClaveYear(CallByName(r, cField, CallType.Get)))
                    Else
                        oExpressions.Add(Function(r) CallByName(r, cField, CallType.Get))
                    End If


                    eOrden.Add(If(bAsc, EvnevioDatos.eOrden.Asc, EvnevioDatos.eOrden.Desc))

                Next
            End If
        Else
            If dicFieldsOrdenForzado.Count > 0 Then
                'PRIORIDAD SOBRE EL DEL PROCESO
                For nX = 0 To dicFieldsOrdenForzado.Count - 1
                    Dim cField As String
                    cField = dicFieldsOrdenForzado.Keys(nX).GetAliasStr
                    oExpressions.Add(Function(r) CallByName(r, cField, CallType.Get))
                    eOrden.Add(If(dicFieldsOrdenForzado.Values(nX), EvnevioDatos.eOrden.Asc, EvnevioDatos.eOrden.Desc))
                Next
            Else
                If lOrdenForzadoPorProceso = False AndAlso Not xFieldsInformesCfg.lOrdenForzado Then
                    If cOrdenProceso <> "" Then
                        Dim cFields() As String = cOrdenProceso.Split("|"c)

                        For Each cFieldL As String In cFields
                            Dim cField As String

                            bAsc = cFieldL.ToUpper.Contains(" ASC")
                            bYear = cFieldL.ToUpper.Contains(" YEAR")

                            'WARNING: El orden de campos definido en el proceso no contempla la posibilidad de campos relacionados.
                            'La limpieza del campo en .Field por comparación/separación de los espacios sólo podría estar funcionando
                            'correctamente si el campo sobre el que se ordena están en la tabla principal del informe.

                            cFieldL = RutTexto.LeftChar(cFieldL, " ", False)
                            cField = cFieldL
                            If bYear Then
                                oExpressions.Add(Function(r) GetClaveYear(CallByName(r, cField, CallType.Get)))
                            Else
                                oExpressions.Add(Function(r) CallByName(r, cField, CallType.Get))
                            End If
                            eOrden.Add(If(bAsc, EvnevioDatos.eOrden.Asc, EvnevioDatos.eOrden.Desc))
                        Next
                    End If
                End If
            End If
        End If

        Try
            ' With no sort expressions the list keeps its order and the call still succeeds.
            ' Search processes use the grid sort instead.
            If oExpressions.Any Then
                If nTipoProcesoRpt = nProcBusqueda Then
                    tvDatosActual.SetSortGrid(oExpressions, eOrden)
                Else
                    tvDatosActual.SetSort(oExpressions, eOrden)
                End If
            End If
            Return True

        Catch ex As Exception
            RutTexto.OK_Message("Se ha producido un error ordenando los datos.<BR><BR>" & ex.Message, "Error", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Error, 0)
            Return False
        End Try

    End Function

    Private Shared Function GetClaveYear(oValor As Object) As Object
        If TypeOf oValor Is Date Then Return CDate(oValor).Year.ToString("0000")
        Return oValor.ToString.Substring(0, 4)
    End Function

    ''' <summary>
    ''' Selecciona los datos del informe sin generar el informe
    ''' </summary>
    Public Function SeleccionarDatosSinGenerarReport() As Boolean
        ' Runs the full selection and sort without touching the report's data source.
        Return CrearInforme(lSoloSeleccionarDatos:=True)
    End Function

    Friend Sub ChangeOptionsPresets_Event(ByRef e As ChangeOptionsPresetsEventArgs)
        RaiseEvent ChangeOptionsPresets(e)
    End Sub

    Public Sub LiberarMemoria(Optional ByVal lLiberarMemoriaXtraReport As Boolean = True)

        If lLiberarMemoriaXtraReport AndAlso Not Me.Report Is Nothing Then
            Me.Report.DataSource = Nothing ' DEVEXPRESS 19.1 ViewModel(View) 18/11/2019
            Try
                ' Failures here are only logged, so the data lists are still released below.
                Me.Report.CreateDocument()
            Catch ex As Exception
                Aplicacion.Log.WriteLine("Excepcion {0} al liberar memoria (ReportForm):  {1}", ex.GetType.ToString, ex.Message)
            End Try
        End If

        If Not Me.oDlDatos Is Nothing Then
            Me.oDlDatos.LiberarMemoria()
            Me.oDlDatos = Nothing
        End If

        ' The bound list is emptied only when lClearDataMember is set.
        If lClearDataMember AndAlso Not tvDatos_DataMember Is Nothing Then
            tvDatos_DataMember.Clear(True)
        End If

    End Sub

#Region "Lista de Variables"

    Private Sub CrearObjetosVariables(tbReportDatos As TypeBuilder, dicTablasReportDatos As Dictionary(Of String, IList))

        'CREAMOS CLASES DINÁMICAS PARA CADA TABLA
        Dim dicTbTablas As New Dictionary(Of String, TypeBuilder)
        With tvVariables
            Dim cLastTable As String = ""
            Dim nIndexTB As Integer = 0
            ' Ordering by Tabla keeps each table's variables together, so each distinct Tabla
            ' takes the next builder from lstTbVariables. Tablas "", "", "A" use builders 0 and 1.
            ' lstTbVariables needs at least one builder per distinct Tabla.
            For Each rVariableL As VariablesEventosRptRow In From i In tvVariables Order By i.Tabla

                With rVariableL
                    ' The Count = 0 test is needed because the first Tabla may be "", which equals
                    ' the initial cLastTable and would otherwise never get a builder.
                    If cLastTable <> .Tabla OrElse dicTbTablas.Count = 0 Then
                        dicTbTablas.Add(.Tabla, lstTbVariables(nIndexTB))
                        nIndexTB += 1
                        cLastTable = .Tabla
                    End If

                    ' Valor must not be Nothing, because its runtime type becomes the property
                    ' type.
                    CrearPropiedadDinamicaVariables(dicTbTablas.Values(dicTbTablas.Count - 1), .Nombre, .Valor.GetType)
                End With

            Next
        End With

        'CREAMOS CLASES DINÁMICAS PARA CADA TABLA DE GRUPO
        With dicTbTablas
            For nX As Integer = 0 To .Count - 1
                Dim rVariable As Object = GetObjetoDinamicoVariables(.Values(nX), .Keys(nX))

                Dim tvVariables As New VariablesRptList
                tvVariables.Add(rVariable)

                ' Variables with an empty Tabla are published as "Variables", the DataMember used
                ' when only delegation and company data are wanted.
                CrearPropiedadDinamica(tbReportDatos, If(.Keys(nX) = "", "Variables", .Keys(nX)), tvVariables, dicTablasReportDatos)
            Next
        End With

    End Sub

#End Region

End Class
