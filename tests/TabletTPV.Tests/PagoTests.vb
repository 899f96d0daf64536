' The payment split of a document (cDlgPago → FrmPago → Vencimientos), the data of its printed report (cReport) and the
' supplier documents (FrmDocsProveedores). cDlgPago saves in Botones_Click and loads in CargarDatos, both over FrmPago's
' controls (WPF), and FrmDocsProveedores and the print button (FrmDocsClientes) are windows: those steps are followed by
' reading. What runs here: the Vencimientos rows through the program's own classes on the local schema, and cReport's
' data object.
Imports System.Data
Imports System.Reflection
Imports System.Reflection.Emit
Imports ClasesBase
Imports EvnevioDatos
Imports StructsEvnevio
Imports TabletTPV
Imports Xunit

<Collection("BaseDatos")>
Public Class PagoTests
    Implements IDisposable

    Private Const cDB As String = "tpv_test_pago"
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        xAppVars.IsVersionNet = False
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`; CREATE DATABASE `{cDB}`")
        Assert.True(db.oADO.ChangeDataBase(cDB))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.oADO.ChangeDataBase(BaseDatos.cDBTablet)
        db.Ejecutar($"DROP DATABASE IF EXISTS `{cDB}`")
    End Sub

    ''' <summary>The local tables as cApoyo.CrearBaseDatos makes them from ColumnsStructureGestionTPVTablet (the VB6 version), in this database.</summary>
    Private Sub CrearTablas(ParamArray aTablas As String())
        oAplicacionCols = Nothing
        Call New TablasLocales().Crear(aTablas)
    End Sub

    <Fact>
    Public Sub Pago_ElDesgloseReemplazaLosVencimientosDelDocumentoYSeLeenConSuFormaDePago()
        CrearTablas("Vencimientos", "MetodosPago")
        db.Ejecutar($"INSERT INTO `{cDB}`.MetodosPago (evnevioID, Activo, NombreDoc, Como) VALUES (1, 0, 'Contado', 1), (5, 0, 'Tarjeta', 6);
            INSERT INTO `{cDB}`.Vencimientos (ID_Docs, ID_ComoPago, Importe) VALUES (7, 1, 100), (7, 5, 20), (8, 1, 50)")

        ' Accepting the split of document 7 (cDlgPago.Botones_Click): the document's rows are deleted and one row a
        ' method is inserted, in one batch.
        Dim oData As New cDataList
        With New VencimientosList().SQL
            .DELETE(.ID_Docs.IGUAL(7))
            oData.AddUpdate(.ReturnMe())
            For Each oPago In {(1, 70D), (5, 30.5D)}
                .INSERT(.ID_ComoPago.SET_VALUE(oPago.Item1), .Importe.SET_VALUE(oPago.Item2), .ID_Docs.SET_VALUE(7))
                oData.AddUpdate(.ReturnMe())
            Next
        End With
        Assert.True(oData.Execute(True, False, False, True, Nothing, "", ""))

        ' Read back as the supplier documents' window shows them (method's name, amount); document 8 keeps its row.
        Dim tv As New VencimientosList
        With tv.SQL
            .SELEC(.ID_Docs, .Importe, .MetodosPago.NombreDoc)
            .WHERE(.ID_Docs.EN(7, 8))
            .ORDER_BY(.ID_Docs, .evnevioID)
        End With
        tv.Execute()
        Assert.Equal({"7 Contado 70.00", "7 Tarjeta 30.50", "8 Contado 50.00"},
                     tv.Select(Function(rv) FormattableString.Invariant($"{rv.ID_Docs} {rv.V_MetodoPagoNombre} {rv.Importe:0.00}")))
    End Sub

    <Fact>
    Public Sub Informe_ElObjetoDeDatosDelInformeLlevaLaEmpresaYSuLogoBajoSusNombres()
        CrearTablas("Nombres", "Paises", "Provincias", "AppBlobs")
        db.Ejecutar($"INSERT INTO `{cDB}`.Paises (evnevioID, Nombre) VALUES (34, 'España'); INSERT INTO `{cDB}`.Provincias (evnevioID, Nombre) VALUES (15, 'A Coruña');
            INSERT INTO `{cDB}`.Nombres (TipoFicha, Nombre, Apellidos, NIF, ID_Pais, ID_Provincia) VALUES (15, 'Distribuciones', 'Norte', 'B15000000', 34, 15), (1, 'Otro', 'Contacto', '', 34, 15);
            INSERT INTO `{cDB}`.AppBlobs (TipoOrigen, Nombre) VALUES (1, 'Foto'), (4, 'Logo')")

        ' The company (Nombres of TipoFicha 15) and its logo (AppBlobs of TipoOrigen 4), as the print button loads them.
        Dim oData As New cDataList
        Dim tvEmpresa As New NombresList
        With tvEmpresa.SQL
            .SELEC(.Nombre, .NIF, .NombreApellidos, .Paises.Nombre, .Provincias.Nombre)
            .WHERE(.TipoFicha.IGUAL(15))
            oData.AddSelect(tvEmpresa)
        End With
        Dim tvLogo As New AppBlobsList
        With tvLogo.SQL
            .SELEC(cSelecs.GetAllCamposSelectAppBlobs(tvLogo.SQL))
            .WHERE(.TipoOrigen.IGUAL(4))
            oData.AddSelect(tvLogo)
        End With
        Assert.True(oData.Execute())

        ' cReport.CrearClaseDinamica calls AppDomain.DefineDynamicAssembly, which .NET lacks; the same type is begun here.
        Dim oRep As New cReport
        Dim tb = AssemblyBuilder.DefineDynamicAssembly(New AssemblyName("DynamicReportDatos"), AssemblyBuilderAccess.Run) _
                                .DefineDynamicModule("DynamicReportDatos").DefineType("cReportDatos", TypeAttributes.Public)
        Dim dicTablas As New Dictionary(Of String, IList)
        oRep.CrearPropiedadDinamica(tb, "Empresa", tvEmpresa, dicTablas)
        oRep.CrearPropiedadDinamica(tb, "Logo", tvLogo, dicTablas)
        Dim ds As New cReportDataSource From {oRep.GetObjetoDatosDinamico(tb, dicTablas)}

        ' The layout binds to the data object's public properties by name.
        Dim rvEmpresa = CType(ds(0).GetType.GetProperty("Empresa").GetValue(ds(0)), NombresList).Single
        Assert.Equal(("Distribuciones Norte", "B15000000", "España", "A Coruña"), (rvEmpresa.NombreApellidos, rvEmpresa.NIF, rvEmpresa.Paises.Nombre, rvEmpresa.Provincias.Nombre))
        Assert.Equal("Logo", CType(ds(0).GetType.GetProperty("Logo").GetValue(ds(0)), AppBlobsList).Single.Nombre)
    End Sub

End Class
