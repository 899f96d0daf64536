' Stand-in for EvnevioCtls' INI_Options and AppINI: the options a program reads from its INI file, and the file as it reads and writes them.
Imports System.IO

Namespace EvnevioCtls
    ''' <summary>
    ''' The options read from an INI file (a subclass adds them as properties). INI_Loaded is True once
    ''' ReadINIFile found and read the file; the path is set with SetPathOfServerNetINI.
    ''' </summary>
    Public Class INI_Options
        Public Const NombreFicheroDefecto As String = "ServerNet.ini"

        Public Property INI_Loaded As Boolean
        ''' <summary>The INI file these options are read from and written to.</summary>
        Public Property PathINI As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, NombreFicheroDefecto)

        ''' <summary>Sets the file: cPath is a .ini file, or a folder that holds ServerNet.ini; "" keeps the program's folder.</summary>
        Public Sub SetPathOfServerNetINI(cPath As String)
            If String.IsNullOrWhiteSpace(cPath) Then
                PathINI = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, NombreFicheroDefecto)
            ElseIf Path.GetExtension(cPath).Equals(".ini", StringComparison.OrdinalIgnoreCase) Then
                PathINI = cPath
            Else
                PathINI = Path.Combine(cPath, NombreFicheroDefecto)
            End If
        End Sub

        ''' <summary>Empties every option (ReadINIFile calls it before reading).</summary>
        Public Overridable Sub ResetAllOptions()
            INI_Loaded = False
        End Sub
    End Class

    ''' <summary>
    ''' The INI file as ReadINI and WriteINI see it. A value stored with a leading "@" is encrypted (VC_Crypt):
    ''' Item gives it decrypted, and a key that was stored so is encrypted again when it is set.
    ''' </summary>
    Public Class AppINI
        Inherits INIFile

        Private ReadOnly lstCifradas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Default Public Overrides Property Item(cClave As String) As String
            Get
                Dim cValor As String = QueryToken(cClave)
                If cValor.StartsWith("@") Then
                    lstCifradas.Add(cClave)
                    Return VC_Crypt.DeCryptWithDefault(cValor.Substring(1), "", Nothing)
                End If
                Return cValor
            End Get
            Set(value As String)
                If lstCifradas.Contains(cClave) OrElse QueryToken(cClave).StartsWith("@") Then
                    Dim cCifrado As String = Nothing
                    If VC_Crypt.EnCrypt(value, cCifrado, Nothing) <> VC_Crypt.OK Then Throw New EvnevioException("No se pudo cifrar el valor de " & cClave)
                    lstCifradas.Add(cClave)
                    AddToken(IniDataType.Data, cClave, "@" & cCifrado)
                Else
                    AddToken(IniDataType.Data, cClave, value)
                End If
            End Set
        End Property
    End Class
End Namespace
