' Replaces the lookup editor's search filter with one built from a configurable column list. The
' editor hands a custom strategy to the base class. On each display-filter update, that strategy
' reads the editor's ColumnsToFilter and ORs one function test per column against the typed text.
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.LookUp
Imports DevExpress.Xpf.Editors
Imports DevExpress.Data.Filtering

Public Class CustomLookUpEdit
    Inherits LookUpEdit
    Private columnsToFilter_Renamed As List(Of ColumnItem)
    Public Sub New()
        ' Starts empty, so no column is tested until entries are added or the list is replaced;
        ' setting Nothing would make the For Each in CreateDisplayFilterCriteria throw.
        columnsToFilter_Renamed = New List(Of ColumnItem)()
    End Sub
    Public Property ColumnsToFilter() As List(Of ColumnItem)
        Get
            Return columnsToFilter_Renamed
        End Get
        Set(ByVal value As List(Of ColumnItem))
            columnsToFilter_Renamed = value
        End Set
    End Property
    Protected Overrides Function CreateEditStrategy() As EditStrategyBase
        Return New CustomLookUpEditStrategy(Me)
    End Function
End Class
Public Class ColumnItem
    Public Property FieldName() As String
    Public Property FunctionOperator() As FunctionOperatorType
End Class
Public Class CustomLookUpEditStrategy
    Inherits LookUpEditStrategy
    Public Sub New(ByVal editor As LookUpEdit)
        MyBase.New(editor)
    End Sub
    Public Overrides Sub UpdateDisplayFilter()
        ' The work is queued on the dispatcher rather than run inline, so the criteria are built
        ' from AutoSearchText as it stands when the queued action runs.
        Editor.Dispatcher.BeginInvoke(New System.Action(Sub()
                                                            ItemsProvider.SetDisplayFilterCriteria(CreateDisplayFilterCriteria(AutoSearchText), CurrentDataViewHandle)
                                                        End Sub))
    End Sub
    ''' <summary>
    ''' With columns Name (StartsWith) and Code (Contains) and text "ab", the result is
    ''' StartsWith(Name, 'ab') Or Contains(Code, 'ab'); with no columns the group has no operands.
    ''' </summary>
    Protected Function CreateDisplayFilterCriteria(ByVal text As String) As CriteriaOperator
        Dim lke As CustomLookUpEdit = CType(Editor, CustomLookUpEdit)
        Dim group As New GroupOperator()
        group.OperatorType = GroupOperatorType.Or

        For Each c As ColumnItem In lke.ColumnsToFilter
            Dim operands As New List(Of CriteriaOperator)()
            operands.Add(New OperandProperty() With {.PropertyName = c.FieldName})
            operands.Add(New OperandValue() With {.Value = text})
            group.Operands.Add(New FunctionOperator(c.FunctionOperator, operands))
        Next
        Return group
    End Function
End Class
