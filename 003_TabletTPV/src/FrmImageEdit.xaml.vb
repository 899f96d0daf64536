' Window that shows an image above an article name. Imagen and NombreArticulo pass straight
' through to the controls, and btnSalir only closes the window.
Imports System.Windows.Media

Public Class FrmImageEdit
    Inherits ThemedWindow

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    Public Property Imagen As ImageSource
        Get
            Return imgImagen.Source
        End Get
        Set(value As ImageSource)
            imgImagen.Source = value
        End Set
    End Property

    Public Property NombreArticulo As String
        Get
            Return sayNombre.Text
        End Get
        Set(value As String)
            sayNombre.Text = value
        End Set
    End Property

    Private Sub btnSalir_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
