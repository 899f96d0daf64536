' The invoice layouts of models 1-3 (TABLET.INI's MODELO_FACTURAS, cEnums.eReport_Modelo: A5, the ticket printers' 8 cm
' and 11 cm rolls): FrmDocsClientes prints, previews and designs the document through cReport with the layout named after
' the model (NombreModeloFactura), from the working folder, over the data object it builds (a window: its step is
' followed by reading).
Imports System.Reflection
Imports DevExpress.XtraReports.UI
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

Public Class InformesTests
    ''' <summary>
    ''' The lists of the data object btnImprimir_Click builds, by name. "Docs" is CalcularFactura's DocsFacturaList, a
    ''' class of the window, which does not load on .NET: its rows are DocsRow with the lines related as DocX.
    ''' </summary>
    Private Shared ReadOnly dicListas As New Dictionary(Of String, Type) From {
        {"Docs", GetType(DocsList)}, {"Docs.DocX", GetType(DocsXConTotalList)}, {"Config", GetType(ConfigList)},
        {"Empresa", GetType(NombresList)}, {"Logo", GetType(AppBlobsList)}}

    <Theory>
    <InlineData(1, 583, 827)>
    <InlineData(2, 315, 1169)>
    <InlineData(3, 433, 1169)>
    Public Sub ElModeloDeFacturaCargaEnSuPapel_YCadaCampoEstaEnLosDatosDelDocumento(nModelo As Integer, nAncho As Integer, nLargo As Integer)
        xAppVars.nModeloFactura = nModelo
        xAppVars.lModeloPersonalizado = False
        Dim oRep As New cReport
        ' The window's ".\" & FacturaFile & ".repx": the model's file in the working folder, where the build copies it.
        oRep.CargarReport(NombreModeloFactura() & ".repx")
        Dim oReport = DirectCast(GetType(cReport).GetField("oXtraReport", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oRep), XtraReport)
        Assert.Equal((nAncho, nLargo), (oReport.PageSize.Width, oReport.PageSize.Height))

        ' Every binding, and the band's list, names a list of the data and the fields of its rows; the line's amount is
        ' the line total the window sets.
        Dim lstRutas = oReport.AllControls(Of XRControl).SelectMany(Function(c) c.DataBindings.Cast(Of XRBinding)).Select(Function(b) b.DataMember).ToList
        Assert.Contains("Docs.DocX.Total", lstRutas)
        lstRutas.Add(oReport.DataMember)
        For Each cRuta In lstRutas
            Dim cLista = dicListas.Keys.Where(Function(k) (cRuta & ".").StartsWith(k & ".")).OrderBy(Function(k) k.Length).Last
            Dim t = dicListas(cLista)
            For Each cCampo In cRuta.Substring(cLista.Length).Split({"."c}, StringSplitOptions.RemoveEmptyEntries)
                ' A list's fields are those of its rows.
                Dim tLista = t.GetInterfaces.FirstOrDefault(Function(i) i.IsGenericType AndAlso i.GetGenericTypeDefinition Is GetType(IList(Of )))
                If tLista IsNot Nothing Then t = tLista.GetGenericArguments()(0)
                Dim p = t.GetProperties.FirstOrDefault(Function(q) q.Name = cCampo)
                Assert.True(p IsNot Nothing, cRuta)
                t = p.PropertyType
            Next
        Next
    End Sub
End Class
