' Builds the catalogue of process buttons for several record screens by registering one row per
' button in a BotonesList. The constructor creates the list and adds its columns before
' InitBotones adds any rows. Each button is identified by a screen value from eBtn_Fichas together
' with an action value from that screen's own enum. Some rows are registered only in debug runs,
' so the contents of the list can differ between runs.
Imports VGlobRes.VGlobResourceBase
Imports EvnevioCtls.Aplicacion

Public Class cProcesosBotones : Inherits cProcesosBotonesBase

    Public Sub New()
        tvBotones = New BotonesList()
        ' Columns are created before InitBotones runs, so every AddRowButton call adds its row to
        ' a list that already has its full set of columns.
        tvBotones.AddAllColumns()
        InitBotones()
    End Sub

    Private Sub InitBotones()

        ' IsDebug is read once, when the object is built, so this row and the other debug-only
        ' rows are present only if it was true at that moment.
        If IsDebug Then _
            AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.VerTextoDesign,
                         "Ver diseño en modo texto", "", eBtn_Icono.Comentario,
                         -1, 0, False, False, False, True, "", 1, False, "", 350)

        ' This is the only call in the method whose fourteenth argument is True; every other
        ' button passes False there.
        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.ModificarModelo,
                     "Modificar diseño", "", eBtn_Icono.Dialogo,
                     -1, 0, False, False, False, True, "", 1, True, "", 350)

        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.Importar,
                     "Importar de un fichero",
                     "Imp. fichero", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.Exportar,
                     "Exportar a un fichero",
                     "Exp. fichero", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.PonerMarcaDefecto,
                     "Modelo por defecto",
                     "Mod. por defecto", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.QuitarMarcaDefecto,
                     "Quitar marca ""Por defecto""",
                     "Quitar ""Por defecto""", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        AddRowButton(eBtn_Fichas.ModelosInformes, eBtnModelosInformes.Duplicar, "Duplicar",
                     "", eBtn_Icono.Duplicar,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)


        AddRowButton(eBtn_Fichas.CamposBusquedaOrden, eBtnCamposBusquedaOrden.PonerMarcaDefecto,
                     "Poner marca ""Por defecto""", "", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)
        AddRowButton(eBtn_Fichas.CamposBusquedaOrden, eBtnCamposBusquedaOrden.QuitarMarcaDefecto,
                     "Quitar marca ""Por defecto""", "", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        If IsDebug Then AddRowButton(eBtn_Fichas.CamposBusquedaOrden, eBtnCamposBusquedaOrden.ImportarValores,
                                     "Importar valores", "", eBtn_Icono.Proceso,
                                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        ' AndAlso short-circuits, so the server name is read only in debug runs, and the button is
        ' added only when both conditions hold.
        If IsDebug AndAlso DatabaseAccess.cServer.StartsWith("XPSERVER\SQL2014,") Then
            ' The seventh argument is True here, while every other call passes False in that
            ' position.
            AddRowButton(eBtn_Fichas.CamposBusquedaOrden, eBtnCamposBusquedaOrden.EditarDescripciones,
                         "Editar descripciones", "", eBtn_Icono.TablaEdicion,
                         -1, 0, True, False, False, True, "", 1, False, "", 350)
        End If


        AddRowButton(eBtn_Fichas.PreSets, eBtnPreSets.PonerMarcaDefecto,
                     "Poner marca ""Por defecto""", "", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)

        AddRowButton(eBtn_Fichas.PreSets, eBtnPreSets.QuitarMarcaDefecto,
                     "Quitar marca ""Por defecto""", "", eBtn_Icono.Proceso,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)


        AddRowButton(eBtn_Fichas.ExportacionExcel, eBtnExportacionExcel.GenerarFichero,
                     "Generar fichero en formato Excel", "", eBtn_Icono.Save,
                     -1, 0, False, False, False, True, "", 1, False, "", 350)


    End Sub

    ''' <summary>
    ''' Only Ninguno has an explicit value, so the later members count on from it: ModelosInformes
    ''' is 1, CamposBusquedaOrden 2, PreSets 3 and ExportacionExcel 4.
    ''' </summary>
    Public Enum eBtn_Fichas
        Ninguno = 0
        ModelosInformes
        CamposBusquedaOrden
        PreSets
        ExportacionExcel
    End Enum

    ''' <summary>
    ''' The values do not follow registration order: VerTextoDesign is 7 but is the first row added
    ''' for this screen, and only when IsDebug is true.
    ''' </summary>
    Public Enum eBtnModelosInformes
        ModificarModelo = 1
        Importar = 2
        Exportar = 3
        PonerMarcaDefecto = 4
        QuitarMarcaDefecto = 5
        Duplicar = 6
        VerTextoDesign = 7
    End Enum

    ''' <summary>
    ''' Action values overlap across screens; PonerMarcaDefecto is 1 here but 4 in
    ''' eBtnModelosInformes. An action value alone therefore doesn't identify a button, and each
    ''' AddRowButton call passes it together with its eBtn_Fichas value.
    ''' </summary>
    Public Enum eBtnCamposBusquedaOrden
        PonerMarcaDefecto = 1
        QuitarMarcaDefecto = 2
        ImportarValores = 3
        EditarDescripciones = 4
    End Enum

    Public Enum eBtnPreSets
        PonerMarcaDefecto = 1
        QuitarMarcaDefecto = 2
    End Enum

    Public Enum eBtnExportacionExcel
        GenerarFichero = 1
    End Enum


End Class
