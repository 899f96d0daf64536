' ClasesBase's rules that run without WPF: the compression of AppBlobs and of
' the report designs that the models form and the designer store, and their load into the report form; a report's
' order by year and its tables' columns; the fields an incident logs; the SQL of a checkbox filter.
Imports System.IO
Imports System.Text
Imports ClasesBase
Imports EvnevioCtls
Imports Xunit

Public Class AppBlobsCompresionTests
    Public Sub New()
        ' .NET gives code page 1252 (ZIP_Text1252, the default) only through this provider; .NET Framework has it built in.
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Aplicacion.IsInteractive = False
    End Sub

    <Fact>
    Public Sub UnTextoComprimidoVuelveIgualEnSuCodificacion()
        Const cTexto As String = "Año: 12,50 € — ñandú"
        Dim aUtf8 = AppBlobs.CompressString(cTexto, AppBlobs.eAppBlobs_TipoRecurso.ZIP_TextUTF8)
        Assert.Equal(cTexto, AppBlobs.UncompressString(aUtf8, AppBlobs.eAppBlobs_TipoRecurso.ZIP_TextUTF8))
        Dim a1252 = AppBlobs.CompressString(cTexto.Replace("—", "-"))
        Assert.Equal(cTexto.Replace("—", "-"), AppBlobs.UncompressString(a1252, AppBlobs.eAppBlobs_TipoRecurso.ZIP_Text1252))
        ' The encoding is not stored: read with the other one, the accented letters come out wrong.
        Assert.NotEqual(cTexto.Replace("—", "-"), AppBlobs.UncompressString(a1252, AppBlobs.eAppBlobs_TipoRecurso.ZIP_TextUTF8))
    End Sub

    <Fact>
    Public Sub UnBlobEsUnZipDeUnaEntradaQueVuelveByteAByte()
        Dim aOriginal = Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 7)).ToArray
        Dim aZip = AppBlobs.Compress(aOriginal, "foto.png")
        Assert.True(aZip.Length < aOriginal.Length)
        Using oZip As New Compression.ZipArchive(New MemoryStream(aZip))
            Assert.Equal("foto.png", oZip.Entries.Single.FullName)
        End Using
        Dim cMsg As String = Nothing
        Assert.Equal(aOriginal, AppBlobs.Uncompress(aZip, cMsg))
    End Sub

    <Fact>
    Public Sub NadaQueComprimirODescomprimirDaNothingConSuMotivo()
        Assert.Null(AppBlobs.CompressString("   "))
        Assert.Null(AppBlobs.Compress(New Byte() {}))
        Dim cMsg As String = Nothing
        Assert.Null(AppBlobs.Uncompress(New Byte() {}, cMsg))
        Assert.Equal("El recurso está vacío", cMsg)
        Assert.Null(AppBlobs.Uncompress(Encoding.ASCII.GetBytes("no es un zip"), cMsg))
        Assert.False(String.IsNullOrEmpty(cMsg))
        ' A text type that is not zipped text is refused, with the reason.
        Assert.Null(AppBlobs.UncompressString(AppBlobs.Compress(New Byte() {65}), cMsg, AppBlobs.eAppBlobs_TipoRecurso.JPEG))
        Assert.Contains("no soportado", cMsg)
    End Sub
End Class

Public Class ModelosInformeCompresionTests
    <Fact>
    Public Sub UnDisenoGuardadoComprimidoSeLeeIgualYUnoSinComprimirPasaTalCual()
        Dim aLayout = Encoding.UTF8.GetBytes("<XtraReportsLayoutSerializer Name=""Ticket""><Bands/></XtraReportsLayoutSerializer>")
        Dim oGuardado = cReportFormBase.Comprimir(New MemoryStream(aLayout))
        Dim aGuardado = oGuardado.ToArray
        Assert.Equal(&H1F, CInt(aGuardado(0)))
        Assert.Equal(&H8B, CInt(aGuardado(1)))
        Dim oLeido = cReportFormBase.Descomprimir(New MemoryStream(aGuardado) With {.Position = 5})
        Assert.Equal(0L, oLeido.Position)
        Assert.Equal(aLayout, oLeido.ToArray)
        ' Designs stored before compression (plain XML) are read as they are.
        Assert.Equal(aLayout, cReportFormBase.Descomprimir(New MemoryStream(aLayout)).ToArray)
    End Sub
End Class

Public Class ModelosInformeCargaTests
    ''' <summary>
    ''' The report form loads a stored model (LoadModelo with the design's bytes, as the models form does) into a new
    ''' cXtraReport and makes the printed copy (ReportAux, whose variable watermark the form reports) from it; with no
    ''' design it starts an empty cXtraReport.
    ''' </summary>
    <Fact>
    Public Sub UnModeloGuardadoSeCargaConSuCopia_YSinDisenoQuedaUnoVacio()
        ' Stored as the designer saves it (cDesignDocumentManagerService.Save): the report's layout, compressed.
        Dim aDiseno As Byte()
        Using oModelo As New cXtraReport With {.WatermarkVariable = True}, oLayout As New MemoryStream
            oModelo.SaveLayout(oLayout)
            aDiseno = cReportFormBase.Comprimir(oLayout).ToArray
        End Using
        Dim oForm As New cReportFormBase
        oForm.LoadModelo(aDiseno)
        Assert.True(oForm.WatermarkVariable)
        oForm.LoadModelo()
        Assert.False(oForm.WatermarkVariable)
    End Sub
End Class

Public Class InformesAgendaTests
    ''' <summary>
    ''' A scheduler report keeps the column mappings of its storage in InformesCfg.AdapterConfig (SaveCommandHandler
    ''' writes StorageConfiguration.Save, the report form reads it back with Load): every mapping makes the round trip.
    ''' </summary>
    <Fact>
    Public Sub LasColumnasDeLaAgendaSeGuardanYSeRecuperan()
        Dim oOrigen As New DevExpress.XtraScheduler.SchedulerStorage
        With oOrigen.Appointments.Mappings
            .AllDay = "TodoElDia" : .AppointmentId = "evnevioID" : .Description = "Notas" : .End = "Hasta"
            .Label = "Color" : .Location = "Sala" : .PercentComplete = "Hecho" : .RecurrenceInfo = "Repeticion"
            .ReminderInfo = "Aviso" : .ResourceId = "ID_Mesa" : .Start = "Desde" : .Status = "Estado"
            .Subject = "Asunto" : .Type = "Tipo"
        End With
        oOrigen.Appointments.DataMember = "Reservas"
        With oOrigen.Resources.Mappings
            .Caption = "Nombre" : .Color = "ColorMesa" : .Id = "evnevioID" : .Image = "Foto" : .ParentId = "ID_Salon"
        End With
        oOrigen.Resources.DataMember = "Mesas"

        Dim cGuardado = StorageConfiguration.Save(New DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter(oOrigen))
        Dim oDestino As New DevExpress.XtraScheduler.SchedulerStorage
        StorageConfiguration.Load(cGuardado, New DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter(oDestino))

        For Each oPar In {(oOrigen.Appointments.Mappings, oDestino.Appointments.Mappings), (CObj(oOrigen.Resources.Mappings), CObj(oDestino.Resources.Mappings))}
            For Each p In oPar.Item1.GetType.GetProperties.Where(Function(x) x.PropertyType Is GetType(String))
                Assert.Equal(p.GetValue(oPar.Item1), p.GetValue(oPar.Item2))
            Next
        Next
        Assert.Equal("Reservas", oDestino.Appointments.DataMember)
        Assert.Equal("Mesas", oDestino.Resources.DataMember)
        ' Nothing stored leaves the storage's mappings as they are.
        StorageConfiguration.Load("", New DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter(oDestino))
        Assert.Equal("Sala", oDestino.Appointments.Mappings.Location)
    End Sub
End Class

Public Class TextosCamposInformeTests
    ''' <summary>
    ''' The report form names its fields, filters and columns through cStringsReport from the descriptions and
    ''' priorities the program loads: the table is matched without its database prefix and without regard to case,
    ''' a field of a joined table carries that table's text, hidden flags and the priority of the report type apply.
    ''' </summary>
    <Fact>
    Public Sub UnCampoTomaSuTextoSuTablaYSuPrioridad()
        cStringsReport.tvDescripciones = New cStringsReport.StringReportList
        cStringsReport.tvDescripciones.AddAllColumns()
        With cStringsReport.tvDescripciones.AddNew
            .ID_DescripcionInformes = 7 : .Tabla = "clientes" : .Campo = "nombre" : .Cabecera = "Cliente"
            .Descripcion = "Nombre del cliente" : .OcultarOrden = 1 : .OcultarBusqueda = 0
        End With
        cStringsReport.tvPrioridades = New cStringsReport.PrioridadesReportList
        cStringsReport.tvPrioridades.AddAllColumns()
        With cStringsReport.tvPrioridades.AddNew
            .ID_Prioridad = 1 : .TipoInforme = 5 : .AliasTabla = "Clientes" : .Campo = "Nombre" : .Prioridad = 3
        End With
        With cStringsReport.tvPrioridades.AddNew
            .ID_Prioridad = 2 : .TipoInforme = 6 : .AliasTabla = "Clientes" : .Campo = "Nombre" : .Prioridad = 9
        End With
        cStringsReport.dicStringTablas = New Dictionary(Of String, String) From {{"CLIENTES", "Clientes del documento"}}

        Dim v = cStringsReport.GetDescripcion("tpv.dbo.Clientes", "Documentos__Clientes", "Nombre", True, 5)
        Assert.Equal("Nombre del cliente (Clientes del documento)", v.cDescripcion)
        Assert.Equal("Nombre del cliente", v.cDescripcionEdit)
        Assert.Equal("Clientes", v.cAliasTabla)
        Assert.Equal(7, v.nID_Descripcion)
        Assert.False(v.lOrdenable)
        Assert.True(v.lVisibleEnBusqueda)
        Assert.Equal(3, v.nPrioridad)
        Assert.Equal("Cliente", cStringsReport.GetCabecera("Clientes", "Clientes", "NOMBRE", False).cCabecera)

        ' A field with no description is shown, sortable and searchable, with no text of its own.
        Dim vSin = cStringsReport.GetDescripcion("Clientes", "Clientes", "Telefono", True, 5)
        Assert.Equal("", vSin.cDescripcion)
        Assert.True(vSin.lOrdenable AndAlso vSin.lVisibleEnBusqueda)
    End Sub
End Class

Public Class OrdenYDisenoInformeTests
    Public Class FilaFecha
        Inherits EvnevioDatos.cRowBase
        Public Property Fecha As Date
    End Class

    ''' <summary>
    ''' A process order "Campo YEAR" sorts the report's rows by the year of the date, also where dates are written
    ''' day first.
    ''' </summary>
    <Fact>
    Public Sub ElOrdenPorAnoDeUnProcesoOrdenaPorElAnoDeLaFecha()
        Dim oCultura = Globalization.CultureInfo.CurrentCulture
        Dim oDiaPrimero = DirectCast(Globalization.CultureInfo.InvariantCulture.Clone, Globalization.CultureInfo)
        oDiaPrimero.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Globalization.CultureInfo.CurrentCulture = oDiaPrimero
        Try
            Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim t = GetType(cReportFormBase)
            Dim oForm As New cReportFormBase With {.nTipoProcesoRpt = 1}
            t.GetField("tvPropiedadesOrden", Flags).SetValue(oForm, New PropiedadesOrdenList)
            t.GetField("dicFieldsOrdenForzado", Flags).SetValue(oForm, New Dictionary(Of EvnevioDatos.cAlias, Boolean))
            t.GetField("cOrdenProceso", Flags).SetValue(oForm, "Fecha YEAR ASC")
            Dim tv As New EvnevioDatos.DatosList(Of FilaFecha)
            For Each d In {#1/10/2023#, #3/15/2020#, #12/20/2021#}
                tv.Add(New FilaFecha With {.Fecha = d})
            Next
            Assert.True(CBool(t.GetMethod("SortDatos", Flags).Invoke(oForm, {tv})))
            Assert.Equal({2020, 2021, 2023}, tv.Select(Function(r) r.Fecha.Year))
        Finally
            Globalization.CultureInfo.CurrentCulture = oCultura
        End Try
    End Sub

    ''' <summary>
    ''' A table left at its 7 columns (the default, which the saved design leaves out) comes back with 7, so the next
    ''' layout pass, such as a resize, keeps its cells.
    ''' </summary>
    <Fact>
    Public Sub UnaTablaDeSieteColumnasLasConservaAlCargarSuDiseno()
        Dim aDiseno As Byte()
        Using oModelo As New cXtraReport, oLayout As New MemoryStream
            Dim oBanda As New DevExpress.XtraReports.UI.DetailBand
            oModelo.Bands.Add(oBanda)
            Dim oTabla As New ReportForm.XREvnevioTable
            oTabla.Rows.Add(New DevExpress.XtraReports.UI.XRTableRow)
            oBanda.Controls.Add(oTabla)
            oTabla.Columnas = 7
            oModelo.SaveLayout(oLayout)
            aDiseno = oLayout.ToArray
        End Using
        Using oCargado As New cXtraReport
            oCargado.LoadLayout(New MemoryStream(aDiseno))
            Dim oTabla = oCargado.AllControls(Of ReportForm.XREvnevioTable).Single
            oTabla.WidthF += 50
            Assert.Equal(7, oTabla.Rows(0).Cells.Count)
        End Using
    End Sub
End Class

Public Class IncidenciasCamposTests
    Private Enum eProcesoPrueba
        Clientes = 1
    End Enum

    ''' <summary>The incidents of a test process, each field numbered by its place in a fixed list.</summary>
    Private Class cIncidenciasPrueba
        Inherits cIncidenciasBase

        Public ReadOnly Property CamposAnotados As List(Of Integer)
            Get
                Return tvCampos.Select(Function(r) r.Campo).ToList
            End Get
        End Property
        Protected Overrides Function GetProcesoByTabla(Optional cTablaForzada As String = "", Optional lHideError As Boolean = False) As [Enum]
            Return eProcesoPrueba.Clientes
        End Function
        Protected Overrides Function GetIDCampoByName(cCampo As String, Optional cTablaSecundaria As String = "") As Integer
            Return Array.IndexOf({"Nombre", "Telefono", "Email", "Notas"}, cCampo) + 1
        End Function
        Public Overrides Function GetNombreCampo(nProceso As [Enum], nCampo As Integer, Optional lHideError As Boolean = False) As String
            Return ""
        End Function
        Public Overrides Function GetNombreTabla(nProceso As [Enum], Optional lHideError As Boolean = False) As String
            Return ""
        End Function
    End Class

    ''' <summary>
    ''' A record's edit logs only the fields whose value changed: a field empty before and after (both Nothing, as
    ''' RutDB.RowObj gives a NULL column) is no change, so no detail row is left without a value for GetSQLGuardar.
    ''' </summary>
    <Fact>
    Public Sub UnCampoVacioAntesYDespuesNoSeAnota()
        Dim oInc As New cIncidenciasPrueba
        oInc.BeginAdd(eProcesoPrueba.Clientes, 0, cIncidenciasBase.eIncidencias_Tipo.Modificacion, 1, 1)
        oInc.AddCampo("Nombre", "Ana", "Ana")
        oInc.AddCampo("Telefono", Nothing, Nothing)
        oInc.AddCampo("Email", Nothing, "ana@example.com")
        oInc.AddCampo("Notas", "Cliente", "Cliente VIP")
        Assert.Equal({3, 4}, oInc.CamposAnotados)
    End Sub
End Class

Public Class FiltrosStr2WhereTests
    ''' <summary>
    ''' The SQL text of a checkbox filter on a bit: a ticked box asks for the bit on, an unticked one for the bit off,
    ''' as the expression form does (BIT_ACTIVO, BIT_INACTIVO).
    ''' </summary>
    <Fact>
    Public Sub UnaCasillaSinMarcarPideElBitApagado()
        Assert.Equal(" AND (IsNull(Flags,0) & 4) > 0", cStr2Where.WhereCheckBox("Flags", 1, 4))
        Assert.Equal(" AND (IsNull(Flags,0) & 4) = 0", cStr2Where.WhereCheckBox("Flags", 0, 4))
    End Sub
End Class
