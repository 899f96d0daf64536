' Adds an Info property to the WPF application class that wraps the currently executing assembly
' in a new AssemblyInfo object on every read, with no caching.
Partial Public Class Application
    Inherits Global.System.Windows.Application

    Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <Global.System.Diagnostics.DebuggerHidden()> _
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
