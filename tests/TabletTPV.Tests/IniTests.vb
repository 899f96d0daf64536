' The INI file of the application core (AppINI, what EvnevioAppCore.ReadINIFile hands to ReadINI): values marked "@" are kept encrypted (VC_Crypt).
Imports System.IO
Imports EvnevioCtls
Imports Xunit

Public Class IniTests

    <Fact>
    Sub ValorCifradoSeLeeClaroYSeGuardaCifrado()
        Dim cFichero As String = Path.Combine(Path.GetTempPath, "ServerNet_" & Guid.NewGuid.ToString("N") & ".ini")
        Try
            Dim cCifrado As String = Nothing
            Assert.Equal(VC_Crypt.OK, VC_Crypt.EnCrypt("secreto", cCifrado, Nothing))
            File.WriteAllText(cFichero, "; conexión" & vbCrLf & "SERVIDOR=127.0.0.1" & vbCrLf & "PASSWORD=@" & cCifrado & vbCrLf)

            Dim oINI As New AppINI
            Assert.Equal(INIFile.INI_OK, oINI.ReadDataFile(cFichero))
            Assert.Equal("127.0.0.1", oINI("servidor"))
            Assert.Equal("secreto", oINI("PASSWORD"))

            oINI("PASSWORD") = "otra clave"
            oINI("USER") = "tpv"
            Assert.Equal(INIFile.INI_OK, oINI.SaveDataFile(cFichero))

            Dim cTexto As String = File.ReadAllText(cFichero)
            Assert.StartsWith("; conexión" & vbCrLf & "SERVIDOR=127.0.0.1" & vbCrLf & "PASSWORD=@", cTexto)
            Assert.DoesNotContain("otra clave", cTexto)
            Assert.Contains("USER=tpv", cTexto)

            Dim oRelectura As New AppINI
            Assert.Equal(INIFile.INI_OK, oRelectura.ReadDataFile(cFichero))
            Assert.Equal("otra clave", oRelectura("PASSWORD"))
            Assert.Equal("tpv", oRelectura.GetStr("USER"))
            Assert.Equal(INIFile.INI_FILE_NOT_FOUND, New AppINI().ReadDataFile(cFichero & ".no"))
        Finally
            File.Delete(cFichero)
        End Try
    End Sub

End Class
