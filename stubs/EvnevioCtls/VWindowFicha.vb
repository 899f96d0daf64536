' Stand-in for EvnevioCtls' VWindowFicha: the window of a record form, with its record area (VCficha) and the checks run before a save.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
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
        End Sub

        Public ReadOnly Property Ctls As FichaControls
        Public ReadOnly Property Validations As VWindowValidations
    End Class
End Namespace
