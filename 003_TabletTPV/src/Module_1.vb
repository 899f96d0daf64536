' The program's entry point and WPF application class for the tablet point-of-sale app. Main
' builds the application object, fills in its options (arguments, mutex name, an empty INI path)
' and returns whatever StartApp returns. The overridden hooks of the base class load a server INI
' into a nested options class, merge resources and open the connection. They also show FrmMain and
' then tear down the shared global objects. AppInit_Foreground calls OpenConexion on
' VarsGloblales.oAppGlobal, which in this code only RunAppWindow assigns.
Imports System.Windows
Imports EvnevioCtls
Imports EvnevioGlobalResources

Module EntryPoint
    <STAThread>
    Public Function Main(args() As String) As Integer
        Dim app As New TabletTPV.AppTabletTPV
        With app.AppOptions
            .args = args
            .cMutexName = "Mutex ID String = 'GestionTPVTablet.Net'"
            .cPathServerNetINI = ""
        End With
        Return app.StartApp()
    End Function
End Module

Friend Class AppTabletTPV
    Inherits ClasesBase.EvnevioAppBase

    ''' <summary>
    ''' Returns the shared oCurrentConfig, which is Nothing until AppInit_Foreground assigns a new
    ''' ServerNetINI_Options to it.
    ''' </summary>
    Public Overloads Shared ReadOnly Property CurrentConfig As ServerNetINI_Options
        Get
            Return oCurrentConfig
        End Get
    End Property

    ''' <summary>
    ''' Run blocks until the main window's application loop ends, so the shutdown steps below run
    ''' only after the UI is finished.
    ''' </summary>
    Protected Overrides Sub RunAppWindow()
        VarsGloblales.oAppGlobal = New cAppGlobal()

        Dim frmPrincipal As New FrmMain
        Me.Run(frmPrincipal)

        EvnevioCtls.Aplicacion.PrepareAppShutdown()
        Me.Shutdown()

        ' The global is disposed and then cleared, so any later code that checks it sees Nothing
        ' instead of a disposed object.
        If (VarsGloblales.oAppGlobal IsNot Nothing) Then
            VarsGloblales.oAppGlobal.Dispose()
            VarsGloblales.oAppGlobal = Nothing
        End If
    End Sub
    Protected Overrides Sub CleanUp()
        MyBase.CleanUp()
        ' The base cleanup runs first; oAplicacionCols is disposed only if it was ever created.
        If Not (VarsGloblales.oAplicacionCols Is Nothing) Then VarsGloblales.oAplicacionCols.Dispose()
    End Sub

    Protected Overrides Function AppInit_Foreground() As Boolean
        ' The INI path must be set before ReadINIFile runs, because it decides which file ReadINI
        ' is fed from.
        oCurrentConfig = New ServerNetINI_Options()
        CurrentConfig.SetPathOfServerNetINI(AppOptions.cPathServerNetINI)
        MyBase.ReadINIFile(CurrentConfig, False)

        GlobalResources.AddAppBitmaps("/BinaryRes/BinaryRes.xaml", UriKind.Relative, False)
        ' Zoom stays at 1 because FrmMain scales its own panel to the screen when it loads.
        VC_Configuracion.Windows.ZoomFactor = 1
        VC_Configuracion.Windows.FrameZoomFactor = 1

        VarsGloblales.oAppGlobal.OpenConexion()

        Dim oUri As New Uri("/Startup/AppResources/ResourceList.xaml", UriKind.Relative)
        Me.Resources.MergedDictionaries.Add(New ResourceDictionary() With {.Source = oUri})

        ' Always returns True, so a failed step here shows up only as an exception.
        Return True
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Sub AppInit_Background()
    End Sub

    ''' <summary>
    ''' Copies six INI keys into the options; WriteINI writes back the same keys, so a key added
    ''' here needs adding there too.
    ''' </summary>
    Protected Overrides Sub ReadINI(oOpciones As INI_Options, oINI As AppINI)
        With CType(oOpciones, ServerNetINI_Options)
            .SQLServer = oINI.Item("SERVIDOR")
            .SQLUser = oINI.Item("USER")
            .SQLUserSA = oINI.Item("USERSA")
            .SQLPassword = oINI.Item("PASSWORD")
            .SQLPasswordSA = oINI.Item("PASSWORDSA")
            .TabletINI = oINI.Item("TABLETINI")
        End With
    End Sub
    Protected Overrides Function WriteINI(oOpciones As INI_Options, oINI As AppINI) As Boolean
        With CType(oOpciones, ServerNetINI_Options)
            ' Nothing is written unless the INI was loaded, so empty defaults never overwrite an
            ' existing file.
            If Not .INI_Loaded Then Return False
            oINI.Item("SERVIDOR") = .SQLServer
            oINI.Item("USER") = .SQLUser
            oINI.Item("USERSA") = .SQLUserSA
            oINI.Item("PASSWORD") = .SQLPassword
            oINI.Item("PASSWORDSA") = .SQLPasswordSA
            oINI.Item("TABLETINI") = .TabletINI
        End With
        Return True
    End Function

    Public Class ServerNetINI_Options
        Inherits INI_Options

        ''' <summary>
        ''' Clears every field except DirectorioBackUp and marks the options as not loaded.
        ''' </summary>
        Public Overrides Sub ResetAllOptions()
            Me.INI_Loaded = False
            Directorio = ""
            SQLServer = ""
            SQLUser = ""
            SQLUserSA = ""
            SQLPassword = ""
            SQLPasswordSA = ""
            TabletINI = ""
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Directorio As String
        Public Property DirectorioBackUp As String

        Public Property SQLServer As String
        Public Property SQLUser As String
        Public Property SQLUserSA As String
        Public Property SQLPassword As String
        Public Property SQLPasswordSA As String
        Public Property TabletINI As String
    End Class
End Class
