' Drives a pick-list for a get control: a plain click or a validation builds a cValidCombo from a
' code/value source, runs it, writes the chosen row back and calls PostValidacion when the choice
' changed. The source is xFiltros.tvLista when set, otherwise the control's DatosLista with the
' codes in lstExcluir left out. The columns are the code and value pair plus any extra columns
' queued through AddColumn. Dialog and AltCombo button clicks are forwarded to the handler given
' to the constructor.
Imports EvnevioDatos
Imports EvnevioCtls
Imports EvnevioCtls.Data

Public Class cDAV_ListaGet
	Inherits ValidationHandler

#Region "Variables"
	''' <summary>
	''' Holds the options read during each validation; LlenakvVars fills it after the validation
	''' event is raised, and the values it holds then are the ones used.
	''' </summary>
	Public xFiltros As sFiltros
	''' <summary>
	''' Set from the optional oDAV argument, so it stays Nothing when the constructor gets no
	''' handler.
	''' </summary>
	Private ReadOnly oDAV_Click As ValidationHandler
	''' <summary>
	''' Holds the extra columns shown after the code and value columns. Validar empties it before
	''' raising the validation event, so only columns queued from that point on in the same
	''' validation are shown.
	''' </summary>
	Private ReadOnly oDtColumns As ColumnsListaGetList
#End Region

	Public Sub New(oPadre As Object, Optional oDAV As ValidationHandler = Nothing)
		Call Me.AsignaVariablesDAV(oPadre)

		oDAV_Click = oDAV

		oDtColumns = New ColumnsListaGetList
		oDtColumns.AddAllColumns()
	End Sub

#Region "Clases para los filtros y las columnas"
	''' <summary>
	''' Per-validation options: nAnchoLista is the total list width (0 becomes 1), lMostrarCodigo
	''' adds a 50-wide code column taken out of that width, a non-empty cColumnDescripcionAlt
	''' suppresses the value column, lstExcluir holds codes left out of the list, and tvLista, when
	''' set, replaces the control's own data.
	''' </summary>
	Public Class sFiltros
		Public nAnchoLista As Integer
		Public lTieneDeshabilitados As Boolean
		Public lMostrarCodigo As Boolean
		Public cCabeceraCodigo As String
		Public cCabeceraValor As String
		Public cColumnDescripcionAlt As String
		Public lGrande As Boolean
		Public lstExcluir As New List(Of Integer)()
		''' <summary>
		''' Copied to the combo's Modolista only when the control is not a VCflt.
		''' </summary>
		Public lModoLista As Boolean

        ''' <summary>
        ''' Used as given: lstExcluir is not applied to it, and the chosen row's value or code is
        ''' written back to the grid cell.
        ''' </summary>
        Public tvLista As CodigoValorList
	End Class

#End Region

#Region "Overrides"
    Public Overrides Sub Click(sender As Object, e As VCget.ClickEventArgs)
        ' A click outside any zone opens the list as a forced validation. A False result only
        ' means nothing was picked, and the click is marked handled either way.
        If e.Zona = VCget.eFlagsZonas.No_Tiene_Zona Then
            If Not Me.Validar(e.VCgetClicked, True, , e) Then
                Console.WriteLine("No se seleccionó un valor (no tiene importancia)")
            End If
            e.Handled = True

        ElseIf e.Zona = VCget.eFlagsZonas.Boton_de_Diálogo Then
            ' Both button zones go unchanged to oDAV_Click and are marked handled; clicks in other
            ' zones are left unhandled.
            oDAV_Click.Click(sender, e)
            e.Handled = True

        ElseIf e.Zona = VCget.eFlagsZonas.Boton_VC_AltCombo Then
            oDAV_Click.Click(sender, e)
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Validar"
    Private Function Validar(oGet As VCget, lForzar As Boolean, Optional eValidar As ValidarEventArgs = Nothing, Optional eClick As VCget.ClickEventArgs = Nothing) As Boolean
        ' Captured before the list runs, so PostValidacion receives the code the control held
        ' before the pick.
        Dim nId_Original As Integer = oGet.Codigo
        Dim xRet As eValidar_DAV
        Dim CodeFieldName As String = ""
        Dim cValueColumnName As String = ""
        Dim DataSource As IDatosList
        Dim lRet As Boolean

        oDtColumns.Clear()

        xRet = Me.Raise_Validar_DAV(oGet, lForzar, eValidar, 0)

        ' Only cancellation stops here; an empty value still goes on to open the list.
        If xRet = eValidar_DAV.SeCancelo Then
            Return False
        End If

        ' Debe ponerse después de lanzar el suceso
        Call Me.LlenakvVars(Of sFiltros)(oGet, xFiltros, eValidar, eClick)
        ' Because AndAlso binds tighter than OrElse, this stops when eValidar is set and
        ' cancelled, or when eClick is set and already handled, after LlenakvVars has run.
        If Not eValidar Is Nothing AndAlso eValidar.Cancel OrElse Not eClick Is Nothing AndAlso eClick.Handled Then Return False

        Using oValidCombo As New cValidCombo

            With oValidCombo
                ' Sources are tried in order: tvLista first, then a code/value pair list copied
                ' without excluded codes, then any other list whose code and value columns are
                ' found by name.
                If Not xFiltros.tvLista Is Nothing Then
                    CodeFieldName = "CodigoLista"
                    cValueColumnName = "ValorLista"
                    .InitFromList(oGet, xFiltros.tvLista, True, cValueColumnName, CodeFieldName, True)
                ElseIf TypeOf (oGet.DatosLista.NativeData_List) Is CodeValuePairList OrElse TypeOf (oGet.DatosLista.NativeData_List) Is List(Of CodeValuePair) Then
                    CodeFieldName = "CodigoLista"
                    cValueColumnName = "ValorLista"
                    Dim oLista As New CodigoValorList()
                    For Each oRow As CodeValuePair In oGet.DatosLista.NativeData_List
                        If xFiltros.lstExcluir.Contains(oRow.Code) Then
                            Continue For
                        End If
                        oLista.AddCodigoValorLista(oRow.Code, CStr(oRow.Value), "", True, False)
                    Next
                    DataSource = oLista
                    .InitFromList(oGet, oLista, True, cValueColumnName, CodeFieldName, True)
                Else
                    ' Column names are matched without regard to case. When several columns match,
                    ' the last one wins, and with no match the field name stays an empty string.
                    For Each oColumnInfo As DataSourceColumnInfo In oGet.DatosLista.Columns
                        Select Case oColumnInfo.Name.ToUpper()
                            Case "CODIGOLISTA", "CODIGO", "CODE", "EVNEVIOID", "ID"
                                CodeFieldName = oColumnInfo.Name
                            Case "VALORLISTA", "VALOR", "NOMBRE", "VALUE", "NAME"
                                cValueColumnName = oColumnInfo.Name
                        End Select
                    Next
                    ' With exclusions, the kept rows are copied into a new CodigoValorList, and
                    ' codes are read with CInt, so the code column must convert to Integer.
                    ' Without exclusions the native list is used as it is.
                    If xFiltros.lstExcluir.Any Then
                        DataSource = New CodigoValorList()
                        DataSource.AddAllColumns()
                        For Each row As cRowBase In DirectCast(oGet.DatosLista.NativeData_List, IDatosList).SelectRows(Function(rv) Not xFiltros.lstExcluir.Contains(CInt(rv.GetItem(CodeFieldName))), False, False, False, Nothing)
                            Dim oRow As CodigoValorRow = DirectCast(DataSource.AddNew(), CodigoValorRow)
                            oRow.CodigoLista = CInt(row.GetItem(CodeFieldName))
                            oRow.ValorLista = CStr(row.GetItem(cValueColumnName))
                            oRow = Nothing
                        Next
                    Else
                        DataSource = oGet.DatosLista.NativeData_List
                    End If
                    .InitFromList(oGet, DataSource, True, cValueColumnName, CodeFieldName, True)
                End If
                If xFiltros.lTieneDeshabilitados Then
                    ' The combo then reads each row's enabled state from the ValorEnabled column.
                    .ColumnaEnabled = "ValorEnabled"
                End If
                If xFiltros.lMostrarCodigo Then
                    .AddColumn(CodeFieldName, xFiltros.cCabeceraCodigo, "N(7)", 50, Nothing, False)
                End If

                ' Example: nAnchoLista 300 with the code shown gives a 50-wide code column and a
                ' 250-wide value column. nAnchoLista 0 gives a width of 1, and widths of 50 or
                ' less are never reduced.
                Dim nAncho As Integer = If(xFiltros.nAnchoLista = 0, 1, xFiltros.nAnchoLista)

                If xFiltros.lMostrarCodigo And nAncho > 50 Then nAncho = nAncho - 50
                ' The value column is added only when no alternative description column is named,
                ' and its header defaults to Valor.
                If xFiltros.cColumnDescripcionAlt = "" Then .AddColumn(cValueColumnName, If(xFiltros.cCabeceraValor = "", "Valor", xFiltros.cCabeceraValor), "C", nAncho, Nothing, True)

                With oDtColumns
                    If oDtColumns.Count > 0 Then
                        For Each oColumn As ColumnsListaGetRow In oDtColumns
                            ' Queued extra columns come after the code and value columns and are
                            ' never marked as the main column.
                            oValidCombo.AddColumn(oColumn.Name, oColumn.Header, oColumn.Mascara, oColumn.Ancho, oColumn.TipoControl, False)
                        Next
                    End If
                End With
                If Not eClick Is Nothing Then
                    .xVars.lAltCombo = eClick.AltCombo
                End If

                .xVars.lGrande = xFiltros.lGrande
                .xVars.cMsgFichaNoEncontrada = "No hay ningún elemento en la lista"

                If TypeOf (oGet) IsNot VCflt Then
                    .Modolista = xFiltros.lModoLista
                End If

                ' For tvLista, Run returns the chosen index in nRowIndex. When the control edits a
                ' grid column, the current row's cell gets that row's ValorLista if the cell holds
                ' a String, otherwise its CodigoLista.
                If Not xFiltros.tvLista Is Nothing Then
                    Dim nRowIndex As Integer = -1
                    ' Run siempre
                    lRet = .Run(Of CodigoValorRow)(True, Me, False, nRowIndex)
                    Dim oGridBase As VCdataGridBase = oGet.VC_base.DataGrid

                    If lRet AndAlso oGridBase IsNot Nothing AndAlso oGet.ColumnKey IsNot Nothing Then
                        Dim cBindingPath As String = oGridBase.Columns(oGet.ColumnKey).BindingKey

                        If TypeOf oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) Is String Then
                            oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) = xFiltros.tvLista(nRowIndex).ValorLista
                        Else
                            oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) = xFiltros.tvLista(nRowIndex).CodigoLista
                        End If
                    End If
                ElseIf TypeOf (oGet.DatosLista.NativeData_List) Is CodeValuePairList OrElse TypeOf (oGet.DatosLista.NativeData_List) Is CodigoValorList Then
                    Dim nRowIndex As Integer = -1
                    ' Run siempre
                    lRet = .Run(Of CodigoValorRow)(True, Me, False, nRowIndex)
                    Dim oGridBase As VCdataGridBase = oGet.VC_base.DataGrid

                    If lRet AndAlso oGridBase IsNot Nothing AndAlso oGet.ColumnKey IsNot Nothing Then
                        Dim cBindingPath As String = oGridBase.Columns(oGet.ColumnKey).BindingKey

                        If TypeOf oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) Is String Then
                            oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) = DirectCast(DataSource, CodigoValorList)(nRowIndex).ValorLista
                        Else
                            oGridBase.DataSource(cBindingPath, oGridBase.CurrentRow) = DirectCast(DataSource, CodigoValorList)(nRowIndex).CodigoLista
                        End If
                    End If
                Else
                    ' Other sources run without a row index and write nothing to a grid cell.
                    lRet = .Run(True, Me, False, -1)
                End If

                ' A run that picks nothing returns False. A pick that leaves the value unchanged
                ' skips PostValidacion and returns True.
                If lRet Then
                    If .HaCambiado Then
                        ' A rejection by PostValidacion returns False before ResetOriginalText is
                        ' called.
                        If Not PostValidacion(oGet, lForzar, eValidar, nId_Original) Then Return False
                        Call oGet.ResetOriginalText()
                    End If
                    Return True
                Else
                    Return False
                End If
            End With
        End Using
    End Function
#End Region

    ''' <summary>
    ''' Queues an extra list column: Boolean maps to the ExtraInt field and String to ExtraString,
    ''' while any other type reaches Stop. nAncho and nTipoControl are zero when omitted.
    ''' </summary>
    Public Sub AddColumn(nType As EvnevioDatos.eSystemType, cHeader As String, cMascara As String, Optional nAncho As Integer = Nothing, Optional nTipoControl As VCdataGridHeader.ControlTypes = Nothing)
        Dim oNewRow As ColumnsListaGetRow = oDtColumns.AddNew()

        Select Case nType
            Case EvnevioDatos.eSystemType.Boolean
                oNewRow.Name = "ExtraInt"
            Case EvnevioDatos.eSystemType.String
                oNewRow.Name = "ExtraString"
            Case Else
                Stop
        End Select
        oNewRow.Header = cHeader
        oNewRow.Mascara = cMascara
        oNewRow.Ancho = nAncho
        oNewRow.TipoControl = nTipoControl
        oNewRow = Nothing
    End Sub

    Public Class ColumnsListaGetList
        Inherits DatosList(Of ColumnsListaGetRow)

    End Class

    ''' <summary>
    ''' Row describing one extra column. Each property pairs a backing field with an l_ flag, so
    ''' reading a property that was never set throws NoInicializado instead of returning a default.
    ''' </summary>
    Public Class ColumnsListaGetRow
        Inherits cRowBase

#Region "Datos"
        Protected _Ancho As Integer
        Protected _Name As String
        Protected _Header As String
        Protected _Mascara As String
        Protected _TipoControl As VCdataGridHeader.ControlTypes
        ''' <summary>
        ''' Each flag is set by the first assignment to its property, even when the value assigned
        ''' equals the current one.
        ''' </summary>
        Protected l_Ancho As Boolean
        Protected l_Name As Boolean
        Protected l_Header As Boolean
        Protected l_Mascara As Boolean
        Protected l_TipoControl As Boolean
#End Region

#Region "Propiedades"
        Public Property Ancho As Integer
            Get
                If Me.l_Ancho Then
                    Return (Me._Ancho)
                End If

                Throw NoInicializado("Ancho")
            End Get

            Set(value As Integer)
                Me.l_Ancho = True
                ' PropertyChanged is raised only on a real change; assigning 0 to a fresh row
                ' marks Ancho as set but raises nothing, because the field already holds 0.
                If Me._Ancho = value Then Return

                Me._Ancho = value
                Me.OnPropertyChanged("Ancho")
            End Set
        End Property
        Public Property Name As String
            Get
                If Me.l_Name Then
                    Return (Me._Name)
                End If

                Throw NoInicializado("Name")
            End Get

            Set(value As String)
                Me.l_Name = True
                ' Null-safe comparison: Nothing assigned over Nothing, or an equal string, returns
                ' early without an event, and any other assignment stores the value and raises
                ' PropertyChanged.
                If (Not Me._Name Is Nothing) Then
                    If Me._Name.Equals(value) Then Return

                Else
                    If (value Is Nothing) Then Return
                End If

                Me._Name = value
                Me.OnPropertyChanged("Name")
            End Set
        End Property
        Public Property Header As String
            Get
                If Me.l_Header Then
                    Return (Me._Header)
                End If

                Throw NoInicializado("Header")
            End Get

            Set(value As String)
                Me.l_Header = True
                If (Not Me._Header Is Nothing) Then
                    If Me._Header.Equals(value) Then Return

                Else
                    If (value Is Nothing) Then Return
                End If

                Me._Header = value
                Me.OnPropertyChanged("Header")
            End Set
        End Property
        Public Property Mascara As String
            Get
                If Me.l_Mascara Then
                    Return (Me._Mascara)
                End If

                Throw NoInicializado("Mascara")
            End Get

            Set(value As String)
                Me.l_Mascara = True
                If (Not Me._Mascara Is Nothing) Then
                    If Me._Mascara.Equals(value) Then Return

                Else
                    If (value Is Nothing) Then Return
                End If

                Me._Mascara = value
                Me.OnPropertyChanged("Mascara")
            End Set
        End Property
        Public Property TipoControl As VCdataGridHeader.ControlTypes
            Get
                If Me.l_TipoControl Then
                    Return (Me._TipoControl)
                End If

                Throw NoInicializado("TipoControl")
            End Get

            Set(value As VCdataGridHeader.ControlTypes)
                Me.l_TipoControl = True
                If Me._TipoControl = value Then Return

                Me._TipoControl = value
                Me.OnPropertyChanged("TipoControl")
            End Set
        End Property

#End Region


    End Class

End Class
