''' <summary>
''' What a report screen class (a cReportBase subclass) gives the framework: cReportBase.Init and
''' its Ready handler call the set-up steps, cReportFormBase asks it for bindings, fields, extra
''' queries and the finished data, and ValidationHandler routes field validation to it
''' (IFormWithDAVs).
''' </summary>
Public Interface IClaseReportForm
    Inherits IFormWithDAVs

    Sub Run(Optional ByVal FrmPadre As EvnevioCtls.VWindowBase = Nothing)
    Sub InitVars()
    Sub InitDAVs()
    Sub CreateHandlers()
    Sub ReConfigureControls()
    Sub BindingControls()
    Sub SelectFieldsProcesos()
    Sub OtrasConsultas()
    Sub GenerarInforme(oDlDatos As cDataListReport, ByRef lCancel As Boolean)
End Interface
