' Stand-in for EvnevioCtls' VC_MsgNoWait: a message that stays on screen, without buttons to wait for, while the program works.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace EvnevioCtls
    Public Class VC_MsgNoWait
        Public Property Icono As VC_Mensaje.eIconos = VC_Mensaje.eIconos.Informacion
        Public Property Imagen As ImageSource
        Public Property HasProgressBar As Boolean
        ''' <summary>The text shown (it changes with UpdateCaption).</summary>
        Public Property Texto As String = ""
        Public Property Titulo As String = ""
        ''' <summary>Where the message shows (-1: centred on the screen).</summary>
        Public Property Left As Double = -1
        Public Property Top As Double = -1
        ''' <summary>The message stays over the other windows.</summary>
        Public Property TopMost As Boolean = True
        ''' <summary>When Show showed it.</summary>
        Public ReadOnly Property Mostrado As Date

        Private oVentana As Window
        Private oTexto As TextBlock

        ''' <summary>Shows the message and returns at once; nAncho (NaN: the text's) is its width.</summary>
        Public Sub Show(cTexto As String, Optional cTitulo As String = Nothing, Optional nBotones As VC_Mensaje.eBotones = VC_Mensaje.eBotones.Ninguno,
                        Optional nAncho As Double = Double.NaN, Optional eAjuste As TextWrapping = TextWrapping.Wrap)
            Texto = cTexto
            If cTitulo IsNot Nothing Then Titulo = cTitulo
            oTexto = New TextBlock With {.Text = TextoPlano(), .TextWrapping = eAjuste, .Margin = New Thickness(12)}
            If Not Double.IsNaN(nAncho) Then oTexto.Width = nAncho
            Dim oPanel As New StackPanel
            oPanel.Children.Add(oTexto)
            If HasProgressBar Then oPanel.Children.Add(New ProgressBar With {.IsIndeterminate = True, .Height = 12, .Margin = New Thickness(12, 0, 12, 12)})
            oVentana = New Window With {.Title = Titulo, .Content = oPanel, .SizeToContent = SizeToContent.WidthAndHeight, .ResizeMode = ResizeMode.NoResize,
                                        .ShowInTaskbar = False, .Topmost = TopMost, .WindowStyle = WindowStyle.ToolWindow}
            If Left >= 0 AndAlso Top >= 0 Then
                oVentana.WindowStartupLocation = WindowStartupLocation.Manual
                oVentana.Left = Left
                oVentana.Top = Top
            Else
                oVentana.WindowStartupLocation = WindowStartupLocation.CenterScreen
            End If
            oVentana.Show()
            _Mostrado = Date.Now
            Aplicacion.DoEvents()
        End Sub

        ''' <summary>Changes the text shown.</summary>
        Public Sub UpdateCaption(cTexto As String)
            Texto = cTexto
            If oTexto IsNot Nothing Then
                oTexto.Text = TextoPlano()
                Aplicacion.DoEvents()
            End If
        End Sub

        ''' <summary>Takes the message away.</summary>
        Public Sub Close()
            If oVentana IsNot Nothing Then oVentana.Close()
            oVentana = Nothing
            oTexto = Nothing
        End Sub

        Private Function TextoPlano() As String
            Return If(Texto, "").Replace("<BR>", vbCrLf).Replace("<B>", "").Replace("</B>", "")
        End Function
    End Class
End Namespace
