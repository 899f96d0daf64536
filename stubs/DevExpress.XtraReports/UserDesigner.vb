' Stand-in for DevExpress 19.1's end-user report designer (DevExpress.XtraReports.UserDesigner): the design panel, its commands and their handlers, the ribbon form that TabletTPV's cReport.LanzarDiseñador opens; there is no design surface.
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.UI

Namespace DevExpress.XtraReports.UserDesigner
    Public Enum ReportCommand
        SaveFile
        SaveFileAs
        Closing
    End Enum

    Public Enum ReportState
        None
        Opened
        Changed
        Saved
    End Enum

    ''' <summary>Takes over designer commands (saving, closing…) before the designer's own handling.</summary>
    Public Interface ICommandHandler
        Sub HandleCommand(command As ReportCommand, args As Object())
        Function CanHandleCommand(command As ReportCommand, ByRef useNextHandler As Boolean) As Boolean
    End Interface

    Public Class DesignerLoadedEventArgs
        Inherits EventArgs

        Public Sub New(designerHost As IDesignerHost)
            Me.DesignerHost = designerHost
        End Sub
        Public ReadOnly Property DesignerHost As IDesignerHost
    End Class

    Public Delegate Sub DesignerLoadedEventHandler(sender As Object, e As DesignerLoadedEventArgs)

    ''' <summary>
    ''' Holds the report being designed, its state and the command handlers added to it. There is no design
    ''' surface to draw on: the panel's services (designer host, selection, toolbox) come from a .NET
    ''' DesignSurface that holds no component, so nothing is ever selected.
    ''' </summary>
    Public Class XRDesignPanel
        Inherits System.ComponentModel.Component

        Private ReadOnly oSuperficie As DesignSurface
        Private ReadOnly lstHandlers As New List(Of ICommandHandler)

        Public Sub New()
            Dim oServicios As New ServiceContainer
            oServicios.AddService(GetType(System.Drawing.Design.IToolboxService), New XRToolboxService)
            oSuperficie = New DesignSurface(oServicios)
        End Sub

        Public ReadOnly Property Report As XtraReport
        Public Property ReportState As ReportState

        Friend ReadOnly Property DesignerHost As IDesignerHost
            Get
                Return GetService(Of IDesignerHost)()
            End Get
        End Property

        Public Sub OpenReport(report As XtraReport)
            _Report = report
            ReportState = ReportState.Opened
        End Sub

        Public Sub AddCommandHandler(handler As ICommandHandler)
            lstHandlers.Add(handler)
        End Sub

        Public Function GetSelectedComponents() As Object()
            Dim oSeleccion = GetService(Of ISelectionService)()
            Return If(oSeleccion Is Nothing, New Object() {}, oSeleccion.GetSelectedComponents.Cast(Of Object).ToArray)
        End Function

        Public Overloads Function GetService(Of T)() As T
            Return DirectCast(oSuperficie.GetService(GetType(T)), T)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then oSuperficie.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The designer's toolbox: the items added to it, in one category.</summary>
    Friend Class XRToolboxService
        Inherits System.Drawing.Design.ToolboxService

        Private ReadOnly lstItems As New List(Of System.Drawing.Design.ToolboxItemContainer)

        Protected Overrides ReadOnly Property CategoryNames As System.Drawing.Design.CategoryNameCollection
            Get
                Return New System.Drawing.Design.CategoryNameCollection({""})
            End Get
        End Property

        Protected Overrides Property SelectedCategory As String = ""
        Protected Overrides Property SelectedItemContainer As System.Drawing.Design.ToolboxItemContainer

        Protected Overrides Function GetItemContainers() As IList
            Return lstItems
        End Function

        Protected Overrides Function GetItemContainers(categoryName As String) As IList
            Return lstItems
        End Function

        Protected Overrides Sub Refresh()
        End Sub
    End Class

    ''' <summary>Opens reports in design panels and tells when a panel has loaded its report.</summary>
    Public Class XRDesignMdiController
        Inherits System.ComponentModel.Component

        Public Event DesignPanelLoaded As DesignerLoadedEventHandler
        Public ReadOnly Property ActiveDesignPanel As XRDesignPanel

        Public Sub OpenReport(report As XtraReport)
            _ActiveDesignPanel = New XRDesignPanel
            _ActiveDesignPanel.OpenReport(report)
            Dim e As New DesignerLoadedEventArgs(_ActiveDesignPanel.DesignerHost)
            report.RaiseDesignerLoaded(e)
            RaiseEvent DesignPanelLoaded(_ActiveDesignPanel, e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _ActiveDesignPanel?.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The designer's ribbon form: its MDI controller opens the report in a design panel. There is no window.</summary>
    Public Class XRDesignRibbonForm
        Implements IDisposable

        Public ReadOnly Property DesignMdiController As New XRDesignMdiController

        Public Sub Dispose() Implements IDisposable.Dispose
            DesignMdiController.Dispose()
        End Sub
    End Class

    ''' <summary>The menus and toolbars of a design panel.</summary>
    Public Class XRDesignBarManager
        Inherits DevExpress.XtraBars.BarManager

        Public Property XRDesignPanel As XRDesignPanel
    End Class
End Namespace

Namespace DevExpress.XtraReports.Configuration
    Public Enum DataBindingMode
        Bindings
        Expressions
    End Enum

    Public Enum PromptBoolean
        Prompt
        [True]
    End Enum

    Public Class UserDesignerOptions
        Public Property DataBindingMode As DataBindingMode = DataBindingMode.Expressions
        Public Property ConvertBindingsToExpressions As PromptBoolean = PromptBoolean.Prompt
    End Class

    ''' <summary>Application-wide reporting settings.</summary>
    Public Class Settings
        Public Shared ReadOnly Property [Default] As New Settings
        Public ReadOnly Property UserDesignerOptions As New UserDesignerOptions
    End Class
End Namespace
