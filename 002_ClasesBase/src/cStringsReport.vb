' Turns table and field names from report queries into display texts. It produces a description
' and a column header, each with an unadorned edit copy, plus a shortened table alias, a
' description ID, sortable and searchable flags and a priority. GetDescripcion and GetCabecera
' both find the text entry through GetRvDescripcion, shorten the alias through GetAlias, and
' append a table text from GetDescripcionTabla when the field belongs to a secondary table.
' Lookups read three shared caches: tvDescripciones matched by table and field, tvPrioridades
' matched by report type, alias and field, and dicStringTablas keyed by upper-case alias. The
' nested row classes give cache entries the same initialization-checked, change-notifying
' properties used by other rows.
Imports EvnevioCtls
Imports EvnevioDatos

Public Class cStringsReport
    Implements IDisposable

#Region "Estructuras"
    ''' <summary>
    ''' This is the result of GetCabecera. cCabecera may carry a table suffix, while cCabeceraEdit
    ''' is the bare header text, or empty when no entry matches.
    ''' </summary>
    Public Structure sVarsRetCausa
        Public cCabecera As String
        Public cCabeceraEdit As String
    End Structure

    ''' <summary>
    ''' This is the result of GetDescripcion. When no entry matches, both texts are empty, the ID
    ''' and priority are 0, and both flags are True.
    ''' </summary>
    Public Structure sVarsRetDescripcion
        Public cDescripcion As String
        Public cDescripcionEdit As String
        Public cAliasTabla As String
        Public nID_Descripcion As Integer
        Public lOrdenable As Boolean
        Public lVisibleEnBusqueda As Boolean
        Public nPrioridad As Integer
    End Structure

#End Region

#Region "Variables de clase"
    ''' <summary>
    ''' This flag guards Dispose so that members are disposed at most once.
    ''' </summary>
    Private lDisposed As Boolean = False

    Public Enum eDescripcionesInformes_Tipo
        Ninguno = 0
        Descripcion = 1
        Prioridad = 2
    End Enum

    ''' <summary>
    ''' These shared caches must be assigned before the first lookup, because GetDescripcion and
    ''' GetCabecera read them directly.
    ''' </summary>
    Public Shared tvDescripciones As StringReportList
    Public Shared tvPrioridades As PrioridadesReportList
    ''' <summary>
    ''' The alias is passed through ToUpper before the key test, so entries must be stored under
    ''' upper-case keys to be found.
    ''' </summary>
    Public Shared dicStringTablas As Dictionary(Of String, String)
#End Region

#Region "Constructor, destructor e inicializacion"
    Public Sub New()
    End Sub

    ' Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Members are released only when called through Dispose(). lDisposed is set in either case, so
    ''' later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal lDisposing As Boolean)
        If Not Me.lDisposed Then
            If lDisposing Then
                Call Sistema.DisposeAllMembersOfClass(Me)
            End If
        End If
        Me.lDisposed = True
    End Sub

    Public Shared Sub Init()

    End Sub

#End Region

#Region "Metodos publicos"

    ''' <summary>
    ''' Builds the description data for one field. The table name selects the text entry, and the
    ''' shortened alias feeds the suffix, the returned alias and the priority lookup. For example,
    ''' an entry with Descripcion 'Nombre', lTablaSecundaria True, and an alias mapped to 'Clientes'
    ''' gives cDescripcion 'Nombre (Clientes)' and cDescripcionEdit 'Nombre'.
    ''' </summary>
    Public Shared Function GetDescripcion(cTabla As String, cAliasTabla As String, cCampo As String, lTablaSecundaria As Boolean, nTipoInforme As Integer) As sVarsRetDescripcion
        Dim rv As StringReportRow = GetRvDescripcion(cTabla, cCampo)

        Dim v As New sVarsRetDescripcion

        If rv Is Nothing Then
            v.cDescripcion = ""
            v.cDescripcionEdit = ""
            ' Even without a matching entry, the alias is still shortened, so callers receive the
            ' same alias form in both cases.
            v.cAliasTabla = GetAlias(cAliasTabla)
            v.nID_Descripcion = 0
            v.lOrdenable = True
            v.lVisibleEnBusqueda = True
            v.nPrioridad = 0
        Else
            v.cDescripcion = rv.Descripcion
            ' The parameter is overwritten with the shortened alias, so the suffix, the returned
            ' alias and GetPrioridad all use the short form.
            cAliasTabla = GetAlias(cAliasTabla)

            If lTablaSecundaria Then
                v.cDescripcion &= " (" & GetDescripcionTabla(cAliasTabla) & ")"
            End If
            v.cDescripcionEdit = rv.Descripcion
            v.cAliasTabla = cAliasTabla
            v.nID_Descripcion = rv.ID_DescripcionInformes
            ' A stored 0 means the field is shown. Any other value, such as 1, turns the flag
            ' False, which hides the field from ordering here and from search on the next line.
            v.lOrdenable = (rv.OcultarOrden = 0)
            v.lVisibleEnBusqueda = (rv.OcultarBusqueda = 0)
            ' The priority comes from a separate cache and is 0 when no row matches the report
            ' type, alias and field.
            v.nPrioridad = GetPrioridad(nTipoInforme, cAliasTabla, cCampo)
        End If

        Return v
    End Function


    ''' <summary>
    ''' Finds the text entry for a table and field, ignoring case on both. A qualified name is first
    ''' cut to its last segment, so 'dbo.Clientes' matches an entry stored as 'CLIENTES' or
    ''' 'Clientes'. Callers treat a Nothing result as no entry.
    ''' </summary>
    Private Shared Function GetRvDescripcion(cTabla As String, cCampo As String) As StringReportRow
        Dim cTablaUpper As String = cTabla
        Dim cCampoUpper As String = cCampo

        ' LastIndexOf keeps only the part after the final dot, so 'srv.db.dbo.T' becomes 'T'.
        If cTablaUpper.Contains(".") Then
            cTablaUpper = cTablaUpper.Substring(cTablaUpper.LastIndexOf(".") + 1)
        End If

        ' AndAlso reads Campo only for rows whose Tabla matched. Any row the predicate reaches
        ' must have Tabla assigned, or its getter throws during the search.
        Dim rvRet As StringReportRow = tvDescripciones.SelectRow(
            Function(ByVal rv As StringReportRow) rv.Tabla.ToUpper = cTablaUpper.ToUpper AndAlso
                rv.Campo.ToUpper = cCampoUpper.ToUpper, Nothing, Nothing)

        Return rvRet
    End Function

    ''' <summary>
    ''' These comparisons do not apply ToUpper as GetRvDescripcion does, so case handling here
    ''' follows the project's Option Compare setting.
    ''' </summary>
    Private Shared Function GetPrioridad(nTipoInforme As Integer, cAliasTabla As String, cCampo As String) As Integer
        Dim rvRet As PrioridadesReportRow = tvPrioridades.SelectRow(
            Function(ByVal rv As PrioridadesReportRow) rv.TipoInforme = nTipoInforme AndAlso
                rv.AliasTabla = cAliasTabla AndAlso
                rv.Campo = cCampo, Nothing, Nothing)
        If rvRet Is Nothing Then
            Return 0
        Else
            Return rvRet.Prioridad
        End If
    End Function

    ''' <summary>
    ''' This is the same lookup as GetDescripcion but for the header text. When no entry matches, it
    ''' returns empty strings without touching the alias.
    ''' </summary>
    Public Shared Function GetCabecera(cTabla As String, cAliasTabla As String, cCampo As String, lTablaSecundaria As Boolean) As sVarsRetCausa
        Dim rv As StringReportRow = GetRvDescripcion(cTabla, cCampo)

        Dim v As New sVarsRetCausa

        If rv Is Nothing Then
            v.cCabecera = ""
            v.cCabeceraEdit = ""
        Else
            v.cCabecera = rv.Cabecera
            ' Here the shortened alias is needed only for the suffix and is not returned.
            cAliasTabla = GetAlias(cAliasTabla)
            If lTablaSecundaria Then
                v.cCabecera &= " (" & GetDescripcionTabla(cAliasTabla) & ")"
            End If
            v.cCabeceraEdit = rv.Cabecera
        End If

        Return v
    End Function

    ''' <summary>
    ''' Looks up the display text for a table alias by its upper-case form. When the key is absent,
    ''' the alias itself is returned, so 'cli' yields ' (cli)' in the caller's suffix. When
    ''' Aplicacion.IsDebug is set, Stop halts on a missing key or an empty text.
    ''' </summary>
    Private Shared Function GetDescripcionTabla(cAliasTabla As String) As String
        If dicStringTablas.ContainsKey(cAliasTabla.ToUpper) Then
            Dim cRet As String = dicStringTablas(cAliasTabla.ToUpper)
            If cRet = "" AndAlso Aplicacion.IsDebug Then
                Stop
            End If
            Return cRet
        End If
        If Aplicacion.IsDebug Then
            Stop
        End If
        Return cAliasTabla
    End Function

    ''' <summary>
    ''' When the alias contains SQLConstants.TableSeparator, this returns what RutTexto.RightChar
    ''' extracts for that separator. Otherwise it returns the alias as given.
    ''' </summary>
    Private Shared Function GetAlias(cAliasCompleto As String) As String
        If cAliasCompleto.Contains(SQLConstants.TableSeparator) Then
            Return RutTexto.RightChar(cAliasCompleto, SQLConstants.TableSeparator, False)
        Else
            Return cAliasCompleto
        End If
    End Function

    ''' <summary>
    ''' Chooses the name used to look up a query's description. A table expression containing '(' is
    ''' treated as a subquery, so its shortened alias stands in for it. Any other expression is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function GetTablaDescripcion(oDatosSQL As cDatosSQL) As String

        Dim cTablaOrigen As String
        If oDatosSQL.cTabla.Contains("(") Then
            ' Consulta con subconsulta
            cTablaOrigen = GetAlias(oDatosSQL.cAlias)

        Else
            ' Tabla sencillo
            cTablaOrigen = oDatosSQL.cTabla
        End If

        ' An empty name halts under the debugger when Aplicacion.IsDebug is set. In other runs the
        ' empty string is returned as is.
        If cTablaOrigen = "" AndAlso Aplicacion.IsDebug Then
            Stop
        End If

        Return cTablaOrigen

    End Function

#End Region

#Region "Clases"
    ''' <summary>
    ''' This typed list holds the description cache. Its SelectRow takes the predicate built in
    ''' GetRvDescripcion.
    ''' </summary>
    Public Class StringReportList
        Inherits DatosList(Of StringReportRow)
    End Class

    ''' <summary>
    ''' This is the cache entry for one table and field. Reading a property before it is assigned
    ''' throws via NoInicializado. GetDescripcion treats a 0 in OcultarOrden or OcultarBusqueda as
    ''' shown.
    ''' </summary>
    Public Class StringReportRow
        Inherits cRowBase


        Protected _ID_DescripcionInformes As Integer
        Protected _OcultarBusqueda As Integer
        Protected _OcultarOrden As Integer
        Protected _Tabla As String
        Protected _Campo As String
        Protected _Cabecera As String
        Protected _Descripcion As String


        Protected l_ID_DescripcionInformes As Boolean
        Protected l_OcultarBusqueda As Boolean
        Protected l_OcultarOrden As Boolean
        Protected l_Tabla As Boolean
        Protected l_Campo As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Descripcion As Boolean

        Public Property ID_DescripcionInformes() As Integer
            Get
                If Me.l_ID_DescripcionInformes Then
                    Return Me._ID_DescripcionInformes
                Else
                    Throw Me.NoInicializado("ID_DescripcionInformes")
                End If
            End Get
            Set(ByVal Value As Integer)
                ' As in the other rows, the flag is set before the comparison, so assigning 0 to a
                ' fresh entry still initializes it.
                Me.l_ID_DescripcionInformes = True
                If Not _ID_DescripcionInformes = Value Then
                    Me._ID_DescripcionInformes = Value
                    OnPropertyChanged("ID_DescripcionInformes")
                End If
            End Set
        End Property

        Public Property OcultarBusqueda() As Integer
            Get
                If Me.l_OcultarBusqueda Then
                    Return Me._OcultarBusqueda
                Else
                    Throw Me.NoInicializado("OcultarBusqueda")
                End If
            End Get
            Set(ByVal Value As Integer)
                Me.l_OcultarBusqueda = True
                If Not _OcultarBusqueda = Value Then
                    Me._OcultarBusqueda = Value
                    OnPropertyChanged("OcultarBusqueda")
                End If
            End Set
        End Property

        Public Property OcultarOrden() As Integer
            Get
                If Me.l_OcultarOrden Then
                    Return Me._OcultarOrden
                Else
                    Throw Me.NoInicializado("OcultarOrden")
                End If
            End Get
            Set(ByVal Value As Integer)
                Me.l_OcultarOrden = True
                If Not _OcultarOrden = Value Then
                    Me._OcultarOrden = Value
                    OnPropertyChanged("OcultarOrden")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Tabla and Campo use the null-aware, case-sensitive change check. The lookup itself
        ''' compares them case-insensitively.
        ''' </summary>
        Public Property Tabla() As String
            Get
                If Me.l_Tabla Then
                    Return Me._Tabla
                Else
                    Throw Me.NoInicializado("Tabla")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_Tabla = True
                If Me._Tabla IsNot Nothing Then
                    If Not _Tabla.Equals(Value) Then
                        Me._Tabla = Value
                        OnPropertyChanged("Tabla")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Tabla = Value
                        OnPropertyChanged("Tabla")
                    End If
                End If
            End Set
        End Property

        Public Property Campo() As String
            Get
                If Me.l_Campo Then
                    Return Me._Campo
                Else
                    Throw Me.NoInicializado("Campo")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_Campo = True
                If Me._Campo IsNot Nothing Then
                    If Not _Campo.Equals(Value) Then
                        Me._Campo = Value
                        OnPropertyChanged("Campo")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Campo = Value
                        OnPropertyChanged("Campo")
                    End If
                End If
            End Set
        End Property

        Public Property Cabecera() As String
            Get
                If Me.l_Cabecera Then
                    Return Me._Cabecera
                Else
                    Throw Me.NoInicializado("Cabecera")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_Cabecera = True
                If Me._Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(Value) Then
                        Me._Cabecera = Value
                        OnPropertyChanged("Cabecera")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Cabecera = Value
                        OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                If Me.l_Descripcion Then
                    Return Me._Descripcion
                Else
                    Throw Me.NoInicializado("Descripcion")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_Descripcion = True
                If Me._Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(Value) Then
                        Me._Descripcion = Value
                        OnPropertyChanged("Descripcion")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Descripcion = Value
                        OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' This typed list holds the priority cache queried by GetPrioridad.
    ''' </summary>
    Public Class PrioridadesReportList
        Inherits DatosList(Of PrioridadesReportRow)
    End Class

    ''' <summary>
    ''' This cache entry assigns a priority to a field for one report type and alias. GetPrioridad
    ''' reads TipoInforme, AliasTabla and Campo of the rows it tests, so those must be assigned.
    ''' </summary>
    Public Class PrioridadesReportRow
        Inherits cRowBase


        Protected _ID_Prioridad As Integer
        Protected _TipoInforme As Integer
        Protected _Prioridad As Integer
        Protected _AliasTabla As String
        Protected _Campo As String

        Protected l_ID_Prioridad As Boolean
        Protected l_TipoInforme As Boolean
        Protected l_Prioridad As Boolean
        Protected l_AliasTabla As Boolean
        Protected l_Campo As Boolean

        Public Property ID_Prioridad() As Integer
            Get
                If Me.l_ID_Prioridad Then
                    Return Me._ID_Prioridad
                Else
                    Throw Me.NoInicializado("ID_Prioridad")
                End If
            End Get
            Set(ByVal Value As Integer)
                Me.l_ID_Prioridad = True
                If Not _ID_Prioridad = Value Then
                    Me._ID_Prioridad = Value
                    OnPropertyChanged("ID_Prioridad")
                End If
            End Set
        End Property

        Public Property TipoInforme() As Integer
            Get
                If Me.l_TipoInforme Then
                    Return Me._TipoInforme
                Else
                    Throw Me.NoInicializado("TipoInforme")
                End If
            End Get
            Set(ByVal Value As Integer)
                Me.l_TipoInforme = True
                If Not _TipoInforme = Value Then
                    Me._TipoInforme = Value
                    OnPropertyChanged("TipoInforme")
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetPrioridad returns this value unchanged. A missing row also yields 0, so callers
        ''' cannot tell a stored 0 from no entry.
        ''' </summary>
        Public Property Prioridad() As Integer
            Get
                If Me.l_Prioridad Then
                    Return Me._Prioridad
                Else
                    Throw Me.NoInicializado("Prioridad")
                End If
            End Get
            Set(ByVal Value As Integer)
                Me.l_Prioridad = True
                If Not _Prioridad = Value Then
                    Me._Prioridad = Value
                    OnPropertyChanged("Prioridad")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is matched against the alias after GetAlias has shortened it, so only rows storing
        ''' the short form are found.
        ''' </summary>
        Public Property AliasTabla() As String
            Get
                If Me.l_AliasTabla Then
                    Return Me._AliasTabla
                Else
                    Throw Me.NoInicializado("AliasTabla")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_AliasTabla = True
                If Me._AliasTabla IsNot Nothing Then
                    If Not _AliasTabla.Equals(Value) Then
                        Me._AliasTabla = Value
                        OnPropertyChanged("AliasTabla")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._AliasTabla = Value
                        OnPropertyChanged("AliasTabla")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is matched against the field name as passed to GetDescripcion, without ToUpper.
        ''' </summary>
        Public Property Campo() As String
            Get
                If Me.l_Campo Then
                    Return Me._Campo
                Else
                    Throw Me.NoInicializado("Campo")
                End If
            End Get
            Set(ByVal Value As String)
                Me.l_Campo = True
                If Me._Campo IsNot Nothing Then
                    If Not _Campo.Equals(Value) Then
                        Me._Campo = Value
                        OnPropertyChanged("Campo")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Campo = Value
                        OnPropertyChanged("Campo")
                    End If
                End If
            End Set
        End Property

    End Class
#End Region

End Class
