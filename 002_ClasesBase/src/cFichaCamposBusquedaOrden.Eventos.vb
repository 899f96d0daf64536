' Edits one saved list of report fields stored in the reports InformesCFG table, either a
' search-field list or a sort order depending on xVars.nTipoFrm. Candidate fields are gathered
' from the report form into tvOrigen, and the chosen ones are kept in tvDestino with a 1-based
' Orden. On save they are joined into the Opciones column, as "Key|Key" for searches or "Key
' ASC|Key DESC YEAR" for orders, and FillDatosGridSeleccionados splits that string back on load.
' Per-workstation device links live in InformesCFGX; they are read by the query added in
' AddQuerysFichaDB and rewritten in GuardarFichaBegin. A record is marked as the default with bit
' 2 of Defecto, and when the form closes the report form reloads its configurations and applies
' the current record.
Imports System.Data.SqlClient, EvnevioDatos, EvnevioCtls, System.Globalization, System.IO, ControlesDEV, System.Collections.ObjectModel
Imports System.Windows

Partial Public Class cFichaCamposBusquedaOrden
    Inherits cFichaBase : Implements IClaseFicha


#Region " NEW, INITVARS "

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Returns True unconditionally, so Run always goes on to open the form.
    ''' </summary>
    Private Function CanExecute() As Boolean Implements IClaseFicha.CanExecute
        Return True
    End Function

    ''' <summary>
    ''' Sets lFichaDllClasesBase, creates the form and hands both to cFichaBase.Init; the parent
    ''' window is FrmPadre when one is passed, otherwise the report form's own parent.
    ''' </summary>
    Public Overloads Sub Run(Optional FrmPadre As VWindowBase = Nothing) Implements IClaseFicha.Run
        ' Even when execution is refused, the close callback is invoked so that whoever waits on
        ' WhenClosed is still released.
        If Not CanExecute() Then
            WhenClosed_Invoke()
            Return
        End If

        Me.lFichaDllClasesBase = True

        Me.oFrmFicha = New CamposBusquedaOrdenForm()
        Me.Init(Me, Me.oFrmFicha, If(FrmPadre, Me.xVars.oRptForm.oFrmPadre), False, "getNombre", 2, False, "Abriendo la ficha...", 0)

    End Sub
    ''' <summary>
    ''' Runs after the form closes: re-reads the report configurations so that anything saved here
    ''' is picked up, then applies the current record's ID as the active search model or order; 0 is
    ''' passed when no valid record is loaded.
    ''' </summary>
    Private Sub cFichaCamposBusquedaOrden_EvenRunWhenClosed() Handles Me.EventRunWhenClosed
        '
        ' Buscamos en la otra base de datos
        '
        Me.xVars.oRptForm.LeeInformesCFG()

        If xVars.nTipoFrm = eTipoFrm.Busqueda Then
            Me.xVars.oRptForm.CFG_Modelo(If(FichaDB.IsValidRecord, FichaDB.ID, 0))
        ElseIf xVars.nTipoFrm = eTipoFrm.Orden Then
            Me.xVars.oRptForm.CFG_Orden(If(FichaDB.IsValidRecord, FichaDB.ID, 0))
        End If
    End Sub


    ''' <summary>
    ''' Builds the candidate field list first, because the FichaDB filter and later loading depend
    ''' on nTipoCFG and nProceso, which are derived here from the form type and the report form.
    ''' </summary>
    Private Sub InitVars() Implements IClaseFicha.InitVars

        Me.rvInformesCfg = New InformesCfg_G_Row
        Me.sqlInformesCFG = New InformesCfg_G_SQL()

        ' Origen
        Me.tvOrigen = New BindingFieldsList()
        Call Me.tvOrigen.AddAllColumns()
        '
        Call RefreshListOrigen()
        '
        If xVars.nTipoFrm = eTipoFrm.Busqueda Then
            ' If nTipoFrm were neither value, nTipoCFG would keep its default, and the filter,
            ' duplicate check and save would all use that value.
            nTipoCFG = cReportFormBase.eInformesCFG_Tipo.Modelo
        ElseIf xVars.nTipoFrm = eTipoFrm.Orden Then
            nTipoCFG = cReportFormBase.eInformesCFG_Tipo.Orden
        End If
        nProceso = xVars.oRptForm.Proceso
        '
        Me.FichaDB = New cFichaDBBase()
        Me.FichaDB.xVars.oColumnsStructure = EvnevioAppBase.oColumnsStructureInformes

        Me.FichaDB.Configure(Me, "InformesCFG", EvnevioAppBase.cBaseDatosInformes)
        With Me.FichaDB
            ' With nTipoInforme 12 and Proceso 3, the filter reads "TipoInforme = 12 AND Proceso=3
            ' AND Tipo=" followed by the enum's integer, so browsing only reaches lists of this
            ' report, process and kind.
            .xVars.cFiltro = "TipoInforme = " & xVars.oRptForm.nTipoInforme &
                             " AND Proceso=" & nProceso &
                             " AND Tipo=" & CInt(nTipoCFG)

            .Init()
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds tvOrigen, the candidate fields. Called from InitVars and again when the description
    ''' dialog closes; FillDatosGridSeleccionados afterwards re-marks chkDato on it.
    ''' </summary>
    Private Sub RefreshListOrigen()
        Me.tvOrigen.Clear()
        '
        ' Lista de posibles campos por los que ordenar 
        '
        If xVars.nTipoFrm = eTipoFrm.Orden Then
            'El off_row es muy basico. en principio no se permite personalizar las ordenaciones
            'en función del puesto lista de precios etc..
            If xVars.oRptForm.tvOrdenable IsNot Nothing Then
            ElseIf xVars.oRptForm.tvPropiedadesOrden.Count > 0 Then
                '
                ' Llegados a este caso, hay que añadir todo lo que venga
                '
                Me.tvOrigen.AddAllColumns()
                '
                For Each prop As PropiedadesOrdenRow In xVars.oRptForm.tvPropiedadesOrden
                    ' Each order property becomes a candidate row, copying its display, lookup and
                    ' priority data one to one so it behaves like a bound field.
                    With Me.tvOrigen.AddNew
                        .Key = prop.NombrePropiedad
                        .Descripcion = prop.Descripcion
                        .Cabecera = prop.Cabecera
                        .DescripcionCalculada = prop.DescripcionCalculada
                        .TablaDescripcion = prop.TablaDescripcion
                        .CampoDescripcion = prop.CampoDescripcion
                        .ID_DescripcionInformes = prop.ID_DescripcionInformes
                        .DescripcionEdit = prop.DescripcionEdit
                        .CabeceraEdit = prop.CabeceraEdit
                        .AliasTabla = prop.AliasTabla
                        .Ordenable = prop.Ordenable
                        .VisibleEnBusqueda = prop.VisibleEnBusquedas
                        .Prioridad = prop.Prioridad
                    End With
                Next

            Else

                ' Otherwise the candidates are the report's bound fields flagged Ordenable; the
                ' selection replaces tvOrigen instead of filling the list cleared above.
                Me.tvOrigen = DirectCast(xVars.oRptForm.tvBindingsFields.SelectRows(Function(rv) rv.Ordenable), BindingFieldsList)
                '
                ' Ampliamos con las propiedades que no son excluyentes, esto se ha definido para poder
                ' agrupar por una propiedad  las lineas sin serie declaradas bajo la clientes, esta agrupacion 
                ' es posible en los listados si se define bajo la propiead usada en el group by 
                If xVars.oRptForm.tvPropiedadesOrdenNoExcluyentes.Count > 0 Then
                    ' Non-exclusive order properties are appended on top of the Ordenable fields,
                    ' with the same field-by-field copy as the branch above.
                    For Each prop As PropiedadesOrdenRow In xVars.oRptForm.tvPropiedadesOrdenNoExcluyentes
                        With Me.tvOrigen.AddNew
                            .Key = prop.NombrePropiedad
                            .Descripcion = prop.Descripcion
                            .Cabecera = prop.Cabecera
                            .DescripcionCalculada = prop.DescripcionCalculada
                            .TablaDescripcion = prop.TablaDescripcion
                            .CampoDescripcion = prop.CampoDescripcion
                            .ID_DescripcionInformes = prop.ID_DescripcionInformes
                            .DescripcionEdit = prop.DescripcionEdit
                            .CabeceraEdit = prop.CabeceraEdit
                            .AliasTabla = prop.AliasTabla
                            .Ordenable = prop.Ordenable
                            .VisibleEnBusqueda = prop.VisibleEnBusquedas
                            .Prioridad = prop.Prioridad
                        End With
                    Next
                End If

            End If
        Else
            ' Search lists offer the fields marked VisibleEnBusqueda, or every bound field in
            ' debug.
            Me.tvOrigen = DirectCast(xVars.oRptForm.tvBindingsFields.SelectRows(Function(rv) Aplicacion.IsDebug OrElse rv.VisibleEnBusqueda), BindingFieldsList)
        End If
        '
        ' Estaba ocurriendo q había cosas en el BindingList y no en el dataGrid, la solución ppor ahora es esta 
        '
        Me.tvOrigen.SortRealAsc(Function(rv) If(rv.Prioridad = 0, 1000, rv.Prioridad), Function(rv) If(rv.AliasTabla.ToUpper = xVars.oRptForm.cMainTable.ToUpper, "", rv.AliasTabla))
        '
        ' Para poder añadir los templates que hemos añadidos para los informes clientes con propiedades master detail infinitas 
        '
        If xVars.oRptForm.tvPropiedadesBusquedaOrden.Count > 0 Then
            ' Just before this loop the list was sorted by Prioridad, with 0 counted as 1000 so
            ' unprioritised fields follow any priority up to 999; ties go by table alias, with the
            ' main table mapped to "" so its fields come first. For example, priorities 5, 0, 2
            ' end up as 2, 5, 0. The template properties are added after that sort, so they always
            ' sit at the end and carry only key, header, mask and description.
            For Each prop As cReportFormBase.PropiedadesBusquedaRow In xVars.oRptForm.tvPropiedadesBusquedaOrden
                With prop
                    With Me.tvOrigen.AddNew
                        .Key = prop.Key
                        .Cabecera = prop.Cabecera
                        .Mascara = prop.Mascara
                        .Descripcion = prop.Descripcion
                    End With
                End With
            Next
        End If
    End Sub

    Private Sub InitDAVs() Implements IClaseFicha.InitDAVs
        ' oDAV_Dispositivo is the validation handler that BindingControls attaches to
        ' getDispositivo, so it must exist before binding.
        oDAV_Dispositivo = xVars.oRptForm.GetDAV_Dispositivo(Me)
    End Sub
    Private Sub CreateHandlers() Implements IClaseFicha.CreateHandlers
        ' The two ButtonPanel handlers dispatch on the clicked button's Name: one moves fields
        ' between the grids, the other reorders the selection.
        With Me.oFrmFicha
            .AutoHandlers.Txt.TextoChanged(AddressOf ChangeNombre, .getNombre)
            .AutoHandlers.Txt.TextoChanged(AddressOf CambiarFiltro, .getFiltro)
            .AutoHandlers.ButtonPanel.Click(AddressOf btnPanelSeleccionar_Click, .btnPanelSeleccionar)
            .AutoHandlers.DataGrid.ClickCelda(AddressOf grdOrigen_ClickCelda, .grdOrigen)
            .AutoHandlers.DataGrid.CurrentRowChanged(AddressOf grdOrigen_CurrentRowChanged, .grdOrigen)
            .AutoHandlers.DataGrid.ItemTemplateApplied(AddressOf grdSeleccionados_ItemTemplateApplied, Me.oFrmFicha.grdSeleccionados)
            .AutoHandlers.ButtonPanel.Click(AddressOf btnPanelOrden_Click, .btnPanelOrden)
            .AutoHandlers.Button.Click(AddressOf chkEliminarEnConversion_Click, .chkEliminarEnConversion)
            .AutoHandlers.Button.Click(AddressOf btnShowColumnKey_Click, .btnShowColumnKey)
        End With
    End Sub

    ''' <summary>
    ''' Appends a candidate to the selection and sets its chkDato to 1. BTNADD and BTNTODOS skip
    ''' rows already at 1, so a field is not added twice. Orden takes tvDestino.Count, and the rest
    ''' of the class keeps Orden running from 1 for the first row to Count for the last.
    ''' </summary>
    Private Sub AddSeleccion(ByVal rvOrigen As BindingFieldsRow)
        With Me.tvDestino.AddNew
            '
            ' Ojo al cambiar campos de esta tabla, actualizar en  CFG_Ordenes_Show, etc etc
            .Key = rvOrigen.Key
            .Cabecera = rvOrigen.Cabecera
            .Descripcion = rvOrigen.Descripcion
            .Orden = Me.tvDestino.Count
            .Ascendente = True
            .SqlDbType = rvOrigen.SqlDbType
            '
            rvOrigen.chkDato = 1
            '
        End With
    End Sub
    ''' <summary>
    ''' Removes the selected row at a grid index and returns at once on -1 (no current row). It
    ''' clears the matching candidate's check by Key, deletes the grid row, then renumbers Orden as
    ''' 1..Count so the reorder buttons can rely on Orden = index + 1.
    ''' </summary>
    Private Sub RemoveSeleccion(ByVal nRowDestino As Integer)
        If nRowDestino <= -1 Then Return

        With Me.oFrmFicha
            ' Read before the delete so that the same position can be reselected afterwards.
            Dim nCurrentRow As Integer = .grdSeleccionados.CurrentRow
            '

            Dim nRowOrigen As Integer = Me.tvOrigen.SelectIndexRow(Function(rv) rv.Key = Me.tvDestino.Item(nRowDestino).Key)
            Me.tvOrigen.Item(nRowOrigen).chkDato = 0
            'Barajamos las lineas.
            .grdSeleccionados.DeleteRow(nRowDestino)
            '
            For n As Integer = 0 To Me.tvDestino.Count - 1
                Me.tvDestino.Item(n).Orden = n + 1
            Next
            ' Keeps the cursor in range. With 3 rows and the last one (index 2) removed, Count
            ' becomes 2, 2 > 1, so index 1 is selected; removing a middle row leaves the cursor on
            ' the row that moved up.
            If nCurrentRow > Me.tvDestino.Count - 1 Then
                .grdSeleccionados.SetCurrentItem(Me.tvDestino.Count - 1)
            Else
                .grdSeleccionados.SetCurrentItem(nCurrentRow)
            End If
        End With
    End Sub

#End Region


#Region " There are form Events "

    ''' <summary>
    ''' Handles None, Remove, Add and All for the selection; any other button does nothing.
    ''' </summary>
    Private Sub btnPanelSeleccionar_Click(ByVal sender As Object, ByVal e As VCbuttonPanel.ClickEventArgs)
        Select Case e.Boton.Name.ToUpper
            Case "BTNNINGUNO"
                ' None empties the selection outright and unchecks every candidate, including any
                ' hidden by the filter.
                Me.tvDestino.Clear()
                For Each rv As BindingFieldsRow In Me.tvOrigen
                    rv.chkDato = 0
                Next
                Return
            Case "BTNQUITAR"
                Dim nRowIndex As Integer = Me.oFrmFicha.grdSeleccionados.CurrentRow
                Me.RemoveSeleccion(nRowIndex)
            Case "BTNADD"
                ' The grid row index refers to the filtered view, so VistaGrid is used to reach
                ' the right candidate rather than the full list.
                Dim nRowIndex As Integer = Me.oFrmFicha.grdOrigen.CurrentRow
                If nRowIndex > -1 Then
                    If Me.tvOrigen.VistaGrid(nRowIndex).chkDato = 0 Then
                        Me.AddSeleccion(Me.tvOrigen.VistaGrid(nRowIndex))
                        Me.oFrmFicha.grdSeleccionados.SetCurrentItem(Me.tvDestino.Count - 1)
                    End If
                End If
            Case "BTNTODOS"
                ' All walks only the filtered view, so with a filter typed in, just the matching
                ' unselected fields are added, in view order.
                For n As Integer = 0 To Me.tvOrigen.VistaGrid.Count - 1
                    If Me.tvOrigen.VistaGrid(n).chkDato = 0 Then
                        Me.AddSeleccion(Me.tvOrigen.VistaGrid(n))
                    End If
                Next
                Me.oFrmFicha.grdSeleccionados.SetCurrentItem(Me.tvDestino.Count - 1)
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Moves the current selected row to first, up, down or last by rewriting Orden, then sorts by
    ''' Orden and reselects the moved row. It returns early when there is no current row or the move
    ''' is impossible at an edge.
    ''' </summary>
    Private Sub btnPanelOrden_Click(ByVal sender As Object, ByVal e As VCbuttonPanel.ClickEventArgs)
        Dim nRowDestino As Integer = Me.oFrmFicha.grdSeleccionados.CurrentRow
        Dim nNewPosition As Integer
        '
        If nRowDestino = -1 Then Return
        '
        Select Case e.Boton.Name.ToUpper
            Case "BTNPRIMERO"
                If nRowDestino = 0 Then Return
                ' Moving to first: with Orden 1,2,3,4 and index 2 current, that row gets 1 and
                ' rows 0 and 1 shift to 2 and 3, so after sorting the order is old 2, old 0, old
                ' 1, old 3.
                Me.tvDestino.Item(nRowDestino).Orden = 1
                For n As Integer = 0 To nRowDestino - 1
                    With Me.tvDestino.Item(n)
                        .Orden += 1
                    End With
                Next
                nNewPosition = 0
            Case "BTNSUBIR"
                If nRowDestino = 0 Then Return
                'intercambio posiciones
                With Me.tvDestino.Item(nRowDestino)
                    ' Up and down swap Orden with the neighbour only; the sort below then swaps
                    ' their positions.
                    .Orden -= 1
                End With
                With Me.tvDestino.Item(nRowDestino - 1)
                    .Orden += 1
                End With
                nNewPosition = nRowDestino - 1
            Case "BTNBAJAR"
                If nRowDestino = Me.tvDestino.Count - 1 Then Return
                '
                'intercambio posiciones
                With Me.tvDestino.Item(nRowDestino)
                    .Orden += 1
                End With
                With Me.tvDestino.Item(nRowDestino + 1)
                    .Orden -= 1
                End With
                nNewPosition = nRowDestino + 1
            Case "BTNULTIMO"
                If nRowDestino = Me.tvDestino.Count - 1 Then Return
                '
                Me.tvDestino.Item(nRowDestino).Orden = Me.tvDestino.Count
                ' Moving to last gives the row Count and shifts every row after it down by one,
                ' keeping Orden a gap-free 1..Count.
                For n As Integer = nRowDestino + 1 To Me.tvDestino.Count - 1
                    With Me.tvDestino.Item(n)
                        .Orden -= 1
                    End With
                Next
                nNewPosition = Me.tvDestino.Count - 1
            Case Else

        End Select
        ' Orden is the only source of position, so the list is physically reordered here; an
        ' unknown button leaves nNewPosition at 0.
        Me.tvDestino.SortRealAsc(Function(rv) rv.Orden)
        Me.oFrmFicha.grdSeleccionados.SetCurrentItem(nNewPosition)
    End Sub
    ''' <summary>
    ''' Clicks in the SELECCIONAR column read chkDato as the row's new state: 1 adds the field to
    ''' the selection, anything else removes the destination row with the same Key. RemoveSeleccion
    ''' ignores -1 when no such row exists.
    ''' </summary>
    Private Sub grdOrigen_ClickCelda(ByVal sender As Object, ByVal e As VCdataGridBase.ClickCeldaEventArgs)
        Dim rvBindingOrigen As BindingFieldsRow = DirectCast(e.DataContext, BindingFieldsRow)
        '
        Select Case e.ColumnKey.ToUpper
            Case "SELECCIONAR"
                If rvBindingOrigen.chkDato = 1 Then
                    Me.AddSeleccion(rvBindingOrigen)
                    Me.oFrmFicha.grdSeleccionados.SetCurrentItem(Me.tvDestino.Count - 1)
                Else
                    Dim nRowDestino As Integer = Me.tvDestino.SelectIndexRow(Function(rv) rv.Key = rvBindingOrigen.Key)
                    Me.RemoveSeleccion(nRowDestino)
                End If
        End Select
    End Sub
    Private Sub grdOrigen_CurrentRowChanged(ByVal sender As Object, ByVal e As VCdataGridBase.CurrentRowChangedEventArgs)

        ' No current row means nothing to describe; an empty list clears the label.
        If Me.oFrmFicha.grdOrigen.CurrentRow = -1 Then Return
        '
        If Me.tvOrigen.Count = 0 Then
            Me.oFrmFicha.lblInfoDescripcion.Text = ""
        Else
            With Me.tvOrigen.Item(Me.oFrmFicha.grdOrigen.CurrentRow)
                Me.oFrmFicha.lblInfoDescripcion.Text = .Key & " - " & .Descripcion
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shows the Year check only on rows whose SqlDbType is Date or DateTime; e.Row indexes
    ''' tvDestino directly.
    ''' </summary>
    Private Sub grdSeleccionados_ItemTemplateApplied(ByVal sender As Object, ByVal e As VCdataGridBase.ItemTemplateAppliedEventArgs)
        '
        ' Ojo, si se desactiva en el aspx el grid..no entra aqui, pero si se oculta en codigo si 
        '
        With e
            .GetColumn(Of VCchk)("Year").PARTS.Bullet.VisibleIf(Me.tvDestino.Item(.Row).SqlDbType.InList(SqlDbType.Date, SqlDbType.DateTime), False)
        End With
    End Sub
    Private Sub ChangeNombre(ByVal sender As Object, ByVal e As VCtxt.TextoChangedEventArgs)
        ' Mirrors the name being typed into the read-only name display.
        Me.oFrmFicha.sayNombre.Valor = e.NewText
    End Sub

#End Region


#Region " There are FichaDB Events "

    ''' <summary>
    ''' Ties the form controls to InformesCFG columns through sqlInformesCFG. getDispositivo and
    ''' getFiltro are bound with no column; the device is saved through GuardarFichaBegin, and the
    ''' filter only narrows the candidate grid.
    ''' </summary>
    Private Sub BindingControls() Implements IClaseFicha.BindingControls
        With Me.sqlInformesCFG
            FichaDB.AddBinding(Me.oFrmFicha.sayEvnevioID, .evnevioID, "N(7)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.sayNombre, .Nombre, "C200", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.getFechaAlta, .FechaAlta, "D(DDMMAAAA HHMMSS)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.getFechaModificacion, .FechaModificacion, "D(DDMMAAAA HHMMSS)", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            '
            FichaDB.AddBinding(Me.oFrmFicha.getNombre, .Nombre, "C100", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.chkPersonalizado, .Personalizado, "N(1)", 1, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.chkDefecto, .Defecto, "", 2, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            'dispositivo es el código 
            FichaDB.AddBinding(oFrmFicha.getDispositivo, Nothing, "C", 0, Nothing, Me.oDAV_Dispositivo, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            '
            FichaDB.AddBinding(Me.oFrmFicha.sayOpcionesOld, .OpcionesOld, "C", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.BindingNoSave, SqlDbType.BigInt, True)
            FichaDB.AddBinding(Me.oFrmFicha.getFiltro, Nothing, "C", 0, Nothing, Nothing, Nothing, cFichaDBBase.eBindingFicha.NoExistControl, SqlDbType.BigInt, True)

        End With
        Me.FichaDB.ConfigureControls("")
    End Sub
    Protected Overrides Sub LoadControlsInRunTime()
        rutGeneral.EstadoVisibleCollapsed(False, Me.oFrmFicha.sayOpcionesOld)
        ' The description label and the missing-data mark are shown only when
        ' Aplicacion.IsInEvnevioHQ is true.
        rutGeneral.EstadoVisibleCollapsed(Aplicacion.IsInEvnevioHQ, Me.oFrmFicha.lblInfoDescripcion, Me.oFrmFicha.markFaltanDatos)
        rutGeneral.EstadoVisibleCollapsed(False, Me.oFrmFicha.TabItemPuestos)
    End Sub
    ''' <summary>
    ''' Called on each state change of the record. The candidate filter is cleared every time. On
    ''' opening it shapes the grids for search or order. In the other states it gates editing: the
    ''' grids and buttons are locked while viewing and open while editing, and duplicate, delete and
    ''' default buttons depend on Personalizado and Defecto.
    ''' </summary>
    Protected Overrides Sub oFichaDB_CambiarEstadoControles(ByVal nEstado As cFichaDBBase.eCambiarEstadoControles, ByVal oControl As IEvnevioCtls)

        With Me.oFrmFicha
            .getFiltro.BorrarValor()

            If nEstado = cFichaDBBase.eCambiarEstadoControles.Abriendo Then
                If xVars.nTipoFrm = eTipoFrm.Orden Then
                    .Title = "Definir una nueva lista de ordenación"
                    ' Order lists hide the second tab and the header columns; search lists instead
                    ' hide the ascending and year columns, since only order tokens carry ASC, DESC
                    ' and YEAR.
                    .TabControlFRM.Items(1).Visibility = Visibility.Collapsed
                    .grdOrigen.Columns("Cabecera").Visibility = Visibility.Collapsed
                    .grdSeleccionados.Columns("Cabecera").Visibility = Visibility.Collapsed
                Else
                    .grdSeleccionados.Columns("Ascendente").Visibility = Visibility.Collapsed
                    .grdSeleccionados.Columns("Year").Visibility = Visibility.Collapsed
                End If
                ' The conversion-delete check is offered only in debug against one specific
                ' reports database and server prefix; the same test guards every other use of that
                ' check in this class.
                EstadoVisible(Aplicacion.IsDebug And EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DEVHOST.EXAMPLE\SQLDEV,"), .chkEliminarEnConversion)
                Me.oFrmFicha.grdOrigen.Columns("Key").Visibility = If(Aplicacion.IsDebug, Visibility.Visible, Visibility.Collapsed)
                Me.oFrmFicha.grdSeleccionados.Columns("Key").Visibility = If(Aplicacion.IsDebug, Visibility.Visible, Visibility.Collapsed)
                EstadoVisible(Aplicacion.IsDebug, .btnShowColumnKey)
                If Aplicacion.IsInEvnevioHQ Then
                    ' In HQ, the missing-data mark shows when any candidate has an empty header or
                    ' description.
                    EstadoVisible(Me.tvOrigen.SelectIndexRow(Function(rv) rv.Cabecera = "" OrElse rv.Descripcion = "") > -1, .markFaltanDatos)
                End If
            Else
                '
                ' Para traduccion en desarrollo,
                ' Ha podido cambiar el nombre
                ' mirar llamada a comprobar campos repetidos 
                '
                If Aplicacion.IsDebug And EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DEVHOST.EXAMPLE\SQLDEV,") Then
                    ' In that debug setup, the name stays editable in view only while OpcionesOld
                    ' is empty; in edit it is always editable.
                    Call EstadoEnabled(Me.FichaDB.IsViewRecord And Me.FichaDB.IsValidRecord, .chkEliminarEnConversion)
                    If Me.FichaDB.IsViewRecord And Me.FichaDB.IsValidRecord Then
                        EstadoEdit(Me.rvInformesCfg.OpcionesOld = "", .getNombre)
                    Else
                        EstadoEdit(True, .getNombre)
                    End If
                End If
                Dim cNombreFich As String
                If xVars.nTipoFrm = eTipoFrm.Orden Then cNombreFich = "Ordenes\" Else cNombreFich = "Campos busqueda\"
                cNombreFich &= xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & Me.oFrmFicha.getNombre.GetStr
            End If

            ' Viewing locks both grids and both button panels so the selection cannot change
            ' without entering edit mode.
            If FichaDB.IsViewRecord Then
                .btnPanelSeleccionar.IsEnabled = False
                .btnPanelOrden.IsEnabled = False

                Me.oFrmFicha.grdOrigen.EditMode = VCdataGrid.eEditModes.ViewOnly
                Me.oFrmFicha.grdSeleccionados.EditMode = VCdataGrid.eEditModes.ViewOnly
                '
                If FichaDB.IsValidRecord Then
                    ' Button 1 sets the default mark and button 2 removes it, matching nIndice 1
                    ' and 2 in oFichaDB_ProcesosBotonesFicha; only the one that applies to the
                    ' current Defecto value is enabled.
                    dicBotonesFicha(1).IsEnabled = Not .chkDefecto.ValorAsBoolean
                    dicBotonesFicha(2).IsEnabled = .chkDefecto.ValorAsBoolean
                Else
                    dicBotonesFicha(1).IsEnabled = False
                    dicBotonesFicha(2).IsEnabled = False
                End If
                '
                ' No permitir modificar las fichas que proprocione la aplicación 
                '
                If FichaDB.IsValidRecord Then
                    ' Lists supplied by the application (Personalizado 0) cannot be duplicated or
                    ' deleted outside debug.
                    .Ctls.Ficha(VCficha.eBotones.DuplicarFicha).IsEnabled = Me.rvInformesCfg.Personalizado = 1 OrElse Aplicacion.IsDebug
                    .Ctls.Ficha(VCficha.eBotones.BorrarFicha).IsEnabled = Me.rvInformesCfg.Personalizado = 1 OrElse Aplicacion.IsDebug
                End If
            Else
                ' Defecto is never typed in; it changes only through the default buttons.
                .chkPersonalizado.IsEnabled = Aplicacion.IsDebug
                .chkDefecto.IsEnabled = False
                '
                .btnPanelSeleccionar.IsEnabled = True
                .btnPanelOrden.IsEnabled = True
                '
                Me.oFrmFicha.grdOrigen.EditMode = VCdataGrid.eEditModes.Insert
                If xVars.nTipoFrm = eTipoFrm.Orden Then
                    ' Only order lists make the selected grid editable, so that Ascendente and
                    ' Year can be ticked per row.
                    Me.oFrmFicha.grdSeleccionados.EditMode = VCdataGrid.eEditModes.Insert
                End If
            End If

            ' The lock mark appears on non-personalised records.
            EstadoVisible(Not .chkPersonalizado.ValorAsBoolean, .vwmaLocked)

            Me.oFrmFicha.grdDispositivos.EditMode = If(Me.FichaDB.IsViewRecord, VCdataGrid.eEditModes.ViewOnly, VCdataGrid.eEditModes.Insert)
        End With
    End Sub

    ''' <summary>
    ''' Search lists outside debug start a new record with no device links; the selection is then
    ''' rebuilt empty, because FillDatosGridSeleccionados skips parsing for new records.
    ''' </summary>
    Protected Overrides Sub oFichaDB_NuevaFicha(ByVal lDuplicando As Boolean)
        If Me.xVars.nTipoFrm = eTipoFrm.Busqueda AndAlso Not Aplicacion.IsDebug Then
            Call FillDatosGridPuestos(True)
        End If
        '
        ' Valor defecto 
        '
        If Aplicacion.IsDebug And EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DEVHOST.EXAMPLE\SQLDEV,") Then
            Me.oFrmFicha.chkEliminarEnConversion.IsChecked = False
        End If

        FillDatosGridSeleccionados()
    End Sub
    Protected Overrides Sub oFichaDB_BeforeNuevaFicha(ByRef lCancel As Boolean, ByVal lDuplicando As Boolean)
        ' Outside debug, a new-record default is registered for chkPersonalizado, which is the
        ' flag BeforeModificarFicha and the duplicate and delete buttons check.
        If Not Aplicacion.IsDebug Then Me.FichaDB.AddNuevoDefaults(Me.oFrmFicha.chkPersonalizado, True, True, False, False)

    End Sub
    Protected Overloads Overrides Sub oFichaDB_BeforeModificarFicha(ByRef lCancel As Boolean)
        '
        ' No permitir modificar las fichas que proprocione la aplicación 
        '
        If Me.rvInformesCfg.Personalizado = 0 AndAlso Not Aplicacion.IsDebug Then
            OK_Message("No puede modificar las fichas proporcionadas por la aplicación", "Información")
            lCancel = True
        End If
    End Sub
    ''' <summary>
    ''' The name is required. The name must also be unique among lists of the same report, kind and
    ''' process, with the message worded for orders or searches. Duplicates are only looked for once
    ''' the basic checks pass.
    ''' </summary>
    Protected Overloads Overrides Sub oFichaDB_GuardarFichaComprobaciones()
        With Me.oFrmFicha.Validations.Begin()
            .TestEmpty(Me.oFrmFicha.getNombre)
            '
            ' Beta - experimental - puede dar problemas al conver el proceso esta daba problemas 
            '
            If Aplicacion.IsDebug AndAlso EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" AndAlso FichaDB.IsEditRecord AndAlso Me.oFrmFicha.chkEliminarEnConversion.ValorAsBoolean Then
                If Me.rvInformesCfg.Nombre <> Me.oFrmFicha.getNombre.GetStr Then
                    .RegistrarError(Me.oFrmFicha.getNombre, "¿Por que cambias el nombre si se va a eliminar en la conversión?")
                End If
            End If
            '
            If .HayAlgunError() Then Return
            'Si existe el proceso de negocio, no permitimos duplicar el nombre en el mismo proceso
            Dim cFiltro As String = "TipoInforme=" & Me.xVars.oRptForm.nTipoInforme & " AND Tipo=" & CInt(Me.nTipoCFG) & " AND Proceso=" & Me.nProceso
            Dim cMensajeError As String = If(Me.nTipoCFG = cReportFormBase.eInformesCFG_Tipo.Orden, "Ya existe una ordenación con este nombre", "Ya existe una lista de búsqueda con este nombre")
            '
            Me.FichaDB.AddComprobarCampoRepetido("Nombre", Me.oFrmFicha.getNombre, cFiltro, cMensajeError, False)
            ' Runs the repeated-name check registered just above and reports its result through
            ' the same Validations object.
            Me.FichaDB.ExecuteComprobarCampoRepetido(Me.oFrmFicha.Validations)
            '
            Me.oFrmFicha.Validations.End()
        End With
    End Sub
    ''' <summary>
    ''' Before the record is written, serialises tvDestino into Opciones, stores report, kind and
    ''' process, and, when a device table is configured, queues statements that rewrite this list's
    ''' device links.
    ''' </summary>
    Protected Overrides Sub oFichaDB_GuardarFichaBegin(ByRef lDesbloquearDespuesGuardarFichaEnd As Boolean, ByRef lError As Boolean, ByRef cError As String)
        Dim cCampos As String = ""
        Dim cOrigen As String
        '
        For Each row As BindingFieldsRow In Me.tvDestino
            ' Example: selected keys FECHA (descending, year) and CODIGO give "FECHA DESC
            ' YEAR|CODIGO ASC" for an order list and "FECHA|CODIGO" for a search list; the order
            ' of tvDestino is the stored order.
            If Me.xVars.nTipoFrm = eTipoFrm.Busqueda Then
                cCampos &= row.Key & "|"
            Else
                cCampos &= row.Key & If(row.Ascendente, " ASC", " DESC") & If(row.Year, " YEAR", "") & "|"
            End If
        Next
        ' Each entry ends in "|", so this trims the string at the last separator; an empty
        ' selection stays "".
        If cCampos <> "" Then cCampos = LeftChar(cCampos, "|", True)
        '
        FichaDB.AddUpdate("Opciones", cCampos)
        '
        ' Si es una buena ficha,  y nos encontramos en el proceso de desarrollo, General el fichero. 
        '
        GuardarFicheroParaConversionDebug(cCampos)

        '
        Call FichaDB.AddUpdate("TipoInforme", Me.xVars.oRptForm.nTipoInforme)
        Call FichaDB.AddUpdate("Tipo", Me.nTipoCFG)
        Call FichaDB.AddUpdate("Proceso", Me.nProceso)
        '
        If EvnevioAppBase.xTablas.Dispositivos <> "" Then
            ' Links are rewritten only for new records, changed puesto rows, or a changed general
            ' device code, so a plain rename does not touch InformesCFGX.
            If Me.FichaDB.IsNewRecord OrElse Me.tvPuestos.HaCambiado OrElse Me.oFrmFicha.getDispositivo.Codigo <> CInt(Me.oFrmFicha.getDispositivo.PreviousValue) Then
                cOrigen = ""
                ' On edit, the old Tipo 2 links are deleted first, in the same batch, so the
                ' inserts below fully replace them.
                If Me.FichaDB.IsEditRecord Then cOrigen = "DELETE FROM " & EvnevioAppBase.xTablas.InformesCFGX & " WHERE Tipo=2 AND ID_Origen=" & Me.FichaDB.ID & " ; "

                ' A general device is stored with ID_Puesto 0. On load, FillDatosGridPuestos finds
                ' no tvPuestos row for it unless a puesto has evnevioID 0, and so puts it back
                ' into getDispositivo.
                If Me.oFrmFicha.getDispositivo.Codigo > 0 Then
                    ' @ID_Evnevio is the same parameter AddQuerysFichaDB uses to read the links
                    ' back.
                    cOrigen &= "INSERT INTO " & EvnevioAppBase.xTablas.InformesCFGX & " (Tipo, ID_Origen, ID_Puesto, ID_Dispositivo) VALUES (2, @ID_Evnevio, 0, " & Me.oFrmFicha.getDispositivo.Codigo & ") ; "
                End If
                '
                For Each rv As PuestosDispositivosRow In Me.tvPuestos
                    ' Only checked puestos that have a device chosen produce a link row.
                    If Not rv.chkDato Then Continue For
                    If rv.ID_Dispositivo > 0 Then
                        cOrigen &= "INSERT INTO " & EvnevioAppBase.xTablas.InformesCFGX & " (Tipo, ID_Origen, ID_Puesto, ID_Dispositivo) VALUES (2, @ID_Evnevio, " &
                                                                          rv.evnevioID & ", " & rv.ID_Dispositivo & ") ; "

                    End If
                Next

                Me.FichaDB.AddSQLUpdate(cOrigen)
            End If
        End If

    End Sub

    Protected Overloads Overrides Sub oFichaDB_PostGuardarFicha(ByVal drDatos As DataRow, ByVal nEstadoFichaAntesGuardar As cFichaDBBase.eEstadoFicha)
        '
        ' Si acaba de guardar una ficha, debe significar que la operación ha tenido exito 
        '
        If nEstadoFichaAntesGuardar = cFichaDBBase.eEstadoFicha.EditRecord Then
            ' Si el registro acaba de modificarse, borramos el fichero con el nombre del registro antiguo
            Call BorrarFicheroNombreAntiguoParaConversionDebug(RowStr(drDatos, "Nombre", ""))
        End If

    End Sub

#End Region


#Region " There are FichaDB INIC - Events "

    '-----------------------------------------------------------------------------
    'Propiedades para iniciar las clases de datos a vistas en el formulario 
    '-----------------------------------------------------------------------------

    Protected Overrides Sub oFichaDB_InitClasesDatos()
        ' Loads rvInformesCfg from row 0 of a copy of the record's table, or empty when there is
        ' no record, then rebuilds the selection from its Opciones.
        Dim drFicha As DataRow = FichaDB.GetRowTablaFicha()

        If drFicha IsNot Nothing Then
            Dim drFichaNode As DataRow = drFicha.Table.Copy().Rows(0)
            Me.rvInformesCfg.Init(drFichaNode)
        Else
            Me.rvInformesCfg.Init()
        End If
        '
        ' Rellenar los grid
        '
        Me.FillDatosGridSeleccionados()
        '
        ' Ops list ENLAZANDO DESPUES DEL SHOW 
        '
        If EvnevioAppBase.xTablas.Dispositivos <> "" Then
            ' tvPuestos exists only when a device table is configured; FillDatosGridPuestos
            ' returns early in the other case, so it never reaches a missing list. Every puesto
            ' starts unchecked with device 0, and ControlarCambios lets GuardarFichaBegin test
            ' HaCambiado.
            Me.tvPuestos = New PuestosDispositivosList
            Me.tvPuestos.Init("Select evnevioID, Nombre, 0 AS ID_Dispositivo, 0 AS chkDato, '' AS NombreDispositivo FROM " & EvnevioAppBase.xTablas.Puestos)
            Me.tvPuestos.ControlarCambios = True
        End If
    End Sub
    Protected Overrides Sub oFichaDB_ShowFicha()
        ' Device links are shown only for search lists.
        If Me.xVars.nTipoFrm = eTipoFrm.Busqueda Then
            Call FillDatosGridPuestos(False)
        End If
        If FichaDB.IsValidRecord Then
            If Aplicacion.IsDebug And EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And DatabaseAccess.cServer.ToUpper.StartsWith("DEVHOST.EXAMPLE\SQLDEV,") Then
                ' In the debug setup, the conversion-delete check mirrors whether a row with this
                ' report, process, kind and name exists in InformesCfg_Borrar, the same key
                ' chkEliminarEnConversion_Click writes.
                Dim cSQL As String = "SELECT COUNT(*) FROM Estadisticas..InformesCfg_Borrar WHERE TipoInforme=" & xVars.oRptForm.nTipoInforme & " AND Proceso=" & nProceso & " AND Tipo=" & CInt(nTipoCFG) & " AND Nombre=" & Me.oFrmFicha.getNombre.GetStr.ToSQLString
                Me.oFrmFicha.chkEliminarEnConversion.IsChecked = DatabaseAccess.ReturnSQLInt(cSQL) > 0
            End If
        Else
            Me.oFrmFicha.chkEliminarEnConversion.IsChecked = False
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds tvDestino from rvInformesCfg.Opciones and marks the matching candidates, then binds
    ''' both grids. It is called on load and on new records.
    ''' </summary>
    Private Sub FillDatosGridSeleccionados()
        Dim cCampos As String()
        Dim cCampo As String
        Dim cNoEncontrados As String = ""
        '
        Me.tvDestino = New BindingFieldsList() ' necesaria la reinstanciación no valia un ciclo de remove item.
        ' A new list is created rather than emptied, so the grid is bound to a fresh view.
        Me.tvDestino.AddAllColumns()
        Me.tvDestino.ControlarCambios = True
        '
        ' sin cambios en ordenación 
        For Each rv As BindingFieldsRow In Me.tvOrigen
            ' Every candidate starts unchecked; only fields found in Opciones are checked again.
            rv.chkDato = 0
        Next
        '
        ' vienen como campos visibles 
        '
        Dim nRowIndex As Integer
        ' New or invalid records keep an empty selection.
        If FichaDB.IsValidRecord AndAlso Not FichaDB.IsNewRecord Then
            cCampos = Me.rvInformesCfg.Opciones.Split("|"c)
            For n As Integer = 0 To cCampos.Count - 1

                If Me.xVars.nTipoFrm = eTipoFrm.Busqueda Then
                    cCampo = cCampos(n)
                Else
                    ' Order tokens carry modifiers after the key, so the key is the text before
                    ' the first space; "FECHA DESC YEAR" gives FECHA.
                    cCampo = RutTexto.LeftChar(cCampos(n), " ").Trim
                End If
                nRowIndex = Me.tvOrigen.SelectIndexRow(Function(rv) rv.Key = cCampo)
                If nRowIndex > -1 Then
                    'marcamos la linea en origen y añadimos a destino
                    Me.tvOrigen.Item(nRowIndex).chkDato = 1
                    Me.AddSeleccion(Me.tvOrigen.Item(nRowIndex))
                    '
                    ' Le damos si es ascendente o no y si es year
                    '
                    Me.tvDestino.Item(Me.tvDestino.Count - 1).Ascendente = cCampos(n).Contains(" ASC")
                    Me.tvDestino.Item(Me.tvDestino.Count - 1).Year = cCampos(n).Contains(" YEAR")
                Else
                    ' poner un mensaje, es posible que se haya eliminado un campo y no este ya en el informesCFG 
                    ' y no debamos mostrarlo en la lista 
                    If cCampo <> "" Then cNoEncontrados &= cCampo & ","
                End If
            Next
            ' Keys no longer among the candidates are collected and reported once; empty tokens,
            ' such as the single "" from an empty Opciones, are skipped silently.
            If cNoEncontrados <> "" Then OK_Message("Los siguientes campos no se han podido enlazar:<BR>" & cNoEncontrados)
        End If
        '
        Call Me.oFrmFicha.grdOrigen.SetDataSource(Me.tvOrigen.VistaGrid)
        Call Me.oFrmFicha.grdSeleccionados.SetDataSource(Me.tvDestino.VistaGrid)
        '
        Call Me.tvDestino.AceptarCambios()
        '
    End Sub
    ''' <summary>
    ''' Resets every puesto to unchecked with no device and clears getDispositivo, then, for an
    ''' existing valid record, refills them from the InformesCFGX table loaded with the record. For
    ''' new records it stops after the reset.
    ''' </summary>
    Private Sub FillDatosGridPuestos(ByVal lNew As Boolean)
        If EvnevioAppBase.xTablas.Dispositivos = "" Then Return

        For Each rv In Me.tvPuestos
            rv.ID_Dispositivo = 0
            rv.NombreDispositivo = ""
            rv.chkDato = False
        Next
        Me.oFrmFicha.getDispositivo.BorrarValor()

        If lNew Then Return
        If Not FichaDB.IsValidRecord Then Return
        '
        Dim tvOps As New InformesCfgXPresetsBusquedaOrdenList
        ' This table comes from the query that AddQuerysFichaDB registers under the same name.
        tvOps.InitDataTable(FichaDB.dsFichas.Tables("InformesCFGX"), False)
        With tvOps
            For Each rvOps In tvOps
                ' A link whose ID_Puesto matches a known puesto checks that row; any other link,
                ' including the ID_Puesto 0 general row written on save, goes into getDispositivo,
                ' and if several do, the last one read wins.
                Dim rv As PuestosDispositivosRow = Me.tvPuestos.SelectRow(Function(a) a.evnevioID = rvOps.ID_Puesto)
                If rv Is Nothing Then
                    '
                    ' Podrian haberse borrado puestos  
                    '
                    With Me.oFrmFicha.getDispositivo
                        .Codigo = rvOps.ID_Dispositivo
                        .Valor = rvOps.NombreDispositivo
                    End With
                Else
                    rv.chkDato = True
                    rv.ID_Dispositivo = rvOps.ID_Dispositivo
                    rv.NombreDispositivo = rvOps.NombreDispositivo
                End If
            Next
        End With
        '
        Call Me.oFrmFicha.grdDispositivos.SetDataSource(Me.tvPuestos.VistaGrid)
    End Sub

#End Region


#Region "  AddQuerys y PrimeraConsulta "

    Private Sub AddQuerysFichaDB() Implements IClaseFicha.AddQuerysFichaDB
        ' Adds the device links of the loaded record as a second table, joined to the device
        ' names, keyed by the record's @ID_Evnevio.
        If EvnevioAppBase.xTablas.Dispositivos <> "" Then
            Dim cSQL As String = "SELECT I.ID_Puesto, I.ID_Dispositivo, D.Nombre as NombreDispositivo" &
                            " FROM " & EvnevioAppBase.xTablas.InformesCFGX & " I" &
                            " LEFT JOIN " & EvnevioAppBase.xTablas.Dispositivos & " D ON D.evnevioID = I.ID_Dispositivo" &
                            " WHERE I.Tipo = 2 AND I.ID_Origen = @ID_Evnevio"
            FichaDB.AddQuery("InformesCFGX", cSQL)

        End If
    End Sub
    Private Sub PrimerQuery() Implements IClaseFicha.PrimerQuery
        PrimeraConsulta()
    End Sub

#End Region

#Region " There are DAVs Events "

    Private Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, ByVal eValidar As ValidarEventArgs, ByVal eClick As VCget.ClickEventArgs) Implements IFormWithDAVs.GetVarsForDAVs
        Select Case oControl.Name.ToUpper

        End Select
    End Sub

#End Region


#Region " There are Form Validations "

    Protected Overrides Sub oFichaDB_BorrarFicha(ByRef lBorrarRegistroDefinitivamente As Boolean)
        ' Deletes the list and all its InformesCFGX links directly, then reports the deletion as
        ' definitive to the record layer and removes the debug export file.
        Dim cSQL As String = "DELETE FROM " & EvnevioAppBase.xTablas.InformesCFG & " WHERE evnevioID=" & Me.FichaDB.ID
        cSQL &= " ; DELETE FROM " & EvnevioAppBase.xTablas.InformesCFGX & " WHERE ID_Origen=" & Me.FichaDB.ID
        DatabaseAccess.ExecuteCommand(cSQL)
        lBorrarRegistroDefinitivamente = True

        '
        ' En esta función iba antes de borrarlo en el repositorio verial 
        '
        Me.BorrarFicheroParaConversionDebug()
    End Sub

    Public Sub ValidarControles(ByVal oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, ByVal lForzar As Boolean, ByVal eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IFormWithDAVs.ValidarControles

        Select Case oControl.Name.ToUpper
            Case Else
        End Select
    End Sub


    Private Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IFormWithDAVs.PostValidacionControles
        Select Case e.oControl.Name.ToUpper
            Case Else

        End Select
    End Sub

#End Region

#Region " GridDestino Events "
    ''' <summary>
    ''' Filters the candidate grid by Key, ignoring case and accents, so typing "codigo" also
    ''' matches "CÓDIGO"; an empty box removes the filter.
    ''' </summary>
    Private Sub CambiarFiltro(ByVal sender As Object, ByVal e As VCtxt.TextoChangedEventArgs)
        If Me.oFrmFicha.getFiltro.IsEmpty Then
            Me.tvOrigen.FilterGrid = Nothing
        Else
            Dim cFiltro As String = Me.oFrmFicha.getFiltro.GetStr.ToUpper
            Me.tvOrigen.FilterGrid = Function(rv) Globalizacion.Contiene(rv.Key, cFiltro, CompareOptions.IgnoreCase Or CompareOptions.IgnoreNonSpace)
        End If
    End Sub

#End Region

#Region " Procesos Botones Ficha "
    Protected Overrides Sub oFichaDB_ProcesosBotonesFicha(ByVal nIndice As Integer)
        ' Los números empiezan en 1
        Select Case CType(nIndice, cProcesosBotones.eBtnCamposBusquedaOrden)
            Case cProcesosBotones.eBtnCamposBusquedaOrden.ImportarValores
                Dim dlg As New Microsoft.Win32.OpenFileDialog
                With dlg
                    .Filter = "Todos los archivos (*.*)|*.*"
                    .Title = "Selección de fichero"
                    .Multiselect = False
                End With

                ' The chosen file's whole text is written as Opciones and the record is reloaded,
                ' so the file must hold the same "Key|Key" or "Key ASC|…" format GuardarFichaBegin
                ' produces.
                If CBool(dlg.ShowDialog) Then
                    Dim cOPS As String = File.ReadAllText(dlg.FileName)
                    Dim cSql = "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Opciones=" & cOPS.Comillas & " WHERE evnevioID=" & Me.FichaDB.ID
                    DatabaseAccess.ExecuteCommand(cSql)
                    FichaDB.FichaRefresh()
                End If

            Case cProcesosBotones.eBtnCamposBusquedaOrden.PonerMarcaDefecto, cProcesosBotones.eBtnCamposBusquedaOrden.QuitarMarcaDefecto
                ' Defecto is treated as a bit set, and this button pair only touches bit 2,
                ' leaving the other bits of each row as they were.
                Dim nMascaraBit As Integer = 2 ' Basado en la 2parte del booleano para que valga para varios 
                If nIndice = 1 Then
                    'poner
                    If xVars.nTipoFrm = eTipoFrm.Busqueda Then
                        If Not RutTexto.YN_Message("¿Desea que esta sea la búsqueda por defecto?") Then Return
                    Else
                        If Not RutTexto.YN_Message("¿Desea que este sea el orden por defecto?") Then Return
                    End If
                Else
                    'Quitar 
                    If xVars.nTipoFrm = eTipoFrm.Busqueda Then
                        If Not RutTexto.YN_Message("¿Desea quitar la marca de búsqueda por defecto?") Then Return
                    Else
                        If Not RutTexto.YN_Message("¿Desea quitar la marca de orden por defecto?") Then Return
                    End If
                End If
                '
                Dim cCampoLock = "MarcaDefecto_" & Me.xVars.oRptForm.nTipoInforme & "_" & Me.xVars.oRptForm.nTipoProcesoRpt
                ' Both updates run under a named lock per report and process, retried up to the
                ' given interval; if the lock is not obtained nothing is changed.
                If DatabaseAccess.xLock(, True, EvnevioAppBase.xTablas.InformesCFG, , cCampoLock, cADO.eLocks_Retry._03_segundos) Then
                    Dim cSQL As String
                    If nIndice = 1 Then
                        ' Setting clears bit 2 on every list of the same report, process and kind,
                        ' then sets it on this one. In the first update, Defecto 3 becomes 1, 2
                        ' becomes NULL and 1 stays 1; in the second, NULL becomes 2 and 1 becomes
                        ' 3.
                        cSQL =
                            "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = " &
                                "(CASE WHEN (ISNULL(Defecto,0) & " & nMascaraBit & ")=0 THEN Defecto ELSE " &
                                    "(CASE WHEN (ISNULL(Defecto,0) - " & nMascaraBit & ")=0 THEN NULL ELSE " &
                                        "ISNULL(Defecto,0) - " & nMascaraBit & " END) " &
                                "END)" &
                                " WHERE TipoInforme=" & Me.xVars.oRptForm.nTipoInforme & " AND Proceso=" & Me.xVars.oRptForm.nTipoProcesoRpt & " AND Tipo =" & If(xVars.nTipoFrm = eTipoFrm.Busqueda, 2, 3) & " ; " &
                                "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = ISNULL(Defecto,0) | " & nMascaraBit & " WHERE evnevioID=" & Me.FichaDB.ID & " ; "
                    Else
                        ' Removing subtracts 2 from this record and stores NULL when the result is
                        ' 0 or less; 3 becomes 1 and 2 becomes NULL.
                        cSQL =
                            "UPDATE " & EvnevioAppBase.xTablas.InformesCFG & " SET Defecto = " &
                                "(CASE WHEN ISNULL(Defecto,0) - " & nMascaraBit & "<=0 THEN NULL ELSE " &
                                    "ISNULL(Defecto,0) - " & nMascaraBit & " END)" &
                                " WHERE evnevioID=" & Me.FichaDB.ID & " ; "
                    End If
                    DatabaseAccess.ExecuteCommand(cSQL)
                    ' The lock is released right after the statements, before the record is
                    ' refreshed to show the new flag.
                    DatabaseAccess.xLock(,, EvnevioAppBase.xTablas.InformesCFG, , cCampoLock)

                    FichaDB.FichaRefresh()
                End If

            Case cProcesosBotones.eBtnCamposBusquedaOrden.EditarDescripciones
                ' The dialog is offered only when some candidate comes from a table column
                ' (TablaDescripcion set).
                If Me.tvOrigen.SelectIndexRow(Function(rv) rv.TablaDescripcion <> "") = -1 Then
                    OK_Message("No se pueden editar las descripciones porque no son campos de la tabla, son propiedades<BR>añadidas manualmente y la descripción hay que ponerla en el código fuente")
                Else
                    Dim _Dlg As New cDlgDescripcionesCampos()
                    With _Dlg
                        .xVars.tvCampos = Me.tvOrigen
                        .xVars.oReport = Me.xVars.oRptForm
                        ' After the dialog closes, the candidates are rebuilt so edited
                        ' descriptions show, and the record is reloaded.
                        .WhenClosed = Sub()
                                          Me.RefreshListOrigen()
                                          FichaDB.FichaRefresh()
                                      End Sub
                        .Run(Me.oFrmFicha)
                    End With
                End If

        End Select
    End Sub

    ''' <summary>
    ''' In the debug setup, and for non-personalised lists only, writes Opciones to a file under the
    ''' debug folder, in "Ordenes\" or "Campos busqueda\", named
    ''' "&lt;TipoInforme&gt;$&lt;process&gt;$&lt;Nombre&gt;"; report 12, process 3 and name Fecha
    ''' give "12$3$Fecha". The folder is created first if missing.
    ''' </summary>
    Private Sub GuardarFicheroParaConversionDebug(ByVal cCampos As String)
        '
        ' Grabar fichero 
        '
        If Aplicacion.IsDebug AndAlso EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And Not Me.oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            Dim cNombreFich As String
            If xVars.nTipoFrm = eTipoFrm.Orden Then cNombreFich = "Ordenes\" Else cNombreFich = "Campos busqueda\"
            If Not My.Computer.FileSystem.DirectoryExists(xVars.oRptForm.GetCarpetaDebug(False) & cNombreFich) Then
                My.Computer.FileSystem.CreateDirectory(xVars.oRptForm.GetCarpetaDebug(False) & cNombreFich)
            End If

            cNombreFich &= xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & Me.oFrmFicha.getNombre.GetStr
            Dim oSW As New StreamWriter(xVars.oRptForm.GetCarpetaDebug(False) & cNombreFich)
            oSW.WriteLine(cCampos)
            oSW.Close()
            oSW.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Removes that same debug file for the current name when the list is deleted; a missing file
    ''' is skipped.
    ''' </summary>
    Private Sub BorrarFicheroParaConversionDebug()
        '
        ' Borrar fichero 
        '
        If Aplicacion.IsDebug AndAlso EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And Not Me.oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            Try
                Dim cNombreFich As String
                If xVars.nTipoFrm = eTipoFrm.Orden Then cNombreFich = xVars.oRptForm.GetCarpetaDebug(False) & "Ordenes\" Else cNombreFich = xVars.oRptForm.GetCarpetaDebug(False) & "Campos busqueda\"
                cNombreFich &= xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & Me.oFrmFicha.getNombre.GetStr
                If My.Computer.FileSystem.FileExists(cNombreFich) Then My.Computer.FileSystem.DeleteFile(cNombreFich)
            Catch ex As Exception
                Stop
            End Try

        End If
    End Sub
    ''' <summary>
    ''' After a rename, removes the file saved under the old name so only the file for the new name
    ''' remains.
    ''' </summary>
    Private Sub BorrarFicheroNombreAntiguoParaConversionDebug(ByVal cNombreOld As String)
        '
        ' Borrar fichero 
        '
        If Aplicacion.IsDebug AndAlso EvnevioAppBase.cBaseDatosInformes.ToUpper = "DV#00001" And Not Me.oFrmFicha.chkPersonalizado.ValorAsBoolean Then
            If cNombreOld = Me.oFrmFicha.getNombre.GetStr Then Return
            Try
                Dim cNombreFich As String
                If xVars.nTipoFrm = eTipoFrm.Orden Then cNombreFich = xVars.oRptForm.GetCarpetaDebug(False) & "Ordenes\" Else cNombreFich = xVars.oRptForm.GetCarpetaDebug(False) & "Campos busqueda\"
                cNombreFich &= xVars.oRptForm.nTipoInforme & "$" & xVars.oRptForm.nTipoProcesoRpt & "$" & cNombreOld
                If Not My.Computer.FileSystem.FileExists(cNombreFich) Then Return
                '
                My.Computer.FileSystem.DeleteFile(cNombreFich)
            Catch ex As Exception
                Stop
            End Try

        End If
    End Sub

#End Region

#Region " Columna de eliminar en conversion "

    ''' <summary>
    ''' Adds or removes this list's row in InformesCfg_Borrar to match the new check state, keyed by
    ''' report, process, kind and name.
    ''' </summary>
    Private Sub chkEliminarEnConversion_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim cSQL As String
        '
        If Me.oFrmFicha.chkEliminarEnConversion.ValorAsBoolean Then
            cSQL = "INSERT INTO Estadisticas..InformesCfg_Borrar (TipoInforme, Proceso, Tipo, Nombre) VALUES(" & Me.xVars.oRptForm.nTipoInforme & "," & Me.nProceso & "," & CInt(Me.nTipoCFG) & "," & Me.oFrmFicha.getNombre.GetStr.ToSQLString & ")"
        Else
            cSQL = "DELETE FROM Estadisticas..InformesCfg_Borrar WHERE TipoInforme=" & Me.xVars.oRptForm.nTipoInforme & " AND Proceso=" & Me.nProceso & " AND Tipo=" & CInt(Me.nTipoCFG) & " AND Nombre=" & Me.oFrmFicha.getNombre.GetStr.ToSQLString
        End If
        DatabaseAccess.ExecuteCommand(cSQL)
    End Sub

#End Region

    ''' <summary>
    ''' Toggles the Key column of each grid independently from its own current visibility.
    ''' </summary>
    Private Sub btnShowColumnKey_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        With Me.oFrmFicha
            .grdOrigen.Columns("Key").Visibility = If(.grdOrigen.Columns("Key").IsVisible, Visibility.Collapsed, Visibility.Visible)
            .grdSeleccionados.Columns("Key").Visibility = If(.grdSeleccionados.Columns("Key").IsVisible, Visibility.Collapsed, Visibility.Visible)
        End With
    End Sub

#Region " There are FichaDB BUSCAR Events "

    ''' <summary>
    ''' Lists the records of the same report, process and config type. A negative selection
    ''' means nothing was chosen; Item1 is the evnevioID to load.
    ''' </summary>
    Protected Overrides Sub oFichaDB_BuscarFicha()
        ' Lists ID and name of the matching lists in a grid dialog and loads the one chosen by its
        ' ID; closing without a choice leaves the current record.
        Dim oHelp As New GridSelectionDialog()

        ' Objetos de búsqueda 
        Dim nConjuntoSeleccionado As Integer
        Dim tvConjunto As New DatosList(Of cAnonima(Of Integer, String))

        Dim cSQL As String = "SELECT InformesCfg.evnevioID AS Item1, InformesCfg.Nombre AS Item2" &
                             " FROM " & EvnevioAppBase.cBaseDatosInformes & ".dbo.InformesCfg InformesCfg" &
                             " WHERE TipoInforme=" & Me.xVars.oRptForm.nTipoInforme &
                             " AND Proceso=" & Me.xVars.oRptForm.nTipoProcesoRpt &
                             " AND Tipo=" & CInt(Me.nTipoCFG)
        tvConjunto.Init(cSQL)

        With oHelp
            .Init(tvConjunto, Me.oFrmFicha)
            .AddColumn("Item1", "Ficha", "N(7)")
            .AddColumn("Item2", "Nombre", "C", 250)
            .Run()
            nConjuntoSeleccionado = .GetSelectRow()
            If nConjuntoSeleccionado >= 0 Then
                Me.FichaDB.FichaRefresh(tvConjunto.Item(nConjuntoSeleccionado).Item1)
            End If
        End With
    End Sub

#End Region


End Class
