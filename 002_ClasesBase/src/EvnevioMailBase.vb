' Holds the connection settings (server, port, SSL flag, user, password) and the attachment list
' that subclasses work with, plus a shared helper that hashes text.
Imports System.Security.Cryptography
Imports System.Text
Imports EvnevioDatos

Public MustInherit Class EvnevioMailBase
    ''' <summary>
    ''' ReadOnly fixes only the list reference, so callers still add and remove attachments on it.
    ''' </summary>
    Public ReadOnly Adjuntos As New List(Of Adjunto)
    Public Property Servidor As String
    Public Property Puerto As Integer
    Public Property UsarSSL As Boolean
    Public Property Usuario As String
    Public Property Contraseña As String

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text with SHA-256 and returns them as Base64, so the result is
    ''' always 44 characters long; passing Nothing makes GetBytes throw.
    ''' </summary>
    Public Shared Function ComputeHashString(cTextInfo As String) As String
        Dim oHash As SHA256 = SHA256.Create()
        Dim aBytes() As Byte = Encoding.UTF8.GetBytes(cTextInfo)
        Dim aHash() As Byte = oHash.ComputeHash(aBytes, 0, aBytes.Length)
        oHash.Dispose()

        Return Convert.ToBase64String(aHash)
    End Function

    ''' <summary>
    ''' Each constructor fills either the file path or the byte buffer and leaves the other one
    ''' Nothing.
    ''' </summary>
    Public Class Adjunto
        Public Property ProposedName() As String
        Public Property FileToSend() As String
        Public Property BlobToSend() As Byte()

        Public Sub New(cNombrePropuesto As String, cFicheroExistente As String)
            ProposedName = cNombrePropuesto
            FileToSend = cFicheroExistente
        End Sub
        Public Sub New(cNombrePropuesto As String, aBuffer() As Byte)
            ProposedName = cNombrePropuesto
            BlobToSend = aBuffer
        End Sub
    End Class
End Class
