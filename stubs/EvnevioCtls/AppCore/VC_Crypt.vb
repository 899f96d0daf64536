' Stand-in for EvnevioCtls' VC_Crypt: reversible encryption of short texts (passwords kept in INI files, marked there with "@").
Imports System.Security.Cryptography
Imports System.Text

Namespace EvnevioCtls
    ''' <summary>
    ''' AES-256 (CBC, PKCS7) with a key derived from a pass phrase (PBKDF2, SHA-1, 1000 rounds, fixed salt) and a
    ''' random IV written before the cipher text; the result is Base64. A key object of Nothing uses the library's
    ''' own pass phrase; any other is taken as text.
    ''' </summary>
    Public Class VC_Crypt
        ''' <summary>The answers of EnCrypt and DeCrypt.</summary>
        Public Const OK As Integer = 0
        Public Const ErrorCifrado As Integer = 1

        Private Const cFraseDefecto As String = "EvnevioCtls.VC_Crypt/INI"
        Private Shared ReadOnly aSal As Byte() = Encoding.UTF8.GetBytes("VC_Crypt-sal")

        ''' <summary>Encrypts cTexto into cResultado; 0 when it went well.</summary>
        Public Shared Function EnCrypt(cTexto As String, ByRef cResultado As String, oClave As Object) As Integer
            Try
                Using oAes = CrearAes(oClave)
                    oAes.GenerateIV()
                    Dim aDatos As Byte() = Encoding.UTF8.GetBytes(If(cTexto, ""))
                    Using oCifrador = oAes.CreateEncryptor
                        Dim aCifrado = oCifrador.TransformFinalBlock(aDatos, 0, aDatos.Length)
                        cResultado = Convert.ToBase64String(oAes.IV.Concat(aCifrado).ToArray)
                    End Using
                End Using
                Return OK
            Catch ex As CryptographicException
                cResultado = Nothing
                Return ErrorCifrado
            End Try
        End Function

        ''' <summary>Decrypts what EnCrypt wrote into cResultado; 0 when it went well (a text not written by EnCrypt, or another key, fails).</summary>
        Public Shared Function DeCrypt(cCifrado As String, ByRef cResultado As String, oClave As Object) As Integer
            Try
                Dim aTodo As Byte() = Convert.FromBase64String(If(cCifrado, ""))
                If aTodo.Length < 32 Then
                    cResultado = Nothing
                    Return ErrorCifrado
                End If
                Using oAes = CrearAes(oClave)
                    oAes.IV = aTodo.Take(16).ToArray
                    Using oDescifrador = oAes.CreateDecryptor
                        cResultado = Encoding.UTF8.GetString(oDescifrador.TransformFinalBlock(aTodo, 16, aTodo.Length - 16))
                    End Using
                End Using
                Return OK
            Catch ex As Exception When TypeOf ex Is CryptographicException OrElse TypeOf ex Is FormatException
                cResultado = Nothing
                Return ErrorCifrado
            End Try
        End Function

        ''' <summary>The decrypted text, or cDefecto when it cannot be decrypted.</summary>
        Public Shared Function DeCryptWithDefault(cCifrado As String, cDefecto As String, oClave As Object) As String
            Dim cResultado As String = Nothing
            Return If(DeCrypt(cCifrado, cResultado, oClave) = OK, cResultado, cDefecto)
        End Function

        Private Shared Function CrearAes(oClave As Object) As Aes
            Dim oAes = Aes.Create()
            oAes.Mode = CipherMode.CBC
            oAes.Padding = PaddingMode.PKCS7
            Using oDerivar As New Rfc2898DeriveBytes(If(oClave?.ToString, cFraseDefecto), aSal, 1000)
                oAes.Key = oDerivar.GetBytes(32)
            End Using
            Return oAes
        End Function
    End Class
End Namespace
