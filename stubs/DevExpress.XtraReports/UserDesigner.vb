' Stand-in for DevExpress 19.1's end-user report designer (DevExpress.XtraReports.UserDesigner): the design panel, its commands and their handlers; there is no design surface.
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.UI

Namespace DevExpress.XtraReports.UserDesigner
    Public Enum ReportCommand
        None
        NewReport
        OpenFile
        SaveFile
        SaveFileAs
        Closing
    End Enum

    Public Enum ReportState
        None
        Opening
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

    ''' <summary>
    ''' Holds the report being designed and its state, and runs commands through the handlers added with
    ''' AddCommandHandler (the last added first, while they ask for the next). No design surface is present,
    ''' so nothing is ever selected.
    ''' </summary>
    Public Class XRDesignPanel
        Inherits System.ComponentModel.Component

        Private ReadOnly lstHandlers As New List(Of ICommandHandler)

        Public ReadOnly Property Report As XtraReport
        Public Property ReportState As ReportState

        Public Sub OpenReport(report As XtraReport)
            _Report = report
            ReportState = ReportState.Opened
        End Sub

        Public Sub AddCommandHandler(handler As ICommandHandler)
            lstHandlers.Add(handler)
        End Sub

        Public Sub RemoveCommandHandler(handler As ICommandHandler)
            lstHandlers.Remove(handler)
        End Sub

        ''' <summary>Runs a command through the handlers; False when none of them took it.</summary>
        Public Function ExecCommand(command As ReportCommand, args As Object()) As Boolean
            For nPos = lstHandlers.Count - 1 To 0 Step -1
                Dim lSiguiente As Boolean = True
                If lstHandlers(nPos).CanHandleCommand(command, lSiguiente) Then
                    lstHandlers(nPos).HandleCommand(command, args)
                    If Not lSiguiente Then Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Closes the report through the Closing command; False when a handler cancelled it.</summary>
        Public Function CloseReport() As Boolean
            Dim e As New System.Windows.Forms.FormClosingEventArgs(System.Windows.Forms.CloseReason.UserClosing, False)
            ExecCommand(ReportCommand.Closing, {Me, e})
            If e.Cancel Then Return False
            _Report = Nothing
            ReportState = ReportState.None
            Return True
        End Function

        Public Function GetSelectedComponents() As Object()
            Return New Object() {}
        End Function

        Public Overloads Function GetService(Of T)() As T
            Return DirectCast(MyBase.GetService(GetType(T)), T)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraReports.Configuration
    Public Enum DataBindingMode
        Bindings
        Expressions
        ExpressionsAdvanced
    End Enum

    Public Enum PromptBoolean
        Prompt
        [True]
        [False]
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
