' Turns the values in a record form's bound controls into one SQL batch that inserts or updates
' the row of the main table, and then runs it. Control2Field walks tvBindings and reads each
' control by its exact type. It checks whether the value changed against the binding's
' ValorOriginal, which GetValorExpresion sets. A changed value either becomes a SET clause or, in
' deferred mode, is written into xVars.rvDatosUpdate. Bit-flag columns are gathered through
' AddFieldBits and AddFieldBitsTxt and written once per column after the loop, and queued updates
' and extra SQL variables are consumed and cleared on every call. QuitarHandles detaches the
' validation handlers tied to the same bindings.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Media

Imports EvnevioCtls
Imports EvnevioDatos


Partial Public Class cFichaDBBase
    Implements INotifyVWindowClosed, IDisposable

    ''' <summary>
    ''' Besides the record data, Control2Field reads its switches here: lNoRecuperarEvnevioID,
    ''' lGuardarIncidencias, lActualizarFechas and nProcesoIncidencias. A non-Nothing rvDatosUpdate
    ''' turns writing from SQL text into setting values on that object.
    ''' </summary>
    Public xVars As sVarsFichaDB		' Almacena nReg, nID y Datos al conjunto de funciones IniFicha, Accept_DataFicha y Close_Ficha del padre







    ''' <summary>
    ''' Resolves which result column holds a binding's value, reads it into xValor and stores the
    ''' binding's ValorOriginal. A main-table column is named by the part of the expression after
    ''' the dot. Any other column is named by AliasCampo or, without one, by "key" plus the
    ''' expression with dots removed: with cMainTable "Articulos", the expression "Clientes.Nombre"
    ''' reads "keyClientesNombre". When SQLColumn is set, that column feeds xValor and the resolved
    ''' name feeds xValorSQLColumn.
    ''' </summary>
    Private Sub GetValorExpresion(rvBinding As BindingRow, drQuery As DataRow, ByRef xValor As Object, ByRef xValorSQLColumn As Object, lSinBindingDeControl As Boolean)
        ' A missing row or an empty expression leaves both ByRef values and ValorOriginal
        ' untouched.
        If drQuery Is Nothing Then Return

        Dim cCampoSQL As String, cExpresion As String = rvBinding.Expresion
        If cExpresion = "" Then Return
        If rvBinding.SQLColumn <> "" Then
            cCampoSQL = rvBinding.SQLColumn
            If LeftChar(cExpresion, ".", False).ToUpper = cMainTable.ToUpper Then
                xValorSQLColumn = RowObj(drQuery, RightChar(cExpresion, ".", False), Nothing)
            Else
                If rvBinding.AliasCampo <> "" Then
                    xValorSQLColumn = RowObj(drQuery, rvBinding.AliasCampo, Nothing)
                Else
                    xValorSQLColumn = RowObj(drQuery, "key" + cExpresion.Replace(".", ""), Nothing)
                End If
            End If
        Else
            If LeftChar(cExpresion, ".", False).ToUpper = cMainTable.ToUpper Then
                cCampoSQL = RightChar(cExpresion, ".", False)
            Else
                If rvBinding.AliasCampo <> "" Then
                    cCampoSQL = rvBinding.AliasCampo
                Else
                    cCampoSQL = "key" + cExpresion.Replace(".", "")
                End If
            End If
        End If
        ' Without a control binding, columns whose name starts with "key" and the "(EXPRESION)"
        ' placeholder are not read, and ValorOriginal keeps its previous value.
        If lSinBindingDeControl AndAlso (cCampoSQL.StartsWith("key") Or cCampoSQL = "(EXPRESION)") Then Return
        xValor = RowObj(drQuery, cCampoSQL, Nothing)
        ' A non-Nothing xValorSQLColumn wins as the original, so Control2Field's change test
        ' compares against that column rather than the displayed one.
        If xValorSQLColumn Is Nothing Then
            rvBinding.ValorOriginal = xValor
        Else

            rvBinding.ValorOriginal = xValorSQLColumn
        End If
    End Sub
    '
    '   Recupera los datos de los controles de una ficha de modo que se puedan salvar en la BB.DD.
    '

    Public Function Control2Field(
        nID As Integer,
        Optional lNoDesbloquear As Boolean = False,
        Optional cTransName As String = "",
        Optional ByRef lError As Boolean = Nothing
    ) As DataRow
        ' cUpdate gathers "column = value, " pieces; the trailing separator is cut off before the
        ' UPDATE is assembled.
        Dim cUpdate As String = "", cUpdateAux As String
        Dim cExpresion As String, cRef As String, cCampo As String
        Dim rvCtl As FrameworkElement
        Dim No As SqlDbType
        ' Per bit-flag column: element 0 is the sum of all bound masks, element 1 the masks to
        ' set.
        Dim slFieldsBits As New SortedList(Of String, Integer())
        ' Per text-flag column: element 0 is the original text, element 1 the new pieces joined by
        ' ChrW(29).
        Dim slFieldsBitsTxt As New SortedList(Of String, String())

        Dim rvDataRow As DataRow
        Dim xCtlValor As Object = Nothing
        Dim cTagBeginTrans, cTagCommitTrans, cUpdateVarSQL As String
        Dim lTrans As Boolean

        cUpdateVarSQL = ""
        cTagCommitTrans = ""
        ' A named transaction is opened only when cTransName is given; this method rolls it back
        ' on failure but never commits it.
        lTrans = cTransName <> ""

        ' Each extra SQL variable is declared in the batch only when lDeclarar is set, but every
        ' one is returned by the closing SELECT after @ID_Evnevio, in this same order, which the
        ' column renaming later depends on.
        For Each kv As KeyValuePair(Of String, sVarsSQLUpdate) In kvVarsSQLUpdate
            If kv.Value.lDeclarar Then
                cUpdateVarSQL += ", @" + kv.Key + " " + kv.Value.cTipoSQL
            End If
            cTagCommitTrans += ", @" + kv.Key
        Next


        Select Case nEstadoFicha
            Case eEstadoFicha.NewRecord
                ' If the table is empty, TRUNCATE resets the identity. Otherwise the identity is
                ' reseeded to the highest EvnevioID when they differ, so the next insert follows
                ' the largest existing ID.
                cTagBeginTrans = "DECLARE @MaxID int, @Cnt int, @IdentCurrent int " +
                    "SELECT @MaxID = Max(EvnevioID), @Cnt = Count(*) FROM " + cTableFromSQL + vbCrLf +
                    " SELECT @IdentCurrent = IDENT_CURRENT (" + cTableFromSQL.Comillas(False, False) + ")"
                ' With lNoRecuperarEvnevioID set, the identity is left as the server has it, with
                ' no TRUNCATE and no reseed.
                If Not xVars.lNoRecuperarEvnevioID Then
                    cTagBeginTrans += " If @Cnt = 0" + vbCrLf +
            " TRUNCATE TABLE " + cTableFromSQL + vbCrLf +
            " Else " + vbCrLf +
            " If @MaxID<>@IdentCurrent" + vbCrLf +
            " DBCC CHECKIDENT ([" + cTableFromSQL + "], RESEED, @MaxID)" + vbCrLf
                End If
                ' The row is created first with default values, and its new ID is kept in
                ' @ID_Evnevio. The UPDATE and history statements that follow use that variable.
                cTagBeginTrans += "Set NOCOUNT On Declare @ID_Evnevio int" + cUpdateVarSQL + " INSERT INTO " + cTableFromSQL + " Default VALUES Set @ID_Evnevio = SCOPE_IDENTITY()  Set NOCOUNT OFF ; "

            Case Else
                ' An edit puts the known nID into @ID_Evnevio, so the statements that follow read
                ' the same for both states.
                cTagBeginTrans = " Declare @ID_Evnevio int" + cUpdateVarSQL + " Set @ID_Evnevio = " + CStr(nID) + " ; "
        End Select

        For Each rvBinding As BindingRow In tvBindings
            ' Only bindings with TipoBinding of 1 or more, a non-empty expression and a table part
            ' equal to cMainTable (ignoring case) are written; bindings to other tables are
            ' skipped.
            If rvBinding.TipoBinding < 1 Then Continue For
            cExpresion = rvBinding.Expresion
            rvCtl = rvBinding.ControlObject
            If cExpresion = "" Then Continue For

            cRef = LeftChar(cExpresion, ".", False)
            cCampo = RightChar(cExpresion, ".", False)

            If cRef.ToUpper <> cMainTable.ToUpper Then
                Continue For
            End If
            No = rvBinding.SqlDbType


            With rvCtl
                ' Matching is on the exact runtime type, so a control derived from one of these
                ' classes matches no case.
                Select Case .GetType
                    Case GetType(VCchk)
                        ' A null IsChecked counts as unchecked and saves 0.
                        xCtlValor = If(CType(rvCtl, VCchk).IsChecked.GetValueOrDefault, 1, 0)

                    Case GetType(VCtxt)
                        xCtlValor = CType(rvCtl, VCtxt).Valor

                    Case GetType(VCpassword)
                        xCtlValor = CType(rvCtl, VCpassword).GetStr.TrimEnd

                    Case GetType(VCget)
                        With CType(rvCtl, VCget)
                            ' With a DelegateFunc, the code rather than the shown text is saved.
                            If rvBinding.DelegateFunc IsNot Nothing Then
                                xCtlValor = .Codigo
#If Not CLIENTE_ACTUALIZACION Then

                            Else
                                ' In list modes, when no list data is loaded, the IDs kept in the
                                ' LISTA_IDs tag are preferred to the text. When list data exists,
                                ' the code is saved unless the NOUSARCODIGOLISTA tag is present.
                                If .EditMode.InList(VCtxt.eEditMode.ListaSimple, VCtxt.eEditMode.Lista) Then  ' He incorporado la lista
                                    If .DatosLista Is Nothing Then
                                        If .Tags.ContainsKey("LISTA_IDs") Then
                                            xCtlValor = .Tags.Item("LISTA_IDs")
                                        Else
                                            xCtlValor = .Valor
                                        End If
                                    Else
                                        If .Tags.ContainsKey("NOUSARCODIGOLISTA") Then
                                            xCtlValor = .Valor
                                        Else
                                            xCtlValor = .Codigo
                                        End If
                                    End If
                                Else
                                    ' The test for ID_ ignores case.
                                    If cExpresion.ToUpper.Contains("ID_") Then  ' (13/02/2013) Hay una lista asociada a la columna y se actualiza la columna ID
                                        xCtlValor = .Codigo
                                    Else
                                        xCtlValor = .Valor
                                    End If

                                End If
#End If
                            End If
                        End With

                    Case GetType(VCgroup)
                        With CType(rvCtl, VCgroup)
                            ' Checkbox groups give Valor; other groups give AltValue.
                            If .IsCheckBoxGroup Then
                                xCtlValor = .Valor
                            Else
                                xCtlValor = .AltValue
                            End If
                        End With
#If Not CLIENTE_ACTUALIZACION Then

                    Case GetType(ControlesDEV.DVRichEdit)
                        With CType(rvCtl, ControlesDEV.DVRichEdit)
                            ' An HTML mask saves HtmlText; otherwise an editor with empty Text
                            ' saves an empty string instead of its RtfText.
                            If rvBinding.Mascara.ToUpper = "HTML" Then
                                xCtlValor = .HtmlText

                            Else
                                If .Text = "" Then
                                    xCtlValor = ""
                                Else
                                    xCtlValor = CType(rvCtl, ControlesDEV.DVRichEdit).RtfText
                                End If
                            End If
                        End With
#End If

                    Case GetType(Controls.RichTextBox)
                        xCtlValor = GetRtf(CType(rvCtl, Controls.RichTextBox))
#If Not CLIENTE_ACTUALIZACION Then

                    Case GetType(ControlesDEV.DVRichEditBars)
                        If rvBinding.Mascara.ToUpper = "HTML" Then
                            xCtlValor = CType(rvCtl, ControlesDEV.DVRichEditBars).HtmlText
                        Else
                            xCtlValor = CType(rvCtl, ControlesDEV.DVRichEditBars).RtfText
                        End If
#End If

                    Case GetType(VCColorPicker)
                        xCtlValor = CType(rvCtl, VCColorPicker).Color
                End Select
            End With

            ' In edit mode, non-bit fields go to AddCampo before the change test, so it receives
            ' unchanged fields as well; bit fields are logged further down, only when changed.
            If oIncidencias IsNot Nothing Then
                If xVars.lGuardarIncidencias Then
                    If rvBinding.MascaraBits = 0 And nEstadoFicha = eEstadoFicha.EditRecord Then
                        oIncidencias.AddCampo(cCampo, rvBinding.ValorOriginal, xCtlValor, "")
                    End If
                End If
            End If


            ' A new record treats every field as changed. For an edit, text-flag pieces always
            ' count as changed, because the whole text is compared after the loop. A numeric bit
            ' changes when the control's 0 or 1 differs from whether the masked bit is set in the
            ' original: original 6 with mask 2 gives 6 And 2 = 2, hence 1, so a checked box is
            ' unchanged. Other fields use RutObject.Comparar.
            Dim lChanged As Boolean = False
            If nEstadoFicha = eEstadoFicha.NewRecord Then
                lChanged = True
            Else
                If rvBinding.MascaraBits > 0 Then
                    If No.InList(SqlDbType.VarChar, SqlDbType.NVarChar) Then
                        lChanged = True
                    Else
                        If CInt(xCtlValor) <> If((CInt(rvBinding.ValorOriginal) And rvBinding.MascaraBits) > 0, 1, 0) Then lChanged = True
                    End If
                Else
                    lChanged = RutObject.Comparar(rvBinding.ValorOriginal, xCtlValor) <> 0
                End If
            End If
            If lChanged Then
                Select Case No
                    Case SqlDbType.VarChar, SqlDbType.NVarChar
                        ' For a new record, empty values are skipped so the column keeps its
                        ' default, except pieces of a text-flag column, which keep their positions.
                        ' For an edit they are always written, so a field can be cleared.
                        ' Dates, times and numbers follow the same rule, with 0 counting as empty
                        ' for numbers.
                        If nEstadoFicha = eEstadoFicha.EditRecord Or xCtlValor.ToString <> "" Or rvBinding.MascaraBits > 0 Then
                            If rvBinding.MascaraBits > 0 Then
                                AddFieldBitsTxt(slFieldsBitsTxt, cCampo, xCtlValor, CStr(rvBinding.ValorOriginal))
                            Else
                                ' Deferred mode: the value is stored in rvDatosUpdate and no SQL
                                ' text is built for it.
                                If xVars.rvDatosUpdate Is Nothing Then
                                    cUpdate += cCampo + " = " + CStr(xCtlValor).ToSQLString + ", "
                                Else 'Modo "tiempo diferido" 
                                    xVars.rvDatosUpdate.SetItem(cCampo, xCtlValor)
                                End If
                            End If
                        End If

                    Case SqlDbType.DateTime, SqlDbType.Date
                        ' An empty date, as IsEmpty judges it, is skipped only for new records;
                        ' the same holds for an empty Hora below.
                        If nEstadoFicha = eEstadoFicha.EditRecord Or Not IsEmpty(CDate(xCtlValor)) Then

                            If xVars.rvDatosUpdate Is Nothing Then
                                cUpdate += cCampo + " = " + CDate(xCtlValor).ToSQLString(True, False) + ", "
                            Else
                                xVars.rvDatosUpdate.SetItem(cCampo, xCtlValor)
                            End If
                        End If

                    Case SqlDbType.Time
                        If nEstadoFicha = eEstadoFicha.EditRecord Or Not CType(xCtlValor, Hora).IsEmpty Then

                            If xVars.rvDatosUpdate Is Nothing Then
                                cUpdate += cCampo + " = " + CType(xCtlValor, Hora).ToSQLString(True) + ", "
                            Else
                                xVars.rvDatosUpdate.SetItem(cCampo, xCtlValor)
                            End If
                        End If

                    Case Else
                        ' Bit pieces are only collected here; the column's expression is built
                        ' once after the loop.
                        If rvBinding.MascaraBits > 0 Then
                            AddFieldBits(slFieldsBits, cCampo, xCtlValor, rvBinding.MascaraBits)
                            If oIncidencias IsNot Nothing Then
                                If xVars.lGuardarIncidencias Then
                                    If nEstadoFicha = eEstadoFicha.EditRecord Then oIncidencias.AddBitCampo(cCampo, CInt(xCtlValor), rvBinding.MascaraBits, "")
                                End If
                            End If
                        Else
                            If nEstadoFicha = eEstadoFicha.EditRecord Or Convertir.ToDecimal(xCtlValor) <> 0 Then
                                If xVars.rvDatosUpdate Is Nothing Then
                                    cUpdate += cCampo + " = " + CDec(xCtlValor).ToSQLString + ", "
                                Else
                                    ' In deferred mode the value is converted to the type the row
                                    ' already holds, Decimal or Integer, so the stored type stays
                                    ' the same.
                                    If TypeOf xVars.rvDatosUpdate.GetItem(cCampo) Is Decimal AndAlso TypeOf xCtlValor Is Integer Then
                                        xVars.rvDatosUpdate.SetItem(cCampo, CDec(xCtlValor))
                                    ElseIf TypeOf xVars.rvDatosUpdate.GetItem(cCampo) Is Integer AndAlso TypeOf xCtlValor Is Decimal Then
                                        xVars.rvDatosUpdate.SetItem(cCampo, CInt(xCtlValor))
                                    Else
                                        xVars.rvDatosUpdate.SetItem(cCampo, xCtlValor)
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
        Next

        ' For an edited record that RegistroTieneMarcaBorrado reports as marked, bit 2 of Activo
        ' is cleared along with the other bit changes.
        If nEstadoFicha = eEstadoFicha.EditRecord AndAlso RegistroTieneMarcaBorrado() Then
            AddFieldBits(slFieldsBits, "Activo", 0, 2)
        End If
        If slFieldsBits.Count > 0 Then
            For Each kv As KeyValuePair(Of String, Integer()) In slFieldsBits
                If xVars.rvDatosUpdate Is Nothing Then
                    ' Clears every bound bit, sets the chosen ones and stores NULL when nothing is
                    ' left, with a NULL column read as 0. With mask 5 and set bits 1, a current 6
                    ' becomes (6 & ~5) | 1 = 3 and a current 4 becomes 1. With mask 5 and no set
                    ' bits, a current 5 becomes 0 and is written as NULL.
                    cUpdateAux = "((IsNull(" + kv.Key + ", 0) & (~" + CStr(kv.Value(0)) + ")) | " + CStr(kv.Value(1)) + ")"
                    cUpdate += kv.Key + " = (Case " + cUpdateAux + " When 0 Then NULL Else " + cUpdateAux + " End), "
                Else
                    ' Deferred mode applies the same mask to the row's current value, but keeps 0
                    ' instead of NULL.
                    xVars.rvDatosUpdate.SetItem(kv.Key, (CInt(xVars.rvDatosUpdate.GetItem(kv.Key)) And Not kv.Value(0)) Or kv.Value(1))
                End If
            Next
        End If
        If slFieldsBitsTxt.Count > 0 Then
            For Each kv As KeyValuePair(Of String, String()) In slFieldsBitsTxt
                ' Separators are stripped only for the comparison, so text with the same content
                ' is not rewritten; the stored value keeps them.
                Dim cOriginalValue As String = kv.Value(0).Replace(ChrW(29), "")
                Dim cNewValue As String = kv.Value(1).Replace(ChrW(29), "")
                If cOriginalValue <> cNewValue Then
                    If xVars.rvDatosUpdate Is Nothing Then
                        ' Text that is empty once separators are removed is written as NULL, or as
                        ' an empty string in deferred mode.
                        If cNewValue.Length = 0 Then
                            cUpdate += kv.Key + " = NULL, "
                        Else
                            cUpdate += kv.Key + " = " + kv.Value(1).Comillas(False, False) + ", "
                        End If
                    Else
                        xVars.rvDatosUpdate.SetItem(kv.Key, If(cNewValue.Length = 0, "", kv.Value(1)))
                    End If
                End If
            Next
        End If


        ' Stamps FechaAlta on insert or FechaModificacion on edit through AddUpdate.
        If xVars.lActualizarFechas Then
            If nEstadoFicha = eEstadoFicha.NewRecord Then
                AddUpdate("FechaAlta", Date.Now)
            Else
                AddUpdate("FechaModificacion", Date.Now)
            End If
        End If
        ' Queued column updates are applied on every save; in deferred mode the value comes from
        ' dicUpdates_rvDatos under the same key. Both dictionaries are cleared here, before the
        ' database is reached, so they are gone even if the save then fails.
        For Each kv As KeyValuePair(Of String, String) In dicUpdates
            If xVars.rvDatosUpdate Is Nothing Then
                cUpdate += kv.Key + " = " + kv.Value + ", "
            Else
                xVars.rvDatosUpdate.SetItem(kv.Key, dicUpdates_rvDatos(kv.Key))
            End If
        Next
        dicUpdates.Clear()
        dicUpdates_rvDatos.Clear()

        If cUpdate <> "" Then
            ' A new record's row is addressed through the @ID_Evnevio set by the INSERT; an edit
            ' uses nID directly.
            cUpdate = "UPDATE " + cTableFromSQL + " Set " + cUpdate.Substring(0, cUpdate.Length - 2)
            If nEstadoFicha = eEstadoFicha.EditRecord Then
                cUpdate += " WHERE evnevioID = " + CStr(nID) + " ; "
            Else
                cUpdate += " WHERE evnevioID = @ID_Evnevio ; "
            End If
        End If
        ' Free statements queued in dicSQLUpdates run after the UPDATE, each followed by " ; ",
        ' and the queue is emptied whether or not the save succeeds.
        For Each kv As KeyValuePair(Of Integer, String) In dicSQLUpdates
            cUpdate += kv.Value + " ; "
        Next
        dicSQLUpdates.Clear()


        If lTrans Then PublicGlobalInstances.DatabaseAccess.BeginTrans(cTransName, 30, False)
        Try
            Dim rs As DataSet
            Dim c2 As New cDataList(Nothing)
            '
            If cUpdate <> "" OrElse xVars.rvDatosUpdate IsNot Nothing Then
                Dim nIndex As Integer = 1
                cUpdate = cTagBeginTrans & cUpdate
                If nEstadoFicha = eEstadoFicha.EditRecord Then
                    If oIncidencias IsNot Nothing Then
                        If xVars.lGuardarIncidencias Then
                            ' For an edit, the incident entries gathered field by field are saved
                            ' against @ID_Evnevio.
                            cUpdateAux = oIncidencias.GetSQLGuardar("@ID_Evnevio", 0, "@ID_Incidencia", False)
                            If cUpdateAux <> "" Then
                                cUpdate += " ; " + cUpdateAux
                            End If
                        End If
                    End If
                Else
                    If oIncidencias IsNot Nothing Then
                        If xVars.lGuardarIncidencias Then
                            ' For a new record the incident is built fresh: its data is reset and
                            ' EditarIncidencia is raised so handlers can fill it.
                            ' nProcesoIncidencias then picks the SQL: 0 uses the table, database,
                            ' station and user, any other value the process.
                            oIncidencias.InitDatos()
                            RaiseEvent EditarIncidencia()
                            If Convert.ToInt32(xVars.nProcesoIncidencias) = 0 Then
                                cUpdateAux = oIncidencias.GetSQLIncidenciaNuevaFicha(cMainTable, DatabaseName, GetID_Puesto, GetID_Usuario, 0, "@ID_Evnevio", "@ID_Incidencia")
                            Else
                                cUpdateAux = oIncidencias.GetSQLIncidenciaNuevaFicha(xVars.nProcesoIncidencias, GetID_Puesto, GetID_Usuario, 0, "@ID_Evnevio", "@ID_Incidencia")
                            End If
                            If cUpdateAux <> "" Then
                                cUpdate += " ; " + cUpdateAux
                            End If
                        End If
                    End If
                End If
                ' c2 is handed to oModificacionesCFG and executed on its own after the main batch;
                ' a False result counts as failure.
                If oModificacionesCFG IsNot Nothing Then oModificacionesCFG.GetSQLActualizaFechaModificacionCfg(c2, cTableFromSQL)

                ' The closing SELECT returns @ID_Evnevio and then each extra variable, which the
                ' renaming below relies on.
                cUpdate += " SELECT @ID_Evnevio" + cTagCommitTrans

                rs = PublicGlobalInstances.DatabaseAccess.ReturnDataSet(
                    cUpdate,
                    "Datos",
                    lTrans,
                    True,
                    Nothing
                )
                ' Database errors are reported through nLastError rather than exceptions; both
                ' routes end at KO.
                If PublicGlobalInstances.DatabaseAccess.nLastError <> eError.None Then
                    GoTo KO
                End If
                If Not c2.Execute(False, False, False, True, Nothing, "", "") Then GoTo KO

                If rs.Tables.Count > 2 Then OK_Message("Ver que pasa en Control2Field, DataSet.tables > 2")
                ' The batch can return more than one result set; the last holds the closing
                ' SELECT, and its first row is the result.
                rvDataRow = rs.Tables(rs.Tables.Count - 1).Rows(0)
                rs.Dispose()

                ' Column 0 becomes ID_Evnevio and the rest take the kvVarsSQLUpdate keys in order:
                ' keys A and B give ID_Evnevio, A, B.
                rvDataRow.Table.Columns(0).ColumnName = "ID_Evnevio"
                If IsNewRecord AndAlso xVars.rvDatosUpdate IsNot Nothing Then
                    xVars.rvDatosUpdate.SetItem("evnevioID", rvDataRow(0))
                End If
                For Each kv As KeyValuePair(Of String, sVarsSQLUpdate) In kvVarsSQLUpdate

                    rvDataRow.Table.Columns(nIndex).ColumnName = kv.Key
                    nIndex += 1
                Next
                kvVarsSQLUpdate.Clear()

            Else
                ' With nothing to write, only the preamble and the SELECT run; for a new record
                ' the preamble still inserts a default row, so a fresh ID comes back.
                rvDataRow = PublicGlobalInstances.DatabaseAccess.ReturnDataTable(cTagBeginTrans + "Select @ID_Evnevio" + cTagCommitTrans, "", False).Rows(0)
                rvDataRow.Table.Columns(0).ColumnName = "ID_Evnevio"
            End If

            Return rvDataRow

        Catch ex As Exception
            ' After the error is shown, control falls through to KO like the other failures.
            If VC_Error.Show(ex, Nothing) Then Stop

        End Try
KO:
        ' Every failure rolls back the named transaction, drops pending SQL variables, sets lError
        ' and returns Nothing.
        If lTrans Then PublicGlobalInstances.DatabaseAccess.RollBackTrans(cTransName, False)
        kvVarsSQLUpdate.Clear()
        lError = True
        Return Nothing
    End Function

    '
    '   Agrega elementos al array 'slFieldsBits'
    '
    Private Sub AddFieldBits(slFieldsBits As SortedList(Of String, Integer()), cField As String, xValor As Object, nMascaraBits As Integer)
        ' Element 0 adds every bound mask and element 1 adds the masks whose control value is
        ' above 0; masks 1 and 4 with values 1 and 0 give {5, 1}.
        If Not slFieldsBits.ContainsKey(cField) Then
            slFieldsBits.Add(cField, {0, 0})
        End If
        slFieldsBits(cField)(0) += nMascaraBits
        If CInt(xValor) > 0 Then
            slFieldsBits(cField)(1) += nMascaraBits
        End If
    End Sub

    ''' <summary>
    ''' Each piece adds its trimmed text followed by ChrW(29); the first piece also gets a leading
    ''' ChrW(29) and supplies the original value. Pieces "A", "", "B" give ChrW(29) A ChrW(29)
    ''' ChrW(29) B ChrW(29), so empty pieces keep their position.
    ''' </summary>
    Private Sub AddFieldBitsTxt(slFieldsBitsTxt As SortedList(Of String, String()), cField As String, xValor As Object, cOriginalValue As String)
        Dim cvalor As String = ""
        If Not EstaVacio(xValor) Then
            cvalor = xValor.ToString.Trim
        End If
        If Not slFieldsBitsTxt.ContainsKey(cField) Then
            slFieldsBitsTxt.Add(cField, {cOriginalValue, ChrW(29) + cvalor + ChrW(29)})
        Else
            slFieldsBitsTxt(cField)(1) &= cvalor + ChrW(29)
        End If
    End Sub


    '
    '   Quita los handles de los controles de una ficha
    '
    Public Sub QuitarHandles()
        Dim rvCtl As System.Windows.FrameworkElement = Nothing
        Dim oDAV As ValidationHandler
        ' Bindings marked NoExistControl are skipped. The handler to detach is the binding's own
        ' DAV, or else the shared oDAV_Validacion when the control implements IEvnevioValorCtls
        ' and UsarDAV_Validacion is set. A VCbuttonPanel loses only its Changed handler; other
        ' controls go through ValidationHandler.RemoveHandlersControl. Errors are caught per
        ' binding, so the remaining bindings are still processed.
        For Each rvBinding As BindingRow In tvBindings
            If rvBinding.TipoBinding = eBindingFicha.NoExistControl Then Continue For
            Try
                rvCtl = rvBinding.ControlObject
                If rvBinding.DAV Is Nothing Then
                    If TypeOf rvCtl Is IEvnevioValorCtls And rvBinding.UsarDAV_Validacion Then
                        oDAV = oDAV_Validacion
                    Else
                        oDAV = Nothing
                    End If
                Else
                    oDAV = rvBinding.DAV
                End If
                If oDAV IsNot Nothing Then
                    If rvCtl Is Nothing Then
                        If VC_Error.Show("El control es Nothing") Then Stop
                    End If
                    If TypeOf rvCtl Is VCbuttonPanel Then
                        RemoveHandler CType(rvCtl, VCbuttonPanel).Changed, AddressOf oDAV.Changed
                    Else
                        ValidationHandler.RemoveHandlersControl(oDAV, rvCtl)
                    End If
                End If

            Catch ex As Exception
                OK_Message("Ver que pasa en Quitar Handles" + If(rvCtl Is Nothing, "", ". Control: " + rvCtl.Name))
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Backing field; only code inside this class can change it, through the private setter.
    ''' </summary>
    Private _ModifierKeys As System.Windows.Input.ModifierKeys
    'Teclas que estaban pulsadas cuando se pulsa un botón en un ctl VCBar, llamado desde los procesos dentro de una ficha. Ej: Cálculo de existencias
	Public Property ModifierKeys As System.Windows.Input.ModifierKeys
		Get
			Return _ModifierKeys
		End Get
		Private Set(value As System.Windows.Input.ModifierKeys)
			_ModifierKeys = value
		End Set
    End Property

End Class
