' Stand-in for EvnevioCtls' WShell: the operating system's shell (open a folder in the file manager).
Imports System.IO

Namespace EvnevioCtls
    Public NotInheritable Class WShell
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Opens the folder in the file manager (Explorer; xdg-open elsewhere). lSeleccionar, for a file path,
        ''' opens its folder with the file selected; lCrear creates a missing folder first; lAvisar reports a
        ''' folder that does not exist. False when nothing was opened.
        ''' </summary>
        Public Shared Function OpenFolder(cRuta As String, Optional lSeleccionar As Boolean = False, Optional lCrear As Boolean = False, Optional lAvisar As Boolean = False) As Boolean
            If String.IsNullOrWhiteSpace(cRuta) Then Return False
            Dim lEsFichero As Boolean = System.IO.File.Exists(cRuta)
            If Not lEsFichero AndAlso Not Directory.Exists(cRuta) Then
                If lCrear Then
                    Directory.CreateDirectory(cRuta)
                Else
                    If lAvisar Then Call New VC_Mensaje With {.Texto = "No existe la carpeta " & cRuta, .Titulo = "Abrir carpeta", .Icono = VC_Mensaje.eIconos.Advertencia}.Run()
                    Return False
                End If
            End If
            Dim oInicio As ProcessStartInfo
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                oInicio = New ProcessStartInfo("explorer.exe", If(lEsFichero AndAlso lSeleccionar, "/select,""" & cRuta & """", """" & If(lEsFichero, Path.GetDirectoryName(cRuta), cRuta) & """"))
            Else
                oInicio = New ProcessStartInfo("xdg-open", """" & If(lEsFichero, Path.GetDirectoryName(cRuta), cRuta) & """")
            End If
            oInicio.UseShellExecute = False
            Process.Start(oInicio)?.Dispose()
            Return True
        End Function
    End Class
End Namespace
