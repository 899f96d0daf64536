' Registers the report form's configuration: the properties a report can be sorted by, forced
' search and order fields, Excel export lists, formatting rules and presets with no control, and
' it wires the form's filter controls. The expression-based sort overloads look up a description
' and header through cStringsReport only when the caller gives no description. They then pass
' every value to a private overload that appends one row to either the exclusive or the
' non-exclusive sort table. ConfigureControls first registers the standard controls through
' AddControl and then walks tvBindingsControls once per control name. The two mask helpers derive
' an edit mask from an alias or from column metadata, but only when no mask is set yet.
Imports EvnevioCtls
Imports EvnevioDatos
Imports DevExpress.XtraReports.UI

Partial Public Class cReportFormBase
    Implements IDisposable

    'Propiedades Orden que requieren tablas foráneas específicas
    ' SIEMPRE DEBEN IR A UNIENDO POR SUBCONSULTAS AL FINAL


    'Exportación a Excel



#Region "Combos"
#End Region




    ''' <summary>
    ''' Two fixed parameters come before the ParamArray, so a call with a single expression still
    ''' resolves to the single-expression overload below. Each expression is added with an empty
    ''' description, so each one goes through the metadata lookup.
    ''' </summary>
    Public Sub AddPropiedadOrden(oExpresion1 As cAliasSQL, oExpresion2 As cAliasSQL, ParamArray oExpresiones() As cAliasSQL)
        AddPropiedadOrden(oExpresion1, "")
        AddPropiedadOrden(oExpresion2, "")
        For Each oExpr In oExpresiones
            AddPropiedadOrden(oExpr, "")
        Next
    End Sub

    ''' <summary>
    ''' Metadata is looked up only when cDescripcion is empty. If the caller supplies a description,
    ''' the header, table, field and alias stay empty, DescripcionCalculada stays False, and the row
    ''' keeps the defaults of orderable, visible in searches and priority 0.
    ''' </summary>
    Public Sub AddPropiedadOrden(oExpresion As cAliasSQL,
                                Optional cDescripcion As String = "")
        Dim lVieneDeDescripcion As Boolean
        Dim cTabla As String = ""
        Dim cCampo As String = ""
        Dim cTablaTemp As String = ""
        Dim lTablaPadre As Boolean
        Dim nID_Descripcion As Integer
        Dim cCabecera As String = ""
        Dim cDescripcionEdit As String = ""
        Dim cCabeceraEdit As String = ""
        Dim cAliasTabla As String = ""
        Dim lOrdenable As Boolean = True
        Dim lVisibleEnBusquedas As Boolean = True
        Dim nPrioridad As Integer

        If cDescripcion = "" Then
            'BUSCAR DESCRIPCION EN CAMPOS CALCULADOS   

            If TypeOf oExpresion.Sentencia Is ITyped AndAlso CType(oExpresion.Sentencia, ITyped).IsCampo Then
                Dim oCampo As ICampo
                oCampo = oExpresion.Sentencia
                cTabla = cStringsReport.GetTablaDescripcion(oCampo.GetTablaSQL)
                cTablaTemp = oCampo.GetTablaSQL.cAlias
                cCampo = oCampo.GetCampo
                ' lTablaPadre is True when the source table hangs from a parent table, and both
                ' lookups receive it.
                lTablaPadre = oCampo.GetTablaSQL.oTablaPadre IsNot Nothing
            ElseIf oExpresion.GetTablaSQL IsNot Nothing Then
                Dim oTablaSQL As cDatosSQL
                oTablaSQL = oExpresion.GetTablaSQL
                cTabla = cStringsReport.GetTablaDescripcion(oExpresion.GetTablaSQL)
                cTablaTemp = oTablaSQL.cAlias
                cCampo = oExpresion.GetAliasStr
                lTablaPadre = oTablaSQL.oTablaPadre IsNot Nothing
                oTablaSQL = Nothing
            End If
            ' The lookup runs only when GetTablaDescripcion returned a non-empty name. Otherwise
            ' the row is stored with an empty description.
            If cTabla <> "" Then
                Dim retDescripcion As cStringsReport.sVarsRetDescripcion
                ' The description lookup is the only one that also receives nTipoInforme. The
                ' header lookup below does not.
                retDescripcion = cStringsReport.GetDescripcion(cTabla, cTablaTemp, cCampo, lTablaPadre, nTipoInforme)
                cDescripcion = retDescripcion.cDescripcion
                cDescripcionEdit = retDescripcion.cDescripcionEdit
                cAliasTabla = retDescripcion.cAliasTabla
                nID_Descripcion = retDescripcion.nID_Descripcion
                ' Both flags start as True, so these guards always pass and the row takes the
                ' lookup's lOrdenable and lVisibleEnBusqueda values.
                If lOrdenable Then
                    lOrdenable = retDescripcion.lOrdenable
                End If
                If lVisibleEnBusquedas = True Then
                    lVisibleEnBusquedas = retDescripcion.lVisibleEnBusqueda
                End If
                nPrioridad = retDescripcion.nPrioridad
                retDescripcion = Nothing

                Dim retCausa As cStringsReport.sVarsRetCausa
                retCausa = cStringsReport.GetCabecera(cTabla, cTablaTemp, cCampo, lTablaPadre)
                cCabecera = retCausa.cCabecera
                cCabeceraEdit = retCausa.cCabeceraEdit
                retCausa = Nothing

                ' Marks the row as having a looked-up description. It is stored as
                ' DescripcionCalculada.
                lVieneDeDescripcion = True
                ' Both lookups above used the full name. Only the part after the last dot is
                ' stored as TablaDescripcion. For example, "Base.dbo.Clientes" becomes "Clientes".
                If cTabla.Contains(".") Then
                    cTabla = cTabla.Substring(cTabla.LastIndexOf(".") + 1)
                End If
            End If
        End If

        Dim cAliasSQL As String
        ' When the statement is a field, the stored property name is that field's alias. Otherwise
        ' it is the alias of the wrapping expression.
        If oExpresion.Sentencia.IsField Then
            cAliasSQL = CType(oExpresion.Sentencia, ITyped).GetAlias
        Else
            cAliasSQL = oExpresion.GetAlias
        End If
        AddPropiedadOrden(cAliasSQL, cDescripcion, cCabecera, lVieneDeDescripcion, cTabla, cCampo, nID_Descripcion, cDescripcionEdit, cCabeceraEdit, cAliasTabla, lOrdenable, lVisibleEnBusquedas, nPrioridad)
    End Sub

    'Añade propiedades que requieren Join forzados para ordenar
    Public Sub AddPropiedadOrden(cPropiedad As String,
                                cDescripcion As String)
        ' The plain-string overload skips every lookup. The row is not marked as calculated, is
        ' orderable and visible in searches, and has priority 0.
        AddPropiedadOrden(cPropiedad, cDescripcion, "", False, "", "", 0, "", "", "", True, True, 0)
    End Sub

    ''' <summary>
    ''' Appends exactly one row per call and does not check for duplicates, so adding the same
    ''' property twice gives two rows in tvPropiedadesOrden.
    ''' </summary>
    Private Sub AddPropiedadOrden(
                                   cPropiedad As String,
                                   cDescripcion As String,
                                   cCabecera As String,
                                   lDescripcionCalculada As Boolean,
                                   cTablaDescripcion As String,
                                   cCampoDescripcion As String,
                                   nID_DescripcionInformes As Integer,
                                   cDescripcionEdit As String,
                                   cCabeceraEdit As String,
                                   cAliasTabla As String,
                                   lOrdenable As Boolean,
                                   lVisibleEnBusquedas As Boolean,
                                   nPrioridad As Integer)

        ' The exclusive list brackets its single AddNew with BeginUpdate/EndUpdate. The
        ' non-exclusive list below adds its row without them.
        tvPropiedadesOrden.BeginUpdate()
        With tvPropiedadesOrden.AddNew
            .NombrePropiedad = cPropiedad
            .Descripcion = cDescripcion
            .DescripcionEdit = cDescripcionEdit
            .Cabecera = cCabecera
            .CabeceraEdit = cCabeceraEdit
            .DescripcionCalculada = lDescripcionCalculada
            .TablaDescripcion = cTablaDescripcion
            .CampoDescripcion = cCampoDescripcion
            .ID_DescripcionInformes = nID_DescripcionInformes
            .AliasTabla = cAliasTabla
            .Ordenable = lOrdenable
            .VisibleEnBusquedas = lVisibleEnBusquedas
            .Prioridad = nPrioridad
        End With
        tvPropiedadesOrden.EndUpdate()

    End Sub

    'Añade campos (Propiedades) que requieren Joins forzados para ordenar
    Public Sub AddPropiedadOrdenNoExcluyente(oExpresion1 As cAliasSQL, oExpresion2 As cAliasSQL, ParamArray oExpresiones() As cAliasSQL)

        ' Same two-or-more shape as AddPropiedadOrden, but the rows go to
        ' tvPropiedadesOrdenNoExcluyentes.
        AddPropiedadOrdenNoExcluyente(oExpresion1, "")
        AddPropiedadOrdenNoExcluyente(oExpresion2, "")
        For Each oExpr In oExpresiones
            AddPropiedadOrdenNoExcluyente(oExpr, "")
        Next
    End Sub

    ''' <summary>
    ''' Repeats the metadata resolution of AddPropiedadOrden step by step. A change to the lookup
    ''' rules has to be made in both methods, or the two lists will describe the same expression
    ''' differently.
    ''' </summary>
    Public Sub AddPropiedadOrdenNoExcluyente(oExpresion As cAliasSQL,
                                Optional cDescripcion As String = "")
        Dim lViene As Boolean
        Dim cTabla As String = ""
        Dim cCampo As String = ""
        Dim cTablaTemp As String = ""
        Dim lTablaPadre As Boolean
        Dim nID_Descripcion As Integer
        Dim cCabecera As String = ""
        Dim cDescripcionEdit As String = ""
        Dim cCabeceraEdit As String = ""
        Dim cAliasTabla As String = ""
        Dim lOrdenable As Boolean = True
        Dim lVisibleEnBusquedas As Boolean = True
        Dim nPrioridad As Integer
        If cDescripcion = "" Then
            'BUSCAR DESCRIPCION EN CAMPOS CALCULADOS   
            If TypeOf oExpresion.Sentencia Is ITyped AndAlso CType(oExpresion.Sentencia, ITyped).IsCampo Then
                Dim oCampo As ICampo
                oCampo = oExpresion.Sentencia
                cTabla = cStringsReport.GetTablaDescripcion(oCampo.GetTablaSQL)
                cTablaTemp = oCampo.GetTablaSQL.cAlias
                cCampo = oCampo.GetCampo
                lTablaPadre = oCampo.GetTablaSQL.oTablaPadre IsNot Nothing
            ElseIf oExpresion.GetTablaSQL IsNot Nothing Then
                Dim oTablaSQL As cDatosSQL
                oTablaSQL = oExpresion.GetTablaSQL
                cTabla = cStringsReport.GetTablaDescripcion(oExpresion.GetTablaSQL)
                cTablaTemp = oTablaSQL.cAlias
                cCampo = oExpresion.GetAliasStr
                lTablaPadre = oTablaSQL.oTablaPadre IsNot Nothing
                oTablaSQL = Nothing
            End If
            ' A non-empty table name triggers both the description lookup and the header lookup.
            ' Only the description lookup gets nTipoInforme.
            If cTabla <> "" Then
                Dim retDescripcion As cStringsReport.sVarsRetDescripcion
                retDescripcion = cStringsReport.GetDescripcion(cTabla, cTablaTemp, cCampo, lTablaPadre, nTipoInforme)
                cDescripcion = retDescripcion.cDescripcion
                cDescripcionEdit = retDescripcion.cDescripcionEdit
                cAliasTabla = retDescripcion.cAliasTabla
                nID_Descripcion = retDescripcion.nID_Descripcion
                ' Both flags start as True, so the row takes the lookup's orderable and
                ' search-visibility values directly.
                If lOrdenable Then
                    lOrdenable = retDescripcion.lOrdenable
                End If
                If lVisibleEnBusquedas = True Then
                    lVisibleEnBusquedas = retDescripcion.lVisibleEnBusqueda
                End If
                nPrioridad = retDescripcion.nPrioridad
                retDescripcion = Nothing

                Dim retCausa As cStringsReport.sVarsRetCausa
                retCausa = cStringsReport.GetCabecera(cTabla, cTablaTemp, cCampo, lTablaPadre)
                cCabecera = retCausa.cCabecera
                cCabeceraEdit = retCausa.cCabeceraEdit
                retCausa = Nothing

                lViene = True
                ' Strips everything up to the last dot after the lookups, for example "a.b.Tabla"
                ' becomes "Tabla". The lookups themselves used the full name.
                If cTabla.Contains(".") Then
                    cTabla = cTabla.Substring(cTabla.LastIndexOf(".") + 1)
                End If
            End If
        End If

        Dim cAliasSQL As String
        ' The property name is the underlying field's alias for field statements, or the
        ' expression's own alias otherwise.
        If oExpresion.Sentencia.IsField Then
            cAliasSQL = CType(oExpresion.Sentencia, ITyped).GetAlias
        Else
            cAliasSQL = oExpresion.GetAlias
        End If
        AddPropiedadOrdenNoExcluyente(cAliasSQL, cDescripcion, cCabecera, lViene, cTabla, cCampo, nID_Descripcion, cDescripcionEdit, cCabeceraEdit, cAliasTabla, lOrdenable, lVisibleEnBusquedas, nPrioridad)
    End Sub

    Public Sub AddPropiedadOrdenNoExcluyente(
                                 cPropiedad As String,
                                 cDescripcion As String)
        ' Without a lookup, the row gets the same defaults as the exclusive plain-string overload:
        ' not calculated, orderable, visible in searches, priority 0.
        AddPropiedadOrdenNoExcluyente(cPropiedad, cDescripcion, "", False, "", "", 0, "", "", "", True, True, 0)
    End Sub

    ''' <summary>
    ''' Appends one row to the non-exclusive list with no duplicate check and no
    ''' BeginUpdate/EndUpdate bracket.
    ''' </summary>
    Private Sub AddPropiedadOrdenNoExcluyente(
                                   cPropiedad As String,
                                   cDescripcion As String,
                                   cCabecera As String,
                                   lDescripcionCalculada As Boolean,
                                   cTablaDescripcion As String,
                                   cCampoDescripcion As String,
                                   nID_DescripcionInformes As Integer,
                                   cDescripcionEdit As String,
                                   cCabeceraEdit As String,
                                   cAliasTabla As String,
                                   lOrdenable As Boolean,
                                   lVisibleEnBusquedas As Boolean,
                                   nPrioridad As Integer)

        With tvPropiedadesOrdenNoExcluyentes.AddNew
            .NombrePropiedad = cPropiedad
            .Descripcion = cDescripcion
            .DescripcionEdit = cDescripcionEdit
            .Cabecera = cCabecera
            .CabeceraEdit = cCabeceraEdit
            .DescripcionCalculada = lDescripcionCalculada
            .TablaDescripcion = cTablaDescripcion
            .CampoDescripcion = cCampoDescripcion
            .ID_DescripcionInformes = nID_DescripcionInformes
            .AliasTabla = cAliasTabla
            .Ordenable = lOrdenable
            .VisibleEnBusquedas = lVisibleEnBusquedas
            .Prioridad = nPrioridad
        End With
    End Sub

    ''' <summary>
    ''' Appends each field to lstCamposForzadosBusqueda in the order given, with no duplicate check.
    ''' A call with no arguments adds nothing.
    ''' </summary>
    Public Sub AddCamposForzadosBusqueda(ParamArray aCampos() As cAlias)
        ' Si hay campos no requeridos como grupo o que no se van a mostrar, 
        ' añadirlos como Group forzados SOLO EN BUSQUEDA para optimizar
        For Each oCampoFiltro In aCampos
            lstCamposForzadosBusqueda.Add(oCampoFiltro)
        Next
    End Sub

    ''' <summary>
    ''' Stores the expression as the key, with True for ascending order, which is also the default.
    ''' </summary>
    Public Sub AddCampoOrdenForzado(oExpresion As cAlias, Optional lAscendente As Boolean = True)
        dicFieldsOrdenForzado.Add(oExpresion, lAscendente)
    End Sub


    ''' <summary>
    ''' Each call appends a new export-list row holding the property name and its caption.
    ''' </summary>
    Public Sub AddListaExportacionExcel(cPropiedad As String, cDescripcion As String)
        With tvListasExcel.AddNew
            .NombrePropiedad = cPropiedad
            .Descripcion = cDescripcion
        End With
    End Sub

    ''' <summary>
    ''' Only replaces the caption of the first row in tvListasExcel, so at least one export row must
    ''' already exist when this is called.
    ''' </summary>
    Public Sub AddDescripcionListaPrincipalExcel(cDescripcion As String)
        tvListasExcel(0).Descripcion = cDescripcion
    End Sub

    ''' <summary>
    ''' CType(-1, SqlDbType) is not a member of SqlDbType, so it differs from every real column
    ''' type. Every field added here has empty texts and both trailing flags set to True.
    ''' </summary>
    Public Sub AddCampo(oCampo1 As cAlias, oCampo2 As cAlias, ParamArray aCampos() As cAlias)
        AddCampo(oCampo1, "", "", "", CType(-1, SqlDbType), "", "", True, True)
        AddCampo(oCampo2, "", "", "", CType(-1, SqlDbType), "", "", True, True)
        For Each oCampo In aCampos
            AddCampo(oCampo, "", "", "", CType(-1, SqlDbType), "", "", True, True)
        Next
    End Sub

    ''' <summary>
    ''' Identical to AddCampo except that the first trailing flag is False. That is the only
    ''' difference between orderable and non-orderable fields.
    ''' </summary>
    Public Sub AddCampoNoOrdenable(ParamArray aCampos() As cAlias)
        For Each oCampo In aCampos
            AddCampo(oCampo, "", "", "", CType(-1, SqlDbType), "", "", False, True)
        Next
    End Sub

    ''' <summary>
    ''' Builds a DevExpress FormattingRule named cNombre whose DataMember is the master table alias.
    ''' It stores the rule in a new ReglasFormatoRow and returns that row, so the caller can still
    ''' configure the rule held in Regla.
    ''' </summary>
    Public Function AddReglaFormato(cNombre As String) As ReglasFormatoRow
        Dim oReglaFormato As FormattingRule
        oReglaFormato = New FormattingRule
        With oReglaFormato
            .Name = cNombre
            .DataMember = cAliasTablaMaster
        End With

        Dim oRow As ReglasFormatoRow
        oRow = tvReglasFormato.AddNew
        With oRow
            .Nombre = cNombre
            .Regla = oReglaFormato
        End With
        Return oRow
    End Function


    Public Sub AddPresetSinControl(cKey As String, cDescripcion As String,
                                    Optional cValorDefectoNoMarcado As String = "")
        'Preset no asociado a ningún control    
        'Añadido por cKey exclusivamente
        Dim oRowParams As ValoresInformesCfg_G_Row = tvValoresCfg.SelectRow(Function(oRowP) oRowP.Control = cKey.ToUpper)
        If oRowParams Is Nothing Then
            oRowParams = tvValoresCfg.AddNew
            With oRowParams
                .Control = cKey.ToUpper
                .EsPresetSinControl = True
                ' NumRow records the new row's position in tvValoresCfg right after AddNew.
                .NumRow = tvValoresCfg.IndexOf(oRowParams)
                .chkDato = 0
                .Descripcion = cDescripcion
                .TipoFiltroBusqueda = 0
                .TipoFiltroNuevaFicha = 0
                .Valor = ""
                .ValorNuevaFicha = ""
                .ValorTextoGet = ""
                .ValorTextoGetNuevaFicha = ""
                .ValorDefectoNoMarcado = cValorDefectoNoMarcado
            End With
        End If
        'Lo activa siempre. El valor de activado puede estar guardado en la base de datos, pero solo con Preset real marcado
        oRowParams.Activo = 1
    End Sub


    ''' <summary>
    ''' Does nothing unless oClaseReport.CargarFormularioInformes is True. Otherwise it registers
    ''' the fixed controls first, then the optional title, date and first-page controls, and only
    ''' then configures every bound control.
    ''' </summary>
    Public Sub ConfigureControls(ByRef Contenedor As System.Windows.Controls.Control)
        '-------------------------------------
        ' Asignación automática de Valores
        '-------------------------------------        
        ' Configuración de los controles
        If Not oClaseReport.CargarFormularioInformes Then
            Exit Sub
        End If

        AddControl(rptControl.getTipoProceso, Nothing, Me.oDAV_TipoProceso, eBindingRpt.BindingNormal, "", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "", "", eTipoFiltroDateTime.Normal, False, True, True, False)
        AddControl(rptControl.getPreSets, Nothing, Me.oDAV_PreSets, eBindingRpt.BindingNormal, "", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "", "", eTipoFiltroDateTime.Normal, False, True, True, False)
        ' The same Modelo control gets the caption "Lista de campos" in the search process and
        ' "Modelo de informe" in every other process.
        If Proceso = ProcesoBusqueda Then
            AddControl(rptControl.getModelo, Nothing, Me.oDAV_Modelo, eBindingRpt.BindingNormal, "Lista de campos", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Lista de campos", "", eTipoFiltroDateTime.Normal, True, True, True, False)
        Else
            AddControl(rptControl.getModelo, Nothing, Me.oDAV_Modelo, eBindingRpt.BindingNormal, "Modelo de informe", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Modelo de informe", "", eTipoFiltroDateTime.Normal, True, True, True, False)
        End If
        AddControl(rptControl.getOrden, Nothing, Me.oDAV_Orden, eBindingRpt.BindingNormal, "Orden para la consulta", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Orden para la consulta", "", eTipoFiltroDateTime.Normal, True, True, True, False)

        ' DirectCast requires oFrmPadre to be a VWindowBase. The title, date and first-page
        ' controls are registered only when an element with that exact name exists on the window.
        Dim getTituloInforme As IEvnevioCtls = DirectCast(oFrmPadre, VWindowBase).GetElementByName("getTituloInforme")
        If getTituloInforme IsNot Nothing Then
            AddControl(getTituloInforme, Nothing, Nothing, eBindingRpt.BindingNormal, "", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Título informe", "Título del informe", eTipoFiltroDateTime.Normal, True, True, True, False)
        End If
        Dim getFechaInforme As IEvnevioCtls = DirectCast(oFrmPadre, VWindowBase).GetElementByName("getFechaInforme")
        If getFechaInforme IsNot Nothing Then
            AddControl(getFechaInforme, Nothing, Me.oDAV_Fecha, eBindingRpt.BindingNormal, "", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Fecha informe", "Fecha del informe", eTipoFiltroDateTime.Normal, True, True, True, False)
        End If
        Dim getFirstPage As IEvnevioCtls = DirectCast(oFrmPadre, VWindowBase).GetElementByName("getFirstPage")
        If getFirstPage IsNot Nothing Then
            AddControl(getFirstPage, Nothing, Nothing, eBindingRpt.BindingNormal, "", 0, Nothing, -1, True, eConfigureFlt.Nada, False, "", "Primera página", "Número de la primera página del informe", eTipoFiltroDateTime.Normal, True, True, True, False)
        End If

        ' Se registran los enlaces ( Objeto / Control )        
        rutGeneral.EstadoList(Not oClaseReport.xVarsRpt.lRetSubQuery, rptControl.getTipoProceso)
        ' Configures each control named in tvBindingsControls. This includes the controls
        ' registered just above.
        For Each oBindingRow In tvBindingsControls
            With oBindingRow
                ' Rows whose control is Nothing are skipped and get no initial value or
                ' validation.
                If oBindingRow.Control Is Nothing Then
                    Continue For
                End If
                ' Several binding rows can point to the same control. Only the first row for a
                ' given name configures it, so later rows' binding types and masks are ignored.
                If lstControlesConfigurados.Contains(oBindingRow.Control.Name) Then
                    ' Ya ha sido configurado. No es necesario hacerlo por las relaciones multicampo
                    Continue For
                End If
                lstControlesConfigurados.Add(oBindingRow.Control.Name)

                Dim oControl As IEvnevioCtls
                oControl = oBindingRow.Control
                ' Captures the control's current value, and for VCflt also its filter type, before
                ' any options below are changed.
                oBindingRow.ValorInicial = oControl.Valor
                If TypeOf oControl Is VCflt Then
                    oBindingRow.FiltroInicial = CType(oControl, VCflt).TipoFiltro
                    ' A ConfigureFlt other than Nada takes precedence over TipoBinding. The two
                    ' period-of-dates paths differ only in FiltroHasta's forced option:
                    ' SinFiltroTextoListaOperadorTexto here, Ninguna under BindingPeriodoFechas.
                    If oBindingRow.ConfigureFlt <> eConfigureFlt.Nada Then
                        'No se configuran directamente cuando se define ConfigureFlt
                        Select Case oBindingRow.ConfigureFlt
                            Case eConfigureFlt.IDs
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = EvnevioCtls.VCflt.eOpcionesTipoFiltro.OpcionesIDs
                            Case eConfigureFlt.TextoAndLista
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = EvnevioCtls.VCflt.eOpcionesTipoFiltro.OpcionesTextoAndLista
                            Case eConfigureFlt.PeriodoFechas
                                ' Si no se informan valores, el botón se mostrará automáticamente como Fecha. Si no, dependerá del valor.
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = VCflt.eOpcionesTipoFiltro.Ninguna
                                CType(oControl, EvnevioCtls.VCflt).OpcionesForzadasTipoFiltro = VCflt.eTipoFiltro.SinFiltroFechas
                                CType(oControl, EvnevioCtls.VCflt).FiltroHasta.OpcionesForzadasTipoFiltro = VCflt.eTipoFiltro.SinFiltroTextoListaOperadorTexto
                        End Select
                    Else
                        Select Case oBindingRow.TipoBinding
                            Case eBindingRpt.BindingID
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = EvnevioCtls.VCflt.eOpcionesTipoFiltro.OpcionesIDs
                            Case eBindingRpt.BindingTextoAndLista
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = EvnevioCtls.VCflt.eOpcionesTipoFiltro.OpcionesTextoAndLista
                            Case eBindingRpt.BindingPeriodoFechas
                                CType(oControl, EvnevioCtls.VCflt).OpcionesTipoFiltro = EvnevioCtls.VCflt.eOpcionesTipoFiltro.Ninguna
                                CType(oControl, EvnevioCtls.VCflt).OpcionesForzadasTipoFiltro = VCflt.eTipoFiltro.SinFiltroFechas
                                CType(oControl, EvnevioCtls.VCflt).FiltroHasta.OpcionesForzadasTipoFiltro = VCflt.eTipoFiltro.Ninguna
                        End Select
                    End If
                ElseIf TypeOf oControl Is EvnevioCtls.VCchk Then
                    ' Checkboxes take their bit mask from the binding row.
                    CType(oControl, EvnevioCtls.VCchk).BitMaskValue = oBindingRow.MascaraBits
                ElseIf TypeOf oControl Is EvnevioCtls.VCtxt Then
                    ' Code text boxes accept only digits, commas and hyphens, which allows input
                    ' such as "1,5-8".
                    If oBindingRow.TipoBinding = eBindingRpt.BindingCodigos Then
                        CType(oControl, EvnevioCtls.VCtxt).CaracteresValidos = "0123456789,-"
                    End If
                End If
                ' Validation handlers are attached only to rows that have a DAV object.
                If oBindingRow.DAV IsNot Nothing Then
                    ValidationHandler.AddHandlersControl(oBindingRow.DAV, oControl.AsControl)
                End If
            End With
        Next
    End Sub

    Public Sub AddControlFocoDefault(oControl As EvnevioCtls.IEvnevioCtls, cDescripcion As String)
        ' A Nothing control is ignored silently, so callers can pass the result of a failed
        ' lookup.
        If oControl Is Nothing Then Exit Sub

        With tvControlesFocoDefaults.AddNew
            .Control = oControl
            .ControlName = oControl.Name
            .Descripcion = cDescripcion
        End With
    End Sub

    Private Sub GetMascaraByAlias(cAlias As String, ByRef cMascara As String)
        ' Only fills an empty mask, matching the alias without regard to case. "PorcentajeIVA"
        ' gets "N(3,2)". An alias that contains both "PORCENTAJE" and "UDS" gets "N(3,2)", because
        ' that check comes first.
        If cMascara = "" Then
            If cAlias.ToUpper.Contains("PORCENTAJE") Then
                cMascara = "N(3,2)"
            ElseIf cAlias.ToUpper.Contains("UDS") Then
                cMascara = "N(8,4)"
            End If
        End If
    End Sub

    Private Sub GetMascaraByColumnsStructure(cTabla As String, cCampo As String, ByRef cMascara As String, ByRef nSqlDbType As SqlDbType)
        ' Structure rows are compared to Tabla by exact equality, so a name qualified with ".." or
        ' ".dbo." is reduced with RutTexto.RightChar before the search.
        If cTabla.Contains("..") Then
            cTabla = EvnevioDatos.RutTexto.RightChar(cTabla, "..", False)
        End If
        If cTabla.Contains(".dbo.") Then
            cTabla = EvnevioDatos.RutTexto.RightChar(cTabla, ".dbo.", False)
        End If
        Dim tvColumnsStructure As ColumnStructureList

        ' Searches the primary column structure first, then the secondary one. A list that is
        ' Nothing is skipped, and the first match ends the method. If neither list matches,
        ' cMascara and nSqlDbType are left untouched.
        For nLista As Integer = 1 To 2
            tvColumnsStructure = If(nLista = 1, xVarsRpt.oColumnsStructure.tvCampos, xVarsRpt.oColumnsStructureSecundario.tvCampos)
            If tvColumnsStructure Is Nothing Then
                Continue For
            End If

            Dim oRowColumna As ColumnStructureRow = tvColumnsStructure.SelectRow(Function(oRow) oRow.Tabla = cTabla AndAlso oRow.Columna = cCampo)
            If oRowColumna IsNot Nothing Then
                With oRowColumna
                    ' nSqlDbType is always taken from the matched column, even when the caller
                    ' already supplied a mask and the method exits on the next line.
                    nSqlDbType = .Type
                    If cMascara <> "" Then Exit Sub
                    Select Case .Type
                        Case SqlDbType.Char, SqlDbType.NVarChar, SqlDbType.VarChar
                            ' A length of -1 gives a bare "C", and a length of 50 gives "C50".
                            cMascara = "C" & If(.Length = -1, "", CStr(.Length))
                        Case SqlDbType.Int
                            cMascara = "N(7)"
                        Case SqlDbType.TinyInt
                            cMascara = "N(3)"
                        Case SqlDbType.SmallInt
                            cMascara = "N(5)"
                        Case SqlDbType.Date
                            cMascara = "D(DDMMAAAA)"
                        Case SqlDbType.DateTime
                            cMascara = "D(DDMMAAAA HHMMSS)"
                        Case SqlDbType.Time
                            cMascara = "D(HHMMSS)"
                        Case SqlDbType.Money
                            cMascara = "N(8,4)"
                        Case SqlDbType.SmallMoney
                            cMascara = "N(3,2)"
                        Case SqlDbType.Decimal
                            cMascara = "N(10,6)"
                        Case Else
                            ' An unmapped type leaves cMascara empty. It only pauses execution
                            ' when a debugger is attached.
                            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                    End Select
                End With
                Exit Sub
            End If
        Next
    End Sub

End Class
