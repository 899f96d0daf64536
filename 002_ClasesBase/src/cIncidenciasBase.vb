' Records audit entries for changes to a record's fields and turns them into SQL text that inserts
' one header row, plus one detail row per changed field. BeginAdd sets the process, subprocess,
' type, workstation and user, resets the per-entry data through InitDatos, and opens the entry by
' setting lBeginAdd. The AddCampo, AddBitCampo and AddCampoFichaBorrada families append rows to
' tvCampos through AddFila, and they do nothing while no entry is open. GetSQLGuardar builds the
' statements and closes the entry. Derived classes supply the mapping from table and field names
' to numeric ids through the MustOverride members, and they read cTablaIncidencias for the current
' table context.
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioDatos.VB6
Imports JetBrains.Annotations

Public MustInherit Class cIncidenciasBase
    Implements IDisposable

#Region "      IDisposable                                                    "
    ''' <summary>
    ''' Makes sure the member disposal below runs at most once, however many times Dispose is
    ''' called.
    ''' </summary>
    Private lDisposed As Boolean = False

    ' Externos llamarán a esta rutina Sub para deshacerse de nuestros objetos.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the members first, then tells the runtime that no finalizer needs to run for
        ' this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' Sobreescribir el Dispose(ByVal disposing As Boolean) con el código de liberación de recursos.
    ' Proporciona la implementación de IDisposable. 
    Protected Overridable Overloads Sub Dispose(lDisposing As Boolean)
        ' A call with lDisposing False still marks the object as disposed, but it does not touch
        ' any members.
        If Not Me.lDisposed Then
            If lDisposing Then
                ' Obtener los recursos liberados.
                Sistema.DisposeAllMembersOfClass(Me)
            End If
        End If
        Me.lDisposed = True
    End Sub
#End Region

    ''' <summary>
    ''' Holds the process enum given to BeginAdd; its Int32 value is written to the Proceso column.
    ''' </summary>
    Private nProc As [Enum]
    Private nSubProc As Integer
    ''' <summary>
    ''' Holds the pending field-change rows. InitDatos creates the list on first use and clears it
    ''' for each later entry, so it stays Nothing until InitDatos has run.
    ''' </summary>
    Protected tvCampos As IncidenciasCamposList
    ''' <summary>
    ''' Holds upper-cased field names that AddCampo always logs, even when the old and new values
    ''' match. InitDatos does not clear it, so these names stay registered across entries.
    ''' </summary>
    Private aCamposObligatorios As ArrayList
    Private nTipo As eIncidencias_Tipo

    ''' <summary>
    ''' Holds the table name, taken from the process enum name or from a table name plus a database
    ''' suffix; derived classes read it when GetProcesoByTabla is called without arguments.
    ''' </summary>
    Protected cTablaIncidencias As String
    ''' <summary>
    ''' Is True between BeginAdd and GetSQLGuardar; every Add* method except AddFila returns early
    ''' while it is False.
    ''' </summary>
    Private lBeginAdd As Boolean

    ''' <summary>
    ''' Derived classes override this to turn a secondary-table name into its number. The base
    ''' version only shows a message and returns 0, which is the same value AddFila stores when
    ''' there is no secondary table.
    ''' </summary>
    Protected Overridable Function GetEnumTablaSecundaria(cTablaSecundaria As String, Optional lHideError As Boolean = False) As Integer
        RutTexto.OK_Message("Hay que sobrescribir la función <B>GetEnumTablaSecundaria</B>", "Error")
        Return Nothing
    End Function

    ''' <summary>
    ''' Like GetEnumTablaSecundaria, the base version only shows a message; derived classes give the
    ''' name for a secondary-table number.
    ''' </summary>
    Public Overridable Function GetNombreTablaSecundaria(nTablaSecundaria As [Enum], Optional lHideError As Boolean = False) As String
        RutTexto.OK_Message("Hay que sobrescribir la función <B>GetNombreTablaSecundaria</B>", "Error")
        Return ""
    End Function

    Public Overridable Function GetNombreCampoTablaSecundaria(nTablaSecundaria As [Enum], nCampo As Integer, Optional lHideError As Boolean = False) As String
        RutTexto.OK_Message("Hay que sobrescribir la función <B>GetNombreCampoTablaSecundaria</B>", "Error")
        Return ""
    End Function

    ''' <summary>
    ''' The chosen member is written as a number to the Tipo column of the header row.
    ''' </summary>
    Public Enum eIncidencias_Tipo
        NoEspecificado = 0
        Borrado = 1
        Modificacion = 2
        MarcaFichaBorrada = 3
        RecuperacionFichaBorrada = 4
        Procesos = 5
        AvisoNoMostrado = 6
        InicioSesion = 7
        FinSesion = 8
        NuevaFicha = 9
    End Enum

    ''' <summary>
    ''' Upper-cases the name so that the test in AddCampo ignores case; adding the same name twice
    ''' only repeats the entry, which Contains does not mind.
    ''' </summary>
    Public Sub AddCampoFijo(cCampo As String)
        If aCamposObligatorios Is Nothing Then aCamposObligatorios = New ArrayList
        aCamposObligatorios.Add(cCampo.ToUpper)
    End Sub

    Private cCausa As String
    ''' <summary>
    ''' GetSQLGuardar writes at most the first 1000 characters of this text.
    ''' </summary>
    Public Property Descripcion As String

    Public Sub AddDescripcion(cTexto As String)
        Me.Descripcion = cTexto
    End Sub

    <StringFormatMethod("cFormat")>
    Public Sub AddDescripcion(cFormat As String, ParamArray aParameters() As Object)
        Me.Descripcion = String.Format(cFormat, aParameters)
    End Sub

    ''' <summary>
    ''' GetSQLGuardar writes at most the first 100 characters of the cause.
    ''' </summary>
    Public Sub AddCausa(cTexto As String)
        cCausa = cTexto
    End Sub

    <StringFormatMethod("cFormat")>
    Public Sub AddCausa(cFormat As String, ParamArray aParameters() As Object)
        cCausa = String.Format(cFormat, aParameters)
    End Sub

    Private nID_UsuarioAutorizado As Integer

    Public Sub AddUsuarioAutorizado(nID As Integer)
        nID_UsuarioAutorizado = nID
    End Sub

    Private nTipoDoc As Integer

    Public Sub AddTipoDoc(nTipoDocumento As Integer)
        nTipoDoc = nTipoDocumento
    End Sub

    Private dFechaDoc As Date
    Public Sub AddFechaDoc(dFechaDocumento As Date)
        dFechaDoc = dFechaDocumento
    End Sub

    ''' <summary>
    ''' When True, GetSQLGuardar sets the NoBorrar flag in the Opciones column; InitDatos resets it
    ''' to False.
    ''' </summary>
    Private lNoBorrar As Boolean
    Public Sub PonerMarcaNoBorrar()
        lNoBorrar = True
    End Sub

    ''' <summary>
    ''' Ninguna is 0 and NoBorrar is 1, so the flags can be combined with Or, as GetSQLGuardar does.
    ''' </summary>
    <Flags>
    Public Enum eIncidencias_Opciones
        Ninguna
        NoBorrar
    End Enum

    Private nID_Puesto As Integer
    Private nID_Usuario As Integer

    ''' <summary>
    ''' Lets callers check whether an entry is open, meaning BeginAdd has run and GetSQLGuardar has
    ''' not yet used it.
    ''' </summary>
    Public ReadOnly Property SeHizoBeginAdd As Boolean
        Get
            Return lBeginAdd
        End Get
    End Property

    ''' <summary>
    ''' The table-based overloads call this without arguments right after setting cTablaIncidencias,
    ''' so the table context reaches it through that field unless cTablaForzada is given.
    ''' </summary>
    Protected MustOverride Function GetProcesoByTabla(Optional cTablaForzada As String = "", Optional lHideError As Boolean = False) As [Enum]
    ''' <summary>
    ''' Turns a field name, optionally within a secondary table, into the id stored in the Campo
    ''' column of each detail row.
    ''' </summary>
    Protected MustOverride Function GetIDCampoByName(cCampo As String, Optional cTablaSecundaria As String = "") As Integer
    Public MustOverride Function GetNombreCampo(nProceso As [Enum], nCampo As Integer, Optional lHideError As Boolean = False) As String
    Public MustOverride Function GetNombreTabla(nProceso As [Enum], Optional lHideError As Boolean = False) As String

    ''' <summary>
    ''' Resets only the per-entry data. The process, type, workstation, user and the AddCampoFijo
    ''' list are kept. The document type and authorised user become 0, and the document date goes
    ''' back to the same default that the manual methods use.
    ''' </summary>
    Public Sub InitDatos()
        Me.Descripcion = ""
        nTipoDoc = Nothing
        dFechaDoc = #1/1/1753#
        cCausa = ""
        lNoBorrar = False
        nID_UsuarioAutorizado = Nothing
        If tvCampos Is Nothing Then
            tvCampos = New IncidenciasCamposList()
            ' Columns are set up only when the list is first created; later calls clear the rows
            ' and keep that setup.
            tvCampos.AddAllColumns()
        Else
            tvCampos.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Only derived classes can create instances.
    ''' </summary>
    Protected Sub New()
    End Sub

    Public Sub BeginAdd(nProceso As [Enum], nSubProceso As Integer, nTipoIncidencia As eIncidencias_Tipo, nID_PuestoActual As Integer, nID_UsuarioActual As Integer)
        nProc = nProceso
        ' If the enum member's name contains "__", RutTexto.LeftChar derives the table name from
        ' it with that marker; otherwise the whole name is used.
        If nProceso.ToString.Contains("__") Then cTablaIncidencias = RutTexto.LeftChar(nProceso.ToString, "__") Else cTablaIncidencias = nProceso.ToString
        nSubProc = nSubProceso
        nTipo = nTipoIncidencia
        nID_Puesto = nID_PuestoActual
        nID_Usuario = nID_UsuarioActual
        ' Clears the previous entry's data before the flag opens the new entry, so rows from an
        ' earlier entry cannot leak into this one.
        InitDatos()
        lBeginAdd = True
    End Sub

    Private Sub UpdateTablaIncidenciasByDataBase(cTablaActual As String, cDB As String)
        If cDB = "" Then
            cTablaIncidencias = cTablaActual
        Else
            If Not cDB.Contains("@") Then
                cTablaIncidencias = cTablaActual & "_G"
            Else
                If cDB.Contains("@I") Then
                    cTablaIncidencias = cTablaActual & "_I"
                ElseIf cDB.Contains("@L") Then
                    cTablaIncidencias = cTablaActual & "_L"
                ElseIf cDB.ToUpper = "DVCONFIG" Then
                    cTablaIncidencias = cTablaActual & "_CFG"
                Else
                    Stop
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets cTablaIncidencias first, because GetProcesoByTabla is evaluated right after it. The
    ''' enum overload then replaces cTablaIncidencias with the name derived from the returned enum,
    ''' and the subprocess is always 0.
    ''' </summary>
    Public Sub BeginAdd(cTablaActual As String, nTipoIncidencia As eIncidencias_Tipo, cDB As String, nID_PuestoActual As Integer, nID_UsuarioActual As Integer)
        UpdateTablaIncidenciasByDataBase(cTablaActual, cDB)
        BeginAdd(GetProcesoByTabla, 0, nTipoIncidencia, nID_PuestoActual, nID_UsuarioActual)
    End Sub

    ''' <summary>
    ''' Passes the enum member names on as strings, so the field and secondary table are resolved by
    ''' name in the string overload.
    ''' </summary>
    Public Sub AddCampo(nCampo As [Enum], xValorOld As Object, xValorNew As Object, nTablaSecundaria As [Enum])
        AddCampo(nCampo.ToString, xValorOld, xValorNew, nTablaSecundaria.ToString)
    End Sub

    Public Sub AddCampo(nCampo As [Enum], xValorOld As Object, xValorNew As Object)
        AddCampo(nCampo.ToString, xValorOld, xValorNew, "")
    End Sub

    ''' <summary>
    ''' Ignored before BeginAdd. A field counts as changed when registered with AddCampoFijo, when
    ''' exactly one value is Nothing, or when RutObject.Comparar returns non-zero.
    ''' </summary>
    Public Sub AddCampo(cCampo As String, xValorOld As Object, xValorNew As Object, Optional cTablaSecundaria As String = "")
        Dim lCambio As Boolean
        If Not lBeginAdd Then Exit Sub
        ' Upper-cases the name so that it matches the names stored by AddCampoFijo.
        If aCamposObligatorios IsNot Nothing Then lCambio = aCamposObligatorios.Contains(cCampo.ToUpper)
        If Not lCambio Then
            If xValorOld Is Nothing AndAlso xValorNew Is Nothing Then
                lCambio = False
            ElseIf xValorOld Is Nothing Or xValorNew Is Nothing Then
                lCambio = True
            Else
                lCambio = RutObject.Comparar(xValorOld, xValorNew) <> 0 'Antes hacía .Equals
            End If
        End If
        If lCambio Then
            Dim nTablaSecundaria As Integer
            ' nTablaSecundaria stays 0 when no secondary table is named, so GetEnumTablaSecundaria
            ' is not called.
            If cTablaSecundaria <> "" Then nTablaSecundaria = GetEnumTablaSecundaria(cTablaSecundaria)
            ' The skipped argument leaves BitMask at 0 for ordinary fields.
            AddFila(GetIDCampoByName(cCampo, cTablaSecundaria), xValorOld, xValorNew,, nTablaSecundaria)
        End If
    End Sub

    ''' <summary>
    ''' Logs a value of a deleted record as ValorOld only, with ValorNew left as Nothing and a bit
    ''' mask of 0.
    ''' </summary>
    Public Sub AddCampoFichaBorrada(cCampo As String, xValor As Object, Optional cTablaSecundaria As String = "")
        If Not lBeginAdd Then Exit Sub
        Dim nTablaSecundaria As Integer
        If cTablaSecundaria <> "" Then nTablaSecundaria = GetEnumTablaSecundaria(cTablaSecundaria)
        AddFila(GetIDCampoByName(cCampo, cTablaSecundaria), xValor,, 0, nTablaSecundaria)
    End Sub

    Public Sub AddCampoFichaBorrada(nCampo As [Enum], xValor As Object, Optional cTablaSecundaria As String = "")
        AddCampoFichaBorrada(nCampo.ToString, xValor, cTablaSecundaria)
    End Sub

    Public Sub AddCampoFichaBorrada(nCampo As [Enum], xValor As Object, nTablaSecundaria As [Enum])
        AddCampoFichaBorrada(nCampo.ToString, xValor, nTablaSecundaria.ToString)
    End Sub

    Public Sub AddBitCampo(nCampo As [Enum], nValorNew As Integer, nMascaraBit As Integer, Optional cTablaSecundaria As String = "")
        AddBitCampo(nCampo.ToString, nValorNew, nMascaraBit, cTablaSecundaria)
    End Sub

    ''' <summary>
    ''' Derives the old value as the opposite bit: a new value of 1 gives an old value of 0, and any
    ''' other new value gives 1. The mask is stored so the row shows which bit changed.
    ''' </summary>
    Public Sub AddBitCampo(cCampo As String, nValorNew As Integer, nMascaraBit As Integer, Optional cTablaSecundaria As String = "")
        If Not lBeginAdd Then Exit Sub
        Dim nTablaSecundaria As Integer
        If cTablaSecundaria <> "" Then nTablaSecundaria = GetEnumTablaSecundaria(cTablaSecundaria)
        AddFila(GetIDCampoByName(cCampo, cTablaSecundaria), If(nValorNew = 1, 0, 1), nValorNew, nMascaraBit, nTablaSecundaria)
    End Sub

    ''' <summary>
    ''' Like AddCampoFichaBorrada, but it also keeps the bit mask; only the old value is set.
    ''' </summary>
    Public Sub AddBitCampoFichaBorrada(cCampo As String, nValor As Integer, nMascaraBit As Integer, Optional cTablaSecundaria As String = "")
        If Not lBeginAdd Then Exit Sub
        Dim nTablaSecundaria As Integer
        If cTablaSecundaria <> "" Then nTablaSecundaria = GetEnumTablaSecundaria(cTablaSecundaria)
        AddFila(GetIDCampoByName(cCampo, cTablaSecundaria), nValor,, nMascaraBit, nTablaSecundaria)
    End Sub

    ''' <summary>
    ''' Returns "" when no entry is open, unless lNoComprobarBeginAdd is set. The same variable name
    ''' is given to the header INSERT and set as ID_Incidencia on every detail row, which is how the
    ''' batch links them. Statements are joined with " ; ".
    ''' </summary>
    Public Function GetSQLGuardar(Optional cVarSQLID_Ficha As String = "", Optional nID_Ficha As Integer = 0, Optional cNombreVarID_Incidencia As String = "@ID_Incidencia", Optional lNoComprobarBeginAdd As Boolean = False) As String
        Dim cSQL As String
        Dim xValor As Object
        Dim nLongitud As Integer
        If Not lNoComprobarBeginAdd AndAlso Not lBeginAdd Then
            If Aplicacion.IsDebug Then Stop
            Return ""
        End If
        ' Opciones starts at Ninguna and gains NoBorrar only if PonerMarcaNoBorrar was called
        ' since the last InitDatos.
        Dim eIO As eIncidencias_Opciones = eIncidencias_Opciones.Ninguna
        If lNoBorrar Then eIO = eIO Or eIncidencias_Opciones.NoBorrar
        Dim oI As New Incidencias_L_SQL

        ' The timestamp is taken when this text is built, not when the SQL is run.
        oI.INSERT(cNombreVarID_Incidencia, oI.Fecha.SET_VALUE(Date.Now), oI.ID_Puesto.SET_VALUE(nID_Puesto), oI.ID_Usuario.SET_VALUE(nID_Usuario),
        oI.ID_UsuarioAutorizado.SET_VALUE(nID_UsuarioAutorizado),
        oI.Tipo.SET_VALUE(nTipo),
        oI.Proceso.SET_VALUE(Convert.ToInt32(nProc)),
        oI.SubProceso.SET_VALUE(nSubProc),
        oI.Descripcion.SET_VALUE(Left(Descripcion, 1000)),
        oI.Causa.SET_VALUE(Left(cCausa, 100)),
        oI.TipoDoc.SET_VALUE(nTipoDoc),
        oI.FechaDoc.SET_VALUE(dFechaDoc),
        oI.Opciones.SET_VALUE(eIO))

        ' A SQL variable name for the record takes precedence over a numeric id; with "" and 0, no
        ' ID_Ficha value is set.
        If cVarSQLID_Ficha <> "" Then oI.INSERT(oI.ID_Ficha.SET_VALUE(cVarSQLID_Ficha))
        If cVarSQLID_Ficha = "" AndAlso nID_Ficha <> 0 Then oI.INSERT(oI.ID_Ficha.SET_VALUE(nID_Ficha))

        cSQL = oI.GetSQL() & " ; "

        ' With no field rows, only the header statement is returned, and the entry is still
        ' closed.
        If tvCampos.Count = 0 Then lBeginAdd = False : Return cSQL

        oI = Nothing
        Dim oC = New IncidenciasX_L_SQL

        For Each rFila As IncidenciasCamposRow In tvCampos
            oC.INSERT(oC.ID_Incidencia.SET_VALUE(cNombreVarID_Incidencia),
                    oC.Campo.SET_VALUE(rFila.Campo),
                    oC.BitMask.SET_VALUE(rFila.BitMask),
                    oC.TablaSecundaria.SET_VALUE(rFila.TablaSecundaria))
            ' Turns DBNull into Nothing so that the Is Nothing tests below treat both the same
            ' way.
            If IsDBNull(rFila.ValorOld) Then rFila.ValorOld = Nothing
            If IsDBNull(rFila.ValorNew) Then rFila.ValorNew = Nothing
            ' The storage columns are chosen from the type of the old value, or of the new value
            ' when there is no old value; for example, Nothing and "abc" take the string branch.
            xValor = If(rFila.ValorOld Is Nothing, rFila.ValorNew, rFila.ValorOld)
            If xValor Is Nothing Then
                Stop
            ElseIf TypeOf xValor Is String Then
                ' Uses the longer of the two texts: if the old text has 10 characters and the new
                ' one has 1200, both go to the memo columns; if both are 1000 or shorter, both go
                ' to the string columns.
                nLongitud = Math.Max(If(rFila.ValorOld Is Nothing, 0, CStr(rFila.ValorOld).Length), If(rFila.ValorNew Is Nothing, 0, CStr(rFila.ValorNew).Length))
                If nLongitud > 1000 Then
                    Dim cTexto As String = rFila.ValorOld

                    If cTexto Is Nothing Then cTexto = ""
                    If cTexto.Length > 65536 Then
                        ' Esto está definido en Campos_Tabla.TypeMax de DVConfig, aunque los campos generen texto más grandes de esto se va a controlar redundando el límite.
                        cTexto = String.Format("Texto muy grande: {0} bytes", cTexto.Length)
                    End If
                    ' A text whose first character is "@" is wrapped with Comillas and passed
                    ' through ADD_SQL; any other text is set directly. The same test is applied to
                    ' each old and new value below.
                    If Left(cTexto, 1) = "@" Then
                        oC.INSERT(oC.ValorOldMemo.SET_VALUE(oC.ADD_SQL(cTexto.Comillas)))
                    Else
                        oC.INSERT(oC.ValorOldMemo.SET_VALUE(cTexto))
                    End If
                    cTexto = rFila.ValorNew
                    If cTexto Is Nothing Then cTexto = ""
                    If cTexto.Length > 65536 Then
                        ' Esto está definido en Campos_Tabla.TypeMax de DVConfig, aunque los campos generen texto más grandes de esto se va a controlar redundando el límite.
                        cTexto = String.Format("Texto muy grande: {0} bytes", cTexto.Length)
                    End If
                    If Left(cTexto, 1) = "@" Then
                        oC.INSERT(oC.ValorNewMemo.SET_VALUE(oC.ADD_SQL(cTexto.Comillas)))
                    Else
                        oC.INSERT(oC.ValorNewMemo.SET_VALUE(cTexto))
                    End If

                Else
                    If Left(CStr(rFila.ValorOld), 1) = "@" Then
                        oC.INSERT(oC.ValorOldString.SET_VALUE(oC.ADD_SQL(CStr(rFila.ValorOld).Comillas)))
                    Else
                        oC.INSERT(oC.ValorOldString.SET_VALUE(CStr(rFila.ValorOld)))
                    End If
                    If Left(CStr(rFila.ValorNew), 1) = "@" Then
                        oC.INSERT(oC.ValorNewString.SET_VALUE(oC.ADD_SQL(CStr(rFila.ValorNew).Comillas)))
                    Else
                        oC.INSERT(oC.ValorNewString.SET_VALUE(CStr(rFila.ValorNew)))
                    End If
                End If
            ElseIf TypeOf xValor Is Date Then
                ' Dates fill the DateTime pair of columns, and Hora values fill the Time pair.
                oC.INSERT(oC.ValorOldDateTime.SET_VALUE(CDate(rFila.ValorOld)), oC.ValorNewDateTime.SET_VALUE(CDate(rFila.ValorNew)))
            ElseIf TypeOf xValor Is Hora Then
                oC.INSERT(oC.ValorOldTime.SET_VALUE(DirectCast(rFila.ValorOld, Hora)), oC.ValorNewTime.SET_VALUE(DirectCast(rFila.ValorNew, Hora)))
            Else
                ' Any other type is converted to Decimal. If both values are between
                ' -99999999.999999 and 99999999.999999, they go to the decimal columns; otherwise
                ' both are stored as strings. For example, 123456789 is stored as "123456789".
                Dim d1 As Decimal = CDec(rFila.ValorOld)
                Dim d2 As Decimal = CDec(rFila.ValorNew)
                If d1 <= 99999999.999999D AndAlso CDbl(d1) >= -99999999.999999 AndAlso d2 <= 99999999.999999D AndAlso CDbl(d2) >= -99999999.999999 Then
                    oC.INSERT(oC.ValorOldDecimal.SET_VALUE(d1),
                              oC.ValorNewDecimal.SET_VALUE(d2))
                Else
                    oC.INSERT(oC.ValorOldString.SET_VALUE(CStr(d1)),
                              oC.ValorNewString.SET_VALUE(CStr(d2)))
                End If
            End If
            cSQL &= oC.GetSQL() & " ; "
        Next
        ' Closes the entry, so Add* calls are ignored until the next BeginAdd.
        lBeginAdd = False
        Return cSQL
    End Function

    ''' <summary>
    ''' Builds a header-only entry in one call: BeginAdd clears tvCampos through InitDatos, so
    ''' GetSQLGuardar finds no rows and returns just the header INSERT.
    ''' </summary>
    Protected Function GetSQLIncidenciaManualBase(nProceso As [Enum], nSubProceso As Integer, nTipoIncidencia As eIncidencias_Tipo, cDescripcion As String, nID_PuestoActual As Integer, nID_UsuarioActual As Integer, Optional cCausaManual As String = "", Optional nID_Ficha As Integer = 0, Optional cVarSQLID_Ficha As String = "", Optional nTipoDocManual As Integer = 0, Optional dFechaDocManual As Date = #1/1/1753#, Optional cNombreVarID_Incidencia As String = "@ID_Incidencia") As String
        BeginAdd(nProceso, nSubProceso, nTipoIncidencia, nID_PuestoActual, nID_UsuarioActual)
        AddDescripcion(cDescripcion)
        AddCausa(cCausaManual)
        AddTipoDoc(nTipoDocManual)
        AddFechaDoc(dFechaDocManual)
        Return GetSQLGuardar(cVarSQLID_Ficha, nID_Ficha, cNombreVarID_Incidencia)
    End Function

#Region "NuevaFicha"

    ''' <summary>
    ''' Sets the header fields directly, without BeginAdd or InitDatos, so any description, cause,
    ''' document data and rows added earlier are kept. The check of lBeginAdd is skipped, and
    ''' GetSQLGuardar still clears that flag at the end.
    ''' </summary>
    Friend Function GetSQLIncidenciaNuevaFicha(nProceso As [Enum], nID_PuestoActual As Integer, nID_UsuarioActual As Integer, Optional nID_Ficha As Integer = 0, Optional cVarSQLID_Ficha As String = "", Optional cNombreVarID_Incidencia As String = "@ID_Incidencia") As String
        nTipo = eIncidencias_Tipo.NuevaFicha
        nProc = nProceso
        If nProceso.ToString.Contains("__") Then cTablaIncidencias = RutTexto.LeftChar(nProceso.ToString, "__") Else cTablaIncidencias = nProceso.ToString
        nSubProc = 0
        nID_Puesto = nID_PuestoActual
        nID_Usuario = nID_UsuarioActual
        Return GetSQLGuardar(cVarSQLID_Ficha, nID_Ficha, cNombreVarID_Incidencia, True)
    End Function

    ''' <summary>
    ''' Sets the suffixed table name for GetProcesoByTabla; the enum overload then derives
    ''' cTablaIncidencias again from the returned enum's name.
    ''' </summary>
    Friend Function GetSQLIncidenciaNuevaFicha(cTablaActual As String, cDB As String, nID_PuestoActual As Integer, nID_UsuarioActual As Integer, Optional nID_Ficha As Integer = 0, Optional cVarSQLID_Ficha As String = "", Optional cNombreVarID_Incidencia As String = "@ID_Incidencia") As String
        UpdateTablaIncidenciasByDataBase(cTablaActual, cDB)
        Return GetSQLIncidenciaNuevaFicha(GetProcesoByTabla, nID_PuestoActual, nID_UsuarioActual, nID_Ficha, cVarSQLID_Ficha, cNombreVarID_Incidencia)
    End Function

    ''' <summary>
    ''' Calls InitDatos first, so the new-record entry carries only the texts and document data
    ''' given here, and the authorised user is reset to 0.
    ''' </summary>
    Protected Function GetSQLIncidenciaNuevaFichaBase(nProceso As [Enum], nID_PuestoActual As Integer, nID_UsuarioActual As Integer, Optional cDescripcion As String = "", Optional cCausaManual As String = "", Optional nID_Ficha As Integer = 0, Optional cVarSQLID_Ficha As String = "", Optional nTipoDocManual As Integer = 0, Optional dFechaDocManual As Date = #1/1/1753#, Optional cNombreVarID_Incidencia As String = "@ID_Incidencia") As String
        InitDatos()
        AddDescripcion(cDescripcion)
        AddCausa(cCausaManual)
        AddTipoDoc(nTipoDocManual)
        AddFechaDoc(dFechaDocManual)
        Return GetSQLIncidenciaNuevaFicha(nProceso, nID_PuestoActual, nID_UsuarioActual, nID_Ficha, cVarSQLID_Ficha, cNombreVarID_Incidencia)
    End Function

#End Region

    ''' <summary>
    ''' Has no lBeginAdd check and needs tvCampos to exist already. All five properties are set,
    ''' even to their defaults, because a row's getters throw until a property has been assigned,
    ''' and GetSQLGuardar reads every one of them.
    ''' </summary>
    Public Sub AddFila(nCampo As Integer, Optional xValorOld As Object = Nothing, Optional xValorNew As Object = Nothing, Optional nBitMask As Integer = 0, Optional nTablaSecundaria As Integer = 0)
        Dim vRow As IncidenciasCamposRow = tvCampos.AddNew()
        vRow.Campo = nCampo
        vRow.ValorOld = xValorOld
        vRow.ValorNew = xValorNew
        vRow.BitMask = nBitMask
        vRow.TablaSecundaria = nTablaSecundaria
        vRow = Nothing
    End Sub

    ''' <summary>
    ''' A typed list of the rows for one entry, filled by AddFila and read by GetSQLGuardar.
    ''' </summary>
    Public Class IncidenciasCamposList
        Inherits DatosList(Of IncidenciasCamposRow)
    End Class

    ''' <summary>
    ''' Each property has a matching l_ flag. The getter throws NoInicializado until the first
    ''' assignment, and the setter raises OnPropertyChanged only when the stored value actually
    ''' changes.
    ''' </summary>
    Public Class IncidenciasCamposRow
        Inherits cRowBase

        Protected _Campo As Integer, _BitMask As Integer, _TablaSecundaria As Integer, _ValorOld As Object, _ValorNew As Object
        Protected l_Campo As Boolean, l_BitMask As Boolean, l_TablaSecundaria As Boolean, l_ValorOld As Boolean, l_ValorNew As Boolean
        Public Property Campo As Integer
            Get
                If l_Campo Then Return _Campo Else Throw NoInicializado("Campo")
            End Get
            Set(ByVal value As Integer)
                l_Campo = True
                If _Campo <> value Then _Campo = value : OnPropertyChanged("Campo")
            End Set
        End Property
        Public Property BitMask As Integer
            Get
                If l_BitMask Then Return _BitMask Else Throw NoInicializado("BitMask")
            End Get
            Set(ByVal value As Integer)
                l_BitMask = True
                If _BitMask <> value Then _BitMask = value : OnPropertyChanged("BitMask")
            End Set
        End Property
        Public Property TablaSecundaria As Integer
            Get
                If l_TablaSecundaria Then Return _TablaSecundaria Else Throw NoInicializado("TablaSecundaria")
            End Get
            Set(ByVal value As Integer)
                l_TablaSecundaria = True
                If _TablaSecundaria <> value Then _TablaSecundaria = value : OnPropertyChanged("TablaSecundaria")
            End Set
        End Property
        Public Property ValorOld As Object
            Get
                If l_ValorOld Then Return _ValorOld Else Throw NoInicializado("ValorOld")
            End Get
            Set(value As Object)
                ' Compares using Equals on the stored value. For example, assigning Nothing over 5
                ' stores Nothing and raises the event, while assigning Nothing over Nothing only
                ' marks the property as initialized.
                l_ValorOld = True
                If _ValorOld IsNot Nothing Then
                    If Not _ValorOld.Equals(value) Then _ValorOld = value : OnPropertyChanged("ValorOld")
                Else
                    If value IsNot Nothing Then _ValorOld = value : OnPropertyChanged("ValorOld")
                End If
            End Set
        End Property
        Public Property ValorNew As Object
            Get
                If l_ValorNew Then Return _ValorNew Else Throw NoInicializado("ValorNew")
            End Get
            Set(value As Object)
                l_ValorNew = True
                If _ValorNew IsNot Nothing Then
                    If Not _ValorNew.Equals(value) Then _ValorNew = value : OnPropertyChanged("ValorNew")
                Else
                    If value IsNot Nothing Then _ValorNew = value : OnPropertyChanged("ValorNew")
                End If
            End Set
        End Property

    End Class
End Class
