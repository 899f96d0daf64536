Imports EvnevioCtls

''' <summary>
''' A record-window controller driven by cFichaBase.Init. Once the window is ready, cFichaBase calls
''' BindingControls, CreateHandlers, AddQuerysFichaDB and PrimerQuery in that order.
''' </summary>
Public Interface IClaseFicha
    Inherits IDialogoBase

    ''' <summary>Opens the record window over FrmPadre (when not given, over the window the ficha belongs to).</summary>
    Sub Run(Optional FrmPadre As VWindowBase = Nothing)
    ''' <summary>Binds the window's controls to the fields of FichaDB.</summary>
    Sub BindingControls()
    ''' <summary>Adds the queries FichaDB needs besides its main table.</summary>
    Sub AddQuerysFichaDB()
    ''' <summary>Loads the first record to show.</summary>
    Sub PrimerQuery()
End Interface
