' Stand-in for EvnevioCtls' INIFile: a settings file of KEY=VALUE lines, read and written keeping its other lines.
Imports System.IO
Imports System.Text

Namespace EvnevioCtls
    ''' <summary>The kinds of line of an INI file.</summary>
    Public Enum IniDataType
        ''' <summary>A KEY=VALUE line.</summary>
        Data
        ''' <summary>Any other line (a comment, a [section], a blank): kept as it was.</summary>
        Comment
    End Enum

    ''' <summary>
    ''' The lines of an INI file. Keys are found in any case; a line without "=" (or starting with ";") is kept as
    ''' it was and written back in its place. The file is read as UTF-8 where it is valid UTF-8, else as Latin-1
    ''' (an ANSI file), and written back in the same encoding.
    ''' </summary>
    Public Class INIFile
        ''' <summary>The answers of ReadDataFile and SaveDataFile.</summary>
        Public Const INI_OK As Integer = 0
        Public Const INI_FILE_NOT_FOUND As Integer = 2
        Public Const INI_IO_ERROR As Integer = 5

        Private Class Linea
            Public Tipo As IniDataType
            Public Clave As String
            Public Valor As String
        End Class

        Private ReadOnly lstLineas As New List(Of Linea)
        Private oCodificacion As Encoding = New UTF8Encoding(False)

        ''' <summary>Reads the file, replacing what was held; 0, INI_FILE_NOT_FOUND or INI_IO_ERROR.</summary>
        Public Function ReadDataFile(cFichero As String) As Integer
            If String.IsNullOrEmpty(cFichero) OrElse Not System.IO.File.Exists(cFichero) Then Return INI_FILE_NOT_FOUND
            Dim aBytes As Byte()
            Try
                aBytes = System.IO.File.ReadAllBytes(cFichero)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return INI_IO_ERROR
            End Try
            Dim cTexto As String
            Try
                cTexto = New UTF8Encoding(False, True).GetString(aBytes)
                oCodificacion = New UTF8Encoding(aBytes.Length >= 3 AndAlso aBytes(0) = &HEF AndAlso aBytes(1) = &HBB AndAlso aBytes(2) = &HBF)
                cTexto = cTexto.TrimStart(ChrW(&HFEFF))
            Catch ex As DecoderFallbackException
                oCodificacion = Encoding.GetEncoding(28591)
                cTexto = oCodificacion.GetString(aBytes)
            End Try
            lstLineas.Clear()
            For Each cLinea As String In cTexto.Replace(vbCrLf, vbLf).Split(ChrW(10))
                Dim nIgual As Integer = cLinea.IndexOf("="c)
                If nIgual > 0 AndAlso Not cLinea.TrimStart.StartsWith(";") Then
                    lstLineas.Add(New Linea With {.Tipo = IniDataType.Data, .Clave = cLinea.Substring(0, nIgual).Trim, .Valor = cLinea.Substring(nIgual + 1).Trim})
                Else
                    lstLineas.Add(New Linea With {.Tipo = IniDataType.Comment, .Valor = cLinea})
                End If
            Next
            ' The split leaves an empty last line after the file's final line break.
            If lstLineas.Count > 0 AndAlso lstLineas.Last.Tipo = IniDataType.Comment AndAlso lstLineas.Last.Valor = "" Then lstLineas.RemoveAt(lstLineas.Count - 1)
            Return INI_OK
        End Function

        ''' <summary>Writes what is held to the file (CR LF lines); 0 or INI_IO_ERROR.</summary>
        Public Function SaveDataFile(cFichero As String) As Integer
            Dim sb As New StringBuilder
            For Each o In lstLineas
                sb.Append(If(o.Tipo = IniDataType.Data, o.Clave & "=" & o.Valor, o.Valor)).Append(vbCrLf)
            Next
            Try
                System.IO.File.WriteAllText(cFichero, sb.ToString, oCodificacion)
                Return INI_OK
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
                Return INI_IO_ERROR
            End Try
        End Function

        ''' <summary>The value of the key as stored ("" when absent).</summary>
        Public Function QueryToken(cClave As String) As String
            Dim o = Buscar(cClave)
            Return If(o Is Nothing, "", o.Valor)
        End Function

        ''' <summary>Sets the key's value (a Data line, added at the end when new); a Comment adds the text as a line of its own.</summary>
        Public Sub AddToken(nTipo As IniDataType, cClave As String, cValor As String)
            If nTipo = IniDataType.Comment Then
                lstLineas.Add(New Linea With {.Tipo = IniDataType.Comment, .Valor = cValor})
                Exit Sub
            End If
            Dim o = Buscar(cClave)
            If o Is Nothing Then
                lstLineas.Add(New Linea With {.Tipo = IniDataType.Data, .Clave = cClave, .Valor = If(cValor, "")})
            Else
                o.Valor = If(cValor, "")
            End If
        End Sub

        Private Function Buscar(cClave As String) As Linea
            Return lstLineas.FirstOrDefault(Function(o) o.Tipo = IniDataType.Data AndAlso String.Equals(o.Clave, cClave, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The key's value; subclasses give it meaning (decrypting, loading on first use).</summary>
        Default Public Overridable Property Item(cClave As String) As String
            Get
                Return QueryToken(cClave)
            End Get
            Set(value As String)
                AddToken(IniDataType.Data, cClave, value)
            End Set
        End Property

        ''' <summary>The key's value as read through Item ("" when absent).</summary>
        Public Function GetStr(cClave As String) As String
            Return If(Me(cClave), "")
        End Function

        ''' <summary>The key's value as a whole number (0 when absent or not a number).</summary>
        Public Function GetInt32(cClave As String) As Integer
            Return Convertir.ToInt(Me(cClave))
        End Function

        ''' <summary>The key's value as a switch: 1, S, SI, TRUE, Y, YES... are True; absent, 0 or other texts False.</summary>
        Public Function GetBoolean(cClave As String) As Boolean
            Return Convertir.ToBoolean(Me(cClave))
        End Function
    End Class
End Namespace
