' Code-behind for a panel that either searches or builds a report, depending on Modo. Two flags
' toggle groups of buttons, and the read-only properties return the codes of the current
' selectors. Modo swaps the visible group and sets the menu icon on the owning window. That
' requires the process selector's parent window to be a VWindowInformes.
Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos


Public Class VCReport

    Public Enum eModoRpt
        Buscar
        Informe
    End Enum

    Public Property MostrarBotonesFiltro As Boolean

        Get
            Return lMostrarBotonesFiltro
        End Get

        Set(value As Boolean)

            ' Assigning the current value does nothing, so the buttons keep their declared state
            ' until the flag actually changes.
            If value = lMostrarBotonesFiltro Then Exit Property

            lMostrarBotonesFiltro = value
            ' Filter buttons and the settings, print and export buttons are shown in turn, never
            ' together.
            EstadoVisible(lMostrarBotonesFiltro,
                          btnAplicarFiltro, btnBorrarFiltro,
                          btnAplicarFiltroBuscar, btnBorrarFiltroBuscar)
            EstadoVisible(Not lMostrarBotonesFiltro,
                          btnAjustes, btnImprimir, btnExportar)
        End Set

    End Property

    Private lMostrarBotonesFiltro As Boolean = False
    Private lPermitirEjecutar As Boolean = True
    Private nModo As eModoRpt = eModoRpt.Buscar


    Public Property PermitirEjecutar As Boolean

        Get
            Return lPermitirEjecutar
        End Get

        Set(value As Boolean)

            ' Equal values skip the update, as with MostrarBotonesFiltro.
            If value = lPermitirEjecutar Then Exit Property

            lPermitirEjecutar = value
            EstadoEnabled(lPermitirEjecutar,
                          btnVer, btnBuscar, btnImprimir)
        End Set

    End Property


    Public Property Modo As eModoRpt

        Get
            Return nModo
        End Get

        Set(value As eModoRpt)
            ' There is no equality check here, so assigning the same mode reapplies visibility,
            ' label and icon.
            nModo = value
            Select Case nModo

                Case eModoRpt.Buscar

                    gpBuscar.Visibility = Visibility.Visible
                    ' Hidden keeps the group's layout space, unlike Collapsed.
                    gpInformes.Visibility = Visibility.Hidden

                    lblModelo.Text = "Campos a mostrar para la búsqueda"
                    ' DirectCast throws if the parent window is not a VWindowInformes.
                    DirectCast(getTipoProceso.ParentWindow, VWindowInformes).FrameControls.SetMenuIcon(StockImages.GetImageSource(StockImages.Misc.Find), False)

                Case eModoRpt.Informe

                    gpBuscar.Visibility = Visibility.Hidden
                    gpInformes.Visibility = Visibility.Visible

                    lblModelo.Text = "Modelo de informe"
                    DirectCast(getTipoProceso.ParentWindow, VWindowInformes).FrameControls.SetMenuIcon(StockImages.GetImageSource(StockImages.Hardware.Pieza), False)

            End Select

        End Set

    End Property

    ''' <summary>
    ''' Returns the code of the current item in the process selector.
    ''' </summary>
    Public ReadOnly Property Proceso As Integer

        Get
            Return getTipoProceso.Codigo
        End Get

    End Property

    Public ReadOnly Property Modelo As Integer

        Get
            Return getModelo.Codigo
        End Get

    End Property

    Public ReadOnly Property Orden As Integer

        Get
            Return getOrden.Codigo
        End Get

    End Property

    Public ReadOnly Property PreSet As Integer

        Get
            Return getPreSets.Codigo
        End Get

    End Property


End Class
