' Dialog deriving from VWindowDialog; construction only runs InitializeComponent.
Imports EvnevioCtls

Partial Public Class PrintSettingsDialog : Inherits VWindowDialog
    Sub New()
        InitializeComponent()
    End Sub

End Class
