Imports System.Data
Imports EvnevioDatos
Imports ClasesBase.PublicGlobalInstances

''' <summary>
''' Brings the local database up to date. A subclass lists its update steps with their dates
''' (CrearListaActualizaciones); Run takes the date of the database from the Versiones table and
''' runs, oldest first, every step dated after it, each in its own transaction, recording its date
''' in Versiones when it succeeds. Columns and tables are added as the schema catalogue
''' (ColumnsStructureGestionTPVTablet) declares them.
''' </summary>
Public MustInherit Class cUpdatingBase

    ''' <summary>
    ''' The date of the newest update step. A database created now (cApoyo.CrearBaseDatos) starts at
    ''' this version, so none of the steps runs on it.
    ''' </summary>
    Public Shared ReadOnly Property dFechaUltimaActualizacion As Date = New Date(2025, 11, 13, 18, 30, 0)

    Private ReadOnly oVarsGloblales As New cVarsGloblales

    ''' <summary>The update steps of this version, in date order.</summary>
    Protected MustOverride Function CrearListaActualizaciones() As ActualizacionesDBList

    ''' <summary>The session's objects (module VarsGloblales) as the steps reach them.</summary>
    Protected ReadOnly Property VarsGloblales As cVarsGloblales
        Get
            Return oVarsGloblales
        End Get
    End Property

    ''' <summary>
    ''' The name of the transaction each step runs in. A step may commit it and begin it again
    ''' under the same name to keep what it has done so far.
    ''' </summary>
    Protected ReadOnly Property GetTransName As String
        Get
            Return "ActualizacionDB"
        End Get
    End Property

    ''' <summary>
    ''' Runs the pending steps. Without a database (NoDB) there is nothing to update: the menu
    ''' offers to create it. Returns False when a step fails; that step is rolled back and the
    ''' database keeps the date of the last step that succeeded.
    ''' </summary>
    Public Function Run() As Boolean
        If oAppGlobal.EstadoAplicacion = cEnums.eEstadoAplicacion.NoDB Then Return True

        If Not AddTabla("Versiones") Then Return False
        Dim dVersion As Date = FechaVersionDB()
        Dim lstPendientes = CrearListaActualizaciones().Where(Function(o) o.dFecha > dVersion).OrderBy(Function(o) o.dFecha).ToList
        If lstPendientes.Count = 0 Then Return True

        Dim oGauge As New FrmGauge(Math.Max(1, lstPendientes.Sum(Function(o) o.nCambios)), "Actualizando la base de datos", 0)
        Dim nCambios As Integer = 0
        oGauge.InformacionExtra = "Aplicando las actualizaciones de la base de datos local..."
        oGauge.Show()
        Try
            For Each oUpd In lstPendientes
                oGauge.InformacionDetallada = "Actualización del " & oUpd.dFecha.ToString("dd/MM/yyyy HH:mm")
                Dim cError As String = ""
                If Not RunActualizacion(oUpd, cError) Then
                    oApoyo.ShowMessage("No se ha podido aplicar la actualización de la base de datos del " & oUpd.dFecha.ToString("dd/MM/yyyy HH:mm") &
                                       If(cError = "", "", vbNewLine & cError), FrmMessage.eTipoMensaje.Error)
                    Return False
                End If
                nCambios += oUpd.nCambios
                oGauge.Valor = nCambios
            Next
        Finally
            oGauge.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' One step and the record of its date, committed together or rolled back together. cError: the
    ''' database's last error (or the exception's) when the step fails.
    ''' </summary>
    Private Function RunActualizacion(oUpd As ActualizacionDB, ByRef cError As String) As Boolean
        If oUpd.lTransaccion Then DatabaseAccess.BeginTrans(GetTransName, 30)
        Dim lOK As Boolean
        Try
            lOK = oUpd.fnActualizar.Invoke() AndAlso GuardarVersion(oUpd.dFecha)
            If Not lOK Then cError = DatabaseAccess.cLastMsgError
        Catch ex As Exception
            cError = ex.Message
            lOK = False
        End Try
        If oUpd.lTransaccion Then
            If lOK Then
                lOK = DatabaseAccess.CommitTrans(GetTransName)
            Else
                DatabaseAccess.RollBackTrans(GetTransName, False)
            End If
        End If
        Return lOK
    End Function

    ''' <summary>The newest date in Versiones; Date.MinValue when it holds none.</summary>
    Private Shared Function FechaVersionDB() As Date
        Dim oVersiones As New VersionesList
        With oVersiones.SQL
            .SELECT_TOP(1, .Fecha)
            .ORDER_BY(.Fecha.DESC)
        End With
        If oVersiones.Execute() AndAlso oVersiones.Count > 0 Then Return oVersiones.Item(0).Fecha
        Return Date.MinValue
    End Function

    Private Shared Function GuardarVersion(dFecha As Date) As Boolean
        With New VersionesSQL
            .INSERT(.Fecha.SET_VALUE(dFecha, False))
            Return .ExecuteUpdate()
        End With
    End Function

#Region "Schema changes"

    ''' <summary>
    ''' Adds a column as the schema catalogue declares it (with its index, if it has one). A column
    ''' already there is left as it is.
    ''' </summary>
    Protected Function AddField(cTabla As String, cCampo As String) As Boolean
        Dim oCampo = CampoCatalogo(cTabla, cCampo)
        If oCampo Is Nothing Then Return False
        Dim oColumnas = ColumnasTabla(cTabla)
        If oColumnas Is Nothing Then Return False
        If oColumnas.Contains(cCampo) Then Return True

        Using oDB As New cDataBase(DatabaseAccess, xAppVars.cDB_NAME_TABLET)
            Return EjecutarDDL(ColumnaStr(oDB, oCampo) & " ; " & IndiceStr(oDB, oCampo))
        End Using
    End Function

    ''' <summary>
    ''' Creates a table with every column and index the catalogue declares for it. A table already
    ''' there is left as it is.
    ''' </summary>
    Protected Function AddTabla(cTabla As String) As Boolean
        Dim lstCampos = Catalogo.Campos.Where(Function(c) c.Tabla.Equals(cTabla, StringComparison.OrdinalIgnoreCase)).ToList
        If lstCampos.Count = 0 Then Return FaltaEnCatalogo(cTabla)
        If ColumnasTabla(cTabla, False) IsNot Nothing Then Return True

        Using oDB As New cDataBase(DatabaseAccess, xAppVars.cDB_NAME_TABLET)
            Dim sb As New Text.StringBuilder(oDB.CreateTableStr(cTabla, True) & " ; ")
            ' The key column comes with the table; the others are added one by one, then the indexes.
            For Each oCampo In lstCampos.Where(Function(c) Not c.Column.Equals(cDataBase.cClave, StringComparison.OrdinalIgnoreCase))
                sb.Append(ColumnaStr(oDB, oCampo) & " ; ")
            Next
            For Each oCampo In lstCampos
                sb.Append(IndiceStr(oDB, oCampo))
            Next
            Return EjecutarDDL(sb.ToString)
        End Using
    End Function

    ''' <summary>
    ''' Gives an existing column the type and size the catalogue declares now, keeping its data. A
    ''' column not yet there is added.
    ''' </summary>
    Protected Function UpdateFieldType(cTabla As String, cCampo As String) As Boolean
        Dim oCampo = CampoCatalogo(cTabla, cCampo)
        If oCampo Is Nothing Then Return False
        Dim oColumnas = ColumnasTabla(cTabla)
        If oColumnas Is Nothing Then Return False
        If Not oColumnas.Contains(cCampo) Then Return AddField(cTabla, cCampo)

        Using oDB As New cDataBase(DatabaseAccess, xAppVars.cDB_NAME_TABLET)
            Dim nAncho, nDecimales As Integer
            MedidasColumna(oCampo, nAncho, nDecimales)
            Return EjecutarDDL(oDB.AlterColumnStr(cTabla, oCampo.Column, oCampo.Type, nAncho, nDecimales, oCampo.Sparse))
        End Using
    End Function

    Private Shared Function EjecutarDDL(cSQL As String) As Boolean
        DatabaseAccess.ExecuteCommand(cSQL, False, False)
        Return DatabaseAccess.nLastError = cError.SCP_NoError
    End Function

    ''' <summary>The column as the database is created with it (cApoyo.CrearBaseDatos): every decimal is 14,6 whatever Length says.</summary>
    Friend Shared Function ColumnaStr(oDB As cDataBase, oCampo As ColumnStructureRow) As String
        Dim nAncho, nDecimales As Integer
        MedidasColumna(oCampo, nAncho, nDecimales)
        Return oDB.CreateColumnStr(oCampo.Tabla, oCampo.Column, oCampo.Type, nAncho, nDecimales, oCampo.Sparse)
    End Function

    Private Shared Sub MedidasColumna(oCampo As ColumnStructureRow, ByRef nAncho As Integer, ByRef nDecimales As Integer)
        nAncho = If(oCampo.Type = SqlDbType.Decimal, 14, oCampo.Length)
        nDecimales = If(oCampo.Type = SqlDbType.Decimal, 6, 0)
    End Sub

    ''' <summary>The column's index, when the catalogue declares one.</summary>
    Friend Shared Function IndiceStr(oDB As cDataBase, oCampo As ColumnStructureRow) As String
        Return If(oCampo.Index, oDB.CreateIndexStr(oCampo.Tabla, oCampo.Column, oCampo.Sparse, True) & " ; ", "")
    End Function

    ''' <summary>The columns the table has in the database; Nothing when it does not exist (an error shown if lMostrarError).</summary>
    Private Shared Function ColumnasTabla(cTabla As String, Optional lMostrarError As Boolean = True) As DataColumnCollection
        Dim dt = DatabaseAccess.ReturnDataTable("SELECT TOP 0 * FROM [" & cTabla.Replace("]", "]]") & "]", "", lMostrarError)
        If DatabaseAccess.nLastError <> cError.SCP_NoError Then Return Nothing
        Return dt.Columns
    End Function

    ''' <summary>The schema catalogue of the session (created here when the session has none yet).</summary>
    Protected Shared ReadOnly Property Catalogo As ColumnsStructureGestionTPVTablet
        Get
            If oAplicacionCols Is Nothing Then oAplicacionCols = New ColumnsStructureGestionTPVTablet
            Return oAplicacionCols
        End Get
    End Property

    Private Shared Function CampoCatalogo(cTabla As String, cCampo As String) As ColumnStructureRow
        Dim cID = cTabla & "." & cCampo
        Dim oCampo = Catalogo.Campos.FirstOrDefault(Function(c) c.ID.Equals(cID, StringComparison.OrdinalIgnoreCase))
        If oCampo Is Nothing Then FaltaEnCatalogo(cID)
        Return oCampo
    End Function

    Private Shared Function FaltaEnCatalogo(cNombre As String) As Boolean
        oApoyo.ShowMessage("La estructura de la base de datos no declara " & cNombre, FrmMessage.eTipoMensaje.Error)
        Return False
    End Function

#End Region

    ''' <summary>The session objects of the module VarsGloblales that the update steps use.</summary>
    Protected NotInheritable Class cVarsGloblales
        Public ReadOnly Property oApoyo As cApoyo
            Get
                Return TabletTPV.VarsGloblales.oApoyo
            End Get
        End Property

        Public ReadOnly Property oAppGlobal As cAppGlobal
            Get
                Return TabletTPV.VarsGloblales.oAppGlobal
            End Get
        End Property

        Public ReadOnly Property oConfig As cConfig
            Get
                Return TabletTPV.VarsGloblales.oConfig
            End Get
        End Property
    End Class

End Class

''' <summary>One update step: its date, the number of changes it makes (the progress it counts for), the step, and whether it runs in a transaction.</summary>
Public Class ActualizacionDB
    Public Property dFecha As Date
    Public Property nCambios As Integer
    Public Property fnActualizar As Func(Of Boolean)
    Public Property lTransaccion As Boolean
End Class

''' <summary>The update steps of a version.</summary>
Public Class ActualizacionesDBList
    Inherits List(Of ActualizacionDB)

    Public Sub AddUpdate(dFecha As Date, nCambios As Integer, fnActualizar As Func(Of Boolean), lTransaccion As Boolean)
        Add(New ActualizacionDB With {.dFecha = dFecha, .nCambios = nCambios, .fnActualizar = fnActualizar, .lTransaccion = lTransaccion})
    End Sub
End Class
