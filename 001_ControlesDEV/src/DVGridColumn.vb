' Extends a DevExpress WPF grid column with Spanish-named properties that map onto the base
' column's own settings, and builds each cell's DataTemplate from the selected control kind. Every
' constructor merges one shared resource dictionary, applies the header style from it, runs Init
' for the defaults, and then sets key, binding path and header. The Binding setter routes a path
' either to FieldName or to a WPF Binding, and keeps ColumnKey in step until a custom key exists.
' UpdateTemplate reads the properties as they are when it is called. It regenerates the filter-row
' template when flagged, builds the cell element with FrameworkElementFactory, and attaches the
' triggers collected through AddTrigger.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports EvnevioDatos

Public Class DVGridColumn
    Inherits GridColumn

    ''' <summary>
    ''' Captured in Init from the CellStyle present at construction. Estilo falls back to it when
    ''' given Nothing, and stores Nothing when handed this same style.
    ''' </summary>
    Private EstiloPorDefecto As Style

#Region "Conversores para visualizar el foro "
    ''' <summary>
    ''' Each converter is created once per column and reused in every template UpdateTemplate
    ''' builds. Toggle and check cells use the integer-to-boolean converter; text cells use the
    ''' colour and zero-visibility converters.
    ''' </summary>
    Private oIntToBoolean As New Converters.Int32ToNullBooleanConverter
    Private oPositiveNegativeValuesColor As New Converters.PositiveNegativeValuesColorConverter
    Private oNoShowZeroValues As New Converters.ZeroValuesToVisibilityConverter

#End Region
    ''' <summary>
    ''' The merge must come first, because the header style on the next line is looked up in
    ''' MyBase.Resources.
    ''' </summary>
    Public Sub New()
        MyBase.Resources.MergedDictionaries.Add(oRecursos)
        ColumnHeaderContentStyle = MyBase.Resources("DVGridColumnHeaderBaseStyle")
        Init()
        Width = 50
    End Sub

    ''' <summary>
    ''' cNombre becomes both key and path. Example: New DVGridColumn("Cliente.Nombre") sets
    ''' ColumnKey first, marking it custom, so base Name becomes "Cliente__Nombre". Binding leaves
    ''' that key alone, and with no header the caption is read back from ColumnKey as
    ''' "Cliente__Nombre".
    ''' </summary>
    Public Sub New(cNombre As String, Optional oCabecera As String = "", Optional nWidth As Double = 50)
        MyBase.Resources.MergedDictionaries.Add(oRecursos)
        ColumnHeaderContentStyle = MyBase.Resources("DVGridColumnHeaderBaseStyle")
        Init()
        ColumnKey = cNombre
        Binding = cNombre
        If RutTexto.IsNullOrEmpty(oCabecera) Then
            Cabecera = ColumnKey
        Else
            Cabecera = oCabecera
        End If
        Width = nWidth
    End Sub

    ''' <summary>
    ''' Width is not assigned here, unlike the other constructors. ColumnKey is set before Binding,
    ''' so a non-empty alias counts as a custom key and the Binding assignment does not replace it.
    ''' </summary>
    Public Sub New(oCampo As ITyped)
        MyBase.Resources.MergedDictionaries.Add(oRecursos)
        ColumnHeaderContentStyle = MyBase.Resources("DVGridColumnHeaderBaseStyle")
        Init()
        ColumnKey = oCampo.GetAlias
        Binding = oCampo.GetBinding
        Header = oCampo.GetCampo
    End Sub
    ''' <summary>
    ''' Shared defaults for all constructors. Assigning Control raises the filter-template flag.
    ''' AnchoFijo False leaves resizing on, column filtering is off, the filter row is on with
    ''' Contains matching, and IndiceGrupo -1 starts the column ungrouped.
    ''' </summary>
    Private Sub Init()
        IndiceGrupo = -1
        AnchoFijo = False
        EstiloPorDefecto = Me.CellStyle
        AllowFocus = True
        Fija = eFija.No
        Control = TipoControl.Ninguno
        AllowFilterColumn = False
        AllowFilterRow = True
        FilterRowMode = DevExpress.Xpf.Grid.AutoFilterCondition.Contains
        RightClickButtonEnabled = False
        ' The nested selector declares no override, so the grid receives DataTemplateSelector's
        ' default SelectTemplate, which returns null.
        CellTemplateSelector = New CustomCellTemplateSelector
        IntervaloAgrupacion = DevExpress.XtraGrid.ColumnGroupInterval.Date
        ' Toggle and check cells use this as their fixed IsEnabled when BindingEnabled is empty,
        ' so those cells start disabled.
        ChkToggleEnabled = False
        MostrarDuranteDrag = True
        AllowConditionalFormattingMenu = New Nullable(Of Boolean)(True)
    End Sub

    Property MostrarDuranteDrag As Boolean
    ''' <summary>
    ''' Goes through MyBase because, inside this class, the plain name VisibleIndex refers to the
    ''' private auto-property declared below.
    ''' </summary>
    Public Property IndiceVisible As Integer
        Get
            Return MyBase.VisibleIndex
        End Get
        Set(value As Integer)
            MyBase.VisibleIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Inside this class these private members (VisibleIndex, Name, FieldName) take the place of
    ''' the grid's members of the same names. That is why the wrappers reach the grid's values
    ''' through MyBase.
    ''' </summary>
    Private Property VisibleIndex As Integer

    Public Property Cabecera As Object
        Get
            Return Header
        End Get
        Set(value As Object)
            Header = value
        End Set
    End Property

    Private Property Name As String

    Private Property FieldName As String
    ''' <summary>
    ''' True once ColumnKey has received a non-empty value. It decides whether the getter returns
    ''' base Name or Binding, and whether the Binding setter rewrites the key.
    ''' </summary>
    Private lColumnKeyPersonalizado As Boolean
    ''' <summary>
    ''' Example without a custom key: Binding "Cliente.Nombre" makes the getter return
    ''' "Cliente.Nombre" while base Name holds "Cliente__Nombre". The key is used as the element
    ''' name in UpdateTemplate and as the target of trigger setters.
    ''' </summary>
    Public Property ColumnKey As String
        Get
            'Campo de identificador del objeto
            If lColumnKeyPersonalizado Then
                Return MyBase.Name
            End If
            Return Binding
        End Get
        Set(value As String)
            ' An empty key falls back to the current Binding path and drops the custom flag.
            If String.IsNullOrEmpty(value) Then
                value = Binding
                lColumnKeyPersonalizado = False
            Else
                lColumnKeyPersonalizado = True
            End If

            ' Dots are replaced because WPF element names cannot contain them.
            MyBase.Name = value.Replace(".", "__")

        End Set
    End Property

    Public Property AnchoFijo As Boolean
        Get
            ' This returns AllowResizing inverted, so True prevents resizing.
            Return Not AllowResizing
        End Get
        Set(value As Boolean)
            AllowResizing = Not value
        End Set
    End Property

    ''' <summary>
    ''' Estilos de la cabecera
    ''' </summary>
    Public Overloads Property HeaderContentStyle As Style
        Get
            ' The Overloads wrapper maps onto ColumnHeaderContentStyle, the same property the
            ' constructors fill from the resource dictionary.
            Return ColumnHeaderContentStyle
        End Get
        Set(value As Style)
            ColumnHeaderContentStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing means generated cells keep their inherited foreground. Otherwise UpdateTemplate sets
    ''' this brush as a fixed value on the cell element.
    ''' </summary>
    Public Overloads Property Foreground As Brush = Nothing

    ''' <summary>
    ''' Orden del grid
    ''' </summary>
    Public Enum TipoOrden
        Ninguno
        Ascendente
        Descendente
    End Enum
    Private _orden As TipoOrden
    ''' <summary>
    ''' The getter returns the last value assigned here, not the grid's current SortOrder, so
    ''' sorting done in the grid is not reported back.
    ''' </summary>
    Public Property Orden As TipoOrden
        Get
            Return _orden
        End Get
        Set(value As TipoOrden)
            _orden = value
            Select Case value
                Case TipoOrden.Ninguno
                    SortOrder = DevExpress.Data.ColumnSortOrder.None
                Case TipoOrden.Ascendente
                    SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case TipoOrden.Descendente
                    SortOrder = DevExpress.Data.ColumnSortOrder.Descending

            End Select
        End Set
    End Property

    Public Property IndiceOrden As Integer
        Get
            ' Passes straight through to the base SortIndex, which sets this column's position
            ' when several columns are sorted.
            Return SortIndex
        End Get
        Set(value As Integer)
            SortIndex = value
        End Set
    End Property

    Public Overloads Property IntervaloAgrupacion As DevExpress.XtraGrid.ColumnGroupInterval
        Get
            Return GroupInterval
        End Get
        Set(value As DevExpress.XtraGrid.ColumnGroupInterval)
        End Set
    End Property

    Public Overloads Property IndiceGrupo As Integer
        Get
            ' -1, the value Init sets, means the column is not grouped.
            Return GroupIndex
        End Get
        Set(value As Integer)
            GroupIndex = value
        End Set
    End Property

    Public Overloads Property AllowFilterRow As Boolean
        Get
            ' AllowAutoFilter governs this column's cell in the grid's auto-filter row.
            Return AllowAutoFilter
        End Get
        Set(value As Boolean)
            AllowAutoFilter = value
        End Set
    End Property

    Public Property AllowFilterColumn As Boolean
        Get
            ' AllowColumnFiltering governs this column's filter in its header; Init sets it off.
            Return AllowColumnFiltering
        End Get
        Set(value As Boolean)
            AllowColumnFiltering = value
        End Set
    End Property

    ''' <summary>
    ''' Condición de filtro
    ''' </summary>
    Public Overloads Property FilterRowMode As DevExpress.Xpf.Grid.AutoFilterCondition
        Get
            Return AutoFilterCondition
        End Get
        Set(value As DevExpress.Xpf.Grid.AutoFilterCondition)
            AutoFilterCondition = value
        End Set
    End Property

    Public Enum eFija
        No
        Izquierda
        Dereccha
    End Enum
    Private _fija As eFija
    ''' <summary>
    ''' Uses the same pattern as Orden: the chosen value is stored in _fija and mapped to the base
    ''' Fixed side. The getter reports the stored value.
    ''' </summary>
    Public Overloads Property Fija As eFija

        Get
            Return _fija
        End Get
        Set(value As eFija)
            _fija = value
            Select Case _fija
                Case eFija.No
                    Fixed = FixedStyle.None
                Case eFija.Izquierda
                    Fixed = FixedStyle.Left
                Case eFija.Dereccha
                    Fixed = FixedStyle.Right
            End Select
        End Set
    End Property

    ''' <summary>
    ''' UpdateTemplate handles every member listed here. VCtxt, Texto, Busqueda and MemoEditor all
    ''' produce a read-only TextBlock, and VCchk and SiNo both produce a VCchk.
    ''' </summary>
    Public Enum TipoControl
        Ninguno
        VCbtn
        VCtxt
        VCget
        VCtoogle
        VCchk
        RichEdit
        Texto
        SiNo
        Busqueda
        MemoEditor
    End Enum
    ''' <summary>
    ''' Tipo de celda
    ''' </summary>
    Private _control As TipoControl = TipoControl.Ninguno
    ''' <summary>
    ''' Raises the flag so the next UpdateTemplate rebuilds the filter-row template for the new
    ''' kind.
    ''' </summary>
    Public Property Control As TipoControl
        Get
            Return _control
        End Get
        Set(value As TipoControl)
            lGenerarFilterTemplate = True
            _control = value
        End Set
    End Property


    Private _Binding As String

    ''' <summary>
    ''' Example: "Lineas[0].Precio" contains "[", so FieldName is cleared and a WPF Binding with
    ''' that path is used. "Precio" becomes FieldName, with no Binding.
    ''' </summary>
    Public Overloads Property Binding As String
        Get
            Return _Binding
        End Get
        Set(value As String)
            lGenerarFilterTemplate = True
            If value.Contains("[") Then
                MyBase.FieldName = ""
                MyBase.Binding = New System.Windows.Data.Binding(value)
            Else
                MyBase.FieldName = value
                MyBase.Binding = Nothing
            End If
            _Binding = value
            ' On a fresh column, the first non-empty path also sets the custom flag through the
            ' ColumnKey setter. A later Binding change therefore leaves the key at the first path.
            If lColumnKeyPersonalizado = False Then
                ColumnKey = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' BindingCode, BindingCaption, BindingEnabled and CampoID name data fields that UpdateTemplate
    ''' prefixes with "Data." and binds. An empty string means no binding.
    ''' </summary>
    Public Property BindingCode As String = ""

    Public Property BindingCaption As String = ""

    Public Property BindingEnabled As String = ""

    Public Property CampoID As String = ""

    ''' <summary>
    ''' Field under "RowData.Row." whose value sets text-cell foreground through the
    ''' positive/negative colour converter. When set, it replaces the fixed Foreground.
    ''' </summary>
    Public Property GreenRedValues As String = ""

    ''' <summary>
    ''' No mostrar valores cero
    ''' </summary>
    Public Property NoShowZeroValues As String = ""

    ''' <summary>
    ''' Used as the format in MaskInfoConverter, VCget and the VCbtn filter editor. UpdateTemplate
    ''' rewrites "D" as "DZ" and right-aligns text cells whose mask starts with "N".
    ''' </summary>
    Public Property Mascara As String = ""

    ''' <summary>
    ''' Passed only to VCget cells, together with EditMode.
    ''' </summary>
    Public Property Zonas As VCget.eFlagsZonas = 0

    ''' <summary>
    ''' Modo de edición
    ''' </summary>
    Public Property EditMode As EvnevioCtls.VCtxt.eEditMode = VCtxt.eEditMode.Usar_Grid

    ''' <summary>
    ''' Read only by the VCbtn branch, where its Source, Width and Height are bound once from this
    ''' column.
    ''' </summary>
    Public Property Imagen As VCimage = Nothing

    Public Enum ePosicionImagen
        Contenido
        Derecha
        Izquierda
    End Enum
    Public Property PosicionImagen As ePosicionImagen = ePosicionImagen.Izquierda

    ''' <summary>
    ''' Read only by the VCbtn branch, where it turns on the button's right-click support with its
    ''' glow effect off.
    ''' </summary>
    Public Overloads Property RightClickButtonEnabled As Boolean

    Public Overloads Property GroupValuePlantilla As String

    Public Overloads Property CustomCellTemplate As DataTemplate

    Public Overloads Property ChkToggleEnabled As Boolean
    ''' <summary>
    ''' One dictionary shared by all instances. Its Source is set once by the shared constructor,
    ''' and every instance merges this same object.
    ''' </summary>
    Private Shared oRecursos As New ResourceDictionary
    Shared Sub New()
        ' A pack URI pointing at xaml/DVGridRecursos.xaml in the ControlesDEV assembly; the header
        ' style and "DVGridControl" are looked up there.
        Dim oUri As New Uri("pack://application:,,,/" & "ControlesDEV" & ";component/" + "xaml/DVGridRecursos.xaml", UriKind.Absolute)
        oRecursos.Source = oUri
    End Sub
    ''' <summary>
    ''' The registered name "Estilo" matches the CLR wrapper below, which the setter uses to keep
    ''' CellStyle in step.
    ''' </summary>
    Public Shared ReadOnly EstiloProperty As DependencyProperty = DependencyProperty.Register("Estilo", GetType(Style), GetType(DVGridColumn))
    Public Property Estilo As Style
        Get
            Return GetValue(EstiloProperty)
        End Get
        Set(value As Style)
            ' The default style is stored as Nothing, so the getter, and the Ninguno case in
            ' UpdateTemplate, treat it as no custom style.
            If value IsNot Nothing AndAlso value.Equals(EstiloPorDefecto) Then
                SetValue(EstiloProperty, Nothing)
            Else

                SetValue(EstiloProperty, value)
            End If
            ' CellStyle always ends up as the given style, or the captured default when Nothing is
            ' given.
            If value IsNot Nothing Then
                CellStyle = value
            Else
                CellStyle = EstiloPorDefecto
            End If

        End Set
    End Property

    ''' <summary>
    ''' Style applied to the generated cell element. After the Select, every built element gets this
    ''' value, or Nothing when it is unset.
    ''' </summary>
    Public Property EstiloControl As Style


    ''' <summary>
    ''' Returns Nothing for Ninguno so the grid's default cell is used. Any other value builds a new
    ''' DataTemplate whose root is named ColumnKey. "Data." paths bind through the cell data; check
    ''' cells and the colour and visibility bindings use "RowData.Row.".
    ''' </summary>
    Public Function UpdateTemplate() As DataTemplate

        ' This runs before the Select so the filter row is refreshed even when Ninguno returns
        ' early.
        GenerarFilterTemplate()
        Dim oDataTemplate As New DataTemplate
        Dim oElemento As FrameworkElementFactory
        Dim oEstilo As Style
        Select Case Control
            Case TipoControl.Ninguno
                ' Ninguno builds nothing and only reapplies a custom Estilo to the cell.
                If Estilo IsNot Nothing Then
                    CellStyle = Estilo
                End If
                Return Nothing
            Case TipoControl.VCbtn

                ' Both the factory and NameProperty use ColumnKey, because trigger setters are
                ' retargeted to that name at the end.
                oElemento = New FrameworkElementFactory(GetType(VCbtn), ColumnKey)

                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                oElemento.SetValue(VCbtn.CornerRadiusProperty, New CornerRadius(0))
                If Foreground IsNot Nothing Then
                    oElemento.SetValue(System.Windows.Controls.Control.ForegroundProperty, Foreground)
                End If
                If RightClickButtonEnabled Then
                    oElemento.SetValue(VC_CommonProps.IsMouseRightButtonEnabledProperty, True)
                    oElemento.SetValue(VC_CommonProps.IsMouseRightButtonGlowEffectEnabledProperty, False)
                End If

                If Imagen IsNot Nothing Then
                    Dim oTemplate As New DataTemplate
                    Dim oImg As New FrameworkElementFactory(GetType(VCimage), "Image_" & ColumnKey)
                    ' The image bindings are OneTime with this column as source. They read
                    ' Imagen's values once, when the binding is applied to a cell.
                    oImg.SetBinding(Image.SourceProperty, New Binding("Imagen.Source") With {.Mode = BindingMode.OneTime, .Source = Me})
                    oImg.SetBinding(FrameworkElement.WidthProperty, New Binding("Imagen.Width") With {.Mode = BindingMode.OneTime, .Source = Me})
                    oImg.SetBinding(FrameworkElement.HeightProperty, New Binding("Imagen.Height") With {.Mode = BindingMode.OneTime, .Source = Me})
                    oTemplate.VisualTree = oImg
                    Select Case PosicionImagen
                        Case ePosicionImagen.Contenido
                            oElemento.SetValue(ContentControl.ContentTemplateProperty, oTemplate)
                        Case ePosicionImagen.Derecha
                            Debug.Assert(False, "Implementar cuando haga falta")
                        Case ePosicionImagen.Izquierda
                            Debug.Assert(False, "Implementar cuando haga falta")
                    End Select

                End If
                ' Text content is bound only when the image is not the content and a path exists.
                ' Without a mask the raw value is bound one-way; with a mask a TextBlock template
                ' formats it.
                If (Imagen Is Nothing OrElse PosicionImagen <> ePosicionImagen.Contenido) AndAlso Binding <> "" Then
                    If Mascara = "" Then

                        oElemento.SetBinding(VCbtn.ContentProperty, New System.Windows.Data.Binding("Data." & Binding) With {.Mode = BindingMode.OneWay})
                    Else
                        Dim oTBK As New FrameworkElementFactory(GetType(TextBlock), "VCtxt_" & ColumnKey)
                        oTBK.SetValue(FrameworkElement.HorizontalAlignmentProperty, HorizontalAlignment.Center)
                        ' This writes the "DZ" back into Mascara, so the property reads "DZ" after
                        ' the first call.
                        If Mascara = "D" Then
                            Mascara = "DZ"
                        End If
                        Dim oTxtBind = New System.Windows.Data.Binding("Row." & Binding)
                        oTxtBind.Converter = New MaskInfoConverter With {.Mascara = Mascara}
                        oTBK.SetBinding(TextBlock.TextProperty, oTxtBind)
                        ' The TextBlock's DataContext comes from its own DataObjectBase.DataObject
                        ' value, so the "Row." path resolves against the grid's row data rather
                        ' than the button content.
                        oTBK.SetBinding(FrameworkElement.DataContextProperty, New Binding() With {.Path = New PropertyPath(DevExpress.Xpf.Core.DataObjectBase.DataObjectProperty), .RelativeSource = New RelativeSource(RelativeSourceMode.Self)})

                        oElemento.SetValue(ContentControl.ContentTemplateProperty, New System.Windows.DataTemplate With {.VisualTree = oTBK})
                    End If
                End If
                If BindingCode <> "" Then
                    oElemento.SetBinding(VCbtn.IndiceProperty, New System.Windows.Data.Binding("Data." & BindingCode))
                End If

                If BindingEnabled <> "" Then
                    oElemento.SetBinding(FrameworkElement.IsEnabledProperty, New System.Windows.Data.Binding("Data." & BindingEnabled))
                End If
                If CampoID <> "" Then
                    oElemento.SetBinding(FrameworkElement.TagProperty, New System.Windows.Data.Binding("Data." & CampoID))
                End If


            ' These kinds show a read-only TextBlock bound one-way to the cell's "Value".
            Case TipoControl.VCtxt, TipoControl.Texto, TipoControl.Busqueda, TipoControl.MemoEditor
                oElemento = New FrameworkElementFactory(GetType(TextBlock), ColumnKey)
                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                oElemento.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Center)
                oElemento.SetValue(FrameworkElement.HorizontalAlignmentProperty, System.Windows.HorizontalAlignment.Stretch)
                oElemento.SetValue(TextBlock.PaddingProperty, New Thickness(1))
                oElemento.SetValue(TextBlock.BackgroundProperty, System.Windows.Media.Brushes.Transparent)

                If Me.Foreground IsNot Nothing Then
                    oElemento.SetValue(TextBlock.ForegroundProperty, Foreground)
                End If

                If GreenRedValues <> "" Then
                    ' Because this follows the fixed Foreground above, the bound colour replaces
                    ' it when GreenRedValues is set.
                    oElemento.SetBinding(TextBlock.ForegroundProperty, New Binding() With {.Path = New PropertyPath("RowData.Row." & GreenRedValues), .Converter = oPositiveNegativeValuesColor})
                End If

                If NoShowZeroValues <> "" Then
                    'Parche para que oculte los valores 0 en el grid Analitico cuando hay subnodos
                    oElemento.SetBinding(UIElement.VisibilityProperty, New Binding() With {.Path = New PropertyPath("RowData.Row." & NoShowZeroValues), .Converter = oNoShowZeroValues})
                End If

                Dim oBinding = New Binding("Value")
                oBinding.Mode = BindingMode.OneWay
                If Mascara <> "" Then
                    If Mascara = "D" Then
                        Mascara = "DZ"
                    End If

                    oBinding.Converter = New MaskInfoConverter With {.Mascara = Mascara}
                    ' Example: "N2" right-aligns the text, while "C" keeps the default alignment.
                    If Mascara.StartsWith("N") Then
                        oElemento.SetValue(TextBlock.TextAlignmentProperty, TextAlignment.Right)
                    End If
                End If
                oElemento.SetBinding(TextBlock.TextProperty, oBinding)
                If EstiloControl IsNot Nothing Then
                    oElemento.SetValue(FrameworkElement.StyleProperty, EstiloControl)
                End If


            ' An editable VCget bound two-way to the field and, when given, to BindingCode. It
            ' also receives EditMode, Zonas and Mascara.
            Case TipoControl.VCget
                oElemento = New FrameworkElementFactory(GetType(VCget), ColumnKey)
                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                oElemento.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Center)
                oElemento.SetValue(FrameworkElement.HorizontalAlignmentProperty, System.Windows.HorizontalAlignment.Stretch)
                oElemento.SetValue(System.Windows.Controls.Control.BackgroundProperty, System.Windows.Media.Brushes.Transparent)
                oElemento.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Stretch)
                oElemento.SetValue(VCget.EditModeProperty, EditMode)
                oElemento.SetValue(VCget.ZonasProperty, Zonas)
                oElemento.SetValue(VCget.MascaraProperty, Mascara)
                oElemento.SetBinding(VCget.ValorProperty, New System.Windows.Data.Binding("Data." & Binding) With {.Mode = BindingMode.TwoWay})

                If BindingCode <> "" Then
                    oElemento.SetBinding(VCget.CodigoProperty, New System.Windows.Data.Binding("Data." & BindingCode) With {.Mode = BindingMode.TwoWay})
                End If
                If Me.Foreground IsNot Nothing Then
                    oElemento.SetValue(TextBlock.ForegroundProperty, Foreground)
                End If
                If CampoID <> "" Then
                    oElemento.SetBinding(FrameworkElement.TagProperty, New System.Windows.Data.Binding("Data." & CampoID))
                End If
                If EstiloControl IsNot Nothing Then
                    oElemento.SetValue(FrameworkElement.StyleProperty, EstiloControl)
                End If

            ' The toggle's value passes through the integer-to-boolean converter. Enablement comes
            ' from BindingEnabled when present, otherwise from ChkToggleEnabled.
            Case TipoControl.VCtoogle
                oElemento = New FrameworkElementFactory(GetType(VCtogglebtn), ColumnKey)
                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                If Me.Foreground IsNot Nothing Then
                    oElemento.SetValue(System.Windows.Controls.Control.ForegroundProperty, Foreground)
                End If

                oElemento.SetBinding(VCtogglebtn.ValorProperty, New Binding() With {.Path = New PropertyPath("Data." & Binding), .Converter = oIntToBoolean})
                If BindingCode <> "" Then
                    oElemento.SetBinding(VCbtn.IndiceProperty, New System.Windows.Data.Binding("Data." & BindingCode))
                End If
                If BindingCaption <> "" Then
                    oElemento.SetBinding(VCbtn.ContentProperty, New System.Windows.Data.Binding("Data." & BindingCaption))
                End If
                If BindingEnabled <> "" Then
                    oElemento.SetBinding(FrameworkElement.IsEnabledProperty, New System.Windows.Data.Binding("Data." & BindingEnabled))
                Else
                    oElemento.SetValue(FrameworkElement.IsEnabledProperty, ChkToggleEnabled)

                End If
                If CampoID <> "" Then
                    oElemento.SetBinding(FrameworkElement.TagProperty, New System.Windows.Data.Binding("Data." & CampoID))
                End If

            ' IsChecked and IsEnabled read "RowData.Row." paths through the integer-to-boolean
            ' converter, while the caption uses a "Data." path.
            Case TipoControl.VCchk, TipoControl.SiNo
                oElemento = New FrameworkElementFactory(GetType(VCchk), ColumnKey)
                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                oElemento.SetValue(FrameworkElement.HorizontalAlignmentProperty, HorizontalAlignment.Center)
                If Me.Foreground IsNot Nothing Then
                    oElemento.SetValue(System.Windows.Controls.Control.ForegroundProperty, Foreground)
                End If
                oElemento.SetBinding(ToggleButton.IsCheckedProperty, New Binding() With {.Path = New PropertyPath("RowData.Row." & Binding), .Converter = oIntToBoolean})
                If BindingCaption <> "" Then
                    oElemento.SetBinding(VCchk.ContentProperty, New System.Windows.Data.Binding("Data." & BindingCaption))
                End If
                If BindingEnabled <> "" Then
                    oElemento.SetBinding(FrameworkElement.IsEnabledProperty, New Binding() With {.Path = New PropertyPath("RowData.Row." & BindingEnabled), .Converter = oIntToBoolean})
                Else
                    oElemento.SetValue(FrameworkElement.IsEnabledProperty, ChkToggleEnabled)
                End If
                If EstiloControl IsNot Nothing Then
                    oElemento.SetValue(FrameworkElement.StyleProperty, EstiloControl)
                End If

            ' The RTF text uses the binding's default mode for RtfTextProperty.
            Case TipoControl.RichEdit
                oElemento = New FrameworkElementFactory(GetType(DVRichEdit), ColumnKey)
                oElemento.SetValue(FrameworkElement.NameProperty, ColumnKey)
                oElemento.SetValue(VCbtn.CornerRadiusProperty, New CornerRadius(0))
                oElemento.SetBinding(DVRichEdit.RtfTextProperty, New System.Windows.Data.Binding("Data." & Binding))

            ' Reached only by values outside the enum. FindResource throws if "DVGridControl"
            ' cannot be found.
            Case Else
                Return FindResource("DVGridControl")

        End Select
        ' Applies to every built element. For VCbtn, VCtoogle and RichEdit this is the only place
        ' EstiloControl is set.
        oEstilo = If(EstiloControl IsNot Nothing, EstiloControl, Nothing)
        oElemento.SetValue(FrameworkElement.StyleProperty, oEstilo)

        oDataTemplate.VisualTree = oElemento
        ' Each entry is treated as a VC_Trigger and cast to DataTrigger, so anything added
        ' straight to Triggers must be a VC_Trigger. Unsealed setters are pointed at the element
        ' named ColumnKey; setters already sealed keep their target.
        For Each oTrig As VC_Trigger In Triggers
            For Each oSetter As Setter In CType(oTrig, DataTrigger).Setters
                If Not oSetter.IsSealed Then
                    oSetter.TargetName = ColumnKey
                End If
            Next
            oDataTemplate.Triggers.Add(oTrig)
        Next
        Return oDataTemplate
    End Function

    ''' <summary>
    ''' Starts True and is raised by the Control and Binding setters.
    ''' </summary>
    Private lGenerarFilterTemplate As Boolean = True
    ''' <summary>
    ''' Only VCbtn gets a custom filter row: a borderless VCtxt, named "filter_" plus ColumnKey,
    ''' used for both editing and display. Its mask is Mascara, or "C" when that is empty. Other
    ''' kinds leave the grid's filter templates as they are.
    ''' </summary>
    Public Sub GenerarFilterTemplate()
        If Not lGenerarFilterTemplate Then
            Return
        End If
        Dim oElemento As FrameworkElementFactory

        Select Case Control
            Case TipoControl.VCbtn
                Dim oTemplate As New ControlTemplate
                oElemento = New FrameworkElementFactory(GetType(VCtxt), "filter_" & ColumnKey)
                oTemplate.VisualTree = oElemento
                oElemento.SetValue(FrameworkElement.NameProperty, "filter_" & ColumnKey)
                oElemento.SetValue(System.Windows.Controls.Control.BackgroundProperty, System.Windows.Media.Brushes.Transparent)
                oElemento.SetValue(System.Windows.Controls.Control.BorderThicknessProperty, New Thickness(0))
                If Mascara <> "" Then
                    oElemento.SetValue(VCget.MascaraProperty, Mascara)
                Else
                    oElemento.SetValue(VCtxt.MascaraProperty, "C")
                End If
                AutoFilterRowEditTemplate = oTemplate
                AutoFilterRowDisplayTemplate = oTemplate
        End Select
    End Sub

    Public ReadOnly Property Triggers As New List(Of DataTrigger)

    ''' <summary>
    ''' Añade un Trigger a la columna que se aplicará sobre la celda al entrar en un cambio
    ''' </summary>
    ''' <param name="cCampo">Campo sobre el que hacemos la validación</param>
    ''' <param name="oValue">Valor a validar</param>
    ''' <param name="nOperador">Condición de la validación</param>
    Public Function AddTrigger(cCampo As String, oValue As Object, Optional nOperador As VC_Trigger.eOperadores = VC_Trigger.eOperadores.Igual) As EvnevioCtls.VC_Trigger
        ' The trigger watches "Data." plus cCampo with the given operator, and is appended to
        ' Triggers for UpdateTemplate to attach.
        Dim oTrigger As New VC_Trigger
        oTrigger.Operador = nOperador
        oTrigger.Propiedad = "Data." & cCampo & ""
        oTrigger.Valor = oValue
        Triggers.Add(oTrigger)
        ' Returns the entry just added, the last in the list, so the caller can add setters to it.
        Return CType(Triggers(Triggers.Count - 1), VC_Trigger)
    End Function

#Region "Selector de templates"

    Friend Class CustomCellTemplateSelector
        Inherits DataTemplateSelector
    End Class
#End Region

End Class
