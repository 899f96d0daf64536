' Builds in code the DataTemplate that shows a group row's value in a DVGrid: a horizontal
' StackPanel holding VCtexto text controls and, in one case, a VCtxt. Each text comes from the
' column's GroupValuePlantilla, with {field} placeholders replaced by the row's values, or else
' from the column header followed by ": " and usually the row's value. Rows that are exactly
' DataRowView are read through the DataRow; every other row is cast to cRowBase and read through
' GetItem, with the same layout. The constructor flag decides whether one template lists every
' grouped column of the grid's table or card view, or only the column being grouped. Any exception
' makes SelectTemplate return Nothing.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Data
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Editors.Settings
Imports DevExpress.Xpf.Editors
Imports System.Text.RegularExpressions
Imports EvnevioDatos

Class CustomGroupValueTemplateSelector
    Inherits DataTemplateSelector

    ''' <summary>
    ''' Matches placeholders of the form {Name}, meaning braces around one or more word characters.
    ''' It is created on first use and reused by later calls.
    ''' </summary>
    Private oRegex As Regex
    ''' <summary>
    ''' Set once by the constructor. When True, a template shows all grouped columns; when False, it
    ''' shows only the column of the current group value.
    ''' </summary>
    Private lMostrarTodos As Boolean

    Public Sub New(ByVal lMostrarTodosvalores As Boolean)
        MyBase.New()
        lMostrarTodos = lMostrarTodosvalores
    End Sub

    ''' <summary>
    ''' Returns Nothing when the row is missing or any step throws. It returns an empty template,
    ''' with no visual tree, for detached or deleted DataRowView rows. It also returns one in the
    ''' show-all case when the group value belongs to a view other than the grid's current view.
    ''' </summary>
    Public Overrides Function SelectTemplate(ByVal item As Object,
                                             ByVal container As DependencyObject) As DataTemplate
        Try
            Dim oDT As New DataTemplate
            Dim oCol As DevExpress.Xpf.Grid.GridColumn
            Dim oDCol As DVGridColumn
            Dim oSP As FrameworkElementFactory
            Dim oCtrl As FrameworkElementFactory
            Dim cText As String
            Dim oMatch As Match

            ' A non-GridGroupValueData item makes this cast throw, and the Catch turns that into
            ' Nothing.
            Dim oGroupV As GridGroupValueData = CType(item, GridGroupValueData)
            If oGroupV.RowData.Row Is Nothing Then Return Nothing

            ' This is an exact type comparison. A row of any other type skips this block and is
            ' handled by the cRowBase path below.
            If oGroupV.RowData.Row.GetType Is GetType(DataRowView) Then
                ' Rows that are detached or deleted get a template that renders nothing, because
                ' reading the current values of a deleted DataRow throws.
                If CType(oGroupV.RowData.Row, DataRowView).Row.RowState = DataRowState.Detached Then Return oDT
                If CType(oGroupV.RowData.Row, DataRowView).Row.RowState = DataRowState.Deleted Then Return oDT

                oSP = New FrameworkElementFactory(GetType(StackPanel))
                oDT.VisualTree = oSP
                oSP.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal)
                oSP.SetValue(StackPanel.HorizontalAlignmentProperty, HorizontalAlignment.Stretch)

                If lMostrarTodos Then
                    Dim lPr As Boolean = True
                    ' Only the grid's own view gets the combined text. Group values from any other
                    ' view get an empty template.
                    If oGroupV.View IsNot DVGridExtensions.Grid(oGroupV).View Then Return oDT

                    ' Grouped columns are taken in group order from the table view or the card
                    ' view, depending on Vista. Each one becomes its own VCtexto.
                    For Each oCol In If(DVGridExtensions.Grid(oGroupV).Vista = DVGrid.eTipoVista.Tabla, DVGridExtensions.Grid(oGroupV).VistaTabla.GroupedColumns, DVGridExtensions.Grid(oGroupV).VistaTarjeta.GroupedColumns)
                        oDCol = oCol
                        oCtrl = New FrameworkElementFactory(GetType(EvnevioCtls.VCtexto))
                        ' Each text after the first gets a 10-unit left margin. For example, three
                        ' grouped columns get margins of 0, 10 and 10.
                        If lPr = False Then
                            oCtrl.SetValue(STACKPANEL.MarginProperty, New Thickness(10, 0, 0, 0))
                        End If
                        cText = oDCol.GroupValuePlantilla
                        ' With no template, the text is the header, a colon and the row's value
                        ' for the column's Binding field, for example "Estado: 3".
                        If cText = "" Then
                            cText = oDCol.Cabecera.ToString + ": " + CType(oGroupV.RowData.Row, DataRowView).Row.Item(oDCol.Binding).ToString()
                        Else
                            If oRegex Is Nothing Then oRegex = New Regex("\{\w+\}")
                            ' Matches are collected from the template before any replacement, and
                            ' each match is replaced by the row field named inside the braces. For
                            ' example, "{Codigo} - {Tipo}" on a row with Codigo=7 and Tipo=B
                            ' becomes "7 - B". A name the row does not contain throws, and the
                            ' selector then returns Nothing.
                            For Each oMatch In oRegex.Matches(cText)
                                cText = cText.Replace(oMatch.Value, CType(oGroupV.RowData.Row, DataRowView).Item(oMatch.Value.Replace("{", "").Replace("}", "")).ToString())
                            Next
                        End If
                        oCtrl.SetValue(EvnevioCtls.VCtexto.TextProperty, cText)
                        oSP.AppendChild(oCtrl)
                        lPr = False
                    Next
                Else
                    oDCol = oGroupV.Column
                    oCtrl = New FrameworkElementFactory(GetType(EvnevioCtls.VCtexto))
                    cText = oDCol.GroupValuePlantilla
                    ' This branch also treats a Nothing template as empty, and it takes the label
                    ' from Header rather than Cabecera.
                    If cText Is Nothing OrElse cText = "" Then
                        ' When the table view has EditarCabeceras set, the value is left out and
                        ' the text is just "Header: ". The value is then shown by the VCtxt added
                        ' below.
                        cText = oDCol.Header.ToString + ": " + If(Not DVGridExtensions.Grid(oGroupV) Is Nothing AndAlso DVGridExtensions.Grid(oGroupV).VistaTabla.EditarCabeceras, "", CType(oGroupV.RowData.Row, DataRowView).Row.Item(oDCol.Binding).ToString)
                    Else
                        If oRegex Is Nothing Then oRegex = New Regex("\{\w+\}")
                        For Each oMatch In oRegex.Matches(cText)
                            cText = cText.Replace(oMatch.Value, CType(oGroupV.RowData.Row, DataRowView).Item(oMatch.Value.Replace("{", "").Replace("}", "")).ToString())
                        Next
                    End If
                    oCtrl.SetValue(EvnevioCtls.VCtexto.TextProperty, cText)
                    oSP.AppendChild(oCtrl)
                    If Not DVGridExtensions.Grid(oGroupV) Is Nothing AndAlso DVGridExtensions.Grid(oGroupV).VistaTabla.EditarCabeceras Then
                        Dim oCtrl5 As FrameworkElementFactory
                        oCtrl5 = New FrameworkElementFactory(GetType(EvnevioCtls.VCtxt))
                        ' The VCtxt, named "GroupTexto", receives through GroupTextConverter both
                        ' the group value data itself and its RowData.RowHandle.Value. Both
                        ' bindings are one-way.
                        Dim oMulti As New MultiBinding With {.Converter = New Converters.GroupTextConverter, .Mode = BindingMode.OneWay}
                        ' A Binding with no Path binds to the element's data context itself, which
                        ' here is the group value data.
                        oMulti.Bindings.Add(New Binding With {.Mode = BindingMode.OneWay})
                        oMulti.Bindings.Add(New Binding With {.Path = New PropertyPath("RowData.RowHandle.Value"), .Mode = BindingMode.OneWay})
                        oCtrl5.SetValue(EvnevioCtls.VCtxt.ValorProperty, oMulti)
                        oCtrl5.SetValue(EvnevioCtls.VCtxt.NameProperty, "GroupTexto")
                        oSP.AppendChild(oCtrl5)
                    End If
                End If
                Return oDT
            End If

            ' Non-DataRowView rows use the same layout and read their values through
            ' cRowBase.GetItem.
            oSP = New FrameworkElementFactory(GetType(StackPanel))
            oDT.VisualTree = oSP
            oSP.SetValue(STACKPANEL.OrientationProperty, Orientation.Horizontal)
            oSP.SetValue(STACKPANEL.HorizontalAlignmentProperty, HorizontalAlignment.Stretch)

            If lMostrarTodos Then
                Dim lPr As Boolean = True
                If oGroupV.View IsNot DVGridExtensions.Grid(oGroupV).View Then Return oDT
                For Each oCol In If(DVGridExtensions.Grid(oGroupV).Vista = DVGrid.eTipoVista.Tabla, DVGridExtensions.Grid(oGroupV).VistaTabla.GroupedColumns, DVGridExtensions.Grid(oGroupV).VistaTarjeta.GroupedColumns)
                    oDCol = oCol
                    oCtrl = New FrameworkElementFactory(GetType(EvnevioCtls.VCtexto))
                    If lPr = False Then
                        oCtrl.SetValue(STACKPANEL.MarginProperty, New Thickness(10, 0, 0, 0))
                    End If
                    cText = oDCol.GroupValuePlantilla
                    ' On this path, a column without a template shows only its header and a colon,
                    ' with no row value.
                    If cText = "" Then
                        cText = oDCol.Cabecera.ToString + ": "
                    Else
                        If oRegex Is Nothing Then oRegex = New Regex("\{\w+\}")
                        For Each oMatch In oRegex.Matches(cText)
                            cText = cText.Replace(oMatch.Value, CType(oGroupV.RowData.Row, cRowBase).GetItem(oMatch.Value.Replace("{", "").Replace("}", "")).ToString())
                        Next
                    End If
                    oCtrl.SetValue(EvnevioCtls.VCtexto.TextProperty, cText)
                    oSP.AppendChild(oCtrl)
                    lPr = False
                Next
            Else
                oDCol = oGroupV.Column
                oCtrl = New FrameworkElementFactory(GetType(EvnevioCtls.VCtexto))
                cText = oDCol.GroupValuePlantilla
                If cText Is Nothing OrElse cText = "" Then
                    cText = oDCol.Cabecera.ToString + ": " + If(Not DVGridExtensions.Grid(oGroupV) Is Nothing AndAlso DVGridExtensions.Grid(oGroupV).VistaTabla.EditarCabeceras, "", CType(oGroupV.RowData.Row, cRowBase).GetItem(oDCol.Binding).ToString)
                Else

                    If oRegex Is Nothing Then oRegex = New Regex("\{\w+\}")
                    For Each oMatch In oRegex.Matches(cText)
                        cText = cText.Replace(oMatch.Value, CType(oGroupV.RowData.Row, cRowBase).GetItem(oMatch.Value.Replace("{", "").Replace("}", "")).ToString())
                    Next
                End If
                oCtrl.SetValue(EvnevioCtls.VCtexto.TextProperty, cText)
                oSP.AppendChild(oCtrl)
                If Not DVGridExtensions.Grid(oGroupV) Is Nothing AndAlso DVGridExtensions.Grid(oGroupV).VistaTabla.EditarCabeceras Then
                    Dim oCtrl5 As FrameworkElementFactory
                    oCtrl5 = New FrameworkElementFactory(GetType(EvnevioCtls.VCtxt))
                    Dim oMulti As New MultiBinding With {.Converter = New Converters.GroupTextConverter, .Mode = BindingMode.OneWay}
                    oMulti.Bindings.Add(New Binding With {.Mode = BindingMode.OneWay})
                    oMulti.Bindings.Add(New Binding With {.Path = New PropertyPath("RowData.RowHandle.Value"), .Mode = BindingMode.OneWay})
                    oCtrl5.SetValue(EvnevioCtls.VCtxt.ValorProperty, oMulti)
                    oCtrl5.SetValue(EvnevioCtls.VCtxt.NameProperty, "GroupTexto")
                    oSP.AppendChild(oCtrl5)
                End If
            End If
            Return oDT
        Catch
            Return Nothing
        End Try
    End Function
End Class
