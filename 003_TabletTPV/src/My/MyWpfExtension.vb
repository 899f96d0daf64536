' Compiles only when the _MyType constant is not "Empty", and adds a module to the My namespace
' that exposes the running application object, computer, user, log and a set of lazily created
' windows. Computer, User, Log and Windows each come from a ThreadSafeObjectProvider, which
' creates one instance per thread on first request and hands that same instance back on later
' requests from that thread. MyWindows keeps one public backing field per window type. Each
' property getter passes its field to Create__Instance__, which constructs the window on the first
' read and returns the stored one afterward. Each setter accepts only Nothing, and clearing the
' field makes the next read build a fresh window. A thread-static hashtable records which window
' types are being constructed, so a window constructor that reads its own property gets an
' exception instead of endless recursion.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF projects.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        ''' <summary>
        ''' One Computer object per thread, created on first request, so reading My.Computer on two
        ''' different threads yields two separate objects.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        ''' <summary>
        ''' Same per-thread, create-on-demand rule as s_Computer, applied to the user object.
        ''' </summary>
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        ''' <summary>
        ''' Because MyWindows itself is handed out per thread, every window backing field inside it
        ''' is per thread as well.
        ''' </summary>
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        ''' <summary>
        ''' The log object is also per thread, so different threads never share one Log instance
        ''' through this provider.
        ''' </summary>
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)
        ''' <summary>
        ''' Returns the current application object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Global.TabletTPV.Application
            Get
                ' Application.Current is shared by the whole application and is cast to this
                ' project's Application subclass. The cast raises InvalidCastException if a
                ' different Application type is running, and it yields Nothing if no application
                ' object exists yet.
                Return CType(Global.System.Windows.Application.Current, Global.TabletTPV.Application)
            End Get
        End Property
        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                ' The first read on a thread makes the provider construct the Computer object, and
                ' later reads on that thread reuse it.
                Return s_Computer.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Returns information for the current user.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                ' Same per-thread reuse as Computer, so every read of My.User on one thread
                ' returns the same object.
                Return s_User.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Returns application log object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                ' Repeated reads of My.Log on one thread return one object, so settings changed on
                ' it persist for that thread.
                Return s_Log.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Provides access to WPF windows defined in this project or added to this project. This property is instantiated
        ''' on startup for applications using the Windows Presentation Foundation (WPF) technology. Any created 
        ''' Window object is tracked automatically. 
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' For example, My.Windows.FrmMain read on a worker thread returns a different
                ' MyWindows object, and therefore a different FrmMain, from the one on the UI
                ' thread.
                Return s_Windows.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Represents the collection of WPF windows defined in this project or added to this project.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class MyWindows
            <Global.System.ThreadStatic()> Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable
            ''' <summary>
            ''' Shared factory behind every window getter below. It returns the passed instance
            ''' unchanged when one exists. Otherwise it builds a new T with its public parameterless
            ''' constructor while T is marked in s_WindowBeingCreated. The caller stores the result
            ''' back into its own backing field.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal Instance As T) As T
                ' A Nothing field is the only signal for construction. The getter stores any
                ' non-Nothing value back, so it is never replaced here.
                If Instance Is Nothing Then
                    If s_WindowBeingCreated IsNot Nothing Then
                        ' A match means T's constructor, directly or through code it calls, is
                        ' reading its own My.Windows property. The backing field is still Nothing
                        ' at that point, because the getter only assigns after New T() returns.
                        ' Without this check that read would start another New T(), and the
                        ' nesting would never end.
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' First window construction on this thread, so the table is allocated
                        ' here.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable
                    End If
                    ' T is marked before construction starts. The check above guarantees the key
                    ' is absent, so Add cannot fail on a duplicate. Other types stay unmarked, so
                    ' FrmMain's constructor may still read My.Windows.FrmConfig. During that
                    ' nested read both types are in the table at once.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Try
                        ' If the constructor throws, the exception goes to the caller and the
                        ' backing field keeps its Nothing, so the next read tries construction
                        ' again.
                        Return New T()
                    Finally
                        ' Runs on success and on failure alike, so neither a finished nor a failed
                        ' construction leaves T marked and blocks later reads on this thread.
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    ' An existing instance comes back even if its window has already been closed.
                    ' Only the property setter clears the field.
                    Return Instance
                End If
            End Function
            ''' <summary>
            ''' Writes Nothing through the ByRef parameter into the caller's backing field. It
            ''' neither closes nor disposes the window, so a window on screen stays open and only
            ''' loses its My.Windows reference.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                ' ThreadSafeObjectProvider needs this public parameterless constructor to create
                ' MyWindows itself.
                MyBase.New()
            End Sub
            ''' <summary>
            ''' Returns a string representation for this object.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                ' Behaves exactly like Object.ToString. The override only carries the
                ' EditorBrowsable attribute that hides the member from IntelliSense on My.Windows,
                ' and the same holds for Equals and GetHashCode below.
                Return MyBase.ToString()
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                ' Reference equality, unchanged from Object.
                Return MyBase.Equals(o)
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode()
            End Function
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                ' Overloads hides Object.GetType for callers whose static type is MyWindows. The
                ' class is NotInheritable, so the fixed GetType(MyWindows) matches what
                ' Object.GetType would report.
                Return GetType(MyWindows)
            End Function
            Public Property FrmAbriendo() As FrmAbriendo
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Storing the result back into m_FrmAbriendo is what makes later reads reuse
                    ' the window. Without that assignment, every read would build a new one.
                    m_FrmAbriendo = Create__Instance__(Of FrmAbriendo)(m_FrmAbriendo)
                    Return m_FrmAbriendo
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmAbriendo)
                    ' Is compares references. Assigning the current instance, or assigning Nothing
                    ' while the field is already Nothing, therefore returns without any effect.
                    If value Is m_FrmAbriendo Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmAbriendo)(m_FrmAbriendo)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmAbriendo As FrmAbriendo
            Public Property FrmArticulo() As FrmArticulo
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Creating the window does not show it. The caller still has to call Show or
                    ' ShowDialog on the returned object.
                    m_FrmArticulo = Create__Instance__(Of FrmArticulo)(m_FrmArticulo)
                    Return m_FrmArticulo
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmArticulo)
                    If value Is m_FrmArticulo Then Exit Property
                    ' Any other non-Nothing value is refused. The only way to change what
                    ' FrmArticulo returns is to clear it and let the next read construct a new
                    ' one.
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmArticulo)(m_FrmArticulo)
                End Set
            End Property
            ''' <summary>
            ''' Public, so code can test m_FrmArticulos for Nothing without triggering construction,
            ''' which reading FrmArticulos always does.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmArticulo As FrmArticulo
            Public Property FrmArticulos() As FrmArticulos
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmArticulos = Create__Instance__(Of FrmArticulos)(m_FrmArticulos)
                    Return m_FrmArticulos
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmArticulos)
                    If value Is m_FrmArticulos Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmArticulos)(m_FrmArticulos)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmArticulos As FrmArticulos
            Public Property FrmCategorias() As FrmCategorias
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' The window is constructed on whichever thread first reads this property, and
                    ' WPF requires that thread to use the STA apartment.
                    m_FrmCategorias = Create__Instance__(Of FrmCategorias)(m_FrmCategorias)
                    Return m_FrmCategorias
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmCategorias)
                    If value Is m_FrmCategorias Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmCategorias)(m_FrmCategorias)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmCategorias As FrmCategorias
            Public Property FrmClientes() As FrmClientes
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Inside FrmClientes's own constructor, reading this property throws
                    ' InvalidOperationException from Create__Instance__. Reading a different
                    ' window's property there is allowed.
                    m_FrmClientes = Create__Instance__(Of FrmClientes)(m_FrmClientes)
                    Return m_FrmClientes
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmClientes)
                    If value Is m_FrmClientes Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' After this, the next read builds a second, distinct instance. For example, a
                    ' read gives A, setting Nothing clears the field, and the next read gives B,
                    ' while A lives on wherever else it is referenced.
                    Dispose__Instance__(Of FrmClientes)(m_FrmClientes)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmClientes As FrmClientes
            Public Property FrmCobrosPendientes() As FrmCobrosPendientes
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' FrmCobrosPendientes must derive from Window and have a public parameterless
                    ' constructor to satisfy the constraints on Create__Instance__.
                    m_FrmCobrosPendientes = Create__Instance__(Of FrmCobrosPendientes)(m_FrmCobrosPendientes)
                    Return m_FrmCobrosPendientes
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmCobrosPendientes)
                    If value Is m_FrmCobrosPendientes Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmCobrosPendientes)(m_FrmCobrosPendientes)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmCobrosPendientes As FrmCobrosPendientes
            Public Property FrmConfig() As FrmConfig
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Closing the FrmConfig window does not clear m_FrmConfig. This getter keeps
                    ' returning the closed instance until the property is set to Nothing, and WPF
                    ' will not show a closed window again.
                    m_FrmConfig = Create__Instance__(Of FrmConfig)(m_FrmConfig)
                    Return m_FrmConfig
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmConfig)
                    If value Is m_FrmConfig Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmConfig)(m_FrmConfig)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmConfig As FrmConfig
            Public Property FrmDocsClientes() As FrmDocsClientes
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Both accessors carry DebuggerHidden, so the debugger neither stops in them
                    ' nor steps into them. To watch construction, break in the FrmDocsClientes
                    ' constructor.
                    m_FrmDocsClientes = Create__Instance__(Of FrmDocsClientes)(m_FrmDocsClientes)
                    Return m_FrmDocsClientes
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmDocsClientes)
                    If value Is m_FrmDocsClientes Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmDocsClientes)(m_FrmDocsClientes)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmDocsClientes As FrmDocsClientes
            Public Property FrmDocsProveedores() As FrmDocsProveedores
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmDocsProveedores = Create__Instance__(Of FrmDocsProveedores)(m_FrmDocsProveedores)
                    Return m_FrmDocsProveedores
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmDocsProveedores)
                    If value Is m_FrmDocsProveedores Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' Dispose__Instance__ receives the field ByRef, so its assignment of Nothing
                    ' lands in m_FrmDocsProveedores itself rather than in a copy.
                    Dispose__Instance__(Of FrmDocsProveedores)(m_FrmDocsProveedores)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmDocsProveedores As FrmDocsProveedores
            Public Property FrmGaleria() As FrmGaleria
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmGaleria = Create__Instance__(Of FrmGaleria)(m_FrmGaleria)
                    Return m_FrmGaleria
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmGaleria)
                    If value Is m_FrmGaleria Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmGaleria)(m_FrmGaleria)
                End Set
            End Property
            ''' <summary>
            ''' Assigning this field directly skips the setter's Nothing-only rule. The getter then
            ''' returns whatever was stored, because Create__Instance__ passes any non-Nothing value
            ''' straight through.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmGaleria As FrmGaleria
            Public Property FrmGaleriaDetallada() As FrmGaleriaDetallada
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Holds at most one FrmGaleriaDetallada per MyWindows object. Extra
                    ' independent instances can only come from calling New directly, outside this
                    ' property.
                    m_FrmGaleriaDetallada = Create__Instance__(Of FrmGaleriaDetallada)(m_FrmGaleriaDetallada)
                    Return m_FrmGaleriaDetallada
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmGaleriaDetallada)
                    If value Is m_FrmGaleriaDetallada Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmGaleriaDetallada)(m_FrmGaleriaDetallada)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmGaleriaDetallada As FrmGaleriaDetallada
            Public Property FrmGaleriaPrecios() As FrmGaleriaPrecios
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' If the FrmGaleriaPrecios constructor reads My.Windows.FrmGaleria while that
                    ' is still Nothing, the inner construction runs first. Both types stay marked
                    ' until it returns.
                    m_FrmGaleriaPrecios = Create__Instance__(Of FrmGaleriaPrecios)(m_FrmGaleriaPrecios)
                    Return m_FrmGaleriaPrecios
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmGaleriaPrecios)
                    If value Is m_FrmGaleriaPrecios Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmGaleriaPrecios)(m_FrmGaleriaPrecios)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmGaleriaPrecios As FrmGaleriaPrecios
            Public Property FrmGet() As FrmGet
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' The reentrancy table is shared across the class per thread, while m_FrmGet
                    ' belongs to one MyWindows object. On a single thread the two line up, because
                    ' the provider gives that thread one MyWindows.
                    m_FrmGet = Create__Instance__(Of FrmGet)(m_FrmGet)
                    Return m_FrmGet
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmGet)
                    If value Is m_FrmGet Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmGet)(m_FrmGet)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmGet As FrmGet
            Public Property FrmGrupos() As FrmGrupos
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Construction is lazy. Until the first read, no FrmGrupos exists and none of
                    ' its constructor's side effects have run.
                    m_FrmGrupos = Create__Instance__(Of FrmGrupos)(m_FrmGrupos)
                    Return m_FrmGrupos
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmGrupos)
                    If value Is m_FrmGrupos Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmGrupos)(m_FrmGrupos)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmGrupos As FrmGrupos
            Public Property FrmHistoricoCobros() As FrmHistoricoCobros
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmHistoricoCobros = Create__Instance__(Of FrmHistoricoCobros)(m_FrmHistoricoCobros)
                    Return m_FrmHistoricoCobros
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmHistoricoCobros)
                    ' The identity test comes before the Nothing test. That order lets a caller
                    ' assign back the instance it just read, which is not Nothing, without an
                    ' exception.
                    If value Is m_FrmHistoricoCobros Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmHistoricoCobros)(m_FrmHistoricoCobros)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmHistoricoCobros As FrmHistoricoCobros
            Public Property FrmHistoricoDocumentos() As FrmHistoricoDocumentos
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmHistoricoDocumentos = Create__Instance__(Of FrmHistoricoDocumentos)(m_FrmHistoricoDocumentos)
                    Return m_FrmHistoricoDocumentos
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmHistoricoDocumentos)
                    If value Is m_FrmHistoricoDocumentos Then Exit Property
                    ' For example, with the field Nothing and a new FrmHistoricoDocumentos X
                    ' assigned, X Is Nothing fails, X IsNot Nothing holds, and ArgumentException
                    ' is thrown.
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmHistoricoDocumentos)(m_FrmHistoricoDocumentos)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmHistoricoDocumentos As FrmHistoricoDocumentos
            Public Property FrmImageEdit() As FrmImageEdit
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' The field keeps a reference for the life of this MyWindows object, so a
                    ' closed FrmImageEdit stays reachable and is not collected until this property
                    ' is cleared.
                    m_FrmImageEdit = Create__Instance__(Of FrmImageEdit)(m_FrmImageEdit)
                    Return m_FrmImageEdit
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmImageEdit)
                    If value Is m_FrmImageEdit Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmImageEdit)(m_FrmImageEdit)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmImageEdit As FrmImageEdit
            Public Property FrmMain() As FrmMain
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' If no main window has been set yet, WPF makes the first Window instantiated
                    ' in the application its MainWindow. Which My.Windows property is read first
                    ' can therefore decide that.
                    m_FrmMain = Create__Instance__(Of FrmMain)(m_FrmMain)
                    Return m_FrmMain
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmMain)
                    If value Is m_FrmMain Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmMain)(m_FrmMain)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmMain As FrmMain
            Public Property FrmMenuMetro() As FrmMenuMetro
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' After the first read, each further read costs only the Nothing test in
                    ' Create__Instance__.
                    m_FrmMenuMetro = Create__Instance__(Of FrmMenuMetro)(m_FrmMenuMetro)
                    Return m_FrmMenuMetro
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmMenuMetro)
                    If value Is m_FrmMenuMetro Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmMenuMetro)(m_FrmMenuMetro)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmMenuMetro As FrmMenuMetro
            Public Property FrmMessage() As FrmMessage
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' All readers share one object, so two callers that each read FrmMessage and
                    ' change its contents are editing the same window.
                    m_FrmMessage = Create__Instance__(Of FrmMessage)(m_FrmMessage)
                    Return m_FrmMessage
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmMessage)
                    If value Is m_FrmMessage Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmMessage)(m_FrmMessage)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmMessage As FrmMessage
            Public Property FrmPago() As FrmPago
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' If FrmPago is set to Nothing while the old instance is still open, the next
                    ' read yields a separate window, and two can then be on screen at once.
                    m_FrmPago = Create__Instance__(Of FrmPago)(m_FrmPago)
                    Return m_FrmPago
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmPago)
                    If value Is m_FrmPago Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmPago)(m_FrmPago)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmPago As FrmPago
            Public Property FrmPagoCobroPendiente() As FrmPagoCobroPendiente
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' There is no locking. Reads through My.Windows on different threads reach
                    ' different MyWindows objects and therefore different m_FrmPagoCobroPendiente
                    ' fields.
                    m_FrmPagoCobroPendiente = Create__Instance__(Of FrmPagoCobroPendiente)(m_FrmPagoCobroPendiente)
                    Return m_FrmPagoCobroPendiente
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmPagoCobroPendiente)
                    If value Is m_FrmPagoCobroPendiente Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmPagoCobroPendiente)(m_FrmPagoCobroPendiente)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmPagoCobroPendiente As FrmPagoCobroPendiente
            Public Property FrmPaises() As FrmPaises
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_FrmPaises = Create__Instance__(Of FrmPaises)(m_FrmPaises)
                    Return m_FrmPaises
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmPaises)
                    If value Is m_FrmPaises Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' Clearing goes through Dispose__Instance__ rather than assigning m_FrmPaises
                    ' = Nothing here, but the effect is that same single assignment.
                    Dispose__Instance__(Of FrmPaises)(m_FrmPaises)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmPaises As FrmPaises
            Public Property FrmProveedores() As FrmProveedores
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Returns the window in whatever state its last user left it, including size,
                    ' position and control contents, because the same object is reused across
                    ' reads.
                    m_FrmProveedores = Create__Instance__(Of FrmProveedores)(m_FrmProveedores)
                    Return m_FrmProveedores
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmProveedores)
                    If value Is m_FrmProveedores Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmProveedores)(m_FrmProveedores)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmProveedores As FrmProveedores
            Public Property FrmSeleccionarStock() As FrmSeleccionarStock
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' While its constructor runs, GetType(FrmSeleccionarStock) is marked. Any code
                    ' it calls that reads this property throws, even indirectly through another
                    ' window's constructor.
                    m_FrmSeleccionarStock = Create__Instance__(Of FrmSeleccionarStock)(m_FrmSeleccionarStock)
                    Return m_FrmSeleccionarStock
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmSeleccionarStock)
                    If value Is m_FrmSeleccionarStock Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmSeleccionarStock)(m_FrmSeleccionarStock)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmSeleccionarStock As FrmSeleccionarStock
            Public Property FrmUltimasVentas() As FrmUltimasVentas
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' To replace the instance, for example after it was closed, set
                    ' FrmUltimasVentas to Nothing and then read it again.
                    m_FrmUltimasVentas = Create__Instance__(Of FrmUltimasVentas)(m_FrmUltimasVentas)
                    Return m_FrmUltimasVentas
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmUltimasVentas)
                    If value Is m_FrmUltimasVentas Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmUltimasVentas)(m_FrmUltimasVentas)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmUltimasVentas As FrmUltimasVentas
            Public Property FrmVisitasClientes() As FrmVisitasClientes
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' Two reads in one expression, such as comparing My.Windows.FrmVisitasClientes
                    ' with itself, yield the same reference, because only the first read
                    ' constructs.
                    m_FrmVisitasClientes = Create__Instance__(Of FrmVisitasClientes)(m_FrmVisitasClientes)
                    Return m_FrmVisitasClientes
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As FrmVisitasClientes)
                    If value Is m_FrmVisitasClientes Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of FrmVisitasClientes)(m_FrmVisitasClientes)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_FrmVisitasClientes As FrmVisitasClientes
            Public Property ThemedWindow() As ThemedWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    ' ThemedWindow instances created with New elsewhere are never stored in
                    ' m_ThemedWindow. This property only knows a window it constructed itself or
                    ' one written to the field.
                    m_ThemedWindow = Create__Instance__(Of ThemedWindow)(m_ThemedWindow)
                    Return m_ThemedWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As ThemedWindow)
                    If value Is m_ThemedWindow Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of ThemedWindow)(m_ThemedWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_ThemedWindow As ThemedWindow
            Public Property WatingWindow() As WatingWindow
                <Global.System.Diagnostics.DebuggerHidden()> _
                Get
                    m_WatingWindow = Create__Instance__(Of WatingWindow)(m_WatingWindow)
                    Return m_WatingWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> _
                Set(ByVal value As WatingWindow)
                    ' Clearing the property while WatingWindow is on screen leaves the window
                    ' visible, because the setter never calls Close. Closing has to be done on the
                    ' instance itself.
                    If value Is m_WatingWindow Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(Of WatingWindow)(m_WatingWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_WatingWindow As WatingWindow

        End Class


    End Module
End Namespace

#End If
