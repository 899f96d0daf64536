' The tablet's settings file TABLET.INI, through the program's TabletINI as InitSesionEmpresa reads it and GuardarTabletINI
' writes it, on a copy of the file the build ships (copied to the output folder).
Imports System.IO
Imports TabletTPV
Imports Xunit

Public Class IniTests

    <Fact>
    Sub TabletINIEnviadoSeLeeYSeGuardaConservandoLasDemasLineas()
        Dim cFichero As String = Path.Combine(Path.GetTempPath, "TABLET_" & Guid.NewGuid.ToString("N") & ".INI")
        File.Copy(Path.Combine(AppContext.BaseDirectory, "TABLET.INI"), cFichero)
        Try
            Dim oINI As New TabletINI(cFichero)
            Assert.True(oINI.Load())
            ' What the session connects with: the local database, the ERP's server, databases and login, its version.
            Assert.Equal("GestionTPVTablet", oINI.GetStr("DB_NAME_TABLET"))
            Assert.Equal("127.0.0.1", oINI.GetStr("SERVER_ORIGEN_NAME"))
            Assert.NotEqual("", oINI.GetStr("SERVER_ORIGEN_DB_GRUPO"))
            Assert.NotEqual("", oINI.GetStr("SERVER_ORIGEN_DB_EMPRESA"))
            Assert.Equal("tpv", oINI.GetStr("SERVER_ORIGEN_USER"))
            Assert.Equal("tpv", oINI.GetStr("SERVER_ORIGEN_PASSWORD"))
            Assert.False(oINI.GetBoolean("SERVER_ORIGEN_NET"))
            Assert.Equal(1, oINI.GetInt32("ID_TABLET"))
            Assert.Equal(2, oINI.GetInt32("DECIMALES_PRECIO_IVA"))

            ' As GuardarTabletINI: a changed value, and the password stored encrypted.
            Dim aAntes As String() = File.ReadAllLines(cFichero)
            oINI("DEV_THEME") = "1"
            oINI("SERVER_ORIGEN_PASSWORD") = oINI.EnCrypt("otra clave")
            Assert.True(oINI.Save())

            Dim aDespues As String() = File.ReadAllLines(cFichero)
            Assert.Equal(aAntes.Length, aDespues.Length)
            For n As Integer = 0 To aAntes.Length - 1
                If aAntes(n).StartsWith("DEV_THEME=") Then
                    Assert.Equal("DEV_THEME=1", aDespues(n))
                ElseIf aAntes(n).StartsWith("SERVER_ORIGEN_PASSWORD=") Then
                    Assert.StartsWith("SERVER_ORIGEN_PASSWORD=@", aDespues(n))
                    Assert.DoesNotContain("otra clave", aDespues(n))
                Else
                    Assert.Equal(aAntes(n), aDespues(n))
                End If
            Next

            Dim oRelectura As New TabletINI(cFichero)
            Assert.Equal("otra clave", oRelectura.GetStr("SERVER_ORIGEN_PASSWORD"))
            Assert.True(oRelectura.IsEncrypted(oRelectura.QueryToken("SERVER_ORIGEN_PASSWORD")))
            Assert.Equal(1, oRelectura.GetInt32("DEV_THEME"))
            Assert.False(New TabletINI(cFichero & ".no").Load())
        Finally
            File.Delete(cFichero)
        End Try
    End Sub

End Class
