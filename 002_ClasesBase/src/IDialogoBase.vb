Imports EvnevioCtls

''' <summary>
''' What cDialogoBasePadre and cFichaBase ask of the class that drives a window: whether it can open,
''' its variables and validators before the window runs, its handlers once the controls exist, and the
''' validation callbacks (IFormWithDAVs) that ValidationHandler routes to it.
''' </summary>
Public Interface IDialogoBase
    Inherits IFormWithDAVs

    ''' <summary>False when the window must not open; Run then only invokes WhenClosed.</summary>
    Function CanExecute() As Boolean
    ''' <summary>Runs in Init before the window runs: the class's variables and lists.</summary>
    Sub InitVars()
    ''' <summary>Runs in Init right after InitVars: the validators (DAVs) of the controls.</summary>
    Sub InitDAVs()
    ''' <summary>Runs when the window is ready, once its controls are assigned to the class's fields.</summary>
    Sub CreateHandlers()
End Interface
