' Stand-in for EvnevioCtls' EvnevioAppCore: the WPF Application a program inherits; it runs the start-up steps the program overrides and reads/writes its INI file.
Imports System.Threading
Imports System.Windows

Namespace EvnevioCtls
    ''' <summary>
    ''' The program's Application. StartApp (from Main) takes the single-instance mutex named in AppOptions, runs
    ''' CustomStartApp and RunAppWindow (which shows the main window and runs the message loop), then CleanUp, and
    ''' returns the exit code. The main window, once shown, calls Current.Iniciacion_PostSplash: AppInit_Foreground
    ''' (its False ends the program), AppInit_Background on StartUpThread, and CustomPostSplash.
    ''' </summary>
    Public Class EvnevioAppCore
        Inherits Application

        ''' <summary>The exit code of StartApp when another instance holds the mutex.</summary>
        Public Const ExitCodeOtraInstancia As Integer = 1

        ''' <summary>What Main tells the program before StartApp.</summary>
        Public Class AppOptionsBase
            ''' <summary>The command line.</summary>
            Public args As String() = {}
            ''' <summary>The name of the mutex that keeps a single instance running ("" or Nothing: no such limit).</summary>
            Public cMutexName As String = ""
            ''' <summary>Where the server INI is: a file, a folder holding ServerNet.ini, or "" for the program's folder.</summary>
            Public cPathServerNetINI As String = ""
        End Class

        Private Shared _Current As EvnevioAppCore
        Private Shared _StartUpThread As Thread
        Private oMutex As Mutex
        Private nExitCode As Integer

        ''' <summary>The options of the INI file the program works with (the program sets it at start).</summary>
        Protected Shared oCurrentConfig As INI_Options

        ''' <summary>The program's menu window, which dialogs return to when they close (Nothing while there is none).</summary>
        Public Shared Property oFrmMenu As Window

        Public Property AppOptions As AppOptionsBase = New AppOptionsBase

        Public Sub New()
            MyBase.New()
            _Current = Me
        End Sub

        ''' <summary>The running program's application object.</summary>
        Public Shared Shadows ReadOnly Property Current As EvnevioAppCore
            Get
                Return _Current
            End Get
        End Property

        Public Shared ReadOnly Property CurrentConfig As INI_Options
            Get
                Return oCurrentConfig
            End Get
        End Property

        ''' <summary>The thread that runs AppInit_Background (Nothing before Iniciacion_PostSplash starts it).</summary>
        Public Shared ReadOnly Property StartUpThread As Thread
            Get
                Return _StartUpThread
            End Get
        End Property

        Public Shared ReadOnly Property IsRunningStartupThread As Boolean
            Get
                Return _StartUpThread IsNot Nothing AndAlso _StartUpThread.IsAlive
            End Get
        End Property

        ''' <summary>Runs the program: see the class. Returns the exit code (ExitCodeOtraInstancia when another instance runs).</summary>
        Public Function StartApp() As Integer
            Aplicacion.Log.WriteLine("Inicio de {0} {1}", GetType(EvnevioAppCore).Name, String.Join(" ", If(AppOptions.args, {})))
            If Not String.IsNullOrEmpty(AppOptions.cMutexName) Then
                Dim lNueva As Boolean
                oMutex = New Mutex(True, AppOptions.cMutexName, lNueva)
                If Not lNueva Then
                    oMutex.Dispose()
                    oMutex = Nothing
                    Return ExitCodeOtraInstancia
                End If
            End If
            Try
                CustomStartApp()
                RunAppWindow()
            Finally
                CleanUp()
                If oMutex IsNot Nothing Then
                    oMutex.ReleaseMutex()
                    oMutex.Dispose()
                    oMutex = Nothing
                End If
            End Try
            Return nExitCode
        End Function

        Protected Overrides Sub OnExit(e As ExitEventArgs)
            nExitCode = e.ApplicationExitCode
            MyBase.OnExit(e)
        End Sub

        ''' <summary>
        ''' The start-up that needs the main window shown: AppInit_Foreground, then AppInit_Background on
        ''' StartUpThread and CustomPostSplash. False (AppInit_Foreground's) means the program must end.
        ''' </summary>
        Public Function Iniciacion_PostSplash() As Boolean
            If Not AppInit_Foreground() Then Return False
            _StartUpThread = New Thread(AddressOf AppInit_Background) With {.Name = "StartUpThread", .IsBackground = True}
            _StartUpThread.SetApartmentState(ApartmentState.STA)
            _StartUpThread.Start()
            CustomPostSplash()
            Return True
        End Function

        ''' <summary>First step of StartApp: settings that must be in place before any window.</summary>
        Protected Overridable Sub CustomStartApp()
        End Sub

        ''' <summary>Shows the main window and runs the message loop (Me.Run(window)); StartApp goes on when it returns.</summary>
        Protected Overridable Sub RunAppWindow()
        End Sub

        ''' <summary>The start-up work done on the UI thread once the main window shows; False ends the program.</summary>
        Protected Overridable Function AppInit_Foreground() As Boolean
            Return True
        End Function

        ''' <summary>The start-up work done meanwhile on StartUpThread.</summary>
        Protected Overridable Sub AppInit_Background()
        End Sub

        ''' <summary>The last start-up step, after the foreground work.</summary>
        Protected Overridable Sub CustomPostSplash()
        End Sub

        ''' <summary>Releases the program's objects after the loop (StartApp's last step).</summary>
        Protected Overridable Sub CleanUp()
        End Sub

        ''' <summary>
        ''' Reads oOpciones' INI file: empties the options, reads the file and hands it to ReadINI; INI_Loaded tells
        ''' whether it was read. A missing or unreadable file leaves the options empty and, with lAvisarSiFalla,
        ''' is reported (VC_Error). Returns INI_Loaded.
        ''' </summary>
        Public Function ReadINIFile(oOpciones As INI_Options, Optional lAvisarSiFalla As Boolean = True) As Boolean
            oOpciones.ResetAllOptions()
            Dim oINI As New AppINI
            Dim nError As Integer = oINI.ReadDataFile(oOpciones.PathINI)
            If nError <> INIFile.INI_OK Then
                If lAvisarSiFalla Then VC_Error.Show("No se pudo leer el fichero INI ""{0}"" (error {1})", oOpciones.PathINI, nError)
                Return False
            End If
            ReadINI(oOpciones, oINI)
            oOpciones.INI_Loaded = True
            Return True
        End Function

        ''' <summary>
        ''' Writes oOpciones to their INI file through WriteINI, keeping the file's other lines; nothing is written
        ''' when WriteINI answers False. True when the file was written.
        ''' </summary>
        Public Function WriteINIFile(oOpciones As INI_Options) As Boolean
            Dim oINI As New AppINI
            oINI.ReadDataFile(oOpciones.PathINI)
            If Not WriteINI(oOpciones, oINI) Then Return False
            Return oINI.SaveDataFile(oOpciones.PathINI) = INIFile.INI_OK
        End Function

        ''' <summary>Fills oOpciones from the file's keys (the program's subclass knows them).</summary>
        Protected Overridable Sub ReadINI(oOpciones As INI_Options, oINI As AppINI)
        End Sub

        ''' <summary>Puts oOpciones into the file's keys; False when there is nothing to write.</summary>
        Protected Overridable Function WriteINI(oOpciones As INI_Options, oINI As AppINI) As Boolean
            Return False
        End Function
    End Class
End Namespace
