' Builds and runs the SQL batch that loads one record of the form into the DataSet dsFichas,
' together with any extra result tables, and offers helpers that read values from those tables.
' Before a load, callers register joins with AddJoin, expression columns with AddExprCols, T-SQL
' variables with AddDeclareVars and extra statements with AddQuery or AddQuerySinDatos.
' CreateQuery calls JoinsAndFields, which builds the select list from tvBindings and marks the
' joins it needs through ChkJoin. GetSQLJoin then emits the marked joins in order and clears the
' marks. PrimerQuery does the first load, fills the controls and sets the button states, and the
' shared state left behind (dsFichas, drFichaBase, nLastID) drives later moves and the
' GetXxxValorQuery readers.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Windows
Imports System.Linq
Imports Microsoft.VisualBasic

Imports EvnevioDatos
Imports EvnevioDatos.RutDB
Imports EvnevioCtls

Imports ControlesDEV.VDEV
Imports ControlesDEV
Imports ControlesDEV.Edicion
Imports ControlesDEV.Dialogos
Imports ControlesDEV.ADO


Partial Public Class cFichaDBBase
    Implements IDisposable, INotifyVWindowClosed

#Enable Warning BC42353

    'y no permitir crear más moves

    'Consultas al SQL-Server a través de un DataSet

    'Claves foraneas que tambien hay que hacer join para poder visualizar información de ellos
    'Tabla de joins

    'Almacén de VARIABLES GLOBALES de la ficha

    'Para hacer un select tipo READ UNCOMMITED, recomendable para otras consultas fuera del ERP

#Region " EVENTOS "

#Region " EVENTO PARA CAMBIAR EL ESTADO DE LOS CONTROLES "

    ''' <summary>
    ''' Raises CambiarEstadoControles with the Manual kind. An exception thrown by a handler is
    ''' shown through VC_Error instead of reaching the caller.
    ''' </summary>
    Public Sub CambiarEstadoControlesManual(Optional ByVal oControl As IEvnevioCtls = Nothing)
        Try

            RaiseEvent CambiarEstadoControles(eCambiarEstadoControles.Manual, oControl)

        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try
    End Sub

#End Region

#Region " EVENTO PARA USAR EL PARAMETRO OFILTER DE ABRIR()"
#End Region

#Region " EVENTO POSTCREATEQUERY "

#End Region


#Region " EVENTO BotonesFichaEnabled "

    ''' <summary>
    ''' The parameter is ByRef so handlers can clear lEnabled, and EnabledBtnFicha reads the changed
    ''' value back after the event.
    ''' </summary>
    Friend Sub EventBotonesFichaEnabled(ByRef e As sBotonesFichaEnabledParams)
        Try

            RaiseEvent BotonesFichaEnabled(e)

        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try
    End Sub

#End Region

#End Region

#Region " AddJoin(), JoinsAndFields(), GetSQLJoin() "

    'Añade una tabla para ser joined por el CreateQuery
    Public Sub AddJoin(ByVal cAlias As String, ByVal cExpresion As String, Optional ByVal cJoinForzado As String = "")

        ' The alias is stored exactly as given, but ChkJoin looks rows up by the upper-cased
        ' alias, so aliases are expected in upper case to be found there.
        Dim laTabla As String = cAlias
        Dim oJoinRow As JoinRow

        ' cJoinForzado is a comma-separated list of aliases that must be joined before this one;
        ' an empty list means no dependency.
        If cJoinForzado = "" Then

        ElseIf cJoinForzado.ToUpper = laTabla.ToUpper Then
            ' A join that names only itself as a dependency gets none, so ChkJoin does not recurse
            ' into itself.
            cJoinForzado = ""
        ElseIf ("," & cJoinForzado.ToUpper & ",").Contains("," & laTabla.ToUpper & ",") Then

            ' Removes the table's own alias from the list, comparing without case. For example,
            ' alias "B" with "A,B" builds ",A", and Substring(1) leaves "A".
            Dim cNewJoinForzado As String = ""
            Dim lista() As String = cJoinForzado.Split(CChar(","))

            For Each vv As String In lista

                If vv.ToUpper <> laTabla.ToUpper Then
                    cNewJoinForzado &= "," & vv
                End If
            Next
            cJoinForzado = cNewJoinForzado.Substring(1)
        End If

        ' A repeated alias keeps its first expression. Its dependency list is replaced only when
        ' the new list is longer, so "A" gives way to "A,C" but not the other way round.
        oJoinRow = tvJoins.SelectRow(Function(rv) rv.AliasTabla = laTabla, Nothing, Nothing)

        If Not oJoinRow Is Nothing Then
            If oJoinRow.JoinForzado <> cJoinForzado Then
                If oJoinRow.JoinForzado.Length < cJoinForzado.Length Then
                    oJoinRow.JoinForzado = cJoinForzado
                End If
            End If
        Else
            With tvJoins.AddNew
                .AliasTabla = laTabla
                .Expresion = cExpresion
                .JoinForzado = cJoinForzado
            End With
        End If

    End Sub

    ''' <summary>
    ''' JoinsAndFields looks these expressions up by control name for "(EXPRESION)" bindings. The
    ''' CreateQuery variable loop also reads them by key for variables whose names start with "key",
    ''' so each such variable needs an entry here.
    ''' </summary>
    Public Sub AddExprCols(ByVal cClave As String, ByVal cSQL As String)
        dicExprCols.Add(cClave, cSQL)
    End Sub

    ''' <summary>
    ''' Rebuilds cFields from scratch on every call. Plain columns of the main table are not listed,
    ''' because the final SELECT already takes main.*; only joined columns, expressions and key
    ''' aliases are added.
    ''' </summary>
    Public Sub JoinsAndFields(ByRef cFields As String)

        Dim cField As String
        Dim cExpr As String = ""

        Dim colFields As New List(Of String)

        cFields = ""

        For Each oRow As BindingRow In tvBindings

            With oRow

                ' Bindings whose alias starts with KEY use that alias as the column name. They are
                ' skipped when they have no join and their expression is not exactly
                ' "(EXPRESION)".
                If .AliasCampo.ToUpper.StartsWith("KEY") Then
                    cField = .AliasCampo
                    If .AliasJoin = "" And .Expresion <> "(EXPRESION)" Then Continue For

                ' For expression bindings the column is named after the control; otherwise it
                ' takes AliasCampo and falls back to the control name.
                ElseIf .Expresion <> "" Then
                    If .Expresion.Contains("(EXPRESION)") Then
                        cField = .Control
                    Else
                        If .AliasCampo <> "" Then
                            cField = .AliasCampo
                        Else
                            cField = .Control
                        End If
                    End If
                Else
                    Continue For

                End If
                ' AliasJoin is compared with the upper-cased main table name, so bindings on the
                ' main table must carry the alias in upper case.
                If .AliasJoin = cMainTable.ToUpper Then
                    If .Control.StartsWith("key") Then
                        Debug.Assert(False, "Ver este caso: Ana y Pedro")
                        AddFieldToSelect(.Expresion & " AS " & cField, colFields, cFields)
                    ElseIf .Expresion.Contains("(EXPRESION)") Then
                        If dicExprCols.TryGetValue(cField, cExpr) Then
                            AddFieldToSelect(cExpr & " AS " & cField, colFields, cFields)
                        End If
                    Else
                        ' A plain column of the main table already arrives through main.*, and the
                        ' join check below is skipped too.
                        Continue For
                    End If
                ' "(VACIO)" adds no column, but execution still reaches the join check, so the
                ' table is joined anyway.
                ElseIf .Expresion.Contains("(VACIO)") Then

                Else
                    If .Expresion.Contains("(EXPRESION)") Then
                        If dicExprCols.TryGetValue(cField, cExpr) Then
                            AddFieldToSelect(cExpr & " AS " & cField, colFields, cFields)
                        End If
                    Else
                        ' For example, Expresion "CLI.Nombre" with cField "txtCliente" adds
                        ' "CLI.Nombre AS txtCliente, ".
                        AddFieldToSelect(.Expresion & " AS " & cField, colFields, cFields)
                    End If
                End If

                ' AliasJoin may be a comma-separated list; ChkJoin marks each alias in it.
                If .AliasJoin <> cMainTable.ToUpper Then
                    ChkJoin(.AliasJoin)
                End If
            End With
        Next

        cFields = RutTexto.LeftChar(cFields, ",", True)

    End Sub

    ''' <summary>
    ''' Marks joins for the next GetSQLJoin by giving each unmarked alias the next Orden (max + 1).
    ''' Dependencies are handled first, so they get lower numbers and come earlier in the SQL. For
    ''' example, if B forces A, ChkJoin("B") gives A 1 and then B 2. An alias that is already marked
    ''' keeps its number.
    ''' </summary>
    Friend Sub ChkJoin(ByVal cAliasTabla As String)

        Dim olista() As String = cAliasTabla.Split(CChar(","))

        For Each cAt As String In olista

            Dim oJoinRow As JoinRow = tvJoins.SelectRow(Function(rv) rv.AliasTabla = cAt.ToUpper, Nothing, Nothing)

            If Not oJoinRow Is Nothing Then
                If oJoinRow.JoinForzado <> "" Then
                    ChkJoin(oJoinRow.JoinForzado)
                End If
                If oJoinRow.Orden = 0 Then
                    oJoinRow.Orden = tvJoins.Fn.Max(Function(rv) rv.Orden, 0, Nothing) + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Joins whose Orden is 0 were never marked and are left out. Resetting every Orden afterwards
    ''' means each CreateQuery starts with no joins marked, so all ChkJoin calls for a query must
    ''' happen before this call.
    ''' </summary>
    Friend Function GetSQLJoin() As String

        Dim cJoin As String = ""

        For Each oRow As JoinRow In (From rv As JoinRow In tvJoins Order By rv.Orden)
            If oRow.Orden > 0 Then
                cJoin &= " " & oRow.Expresion
            End If
        Next
        For Each oRow As JoinRow In tvJoins
            oRow.Orden = 0
        Next

        Return cJoin

    End Function

    ''' <summary>
    ''' Duplicates are detected by exact text, so the same expression with a different alias is
    ''' added twice.
    ''' </summary>
    Private Sub AddFieldToSelect(ByVal cField As String, ByVal lstFields As List(Of String), ByRef cFieldsSelect As String)
        If lstFields.Contains(cField) Then
            Return
        End If
        lstFields.Add(cField)
        cFieldsSelect &= cField & ", "
    End Sub

#End Region

#Region " AddDeclareVars() "

    Public Sub AddDeclareVars(ByVal cCampo As String, ByVal cTipoDatoSQL As String, Optional ByVal cJoin As String = "")
        Dim xx As sDeclareVarsQuery
        xx.cTipoSQL = cTipoDatoSQL
        xx.cJoin = cJoin
        dicDeclareVars.Add(cCampo, xx)
    End Sub

#End Region

#Region " AddQuery(), AddQuerySinDatos(), PrimerQuery(), CreateQuery() "

    ''' <summary>
    ''' Keys are the running count, so the statements run and their tables are named in the order
    ''' they were added. cTabla renames the result table, cIndex sets its primary key, and
    ''' lSoloUnaVez limits the statement to the first load.
    ''' </summary>
    Public Sub AddQuery(ByVal cTabla As String, ByVal cSQL As String, Optional ByVal cIndex As String = "",
      Optional ByVal lSoloUnaVez As Boolean = False)
        Dim xx As sQuerys
        xx.cTabla = cTabla          'cSQLFromTable
        xx.cSQL = cSQL              'cSQL
        xx.cIndex = cIndex          'Indice de la tabla
        xx.lSoloUnaVez = lSoloUnaVez
        dicQuerys.Add(dicQuerys.Count, xx)  'Sirve para añadir Querys de tablas extras que nos piden
    End Sub

    ''' <summary>
    ''' With no table name, CreateQuery neither renames a table for this statement nor advances its
    ''' table counter.
    ''' </summary>
    Public Sub AddQuerySinDatos(ByVal cSQL As String, Optional ByVal lSoloUnaVez As Boolean = False)
        Dim xx As sQuerys
        xx.cTabla = ""          'cSQLFromTable
        xx.cSQL = cSQL          'cSQL
        xx.cIndex = ""          'Indice de la tabla
        xx.lSoloUnaVez = lSoloUnaVez
        dicQuerys.Add(dicQuerys.Count, xx)  'Sirve para añadir Querys de tablas extras que nos piden
    End Sub

    ''' <summary>
    ''' With no ID and no filter, the last record is loaded. Otherwise the load is positioned by ID
    ''' or by the filter's SQL, and CreateQuery uses the filter ahead of the ID when both are given.
    ''' </summary>
    Public Sub PrimerQuery(Optional ByVal nID_Move As Integer = 0, Optional ByVal oFilterMove As cSentencia = Nothing)

        If nID_Move = 0 AndAlso oFilterMove Is Nothing Then
            CreateQuery(eMove.Ultimo, 0, True)

        Else
            Dim unCWhere As String = ""

            If Not oFilterMove Is Nothing Then
                unCWhere = oFilterMove.GetSQL()
            End If
            CreateQuery(eMove.PosicionAbsoluta, nID_Move, True, unCWhere)
        End If

        Field2Control()

        Try
            'Controlar los botones de la ficha.
            EnabledBtnFicha()
        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try

        lSeHizoPrimerQuery = True

    End Sub

    ''' <summary>
    ''' A nBtn_Ficha of 0 means the form has no button set, so nothing is touched. Otherwise each
    ''' button is enabled when the handlers leave lEnabled set and either the record is valid or the
    ''' process configuration allows the button without a valid record.
    ''' </summary>
    Private Sub EnabledBtnFicha()

        Dim lIsValidRecord As Boolean

        With oFichaBase    'BotonesFicha

            If .nBtn_Ficha = 0 Then Exit Sub

            For Each bot As KeyValuePair(Of Integer, VCbtn) In .dicBotonesFicha
                'Los botones quitan y ponen los botones de la barra.

                If Me.IsValidRecord Then
                    'Comprobamos los privilegios solo si el registro es válido. Si no esta activado.
                    lIsValidRecord = True
                Else
                    If .lFichaDllClasesBase Then
                        lIsValidRecord = EvnevioAppBase.oBtnProcesos_ClasesBase.GetEnabledIfNotIsValidRecord(CInt(.nBtn_Ficha), CInt(bot.Key))
                    Else
                        lIsValidRecord = EvnevioAppBase.oBtnProcesos.GetEnabledIfNotIsValidRecord(CInt(.nBtn_Ficha), CInt(bot.Key))
                    End If
                End If


                ' Both flags start True, so a button stays enabled unless a handler clears
                ' lEnabled; lVisibleEnMenu is not read here.
                Dim oParam As sBotonesFichaEnabledParams
                oParam.nIndice = bot.Key
                oParam.lEnabled = True
                oParam.lVisibleEnMenu = True

                EventBotonesFichaEnabled(oParam)

                CType(bot.Value, UIElement).IsEnabled = oParam.lEnabled And lIsValidRecord

            Next

        End With

    End Sub

    ''' <summary>
    ''' The batch is a two-step record selection when lSortedEvnevioID is set, followed by the
    ''' registered and event-supplied extra statements. It runs as one call, its tables are named in
    ''' order, and the record state is updated, falling back to Primero or Ultimo when a step runs
    ''' off either end.
    ''' </summary>
    Public Sub CreateQuery(ByVal nMove As eMove, Optional ByVal nID_Move As Integer = 0,
      Optional ByVal lPrimeraVez As Boolean = False, Optional ByVal cFilterMove As String = "",
      Optional ByVal lPararIfNotIsValidRecord As Boolean = False)

        Dim nFilaDefault As Integer
        Dim lIsValidRecord As Boolean
        Dim oClaseDatos As cDataList = Nothing

        Dim cSQL As String
        Dim cFields As String = ""

        JoinsAndFields(cFields)

        Dim cSQLJoin As String
        Dim cWhere As String = ""
        Dim cW As String
        Dim cOrderBy As String

        ' When lSortedEvnevioID is False, the batch holds only the extra statements, and
        ' Tables(0), the first of them, is renamed to the main table. Primero and Ultimo leave
        ' cWhere empty, so the whole table is sorted and TOP 1 takes the first row.
        If Me.lSortedEvnevioID Then

            If nMove = eMove.Anterior OrElse nMove = eMove.RapidoAnteriores Then
                cW = GetSQLWhereCamposOrden(nMove)
                If cW = "" Then
                    ' Without order fields, moving back filters by ID alone. For example,
                    ' nLastID 100 with RapidoAnteriores gives evnevioID < 75, and the DESC
                    ' order below makes TOP 1 take the nearest ID under 75. A plain Anterior
                    ' gives < 100.
                    cWhere = " WHERE " & cMainTable & ".evnevioID < " & (nLastID - If(nMove = eMove.RapidoAnteriores, 25, 0))
                Else
                    cWhere = " WHERE " & cW
                End If
            ElseIf nMove = eMove.Siguiente OrElse nMove = eMove.RapidoSiguientes Then
                cW = GetSQLWhereCamposOrden(nMove)
                If cW = "" Then
                    ' Same rule going forward. With nLastID 100, RapidoSiguientes gives
                    ' evnevioID > 125, and a plain Siguiente gives > 100.
                    cWhere = " WHERE " & cMainTable & ".evnevioID > " & nLastID + If(nMove = eMove.RapidoSiguientes, 25, 0)
                Else
                    cWhere = " WHERE " & cW
                End If
            ElseIf nMove = eMove.PosicionAbsoluta Then
                If cFilterMove <> "" Then
                    cWhere = " WHERE " & cFilterMove
                Else
                    cWhere = " WHERE " & cMainTable & ".evnevioID = " & nID_Move
                End If
            End If

            ' The form filter is ANDed onto the move condition. For example, "Activo=1" turns "
            ' WHERE x" into " WHERE x AND (Activo=1)".
            If xVars.cFiltro <> "" Then
                cWhere &= If(cWhere <> "", " AND ", " WHERE ") & "(" & xVars.cFiltro & ")"
            End If
            ' A non-empty CustomWhere result replaces the whole clause, including the move
            ' condition and the filter. It is appended straight after the joins, so it must carry
            ' its own WHERE keyword.
            If Not xVars.CustomWhere Is Nothing Then
                Dim cW2 As String = xVars.CustomWhere(nMove)
                If Not String.IsNullOrEmpty(cW2) Then
                    cWhere = cW2
                End If
            End If

            cWhere &= vbCrLf

            ' evnevioID is added as the last sort key unless it is already an order field. It
            ' is DESC for Ultimo and the backward moves, so TOP 1 returns the highest matching
            ' ID. Primero and the forward moves sort ascending.
            cOrderBy = " ORDER BY " & GetSQLOrderCamposOrden(nMove) &
              If(tvCamposOrden.Any() AndAlso tvCamposOrden.SelectIndexRow(Function(rv) rv.Campo.Sentencia.GetSQL().ToUpper = (cMainTable & ".evnevioID").ToUpper, Nothing, Nothing) >= 0, "",
              cMainTable & ".evnevioID" &
              If(nMove = eMove.Ultimo OrElse nMove = eMove.Anterior OrElse nMove = eMove.RapidoAnteriores, " DESC", ""))
            ' When evnevioID is left out, the order list can end in ", ", so that separator
            ' is trimmed.
            If cOrderBy.EndsWith(", ") Then cOrderBy = cOrderBy.Left(cOrderBy.Length - 2, False)

            cOrderBy &= vbCrLf

            '
            ' Información de entradas
            '

            Dim cDeclareVars As String = ""
            Dim cUpdateVars As String = ""

            For Each p As KeyValuePair(Of String, sDeclareVarsQuery) In dicDeclareVars
                ' For example, key "keyCliente" with type "int" adds ", @keyCliente int".
                cDeclareVars &= ", @" & p.Key & " " & p.Value.cTipoSQL
                If p.Key.StartsWith("key") Then
                    Dim cDefault As String
                    ' The default is picked by substrings of the type name (Char, Date, Time,
                    ' otherwise 0), so a key variable is never left NULL when its expression
                    ' yields NULL.
                    If p.Value.cTipoSQL.Contains("Char") Then
                        cDefault = "''"
                    ElseIf p.Value.cTipoSQL.Contains("Date") Then
                        cDefault = #1/1/1753#.ToSQLString(False, False)
                    ElseIf p.Value.cTipoSQL.Contains("Time") Then
                        cDefault = New Hora(RutFechaHora.tHoraEmpty).ToSQLString(False)
                    Else
                        cDefault = "0"
                    End If
                    ' For example, this gives ", @keyCliente = ISNULL(<expression>, 0)". Item is
                    ' used rather than TryGetValue, so the key must have been registered through
                    ' AddExprCols.
                    cUpdateVars &= ", @" & p.Key & " = ISNULL(" & dicExprCols.Item(p.Key) & ", " & cDefault & ")"
                    If p.Value.cJoin <> "" Then
                        ' The join is marked here, before GetSQLJoin runs, so the table used by
                        ' the key expression is present in the first SELECT.
                        ChkJoin(p.Value.cJoin)
                    End If
                Else
                    cUpdateVars &= ", @" & p.Key & " = " & cMainTable & "." & p.Key
                End If
            Next

            ' GetSQLJoin clears the marks, so it is called once and the same join text serves both
            ' SELECTs.
            cSQLJoin = GetSQLJoin() & vbCrLf

            ' The first statement only picks one evnevioID into @ID_Evnevio, using the
            ' move's WHERE and ORDER BY, and fills the declared variables from that row. The
            ' second reloads the full row by that ID. The extra queries appended below run in
            ' the same batch, so they can use @ID_Evnevio and the @ variables.
            cSQL = "DECLARE @ID_Evnevio int" & cDeclareVars & " ; " &
            "SELECT TOP 1 @ID_Evnevio=" & cMainTable & ".EvnevioID" & cUpdateVars &
            " FROM " & cTableFromSQL & " " & cMainTable &
            If(lSelectNoLock, " WITH (NOLOCK)", "") &
            cSQLJoin &
            cWhere & cOrderBy & " ; " & vbCrLf

            ' When cFields is empty, only the main table's own columns are returned.
            cSQL &= "SELECT TOP 1 " & cMainTable & ".*" & If(cFields = "", "", ", " & cFields) & vbCrLf &
            " FROM " & cTableFromSQL & " " & cMainTable &
            If(lSelectNoLock, " WITH (NOLOCK)", "") &
            cSQLJoin &
            " WHERE " & cMainTable & ".evnevioID=@ID_Evnevio" & vbCrLf &
            cOrderBy & " ; "
            ' Configuration changes are gathered only on the first load. The batch runs before
            ' them, and they are applied after the tables are named.
            If lPrimeraVez Then
                If Not EvnevioAppBase.oModificacionesCFG Is Nothing Then
                    oClaseDatos = New cDataList()
                    EvnevioAppBase.oModificacionesCFG.GetSQLModificacionCfg(oClaseDatos)
                End If
            End If

        Else
            cSQL = ""
        End If

        '
        '   Información de salida de datos extras
        '

        Dim dic0 As New Dictionary(Of Integer, sQuerys)
        Dim dic As New Dictionary(Of String, String)

        ' On later loads, statements flagged lSoloUnaVez are skipped, so table positions shift
        ' compared with the first load.
        If lPrimeraVez Then
            dic0 = dicQuerys
        Else
            For Each oKVP As KeyValuePair(Of Integer, sQuerys) In dicQuerys

                If Not oKVP.Value.lSoloUnaVez Then
                    dic0.Add(oKVP.Key, oKVP.Value)
                End If
            Next
        End If

        For i As Integer = 0 To dic0.Count - 1

            If dic0.Values(i).cSQL = "" Then
                ' An empty statement shows an error, but " ; " is still appended and execution
                ' goes on.
                If VC_Error.Show("No hay instrucción SQL") Then Stop
            End If
            cSQL &= dic0.Values(i).cSQL & " ; "
        Next

        Try
            ' Handlers add entries with the result table name as key and the SQL as value. They
            ' run after the registered statements and are named in that order below.
            RaiseEvent AddQueryVariable(dic)
        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try

        For i As Integer = 0 To dic.Count - 1
            If dic.Values(i).ToString = "" Then
                Stop
            End If

            cSQL &= dic.Values(i).ToString & " ; "
        Next

        ' Any previous DataSet is disposed before the new one replaces it.
        If dsFichas IsNot Nothing Then dsFichas.Dispose()

        dsFichas = PublicGlobalInstances.DatabaseAccess.ReturnDataSet(cSQL, "", False, False, Nothing)

        If Not oClaseDatos Is Nothing Then oClaseDatos.Execute(True, False, False, True, Nothing, "", "")

        dsFichas.Tables(0).TableName = cMainTable

        ' nFilaDefault counts the named extra tables. cIndex applies to the table most recently
        ' named, or to the main table when none has been named yet. For example, with query X
        ' (cTabla "X", cIndex "ID") followed by one with no name, Tables(1) becomes X with key ID,
        ' and the second does not move the counter.
        For i As Integer = 0 To dic0.Count - 1
            If dic0.Values(i).cTabla <> "" Then
                dsFichas.Tables(nFilaDefault + 1).TableName = dic0.Values(i).cTabla

                nFilaDefault += 1
            End If
            If dic0.Values(i).cIndex <> "" Then
                Dim lista(1) As DataColumn
                lista(0) = dsFichas.Tables(nFilaDefault).Columns.Item(dic0.Values(i).cIndex)
                dsFichas.Tables(nFilaDefault).PrimaryKey = lista
            End If
        Next

        If lPrimeraVez Then
            If Not EvnevioAppBase.oModificacionesCFG Is Nothing Then EvnevioAppBase.oModificacionesCFG.RefreshConfiguraciones(oClaseDatos)
        End If

        ' Event tables follow directly after the last named registered table.
        For i As Integer = 0 To dic.Count - 1
            dsFichas.Tables(nFilaDefault + i + 1).TableName = dic.Keys(i).ToString
        Next

        ' An empty result on Anterior reloads from Primero, and on Siguiente from Ultimo. The
        ' Rapido moves have no fallback. With lPararIfNotIsValidRecord set, the method returns
        ' before nLastID, the order fields or the buttons are updated.
        If dsFichas.Tables(cMainTable).Rows.Count = 0 Then
            If nMove = eMove.Anterior Then
                CreateQuery(eMove.Primero)
                Exit Sub
            ElseIf nMove = eMove.Siguiente Then
                CreateQuery(eMove.Ultimo)
                Exit Sub
            End If
            If lPararIfNotIsValidRecord Then Exit Sub
        End If

        lIsValidRecord = Me.IsValidRecord
        If lIsValidRecord Then
            drFichaBase = dsFichas.Tables(cMainTable).Rows(0)
            ' nLastID is the bound that the next Anterior or Siguiente compares against when there
            ' are no order fields.
            nLastID = CInt(drFichaBase("evnevioID"))
            AsignarValoresCamposOrden(drFichaBase)
            If dsFichas.Tables(cMainTable).Columns.Contains("Activo") And Form.Ctls.VWNA_MarcaBorrado IsNot Nothing Then
                ' Bit 2 of Activo marks the record as deleted. For example, Activo 3 gives 3 And 2
                ' = 2, so Borrado is True, while Activo 1 gives False.
                Form.Ctls.VWNA_MarcaBorrado.Borrado = (RowInt(drFichaBase, "Activo", 0) And 2) > 0
            End If
            If Form.Ctls.Ficha.MostrarComentario Then
                If dsFichas.Tables(cMainTable).Columns.Contains("Comentario") Then
                    Form.Ctls.Ficha.HayComentario = RowStr(drFichaBase, "Comentario", "") <> ""
                End If
            End If
        Else
            ' With -1, a later Siguiente without order fields asks for evnevioID > -1 and so
            ' starts from the lowest ID.
            nLastID = -1
            AsignarValoresCamposOrden(Nothing)
        End If

        Try
            RaiseEvent InitClasesDatos()
        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try

        ' Edit and Delete use the validity captured before InitClasesDatos, while Comment checks
        ' IsValidRecord again after the handlers have run.
        Form.Ctls.Ficha.PARTS.Edit.IsEnabled = lIsValidRecord
        Form.Ctls.Ficha.PARTS.Delete.IsEnabled = lIsValidRecord AndAlso Form.Ctls.Ficha.CanDelete
        Form.Ctls.Ficha.PARTS.Comment.IsEnabled = Me.IsValidRecord

        If Aplicacion.IsDebug AndAlso Form.GetElementByName("sayEvnevioID") Is Nothing Then
            ' The original title is saved only once, so repeated loads replace the " - ID" suffix
            ' instead of stacking it.
            If cTituloVentana = "" Then cTituloVentana = Form.Title
            Form.Title = cTituloVentana & " - " & ID
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns the first row of Tables(0), or Nothing when there are no tables or no rows. dsFichas
    ''' must already have been loaded.
    ''' </summary>
    Public Function GetRowTablaFicha() As DataRow      'Se quedará obsoleta por ciclo de vida del record

        If (dsFichas.Tables.Count > 0) Then
            Dim dt As DataTable

            dt = dsFichas.Tables(0)
            If Not dt Is Nothing Then
                If (dt.Rows.Count > 0) Then
                    Return dt.Rows(0)
                End If
            End If
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' A missing table shows an error and returns the default, and an empty table returns the
    ''' default. Without cCampo, a DBNull in the first cell returns "" instead of the default.
    ''' </summary>
    Public Function GetStrValorQuery(ByVal cTabla As String, Optional ByVal cValorDefecto As String = "", Optional ByVal cCampo As String = "") As String
        If dsFichas.Tables(cTabla) Is Nothing Then
            If VC_Error.Show("Error: no se llegó a realizar la consulta") Then Stop
            Return cValorDefecto
        End If
        With dsFichas.Tables(cTabla)
            If .Rows.Count = 0 Then Return cValorDefecto
            If cCampo = "" Then
                Return If(.Rows(0)(0) Is System.Convert.DBNull, "", CStr(.Rows(0)(0)))
            Else
                Return FieldStr(dsFichas.Tables(cTabla), cCampo, 0, "")
            End If
        End With
    End Function

    ''' <summary>
    ''' Follows the same rules as GetStrValorQuery, except that a DBNull in the first cell gives 0.
    ''' </summary>
    Public Function GetIntValorQuery(ByVal cTabla As String, Optional ByVal nValorDefecto As Integer = 0, Optional ByVal cCampo As String = "") As Integer
        If dsFichas.Tables(cTabla) Is Nothing Then
            If VC_Error.Show("Error: no se llegó a realizar la consulta") Then Stop
            Return nValorDefecto
        End If
        With dsFichas.Tables(cTabla)
            If .Rows.Count = 0 Then Return nValorDefecto
            If cCampo = "" Then
                Return If(.Rows(0)(0) Is System.Convert.DBNull, 0, CInt(.Rows(0)(0)))
            Else
                Return FieldInt(dsFichas.Tables(cTabla), cCampo, 0, 0)
            End If
        End With
    End Function

    ''' <summary>
    ''' Follows the same rules as GetStrValorQuery, except that a DBNull in the first cell gives 0.
    ''' </summary>
    Public Function GetDecValorQuery(ByVal cTabla As String, Optional ByVal nValorDefecto As Decimal = 0, Optional ByVal cCampo As String = "") As Decimal
        If dsFichas.Tables(cTabla) Is Nothing Then
            If VC_Error.Show("Error: no se llegó a realizar la consulta") Then Stop
            Return nValorDefecto
        End If
        With dsFichas.Tables(cTabla)
            If .Rows.Count = 0 Then Return nValorDefecto
            If cCampo = "" Then
                Return If(.Rows(0)(0) Is System.Convert.DBNull, 0, CDec(.Rows(0)(0)))
            Else
                Return FieldDec(dsFichas.Tables(cTabla), cCampo, 0, 0D)
            End If
        End With
    End Function

End Class
