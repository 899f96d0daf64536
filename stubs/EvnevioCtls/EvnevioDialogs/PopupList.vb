' Stand-in for EvnevioDialogs' PopupList: a drop-down list (a VCdataGrid in a frameless window) from which the user picks a row, typing to filter it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports EvnevioCtls

Namespace EvnevioDialogs
    Public Class PopupList
        Inherits VWindowNaked

        ''' <summary>Where the list opens.</summary>
        Public Enum ePositions
            ''' <summary>Where the caller places it itself.</summary>
            Programmatically
            ''' <summary>Below the element, left edges lined up.</summary>
            MarcoBottom
            ''' <summary>At the bottom left of the element (a window).</summary>
            MarcoBottomLeft
            ''' <summary>Just below the element, left edges lined up.</summary>
            RelativeTo_SelfBelowLeftAligned_Exact
            ''' <summary>Just below the element, right edges lined up.</summary>
            RelativeTo_SelfBelowRightAligned_Exact
        End Enum

        ''' <summary>Filters the list by the text typed (lBorrarFiltroPrevio: the filter before goes; lBorrarDefinitivamente: the list is shown whole again).</summary>
        Public Delegate Sub FilterHandler(oLista As PopupList, cTextFiltered As String, lBorrarFiltroPrevio As Boolean, lBorrarDefinitivamente As Boolean)

        ''' <summary>Lists close when they lose the focus (a click outside them), as popups do.</summary>
        Public Shared Property CustomPopupEnabled As Boolean

        ''' <summary>Makes the application's lists behave as popups (see CustomPopupEnabled).</summary>
        Public Shared Sub EnableCustomPopup()
            CustomPopupEnabled = True
        End Sub

        Private ReadOnly btnCancelar As New VCbtn With {.Content = "Cancelar", .Visibility = Visibility.Collapsed}
        Private nPosicion As ePositions = ePositions.Programmatically
        Private oRelativoA As FrameworkElement
        Private nResultado As Integer = -1
        Private cFiltro As String = ""

        Public Sub New()
            SizeToContent = SizeToContent.WidthAndHeight
            AllowMultipleInstances = True
            Dim oPanel As New DockPanel
            DockPanel.SetDock(btnCancelar, Dock.Bottom)
            oPanel.Children.Add(btnCancelar)
            oPanel.Children.Add(DataGrid)
            Content = oPanel
            AddHandler DataGrid.ClickItem, Sub(s, e) Aceptar(e.Row)
            AddHandler btnCancelar.Click, Sub() Close()
        End Sub

        Public ReadOnly Property DataGrid As New VCdataGrid

        Public ReadOnly Property Columns As VCdataGridColumns
            Get
                Return DataGrid.Columns
            End Get
        End Property

        Public Property BackgroundSelector As VCdataGridBase.ItemBackgroundSelectionEventHandler
            Get
                Return DataGrid.BackgroundSelector
            End Get
            Set(value As VCdataGridBase.ItemBackgroundSelectionEventHandler)
                DataGrid.BackgroundSelector = value
            End Set
        End Property

        ''' <summary>The field the typed text filters on.</summary>
        Public Property ColumnaFiltrable As String
        Public Property Filter As FilterHandler
        ''' <summary>The list opens even with a single row.</summary>
        Public Property ShowAlways As Boolean

        Public Property ShowCancelButton As Boolean
            Get
                Return btnCancelar.Visibility = Visibility.Visible
            End Get
            Set(value As Boolean)
                btnCancelar.Visibility = If(value, Visibility.Visible, Visibility.Collapsed)
            End Set
        End Property

        Public Sub SetPosition(nPosicionLista As ePositions, oElemento As FrameworkElement)
            nPosicion = nPosicionLista
            oRelativoA = oElemento
        End Sub

        ''' <summary>Opens the list under the field (lAltCombo: right edges lined up).</summary>
        Public Sub SetPosition(oGet As VCget, lAltCombo As Boolean)
            SetPosition(If(lAltCombo, ePositions.RelativeTo_SelfBelowRightAligned_Exact, ePositions.RelativeTo_SelfBelowLeftAligned_Exact), oGet)
        End Sub

        ''' <summary>
        ''' Shows the rows of oDatos with nRowActual current, and waits: the row clicked (or current on Enter) is
        ''' returned, -1 when the list is closed without one (Escape, Cancelar). With a single row and no
        ''' ShowAlways, that row is returned without showing the list.
        ''' </summary>
        Public Overloads Function Run(oDatos As Object, tFila As Type, nRowActual As Integer) As Integer
            DataGrid.SetDataSource(oDatos)
            If Not ShowAlways AndAlso DataGrid.DataSource IsNot Nothing AndAlso DataGrid.DataSource.Count = 1 Then Return 0
            DataGrid.SetCurrentItem(nRowActual)
            nResultado = -1
            cFiltro = ""
            PosicionarVentana(nPosicion, oRelativoA)
            If MyBase.Run() Then Wait()
            Return nResultado
        End Function

        Private Sub Aceptar(nRow As Integer)
            nResultado = nRow
            Close()
        End Sub

        ''' <summary>Enter picks the current row, Escape closes; the text typed filters the list (Backspace takes a letter away).</summary>
        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            Select Case e.Key
                Case Key.Enter
                    Aceptar(DataGrid.CurrentRow)
                    e.Handled = True
                Case Key.Escape
                    Close()
                    e.Handled = True
                Case Key.Back
                    If cFiltro <> "" Then
                        Filtrar(cFiltro.Substring(0, cFiltro.Length - 1))
                        e.Handled = True
                    End If
            End Select
            If Not e.Handled Then MyBase.OnPreviewKeyDown(e)
        End Sub

        Protected Overrides Sub OnPreviewTextInput(e As TextCompositionEventArgs)
            MyBase.OnPreviewTextInput(e)
            If e.Text = "" OrElse Char.IsControl(e.Text(0)) Then Return
            Filtrar(cFiltro & e.Text)
            e.Handled = True
        End Sub

        Private Sub Filtrar(cTexto As String)
            If Filter Is Nothing Then Return
            cFiltro = cTexto
            Filter.Invoke(Me, cTexto, True, False)
            DataGrid.Items.Refresh()
            DataGrid.SetCurrentItem(0)
        End Sub

        Protected Overrides Sub OnDeactivated(e As EventArgs)
            MyBase.OnDeactivated(e)
            If CustomPopupEnabled AndAlso IsVisible Then Close()
        End Sub

        Protected Overrides Sub OnClosed(e As EventArgs)
            MyBase.OnClosed(e)
            EndWait()
        End Sub
    End Class
End Namespace
