''' <summary>
''' Implements every IClaseReportForm member with an empty body on top of cReportBase. Calling Run,
''' GenerarInforme or any validation hook does nothing. ByRef arguments such as lCancel and
''' cMsgNoValidado come back exactly as the caller passed them.
''' </summary>
Public Class cRptNulo
  Inherits cReportBase
  Implements IClaseReportForm

  Public Sub BindingControls() Implements IClaseReportForm.BindingControls

  End Sub

  Public Sub CreateHandlers() Implements IClaseReportForm.CreateHandlers

  End Sub

  ''' <summary>
  ''' lCancel is left untouched, so the caller's own value decides the outcome.
  ''' </summary>
  Public Sub GenerarInforme(oDlDatos As cDataListReport, ByRef lCancel As Boolean) Implements IClaseReportForm.GenerarInforme

  End Sub

  Public Sub GetVarsForDAVs(ByRef oControl As EvnevioCtls.IEvnevioValorCtls, eValidar As EvnevioCtls.ValidarEventArgs, eClick As EvnevioCtls.VCget.ClickEventArgs) Implements IClaseReportForm.GetVarsForDAVs

  End Sub

  Public Sub InitDAVs() Implements IClaseReportForm.InitDAVs

  End Sub

  Public Sub InitVars() Implements IClaseReportForm.InitVars

  End Sub

  Public Sub OtrasConsultas() Implements IClaseReportForm.OtrasConsultas

  End Sub

  Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseReportForm.PostValidacionControles

  End Sub

  Public Sub ReConfigureControls() Implements IClaseReportForm.ReConfigureControls

  End Sub

  Public Sub Run(Optional ByVal FrmPadre As EvnevioCtls.VWindowBase = Nothing) Implements IClaseReportForm.Run

  End Sub

  Public Sub SelectFieldsProcesos() Implements IClaseReportForm.SelectFieldsProcesos

  End Sub

  ''' <summary>
  ''' No validation is performed, so lCancel and cMsgNoValidado keep whatever values the caller
  ''' passed in.
  ''' </summary>
  Public Sub ValidarControles(oControl As EvnevioCtls.IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As EvnevioCtls.ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseReportForm.ValidarControles

  End Sub

End Class
