' Stand-in for the maker's data layer EvnevioDatos: the query builder of one table (cDatosSQL), emitting T-SQL.
Imports System.Reflection
Imports System.Text

Namespace EvnevioDatos

    ''' <summary>
    ''' Query builder for one table. Subclasses declare public cFieldSQL(Of T) fields (created by Init, column =
    ''' field name), joined tables (JoinTabla, LEFT JOIN with their own alias) and computed columns (cAliasSQL).
    ''' The pending statement (select list, conditions, assignments, verb…) is cleared once consumed (GetSQL,
    ''' Execute, ExecuteUpdate, INSERT_EXECUTE, cDataList); the table, aliases and joins stay.
    ''' </summary>
    Public MustInherit Class cDatosSQL

        Private Enum eVerbo
            Seleccion
            Actualizacion
            Insercion
            Borrado
            Vaciado
            InsercionSelect
        End Enum

        ''' <summary>The pending statement.</summary>
        Private Class cEstado
            Friend lstSelect As New List(Of cSentencia)
            Friend lDistinct As Boolean
            Friend nTop As Integer = -1
            Friend lstWhere As New List(Of cSentencia)
            Friend lstHaving As New List(Of cSentencia)
            Friend lstGroup As New List(Of cSentencia)
            Friend lstOrden As New List(Of Object)
            Friend lstSets As New List(Of cAsignacion)
            Friend Verbo As eVerbo = eVerbo.Seleccion
            Friend cVarInsert As String = ""
            Friend lstUnion As New List(Of cTextoSQL)
            Friend lstDeclare As New List(Of cTextoSQL)
            Friend lstTablasSelect As New List(Of cDatosSQL)
            Friend cInsertSelect As String = ""
            Friend lstCamposInsertSelect As New List(Of cAlias)
        End Class

        Private Shared nUltimaTabla As Integer
        Private ReadOnly nNumero As Integer
        Private st As New cEstado
        Private _cAlias As String = ""
        Private _oTablaPadre As cDatosSQL
        Private _oSentenciaJoin As cSentencia
        Private lInnerJoin As Boolean
        Private ReadOnly lstHijos As New List(Of cDatosSQL)

        Public Sub New()
            nNumero = Threading.Interlocked.Increment(nUltimaTabla)
            AnotarPendiente(Me)
            Init()
        End Sub

#Region "Table"
        ''' <summary>The table name, written verbatim in FROM/INTO/UPDATE.</summary>
        Public Property cTabla As String = ""
        ''' <summary>The logical name of the table; for a joined table, the key of its columns (key&lt;AliasOriginal&gt;__Col) and the row property that receives them.</summary>
        Public Property AliasOriginal As String = ""
        ''' <summary>False for 1-n joins (the report designer does not sort by them).</summary>
        Public Property Ordenable As Boolean = True

        ''' <summary>The SQL alias of the table in the statements; "" gives back the default one.</summary>
        Public Property cAlias As String
            Get
                If _cAlias <> "" Then Return _cAlias
                Return "T" & nNumero
            End Get
            Set(value As String)
                _cAlias = If(value, "")
            End Set
        End Property

        Public ReadOnly Property oTablaPadre As cDatosSQL
            Get
                Return _oTablaPadre
            End Get
        End Property

        Public ReadOnly Property oSentenciaJoin As cSentencia
            Get
                Return _oSentenciaJoin
            End Get
        End Property

        ''' <summary>The key column of the table.</summary>
        Protected MustOverride ReadOnly Property IdentificadorTabla As cAliasSQL

        Friend Function GetIdentificador() As cAliasSQL
            Return IdentificadorTabla
        End Function

        ''' <summary>Creates the public cFieldSQL(Of T) fields that are Nothing (column = field name).</summary>
        Protected Overridable Sub Init()
            For Each f In CamposDeclarados(Me.GetType)
                Dim oX = TryCast(f.GetValue(Me), cAliasSQL)
                If oX Is Nothing Then
                    oX = DirectCast(Activator.CreateInstance(f.FieldType), cAliasSQL)
                    f.SetValue(Me, oX)
                End If
                EnlazarCampo(oX, f.Name)
            Next
        End Sub

        ''' <summary>Returns Me (hands the object of a With New block over).</summary>
        Public ReadOnly Property ReturnMe As cDatosSQL
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Joins Me to oPadre (LEFT JOIN) on the AND of the conditions.</summary>
        Public Sub JoinTabla(oPadre As cDatosSQL, ParamArray oCondiciones() As cSentencia)
            JoinTabla(oPadre, False, oCondiciones)
        End Sub

        ''' <summary>Joins Me to oPadre (LEFT JOIN); T names the type of the key joined.</summary>
        Public Sub JoinTabla(Of T)(oPadre As cDatosSQL, ParamArray oCondiciones() As cSentencia)
            JoinTabla(oPadre, False, oCondiciones)
        End Sub

        ''' <summary>Joins Me to oPadre on the AND of the conditions; lInner gives an INNER JOIN.</summary>
        Public Sub JoinTabla(oPadre As cDatosSQL, lInner As Boolean, ParamArray oCondiciones() As cSentencia)
            Enlazar()
            oPadre.Enlazar()
            _oTablaPadre = oPadre
            lInnerJoin = lInner
            _oSentenciaJoin = Unir(" AND ", oCondiciones)
            If Not oPadre.lstHijos.Contains(Me) Then oPadre.lstHijos.Add(Me)
        End Sub

        ''' <summary>The keys of the joins from oRaiz down to Me, or Nothing when Me is not joined under oRaiz (oRaiz Nothing: up to the top).</summary>
        Friend Function RutaDesde(oRaiz As cDatosSQL) As List(Of String)
            Dim lst As New List(Of String)
            Dim oX As cDatosSQL = Me
            Do While oX IsNot oRaiz
                If oX._oTablaPadre Is Nothing Then
                    If oRaiz Is Nothing Then Exit Do
                    Return Nothing
                End If
                lst.Insert(0, oX.ClaveJoin)
                oX = oX._oTablaPadre
            Loop
            Return lst
        End Function

        ''' <summary>The key of a joined table: its AliasOriginal, or else the name of the parent's member that holds it.</summary>
        Friend Function ClaveJoin() As String
            If AliasOriginal <> "" Then Return AliasOriginal
            If _oTablaPadre IsNot Nothing Then
                For Each f In _oTablaPadre.GetType.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                    If f.GetValue(_oTablaPadre) Is Me Then Return f.Name.TrimStart("_"c)
                Next
            End If
            Return cTabla
        End Function
#End Region

#Region "Binding of the fields"
        Private Shared ReadOnly dicCampos As New Dictionary(Of Type, List(Of FieldInfo))
        Private Shared ReadOnly lstPendientes As New List(Of WeakReference)
        Private Shared nLimitePendientes As Integer = 1024
        Private Shared nSinEnlazar As Integer
        Private lEnlazado As Boolean

        ''' <summary>The public fields of type cFieldSQL(Of T), in declaration order.</summary>
        Friend Shared Function CamposDeclarados(t As Type) As List(Of FieldInfo)
            SyncLock dicCampos
                Dim lst As List(Of FieldInfo) = Nothing
                If dicCampos.TryGetValue(t, lst) Then Return lst
                lst = New List(Of FieldInfo)
                Dim lstTipos As New List(Of Type)
                Dim tt = t
                Do While tt IsNot Nothing AndAlso tt IsNot GetType(cDatosSQL)
                    lstTipos.Insert(0, tt)
                    tt = tt.BaseType
                Loop
                For Each ti In lstTipos
                    For Each f In ti.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
                        If f.FieldType.IsGenericType AndAlso f.FieldType.GetGenericTypeDefinition Is GetType(cFieldSQL(Of )) Then lst.Add(f)
                    Next
                Next
                dicCampos(t) = lst
                Return lst
            End SyncLock
        End Function

        Private Sub EnlazarCampo(oCampo As cAliasSQL, cNombre As String)
            Dim m = oCampo.GetType.GetMethod("Enlazar", BindingFlags.Instance Or BindingFlags.NonPublic)
            m.Invoke(oCampo, New Object() {Me, cNombre})
        End Sub

        Friend Shared Sub AnotarSinEnlazar()
            Threading.Interlocked.Increment(nSinEnlazar)
        End Sub

        Private Shared Sub AnotarPendiente(oX As cDatosSQL)
            SyncLock lstPendientes
                ' Every table is noted as it is made: the tables already bound or collected are dropped now and
                ' then, so that the list keeps the size of the tables alive and unbound.
                If lstPendientes.Count >= nLimitePendientes Then
                    lstPendientes.RemoveAll(Function(w)
                                                Dim o = TryCast(w.Target, cDatosSQL)
                                                Return o Is Nothing OrElse o.lEnlazado
                                            End Function)
                    nLimitePendientes = Math.Max(1024, lstPendientes.Count * 2)
                End If
                lstPendientes.Add(New WeakReference(oX))
            End SyncLock
        End Sub

        ''' <summary>Binds the fields created by initializers (they run after the base constructor) to Me.</summary>
        Friend Sub Enlazar()
            If lEnlazado Then Return
            lEnlazado = True
            For Each f In CamposDeclarados(Me.GetType)
                Dim oX = TryCast(f.GetValue(Me), cAliasSQL)
                If oX IsNot Nothing AndAlso oX.oTabla Is Nothing Then
                    EnlazarCampo(oX, f.Name)
                    Threading.Interlocked.Decrement(nSinEnlazar)
                End If
            Next
        End Sub

        ''' <summary>Binds the fields of every table not yet bound (a field used before its table).</summary>
        Friend Shared Sub EnlazarPendientes()
            If nSinEnlazar <= 0 Then Return
            Dim lst As New List(Of cDatosSQL)
            SyncLock lstPendientes
                For Each w In lstPendientes
                    Dim oX = TryCast(w.Target, cDatosSQL)
                    If oX IsNot Nothing AndAlso Not oX.lEnlazado Then lst.Add(oX)
                Next
                ' Each one is now collected, bound, or in lst to be bound below.
                lstPendientes.Clear()
            End SyncLock
            For Each oX In lst
                oX.Enlazar()
            Next
        End Sub

        ''' <summary>All the columns of the table.</summary>
        Friend Function CamposTabla() As List(Of cAliasSQL)
            Enlazar()
            Dim lst As New List(Of cAliasSQL)
            For Each f In CamposDeclarados(Me.GetType)
                Dim oX = TryCast(f.GetValue(Me), cAliasSQL)
                If oX IsNot Nothing AndAlso Not lst.Contains(oX) Then lst.Add(oX)
            Next
            Return lst
        End Function
#End Region

#Region "Select"
        ''' <summary>Adds columns or expressions to the select list.</summary>
        Public Sub SELEC(ParamArray oCampos() As cSentencia)
            Enlazar()
            For Each oX In AplanarSentencias(oCampos)
                If Not st.lstSelect.Contains(oX) Then st.lstSelect.Add(oX)
            Next
        End Sub

        Public Sub SELECT_DISTINCT(ParamArray oCampos() As cSentencia)
            st.lDistinct = True
            SELEC(oCampos)
        End Sub

        Public Sub SELECT_TOP(nTop As Integer, ParamArray oCampos() As cSentencia)
            st.nTop = nTop
            SELEC(oCampos)
        End Sub

        ''' <summary>Marks joined 1-n tables whose rows fill child lists of the rows (their joins are always in FROM).</summary>
        Public Sub SELECT_TABLA(ParamArray oTablas() As cDatosSQL)
            For Each oX In oTablas
                If oX IsNot Nothing AndAlso Not st.lstTablasSelect.Contains(oX) Then st.lstTablasSelect.Add(oX)
            Next
        End Sub

        ''' <summary>All the columns of the table (alias.*), each with its own alias.</summary>
        Public ReadOnly Property ALL As cAlias
            Get
                Return New cTodos(Me)
            End Get
        End Property

        Public ReadOnly Property COUNT As cSentencia
            Get
                Return New cSentencia("COUNT(*)")
            End Get
        End Property

        Public Function GetTopSelect() As Integer
            Return st.nTop
        End Function

        Public Sub ChangeTopSelect(nTop As Integer)
            st.nTop = nTop
        End Sub

        Public Sub LimpiarSelect()
            st.lstSelect.Clear()
        End Sub

        Public Sub WHERE(ParamArray oCondiciones() As cSentencia)
            Enlazar()
            For Each oX In AplanarSentencias(oCondiciones)
                st.lstWhere.Add(oX)
            Next
        End Sub

        ''' <summary>One OR group of conditions, AND-ed with the rest.</summary>
        Public Sub WHERE_OR(ParamArray oCondiciones() As cSentencia)
            Enlazar()
            Dim lst = AplanarSentencias(oCondiciones)
            If lst.Count > 0 Then st.lstWhere.Add(Unir(" OR ", lst.ToArray))
        End Sub

        Public Sub WHERE_SQL(cSQL As String)
            If Not String.IsNullOrWhiteSpace(cSQL) Then st.lstWhere.Add(New cSentencia("(", cSQL, ")"))
        End Sub

        Public Sub HAVING(ParamArray oCondiciones() As cSentencia)
            st.lstHaving.AddRange(AplanarSentencias(oCondiciones))
        End Sub

        Public Sub GROUP_BY(ParamArray oCampos() As cSentencia)
            st.lstGroup.AddRange(AplanarSentencias(oCampos))
        End Sub

        ''' <summary>Order items: columns or expressions (.DESC for descending) or column names.</summary>
        Public Sub ORDER_BY(ParamArray oCampos() As Object)
            Enlazar()
            For Each oX In cSentencia.Aplanar(oCampos)
                If oX IsNot Nothing Then st.lstOrden.Add(oX)
            Next
        End Sub

        ''' <summary>Adds the select of another builder as a UNION ALL part (its statement is consumed).</summary>
        Public Sub UNION_ALL(oOtra As cDatosSQL)
            st.lstUnion.Add(oOtra.Consumir(True))
        End Sub

        ''' <summary>A sub-select of one column with the current conditions (the statement is kept).</summary>
        Public Function GetSubSelect(oCampo As cAliasSQL) As String
            Dim stOriginal = st
            Dim stSub As New cEstado
            stSub.lstSelect.Add(oCampo)
            stSub.lstWhere.AddRange(stOriginal.lstWhere)
            st = stSub
            Try
                Return Generar(False).Materializar(Nothing, Nothing)
            Finally
                st = stOriginal
            End Try
        End Function
#End Region

#Region "Expressions"
        Public Function Y(ParamArray oCondiciones() As cSentencia) As cSentencia
            Return Unir(" AND ", AplanarSentencias(oCondiciones).ToArray)
        End Function

        Public Function O(ParamArray oCondiciones() As cSentencia) As cSentencia
            Return Unir(" OR ", AplanarSentencias(oCondiciones).ToArray)
        End Function

        Public Function NO(oCondicion As cSentencia) As cSentencia
            Return New cSentencia("NOT (", oCondicion, ")")
        End Function

        Public Function IIF(oCondicion As cSentencia, oVerdadero As Object, oFalso As Object) As cSentencia
            Return New cSentencia("IIF(", oCondicion, ", ", cSentencia.Operando(oVerdadero), ", ", cSentencia.Operando(oFalso), ")")
        End Function

        Public Function CONCAT(ParamArray oPartes() As Object) As cSentencia
            ' T-SQL's CONCAT takes NULL as '': every part that is not a literal goes through ISNULL(x, '').
            Dim oX As New cSentencia("CONCAT(")
            For i = 0 To oPartes.Length - 1
                If i > 0 Then oX.Partes.Add(", ")
                Dim oParte = cSentencia.Operando(oPartes(i))
                If TypeOf oParte Is cSentencia Then oX.Partes.Add(New cSentencia("ISNULL(", oParte, ", '')")) Else oX.Partes.Add(oParte)
            Next
            oX.Partes.Add(")")
            Return oX
        End Function

        Public Function BIT_AND(oCampo As Object, n As Object) As cSentencia
            Return New cSentencia("(", cSentencia.Operando(oCampo), " & ", cSentencia.Operando(n), ")")
        End Function

        ''' <summary>A value or a T-SQL variable ("@name") as an expression.</summary>
        Public Function SENTENCIA(valor As Object) As cSentencia
            Dim oX = cSentencia.Operando(valor)
            If TypeOf oX Is cSentencia Then Return DirectCast(oX, cSentencia)
            Return New cSentencia(oX)
        End Function

        ''' <summary>A raw SQL expression; a SELECT (or lParentesis) goes between parentheses.</summary>
        Public Function ADD_SQL(cSQL As String, Optional lParentesis As Boolean = False) As cSentencia
            Return SentenciaSQL(cSQL, lParentesis)
        End Function

        Friend Shared Function SentenciaSQL(cSQL As String, lParentesis As Boolean) As cSentencia
            cSQL = If(cSQL, "").Trim.TrimEnd(";"c)
            If lParentesis OrElse cSQL.StartsWith("SELECT ", StringComparison.OrdinalIgnoreCase) Then Return New cSentencia("(", cSQL, ")")
            Return New cSentencia(cSQL)
        End Function

        ' Constant columns, so that the rows get the property (filled later in code).
        Public Function ADD_INT(cNombre As String, Optional valor As Object = 0) As cAlias
            Return New cAlias(New cSentencia(New cValorSQL(If(TypeOf valor Is Boolean, If(CBool(valor), 1, 0), valor))), cNombre)
        End Function

        Public Function ADD_DEC(cNombre As String, Optional valor As Decimal = 0D) As cAlias
            Return New cAlias(New cSentencia("CAST(", New cValorSQL(valor), " AS decimal(28,8))"), cNombre)
        End Function

        Public Function ADD_DATE(cNombre As String, Optional valor As Date = #1/1/1753#) As cAlias
            Return New cAlias(New cSentencia("CAST(", New cValorSQL(valor), " AS datetime)"), cNombre)
        End Function

        Public Function ADD_STR(cNombre As String, Optional valor As String = "") As cAlias
            Return New cAlias(New cSentencia(New cValorSQL(valor)), cNombre)
        End Function

        ''' <summary>Declares a T-SQL variable of the batch, with its initial value.</summary>
        Public Sub DECLARE_VARIABLE(cNombre As String, eTipo As eSystemType, Optional valorInicial As Object = Nothing)
            Dim ctx As New cContextoSQL(Me)
            Dim cTexto = "DECLARE " & cNombre & " " & TipoSQL(eTipo) & "; "
            If valorInicial IsNot Nothing Then
                Dim sb As New StringBuilder("SET " & cNombre & " = ")
                ctx.EscribirValor(valorInicial, sb)
                cTexto &= sb.ToString & "; "
            End If
            st.lstDeclare.Add(New cTextoSQL(cTexto, ctx.Valores))
        End Sub

        Friend Shared Function TipoSQL(eTipo As eSystemType) As String
            Select Case eTipo
                Case eSystemType.KTipoEntero : Return "int"
                Case eSystemType.Boolean : Return "bit"
                Case Else : Return "varchar(max)"
            End Select
        End Function

        Friend Shared Function TipoSQL(eTipo As eTipoDatoSQL) As String
            Select Case eTipo
                Case eTipoDatoSQL.KTipoNumerico : Return "decimal(28,8)"
                Case Else : Return "varchar(max)"
            End Select
        End Function
#End Region

#Region "Changes"
        ''' <summary>Adds assignments; after INSERT they stay in the INSERT.</summary>
        Public Sub UPDATE(ParamArray oAsignaciones() As cSentencia)
            Enlazar()
            AddAsignaciones(oAsignaciones)
            If st.Verbo <> eVerbo.Insercion Then st.Verbo = eVerbo.Actualizacion
        End Sub

        Public Sub INSERT(ParamArray oAsignaciones() As cSentencia)
            Enlazar()
            AddAsignaciones(oAsignaciones)
            st.Verbo = eVerbo.Insercion
        End Sub

        ''' <summary>INSERT that stores the new identity in the T-SQL variable cVarID, in the same batch.</summary>
        Public Sub INSERT(cVarID As String, ParamArray oAsignaciones() As cSentencia)
            INSERT(oAsignaciones)
            st.cVarInsert = If(cVarID, "")
        End Sub

        Public Sub DELETE(ParamArray oCondiciones() As cSentencia)
            Enlazar()
            st.Verbo = eVerbo.Borrado
            WHERE(oCondiciones)
        End Sub

        Public Sub TRUNCATE()
            st.Verbo = eVerbo.Vaciado
        End Sub

        ''' <summary>INSERT INTO the table (columns) the given SELECT.</summary>
        Public Function INSERT_SELECT(cSelect As String, ParamArray oCampos() As cAlias) As cDatosSQL
            Enlazar()
            st.Verbo = eVerbo.InsercionSelect
            st.cInsertSelect = If(cSelect, "")
            For Each oX In AplanarSentencias(oCampos)
                st.lstCamposInsertSelect.Add(DirectCast(oX, cAlias))
            Next
            Return Me
        End Function

        Private Sub AddAsignaciones(oAsignaciones As cSentencia())
            For Each oX In AplanarSentencias(oAsignaciones)
                Dim oA = TryCast(oX, cAsignacion)
                If oA Is Nothing Then Continue For
                ' A column assigned again keeps only its last value.
                st.lstSets.RemoveAll(Function(x) x.oCampo Is oA.oCampo)
                st.lstSets.Add(oA)
            Next
        End Sub

        ''' <summary>The connection on which the builder runs its own statements (ExecuteUpdate, INSERT_EXECUTE, blobs); Nothing: the principal one.</summary>
        Public Property ADOActual As cADO

        ''' <summary>Runs the pending UPDATE/DELETE (or other statement) on the connection.</summary>
        Public Function ExecuteUpdate(Optional oADO As cADO = Nothing) As Boolean
            Dim oTexto = Consumir(True)
            Return Ejecutar(oTexto, If(oADO, ADOActual)) IsNot Nothing
        End Function

        ''' <summary>Runs the INSERT with every pending assignment and returns the new identity (0 on error).</summary>
        Public Function INSERT_EXECUTE(ParamArray oAsignaciones() As cSentencia) As Integer
            INSERT(oAsignaciones)
            Dim oTexto = Consumir(True)
            oTexto.Texto &= vbCrLf & "SELECT SCOPE_IDENTITY();"
            Dim oDS = Ejecutar(oTexto, ADOActual)
            If oDS Is Nothing OrElse oDS.Tables.Count = 0 Then Return 0
            Dim dt = oDS.Tables(oDS.Tables.Count - 1)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return 0
            Return Convert.ToInt32(dt.Rows(0)(0))
        End Function

        ''' <summary>Runs a text built by the data layer on the connection (the principal one by default), its values as parameters.</summary>
        Friend Shared Function Ejecutar(oTexto As cTextoSQL, oADO As cADO, Optional lOcultarError As Boolean = False) As DataSet
            If oADO Is Nothing Then oADO = cADO.Principal
            Dim oParams As New Dictionary(Of String, Object)
            Dim cSQL = oTexto.Materializar(oParams, New cContadorParametros)
            Return oADO.EjecutarLote(cSQL, oParams, lOcultarError)
        End Function

        ''' <summary>Writes the blob into the column of the row nID, as a parameter.</summary>
        Friend Function GuardarBlob(oCampo As cAliasSQL, aBytes As Byte(), nID As Integer, oADO As cADO) As Boolean
            Enlazar()
            Dim ctx As New cContextoSQL(Me) With {.lSinAliasRaiz = True}
            Dim sb As New StringBuilder("UPDATE " & cTabla & " SET ")
            oCampo.Escribir(sb, ctx)
            sb.Append(" = ")
            ctx.EscribirValor(If(aBytes, CObj(DBNull.Value)), sb)
            sb.Append(" WHERE ")
            GetIdentificador.Escribir(sb, ctx)
            sb.Append(" = ")
            ctx.EscribirValor(nID, sb)
            Return Ejecutar(New cTextoSQL(sb.ToString, ctx.Valores), If(oADO, ADOActual)) IsNot Nothing
        End Function
#End Region

#Region "Text"
        ''' <summary>
        ''' The T-SQL text of the pending statement, values quoted. lPuntoComa ends it with ";" and a line
        ''' break, otherwise with a space, so that texts joined one after another are a batch (cConfig.Save);
        ''' lLimpiar (default) clears the statement, keeping table, aliases and joins.
        ''' </summary>
        Public Function GetSQL(Optional lPuntoComa As Boolean = False, Optional lX2 As Boolean = False, Optional lX3 As Boolean = False, Optional lLimpiar As Boolean = True) As String
            Dim oX = Generar(lPuntoComa)
            If lLimpiar Then st = New cEstado
            Return oX.Materializar(Nothing, Nothing) & If(lPuntoComa, "", " ")
        End Function

        ''' <summary>The text of the pending statement with its values, and the statement cleared.</summary>
        Friend Function Consumir(lPuntoComa As Boolean) As cTextoSQL
            Dim oX = Generar(lPuntoComa)
            st = New cEstado
            Return oX
        End Function

        Private Function Generar(lPuntoComa As Boolean) As cTextoSQL
            Enlazar()
            Dim ctx As New cContextoSQL(Me)
            Dim sb As New StringBuilder
            ' Declared variables come first; their values move into this context, renumbering their markers.
            For Each d In st.lstDeclare
                Dim nBase = ctx.Valores.Count
                ctx.Valores.AddRange(d.Valores)
                sb.Append(Renumerar(d.Texto, nBase))
            Next
            Select Case st.Verbo
                Case eVerbo.Seleccion
                    If st.lstUnion.Count > 0 Then
                        EscribirUnion(sb, ctx)
                    Else
                        EscribirSelect(sb, ctx)
                    End If
                Case eVerbo.Actualizacion
                    EscribirUpdate(sb, ctx)
                Case eVerbo.Insercion
                    EscribirInsert(sb, ctx)
                Case eVerbo.Borrado
                    EscribirDelete(sb, ctx)
                Case eVerbo.Vaciado
                    sb.Append("TRUNCATE TABLE ").Append(cTabla)
                Case eVerbo.InsercionSelect
                    sb.Append("INSERT INTO ").Append(cTabla).Append(" (")
                    sb.Append(String.Join(", ", st.lstCamposInsertSelect.Select(Function(c) Identificador(ColumnaDe(c)))))
                    sb.Append(") ").Append(st.cInsertSelect.Trim.TrimEnd(";"c))
            End Select
            If lPuntoComa Then sb.Append(";").Append(vbCrLf)
            Return New cTextoSQL(sb.ToString, ctx.Valores)
        End Function

        Private Shared Function Renumerar(cTexto As String, nBase As Integer) As String
            If nBase = 0 Then Return cTexto
            Return Text.RegularExpressions.Regex.Replace(cTexto, cTextoSQL.MarcaIni & "(\d+)" & cTextoSQL.MarcaFin,
                                                        Function(m) cTextoSQL.MarcaIni & (Integer.Parse(m.Groups(1).Value) + nBase).ToString & cTextoSQL.MarcaFin)
        End Function

        Private Shared Function ColumnaDe(c As cAlias) As String
            Dim oC = TryCast(c, cAliasSQL)
            If oC IsNot Nothing AndAlso oC.IsField Then Return oC.GetCampo
            Return c.cNombre
        End Function

        ''' <summary>A column or alias name, between brackets when it is a reserved word.</summary>
        Friend Shared Function Identificador(cNombre As String) As String
            If Reservadas.Contains(cNombre) Then Return "[" & cNombre & "]"
            Return cNombre
        End Function

        Private Shared ReadOnly Reservadas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "Key", "Index", "Order", "Group", "Desc", "Asc", "From", "Select", "Where", "Table", "User", "Values", "Value",
            "Range", "Rank", "Read", "Row", "Rows", "Condition", "Check", "Column", "Default", "Primary", "References",
            "Interval", "Option", "Release", "Return", "Schema", "Both", "Leading", "Trailing", "Usage", "Lock", "Limit",
            "Level", "Function", "File", "Fetch", "Current", "Cursor", "Database", "Div", "Mod", "Match", "Natural",
            "Outer", "Inner", "Left", "Right", "Join", "Case", "When", "Then", "Else", "End", "Update", "Delete", "Insert",
            "Into", "Set", "Add", "All", "And", "Or", "Not", "Null", "Is", "In", "Like", "Between", "Exists", "Distinct",
            "Having", "By", "On", "As", "Union", "Procedure", "Trigger", "Plan", "Percent", "Public", "Identity", "Top"}

        Private Function TablasUsadas(lstExpresiones As IEnumerable(Of cSentencia)) As List(Of cDatosSQL)
            Dim oUsadas As New HashSet(Of cDatosSQL)
            For Each e In lstExpresiones
                e.RecogerTablas(oUsadas)
            Next
            For Each t In st.lstTablasSelect
                oUsadas.Add(t)
            Next
            ' Each used joined table brings its parents, and each join its ON condition's tables.
            Dim oIncluidas As New HashSet(Of cDatosSQL)
            Dim lstPendientes As New Queue(Of cDatosSQL)(oUsadas)
            Do While lstPendientes.Count > 0
                Dim t = lstPendientes.Dequeue
                If t Is Me OrElse oIncluidas.Contains(t) OrElse t.RutaDesde(Me) Is Nothing Then Continue Do
                oIncluidas.Add(t)
                lstPendientes.Enqueue(t._oTablaPadre)
                If t._oSentenciaJoin IsNot Nothing Then
                    Dim oOn As New HashSet(Of cDatosSQL)
                    t._oSentenciaJoin.RecogerTablas(oOn)
                    For Each x In oOn
                        lstPendientes.Enqueue(x)
                    Next
                End If
            Loop
            Dim lst As New List(Of cDatosSQL)
            RecorrerJoins(Me, oIncluidas, lst)
            Return lst
        End Function

        Private Shared Sub RecorrerJoins(oTabla As cDatosSQL, oIncluidas As HashSet(Of cDatosSQL), lst As List(Of cDatosSQL))
            For Each h In oTabla.lstHijos
                If oIncluidas.Contains(h) Then
                    lst.Add(h)
                    RecorrerJoins(h, oIncluidas, lst)
                End If
            Next
        End Sub

        Private Sub EscribirFrom(sb As StringBuilder, ctx As cContextoSQL, lstJoins As List(Of cDatosSQL))
            sb.Append(" FROM ").Append(cTabla).Append(" ").Append(cAlias)
            For Each j In lstJoins
                sb.Append(If(j.lInnerJoin, " INNER JOIN ", " LEFT JOIN ")).Append(j.cTabla).Append(" ").Append(j.cAlias).Append(" ON ")
                If j._oSentenciaJoin Is Nothing Then sb.Append("1 = 1") Else j._oSentenciaJoin.Escribir(sb, ctx)
            Next
        End Sub

        Private Sub EscribirCondiciones(sb As StringBuilder, ctx As cContextoSQL, cClausula As String, lst As List(Of cSentencia))
            If lst.Count = 0 Then Return
            sb.Append(cClausula)
            Unir(" AND ", lst.ToArray).Escribir(sb, ctx)
        End Sub

        ''' <summary>The select items, with ALL expanded into every column of its table.</summary>
        Private Function ItemsSelect() As List(Of cSentencia)
            Dim lst As New List(Of cSentencia)
            Dim lstOrigen = st.lstSelect
            If lstOrigen.Count = 0 Then lstOrigen = New List(Of cSentencia) From {ALL}
            For Each oX In lstOrigen
                Dim oTodos = TryCast(oX, cTodos)
                If oTodos Is Nothing Then
                    lst.Add(oX)
                Else
                    For Each c In oTodos.oTablaTodos.CamposTabla
                        If Not lst.Contains(c) Then lst.Add(c)
                    Next
                End If
            Next
            Return lst
        End Function

        Private Sub EscribirSelect(sb As StringBuilder, ctx As cContextoSQL)
            Dim lstItems = ItemsSelect()
            Dim lstTodas As New List(Of cSentencia)(lstItems)
            lstTodas.AddRange(st.lstWhere)
            lstTodas.AddRange(st.lstGroup)
            lstTodas.AddRange(st.lstHaving)
            For Each oX In st.lstOrden
                If TypeOf oX Is cSentencia Then lstTodas.Add(DirectCast(oX, cSentencia))
            Next
            Dim lstJoins = TablasUsadas(lstTodas)

            ' SELECT @v = expr becomes SET @v = ISNULL((SELECT TOP 1 expr …), @v): the variable keeps its value with no rows.
            Dim lstVariables = lstItems.OfType(Of cAsignacionVariable).ToList
            If lstVariables.Count > 0 Then
                For Each v In lstVariables
                    If v IsNot lstVariables(0) Then sb.Append("; ")
                    sb.Append("SET ").Append(v.cVariable).Append(" = ISNULL((SELECT TOP 1 ")
                    v.oExpresion.Escribir(sb, ctx)
                    EscribirFrom(sb, ctx, lstJoins)
                    EscribirCondiciones(sb, ctx, " WHERE ", st.lstWhere)
                    EscribirOrden(sb, ctx)
                    sb.Append("), ").Append(v.cVariable).Append(")")
                Next
                Return
            End If

            sb.Append("SELECT ")
            If st.lDistinct Then sb.Append("DISTINCT ")
            If st.nTop >= 0 Then sb.Append("TOP ").Append(st.nTop).Append(" ")
            For i = 0 To lstItems.Count - 1
                If i > 0 Then sb.Append(", ")
                Dim oX = lstItems(i)
                oX.Escribir(sb, ctx)
                Dim oA = TryCast(oX, cAlias)
                If oA IsNot Nothing Then
                    Dim cNombre = oA.NombreColumna(Me)
                    If cNombre <> "" Then sb.Append(" AS ").Append(Identificador(cNombre))
                End If
            Next
            EscribirFrom(sb, ctx, lstJoins)
            EscribirCondiciones(sb, ctx, " WHERE ", st.lstWhere)
            If st.lstGroup.Count > 0 Then
                sb.Append(" GROUP BY ")
                For i = 0 To st.lstGroup.Count - 1
                    If i > 0 Then sb.Append(", ")
                    st.lstGroup(i).Escribir(sb, ctx)
                Next
            End If
            EscribirCondiciones(sb, ctx, " HAVING ", st.lstHaving)
            EscribirOrden(sb, ctx)
        End Sub

        Private Sub EscribirOrden(sb As StringBuilder, ctx As cContextoSQL)
            If st.lstOrden.Count = 0 Then Return
            sb.Append(" ORDER BY ")
            For i = 0 To st.lstOrden.Count - 1
                If i > 0 Then sb.Append(", ")
                Dim oX = st.lstOrden(i)
                If TypeOf oX Is cSentencia Then
                    Dim oS = DirectCast(oX, cSentencia)
                    oS.Escribir(sb, ctx)
                    If oS.lOrdenDesc Then sb.Append(" DESC")
                ElseIf TypeOf oX Is eOrden Then
                    If CType(oX, eOrden) = eOrden.Desc Then sb.Append(" DESC")
                Else
                    sb.Append(CStr(oX))
                End If
            Next
        End Sub

        Private Sub EscribirUnion(sb As StringBuilder, ctx As cContextoSQL)
            For i = 0 To st.lstUnion.Count - 1
                If i > 0 Then sb.Append(" UNION ALL ")
                Dim nBase = ctx.Valores.Count
                ctx.Valores.AddRange(st.lstUnion(i).Valores)
                sb.Append(Renumerar(st.lstUnion(i).Texto.Trim.TrimEnd(";"c), nBase))
            Next
            EscribirOrden(sb, ctx)
        End Sub

        ' UPDATE and DELETE name the table without alias; conditions on joined tables go through the key (IN sub-select).
        Private Sub EscribirFiltroCambios(sb As StringBuilder, ctx As cContextoSQL)
            If st.lstWhere.Count = 0 Then Return
            Dim lstJoins = TablasUsadas(st.lstWhere)
            sb.Append(" WHERE ")
            If lstJoins.Count = 0 Then
                Unir(" AND ", st.lstWhere.ToArray).Escribir(sb, ctx)
            Else
                Dim oKey = GetIdentificador()
                oKey.Escribir(sb, ctx)
                sb.Append(" IN (SELECT ")
                ctx.lSinAliasRaiz = False
                oKey.Escribir(sb, ctx)
                EscribirFrom(sb, ctx, lstJoins)
                EscribirCondiciones(sb, ctx, " WHERE ", st.lstWhere)
                ctx.lSinAliasRaiz = True
                sb.Append(")")
            End If
        End Sub

        Private Sub EscribirUpdate(sb As StringBuilder, ctx As cContextoSQL)
            ctx.lSinAliasRaiz = True
            sb.Append("UPDATE ").Append(cTabla).Append(" SET ")
            For i = 0 To st.lstSets.Count - 1
                If i > 0 Then sb.Append(", ")
                sb.Append(Identificador(st.lstSets(i).oCampo.GetCampo)).Append(" = ")
                ctx.EscribirValor(st.lstSets(i).oValor, sb)
            Next
            EscribirFiltroCambios(sb, ctx)
        End Sub

        Private Sub EscribirDelete(sb As StringBuilder, ctx As cContextoSQL)
            ctx.lSinAliasRaiz = True
            sb.Append("DELETE FROM ").Append(cTabla)
            EscribirFiltroCambios(sb, ctx)
        End Sub

        Private Sub EscribirInsert(sb As StringBuilder, ctx As cContextoSQL)
            ctx.lSinAliasRaiz = True
            If st.cVarInsert <> "" Then sb.Append("DECLARE ").Append(st.cVarInsert).Append(" int; ")
            sb.Append("INSERT INTO ").Append(cTabla)
            If st.lstSets.Count = 0 Then
                sb.Append(" DEFAULT VALUES")
            Else
                sb.Append(" (").Append(String.Join(", ", st.lstSets.Select(Function(a) Identificador(a.oCampo.GetCampo)))).Append(") VALUES (")
                For i = 0 To st.lstSets.Count - 1
                    If i > 0 Then sb.Append(", ")
                    ctx.EscribirValor(st.lstSets(i).oValor, sb)
                Next
                sb.Append(")")
            End If
            If st.cVarInsert <> "" Then sb.Append("; SET ").Append(st.cVarInsert).Append(" = SCOPE_IDENTITY()")
        End Sub
#End Region

#Region "Helpers"
        ''' <summary>Joins conditions with AND/OR between parentheses, leaving out Nothing.</summary>
        Friend Shared Function Unir(cOperador As String, oCondiciones As cSentencia()) As cSentencia
            Dim lst = AplanarSentencias(oCondiciones)
            If lst.Count = 0 Then Return New cSentencia("1 = 1")
            If lst.Count = 1 Then Return New cSentencia("(", lst(0), ")")
            Dim oX As New cSentencia("(")
            For i = 0 To lst.Count - 1
                If i > 0 Then oX.Partes.Add(cOperador)
                oX.Partes.Add("(")
                oX.Partes.Add(lst(i))
                oX.Partes.Add(")")
            Next
            oX.Partes.Add(")")
            Return oX
        End Function

        Friend Shared Function AplanarSentencias(oItems As IEnumerable) As List(Of cSentencia)
            Dim lst As New List(Of cSentencia)
            If oItems Is Nothing Then Return lst
            For Each oX In cSentencia.Aplanar(oItems)
                If oX Is Nothing Then Continue For
                If TypeOf oX Is cSentencia Then
                    lst.Add(DirectCast(oX, cSentencia))
                Else
                    Dim x = cSentencia.Operando(oX)
                    lst.Add(If(TryCast(x, cSentencia), New cSentencia(x)))
                End If
            Next
            Return lst
        End Function
#End Region

    End Class

    ''' <summary>All the columns of a table (ALL).</summary>
    Friend Class cTodos
        Inherits cAlias
        Friend oTablaTodos As cDatosSQL
        Friend Sub New(oTabla As cDatosSQL)
            oTablaTodos = oTabla
            cNombre = "*"
        End Sub
        Friend Overrides Sub Escribir(sb As StringBuilder, ctx As cContextoSQL)
            sb.Append(oTablaTodos.cAlias).Append(".*")
        End Sub
        Friend Overrides Sub RecogerTablas(oTablas As HashSet(Of cDatosSQL))
            oTablas.Add(oTablaTodos)
        End Sub
        Friend Overrides Function Propietario() As cDatosSQL
            Return oTablaTodos
        End Function
        Friend Overrides Function NombreColumna(oRaiz As cDatosSQL) As String
            Return ""
        End Function
    End Class

End Namespace
