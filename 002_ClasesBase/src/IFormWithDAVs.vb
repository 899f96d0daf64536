Imports EvnevioCtls

''' <summary>
''' The owner of a window's validators (DAVs): ValidationHandler asks it for the settings of a validation
''' (GetVarsForDAVs), lets it check the value (ValidarControles) and tells it the result (PostValidacionControles).
''' </summary>
Public Interface IFormWithDAVs
    ''' <summary>Before a validation or click: the owner fills the validator's settings for this control.</summary>
    Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs)
    ''' <summary>The owner's own check of the value: lCancel rejects it, with cMsgNoValidado as the reason shown.</summary>
    Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String)
    ''' <summary>After a validation: the control, the row found and the owner's answer (Cancel, focus) in e.</summary>
    Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion)
End Interface
