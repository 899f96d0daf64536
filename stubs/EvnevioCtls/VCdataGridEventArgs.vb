' Stand-in for EvnevioCtls' VCdataGridBase events: what the maker's data grid tells of its rows and cells.
Imports System.Windows
Imports System.Windows.Input

Namespace EvnevioCtls
    Partial Public Class VCdataGridBase
        Public Delegate Sub ClickCeldaEventHandler(sender As Object, e As ClickCeldaEventArgs)
        Public Delegate Sub ClickItemEventHandler(sender As Object, e As ClickItemEventArgs)
        Public Delegate Sub CurrentRowChangedEventHandler(sender As Object, e As CurrentRowChangedEventArgs)
        Public Delegate Sub EditionActionsEventHandler(sender As Object, e As EditionActionsEventArgs)
        Public Delegate Sub ItemTemplateAppliedEventHandler(sender As Object, e As ItemTemplateAppliedEventArgs)
        Public Delegate Sub ValidarItemEventHandler(sender As Object, e As ValidarItemEventArgs)
        Public Delegate Sub CellContextMenuActionsEventHandler(sender As Object, e As CellContextMenuActionsEventArgs)
        Public Delegate Sub DesiredSizeChangedEventHandler(sender As Object, e As DesiredSizeChangedEventArgs)
        Public Delegate Sub HeaderToggleClickEventHandler(sender As Object, e As HeaderToggleClickEventArgs)
        Public Delegate Sub CalcularCeldaEventHandler(sender As Object, e As CalcularCeldaEventArgs)
        Public Delegate Sub ValidarCeldaEventHandler(sender As Object, e As ValidarCeldaEventArgs)
        ''' <summary>Gives the background of a row (Nothing: the grid's own).</summary>
        Public Delegate Function ItemBackgroundSelectionEventHandler(oGrid As VCdataGridBase, nRow As Integer, oDatos As Object) As Media.Brush

        ''' <summary>An event about one row of the grid: its number, its data and (when shown) its row item.</summary>
        Public Class RowEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer)
                Grid = oGrid
                Row = nRow
                If oGrid IsNot Nothing AndAlso nRow >= 0 AndAlso oGrid.DataSource IsNot Nothing AndAlso nRow < oGrid.DataSource.Count Then DataContext = oGrid.DataSource.Row(nRow)
            End Sub

            Public ReadOnly Property Grid As VCdataGridBase
            Public ReadOnly Property Row As Integer
            ''' <summary>The row's data object (Nothing when there is no such row).</summary>
            Public ReadOnly Property DataContext As Object

            ''' <summary>The control of the column in this row, when the row is shown (Nothing otherwise).</summary>
            Public Function GetColumn(Of T As Class)(cColumnKey As String) As T
                Return Grid.RowItem(Row)?.FindColumn(Of T)(cColumnKey)
            End Function

            ''' <summary>The value of a field of this row.</summary>
            Public Function GetData(Of T)(cCampo As String) As T
                Return CType(Data.DataSourceBase.LeerCampo(DataContext, cCampo), T)
            End Function
        End Class

        Public Class ClickCeldaEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, cColumnKey As String, Optional oParametrosGet As VCget.ClickEventArgs = Nothing)
                MyBase.New(oGrid, nRow)
                ColumnKey = cColumnKey
                VCgetParameters = oParametrosGet
            End Sub

            Public ReadOnly Property ColumnKey As String
            ''' <summary>The click on a look-up cell's zone, when the cell is a VCget.</summary>
            Public ReadOnly Property VCgetParameters As VCget.ClickEventArgs
        End Class

        Public Class ClickItemEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, nRowAnterior As Integer, nModificadores As ModifierKeys)
                MyBase.New(oGrid, nRow)
                RowAnterior = nRowAnterior
                ModifierKeys = nModificadores
            End Sub

            Public ReadOnly Property RowAnterior As Integer
            Public ReadOnly Property ModifierKeys As ModifierKeys

            ''' <summary>The rows from the previous current row to this one (with Shift, a range is clicked).</summary>
            Public Function GetRange() As List(Of Integer)
                Dim nDesde = If(RowAnterior < 0, Row, Math.Min(RowAnterior, Row))
                Dim nHasta = If(RowAnterior < 0, Row, Math.Max(RowAnterior, Row))
                Return Enumerable.Range(nDesde, nHasta - nDesde + 1).ToList
            End Function
        End Class

        Public Class CurrentRowChangedEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer)
                MyBase.New(oGrid, nRow)
            End Sub
        End Class

        Public Enum eEditionActions
            ''' <summary>A new row takes its default values.</summary>
            DefaultValues
            OnAddRow
            OnDeleteRow
            OnClearRow
        End Enum

        ''' <summary>A change of the rows; Cancel stops it, Handled says the handler did it itself.</summary>
        Public Class EditionActionsEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, nAccion As eEditionActions)
                MyBase.New(oGrid, nRow)
                Action = nAccion
            End Sub

            Public ReadOnly Property Action As eEditionActions
            Public Property Cancel As Boolean
        End Class

        Public Class ItemTemplateAppliedEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer)
                MyBase.New(oGrid, nRow)
            End Sub
        End Class

        ''' <summary>The validation of a cell's field: its column and the field's validation (Cancel keeps the user in it).</summary>
        Public Class ValidarCeldaEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, cColumnKey As String, oValidar As EvnevioCtls.ValidarEventArgs)
                MyBase.New(oGrid, nRow)
                ColumnKey = cColumnKey
                ValidarEventArgs = oValidar
            End Sub

            Public ReadOnly Property ColumnKey As String
            Public ReadOnly Property ValidarEventArgs As EvnevioCtls.ValidarEventArgs
        End Class

        Public Class ValidarItemEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer)
                MyBase.New(oGrid, nRow)
            End Sub

            Public Property Cancel As Boolean
        End Class

        ''' <summary>The option of a cell's context menu that was chosen.</summary>
        Public Class ContextMenuInfo
            Public Sub New(cItemKey As String)
                ItemKey = cItemKey
            End Sub

            Public ReadOnly Property ItemKey As String
        End Class

        Public Class CellContextMenuActionsEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, cColumnKey As String, cItemKey As String)
                MyBase.New(oGrid, nRow)
                ColumnKey = cColumnKey
                ContextMenuInfo = New ContextMenuInfo(cItemKey)
            End Sub

            Public ReadOnly Property ColumnKey As String
            Public ReadOnly Property ContextMenuInfo As ContextMenuInfo
        End Class

        Public Class DesiredSizeChangedEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oTamaño As Size)
                DesiredSize = oTamaño
            End Sub

            Public ReadOnly Property DesiredSize As Size
            ''' <summary>Set by the handler to have the widths checked again after the change.</summary>
            Public Property RepeatWidthChecks As Boolean
        End Class

        Public Class HeaderToggleClickEventArgs
            Inherits RoutedEventArgs

            Public Sub New(oColumna As VCdataGridHeader, nBoton As VCdataGridHeader.ClickedButton)
                Column = oColumna
                ClickedButton = nBoton
            End Sub

            Public ReadOnly Property Column As VCdataGridHeader
            Public ReadOnly Property ClickedButton As VCdataGridHeader.ClickedButton
        End Class

        ''' <summary>Asks for the value of a calculated cell ("@" binding): the handler sets Result.</summary>
        Public Class CalcularCeldaEventArgs
            Inherits RowEventArgs

            Public Sub New(oGrid As VCdataGridBase, nRow As Integer, cColumnBinding As String)
                MyBase.New(oGrid, nRow)
                ColumnBinding = cColumnBinding
            End Sub

            ''' <summary>The cell's field, without the "@".</summary>
            Public ReadOnly Property ColumnBinding As String
            Public Property Result As Object
        End Class
    End Class
End Namespace
