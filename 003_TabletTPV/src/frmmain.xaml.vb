' Startup window that scales its main panel to the screen and then decides whether the app
' continues. After the first render it runs the post-splash initialisation. Depending on the
' result, it either closes or hides itself and shows the menu as a modal dialog. AppClosed lets
' the menu hand a quit-or-continue decision back through the dispatcher.
Imports System.Windows
Imports System.Windows.Media
Imports EvnevioCtls

Public Class FrmMain

    Protected Overrides Sub OnInitialized(e As EventArgs)
        MyBase.OnInitialized(e)

        ' WindowLoaded removes this handler, so the scaling runs only on the first Loaded event.
        Me.AddHandler(FrameworkElement.LoadedEvent, New RoutedEventHandler(AddressOf WindowLoaded))
    End Sub

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        Try
            MyBase.OnContentRendered(e)

            ' A False result from the post-splash initialisation means the app should quit.
            Dim lFinalizar As Boolean = Not (EvnevioCtls.EvnevioAppCore.Current.Iniciacion_PostSplash())
            LanzarShell_o_Salir(lFinalizar)
        Catch ex1 As Exception
            ' Any startup error is shown in a message box, and End then terminates the process at
            ' once.
            System.Windows.Forms.MessageBox.Show(ex1.ToString, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk, System.Windows.Forms.MessageBoxDefaultButton.Button1)
            End
        End Try
    End Sub

    Private Sub WindowLoaded(sender As Object, e As RoutedEventArgs)
        Me.RemoveHandler(FrameworkElement.LoadedEvent, New RoutedEventHandler(AddressOf WindowLoaded))

        Dim nWidthAvailable = SystemParameters.WorkArea.Width
        Dim nHeightAvailable = SystemParameters.WorkArea.Height
        ' 1200 is the reference size: on a 1920 by 1040 work area the ratio is 1040/1200, about
        ' 0.87, so the panel shrinks to fit the shorter side.
        Dim ratio = Min(nWidthAvailable, nHeightAvailable) / 1200
        MainPanel.LayoutTransform = New ScaleTransform(ratio, ratio)
    End Sub

    Public Sub AppClosed(lFinalizar As Boolean)
        ' BeginInvoke queues the call on the UI thread and returns at once, so the caller's own
        ' code can finish first.
        Application.Current.Dispatcher.BeginInvoke(Threading.DispatcherPriority.Normal,
            New Action(Of Boolean)(AddressOf LanzarShell_o_Salir), lFinalizar)
    End Sub

    Private Sub LanzarShell_o_Salir(lFinalizar As Boolean)
        If lFinalizar Then
            If (EvnevioCtls.EvnevioAppCore.IsRunningStartupThread) Then
                ' Se quiere salir de la aplicación, pero seguimos en el thread de inicio
                ' => esperamos a que finalice
                Console.WriteLine("Sincronizando thread de inicio de la aplicación (el thread principal está esperando a que finalice '{0}')",
                                  EvnevioCtls.EvnevioAppCore.StartUpThread.Name)
                ' Join blocks the UI thread until the startup thread ends, so the window never
                ' closes while that thread is still running.
                EvnevioCtls.EvnevioAppCore.StartUpThread.Join()
                Console.WriteLine("Thread de inicio de la aplicación sincronizada")
            End If
            Me.Close()
        Else
            If (Not VarsGloblales.InitSesionEmpresa()) Then
                Me.Close()
            Else
                ' The form is hidden rather than closed, and the menu receives it through oFrmMain
                ' so that it can later call AppClosed.
                Me.Hide()

                Dim frmMenu As FrmMenuMetro = New FrmMenuMetro
                frmMenu.oFrmMain = Me
                frmMenu.ShowDialog()
            End If
        End If
    End Sub

End Class
