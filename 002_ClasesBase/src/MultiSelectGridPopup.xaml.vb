' Shows a borderless popup window with a grid of rows, each with a checkbox, so the user can pick
' several integer IDs and get them back. A caller adds columns with AddColumn, calls Init
' (DataTable mode, where the checkbox state lives in a copied table column named chkDato) or
' InitDatosList (list mode, where the state lives in lstIDsSeleccionados), optionally anchors the
' popup with SetPosition, then calls RunLista or RunDatosList. Each Run method builds the grid,
' shows the hidden window and blocks in Wait until a close path calls EndWait. Aceptar gathers the
' checked IDs into aIDsRet before closing, and the Run method hands that list back with the accept
' flag.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports EvnevioCtls
Imports EvnevioCtls.VCdataGridHeader
Imports EvnevioCtls.VCdataGridBase
Imports EvnevioCtls.Internal
Imports EvnevioDatos
Imports EvnevioDialogs

Partial Public Class MultiSelectGridPopup
    Inherits VWindowNaked

    ''' <summary>
    ''' Shares the grid's current-row brush property, with a null default; OnLoaded copies it to
    ''' grdDatos only when a value was set.
    ''' </summary>
    Public Shared Shadows ReadOnly CurrentItemBackgroundBrushProperty As DependencyProperty =
        VCdataGridBase.CurrentItemBackgroundBrushProperty.AddOwner(GetType(MultiSelectGridPopup),
                                                                   New PropertyMetadata(Nothing))
    ''' <summary>
    ''' Same as the background brush: copied to the grid in OnLoaded only when it is not null.
    ''' </summary>
    Public Shared Shadows ReadOnly CurrentItemForegroundBrushProperty As DependencyProperty =
        VCdataGridBase.CurrentItemForegroundBrushProperty.AddOwner(GetType(MultiSelectGridPopup),
                                                                   New PropertyMetadata(Nothing))

    ''' <summary>
    ''' The constructor sets this to 20, MinVisibleItems to 5 and ShowAlways to True.
    ''' </summary>
    Public Property MaxVisibleItems As Integer
    Public Property MinVisibleItems As Integer
    Public Property ShowAlways As Boolean

    '[GLPI 0016468] Apariencia
    Public Overloads Property OnAceptar As Action(Of List(Of Integer), EvnevioCtls.Data.DataSourceBase)

    '[GLPI 0017328] PopupList semantics for combo box
    Private Property StartupPosMode As PopupList.ePositions
    ''' <summary>
    ''' Anchor set by SetPosition; grdDatos_DesiredSizeChanged reads its width to decide whether to
    ''' stretch the grid.
    ''' </summary>
    Private Property StartupPosRelativeTo As FrameworkElement

    ''' <summary>
    ''' Adds one column description; ConfigureGrid turns each into a grid header, so all calls must
    ''' come before a Run method. Every one of the five fields is set here, so ConfigureGrid's reads
    ''' never hit the uninitialized-property exception.
    ''' </summary>
    Public Sub AddColumn(cNombre As String, cCabecera As String, cMascara As String, nAncho As Integer, Optional lFillColumn As Boolean = False)
        Dim oColumna As ColumnasGridRow = Me.oDtColumnas.AddNew()
        oColumna.Nombre = cNombre
        oColumna.Cabecera = cCabecera
        oColumna.Mascara = cMascara
        oColumna.Ancho = nAncho
        oColumna.FillColumn = lFillColumn
    End Sub

    ''' <summary>
    ''' lDisposed makes a second call return at once and also stops HacerVisible. Only the copied
    ''' DataTable is disposed, and only on the managed path.
    ''' </summary>
    Protected Overrides Sub Dispose(lDisposing As Boolean)
        If Me.lDisposed Then Return
        Me.lDisposed = True
        If lDisposing Then
            If Me.dtDatosGrid IsNot Nothing Then
                Me.dtDatosGrid.Dispose()
            End If
        End If
        ' liberar cosas no manejadas
        Me.OnAceptar = Nothing
        MyBase.Dispose(lDisposing)
    End Sub

    ''' <summary>
    ''' Typed list holding the column descriptions that ConfigureGrid reads in insertion order.
    ''' </summary>
    Public Class ColumnasGridList
        Inherits EvnevioDatos.DatosList(Of ColumnasGridRow)
    End Class

    ''' <summary>
    ''' Each property has a backing field and an l_ flag; reading before any assignment throws the
    ''' NoInicializado exception. A set marks the property as initialized even when the value is
    ''' unchanged, but raises PropertyChanged only on a real change.
    ''' </summary>
    Public Class ColumnasGridRow
        Inherits EvnevioDatos.cRowBase

        Protected _Ancho As Int32
        Protected _FillColumn As Boolean
        Protected _Nombre As String
        Protected _Cabecera As String
        Protected _Mascara As String

        Protected l_Ancho As Boolean
        Protected l_FillColumn As Boolean
        Protected l_Nombre As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Mascara As Boolean

        Public Property Ancho As Integer
            Get
                If Me.l_Ancho Then Return Me._Ancho Else Throw Me.NoInicializado("Ancho")
            End Get
            Set(value As Integer)
                Me.l_Ancho = True
                If Me._Ancho <> value Then
                    Me._Ancho = value
                    Me.OnPropertyChanged("Ancho")
                End If
            End Set
        End Property

        Public Property FillColumn As Boolean
            Get
                If Me.l_FillColumn Then Return Me._FillColumn Else Throw Me.NoInicializado("FillColumn")
            End Get
            Set(value As Boolean)
                Me.l_FillColumn = True
                If Me._FillColumn <> value Then
                    Me._FillColumn = value
                    Me.OnPropertyChanged("FillColumn")
                End If
            End Set
        End Property

        Public Property Nombre As String
            Get
                If Me.l_Nombre Then
                    Return Me._Nombre
                Else
                    Throw Me.NoInicializado("Nombre")
                End If
            End Get
            Set(ByVal value As String)
                Me.l_Nombre = True
                ' Null-aware comparison: with the field Nothing, setting Nothing only marks the
                ' property initialized; setting "Id" over Nothing stores it and raises the change.
                If Me._Nombre IsNot Nothing Then
                    If Not Me._Nombre.Equals(value) Then
                        Me._Nombre = value
                        Me.OnPropertyChanged("Nombre")
                    End If
                ElseIf value IsNot Nothing Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            End Set
        End Property

        Public Property Cabecera As String
            Get
                If Me.l_Cabecera Then
                    Return Me._Cabecera
                Else
                    Throw Me.NoInicializado("Cabecera")
                End If
            End Get
            Set(ByVal value As String)
                Me.l_Cabecera = True
                If Me._Cabecera IsNot Nothing Then
                    If Not Me._Cabecera.Equals(value) Then
                        Me._Cabecera = value
                        Me.OnPropertyChanged("Cabecera")
                    End If
                ElseIf value IsNot Nothing Then
                    Me._Cabecera = value
                    Me.OnPropertyChanged("Cabecera")
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If Me.l_Mascara Then
                    Return Me._Mascara
                Else
                    Throw Me.NoInicializado("Mascara")
                End If
            End Get
            Set(ByVal value As String)
                Me.l_Mascara = True
                If Me._Mascara IsNot Nothing Then
                    If Not Me._Mascara.Equals(value) Then
                        Me._Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                ElseIf value IsNot Nothing Then
                    Me._Mascara = value
                    Me.OnPropertyChanged("Mascara")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column descriptions filled by AddColumn and consumed once by ConfigureGrid.
    ''' </summary>
    Private ReadOnly oDtColumnas As ColumnasGridList
    Private oVentanaPadre As VWindowBase
    ''' <summary>
    ''' Non-Nothing only after the DataTable Init overload; every handler below branches on it to
    ''' choose between DataTable mode and list mode.
    ''' </summary>
    Private dtDatosGrid As DataTable
    ''' <summary>
    ''' Name of the column holding each row's integer ID, "evnevioID" unless the caller passes
    ''' another.
    ''' </summary>
    Private cColumnIDs As String
    ''' <summary>
    ''' Result list filled by Aceptar and handed back through the Run methods' ByRef argument.
    ''' </summary>
    Private ReadOnly aIDsRet As List(Of Integer)
    ''' <summary>
    ''' List-mode selection; in list mode it is the source of truth, and visible checkboxes are
    ''' synced from it.
    ''' </summary>
    Private ReadOnly lstIDsSeleccionados As List(Of Integer)
    ''' <summary>
    ''' Every ID in the list-mode data, used by the header's check-all button.
    ''' </summary>
    Private ReadOnly lstAllIDs As List(Of Integer)
    ''' <summary>
    ''' Set True only by Aceptar; it is what the Run methods return.
    ''' </summary>
    Private lAceptar As Boolean
    Private lDisposed As Boolean

    ''' <summary>
    ''' KeepWindowHiddenFromStart keeps the window invisible through Run so HacerVisible can size
    ''' and position it before it appears.
    ''' </summary>
    Public Sub New()
        Me.oDtColumnas = New ColumnasGridList()
        Me.oDtColumnas.AddAllColumns()
        Me.aIDsRet = New List(Of Integer)()
        Me.lstIDsSeleccionados = New List(Of Integer)()
        Me.lstAllIDs = New List(Of Integer)()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        Me.Advanced.KeepWindowHiddenFromStart = True
        Me.StartupPosMode = PopupList.ePositions.Programmatically
        Me.MaxVisibleItems = 20
        Me.MinVisibleItems = 5
        Me.ShowAlways = True
    End Sub

    ''' <summary>
    ''' Copies the table so that adding the chkDato column and writing check values never changes
    ''' the caller's data.
    ''' </summary>
    Public Sub Init(oControl As Controls.Control, dtDatos As DataTable, Optional cColumnIdentificadores As String = "evnevioID")
        Me.dtDatosGrid = dtDatos.Copy()
        Me.Init(oControl, cColumnIdentificadores)
    End Sub

    ''' <summary>
    ''' Leaves dtDatosGrid as Nothing, which selects list mode; pair it with RunDatosList.
    ''' </summary>
    Public Sub InitDatosList(oControl As Controls.Control, Optional cColumnIdentificadores As String = "evnevioID")
        Me.Init(oControl, cColumnIdentificadores)
    End Sub

    ''' <summary>
    ''' A VWindowBase is its own parent; any other IEvnevioCtls supplies its ParentWindow. The Run
    ''' methods copy that window's zoom.
    ''' </summary>
    Private Sub Init(oControl As Controls.Control, cColumnIdentificadores As String)
        ' The Run methods read oVentanaPadre.WindowZoom, so Init must run before them.
        If TypeOf oControl Is VWindowBase Then
            Me.oVentanaPadre = CType(oControl, VWindowBase)
        ElseIf TypeOf oControl Is IEvnevioCtls Then
            Me.oVentanaPadre = CType(oControl, IEvnevioCtls).ParentWindow
        Else
            Debugger.Break()
            Me.oVentanaPadre = Nothing
        End If
        Me.cColumnIDs = cColumnIdentificadores
        ' Registers a close callback that ends the Wait started in the Run methods.
        Me.RunWhenClosed(New VWindowBase.WhenWindowIsClosed(Of VWindowNaked)(AddressOf FrmComboMultiSelec_WhenClosed))
    End Sub

    ''' <summary>
    ''' String wrapper: "3,7" becomes [3, 7]; an empty string gives an empty list, and a non-numeric
    ''' token makes CInt throw. The returned list is joined back with a leading comma (",3,7") that
    ''' Substring(1) strips.
    ''' </summary>
    Public Function RunDatosList(Of T As {New, cRowBase})(tvDatos As DatosList(Of T), ByRef cListaIDS As String) As Boolean
        Dim lstIDs As List(Of Integer) = New List(Of Integer)()
        If cListaIDS <> "" Then
            Dim aIDsToken As String() = cListaIDS.Split(","c)
            For Each cID As String In aIDsToken
                lstIDs.Add(CInt(cID))
            Next
        End If
        Dim rdo As Boolean = Me.RunDatosList(tvDatos, lstIDs)
        cListaIDS = ""
        For Each iID As Integer In lstIDs
            cListaIDS &= "," & iID
        Next
        If Not cListaIDS = "" Then cListaIDS = cListaIDS.Substring(1)
        Return rdo
    End Function

    ''' <summary>
    ''' Same parse-and-join wrapper as the string RunDatosList, around RunLista.
    ''' </summary>
    Public Function RunLista(ByRef cListaIDS As String) As Boolean
        Dim lstIDs As List(Of Integer) = New List(Of Integer)()
        If cListaIDS <> "" Then
            Dim aIDsToken As String() = cListaIDS.Split(","c)
            For Each cID As String In aIDsToken
                lstIDs.Add(CInt(cID))
            Next
        End If
        Dim rdo As Boolean = Me.RunLista(lstIDs)
        cListaIDS = ""
        For Each iID As Integer In lstIDs
            cListaIDS &= "," & iID
        Next
        If Not cListaIDS = "" Then cListaIDS = cListaIDS.Substring(1)
        Return rdo
    End Function

    ''' <summary>
    ''' Only IDs found in the data become selected: with aIDs [1, 9] and rows holding IDs 1 and 2,
    ''' the selection is [1]. aIDs is replaced with aIDsRet whatever the outcome, so callers rely on
    ''' the Boolean result to know whether the user accepted.
    ''' </summary>
    Public Function RunDatosList(Of T As {New, cRowBase})(tvDatos As DatosList(Of T), ByRef aIDs As List(Of Integer)) As Boolean
        Me.ConfigureGrid()
        Me.WindowZoom = oVentanaPadre.WindowZoom
        ' The window is still hidden at this point because of KeepWindowHiddenFromStart.
        Me.Run()
        For Fila As Integer = 0 To tvDatos.Count - 1
            Dim iID As Integer = CType(tvDatos(Fila).GetItem(Me.cColumnIDs), Integer)
            If aIDs.Contains(iID) Then
                Me.lstIDsSeleccionados.Add(iID)
            End If
            Me.lstAllIDs.Add(iID)
        Next
        grdDatos.SetDataSource(tvDatos.VistaGrid)

        '[GLPI 0015748] Repintar correctamente la grid
        Me.HacerVisible()

        ' Blocks until EndWait is called from OnClosed or the close callback.
        Me.Wait()
        aIDs = Me.aIDsRet
        Return Me.lAceptar
    End Function

    ''' <summary>
    ''' DataTable-mode run: adds an Int32 chkDato column defaulting to 0, then sets it to 1 on rows
    ''' whose ID is in aIDs. With aIDs empty, the marking loop is skipped.
    ''' </summary>
    Public Function RunLista(ByRef aIDs As List(Of Integer)) As Boolean
        Me.ConfigureGrid()
        Me.WindowZoom = oVentanaPadre.WindowZoom
        Me.Run()
        Dim dt As DataTable = Me.dtDatosGrid
        dt.AddColumn("chkDato", GetType(Int32), 0)
        If aIDs.Count > 0 Then
            For nRow As Integer = 0 To Me.dtDatosGrid.Rows.Count - 1
                If aIDs.Contains(Me.dtDatosGrid.FieldInt(Me.cColumnIDs, nRow)) Then
                    Me.dtDatosGrid.Rows(nRow).Item("chkDato") = 1
                End If
            Next
        End If
        ' ConfigureGrid bound the checkbox column to chkDato, so the grid shows these marks
        ' directly.
        Me.grdDatos.SetDataSource(Me.dtDatosGrid)

        Me.HacerVisible()

        Me.Wait()
        aIDs = Me.aIDsRet
        Return Me.lAceptar
    End Function

    ''' <summary>
    ''' OnClosed also calls EndWait, so the Run method unblocks whichever close path fires.
    ''' </summary>
    Protected Sub FrmComboMultiSelec_WhenClosed(oFrm As VWindowNaked)
        Me.EndWait()
    End Sub

    ''' <summary>
    ''' Enables the header's check-all and check-none boxes, places and shows the window, captures
    ''' the mouse and focuses the grid.
    ''' </summary>
    Private Sub HacerVisible()
        If Me.lDisposed Then Return

        Dim oChkAll As VCchk = Me.grdDatos.Columns.Item("ChkDato").PARTS.CheckAll
        If oChkAll IsNot Nothing Then
            oChkAll.IsEnabled = True
        End If

        Dim oChkNone As VCchk = Me.grdDatos.Columns.Item("ChkDato").PARTS.UncheckAll
        If oChkNone IsNot Nothing Then
            oChkNone.IsEnabled = True
        End If

        Me.PosicionarVentana(PopupList.ePositions.Programmatically)
        Me.Visibility = Visibility.Visible
        Me.Opacity = 1
        ' SubTree capture routes clicks outside the window here, which is how OnPreviewMouseDown
        ' notices them and cancels.
        Me.CapturarMouse(True)

        If Me.grdDatos.PARTS.FocusThief.IsEnabled Then
            Me.grdDatos.PARTS.FocusThief.Focus()
        Else
            Me.grdDatos.Focus()
        End If

        ' Lets the grid ask whether the pointer has moved since it was last recorded.
        Me.grdDatos.CheckMousePositionUnchanged = AddressOf CheckMousePositionUnchanged
    End Sub

    Private Sub CapturarMouse(lCapture As Boolean)
        Mouse.Capture(If(lCapture, Me, Nothing), CaptureMode.SubTree)
    End Sub

    ''' <summary>
    ''' Records the pointer position first so that the first CheckMousePositionUnchanged call
    ''' compares against a real point.
    ''' </summary>
    Protected Overrides Sub OnLoaded()
        VWindow_Internals.GetMousePosition(MultiSelectGridPopup.xCurrentMousePos)

        PopupList.EnableCustomPopup()

        MyBase.OnLoaded()

        ' Without a title, the caption bar is collapsed.
        If String.IsNullOrWhiteSpace(Me.Title) Then
            Me.CaptionBorder.Visibility = Visibility.Collapsed
        End If

        Me.AutoHandlers.DataGrid.DesiredSizeChanged(AddressOf Me.grdDatos_DesiredSizeChanged,
                                                    Me.grdDatos)

        ' Caps the grid at the screen height in unzoomed units: 1080 / 1.5 zoom = 720.
        Me.grdDatos.MaxHeight = SystemParameters.VirtualScreenHeight / Me.WindowZoom

        If Me.CurrentItemBackgroundBrush IsNot Nothing Then
            Me.grdDatos.CurrentItemBackgroundBrush = Me.CurrentItemBackgroundBrush
        End If
        If Me.CurrentItemForegroundBrush IsNot Nothing Then
            Me.grdDatos.CurrentItemForegroundBrush = Me.CurrentItemForegroundBrush
        End If
    End Sub

    ''' <summary>
    ''' True only after MakeWindowVisible. Every close path resets it before calling Close, so the
    ''' deactivation caused by closing does not call Cancelar again.
    ''' </summary>
    Private lCloseOnDeactivated As Boolean

    ''' <summary>
    ''' Once the popup is visible, switching to another window cancels it.
    ''' </summary>
    Protected Overrides Sub OnDeactivated(e As EventArgs)
        MyBase.OnDeactivated(e)
        If lCloseOnDeactivated Then Me.Cancelar()
    End Sub

    ''' <summary>
    ''' Parent window of the SetPosition anchor, kept so OnClosed can restore its CanBeShownInactive
    ''' setting.
    ''' </summary>
    Private oWndBase As VWindowBase
    Private lParentWindowCanBeShownInactive As Boolean

    ''' <summary>
    ''' Restores the parent's setting saved by SetPosition, then releases the Wait in the Run
    ''' methods.
    ''' </summary>
    Protected Overrides Sub OnClosed(e As EventArgs)
        If oWndBase IsNot Nothing Then
            oWndBase.Advanced.CanBeShownInactive = Me.lParentWindowCanBeShownInactive
            oWndBase = Nothing
        End If
        MyBase.OnClosed(e)
        Me.EndWait()
    End Sub

    ''' <summary>
    ''' Replaces the base behaviour: forcing a new measure makes DesiredSizeChanged fire and size
    ''' the grid, and from then on deactivation cancels.
    ''' </summary>
    Protected Overrides Sub MakeWindowVisible()
        Me.grdDatos.InvalidateMeasure()
        lCloseOnDeactivated = True
    End Sub

    ''' <summary>
    ''' Modifiers must match exactly: Escape alone cancels and Ctrl+Enter accepts, while
    ''' Ctrl+Shift+Enter falls through to the base handler. Every key press also refreshes the
    ''' stored pointer position.
    ''' </summary>
    Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
        GetMousePosition(xCurrentMousePos)
        If e.Key = Key.Escape And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
            Me.Cancelar()
            e.Handled = True
        ElseIf e.Key = Key.Enter And e.KeyboardDevice.Modifiers = ModifierKeys.Control Then
            Me.Aceptar()
            e.Handled = True
        Else
            MyBase.OnPreviewKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' The position is relative to this window, so on a window 300 wide a left click at X = -5 or X
    ''' = 300 counts as outside and cancels. Non-left buttons are swallowed without closing.
    ''' </summary>
    Protected Overrides Sub OnPreviewMouseDown(e As MouseButtonEventArgs)
        Dim ptMouse = Mouse.GetPosition(Me)

        If e.ChangedButton <> MouseButton.Left Then
            ' Si pulsan boton derecho p.e., no hacemos nada ni cerramos la ventana, solo eliminamos el foco (menu)
            e.Handled = True
        ElseIf ptMouse.X < 0 Or ptMouse.Y < 0 Or ptMouse.X >= Me.ActualWidth Or ptMouse.Y >= Me.ActualHeight Then
            Me.Cancelar()
            'Debo hacer esto para que le pase el click a la ventana de abajo
            e.Handled = True
        Else
            MyBase.OnPreviewMouseDown(e)
        End If

    End Sub

    Protected Overrides Sub OnPreviewMouseUp(e As MouseButtonEventArgs)
        MyBase.OnPreviewMouseUp(e)
        Dim ptMouse = Mouse.GetPosition(Me)

        ' If the button is released outside the window, capture is taken again so the next outside
        ' click still reaches OnPreviewMouseDown.
        If ptMouse.X < 0 Or ptMouse.Y < 0 Or ptMouse.X >= Me.ActualWidth Or ptMouse.Y >= Me.ActualHeight Then
            Me.CaptureMouse(True)
        End If
    End Sub

    ''' <summary>
    ''' Shared by all instances; updated on key presses, mouse moves and each
    ''' CheckMousePositionUnchanged call.
    ''' </summary>
    Private Shared xCurrentMousePos As Point
    Protected Overrides Sub OnPreviewMouseMove(e As MouseEventArgs)
        GetMousePosition(xCurrentMousePos)
        MyBase.OnPreviewMouseMove(e)
    End Sub

    Private Sub CaptureMouse(lCapture As Boolean)
        Mouse.Capture(If(lCapture, Me, Nothing), CaptureMode.SubTree)
    End Sub

    ''' <summary>
    ''' Compares the last recorded point with the current one and stores the current one, so each
    ''' call measures movement since the previous update.
    ''' </summary>
    Private Shared Function CheckMousePositionUnchanged() As Boolean
        Dim xPrevMousePos As Point = xCurrentMousePos
        GetMousePosition(xCurrentMousePos)
        Return xPrevMousePos = xCurrentMousePos
    End Function

    ''' <summary>
    ''' Space toggles the current row's box. In DataTable mode the change reaches the table through
    ''' the chkDato binding; in list mode the selection list is updated here.
    ''' </summary>
    Private Sub grdDatos_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        Dim mdf As ModifierKeys = Keyboard.Modifiers

        If e.Key = Key.Space AndAlso mdf = ModifierKeys.None Then
            Dim itmCurr As VCdataGridRowItem = Me.grdDatos.CurrentItemContainer
            Dim chk As VCchk = itmCurr.FindColumn(Of VCchk)("chkDato")
            Dim lSeleccionar = Not chk.ValorAsBoolean
            chk.Valor = lSeleccionar
            '[GLPI 0015980] 
            'Por ahora código duplicado por SonarQube
            If dtDatosGrid Is Nothing Then
                Dim iID As Integer = itmCurr.GetData(Of Integer)(Me.cColumnIDs)
                If lSeleccionar Then
                    Me.lstIDsSeleccionados.Add(iID)
                Else
                    Me.lstIDsSeleccionados.Remove(iID)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new state is the opposite of the clicked row's state. With Shift, every row in
    ''' e.GetRange() gets that state: clicking an unchecked row with rows 2 to 5 in range checks all
    ''' four.
    ''' </summary>
    Private Sub grdDatos_ClickItem(sender As Object, e As VCdataGridBase.ClickItemEventArgs)
        Dim chk As VCchk = e.GetColumn(Of VCchk)("chkDato")
        Dim lSeleccionar = Not chk.ValorAsBoolean

        Call Me.grdDatos.SetCurrentItem(e.Row)

        If (e.ModifierKeys And ModifierKeys.Shift) = ModifierKeys.Shift Then
            If Me.dtDatosGrid Is Nothing Then
                ' List mode updates the selection without duplicates, then refreshes only the
                ' realized rows; virtualized rows pick up their state in
                ' grdDatos_ItemTemplateApplied.
                For Each iRow As Integer In e.GetRange()
                    Dim iID As Integer = CType(Me.grdDatos.DataSource(Me.cColumnIDs, iRow), Integer)
                    If lSeleccionar Then
                        If Not Me.lstIDsSeleccionados.Contains(iID) Then Me.lstIDsSeleccionados.Add(iID)
                    Else
                        If Me.lstIDsSeleccionados.Contains(iID) Then Me.lstIDsSeleccionados.Remove(iID)
                    End If
                Next

                For Each oItem As VCdataGridRowItem In Me.grdDatos.GetListOfNonVirtualizedItems()
                    Dim iID As Integer = oItem.GetData(Of Integer)(Me.cColumnIDs)
                    Dim oChk As VCchk = oItem.FindColumn(Of VCchk)("chkDato")
                    oChk.Valor = Me.lstIDsSeleccionados.Contains(iID)
                Next
            Else
                '[GLPI 0015980] Modificación por Sonar en el bucle anterior
                For Each iRow As Integer In e.GetRange()
                    Console.WriteLine("Cambiar chkDato, row #{0}: antes = {1}", iRow, Me.grdDatos.DataSource("chkDato", iRow))
                    Me.grdDatos.DataSource("chkDato", iRow) = lSeleccionar
                    Console.WriteLine("Cambiar chkDato, row #{0}: después = {1}", iRow, Me.grdDatos.DataSource("chkDato", iRow))
                Next
            End If

        Else
            ' Plain click: only this row changes.
            chk.Valor = lSeleccionar
            If Me.dtDatosGrid Is Nothing Then
                Dim iID As Integer = e.GetData(Of Integer)(Me.cColumnIDs)
                If lSeleccionar Then
                    Me.lstIDsSeleccionados.Add(iID)
                Else
                    Me.lstIDsSeleccionados.Remove(iID)
                End If
            End If
        End If

        ' Marks the click as handled once this method has applied the check state itself.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' In DataTable mode it returns without setting Handled. In list mode check-all adds every ID
    ''' from lstAllIDs and check-none clears the selection; each then updates the realized rows.
    ''' </summary>
    Private Sub grdDatos_HeaderToggleClicking(sender As Object, e As VCdataGridBase.HeaderToggleClickEventArgs)
        If Me.dtDatosGrid IsNot Nothing Then
            Return
        End If

        If e.ClickedButton = VCdataGridHeader.ClickedButton.CheckAll Then
            For Each iID As Integer In Me.lstAllIDs
                If Not Me.lstIDsSeleccionados.Contains(iID) Then
                    Me.lstIDsSeleccionados.Add(iID)
                End If
            Next

            For Each oItem As VCdataGridRowItem In Me.grdDatos.GetListOfNonVirtualizedItems()
                Dim oChk As VCchk = oItem.FindColumn(Of VCchk)("chkDato")
                oChk.Valor = True
            Next

            e.Handled = True
        ElseIf e.ClickedButton = VCdataGridHeader.ClickedButton.CheckNone Then
            Me.lstIDsSeleccionados.Clear()

            For Each oItem As VCdataGridRowItem In Me.grdDatos.GetListOfNonVirtualizedItems()
                Dim oChk As VCchk = oItem.FindColumn(Of VCchk)("chkDato")
                oChk.Valor = False
            Next

            e.Handled = True
        Else
            Debugger.Break()
        End If
    End Sub

    ''' <summary>
    ''' Rows are realized lazily as the user scrolls, so each new row container gets its checkbox
    ''' state from the list-mode selection here.
    ''' </summary>
    Private Sub grdDatos_ItemTemplateApplied(sender As Object, e As VCdataGridBase.ItemTemplateAppliedEventArgs)
        If Me.dtDatosGrid IsNot Nothing Then
            Return
        End If

        Dim iID As Integer = e.GetData(Of Integer)(Me.cColumnIDs)
        Dim oChk As VCchk = e.GetColumn(Of VCchk)("chkDato")
        oChk.Valor = Me.lstIDsSeleccionados.Contains(iID)
    End Sub

    ''' <summary>
    ''' Set when the grid was widened, so the repeat width check that follows returns without
    ''' widening again.
    ''' </summary>
    Private lAnchoReajustado As Boolean
    Private lHayFillColumn As Boolean

    ''' <summary>
    ''' The handler unhooks itself and is re-hooked only when it widens the grid. A VCget anchor
    ''' counts as text width plus combo width minus the four border thicknesses: 180 + 20 - 4 = 196.
    ''' Another element counts as its ActualWidth, and no anchor gives 0.
    ''' </summary>
    Private Sub grdDatos_DesiredSizeChanged(
            sender As Object,
            e As VCdataGridBase.DesiredSizeChangedEventArgs)
        RemoveHandler Me.grdDatos.DesiredSizeChanged, AddressOf Me.grdDatos_DesiredSizeChanged

        If Me.lAnchoReajustado Then
            Me.lAnchoReajustado = False
            Return
        End If
        Dim oRelTo As VCget = TryCast(Me.StartupPosRelativeTo, VCget)
        Dim nWidthCombo = If(oRelTo IsNot Nothing,
                             oRelTo.PARTS.Text.ActualWidth + oRelTo.PARTS.Combo.ActualWidth - (Me.ExtBorder.BorderThickness.Left + Me.ExtBorder.BorderThickness.Right + Me.IntBorder.BorderThickness.Left + Me.IntBorder.BorderThickness.Right),
                             If(StartupPosRelativeTo Is Nothing,
                                0,
                                StartupPosRelativeTo.ActualWidth))
        Dim nWidthContent = Max(e.DesiredSize.Width, Me.grdDatos.MinWidth)

        ' Widening happens only when a fill column exists to absorb the extra space and the anchor
        ' is wider than the content.
        If nWidthCombo > 0 And nWidthCombo > nWidthContent And lHayFillColumn Then
            AddHandler Me.grdDatos.DesiredSizeChanged, AddressOf Me.grdDatos_DesiredSizeChanged

            nWidthContent = nWidthCombo

            e.RepeatWidthChecks = True
            Me.lAnchoReajustado = True
        End If

        Me.grdDatos.Width = nWidthContent
        Dim nHeightContent = Max(e.DesiredSize.Height, Me.grdDatos.MinHeight)
        ' Height is the larger of the desired and minimum heights, capped at the screen height.
        Me.grdDatos.Height = Min(nHeightContent, SystemParameters.VirtualScreenHeight)
    End Sub

    ''' <summary>
    ''' Capture is released during DragMove and taken again afterwards; any error is shown through
    ''' VC_Error.
    ''' </summary>
    Private Sub CaptionBorder_MouseDown(sender As Object, e As MouseButtonEventArgs)
        Try
            Me.CaptureMouse(False)
            Me.DragMove()
            Me.CaptureMouse(True)
        Catch ex As Exception
            If VC_Error.Show(ex) Then Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' lAltCombo True places the popup below the anchor, right-aligned; False places it
    ''' left-aligned. While the popup is open the parent's CanBeShownInactive is forced False, and
    ''' the old value is kept for OnClosed.
    ''' </summary>
    Public Shadows Sub SetPosition(oRelativeTo As VCget, lAltCombo As Boolean)
        Me.StartupPosMode = If(lAltCombo, PopupList.ePositions.RelativeTo_SelfBelowRightAligned_Exact, PopupList.ePositions.RelativeTo_SelfBelowLeftAligned_Exact)
        Me.StartupPosRelativeTo = oRelativeTo
        '[GLPI 0017328] PopupList semantics for combo box
        oWndBase = oRelativeTo.ParentWindow
        If oWndBase IsNot Nothing Then
            Me.lParentWindowCanBeShownInactive = oWndBase.Advanced.CanBeShownInactive
            oWndBase.Advanced.CanBeShownInactive = False
        End If
    End Sub

    Public Shadows Property CurrentItemBackgroundBrush As Media.Brush
        Get
            Return CType(Me.GetValue(CurrentItemBackgroundBrushProperty), Media.Brush)
        End Get
        Set(value As Media.Brush)
            Me.SetValue(CurrentItemBackgroundBrushProperty, value)
        End Set
    End Property

    Public Shadows Property CurrentItemForegroundBrush As Media.Brush
        Get
            Return CType(Me.GetValue(CurrentItemForegroundBrushProperty), Media.Brush)
        End Get
        Set(value As Media.Brush)
            Me.SetValue(CurrentItemForegroundBrushProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Always adds the 40-wide checkbox column keyed "chkDato" first, bound to the table column
    ''' only in DataTable mode. It then adds one header per AddColumn entry; the key swaps dots for
    ''' underscores ("Cliente.Nombre" becomes "Cliente_Nombre") while the binding keeps the dotted
    ''' path.
    ''' </summary>
    Private Sub ConfigureGrid()
        Dim oHeaderChk As New VCdataGridHeader()
        With oHeaderChk
            .ColumnKey = "chkDato"
            If Me.dtDatosGrid IsNot Nothing Then
                .Binding = "chkDato"
            End If
            .HeaderStyle = VCdataGridHeader.HeaderStyles.CheckAll_CheckNone
            .Width = 40
            .ControlType = VCdataGridHeader.ControlTypes.CheckBox
            .IsClickable = True
            Me.grdDatos.Columns.Add(oHeaderChk)
        End With
        For Each oRow As ColumnasGridRow In Me.oDtColumnas
            With oRow
                Dim oHeader As New VCdataGridHeader()
                oHeader.ColumnKey = .Nombre.Replace("."c, "_"c)
                oHeader.Binding = .Nombre
                oHeader.Header = .Cabecera
                oHeader.Mascara = .Mascara
                oHeader.Width = .Ancho
                If oHeader.ControlType <> VCdataGridHeader.ControlTypes.Image Then
                    oHeader.HeaderStyle = VCdataGridHeader.HeaderStyles.SortButton
                End If
                Me.grdDatos.Columns.Add(oHeader)
                ' If several columns are marked, the last one becomes the fill column;
                ' lHayFillColumn enables widening in grdDatos_DesiredSizeChanged.
                If .FillColumn Then
                    Me.grdDatos.FillColumn = .Nombre
                    lHayFillColumn = True
                End If
            End With
        Next
    End Sub

    Private Sub btnOKCancel_Aceptar(sender As Object, e As RoutedEventArgs) Handles btnOKCancel.Aceptar
        Call Me.Aceptar()
    End Sub

    ''' <summary>
    ''' DataTable mode collects the IDs of rows whose chkDato is 1: rows with IDs 4, 5 and 6 marked
    ''' 1, 0 and 1 give [4, 6]. If the ID column is missing, it closes without setting lAceptar.
    ''' List mode copies the selection in the order it was built.
    ''' </summary>
    Private Sub Aceptar()
        If Me.dtDatosGrid IsNot Nothing Then
            If Not Me.dtDatosGrid.Columns.Contains(Me.cColumnIDs) Then
                ' Deberíamos darle una columna al IDs?
                Debugger.Break()
                Me.lCloseOnDeactivated = False
                Me.Close()
                Return
            End If
            With Me.dtDatosGrid
                For nRow As Integer = 0 To Me.dtDatosGrid.Rows.Count - 1
                    If Me.dtDatosGrid.FieldInt("chkDato", nRow) = 1 Then
                        Me.aIDsRet.Add(Me.dtDatosGrid.FieldInt(Me.cColumnIDs, nRow))
                    End If
                Next
            End With
        Else
            For Each iID As Integer In Me.lstIDsSeleccionados
                Me.aIDsRet.Add(iID)
            Next
        End If
        ' OnAceptar receives aIDsRet and the grid's data source.
        If Me.OnAceptar IsNot Nothing Then
            ' Runs before Close, while the grid and its data source are still in place.
            Me.OnAceptar.Invoke(Me.aIDsRet, Me.grdDatos.DataSource)
        End If
        Me.lAceptar = True
        Me.lCloseOnDeactivated = False
        Me.Close()
    End Sub

    Private Sub btnOKCancel_Cancelar(sender As Object, e As RoutedEventArgs) Handles btnOKCancel.Cancelar
        Call Me.Cancelar()
    End Sub

    ''' <summary>
    ''' The Run methods then return False.
    ''' </summary>
    Private Sub Cancelar()
        Me.lAceptar = False
        Me.lCloseOnDeactivated = False
        Me.Close()
    End Sub
End Class
