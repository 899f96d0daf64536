' Lets the user edit the header, description and priority of a report's computed fields in a grid,
' then saves them through the report. Run creates the window and passes it to the base Init.
' ReConfigureControls copies the rows of xVars.tvCampos that have DescripcionCalculada set into a
' fresh DescripcionesCamposList and binds it to the grid. On accept, each row's priority is merged
' into cStringsReport.tvPrioridades, the list is saved through xVars.oReport, and the report is
' refreshed. The caller must fill xVars before these methods run, because they read both of its
' members.
Imports EvnevioCtls, EvnevioDatos

Public Class cDlgDescripcionesCampos
    Inherits cDialogoBasePadre
    Implements IClaseDialog

    ''' <summary>
    ''' Input supplied by the caller: tvCampos is the source of the rows shown in the grid, and
    ''' oReport supplies nTipoInforme plus the save and refresh calls used on accept.
    ''' </summary>
    Public Structure sVarsEligeCajon
        <NoDispose>
        Public tvCampos As BindingFieldsList
        <NoDispose>
        Public oReport As cReportFormBase
    End Structure

    <NoDispose>
    Public xVars As New sVarsEligeCajon
    Private oFrmDlg As FieldDescriptionsDialog
    Private oFrmPadre As VWindowBase
    ''' <summary>
    ''' Rebuilt on every ReConfigureControls call, so edits made before a rebuild are discarded. It
    ''' is the list the grid shows, the grid handlers edit and the accept handler saves.
    ''' </summary>
    Private tvDescripciones As DescripcionesCamposList

    Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
        Get
            Return oFrmDlg
        End Get
    End Property

    ''' <summary>
    ''' Always returns True, so Run always takes the branch that builds the window.
    ''' </summary>
    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return True

    End Function

    ''' <summary>
    ''' FrmPadre may be omitted. It is stored in oFrmPadre and passed on to Init as given, Nothing
    ''' included.
    ''' </summary>
    Public Sub Run(Optional FrmPadre As VWindowBase = Nothing)
        If CanExecute() Then
            oFrmDlg = New FieldDescriptionsDialog
            oFrmPadre = FrmPadre

            MyBase.Init(Me, oFrmDlg, oFrmPadre, True, True, True, False, "Abriendo la pantalla...", False, True)

        Else
            ' Reached only when CanExecute is False. No window is created, and the method goes
            ' straight to WhenClosed_Invoke instead of Init.
            WhenClosed_Invoke()
        End If
    End Sub

    Private Sub InitVars() Implements IClaseDialog.InitVars
    End Sub

    Private Sub InitDAVs() Implements IClaseDialog.InitDAVs

    End Sub

    ''' <summary>
    ''' Needs oFrmDlg, so it can only work after Run has created the window.
    ''' </summary>
    Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
        Dim rw As DescripcionesCamposRow

        tvDescripciones = New DescripcionesCamposList
        tvDescripciones.AddAllColumns()
        ' Only fields with DescripcionCalculada True get a row. Other fields never appear in the
        ' grid and are not touched by the priority merge or the save.
        For Each rwCampos In xVars.tvCampos.SelectRows(Function(rv) rv.DescripcionCalculada)
            rw = tvDescripciones.AddNew
            rw.ID_DescripcionInformes = rwCampos.ID_DescripcionInformes
            rw.Tabla = rwCampos.TablaDescripcion
            rw.Campo = rwCampos.CampoDescripcion
            rw.Cabecera = rwCampos.CabeceraEdit
            rw.Descripcion = rwCampos.DescripcionEdit
            rw.AliasTabla = rwCampos.AliasTabla
            ' The flag is inverted into a hide value: Ordenable True gives OcultarOrden 0, and
            ' False gives 1.
            rw.OcultarOrden = If(rwCampos.Ordenable, 0, 1)
            ' Same inversion as OcultarOrden: VisibleEnBusqueda True gives 0, and False gives 1.
            rw.OcultarBusqueda = If(rwCampos.VisibleEnBusqueda, 0, 1)
            rw.Prioridad = rwCampos.Prioridad
            ' Keeps the loaded priority in its own field. Later writes to Prioridad leave it
            ' unchanged.
            rw.PrioridadOld = rwCampos.Prioridad

        Next

        With oFrmDlg.grdDescripciones
            ' The handlers below index tvDescripciones with the grid's e.Row, so rows in VistaGrid
            ' and in the list must keep the same order.
            .SetDataSource(tvDescripciones.VistaGrid)

            ' Puts the cursor on the Cabecera column of row 0. This call still runs when no field
            ' qualified and the list is empty.
            .SetCurrentItem(0, "Cabecera")

        End With

    End Sub

    ''' <summary>
    ''' Wires accept, cancel, context-menu and row-validation handlers onto controls of oFrmDlg, so
    ''' the window must already exist.
    ''' </summary>
    Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
        With oFrmDlg
            .AutoHandlers.OkCancel.Aceptar(AddressOf btnOKCancel_Aceptar, .btnOKCancel)
            .AutoHandlers.OkCancel.Cancelar(AddressOf btnOKCancel_Cancelar, .btnOKCancel)
            .AutoHandlers.DataGrid.CellContextMenuActions(AddressOf grdDescripciones_CellContextMenuActions, .grdDescripciones)
            .AutoHandlers.DataGrid.ValidarItem(AddressOf grdDescripciones_ValidarItem, .grdDescripciones)
        End With
    End Sub

    Protected Overrides Sub ShowDialog()
        With oFrmDlg
        End With
    End Sub

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As VCget.ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs
        Dim strName As String = oControl.Name

        Select Case strName
            Case Else
        End Select

    End Sub

    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean, lForzar As Boolean, eValidar As ValidarEventArgs, ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles

    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles

    End Sub

    ''' <summary>
    ''' Works in two phases: first it merges priorities into the shared
    ''' cStringsReport.tvPrioridades, then it saves the descriptions.
    ''' </summary>
    Private Sub btnOKCancel_Aceptar(sender As Object, e As System.Windows.RoutedEventArgs)

        ' tvPrioridades is changed before GuardarDescripciones runs, and those changes stay in
        ' place even when the save returns False.
        For Each rw In tvDescripciones
            ' Priority entries are keyed by report type, AliasTabla and Campo, not by Tabla. Two
            ' rows that differ only in Tabla therefore share one entry.
            Dim rwPrioridad = cStringsReport.tvPrioridades.SelectRow(Function(rv) rv.TipoInforme = xVars.oReport.nTipoInforme _
                                                                  AndAlso rv.AliasTabla = rw.AliasTabla _
                                                                  AndAlso rv.Campo = rw.Campo)
            ' A new entry is added only for a nonzero priority. For example, priority 0 with no
            ' entry adds nothing, while priority 3 adds an entry holding 3. An existing entry is
            ' overwritten even with 0, so this loop never removes entries.
            If rwPrioridad Is Nothing Then
                If rw.Prioridad <> 0 Then
                    rwPrioridad = cStringsReport.tvPrioridades.AddNew
                    With rwPrioridad
                        .AliasTabla = rw.AliasTabla
                        .Campo = rw.Campo
                        .Prioridad = rw.Prioridad
                        .TipoInforme = xVars.oReport.nTipoInforme
                    End With
                End If
            Else
                rwPrioridad.Prioridad = rw.Prioridad
            End If
        Next

        ' The window closes only when the save reports success. Otherwise it stays open with the
        ' edits intact. The report is refreshed before its bindings and fields are reread.
        If xVars.oReport.GuardarDescripciones(tvDescripciones) Then
            xVars.oReport.RefreshDescripciones()
            xVars.oReport.LeerBindingsAndFields()

            oFrmDlg.Close()
        End If
    End Sub

    Private Sub btnOKCancel_Cancelar(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Asks for confirmation, and the window closes only when the user answers yes. Nothing is
        ' reverted here, because an unsaved list is simply left behind with the window.
        Dim bCerrar As Boolean = RutTexto.YN_Message("¿Deseas cancelar los cambios?",
                                                              "Confirmación",
                                                              VC_Mensaje.eBotones.YesNo,
                                                              VC_Mensaje.eIconos.Question,
                                                              0)

        If bCerrar Then
            oFrmDlg.Close()
        End If
    End Sub

    Private Sub grdDescripciones_CellContextMenuActions(sender As Object, e As VCdataGridBase.CellContextMenuActionsEventArgs)
        With e.ContextMenuInfo
            ' The column key is compared in upper case, but the menu item keys must match exactly,
            ' case included.
            Select Case e.ColumnKey.ToUpper
                Case "CABECERA"
                    Select Case .ItemKey
                        Case "CopiarCabecera"
                            Dim rw = tvDescripciones.Item(e.Row)
                            ' With VB string equality, Nothing equals "", so a header that was
                            ' loaded as Nothing also gets filled. An existing header is never
                            ' overwritten.
                            If rw.Cabecera = "" Then
                                rw.Cabecera = rw.Campo
                            End If
                    End Select
                Case "DESCRIPCION"
                    Select Case .ItemKey
                        Case "CopiarDescripcion"
                            Dim rw = tvDescripciones.Item(e.Row)
                            If rw.Descripcion = "" Then
                                ' Copies from Cabecera, so using CopiarCabecera first and then
                                ' CopiarDescripcion fills both from Campo.
                                rw.Descripcion = rw.Cabecera
                            End If
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' After an edit, spreads the edited row's header and description to every row with the same
    ''' Tabla and Campo, the edited row included. For example, two rows with Tabla "T" and Campo "C"
    ''' but different AliasTabla always end up with identical text.
    ''' </summary>
    Private Sub grdDescripciones_ValidarItem(sender As Object, e As VCdataGridBase.ValidarItemEventArgs)
        With tvDescripciones.Item(e.Row)
            Dim strTabla As String = .Tabla
            Dim strCampo As String = .Campo
            Dim strCab As String = .Cabecera
            Dim strDescrip As String = .Descripcion

            For Each rw In tvDescripciones.SelectRows(Function(rv) rv.Tabla = strTabla AndAlso rv.Campo = strCampo)
                rw.Cabecera = strCab
                rw.Descripcion = strDescrip
            Next
        End With
    End Sub

    ''' <summary>
    ''' Every property pairs a backing field with an l_ flag. The getter throws NoInicializado until
    ''' the setter has run once, and the setter raises OnPropertyChanged only when the stored value
    ''' actually changes.
    ''' </summary>
    Public Class DescripcionesCamposRow
        Inherits cRowBase

        Protected _ID_DescripcionInformes As Integer
        Protected _OcultarBusqueda As Integer
        Protected _OcultarOrden As Integer
        Protected _Prioridad As Integer
        Protected _PrioridadOld As Integer
        Protected _Tabla As String
        Protected _Campo As String
        Protected _Cabecera As String
        Protected _Descripcion As String
        Protected _AliasTabla As String

        Public Property ID_DescripcionInformes As Integer
            Get
                If l_ID_DescripcionInformes Then
                    Return _ID_DescripcionInformes
                Else
                    Throw NoInicializado("ID_DescripcionInformes")
                End If
            End Get
            Set(value As Integer)
                ' The flag is set before the comparison, so assigning 0 to a new row marks it
                ' initialised without raising a change notification.
                l_ID_DescripcionInformes = True
                If _ID_DescripcionInformes <> value Then
                    _ID_DescripcionInformes = value
                    OnPropertyChanged("ID_DescripcionInformes")
                End If
            End Set
        End Property
        Protected l_ID_DescripcionInformes As Boolean

        Public Property OcultarBusqueda As Integer
            Get
                If l_OcultarBusqueda Then
                    Return _OcultarBusqueda
                Else
                    Throw NoInicializado("OcultarBusqueda")
                End If
            End Get
            Set(value As Integer)
                l_OcultarBusqueda = True
                If _OcultarBusqueda <> value Then
                    _OcultarBusqueda = value
                    OnPropertyChanged("OcultarBusqueda")
                End If
            End Set
        End Property
        Protected l_OcultarBusqueda As Boolean

        Public Property OcultarOrden As Integer
            Get
                If l_OcultarOrden Then
                    Return _OcultarOrden
                Else
                    Throw NoInicializado("OcultarOrden")
                End If
            End Get
            Set(value As Integer)
                l_OcultarOrden = True
                If _OcultarOrden <> value Then
                    _OcultarOrden = value
                    OnPropertyChanged("OcultarOrden")
                End If
            End Set
        End Property
        Protected l_OcultarOrden As Boolean

        Public Property Prioridad As Integer
            Get
                If l_Prioridad Then
                    Return _Prioridad
                Else
                    Throw NoInicializado("Prioridad")
                End If
            End Get
            Set(value As Integer)
                l_Prioridad = True
                If _Prioridad <> value Then
                    _Prioridad = value
                    OnPropertyChanged("Prioridad")
                End If
            End Set
        End Property
        Protected l_Prioridad As Boolean

        Public Property PrioridadOld As Integer
            Get
                If l_PrioridadOld Then
                    Return _PrioridadOld
                Else
                    Throw NoInicializado("PrioridadOld")
                End If
            End Get
            Set(value As Integer)
                l_PrioridadOld = True
                If _PrioridadOld <> value Then
                    _PrioridadOld = value
                    OnPropertyChanged("PrioridadOld")
                End If
            End Set
        End Property
        Protected l_PrioridadOld As Boolean

        Public Property Tabla As String
            Get
                If l_Tabla Then
                    Return _Tabla
                Else
                    Throw NoInicializado("Tabla")
                End If
            End Get
            Set(value As String)
                ' Null handling in the string setters: if the stored value is Nothing and the new
                ' value is also Nothing, the value is marked set but no event is raised. If the
                ' stored value is "x" and Nothing is assigned, Equals returns False, so the value
                ' becomes Nothing and the event is raised.
                l_Tabla = True
                If _Tabla IsNot Nothing Then
                    If _Tabla.Equals(value) = False Then
                        _Tabla = value
                        OnPropertyChanged("Tabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Tabla = value
                        OnPropertyChanged("Tabla")
                    End If
                End If
            End Set
        End Property
        Protected l_Tabla As Boolean

        Public Property Campo As String
            Get
                If l_Campo Then
                    Return _Campo
                Else
                    Throw NoInicializado("Campo")
                End If
            End Get
            Set(value As String)
                l_Campo = True
                If _Campo IsNot Nothing Then
                    If _Campo.Equals(value) = False Then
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
        Protected l_Campo As Boolean

        Public Property Cabecera As String
            Get
                If l_Cabecera Then
                    Return _Cabecera
                Else
                    Throw NoInicializado("Cabecera")
                End If
            End Get
            Set(value As String)
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If _Cabecera.Equals(value) = False Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property
        Protected l_Cabecera As Boolean

        Public Property Descripcion As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw NoInicializado("Descripcion")
                End If
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If _Descripcion.Equals(value) = False Then
                        _Descripcion = value
                        OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property
        Protected l_Descripcion As Boolean

        Public Property AliasTabla As String
            Get
                If l_AliasTabla Then
                    Return _AliasTabla
                Else
                    Throw NoInicializado("AliasTabla")
                End If
            End Get
            Set(value As String)
                l_AliasTabla = True
                If _AliasTabla IsNot Nothing Then
                    If _AliasTabla.Equals(value) = False Then
                        _AliasTabla = value
                        OnPropertyChanged("AliasTabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _AliasTabla = value
                        OnPropertyChanged("AliasTabla")
                    End If
                End If
            End Set
        End Property
        Protected l_AliasTabla As Boolean


    End Class

    ''' <summary>
    ''' A typed DatosList of DescripcionesCamposRow. Its AddNew, Item, SelectRows, AddAllColumns and
    ''' VistaGrid members all come from the base class.
    ''' </summary>
    Public Class DescripcionesCamposList
        Inherits DatosList(Of DescripcionesCamposRow)
    End Class


End Class
