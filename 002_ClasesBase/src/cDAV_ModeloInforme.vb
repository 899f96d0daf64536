' Handles validation and lookup for a field that selects rows of the InformesCfg table. Validate
' and the NavContinuo click both lead into Validar. Validar reads the field text, queries at most
' 500 rows under the active filters, shows them in a cValidCombo and runs PostValidacion when the
' choice changed. The file-zone click opens a cFichaModelos form, but only if a cReportFormBase
' was passed to the constructor. The nested list and row types supply the query and the extra
' NombreProceso column.
Option Strict Off
Option Explicit On
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioAppBase
Public Class cDAV_ModeloInforme
  Inherits ValidationHandler
  '---------------------------------------------------------------
  Public xFiltros As sFiltros
  Public xTablas As EvnevioAppBase.sTablas
  Private ReadOnly nTipo As cReportFormBase.eInformesCFG_Tipo
  <NoDispose>
  Public oRptForm As cReportFormBase
  '---------------------------------------------------------------
  Public Structure sFiltros
    Public nTipoInforme As Integer
    Public nProceso As Integer
    Public lModeloCompartido As Boolean
    Public nID_ModeloExcluir As Integer
  End Structure
  '---------------------------------------------------------------
  Public Sub New(oPadre as Object, Tipo As cReportFormBase.eInformesCFG_Tipo, Optional ByVal oReportForm As cReportFormBase = Nothing)
    MyBase.New
    nTipo = Tipo
    Call AsignaVariablesDAV(oPadre)
    xTablas = EvnevioAppBase.xTablas
    cTabla = xTablas.InformesCFG
    oRptForm = oReportForm
  End Sub

  Public Overrides Sub Click(ByVal sender As Object, ByVal e As VCget.ClickEventArgs)
    ' The file zone opens a cFichaModelos form that shares nTipo and oRptForm. The ticket zone
    ' only shows a message, and NavContinuo runs Validar with lForzar True and the click
    ' arguments.
    If e.Zona = VCget.eFlagsZonas.ClickZonaFile Then
      If oRptForm Is Nothing Then
        EvnevioDatos.RutTexto.OK_Message("No se pueden abrir fichas de modelos de informe desde fuera de una pantalla de informes.<BR>Este botón no debería ser visible. Contacte con Evnevio Soft.", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Información, 0)
      Else
        Dim oFicha As New cFichaModelos
        Dim nID_Doc As cReportFormBase = Nothing
        oFicha.GetFichaPadre = e.VCgetClicked
        oFicha.xVars.nTipo = nTipo
        oFicha.xVars.oRptForm = oRptForm
        oFichaClickZonaFile = oFicha
        oFicha.Run(oFrmPadre)
        nID_Doc?.Dispose()
        e.Handled = True
      End If
    ElseIf e.Zona = VCget.eFlagsZonas.ClickZonaTicket Then
      EvnevioDatos.RutTexto.OK_Message("Este botón no debería ser visible. Contacte con Evnevio Soft.", "Información", VC_Mensaje.eBotones.Aceptar, VC_Mensaje.eIconos.Información, 0)
    ElseIf e.Zona = VCget.eFlagsZonas.NavContinuo Then
      Validar(e.VCgetClicked, True, , e)
    End If
  End Sub
  Public Overrides Sub Validate(ByVal sender As Object, ByVal e As ValidarEventArgs)
    ' Unchanged fields are skipped; a False from Validar sets e.Cancel, which rejects the edit.
    If Not HaCambiado(e) Then Exit Sub
    e.Cancel = Not Validar(e.VCgetValidado, False, e)
  End Sub
  Private Function Validar(oGet As VCget, lForzar As Boolean, Optional eValidar As ValidarEventArgs = Nothing, Optional eClick As VCget.ClickEventArgs = Nothing) As Boolean
    LlenakvVars(oGet, xFiltros, eValidar, eClick)
    ' From Validate, the filter text is always the field text. From a click, it is the field text
    ' only when FiltrarTexto is set and Unchanged is False. Otherwise it is "", so no name
    ' condition is added.
    Dim cTexto As String = If(eClick IsNot Nothing, If(eClick.FiltrarTexto AndAlso Not eClick.Unchanged, oGet.GetStr, ""), oGet.GetStr)
    Dim Listado As New InformesCfgModeloCompartidoList
    With Listado.SQL
      .SELECT_TOP(500, .evnevioID, .Nombre, .Proceso)
      If cTexto <> "" Then .WHERE_SQL(cStr2Where.WhereStr(.Nombre.GetSQLNotIsNull, cTexto, .evnevioID.GetSQLNotIsNull))
      If nTipo > 0 Then .WHERE(.Tipo.IGUAL(nTipo))
      If xFiltros.nTipoInforme > 0 Then .WHERE(.TipoInforme.IGUAL(xFiltros.nTipoInforme))
      If xFiltros.nProceso > 0 Then .WHERE(.Proceso.IGUAL(xFiltros.nProceso))
      If xFiltros.nID_ModeloExcluir > 0 Then .WHERE(.evnevioID.DISTINTO(xFiltros.nID_ModeloExcluir))
      ' Shared mode keeps rows with the report form's TipoInforme, an empty ID_ModeloDesign and a
      ' non-null Design. It also limits Proceso to nProcesos when EsProcesoQueComparteModelos
      ' returns True.
      If xFiltros.lModeloCompartido Then
        .WHERE(.TipoInforme.IGUAL(oRptForm.nTipoInforme), .ID_ModeloDesign.ISEMPTY)
        Dim nProcesos As List(Of Integer) = Nothing
        If oRptForm.EsProcesoQueComparteModelos(oRptForm.Proceso, nProcesos) Then .WHERE(.Proceso.EN(nProcesos))
        .WHERE(.NO(.Design.IGUAL_NULL))
      End If
      .ORDER_BY(.Nombre)
    End With
    Listado.Execute()
    Dim oInforme As InformesCfgModeloCompartidoRow
    ' NombreProceso must be set before the combo reads it, because its getter throws until
    ' assigned. It is filled only in shared mode, the only mode that adds that column.
    If xFiltros.lModeloCompartido Then For Each oInforme In Listado : oInforme.NombreProceso = oRptForm.tvProcesos.GetValorByCodigo(oInforme.Proceso) : Next
    ' Holds the code the field had before the combo could change it; this is the value passed to
    ' PostValidacion.
    Dim nFichaClick As Integer = oGet.Codigo
    Using oCombo As New cValidCombo
      With oCombo
        .InitFromList(oGet, Listado, lForzar, cCampoNombre, "evnevioID")
        .AddColumn("evnevioID", "Ficha", "N(7)", 75)
        .AddColumn("Nombre", "Nombre", "C", 250)
        If xFiltros.lModeloCompartido Then .AddColumn("NombreProceso", "Proceso", "C", 250)
        ' Run returns True only when a row was accepted. A changed choice must pass PostValidacion
        ' before ResetOriginalText; any other path falls through to Return False.
        If .Run(True, Me) Then
          If .HaCambiado Then
            If Not PostValidacion(oGet, lForzar, eValidar, nFichaClick) Then Return False
            oGet.ResetOriginalText()
          End If
          Return True
        End If
      End With
    End Using
    Return False
  End Function
  Public Class InformesCfgModeloCompartidoList
    Inherits DatosList(Of InformesCfgModeloCompartidoRow)
    <NoDispose>
    Private _SQL As InformesCfg_G_SQL
    ''' <summary>
    ''' The builder is created once and reused, so SQLBase and callers of SQL build and run the same
    ''' query.
    ''' </summary>
    Public Overloads ReadOnly Property SQL() As InformesCfg_G_SQL
      Get
        If _SQL Is Nothing Then
          _SQL = New InformesCfg_G_SQL
        End If
        Return _SQL
      End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
      Get
        Return SQL
      End Get
    End Property
  End Class
  Public Class InformesCfgModeloCompartidoRow
    Inherits InformesCfg_G_Row
    Protected _NombreProceso As String, l_NombreProceso As Boolean
    '-----------------------------------------------------------
    Public Property NombreProceso As String
      Get
        If l_NombreProceso Then Return _NombreProceso Else Throw NoInicializado("NombreProceso")
      End Get
      Set(ByVal Value As String)
        l_NombreProceso = True
        ' Nothing is stored as is: setting Nothing over a stored name raises the event, while
        ' setting Nothing over Nothing raises nothing.
        If _NombreProceso IsNot Nothing Then
          If Not _NombreProceso.Equals(Value) Then _NombreProceso = Value : OnPropertyChanged("NombreProceso")
        Else
          If Value IsNot Nothing Then _NombreProceso = Value : OnPropertyChanged("NombreProceso")
        End If
      End Set
    End Property
  End Class
End Class
