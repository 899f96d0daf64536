' Declares the data types that cFichaDBBase works with: row classes describing field bindings and
' joins, a list of join rows, the event-handler delegates, the enums for binding mode,
' control-state reason, record status, form state and navigation, and small value structures.
' Every property of BindingRow and JoinRow follows one pattern. A companion Boolean flag records
' whether the property has ever been assigned, the getter throws the exception returned by
' NoInicializado until then, and the setter calls OnPropertyChanged only when the stored value
' actually changes. Rows therefore have to be filled through their setters before anything reads
' them.
Option Strict Off

Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class cFichaDBBase

    Partial Public Class BindingRow
        Inherits EvnevioDatos.cRowBase

        ''' <summary>
        ''' Each property is backed by a value field and an l_ flag, and the flag rather than the
        ''' value decides whether reading is allowed. Setting "a" on a new row marks it loaded,
        ''' stores "a" and notifies. Setting "a" again stores nothing and sends no notification.
        ''' Setting Nothing afterwards notifies, because "a".Equals(Nothing) is False.
        ''' </summary>
        Public Property Expresion As String
            Get
                ' An unassigned property throws even though its field already holds Nothing, so
                ' callers cannot tell "unset" apart from "set to Nothing" by catching a null.
                If l_Expresion Then
                    Return _Expresion
                Else
                    Throw MyBase.NoInicializado("Expresion")
                End If
            End Get
            Set(value As String)
                ' The flag is raised before the comparison, so an assignment that changes nothing
                ' still makes the getter usable from then on.
                l_Expresion = True
                If _Expresion IsNot Nothing Then
                    If Not _Expresion.Equals(value) Then
                        _Expresion = value
                        MyBase.OnPropertyChanged("Expresion")
                    End If
                Else
                    ' When both the old and the new value are Nothing, the property becomes
                    ' readable, returns Nothing and sends no change notification.
                    If value IsNot Nothing Then
                        _Expresion = value
                        MyBase.OnPropertyChanged("Expresion")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then
                    Return _Mascara
                Else
                    Throw MyBase.NoInicializado("Mascara")
                End If
            End Get
            Set(value As String)
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    ' String.Equals is ordinal and case-sensitive, so changing "abc" to "ABC"
                    ' counts as a change and notifies.
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        MyBase.OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        MyBase.OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property SQLColumn As String
            Get
                If l_SQLColumn Then
                    Return _SQLColumn
                Else
                    Throw MyBase.NoInicializado("SQLColumn")
                End If
            End Get
            Set(value As String)
                l_SQLColumn = True
                If _SQLColumn IsNot Nothing Then
                    If Not _SQLColumn.Equals(value) Then
                        _SQLColumn = value
                        MyBase.OnPropertyChanged("SQLColumn")
                    End If
                Else
                    If value IsNot Nothing Then
                        _SQLColumn = value
                        MyBase.OnPropertyChanged("SQLColumn")
                    End If
                End If
            End Set
        End Property

        Public Property AliasJoin As String
            Get
                If l_AliasJoin Then
                    Return _AliasJoin
                Else
                    Throw MyBase.NoInicializado("AliasJoin")
                End If
            End Get
            Set(value As String)
                l_AliasJoin = True
                If _AliasJoin IsNot Nothing Then
                    If Not _AliasJoin.Equals(value) Then
                        _AliasJoin = value
                        MyBase.OnPropertyChanged("AliasJoin")
                    End If
                Else
                    If value IsNot Nothing Then
                        _AliasJoin = value
                        MyBase.OnPropertyChanged("AliasJoin")
                    End If
                End If
            End Set
        End Property

        Public Property AliasCampo As String
            Get
                If l_AliasCampo Then
                    Return _AliasCampo
                Else
                    Throw MyBase.NoInicializado("AliasCampo")
                End If
            End Get
            Set(value As String)
                l_AliasCampo = True
                If _AliasCampo IsNot Nothing Then
                    If Not _AliasCampo.Equals(value) Then
                        _AliasCampo = value
                        MyBase.OnPropertyChanged("AliasCampo")
                    End If
                Else
                    If value IsNot Nothing Then
                        _AliasCampo = value
                        MyBase.OnPropertyChanged("AliasCampo")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The comparison uses the runtime type's Equals. A boxed Integer 5 replaced by a boxed
        ''' Long 5 is therefore not equal and notifies, while replacing it with another boxed
        ''' Integer 5 does not.
        ''' </summary>
        Public Property ValorOriginal As Object
            Get
                If l_ValorOriginal Then
                    Return _ValorOriginal
                Else
                    Throw MyBase.NoInicializado("ValorOriginal")
                End If
            End Get
            Set(value As Object)
                l_ValorOriginal = True
                If _ValorOriginal IsNot Nothing Then
                    If Not _ValorOriginal.Equals(value) Then
                        _ValorOriginal = value
                        MyBase.OnPropertyChanged("ValorOriginal")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ValorOriginal = value
                        MyBase.OnPropertyChanged("ValorOriginal")
                    End If
                End If
            End Set
        End Property

        Public Property ControlObject As System.Windows.FrameworkElement
            Get
                If l_ControlObject Then
                    Return _ControlObject
                Else
                    Throw MyBase.NoInicializado("ControlObject")
                End If
            End Get
            Set(value As System.Windows.FrameworkElement)
                l_ControlObject = True
                If _ControlObject IsNot Nothing Then
                    If Not _ControlObject.Equals(value) Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is an enum value type, so there is no Nothing branch. The field starts at the
        ''' enum's zero member, so a first assignment of that member only marks the property loaded
        ''' and sends no notification.
        ''' </summary>
        Public Property SqlDbType As System.Data.SqlDbType
            Get
                If l_SqlDbType Then
                    Return _SqlDbType
                Else
                    Throw MyBase.NoInicializado("SqlDbType")
                End If
            End Get
            Set(value As System.Data.SqlDbType)
                l_SqlDbType = True
                If Not _SqlDbType.Equals(value) Then
                    _SqlDbType = value
                    MyBase.OnPropertyChanged("SqlDbType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The field starts at 0, which is BindingNoSave. Assigning BindingNoSave first therefore
        ''' makes the property readable without notifying, while assigning any other member
        ''' notifies.
        ''' </summary>
        Public Property TipoBinding As eBindingFicha
            Get
                If l_TipoBinding Then
                    Return _TipoBinding
                Else
                    Throw MyBase.NoInicializado("TipoBinding")
                End If
            End Get
            Set(value As eBindingFicha)
                l_TipoBinding = True
                If Not (_TipoBinding = value) Then
                    _TipoBinding = value
                    MyBase.OnPropertyChanged("TipoBinding")
                End If
            End Set
        End Property

        Public Property DAV As ValidationHandler
            Get
                If l_DAV Then
                    Return _DAV
                Else
                    Throw MyBase.NoInicializado("DAV")
                End If
            End Get
            Set(value As ValidationHandler)
                l_DAV = True
                If _DAV IsNot Nothing Then
                    If Not _DAV.Equals(value) Then
                        _DAV = value
                        MyBase.OnPropertyChanged("DAV")
                    End If
                Else
                    If value IsNot Nothing Then
                        _DAV = value
                        MyBase.OnPropertyChanged("DAV")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Delegate.Equals compares the target and the method. A freshly created delegate for the
        ''' same method on the same object counts as equal and sends no notification, even though it
        ''' is a different instance.
        ''' </summary>
        Public Property DelegateFunc As System.Delegate
            Get
                If l_DelegateFunc Then
                    Return _DelegateFunc
                Else
                    Throw MyBase.NoInicializado("DelegateFunc")
                End If
            End Get
            Set(value As System.Delegate)
                l_DelegateFunc = True
                If _DelegateFunc IsNot Nothing Then
                    If Not _DelegateFunc.Equals(value) Then
                        _DelegateFunc = value
                        MyBase.OnPropertyChanged("DelegateFunc")
                    End If
                Else
                    If value IsNot Nothing Then
                        _DelegateFunc = value
                        MyBase.OnPropertyChanged("DelegateFunc")
                    End If
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A typed collection of JoinRow items. All of its behaviour comes from DatosList.
    ''' </summary>
    Public Class JoinList
        Inherits EvnevioDatos.DatosList(Of JoinRow)
    End Class

    ''' <summary>
    ''' Describes one join with the same loaded-flag and change-notification pattern as BindingRow,
    ''' but its backing fields are declared here.
    ''' </summary>
    Public Class JoinRow
        Inherits EvnevioDatos.cRowBase

        ''' <summary>
        ''' These fields are Protected, so a derived class can write them directly. Doing so skips
        ''' both the l_ flag and the change notification. For example, assigning _Orden alone leaves
        ''' the Orden getter throwing.
        ''' </summary>
        Protected _Orden As Integer
        Protected _AliasTabla As String
        Protected _Expresion As String
        Protected _JoinForzado As String
        Protected l_Orden As Boolean
        Protected l_AliasTabla As Boolean
        Protected l_Expresion As Boolean
        Protected l_JoinForzado As Boolean

        ''' <summary>
        ''' Orden starts at 0, so a first assignment of 0 marks it loaded without notifying. Any
        ''' other first value notifies.
        ''' </summary>
        Public Property Orden As Integer
            Get
                If l_Orden Then
                    Return _Orden
                Else
                    Throw MyBase.NoInicializado("Orden")
                End If
            End Get
            Set(value As Integer)
                l_Orden = True
                If Not (_Orden = value) Then
                    _Orden = value
                    MyBase.OnPropertyChanged("Orden")
                End If
            End Set
        End Property

        Public Property AliasTabla As String
            Get
                If l_AliasTabla Then
                    Return _AliasTabla
                Else
                    Throw MyBase.NoInicializado("AliasTabla")
                End If
            End Get
            Set(value As String)
                l_AliasTabla = True
                If _AliasTabla IsNot Nothing Then
                    If Not _AliasTabla.Equals(value) Then
                        _AliasTabla = value
                        MyBase.OnPropertyChanged("AliasTabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _AliasTabla = value
                        MyBase.OnPropertyChanged("AliasTabla")
                    End If
                End If
            End Set
        End Property

        Public Property Expresion As String
            Get
                If l_Expresion Then
                    Return _Expresion
                Else
                    Throw MyBase.NoInicializado("Expresion")
                End If
            End Get
            Set(value As String)
                l_Expresion = True
                If _Expresion IsNot Nothing Then
                    If Not _Expresion.Equals(value) Then
                        _Expresion = value
                        MyBase.OnPropertyChanged("Expresion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Expresion = value
                        MyBase.OnPropertyChanged("Expresion")
                    End If
                End If
            End Set
        End Property

        Public Property JoinForzado As String
            Get
                If l_JoinForzado Then
                    Return _JoinForzado
                Else
                    Throw MyBase.NoInicializado("JoinForzado")
                End If
            End Get
            Set(value As String)
                l_JoinForzado = True
                If _JoinForzado IsNot Nothing Then
                    If Not _JoinForzado.Equals(value) Then
                        _JoinForzado = value
                        MyBase.OnPropertyChanged("JoinForzado")
                    End If
                Else
                    If value IsNot Nothing Then
                        _JoinForzado = value
                        MyBase.OnPropertyChanged("JoinForzado")
                    End If
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The dictionary is passed ByRef, so a handler can add entries or replace the caller's
    ''' dictionary with a different instance.
    ''' </summary>
    Public Delegate Sub AddQueryVariableEventHandler(ByRef dicQueryVariable As Dictionary(Of String, String))
    ''' <summary>
    ''' Every parameter is ByRef. A handler can cancel the deletion, rewrite the message texts or
    ''' suppress the message, and the raiser sees those values after the event returns.
    ''' </summary>
    Public Delegate Sub BeforeBorrarFichaEventHandler(ByRef lCancel As Boolean, ByRef cTextoMsgBorrado As String, ByRef cTextoChkMsgBorrado As String, ByRef lMostrarMensajeBorrado As Boolean)
    Public Delegate Sub BeforeEditComentarioEventHandler(cCampoComentario As String, ByRef lCancel As Boolean, ByRef lSoloLectura As Boolean)
    Public Delegate Sub BeforeModificarFichaEventHandler(ByRef lCancel As Boolean)
    Public Delegate Sub BeforeNuevaFichaEventHandler(ByRef lCancel As Boolean, lDuplicando As Boolean)
    Public Delegate Sub BorrarFichaEventHandler(ByRef lBorrarRegistroDefinitivamente As Boolean)
    ''' <summary>
    ''' sBotonesFichaEnabledParams is a Structure. Passing it ByRef is what lets a handler's changes
    ''' to lEnabled or lVisibleEnMenu reach the caller; ByVal would change only a copy.
    ''' </summary>
    Public Delegate Sub BotonesFichaEnabledEventHandler(ByRef e As sBotonesFichaEnabledParams)
    Public Delegate Sub BtnRefreshFichaEventHandler()
    Public Delegate Sub BuscarDesdeUltimaBusquedaEventHandler(lDesdeResultadosEnTabla As Boolean)
    Public Delegate Sub BuscarFichaEventHandler()
    Public Delegate Sub CambiarEstadoControlesEventHandler(nEstado As eCambiarEstadoControles, oControl As EvnevioCtls.IEvnevioCtls)
    Public Delegate Sub CancelGuardarFichaEventHandler()
    Public Delegate Sub CancelarFichaEventHandler(ByRef lRefrescarFicha As Boolean)
    Public Delegate Sub ClosingFichaEventHandler(e As EvnevioCtls.VWindowBase.ClosingEventArgs)
    ''' <summary>
    ''' Both the binding row and the form are passed ByRef, so the function may also replace the
    ''' caller's references. lValorControl is passed alongside them, and the function returns an
    ''' untyped Object.
    ''' </summary>
    Public Delegate Function Delegado(ByRef rvBinding As BindingRow, ByRef oFichaDB As cFichaDBBase, lValorControl As Boolean) As Object
    Public Delegate Sub EditarIncidenciaEventHandler()
    Public Delegate Sub GuardarFichaBeginEventHandler(ByRef lActualizarDatosEnGuardarFichaEnd As Boolean, oStatusList As EvnevioCtls.StatusList)
    Public Delegate Sub GuardarFichaComprobacionesEventHandler()
    Public Delegate Sub GuardarFichaEndEventHandler(drDatos As System.Data.DataRow, oStatusList As EvnevioCtls.StatusList)
    Public Delegate Sub InitClasesDatosEventHandler()
    Public Delegate Sub ModificarFichaEventHandler()
    Public Delegate Sub NuevaFichaEventHandler(lDuplicando As Boolean)
    Public Delegate Sub PostBorrarFichaEventHandler()
    Public Delegate Sub PostGuardarComentarioEventHandler(cCampoComentario As String, cTextoGuardado As String)
    ''' <summary>
    ''' The handler receives the form state as it was before saving, so it can tell, for example, a
    ''' NewRecord save from an EditRecord save after the state has moved on.
    ''' </summary>
    Public Delegate Sub PostGuardarFichaEventHandler(drDatos As System.Data.DataRow, nEstadoFichaAntesGuardar As eEstadoFicha)
    Public Delegate Sub ProcesosBotonesFichaEventHandler(nIndice As Integer)
    Public Delegate Sub QuitarBloqueosEventHandler()
    Public Delegate Sub SetFocusEventHandler(lstControles As List(Of System.Windows.Controls.Control))
    Public Delegate Sub ShowFichaEventHandler()

    ''' <summary>
    ''' The values run from -4 to 1, and only BindingNoSave and Binding are non-negative. A test
    ''' such as value &gt;= 0 separates those two members from the rest.
    ''' </summary>
    Public Enum eBindingFicha As Integer
        NoExistControl = -4
        Ignorar = -3
        EnabledWhenEdit = -2
        EnabledWhenShow = -1
        BindingNoSave = 0
        Binding = 1
    End Enum

    Public Enum eCambiarEstadoControles As Integer
        Abriendo = 0
        CambiandoEstadoFicha = 1
        CambiandoRegistro = 2
        Manual = 3
    End Enum

    ''' <summary>
    ''' Because the enum is marked Flags, values combine. Inactivo Or Borrado gives 3, which prints
    ''' as "Inactivo, Borrado". Normal is 0, so HasFlag(Normal) is true for every value, and Normal
    ''' has to be checked by equality instead.
    ''' </summary>
    <Flags>
    Public Enum eDBStatus As Integer
        Normal = 0
        Inactivo = 1
        Borrado = 2
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so an uninitialised field of this type holds 0, which matches no
    ''' defined state.
    ''' </summary>
    Public Enum eEstadoFicha As Integer
        NewRecord = 1
        EditRecord = 2
        ViewRecord = 3
    End Enum

    ''' <summary>
    ''' Members are numbered 0 to 6 in navigation order, from first to last, with the
    ''' absolute-position move last.
    ''' </summary>
    Public Enum eMove As Integer
        Primero = 0
        RapidoAnteriores = 1
        Anterior = 2
        Siguiente = 3
        RapidoSiguientes = 4
        Ultimo = 5
        PosicionAbsoluta = 6
    End Enum

    ''' <summary>
    ''' Carries one button's index together with its enabled and menu-visibility flags. It is
    ''' exchanged through BotonesFichaEnabledEventHandler.
    ''' </summary>
    Public Structure sBotonesFichaEnabledParams
        Public nIndice As Integer
        Public lEnabled As Boolean
        Public lVisibleEnMenu As Boolean
    End Structure

    Private Structure sDeclareVarsQuery
        Public cTipoSQL As String
        Public cJoin As String
    End Structure

    Private Structure sNewDefaults
        Public oControl As System.Windows.Controls.Control
        Public oValor As Object
        Public lID As Boolean
        Public lTambienDuplicando As Boolean
    End Structure

    ''' <summary>
    ''' Groups a table name, its SQL text, a run-once flag and an index string for one query.
    ''' </summary>
    Private Structure sQuerys
        Public cTabla As String
        Public cSQL As String
        Public lSoloUnaVez As Boolean
        Public cIndex As String
    End Structure

    ''' <summary>
    ''' As a Structure, this is copied on assignment. Copies share the column-structure and row
    ''' objects, because those fields hold references, but the scalar settings are independent.
    ''' </summary>
    Public Structure sVarsFichaDB
        Public cFiltro As String
        Public cMsgSoloLectura As String
        Public lActualizarFechas As Boolean
        Public lGuardarIncidencias As Boolean
        ''' <summary>
        ''' Typed as System.Enum, this field can hold a boxed value of any enum type. It stays
        ''' Nothing until assigned.
        ''' </summary>
        Public nProcesoIncidencias As System.Enum
        Public cSubTipoLocks As String
        Public lNoRecuperarEvnevioID As Boolean
        Public lRefreshFichaAlGuardarComentario As Boolean
        Public cInfoTituloVentana As String
        <EvnevioCtls.NoDispose>
        Public oColumnsStructure As EvnevioDatos.ColumnsStructureBase
        <EvnevioCtls.NoDispose>
        Public oColumnsStructureTablasRelacionadas As EvnevioDatos.ColumnsStructureBase
        <EvnevioCtls.NoDispose>
        Public rvDatosUpdate As EvnevioDatos.cRowBase
        Public nID_Puesto As Integer
        Public nID_Usuario As Integer
        ''' <summary>
        ''' Takes a navigation direction and returns a string. Like any delegate field in a new
        ''' structure, it is Nothing until assigned.
        ''' </summary>
        Public CustomWhere As Func(Of eMove, String)
    End Structure

    Private Structure sVarsSQLUpdate
        Public cTipoSQL As String
        Public lDeclarar As Boolean
    End Structure

End Class
