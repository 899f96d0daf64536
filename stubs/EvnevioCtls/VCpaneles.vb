' Stand-in for EvnevioCtls' panels: VCborder, VCgridPanel (a grid laid out by strings), VCwrapPanel (strips of items with breaks) and Layout.VerticalStackPanel.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    ''' <summary>The maker's border.</summary>
    Public Class VCborder
        Inherits Border
    End Class

    ''' <summary>A grid whose rows and columns are given as strings ("Auto,*,100") and whose cells are set as "row,column[,columnspan[,rowspan]]".</summary>
    Public Class VCgridPanel
        Inherits Grid

        ''' <summary>The direction the panel lines its items up in.</summary>
        Public Property Orientation As System.Windows.Controls.Orientation = System.Windows.Controls.Orientation.Vertical

        ''' <summary>The items of the first row may be clicked without taking the focus.</summary>
        Public Property FirstRowAllowTrackFocusLess As Boolean

        ''' <summary>Rows may differ in height (else every row takes the tallest's).</summary>
        Public Property AllowUnevenRows As Boolean = True
        ''' <summary>The panel draws its border.</summary>
        Public Property ShowBorder As Boolean
        ''' <summary>Space inside the panel, around its cells.</summary>
        Public Property Padding As Thickness

        ''' <summary>The rows' heights, comma-separated: a number, "Auto" or "*"/"2*".</summary>
        Public Property Rows As String
            Get
                Return String.Join(",", RowDefinitions.Select(Function(r) TextoDe(r.Height)))
            End Get
            Set(value As String)
                RowDefinitions.Clear()
                For Each oAlto In Medidas(value)
                    RowDefinitions.Add(New RowDefinition With {.Height = oAlto})
                Next
            End Set
        End Property

        ''' <summary>The columns' widths, as Rows.</summary>
        Public Property Columns As String
            Get
                Return String.Join(",", ColumnDefinitions.Select(Function(c) TextoDe(c.Width)))
            End Get
            Set(value As String)
                ColumnDefinitions.Clear()
                For Each oAncho In Medidas(value)
                    ColumnDefinitions.Add(New ColumnDefinition With {.Width = oAncho})
                Next
            End Set
        End Property

        Private Shared Function Medidas(cLista As String) As IEnumerable(Of GridLength)
            Dim oConversor As New GridLengthConverter
            Return If(cLista, "").Split(","c).Where(Function(c) c.Trim <> "").
                Select(Function(c) CType(oConversor.ConvertFromInvariantString(c.Trim), GridLength)).ToList
        End Function

        Private Shared Function TextoDe(oMedida As GridLength) As String
            Return New GridLengthConverter().ConvertToInvariantString(oMedida)
        End Function

        ''' <summary>Places the element: "row,column[,columnspan[,rowspan]]".</summary>
        Public Shared Sub SetCell(oElemento As UIElement, cCelda As String)
            Dim n = cCelda.Split(","c).Select(Function(c) CInt(c.Trim)).ToArray
            SetRow(oElemento, n(0))
            If n.Length > 1 Then SetColumn(oElemento, n(1))
            SetColumnSpan(oElemento, If(n.Length > 2, n(2), 1))
            SetRowSpan(oElemento, If(n.Length > 3, n(3), 1))
        End Sub

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            Dim oInterior = MyBase.MeasureOverride(New Size(Math.Max(0, constraint.Width - Padding.Left - Padding.Right), Math.Max(0, constraint.Height - Padding.Top - Padding.Bottom)))
            Return New Size(oInterior.Width + Padding.Left + Padding.Right, oInterior.Height + Padding.Top + Padding.Bottom)
        End Function
    End Class

    ''' <summary>
    ''' A panel that lays its items left to right in strips: a new strip starts where an item has BreakBefore, after
    ''' one with BreakAfter, or where the next item no longer fits the width.
    ''' </summary>
    Public Class VCwrapPanel
        Inherits Panel

        Public Shared ReadOnly BreakBeforeProperty As DependencyProperty = DependencyProperty.RegisterAttached("BreakBefore", GetType(Boolean), GetType(VCwrapPanel),
            New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsParentMeasure))
        Public Shared ReadOnly BreakAfterProperty As DependencyProperty = DependencyProperty.RegisterAttached("BreakAfter", GetType(Boolean), GetType(VCwrapPanel),
            New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.AffectsParentMeasure))

        Public Shared Function GetBreakBefore(o As DependencyObject) As Boolean
            Return CBool(o.GetValue(BreakBeforeProperty))
        End Function

        Public Shared Sub SetBreakBefore(o As DependencyObject, value As Boolean)
            o.SetValue(BreakBeforeProperty, value)
        End Sub

        Public Shared Function GetBreakAfter(o As DependencyObject) As Boolean
            Return CBool(o.GetValue(BreakAfterProperty))
        End Function

        ''' <summary>The strips of the visible items for a width (each item's desired width).</summary>
        Private Function Tiras(nAncho As Double) As List(Of List(Of UIElement))
            Dim lst As New List(Of List(Of UIElement))
            Dim oTira As List(Of UIElement) = Nothing
            Dim nOcupado As Double
            Dim lRomperDespues As Boolean
            For Each oHijo As UIElement In InternalChildren
                If oHijo.Visibility = Visibility.Collapsed Then Continue For
                Dim nHijo = oHijo.DesiredSize.Width
                If oTira Is Nothing OrElse lRomperDespues OrElse GetBreakBefore(oHijo) OrElse (oTira.Count > 0 AndAlso nOcupado + nHijo > nAncho) Then
                    oTira = New List(Of UIElement)
                    lst.Add(oTira)
                    nOcupado = 0
                End If
                oTira.Add(oHijo)
                nOcupado += nHijo
                lRomperDespues = GetBreakAfter(oHijo)
            Next
            Return lst
        End Function

        Private Shared Function TirasDe(oElemento As UIElement) As List(Of List(Of UIElement))
            Dim oPanel = TryCast(VisualTreeHelperParent(oElemento), VCwrapPanel)
            If oPanel Is Nothing Then Return New List(Of List(Of UIElement)) From {New List(Of UIElement) From {oElemento}}
            Return oPanel.Tiras(If(oPanel.ActualWidth > 0, oPanel.ActualWidth, Double.PositiveInfinity))
        End Function

        Private Shared Function VisualTreeHelperParent(oElemento As UIElement) As DependencyObject
            Return If(TryCast(oElemento, FrameworkElement)?.Parent, Media.VisualTreeHelper.GetParent(oElemento))
        End Function

        ''' <summary>The number (0 = the first) of the strip the item is in.</summary>
        Public Shared Function GetStripNumber(oElemento As UIElement) As Integer
            Return TirasDe(oElemento).FindIndex(Function(t) t.Contains(oElemento))
        End Function

        ''' <summary>The item's place (0 = the first) in its strip.</summary>
        Public Shared Function GetOrdinalInStrip(oElemento As UIElement) As Integer
            Return If(TirasDe(oElemento).FirstOrDefault(Function(t) t.Contains(oElemento))?.IndexOf(oElemento), -1)
        End Function

        ''' <summary>How many items the item's strip holds.</summary>
        Public Shared Function GetTotalItemsInStrip(oElemento As UIElement) As Integer
            Return If(TirasDe(oElemento).FirstOrDefault(Function(t) t.Contains(oElemento))?.Count, 0)
        End Function

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            For Each oHijo As UIElement In InternalChildren
                oHijo.Measure(New Size(constraint.Width, Double.PositiveInfinity))
            Next
            Dim nAncho, nAlto As Double
            For Each oTira In Tiras(constraint.Width)
                nAncho = Math.Max(nAncho, oTira.Sum(Function(h) h.DesiredSize.Width))
                nAlto += oTira.Max(Function(h) h.DesiredSize.Height)
            Next
            Return New Size(nAncho, nAlto)
        End Function

        Protected Overrides Function ArrangeOverride(arrangeSize As Size) As Size
            Dim nY As Double
            For Each oTira In Tiras(arrangeSize.Width)
                Dim nX As Double = 0
                Dim nAlto = oTira.Max(Function(h) h.DesiredSize.Height)
                For Each oHijo In oTira
                    oHijo.Arrange(New Rect(nX, nY, oHijo.DesiredSize.Width, nAlto))
                    nX += oHijo.DesiredSize.Width
                Next
                nY += nAlto
            Next
            Return arrangeSize
        End Function
    End Class
End Namespace

Namespace EvnevioCtls.Layout
    ''' <summary>A panel that stacks its items top to bottom.</summary>
    Public Class VerticalStackPanel
        Inherits StackPanel

        Public Sub New()
            Orientation = Orientation.Vertical
        End Sub
    End Class
End Namespace
