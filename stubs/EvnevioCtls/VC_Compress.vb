' Stand-in for EvnevioCtls' VC_Compress: files kept compressed in zip archives (a document saved beside a record).
Imports System.IO
Imports System.IO.Compression

Namespace EvnevioCtls
    Public Class VC_Compress
        Public Enum eModes
            Compress
            Extract
        End Enum

        Public Enum eResultCodes
            Ok = 0
            FileNotFound = 1
            EntryNotFound = 2
            IOError = 3
        End Enum

        ''' <summary>The reason of the last failure ("" after a success).</summary>
        Public ReadOnly Property LastErrorMessage As String = ""

        Public Sub New(nMode As eModes)
        End Sub

        ''' <summary>True: zip archives are always at hand (System.IO.Compression).</summary>
        Public ReadOnly Property CompressionAvailable As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>Adds the file cFichero to the archive cArchivo (created when missing) under its own name, replacing an entry of that name.</summary>
        Public Function Add(cArchivo As String, cFichero As String) As eResultCodes
            If Not System.IO.File.Exists(cFichero) Then Return Resultado(eResultCodes.FileNotFound, "No existe el fichero " & cFichero)
            Try
                Using oZip = ZipFile_Abrir(cArchivo, ZipArchiveMode.Update)
                    Dim cNombre As String = Path.GetFileName(cFichero)
                    oZip.GetEntry(cNombre)?.Delete()
                    Using oOrigen = System.IO.File.OpenRead(cFichero), oDestino = oZip.CreateEntry(cNombre, CompressionLevel.Optimal).Open
                        oOrigen.CopyTo(oDestino)
                    End Using
                End Using
                Return Resultado(eResultCodes.Ok, "")
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is InvalidDataException
                Return Resultado(eResultCodes.IOError, ex.Message)
            End Try
        End Function

        ''' <summary>Extracts the entry cEntrada of the archive cArchivo into the folder cCarpeta, replacing a file of that name.</summary>
        Public Function Extract(cArchivo As String, cEntrada As String, cCarpeta As String) As eResultCodes
            If Not System.IO.File.Exists(cArchivo) Then Return Resultado(eResultCodes.FileNotFound, "No existe el archivo " & cArchivo)
            Try
                Using oZip = ZipFile_Abrir(cArchivo, ZipArchiveMode.Read)
                    Dim oEntrada = oZip.GetEntry(cEntrada)
                    If oEntrada Is Nothing Then Return Resultado(eResultCodes.EntryNotFound, "El archivo no contiene " & cEntrada)
                    Directory.CreateDirectory(cCarpeta)
                    Using oOrigen = oEntrada.Open, oDestino = System.IO.File.Create(Path.Combine(cCarpeta, cEntrada))
                        oOrigen.CopyTo(oDestino)
                    End Using
                End Using
                Return Resultado(eResultCodes.Ok, "")
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is InvalidDataException
                Return Resultado(eResultCodes.IOError, ex.Message)
            End Try
        End Function

        Private Shared Function ZipFile_Abrir(cArchivo As String, nModo As ZipArchiveMode) As ZipArchive
            Dim oStream = New FileStream(cArchivo, If(nModo = ZipArchiveMode.Read, FileMode.Open, FileMode.OpenOrCreate), If(nModo = ZipArchiveMode.Read, FileAccess.Read, FileAccess.ReadWrite))
            Return New ZipArchive(oStream, nModo, False)
        End Function

        Private Function Resultado(nCodigo As eResultCodes, cMensaje As String) As eResultCodes
            _LastErrorMessage = cMensaje
            Return nCodigo
        End Function
    End Class
End Namespace
