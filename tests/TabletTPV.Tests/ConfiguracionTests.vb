' The tablet's configuration row: cConfig (ModuloGestion.vb) reads and saves it, with the document counters, NET version.
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

<Collection("BaseDatos")>
Public Class ConfiguracionTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        db.CrearTabla(BaseDatos.cDBTablet, "Config", New ConfigSQL)
    End Sub

    <Fact>
    Public Sub Save_CambiaLaFilaUnicaYReleerLaDevuelveConSusOpcionesYLosCerosComoCeros()
        Dim oConfig As New cConfig
        oConfig.Releer(True)
        With oConfig.rvConfig
            .ClaveSerie = "A" : .ID_Serie = 3 : .NombreUdsAux = "Cajas" : .ZonasClientes = "N"
            .Opciones_Perfil = eOpciones_Perfil.NoPermitirBajarVentas
            ' The document counters, as FrmDocsClientes.btnGuardar leaves them after an order numbered 57 in 2025.
            .NumFacturaSiguiente = 12 : .NumAlbaranSiguiente = 30 : .NumPedidoSiguiente = 58 : .YearNumber = 2025
        End With
        oConfig.Save(True)
        ' The updater sets the auxiliary units' name, and the next import saves the row again with its own values.
        With oConfig.rvConfig
            .NombreUdsAux = "Packs" : .ID_Agente1 = 6 : .ID_Serie = 0
            .Opciones_Perfil = eOpciones_Perfil.VerMargenesGanancia Or eOpciones_Perfil.AvisoRiesgoNoAvisar
        End With
        oConfig.Save(True)

        Assert.Equal(1, db.oADO.ReturnSQLInt("SELECT COUNT(*) FROM Config"))
        oConfig = New cConfig
        oConfig.Releer(True)
        Dim rv = oConfig.rvConfig
        Assert.NotEqual(0, rv.evnevioID)   ' InitSesionEmpresa: 0 would be an empty database
        Assert.Equal({"A", "Packs", "N"}, {rv.ClaveSerie, rv.NombreUdsAux, rv.ZonasClientes})
        Assert.Equal(eOpciones_Perfil.VerMargenesGanancia Or eOpciones_Perfil.AvisoRiesgoNoAvisar, rv.Opciones_Perfil)
        Assert.Equal((12, 30, 58, 2025), (rv.NumFacturaSiguiente, rv.NumAlbaranSiguiente, rv.NumPedidoSiguiente, rv.YearNumber))
        ' Zeros go to the database as NULL and come back as zeros.
        Assert.Equal({6, 0, 0}, {rv.ID_Agente1, rv.ID_Agente2, rv.ID_Serie})
    End Sub

End Class
