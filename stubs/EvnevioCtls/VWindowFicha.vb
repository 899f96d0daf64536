' Stand-in for EvnevioCtls' VWindowFicha: the window of a record form, with its record area (VCficha) and the checks run before a save.
Imports System.Windows
Imports System.Collections.ObjectModel
Imports System.Windows.Controls
Imports System.Windows.Markup

Namespace EvnevioCtls
    <ContentProperty("Paneles")>
    Partial Public Class VWindowFicha
        Inherits VWindow

        ''' <summary>The parts of a record window: its record area and the panels of its frame.</summary>
        Public Class FichaControls
            Private ReadOnly oWindow As VWindowBase

            Friend Sub New(oVentana As VWindowBase)
                oWindow = oVentana
            End Sub

            ''' <summary>The window's record area (the first VCficha in it).</summary>
            Public ReadOnly Property Ficha As VCficha
                Get
                    Return oWindow.FrameworkElements.OfType(Of VCficha).FirstOrDefault
                End Get
            End Property

            ''' <summary>The panel that holds the record area.</summary>
            Public ReadOnly Property PanelFicha As VCfichaPanel
                Get
                    Return oWindow.FrameworkElements.OfType(Of VCfichaPanel).FirstOrDefault
                End Get
            End Property

            ''' <summary>The field that shows the record's id (named sayEvnevioID), or Nothing.</summary>
            Public ReadOnly Property sayEvnevioID As VCtxtCore
                Get
                    Return oWindow.GetElementByName(Of VCtxtCore)(NameOf(sayEvnevioID))
                End Get
            End Property

            ''' <summary>The frame's panel around the content (title bar and lower bar).</summary>
            Public ReadOnly Property BackgroundPanel As New VCWindowBackgroundPanel
            ''' <summary>The frame's mark of a deleted record.</summary>
            Public ReadOnly Property VWNA_MarcaBorrado As New VWNA_MarcaBorrado
            ''' <summary>The text of the frame's lower bar.</summary>
            Public ReadOnly Property lblLowerPanel As New VCtexto
        End Class

        Public Sub New()
            Ctls = New FichaControls(Me)
            Validations = New VWindowValidations(Me)
            AddHandler Paneles.CollectionChanged, AddressOf PonerPaneles
        End Sub

        ''' <summary>The window's panels as its XAML lists them (its record panel, its grid panel...).</summary>
        Public ReadOnly Property Paneles As New ObservableCollection(Of UIElement)

        ''' <summary>One panel is the window's content; several share a DockPanel, the last filling what is left.</summary>
        Private Sub PonerPaneles(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs)
            Dim oAnterior = TryCast(Content, DockPanel)
            Content = Nothing
            If oAnterior IsNot Nothing Then oAnterior.Children.Clear()
            If Paneles.Count = 1 Then
                Content = Paneles(0)
            ElseIf Paneles.Count > 1 Then
                Dim oDock As New DockPanel
                For Each oPanel In Paneles
                    oDock.Children.Add(oPanel)
                Next
                Content = oDock
            End If
        End Sub

        Public ReadOnly Property Ctls As FichaControls
        Public ReadOnly Property Validations As VWindowValidations
    End Class
End Namespace
