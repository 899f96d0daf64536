' Stand-in for EvnevioCtls' FrmMsg and frmLoading: the window of the maker's messages (VC_Mensaje) and its loading window.
Imports System.Windows
Imports System.Windows.Controls

Namespace EvnevioCtls
    Public Class FrmMsg
        Inherits VWindow

        ''' <summary>What a message window shows: its text, title and buttons, over which window.</summary>
        Public Class MessageParameters
            Public Sub New(cTexto As String, oOwner As Window)
                Texto = cTexto
                Owner = oOwner
            End Sub

            Public Property Texto As String
            Public Property Owner As Window
            Public Property Titulo As String = ""
            Public ReadOnly Property Botones As New List(Of String)
            ''' <summary>The button (1 = the first) that Enter presses; 0 also the first.</summary>
            Public Property BotonDefecto As Integer
            ''' <summary>What is shown between the text and the buttons (options, fields), or Nothing.</summary>
            Public Property Contenido As UIElement
        End Class

        ''' <summary>The number (1 = the first) of the button pressed; 0 while none.</summary>
        Public Property Resultado As Integer

        Public Sub New(oParametros As MessageParameters)
            Title = oParametros.Titulo
            SizeToContent = SizeToContent.WidthAndHeight
            WindowStartupLocation = If(oParametros.Owner Is Nothing, WindowStartupLocation.CenterScreen, WindowStartupLocation.CenterOwner)
            If oParametros.Owner IsNot Nothing Then Owner = oParametros.Owner
            Dim oPanel As New StackPanel With {.Margin = New Thickness(12)}
            oPanel.Children.Add(New TextBlock With {.Text = If(oParametros.Texto, "").Replace("<BR>", vbCrLf), .TextWrapping = TextWrapping.Wrap, .MaxWidth = 600})
            If oParametros.Contenido IsNot Nothing Then oPanel.Children.Add(oParametros.Contenido)
            Dim oBotones As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right, .Margin = New Thickness(0, 12, 0, 0)}
            For i = 0 To oParametros.Botones.Count - 1
                Dim nBoton = i + 1
                Dim oBoton As New VCbtn With {.Content = oParametros.Botones(i), .Margin = New Thickness(4, 0, 0, 0), .MinWidth = 80,
                                              .IsDefault = nBoton = Math.Max(1, oParametros.BotonDefecto)}
                AddHandler oBoton.Click, Sub()
                                             Resultado = nBoton
                                             Close()
                                         End Sub
                oBotones.Children.Add(oBoton)
            Next
            oPanel.Children.Add(oBotones)
            Content = oPanel
        End Sub

        ''' <summary>Shows the message as a modal window and returns the number of the button pressed (0 if closed without one).</summary>
        Public Shared Function Mostrar(oParametros As MessageParameters) As Integer
            Dim oFrm As New FrmMsg(oParametros)
            oFrm.ShowDialog()
            Return oFrm.Resultado
        End Function
    End Class

    ''' <summary>The window shown while something loads.</summary>
    Public Class frmLoading
        Inherits VWindowNaked
    End Class
End Namespace
