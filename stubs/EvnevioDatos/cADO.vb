' Stand-in for the maker's data layer EvnevioDatos: the connection object, on MariaDB through MySqlConnector.
Imports System.Data
Imports System.Globalization
Imports MySqlConnector

Namespace EvnevioDatos
    ''' <summary>
    ''' One open connection to the server. The T-SQL it receives is translated for MariaDB before it
    ''' runs, every command joins the open transaction, and errors are reported (nLastError,
    ''' cLastMsgError), not thrown.
    ''' </summary>
    Partial Public Class cADO
        Implements IDisposable

        ''' <summary>The principal connection, the one created with New cADO(True); the data layer runs on it by default.</summary>
        Friend Shared Property Principal As cADO

        ' SQL Server's master is the database a session starts in before it picks one; here that is information_schema.
        Private Const cMaster As String = "master"
        Private Const cMasterMariaDB As String = "information_schema"
        Private Const nMaxHistorial As Integer = 20

        Private nIsolationLevel As IsolationLevel = IsolationLevel.ReadCommitted
        Private nNivelTrans As Integer
        Private cNombreTrans As String = ""
        Private cLinkedServer As String = ""
        Private ReadOnly lstHistorial As New List(Of String)

        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>lPrincipal: this becomes the default connection of the data layer.</summary>
        Public Sub New(lPrincipal As Boolean, Optional oX As Object = Nothing)
            If lPrincipal Then Principal = Me
        End Sub

#Region "Connection"

        Public ReadOnly Property oCnSQL As MySqlConnection
        ''' <summary>The server as the settings name it (HOST, HOST\INSTANCE or HOST,port).</summary>
        Public ReadOnly Property cServer As String = ""
        Public ReadOnly Property cDatabase As String = ""
        ''' <summary>The connection string, without the password.</summary>
        Public ReadOnly Property cConexion As String = ""
        ''' <summary>Command timeout in seconds; 0 waits for ever.</summary>
        Public Property TimeOut As Integer = 30
        Public ReadOnly Property xVarsLocks As New cVarsLocks

        ''' <summary>
        ''' Opens the connection. lMostrarError: show a failure. lB, lC: flags whose meaning the callers
        ''' do not show; unused. nIsolationLevel applies to the session and to its transactions.
        ''' </summary>
        Public Function OpenConexionServer(cServer As String, cDatabase As String, cUser As String, cPassword As String,
                                           Optional lMostrarError As Boolean = True, Optional lB As Boolean = False, Optional lC As Boolean = False,
                                           Optional nIsolationLevel As IsolationLevel = IsolationLevel.ReadCommitted, Optional oD As Object = Nothing) As Boolean
            ResetearEstadoError()
            CerrarConexion()
            _cServer = cServer
            _cDatabase = cDatabase
            Me.nIsolationLevel = If(nIsolationLevel = IsolationLevel.Unspecified, IsolationLevel.ReadCommitted, nIsolationLevel)
            ' HOST\INSTANCE,port: the instance has no meaning here
            Dim cHost = cServer.Trim, nPuerto As UInteger = 3306
            If cHost.Contains(",") Then
                UInteger.TryParse(cHost.Substring(cHost.IndexOf(","c) + 1).Trim, nPuerto)
                cHost = cHost.Substring(0, cHost.IndexOf(","c))
            End If
            If cHost.Contains("\") Then cHost = cHost.Substring(0, cHost.IndexOf("\"c))
            Dim csb As New MySqlConnectionStringBuilder With {
                .Server = cHost, .Port = nPuerto, .UserID = cUser, .Password = cPassword, .Database = NombreMariaDB(cDatabase),
                .AllowUserVariables = True, .NoBackslashEscapes = True, .DefaultCommandTimeout = CUInt(Math.Max(0, TimeOut))}
            Try
                _oCnSQL = New MySqlConnection(csb.ConnectionString)
                oCnSQL.Open()
                ' T-SQL literals know no backslash escapes
                Using cmd As New MySqlCommand("SET SESSION sql_mode = CONCAT(@@sql_mode, ',NO_BACKSLASH_ESCAPES'); SET SESSION TRANSACTION ISOLATION LEVEL " &
                                              NivelAislamiento(Me.nIsolationLevel), oCnSQL)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                CerrarConexion()
                AnotarError(ex, Not lMostrarError, "")
                Return False
            Finally
                csb.Password = ""
                _cConexion = csb.ConnectionString
            End Try
            Return True
        End Function

        ''' <summary>Makes cDB the connection's current database.</summary>
        Public Function ChangeDataBase(cDB As String, Optional lMostrarError As Boolean = True, Optional lX As Boolean = False) As Boolean
            ResetearEstadoError()
            If Not HayConexion(Not lMostrarError) Then Return False
            Try
                oCnSQL.ChangeDatabase(NombreMariaDB(cDB))
                _cDatabase = cDB
                Return True
            Catch ex As Exception
                AnotarError(ex, Not lMostrarError, "USE " & cDB)
                Return False
            End Try
        End Function

        Public Function ExisteDatabase(cDB As String) As Boolean
            Dim ds = EjecutarLote("SELECT COUNT(*) FROM information_schema.SCHEMATA WHERE SCHEMA_NAME = @__p0",
                                  New Dictionary(Of String, Object) From {{"@__p0", NombreMariaDB(cDB)}})
            Return Convertir(Of Integer)(PrimerValor(ds), 0) > 0
        End Function

        Private Shared Function NombreMariaDB(cDB As String) As String
            Return If(String.Equals(cDB, cMaster, StringComparison.OrdinalIgnoreCase), cMasterMariaDB, cDB)
        End Function

        Private Shared Function NivelAislamiento(nNivel As IsolationLevel) As String
            Select Case nNivel
                Case IsolationLevel.ReadUncommitted : Return "READ UNCOMMITTED"
                Case IsolationLevel.RepeatableRead, IsolationLevel.Snapshot : Return "REPEATABLE READ"
                Case IsolationLevel.Serializable : Return "SERIALIZABLE"
                Case Else : Return "READ COMMITTED"
            End Select
        End Function

        Private Function HayConexion(lOcultarError As Boolean) As Boolean
            If oCnSQL IsNot Nothing AndAlso oCnSQL.State = ConnectionState.Open Then Return True
            AnotarError(eSQLError.SQLErrCliente, "No hay ninguna conexión abierta con el servidor de datos.", lOcultarError, "")
            Return False
        End Function

        Private Sub CerrarConexion()
            If oCnSQL Is Nothing Then Exit Sub
            If TransaccionActual IsNot Nothing Then
                TransaccionActual.Dispose()
                _TransaccionActual = Nothing
                nNivelTrans = 0
            End If
            oCnSQL.Dispose()
            _oCnSQL = Nothing
        End Sub

        ''' <summary>The statement that ends this connection's session on the server, to run from another connection; lCerrar also closes it here.</summary>
        Public Function KillConnections(Optional lCerrar As Boolean = False) As String
            If oCnSQL Is Nothing OrElse oCnSQL.State <> ConnectionState.Open Then Return ""
            Dim cSQL = "KILL " & oCnSQL.ServerThread.ToString(CultureInfo.InvariantCulture)
            If lCerrar Then CerrarConexion()
            Return cSQL
        End Function

#End Region

#Region "Errors"

        ''' <summary>0 when the last call went well, otherwise the server's error number (eSQLError.SQLErrCliente for others).</summary>
        Public ReadOnly Property nLastError As Integer
        Public ReadOnly Property cLastMsgError As String = ""

        Public ReadOnly Property HasErrors As Boolean
            Get
                Return nLastError <> eSQLError.None
            End Get
        End Property

        Public Sub ResetearEstadoError()
            _nLastError = eSQLError.None
            _cLastMsgError = ""
        End Sub

        Private Sub AnotarError(ex As Exception, lOcultarError As Boolean, cSQL As String)
            Dim nNumero As Integer = eSQLError.SQLErrCliente
            Dim exSQL = TryCast(ex, MySqlException)
            If exSQL IsNot Nothing AndAlso exSQL.Number <> 0 Then nNumero = exSQL.Number
            AnotarError(nNumero, ex.Message, lOcultarError, cSQL)
        End Sub

        Private Sub AnotarError(nNumero As Integer, cMensaje As String, lOcultarError As Boolean, cSQL As String)
            _nLastError = nNumero
            _cLastMsgError = cMensaje
            If Not lOcultarError Then MostrarError(cMensaje & If(cSQL = "", "", vbCrLf & cSQL))
        End Sub

        ''' <summary>The error display: the console and the debugger for now.</summary>
        Private Sub MostrarError(cMensaje As String)
            Console.Error.WriteLine("Error de base de datos (" & nLastError & "): " & cMensaje)
            Debug.WriteLine("Error de base de datos (" & nLastError & "): " & cMensaje)
        End Sub

#End Region

#Region "Execution"

        ''' <summary>
        ''' Runs a T-SQL batch (translated for MariaDB) with its values as parameters (names "@__p0", "@__p1"…)
        ''' inside the connection's open transaction, and returns every result set in order; Nothing on error,
        ''' with nLastError and cLastMsgError set.
        ''' </summary>
        Friend Function EjecutarLote(cSQL As String, oParams As IDictionary(Of String, Object), Optional lOcultarError As Boolean = False) As DataSet
            Dim nFilas As Integer
            Return Ejecutar(cSQL, oParams, lOcultarError, True, nFilas)
        End Function

        ''' <summary>Runs the batch; with lResultados it returns its result sets, otherwise an empty DataSet and the rows affected in nFilas.</summary>
        Private Function Ejecutar(cSQL As String, oParams As IDictionary(Of String, Object), lOcultarError As Boolean, lResultados As Boolean, ByRef nFilas As Integer) As DataSet
            ResetearEstadoError()
            lstHistorial.Insert(0, cSQL)
            If lstHistorial.Count > nMaxHistorial Then lstHistorial.RemoveAt(nMaxHistorial)
            If Not HayConexion(lOcultarError) Then Return Nothing
            Dim oTraductor As New cTraductorTSQL(TransaccionActual IsNot Nothing, cDatabase)
            Dim ds As New DataSet
            Try
                Dim cMariaDB = oTraductor.Traducir(cSQL)
                If cMariaDB <> "" Then
                    Using cmd As New MySqlCommand(cMariaDB, oCnSQL, TransaccionActual)
                        cmd.CommandTimeout = Math.Max(0, TimeOut)
                        If oParams IsNot Nothing Then
                            For Each kv In oParams
                                cmd.Parameters.AddWithValue(kv.Key, ValorParametro(kv.Value))
                            Next
                        End If
                        If lResultados Then
                            Using da As New MySqlDataAdapter(cmd)
                                da.Fill(ds)
                            End Using
                        Else
                            nFilas = cmd.ExecuteNonQuery()
                        End If
                    End Using
                End If
                If oTraductor.BaseDatosUse <> "" Then _cDatabase = oTraductor.BaseDatosUse
            Catch ex As Exception
                AnotarError(ex, lOcultarError, cSQL)
                Return Nothing
            End Try
            Return ds
        End Function

        Private Shared Function ValorParametro(oValor As Object) As Object
            If oValor Is Nothing Then Return DBNull.Value
            If TypeOf oValor Is [Enum] Then Return Convert.ChangeType(oValor, [Enum].GetUnderlyingType(oValor.GetType), CultureInfo.InvariantCulture)
            Return oValor
        End Function

        Private Shared Function PrimeraTabla(ds As DataSet) As DataTable
            Return If(ds Is Nothing OrElse ds.Tables.Count = 0, Nothing, ds.Tables(0))
        End Function

        Private Shared Function PrimerValor(ds As DataSet) As Object
            Dim dt = PrimeraTabla(ds)
            Return If(dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Columns.Count = 0, Nothing, dt.Rows(0)(0))
        End Function

        ''' <summary>A value read from the server as T: DBNull or no value gives the default; numbers, dates and enums are converted.</summary>
        Private Shared Function Convertir(Of T)(oValor As Object, oDefecto As T) As T
            If oValor Is Nothing OrElse TypeOf oValor Is DBNull Then Return oDefecto
            If TypeOf oValor Is T Then Return DirectCast(oValor, T)
            Dim tipo = If(Nullable.GetUnderlyingType(GetType(T)), GetType(T))
            If tipo.IsEnum Then Return CType([Enum].ToObject(tipo, Convert.ChangeType(oValor, [Enum].GetUnderlyingType(tipo), CultureInfo.InvariantCulture)), T)
            Return CType(Convert.ChangeType(oValor, tipo, CultureInfo.InvariantCulture), T)
        End Function

        ''' <summary>Runs a batch of commands; returns the rows affected (0 on error).</summary>
        Public Function ExecuteCommand(cSQL As String, Optional lOcultarError As Boolean = False, Optional lX As Boolean = False) As Integer
            Dim nFilas As Integer
            Ejecutar(cSQL, Nothing, lOcultarError, False, nFilas)
            Return nFilas
        End Function

        ''' <summary>Every result set of the batch, in order (empty on error). lA: a flag the callers set with their own transaction; unused.</summary>
        Public Function ReturnDataSet(cSQL As String, Optional cNombre As String = "", Optional lA As Boolean = False,
                                      Optional lMostrarError As Boolean = True, Optional oC As Object = Nothing) As DataSet
            Dim ds = If(EjecutarLote(cSQL, Nothing, Not lMostrarError), New DataSet)
            If cNombre <> "" Then ds.DataSetName = cNombre
            Return ds
        End Function

        ''' <summary>The first result set of the batch (empty when there is none).</summary>
        Public Function ReturnDataTable(cSQL As String, Optional cNombre As String = "", Optional lMostrarError As Boolean = True) As DataTable
            Dim dt = PrimeraTabla(EjecutarLote(cSQL, Nothing, Not lMostrarError))
            If dt Is Nothing Then dt = New DataTable
            If cNombre <> "" Then dt.TableName = cNombre
            Return dt
        End Function

        ''' <summary>The first column of the first row as an Integer; 0 when there is none.</summary>
        Public Function ReturnSQLInt(cSQL As String, Optional lMostrarError As Boolean = True) As Integer
            Return Convertir(Of Integer)(PrimerValor(EjecutarLote(cSQL, Nothing, Not lMostrarError)), 0)
        End Function

        ''' <summary>The first column of the first row; oDefecto when there is none or it is NULL.</summary>
        Public Function ReturnSQLValue(cSQL As String, oDefecto As Object) As Object
            Dim oValor = PrimerValor(EjecutarLote(cSQL, Nothing))
            Return If(oValor Is Nothing OrElse TypeOf oValor Is DBNull, oDefecto, oValor)
        End Function

        Public Function ReturnSQLValue(Of T)(cSQL As String, Optional oDefecto As T = Nothing, Optional lMostrarError As Boolean = True) As T
            Return Convertir(PrimerValor(EjecutarLote(cSQL, Nothing, Not lMostrarError)), oDefecto)
        End Function

        ''' <summary>The first column of every row (NULLs left out).</summary>
        Public Function ReturnLstInt(cSQL As String, Optional lMostrarError As Boolean = True) As List(Of Integer)
            Dim lst As New List(Of Integer)
            Dim dt = PrimeraTabla(EjecutarLote(cSQL, Nothing, Not lMostrarError))
            If dt IsNot Nothing AndAlso dt.Columns.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If Not TypeOf dr(0) Is DBNull Then lst.Add(Convertir(Of Integer)(dr(0), 0))
                Next
            End If
            Return lst
        End Function

        ''' <summary>The first two columns of every row as key and value.</summary>
        Public Function ReturnDic(Of K, V)(cSQL As String, Optional lMostrarError As Boolean = True) As Dictionary(Of K, V)
            Dim dic As New Dictionary(Of K, V)
            Dim dt = PrimeraTabla(EjecutarLote(cSQL, Nothing, Not lMostrarError))
            If dt IsNot Nothing AndAlso dt.Columns.Count > 1 Then
                For Each dr As DataRow In dt.Rows
                    If TypeOf dr(0) Is DBNull Then Continue For
                    dic(Convertir(Of K)(dr(0), Nothing)) = Convertir(Of V)(dr(1), Nothing)
                Next
            End If
            Return dic
        End Function

        ''' <summary>Reads the first row into the variables, each converted to its type (NULL gives the type's empty value); they stay as they were when there is no row.</summary>
        Public Function SqlSelect2Vars(cSQL As String, ByRef v1 As Object, ByRef v2 As Object, Optional ByRef v3 As Object = Nothing, Optional ByRef v4 As Object = Nothing) As Boolean
            Dim dt = PrimeraTabla(EjecutarLote(cSQL, Nothing))
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
            Dim aValores = dt.Rows(0).ItemArray
            If aValores.Length > 0 Then v1 = ComoVariable(aValores(0), v1)
            If aValores.Length > 1 Then v2 = ComoVariable(aValores(1), v2)
            If aValores.Length > 2 Then v3 = ComoVariable(aValores(2), v3)
            If aValores.Length > 3 Then v4 = ComoVariable(aValores(3), v4)
            Return True
        End Function

        Public Function SqlSelect2Vars(Of T1, T2, T3)(cSQL As String, ByRef v1 As T1, ByRef v2 As T2, ByRef v3 As T3, lMostrarError As Boolean) As Boolean
            Dim dt = PrimeraTabla(EjecutarLote(cSQL, Nothing, Not lMostrarError))
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
            Dim aValores = dt.Rows(0).ItemArray
            If aValores.Length > 0 Then v1 = Convertir(Of T1)(aValores(0), Nothing)
            If aValores.Length > 1 Then v2 = Convertir(Of T2)(aValores(1), Nothing)
            If aValores.Length > 2 Then v3 = Convertir(Of T3)(aValores(2), Nothing)
            Return True
        End Function

        Private Shared Function ComoVariable(oValor As Object, oActual As Object) As Object
            If TypeOf oValor Is DBNull Then
                ' NULL: the empty value of the variable's type
                If oActual Is Nothing OrElse Not oActual.GetType.IsValueType Then Return If(TypeOf oActual Is String, "", Nothing)
                Return Activator.CreateInstance(oActual.GetType)
            End If
            If oActual Is Nothing OrElse oActual.GetType Is oValor.GetType OrElse TypeOf oActual Is String Then
                Return If(TypeOf oActual Is String, Convert.ToString(oValor, CultureInfo.InvariantCulture), oValor)
            End If
            Return Convert.ChangeType(oValor, oActual.GetType, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Writes bytes into a column of the rows that cWhere selects (the bytes go as a parameter).</summary>
        Public Function SaveBlob(cTabla As String, cCampo As String, cWhere As String, aBytes As Byte(), Optional lOcultarError As Boolean = False) As Boolean
            Dim nFilas As Integer
            Ejecutar("UPDATE " & cTabla & " SET " & cCampo & " = @__p0 WHERE " & cWhere,
                     New Dictionary(Of String, Object) From {{"@__p0", If(aBytes, CObj(DBNull.Value))}}, lOcultarError, False, nFilas)
            Return Not HasErrors
        End Function

        ''' <summary>The SQL sent lately, as received: 0 is the last one.</summary>
        Public Function Historial(nIndice As Integer) As String
            Return If(nIndice >= 0 AndAlso nIndice < lstHistorial.Count, lstHistorial(nIndice), "")
        End Function

#End Region

#Region "Transactions"

        ''' <summary>The open transaction, Nothing when there is none.</summary>
        Public ReadOnly Property TransaccionActual As MySqlTransaction

        ''' <summary>
        ''' Opens a named transaction, or nests into the open one (as BEGIN TRAN does: only the outermost commit
        ''' commits). nTimeout: seconds to wait for a row lock.
        ''' </summary>
        Public Function BeginTrans(cNombre As String, Optional nTimeout As Integer = 0, Optional lMostrarError As Boolean = True) As Boolean
            ResetearEstadoError()
            If Not HayConexion(Not lMostrarError) Then Return False
            If TransaccionActual IsNot Nothing Then
                nNivelTrans += 1
                Return True
            End If
            Try
                If nTimeout > 0 Then
                    Using cmd As New MySqlCommand("SET SESSION innodb_lock_wait_timeout = @nSegundos", oCnSQL)
                        cmd.Parameters.AddWithValue("@nSegundos", nTimeout)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
                _TransaccionActual = oCnSQL.BeginTransaction(nIsolationLevel)
                cNombreTrans = cNombre
                nNivelTrans = 1
                Return True
            Catch ex As Exception
                AnotarError(ex, Not lMostrarError, "BEGIN TRAN " & cNombre)
                Return False
            End Try
        End Function

        Public Function CommitTrans(cNombre As String, Optional lMostrarError As Boolean = True) As Boolean
            Return TerminarTrans(cNombre, True, lMostrarError)
        End Function

        ''' <summary>Rolls back the whole transaction, nested levels included.</summary>
        Public Function RollBackTrans(cNombre As String, Optional lMostrarError As Boolean = True) As Boolean
            Return TerminarTrans(cNombre, False, lMostrarError)
        End Function

        Private Function TerminarTrans(cNombre As String, lConfirmar As Boolean, lMostrarError As Boolean) As Boolean
            ResetearEstadoError()
            If TransaccionActual Is Nothing Then
                AnotarError(eSQLError.SQLErrCliente, "No hay ninguna transacción abierta (" & cNombre & ").", Not lMostrarError, "")
                Return False
            End If
            If lConfirmar AndAlso nNivelTrans > 1 Then
                nNivelTrans -= 1
                Return True
            End If
            Try
                If lConfirmar Then TransaccionActual.Commit() Else TransaccionActual.Rollback()
                Return True
            Catch ex As Exception
                AnotarError(ex, Not lMostrarError, If(lConfirmar, "COMMIT ", "ROLLBACK ") & cNombreTrans)
                Return False
            Finally
                TransaccionActual.Dispose()
                _TransaccionActual = Nothing
                nNivelTrans = 0
                cNombreTrans = ""
            End Try
        End Function

#End Region

#Region "Linked servers"

        ''' <summary>
        ''' A linked server is this same server here: its databases are reached as db.T (the translation drops
        ''' the server and the schema of [srv].db.dbo.T), so only the name is kept. True while the connection is open.
        ''' </summary>
        Public Function AddLinkedServerOld(cServidor As String, cProveedor As String, cUsuario As String, cPassword As String) As Boolean
            If Not HayConexion(True) Then Return False
            cLinkedServer = cServidor
            Return True
        End Function

        Public Sub DropLinkedServer(cServidor As String, Optional lOcultarError As Boolean = False)
            If String.Equals(cLinkedServer, cServidor, StringComparison.OrdinalIgnoreCase) Then cLinkedServer = ""
        End Sub

        ''' <summary>The linked server added last and not dropped, "" when there is none.</summary>
        Public ReadOnly Property GetLastNameLinkedServer As String
            Get
                Return cLinkedServer
            End Get
        End Property

#End Region

#Region "Application locks"

        ''' <summary>
        ''' Takes (lBloquear) or releases an application lock on a table, a record (nID) or a subtype: a named
        ''' server lock, seen by every session. Returns whether it was taken or released.
        ''' </summary>
        Public Function xLock(Optional nTipo As eLocks_Type = eLocks_Type.TypeTableAndSub, Optional lBloquear As Boolean = False,
                              Optional cTabla As String = "", Optional nID As Object = Nothing, Optional cSubTipo As String = "",
                              Optional nEspera As eLocks_Retry = Nothing, Optional oX As Object = Nothing, Optional lX As Boolean = False,
                              Optional nX As Integer = 0, Optional cX As String = "", Optional nY As Integer = 0) As Boolean
            Dim cNombre = "xLock|" & cTabla & "|" & If(nID Is Nothing, "", CStr(nID)) & "|" & cSubTipo
            If cNombre.Length > 64 Then
                Using md5 = Security.Cryptography.MD5.Create()
                    cNombre = "xLock|" & BitConverter.ToString(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(cNombre))).Replace("-", "")
                End Using
            End If
            Dim oParams As New Dictionary(Of String, Object) From {{"@__p0", cNombre}, {"@__p1", Math.Max(0, CInt(nEspera))}}
            Dim cSQL = If(lBloquear, "SELECT GET_LOCK(@__p0, @__p1)", "SELECT RELEASE_LOCK(@__p0)")
            Return Convertir(Of Integer)(PrimerValor(EjecutarLote(cSQL, oParams)), 0) = 1
        End Function

#End Region

#Region "IDisposable"

        ''' <summary>Closes the connection; an open transaction is rolled back.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CerrarConexion()
            If Principal Is Me Then Principal = Nothing
        End Sub

#End Region

    End Class
End Namespace
