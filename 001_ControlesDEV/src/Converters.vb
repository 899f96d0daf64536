Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports EvnevioDatos

''' <summary>
''' Converters of the grid's cell templates (DVGridColumn), group captions (CustomGroupValueTemplateSelector) and drag
''' preview (Drag_Drop).
''' </summary>
Namespace Converters

    ''' <summary>
    ''' An integer field shown in a check box: 0 is unchecked, any other number checked, Nothing or DBNull undetermined.
    ''' Back, checked gives 1 and unchecked 0, or the Boolean itself when the field is Boolean.
    ''' </summary>
    Public Class Int32ToNullBooleanConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            If TypeOf value Is Boolean Then Return value
            Return CInt(value) <> 0
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            If value Is Nothing Then Return Nothing
            If targetType Is GetType(Boolean) OrElse targetType Is GetType(Boolean?) Then Return value
            Return If(CBool(value), 1, 0)
        End Function
    End Class

    ''' <summary>A number's colour: negative red, positive green; zero or no number keeps the cell's own colour.</summary>
    Public Class PositiveNegativeValuesColorConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Dim nValor As Decimal
            If value Is Nothing OrElse IsDBNull(value) OrElse Not Decimal.TryParse(System.Convert.ToString(value, culture), NumberStyles.Any, culture, nValor) OrElse nValor = 0 Then
                Return DependencyProperty.UnsetValue
            End If
            Return If(nValor < 0, Brushes.Red, Brushes.Green)
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Binding.DoNothing
        End Function
    End Class

    ''' <summary>Hides a cell whose number is zero; any other value stays visible.</summary>
    Public Class ZeroValuesToVisibilityConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Dim nValor As Decimal
            If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Decimal.TryParse(System.Convert.ToString(value, culture), NumberStyles.Any, culture, nValor) AndAlso nValor = 0 Then
                Return Visibility.Collapsed
            End If
            Return Visibility.Visible
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Binding.DoNothing
        End Function
    End Class

    ''' <summary>
    ''' The text of an editable group caption: from the group value data and the group row's handle, the value of the
    ''' group's column in its first child row, the value DVGrid compares the typed text with when the box loses focus.
    ''' </summary>
    Public Class GroupTextConverter
        Implements IMultiValueConverter

        Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
            Dim oVal = TryCast(values(0), GridGroupValueData)
            If oVal Is Nothing OrElse values.Length < 2 OrElse Not TypeOf values(1) Is Integer Then Return ""
            Dim oGrid As DVGrid = DVGridExtensions.Grid(oVal)
            Dim nGrupo As Integer = CInt(values(1))
            If oGrid Is Nothing OrElse oGrid.GetChildRowCount(nGrupo) = 0 Then Return If(oVal.Value, "").ToString
            Return If(oGrid.GetCellValue(oGrid.GetChildRowHandle(nGrupo, 0), oVal.Column.Name), "").ToString
        End Function

        Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
            Return targetTypes.Select(Function(t) Binding.DoNothing).ToArray
        End Function
    End Class

    ''' <summary>
    ''' The text shown while rows are dragged: one line per row, its visible columns' values in order. The rows are the
    ''' bound list (or single row); with nothing bound, the grid's selected rows or else its current row.
    ''' </summary>
    Public Class DragDropConverter
        Implements IValueConverter

        Private ReadOnly oGrid As DVGrid

        Public Sub New(oGridOrigen As DVGrid)
            oGrid = oGridOrigen
        End Sub

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Dim aFilas As IEnumerable
            If TypeOf value Is IEnumerable AndAlso Not TypeOf value Is String Then
                aFilas = DirectCast(value, IEnumerable)
            ElseIf value IsNot Nothing Then
                aFilas = {value}
            ElseIf oGrid.SelectedItems.Count > 0 Then
                aFilas = oGrid.SelectedItems
            Else
                aFilas = If(oGrid.CurrentItem Is Nothing, New Object() {}, {oGrid.CurrentItem})
            End If
            Dim aColumnas = oGrid.VisibleColumns.OfType(Of DVGridColumn).Where(Function(c) c.MostrarDuranteDrag).ToList
            Dim aLineas As New List(Of String)
            For Each oFila In aFilas
                If TypeOf oFila Is TreeListNode Then oFila = DirectCast(oFila, TreeListNode).Content
                aLineas.Add(String.Join("  ", aColumnas.Select(Function(c) Valor(oFila, c.Binding))))
            Next
            Return String.Join(Environment.NewLine, aLineas)
        End Function

        Private Shared Function Valor(oFila As Object, cCampo As String) As String
            Dim x As Object
            If TypeOf oFila Is DataRowView Then
                x = DirectCast(oFila, DataRowView).Row.Item(cCampo)
            ElseIf TypeOf oFila Is cRowBase Then
                x = DirectCast(oFila, cRowBase).GetItem(cCampo)
            Else
                x = oFila?.GetType.GetProperty(cCampo)?.GetValue(oFila)
            End If
            Return If(x Is Nothing OrElse IsDBNull(x), "", x.ToString)
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Binding.DoNothing
        End Function
    End Class

End Namespace
