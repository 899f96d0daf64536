Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports ClasesBase
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Editors.Validation
Imports DevExpress.Xpf.Grid
Imports EvnevioCtls
Imports EvnevioCtls.VCget
Imports EvnevioDatos

Public Class cDlgPagoCobroPendiente
	Inherits cDialogoBasePadre
	Implements IClaseDialog

	'Variables Request o In-Out
	<NoDispose>
	Public xVars As New sVars

	''' <summary>
	''' rvVencimiento goes in and is modified in place on OK. lOK comes out.
	''' </summary>
	Public Class sVars
		Public Property rvVencimiento As VencimientosRow
		Public Property lOK As Boolean
	End Class

	'Formulario asociado a la clase
	Private oFrmDlg As FrmPagoCobroPendiente
	'Formulario que abre el diálogo
	Private oFrmPadre As ThemedWindow

	'Lista de datos
	Private tvMetodoPago As New MetodosPagoList

	'Variables internas
	Private nImporteTotal As Decimal
	Private nImportePagado As Decimal

	'El formulario puede ser un VWindowBase
	Public ReadOnly Property Formulario As VWindowBase Implements IClaseDialog.Formulario
		Get
			Return oFrmDlg
		End Get
	End Property

	Private oVWFrmPadre As EvnevioCtls.VWindowBase
	Private oFrmAbriendo As FrmAbriendo

	''' <summary>Arranque desde FrmListaVenc (ThemedWindow original)</summary>
    Public Shadows Sub Run(FrmPadre As ThemedWindow)
        oFrmPadre = FrmPadre
        Run()
    End Sub

    ''' <summary>Arranque desde VWindowBases</summary>
    Public Shadows Sub Run(FrmPadre As VWindowBase)
        oVWFrmPadre = FrmPadre
        Run()
    End Sub

    Private Function CanExecute() As Boolean Implements IClaseDialog.CanExecute
        Return True
    End Function

    ''' <summary>Punto de arranque</summary>
    Private Shadows Sub Run()
        ' The on-screen keyboard is hidden before the dialog opens. It shows again when an editor
        ' is touched or btnTeclado is pressed.
        VarsGloblales.oApoyo.HideTeclado()
        'Crear la instancia del formulario y llamar al Init
        oFrmDlg = New FrmPagoCobroPendiente
        Init(Me, oFrmDlg, Nothing, True, True, True, False, "Abriendo la pantalla...", False, True)
    End Sub

    ''' <summary>Inicializar variables</summary>
    Private Sub InitVars() Implements IClaseDialog.InitVars
        '============== Valores IN del formulario (normalmente hacia variables internas) NO ES NECESARIO
        nImporteTotal = xVars.rvVencimiento.Importe
        nImportePagado = xVars.rvVencimiento.Pagado

        '============== Transferir datos desde base de datos a variables del formulario
        CargarDatos()
    End Sub

    ''' <summary>Formatear los DAVs</summary>
    Private Sub InitDAVs() Implements IClaseDialog.InitDAVs

    End Sub

    ''' <summary>Ajuste de controles de formulario (remasterizados)</summary>
    Public Sub ReConfigureControls() Implements IClaseDialog.ReConfigureControls
        'Máscaras de los importes
        Dim dc As String = "N" & xAppVars.nDecimalesDivisa

        With oFrmDlg
            .sayImporte.Mask = dc
            .sayDiferencia.Mask = dc
            .getImporteVencimiento1.Mask = dc

            ' Pre-fills the amount with the full total while nothing is paid yet, otherwise with
            ' the amount already paid. Example: total 50 and paid 0 shows 50, so the difference is
            ' 0.
            .getImporteVencimiento1.EditValue = If(nImportePagado = 0, nImporteTotal, nImportePagado)
            ' Fills both labels and nImportePagado from the value just set, without waiting for a
            ' change event.
            CalcularDiferencia()

            'Cambiar el estado de los controles
            CambiarEstadoControles()

            'Reposicionar de nuevo el formulario respecto al padre
            .RepositionWindow(oFrmPadre)
        End With
    End Sub

    Public Sub CreateHandlers() Implements IClaseDialog.CreateHandlers
        'Manejadores de los controles que no usan DAVs
        With oFrmDlg
			.AutoHandlers.Button.Click(AddressOf Botones_Click, .btnOk, .btnCancel, .btnAjusPago1, .btnTeclado)
			.AutoHandlers.Add(BaseEdit.EditValueChangedEvent, New EditValueChangedEventHandler(AddressOf getImporteVencimiento1_EditValueChanged), .getImporteVencimiento1)
			.AutoHandlers.Add(BaseEdit.EditValueChangedEvent, New EditValueChangedEventHandler(AddressOf getComoPago1_EditValueChanged), .getComoPago1)
			.AutoHandlers.Add(UIElement.GotFocusEvent, New RoutedEventHandler(AddressOf get_GotFocus), .getImporteVencimiento1)
			' A preview (tunnelling) event on the grid reaches the handler before the touched
			' editor handles the press, so the keyboard opens first.
			.AutoHandlers.Add(UIElement.PreviewMouseDownEvent, New RoutedEventHandler(AddressOf Editor_PreviewMouseDown), .grdPrincipal)
        End With
    End Sub

    ''' <summary>Manejador global para mostrar primero el teclado cuando se toca en un editor</summary>
    Private Sub Editor_PreviewMouseDown(sender As Object, e As RoutedEventArgs)
        If TypeOf e.OriginalSource Is BaseEdit Then
            VarsGloblales.oApoyo.ShowTeclado()
        End If
    End Sub


    ''' <summary>Manejadores para seleccionar el contenido de un editor cuando recibe foco</summary>
    Private Sub get_GotFocus(o As Object, e1 As RoutedEventArgs)
        ' SelectAll is queued on the dispatcher so it runs after the focus change finishes, not
        ' inside it.
        Threading.Dispatcher.CurrentDispatcher.BeginInvoke(Sub() CType(o, TextEdit).SelectAll())
    End Sub

    Public Sub GetVarsForDAVs(ByRef oControl As IEvnevioValorCtls, eValidar As ValidarEventArgs, eClick As ClickEventArgs) Implements IClaseDialog.GetVarsForDAVs

    End Sub

    Public Sub PostValidacionControles(ByRef e As ValidationHandler.sPostValidacion) Implements IClaseDialog.PostValidacionControles
        'Nada
    End Sub

    ''' <summary>Click de los botones</summary>
    Private Shadows Sub Botones_Click(sender As Object, e As RoutedEventArgs)
        ' Checks run in this order and only the first failure is shown. Absolute values let
        ' negative dues pass: total -30 with paid -20 is accepted, paid -40 is rejected.
        If (e.OriginalSource Is oFrmDlg.btnOk) Then
            'Validar control a control
            If Math.Abs(nImportePagado) > Math.Abs(nImporteTotal) Then
                VarsGloblales.oApoyo.ShowMessage("El total del importe pagado debe ser igual o menor al importe a pagar", FrmMessage.eTipoMensaje.Error)
            ElseIf oFrmDlg.getComoPago1.SelectedItemValue Is Nothing Then
                VarsGloblales.oApoyo.ShowMessage("Debe establecer un método de pago", FrmMessage.eTipoMensaje.Error)
            ElseIf nImportePagado = 0 Then
                VarsGloblales.oApoyo.ShowMessage("Debe establecer un importe pagado válido", FrmMessage.eTipoMensaje.Error)
            Else
                'Si todo está chupao
                With xVars.rvVencimiento
                    ' Both the foreign key and the related row are set, so the ID and the
                    ' navigation row agree.
                    .ID_ComoPago = CType(oFrmDlg.getComoPago1.SelectedItemValue, MetodosPagoRow).evnevioID
                    .MetodosPago = CType(oFrmDlg.getComoPago1.SelectedItemValue, MetodosPagoRow)
                    .Pagado = nImportePagado
                    .Fecha = Date.Now 'Actualizar fecha para que aparezca en el lugar del pago, y no donde estuviese la fecha de vencimiento
                End With

                ' lOK is set to True only after every check passes. The caller reads it together
                ' with the updated row.
                xVars.lOK = True

                '=======> CERRAR
                oFrmDlg.Close()
            End If

        ElseIf (e.OriginalSource Is oFrmDlg.btnCancel) Then
            'Cancel
            xVars.lOK = False                           'Se empaqueta en el Send del diálogo

            '=======> CERRAR
            oFrmDlg.Close()

        ElseIf (e.OriginalSource Is oFrmDlg.btnAjusPago1) Then
            ' Pays the whole amount, which leaves a difference of 0.
            oFrmDlg.getImporteVencimiento1.EditValue = nImporteTotal
            CalcularDiferencia()

        ElseIf (e.OriginalSource Is oFrmDlg.btnTeclado) Then
            VarsGloblales.oApoyo.ShowTeclado()

        End If
    End Sub

    ''' <summary>Validar los controles</summary>
    Public Sub ValidarControles(oControl As IEvnevioValorCtls, ByRef lCancel As Boolean,
                                lForzar As Boolean,
                                eValidar As ValidarEventArgs,
                                ByRef cMsgNoValidado As String) Implements IClaseDialog.ValidarControles

    End Sub

    ''' <summary>Cargar datos en las variables: Carga valores de la BBDD</summary>
    Private Sub CargarDatos()
        '===========================>>>      Gestión de datos-valores
        Dim odlst As New cDataList
        With tvMetodoPago.SQL
            .SELEC(cSelecs.GetAllCamposSelectMetodosPago(tvMetodoPago.SQL))
            ' Only rows with Activo equal to 0 are listed, and methods whose Como is 8, 9 or 10
            ' never appear, so they cannot be chosen here.
            .WHERE(.Activo.IGUAL(0))
            .WHERE(.Como.NO_EN(9, 8, 10))
            .ORDER_BY(.NombreDoc)
            odlst.AddSelect(tvMetodoPago)
        End With
        odlst.Execute()
        '===========================<<<

        'Poner los métodos de pago
        With oFrmDlg.getComoPago1
            .ItemsSource = tvMetodoPago.VistaDEV

            Dim oMPFavorito As MetodosPagoRow = Nothing
            ' The default method is matched by NombreDoc. If none is configured or no listed row
            ' matches, the first item is selected.
            If xAppVars.metodoCobroDefecto.IsNotEmpty Then
                oMPFavorito = tvMetodoPago.SelectRow(
					Function(rv As MetodosPagoRow) rv.NombreDoc = xAppVars.metodoCobroDefecto
				)
            End If

            If oMPFavorito IsNot Nothing Then
                .SelectedItem = oMPFavorito
            Else
                .SelectedIndex = 0      'Si no hay un método de pago por defecto fijado, establecemos el primero
            End If
        End With
    End Sub

    Private Sub CalcularDiferencia()
        With oFrmDlg
            ' nImportePagado is always taken from the editor, and OK validates this copy, so every
            ' change to the editor must pass through here.
            nImportePagado = .getImporteVencimiento1.EditValue

            .sayImporte.EditValue = nImporteTotal
            ' Example: total 100 and paid 60 shows a difference of 40.
            .sayDiferencia.EditValue = nImporteTotal - nImportePagado
        End With
    End Sub

    'Manejadores de los controles que no usan DAVs
    Private Sub getImporteVencimiento1_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
        CalcularDiferencia()
    End Sub
    Private Sub getComoPago1_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
        CambiarEstadoControles()
    End Sub
    Private Sub CambiarEstadoControles()
        With oFrmDlg
            ' Forcing the amount to 0 raises EditValueChanged, so the difference goes back to the
            ' full total and OK is refused until a method is chosen.
            If .getComoPago1.SelectedIndex = -1 Then    'Comprobar que hay método de pago, porque si no hay no puede haber importe
                .getImporteVencimiento1.EditValue = 0D
                .getImporteVencimiento1.IsReadOnly = True
            Else
                .getImporteVencimiento1.IsReadOnly = False
            End If
        End With
    End Sub

    ''' <summary>Formulario cerrándose (se ejecuta al hacer el Close())</summary>
    Protected Overrides Sub ClosingDlg(e As EvnevioCtls.VWindowBase.ClosingEventArgs)
        'Retornar el foco a la ventana principal
        If (oFrmPadre IsNot Nothing) Then oFrmPadre.EndWait()

        ' EndWait is called on whichever parent started the dialog. Only one of the two Run
        ' overloads sets its field.
        If (oVWFrmPadre IsNot Nothing) Then oVWFrmPadre.EndWait()
    End Sub
End Class
