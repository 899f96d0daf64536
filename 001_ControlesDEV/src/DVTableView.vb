' Wraps a DevExpress TableView for a DVGrid and maps Spanish-named properties onto the view's own
' switches. It also shapes the column header menu by adding removal actions to
' ColumnMenuCustomizations. The constructor sets its defaults through those properties, so their
' setters run in order. The order matters: enabling grouping clears the customization list, so the
' constructor adds its menu removals only after that. A drag-and-drop helper for the parent grid
' is created on first use, and the group-row merge flag swaps the group value template selector.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
Public Class DVTableView
    Inherits TableView

#Region "Constructor"
    Public Sub New(oParentGrid As DVGrid)
        oGrid = oParentGrid
        Me.AllowEditing = False
        Me.ShowIndicator = False

        MostrarFilaFiltros = False
        PermitirMenuFiltrar = False
        ' The backing field starts False, so this assignment runs the whole setter and clears
        ' ColumnMenuCustomizations; the removal actions below have to come after it or they would
        ' be wiped.
        PermitirAgrupar = True
        PermitirReordenarColumnas = False
        MostrarCabeceras = True
        PermitirOrdenar = True
        Me.AllowConditionalFormattingMenu = True
        ' The merge field starts unset, so even this False assignment installs a
        ' CustomGroupValueTemplateSelector built with False.
        UnirGroupRows = False
        EditarCabeceras = False
        ' Strips the sort, clear-sort, group-interval, column-chooser and grouping entries from
        ' the header menu, while sorting itself stays enabled through PermitirOrdenar.
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNamesBase.SortAscending})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNamesBase.SortDescending})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNamesBase.ClearSorting})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNames.MenuColumnGroupInterval})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNamesBase.ColumnChooser})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNames.GroupColumn})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNames.ClearGrouping})
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = DevExpress.Xpf.Grid.DefaultColumnMenuItemNames.GroupBox})
    End Sub
#End Region

#Region "Evento"
#End Region

#Region "Varial parental"
    Private oGrid As DVGrid
    Private _DragDropManager As DVDragDropGrid
#End Region

#Region "variables locales"
    Private lUnirGroupRows As Boolean? = Nothing
#End Region


#Region "Propiedades"
    Public ReadOnly Property DragDrop() As DVDragDropGrid
        Get
            ' Builds the DVDragDropGrid on first read from the grid given to the constructor and
            ' reuses it afterwards.
            If _DragDropManager Is Nothing Then _DragDropManager = New DVDragDropGrid(oGrid)
            Return _DragDropManager
        End Get
    End Property

    Private Sub OnLoaded() Handles Me.Loaded
    End Sub

    Public Property UnirGroupRows() As Boolean
        Get
            Return lUnirGroupRows.HasValue AndAlso lUnirGroupRows.Value
        End Get
        Set(value As Boolean)
            If Not Me.lUnirGroupRows.HasValue OrElse Not Me.lUnirGroupRows.Value = value Then
                lUnirGroupRows = value
                ' Each real change replaces GroupValueTemplateSelector with a new selector built
                ' with the new flag.
                If value Then
                    Dim oResource As New ResourceDictionary
                    Dim uri As New System.Uri("pack://application:,,,/ControlesDEV;component/xaml/DVGridRecursos.xaml", System.UriKind.Absolute)
                    oResource.Source = uri
                    GroupValueTemplateSelector = New CustomGroupValueTemplateSelector(True)

                Else
                    GroupValueTemplateSelector = New CustomGroupValueTemplateSelector(False)

                End If

            End If
        End Set
    End Property

    Public Property MostrarFilaFiltros As Boolean
        Get
            ' Assigning to the property name sets the getter's return value, so this returns
            ' ShowAutoFilterRow.
            MostrarFilaFiltros = ShowAutoFilterRow
        End Get
        Set(value As Boolean)
            ShowAutoFilterRow = value
        End Set
    End Property

    Public Property PermitirMenuFiltrar As Boolean
        Get
            PermitirMenuFiltrar = AllowColumnFiltering
        End Get
        Set(value As Boolean)
            AllowColumnFiltering = value
        End Set
    End Property

    Public Property EditarCabeceras() As Boolean
        Get
            Return _editarCabeceras
        End Get
        Set(value As Boolean)
            _editarCabeceras = value
        End Set
    End Property
#End Region

#Region "Variable de estado"
    Private _editarCabeceras As Boolean

#End Region
    Public Property PermitirAgrupar() As Boolean
        Get
            Return _permitirAgrupar
        End Get
        Set(value As Boolean)
            ' Assigning the current value returns early, so the group panel and the menu list are
            ' left as they are.
            If value = PermitirAgrupar Then Exit Property
            _permitirAgrupar = value
            Me.ShowGroupPanel = value
            AllowGrouping = value
            If value Then
                ' Clearing drops every customization, including the removals added by the
                ' constructor or by an earlier False assignment, so the full default column menu
                ' comes back.
                ColumnMenuCustomizations.Clear()
            Else
                ' Each call appends one removal action; a later True assignment clears them all
                ' again before grouping is offered.
                EliminarAccionColumna(DefaultColumnMenuItemNames.GroupColumn)
                EliminarAccionColumna(DefaultColumnMenuItemNames.UnGroupColumn)
                EliminarAccionColumna(DefaultColumnMenuItemNames.FullCollapse)
                EliminarAccionColumna(DefaultColumnMenuItemNames.FullExpand)
                EliminarAccionColumna(DefaultColumnMenuItemNames.MenuColumnGroupInterval)
                EliminarAccionColumna(DefaultColumnMenuItemNames.GroupSummaryEditor)
                EliminarAccionColumna(DefaultColumnMenuItemNames.ClearGrouping)
                EliminarAccionColumna(DefaultColumnMenuItemNames.GroupBox)
            End If
        End Set
    End Property

    Private _permitirAgrupar As Boolean

#Region "Propiedades"

    Public Property PermitirReordenarColumnas As Boolean
        Get
            PermitirReordenarColumnas = AllowColumnMoving
        End Get
        Set(value As Boolean)
            AllowColumnMoving = value
        End Set
    End Property

    Public Property PermitirOrdenar As Boolean
        Get
            Return Me.AllowSorting
        End Get
        Set(value As Boolean)
            Me.AllowSorting = value
        End Set
    End Property

    Public Property OcultarFilaSeleccionada As Boolean
        Get
            ' Reads True only when RowStyle is the very object stored under
            ' DVGridSelectedRowHiddenStyle in this view's own Resources.
            Return Me.RowStyle Is Me.Resources("DVGridSelectedRowHiddenStyle")
        End Get
        Set(value As Boolean)
            If value Then
                ' Both styles are looked up in the view's Resources dictionary by key, and the
                ' chosen object is assigned to RowStyle as it is.
                Me.RowStyle = Me.Resources("DVGridSelectedRowHiddenStyle")
            Else
                Me.RowStyle = Me.Resources("DVGridSelectedRowBaseStyle")
            End If
        End Set
    End Property
    Public Property MostrarCabeceras As Boolean
        Get
            Return Me.ShowColumnHeaders
        End Get
        Set(value As Boolean)
            Me.ShowColumnHeaders = value
        End Set
    End Property

#End Region

#Region "Métodos"
    Private Sub EliminarAccionColumna(nombre As String)
        ' Appends a RemoveBarItemAndLinkAction for the given menu item name to
        ' ColumnMenuCustomizations.
        ColumnMenuCustomizations.Add(New DevExpress.Xpf.Bars.RemoveBarItemAndLinkAction With {.ItemName = nombre})
    End Sub
#End Region
End Class
