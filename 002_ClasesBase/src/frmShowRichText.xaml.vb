' Shows RTF text in a dialog: Run optionally disables and centres on a parent, applies an optional
' zoom, loads the text and, with a parent, blocks in Wait until the cancel handler ends the wait,
' re-enables the parent and closes the dialog.
Imports EvnevioCtls


Public Class RichTextDialog: Inherits VWindowDialog

    Private oFrmPadreWait As VWindowBase

    Public Overloads Function Run(ByVal cTexto As String, Optional ByVal oFrmPadre As EvnevioCtls.VWindowBase=Nothing, Optional ByVal nWindowZoom As Double = Nothing) As Boolean

        oFrmPadreWait=oFrmPadre
        If oFrmPadre IsNot Nothing Then
            oFrmPadre.EnabledWindow(False, False, Me)
            WindowToBeCenteredOn = oFrmPadreWait
        End If

        ' A zoom of 0, which is what the Nothing default gives a Double, keeps the window's own
        ' zoom.
        If nWindowZoom <> 0 Then WindowZoom=nWindowZoom
        MyBase.run
        EvnevioDatos.RutTexto.SetRtf(rtbTexto,cTexto)
		

        ' Run only blocks when a parent was given; without one it returns right after the dialog
        ' is shown.
        If oFrmPadre IsNot Nothing Then Wait()

        Return True

    End Function

    Private Sub btnSalir_Cancelar(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSalir.Cancelar

        If oFrmPadreWait IsNot Nothing Then
            EndWait()
            oFrmPadreWait.EnabledWindow(True)
        End If
        Me.close

    End Sub

End Class
