''' <summary>
''' What a report screen class (a cReportBase subclass) gives the framework: cReportBase.Init and
''' its Ready handler call the set-up steps, cReportFormBase asks it for bindings, fields, extra
''' queries and the finished data, and ValidationHandler routes field validation to it.
''' </summary>
Public Interface IClaseReportForm
    Sub Run(Optional ByVal FrmPadre As EvnevioCtls.VWindowBase = Nothing)
    Sub InitVars()
    Sub InitDAVs()
    Sub CreateHandlers()
    Sub ReConfigureControls()
    Sub BindingControls()
    Sub SelectFieldsProcesos()
    Sub OtrasConsultas()
    Sub GenerarInforme(oDlDatos As cDataListReport, ByRef lCancel As Boolean)
    Sub GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, eValidar As EvnevioCtls.ValidarEventArgs, eClick As EvnevioCtls.VCget.ClickEventArgs)
    Sub ValidarControles(oControl As EvnevioCtls.IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As EvnevioCtls.ValidarEventArgs, ByRef cMsgNoValidado As String)
    Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion)
End Interface
