' Defines the action buttons for two screens, Paises and Arboles, as rows of a button list. The
' constructor creates the list, adds its columns, adds one row per action and then calls Refresh.
' Each row is keyed by a screen value from eBtn_Fichas paired with an action value from that
' screen's own enum.
Imports DevExpress.Xpf.Bars
Imports ClasesBase

Public Class cProcesosBotones
    Inherits ClasesBase.cProcesosBotonesBase
    ''' <summary>
    ''' Action values start at 0 within each screen, so ConectarEvnevio and NuevoNivel are both
    ''' 0. Only the eBtn_Fichas value passed with them tells them apart.
    ''' </summary>
    Public Enum eBtnArboles
        NuevoNivel
        OrdenarClaves
        OrganizarCategorias
        Informe
    End Enum

    Public Enum eBtnPaises
        ConectarEvnevio
    End Enum

    Public Enum eBtn_Fichas
        ''' <summary>
        ''' Ninguno takes 0, so Paises is 1 and Arboles is 2, and neither real screen shares the
        ''' zero value.
        ''' </summary>
        Ninguno = 0
        Paises
        Arboles
    End Enum

    Public Sub New()
        MyBase.New()

        ' The list is created and given its columns before InitBotones adds any rows.
        tvBotones = New BotonesList()
        tvBotones.AddAllColumns()
        InitBotones()
        Refresh()
    End Sub

    Public Sub Refresh()

    End Sub

    Private Sub InitBotones()

        AddRowButton(eBtn_Fichas.Paises, eBtnPaises.ConectarEvnevio, "Conectar con instalación", "", eBtn_Icono.Defecto, -1, 0, False, False, False, True, "", 1, False, "", 350)

        ' The four Arboles rows take action values 0 to 3 in enum order.
        AddRowButton(eBtn_Fichas.Arboles, eBtnArboles.NuevoNivel, "Nuevo Nivel", "", eBtn_Icono.Defecto, -1, 0, False, False, False, True, "", 1, False, "", 350)
        AddRowButton(eBtn_Fichas.Arboles, eBtnArboles.OrdenarClaves, "Ordenar claves por nombre", "", eBtn_Icono.Defecto, -1, 0, False, False, False, True, "", 1, False, "", 350)
        AddRowButton(eBtn_Fichas.Arboles, eBtnArboles.OrganizarCategorias, "Organizar categorías", "", eBtn_Icono.Defecto, -1, 0, False, False, False, True, "", 1, False, "", 350)
        ' Every row passes the same trailing arguments; the rows differ only in screen, action,
        ' caption and icon, and this is the only row that uses eBtn_Icono.Informe.
        AddRowButton(eBtn_Fichas.Arboles, eBtnArboles.Informe, "Informe", "", eBtn_Icono.Informe, -1, 0, False, False, False, True, "", 1, False, "", 350)

    End Sub

End Class
