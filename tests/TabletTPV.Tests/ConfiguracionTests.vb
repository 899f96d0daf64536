' The tablet's configuration row (cConfig in ModuloGestion.vb, not in the build yet: its steps are written out here as it takes them).
Imports ClasesBase
Imports EvnevioDatos
Imports TabletTPV
Imports TabletTPV.cEnums
Imports Xunit

Friend Module ConfiguracionPrograma

    ''' <summary>cConfig.Releer(lVersionNet:=True); cConfig names the key verialID, which ConfigSQL and ConfigRow call evnevioID.</summary>
    Function Releer() As ConfigRow
        Dim oCfs As New ConfigList
        With oCfs.SQL
            .SELEC(.evnevioID, .ID_Puesto, .ID_Usuario, .ID_Almacen, .ID_Serie, .ClaveSerie,
                   .NumFacturaSiguiente, .NumAlbaranSiguiente, .RegFiscalEmpresa, .Flags_Opciones, .Flags_Procesos, .Flags_Importacion, .YearNumber,
                   .Servidor, .IP_Publica, .BaseDatos, .RutaDocVisitas)
            .SELEC(.ID_Delegacion, .ID_Empresa, .ID_AreaVenta, .NumPedidoSiguiente, .Opciones_Perfil, .ID_Agente1, .ID_Agente2, .NombreUdsAux, .ZonasClientes)
        End With
        If oCfs.Execute AndAlso oCfs.Count > 0 Then Return oCfs(0)
        oCfs.AddAllColumns()
        Return oCfs.AddNew
    End Function

    ''' <summary>cConfig.Save(lVersionNet:=True): the table emptied and the one row inserted, in one command.</summary>
    Sub Save(rvConfig As ConfigRow)
        Dim cSQL As String
        With New ConfigSQL
            .TRUNCATE()
            cSQL = .GetSQL
            .INSERT(.ID_Serie.SET_VALUE(rvConfig.ID_Serie),
                    .ClaveSerie.SET_VALUE(rvConfig.ClaveSerie),
                    .ID_Puesto.SET_VALUE(rvConfig.ID_Puesto),
                    .ID_Usuario.SET_VALUE(rvConfig.ID_Usuario),
                    .ID_Almacen.SET_VALUE(rvConfig.ID_Almacen),
                    .IP_Publica.SET_VALUE(rvConfig.IP_Publica),
                    .RegFiscalEmpresa.SET_VALUE(rvConfig.RegFiscalEmpresa),
                    .NumFacturaSiguiente.SET_VALUE(rvConfig.NumFacturaSiguiente),
                    .NumAlbaranSiguiente.SET_VALUE(rvConfig.NumAlbaranSiguiente),
                    .YearNumber.SET_VALUE(rvConfig.YearNumber),
                    .Flags_Importacion.SET_VALUE(rvConfig.Flags_Importacion),
                    .Flags_Opciones.SET_VALUE(rvConfig.Flags_Opciones),
                    .Flags_Procesos.SET_VALUE(rvConfig.Flags_Procesos),
                    .RutaDocVisitas.SET_VALUE(rvConfig.RutaDocVisitas))
            .INSERT(.ID_Empresa.SET_VALUE(rvConfig.ID_Empresa),
                    .ID_Delegacion.SET_VALUE(rvConfig.ID_Delegacion),
                    .ID_AreaVenta.SET_VALUE(rvConfig.ID_AreaVenta),
                    .NumPedidoSiguiente.SET_VALUE(rvConfig.NumPedidoSiguiente),
                    .Opciones_Perfil.SET_VALUE(CInt(rvConfig.Opciones_Perfil)),
                    .ID_Agente1.SET_VALUE(rvConfig.ID_Agente1),
                    .ID_Agente2.SET_VALUE(rvConfig.ID_Agente2),
                    .NombreUdsAux.SET_VALUE(rvConfig.NombreUdsAux),
                    .ZonasClientes.SET_VALUE(rvConfig.ZonasClientes))
            cSQL &= .GetSQL
        End With
        PublicGlobalInstances.DatabaseAccess.ExecuteCommand(cSQL)
    End Sub

End Module

<Collection("BaseDatos")>
Public Class ConfiguracionTests
    Private ReadOnly db As BaseDatos

    Public Sub New(db As BaseDatos)
        Me.db = db
        db.CrearTabla(BaseDatos.cDBTablet, "Config", New ConfigSQL)
    End Sub

    <Fact>
    Public Sub Save_CambiaLaFilaUnicaYReleerLaDevuelveConSusOpcionesYLosCerosComoCeros()
        Dim rv = Releer()
        rv.ClaveSerie = "A" : rv.ID_Serie = 3 : rv.NombreUdsAux = "Cajas" : rv.ZonasClientes = "N"
        rv.Opciones_Perfil = eOpciones_Perfil.NoPermitirBajarVentas
        Save(rv)
        ' The updater sets the auxiliary units' name, and the next import saves the row again with its own values.
        rv.NombreUdsAux = "Packs" : rv.ID_Agente1 = 6 : rv.ID_Serie = 0
        rv.Opciones_Perfil = eOpciones_Perfil.VerMargenesGanancia Or eOpciones_Perfil.AvisoRiesgoNoAvisar
        Save(rv)

        Assert.Equal(1, db.oADO.ReturnSQLInt("SELECT COUNT(*) FROM Config"))
        rv = Releer()
        Assert.NotEqual(0, rv.evnevioID)   ' InitSesionEmpresa: 0 would be an empty database
        Assert.Equal({"A", "Packs", "N"}, {rv.ClaveSerie, rv.NombreUdsAux, rv.ZonasClientes})
        Assert.Equal(eOpciones_Perfil.VerMargenesGanancia Or eOpciones_Perfil.AvisoRiesgoNoAvisar, rv.Opciones_Perfil)
        ' Zeros go to the database as NULL and come back as zeros.
        Assert.Equal({6, 0, 0}, {rv.ID_Agente1, rv.ID_Agente2, rv.ID_Serie})
    End Sub

End Class
