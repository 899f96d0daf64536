' Stand-in for DevExpress 19.1's grid lookup editor: LookUpEdit, its edit strategy (search text and display filter) and style settings.
Imports System.Windows
Imports System.Windows.Markup
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Editors

<Assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/grid", "DevExpress.Xpf.Grid.LookUp")>

Namespace DevExpress.Xpf.Grid.LookUp
    ''' <summary>A lookup editor over a grid of its items (see LookUpEditBase). A typed text that names no item goes to its strategy as the search text.</summary>
    Public Class LookUpEdit
        Inherits LookUpEditBase

        Public Property AutoPopulateColumns As Boolean = True

        Protected Overrides Function CreateEditStrategy() As EditStrategyBase
            Return New LookUpEditStrategy(Me)
        End Function

        ''' <summary>The items the display filter leaves (all without one).</summary>
        Public ReadOnly Property VisibleItems As IList(Of Object)
            Get
                Dim oFiltro = TryCast(EditStrategy, LookUpEditStrategy)?.ItemsProvider.DisplayFilterCriteria
                Return Items.Cast(Of Object).Where(Function(o) CriteriaOperator.Fit(oFiltro, Function(c) Miembro(o, c))).ToList
            End Get
        End Property

        Protected Overrides Sub Buscar(cTexto As String)
            Dim oStrategy = TryCast(EditStrategy, LookUpEditStrategy)
            If oStrategy Is Nothing Then Return
            oStrategy.AutoSearchText = cTexto
            oStrategy.UpdateDisplayFilter()
        End Sub
    End Class

    ''' <summary>Holds the display filter of a lookup's items.</summary>
    Public Class LookUpItemsProvider
        Public ReadOnly Property DisplayFilterCriteria As CriteriaOperator
        Public Sub SetDisplayFilterCriteria(oCriteria As CriteriaOperator, oHandle As Object)
            _DisplayFilterCriteria = oCriteria
        End Sub
    End Class

    ''' <summary>A lookup's edit strategy: UpdateDisplayFilter filters the items by the search text, as the editor's FilterCondition says.</summary>
    Public Class LookUpEditStrategy
        Inherits EditStrategyBase

        Public Sub New(oEditor As LookUpEdit)
            MyBase.New(oEditor)
        End Sub

        Public ReadOnly Property ItemsProvider As New LookUpItemsProvider
        Public Property AutoSearchText As String = ""
        Public ReadOnly Property CurrentDataViewHandle As Object = Nothing

        Public Overridable Sub UpdateDisplayFilter()
            Dim oEditor = DirectCast(Editor, LookUpEdit)
            Dim oFiltro As CriteriaOperator = Nothing
            If AutoSearchText <> "" Then
                Dim oCampo As New OperandProperty(oEditor.DisplayMember)
                Select Case oEditor.FilterCondition
                    Case FilterCondition.Contains
                        oFiltro = New FunctionOperator(FunctionOperatorType.Contains, oCampo, New OperandValue(AutoSearchText))
                    Case FilterCondition.Equals
                        oFiltro = New BinaryOperator(oCampo, New OperandValue(AutoSearchText), BinaryOperatorType.Equal)
                    Case Else
                        oFiltro = New FunctionOperator(FunctionOperatorType.StartsWith, oCampo, New OperandValue(AutoSearchText))
                End Select
            End If
            ItemsProvider.SetDisplayFilterCriteria(oFiltro, CurrentDataViewHandle)
        End Sub
    End Class

    Public Class SearchLookUpEditStyleSettings
        Inherits BaseEditStyleSettings
    End Class
End Namespace
