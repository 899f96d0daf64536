' Modal message dialog with a border color chosen by message type, OK and Cancel buttons, an Edit
' button that appears only once its text is set, and optional checkboxes. The caller sets Mensaje,
' TipoMensaje and the button texts, adds checkboxes with AddChk, then calls Run, which stacks the
' checkboxes and blocks in ShowDialog. Afterwards, Resultado tells whether OK or Edit closed the
' window and ResultadoN tells which button did. The default property reads each checkbox by its
' 1-based number.
Imports DevExpress.Xpf.Core
Imports System.Windows

Public Class FrmMessage
    Inherits ThemedWindow


    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    Public Enum eTipoMensaje
        [Error] = 0
        Warning = 1
        Info = 2
        Question = 3
    End Enum

    Private oDicOpts As Dictionary(Of Integer, Controls.CheckBox)
    Public Sub Run()

        ' Checkboxes appear in the order they were added, below the message.
        If oDicOpts Is Nothing = False Then
            Dim oStackPanel As New Controls.StackPanel() With {.Orientation = Controls.Orientation.Vertical, .HorizontalAlignment = HorizontalAlignment.Center}
            For Each oCheck As KeyValuePair(Of Integer, Controls.CheckBox) In oDicOpts
                Dim oCHK As Controls.CheckBox = oCheck.Value
                oCHK.Margin = New Thickness(5, 5, 5, 0)
                oStackPanel.Children.Add(oCHK)
            Next

            gridContenidoAdicional.Children.Add(oStackPanel)
            gridContenidoAdicional.Visibility = Windows.Visibility.Visible

        End If
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Set to 1 for OK, 2 for Edit and 3 for Cancel. It stays 0 if the window is closed any other
    ''' way.
    ''' </summary>
    Private nResultado As Integer
    Public ReadOnly Property ResultadoN As Integer
        Get
            Return nResultado
        End Get
    End Property

    Public Property TextoBotonEditar As String
        Get
            Return CStr(btnEdit.Content)
        End Get
        Set(value As String)
            btnEdit.Content = value
            ' Setting a text is what reveals the Edit button, which otherwise stays hidden.
            btnEdit.Visibility = Windows.Visibility.Visible
        End Set
    End Property

    Public Property Mensaje As String
        Get
            Return sayMensaje.Text
        End Get
        Set(value As String)
            sayMensaje.Text = value
        End Set
    End Property

    Private lResultado As Boolean
    Public ReadOnly Property Resultado As Boolean
        Get
            Return lResultado
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        lResultado = True
        nResultado = 1
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        lResultado = False
        nResultado = 3
        Me.Close()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As RoutedEventArgs) Handles btnEdit.Click
        ' Edit counts as a positive answer, so callers must check ResultadoN to tell it apart from
        ' OK.
        lResultado = True
        nResultado = 2
        Me.Close()
    End Sub

    Public Property TextoBotonOK As String
        Get
            Return CStr(btnOK.Content)
        End Get
        Set(value As String)
            btnOK.Content = value
        End Set
    End Property

    Public Property TextoBotonCancel As String
        Get
            Return CStr(btnCancel.Content)
        End Get
        Set(value As String)
            btnCancel.Content = value
        End Set
    End Property

    Public WriteOnly Property TipoMensaje As eTipoMensaje
        Set(value As eTipoMensaje)
            ' Question has no case here, so it leaves the border brush unchanged.
            Select Case value
                Case eTipoMensaje.Error
                    brdExterior.BorderBrush = Media.Brushes.Red
                Case eTipoMensaje.Warning
                    brdExterior.BorderBrush = Media.Brushes.Yellow
                Case eTipoMensaje.Info
                    brdExterior.BorderBrush = Media.Brushes.Green
            End Select
        End Set
    End Property

    Public Function AddChk(ByVal cTexto As String) As Controls.CheckBox
        If Not oDicOpts Is Nothing Then
        Else
            oDicOpts = New Dictionary(Of Integer, Controls.CheckBox)
        End If

        Dim oCheck As New Controls.CheckBox
        With oCheck
            .Content = cTexto
            .FontSize = 20
        End With
        ' Keys are Count + 1, giving 1 for the first checkbox, which is the numbering
        ' ValorCheckBox expects.
        oDicOpts.Add(oDicOpts.Count + 1, oCheck)
        Return oCheck
    End Function

    Default Public ReadOnly Property ValorCheckBox(ByVal nCheck As Integer) As Boolean
        Get
            Dim lReturn As Boolean
            ' nCheck is 1-based: with two checkboxes, 2 reads the value at position 1, while 3 or
            ' an empty list returns False.
            If oDicOpts Is Nothing = False AndAlso Not nCheck > oDicOpts.Count Then
                Dim oCheck As Controls.CheckBox = oDicOpts.Values(nCheck - 1)
                lReturn = oCheck.IsChecked.Value
            End If
            Return lReturn

        End Get
    End Property
End Class
