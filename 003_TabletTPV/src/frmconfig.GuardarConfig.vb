Partial Public Class FrmConfig

    ''' <summary>
    ''' Takes the values of the window back into xAppVars (the reverse of Run) and writes them to the
    ''' tablet's settings file. Returns False, with a message, when a number is not valid or the file
    ''' cannot be written; xAppVars is only changed once every value is valid.
    ''' </summary>
    Private Function GuardarConfig() As Boolean
        Dim nDecimalesPrecioIVA, nCopiasFacturas, nCopiasAlbaranes, nDiasHistoricos, nColGaleriaImagenes, nAuxArticulosBusquedas, nID_Tablet As Integer
        If Not (Entero(getDecimalesPrecioIVA.EditValue, "Decimales precio IVA", nDecimalesPrecioIVA) AndAlso
                Entero(getCopiasFacturas.EditValue, "Copias facturas", nCopiasFacturas) AndAlso
                Entero(getCopiasAlbaranes.EditValue, "Copias albaranes", nCopiasAlbaranes) AndAlso
                Entero(getNumDiasHistoricos.EditValue, "Días históricos", nDiasHistoricos) AndAlso
                Entero(getColGaleriaImagenes.EditValue, "Columnas galería imágenes", nColGaleriaImagenes) AndAlso
                Entero(getAuxArticulosBusquedas.EditValue, "Búsquedas auxiliares de artículos", nAuxArticulosBusquedas)) Then
            Return False
        End If
        ' Only the VB6 version edits the tablet number; the NET version shows its identifier, read only.
        If Not xAppVars.IsVersionNet AndAlso Not Entero(getTablet.EditValue, "Tablet", nID_Tablet) Then Return False

        With xAppVars
            .cSERVER_ORIGEN_NAME = Texto(getServidor.EditValue)
            .cSERVER_ORIGEN_NAME_2 = Texto(getServidor2.EditValue)
            .cSERVER_ORIGEN_DB_GRUPO = Texto(getBDGrupo.EditValue)
            .cSERVER_ORIGEN_DB_EMPRESA = Texto(getBDEmpresa.EditValue)
            .cSERVER_ORIGEN_USER = Texto(getUsuarioDB.EditValue)
            .cSERVER_ORIGEN_PASSWORD = Texto(getContraseñaDB.EditValue)
            ' A server renamed away: the session goes on with the first one, the one the menu's list then shows.
            If .NombreServidorActual <> .cSERVER_ORIGEN_NAME AndAlso .NombreServidorActual <> .cSERVER_ORIGEN_NAME_2 Then .NombreServidorActual = .cSERVER_ORIGEN_NAME

            If .IsVersionNet Then
                .lGestionarRutas = chkGestionarRutas.IsChecked.GetValueOrDefault
                .lGestionarZonas = chkGestionarZonas.IsChecked.GetValueOrDefault
                .lNoCobrosTiempoReal = chkNoCobrosTiempoReal.IsChecked.GetValueOrDefault
                .lDeudasTotales = chkDeudasTotales.IsChecked.GetValueOrDefault
                Dim rvMetodo = TryCast(getMetodoCobroDefecto.SelectedItem, MetodosPagoRow)
                .metodoCobroDefecto = If(rvMetodo Is Nothing, "", rvMetodo.NombreDoc)
                .nCobrosPendientesTipoMostrar = Math.Max(0, getCobrosPendientesTipoMostrar.SelectedIndex)
            Else
                .nID_Tablet = nID_Tablet
            End If

            Dim rvTarifa = TryCast(getTarifaGaleriaDefecto.SelectedItem, GruposRow)
            .tarifaGaleriaDefecto = If(rvTarifa Is Nothing, "", rvTarifa.Valor)
            .nDiasHistoricos = nDiasHistoricos
            .lContenidoHistoricoDocs = chkContenidoHistoricoDocs.IsChecked.GetValueOrDefault
            .lContenidoHistoricoDocsComentarios = chkContenidoHistoricoDocsComentario.IsChecked.GetValueOrDefault
            .lExportarComentariosFinal = chkExportarComentariosFinal.IsChecked.GetValueOrDefault
            .lOcultarOpcionesImpresion = chkOcultarOpcionesImpresion.IsChecked.GetValueOrDefault
            .lMantenerFiltros = chkMantenerFiltros.IsChecked.GetValueOrDefault
            .lOcultarUdsRegalo = chkOcultarUdsRegalo.IsChecked.GetValueOrDefault
            .lNoUsarTransaccionSQLImportacion = chkNoUsarTransaccionSQLImportacion.IsChecked.GetValueOrDefault
            .lForzarImportAllImages = chkForzarImportAllImages.IsChecked.GetValueOrDefault
            ' As when the settings are read, no decimals falls back to 2.
            .nDecimalesPrecioIVA = If(nDecimalesPrecioIVA <= 0, 2, nDecimalesPrecioIVA)
            .lMostrarTeclado = chkMostrarTeclado.IsChecked.GetValueOrDefault
            .lModeloPersonalizado = chkModeloPersonalizado.IsChecked.GetValueOrDefault
            .nModeloFactura = Math.Max(0, getModelo.SelectedIndex)
            .FacturaFile = NombreModeloFactura()
            .nCopiasFacturas = nCopiasFacturas
            .nCopiasAlbaranes = nCopiasAlbaranes
            .nTheme = Math.Max(0, getDevTheme.SelectedIndex)
            .nModoUltimasVentas = Math.Max(0, getModoUltimasVentas.SelectedIndex)
            .nColGaleriaImagenes = nColGaleriaImagenes
            .nAuxArticulosBusquedas = nAuxArticulosBusquedas
        End With

        If Not GuardarTabletINI() Then
            oApoyo.ShowMessage("No se ha podido guardar la configuración en el fichero " & AppTabletTPV.CurrentConfig.TabletINI, FrmMessage.eTipoMensaje.Error)
            Return False
        End If
        ' The theme chosen takes effect now: the menu repaints with the ColorTheme resource that SetTheme sets.
        oApoyo.SetTheme(CType(xAppVars.nTheme, cEnums.eDevThemes))
        Return True
    End Function

    Private Shared Function Texto(oValor As Object) As String
        Return If(oValor Is Nothing, "", CStr(oValor).Trim)
    End Function

    ''' <summary>The value as a whole number of 0 or more (empty is 0); otherwise a message naming the field, and False.</summary>
    Private Shared Function Entero(oValor As Object, cCampo As String, ByRef nValor As Integer) As Boolean
        Dim cValor = Texto(oValor)
        If cValor = "" Then
            nValor = 0
            Return True
        End If
        If Integer.TryParse(cValor, nValor) AndAlso nValor >= 0 Then Return True
        oApoyo.ShowMessage("El valor de """ & cCampo & """ debe ser un número entero no negativo", FrmMessage.eTipoMensaje.Error)
        Return False
    End Function

End Class
