' Reads and writes key/value settings in an INI file through the INIFile base class, using
' TABLET.INI in the current directory when no name is given. The indexer loads the file lazily on
' first read and decrypts any value that starts with "@". Writes go only to the base's token store
' and reach disk when Save is called. Load and Save keep the base's result code in LastError,
' where zero means success.
Imports System.Security
Imports EvnevioCtls

Public Class TabletINI
    Inherits INIFile

    Private ReadOnly cFileName As String
    Private lIsLoaded As Boolean

    Private oCrypt As VC_Crypt

    Sub New(Optional FileName As String = "")
        If Empty.IsEmpty(FileName) Then
            cFileName = Environment.CurrentDirectory & "\TABLET.INI"
        Else
            cFileName = FileName
        End If
    End Sub

    Public Property LastError As Integer

    ''' <summary>
    ''' If the file is not loaded, a read calls Load first; on failure it shows an error and may
    ''' halt at Stop before querying.
    ''' </summary>
    Default Public Overrides Property Item(Key As String) As String
        Get
            If Not lIsLoaded Then
                Load()
                If Not lIsLoaded Then
                    If (VC_Error.Show("El fichero INI (""{0}"") no fue cargado", cFileName)) Then
                        Stop
                    End If
                End If
            End If

            Dim cValue As String = MyBase.QueryToken(Key)
            If IsEncrypted(cValue) Then
                Return DeCrypt(cValue)
            End If
            Return cValue
        End Get
        Set(value As String)
            ' The value is stored as given, so a caller that wants it encrypted must pass the
            ' result of EnCrypt.
            MyBase.AddToken(IniDataType.Data, Key, value)
        End Set
    End Property

    Public ReadOnly Property IsLoaded As Boolean
        Get
            If Not lIsLoaded Then
                Load()
            End If

            Return lIsLoaded
        End Get
    End Property

    Public Function Load() As Boolean
        LastError = MyBase.ReadDataFile(cFileName)
        ' After a failed read lIsLoaded stays false, so IsLoaded and Item try to load again on
        ' each access.
        lIsLoaded = LastError = 0

        Return LastError = 0
    End Function

    Public Function Save() As Boolean
        LastError = MyBase.SaveDataFile(cFileName)
        Return LastError = 0
    End Function

    Public Function IsEncrypted(cValue As String) As Boolean
        ' An empty value counts as plain text, and the leading "@" is the only encryption marker.
        Return (cValue.Length > 0 AndAlso cValue.Substring(0, 1) = "@")
    End Function

    Public Function DeCrypt(cValue As String, Optional cDefault As String = "") As String
        ' Drops the "@" marker before decrypting.
        Return VC_Crypt.DeCryptWithDefault(cValue.Substring(1), cDefault, Nothing)
    End Function

    Public Function EnCrypt(cValue As String) As String
        Dim cResult As String = Nothing
        If VC_Crypt.EnCrypt(cValue, cResult, Nothing) <> 0 Then
            ' Any nonzero result from VC_Crypt.EnCrypt is raised as an exception with an empty
            ' message.
            Throw New Exception("")
        End If

        Return "@" & cResult
    End Function
End Class
