' Keeps an in-memory article catalogue along with tariff group names, alternative EAN codes and
' JPEG image blobs per article, and fills per-tariff prices into each article row on demand.
' Refresh loads everything. Images and alternative EANs run as one batched query, while tariff
' names and articles are initialised directly. CalcularTarifa must run for a tariff before an
' article row's GetPrecioTarifa returns anything but -1. The tariff group's Seleccionada column
' records that the work is done. cFichaDB configures a record form for the main database and asks
' the user to confirm a deletion, with a description and a cause.
Imports EvnevioDatos.cSentencia
Imports ClasesBase
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioGlobalResources.ItemsGrid

''' <summary>
''' All public members read or modify the same three lists, so rows returned by GetListArticulos or
''' GetRowArticulo are the cached rows themselves, and later price or stock updates show through
''' them.
''' </summary>
Public Class cArticulos
    Implements IDisposable

    Private tvArticulosTarifas As New ArticulosTarifasList
    Private tvEanAlternativos As New ArtEANAlternativosList
    Private tvNombresTarifas As New GruposList
    ''' <summary>
    ''' Guards Dispose so member cleanup runs at most once.
    ''' </summary>
    Private lDisposed As Boolean = False

    ''' <summary>
    ''' Loading happens in the constructor, so a failed query throws out of New and no instance is
    ''' returned.
    ''' </summary>
    Public Sub New()
        Refresh()
    End Sub

    Public Sub Refresh()

        Dim oDataList = New cDataList

        ' Only JPEG blobs whose origin type is Articulos are fetched; the relation set after
        ' Execute attaches them to articles.
        Dim oDataListTrats = New AppBlobsList
        With oDataListTrats.SQL
            .SELEC(GetAllCamposSelectAppBlobs(oDataListTrats.SQL))
            .WHERE(.TipoRecurso.IGUAL(cEnums.eAppBlobs_TipoRecurso.JPEG), .TipoOrigen.IGUAL(cEnums.eAppBlobs_TipoOrigen_O.Articulos))
        End With
        oDataList.AddSelect(oDataListTrats)


        With tvNombresTarifas.SQL
            ' Seleccionada starts as a constant False column; CalcularTarifa sets it to True once
            ' a tariff's prices are stored, so later calls return at once.
            .SELEC(.evnevioID, .ADD_INT("Seleccionada", False))
            ' Without IsVersionNet the two option columns are replaced by constant 0 columns, so
            ' CalcularTarifa still finds them but no real option value is read.
            If xAppVars.IsVersionNet Then
                .SELEC(.OpcionesTarifasArticulos, .ID_TarifaPrecioBase)
                AddFiltroTarifasClientes(tvNombresTarifas.SQL)
            Else
                .SELEC(.ADD_INT("OpcionesTarifasArticulos", 0), .ADD_INT("ID_TarifaPrecioBase", 0))
            End If
            .WHERE(.Clave.IGUAL("TARIFAS"))
            ' Ordering by evnevioID fixes the row positions returned by GetIndiceTarifa.
            .ORDER_BY(.evnevioID)
            tvNombresTarifas.Init(.GetSQL(True))
        End With
        With New ArticulosSQL
            ' Besides the article fields, the family's decimal settings are loaded for price
            ' rounding, and its lot, batch and expiry flags are loaded for the filter in
            ' GetListArticulos.
            .SELEC(GetAllCamposSelectArticulos(.ReturnMe))
            .SELEC(.ADD_INT("Seleccionada", 0), _
                .Arboles.RutaPadre, .Arboles.Nombre, .Arboles.Clave, _
                    .Familias.DecPrecioCompras, .Familias.DecPrecioVentas, .Familias.DecUdsCompras, .Familias.DecUdsVentas, _
                        .Familias.GestionLotes, .Familias.GestionPartidas, .Familias.GestionCaducidad)
            .ORDER_BY(.Nombre)
            tvArticulosTarifas.Init(.GetSQL(True))
        End With
        With tvEanAlternativos.SQL
            ' CodigoProveedor is returned uppercased while CodigoFisico keeps the stored spelling
            ' of the same code.
            .SELEC(.ID_ArticuloOrigen, .CodigoProveedor.UPPER.AS_ALIAS("CodigoProveedor"), .ID_ProveedorOrigen, .CodigoProveedor.AS_ALIAS("CodigoFisico"))
            .ORDER_BY(.ID_ArticuloOrigen)
            oDataList.AddSelect(tvEanAlternativos)
        End With

        ' The batch executes the image and EAN queries together; a False result throws a plain
        ' Exception with no message.
        If Not oDataList.Execute(True) Then Throw New Exception
        ' This must run after the Execute call, because oDataListTrats is filled only there. It
        ' links each article to its images through evnevioID = ID_Origen.
        tvArticulosTarifas.SetRelation(oDataListTrats, Function(rvArt As ArticulosTarifasRow, rvBlob As AppBlobsRow) rvArt.evnevioID = rvBlob.ID_Origen, "Recursos")

    End Sub


    ''' <summary>
    ''' Returns True when the tariff's prices are in place, either already or computed now. It
    ''' returns False only when the user cancels the progress form; then Seleccionada stays False,
    ''' so the next call recomputes, and rows priced before the cancel keep their values.
    ''' </summary>
    Public Function CalcularTarifa(nIDTarifa As Integer) As Boolean
        ' nIDTarifa must match a group loaded by Refresh, because the row is used on the next line
        ' without a check.
        Dim rvGrupo = tvNombresTarifas.SelectRow(Function(rv) rv.evnevioID = nIDTarifa)

        If rvGrupo.Seleccionada Then Return True

        ' Auxiliary tariffs take prices straight from their tariff rows, matching the row's
        ' ID_ArticuloOrigen to the article's ID_Origen.
        If rvGrupo.OpcionesTarifasArticulos.TestBit(cEnums.eTarifasArticulos_Opciones.TarifaAuxiliar) Then

            Dim tv = New TarifasList
            With tv.SQL
                .SELEC(GetAllCamposSelectTarifas(tv.SQL))
                .WHERE(.ID_GrupoClientes.IGUAL(nIDTarifa))
                tv.Execute()
            End With

            If tv.Count > 0 Then
                ' The gauge maximum is the full article count, but only articles with a tariff row
                ' advance it.
                Dim oGauge As New FrmGauge(tvArticulosTarifas.Count, "Calculando tarifas de artículos", , True)
                Dim nCount = 0

                oGauge.InformacionExtra = "Espera mientras se procesan los precios..."
                oGauge.InformacionDetallada = ""
                oGauge.Show()
                For Each rvArt In tvArticulosTarifas
                    Dim rvTarifa = tv.SelectRow(Function(rv) rv.ID_ArticuloOrigen = rvArt.ID_Origen)
                    ' Articles with no tariff row get no entry for this tariff, so their
                    ' GetPrecioTarifa keeps returning -1.
                    If rvTarifa IsNot Nothing Then
                        If oGauge.IsCancelRequest Then oGauge.Close() : Return False
                        ' The value is rounded to the DecPrecioVentas decimals of the article's
                        ' family before it is cached.
                        rvArt.SetPrecioTarifa(nIDTarifa, rvTarifa.Valor.Redondear(rvArt.Familias.DecPrecioVentas))
                        nCount += 1
                        oGauge.Valor = nCount
                    End If
                Next
                oGauge.Close()
            End If

            ' The tariff is marked as calculated even when it has no tariff rows, so the query is
            ' not repeated.
            rvGrupo.Seleccionada = True

        Else

            ' Non-auxiliary tariffs can name articles directly or through a criterion, a
            ' manufacturer or a category; each string becomes a subquery of the distinct IDs of
            ' one kind.
            Dim SQL_IDS_ARTICULOS_Origen As String
            Dim SQL_IDS_GRUPOS_CRITERIO As String
            Dim SQL_IDS_FABRICANTES As String
            Dim SQL_IDS_CATEGORIAS As String

            With New TarifasSQL
                .SELECT_DISTINCT(.ID_ArticuloOrigen)
                .WHERE(.ID_GrupoClientes.IGUAL(nIDTarifa))
                SQL_IDS_ARTICULOS_Origen = .GetSQL(True)

                .SELECT_DISTINCT(.ID_CriterioTarifa)
                .WHERE(.ID_GrupoClientes.IGUAL(nIDTarifa))
                SQL_IDS_GRUPOS_CRITERIO = .GetSQL(True)

                .SELECT_DISTINCT(.ID_FabricanteOrigen)
                .WHERE(.ID_GrupoClientes.IGUAL(nIDTarifa))
                SQL_IDS_FABRICANTES = .GetSQL(True)

                .SELECT_DISTINCT(.ID_Categoria)
                .WHERE(.ID_GrupoClientes.IGUAL(nIDTarifa))
                SQL_IDS_CATEGORIAS = .GetSQL(True)
            End With

            Dim lstIDS_Articulos As List(Of Integer)
            With New ArticulosSQL
                .SELEC(.evnevioID)
                ' An article qualifies if any one of the four matches. For example, a tariff whose
                ' only row names category 7 selects every article whose ID_Categoria1 is 7.
                .WHERE_OR(.ID_Origen.EN_SQL(SQL_IDS_ARTICULOS_Origen), _
                    .ID_CriterioTarifa.EN_SQL(SQL_IDS_GRUPOS_CRITERIO), _
                        .ID_FabricanteOrigen.EN_SQL(SQL_IDS_FABRICANTES), _
                            .ID_Categoria1.EN_SQL(SQL_IDS_CATEGORIAS))
                lstIDS_Articulos = PublicGlobalInstances.DatabaseAccess.ReturnLstInt(.GetSQL(True), False)
            End With

            If lstIDS_Articulos.Count > 0 Then
                Dim oGauge As New FrmGauge(lstIDS_Articulos.Count, "Calculando tarifas de artículos", , True)
                Dim nCount = 0
                oGauge.InformacionExtra = "Espera mientras se procesan los precios..."
                oGauge.InformacionDetallada = ""
                oGauge.Show()
                ' Only cached rows whose evnevioID came back from the database query are priced;
                ' the rest keep no entry for this tariff.
                For Each rvArt As ArticulosTarifasRow In tvArticulosTarifas.SelectRows(Function(rv) rv.evnevioID.InList(lstIDS_Articulos.ToArray))
                    If oGauge.IsCancelRequest Then oGauge.Close() : Return False

                    ' The price is computed per article by oApoyo.GetPrecioTarifa and rounded with
                    ' the family's sale-price decimals, as in the auxiliary branch.
                    rvArt.SetPrecioTarifa(nIDTarifa, oApoyo.GetPrecioTarifa(rvArt, 1, nIDTarifa, 0, Today, 0, False).Redondear(rvArt.Familias.DecPrecioVentas))
                    nCount += 1
                    oGauge.Valor = nCount
                Next
                oGauge.Close()
            End If
            rvGrupo.Seleccionada = True

        End If
        Return True
    End Function

    ''' <summary>
    ''' With lStockEspecial the shared list itself is returned; otherwise a selection keeps only
    ''' articles whose family has GestionLotes, GestionPartidas and GestionCaducidad all zero.
    ''' FilterGrid is cleared first in both cases.
    ''' </summary>
    Public Function GetListArticulos(lStockEspecial As Boolean) As ArticulosTarifasList
        tvArticulosTarifas.FilterGrid = Nothing
        Return If(lStockEspecial, tvArticulosTarifas, _
            tvArticulosTarifas.SelectRows(Function(rv) rv.Familias.GestionLotes = 0 And rv.Familias.GestionPartidas = 0 And rv.Familias.GestionCaducidad = 0, False, False, False))
    End Function

    Public Function GetRowArticulo(nID_Origen As Integer) As ArticulosTarifasRow
        Return tvArticulosTarifas.SelectRow(Function(rv) rv.ID_Origen = nID_Origen)
    End Function

    ''' <summary>
    ''' Every cached article gets the new date. Articles missing from dicStockAlmacen get zero
    ''' stock, so for example an empty dictionary zeroes all stock. A key present in dicStockAlmacen
    ''' must also exist in dicStockTotal, or the indexer throws KeyNotFoundException.
    ''' </summary>
    Public Sub ActualizarStock(dicStockAlmacen As Dictionary(Of Integer, Decimal), dicStockTotal As Dictionary(Of Integer, Decimal), dFechaActualizacion As Date)
        For Each rv In tvArticulosTarifas
            If dicStockAlmacen.ContainsKey(rv.ID_Origen) Then
                rv.StockAlmacen = dicStockAlmacen(rv.ID_Origen)
                rv.StockTotal = dicStockTotal(rv.ID_Origen)
                rv.FechaStock = dFechaActualizacion
            Else
                rv.StockAlmacen = 0
                rv.StockTotal = 0
                rv.FechaStock = dFechaActualizacion
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the cached list filled by Refresh, not a copy.
    ''' </summary>
    Public Function GetListEanAlternativos() As ArtEANAlternativosList
        Return tvEanAlternativos
    End Function

    ''' <summary>
    ''' As the default property, an instance indexed with a tariff ID yields this position.
    ''' </summary>
    Default Public ReadOnly Property GetIndiceTarifa(nID_Tarifa As Integer) As Integer
        Get
            ' Gives the tariff's position in the list, which is ordered by evnevioID.
            Return tvNombresTarifas.IndexOf(tvNombresTarifas.SelectRow(Function(rv) rv.evnevioID = nID_Tarifa))
        End Get
    End Property


#Region " IDisposable Support "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Members are disposed only on an explicit Dispose call; lDisposed is set either way, so
    ''' repeated calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(lDisposing As Boolean)
        If lDisposed = False Then
            If lDisposing Then Call DisposeAllMembersOfClass(Me)
        End If
        lDisposed = True
    End Sub

#End Region

End Class

Public Class ArticulosTarifasList
    Inherits DatosList(Of ArticulosTarifasRow)
End Class

''' <summary>
''' Extends the article row with a cache of calculated prices keyed by tariff ID.
''' </summary>
Public Class ArticulosTarifasRow
    Inherits ArticulosRow

    Protected _DicPrecios As Dictionary(Of Integer, Decimal)
    ''' <summary>
    ''' True once _DicPrecios exists; the dictionary is created lazily on the first SetPrecioTarifa.
    ''' </summary>
    Protected l_DicPrecios As Boolean

    ''' <summary>
    ''' -1 means not calculated; IsTarifaCalculada tells this apart from a stored price.
    ''' </summary>
    Public Function GetPrecioTarifa(nTarifa As Integer) As Decimal
        Dim nPrecio As Decimal = -1
        If l_DicPrecios Then
            If _DicPrecios.ContainsKey(nTarifa) Then
                nPrecio = _DicPrecios(nTarifa)
            End If
        End If
        Return nPrecio
    End Function

    Public Sub SetPrecioTarifa(nTarifa As Integer, nPrecio As Decimal)
        If Not l_DicPrecios Then
            _DicPrecios = New Dictionary(Of Integer, Decimal)
            l_DicPrecios = True
        End If
        ' A repeated call for the same tariff overwrites the earlier price.
        _DicPrecios(nTarifa) = nPrecio
    End Sub

    Public Function IsTarifaCalculada(nTarifa As Integer) As Boolean
        ' AndAlso keeps the dictionary untouched while it is still Nothing.
        Return l_DicPrecios AndAlso _DicPrecios.ContainsKey(nTarifa)
    End Function

End Class

Public Class cFichaDB : Inherits cFichaDBBase

    ''' <summary>
    ''' Only the Principal database type assigns the column structures; for other types xVars keeps
    ''' its previous values. Configure is then called with an empty where clause.
    ''' </summary>
    Sub New(FichaBase As cFichaBase, cTabla As String, Optional nTipoBaseDatos As cEnums.eTipoBaseDatos = cEnums.eTipoBaseDatos.Principal)

        Dim cWhere As String = ""

        Select Case nTipoBaseDatos
            Case cEnums.eTipoBaseDatos.Principal
                xVars.oColumnsStructure = oAplicacionCols
                xVars.oColumnsStructureTablasRelacionadas = oAplicacionCols

        End Select

        xVars.cInfoTituloVentana = ""
        MyBase.Configure(FichaBase, cTabla, cWhere)
    End Sub


    Protected Overrides Function GetID_Puesto() As Integer
        Return xAppVars.nID_Puesto
    End Function

    Protected Overrides Function GetID_Usuario() As Integer
        Return xAppVars.nID_User
    End Function

    Protected Overrides Function GetID_Delegacion() As Integer
        ' No delegation is used here, so 0 is always reported.
        Return 0
    End Function

    ''' <summary>
    ''' Returns True only when the user presses Accept and ticks the confirmation check. On success
    ''' cDescripcion receives the typed description and cCausa the chosen cause.
    ''' </summary>
    Protected Overrides Function MensajeBorrar(Optional ByRef cDescripcion As String = "", Optional ByRef cCausa As String = "", Optional ByVal lMarcarCheck As Boolean = False, Optional cTextoMsgBorrado As String = "", Optional cTextoChkMsgBorrado As String = "") As Boolean
        Dim txtDescripcion As New EvnevioCtls.VCtxt
        Dim cTextoCausa As String = ""
        Dim ctlCausa As EvnevioCtls.VCget = Nothing
        Dim lDescripcionObligatoria As Boolean
        Dim lCausaObligatoria As Boolean

        txtDescripcion.Width = 300
        txtDescripcion.Valor = cDescripcion

        ' Both flags are fixed to True, so the NonEmpty validations below always apply.
        lDescripcionObligatoria = True
        lCausaObligatoria = True

        Using MsgBorrado As New EvnevioCtls.VC_Mensaje

            With MsgBorrado
                .Botones = EvnevioCtls.VC_Mensaje.eBotones.Aceptar_Cancelar
                .Titulo = "Causa por la que se borra"

                If cTextoMsgBorrado <> "" Then .Texto = cTextoMsgBorrado & "<BR><BR>"

                .Icono = EvnevioCtls.VC_Mensaje.eIconos.Borrar

                Dim tvCausas As New GruposList
                With tvCausas
                    With .SQL
                        .SELEC(.Valor)
                        ' Causes come from groups keyed CAUSABORRADO with an empty Activo, shown
                        ' in Orden order.
                        .WHERE(.Activo.ISEMPTY, .Clave.IGUAL("CAUSABORRADO"))
                        .ORDER_BY(.Orden)
                        tvCausas.Execute()
                    End With
                    If .Count > 0 Then

                        'Si hay causas de borrar, ponemos un combo en la parte de arriba
                        MsgBorrado.Texto &= "A continuación debe elegir la causa por la que se borra y puede dar<BR>una explicación más extensa sobre los motivos de la eliminación"

                        If .Count <= 5 Then
                            'Si hay entre 1 y 5 causas, las metemos en OPTIONBUTTONS
                            For f As Integer = 0 To .Count - 1
                                MsgBorrado.AddOpcion(.Item(f).Valor)
                            Next
                            MsgBorrado.SetCaptionRadioGroup("Causa")
                        Else
                            'Si hay más de 5 causas, ponemos un CAMPO
                            ctlCausa = New EvnevioCtls.VCget
                            ' The free-text cause field, 100 characters with a navigate button, is
                            ' added as a field only in this case.
                            With ctlCausa
                                .Mascara = "C100"
                                .Width = 300
                                .Zonas = EvnevioCtls.VCget.eFlagsZonas.btnNavegar
                            End With
                        End If
                    Else
                        'Si no hay causa de borrado, ponemos el campo de texto
                        MsgBorrado.Texto &= "A continuación puede dar una explicación más extensa sobre los motivos de la eliminación"
                    End If
                End With

                Dim lValidacionDESC As EvnevioCtls.Validacion.eValidaciones
                Dim lValidacionCausa As EvnevioCtls.Validacion.eValidaciones

                If lDescripcionObligatoria Then
                    lValidacionDESC = EvnevioCtls.Validacion.eValidaciones.NonEmpty Or EvnevioCtls.Validacion.eValidaciones.CorregirCampo
                Else
                    lValidacionDESC = EvnevioCtls.Validacion.eValidaciones.CorregirCampo
                End If
                If lCausaObligatoria Then
                    lValidacionCausa = EvnevioCtls.Validacion.eValidaciones.NonEmpty Or EvnevioCtls.Validacion.eValidaciones.CorregirCampo
                Else
                    lValidacionCausa = EvnevioCtls.Validacion.eValidaciones.CorregirCampo
                End If

                .AddCampo("Descripción", "getDescripcion", txtDescripcion, lValidacionDESC)
                If ctlCausa IsNot Nothing Then .AddCampo("Causa", "getCausa", ctlCausa, lValidacionCausa)
                If Not cTextoChkMsgBorrado = "" Then
                    .AddChk(cTextoChkMsgBorrado)
                Else
                    .AddChk("Si, deseo eliminar esta ficha")
                End If
                ' lMarcarCheck pre-ticks the confirmation; the recursive call below uses it so the
                ' user does not have to tick again.
                If lMarcarCheck Then .ValorCheckBoxes = 1

                ' Run returning 1 is the Accept button; And evaluates both parts.
                MensajeBorrar = (.Run() = 1) And (.ValorCheckBoxes = 1)

                If MensajeBorrar And tvCausas.Count > 0 Then
                    If tvCausas.Count <= 5 Then
                        ' A radio value of 0 means no cause was picked. The dialog is shown again
                        ' with the description typed so far, and its result is returned as is. The
                        ' repeat omits cTextoMsgBorrado and cTextoChkMsgBorrado, so it shows the
                        ' default texts.
                        If (.ValorRadioButtons = 0) And lCausaObligatoria Then
                            RutTexto.OK_Message("Debe especificar una causa de borrado", "Información", EvnevioCtls.VC_Mensaje.eBotones.Aceptar, EvnevioCtls.VC_Mensaje.eIconos.Advertencia)
                            Dim cDescripcionNueva As String = txtDescripcion.GetStr
                            MensajeBorrar = MensajeBorrar(cDescripcionNueva, cCausa, True)
                            If MensajeBorrar Then cDescripcion = cDescripcionNueva
                            Return MensajeBorrar
                        End If
                        ' Radio values are 1-based: a value of 2 selects tvCausas(1), the second
                        ' cause in Orden order.
                        If .ValorRadioButtons > 0 Then cCausa = tvCausas(.ValorRadioButtons - 1).Valor
                    Else
                        ' With more than five causes the cause comes from the text field instead.
                        cCausa = ctlCausa.GetStr
                    End If
                End If
                If MensajeBorrar Then cDescripcion = txtDescripcion.GetStr
            End With
        End Using
    End Function


End Class
