' Shows the article categories as an expanded tree and lets the user pick one, pick all, or
' cancel. The caller reads the result from xVars once the window closes. lOk is True after a
' choice, and rvCategoria holds the chosen row, or Nothing when all categories are chosen. A
' category already set in xVars is selected again when the tree loads. When the window closes, the
' parent passed to Run has its wait ended.
Imports EvnevioCtls
Imports System.Windows
Imports EvnevioDatos
Imports DevExpress.Xpf.Grid
Imports DevExpress.Data
Imports DevExpress.Xpf.Editors

Partial Public Class FrmCategorias
    Inherits ThemedWindow
#Region "Variables"
    Private tvArboles As New ArbolesList
    Private rvCategoriaSeleccionada As ArbolesRow = Nothing

    Public xVars As New sVars
    Private oFrmPadre As ThemedWindow
#End Region


#Region "Load"
    ''' <summary>
    ''' Set xVars before calling this so the earlier category is selected again. The parent is kept
    ''' for the Closed handler.
    ''' </summary>
    Public Sub Run(frmPadre As ThemedWindow)
        oFrmPadre = frmPadre


        Run()
    End Sub
    Private Sub Run()
        Refresh()


        Show()

    End Sub

    Public Sub Refresh()

        With tvArboles.SQL
            .SELEC(.evnevioID, .Tipo, .Nombre, .ID_Padre, .RutaPadre)
            .WHERE(.Tipo.IGUAL(eArboles_Tipo.Articulos))
            ' Rows come back sorted by parent and then by name.
            .ORDER_BY(.ID_Padre, .Nombre)

            tvArboles.Execute(false)
        End With

        With trvCategorias
            .ItemsSource = tvArboles.VistaGrid
            .View.ExpandAllNodes
            ' The match is by evnevioID because every Refresh loads new row objects.
            If Not xVars.rvCategoria Is Nothing Then .CurrentItem = tvArboles.SelectRow(Function(rv As ArbolesRow) rv.evnevioID = xVars.rvCategoria.evnevioID)
        End With
    End Sub
#End Region

#Region "ROW"

#End Region

#Region "CHEKED"
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        xVars.lOk = False

        Close()
    End Sub

    Private Sub chkCategoriasIncluidoEn_Checked(sender As Object, e As RoutedEventArgs) Handles chkCategoriaIncluidoEn.Checked
        ' When checked, the name filter matches text anywhere in the name. When unchecked, it goes
        ' back to Like matching.
        trvCategorias.Columns.Item("Nombre").AutoFilterCondition = AutoFilterCondition.Contains
    End Sub


    Private Sub chkCategoriasIncluidoEn_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkCategoriaIncluidoEn.Unchecked
        trvCategorias.Columns.Item("Nombre").AutoFilterCondition = AutoFilterCondition.Like
    End Sub
#End Region

#Region "MouseDownEvent"
    Private Sub view_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles view.MouseLeftButtonUp

        Dim hitInfo = view.CalcHitInfo(TryCast(e.OriginalSource, DependencyObject))
        ' Only a click on a row in the active window counts as a choice. A click on the expand
        ' arrow only opens or closes that node.
        If IsActive AndAlso hitInfo.InRow AndAlso hitInfo.HitTest <> TreeListViewHitTest.ExpandButton Then
            xVars.rvCategoria = trvCategorias.CurrentItem
            xVars.lOk = True
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Confirming with no category means all categories.
    ''' </summary>
    Private Sub btnTodas_Click(sender As Object, e As RoutedEventArgs) Handles btnTodas.Click
        xVars.rvCategoria = Nothing
        xVars.lOk = True

        Close()

    End Sub
#End Region

    Private Sub searchControl_KeyUp(ByVal sender As Object, ByVal e As EditValueChangedEventArgs) Handles fltCategoria.EditValueChanged
        ' Each edit filters the Nombre column, using whichever condition the checkbox last set.
        trvCategorias.Columns.Item("Nombre").AutoFilterValue = fltCategoria.Text
    End Sub

    Private Sub Editor_PreviewMouseDown(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles fltCategoria.PreviewMouseDown
        oApoyo.ShowTeclado
    End Sub

    Private Sub ThemedWindow_Closed(sender As Object, e As EventArgs)
        ' The parent is Nothing unless Run was given one, so there is no parent wait to end in
        ' that case.
        If Not (oFrmPadre Is Nothing) Then
           oFrmPadre.EndWait 
        End If
    End Sub

#Region "Classes"
    Public class sVars
        Public Property rvCategoria As ArbolesRow
        Public Property lOk As Boolean
    End Class
#End Region

End Class
