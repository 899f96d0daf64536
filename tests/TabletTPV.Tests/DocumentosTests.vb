' The sales documents: a line's value, the document's tax bases and totals (cApoyo.ValorarLineadoc,
' ValorarDoc) and the lines of the printed document (Factura.repx), the tax of an article (cApoyo.BuscaImpuesto over
' the local Impuestos/ImpuestosX); the document counters in Config are in ConfiguracionTests. The windows that call them
' (FrmDocsClientes, FrmArticulos, cDlgArticulo) cannot run here (WPF).
Imports System.IO
Imports StructsEvnevio
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class DocumentosTests
    Implements IDisposable

    Private Const cDB As String = "tpv_test_docs"
    Private Shared ReadOnly dFecha As New Date(2025, 6, 15)
    Private ReadOnly db As BaseDatos

    ' The session's globals these tests set, given back as they were.
    Private ReadOnly oAntes As (String, Integer, Boolean, cApoyo, cConfig) =
        (xAppVars.cDB_NAME_TABLET, xAppVars.nDecimalesDivisa, xAppVars.IsVersionNet, VarsGloblales.oApoyo, VarsGloblales.oConfig)

    Public Sub New(db As BaseDatos)
        Me.db = db
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`; CREATE DATABASE `{cDB}`")
        Assert.True(db.oADO.ChangeDataBase(cDB))
        xAppVars.cDB_NAME_TABLET = cDB
        xAppVars.nDecimalesDivisa = 2
        xAppVars.IsVersionNet = False
        VarsGloblales.oApoyo = New cApoyo
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        xAppVars.cDB_NAME_TABLET = oAntes.Item1 : xAppVars.nDecimalesDivisa = oAntes.Item2 : xAppVars.IsVersionNet = oAntes.Item3
        VarsGloblales.oApoyo = oAntes.Item4 : VarsGloblales.oConfig = oAntes.Item5
        db.oADO.ChangeDataBase(BaseDatos.cDBTablet)
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`")
    End Sub

    Private Shared Function Linea(nPrecio As Decimal, nUds As Decimal, nUdsRegalo As Decimal, nDto As Decimal, nIVA As Decimal, nRE As Decimal,
                                  Optional nDtoEurosXUd As Decimal = 0) As DocsXRow
        Return New DocsXConTotalRow With {.Precio = nPrecio, .Uds = nUds, .UdsRegalo = nUdsRegalo, .DtoLinea = nDto,
                                          .PorcentajeIVA = nIVA, .PorcentajeRE = nRE, .DtoEurosXUd = nDtoEurosXUd}
    End Function

    <Fact>
    Public Sub ValorarLineadoc_LasUdsDeRegaloNoSeCobranYElDescuentoSeAplica_SinYConImpuestos()
        Dim rvDocX = Linea(12.5D, 5, 1, 10, 21, 5.2D)

        ' 4 charged units of 12.50 less 10%.
        Assert.Equal(45D, oApoyo.ValorarLineadoc(False, rvDocX, False))
        ' The price with 21% IVA and 5.2% RE is 15.78; 4 units less 10%: 56.808.
        Assert.Equal(56.81D, oApoyo.ValorarLineadoc(True, rvDocX, False))
    End Sub

    <Fact>
    Public Sub ValorarDoc_UnaBasePorTipoDeIVAYRecargo_ConSusCuotasYTotal()
        Dim tvDocX As New List(Of DocsXRow) From {
            Linea(10, 3, 0, 0, 21, 5.2D),
            Linea(4.99D, 2, 1, 50, 21, 5.2D),
            Linea(7, 4, 0, 10, 10, 1.4D)}

        Dim tvBases = oApoyo.ValorarDoc(tvDocX, False)

        Assert.Equal(2, tvBases.Count)
        ' 30 + 2.495 rounded to 2.50 (each line is rounded); 21% of 32.50 is 6.825, 5.2% is 1.69.
        Assert.Equal((21D, 5.2D, 32.5D, 6.83D, 1.69D, 41.02D), Base(tvBases(0)))
        ' 28 less 10%; 10% is 2.52, 1.4% is 0.3528.
        Assert.Equal((10D, 1.4D, 25.2D, 2.52D, 0.35D, 28.07D), Base(tvBases(1)))
    End Sub

    Private Shared Function Base(rv As BasesRow) As (Decimal, Decimal, Decimal, Decimal, Decimal, Decimal)
        Return (rv.PorcentajeIVA, rv.PorcentajeRE, rv.BaseImponible, rv.ImporteIVA, rv.ImporteRE, rv.Total)
    End Function

    <Theory>
    <InlineData(False, 28)>
    <InlineData(True, 26)>
    Public Sub ValorarDoc_ElDescuentoPorUnidadSoloEnLaVersionNETYSobreLasUdsCobradas(lNet As Boolean, nBase As Integer)
        xAppVars.IsVersionNet = lNet
        ' 5 units, 1 free, at 7: 28; 0.50 off each of the 4 charged units.
        Dim tvBases = oApoyo.ValorarDoc(New List(Of DocsXRow) From {Linea(7, 5, 1, 0, 21, 0, 0.5D)}, False)

        Assert.Equal(CDec(nBase), tvBases.Single.BaseImponible)
    End Sub

    <Fact>
    Public Sub Factura_LasLineasImpresasEnLaVersionNETSumanLasBases_ConElDescuentoPorUnidad()
        xAppVars.IsVersionNet = True
        ' 4 charged units at 7 less 0.50 each: 26; 2 at 12.50 less 10% and less 0.25 each: 22.
        Dim tvDocsX As New List(Of DocsXRow) From {Linea(7, 5, 1, 0, 21, 0, 0.5D), Linea(12.5D, 2, 0, 10, 10, 0, 0.25D)}
        ' FrmDocsClientes.CargarVencimientosDesglose values the loaded lines; the report iterates Docs.DocX.
        For Each rv As DocsXConTotalRow In tvDocsX
            rv.Total = oApoyo.ValorarLineadoc(False, rv, False, True)
        Next
        ' The line amount, the last binding of the layout's detail band, read from each line.
        Dim xDetalle = XDocument.Load(Path.Combine(AppContext.BaseDirectory, "Factura.repx")).Descendants("Control").
            Single(Function(x) x.@Type.StartsWith("DevExpress.XtraReports.UI.DetailBand"))
        Dim cCampo = xDetalle.Descendants("Binding").Last.@DataMember.Substring("Docs.DocX.".Length)
        Dim aImpresos = tvDocsX.Select(Function(rv) CDec(rv.GetType.GetProperty(cCampo).GetValue(rv))).ToArray

        Assert.Equal({26D, 22D}, aImpresos)
        Assert.Equal(oApoyo.ValorarDoc(tvDocsX, False).Sum(Function(rv) rv.BaseImponible), aImpresos.Sum)
    End Sub

    ''' <summary>The VB6 version's tax table, a row per group and date with the rates of each regime.</summary>
    Private Sub ImpuestoVB6(nGrupo As Integer, cFecha As String, nIVA As Decimal, nRE As Decimal, Optional nActivo As Integer = 0)
        db.Ejecutar(FormattableString.Invariant($"INSERT INTO `{cDB}`.Impuestos (ID_GrupoImpuesto, Activo, FechaInicial, IVAVenta1, IVAVenta2, REVenta2, IVACompra1, IVACompra2, RECompra2)
            VALUES ({nGrupo}, {nActivo}, '{cFecha}', {nIVA}, {nIVA}, {nRE}, {nIVA + 1}, {nIVA + 1}, {nRE + 1})"))
    End Sub

    <Fact>
    Public Sub BuscaImpuestoVB6_ElTipoEnVigorALaFechaDelDocumento_ConElRecargoSoloEnRegimenRE()
        db.CrearTabla(cDB, "Impuestos", New ImpuestosSQL)
        ImpuestoVB6(3, "2010-07-01", 18, 4)
        ImpuestoVB6(3, "2012-09-01", 21, 5.2D)
        ImpuestoVB6(3, "2030-01-01", 25, 6)
        ImpuestoVB6(3, "2020-01-01", 30, 7, nActivo:=eCampoActivo.Inactivo)
        ImpuestoVB6(4, "2012-09-01", 10, 1.4D)
        Dim oApo As New cApoyo, nIVA As Decimal, nRE As Decimal

        Assert.True(oApo.BuscaImpuesto(3, dFecha, eRegFiscal.RE, nIVA, nRE))
        Assert.Equal((21D, 5.2D), (nIVA, nRE))
        Assert.True(oApo.BuscaImpuesto(3, New Date(2011, 1, 1), eRegFiscal.IVA, nIVA, nRE))
        Assert.Equal((18D, 0D), (nIVA, nRE))
        ' Purchases read the purchase columns.
        Assert.True(oApo.BuscaImpuesto(4, dFecha, eRegFiscal.RE, nIVA, nRE, lCompras:=True))
        Assert.Equal((11D, 2.4D), (nIVA, nRE))
    End Sub

    <Fact>
    Public Sub BuscaImpuestoVB6_SinRegimenOSinTipoDelGrupoALaFecha_FalseYCero()
        db.CrearTabla(cDB, "Impuestos", New ImpuestosSQL)
        ImpuestoVB6(3, "2012-09-01", 21, 5.2D)
        Dim oApo As New cApoyo, nIVA As Decimal = 99, nRE As Decimal = 99

        Assert.False(oApo.BuscaImpuesto(3, dFecha, eRegFiscal.Nulo, nIVA, nRE))
        Assert.Equal((0D, 0D), (nIVA, nRE))
        nIVA = 99 : nRE = 99
        Assert.False(oApo.BuscaImpuesto(3, New Date(2012, 8, 31), eRegFiscal.RE, nIVA, nRE, lOcultarMsgError:=True))
        Assert.Equal((0D, 0D), (nIVA, nRE))
        Assert.False(oApo.BuscaImpuesto(5, dFecha, eRegFiscal.RE, nIVA, nRE, lOcultarMsgError:=True))
    End Sub

    <Fact>
    Public Sub BuscaImpuestoNET_ElTipoDeImpuestosXEnVigorSegunElRegimenDelClienteYDeLaEmpresa()
        xAppVars.IsVersionNet = True
        oConfig = New cConfig
        oConfig.rvConfig.RegFiscalEmpresa = eRegFiscal.IVA
        db.CrearTabla(cDB, "Impuestos", New Impuestos_NET_SQL)
        db.CrearTabla(cDB, "ImpuestosX", New ImpuestosX_NET_SQL)
        db.Ejecutar($"INSERT INTO `{cDB}`.Impuestos (evnevioID, Nombre, Activo) VALUES (7, 'General', 0), (8, 'Baja', 2);
            INSERT INTO `{cDB}`.ImpuestosX (ID_Impuesto, FechaInicial, IVA, RE, IVA_REAGP, IGIC) VALUES
              (7, '2010-07-01', 18, 4, 10, 5), (7, '2012-09-01', 21, 5.2, 12, 7), (8, '2012-09-01', 4, 0.5, 2, 3)")
        Dim oApo As New cApoyo, nIVA As Decimal, nRE As Decimal

        Assert.True(oApo.BuscaImpuesto(7, dFecha, eRegFiscal.RE, nIVA, nRE))
        Assert.Equal((21D, 5.2D), (nIVA, nRE))
        Assert.True(oApo.BuscaImpuesto(7, New Date(2011, 1, 1), eRegFiscal.IVA, nIVA, nRE))
        Assert.Equal((18D, 0D), (nIVA, nRE))
        Assert.True(oApo.BuscaImpuesto(7, dFecha, eRegFiscal.AGP, nIVA, nRE))
        Assert.Equal((12D, 0D), (nIVA, nRE))
        ' An exempt client pays no tax; under a company in IGIC, an IVA client neither.
        Assert.True(oApo.BuscaImpuesto(7, dFecha, eRegFiscal.ExentoNacional, nIVA, nRE))
        Assert.Equal((0D, 0D), (nIVA, nRE))
        oConfig.rvConfig.RegFiscalEmpresa = eRegFiscal.IGIC_General
        Assert.True(oApo.BuscaImpuesto(7, dFecha, eRegFiscal.IGIC_General, nIVA, nRE))
        Assert.Equal((7D, 0D), (nIVA, nRE))
        Assert.True(oApo.BuscaImpuesto(7, dFecha, eRegFiscal.IVA, nIVA, nRE))
        Assert.Equal((0D, 0D), (nIVA, nRE))
    End Sub
End Class
