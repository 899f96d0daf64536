Imports EvnevioCtls

''' <summary>
''' A dialog controller driven by cDialogoBasePadre.Init. Each dialog opens with a Run of its own
''' arguments, so Run is not part of the contract.
''' </summary>
Public Interface IClaseDialog
    Inherits IDialogoBase

    ''' <summary>The dialog's window; ValidationHandler takes it as the parent of what a validator opens.</summary>
    ReadOnly Property Formulario As VWindowBase
    ''' <summary>Runs when the window is ready, after CreateHandlers: masks, lists and values of the controls.</summary>
    Sub ReConfigureControls()
End Interface
