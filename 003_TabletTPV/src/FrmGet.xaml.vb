' Modal input dialog that asks for a line of text, a password or a choice among radio options. The
' caller sets IsPassword first, then the label, content, line count and length limit, adds any
' options with AddOption, and calls Run, which shows the matching input box, stacks the radios and
' blocks in ShowDialog. After Run returns, the caller reads Resultado, Contenido and
' ValorRadioButton. Resultado is True only when OK was accepted.
Imports System.Windows.Controls
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Grid
Imports System.Windows

Public Class FrmGet
    Inherits ThemedWindow

    ''' <summary>
    ''' Options keyed 1, 2, 3… in the order AddOption adds them. This stays Nothing until an option
    ''' is added, which Run, btnOK_Click and ValorRadioButton treat as having no option list.
    ''' </summary>
    Private oDicRadios As Dictionary(Of Integer, RadioButton)
    Private nLineas As Integer
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    Public Property Etiqueta As String
        Get
            Return lblMensaje.Text
        End Get
        Set(value As String)
            lblMensaje.Text = value
        End Set
    End Property

    Public Property Contenido As String
        Get
            ' Reads whichever box IsPassword selects at the moment of the call, so IsPassword must
            ' hold the same value it had when the text was set.
            Return If(IsPassword, getContraseña.Text, getMensaje.Text)
        End Get
        Set(value As String)
            If (IsPassword) Then
                getContraseña.Text = value
            Else
                getMensaje.Text = value
            End If
        End Set
    End Property

    Public Property Lineas As Integer
        Get
            Return nLineas
        End Get
        Set(value As Integer)
            ' In password mode the count is forced to 1. Otherwise a value of 1 or less is stored
            ' but leaves the box's line limits untouched, while 3, for example, fixes the box at
            ' exactly three lines.
            If Not IsPassword Then
                nLineas = value
                If nLineas > 1 Then
                    getMensaje.MinLines = nLineas
                    getMensaje.MaxLines = nLineas
                End If
            Else
                nLineas = 1
            End If

        End Set
    End Property

    Public Property LongitudMaxima As Integer
        Get
            Return If(IsPassword, getContraseña.MaxLength, getMensaje.MaxLength)
        End Get
        Set(value As Integer)
            If Me.IsPassword Then
                getContraseña.MaxLength = value
            Else
                getMensaje.MaxLength = value
            End If
        End Set
    End Property

    Public ReadOnly Property ValorRadioButton As Integer
        Get
            ' Returns the key of the first checked option, for example 2 when the second of three
            ' is checked. Since keys start at 1, a result of 0 means no option is checked or none
            ' exist.
            Dim nReturn As Integer = 0
            If oDicRadios IsNot Nothing Then
                For Each oRdb In oDicRadios
                    If oRdb.Value.IsChecked Then
                        nReturn = oRdb.Key
                        Exit For
                    End If
                Next
            End If
            Return nReturn
        End Get
    End Property

    Public Sub Run()

        getMensaje.Visibility = If(IsPassword, Visibility.Collapsed, Visibility.Visible)
        getContraseña.Visibility = If(IsPassword, Visibility.Visible, Visibility.Collapsed)
        If oDicRadios Is Nothing = False Then
            Dim oStackPanel As New StackPanel() With {.Orientation = Orientation.Vertical, .HorizontalAlignment = HorizontalAlignment.Center}
            For Each oRad In oDicRadios
                Dim oRadio = oRad.Value
                oRadio.Margin = New Thickness(5, 5, 5, 0)
                oStackPanel.Children.Add(oRadio)
            Next
            gridContenidoAdicional.Children.Add(oStackPanel)
            gridContenidoAdicional.Visibility = Visibility.Visible


        End If

        ' Focus is set before ShowDialog, which blocks until btnOK_Click or btnCancel_Click closes
        ' the window.
        If IsPassword Then
            getContraseña.Focus()
        Else
            getMensaje.Focus()
        End If

        MyBase.ShowDialog()
    End Sub

    Public Property IsPassword As Boolean

    Private lResultado As Boolean
    Public ReadOnly Property Resultado As Boolean
        Get
            Return lResultado
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        ' When options are present, OK is refused until one is checked. An error message is shown
        ' and the dialog stays open, so Resultado cannot be True while ValorRadioButton is 0.
        If oDicRadios Is Nothing = False AndAlso ValorRadioButton = 0 Then
            VarsGloblales.oApoyo.ShowMessage("Debe seleccionar una de las opciones", FrmMessage.eTipoMensaje.Error)
        Else
            lResultado = True
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        lResultado = False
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

    Private Sub Grid_Loaded(sender As Object, e As RoutedEventArgs)
        VarsGloblales.oApoyo.ShowTeclado()
    End Sub

    ''' <summary>
    ''' Creates the option list on first use. The returned RadioButton lets the caller adjust it
    ''' further before Run places it.
    ''' </summary>
    Public Function AddOption(ByVal cTexto As String, Optional ByVal lChecked As Boolean = False, Optional ByVal lEnabled As Boolean = True) As RadioButton
        If Not oDicRadios Is Nothing Then
        Else
            oDicRadios = New Dictionary(Of Integer, RadioButton)
        End If

        Dim oRadio As New RadioButton
        With oRadio
            .Content = cTexto
            .FontSize = 20
            .IsChecked = lChecked
            .IsEnabled = lEnabled
        End With
        oDicRadios.Add(oDicRadios.Count + 1, oRadio)
        Return oRadio
    End Function
End Class
