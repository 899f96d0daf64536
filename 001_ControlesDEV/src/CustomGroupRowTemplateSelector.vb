Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
'Este se usará para cuando en un GridControl hay más de un nivel de agrupación
'Mostará la cabecera de grupo para cualquiera mos el último
Class CustomGroupRowTemplateSelector
    Inherits DataTemplateSelector

#Region "Constructor"
    Sub New(oDataTemplate As DataTemplate, oEmpty As DataTemplate)
        oDefaultTemplate = oDataTemplate
        oEmptyTemplate = oEmpty
    End Sub
#End Region

#Region "Varaibles locales"
    Private oDefaultTemplate As DataTemplate
    Private oEmptyTemplate As DataTemplate
#End Region

    ''' <summary>
    ''' Only the deepest grouping level gets the default template: with three levels, levels 0 and 1
    ''' get the empty one and level 2 the default.
    ''' </summary>
    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate
        Dim dtTipo As DataTemplate
        Dim data As GroupRowData = DirectCast(item, GroupRowData)

        ' Reading the values of a deleted DataRow throws, so these rows get the empty template
        ' before anything else is read. Rows that are not DataRowViews have no row state and go on
        ' to the level check.
        Dim oRowView As System.Data.DataRowView = TryCast(data.Row, System.Data.DataRowView)
        If oRowView IsNot Nothing AndAlso oRowView.Row.RowState = DataRowState.Detached Then
            Return oEmptyTemplate
        ElseIf oRowView IsNot Nothing AndAlso oRowView.Row.RowState = DataRowState.Deleted Then
            Return oEmptyTemplate
        End If

        Try
            'Si es el último grupo el que me piden mostrar la cabecera de grupo
            If data.GroupLevel < data.Grid.GroupCount - 1 Then
                dtTipo = oEmptyTemplate
                Exit Try
            End If

            dtTipo = oDefaultTemplate

        Catch

            ' Any failure while comparing levels falls back to the empty template.
            dtTipo = oEmptyTemplate
        End Try
        Return dtTipo
    End Function

End Class
