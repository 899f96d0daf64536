' Stand-in for the maker's data layer EvnevioDatos: the translation of the T-SQL it receives into MariaDB SQL.
Imports System.Text

Namespace EvnevioDatos

    ''' <summary>
    ''' Translates a T-SQL batch into MariaDB statements: a tokenizer that skips string literals,
    ''' a splitter into statements (T-SQL needs no ";" between them) and a few rewrites per
    ''' statement and per expression. It is not a full SQL parser: it covers what the project and
    ''' the query builder send. A CREATE PROCEDURE with a MariaDB body passes as written; SQL Server's
    ''' CLR assemblies and their procedures go through cEnsambladosCLR.
    ''' </summary>
    Friend NotInheritable Class cTraductorTSQL

        Private Enum eTok
            Palabra     ' keyword, plain identifier, @variable, @@function
            Nombre      ' bracketed or dotted name: [x], db.dbo.T, [srv].db@E.dbo.T
            Cadena      ' 'literal' (an N prefix is dropped)
            Numero
            Simbolo
            Crudo       ' text written by the translator, emitted as it is
        End Enum

        Private Class cToken
            Public Tipo As eTok
            Public Texto As String
            Public Partes As List(Of String)        ' parts of a Nombre (brackets removed)
            Public Espacio As Boolean               ' whitespace before it
            Public Inicio As Integer                ' its position in the batch's text
            Public Hijos As List(Of cToken)         ' the content of a "(...)" group; Texto = "("

            Public ReadOnly Property EsGrupo As Boolean
                Get
                    Return Hijos IsNot Nothing
                End Get
            End Property

            Public Function Es(ParamArray cPalabras() As String) As Boolean
                If Tipo <> eTok.Palabra AndAlso Tipo <> eTok.Simbolo Then Return False
                For Each c In cPalabras
                    If String.Equals(Texto, c, StringComparison.OrdinalIgnoreCase) Then Return True
                Next
                Return False
            End Function
        End Class

        ' Words that start a statement; SELECT, SET, DELETE and ELSE may also continue one.
        Private Shared ReadOnly aInicios As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "SET", "DECLARE", "IF", "ELSE",
            "TRUNCATE", "USE", "CREATE", "DROP", "ALTER", "DBCC", "EXEC", "EXECUTE", "KILL"}
        ' Words and symbols that end an operand of "+".
        Private Shared ReadOnly aFinOperando As String() = {",", "=", "<", ">", "<=", ">=", "<>", "!=", "-", "&", "|", "^",
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "THEN", "ELSE", "WHEN", "END", "CASE", "IN", "IS", "LIKE",
            "BETWEEN", "SET", "VALUES", "ORDER", "GROUP", "BY", "HAVING", "UNION", "ALL", "INTO", "DESC", "ASC", "JOIN", "LEFT",
            "RIGHT", "INNER", "OUTER", "DISTINCT", "TOP"}
        Private Shared ReadOnly aOpcionesSet As String() = {"NOCOUNT", "ANSI_NULLS", "ANSI_WARNINGS", "ANSI_PADDING",
            "QUOTED_IDENTIFIER", "ARITHABORT", "XACT_ABORT", "DATEFORMAT", "DATEFIRST", "LANGUAGE", "LOCK_TIMEOUT", "IDENTITY_INSERT"}

        Private ReadOnly lEnTransaccion As Boolean
        Private lAnidado As Boolean
        Private cFuente As String = ""

        ''' <summary>The database named by the last USE of the batch, "" when there is none.</summary>
        Public Property BaseDatosUse As String = ""

        Private ReadOnly cBaseDatos As String

        ''' <summary>cBaseDatos: the connection's current database, where the batch starts.</summary>
        Public Sub New(lEnTransaccion As Boolean, cBaseDatos As String)
            Me.lEnTransaccion = lEnTransaccion
            Me.cBaseDatos = cBaseDatos
        End Sub

        ''' <summary>Translates a batch; the statements come back joined by ";" (empty when nothing is left to run).</summary>
        Public Function Traducir(cSQL As String) As String
            cFuente = cSQL
            Dim lstSentencias = Partir(Tokenizar(cSQL))
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            While i < lstSentencias.Count
                lAnidado = False
                Dim cSentencia = TraducirSentencia(lstSentencias, i)
                If cSentencia <> "" Then
                    If sb.Length > 0 Then sb.Append(";" & vbLf)
                    sb.Append(cSentencia)
                End If
            End While
            Return sb.ToString
        End Function

#Region "Tokens"

        Private Shared Function EsCharNombre(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
        End Function

        Private Shared Function Tokenizar(cSQL As String) As List(Of cToken)
            Dim lst As New List(Of cToken)
            Dim i As Integer = 0, n As Integer = cSQL.Length
            Dim lEspacio As Boolean = False
            While i < n
                Dim c As Char = cSQL(i)
                If Char.IsWhiteSpace(c) Then
                    lEspacio = True : i += 1 : Continue While
                End If
                If c = "-"c AndAlso i + 1 < n AndAlso cSQL(i + 1) = "-"c Then
                    While i < n AndAlso cSQL(i) <> vbLf : i += 1 : End While
                    lEspacio = True : Continue While
                End If
                If c = "/"c AndAlso i + 1 < n AndAlso cSQL(i + 1) = "*"c Then
                    Dim nFin = cSQL.IndexOf("*/", i + 2)
                    i = If(nFin < 0, n, nFin + 2)
                    lEspacio = True : Continue While
                End If
                Dim t As New cToken With {.Espacio = lEspacio, .Inicio = i}
                lEspacio = False
                If (c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso cSQL(i + 1) = "'"c AndAlso (i = 0 OrElse Not EsCharNombre(cSQL(i - 1))) Then
                    i += 1 : c = "'"c
                End If
                If c = "'"c Then
                    Dim j = i + 1
                    While j < n
                        If cSQL(j) = "'"c Then
                            If j + 1 < n AndAlso cSQL(j + 1) = "'"c Then j += 2 : Continue While
                            Exit While
                        End If
                        j += 1
                    End While
                    t.Tipo = eTok.Cadena : t.Texto = cSQL.Substring(i, Math.Min(j + 1, n) - i)
                    i = j + 1
                ElseIf Char.IsDigit(c) Then
                    Dim j = i
                    While j < n AndAlso (Char.IsDigit(cSQL(j)) OrElse (cSQL(j) = "."c AndAlso j + 1 < n AndAlso Char.IsDigit(cSQL(j + 1)))) : j += 1 : End While
                    If j + 1 < n AndAlso (cSQL(j) = "E"c OrElse cSQL(j) = "e"c) AndAlso (Char.IsDigit(cSQL(j + 1)) OrElse "+-".IndexOf(cSQL(j + 1)) >= 0) Then
                        j += 2
                        While j < n AndAlso Char.IsDigit(cSQL(j)) : j += 1 : End While
                    End If
                    t.Tipo = eTok.Numero : t.Texto = cSQL.Substring(i, j - i)
                    i = j
                ElseIf EsCharNombre(c) OrElse c = "["c OrElse c = "`"c OrElse c = """"c Then
                    i = LeerNombre(cSQL, i, t)
                Else
                    Dim c2 = If(i + 1 < n, cSQL.Substring(i, 2), "")
                    If c2 = "<=" OrElse c2 = ">=" OrElse c2 = "<>" OrElse c2 = "!=" OrElse c2 = "!<" OrElse c2 = "!>" Then
                        t.Texto = c2 : i += 2
                    Else
                        t.Texto = c.ToString : i += 1
                    End If
                    t.Tipo = eTok.Simbolo
                End If
                lst.Add(t)
            End While
            Return lst
        End Function

        ''' <summary>Reads a name of one or more parts separated by dots; each part plain, [bracketed], `quoted` or "quoted", or empty (db..T).</summary>
        Private Shared Function LeerNombre(cSQL As String, i As Integer, t As cToken) As Integer
            Dim n = cSQL.Length
            Dim lstPartes As New List(Of String)
            Dim lCitado As Boolean = False
            Do
                Dim c = If(i < n, cSQL(i), "."c)
                If c = "["c OrElse c = "`"c OrElse c = """"c Then
                    Dim cCierre As Char = If(c = "["c, "]"c, c)
                    Dim sb As New StringBuilder
                    Dim j = i + 1
                    While j < n
                        If cSQL(j) = cCierre Then
                            If j + 1 < n AndAlso cSQL(j + 1) = cCierre Then sb.Append(cCierre) : j += 2 : Continue While
                            Exit While
                        End If
                        sb.Append(cSQL(j)) : j += 1
                    End While
                    lstPartes.Add(sb.ToString) : lCitado = True
                    i = j + 1
                ElseIf EsCharNombre(c) Then
                    Dim j = i + 1
                    While j < n AndAlso EsCharNombre(cSQL(j)) : j += 1 : End While
                    lstPartes.Add(cSQL.Substring(i, j - i))
                    i = j
                ElseIf c = "*"c Then
                    lstPartes.Add("*") : i += 1
                Else
                    lstPartes.Add("")
                End If
                If i + 1 < n AndAlso cSQL(i) = "."c AndAlso (EsCharNombre(cSQL(i + 1)) OrElse "[`"".*".IndexOf(cSQL(i + 1)) >= 0) Then
                    i += 1
                Else
                    Exit Do
                End If
            Loop
            If lstPartes.Count = 1 AndAlso Not lCitado Then
                t.Tipo = eTok.Palabra : t.Texto = lstPartes(0)
            Else
                t.Tipo = eTok.Nombre : t.Partes = lstPartes : t.Texto = String.Join(".", lstPartes)
            End If
            Return i
        End Function

        ''' <summary>Nests the tokens of a statement into "(...)" groups.</summary>
        Private Shared Function Agrupar(lst As List(Of cToken)) As List(Of cToken)
            Dim pila As New Stack(Of List(Of cToken))
            Dim actual As New List(Of cToken)
            For Each t In lst
                If t.Tipo = eTok.Simbolo AndAlso t.Texto = "(" Then
                    Dim g As New cToken With {.Tipo = eTok.Simbolo, .Texto = "(", .Espacio = t.Espacio, .Hijos = New List(Of cToken)}
                    actual.Add(g) : pila.Push(actual) : actual = g.Hijos
                ElseIf t.Tipo = eTok.Simbolo AndAlso t.Texto = ")" AndAlso pila.Count > 0 Then
                    actual = pila.Pop()
                ElseIf t.Tipo = eTok.Simbolo AndAlso t.Texto = ";" AndAlso pila.Count > 0 Then
                    ' a subquery text that ended its statement: "IN (SELECT ...;)"
                Else
                    actual.Add(t)
                End If
            Next
            While pila.Count > 0 : actual = pila.Pop() : End While
            Return actual
        End Function

#End Region

#Region "Statements"

        ''' <summary>Splits the tokens into statements at ";" and at the words that begin a new one.</summary>
        Private Shared Function Partir(lst As List(Of cToken)) As List(Of List(Of cToken))
            Dim lstSent As New List(Of List(Of cToken))
            Dim actual As New List(Of cToken)
            Dim nNivel As Integer = 0, nCase As Integer = 0
            Dim lSetVisto As Boolean = False, lOrigenVisto As Boolean = False
            For Each t In lst
                If EsCreateRutina(actual) Then actual.Add(t) : Continue For
                If t.Tipo = eTok.Simbolo AndAlso t.Texto = "(" Then nNivel += 1
                If t.Tipo = eTok.Simbolo AndAlso t.Texto = ")" Then nNivel = Math.Max(0, nNivel - 1)
                If nNivel = 0 AndAlso t.Tipo = eTok.Simbolo AndAlso t.Texto = ";" Then
                    If actual.Count > 0 Then lstSent.Add(actual)
                    actual = New List(Of cToken) : nCase = 0
                    Continue For
                End If
                If nNivel = 0 AndAlso t.Es("CASE") Then nCase += 1
                If nNivel = 0 AndAlso t.Es("END") AndAlso nCase > 0 Then nCase -= 1
                If nNivel = 0 AndAlso actual.Count > 0 AndAlso t.Tipo = eTok.Palabra AndAlso t.Es(aInicios) Then
                    Dim cPrimera = actual(0).Texto.ToUpperInvariant
                    Dim tPrevio = actual(actual.Count - 1)
                    Dim lSigue As Boolean
                    Select Case t.Texto.ToUpperInvariant
                        Case "SELECT"
                            lSigue = tPrevio.Es("UNION", "ALL", "EXCEPT", "INTERSECT") OrElse (cPrimera = "INSERT" AndAlso Not lOrigenVisto)
                        Case "SET"
                            lSigue = (cPrimera = "UPDATE" AndAlso Not lSetVisto) OrElse cPrimera = "ALTER"
                        Case "DELETE", "UPDATE"
                            lSigue = tPrevio.Es("ON")
                        Case "ALTER"
                            lSigue = cPrimera = "ALTER" AndAlso actual.Count = 3   ' ALTER TABLE t ALTER COLUMN ...
                        Case "ELSE"
                            lSigue = nCase > 0
                        Case Else
                            lSigue = False
                    End Select
                    If Not lSigue Then
                        lstSent.Add(actual) : actual = New List(Of cToken) : nCase = 0
                    End If
                End If
                If actual.Count = 0 Then lSetVisto = False : lOrigenVisto = False
                If nNivel = 0 AndAlso t.Es("SET") Then lSetVisto = True
                If nNivel = 0 AndAlso t.Es("VALUES", "SELECT", "DEFAULT") AndAlso actual.Count > 0 Then lOrigenVisto = True
                actual.Add(t)
            Next
            If actual.Count > 0 Then lstSent.Add(actual)
            Return lstSent
        End Function

        ''' <summary>CREATE [OR REPLACE | OR ALTER] PROCEDURE | PROC | FUNCTION: as in T-SQL, its body runs to the end of the batch.</summary>
        Private Shared Function EsCreateRutina(lst As List(Of cToken)) As Boolean
            If lst.Count < 2 OrElse Not lst(0).Es("CREATE") Then Return False
            Dim k = If(lst(1).Es("OR"), 3, 1)
            Return k < lst.Count AndAlso lst(k).Es("PROCEDURE", "PROC", "FUNCTION")
        End Function

        ''' <summary>Translates the statement at i (an IF takes its bodies too) and moves i past it.</summary>
        Private Function TraducirSentencia(lstSent As List(Of List(Of cToken)), ByRef i As Integer) As String
            Dim lst = lstSent(i)
            i += 1
            If lst(0).Es("IF") AndAlso i < lstSent.Count AndAlso EsPruebaDeExistencia(lst, lstSent(i)) AndAlso
               Not (i + 1 < lstSent.Count AndAlso lstSent(i + 1).Count = 1 AndAlso lstSent(i + 1)(0).Es("ELSE")) Then
                ' IF <it exists> DROP it -> DROP ... IF EXISTS
                Dim lstDrop = lstSent(i)
                i += 1
                Dim lstNueva As New List(Of cToken)(lstDrop.GetRange(0, 2))
                lstNueva.Add(New cToken With {.Tipo = eTok.Crudo, .Texto = "IF EXISTS", .Espacio = True})
                lstNueva.AddRange(lstDrop.GetRange(2, lstDrop.Count - 2))
                Return TraducirSimple(lstNueva)
            End If
            If lst(0).Es("IF") Then
                ' IF cond stmt [ELSE stmt] -> IF cond THEN stmt; [ELSE stmt;] END IF, in an anonymous block
                Dim lExterior = Not lAnidado
                lAnidado = True
                Dim cCond = TraducirExpresion(lst.GetRange(1, lst.Count - 1))
                Dim cEntonces = If(i < lstSent.Count, TraducirSentencia(lstSent, i), "")
                Dim cSino As String = ""
                If i < lstSent.Count AndAlso lstSent(i).Count = 1 AndAlso lstSent(i)(0).Es("ELSE") Then
                    i += 1
                    cSino = If(i < lstSent.Count, TraducirSentencia(lstSent, i), "")
                End If
                Dim cIf = "IF " & cCond & " THEN " & If(cEntonces = "", "DO 0", cEntonces) & ";" &
                          If(cSino = "", "", " ELSE " & cSino & ";") & " END IF"
                Return If(lExterior, "BEGIN NOT ATOMIC " & cIf & "; END", cIf)
            End If
            Return TraducirSimple(lst)
        End Function

        ''' <summary>
        ''' IF &lt;cond&gt; DROP kind name, where cond asks SQL Server's catalogue (OBJECT_ID, ASSEMBLYPROPERTY) whether that
        ''' same object exists: the T-SQL way of DROP ... IF EXISTS.
        ''' </summary>
        Private Shared Function EsPruebaDeExistencia(lst As List(Of cToken), lstDrop As List(Of cToken)) As Boolean
            If lstDrop.Count <> 3 OrElse Not lstDrop(0).Es("DROP") Then Return False
            Dim cNombre = UltimaParte(lstDrop(2))
            For k = 0 To lst.Count - 3
                If lst(k).Es("OBJECT_ID", "ASSEMBLYPROPERTY") AndAlso lst(k + 1).Es("(") AndAlso lst(k + 2).Tipo = eTok.Cadena Then
                    Dim tNombre As New cToken
                    Dim cLiteral = lst(k + 2).Texto
                    LeerNombre(cLiteral.Substring(1, cLiteral.Length - 2).Replace("''", "'"), 0, tNombre)
                    If String.Equals(UltimaParte(tNombre), cNombre, StringComparison.OrdinalIgnoreCase) Then Return True
                End If
            Next
            Return False
        End Function

        Private Shared Function UltimaParte(t As cToken) As String
            Return If(t.Partes IsNot Nothing, t.Partes(t.Partes.Count - 1), t.Texto)
        End Function

        Private Function TraducirSimple(lst As List(Of cToken)) As String
            Dim t0 = lst(0)
            If EsCreateRutina(lst) Then Return TraducirCreateRutina(lst)
            If lst.Count >= 3 AndAlso t0.Es("CREATE", "DROP") AndAlso lst(1).Es("ASSEMBLY") Then Return TraducirAssembly(lst)
            Select Case t0.Texto.ToUpperInvariant
                Case "DECLARE"
                    Return TraducirDeclare(Agrupar(lst.GetRange(1, lst.Count - 1)))
                Case "SET"
                    If lst.Count > 1 AndAlso lst(1).Es(aOpcionesSet) Then Return ""
                Case "DBCC", "ELSE"
                    Return ""   ' DBCC has no MariaDB counterpart; a lone ELSE is malformed
                Case "ALTER"
                    ' ALTER DATABASE ... SET SINGLE_USER / TRUSTWORTHY, ALTER AUTHORIZATION: nothing to do on MariaDB
                    If lst.Count > 1 AndAlso lst(1).Es("DATABASE", "AUTHORIZATION") Then Return ""
                Case "USE"
                    If lst.Count > 1 Then BaseDatosUse = UltimaParte(lst(1))
                Case "TRUNCATE"
                    ' TRUNCATE commits an open transaction on MariaDB; inside one, DELETE keeps it whole
                    If lEnTransaccion AndAlso lst.Count > 2 AndAlso lst(1).Es("TABLE") Then
                        Return "DELETE FROM " & Emitir(Agrupar(lst.GetRange(2, lst.Count - 2)))
                    End If
                Case "EXEC", "EXECUTE"
                    Return TraducirLlamada(lst.GetRange(1, lst.Count - 1))
            End Select
            If t0.Tipo = eTok.Nombre AndAlso t0.Partes.Count >= 2 AndAlso t0.Partes(t0.Partes.Count - 2).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then
                Return TraducirLlamada(lst)   ' "dbo.Proc a, b": a procedure call at the start of a batch
            End If

            Dim nodos = Agrupar(lst)
            If t0.Es("SELECT") Then nodos = TraducirAsignacionSelect(nodos)
            If t0.Es("UPDATE") Then nodos = TraducirUpdateFrom(nodos)
            If t0.Es("INSERT") Then
                For k = 0 To nodos.Count - 2
                    If nodos(k).Es("DEFAULT") AndAlso nodos(k + 1).Es("VALUES") Then
                        nodos(k) = New cToken With {.Tipo = eTok.Crudo, .Texto = "() VALUES ()", .Espacio = True}
                        nodos.RemoveAt(k + 1)
                        Exit For
                    End If
                Next
            End If
            If t0.Es("CREATE", "ALTER") Then TraducirTiposDDL(nodos)
            Reescribir(nodos)
            Return Emitir(nodos)
        End Function

        ''' <summary>
        ''' A routine with a MariaDB body (CREATE PROCEDURE p(IN a INT, ...) BEGIN ... END) goes to the server as written; a
        ''' SQL Server CLR procedure (CREATE PROCEDURE p @a int, ... AS EXTERNAL NAME [assembly].[class].[method]) gets its
        ''' parameters translated and its body from the assembly (cEnsambladosCLR).
        ''' </summary>
        Private Function TraducirCreateRutina(lst As List(Of cToken)) As String
            Dim nAs = lst.Count - 4
            If nAs < 2 OrElse Not (lst(nAs).Es("AS") AndAlso lst(nAs + 1).Es("EXTERNAL") AndAlso lst(nAs + 2).Es("NAME")) Then
                Return cFuente.Substring(lst(0).Inicio).Trim.TrimEnd(";"c)
            End If
            Dim tExterno = lst(lst.Count - 1)
            If tExterno.Partes Is Nothing OrElse tExterno.Partes.Count <> 3 Then Throw New NotSupportedException("EXTERNAL NAME debe ser [ensamblado].[clase].[método].")
            Dim nNombre = If(lst(1).Es("OR"), 4, 2)
            Dim lstParams = Agrupar(lst.GetRange(nNombre + 1, nAs - nNombre - 1))
            If lstParams.Count = 1 AndAlso lstParams(0).EsGrupo Then lstParams = lstParams(0).Hijos
            Dim lstDef As New List(Of String)
            For Each parte In PartirPorComas(lstParams)
                If parte.Count < 2 Then Continue For
                Dim gArgs = If(parte.Count > 2 AndAlso parte(2).EsGrupo, parte(2).Hijos, Nothing)
                Dim cTipo = If(TipoMariaDB(parte(1).Texto, gArgs, True), parte(1).Texto)
                lstDef.Add(If(parte.Exists(Function(x) x.Es("OUTPUT", "OUT")), "INOUT ", "IN ") & Citar(parte(0).Texto.TrimStart("@"c)) & " " & cTipo)
            Next
            Dim p = tExterno.Partes
            Return "CREATE " & If(nNombre = 4, "OR REPLACE ", "") & "PROCEDURE " & EmitirToken(lst(nNombre)) & "(" & String.Join(", ", lstDef) & ")" & vbLf &
                   cEnsambladosCLR.Cuerpo(BaseDatosActual, p(0), p(1), p(2))
        End Function

        ''' <summary>
        ''' CREATE ASSEMBLY a [AUTHORIZATION o] FROM 'file' [WITH ...] and DROP ASSEMBLY [IF EXISTS] a: the data layer keeps
        ''' the assembly (cEnsambladosCLR); nothing runs on the server.
        ''' </summary>
        Private Function TraducirAssembly(lst As List(Of cToken)) As String
            If lst(0).Es("DROP") Then
                cEnsambladosCLR.Quitar(BaseDatosActual, UltimaParte(lst(lst.Count - 1)), lst.Exists(Function(x) x.Tipo = eTok.Crudo AndAlso x.Texto = "IF EXISTS"))
                Return ""
            End If
            Dim nFrom = lst.FindIndex(Function(x) x.Es("FROM"))
            If nFrom < 0 OrElse nFrom + 1 >= lst.Count OrElse lst(nFrom + 1).Tipo <> eTok.Cadena Then Throw New NotSupportedException("CREATE ASSEMBLY: solo FROM 'fichero'.")
            Dim cLiteral = lst(nFrom + 1).Texto
            cEnsambladosCLR.Crear(BaseDatosActual, UltimaParte(lst(2)), cLiteral.Substring(1, cLiteral.Length - 2).Replace("''", "'"))
            Return ""
        End Function

        Private ReadOnly Property BaseDatosActual As String
            Get
                Return If(BaseDatosUse <> "", BaseDatosUse, cBaseDatos)
            End Get
        End Property

        ''' <summary>DECLARE @a int [= x], @b varchar(10) -> SET @a = x, @b = NULL</summary>
        Private Function TraducirDeclare(nodos As List(Of cToken)) As String
            Dim lstAsig As New List(Of String)
            For Each parte In PartirPorComas(nodos)
                If parte.Count = 0 OrElse Not parte(0).Texto.StartsWith("@") Then Continue For
                Dim nIgual = parte.FindIndex(Function(x) x.Tipo = eTok.Simbolo AndAlso x.Texto = "=")
                Dim cValor = "NULL"
                If nIgual > 0 Then
                    Dim lstValor = parte.GetRange(nIgual + 1, parte.Count - nIgual - 1)
                    Reescribir(lstValor)
                    cValor = Emitir(lstValor)
                End If
                lstAsig.Add(parte(0).Texto & " = " & cValor)
            Next
            Return If(lstAsig.Count = 0, "", "SET " & String.Join(", ", lstAsig))
        End Function

        ''' <summary>A procedure call, "dbo.P a, b" or "EXEC dbo.P a, b" -> CALL P(a, b)</summary>
        Private Function TraducirLlamada(lst As List(Of cToken)) As String
            Dim nodos = Agrupar(lst)
            Dim lstArgs = nodos.GetRange(1, nodos.Count - 1)
            Reescribir(lstArgs)
            Return "CALL " & EmitirToken(nodos(0)) & "(" & Emitir(lstArgs) & ")"
        End Function

        ''' <summary>SELECT [TOP n] @a = x, @b = y FROM ... -> SELECT x, y INTO @a, @b FROM ...</summary>
        Private Function TraducirAsignacionSelect(nodos As List(Of cToken)) As List(Of cToken)
            Dim k = 1
            While k < nodos.Count AndAlso nodos(k).Es("DISTINCT") : k += 1 : End While
            If k < nodos.Count AndAlso nodos(k).Es("TOP") Then k += 2
            If k + 1 >= nodos.Count OrElse Not nodos(k).Texto.StartsWith("@") OrElse nodos(k).Texto.StartsWith("@@") OrElse
               Not (nodos(k + 1).Tipo = eTok.Simbolo AndAlso nodos(k + 1).Texto = "=") Then Return nodos
            Dim nFin = nodos.FindIndex(k, Function(x) x.Es("FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION"))
            If nFin < 0 Then nFin = nodos.Count
            Dim lstExpr As New List(Of cToken), lstVars As New List(Of String)
            For Each parte In PartirPorComas(nodos.GetRange(k, nFin - k))
                If parte.Count >= 2 AndAlso parte(0).Texto.StartsWith("@") AndAlso parte(1).Texto = "=" Then
                    lstVars.Add(parte(0).Texto)
                    If lstExpr.Count > 0 Then lstExpr.Add(New cToken With {.Tipo = eTok.Simbolo, .Texto = ","})
                    parte(2).Espacio = True
                    lstExpr.AddRange(parte.GetRange(2, parte.Count - 2))
                End If
            Next
            Dim resultado = nodos.GetRange(0, k)
            resultado.AddRange(lstExpr)
            resultado.Add(New cToken With {.Tipo = eTok.Crudo, .Texto = "INTO " & String.Join(", ", lstVars), .Espacio = True})
            resultado.AddRange(nodos.GetRange(nFin, nodos.Count - nFin))
            Return resultado
        End Function

        ''' <summary>UPDATE A SET ... FROM T A JOIN ... WHERE ... -> UPDATE T A JOIN ... SET ... WHERE ...</summary>
        Private Shared Function TraducirUpdateFrom(nodos As List(Of cToken)) As List(Of cToken)
            Dim nSet = nodos.FindIndex(Function(x) x.Es("SET"))
            If nSet < 0 Then Return nodos
            Dim nFrom = nodos.FindIndex(nSet, Function(x) x.Es("FROM"))
            If nFrom < 0 Then Return nodos
            Dim nWhere = nodos.FindIndex(nFrom, Function(x) x.Es("WHERE"))
            If nWhere < 0 Then nWhere = nodos.Count
            Dim resultado As New List(Of cToken) From {nodos(0)}
            resultado.AddRange(nodos.GetRange(nFrom + 1, nWhere - nFrom - 1))
            resultado.AddRange(nodos.GetRange(nSet, nFrom - nSet))
            resultado.AddRange(nodos.GetRange(nWhere, nodos.Count - nWhere))
            resultado(1).Espacio = True
            Return resultado
        End Function

        ''' <summary>Column types in CREATE TABLE (...), ALTER TABLE ... ADD col type and ALTER TABLE ... ALTER COLUMN col type (MODIFY COLUMN in MariaDB): IDENTITY, SPARSE, CLUSTERED too.</summary>
        Private Shared Sub TraducirTiposDDL(nodos As List(Of cToken))
            Dim nAdd = nodos.FindIndex(Function(x) x.Es("ADD"))
            If nodos.Count > 1 AndAlso nodos(1).Es("TABLE") Then
                If nodos.Count > 4 AndAlso nodos(3).Es("ALTER") AndAlso nodos(4).Es("COLUMN") Then
                    ' ALTER TABLE t ALTER COLUMN c type -> ALTER TABLE t MODIFY COLUMN c type
                    nodos(3).Texto = "MODIFY"
                    TraducirDefinicionColumna(nodos, 4)
                ElseIf nAdd >= 0 Then
                    TraducirDefinicionColumna(nodos, nAdd + 1)
                Else
                    Dim g = nodos.Find(Function(x) x.EsGrupo)
                    If g IsNot Nothing Then
                        ' from the last column back, since a definition shrinks as it is translated
                        Dim lstInicios As New List(Of Integer)
                        Dim k = 0
                        For Each parte In PartirPorComas(g.Hijos)
                            lstInicios.Add(k) : k += parte.Count + 1
                        Next
                        For n = lstInicios.Count - 1 To 0 Step -1
                            TraducirDefinicionColumna(g.Hijos, lstInicios(n))
                        Next
                    End If
                End If
            End If
            nodos.RemoveAll(Function(x) x.Es("CLUSTERED", "NONCLUSTERED"))
        End Sub

        ''' <summary>At k: name type[(args)] [IDENTITY(s, i)] [SPARSE] [NULL | NOT NULL] [PRIMARY KEY]...</summary>
        Private Shared Sub TraducirDefinicionColumna(nodos As List(Of cToken), k As Integer)
            If k >= nodos.Count OrElse nodos(k).Es("COLUMN") Then k += 1
            If k + 1 >= nodos.Count OrElse nodos(k).Es("CONSTRAINT", "PRIMARY", "INDEX", "KEY", "UNIQUE") Then Exit Sub
            Dim tTipo = nodos(k + 1)
            If tTipo.Tipo <> eTok.Palabra Then Exit Sub
            Dim gArgs As cToken = If(k + 2 < nodos.Count AndAlso nodos(k + 2).EsGrupo, nodos(k + 2), Nothing)
            Dim cTipo = TipoMariaDB(tTipo.Texto, If(gArgs Is Nothing, Nothing, gArgs.Hijos), True)
            If cTipo Is Nothing Then Exit Sub
            tTipo.Texto = cTipo : tTipo.Tipo = eTok.Crudo
            If gArgs IsNot Nothing Then nodos.RemoveAt(k + 2)
            Dim j = k + 2
            While j < nodos.Count AndAlso Not (nodos(j).Tipo = eTok.Simbolo AndAlso nodos(j).Texto = ",")
                If nodos(j).Es("IDENTITY") Then
                    nodos(j).Texto = "AUTO_INCREMENT"
                    If j + 1 < nodos.Count AndAlso nodos(j + 1).EsGrupo Then nodos.RemoveAt(j + 1)
                ElseIf nodos(j).Es("SPARSE") Then
                    nodos.RemoveAt(j) : Continue While
                End If
                j += 1
            End While
        End Sub

        ''' <summary>The MariaDB type for a SQL Server type, as a column type (lDDL) or as the target of CAST; Nothing if unknown.</summary>
        Private Shared Function TipoMariaDB(cTipo As String, lstArgs As List(Of cToken), lDDL As Boolean) As String
            Dim cArgs = If(lstArgs Is Nothing, "", Emitir(lstArgs).Trim)
            Dim lMax = cArgs.Equals("max", StringComparison.OrdinalIgnoreCase) OrElse cArgs = "-1"
            Select Case cTipo.ToUpperInvariant
                Case "INT", "INTEGER" : Return If(lDDL, "INT", "SIGNED")
                Case "BIGINT" : Return If(lDDL, "BIGINT", "SIGNED")
                Case "SMALLINT" : Return If(lDDL, "SMALLINT", "SIGNED")
                Case "TINYINT" : Return If(lDDL, "TINYINT UNSIGNED", "UNSIGNED")
                Case "BIT" : Return If(lDDL, "TINYINT(1)", "UNSIGNED")
                Case "MONEY" : Return "DECIMAL(19,4)"
                Case "SMALLMONEY" : Return "DECIMAL(10,4)"
                Case "DECIMAL", "NUMERIC" : Return "DECIMAL(" & If(cArgs = "", "18,0", cArgs) & ")"
                Case "FLOAT" : Return "DOUBLE"
                Case "REAL" : Return If(lDDL, "FLOAT", "DOUBLE")
                Case "VARCHAR", "NVARCHAR"
                    If lDDL Then Return If(lMax, "LONGTEXT", "VARCHAR(" & If(cArgs = "", "1", cArgs) & ")")
                    Return If(lMax OrElse cArgs = "", "CHAR", "CHAR(" & cArgs & ")")
                Case "CHAR", "NCHAR" : Return If(lDDL, "CHAR(" & If(cArgs = "", "1", cArgs) & ")", If(cArgs = "", "CHAR", "CHAR(" & cArgs & ")"))
                Case "TEXT", "NTEXT" : Return If(lDDL, "LONGTEXT", "CHAR")
                Case "DATETIME", "DATETIME2" : Return If(lDDL, "DATETIME(3)", "DATETIME(3)")
                Case "SMALLDATETIME" : Return "DATETIME"
                Case "DATE" : Return "DATE"
                Case "TIME" : Return "TIME"
                Case "IMAGE" : Return If(lDDL, "LONGBLOB", "BINARY")
                Case "VARBINARY", "BINARY"
                    If lDDL Then Return If(lMax, "LONGBLOB", cTipo.ToUpperInvariant & "(" & If(cArgs = "", "1", cArgs) & ")")
                    Return "BINARY"
                Case "UNIQUEIDENTIFIER" : Return If(lDDL, "CHAR(36)", "CHAR(36)")
            End Select
            Return Nothing
        End Function

#End Region

#Region "Expressions"

        Private Function TraducirExpresion(lst As List(Of cToken)) As String
            Dim nodos = Agrupar(lst)
            Reescribir(nodos)
            Return Emitir(nodos)
        End Function

        ''' <summary>The expression rewrites, depth first: "+" on strings, functions, CAST/CONVERT, TOP, NOLOCK, @@IDENTITY.</summary>
        Private Sub Reescribir(nodos As List(Of cToken))
            For Each t In nodos
                If t.EsGrupo Then Reescribir(t.Hijos)
            Next
            ReescribirSumas(nodos)
            Dim k = 0
            While k < nodos.Count
                Dim t = nodos(k)
                Dim gSig As cToken = If(k + 1 < nodos.Count AndAlso nodos(k + 1).EsGrupo, nodos(k + 1), Nothing)
                If t.Es("WITH") AndAlso gSig IsNot Nothing AndAlso gSig.Hijos.Exists(Function(x) x.Es("NOLOCK")) Then
                    nodos.RemoveRange(k, 2) : Continue While
                ElseIf t.Tipo = eTok.Palabra AndAlso gSig IsNot Nothing Then
                    Select Case t.Texto.ToUpperInvariant
                        Case "ISNULL" : t.Texto = "IFNULL"
                        Case "IIF" : t.Texto = "IF"
                        Case "GETDATE" : t.Texto = "NOW"
                        Case "SCOPE_IDENTITY" : t.Texto = "LAST_INSERT_ID"
                        Case "CONCAT"
                            ' T-SQL's CONCAT takes NULL as ''; MariaDB's CONCAT_WS skips NULLs
                            t.Texto = "CONCAT_WS"
                            gSig.Hijos.InsertRange(0, {New cToken With {.Tipo = eTok.Cadena, .Texto = "''"}, New cToken With {.Tipo = eTok.Simbolo, .Texto = ","}})
                        Case "LEN"
                            ' LEN ignores trailing blanks
                            t.Texto = "CHAR_LENGTH"
                            gSig.Hijos = New List(Of cToken) From {New cToken With {.Tipo = eTok.Palabra, .Texto = "RTRIM"},
                                New cToken With {.Tipo = eTok.Simbolo, .Texto = "(", .Hijos = gSig.Hijos}}
                        Case "CAST"
                            Dim nAs = gSig.Hijos.FindLastIndex(Function(x) x.Es("AS"))
                            If nAs >= 0 AndAlso nAs + 1 < gSig.Hijos.Count Then
                                Dim tTipo = gSig.Hijos(nAs + 1)
                                Dim lstArgs = If(nAs + 2 < gSig.Hijos.Count AndAlso gSig.Hijos(nAs + 2).EsGrupo, gSig.Hijos(nAs + 2).Hijos, Nothing)
                                Dim cTipo = TipoMariaDB(tTipo.Texto, lstArgs, False)
                                If cTipo IsNot Nothing Then
                                    gSig.Hijos.RemoveRange(nAs + 1, gSig.Hijos.Count - nAs - 1)
                                    gSig.Hijos.Add(New cToken With {.Tipo = eTok.Crudo, .Texto = cTipo, .Espacio = True})
                                End If
                            End If
                        Case "CONVERT"
                            ' CONVERT(type, x [, style]) -> CAST(x AS type); the style is dropped
                            Dim partes = PartirPorComas(gSig.Hijos)
                            If partes.Count >= 2 AndAlso partes(0).Count >= 1 Then
                                Dim lstArgs = If(partes(0).Count > 1 AndAlso partes(0)(1).EsGrupo, partes(0)(1).Hijos, Nothing)
                                Dim cTipo = TipoMariaDB(partes(0)(0).Texto, lstArgs, False)
                                If cTipo IsNot Nothing Then
                                    t.Texto = "CAST"
                                    gSig.Hijos = New List(Of cToken)(partes(1))
                                    gSig.Hijos.Add(New cToken With {.Tipo = eTok.Crudo, .Texto = "AS " & cTipo, .Espacio = True})
                                End If
                            End If
                    End Select
                ElseIf t.Es("@@IDENTITY") Then
                    t.Texto = "LAST_INSERT_ID()" : t.Tipo = eTok.Crudo
                ElseIf t.Es("@@ROWCOUNT") Then
                    t.Texto = "ROW_COUNT()" : t.Tipo = eTok.Crudo
                ElseIf t.EsGrupo AndAlso t.Hijos.Count = 1 AndAlso t.Hijos(0).Es("NOLOCK") Then
                    nodos.RemoveAt(k) : Continue While
                ElseIf t.Es("TOP") AndAlso k > 0 AndAlso nodos(k - 1).Es("SELECT", "DISTINCT") AndAlso k + 1 < nodos.Count Then
                    ' SELECT TOP n ... -> SELECT ... LIMIT n, at the end of this statement or subquery
                    Dim tN = nodos(k + 1)
                    Dim cN = If(tN.EsGrupo, Emitir(tN.Hijos).Trim, tN.Texto)
                    nodos.RemoveRange(k, 2)
                    Dim lPorcentaje = k < nodos.Count AndAlso nodos(k).Es("PERCENT")   ' TOP 100 PERCENT: all rows
                    If lPorcentaje Then nodos.RemoveAt(k)
                    If k < nodos.Count Then nodos(k).Espacio = True
                    If Not lPorcentaje Then nodos.Add(New cToken With {.Tipo = eTok.Crudo, .Texto = "LIMIT " & cN, .Espacio = True})
                    Continue While
                End If
                k += 1
            End While
        End Sub

        ''' <summary>
        ''' "a + 'x' + b" is a string concatenation in T-SQL: MariaDB's CONCAT(a, 'x', b) (NULL if any part is NULL, as there).
        ''' "CAST(d AS DATETIME) + CAST(h AS DATETIME)" adds a time of day to a date: ADDTIME(d, TIME(h)).
        ''' </summary>
        Private Shared Sub ReescribirSumas(nodos As List(Of cToken))
            Dim k = 0
            While k < nodos.Count
                If Not (nodos(k).Tipo = eTok.Simbolo AndAlso nodos(k).Texto = "+") Then k += 1 : Continue While
                Dim nIni = k
                While nIni > 0 AndAlso Not nodos(nIni - 1).Es(aFinOperando) : nIni -= 1 : End While
                Dim operandos As New List(Of List(Of cToken)) From {nodos.GetRange(nIni, k - nIni)}
                Dim nFin = k
                While nFin < nodos.Count AndAlso nodos(nFin).Tipo = eTok.Simbolo AndAlso nodos(nFin).Texto = "+"
                    Dim j = nFin + 1
                    While j < nodos.Count AndAlso Not nodos(j).Es(aFinOperando) AndAlso Not (nodos(j).Tipo = eTok.Simbolo AndAlso nodos(j).Texto = "+") : j += 1 : End While
                    operandos.Add(nodos.GetRange(nFin + 1, j - nFin - 1))
                    nFin = j
                End While
                Dim cFuncion As String = Nothing
                Dim lstNuevo As New List(Of cToken)
                If operandos.Exists(Function(o) o.Count = 1 AndAlso o(0).Tipo = eTok.Cadena) Then
                    cFuncion = "CONCAT"
                    For Each o In operandos
                        If lstNuevo.Count > 0 Then lstNuevo.Add(New cToken With {.Tipo = eTok.Simbolo, .Texto = ","})
                        lstNuevo.AddRange(o)
                    Next
                ElseIf operandos.Count = 2 AndAlso operandos.TrueForAll(Function(o) EsCastDatetime(o)) Then
                    cFuncion = "ADDTIME"
                    lstNuevo.AddRange(operandos(0))
                    lstNuevo.Add(New cToken With {.Tipo = eTok.Simbolo, .Texto = ","})
                    lstNuevo.Add(New cToken With {.Tipo = eTok.Palabra, .Texto = "TIME", .Espacio = True})
                    lstNuevo.Add(New cToken With {.Tipo = eTok.Simbolo, .Texto = "(", .Hijos = operandos(1)})
                End If
                If cFuncion Is Nothing OrElse operandos.Exists(Function(o) o.Count = 0) Then k = nFin : Continue While
                Dim lEspacio = nodos(nIni).Espacio
                nodos.RemoveRange(nIni, nFin - nIni)
                nodos.Insert(nIni, New cToken With {.Tipo = eTok.Crudo, .Texto = cFuncion, .Espacio = lEspacio})
                nodos.Insert(nIni + 1, New cToken With {.Tipo = eTok.Simbolo, .Texto = "(", .Hijos = lstNuevo})
                k = nIni + 2
            End While
        End Sub

        Private Shared Function EsCastDatetime(o As List(Of cToken)) As Boolean
            Return o.Count = 2 AndAlso o(0).Es("CAST") AndAlso o(1).EsGrupo AndAlso o(1).Hijos.Count >= 2 AndAlso
                   o(1).Hijos(o(1).Hijos.Count - 1).Es("DATETIME") AndAlso o(1).Hijos(o(1).Hijos.Count - 2).Es("AS")
        End Function

        Private Shared Function PartirPorComas(nodos As List(Of cToken)) As List(Of List(Of cToken))
            Dim lst As New List(Of List(Of cToken))
            Dim actual As New List(Of cToken)
            For Each t In nodos
                If t.Tipo = eTok.Simbolo AndAlso t.Texto = "," Then
                    lst.Add(actual) : actual = New List(Of cToken)
                Else
                    actual.Add(t)
                End If
            Next
            lst.Add(actual)
            Return lst
        End Function

#End Region

#Region "Output"

        Private Shared Function Emitir(nodos As List(Of cToken)) As String
            Dim sb As New StringBuilder
            Dim tPrevio As cToken = Nothing
            For Each t In nodos
                ' no space between a function name and its "(": MariaDB wants none for some built-in ones
                Dim lFuncion = t.EsGrupo AndAlso tPrevio IsNot Nothing AndAlso (tPrevio.Tipo = eTok.Palabra OrElse tPrevio.Tipo = eTok.Nombre)
                If sb.Length > 0 AndAlso Not lFuncion AndAlso (t.Espacio OrElse t.Tipo <> eTok.Simbolo AndAlso NecesitaEspacio(sb(sb.Length - 1))) Then sb.Append(" "c)
                sb.Append(EmitirToken(t))
                tPrevio = t
            Next
            Return sb.ToString
        End Function

        Private Shared Function NecesitaEspacio(c As Char) As Boolean
            Return EsCharNombre(c) OrElse c = "`"c OrElse c = "'"c
        End Function

        Private Shared Function EmitirToken(t As cToken) As String
            If t.EsGrupo Then Return "(" & Emitir(t.Hijos) & ")"
            Select Case t.Tipo
                Case eTok.Nombre : Return EmitirNombre(t.Partes)
                Case eTok.Palabra
                    If Not t.Texto.StartsWith("@") AndAlso RequiereComillas(t.Texto) Then Return Citar(t.Texto)
            End Select
            Return t.Texto
        End Function

        ''' <summary>
        ''' [srv].db.dbo.T, db.dbo.T and db..T name database db, table T (a linked server is this same server);
        ''' dbo.T is T. Every part is quoted with backticks (a bracketed name may be a MariaDB keyword).
        ''' </summary>
        Private Shared Function EmitirNombre(partes As List(Of String)) As String
            Dim lst As New List(Of String)(partes)
            Dim nEsquema = -1
            For k = 0 To lst.Count - 2
                If lst(k) = "" OrElse lst(k).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then nEsquema = k : Exit For
            Next
            If nEsquema >= 0 Then
                lst.RemoveAt(nEsquema)
                If nEsquema >= 2 Then lst.RemoveRange(0, nEsquema - 1)   ' the linked server
            End If
            Dim lstSalida As New List(Of String)
            For Each p In lst
                lstSalida.Add(If(p = "*", p, Citar(p)))
            Next
            Return String.Join(".", lstSalida)
        End Function

        Private Shared Function RequiereComillas(c As String) As Boolean
            If c = "" OrElse Char.IsDigit(c(0)) Then Return True
            For Each ch In c
                If Not (ch < ChrW(128) AndAlso (Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "$"c)) Then Return True
            Next
            Return False
        End Function

        Friend Shared Function Citar(cNombre As String) As String
            Return "`" & cNombre.Replace("`", "``") & "`"
        End Function

#End Region

    End Class
End Namespace
