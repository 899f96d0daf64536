' Stand-in for EvnevioCtls' VCdataGrid: the maker's data grid, rows of a data source shown through the controls its columns make.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media

Namespace EvnevioCtls
    Partial Public Class VCdataGridBase
        Inherits ItemsControl

        Public Enum eEditModes
            None
            Ver
            ViewOnly
            Locked
            NoEdit
            Ficha
            Insert
            SingleClick
            DoubleClick
            Both
            EnterKeyTab
        End Enum

        ''' <summary>When a click in a cell commits its value.</summary>
        Public Enum eMouseCommit
            OnCommit
            OnClick
        End Enum

        <Flags>
        Public Enum eFlagsZonas
            Ninguna = 0
            ''' <summary>The grid's own zone: clicking a row picks it.</summary>
            Grid = 1
        End Enum

        ''' <summary>Parts of the grid that code reaches.</summary>
        Public Class GridParts
            ''' <summary>A control that takes the focus away from the cells (so a cell being edited commits).</summary>
            Public ReadOnly Property FocusThief As New Control With {.Focusable = True, .IsTabStop = False, .Width = 0, .Height = 0}
        End Class

        Public Shared ReadOnly EditModeProperty As DependencyProperty = DependencyProperty.Register("EditMode", GetType(eEditModes), GetType(VCdataGridBase),
            New FrameworkPropertyMetadata(eEditModes.None))
        Public Shared ReadOnly CurrentItemBackgroundBrushProperty As DependencyProperty = DependencyProperty.Register("CurrentItemBackgroundBrush", GetType(Brush), GetType(VCdataGridBase),
            New FrameworkPropertyMetadata(SystemColors.HighlightBrush, FrameworkPropertyMetadataOptions.Inherits))
        Public Shared ReadOnly CurrentItemForegroundBrushProperty As DependencyProperty = DependencyProperty.Register("CurrentItemForegroundBrush", GetType(Brush), GetType(VCdataGridBase),
            New FrameworkPropertyMetadata(SystemColors.HighlightTextBrush, FrameworkPropertyMetadataOptions.Inherits))

        Public Event ClickCelda As ClickCeldaEventHandler
        Public Event ClickItem As ClickItemEventHandler
        Public Event CurrentRowChanged As CurrentRowChangedEventHandler
        Public Event EditionActions As EditionActionsEventHandler
        Public Event ItemTemplateApplied As ItemTemplateAppliedEventHandler
        Public Event ValidarItem As ValidarItemEventHandler
        Public Event CellContextMenuActions As CellContextMenuActionsEventHandler
        Public Event DesiredSizeChanged As DesiredSizeChangedEventHandler
        Public Event HeaderToggleClicking As HeaderToggleClickEventHandler
        Public Event CalcularCelda As CalcularCeldaEventHandler
        Public Event ValidarCelda As ValidarCeldaEventHandler

        Private nCurrentRow As Integer = -1
        Private oTamañoAnterior As Size

        Public Sub New()
            Columns = New VCdataGridColumns(Me)
            AddHandler Columns.CollectionChanged, Sub() Items.Refresh()
        End Sub

        Public ReadOnly Property Columns As VCdataGridColumns
        Public ReadOnly Property PARTS As New GridParts
        ''' <summary>The data shown (set by SetDataSource); Nothing before.</summary>
        Public ReadOnly Property DataSource As Data.DataSourceBase
        Public Property Zonas As eFlagsZonas = eFlagsZonas.Grid
        Public Property MouseCommit As eMouseCommit = eMouseCommit.OnCommit
        Public Property HorizontalScrollBarVisibility As ScrollBarVisibility = ScrollBarVisibility.Auto
        ''' <summary>The column that takes the width left over.</summary>
        Public Property FillColumn As String
        ''' <summary>The field that says whether a row is enabled.</summary>
        Public Property IsItemEnabledColumnKey As String
        Public Property CellStyle As Style
        Public Property BackgroundSelector As ItemBackgroundSelectionEventHandler
        ''' <summary>Asked before a mouse move changes the current row: True while the mouse has not really moved.</summary>
        Public Property CheckMousePositionUnchanged As Func(Of Boolean)
        <TypeConverter(GetType(BooleanTFConverter))> Public Property AllowMovingColumns As Boolean = True
        <TypeConverter(GetType(BooleanTFConverter))> Public Property AllowColumnReordering As Boolean = True
        ''' <summary>Rows are shown but not edited.</summary>
        <TypeConverter(GetType(BooleanTFConverter))> Public Property ModoLectura As Boolean
        ''' <summary>Read-only cells are shown as such.</summary>
        <TypeConverter(GetType(BooleanTFConverter))> Public Property VisualizarSoloLectura As Boolean

        Public Property EditMode As eEditModes
            Get
                Return CType(GetValue(EditModeProperty), eEditModes)
            End Get
            Set(value As eEditModes)
                SetValue(EditModeProperty, value)
            End Set
        End Property

        Public Property CurrentItemBackgroundBrush As Brush
            Get
                Return CType(GetValue(CurrentItemBackgroundBrushProperty), Brush)
            End Get
            Set(value As Brush)
                SetValue(CurrentItemBackgroundBrushProperty, value)
            End Set
        End Property

        Public Property CurrentItemForegroundBrush As Brush
            Get
                Return CType(GetValue(CurrentItemForegroundBrushProperty), Brush)
            End Get
            Set(value As Brush)
                SetValue(CurrentItemForegroundBrushProperty, value)
            End Set
        End Property

        ''' <summary>
        ''' Shows the rows of oDatos (a list of rows, a view of them or a DataTable); the first row becomes current. A grid
        ''' declared without columns takes one per field, named by it (a check box for a Boolean field, else a label).
        ''' </summary>
        Public Sub SetDataSource(oDatos As Object)
            _DataSource = Data.DataSourceBase.Crear(oDatos)
            If Columns.Count = 0 AndAlso _DataSource IsNot Nothing Then
                For Each oCampo In _DataSource.Columns
                    Columns.Add(New VCdataGridHeader With {.Binding = oCampo.Name, .Header = oCampo.Name,
                                .ControlType = If(oCampo.Type Is GetType(Boolean), VCdataGridHeader.ControlTypes.CheckBox, VCdataGridHeader.ControlTypes.Automatico)})
                Next
            End If
            ItemsSource = If(_DataSource Is Nothing, Nothing, If(_DataSource.NativeData_DataTable IsNot Nothing, CType(_DataSource.NativeData_DataTable.DefaultView, IEnumerable), _DataSource.NativeData_List))
            nCurrentRow = -1
            If _DataSource IsNot Nothing AndAlso _DataSource.Count > 0 Then SetCurrentItem(0)
        End Sub

        ''' <summary>The current row (-1 when none).</summary>
        Public ReadOnly Property CurrentRow As Integer
            Get
                Return nCurrentRow
            End Get
        End Property

        ''' <summary>
        ''' Makes nRow the current row (and focuses the cell of cColumnKey when shown); raises CurrentRowChanged when it
        ''' changes. The row left is validated first (ValidarItem): a handler that cancels keeps it current.
        ''' </summary>
        Public Sub SetCurrentItem(nRow As Integer, Optional cColumnKey As String = Nothing)
            If DataSource Is Nothing OrElse nRow >= DataSource.Count Then nRow = -1
            Dim lCambia = nRow <> nCurrentRow
            If lCambia AndAlso DataSource IsNot Nothing AndAlso nCurrentRow >= 0 AndAlso nCurrentRow < DataSource.Count AndAlso Not ValidarFila(nCurrentRow) Then Return
            nCurrentRow = nRow
            If cColumnKey IsNot Nothing Then CurrentItemContainer?.FindColumn(Of UIElement)(cColumnKey)?.Focus()
            If lCambia Then RaiseEvent CurrentRowChanged(Me, New CurrentRowChangedEventArgs(Me, nRow))
        End Sub

        ''' <summary>Deletes the row: EditionActions (OnDeleteRow) may cancel it or do it itself (Handled); else it leaves the data.</summary>
        Public Sub DeleteRow(nRow As Integer)
            If DataSource Is Nothing OrElse nRow < 0 OrElse nRow >= DataSource.Count Then Return
            Dim oArgs As New EditionActionsEventArgs(Me, nRow, eEditionActions.OnDeleteRow)
            RaiseEvent EditionActions(Me, oArgs)
            If oArgs.Cancel OrElse oArgs.Handled Then Return
            If DataSource.NativeData_DataTable IsNot Nothing Then
                DataSource.NativeData_DataTable.Rows.RemoveAt(nRow)
            Else
                DataSource.NativeData_List.RemoveAt(nRow)
            End If
            Items.Refresh()
            If nCurrentRow >= DataSource.Count Then SetCurrentItem(DataSource.Count - 1)
        End Sub

        ''' <summary>Takes zones away from the grid.</summary>
        Public Sub Zonas_Clear(nZonas As eFlagsZonas)
            Zonas = Zonas And Not nZonas
        End Sub

        ''' <summary>The row item that shows nRow, when it is shown; else Nothing.</summary>
        Public Function RowItem(nRow As Integer) As VCdataGridRowItem
            If nRow < 0 Then Return Nothing
            Return TryCast(ItemContainerGenerator.ContainerFromIndex(nRow), VCdataGridRowItem)
        End Function

        Public ReadOnly Property CurrentItemContainer As VCdataGridRowItem
            Get
                Return RowItem(nCurrentRow)
            End Get
        End Property

        ''' <summary>The row items made so far (rows scrolled out of sight may have none).</summary>
        Public Function GetListOfNonVirtualizedItems() As List(Of VCdataGridRowItem)
            Dim lst As New List(Of VCdataGridRowItem)
            For i = 0 To Items.Count - 1
                Dim oItem = RowItem(i)
                If oItem IsNot Nothing Then lst.Add(oItem)
            Next
            Return lst
        End Function

        Protected Overrides Function IsItemItsOwnContainerOverride(item As Object) As Boolean
            Return TypeOf item Is VCdataGridRowItem
        End Function

        Protected Overrides Function GetContainerForItemOverride() As DependencyObject
            Return New VCdataGridRowItem
        End Function

        ''' <summary>Fills the row item with one control per column, then raises ItemTemplateApplied.</summary>
        Protected Overrides Sub PrepareContainerForItemOverride(element As DependencyObject, item As Object)
            MyBase.PrepareContainerForItemOverride(element, item)
            Dim oItem = DirectCast(element, VCdataGridRowItem)
            Dim nRow = ItemContainerGenerator.IndexFromContainer(oItem)
            oItem.Construir(Me, item)
            For Each oColumna In Columns.Where(Function(c) c.IsCalculated)
                Dim oArgs As New CalcularCeldaEventArgs(Me, nRow, oColumna.BindingKey)
                RaiseEvent CalcularCelda(Me, oArgs)
                oItem.PonerValorCalculado(oColumna.ColumnKey, oArgs.Result)
            Next
            If BackgroundSelector IsNot Nothing Then
                Dim oFondo = BackgroundSelector(Me, nRow, item)
                If oFondo IsNot Nothing Then oItem.Background = oFondo
            End If
            RaiseEvent ItemTemplateApplied(Me, New ItemTemplateAppliedEventArgs(Me, nRow))
        End Sub

        ''' <summary>A click in a row: the row becomes current and ClickItem is raised; a click on a cell's button also raises ClickCelda.</summary>
        Friend Sub OnClickEnFila(oItem As VCdataGridRowItem, cColumnKey As String, oParametrosGet As VCget.ClickEventArgs)
            Dim nRow = ItemContainerGenerator.IndexFromContainer(oItem)
            Dim nAnterior = nCurrentRow
            If (Zonas And eFlagsZonas.Grid) <> 0 Then SetCurrentItem(nRow)
            RaiseEvent ClickItem(Me, New ClickItemEventArgs(Me, nRow, nAnterior, Keyboard.Modifiers))
            If cColumnKey IsNot Nothing Then RaiseEvent ClickCelda(Me, New ClickCeldaEventArgs(Me, nRow, cColumnKey, oParametrosGet))
        End Sub

        ''' <summary>A cell's field is validated: ValidarCelda may cancel it.</summary>
        Friend Sub OnValidarCelda(oItem As VCdataGridRowItem, cColumnKey As String, e As ValidarEventArgs)
            RaiseEvent ValidarCelda(Me, New ValidarCeldaEventArgs(Me, ItemContainerGenerator.IndexFromContainer(oItem), cColumnKey, e))
        End Sub

        ''' <summary>Asks ValidarItem whether the row's values stand; False when a handler cancels.</summary>
        Private Function ValidarFila(nRow As Integer) As Boolean
            Dim oArgs As New ValidarItemEventArgs(Me, nRow)
            RaiseEvent ValidarItem(Me, oArgs)
            Return Not oArgs.Cancel
        End Function

        ''' <summary>A click on a header's CheckAll/CheckNone button; unless a handler did it (Handled), the column's check boxes follow.</summary>
        Friend Sub OnHeaderToggle(oColumna As VCdataGridHeader, nBoton As VCdataGridHeader.ClickedButton)
            Dim oArgs As New HeaderToggleClickEventArgs(oColumna, nBoton)
            RaiseEvent HeaderToggleClicking(Me, oArgs)
            If oArgs.Handled OrElse DataSource Is Nothing Then Return
            For nRow = 0 To DataSource.Count - 1
                DataSource(oColumna.BindingKey, nRow) = (nBoton = VCdataGridHeader.ClickedButton.CheckAll)
            Next
            Items.Refresh()
        End Sub

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            Dim oTamaño = MyBase.MeasureOverride(constraint)
            If oTamaño <> oTamañoAnterior Then
                oTamañoAnterior = oTamaño
                RaiseEvent DesiredSizeChanged(Me, New DesiredSizeChangedEventArgs(oTamaño))
            End If
            Return oTamaño
        End Function
    End Class

    Public Class VCdataGrid
        Inherits VCdataGridBase
    End Class
End Namespace

Namespace EvnevioCtls.Internal
    ''' <summary>The base of a grid's row item.</summary>
    Public Class VCRowItemBase
        Inherits StackPanel

        ''' <summary>The row shows a template of its own, not the controls of the grid's columns.</summary>
        Public Property IsCustomTemplate As Boolean
    End Class
End Namespace

Namespace EvnevioCtls
    ''' <summary>One row of a VCdataGrid: the controls its columns make, bound to the row's data.</summary>
    Public Class VCdataGridRowItem
        Inherits Internal.VCRowItemBase

        Private oGrid As VCdataGridBase
        Private ReadOnly dicColumnas As New Dictionary(Of String, FrameworkElement)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            Orientation = Orientation.Horizontal
            MyBase.AddHandler(ButtonBase.ClickEvent, New RoutedEventHandler(AddressOf Control_Click))
            MyBase.AddHandler(VCget.ClickEvent, New VCget.ClickEventHandler(AddressOf Get_Click))
        End Sub

        Friend Sub Construir(oGridPadre As VCdataGridBase, oDatos As Object)
            oGrid = oGridPadre
            DataContext = oDatos
            Children.Clear()
            dicColumnas.Clear()
            For Each oColumna In oGrid.Columns
                Dim oControl = oColumna.CrearControlCelda()
                oControl.Visibility = oColumna.Visibility
                If oColumna.ColumnKey <> "" Then dicColumnas(oColumna.ColumnKey) = oControl
                If TypeOf oControl Is VCtxtCore Then
                    Dim cKey = oColumna.ColumnKey
                    DirectCast(oControl, VCtxtCore).ColumnKey = cKey
                    Validacion.AddValidarHandler(DirectCast(oControl, VCtxtCore), Sub(s, e) oGrid.OnValidarCelda(Me, cKey, e))
                End If
                Children.Add(oControl)
            Next
        End Sub

        Friend Sub PonerValorCalculado(cColumnKey As String, xValor As Object)
            Dim oControl = FindColumn(Of FrameworkElement)(cColumnKey)
            If TypeOf oControl Is Image Then
                DirectCast(oControl, Image).Source = TryCast(xValor, ImageSource)
            ElseIf TypeOf oControl Is TextBlock Then
                DirectCast(oControl, TextBlock).Text = If(xValor, "").ToString
            ElseIf TypeOf oControl Is ContentControl Then
                DirectCast(oControl, ContentControl).Content = xValor
            End If
        End Sub

        ''' <summary>The control of the column in this row, when it is a T; else Nothing.</summary>
        Public Function FindColumn(Of T As Class)(cColumnKey As String) As T
            Dim oControl As FrameworkElement = Nothing
            If cColumnKey IsNot Nothing Then dicColumnas.TryGetValue(cColumnKey, oControl)
            Return TryCast(oControl, T)
        End Function

        ''' <summary>The value of a field of the row's data.</summary>
        Public Function GetData(Of T)(cCampo As String) As T
            Return CType(Data.DataSourceBase.LeerCampo(DataContext, cCampo), T)
        End Function

        Private Function ColumnaDe(oFuente As Object) As String
            For Each kvp In dicColumnas
                If kvp.Value Is oFuente Then Return kvp.Key
            Next
            Return Nothing
        End Function

        Private Sub Control_Click(sender As Object, e As RoutedEventArgs)
            oGrid?.OnClickEnFila(Me, ColumnaDe(e.OriginalSource), Nothing)
        End Sub

        Private Sub Get_Click(sender As Object, e As VCget.ClickEventArgs)
            oGrid?.OnClickEnFila(Me, ColumnaDe(e.VCgetClicked), e)
        End Sub

        Protected Overrides Sub OnMouseLeftButtonUp(e As MouseButtonEventArgs)
            MyBase.OnMouseLeftButtonUp(e)
            If Not e.Handled Then oGrid?.OnClickEnFila(Me, Nothing, Nothing)
        End Sub
    End Class

    ''' <summary>Reads "T"/"F" (and True/False) as a Boolean, as the maker's XAML writes its switches.</summary>
    Public Class BooleanTFConverter
        Inherits BooleanConverter

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
            If TypeOf value Is String Then
                Select Case DirectCast(value, String).Trim.ToUpperInvariant
                    Case "T", "S" : Return True
                    Case "F", "N" : Return False
                End Select
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class
End Namespace
