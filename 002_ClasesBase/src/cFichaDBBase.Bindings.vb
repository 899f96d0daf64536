Imports System.Windows
Imports EvnevioCtls
Imports EvnevioDatos

Partial Public Class cFichaDBBase
    Implements IDisposable, INotifyVWindowClosed

    Public cMainTable As String
    Private cDescripcionBorrado As String

    Public Property RecordStatus(ParamArray aTablasX() As String) As eDBStatus
        Get
            ' The table list is not used when reading. A missing or null Activo reads as 0.
            Return RutDB.RowInt(drFichaBase, "Activo", 0)
        End Get
        Set(ByVal value As eDBStatus)
            '' Sólo tengo en cuenta si tiene incidencias activas y está puesto el flag "lGuardarIncidencias"
            If (oIncidencias IsNot Nothing) AndAlso xVars.lGuardarIncidencias Then
                With oIncidencias
                    ' A zero process id means the record has no open incidence process, so the
                    ' incidence is opened against the table name instead of the process.
                    If Convert.ToInt32(xVars.nProcesoIncidencias) = 0 Then
                        '' Hay ficha recién creada, sin IDProceso, debo usar la tabla
                        .BeginAdd(cMainTable, cIncidenciasBase.eIncidencias_Tipo.MarcaFichaBorrada, DatabaseName, GetID_Puesto, GetID_Usuario)
                    Else
                        '' Hay incidencias abiertas, uso el IDProceso
                        .BeginAdd(xVars.nProcesoIncidencias, 0, cIncidenciasBase.eIncidencias_Tipo.MarcaFichaBorrada, GetID_Puesto, GetID_Usuario)
                    End If
                    .AddCampo("Activo", RutDB.RowInt(drFichaBase, "Activo", 0), value, "")
                    ' Handlers run here so they can fill oIncidencias.Descripcion before it is
                    ' merged into the deletion description.
                    RaiseEvent EditarIncidencia()
                    ' oIncidencias is checked again because it is read after the event
                    ' handlers have run.
                    If (oIncidencias IsNot Nothing) AndAlso (oIncidencias.Descripcion <> "") Then
                        ' cDescripcionBorrado is a field that is not cleared here. Each new
                        ' description is appended after a line break, so text from earlier
                        ' calls stays in front.
                        If (cDescripcionBorrado <> "") Then cDescripcionBorrado &= vbNewLine & oIncidencias.Descripcion Else cDescripcionBorrado = oIncidencias.Descripcion
                    End If
                    .AddDescripcion(cDescripcionBorrado)
                    .AddCausa(cCausaBorrado)
                End With
            End If
            ' Activo 0 is written as NULL and any other value as its integer. When incidences
            ' are kept, the incidence SQL is appended so both statements run in one batch.
            Dim cSQL As String = "UPDATE " & cTableFromSQL & " SET Activo=" & If(CInt(value) = 0, "NULL", CStr(CInt(value))) & " WHERE evnevioID = " & ID & " ; "
            If (oIncidencias IsNot Nothing) AndAlso (xVars.lGuardarIncidencias) Then
                cSQL &= GetSQLIncidenciaBorrado(aTablasX)
            End If
            DatabaseAccess.ExecuteCommand(cSQL, False, False)
            ' The row is updated only after the command runs, so a failing command leaves the
            ' old Activo in drFichaBase. This must stay after the AddCampo call, which reads
            ' the old Activo from this row; moving it earlier would log the new value as both
            ' old and new.
            drFichaBase("Activo") = value

            ' The deleted mark follows bit 2 of Activo. For example, Activo=3 gives 3 And 2 =
            ' 2, so it shows as deleted; Activo=1 gives 0, so it does not.
            If Form.Ctls.VWNA_MarcaBorrado IsNot Nothing Then Form.Ctls.VWNA_MarcaBorrado.Borrado = (RutDB.RowInt(drFichaBase, "Activo", 0) And 2) > 0
        End Set
    End Property

    Public Property EjecutandoNuevoDefaults As Boolean
        Get
            Return _EjecutandoNuevoDefaults
        End Get
        Private Set(value As Boolean)
            _EjecutandoNuevoDefaults = value
        End Set
    End Property

    Public Sub AddBinding(oControl As System.Windows.Controls.Control, oCampo As ICampo, cMascara As String,
                          Optional nMascaraBits As Integer = 0, Optional oCampoNombre As ITyped = Nothing, Optional oDAV As ValidationHandler = Nothing, Optional xDelegado As Delegado = Nothing,
                          Optional nTipoBinding As eBindingFicha = eBindingFicha.NoExistControl, Optional nTipoDB As SqlDbType = SqlDbType.BigInt,
                          Optional lUsarDAV_Validacion As Boolean = True)
        If (oControl Is Nothing) Then Exit Sub
        AddBinding(oControl.Name, oCampo, cMascara, nMascaraBits, oCampoNombre, oDAV, xDelegado, nTipoBinding, nTipoDB, lUsarDAV_Validacion)
    End Sub

    Public Sub AddBinding(cControl As String, oCampo As ICampo, cMascara As String,
                          Optional nMascaraBits As Integer = 0, Optional oCampoNombre As ITyped = Nothing, Optional oDAV As ValidationHandler = Nothing, Optional xDelegado As Delegado = Nothing,
                          Optional nTipoBinding As eBindingFicha = eBindingFicha.NoExistControl, Optional nTipoDB As SqlDbType = SqlDbType.BigInt,
                          Optional lUsarDAV_Validacion As Boolean = True)
        Dim cAliasCampoNombre As String = ""
        Dim cExpr As String = "", CTablaExpr As String = "", cColumnExpr As String = "", cColumnAlias As String = ""
        If (oCampo IsNot Nothing) Then
            cExpr = oCampo.GetSQLNotIsNull(False)
            CTablaExpr = oCampo.GetTabla
            ' A database-qualified table name is reduced with RightChar before it is used as
            ' cTablaColumnStructure in the column-structure lookup.
            If (CTablaExpr.Contains(".dbo.")) Then CTablaExpr = RutTexto.RightChar(CTablaExpr, ".dbo.", False)
            If (CTablaExpr.Contains("..")) Then CTablaExpr = RutTexto.RightChar(CTablaExpr, "..", False)
            cColumnExpr = oCampo.GetCampo
            cColumnAlias = oCampo.GetAlias
        End If
        If (oCampoNombre IsNot Nothing) Then cAliasCampoNombre = oCampoNombre.GetAlias
        AddBinding(cControl, cExpr, cMascara, nMascaraBits, cAliasCampoNombre, oDAV, xDelegado, nTipoBinding, nTipoDB, CTablaExpr, cColumnExpr, lUsarDAV_Validacion, cColumnAlias)
        ' The name binding is added only when no other control already exposes that alias as
        ' its SQLColumn. Adding it twice would make dicBindings.Add fail on a duplicate key.
        If (oCampoNombre IsNot Nothing) AndAlso (tvBindings.SelectRow(Function(xx) (xx.SQLColumn = cAliasCampoNombre) AndAlso (xx.Control <> cControl), Nothing, Nothing) Is Nothing) Then
            If TypeOf oCampoNombre Is cAliasSQL Then
                '' Prepara la expresión de cAliasCampoNombre, porque ésta puede contener referencias a campos, de forma que si los controles cambian de valor, se hagan los cálculos correspondientes
                AddExprCols(cAliasCampoNombre, CType(CType(oCampoNombre, cAliasSQL).Sentencia, cSQLBase).GetSQL)

                Dim oListaTablas As ListaTablasSQL = CType(oCampoNombre, cSQLBase).GetTablasSQL

                Dim nElemsNoPrimaryTables As Integer = 0
                ' The first table other than the main table carries the expression binding
                ' under the alias. Each further table gets a "(VACIO)" binding whose key adds
                ' the list index, so the keys stay distinct. Example: tables [main, A, B] give
                ' alias → "A.(EXPRESION)" and alias_2 → "B.(VACIO)". The index counts the
                ' skipped main table.
                For i As Integer = 0 To oListaTablas.Count - 1 Step 1
                    If oListaTablas(i).cAlias.ToUpper = cMainTable.ToUpper Then Continue For

                    nElemsNoPrimaryTables += 1
                    If nElemsNoPrimaryTables = 1 Then
                        AddBinding(cAliasCampoNombre, oListaTablas(i).cAlias & ".(EXPRESION)")
                    Else
                        AddBinding(cAliasCampoNombre & "_" & i, oListaTablas(i).cAlias & ".(VACIO)")
                    End If
                Next
            Else
                AddBinding(cAliasCampoNombre, oCampoNombre.GetSQLNotIsNull(False))
            End If

            '' Busco tablas en el SQL de cAliasCampoNombre para meterlas en los LEFT JOIN
            AddJoinsListaTablasSQL(CType(oCampoNombre, cSQLBase).GetTablasSQL)
        End If

        '' Busca los LEFT JOINs que haya que incluir en la query, si la tabla de la expresión es distinta de la principal  (clientes_ofertas_lineas --> clientes y ofertas (por el SELECT ID FROM ...))
        If (oCampo IsNot Nothing) And (CTablaExpr <> cMainTable) Then AddJoinsListaTablasSQL(CType(oCampo, cSQLBase).GetTablasSQL)

    End Sub

    Public Sub AddBinding(cControl As String, cExpresion As String, cMascara As String,
                          Optional nMascaraBits As Integer = 0, Optional cSqlColumn As String = "", Optional oDAV As ValidationHandler = Nothing, Optional xDelegado As Delegado = Nothing,
                          Optional nTipoBinding As eBindingFicha = eBindingFicha.NoExistControl, Optional nTipoDB As SqlDbType = SqlDbType.BigInt,
                          Optional cTablaColumnStructure As String = "", Optional cCampoColumnStructure As String = "", Optional lUsarDAV_Validacion As Boolean = True,
                          Optional cAliasCampo As String = "")
        Try
            Dim oCampo As ColumnStructureRow, oCampos As ColumnStructureList
            ' This is the alias before the first dot, in upper case, for example
            ' "clientes.nombre" gives "CLIENTES". An expression without a dot gives "".
            Dim cTableNameJoin As String = If(cExpresion.Contains("."), RutTexto.LeftChar(cExpresion, ".", False).ToUpper, "")
            oCampos = xVars.oColumnsStructure.tvCampos

            Dim oBinding As BindingRow = tvBindings.AddNew
            With oBinding
                .Control = cControl
                .Expresion = cExpresion
                .Mascara = cMascara
                .MascaraBits = nMascaraBits
                .SQLColumn = cSqlColumn
                .DAV = oDAV
                .DelegateFunc = xDelegado
                .TipoBinding = nTipoBinding
                .AliasJoin = cTableNameJoin
                .AliasCampo = cAliasCampo
                .UsarDAV_Validacion = lUsarDAV_Validacion

                ' Empty expressions, keys, "(EXPRESION)" and "(VACIO)" placeholders, and
                ' controls whose name starts with lowercase "key" skip the type lookup and
                ' keep the default SqlDbType.
                If (cExpresion <> "") And Not cExpresion.StartsWith("key") And Not cExpresion.EndsWith("(EXPRESION)") And Not cExpresion.EndsWith("(VACIO)") And Not cControl.StartsWith("key") Then
                    ' Los bindings temporales, los bindings auxiliares con el DB y los bindings de tablas relacionadas no tienen control
                    If cExpresion.StartsWith(cTableFromSQL & "_Aux") Then
                        .SqlDbType = nTipoDB
                    Else
                        ' When a table is given, both table and column must match. Otherwise
                        ' the whole expression must equal a column name.
                        If cTablaColumnStructure <> "" Then
                            oCampo = oCampos.SelectRow(Function(xx) (xx.Tabla = cTablaColumnStructure) AndAlso (xx.Campo = cCampoColumnStructure), Nothing, Nothing)
                        Else
                            oCampo = oCampos.SelectRow(Function(xx) xx.Campo = cExpresion, Nothing, Nothing)
                        End If
                        If oCampo IsNot Nothing Then
                            .SqlDbType = oCampo.Type
                        ElseIf (cTableNameJoin.InList("CFGPUESTOS_PUESTOSX", "PUESTOSX", "USUARIOSX", "ARTDELEGACIONES")) Or (cTableNameJoin.Contains("__")) Then
                            '' Colocamos los bindings de las columnas de estas tablas para que no de error y se pueda utilizar el SQLColumn
                            If (cTableNameJoin.Contains("__")) Then
                                oCampo = xVars.oColumnsStructureTablasRelacionadas.tvCampos.SelectRow(Function(xx) (xx.Tabla = cTablaColumnStructure) AndAlso (xx.Campo = cCampoColumnStructure), Nothing, Nothing)
                            Else
                                oCampo = xVars.oColumnsStructureTablasRelacionadas.tvCampos.SelectRow(Function(xx) xx.Campo = cExpresion, Nothing, Nothing)
                            End If
                            If oCampo IsNot Nothing Then .SqlDbType = oCampo.Type
                        End If

                        ' The binding is still registered with its default type; the message
                        ' only reports that the column was not found.
                        If oCampo Is Nothing Then
                            RutTexto.OK_Message("Ver que pasa en AddBinding. Expresión: " & cExpresion, "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                        End If
                    End If
                End If
            End With
            ' Control names must be unique. A repeated name makes Add throw, and the handler
            ' below shows the error after the row has already been added to tvBindings.
            dicBindings.Add(cControl, oBinding)
        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then
                Stop
            End If
        End Try

    End Sub

    Public Sub AddBinding(cControl As String, cKey As String)
        AddBinding(cControl, cKey, "", 0)
    End Sub

    ''' <summary> Añade un Binding para los controles que no tienen campos sino KEYs y creados artificialmente </summary>
    Public Sub AddControl2Bindings(cControl As String, ByRef oControl As FrameworkElement)
        Dim oBinding As BindingRow = tvBindings.AddNew
        With oBinding
            .Control = cControl
            .ControlObject = oControl
            .TipoBinding = eBindingFicha.Ignorar
        End With
        dicBindings.Add(cControl, oBinding)
    End Sub

    ''' <summary> Subrutina que recibe un listado de los campos que incorpora la ficha, pero que no tienen Binding para hacer el INSERT/UPDATE </summary>
    ''' <param name="aCampos">Array de <see cref="cTyped">cTyped/cCampo/cAliasSQL/cExpresion/cAliasCampo</see></param>
    Public Sub AddCamposSinBinding(ParamArray aCampos() As ITyped)
        For Each oCampo As ITyped In aCampos
            AddCampoSinBinding(oCampo)
        Next
    End Sub

    ''' <summary> Subrutina para añadir un campo que no tiene binding
    ''' Es lo mismo que hacer un AddBinding, pero sólo concatena en el SELECT de la carga inicial de la ficha. Ideal para campos que no se van a editar, pero luego se incluyan en la impresión
    ''' </summary>
    ''' <param name="oCampo">Campo a añadir en 'xDB()' y que no necesita insertarse en la tabla. <see cref="cTyped">cTyped/cCampo/cAliasSQL/cExpresion/cAliasCampo</see></param>
    Public Sub AddCampoSinBinding(oCampo As ITyped)
        If (TypeOf oCampo Is cAliasSQL) Then
            '' Prepara la expresión, porque ésta puede contener referencias a campos, de forma que si los controles cambian de valor, se hagan los cálculos correspondientes
            AddExprCols(oCampo.GetAlias, CType(CType(oCampo, cAliasSQL).Sentencia, cSQLBase).GetSQL)

            Dim oListaTablas As ListaTablasSQL = CType(oCampo, cAliasSQL).GetTablasSQL

            If oListaTablas.Count = 0 Then
                AddBinding(oCampo.GetAlias, "(EXPRESION)")
            ElseIf (oListaTablas(0).cAlias.ToUpper = cMainTable.ToUpper) And (oListaTablas.Count > 1) Then
                AddBinding(oCampo.GetAlias, oListaTablas(1).cAlias & ".(EXPRESION)")
            Else
                AddBinding(oCampo.GetAlias, oListaTablas(0).cAlias & ".(EXPRESION)")
            End If
        Else
            AddBinding(oCampo.GetAlias, oCampo.GetSQLNotIsNull(False))
        End If

        '' Busca los LEFT JOINs que haya que incluir en la query, si la tabla de la expresión es distinta de la principal  (clientes_ofertas_lineas --> clientes y ofertas (por el SELECT ID FROM ...))
        AddJoinsListaTablasSQL(CType(oCampo, cSQLBase).GetTablasSQL)
    End Sub

    ''' <summary>
    ''' This has two levels. For each table that has a parent, it first calls itself with
    ''' lBuscarTablasJoins False on the tables referenced by that table's join condition, and
    ''' collects their aliases in cJoinsForzados. It then adds its own join, which depends on
    ''' those aliases plus the parent. The inner call never recurses again. Example: the join
    ''' condition uses X and Y and the parent is P, so the dependency list is "X,Y,P".
    ''' </summary>
    Private Sub AddJoinsListaTablasSQL(oListaTablasJoinsSQL As IEnumerable(Of cDatosSQL), Optional lBuscarTablasJoins As Boolean = True, Optional ByRef cJoinsForzados As String = "")
        ''=== Cuando añado una expresión con TX_clientes_datos, necesito un LEFT JOIN de clientes, pero vía clientes_ofertas puede ser posible, comprobar en los DAVs la propiedad cJoinsForzados
        If (oListaTablasJoinsSQL Is Nothing) Then Exit Sub
        Dim cTablaJoinADejar As String

        For Each oDatoSQL As cDatosSQL In oListaTablasJoinsSQL
            If (oDatoSQL IsNot Nothing) AndAlso (oDatoSQL.oTablaPadre IsNot Nothing) Then
                If lBuscarTablasJoins Then
                    '' Obtiene las tablas LEFT JOIN, que pudieran hacer falta incluir, para las expresiones contenidas en el que está sin JOIN, y que hemos dicho se incorpore a la query de carga del registro
                    cJoinsForzados = ""
                    AddJoinsListaTablasSQL(CType(oDatoSQL.oSentenciaJoin, cSQLBase).GetTablasSQL, False, cJoinsForzados)
                End If

                If Not lBuscarTablasJoins Then
                    ' A parent that is the main FROM table adds no dependency, because it is
                    ' always present in the query.
                    cTablaJoinADejar = If(oDatoSQL.oTablaPadre.cAlias.ToUpper = cTableFromSQL.ToUpper, "", oDatoSQL.oTablaPadre.cAlias)
                Else
                    Dim cTablaPadre As String = If(oDatoSQL.oTablaPadre.cAlias.ToUpper = cTableFromSQL.ToUpper, "", oDatoSQL.oTablaPadre.cAlias)
                    cTablaJoinADejar = cJoinsForzados

                    If (cTablaPadre <> "") Then
                        cTablaJoinADejar = cTablaJoinADejar & If(cTablaJoinADejar <> "", ",", "") & cTablaPadre
                    End If
                End If

                ' lSelectNoLock is Shared, so setting it adds the NOLOCK hint to the joins of
                ' every screen built afterwards.
                AddJoin(oDatoSQL.cAlias, "LEFT JOIN " & oDatoSQL.cTabla & " " & oDatoSQL.cAlias & If(lSelectNoLock, " WITH (NOLOCK)", "") & " ON " & CType(oDatoSQL.oSentenciaJoin, cSQLBase).GetSQL, cTablaJoinADejar)
                ' The inner level builds ",X,Y"; the leading comma is removed after the loop.
                If Not lBuscarTablasJoins Then cJoinsForzados &= "," & oDatoSQL.cAlias
            End If
        Next
        ' Example: ",X,Y" becomes "X,Y". An empty list is left unchanged.
        If Not lBuscarTablasJoins AndAlso cJoinsForzados <> "" Then cJoinsForzados = cJoinsForzados.Substring(1)
    End Sub


    Public Function IsBinded(ByVal oControl As System.Windows.Controls.Control) As Boolean
        ' A Nothing control returns False, because the function's default value is returned.
        If (oControl Is Nothing) Then Exit Function
        Return (dicBindings.ContainsKey(oControl.Name))
    End Function
    Public Function IsNotBinded(ByVal oControl As System.Windows.Controls.Control) As Boolean
        Return Not IsBinded(oControl)
    End Function


    Public Sub AddUpdate(ByVal cField As String, ByVal cValue As String, Optional ByVal lExpresionSQL As Boolean = False)
        If lExpresionSQL Then
            ' SQL expressions are wrapped in parentheses and queued as they are. They are not
            ' compared with the original value and no incidence is logged for them.
            dicUpdates.Add(cField, "(" & cValue & ")")
        Else
            Me._AddUpdate(cField, cValue)
        End If
    End Sub

    Public Sub AddUpdate(ByVal oCampo As ITyped, ByVal cValue As String, Optional ByVal lExpresionSQL As Boolean = False)
        AddUpdate(oCampo.GetSQLNotIsNull(True), cValue, lExpresionSQL)
    End Sub

    Public Sub AddUpdate(ByVal cField As String, ByVal xValue As Object)
        Me._AddUpdate(cField, xValue)
    End Sub

    Public Sub AddUpdate(ByVal oCampo As ITyped, ByVal xValue As Object)
        Me._AddUpdate(oCampo.GetSQLNotIsNull(True), xValue)
    End Sub

    Private Sub _AddUpdate(ByVal cField As String, ByVal xValue As Object)
        Dim cValue As String = "", lAddUpdate As Boolean = True

        ' In edit mode only changed values are queued, so unchanged fields do not mark the
        ' record as modified by the user. If the comparison throws, lAddUpdate stays True and
        ' the value is queued anyway.
        If nEstadoFicha = cFichaDBBase.eEstadoFicha.EditRecord Then
            '' Si el registro ya existe, debo comprobar si el valor a actualizar ha cambiado o no. Si no, no debo añadirlo, porque saldría el registro en la Vista con modificado_usuario
            Try
                lAddUpdate = (RutObject.Comparar(RutDB.RowObj(drFichaBase, cField, Nothing), xValue) <> 0)
            Catch ex As Exception
                If VC_Error.Show(ex, Nothing) Then
                    Stop
                End If
            End Try
        End If

        If lAddUpdate Then
            If Not (oIncidencias Is Nothing) AndAlso xVars.lGuardarIncidencias Then
                ' Old and new values are logged only for existing records; a new record has no
                ' previous value.
                If nEstadoFicha = cFichaDBBase.eEstadoFicha.EditRecord Then
                    oIncidencias.AddCampo(cField, RutDB.RowObj(drFichaBase, cField, Nothing), xValue, "")
                End If

            End If
            cValue = RutObject.ToSQL(xValue)
        End If

        If lAddUpdate Then
            ' Queuing the same field twice throws on Add, because both dictionaries are keyed
            ' by field name.
            dicUpdates.Add(cField, cValue)
            dicUpdates_rvDatos.Add(cField, xValue)
        End If
    End Sub

    Public Sub AddSQLUpdate(ByVal cSQL As String)
        If cSQL.Trim = "" Then Exit Sub
        ' Keys run 1, 2, 3 in the order of addition, which keeps the statements in order.
        ' Blank statements are ignored.
        dicSQLUpdates.Add(dicSQLUpdates.Count + 1, cSQL)
    End Sub

    Public Sub AddVarsSQLUpdate(ByVal cVar As String, ByVal cTipoSQL As String, Optional ByVal lDeclararVariable As Boolean = True)
        ' This local hides the xVars field of the class.
        Dim xVars As sVarsSQLUpdate
        xVars.cTipoSQL = cTipoSQL
        xVars.lDeclarar = lDeclararVariable
        kvVarsSQLUpdate.Add(cVar, xVars)
    End Sub

    ''' <summary>Una variable, que puedas mandar, para que puedas recuperarla luego en el formulario, por ejemplo lModoConsulta</summary>
    Public Sub AddVarsFormulario(ByVal cVar As String, ByVal xValor As Object)
        dicVarsFormulario.Add(cVar, xValor)
    End Sub

    Public Function GetVarFormularioBool(ByVal cVar As String) As Boolean
        If dicVarsFormulario.ContainsKey(cVar) Then
            ' A missing variable reads as False. A stored value that CBool cannot convert
            ' throws.
            Return CBool(dicVarsFormulario(cVar))
        Else
            Return False
        End If
    End Function

    Public Function GetVarFormularioInt(ByVal cVar As String) As Integer
        If dicVarsFormulario.ContainsKey(cVar) Then
            Return CInt(dicVarsFormulario(cVar))
        Else
            Return 0
        End If
    End Function

    Public Function GetControl(ByVal cNombre As String) As FrameworkElement
        Try
            ' An unknown name returns Nothing instead of throwing.
            Return dicBindings.Item(cNombre).ControlObject
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Public Function GetValorOriginal(ByVal cGet As String) As Object
        Try
            Return dicBindings.Item(cGet).ValorOriginal
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Solo los Nuevos registros entrará por aquí</summary>
    Public ReadOnly Property IsNewRecord As Boolean
        Get
            Return nEstadoFicha = eEstadoFicha.NewRecord
        End Get
    End Property
    ''' <summary>Solo los Modificación registros entrará por aquí</summary>
    Public ReadOnly Property IsEditRecord As Boolean
        Get
            Return nEstadoFicha = eEstadoFicha.EditRecord
        End Get
    End Property
    ''' <summary>Solo los Consulta registros entrará por aquí</summary>
    Public ReadOnly Property IsViewRecord As Boolean
        Get
            Return nEstadoFicha = eEstadoFicha.ViewRecord
        End Get
    End Property
    ''' <summary>Solo los Borrar registros entrará por aquí</summary>
    Public Property IsDeleteRecord As Boolean
        Get
            Return _IsDeleteRecord
        End Get
        Private Set(value As Boolean)
            _IsDeleteRecord = value
        End Set
    End Property

    ''' <summary> Subrutina que recibe un Campo-Control, para comprobar campos repetidos </summary>
    ''' <param name="cMsgDatoRepetido">(Opcional) Mensaje a mostrar antes del campo repetido</param>
    ''' <param name="lPermitirVacios">(Opcional) Permitir 0 y ""</param>
    ''' <param name="oControl">Control que este CampoCtls</param>
    ''' <param name="oWhere">(Opcional) Expresion Where para filtar mas el WHERE </param>
    Public Sub AddComprobarCampoRepetido(ByVal oCampo As ICampo, ByVal oControl As IVCtxt, Optional ByVal oWhere As EvnevioDatos.cSentencia = Nothing, Optional ByVal cMsgDatoRepetido As String = "", Optional ByVal lPermitirVacios As Boolean = False)
        Dim cWhereSQL As String = If(oWhere Is Nothing, "", CType(oWhere, cSQLBase).GetSQL)
        Me.AddComprobarCampoRepetido(CType(oCampo, ITyped).GetCampo, oControl, cWhereSQL, cMsgDatoRepetido, lPermitirVacios, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary> Subrutina que recibe una cadena con un campo (Ejemplo: Cif) y que se utiliza en un 'SELECT COUNT' para hallar si ese campo ya existe en la tabla para ese registro
    ''' <para>Ejemplo: AddComprobarCampoRepetido("cif", txCif_Exp, "bloqueo_cif=0", "El CIF/NIF ya está en la base de datos")</para>
    ''' <para>Ejemplo: AddComprobarCampoRepetido("cif", txCif_Exp, "bloqueo_cif=0", -1, "El CIF/NIF ya está en la base de datos")</para>
    ''' </summary>
    ''' <param name="cCampo">Nombre columna campo a comprobar</param>
    ''' <param name="oControl">Control que este Campo</param>
    ''' <param name="cWhere">(Opcional) Expresion Where para filtar mas el WHERE</param>
    ''' <param name="cMsgDatoRepetido">(Opcional) Mensaje a mostrar antes del campo repetido</param>
    ''' <param name="lPermitirVacios">(Opcional) Si permite vacios en el control (0,<></>'')</param>
    Public Sub AddComprobarCampoRepetido(ByVal cCampo As String, ByVal oControl As IVCtxt, Optional ByVal cWhere As String = "", Optional ByVal cMsgDatoRepetido As String = "", Optional lPermitirVacios As Boolean = False)
        Me.AddComprobarCampoRepetido(cCampo, oControl, cWhere, cMsgDatoRepetido, lPermitirVacios, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary> Subrutina que recibe una cadena con un campo y ese nombre (alias) que se utiliza en un 'SELECT COUNT' para hallar si ese campo ya existe en la tabla para ese registro
    ''' <para>Ejemplo: AddComprobarCampoRepetido(txCif_Exp, "(LEFT(Cif,1)='X') OR (LEFT(Cif,1)='Y') OR (LEFT(Cif,1)='Z')", "", "bloqueo_cif=0", "El CIF/NIF ya está en la base de datos")</para>
    ''' </summary>
    ''' <param name="oControl">Control que este Campo</param>
    ''' <param name="cCustomExpresion">Expresion custom a comparar en el WHERE</param>
    ''' <param name="cCustomVacio">Expresion custom a tener en cuenta para permitir vacios en el control (0,<></>'')</param>
    ''' <param name="cWhere">(Opcional) Expresion Where para filtar mas el WHERE</param>
    ''' <param name="cMsgDatoRepetido">(Opcional) Mensaje a mostrar antes del campo repetido</param>
    Public Sub AddComprobarCampoRepetido(ByVal oControl As IVCtxt, ByVal cCustomExpresion As String, ByVal cCustomVacio As String, Optional oCustomComparer As Func(Of Object, IComparable) = Nothing, Optional ByVal cWhere As String = "", Optional ByVal cMsgDatoRepetido As String = "")
        Me.AddComprobarCampoRepetido(Nothing, oControl, cWhere, cMsgDatoRepetido, False, cCustomExpresion, cCustomVacio, oCustomComparer)
    End Sub

    Private Sub AddComprobarCampoRepetido(ByVal cCampo As String, ByVal oControl As IVCtxt, ByVal cWhere As String, ByVal cMsgDatoRepetido As String, ByVal lPermitirVacios As Boolean, ByVal cCustomExpresion As String, ByVal cCustomVacio As String, ByVal oCustomComparer As Func(Of Object, IComparable))
        Dim cSQL As String
        ' The control must already be bound; an unbound control throws here. When its binding
        ' has no expression, the binding registered under the column name is used instead.
        Dim oBinding As BindingRow = dicBindings(oControl.Name)

        If (cCustomExpresion Is Nothing) AndAlso (oBinding.Expresion = "") Then oBinding = dicBindings(cCampo)

        ' In edit mode, an unchanged value skips the check, because the record's own value is
        ' not a duplicate.
        If nEstadoFicha = cFichaDBBase.eEstadoFicha.EditRecord Then
            '' Sólo compruebo si los valores originales vienen informados cuando estoy en Modificación
            If cCustomExpresion IsNot Nothing Then
                ' A custom expression without a comparer is always checked.
                If oCustomComparer IsNot Nothing Then
                    Dim oValorEnTablaSql As IComparable = oCustomComparer.Invoke(oBinding.ValorOriginal)
                    If RutObject.Comparar(oValorEnTablaSql, CType(oControl, VCget).Valor) = 0 Then Exit Sub

                End If
            ElseIf oBinding.Expresion.ToUpper.Contains(".ID_") Then
                If RutObject.Comparar(oBinding.ValorOriginal, CType(oControl, VCget).Codigo) = 0 Then Exit Sub
            Else
                If CType(oControl, IEvnevioValorCtls).MaskInfo.TipoDato = MaskInfo.eTipoDato.cFloat Then
                    If RutObject.Comparar(oBinding.ValorOriginal, oControl.GetDec) = 0 Then Exit Sub
                ElseIf CType(oControl, IEvnevioValorCtls).MaskInfo.TipoDato = MaskInfo.eTipoDato.cDate Then
                    If RutObject.Comparar(oBinding.ValorOriginal, oControl.GetDate) = 0 Then Exit Sub
                Else
                    If RutObject.Comparar(oBinding.ValorOriginal, oControl.GetStr) = 0 Then Exit Sub
                End If
            End If
        End If

        If cCustomExpresion IsNot Nothing Then
            ' The custom value is appended to the SQL as a SQL literal.
            cSQL = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE " & cCustomExpresion & "=" & RutObject.ToSQL(CType(oControl, VCget).Valor)
            If cCustomVacio IsNot Nothing Then cSQL &= " AND (" & cCustomExpresion & ")<>" & cCustomVacio
        ElseIf oBinding.Expresion.ToUpper.Contains(".ID_") Then
            ' ISNULL(...,0) makes NULL equal to 0. With lPermitirVacios, 0 and NULL never
            ' count as repeated.
            cSQL = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE ISNULL(" & cCampo & ",0)=" & CType(oControl, VCget).Codigo
            If lPermitirVacios Then cSQL &= " AND ISNULL(" & cCampo & ",0)<>0"
        ElseIf CType(oControl, IEvnevioValorCtls).MaskInfo.TipoDato = MaskInfo.eTipoDato.cFloat Then
            cSQL = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE ISNULL(" & cCampo & ",0)=" & oControl.GetDec.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If lPermitirVacios Then cSQL &= " AND ISNULL(" & cCampo & ",0)<>0"
        ElseIf CType(oControl, IEvnevioValorCtls).MaskInfo.TipoDato = MaskInfo.eTipoDato.cDate Then
            ' NULL dates are compared as the empty date, so with lPermitirVacios both NULL and
            ' the empty date are excluded.
            Dim cEmptyDate As String = VC_Constants.EmptyDate.ToSQLString(False, False)
            cSQL = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE ISNULL(" & cCampo & "," & cEmptyDate & ")=" & oControl.GetDate.ToSQLString(False, False)
            If lPermitirVacios Then cSQL &= " AND ISNULL(" & cCampo & "," & cEmptyDate & ")<>" & cEmptyDate
        Else
            cSQL = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE ISNULL(" & cCampo & ",'')=" & oControl.GetStr.ToSQLString
            If lPermitirVacios Then cSQL &= " AND ISNULL(" & cCampo & ",'')<>''"
        End If

        ' In edit mode the current record is excluded, so it never counts itself.
        If nEstadoFicha = cFichaDBBase.eEstadoFicha.EditRecord Then cSQL &= " AND evnevioID<>" & ID.ToString
        If cWhere <> "" Then cSQL &= " AND " & cWhere

        ' The check is only queued here; the stored SQL runs later, when the screen is
        ' validated.
        With tvCheckRepetidos.AddNew
            .Campo = cCampo
            .Control = oControl
            .CadenaSQL = cSQL
            .MsgDatoRepetido = cMsgDatoRepetido
        End With
    End Sub

    ''' <summary> Subrutina que recibe una cadena con un campo (Ejemplo: Cif) para buscar si ya existe un Código en la tabla. Se usa para validar la ficha en el método "ComprobarTablasLinea" de la carpeta "HeredableDB"
    ''' <para>Ejemplo: AddComprobarCampoRepetido("cif", "Cadena de Cif", txCif_Exp, "bloqueo_cif=0", "El CIF/NIF ya está en la base de datos")</para>
    ''' </summary>
    ''' <param name="cCampo">Nombre del Campo</param>
    ''' <param name="cValue">Cadena de texto a buscar como Código</param>
    ''' <param name="oControl">Control que es el Campo</param>
    ''' <param name="cWhere">(Opcional) Expresion Where para filtar mas el WHERE</param>
    ''' <param name="cMsgDatoRepetido">(Opcional) Mensaje a mostrar antes del campo repetido</param>
    Public Sub AddComprobarCampoRepetido(ByVal cCampo As String, ByVal cValue As String, ByVal oControl As IVCtxt, Optional ByVal cWhere As String = "", Optional ByVal cMsgDatoRepetido As String = "")
        ' Empty codes are always excluded, so a blank value never counts as a repeat.
        Dim cSQL As String = "SELECT COUNT(*) AS Repeticiones FROM " & cTableFromSQL & " WHERE " & cCampo & "=" & Comillas(cValue, False, False) & " AND " & cCampo & "<>''"

        If nEstadoFicha = cFichaDBBase.eEstadoFicha.EditRecord Then cSQL &= " AND evnevioID<>" & ID.ToString
        If cWhere <> "" Then cSQL &= " AND " & cWhere

        With tvCheckRepetidos.AddNew
            .Campo = cCampo
            .Control = oControl
            .CadenaSQL = cSQL
            .MsgDatoRepetido = cMsgDatoRepetido
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks queued by AddComprobarCampoRepetido, then empties the queue (GuardarFichaComprobaciones
    ''' may be raised twice in one save). A check whose count is above 0 registers an error on its control in
    ''' oValidaciones: the check's message, then the repeated value.
    ''' </summary>
    Public Sub ExecuteComprobarCampoRepetido(ByVal oValidaciones As VWindowValidations)
        For Each rv As ComprobarCamposRepetidosRow In tvCheckRepetidos
            If DatabaseAccess.ReturnSQLInt(rv.CadenaSQL) > 0 Then
                Dim cMsg As String = If(rv.MsgDatoRepetido <> "", rv.MsgDatoRepetido, "El dato ya existe en otra ficha")
                oValidaciones.Begin.RegistrarError(rv.Control, cMsg & ": <B>" & CType(rv.Control, IVCtxt).GetStr & "</B>")
            End If
        Next
        tvCheckRepetidos.Clear()
    End Sub

End Class
