' Stand-in for the maker's data layer EvnevioDatos: SQL expressions and conditions (cSentencia), named expressions (cAlias, cAliasSQL) and procedure calls.
Imports System.Text
Imports System.Globalization

Namespace EvnevioDatos

    ''' <summary>A column of a table, as the report and form framework reads it.</summary>
    Public Interface ICampo
        Function GetTablaSQL() As cDatosSQL
        Function GetCampo() As String
        Function GetTabla() As String
        Function GetAlias() As String
        Function GetSQLNotIsNull(Optional lSinAlias As Boolean = False) As String
    End Interface

    ''' <summary>A typed column or named expression.</summary>
    Public Interface ITyped
        Function GetTablaSQL() As cDatosSQL
        Function GetCampo() As String
        Function GetTabla() As String
        Function GetAlias() As String
        Function GetBinding() As String
        Function GetTipo() As Type
        Function GetSQLNotIsNull(Optional lSinAlias As Boolean = False) As String
        ''' <summary>True for a column of a table, False for a computed expression.</summary>
        ReadOnly Property IsCampo As Boolean
    End Interface

    ''' <summary>
    ''' An SQL expression or condition: a sequence of parts (raw text, nested expressions, columns and values)
    ''' written out when the statement is built. Values are written as markers that become quoted literals or
    ''' parameters (cTextoSQL).
    ''' </summary>
    Public Class cSentencia
        Inherits cSQLBase
        Friend Partes As New List(Of Object)
        Friend lOrdenDesc As Boolean

        Public Sub New()
        End Sub

        Friend Sub New(ParamArray oPartes() As Object)
            Partes.AddRange(oPartes)
        End Sub

        ' Converts any operand into a part: expressions stay, "@name" strings are T-SQL variables, the rest are values.
        Friend Shared Function Operando(x As Object) As Object
            If TypeOf x Is cSentencia Then Return x
            If TypeOf x Is String AndAlso CStr(x).StartsWith("@") Then Return New cSentencia(CStr(x))
            Return New cValorSQL(x)
        End Function

        Friend Shared Function Texto(c As String) As cSentencia
            Return New cSentencia(c)
        End Function

#Region "Writing"
        Friend Overridable Sub Escribir(sb As StringBuilder, ctx As cContextoSQL)
            For Each p In Partes
                EscribirParte(p, sb, ctx)
            Next
        End Sub

        Friend Shared Sub EscribirParte(p As Object, sb As StringBuilder, ctx As cContextoSQL)
            If TypeOf p Is String Then
                sb.Append(CStr(p))
            ElseIf TypeOf p Is cSentencia Then
                DirectCast(p, cSentencia).Escribir(sb, ctx)
            ElseIf TypeOf p Is cValorSQL Then
                ctx.EscribirValor(DirectCast(p, cValorSQL).Valor, sb)
            End If
        End Sub

        ''' <summary>Adds the tables whose columns this expression uses.</summary>
        Friend Overridable Sub RecogerTablas(oTablas As HashSet(Of cDatosSQL))
            For Each p In Partes
                If TypeOf p Is cSentencia Then DirectCast(p, cSentencia).RecogerTablas(oTablas)
            Next
        End Sub

        Friend Function ToTexto(Optional oRaiz As cDatosSQL = Nothing) As cTextoSQL
            Dim ctx As New cContextoSQL(oRaiz)
            Dim sb As New StringBuilder
            Escribir(sb, ctx)
            Return New cTextoSQL(sb.ToString, ctx.Valores)
        End Function

        ''' <summary>The SQL text of the expression, with its values quoted.</summary>
        Public Overrides Function GetSQL() As String
            Return ToTexto().Materializar(Nothing, Nothing)
        End Function

        ''' <summary>The tables whose columns the expression uses, in the order they appear.</summary>
        Public Overrides Function GetTablasSQL() As ListaTablasSQL
            Dim oTablas As New HashSet(Of cDatosSQL)
            RecogerTablas(oTablas)
            Dim lst As New ListaTablasSQL
            lst.AddRange(oTablas)
            Return lst
        End Function

        Public Overrides Function ToString() As String
            Return GetSQL()
        End Function

        Public Overridable ReadOnly Property IsField As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overridable Function GetAlias() As String
            Return ""
        End Function
#End Region

#Region "Comparisons and conditions"
        Private Function Comparar(cOp As String, x As Object) As cSentencia
            Return New cSentencia(Me, cOp, Operando(x))
        End Function

        Public Overloads Function IGUAL(x As Object) As cSentencia
            If x Is Nothing OrElse TypeOf x Is DBNull Then Return New cSentencia(Me, " IS NULL")
            ' A column holds its empty value as NULL (SET_VALUE writes it so): NULL equals the empty value.
            If IsField AndAlso EsConstanteVacia(x) Then Return New cSentencia("(", Me, " IS NULL OR ", Me, " = ", Operando(x), ")")
            Return Comparar(" = ", x)
        End Function
        Public Overloads Shared Function IGUAL(a As Object, b As Object) As cSentencia
            Return DirectCast(Operando(a), cSentencia).IGUAL(b)
        End Function
        Public Function DISTINTO(x As Object) As cSentencia
            If x Is Nothing OrElse TypeOf x Is DBNull Then Return New cSentencia(Me, " IS NOT NULL")
            ' ...and so a NULL column differs from any value but the empty one.
            If IsField AndAlso TypeOf Operando(x) Is cValorSQL AndAlso Not EsConstanteVacia(x) Then Return New cSentencia("(", Me, " IS NULL OR ", Me, " <> ", Operando(x), ")")
            Return Comparar(" <> ", x)
        End Function
        Private Shared Function EsConstanteVacia(x As Object) As Boolean
            Return TypeOf Operando(x) Is cValorSQL AndAlso cFieldSQL(Of Object).EsVacio(x)
        End Function
        Public Function MAYOR(x As Object) As cSentencia
            Return Comparar(" > ", x)
        End Function
        Public Function MAYOR_IGUAL(x As Object) As cSentencia
            Return Comparar(" >= ", x)
        End Function
        Public Function MENOR(x As Object) As cSentencia
            Return Comparar(" < ", x)
        End Function
        Public Function MENOR_IGUAL(x As Object) As cSentencia
            Return Comparar(" <= ", x)
        End Function
        Public ReadOnly Property IGUAL_NULL As cSentencia
            Get
                Return New cSentencia(Me, " IS NULL")
            End Get
        End Property

        ' IN (...): the values are flattened (arrays and lists inside). An empty list gives a false condition.
        Private Function Lista(cOp As String, valores As IEnumerable, lNegar As Boolean) As cSentencia
            Dim o As New cSentencia()
            Dim n As Integer = 0
            For Each v In Aplanar(valores)
                o.Partes.Add(If(n = 0, "", ", "))
                o.Partes.Add(Operando(v))
                n += 1
            Next
            If n = 0 Then Return New cSentencia(If(lNegar, "1 = 1", "1 = 0"))
            Return New cSentencia(Me, cOp, "(", o, ")")
        End Function

        Friend Shared Function Aplanar(valores As IEnumerable) As List(Of Object)
            Dim lst As New List(Of Object)
            If valores Is Nothing Then Return lst
            For Each v In valores
                If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Byte() Then
                    lst.AddRange(Aplanar(DirectCast(v, IEnumerable)))
                Else
                    lst.Add(v)
                End If
            Next
            Return lst
        End Function

        Public Function EN(ParamArray valores() As Object) As cSentencia
            Return Lista(" IN ", valores, False)
        End Function
        ''' <summary>IN over a list; the number names the list's position among the arguments (either order).</summary>
        Public Function EN(valores As IEnumerable, nModo As Integer) As cSentencia
            Return Lista(" IN ", valores, False)
        End Function
        Public Function EN(nModo As Integer, valores As IEnumerable) As cSentencia
            Return Lista(" IN ", valores, False)
        End Function
        Public Function NO_EN(ParamArray valores() As Object) As cSentencia
            Return Lista(" NOT IN ", valores, True)
        End Function
        Public Function NO_EN(valores As IEnumerable, nModo As Integer) As cSentencia
            Return Lista(" NOT IN ", valores, True)
        End Function
        Public Function EN_SQL(cSubSelect As String) As cSentencia
            Return New cSentencia(Me, " IN (", cSubSelect, ")")
        End Function
        Public Function NO_EN_SQL(cSubSelect As String) As cSentencia
            Return New cSentencia(Me, " NOT IN (", cSubSelect, ")")
        End Function
        ''' <summary>LIKE; cEscape ("" for none) is the escape character of the pattern.</summary>
        Public Function COMO(cPatron As Object, Optional cEscape As String = "") As cSentencia
            Return Patron(" LIKE ", cPatron, cEscape)
        End Function
        Public Function NO_COMO(cPatron As Object, Optional cEscape As String = "") As cSentencia
            Return Patron(" NOT LIKE ", cPatron, cEscape)
        End Function
        Private Function Patron(cOp As String, cPatron As Object, cEscape As String) As cSentencia
            If String.IsNullOrEmpty(cEscape) Then Return Comparar(cOp, cPatron)
            Return New cSentencia(Me, cOp, Operando(cPatron), " ESCAPE ", New cValorSQL(cEscape))
        End Function
        Public Function BETWEEN(a As Object, b As Object) As cSentencia
            Return New cSentencia(Me, " BETWEEN ", Operando(a), " AND ", Operando(b))
        End Function

        ''' <summary>Empty: NULL, 0, '' or the empty date (1753-01-01) depending on the column type.</summary>
        Public Overridable ReadOnly Property ISEMPTY As cSentencia
            Get
                Return New cSentencia("(", Me, " IS NULL OR ", Me, " = ", ValorVacio(), ")")
            End Get
        End Property
        Public Overridable ReadOnly Property ISNOTEMPTY As cSentencia
            Get
                Return New cSentencia("(", Me, " IS NOT NULL AND ", Me, " <> ", ValorVacio(), ")")
            End Get
        End Property
        Friend Overridable Function ValorVacio() As Object
            Return New cValorSQL(0)
        End Function

        Public Function ISNULL(valor As Object) As cSentencia
            Return New cSentencia("ISNULL(", Me, ", ", Operando(valor), ")")
        End Function

        Private Function Bits(n As Object) As cSentencia
            Return New cSentencia("(ISNULL(", Me, ", 0) & ", Operando(n), ")")
        End Function
        Public Function BIT_ACTIVO(n As Object) As cSentencia
            Return New cSentencia(Bits(n), " <> 0")
        End Function
        Public Function BIT_INACTIVO(n As Object) As cSentencia
            Return New cSentencia(Bits(n), " = 0")
        End Function
        Public Function BITS_ACTIVOS(n As Object) As cSentencia
            Return New cSentencia(Bits(n), " = ", Operando(n))
        End Function
#End Region

#Region "Expressions"
        Public Function MAS(x As Object) As cSentencia
            Return New cSentencia("(", Me, " + ", Operando(x), ")")
        End Function
        Public Function MENOS(x As Object) As cSentencia
            Return New cSentencia("(", Me, " - ", Operando(x), ")")
        End Function
        Public ReadOnly Property SUM As cSentencia
            Get
                Return New cSentencia("SUM(", Me, ")")
            End Get
        End Property
        Public ReadOnly Property MAX As cSentencia
            Get
                Return New cSentencia("MAX(", Me, ")")
            End Get
        End Property
        Public ReadOnly Property YEAR As cSentencia
            Get
                Return New cSentencia("YEAR(", Me, ")")
            End Get
        End Property
        Public ReadOnly Property LEN As cSentencia
            Get
                Return New cSentencia("LEN(", Me, ")")
            End Get
        End Property
        Public ReadOnly Property RTRIM As cSentencia
            Get
                Return New cSentencia("RTRIM(", Me, ")")
            End Get
        End Property
        Public ReadOnly Property UPPER As cSentencia
            Get
                Return New cSentencia("UPPER(", Me, ")")
            End Get
        End Property
        Public Function LEFT(n As Object) As cSentencia
            Return New cSentencia("LEFT(", Me, ", ", Operando(n), ")")
        End Function
        Public Function RIGHT(n As Object) As cSentencia
            Return New cSentencia("RIGHT(", Me, ", ", Operando(n), ")")
        End Function
        Public Function SUBSTRING(nInicio As Object, nLongitud As Object) As cSentencia
            Return New cSentencia("SUBSTRING(", Me, ", ", Operando(nInicio), ", ", Operando(nLongitud), ")")
        End Function
        ''' <summary>The date part (CAST AS date).</summary>
        Public ReadOnly Property SOLO_FECHA As cSentencia
            Get
                Return New cSentencia("CAST(", Me, " AS date)")
            End Get
        End Property
        ''' <summary>The time part (CAST AS time).</summary>
        Public ReadOnly Property SOLO_HORA As cSentencia
            Get
                Return New cSentencia("CAST(", Me, " AS time)")
            End Get
        End Property
        Public Function CAST(eTipo As eTipoDatoSQL) As cSentencia
            Return New cSentencia("CAST(", Me, " AS ", cDatosSQL.TipoSQL(eTipo), ")")
        End Function
        Public Function CAST(cTipo As String) As cSentencia
            Return New cSentencia("CAST(", Me, " AS ", cTipo, ")")
        End Function
        Public ReadOnly Property DESC As cSentencia
            Get
                Dim o As New cSentencia(Me)
                o.lOrdenDesc = True
                Return o
            End Get
        End Property
        ''' <summary>A raw SQL expression; a SELECT (or lParentesis) goes between parentheses.</summary>
        Public Function ADD_SQL(cSQL As String, Optional lParentesis As Boolean = False) As cSentencia
            Return cDatosSQL.SentenciaSQL(cSQL, lParentesis)
        End Function
        ''' <summary>Names the expression: the column alias in a SELECT.</summary>
        Public Overridable Function AS_ALIAS(cNombre As String) As cAlias
            Return New cAlias(Me, cNombre)
        End Function
        ''' <summary>Assignment of this expression to a T-SQL variable, as an item of a SELECT.</summary>
        Public Function SET_VARIABLE(cVariable As String) As cSentencia
            Return New cAsignacionVariable(cVariable, Me)
        End Function
#End Region

#Region "Operators and conversions"
        Public Shared Operator =(a As cSentencia, b As Object) As cSentencia
            Return a.IGUAL(b)
        End Operator
        Public Shared Operator <>(a As cSentencia, b As Object) As cSentencia
            Return a.DISTINTO(b)
        End Operator
        Public Shared Operator >(a As cSentencia, b As Object) As cSentencia
            Return a.MAYOR(b)
        End Operator
        Public Shared Operator <(a As cSentencia, b As Object) As cSentencia
            Return a.MENOR(b)
        End Operator
        Public Shared Operator >=(a As cSentencia, b As Object) As cSentencia
            Return a.MAYOR_IGUAL(b)
        End Operator
        Public Shared Operator <=(a As cSentencia, b As Object) As cSentencia
            Return a.MENOR_IGUAL(b)
        End Operator
        Public Shared Operator +(a As cSentencia, b As Object) As cSentencia
            Return a.MAS(b)
        End Operator
        Public Shared Operator -(a As cSentencia, b As Object) As cSentencia
            Return a.MENOS(b)
        End Operator

        Public Shared Widening Operator CType(v As String) As cSentencia
            Return DirectCast(Operando(v), cSentencia)
        End Operator
        Public Shared Widening Operator CType(v As Integer) As cSentencia
            Return New cSentencia(New cValorSQL(v))
        End Operator
        Public Shared Widening Operator CType(v As Decimal) As cSentencia
            Return New cSentencia(New cValorSQL(v))
        End Operator
        Public Shared Widening Operator CType(v As Date) As cSentencia
            Return New cSentencia(New cValorSQL(v))
        End Operator
        ''' <summary>A constant condition: True always holds, False never.</summary>
        Public Shared Widening Operator CType(v As Boolean) As cSentencia
            Return New cSentencia(If(v, "1 = 1", "1 = 0"))
        End Operator
#End Region

    End Class

    ''' <summary>Base of the SQL expressions: their text and the tables they use.</summary>
    Public MustInherit Class cSQLBase
        Public MustOverride Function GetSQL() As String
        Public MustOverride Function GetTablasSQL() As ListaTablasSQL
    End Class

    ''' <summary>Tables of the query builder (those an expression uses).</summary>
    Public Class ListaTablasSQL
        Inherits List(Of cDatosSQL)
    End Class

    ''' <summary>SELECT @v = expr: assigns a T-SQL variable instead of returning a column.</summary>
    Friend Class cAsignacionVariable
        Inherits cSentencia
        Friend cVariable As String
        Friend oExpresion As cSentencia
        Friend Sub New(cVar As String, oExpr As cSentencia)
            MyBase.New(oExpr)
            cVariable = cVar
            oExpresion = oExpr
        End Sub
    End Class

    ''' <summary>col = value, an assignment of an UPDATE or INSERT.</summary>
    Friend Class cAsignacion
        Inherits cSentencia
        Friend oCampo As cAliasSQL
        Friend oValor As Object
        Friend Sub New(oCol As cAliasSQL, oVal As Object)
            MyBase.New(oVal)
            oCampo = oCol
            oValor = oVal
        End Sub
    End Class

    ''' <summary>A value written as a literal or a parameter.</summary>
    Friend Class cValorSQL
        Friend Valor As Object
        Friend Sub New(v As Object)
            Valor = v
        End Sub
    End Class

    ''' <summary>A named expression: a column of a SELECT with its alias.</summary>
    Public Class cAlias
        Inherits cSentencia

        Friend _Sentencia As cSentencia
        Friend cNombre As String = ""
        ''' <summary>The alias forced by AS_ALIAS or AS_ME.</summary>
        Friend cAliasForzado As String = ""
        Friend lAsMe As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(oSentencia As cSentencia, cNombre As String)
            MyBase.New()
            _Sentencia = oSentencia
            Me.cNombre = If(cNombre, "")
            cAliasForzado = Me.cNombre
        End Sub

        ''' <summary>The expression named; for a column, the column itself.</summary>
        Public Overridable ReadOnly Property Sentencia As cSentencia
            Get
                If _Sentencia Is Nothing Then Return Me
                Return _Sentencia
            End Get
        End Property

        Friend Overrides Sub Escribir(sb As StringBuilder, ctx As cContextoSQL)
            If _Sentencia IsNot Nothing Then _Sentencia.Escribir(sb, ctx)
        End Sub

        Friend Overrides Sub RecogerTablas(oTablas As HashSet(Of cDatosSQL))
            If _Sentencia IsNot Nothing Then _Sentencia.RecogerTablas(oTablas)
        End Sub

        Public Overrides Function GetAlias() As String
            Return cNombre
        End Function

        Public Function GetAliasStr() As String
            Return cNombre
        End Function

        ''' <summary>The table that owns the expression, if any.</summary>
        Friend Overridable Function Propietario() As cDatosSQL
            Dim oA = TryCast(_Sentencia, cAlias)
            If oA IsNot Nothing Then Return oA.Propietario()
            Return Nothing
        End Function

        ''' <summary>The column name in a SELECT of oRaiz: the alias, or key&lt;Join&gt;__..__Name for joined tables.</summary>
        Friend Overridable Function NombreColumna(oRaiz As cDatosSQL) As String
            If cAliasForzado <> "" Then Return cAliasForzado
            Dim oA = TryCast(_Sentencia, cAlias)
            If oA IsNot Nothing Then
                If lAsMe Then Return oA.cNombre
                Return oA.NombreColumna(oRaiz)
            End If
            Return cNombre
        End Function

        Public Overrides Function AS_ALIAS(cNombre As String) As cAlias
            Return New cAlias(Me, cNombre)
        End Function

        ''' <summary>A joined column aliased with its own name instead of key&lt;Join&gt;__Name.</summary>
        Public ReadOnly Property AS_ME As cAlias
            Get
                Dim o As New cAlias(Me, "")
                o.lAsMe = True
                o.cNombre = cNombre
                Return o
            End Get
        End Property
    End Class

    ''' <summary>A named expression of a table (a computed column), or the base of a column.</summary>
    Public Class cAliasSQL
        Inherits cAlias
        Implements ICampo, ITyped

        Friend oTabla As cDatosSQL

        Public Sub New()
        End Sub

        Public Sub New(oSentencia As cSentencia, cNombre As String, oTabla As cDatosSQL, Optional lAgrupado As Boolean = False)
            _Sentencia = oSentencia
            Me.cNombre = If(cNombre, "")
            Me.oTabla = oTabla
        End Sub

        Friend Overrides Function Propietario() As cDatosSQL
            If oTabla Is Nothing Then cDatosSQL.EnlazarPendientes()
            Return oTabla
        End Function

        Friend Overrides Function NombreColumna(oRaiz As cDatosSQL) As String
            If cAliasForzado <> "" Then Return cAliasForzado
            Dim oT = Propietario()
            If oT Is Nothing OrElse oT Is oRaiz OrElse oRaiz Is Nothing Then Return cNombre
            Dim lstRuta = oT.RutaDesde(oRaiz)
            If lstRuta Is Nothing Then Return cNombre
            Return SQLConstants.KeyIndicator & String.Join(SQLConstants.TableSeparator, lstRuta) & SQLConstants.TableSeparator & cNombre
        End Function

        Public Function GetTablaSQL() As cDatosSQL Implements ICampo.GetTablaSQL, ITyped.GetTablaSQL
            Return Propietario()
        End Function

        Public Overridable Function GetCampo() As String Implements ICampo.GetCampo, ITyped.GetCampo
            Return cNombre
        End Function

        Public Function GetTabla() As String Implements ICampo.GetTabla, ITyped.GetTabla
            Dim oT = Propietario()
            Return If(oT Is Nothing, "", oT.cTabla)
        End Function

        Private Function GetAliasI() As String Implements ICampo.GetAlias, ITyped.GetAlias
            Return GetAlias()
        End Function

        Public Function GetBinding() As String Implements ITyped.GetBinding
            Dim oT = Propietario()
            If oT Is Nothing OrElse oT.oTablaPadre Is Nothing Then Return cNombre
            Return String.Join(".", oT.RutaDesde(Nothing)) & "." & cNombre
        End Function

        Public ReadOnly Property IsCampo As Boolean Implements ITyped.IsCampo
            Get
                Return IsField
            End Get
        End Property

        Public Overridable Function GetTipo() As Type Implements ITyped.GetTipo
            Return GetType(Object)
        End Function

        ''' <summary>The SQL of the expression (for a column, alias.column); lSinAlias leaves out the table alias.</summary>
        Public Function GetSQLNotIsNull(Optional lSinAlias As Boolean = False) As String Implements ICampo.GetSQLNotIsNull, ITyped.GetSQLNotIsNull
            Dim ctx As New cContextoSQL(If(lSinAlias, Propietario(), Nothing))
            ctx.lSinAliasRaiz = lSinAlias
            Dim sb As New StringBuilder
            Escribir(sb, ctx)
            Return New cTextoSQL(sb.ToString, ctx.Valores).Materializar(Nothing, Nothing)
        End Function
    End Class

    ''' <summary>A call of a database function (UsaParentesis) or stored procedure (EXEC), arguments by position.</summary>
    Public Class cProcedimiento
        Inherits cSentencia

        Public Property UsaParentesis As Boolean = True
        Private cNombre As String
        Private oParametros As cSentencia()

        Public Sub New(cNombre As String, ParamArray oParametros() As cSentencia)
            MyBase.New()
            Me.cNombre = cNombre
            Me.oParametros = If(oParametros, New cSentencia() {})
        End Sub

        Friend Overrides Sub Escribir(sb As StringBuilder, ctx As cContextoSQL)
            sb.Append(cNombre).Append(If(UsaParentesis, "(", " "))
            For i = 0 To oParametros.Length - 1
                If i > 0 Then sb.Append(", ")
                If oParametros(i) Is Nothing Then sb.Append("NULL") Else oParametros(i).Escribir(sb, ctx)
            Next
            If UsaParentesis Then sb.Append(")")
        End Sub

        Friend Overrides Sub RecogerTablas(oTablas As HashSet(Of cDatosSQL))
            For Each p In oParametros
                If p IsNot Nothing Then p.RecogerTablas(oTablas)
            Next
        End Sub

        ''' <summary>As a statement of its own, a procedure runs with EXEC.</summary>
        Public Overrides Function GetSQL() As String
            Return If(UsaParentesis, "", "EXEC ") & MyBase.GetSQL()
        End Function
    End Class

    ''' <summary>Conditions joined with AND.</summary>
    Public Class cAND
        Inherits cSentencia
        Public Sub New(ParamArray oCondiciones() As cSentencia)
            MyBase.New(cDatosSQL.Unir(" AND ", oCondiciones))
        End Sub
    End Class

    ''' <summary>Conditions joined with OR.</summary>
    Public Class cOR
        Inherits cSentencia
        Public Sub New(ParamArray oCondiciones() As cSentencia)
            MyBase.New(cDatosSQL.Unir(" OR ", oCondiciones))
        End Sub
    End Class

    ''' <summary>A negated condition.</summary>
    Public Class cNot
        Inherits cSentencia
        Public Sub New(oCondicion As cSentencia)
            MyBase.New("NOT (", oCondicion, ")")
        End Sub
    End Class

End Namespace
