' Stand-in for EvnevioCtls' VCdataGridHeader and VCdataGridColumn: a column of the maker's data grid, what it shows and the control of its cells.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data

Namespace EvnevioCtls
    Public Class VCdataGridHeader
        Inherits TextBlock

        ''' <summary>The control that shows the column's cells.</summary>
        Public Enum ControlTypes
            ''' <summary>Chosen from the mask: a label.</summary>
            Automatico = 0
            LabelText
            LabelCurrency
            LabelBotonToggle
            LabelBotonCombo
            TextBox
            CheckBox
            Image
        End Enum

        Public Enum HeaderStyles
            Header
            SortButton
            CheckAll_CheckNone
        End Enum

        Public Enum Comportamientos
            Normal
            ''' <summary>The cell shows an icon only where the row has one (CalcularCelda gives it).</summary>
            Icono_Opcional
        End Enum

        ''' <summary>The header button clicked (CheckAll_CheckNone headers).</summary>
        Public Enum ClickedButton
            CheckAll
            CheckNone
        End Enum

        ''' <summary>The boxes of a CheckAll_CheckNone header: clicking one checks (or unchecks) the column in every row.</summary>
        Public Class HeaderParts
            Public ReadOnly Property CheckAll As New VCchk With {.Content = "Todos"}
            Public ReadOnly Property UncheckAll As New VCchk With {.Content = "Ninguno"}

            Friend Sub New(oColumna As VCdataGridHeader)
                AddHandler CheckAll.Click, Sub() oColumna.Grid?.OnHeaderToggle(oColumna, ClickedButton.CheckAll)
                AddHandler UncheckAll.Click, Sub() oColumna.Grid?.OnHeaderToggle(oColumna, ClickedButton.CheckNone)
            End Sub
        End Class

        Public Sub New()
            PARTS = New HeaderParts(Me)
        End Sub

        ''' <summary>The grid whose column this is (set when the column joins its Columns).</summary>
        Public Property Grid As VCdataGridBase

        ''' <summary>The key that names the column (Columns(key)); the binding when not set.</summary>
        Public Property ColumnKey As String
            Get
                Return If(String.IsNullOrEmpty(cColumnKey), BindingKey, cColumnKey)
            End Get
            Set(value As String)
                cColumnKey = value
            End Set
        End Property
        Private cColumnKey As String

        ''' <summary>The field of the row the cell shows; "@Campo" is a cell whose value CalcularCelda works out.</summary>
        Public Property Binding As String = ""
        Public Property SecondaryBindingKey As String = ""
        Public Property Header As Object
        Public Property HeaderStyle As HeaderStyles = HeaderStyles.Header
        Public Property Comportamiento As Comportamientos = Comportamientos.Normal
        Public Property ControlType As ControlTypes = ControlTypes.Automatico
        ''' <summary>The mask of the cells' values (see MaskInfo).</summary>
        Public Property Mascara As String = ""
        Public Property IsClickable As Boolean
        Public ReadOnly Property PARTS As HeaderParts

        ''' <summary>The field the binding names, without the "@" of a calculated cell.</summary>
        Public ReadOnly Property BindingKey As String
            Get
                Return If(Binding, "").TrimStart("@"c)
            End Get
        End Property

        ''' <summary>A calculated cell: its value comes from CalcularCelda, not from the row.</summary>
        Public ReadOnly Property IsCalculated As Boolean
            Get
                Return If(Binding, "").StartsWith("@")
            End Get
        End Property

        ''' <summary>A new control for one cell of the column, bound to the row's field (not for calculated cells).</summary>
        Public Overridable Function CrearControlCelda() As FrameworkElement
            Dim oControl As FrameworkElement
            Dim oPropiedad As DependencyProperty
            Select Case ControlType
                Case ControlTypes.CheckBox
                    oControl = New VCchk
                    oPropiedad = Primitives.ToggleButton.IsCheckedProperty
                Case ControlTypes.TextBox
                    oControl = New VCtxt With {.Mascara = Mascara}
                    oPropiedad = VCtxt.ValorProperty
                Case ControlTypes.Image
                    oControl = New VCimage
                    oPropiedad = Controls.Image.SourceProperty
                Case ControlTypes.LabelBotonToggle, ControlTypes.LabelBotonCombo
                    oControl = New VCbtn
                    oPropiedad = ContentControl.ContentProperty
                Case Else
                    oControl = New VCtexto
                    oPropiedad = TextBlock.TextProperty
            End Select
            oControl.Name = ""
            If BindingKey <> "" AndAlso Not IsCalculated Then
                Dim oBinding As New System.Windows.Data.Binding(BindingKey) With {.Mode = If(oPropiedad Is TextBlock.TextProperty, BindingMode.OneWay, BindingMode.TwoWay)}
                If oPropiedad Is TextBlock.TextProperty AndAlso Mascara <> "" Then oBinding.Converter = New MaskInfoConverter With {.Mascara = Mascara}
                oControl.SetBinding(oPropiedad, oBinding)
            End If
            If Not Double.IsNaN(Width) Then oControl.Width = Width
            Return oControl
        End Function
    End Class

    ''' <summary>A column declared in XAML by position (xPos) and header (xHeader); buttons show DataContextProperty as their image.</summary>
    Public Class VCdataGridColumn
        Inherits VCdataGridHeader

        Public Enum eContentTypes
            Text
            Button
        End Enum

        Public Enum eHeaderTypes
            HeaderText
            HeaderToolTipProperty
        End Enum

        Public Enum eColTypes
            Label
            TextLine
        End Enum

        ''' <summary>The field (and key) of the column.</summary>
        Public Property xPos As String
            Get
                Return Binding
            End Get
            Set(value As String)
                Binding = value
            End Set
        End Property

        Public Property xHeader As String
            Get
                Return CStr(Header)
            End Get
            Set(value As String)
                Header = value
            End Set
        End Property

        Public Property xWidth As Double
            Get
                Return Width
            End Get
            Set(value As Double)
                Width = value
            End Set
        End Property

        Public Property xColType As eColTypes = eColTypes.Label
        Public Property Locked As Boolean
        Public Property ContentType As eContentTypes = eContentTypes.Text
        Public Property HeaderType As eHeaderTypes = eHeaderTypes.HeaderText
        ''' <summary>What the column's header shows (an image for button columns).</summary>
        Public Property DataContextHeader As Object
        ''' <summary>What the column's buttons show (an image).</summary>
        Public Shadows Property DataContextProperty As Object
        Public Property ContextMenuHeader As String
        ''' <summary>Columns shown as options of this one (a context menu of the cell).</summary>
        Public ReadOnly Property PropertiesAsocieted As New Collection(Of VCdataGridColumn)

        Public Overrides Function CrearControlCelda() As FrameworkElement
            If ContentType = eContentTypes.Button Then
                Return New VCbtn With {.Content = DataContextProperty, .Width = If(Double.IsNaN(Width), Double.NaN, Width)}
            End If
            If xColType = eColTypes.TextLine AndAlso Not Locked Then
                Dim oTxt As New VCtxt
                oTxt.SetBinding(VCtxt.ValorProperty, New System.Windows.Data.Binding(BindingKey) With {.Mode = BindingMode.TwoWay})
                If Not Double.IsNaN(Width) Then oTxt.Width = Width
                Return oTxt
            End If
            Return MyBase.CrearControlCelda()
        End Function
    End Class

    ''' <summary>The columns of a grid, by position or by key (any case).</summary>
    Public Class VCdataGridColumns
        Inherits ObservableCollection(Of VCdataGridHeader)

        Private ReadOnly oGrid As VCdataGridBase

        Friend Sub New(oGridPropio As VCdataGridBase)
            oGrid = oGridPropio
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As VCdataGridHeader)
            item.Grid = oGrid
            MyBase.InsertItem(index, item)
        End Sub

        Default Public Overloads ReadOnly Property Item(cKey As String) As VCdataGridHeader
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.ColumnKey, cKey, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class
End Namespace
