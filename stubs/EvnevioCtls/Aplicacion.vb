' Stand-in for EvnevioCtls' Aplicacion and EvnevioException: facts about the running program, its log, paths and shutdown; the library's exception.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Threading

Namespace EvnevioCtls
    Public NotInheritable Class Aplicacion
        Private Sub New()
        End Sub

        ''' <summary>The folders of the program.</summary>
        Public Enum eAppPaths
            ''' <summary>The program's folder of data files: %APPDATA%\&lt;program&gt;\.</summary>
            AppData
        End Enum

        ''' <summary>True while code runs from the debugger's immediate window (the host sets it); controls then skip their loading work.</summary>
        Public Shared Property IsInmediate As Boolean

        ''' <summary>True while a debugger is attached: the code then stops (Stop) where something unexpected happens.</summary>
        Public Shared ReadOnly Property IsDebug As Boolean
            Get
                Return Debugger.IsAttached
            End Get
        End Property

        ''' <summary>The debugging mode the user switched on: extra options of the developer's forms.</summary>
        Public Shared Property ModoDepuracion As Boolean

        ''' <summary>True when someone sits at the program (not a service or an unattended run): errors are then shown as messages.</summary>
        Public Shared Property IsInteractive As Boolean = Environment.UserInteractive

        ''' <summary>True on the maker's own computers (the host says so); windows there may grow beyond the screen.</summary>
        Public Shared Property IsInEvnevioHQ As Boolean

        ''' <summary>True inside a designer (Visual Studio's) rather than a running program.</summary>
        Public Shared ReadOnly Property IsDesign As Boolean
            Get
                Return LicenseManager.UsageMode = LicenseUsageMode.Designtime
            End Get
        End Property

        ''' <summary>The program's log: lines go to the trace listeners and to the file Log.txt in the program's data folder.</summary>
        Public Shared ReadOnly Property Log As New LogWriter

        ''' <summary>The folder, ending in a separator, so that a file name can be appended to it; it is created if missing.</summary>
        Public Shared Function Path(nPath As eAppPaths) As String
            Dim cPrograma As String = If(Reflection.Assembly.GetEntryAssembly()?.GetName.Name, "EvnevioApp")
            Dim cCarpeta As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), cPrograma)
            Directory.CreateDirectory(cCarpeta)
            Return cCarpeta & IO.Path.DirectorySeparatorChar
        End Function

        ''' <summary>A path in the temporary folder for a file named cNombre with extension cExtension (characters a file name cannot hold become "_").</summary>
        Public Shared Function GetTempFileName(cNombre As String, Optional cExtension As String = "tmp") As String
            Dim cLimpio As String = String.Concat(If(cNombre, "").Select(Function(c) If(IO.Path.GetInvalidFileNameChars.Contains(c), "_"c, c)))
            If cLimpio = "" Then cLimpio = IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName)
            Return IO.Path.Combine(IO.Path.GetTempPath, cLimpio & "." & cExtension.TrimStart("."c))
        End Function

        ''' <summary>Lets the dispatcher of this thread run its queued work down to nPrioridad before going on.</summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Sub DoEvents(Optional nPrioridad As DispatcherPriority = DispatcherPriority.Background)
            Dispatcher.CurrentDispatcher.Invoke(nPrioridad, New Action(Sub()
                                                                      End Sub))
        End Sub

        ''' <summary>
        ''' Called once the main window's loop has ended, before Shutdown: closes the windows still open, so
        ''' their Closing handlers run while the session's objects exist, and flushes the log.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Sub PrepareAppShutdown()
            Dim oApp = Application.Current
            If oApp IsNot Nothing Then
                For Each oVentana As Window In oApp.Windows.Cast(Of Window).ToList
                    oVentana.Close()
                Next
            End If
            Trace.Flush()
        End Sub

        ''' <summary>The log's writer.</summary>
        Public NotInheritable Class LogWriter
            Private ReadOnly oBloqueo As New Object

            ''' <summary>Writes a line, formatted as String.Format, with the time in front.</summary>
            Public Sub WriteLine(cFormato As String, ParamArray aArgs() As Object)
                Dim cLinea As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & If(aArgs Is Nothing OrElse aArgs.Length = 0, cFormato, String.Format(cFormato, aArgs))
                Trace.WriteLine(cLinea)
                SyncLock oBloqueo
                    Try
                        System.IO.File.AppendAllText(Path(eAppPaths.AppData) & "Log.txt", cLinea & Environment.NewLine)
                    Catch ex As IOException
                        Trace.WriteLine("No se pudo escribir en el log: " & ex.Message)
                    End Try
                End SyncLock
            End Sub
        End Class
    End Class

    ''' <summary>An error the maker's code raises on purpose.</summary>
    Public Class EvnevioException
        Inherits Exception

        Public Sub New(cMensaje As String)
            MyBase.New(cMensaje)
        End Sub
    End Class
End Namespace
