' Shows how a single report is used across licences and the forms that call it, in two grids. The
' report name in xVars drives everything. ReConfigureControls runs the queries into tvLicencias,
' folds those rows per form with GetDataTableInfo, and writes summary rows into tvEstadisticas
' through AddRowEstadisticas. When the user picks a summary row, grdEstadisticas_CurrentRowChanged
' refills tvLicencias with that row's licences, looking up each name over the oADOEvnevio
' connection. The exit button closes that connection and then the window.
Imports System.Windows
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' The dialog controller for the usage statistics window; it builds the window in Run and supplies
''' the IClaseDialog steps that the base class calls.
''' </summary>
Public Class cDlgEstadisticasUsoInforme
    Inherits cDialogoBasePadre
    Implements ClasesBase.IClaseDialog

    '==========================================================================================
#Region "Variables de instancia"

    ''' <summary>
    ''' Input for the dialog: cNombreInforme is used in every statistics query, so it must hold the
    ''' report name before ReConfigureControls runs.
    ''' </summary>
    Public xVars As sVarsEstadisticasUsoInformes
    Private oFrmDlg As UsageStatisticsWindow
    Private oFrmPadre As VWindowBase
    ''' <summary>
    ''' Summary rows for grdEstadisticas: one total row, then for each form a pair of
    ''' used/never-used rows and one row per usage band.
    ''' </summary>
    Private tvEstadisticas As EstadisticasList
    ''' <summary>
    ''' Serves two purposes: ReConfigureControls first loads the raw per-licence usage rows into it,
    ''' and after that the row-change handler clears and refills it as the detail list bound to
    ''' grdLicencias.
    ''' </summary>
    Private tvLicencias As LicenciasList
    ''' <summary>
    ''' Connection opened in IClaseDialog_InitVars; the row-change handler uses it for name lookups,
    ''' and btnSalir_Click closes it.
    ''' </summary>
    Private oADOEvnevio As cADO

    ''' <summary>
    ''' Carries the dialog's parameters; at present only the report name.
    ''' </summary>
    Public Structure sVarsEstadisticasUsoInformes
        Public cNombreInforme As String
    End Structure
#End Region
    '==========================================================================================


    '==========================================================================================
#Region "Interface IClaseDialog"
    ''' <summary>
    ''' Returns Nothing until Run has created the window.
    ''' </summary>
    Public ReadOnly Property Formulario() As EvnevioCtls.VWindowBase Implements ClasesBase.IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    ''' <summary>
    ''' This always returns True, so Run always takes the branch that creates the window.
    ''' </summary>
    Private Function IClaseDialog_CanExecute() As Boolean Implements ClasesBase.IClaseDialog.CanExecute
        Return True
    End Function

    ''' <summary>
    ''' Creates the window, remembers the optional parent, and passes this object, the window and
    ''' the parent to the base Init along with the opening message.
    ''' </summary>
    Public Sub Run(Optional FrmPadre As VWindowBase = Nothing)
        If IClaseDialog_CanExecute() Then
            oFrmDlg = New UsageStatisticsWindow
            oFrmPadre = FrmPadre
            Init(Me, oFrmDlg, oFrmPadre, True, True, True, False, "Abriendo la pantalla...", False, True)
        Else
            WhenClosed_Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Opens the SQL Server connection with read-uncommitted isolation; the row-change handler
    ''' later reads customer names through it.
    ''' </summary>
    Private Sub IClaseDialog_InitVars() Implements ClasesBase.IClaseDialog.InitVars
        oADOEvnevio = New cADO(False, Nothing)
        oADOEvnevio.OpenConexionServer("sqlserver.example\INSTANCIA", "<contraseña>", "evnevio", "verialvtx", False, True, False, IsolationLevel.ReadUncommitted, Nothing)
    End Sub

    Private Sub IClaseDialog_InitDAVs() Implements ClasesBase.IClaseDialog.InitDAVs
    End Sub

    ''' <summary>
    ''' The ORDER BY column Orden numbers the rows within each form: 0 for the total row, 1 and 2
    ''' for never-used and used at least once, then 3 to 6 for the bands 1-5, 6-15, 16-25 and over
    ''' 25. The counter nOrden begins at the Integer default of 0 and moves forward after each
    ''' block.
    ''' </summary>
    Public Sub ReConfigureControls() Implements ClasesBase.IClaseDialog.ReConfigureControls

        'Columnas del PIVOT de Licencias
        Dim lstFormularios As New List(Of String)
        ' Every distinct form that has recorded the report, including forms whose rows all have
        ' ContadorUsos of 0.
        Dim lstFormulariosInforme As IList(Of String)
        Dim nNumTotalLicencias As Integer
        Dim nOrden As Integer
        ' Gets a leading comma on every append; Substring(1) removes it when the total row is
        ' written.
        Dim cListaLicencias As String = ""

        tvLicencias = New LicenciasList
        With tvLicencias
            .AddAllColumns()
        End With
        ' The grid is bound while the list is still empty; the AddSelect below fills this same
        ' list.
        oFrmDlg.grdLicencias.SetDataSource(tvLicencias.VistaGrid)

        'Estadísticas
        tvEstadisticas = New EstadisticasList
        tvEstadisticas.AddAllColumns()

        ' One batch of three queries runs in a single Execute call: two string lists read back by
        ' key, and one query that loads tvLicencias directly.
        Dim oData = New cDataList(Nothing)
        'Número de licencias procesadas
        oData.AddSelectList("Licencias", "SELECT Licencia FROM Estadisticas..LicenciasProcesadasInformes;")
        'Listado de formularios que utilizan el informe
        Dim cSQL As String = "SELECT DISTINCT Formulario FROM Estadisticas..EstadisticasUsoInformes WHERE Nombre=" _
                             & xVars.cNombreInforme.ToSQLString & ";"
        oData.AddSelectList("Formularios", cSQL)
        'Datos para el Pivot
        cSQL = "SELECT Formulario, Licencia, ContadorUsos, UltimoUso FROM Estadisticas..EstadisticasUsoInformes " _
               & "WHERE Nombre=" & xVars.cNombreInforme.ToSQLString & " AND ContadorUsos>0 ORDER BY Licencia ASC;"
        oData.AddSelect(cSQL, tvLicencias, "", False, False, Nothing)
        oData.Execute(True, False, False, True, Nothing, "", "")

        ' The total of processed licences is the base for every never-used figure below.
        nNumTotalLicencias = oData.GetLstStr("Licencias").Count
        For Each cLicencia In oData.GetLstStr("Licencias")
            cListaLicencias &= "," & cLicencia
        Next
        ' The total row has an empty form and empty usage lists, so the row-change handler fills
        ' only the licence and name columns for it.
        AddRowEstadisticas("", "Nº total de licencias procesadas", nNumTotalLicencias, 0, nOrden, cListaLicencias.Substring(1), "", "")
        nOrden += 1

        ' Folds all loaded rows per form. Each InfoRow gives the number of licences that used the
        ' report, the sum of their uses, and parallel comma lists of licence, last use and count.
        For Each oInfo In GetDataTableInfo(tvLicencias)
            With oInfo
                ' Never used = total licences − licences with at least one use. Example: 40
                ' processed and 12 with uses for a form gives 28 here and 12 on the next row.
                AddRowEstadisticas(.Formulario, "No lo han usado nunca", nNumTotalLicencias - .NumLicencias, 0, nOrden, "", "", "")
                AddRowEstadisticas(.Formulario, "Lo han usado al menos 1 vez", .NumLicencias, .ContadorUsos, nOrden + 1, .Licencias, .UltimosUsos, .ContadoresUsos)
                lstFormularios.Add(.Formulario)
            End With
        Next

        'Si hay formularios que no figuran en la tabla de estadísticas, les pongo
        'la misma información "a cero"
        lstFormulariosInforme = oData.GetLstStr("Formularios")
        ' Any form in the report's form list that had no positive-count rows gets a never-used row
        ' equal to the full total and a zero used row. This filling is only tried when the two
        ' list sizes differ.
        If lstFormularios.Count <> lstFormulariosInforme.Count Then
            For Each cFormulario As String In lstFormulariosInforme
                If Not lstFormularios.Contains(cFormulario) Then
                    AddRowEstadisticas(cFormulario, "No lo han usado nunca", nNumTotalLicencias, 0, nOrden, "", "", "")
                    AddRowEstadisticas(cFormulario, "Lo han usado al menos 1 vez", 0, 0, nOrden + 1, "", "", "")
                End If
            Next
        End If
        ' Must be cleared before the next block, otherwise forms from this block would count as
        ' present in the band checks.
        lstFormularios.Clear()

        ' Moves past the two Orden values used above (1 and 2), so the 1-5 band gets Orden 3.
        nOrden += 2
        ' Only the rows whose per-licence ContadorUsos falls in 1-5 are folded, so NumLicencias
        ' here counts licences in that band, not every licence of the form.
        For Each oInfo In GetDataTableInfo(tvLicencias.SelectRows(Function(rv) rv.ContadorUsos.Between(1, 5), False, False, False, Nothing))
            With oInfo
                AddRowEstadisticas(.Formulario, "1-5", .NumLicencias, .ContadorUsos, nOrden, .Licencias, .UltimosUsos, .ContadoresUsos)
                lstFormularios.Add(.Formulario)
            End With
        Next
        'Si hay formularios que no figuran en la tabla de estadísticas, les pongo
        'la misma información "a cero"
        If lstFormularios.Count <> lstFormulariosInforme.Count Then
            For Each cFormulario As String In lstFormulariosInforme
                If Not lstFormularios.Contains(cFormulario) Then
                    AddRowEstadisticas(cFormulario, "1-5", 0, 0, nOrden, "", "", "")
                End If
            Next
        End If
        lstFormularios.Clear()

        ' The 6-15 band gets Orden 4; the next two blocks follow the same pattern with Orden 5 and
        ' 6.
        nOrden += 1
        For Each oInfo In GetDataTableInfo(tvLicencias.SelectRows(Function(rv) rv.ContadorUsos.Between(6, 15), False, False, False, Nothing))
            With oInfo
                AddRowEstadisticas(.Formulario, "6-15", .NumLicencias, .ContadorUsos, nOrden, .Licencias, .UltimosUsos, .ContadoresUsos)
                lstFormularios.Add(.Formulario)
            End With
        Next
        'Si hay formularios que no figuran en la tabla de estadísticas, les pongo
        'la misma información "a cero"
        If lstFormularios.Count <> lstFormulariosInforme.Count Then
            For Each cFormulario As String In lstFormulariosInforme
                If Not lstFormularios.Contains(cFormulario) Then
                    AddRowEstadisticas(cFormulario, "6-15", 0, 0, nOrden, "", "", "")
                End If
            Next
        End If
        lstFormularios.Clear()

        nOrden += 1
        For Each oInfo In GetDataTableInfo(tvLicencias.SelectRows(Function(rv) rv.ContadorUsos.Between(16, 25), False, False, False, Nothing))
            With oInfo
                AddRowEstadisticas(.Formulario, "16-25", .NumLicencias, .ContadorUsos, nOrden, .Licencias, .UltimosUsos, .ContadoresUsos)
                lstFormularios.Add(.Formulario)
            End With
        Next
        'Si hay formularios que no figuran en la tabla de estadísticas, les pongo
        'la misma información "a cero"
        If lstFormularios.Count <> lstFormulariosInforme.Count Then
            For Each cFormulario As String In lstFormulariosInforme
                If Not lstFormularios.Contains(cFormulario) Then
                    AddRowEstadisticas(cFormulario, "16-25", 0, 0, nOrden, "", "", "")
                End If
            Next
        End If
        lstFormularios.Clear()

        nOrden += 1
        ' The top band has no upper bound: any count above 25.
        For Each oInfo In GetDataTableInfo(tvLicencias.SelectRows(Function(rv) rv.ContadorUsos > 25, False, False, False, Nothing))
            With oInfo
                AddRowEstadisticas(.Formulario, "Más de 25 veces", .NumLicencias, .ContadorUsos, nOrden, .Licencias, .UltimosUsos, .ContadoresUsos)
                lstFormularios.Add(.Formulario)
            End With
        Next
        'Si hay formularios que no figuran en la tabla de estadísticas, les pongo
        'la misma información "a cero"
        If lstFormularios.Count <> lstFormulariosInforme.Count Then
            For Each cFormulario As String In lstFormulariosInforme
                If Not lstFormularios.Contains(cFormulario) Then
                    AddRowEstadisticas(cFormulario, "Más de 25 veces", 0, 0, nOrden, "", "", "")
                End If
            Next
        End If
        lstFormularios.Clear()

        ' Sorts on form and then on Orden, so each form's rows stay together in the numbered order
        ' set above.
        tvEstadisticas.SetFullSortDesc(Function(rv) rv.Formulario, Function(rv) rv.Orden)
        oFrmDlg.grdEstadisticas.SetDataSource(tvEstadisticas.VistaGrid)
    End Sub

    ''' <summary>
    ''' Appends one summary row and sets all eight columns, so every getter on the new row returns a
    ''' value instead of throwing NoInicializado.
    ''' </summary>
    Private Sub AddRowEstadisticas(cFormulario As String, cDescripcion As String, nNumLicencias As Integer _
                                   , nContadorUsos As Integer, nOrden As Integer, cLicencias As String _
                                   , cUltimosUsos As String, cContadoresUsos As String)
        With tvEstadisticas.AddNew
            .Formulario = cFormulario
            .Descripcion = cDescripcion
            .NumLicencias = nNumLicencias
            .ContadorUsos = nContadorUsos
            .Orden = nOrden
            .Licencias = cLicencias
            .UltimosUsos = cUltimosUsos
            .ContadoresUsos = cContadoresUsos
        End With
    End Sub

    ''' <summary>
    ''' Groups licence rows by Formulario into one InfoRow per form, in the order each form first
    ''' appears in the input. The dictionary gives the row to update for a form already seen.
    ''' </summary>
    Private Function GetDataTableInfo(tvLic As IEnumerable(Of LicenciasRow)) As InfoList
        Dim oRet As InfoList
        Dim dFormularios As Dictionary(Of String, InfoRow)

        oRet = New InfoList
        oRet.AddAllColumns()

        dFormularios = New Dictionary(Of String, InfoRow)
        For Each oRow In tvLic
            With oRow
                Dim oInfo As InfoRow
                ' The first row for a form creates the InfoRow, and later rows for that form add
                ' to it.
                If dFormularios.ContainsKey(.Formulario) Then
                    oInfo = dFormularios(.Formulario)
                Else
                    oInfo = oRet.AddNew
                    oInfo.Formulario = .Formulario
                    dFormularios.Add(.Formulario, oInfo)
                End If
                With oInfo
                    ' Each input row is one licence, so the count goes up by one and its uses are
                    ' added. Example: rows (F, 7, 3 uses) and (F, 9, 2 uses) give NumLicencias 2,
                    ' ContadorUsos 5, Licencias "7,9" and ContadoresUsos "3,2".
                    .NumLicencias += 1
                    .ContadorUsos += oRow.ContadorUsos
                    ' All three lists take one entry per input row at the same time, so position n
                    ' in each refers to the same licence; the row-change handler relies on this
                    ' alignment.
                    .Licencias &= "," & CStr(oRow.Licencia)
                    .UltimosUsos &= "," & CStr(oRow.UltimoUso)
                    .ContadoresUsos &= "," & CStr(oRow.ContadorUsos)
                End With
            End With
        Next
        ' Each InfoRow got at least one entry before this point, so every list begins with a
        ' comma, which is removed here.
        For Each oRow In oRet
            oRow.Licencias = oRow.Licencias.Substring(1)
            oRow.UltimosUsos = oRow.UltimosUsos.Substring(1)
            oRow.ContadoresUsos = oRow.ContadoresUsos.Substring(1)
        Next
        Return oRet
    End Function

    ''' <summary>
    ''' Wires the exit button and the statistics grid's row change to the handlers below.
    ''' </summary>
    Public Sub CreateHandlers() Implements ClasesBase.IClaseDialog.CreateHandlers
        With oFrmDlg
            .AutoHandlers.Button.Click(AddressOf btnSalir_Click _
                                       , .btnSalir)
            .AutoHandlers.DataGrid.CurrentRowChanged(AddressOf grdEstadisticas_CurrentRowChanged _
                                                     , .grdEstadisticas)
        End With
    End Sub

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements ClasesBase.IDialogoBase.GetVarsForDAVs
    End Sub

    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean _
                                , lForzar As Boolean, eValidar As ValidarEventArgs _
                                , ByRef cMsgNoValidado As String) Implements ClasesBase.IDialogoBase.ValidarControles
    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements ClasesBase.IDialogoBase.PostValidacionControles
    End Sub

    Protected Overrides Sub ShowDialog()
    End Sub

    Protected Overrides Sub SetFocus(lstControles As List(Of Controls.Control))
    End Sub
#End Region
    '==========================================================================================


    '==========================================================================================
#Region "Eventos"
    ''' <summary>
    ''' Closes the connection before the window; after this the row-change handler can no longer
    ''' look up names.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        oADOEvnevio.oCnSQL.Close()
        oFrmDlg.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the detail grid from the comma lists stored on the selected summary row. Licence
    ''' ids become rows, and last-use dates and counts are then written by position.
    ''' </summary>
    Private Sub grdEstadisticas_CurrentRowChanged(sender As Object, e As VCdataGridBase.CurrentRowChangedEventArgs)
        tvLicencias.Clear()
        With tvEstadisticas
            ' Zero rows and never-used rows have an empty licence list, so the detail grid is left
            ' empty for them.
            If .FieldStr("Licencias", e.Row) = "" Then
                Exit Sub
            End If

            ' One lookup per licence: the licence id is matched to the installation, then its
            ' customer and the customer's name record.
            For Each cLicencia As String In .FieldStr("Licencias", e.Row).Split(","c)
                Dim cSQL As String
                ' Both joins are LEFT JOINs, so a licence with no customer or name still gives a
                ' row; RTRIM removes the trailing space when Apellidos is empty.
                cSQL = "SELECT RTRIM(Nombres.Nombre + ' ' + Nombres.Apellidos) AS Nombre " _
                       & "FROM Instalaciones " _
                       & "LEFT JOIN Clientes ON Instalaciones.ID_Cliente=Clientes.EvnevioID " _
                       & "LEFT JOIN Nombres ON Clientes.ID_Nombre=Nombres.EvnevioID " _
                       & "WHERE Instalaciones.EvnevioID=" & CInt(cLicencia)
                ' The Formulario column of the detail list holds the customer name here, not a
                ' form name.
                With tvLicencias.AddNew
                    .Licencia = cLicencia
                    .Formulario = oADOEvnevio.ReturnSQLValue(Of String)(cSQL, "", False)
                End With
            Next

            ' The total row has licences but no usage lists, so this and the counts step are
            ' skipped for it and those columns stay unset.
            If .FieldStr("UltimosUsos", e.Row) <> "" Then
                Dim nPos As Integer
                nPos = 0
                For Each cUltimoUso As String In .FieldStr("UltimosUsos", e.Row).Split(","c)
                    ' Position nPos is the row added for the nPos-th licence above, because the
                    ' lists were built in step by GetDataTableInfo.
                    tvLicencias.FieldDate("UltimoUso", nPos) = cUltimoUso
                    nPos += 1
                Next
            End If
            If .FieldStr("ContadoresUsos", e.Row) <> "" Then
                Dim nPos As Integer
                nPos = 0
                For Each nContadorUso As String In .FieldStr("ContadoresUsos", e.Row).Split(","c)
                    tvLicencias.FieldInt("ContadorUsos", nPos) = nContadorUso
                    nPos += 1
                Next
            End If
        End With
    End Sub
#End Region
    '==========================================================================================


    '==========================================================================================
#Region "Clases internas"
    ''' <summary>
    ''' Typed list of summary rows; this file uses its AddNew, FieldStr, sorting and VistaGrid
    ''' binding.
    ''' </summary>
    Public Class EstadisticasList
        Inherits DatosList(Of EstadisticasRow)
    End Class
    ''' <summary>
    ''' One summary line per form and category. Licencias, UltimosUsos and ContadoresUsos are
    ''' parallel comma lists that the row-change handler expands.
    ''' </summary>
    Public Class EstadisticasRow
        Inherits cRowBase

        Protected _NumLicencias As Integer
        Protected _ContadorUsos As Integer
        Protected _Orden As Integer
        Protected _Formulario As String
        Protected _Descripcion As String
        Protected _Licencias As String
        Protected _UltimosUsos As String
        Protected _ContadoresUsos As String
        ''' <summary>
        ''' Each flag records whether its property has been set at least once; the getters throw
        ''' NoInicializado while the flag is False.
        ''' </summary>
        Protected l_NumLicencias As Boolean
        Protected l_ContadorUsos As Boolean
        Protected l_Orden As Boolean
        Protected l_Formulario As Boolean
        Protected l_Descripcion As Boolean
        Protected l_Licencias As Boolean
        Protected l_UltimosUsos As Boolean
        Protected l_ContadoresUsos As Boolean

        ''' <summary>
        ''' Every integer property follows one pattern: the setter marks the field as set, then
        ''' stores the value and raises OnPropertyChanged only when the value differs.
        ''' </summary>
        Public Property NumLicencias As Integer
            Get
                If l_NumLicencias Then
                    Return _NumLicencias
                Else
                    Throw MyBase.NoInicializado("NumLicencias")
                End If
            End Get
            Set(value As Integer)
                l_NumLicencias = True
                If _NumLicencias <> value Then
                    _NumLicencias = value
                    MyBase.OnPropertyChanged("NumLicencias")
                End If
            End Set
        End Property

        Public Property ContadorUsos As Integer
            Get
                If l_ContadorUsos Then
                    Return _ContadorUsos
                Else
                    Throw MyBase.NoInicializado("ContadorUsos")
                End If
            End Get
            Set(value As Integer)
                l_ContadorUsos = True
                If _ContadorUsos <> value Then
                    _ContadorUsos = value
                    MyBase.OnPropertyChanged("ContadorUsos")
                End If
            End Set
        End Property

        Public Property Orden As Integer
            Get
                If l_Orden Then
                    Return _Orden
                Else
                    Throw MyBase.NoInicializado("Orden")
                End If
            End Get
            Set(value As Integer)
                l_Orden = True
                If _Orden <> value Then
                    _Orden = value
                    MyBase.OnPropertyChanged("Orden")
                End If
            End Set
        End Property

        Public Property Formulario As String
            Get
                If l_Formulario Then
                    Return _Formulario
                Else
                    Throw MyBase.NoInicializado("Formulario")
                End If
            End Get
            Set(value As String)
                ' String setters treat Nothing with care. Nothing to Nothing raises no event;
                ' Nothing to a value, or a value to a different value or to Nothing, stores it and
                ' raises the event.
                l_Formulario = True
                If _Formulario IsNot Nothing Then
                    If Not _Formulario.Equals(value) Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw MyBase.NoInicializado("Descripcion")
                End If
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        MyBase.OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        MyBase.OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        Public Property Licencias As String
            Get
                If l_Licencias Then
                    Return _Licencias
                Else
                    Throw MyBase.NoInicializado("Licencias")
                End If
            End Get
            Set(value As String)
                l_Licencias = True
                If _Licencias IsNot Nothing Then
                    If Not _Licencias.Equals(value) Then
                        _Licencias = value
                        MyBase.OnPropertyChanged("Licencias")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Licencias = value
                        MyBase.OnPropertyChanged("Licencias")
                    End If
                End If
            End Set
        End Property

        Public Property UltimosUsos As String
            Get
                If l_UltimosUsos Then
                    Return _UltimosUsos
                Else
                    Throw MyBase.NoInicializado("UltimosUsos")
                End If
            End Get
            Set(value As String)
                l_UltimosUsos = True
                If _UltimosUsos IsNot Nothing Then
                    If Not _UltimosUsos.Equals(value) Then
                        _UltimosUsos = value
                        MyBase.OnPropertyChanged("UltimosUsos")
                    End If
                Else
                    If value IsNot Nothing Then
                        _UltimosUsos = value
                        MyBase.OnPropertyChanged("UltimosUsos")
                    End If
                End If
            End Set
        End Property

        Public Property ContadoresUsos As String
            Get
                If l_ContadoresUsos Then
                    Return _ContadoresUsos
                Else
                    Throw MyBase.NoInicializado("ContadoresUsos")
                End If
            End Get
            Set(value As String)
                l_ContadoresUsos = True
                If _ContadoresUsos IsNot Nothing Then
                    If Not _ContadoresUsos.Equals(value) Then
                        _ContadoresUsos = value
                        MyBase.OnPropertyChanged("ContadoresUsos")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ContadoresUsos = value
                        MyBase.OnPropertyChanged("ContadoresUsos")
                    End If
                End If
            End Set
        End Property
    End Class

    Public Class LicenciasList
        Inherits DatosList(Of LicenciasRow)
    End Class
    ''' <summary>
    ''' Used both for the loaded usage rows (form, licence, count, last use) and for the detail
    ''' rows, where Formulario holds the customer name.
    ''' </summary>
    Public Class LicenciasRow
        Inherits cRowBase

        Protected _Licencia As Integer
        Protected _ContadorUsos As Integer
        Protected _Formulario As String
        Protected _UltimoUso As Date
        Protected l_Licencia As Boolean
        Protected l_ContadorUsos As Boolean
        Protected l_Formulario As Boolean
        Protected l_UltimoUso As Boolean

        Public Property Licencia As Integer
            Get
                If l_Licencia Then
                    Return _Licencia
                Else
                    Throw MyBase.NoInicializado("Licencia")
                End If
            End Get
            Set(value As Integer)
                l_Licencia = True
                If _Licencia <> value Then
                    _Licencia = value
                    MyBase.OnPropertyChanged("Licencia")
                End If
            End Set
        End Property

        Public Property ContadorUsos As Integer
            Get
                If l_ContadorUsos Then
                    Return _ContadorUsos
                Else
                    Throw MyBase.NoInicializado("ContadorUsos")
                End If
            End Get
            Set(value As Integer)
                l_ContadorUsos = True
                If _ContadorUsos <> value Then
                    _ContadorUsos = value
                    MyBase.OnPropertyChanged("ContadorUsos")
                End If
            End Set
        End Property

        Public Property Formulario As String
            Get
                If l_Formulario Then
                    Return _Formulario
                Else
                    Throw MyBase.NoInicializado("Formulario")
                End If
            End Get
            Set(value As String)
                l_Formulario = True
                If _Formulario IsNot Nothing Then
                    If Not _Formulario.Equals(value) Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                End If
            End Set
        End Property

        Public Property UltimoUso As Date
            Get
                If l_UltimoUso Then
                    Return _UltimoUso
                Else
                    Throw MyBase.NoInicializado("UltimoUso")
                End If
            End Get
            Set(value As Date)
                l_UltimoUso = True
                If _UltimoUso <> value Then
                    _UltimoUso = value
                    MyBase.OnPropertyChanged("UltimoUso")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds GetDataTableInfo's result: one InfoRow per form.
    ''' </summary>
    Public Class InfoList
        Inherits DatosList(Of InfoRow)
    End Class
    ''' <summary>
    ''' Per-form totals built by GetDataTableInfo; its comma lists are copied unchanged into the
    ''' summary rows.
    ''' </summary>
    Public Class InfoRow
        Inherits cRowBase

        Protected _NumLicencias As Integer
        Protected _ContadorUsos As Integer
        Protected _Formulario As String
        Protected _Licencias As String
        Protected _UltimosUsos As String
        Protected _ContadoresUsos As String
        Protected _UltimoUso As Date
        Protected l_NumLicencias As Boolean
        Protected l_ContadorUsos As Boolean
        Protected l_Formulario As Boolean
        Protected l_Licencias As Boolean
        Protected l_UltimosUsos As Boolean
        Protected l_ContadoresUsos As Boolean
        Protected l_UltimoUso As Boolean

        Public Property NumLicencias As Integer
            Get
                If l_NumLicencias Then
                    Return _NumLicencias
                Else
                    Throw MyBase.NoInicializado("NumLicencias")
                End If
            End Get
            Set(value As Integer)
                l_NumLicencias = True
                If _NumLicencias <> value Then
                    _NumLicencias = value
                    MyBase.OnPropertyChanged("NumLicencias")
                End If
            End Set
        End Property

        Public Property ContadorUsos As Integer
            Get
                If l_ContadorUsos Then
                    Return _ContadorUsos
                Else
                    Throw MyBase.NoInicializado("ContadorUsos")
                End If
            End Get
            Set(value As Integer)
                l_ContadorUsos = True
                If _ContadorUsos <> value Then
                    _ContadorUsos = value
                    MyBase.OnPropertyChanged("ContadorUsos")
                End If
            End Set
        End Property

        Public Property Formulario As String
            Get
                If l_Formulario Then
                    Return _Formulario
                Else
                    Throw MyBase.NoInicializado("Formulario")
                End If
            End Get
            Set(value As String)
                l_Formulario = True
                If _Formulario IsNot Nothing Then
                    If Not _Formulario.Equals(value) Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Formulario = value
                        MyBase.OnPropertyChanged("Formulario")
                    End If
                End If
            End Set
        End Property

        Public Property Licencias As String
            Get
                If l_Licencias Then
                    Return _Licencias
                Else
                    Throw MyBase.NoInicializado("Licencias")
                End If
            End Get
            Set(value As String)
                l_Licencias = True
                If _Licencias IsNot Nothing Then
                    If Not _Licencias.Equals(value) Then
                        _Licencias = value
                        MyBase.OnPropertyChanged("Licencias")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Licencias = value
                        MyBase.OnPropertyChanged("Licencias")
                    End If
                End If
            End Set
        End Property

        Public Property UltimosUsos As String
            Get
                If l_UltimosUsos Then
                    Return _UltimosUsos
                Else
                    Throw MyBase.NoInicializado("UltimosUsos")
                End If
            End Get
            Set(value As String)
                l_UltimosUsos = True
                If _UltimosUsos IsNot Nothing Then
                    If Not _UltimosUsos.Equals(value) Then
                        _UltimosUsos = value
                        MyBase.OnPropertyChanged("UltimosUsos")
                    End If
                Else
                    If value IsNot Nothing Then
                        _UltimosUsos = value
                        MyBase.OnPropertyChanged("UltimosUsos")
                    End If
                End If
            End Set
        End Property

        Public Property ContadoresUsos As String
            Get
                If l_ContadoresUsos Then
                    Return _ContadoresUsos
                Else
                    Throw MyBase.NoInicializado("ContadoresUsos")
                End If
            End Get
            Set(value As String)
                l_ContadoresUsos = True
                If _ContadoresUsos IsNot Nothing Then
                    If Not _ContadoresUsos.Equals(value) Then
                        _ContadoresUsos = value
                        MyBase.OnPropertyChanged("ContadoresUsos")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ContadoresUsos = value
                        MyBase.OnPropertyChanged("ContadoresUsos")
                    End If
                End If
            End Set
        End Property

        Public Property UltimoUso As Date
            Get
                If l_UltimoUso Then
                    Return _UltimoUso
                Else
                    Throw MyBase.NoInicializado("UltimoUso")
                End If
            End Get
            Set(value As Date)
                l_UltimoUso = True
                If _UltimoUso <> value Then
                    _UltimoUso = value
                    MyBase.OnPropertyChanged("UltimoUso")
                End If
            End Set
        End Property
    End Class
#End Region
    '==========================================================================================

End Class
