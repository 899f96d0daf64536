' Registers report filter controls and their SQL expressions into the form's binding tables: one
' row per control name in tvBindingsControls, one presets row per control in tvValoresCfg, and
' select fields keyed by alias in tvBindingsFields. Descriptions and headers come from the
' explicit arguments, or from cStringsReport lookups on the expression's table, or from the
' expression alias, or from the control's own visible text or its label. When
' oClaseReport.CargarFormularioInformes is set, AddControl also uses the form: it reads labels,
' chooses a validation handler, fills presets and recursively registers a companion "Hasta"
' control. The convenience overloads all funnel into AddControl, which then calls the private
' AddCampo; AddPropiedad separately fills tvPropiedadesBusquedaOrden.
Imports EvnevioCtls

Partial Public Class cReportFormBase
    Implements IDisposable

#Region "Binding"
#Region "Controles"
#End Region

#Region "Chooser"
#End Region

#End Region

    'variable para saber de quien provenimos y ellos contestarnos si guardamos o no

    Public Sub AddControl(ByVal oControl As IEvnevioCtls,
                      Optional ByVal oExpresion As EvnevioDatos.cAliasSQL = Nothing,
                      Optional ByVal oDAV As ValidationHandler = Nothing,
                      Optional ByVal nTipoBinding As eBindingRpt = eBindingRpt.BindingNormal,
                      Optional ByVal cDescripcionPresets As String = "",
                      Optional ByVal nMascaraBits As Integer = 0,
                      Optional ByVal xValorListaOpciones As Object = Nothing,
                      Optional ByVal nSQLDbType As SqlDbType = -1,
                      Optional lAddToSelectFields As Boolean = True,
                      Optional nConfigureControlFlt As eConfigureFlt = eConfigureFlt.Nada,
                      Optional ByVal lFiltroOR As Boolean = False,
                      Optional ByVal cMascaraCampo As String = "",
                      Optional ByVal cCabecera As String = "",
                      Optional ByVal cDescripcion As String = "",
                      Optional ByVal nTipoFiltroDateTime As eTipoFiltroDateTime = eTipoFiltroDateTime.Normal,
                      Optional ByVal lAddToPresets As Boolean = True,
                      Optional ByVal lOrdenable As Boolean = True,
                      Optional ByVal lVisibleEnBusquedas As Boolean = True,
                      Optional ByVal lNoGuardarCodigoPresets As Boolean = False)

        ' The recursive "Hasta" registration below passes Nothing when the form has no companion
        ' element, and this exit is what ends that recursion.
        If oControl Is Nothing AndAlso oClaseReport.CargarFormularioInformes Then Exit Sub

        Dim cAliasJoin As String = ""
        Dim lDescripcionCalculada As Boolean
        Dim cTablaDescripcion As String = ""
        Dim cCampoDescripcion As String = ""
        Dim cAliasTabla As String = ""
        Dim nPrioridad As Integer
        Dim lPKInDescripcion As Boolean
        Dim nID_DescripcionInformes As Integer
        Dim cDescripcionEdit As String = ""
        Dim cCabeceraEdit As String = ""
        Dim cAliasTablaDesc As String = ""

        ' Each of the two descriptions falls back on the other, so only when both are empty do the
        ' lookups below run. Example: cDescripcion "" with cDescripcionPresets "Cliente" leaves
        ' both as "Cliente".
        If cDescripcion = "" Then cDescripcion = cDescripcionPresets
        If cDescripcionPresets = "" Then cDescripcionPresets = cDescripcion

        ' Without an expression the control can only be bound manually. Asking for any other
        ' binding type here stops in the debugger in debug builds, and the type is then
        ' overridden.
        If oExpresion Is Nothing Then
            If Not nTipoBinding = eBindingRpt.BindingNormal Then
                If EvnevioCtls.Aplicacion.IsDebug Then
                    Debugger.Break()
                End If
            End If
            nTipoBinding = eBindingRpt.BindingManual
        Else

            ' For a plain field, the table, table alias and field name come from the field itself.
            ' lPKInDescripcion is true when that table has a parent table, and it is passed to the
            ' description and header lookups.
            If TypeOf oExpresion.Sentencia Is EvnevioDatos.ITyped AndAlso DirectCast(oExpresion.Sentencia, EvnevioDatos.ITyped).IsCampo Then
                With DirectCast(oExpresion.Sentencia, EvnevioDatos.ICampo)
                    cTablaDescripcion = cStringsReport.GetTablaDescripcion(.GetTablaSQL)
                    cAliasTabla = .GetTablaSQL.cAlias
                    cCampoDescripcion = .GetCampo
                    lPKInDescripcion = .GetTablaSQL.oTablaPadre IsNot Nothing
                End With

            ElseIf oExpresion.GetTablaSQL IsNot Nothing Then
                With oExpresion.GetTablaSQL
                    cTablaDescripcion = cStringsReport.GetTablaDescripcion(oExpresion.GetTablaSQL)
                    cAliasTabla = .cAlias
                    cCampoDescripcion = oExpresion.GetAliasStr
                    lPKInDescripcion = .oTablaPadre IsNot Nothing
                End With
            End If

            ' The lookup result can only switch lOrdenable and lVisibleEnBusquedas off, never on,
            ' because each is assigned only while it is still True.
            If cDescripcion = "" Then
                If cTablaDescripcion <> "" Then
                    With cStringsReport.GetDescripcion(cTablaDescripcion, cAliasTabla, cCampoDescripcion, lPKInDescripcion, nTipoInforme)
                        cDescripcion = .cDescripcion
                        cDescripcionEdit = .cDescripcionEdit
                        cAliasTablaDesc = .cAliasTabla
                        nID_DescripcionInformes = .nID_Descripcion
                        If lOrdenable Then lOrdenable = .lOrdenable
                        If lVisibleEnBusquedas Then lVisibleEnBusquedas = .lVisibleEnBusqueda
                        nPrioridad = .nPrioridad
                    End With
                    lDescripcionCalculada = True
                    ' Only the part after the last dot is kept, so "dbo.Clientes" becomes
                    ' "Clientes". This trimmed name is the one passed to the presets lookup below
                    ' and to AddCampo.
                    If cTablaDescripcion.Contains(".") Then cTablaDescripcion = cTablaDescripcion.Substring(cTablaDescripcion.LastIndexOf(".") + 1)
                Else
                    cDescripcion = oExpresion.GetAliasStr
                End If
            End If

            ' Only the description text of this second lookup is used. Its other values were
            ' already taken above when cDescripcion was empty.
            If cDescripcionPresets = "" Then
                If cTablaDescripcion <> "" Then
                    cDescripcionPresets = cStringsReport.GetDescripcion(cTablaDescripcion, cAliasTabla, cCampoDescripcion, lPKInDescripcion, nTipoInforme).cDescripcion
                Else
                    cDescripcionPresets = oExpresion.GetAliasStr
                End If
            End If

            ' With no table description, the header falls back to the expression alias, just as
            ' the descriptions do.
            If EvnevioDatos.RutTexto.IsNullOrEmpty(cCabecera) Then
                If cTablaDescripcion <> "" Then
                    With cStringsReport.GetCabecera(cTablaDescripcion, cAliasTabla, cCampoDescripcion, lPKInDescripcion)
                        cCabecera = .cCabecera
                        cCabeceraEdit = .cCabeceraEdit
                    End With
                Else
                    cCabecera = oExpresion.GetAliasStr
                End If
            End If
        End If

        ' Last fallback for an empty description: use the visible text of the control. A checkbox
        ' gives its Content, a group gives its Header, and a text control gives its label.
        If (cDescripcion = "" OrElse cDescripcionPresets = "") AndAlso oClaseReport.CargarFormularioInformes Then
            If TypeOf oControl Is VCchk Then
                If cDescripcion = "" Then cDescripcion = CStr(DirectCast(oControl, VCchk).Content)
                If cDescripcionPresets = "" Then cDescripcionPresets = CStr(DirectCast(oControl, VCchk).Content)
            ElseIf TypeOf oControl Is VCgroup Then
                With DirectCast(oControl, VCgroup)
                    ' The " (Modo del filtro)" suffix is added for every group mode other than
                    ' eIN.
                    If cDescripcion = "" Then cDescripcion = CStr(.Header) & If(.ModoFiltro = VCgroup.eModoFiltro.eIN, "", " (Modo del filtro)")
                    If cDescripcionPresets = "" Then cDescripcionPresets = CStr(.Header) & If(.ModoFiltro = VCgroup.eModoFiltro.eIN, "", " (Modo del filtro)")
                End With
            ElseIf TypeOf oControl Is IVCtxt Then
                ' The label is found only by naming convention, from "lbl" plus the control name
                ' after its three-letter prefix (getCliente: lblCliente). A VCtexto label is tried
                ' first, then a VClbl.
                Dim oLbl As VCtexto = oFrmPadre.GetElementByName(Of VCtexto)("lbl" & oControl.Name.Substring(3))
                If oLbl Is Nothing Then
                    Dim oLblQ As VClbl = oFrmPadre.GetElementByName(Of VClbl)("lbl" & oControl.Name.Substring(3))
                    If oLblQ IsNot Nothing Then
                        If cDescripcion = "" Then cDescripcion = oLblQ.Content.ToString
                        If cDescripcionPresets = "" Then cDescripcionPresets = oLblQ.Content.ToString
                    End If
                Else
                    'añadimos el texto del label si no nos han enviado descripcion
                    If oLbl.Text Is Nothing Then
                        If oLbl.Inlines IsNot Nothing AndAlso oLbl.Inlines.Any AndAlso TypeOf oLbl.Inlines.FirstInline Is System.Windows.Documents.Run Then
                            With DirectCast(oLbl.Inlines.FirstInline, System.Windows.Documents.Run)
                                If cDescripcion = "" Then cDescripcion = .Text
                                If cDescripcionPresets = "" Then cDescripcionPresets = .Text
                            End With
                        Else
                            With DirectCast(oLbl, System.Windows.Controls.TextBlock)
                                If cDescripcion = "" Then cDescripcion = .Text
                                If cDescripcionPresets = "" Then cDescripcionPresets = .Text
                            End With
                        End If
                    Else
                        With oLbl
                            If cDescripcion = "" Then cDescripcion = .Text
                            If cDescripcionPresets = "" Then cDescripcionPresets = .Text
                        End With
                    End If

                End If
            End If
        End If

        If oClaseReport.CargarFormularioInformes Then

            ' The comparison uses the exact runtime type, so classes derived from VCflt do not
            ' take this branch. Both the SinDos and Operador zone bits must be set. Without an
            ' expression such a filter is configured for IDs; with one, a normal binding is turned
            ' into BindingID.
            If oControl.[GetType]() Is GetType(VCflt) Then
                If (CInt(DirectCast(oControl, VCflt).Zonas) And VCget.eZonaControles.SinDos) > 0 Then
                    If (CInt(DirectCast(oControl, VCflt).Zonas) And VCget.eZonaControles.Operador) > 0 Then
                        If oExpresion Is Nothing Then
                            If nConfigureControlFlt = eConfigureFlt.Nada Then nConfigureControlFlt = eConfigureFlt.IDs
                        Else
                            If nTipoBinding = eBindingRpt.BindingNormal Then nTipoBinding = eBindingRpt.BindingID
                        End If
                    End If
                End If
            End If

            ' These two checks change nothing. They only stop in the debugger, in debug builds, on
            ' a checkbox in eIN group mode that has an option-list value, and on BindingCCC used
            ' with a VCflt.
            If xValorListaOpciones IsNot Nothing AndAlso oControl.[GetType]() Is GetType(VCchk) Then
                If DirectCast(oControl, VCchk).ModoFiltro_VCgroup = VCgroup.eModoFiltro.eIN Then
                    If EvnevioCtls.Aplicacion.IsDebug Then
                        Debugger.Break()
                    End If
                End If
            End If

            If nTipoBinding = eBindingRpt.BindingCCC AndAlso oControl.[GetType]() Is GetType(VCflt) Then
                If EvnevioCtls.Aplicacion.IsDebug Then
                    Debugger.Break()
                End If
            End If

            ' Default validation handler: a codes binding gets oDAV_FiltroCodigos, and a VCflt
            ' with a date mask gets oDAV_Fecha. Any other VCflt or text control gets
            ' oDAV_Validacion, and all other controls keep Nothing.
            If oDAV Is Nothing Then
                If nTipoBinding = eBindingRpt.BindingCodigos Then
                    oDAV = oDAV_FiltroCodigos
                Else
                    If TypeOf oControl Is VCflt Then
                        Dim oVCflt As VCflt = DirectCast(oControl, VCflt)
                        Dim oMask As MaskInfo = oVCflt.MaskInfo
                        ' When the filter has no MaskInfo yet, one is built from its mask and
                        ' valid characters just to read the data type.
                        If oMask Is Nothing Then oMask = New MaskInfo(oVCflt.Mascara, oVCflt.CaracteresValidos)
                        If oMask.TipoDato = MaskInfo.eTipoDato.eFecha Then
                            oDAV = oDAV_Fecha
                        Else
                            oDAV = oDAV_Validacion
                        End If
                    ElseIf TypeOf oControl Is IVCtxt Then
                        oDAV = oDAV_Validacion
                    End If
                End If
            End If
        End If


        Dim oRowControl As BindingControlsRow = Nothing

        ' Control rows are keyed by control name. A second call for the same name is accepted only
        ' as an extra OR expression.
        oRowControl = tvBindingsControls.SelectRow(Function(Rw As BindingControlsRow) Rw.Nombre = oControl.Name, Nothing, Nothing)

        ' An OR call on an existing row appends the expression and carries on to presets, the
        ' "Hasta" companion and select fields. A non-OR duplicate exits here, so none of those
        ' later steps run for it.
        If oRowControl IsNot Nothing Then
            If lFiltroOR Then
                oRowControl.lstCamposOr.Add(oExpresion)
            Else
                If EvnevioCtls.Aplicacion.IsDebug Then
                    If EvnevioDatos.RutTexto.YN_Message("El control " & oControl.Name & " ya estaba añadido<BR><BR>¿Deseas parar la ejecución?", "Confirmación",
                              VC_Mensaje.eBotones.YesNo, VC_Mensaje.eIconos.Pregunta, 0) = True Then
                        Debugger.Break()
                    End If
                End If
                Exit Sub
            End If
        Else
            ' Control, name and the special mask are set only when the form is loaded. Every other
            ' property is stored in either case.
            oRowControl = tvBindingsControls.AddNew()
            #Region "Binding Control"
            With oRowControl
                If oClaseReport.CargarFormularioInformes Then
                    .Nombre = oControl.Name
                    .Control = oControl
                    ' The name comparison is case-insensitive, and this one control has its mask
                    ' forced to "C".
                    If oControl.Name.ToUpper = "GETEVNEVIOID" Then
                        DirectCast(oControl, EvnevioCtls.IVCtxt).Mascara = "C"
                    End If
                End If

                ' An OR row keeps its expressions in lstCamposOr and leaves ExpresionFiltroSQL
                ' unset. A normal row does the opposite.
                If lFiltroOR Then
                    .FiltroOr = True
                    .lstCamposOr = New List(Of EvnevioDatos.cAliasSQL)
                    .lstCamposOr.Add(oExpresion)
                Else
                    .ExpresionFiltroSQL = oExpresion
                End If
                .AliasJoin = cAliasJoin
                .TipoBinding = nTipoBinding

                .DAV = oDAV

                .Descripcion = cDescripcion
                .MascaraBits = nMascaraBits
                .ValorListaOpciones = xValorListaOpciones
                .ConfigureFlt = nConfigureControlFlt

                .TipoFiltroDateTime = nTipoFiltroDateTime

                .NoGuardarCodigoPresets = lNoGuardarCodigoPresets

                If nSQLDbType = -1 Then
                End If
            End With
            #End Region
        End If

        ' The presets row is created once per control name with empty values and Wide filter
        ' types. Its header falls back to the control name, and NumRow is its index in
        ' tvValoresCfg right after it is added.
        If lAddToPresets AndAlso oClaseReport.CargarFormularioInformes Then
            With tvValoresCfg
                Dim oRowPresets As ValoresInformesCfg_G_Row = tvValoresCfg.SelectRow(Function(Rw As ValoresInformesCfg_G_Row) Rw.Control = oControl.Name, Nothing, Nothing)
                If oRowPresets Is Nothing Then
                    oRowPresets = tvValoresCfg.AddNew()
                    With oRowPresets
                        .Cabecera = If(EvnevioDatos.RutTexto.IsNullOrEmpty(cCabecera), oControl.Name, cCabecera)
                        .Control = oControl.Name
                        .NumRow = tvValoresCfg.IndexOf(oRowPresets)
                        .chkDato = 0
                        .Descripcion = cDescripcionPresets
                        .ControlObject = oControl
                        .TipoFiltroBusqueda = VCflt.eTipoFiltro.Wide
                        .TipoFiltroNuevaFicha = VCflt.eTipoFiltro.Wide
                        .Valor = ""
                        .ValorNuevaFicha = ""
                        .ValorTextoGet = ""
                        .ValorTextoGetNuevaFicha = ""

                        ' ValorDefectoNoMarcado stores the control's current state as text. A
                        ' three-state checkbox with no value gives "-1", and a checkbox otherwise
                        ' gives "1" or "0". A group in eIN mode gives its AltValue, and other
                        ' groups give the numeric value of their ModoFiltro.
                        Select Case oControl.CtlType
                            Case eCtlType.checkS
                                Dim oChk As VCchk = DirectCast(oControl, VCchk)
                                If oChk.IsThreeState Then
                                    If Not oChk.IsChecked.HasValue Then
                                        .ValorDefectoNoMarcado = "-1"
                                    Else
                                        .ValorDefectoNoMarcado = If(oChk.ValorAsBoolean, "1", "0")
                                    End If
                                Else
                                    .ValorDefectoNoMarcado = If(oChk.ValorAsBoolean, "1", "0")
                                End If
                            Case eCtlType.group
                                If DirectCast(oControl, VCgroup).ModoFiltro = VCgroup.eModoFiltro.eIN Then
                                    .ValorDefectoNoMarcado = CStr(DirectCast(oControl, VCgroup).AltValue)
                                Else
                                    .ValorDefectoNoMarcado = CStr(CInt(DirectCast(oControl, VCgroup).ModoFiltro))
                                End If
                        End Select
                    End With
                End If

                ' This runs for both new and existing presets rows, so a repeated registration
                ' reactivates the row.
                oRowPresets.Activo = 1
            End With

        End If

        ' The companion is found by name. For "getFecha" the form is searched for "getFechaHasta",
        ' which is registered with a manual binding, the same handler, mask bits and date filter
        ' type, and the description "Fecha (Hasta)". If no such element exists, the recursive call
        ' exits at its first line.
        If oClaseReport.CargarFormularioInformes Then
            ' si es flt buscamos su compañero hasta y metemos en presets (siempre en el asistente de filtro, el hasta va al final)
            Dim oControlHasta As IEvnevioCtls = Nothing
            oControlHasta = DirectCast(oFrmPadre.GetElementByName(oControl.Name & "Hasta"), EvnevioCtls.IEvnevioCtls)
            If cDescripcionPresets <> "" Then cDescripcionPresets &= " (Hasta)"
            AddControl(oControlHasta, Nothing, oDAV, eBindingRpt.BindingNormal, cDescripcionPresets, nMascaraBits, xValorListaOpciones, nSQLDbType, True, eConfigureFlt.Nada, False, "", "", "", nTipoFiltroDateTime, True, True, True, lNoGuardarCodigoPresets)
        End If

        ' Select fields are added only for calls that have an expression. The alias is the field's
        ' own alias for plain fields and the expression alias otherwise.
        If lAddToSelectFields AndAlso oExpresion IsNot Nothing Then
            Dim xAlias As String
            If oExpresion.Sentencia.IsField Then
                xAlias = DirectCast(oExpresion.Sentencia, EvnevioDatos.ITyped).GetAlias
            Else
                xAlias = oExpresion.GetAlias
            End If

            ' Mask priority: an explicit cMascaraCampo first, then "N(7)" for codes and ID
            ' bindings, then the text control's own mask when the form is loaded. AddCampo may
            ' still replace it from the column structure.
            Dim cMascara As String = ""
            If cMascaraCampo <> "" Then
                cMascara = cMascaraCampo
            Else
                If nTipoBinding.InList(eBindingRpt.BindingCodigos, eBindingRpt.BindingID) Then
                    cMascara = "N(7)"
                Else
                    If oClaseReport.CargarFormularioInformes Then
                        If TypeOf oControl Is IVCtxt Then
                            cMascara = DirectCast(oControl, IVCtxt).Mascara
                        End If
                    End If
                End If
            End If
            ' Fields are unique by alias, so an expression already in tvBindingsFields keeps its
            ' first header and description.
            If Not tvBindingsFields.Any(Function(oRw As BindingFieldsRow) oRw.Key = xAlias) Then
                AddCampo(oExpresion, cMascara, cCabecera, cDescripcion, nSQLDbType, "", "", lOrdenable, lDescripcionCalculada, cTablaDescripcion, cCampoDescripcion, nID_DescripcionInformes, cDescripcionEdit, cCabeceraEdit, lVisibleEnBusquedas, nPrioridad, cAliasTablaDesc)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Two controls are required and more may follow. Each one is registered with all defaults,
    ''' meaning a manual binding with no expression.
    ''' </summary>
    Public Sub AddControl(ByVal oControl1 As IEvnevioCtls, ByVal oControl2 As IEvnevioCtls, ByVal ParamArray aControles As IEvnevioCtls())
        'Añadimos los 2 primeros controles
        AddControl(oControl1)
        AddControl(oControl2)
        'Y añadimos los restantes
        For Each oControl As IEvnevioCtls In aControles
            AddControl(oControl)
        Next
    End Sub

    ''' <summary>
    ''' Registers the control with BindingMascaraBits, passing nMascaraBits as the bit mask. The
    ''' option-list value and SQL type keep their defaults.
    ''' </summary>
    Public Sub AddControlTriState(ByVal oControl As IEvnevioCtls, ByVal oExpresion As EvnevioDatos.cAliasSQL, ByVal nMascaraBits As Integer, Optional ByVal oDAV As ValidationHandler = Nothing, Optional ByVal cDescripcionPresets As String = "", Optional lAddToSelectFields As Boolean = True, Optional cCabecera As String = "", Optional cDescripcion As String = "")
        AddControl(oControl, oExpresion, oDAV, eBindingRpt.BindingMascaraBits, cDescripcionPresets, nMascaraBits, , , lAddToSelectFields, cCabecera:=cCabecera, cDescripcion:=cDescripcion)
    End Sub

    ''' <summary>
    ''' Every expression is an OR filter on the same control. The first call creates the row and
    ''' later ones append to it, so three expressions give one control row with three entries in
    ''' lstCamposOr.
    ''' </summary>
    Public Sub AddControlMultiCampos(ByVal oControl As IEvnevioCtls, ByVal ParamArray aExpresiones As EvnevioDatos.cAliasSQL())
        For Each Expresion As EvnevioDatos.cAliasSQL In aExpresiones
            AddControl(oControl, Expresion, lFiltroOR:=True)
        Next
    End Sub

    ''' <summary>
    ''' Same as AddControlMultiCampos, except that none of the expressions is added to the select
    ''' fields.
    ''' </summary>
    Public Sub AddControlMultiCamposNotAddSelectFields(ByVal oControl As IEvnevioCtls, ByVal ParamArray aExpresiones As EvnevioDatos.cAliasSQL())
        For Each Expresion As EvnevioDatos.cAliasSQL In aExpresiones
            AddControl(oControl, Expresion, lFiltroOR:=True, lAddToSelectFields:=False)
        Next
    End Sub

    ''' <summary>
    ''' Public entry point for fields with no control. It passes no calculated description metadata,
    ''' so the private AddCampo works that out itself when the description or header is empty.
    ''' </summary>
    Public Sub AddCampo(ByVal oExpresion As EvnevioDatos.cAlias, Optional ByVal cMascara As String = "", Optional ByVal cCabecera As String = "", Optional ByVal cDescripcion As String = "", Optional ByVal nSQLDbType As SqlDbType = -1, Optional cAliasWhenExpresionIsString As String = "", Optional ByVal cAliasJoin As String = "", Optional ByVal lOrdenable As Boolean = True, Optional ByVal lVisibleEnBusquedas As Boolean = True)
        AddCampo(oExpresion, cMascara, cCabecera, cDescripcion, nSQLDbType, cAliasWhenExpresionIsString, cAliasJoin, lOrdenable, False, "", "", 0, "", "", lVisibleEnBusquedas, 0, "")
    End Sub

    ''' <summary>
    ''' Adds one select field keyed by its alias, after filling any missing header, description,
    ''' mask, SQL type and ordering flags. Values computed by AddControl arrive already filled and
    ''' are kept.
    ''' </summary>
    Private Sub AddCampo(ByVal oExpresion As EvnevioDatos.cAlias, ByVal cMascara As String, ByVal cCabecera As String, ByVal cDescripcion As String, ByVal nSQLDbType As SqlDbType, cAliasWhenExpresionIsString As String, ByVal cAliasJoin As String, ByVal lOrdenable As Boolean, ByVal lDescripcionCalculada As Boolean, ByVal cTablaDescripcion As String, cCampoDescripcion As String, ByVal nID_DescripcionInformes As Integer, ByVal cDescripcionEdit As String, ByVal cCabeceraEdit As String, ByVal lVisibleEnBusquedas As Boolean, ByVal nPrioridad As Integer, ByVal cAliasTabla As String)

        Dim xAlias As String

        Dim nTipoSQL As SqlDbType
        Dim cTablaSQL As String
        Dim lPKInDescripcion As Boolean

        If TypeOf oExpresion Is EvnevioDatos.cAliasSQL Then

            Dim oExpresionOrdenada As EvnevioDatos.cAliasSQL = DirectCast(oExpresion, EvnevioDatos.cAliasSQL)
            cTablaSQL = ""
            ' Table metadata is read only when the description or header is missing. Otherwise the
            ' table description passed in by the caller is used as is.
            If cDescripcion = "" OrElse cCabecera = "" Then
                If oExpresionOrdenada.Sentencia.IsField Then
                    With DirectCast(oExpresionOrdenada.Sentencia, EvnevioDatos.ICampo)
                        cTablaDescripcion = cStringsReport.GetTablaDescripcion(.GetTablaSQL)
                        Dim oSQL As EvnevioDatos.cDatosSQL = .GetTablaSQL
                        cTablaSQL = oSQL.cAlias
                        ' In this branch both the order flag and the search-visibility flag are
                        ' limited by the table's Ordenable value, and again they can only be
                        ' switched off.
                        If lOrdenable Then lOrdenable = oSQL.Ordenable
                        If lVisibleEnBusquedas Then lVisibleEnBusquedas = oSQL.Ordenable
                        oSQL = Nothing
                        cCampoDescripcion = .GetCampo
                        lPKInDescripcion = .GetTablaSQL.oTablaPadre IsNot Nothing
                    End With
                ElseIf oExpresionOrdenada.GetTablaSQL IsNot Nothing Then
                    With oExpresionOrdenada.GetTablaSQL
                        cTablaDescripcion = cStringsReport.GetTablaDescripcion(oExpresionOrdenada.GetTablaSQL)
                        If lOrdenable Then lOrdenable = .Ordenable
                        If lVisibleEnBusquedas Then lVisibleEnBusquedas = .Ordenable
                        cTablaSQL = .cAlias
                        cCampoDescripcion = oExpresion.GetAliasStr
                        lPKInDescripcion = .oTablaPadre IsNot Nothing
                    End With
                End If
            End If
            ' A header or description is looked up only when a table description is known.
            ' Otherwise an empty header or description is stored empty.
            If cTablaDescripcion <> "" Then
                If cCabecera = "" Then
                    With cStringsReport.GetCabecera(cTablaDescripcion, cTablaSQL, cCampoDescripcion, lPKInDescripcion)
                        cCabecera = .cCabecera
                        cCabeceraEdit = .cCabeceraEdit
                    End With
                End If
                If cDescripcion = "" Then
                    With cStringsReport.GetDescripcion(cTablaDescripcion, cTablaSQL, cCampoDescripcion, lPKInDescripcion, nTipoInforme)
                        cDescripcion = .cDescripcion
                        cDescripcionEdit = .cDescripcionEdit
                        cAliasTabla = .cAliasTabla
                        nID_DescripcionInformes = .nID_Descripcion
                        If lOrdenable Then lOrdenable = .lOrdenable
                        If lVisibleEnBusquedas Then lVisibleEnBusquedas = .lVisibleEnBusqueda
                        nPrioridad = .nPrioridad
                    End With
                    lDescripcionCalculada = True
                    If cTablaDescripcion.Contains(".") Then cTablaDescripcion = cTablaDescripcion.Substring(cTablaDescripcion.LastIndexOf(".") + 1)
                End If
            End If
            ' Fields take their mask and SQL type from the column structure of their table. Other
            ' expressions look the mask up by alias and leave nTipoSQL at its default.
            If oExpresionOrdenada.Sentencia.IsField Then
                Dim oCmp As EvnevioDatos.ITyped = DirectCast(oExpresionOrdenada.Sentencia, EvnevioDatos.ITyped)
                GetMascaraByColumnsStructure(oCmp.GetTabla, oCmp.GetCampo, cMascara, nTipoSQL)
                xAlias = oCmp.GetAlias
            Else
                xAlias = oExpresionOrdenada.GetAlias
                GetMascaraByAlias(xAlias, cMascara)
            End If
        Else
            ' Expressions that are not cAliasSQL are keyed only by their alias string and get no
            ' table metadata.
            xAlias = oExpresion.GetAliasStr
            GetMascaraByAlias(xAlias, cMascara)
        End If

        ' A repeated alias is ignored, which also covers the public AddCampo called directly.
        If tvBindingsFields.Any(Function(Rw As BindingFieldsRow) Rw.Key = xAlias) Then Exit Sub

        With tvBindingsFields.AddNew()
            .Key = xAlias
            .ExpresionSQL = oExpresion
            .Cabecera = cCabecera
            .Descripcion = cDescripcion
            .Mascara = cMascara
            .Ordenable = lOrdenable
            .VisibleEnBusqueda = lVisibleEnBusquedas
            .DescripcionCalculada = lDescripcionCalculada
            .TablaDescripcion = cTablaDescripcion
            .CampoDescripcion = cCampoDescripcion
            .ID_DescripcionInformes = nID_DescripcionInformes
            .Prioridad = nPrioridad
            .CabeceraEdit = cCabeceraEdit
            .DescripcionEdit = cDescripcionEdit
            .AliasTabla = cAliasTabla
            ' An explicit SQL type wins. The value -1 means none was given, and then the type
            ' found from the column structure is used.
            .SqlDbType = If(nSQLDbType = -1, nTipoSQL, nSQLDbType)
        End With
    End Sub

    ''' <summary>
    ''' Search and order properties are unique by key. A duplicate only prompts to break in debug
    ''' builds and is otherwise ignored. The header defaults to the property name, and the up to
    ''' five forced fields are stored as given.
    ''' </summary>
    Public Sub AddPropiedad(ByVal cPropiedad As String, Optional ByVal cCabecera As String = "", Optional ByVal cMascara As String = "", Optional ByVal cDescripcion As String = "", Optional ByVal oCampoForzado1 As EvnevioDatos.cAlias = Nothing, Optional ByVal oCampoForzado2 As EvnevioDatos.cAlias = Nothing, Optional ByVal oCampoForzado3 As EvnevioDatos.cAlias = Nothing, Optional ByVal oCampoForzado4 As EvnevioDatos.cAlias = Nothing, Optional ByVal oCampoForzado5 As EvnevioDatos.cAlias = Nothing)
        If tvPropiedadesBusquedaOrden.Any(Function(Rw As PropiedadesBusquedaRow) Rw.Key = cPropiedad) Then
            If EvnevioCtls.Aplicacion.IsDebug Then
                If EvnevioDatos.RutTexto.YN_Message("La propiedad " & cPropiedad & " ya estaba añadida<BR><BR>¿Deseas parar la ejecución?", "Confirmación",
                              VC_Mensaje.eBotones.YesNo, VC_Mensaje.eIconos.Pregunta, 0) = True Then
                    Debugger.Break()
                End If
            End If
        Else
            With tvPropiedadesBusquedaOrden.AddNew()
                .Key = cPropiedad
                .Cabecera = If(cCabecera = "", cPropiedad, cCabecera)
                .Mascara = cMascara
                .Descripcion = cDescripcion
                .CampoForzado1 = oCampoForzado1
                .CampoForzado2 = oCampoForzado2
                .CampoForzado3 = oCampoForzado3
                .CampoForzado4 = oCampoForzado4
                .CampoForzado5 = oCampoForzado5
            End With
        End If
    End Sub

#Region "propiedades ==========================================================================================================="

#End Region

End Class
