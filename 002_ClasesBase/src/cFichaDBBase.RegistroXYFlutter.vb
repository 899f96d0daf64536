' Turns the form's bound controls and its dataset into data reads, SQL save text and generated
' Flutter code, all through one shared set of state. The main table name, the dataset with its
' record row, the binding list and the record state are read by most methods here. The binding
' rows link each control, by name and object, to a field expression and a join alias.
' SaveRegistroX walks those rows and builds INSERT or UPDATE text. GenerarFicheroBindingsFlutter
' walks the same rows and writes Dart-style binding declarations. The name converters map field
' names for that output, and the nested row classes hold the values of typed lists.
Imports EvnevioDatos
Imports EvnevioCtls
Imports ControlesDEV
Imports DevExpress.Xpf.Grid
Imports EvnevioGlobalResources
Imports DevExpress.Utils.Controls
Imports DevExpress.Xpf.Layout
Imports System.Windows

Partial Public Class cFichaDBBase
    Implements IDisposable, EvnevioCtls.INotifyVWindowClosed



    ''' <summary>
    ''' Reads a date from the first row of a query table already loaded into dsFichas. If the table
    ''' is missing, an error is shown and dValorDefecto is returned. If it has no rows,
    ''' dValorDefecto is also returned. With no cCampo the first column is read directly, and a
    ''' DBNull there yields 1/1/1753 rather than dValorDefecto. With cCampo, RutDB.FieldDate reads
    ''' row 0 with 1/1/1753 as its fallback.
    ''' </summary>
    Public Function GetDateValorQuery(cTabla As String, Optional dValorDefecto As Date = #1/1/1753#, Optional cCampo As String = "") As Date
        If dsFichas.Tables(cTabla) Is Nothing Then
            ' The debugger break happens only when VC_Error.Show returns True.
            If VC_Error.Show("Error: no se llegó a realizar la consulta") Then System.Diagnostics.Debugger.Break()
            Return dValorDefecto
        End If

        With dsFichas.Tables(cTabla)
            If .Rows.Count = 0 Then
                Return dValorDefecto
            Else
                If cCampo = "" Then
                    If .Rows(0)(0) Is DBNull.Value Then
                        Return #1/1/1753#
                    Else
                        Return CDate(.Rows(0)(0))
                    End If
                Else
                    Return RutDB.FieldDate(dsFichas.Tables(cTabla), cCampo, 0, #1/1/1753#)
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' False when the dataset or the main table is absent, or when the table has zero rows. ID and
    ''' other callers rely on this before touching the record row.
    ''' </summary>
    Public ReadOnly Property IsValidRecord As Boolean
        Get
            If dsFichas Is Nothing Then Return False
            If dsFichas.Tables(cMainTable) Is Nothing Then Return False
            Return dsFichas.Tables(cMainTable).Rows.Count > 0
        End Get
    End Property
    Public ReadOnly Property ID As Integer
        Get
            ' Reads evnevioID from drFichaBase, while IsValidRecord only checks that the main table
            ' has rows. Returns 0 when there is no record.
            If IsValidRecord Then Return drFichaBase("evnevioID")
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' When xVars.cMsgSoloLectura is empty, only the fixed sentence is shown. Otherwise that text
    ''' comes first, followed by an HTML line break.
    ''' </summary>
    Public Sub MensajeSoloLectura()
        Dim cTexto As String
        cTexto = If(Empty.IsEmpty(xVars.cMsgSoloLectura), "", xVars.cMsgSoloLectura & "<BR>") &
                "No se le permitirá crear nuevas fichas, modificarlas ni eliminarlas."

        Dim cTitulo = "Está accediendo a esta ficha en modo de ""Sólo lectura"""

        RutTexto.OK_Message(cTexto, cTitulo, VC_Mensaje.eBotones.Cerrar, VC_Mensaje.eIconos.Exclamacion, 0)
    End Sub

    Public Function SaveRegistroX(cTabla As String, Optional dicUpdatesRegistroX As Dictionary(Of String, Object) = Nothing, Optional cAliasTabla As String = "") As String
        Dim cCampoLeft As String
        Dim cIDRemoto = ""
        Dim cSqlInsert As String = ""
        Dim cSqlUpdate As String = ""
        Dim lID_Delegacion = False
        Dim lIsNuevoRegistroX = False
        Dim lTablaPermiteNuevoRegistro1 = False
        Dim oValorFicha As Object
        Dim dicCampos = New Dictionary(Of String, Object)


        ' Upper-casing makes the SX suffix test and the ARTDELEGACIONES match independent of the
        ' caller's casing. Bindings are matched by comparing AliasJoin against this upper-cased
        ' alias.
        cTabla = cTabla.ToUpper
        If cAliasTabla = "" Then cAliasTabla = cTabla
        cAliasTabla = cAliasTabla.ToUpper

        ' cIDRemoto names the column that links this table to the main record. It gets the "ID_"
        ' prefix on the part of the table name that RutTexto.LeftChar returns for "SX".
        ' ARTDELEGACIONES is the only table marked as allowing a first row to be created during an
        ' edit.
        If cTabla.EndsWith("SX") Then
            cIDRemoto = "ID_" & RutTexto.LeftChar(cTabla, "SX", False)
        ElseIf cTabla = "ARTDELEGACIONES" Then
            cIDRemoto = "ID_Articulo"
            lID_Delegacion = True
            lTablaPermiteNuevoRegistro1 = True
        End If


        ' The INSERT-versus-UPDATE choice follows the form's state, not whether a row exists in
        ' this table. The one exception is the IF EXISTS branch below.
        lIsNuevoRegistroX = nEstadoFicha = eEstadoFicha.NewRecord

        For Each oBinding In tvBindings
            If cAliasTabla <> oBinding.AliasJoin Then Continue For
            ' Controls whose names start with "key" hold stored original values, not user input,
            ' so they are not saved. Bindings without a live control object are skipped as well.
            If oBinding.Control.StartsWith("key") Then Continue For
            If oBinding.ControlObject Is Nothing Then Continue For

            ' The column name is the part of the binding expression that RutTexto.RightChar
            ' returns after the dot.
            cCampoLeft = RutTexto.RightChar(oBinding.Expresion, ".", False)
            oValorFicha = ctlsHelper.ValorObject(oBinding.ControlObject)

            ' A new record inserts only non-empty values, so empty controls leave those columns to
            ' their database defaults.
            If lIsNuevoRegistroX AndAlso Not RutObject.EstaVacio(oValorFicha) Then
                dicCampos.Add(cCampoLeft, oValorFicha)
            ElseIf Not lIsNuevoRegistroX Then
                ' The previous value is read from drFichaBase under AliasCampo. Without one, it is
                ' read under "key" + table + field, for example "keyCLIENTESXNOMBRE" for table
                ' CLIENTESX and field NOMBRE.
                Dim cKeyControl = If(oBinding.AliasCampo <> "", oBinding.AliasCampo, ("key" & cTabla & cCampoLeft))

                ' When logging is on, every compared field is passed to the incidence log, whether
                ' or not it ends up in the UPDATE.
                If Not EvnevioAppBase.oIncidencias Is Nothing AndAlso xVars.lGuardarIncidencias Then
                    EvnevioAppBase.oIncidencias.AddCampo(cCampoLeft, RutDB.RowObj(drFichaBase, cKeyControl, Nothing),
                                     oValorFicha, cTabla)
                End If

                ' Only fields for which RutObject.Comparar returns True against the stored key
                ' value are written, so the UPDATE touches just those columns.
                If RutObject.Comparar(oValorFicha, RutDB.RowObj(drFichaBase, cKeyControl, Nothing)) Then
                    dicCampos.Add(cCampoLeft, oValorFicha)
                End If

            End If
        Next

        ' Extra values from the caller are merged in after the controls. Dictionary.Add throws if
        ' one of them names a column already collected from a control.
        If Not dicUpdatesRegistroX Is Nothing Then
            For Each KeyValor In dicUpdatesRegistroX
                dicCampos.Add(KeyValor.Key, KeyValor.Value)
            Next

        End If

        If lIsNuevoRegistroX Or lTablaPermiteNuevoRegistro1 Then
            Dim cCamposFuente As String = ""
            Dim cValuesFuente As String = ""

            ' The delegation id is added before both statements are built, so for ARTDELEGACIONES
            ' it appears in the INSERT column list and in the UPDATE SET list.
            If lID_Delegacion Then dicCampos.Add("ID_delegacion", GetID_Delegacion())

            ' The link column always comes first and takes the @ID_Evnevio parameter, for example
            ' INSERT INTO T (ID_X, A, B) VALUES (@ID_Evnevio, a, b). The caller must supply that
            ' parameter.
            cSqlInsert = "INSERT INTO " & cTabla & " (" & cIDRemoto

            For Each KeyPair In dicCampos
                cCamposFuente &= ", " & KeyPair.Key
                cValuesFuente &= ", " & RutObject.ToSQL(KeyPair.Value)
            Next

            cSqlInsert &= cCamposFuente & ") VALUES (@ID_Evnevio" & cValuesFuente & ")"
        End If

        ' For a new record only the INSERT text is returned, and the UPDATE is never built.
        If lIsNuevoRegistroX Then
            Return cSqlInsert
        End If

        ' Each flagged field becomes "COL = value, " with its value rendered by RutObject.ToSQL.
        ' If no field was flagged, cSqlUpdate stays empty.
        If dicCampos.Count > 0 Then
            cSqlUpdate = "UPDATE " & cTabla & " SET "
            For Each KeyPair In dicCampos
                cSqlUpdate &= KeyPair.Key & " = " & RutObject.ToSQL(KeyPair.Value) & ", "
            Next
            ' RutTexto.LeftChar drops the trailing separator before the WHERE is added. For
            ' example "UPDATE T SET A = a, B = b, " becomes "UPDATE T SET A = a, B = b WHERE ID_X
            ' = @ID_Evnevio".
            cSqlUpdate = RutTexto.LeftChar(cSqlUpdate, ", ", True) & " WHERE " & cIDRemoto & " = @ID_Evnevio"
        End If

        If lTablaPermiteNuevoRegistro1 Then
            If lID_Delegacion Then
                ' A T-SQL upsert: if a row for this record and this delegation exists it is
                ' updated, otherwise the INSERT built above runs. The delegation id is written
                ' into the text as a literal.
                SaveRegistroX = "IF EXISTS (SELECT evnevioID FROM " & cTabla & " WHERE " & cIDRemoto & "=@ID_Evnevio AND ID_Delegacion=" & CStr(GetID_Delegacion()) & ")" & vbNewLine &
                                cSqlUpdate & vbNewLine & " ELSE" & vbNewLine & cSqlInsert


            End If


        Else
            ' For ordinary tables on an existing record, the UPDATE text is returned, which is
            ' empty when nothing changed.
            SaveRegistroX = cSqlUpdate
        End If

    End Function
    ''' <summary>
    ''' True only when the main table has an Activo column and bit value 2 is set in the record's
    ''' Activo. For example, Activo = 3 gives True and Activo = 1 gives False.
    ''' </summary>
    Private Function RegistroTieneMarcaBorrado() As Boolean
        RegistroTieneMarcaBorrado = False

        If dsFichas.Tables(cMainTable).Columns.Contains("Activo") Then
            If RutDB.RowInt(drFichaBase, "Activo", 0) And 2 Then RegistroTieneMarcaBorrado = True

        End If
    End Function

    ''' <summary>
    ''' The controls are refreshed from the record first, so ShowFicha handlers see the loaded
    ''' values. An exception from a handler is reported and does not propagate; Stop runs only when
    ''' VC_Error.Show returns True.
    ''' </summary>
    Private Sub ActualizarValores()

        Call Field2Control()

        Try
            RaiseEvent ShowFicha()
            ' Requests a collection of generation 0 only, after the handlers have run.
            GC.Collect(0)

        Catch ex As Exception
            If VC_Error.Show(ex, Nothing) Then Stop
        End Try
    End Sub

    ''' <summary>
    ''' Developer tool that asks for the main table's alias and converts each supported binding into
    ''' Dart-style text, then saves it to a chosen file. Field expressions become alias-qualified
    ''' camel-case names. Control names become bc-prefixed variable names. The output holds "late
    ''' BindingControl" declarations first, then a blank line, then one add* assignment line per
    ''' binding.
    ''' </summary>
    Private Sub GenerarFicheroBindingsFlutter()
        ' The dialog suggests cMainTable.Left(1, False) as the alias. An empty answer is rejected
        ' before any output is built.
        Dim oCtxt = New VCtxt With {
            .Mascara = "C",
            .Valor = cMainTable.Left(1, False),
            .Width = 200
        }
        Dim cAliasPrincipal As String

        Using oMsg = New VC_Mensaje
            With oMsg
                .Botones = VC_Mensaje.eBotones.AceptarCancelar
                .Titulo = "Generar fichero Bindings Flutter"
                .Texto = "Elige el alias de la tabla principal"
                .ValorRadioButtons = 1
                .AddCampo("Alias", "Alias", oCtxt, Nothing)
                ' A Run result of 2 leaves without writing anything.
                If .Run() = 2 Then Exit Sub

                If oCtxt.GetStr = "" Then
                    RutTexto.OK_Message("El alias no puede estar vacío", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Informacion, 0)
                    Exit Sub
                End If

                cAliasPrincipal = oCtxt.GetStr
            End With
        End Using

        Dim sb = New System.Text.StringBuilder
        Dim LstNewBindings = New List(Of String)
        Dim LstBindings = New List(Of String)
        Dim LstRemoveBindings = New List(Of String)
        ' LstBindings collects declared names and skips duplicates, and LstNewBindings collects
        ' checkbox names. LstRemoveBindings holds the output statements in binding order.
        ' LstSpecificBindings holds rows already consumed by an Id lookup, so the loop does not
        ' emit them a second time.
        Dim LstSpecificBindings = New List(Of BindingRow)

        For Each oBinding In tvBindings
            If LstSpecificBindings.Contains(oBinding) Then Continue For
            If oBinding.ControlObject Is Nothing Then Continue For

            Select Case True
                ' GetType comparisons are exact, so subclasses of these types are skipped too.
                ' Bindings without a ControlObject have already been skipped above.
                Case oBinding.ControlObject.GetType IsNot GetType(FrameworkElement) AndAlso oBinding.ControlObject.GetType IsNot GetType(VCchk) AndAlso oBinding.ControlObject.GetType IsNot GetType(VCget) AndAlso oBinding.ControlObject.GetType IsNot GetType(VCtxt) AndAlso
                Not oBinding.ControlObject.GetType Is GetType(VCgroup)
                    Continue For
            End Select

            Dim oIVerialBaseCtl As IEvnevioCtls = Nothing

            ' Only the Verial control types get an IEvnevioCtls reference. A plain FrameworkElement
            ' leaves it Nothing and is handled below.
            If Not oBinding.ControlObject.GetType Is GetType(FrameworkElement) Then oIVerialBaseCtl = oBinding.ControlObject

            Dim cExpresion = ""

            If oBinding.Expresion = "" Then
                cExpresion = "null"
            Else
                ' Double underscores become dots, and a trailing "(EXPRESION)" placeholder takes
                ' the control-name part after "__". Each segment is then mapped: the main table
                ' becomes the chosen alias, and any other segment goes through
                ' ConvertNameToPostgreSQL in camel case. With main table CLIENTES and alias c,
                ' "CLIENTES__FechaAlta" gives "c.fechaAlta".
                Dim cExpresionFlutter = oBinding.Expresion.Replace("__", ".")
                If cExpresionFlutter.EndsWith(".(EXPRESION)") Then
                    cExpresionFlutter = (cExpresionFlutter.Replace("(EXPRESION)", RutTexto.RightChar(oBinding.Control, "__", False)))
                End If

                Dim cArr = cExpresionFlutter.Split(".")

                For Each cAlias In cArr
                    If cAlias.ToUpper = cMainTable.ToUpper Then
                        cAlias = cAliasPrincipal
                    Else
                        cAlias = ConvertNameToPostgreSQL(cAlias, True)
                    End If
                    cExpresion &= cAlias & "."
                Next

                ' Removes the dot left after the last segment.
                cExpresion = cExpresion.Left(cExpresion.Length - 1, False)
            End If

            ' A radio group without a field expression produces no output.
            If Not oIVerialBaseCtl Is Nothing AndAlso oIVerialBaseCtl.GetType Is GetType(VCgroup) AndAlso cExpresion = "null" Then Continue For

            Dim cNombreCampoObtenido As String = ""

            ' A binding with an SQLColumn takes its looked-up field from the next row in
            ' tvBindings. That name is prefixed with the chosen alias and converted segment by
            ' segment. It is passed as oCampoMainSQL in the Id output line.
            If oBinding.SQLColumn <> "" Then
                cNombreCampoObtenido = cAliasPrincipal & "."
                Dim cExpresionObtenida = RutTexto.RightChar(Me.tvBindings(tvBindings.IndexOf(oBinding) + 1).Expresion, "__", True)
                If cExpresionObtenida.EndsWith(".(EXPRESION)") Then
                    cExpresionObtenida = (cExpresionObtenida.Replace("(EXPRESION)", RutTexto.RightChar(Me.tvBindings(tvBindings.IndexOf(oBinding) + 1).Control, "__", False)))
                End If


                Dim cArr2 = cExpresionObtenida.Split(".")

                For Each cAlias In cArr2
                    cNombreCampoObtenido &= ConvertNameToPostgreSQL(cAlias, True) & "."
                Next
                cNombreCampoObtenido = cNombreCampoObtenido.Left(cNombreCampoObtenido.Length - 1, False)
            End If

            Dim oBindingRow = oBinding
            ' Plain FrameworkElement bindings get no variable, only a bare addBinding statement.
            If oIVerialBaseCtl Is Nothing Then
                LstRemoveBindings.Add($"addBinding({cExpresion});")
                Continue For
            End If

            If oBindingRow.ControlObject.GetType() Is GetType(VCchk) Then
                Dim oBindingGroupRow = oBindingRow
                ' The variable name is the control's Name without underscores and without its
                ' first three characters. For example "chkActivo" becomes "bcChkActivo". Checkbox
                ' names go to the second declaration block.
                Dim cNameBinding = "bcChk" & oIVerialBaseCtl.Name.Replace("_", "").Substring(3)
                LstNewBindings.Add(cNameBinding)
                Dim cTextCaption = ""
                If Not CType(oIVerialBaseCtl, VCchk).Content Is Nothing Then
                    cTextCaption = (CType(oIVerialBaseCtl, VCchk).Content).ToString
                End If
                ' A positive MascaraBits is passed as opEnum so the checkbox maps to that bit;
                ' otherwise no opEnum is written.
                If oBindingGroupRow.MascaraBits > 0 Then
                    LstRemoveBindings.Add(($"{cNameBinding} = addBindingChk({cExpresion}, label:  " + Chr(34) + cTextCaption + Chr(34) + $", opEnum: {oBindingGroupRow.MascaraBits});"))
                Else
                    LstRemoveBindings.Add(($"{cNameBinding} = addBindingChk({cExpresion}, label:  " + Chr(34) + cTextCaption + Chr(34) + ");"))
                End If
            Else
                Dim oBindingGroupRow = oBindingRow
                ' Non-checkbox names are built from the binding's Control string, not the object's
                ' Name. For example "txtNombre" gives "bcNombre". VCget and VCgroup then override
                ' the prefix.
                Dim cNameBinding = "bc" & oBindingGroupRow.Control.Replace("_", "").Substring(3)
                Dim nAncho As Integer
                If oBindingGroupRow.ControlObject.GetType Is GetType(VCget) Then
                    If CType(oBindingGroupRow.ControlObject, VCget).Zonas And EvnevioCtls.VCget.eZona.Id Then
                        cNameBinding = "bcId" & oIVerialBaseCtl.Name.Replace("_", "").Substring(3)
                    End If
                    ' This test runs after the Id-zone test, so a VCget that is both gets the
                    ' bcDrop name. Such a control is still emitted as addBindingId below, because
                    ' that branch checks the Id zone first.
                    If CType(oBindingGroupRow.ControlObject, VCget).EditMode = VCtxt.eEditMode.ComboList Then
                        cNameBinding = "bcDrop" & oIVerialBaseCtl.Name.Replace("_", "").Substring(3)
                    End If
                    ' The width passed as ancho is the control's on-screen ActualWidth. Radio
                    ' groups keep 0.
                    nAncho = CType(oIVerialBaseCtl, FrameworkElement).ActualWidth
                ElseIf oBindingGroupRow.ControlObject.GetType Is GetType(VCtxt) Then
                    nAncho = CType(oIVerialBaseCtl, FrameworkElement).ActualWidth
                ElseIf oBindingGroupRow.ControlObject.GetType Is GetType(VCgroup) Then
                    cNameBinding = "bcRb" & oIVerialBaseCtl.Name.Replace("_", "").Substring(3)
                End If

                If Not LstBindings.Contains(cNameBinding) Then LstBindings.Add(cNameBinding)

                Dim cTextoLabel = ""

                ' The label text comes from a control named "lbl" plus the binding name after its
                ' first three characters, for example "lblNombre". A VCtexto is tried before a
                ' VClbl, and if neither exists the label is empty.
                If Form.GetElementByName(Of VCtexto)("lbl" & oBindingGroupRow.Control.Substring(3)) IsNot Nothing Then
                    cTextoLabel = Form.GetElementByName(Of VCtexto)("lbl" & oBindingGroupRow.Control.Substring(3)).Text
                ElseIf Form.GetElementByName(Of VClbl)("lbl" & oBindingGroupRow.Control.Substring(3)) IsNot Nothing Then
                    cTextoLabel = Form.GetElementByName(Of VClbl)("lbl" & oBindingGroupRow.Control.Substring(3)).Content.ToString
                End If

                Dim cMascara As String = If(oBindingRow.Mascara = "", "", $", mask: {Chr(34)}{oBindingRow.Mascara}{Chr(34)}")

                ' Id lookups consume the following binding row. Marking it in LstSpecificBindings
                ' makes the loop skip it when it is reached.
                If oBindingGroupRow.ControlObject.GetType Is GetType(VCget) AndAlso (CType(oBindingGroupRow.ControlObject, VCget).Zonas And EvnevioCtls.VCget.eZona.Id) Then
                    LstRemoveBindings.Add($"{cNameBinding} = addBindingId({cExpresion}, oCampoMainSQL: {(If(cNombreCampoObtenido = "", "null", cNombreCampoObtenido))}, label: " + Chr(34) + cTextoLabel + Chr(34) + ");")
                    LstSpecificBindings.Add(Me.tvBindings(tvBindings.IndexOf(oBinding) + 1))
                Else
                    If oBindingGroupRow.ControlObject.GetType Is GetType(VCgroup) Then
                        LstRemoveBindings.Add($"{cNameBinding} = addBindingRadio({cExpresion});")
                    Else
                        If oBindingGroupRow.ControlObject.GetType Is GetType(VCget) AndAlso CType(oBindingGroupRow.ControlObject, VCget).EditMode = VCtxt.eEditMode.ComboList Then
                            LstRemoveBindings.Add($"{cNameBinding} = addBindingDropDown({cExpresion}, label: " + Chr(34) + cTextoLabel + Chr(34) + $", ancho: {nAncho});")
                        Else
                            LstRemoveBindings.Add($"{cNameBinding} = addBinding({cExpresion}, label: " + Chr(34) + cTextoLabel + Chr(34) + $", ancho: {nAncho}{cMascara});")
                        End If
                    End If
                End If
            End If
        Next


        Dim cIndent = ""

        ' Declarations are grouped into "late BindingControl" statements. A new statement starts
        ' at index 0, at the last index and whenever (i + 1) is a multiple of 5. With six names a0
        ' to a5 this gives "a0, a1, a2, a3", then "a4", then "a5", each ending with a semicolon.
        For i = 0 To LstBindings.Count - 1
            If i = 0 OrElse i = LstBindings.Count - 1 OrElse (i + 1) Mod 5 = 0 Then
                If cIndent <> "" Then
                    sb.AppendLine($"{(cIndent.Left(cIndent.Length - 2, False))};")
                End If
                cIndent = "late BindingControl "
            End If

            cIndent &= LstBindings(i) & ", "
        Next

        ' Flushes the group still open after the loop. Left removes its trailing ", ".
        sb.AppendLine($"{(cIndent.Left(cIndent.Length - 2, False))};")

        cIndent = ""

        For i = 0 To LstNewBindings.Count - 1
            If i = 0 OrElse i = LstNewBindings.Count - 1 OrElse (i + 1) Mod 5 = 0 Then
                If cIndent <> "" Then
                    sb.AppendLine($"{(cIndent.Left(cIndent.Length - 2, False))};")
                End If
                cIndent = "late BindingControl "
            End If

            cIndent &= LstNewBindings(i) & ", "
        Next

        sb.AppendLine($"{(cIndent.Left(cIndent.Length - 2, False))};")
        sb.AppendLine("")

        For Each cLineBindings In LstRemoveBindings
            sb.AppendLine(cLineBindings)
        Next

        Dim oSaveFileDlg = New Microsoft.Win32.SaveFileDialog With {
            .Title = "Indique donde guardar el fichero",
            .Filter = "Fichero de texto (*.txt)|*.txt",
            .FileName = $"{Form.Name}_Flutter.txt"
}
        Dim cFileSave As String
        ' ShowDialog returns False on cancel, which ends the method without writing.
        If oSaveFileDlg.ShowDialog().Value Then
            cFileSave = oSaveFileDlg.FileName
        Else
            Exit Sub
        End If

        ' WriteAllText creates the file or replaces an existing one entirely.
        System.IO.File.WriteAllText(cFileSave, sb.ToString)


    End Sub

    Private Function IsMainIdField(oCampoOrden As CamposOrdenRow) As Boolean
        ' Compares the column's SQL text with "<main table>.evnevioID", ignoring case only; any
        ' other spacing or quoting is not recognised. CType throws if Sentencia is not a cSQLBase.
        Return CType(oCampoOrden.Campo.Sentencia, cSQLBase).GetSQL().ToUpper() = (cMainTable & ".evnevioID").ToUpper()
    End Function

    Public Class CamposOrdenList
        Inherits DatosList(Of CamposOrdenRow)

    End Class
    ''' <summary>
    ''' Row type of CamposOrdenList, holding a column alias, the last value read for it and its
    ''' type. Each property getter throws until its setter has run once.
    ''' </summary>
    Public Class CamposOrdenRow
        Inherits cRowBase

        Public Enum eTipoCampo
            Numerico = 1
            Caracter = 2
            Fecha = 3
        End Enum

        ''' <summary>
        ''' Each backing field has a matching l_ flag that records whether the property was ever
        ''' assigned. The flag is separate because Nothing or 0 can be a legitimate value.
        ''' </summary>
        Protected _Campo As cAlias
        Protected _LastValor As Object
        Protected _TipoCampo As eTipoCampo
        Protected l_Campo As Boolean
        Protected l_LastValor As Boolean
        Protected l_TipoCampo As Boolean

        Public Property Campo As cAlias
            Get
                If l_Campo Then Return _Campo
                Throw NoInicializado("Campo")
            End Get
            Set(value As cAlias)
                ' The flag is set even when the value does not change. Setting Nothing over an
                ' existing value clears it and raises the change. Setting Nothing when the value
                ' is already Nothing raises nothing.
                l_Campo = True
                If _Campo IsNot Nothing Then
                    If Not _Campo.Equals(value) Then
                        _Campo = value
                        OnPropertyChanged("Campo")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Campo = value
                        OnPropertyChanged("Campo")
                    End If
                End If
            End Set
        End Property

        Public Property LastValor As Object
            Get
                If l_LastValor Then Return _LastValor
                Throw NoInicializado("LastValor")
            End Get
            Set(value As Object)
                l_LastValor = True
                If _LastValor IsNot Nothing Then
                    If Not _LastValor.Equals(value) Then
                        _LastValor = value
                        OnPropertyChanged("LastValor")
                    End If
                Else
                    If value IsNot Nothing Then
                        _LastValor = value
                        OnPropertyChanged("LastValor")
                    End If
                End If
            End Set
        End Property

        Public Property TipoCampo As eTipoCampo
            Get
                If l_TipoCampo Then Return _TipoCampo
                Throw NoInicializado("TipoCampo")
            End Get
            Set(value As eTipoCampo)
                l_TipoCampo = True
                ' The default of 0 matches no enum member. Assigning 0 marks the property as set
                ' without raising a change.
                If Not (_TipoCampo = value) Then
                    _TipoCampo = value
                    OnPropertyChanged("TipoCampo")
                End If
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Converts a PascalCase column name to lower snake case. evnevioID becomes id, and an
    ''' underscore goes before each capital that starts a run, so FechaAlta gives fecha_alta and
    ''' CodigoISO gives codigo_iso. A table prefix before the dot is kept unchanged.
    ''' </summary>
    Public Shared Function ConvertNameToPostgreSQL(cNombre As String, Optional lAplicarCamelCase As Boolean = False) As String
        Dim cTabla = ""
        If cNombre.Contains(".") Then
            cTabla = RutTexto.LeftChar(cNombre, ".", False)
        End If
        cNombre = RutTexto.RightChar(cNombre, ".", False)

        If cNombre.ToUpper = "EVNEVIOID" Then Return "id"
        Dim cSalida = ""
        ' A name starting with "ID_" keeps "id_" and is scanned from its fourth character. For
        ' example "ID_Cliente" gives "id_cliente", or "idCliente" in camel case.
        Dim nBase = If(cNombre.ToUpper.StartsWith("ID_"), 4, 1)
        Dim lIDKey = cNombre.ToUpper.StartsWith("ID_")
        Dim lMayusAnterior = False
        Dim lUnderscoreAnterior = False

        If lIDKey Then
            cSalida = "id_"
        End If

        For i = nBase To cNombre.Length
            Dim cLetra = cNombre.Substring(i - 1, 1)
            Dim lMayus = (RutTexto.Asc(cLetra)).Between(RutTexto.Asc("A"), RutTexto.Asc("Z"))
            ' An underscore is added only before a capital A to Z that follows a non-capital and
            ' is not the last character. A capital after an existing underscore gets none. So
            ' "Fecha_Alta" keeps a single underscore, and a final capital is just lower-cased.
            If lMayus AndAlso Not lUnderscoreAnterior AndAlso i < cNombre.Length Then
                If i > If(lIDKey, 4, 1) AndAlso Not lMayusAnterior Then
                    cSalida &= "_"
                End If
                lMayusAnterior = True
            Else
                lMayusAnterior = False
            End If
            lUnderscoreAnterior = cLetra = "_"

            cSalida &= cLetra.ToLower

        Next
        ' Camel case is applied to the converted name only, before the table prefix is put back.
        If lAplicarCamelCase Then cSalida = AplicarCamelCase(cSalida)

        If cTabla <> "" Then
            cSalida = cTabla & "." & cSalida
        End If

        Return cSalida
    End Function

    ''' <summary>
    ''' Removes every underscore and upper-cases the character after it. For example "fecha_alta"
    ''' gives "fechaAlta". Repeated underscores act as one, and a trailing underscore simply
    ''' disappears.
    ''' </summary>
    Public Shared Function AplicarCamelCase(cCad As String) As String
        Dim lNextIsMayus = False
        Dim cSalida = ""

        For i = 1 To cCad.Length
            Dim cLetra = cCad.Substring(i - 1, 1)
            If cLetra = "_" Then
                lNextIsMayus = True
            Else
                If lNextIsMayus Then
                    cLetra = cLetra.ToUpper
                End If
                cSalida &= cLetra
                lNextIsMayus = False
            End If
        Next

        Return cSalida
    End Function
    Public Class ComprobarCamposRepetidosList
        Inherits DatosList(Of ComprobarCamposRepetidosRow)

    End Class
    ''' <summary>
    ''' Row type of ComprobarCamposRepetidosList, pairing a field and SQL text with a message and a
    ''' control. It uses the same assigned-flag and change-notification rules as the other row
    ''' classes here.
    ''' </summary>
    Public Class ComprobarCamposRepetidosRow
        Inherits cRowBase

        Protected _Campo As String
        Protected _CadenaSQL As String
        Protected _MsgDatoRepetido As String
        Protected _Control As Object
        Protected l_Campo As Boolean
        Protected l_CadenaSQL As Boolean
        Protected l_MsgDatoRepetido As Boolean
        Protected l_Control As Boolean

        Public Property Campo As String
            Get
                If l_Campo Then Return _Campo
                Throw NoInicializado("Campo")
            End Get
            Set(value As String)
                l_Campo = True
                If _Campo IsNot Nothing Then
                    If Not _Campo.Equals(value) Then
                        _Campo = value
                        OnPropertyChanged("Campo")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Campo = value
                        OnPropertyChanged("Campo")
                    End If
                End If
            End Set
        End Property

        Public Property CadenaSQL As String
            Get
                If l_CadenaSQL Then Return _CadenaSQL
                Throw NoInicializado("CadenaSQL")
            End Get
            Set(value As String)
                l_CadenaSQL = True
                If _CadenaSQL IsNot Nothing Then
                    If Not _CadenaSQL.Equals(value) Then
                        _CadenaSQL = value
                        OnPropertyChanged("CadenaSQL")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CadenaSQL = value
                        OnPropertyChanged("CadenaSQL")
                    End If
                End If
            End Set
        End Property

        Public Property MsgDatoRepetido As String
            Get
                If l_MsgDatoRepetido Then Return _MsgDatoRepetido
                Throw NoInicializado("MsgDatoRepetido")
            End Get
            Set(value As String)
                l_MsgDatoRepetido = True
                If _MsgDatoRepetido IsNot Nothing Then
                    If Not _MsgDatoRepetido.Equals(value) Then
                        _MsgDatoRepetido = value
                        OnPropertyChanged("MsgDatoRepetido")
                    End If
                Else
                    If value IsNot Nothing Then
                        _MsgDatoRepetido = value
                        OnPropertyChanged("MsgDatoRepetido")
                    End If
                End If
            End Set
        End Property

        Public Property Control As Object
            Get
                If l_Control Then Return _Control
                Throw NoInicializado("Control")
            End Get
            Set(value As Object)
                l_Control = True
                If _Control IsNot Nothing Then
                    If Not _Control.Equals(value) Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of binding rows.
    ''' </summary>
    Public Class BindingList
        Inherits DatosList(Of BindingRow)

    End Class

    Partial Public Class BindingRow
        Inherits cRowBase

        ''' <summary>
        ''' Each value has a matching l_ flag; a getter throws through NoInicializado until its
        ''' setter has run once.
        ''' </summary>
        Protected _MascaraBits As Integer
        Protected _UsarDAV_Validacion As Boolean
        Protected _Control As String
        Protected _Expresion As String
        Protected _Mascara As String
        Protected _SQLColumn As String
        Protected _AliasJoin As String
        Protected _AliasCampo As String
        Protected _ValorOriginal As Object
        ''' <summary>
        ''' Holds the live control object. The code treats a row whose object is Nothing as having
        ''' no control and skips it when saving and when generating Flutter output.
        ''' </summary>
        Protected _ControlObject As FrameworkElement
        Protected _SqlDbType As SqlDbType
        Protected _TipoBinding As eBindingFicha
        Protected _DAV As ValidationHandler
        Protected _DelegateFunc As [Delegate]
        Protected l_MascaraBits As Boolean
        Protected l_UsarDAV_Validacion As Boolean
        Protected l_Control As Boolean
        Protected l_Expresion As Boolean
        Protected l_Mascara As Boolean
        Protected l_SQLColumn As Boolean
        Protected l_AliasJoin As Boolean
        Protected l_AliasCampo As Boolean
        Protected l_ValorOriginal As Boolean
        Protected l_ControlObject As Boolean
        Protected l_SqlDbType As Boolean
        Protected l_TipoBinding As Boolean
        Protected l_DAV As Boolean
        Protected l_DelegateFunc As Boolean

        ''' <summary>
        ''' Read as a bit value: when positive, the Flutter generator emits it as opEnum for
        ''' checkboxes.
        ''' </summary>
        Public Property MascaraBits As Integer
            Get
                If l_MascaraBits Then Return _MascaraBits
                Throw NoInicializado("MascaraBits")
            End Get
            Set(value As Integer)
                l_MascaraBits = True
                If Not (_MascaraBits = value) Then
                    _MascaraBits = value
                    OnPropertyChanged("MascaraBits")
                End If
            End Set
        End Property

        Public Property UsarDAV_Validacion As Boolean
            Get
                If l_UsarDAV_Validacion Then Return _UsarDAV_Validacion
                Throw NoInicializado("UsarDAV_Validacion")
            End Get
            Set(value As Boolean)
                l_UsarDAV_Validacion = True
                If Not (_UsarDAV_Validacion = value) Then
                    _UsarDAV_Validacion = value
                    OnPropertyChanged("UsarDAV_Validacion")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Control name text. Its first three characters are treated as a type prefix that is
        ''' dropped when building label and variable names, and names starting with "key" are left
        ''' out of saves.
        ''' </summary>
        Public Property Control As String
            Get
                If l_Control Then Return _Control
                Throw NoInicializado("Control")
            End Get
            Set(value As String)
                l_Control = True
                If _Control IsNot Nothing Then
                    If Not _Control.Equals(value) Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Control = value
                        OnPropertyChanged("Control")
                    End If
                End If
            End Set
        End Property

    End Class

End Class
