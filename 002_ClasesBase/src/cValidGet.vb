''' <summary>
''' Connects a control to a ValidationHandler: VCgetMTI controls send their Click event to its
''' Click, and every control has its Validate registered through Validacion.AddValidarHandler.
''' </summary>
Public Class cValidGet
    Dim oDAV As ValidationHandler
    Dim oControl As EvnevioCtls.IEvnevioCtls

    Public Sub New(oControlGet As EvnevioCtls.IEvnevioCtls, oDAV_Validaciones As ValidationHandler)
        oDAV = oDAV_Validaciones
        oControl = oControlGet

        If oControl.CtlType = EvnevioCtls.eCtlType.VCgetMTI Then AddHandler DirectCast(oControl, EvnevioCtls.VCget).Click, AddressOf oDAV.Click
        EvnevioCtls.Validacion.AddValidarHandler(DirectCast(oControl, System.Windows.Controls.Control), AddressOf oDAV.Validate)
    End Sub

End Class
