' Declares, nested inside cReportFormBase, the row and list types that hold report settings: join
' entries, search-field properties, extra queries against other tables, formatting rules and
' positioned text items, plus extra values on ValoresInformesCfg_G_Row. Each property keeps its
' value in a protected backing field paired with a Boolean flag that only the setter turns on, so
' a getter throws until that property has been assigned at least once. Callers must therefore set
' every property before reading it back. Every setter except ValorDefectoNoMarcado's raises the
' base OnPropertyChanged only when the stored value differs from the incoming one. The list
' classes are bare DatosList(Of T) specializations that add no members.
Imports System.Printing
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.XtraScheduler
Imports System.Windows
Imports DevExpress.XtraReports.UI

Partial Public Class cReportFormBase
    Implements IDisposable

#Region "Enumerados y tipos"
    Partial Public Class ValoresInformesCfg_G_Row
        Inherits InformesCfgX_G_Row

#Region "Detalle Valores"

        ''' <summary>
        ''' String setting whose setter differs from the other string properties in this file: once
        ''' a value is stored, Nothing is turned into "" before comparing, and while nothing is
        ''' stored it assigns and notifies without comparing.
        ''' </summary>
        Public Property ValorDefectoNoMarcado As String
            Get
                ' The flag is raised only by the setter, so reading this before any assignment
                ' throws what NoInicializado returns, even though the field already holds Nothing.
                If l_ValorDefectoNoMarcado Then
                    Return _ValorDefectoNoMarcado
                Else
                    Throw MyBase.NoInicializado("ValorDefectoNoMarcado")
                End If
            End Get
            Set(value As String)
                ' The flag is set before any comparison, so assigning the value already held still
                ' marks the property as initialized, just without a change notification.
                l_ValorDefectoNoMarcado = True
                If _ValorDefectoNoMarcado IsNot Nothing Then
                    ' Only reached when a value is already stored, so a stored value never goes
                    ' back to Nothing: with "A" stored, assigning Nothing stores "" and raises the
                    ' change event.
                    If value Is Nothing Then value = ""
                    ' String.Equals is an ordinal, case-sensitive comparison, so replacing "si"
                    ' with "SI" counts as a change and notifies.
                    If Not _ValorDefectoNoMarcado.Equals(value) Then
                        _ValorDefectoNoMarcado = value
                        MyBase.OnPropertyChanged("ValorDefectoNoMarcado")
                    End If
                Else
                    ' With no value stored, the assignment and the event happen unconditionally,
                    ' so each repeated assignment of Nothing raises PropertyChanged again while
                    ' the field stays Nothing.
                    _ValorDefectoNoMarcado = value
                    MyBase.OnPropertyChanged("ValorDefectoNoMarcado")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enum-typed setting, compared by its underlying value with &lt;&gt;, so only a different
        ''' member of VCflt.eTipoFiltro triggers a notification.
        ''' </summary>
        Public Property TipoFiltroNuevaFicha As VCflt.eTipoFiltro
            Get
                If l_TipoFiltroNuevaFicha Then
                    Return _TipoFiltroNuevaFicha
                Else
                    Throw MyBase.NoInicializado("TipoFiltroNuevaFicha")
                End If
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_TipoFiltroNuevaFicha = True
                ' A freshly created row holds the enum's zero value, so assigning that same member
                ' first marks the property readable without raising any event.
                If _TipoFiltroNuevaFicha <> value Then
                    _TipoFiltroNuevaFicha = value
                    MyBase.OnPropertyChanged("TipoFiltroNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Has its own flag and field, independent of TipoFiltroNuevaFicha, so setting one of them
        ''' leaves the other unreadable until it is assigned too.
        ''' </summary>
        Public Property TipoFiltroHastaNuevaFicha As VCflt.eTipoFiltro
            Get
                If l_TipoFiltroHastaNuevaFicha Then
                    Return _TipoFiltroHastaNuevaFicha
                Else
                    Throw MyBase.NoInicializado("TipoFiltroHastaNuevaFicha")
                End If
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_TipoFiltroHastaNuevaFicha = True
                If _TipoFiltroHastaNuevaFicha <> value Then
                    _TipoFiltroHastaNuevaFicha = value
                    MyBase.OnPropertyChanged("TipoFiltroHastaNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same set-before-get pattern for an eQueFrm value; the getter throws until the setter has
        ''' run at least once.
        ''' </summary>
        Public Property QueFrm As eQueFrm
            Get
                If l_QueFrm Then
                    Return _QueFrm
                Else
                    Throw MyBase.NoInicializado("QueFrm")
                End If
            End Get
            Set(value As eQueFrm)
                l_QueFrm = True
                If _QueFrm <> value Then
                    _QueFrm = value
                    MyBase.OnPropertyChanged("QueFrm")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Object-valued setting that, unlike ValorDefectoNoMarcado, stores Nothing as given and
        ''' notifies only on an actual change.
        ''' </summary>
        Public Property ControlObject As IEvnevioCtls
            Get
                If l_ControlObject Then
                    Return _ControlObject
                Else
                    Throw MyBase.NoInicializado("ControlObject")
                End If
            End Get
            Set(value As IEvnevioCtls)
                l_ControlObject = True
                If _ControlObject IsNot Nothing Then
                    ' The change test calls Equals on the stored object, so whether a different
                    ' instance counts as new depends on how the concrete control type defines
                    ' Equals.
                    If Not _ControlObject.Equals(value) Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                Else
                    ' Stored Nothing and incoming Nothing means no assignment and no event, but
                    ' the flag is already on, so the getter now returns Nothing instead of
                    ' throwing.
                    If value IsNot Nothing Then
                        _ControlObject = value
                        MyBase.OnPropertyChanged("ControlObject")
                    End If
                End If
            End Set
        End Property
#End Region

    End Class
#End Region

#Region "Row Join"
    ''' <summary>
    ''' Named list of JoinRow items; it only fixes the item type of DatosList and adds nothing else.
    ''' </summary>
    Public Class JoinList
        Inherits DatosList(Of JoinRow)
    End Class
    ''' <summary>
    ''' One entry of a list of joins, holding its order, flags and the table, alias and text values
    ''' as strings.
    ''' </summary>
    Public Class JoinRow
        Inherits cRowBase

        ''' <summary>
        ''' Backing fields are Protected so derived rows can reach them, but writing one directly
        ''' skips both its l_ flag and the change event, leaving the getter throwing if the flag was
        ''' never set.
        ''' </summary>
        Protected _Orden As Integer
        Protected _JoinVariable As Boolean
        Protected _Activo As Boolean
        Protected _AliasTabla As String
        Protected _Join As String
        Protected _JoinForzado As String
        Protected _Tabla As String
        ''' <summary>
        ''' Each l_ flag starts False and is turned on only by its property's setter.
        ''' </summary>
        Protected l_Orden As Boolean
        Protected l_JoinVariable As Boolean
        Protected l_Activo As Boolean
        Protected l_AliasTabla As Boolean
        Protected l_Join As Boolean
        Protected l_JoinForzado As Boolean
        Protected l_Tabla As Boolean

        ''' <summary>
        ''' Integer setting; for a new row the field is 0, so assigning Orden = 0 makes it readable
        ''' without a notification while Orden = 3 raises one.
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
                ' Comparing before assigning keeps bound listeners from reacting to writes that
                ' leave the value as it was.
                If _Orden <> value Then
                    _Orden = value
                    MyBase.OnPropertyChanged("Orden")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Boolean setting; the field defaults to False, so only assigning True on a fresh row
        ''' raises an event, though assigning False still makes it readable.
        ''' </summary>
        Public Property JoinVariable As Boolean
            Get
                If l_JoinVariable Then
                    Return _JoinVariable
                Else
                    Throw MyBase.NoInicializado("JoinVariable")
                End If
            End Get
            Set(value As Boolean)
                l_JoinVariable = True
                If _JoinVariable <> value Then
                    _JoinVariable = value
                    MyBase.OnPropertyChanged("JoinVariable")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as JoinVariable with its own flag; reading Activo before it is assigned
        ''' throws rather than returning False.
        ''' </summary>
        Public Property Activo As Boolean
            Get
                If l_Activo Then
                    Return _Activo
                Else
                    Throw MyBase.NoInicializado("Activo")
                End If
            End Get
            Set(value As Boolean)
                l_Activo = True
                If _Activo <> value Then
                    _Activo = value
                    MyBase.OnPropertyChanged("Activo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' String setting following the file's common string pattern: compare with the stored
        ''' value's Equals when one exists, otherwise accept only a non-Nothing value.
        ''' </summary>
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
                    ' When a value is stored, Equals(Nothing) is False for a string, so assigning
                    ' Nothing clears the alias and does notify.
                    If Not _AliasTabla.Equals(value) Then
                        _AliasTabla = value
                        MyBase.OnPropertyChanged("AliasTabla")
                    End If
                Else
                    ' With Nothing stored and Nothing assigned no event is raised, yet the flag
                    ' set above still makes the getter return Nothing.
                    If value IsNot Nothing Then
                        _AliasTabla = value
                        MyBase.OnPropertyChanged("AliasTabla")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Holds the join text as a plain string; no check is made on its content, only on whether
        ''' it changed.
        ''' </summary>
        Public Property Join As String
            Get
                If l_Join Then
                    Return _Join
                Else
                    Throw MyBase.NoInicializado("Join")
                End If
            End Get
            Set(value As String)
                l_Join = True
                If _Join IsNot Nothing Then
                    ' Ordinal comparison: "LEFT" and "left" are treated as different values, so
                    ' switching case notifies listeners.
                    If Not _Join.Equals(value) Then
                        _Join = value
                        MyBase.OnPropertyChanged("Join")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Join = value
                        MyBase.OnPropertyChanged("Join")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A separate string from Join with its own flag, so the two can be set and read
        ''' independently.
        ''' </summary>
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

        ''' <summary>
        ''' Table name string; follows the same change-detection rules as AliasTabla.
        ''' </summary>
        Public Property Tabla As String
            Get
                If l_Tabla Then
                    Return _Tabla
                Else
                    Throw MyBase.NoInicializado("Tabla")
                End If
            End Get
            Set(value As String)
                l_Tabla = True
                ' Nothing to "Clientes" raises an event, "Clientes" to "Clientes" does not, and
                ' "Clientes" to Nothing raises one again.
                If _Tabla IsNot Nothing Then
                    If Not _Tabla.Equals(value) Then
                        _Tabla = value
                        MyBase.OnPropertyChanged("Tabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Tabla = value
                        MyBase.OnPropertyChanged("Tabla")
                    End If
                End If
            End Set
        End Property

    End Class
#End Region

#Region "Row Propiedades Busqueda"
    ''' <summary>
    ''' Named list of PropiedadesBusquedaRow items with no members of its own.
    ''' </summary>
    Public Class PropiedadesBusquedaList
        Inherits DatosList(Of PropiedadesBusquedaRow)
    End Class
    ''' <summary>
    ''' Settings for one search entry: four strings and five cAlias slots, each readable only after
    ''' it has been assigned.
    ''' </summary>
    Public Class PropiedadesBusquedaRow
        Inherits cRowBase

        Protected _Key As String
        Protected _Mascara As String
        Protected _Cabecera As String
        Protected _Descripcion As String
        ''' <summary>
        ''' The five cAlias slots are unrelated fields, each with its own flag, so assigning
        ''' CampoForzado1 makes nothing readable in the other four.
        ''' </summary>
        Protected _CampoForzado1 As cAlias
        Protected _CampoForzado2 As cAlias
        Protected _CampoForzado3 As cAlias
        Protected _CampoForzado4 As cAlias
        Protected _CampoForzado5 As cAlias
        ''' <summary>
        ''' Flags are per property; none of them is ever set back to False in this file.
        ''' </summary>
        Protected l_Key As Boolean
        Protected l_Mascara As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Descripcion As Boolean
        Protected l_CampoForzado1 As Boolean
        Protected l_CampoForzado2 As Boolean
        Protected l_CampoForzado3 As Boolean
        Protected l_CampoForzado4 As Boolean
        Protected l_CampoForzado5 As Boolean

        ''' <summary>
        ''' String key for the entry; the setter does no uniqueness check, so duplicates across rows
        ''' are not detected here.
        ''' </summary>
        Public Property Key As String
            Get
                If l_Key Then
                    Return _Key
                Else
                    Throw MyBase.NoInicializado("Key")
                End If
            End Get
            Set(value As String)
                l_Key = True
                ' When the stored key is Nothing this branch is skipped and the else branch
                ' accepts only a non-Nothing key.
                If _Key IsNot Nothing Then
                    If Not _Key.Equals(value) Then
                        _Key = value
                        MyBase.OnPropertyChanged("Key")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Key = value
                        MyBase.OnPropertyChanged("Key")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Mask string, kept as given; neither empty strings nor Nothing are normalized in this
        ''' setter.
        ''' </summary>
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
                ' Assigning "" where Nothing is stored counts as a change, because only a Nothing
                ' value is rejected in the else branch.
                If _Mascara IsNot Nothing Then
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

        ''' <summary>
        ''' Header string with the same rules as Mascara; read it only after assigning it, or the
        ''' getter throws.
        ''' </summary>
        Public Property Cabecera As String
            Get
                If l_Cabecera Then
                    Return _Cabecera
                Else
                    Throw MyBase.NoInicializado("Cabecera")
                End If
            End Get
            Set(value As String)
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(value) Then
                        _Cabecera = value
                        MyBase.OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        MyBase.OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Description string; once set to a non-Nothing value it can be set back to Nothing, which
        ''' raises an event.
        ''' </summary>
        Public Property Descripcion As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw MyBase.NoInicializado("Descripcion")
                End If
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        MyBase.OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        MyBase.OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' cAlias-valued setting; the change test uses the stored object's Equals, so a new
        ''' instance may or may not notify depending on that type's Equals.
        ''' </summary>
        Public Property CampoForzado1 As cAlias
            Get
                If l_CampoForzado1 Then
                    Return _CampoForzado1
                Else
                    Throw MyBase.NoInicializado("CampoForzado1")
                End If
            End Get
            Set(value As cAlias)
                l_CampoForzado1 = True
                ' Reference-typed setters test the stored object for Nothing first so that Equals
                ' is never called on a null reference.
                If _CampoForzado1 IsNot Nothing Then
                    If Not _CampoForzado1.Equals(value) Then
                        _CampoForzado1 = value
                        MyBase.OnPropertyChanged("CampoForzado1")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoForzado1 = value
                        MyBase.OnPropertyChanged("CampoForzado1")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Second cAlias slot, identical in behaviour to CampoForzado1 but with its own field and
        ''' flag.
        ''' </summary>
        Public Property CampoForzado2 As cAlias
            Get
                If l_CampoForzado2 Then
                    Return _CampoForzado2
                Else
                    Throw MyBase.NoInicializado("CampoForzado2")
                End If
            End Get
            Set(value As cAlias)
                l_CampoForzado2 = True
                If _CampoForzado2 IsNot Nothing Then
                    ' If the same cAlias instance is assigned again, an Equals that keeps the
                    ' usual identity result makes this test false and no event fires.
                    If Not _CampoForzado2.Equals(value) Then
                        _CampoForzado2 = value
                        MyBase.OnPropertyChanged("CampoForzado2")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoForzado2 = value
                        MyBase.OnPropertyChanged("CampoForzado2")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Third cAlias slot; an unassigned slot throws on read rather than returning Nothing.
        ''' </summary>
        Public Property CampoForzado3 As cAlias
            Get
                If l_CampoForzado3 Then
                    Return _CampoForzado3
                Else
                    Throw MyBase.NoInicializado("CampoForzado3")
                End If
            End Get
            Set(value As cAlias)
                l_CampoForzado3 = True
                If _CampoForzado3 IsNot Nothing Then
                    If Not _CampoForzado3.Equals(value) Then
                        _CampoForzado3 = value
                        MyBase.OnPropertyChanged("CampoForzado3")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoForzado3 = value
                        MyBase.OnPropertyChanged("CampoForzado3")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Fourth cAlias slot, following the same set-before-get rule.
        ''' </summary>
        Public Property CampoForzado4 As cAlias
            Get
                If l_CampoForzado4 Then
                    Return _CampoForzado4
                Else
                    Throw MyBase.NoInicializado("CampoForzado4")
                End If
            End Get
            Set(value As cAlias)
                l_CampoForzado4 = True
                If _CampoForzado4 IsNot Nothing Then
                    If Not _CampoForzado4.Equals(value) Then
                        _CampoForzado4 = value
                        MyBase.OnPropertyChanged("CampoForzado4")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoForzado4 = value
                        MyBase.OnPropertyChanged("CampoForzado4")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Fifth and last cAlias slot; there is no indexed access, so callers address each slot by
        ''' its property name.
        ''' </summary>
        Public Property CampoForzado5 As cAlias
            Get
                If l_CampoForzado5 Then
                    Return _CampoForzado5
                Else
                    Throw MyBase.NoInicializado("CampoForzado5")
                End If
            End Get
            Set(value As cAlias)
                l_CampoForzado5 = True
                ' Once this slot holds an object, assigning Nothing replaces it only if that
                ' object's Equals(Nothing) returns False.
                If _CampoForzado5 IsNot Nothing Then
                    If Not _CampoForzado5.Equals(value) Then
                        _CampoForzado5 = value
                        MyBase.OnPropertyChanged("CampoForzado5")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoForzado5 = value
                        MyBase.OnPropertyChanged("CampoForzado5")
                    End If
                End If
            End Set
        End Property
    End Class
#End Region

#Region ""

    ''' <summary>
    ''' Lista de consultas que se van a hacer a tablas externas del Informe usando 
    ''' </summary>
    Public Class OtrasConsultasList
        Inherits DatosList(Of OtrasConsultasRow)
    End Class
    ''' <summary>
    ''' Lista de consultas que se van a hacer a tablas externas del Informe usando 
    ''' </summary>
    Public Class OtrasConsultasRow
        Inherits cRowBase

        ''' <summary>
        ''' Three Boolean options for the query row; each reads as False-valued but still throws
        ''' until its setter has run.
        ''' </summary>
        Protected _EjecutarConsulta As Boolean
        Protected _MostrarEnInforme As Boolean
        Protected _ListaDeValores As Boolean
        Protected _NombreTabla As String
        Protected _ConsultaSQL As String
        ''' <summary>
        ''' Typed as the IDatosList interface, so any list implementation can be stored; the setter
        ''' compares through that object's Equals.
        ''' </summary>
        Protected _tvDatos As IDatosList
        Protected _CampoFiltroSubQuery As cAliasSQL
        Protected _CampoTablaPrincipal As cAliasSQL
        ''' <summary>
        ''' Backing field for DatosSQL, the only property of this row without a summary comment.
        ''' </summary>
        Protected _DatosSQL As cDatosSQL
        Protected l_EjecutarConsulta As Boolean
        Protected l_MostrarEnInforme As Boolean
        Protected l_ListaDeValores As Boolean
        Protected l_NombreTabla As Boolean
        Protected l_ConsultaSQL As Boolean
        Protected l_tvDatos As Boolean
        Protected l_CampoFiltroSubQuery As Boolean
        Protected l_CampoTablaPrincipal As Boolean
        Protected l_DatosSQL As Boolean

        ''' <summary>
        ''' Indica que hay que ejecutar la consulta y completar en tvData y/o xmlSchema los datos de la consulta
        ''' </summary>
        Public Property EjecutarConsulta As Boolean
            Get
                ' Reading EjecutarConsulta before it is assigned throws instead of defaulting to
                ' False, so code checking it must set it first.
                If l_EjecutarConsulta Then
                    Return _EjecutarConsulta
                Else
                    Throw MyBase.NoInicializado("EjecutarConsulta")
                End If
            End Get
            Set(value As Boolean)
                l_EjecutarConsulta = True
                ' A Boolean only notifies when it flips; assigning True twice raises one event.
                If _EjecutarConsulta <> value Then
                    _EjecutarConsulta = value
                    MyBase.OnPropertyChanged("EjecutarConsulta")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Indica que se debe imprimir en la hoja de detalle del Informe
        ''' </summary>
        Public Property MostrarEnInforme As Boolean
            Get
                If l_MostrarEnInforme Then
                    Return _MostrarEnInforme
                Else
                    Throw MyBase.NoInicializado("MostrarEnInforme")
                End If
            End Get
            Set(value As Boolean)
                l_MostrarEnInforme = True
                ' Same Boolean pattern as EjecutarConsulta; the two options are independent and
                ' neither sets the other.
                If _MostrarEnInforme <> value Then
                    _MostrarEnInforme = value
                    MyBase.OnPropertyChanged("MostrarEnInforme")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Indica que el registro de navegador donde se incluye se basa en un registro de esta consulta
        ''' </summary>
        Public Property ListaDeValores As Boolean
            Get
                If l_ListaDeValores Then
                    Return _ListaDeValores
                Else
                    Throw MyBase.NoInicializado("ListaDeValores")
                End If
            End Get
            Set(value As Boolean)
                l_ListaDeValores = True
                ' Setting this flag has no side effect in this class beyond storing it and raising
                ' the change event.
                If _ListaDeValores <> value Then
                    _ListaDeValores = value
                    MyBase.OnPropertyChanged("ListaDeValores")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nombre de la tabla a la que asociar lo que devuelva la consulta
        ''' </summary>
        Public Property NombreTabla As String
            Get
                If l_NombreTabla Then
                    Return _NombreTabla
                Else
                    Throw MyBase.NoInicializado("NombreTabla")
                End If
            End Get
            Set(value As String)
                l_NombreTabla = True
                ' With a name stored, assigning an identical string is ignored, while a
                ' differently cased name counts as new.
                If _NombreTabla IsNot Nothing Then
                    If Not _NombreTabla.Equals(value) Then
                        _NombreTabla = value
                        MyBase.OnPropertyChanged("NombreTabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _NombreTabla = value
                        MyBase.OnPropertyChanged("NombreTabla")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Consulta a ejecutar (con los parámetros resueltos)
        ''' </summary>
        Public Property ConsultaSQL As String
            Get
                If l_ConsultaSQL Then
                    Return _ConsultaSQL
                Else
                    Throw MyBase.NoInicializado("ConsultaSQL")
                End If
            End Get
            Set(value As String)
                l_ConsultaSQL = True
                ' The query text is stored verbatim; the setter does not parse or validate it, it
                ' only detects changes by ordinal string comparison.
                If _ConsultaSQL IsNot Nothing Then
                    If Not _ConsultaSQL.Equals(value) Then
                        _ConsultaSQL = value
                        MyBase.OnPropertyChanged("ConsultaSQL")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ConsultaSQL = value
                        MyBase.OnPropertyChanged("ConsultaSQL")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Array donde se resuelve la consulta
        ''' </summary>
        Public Property tvDatos As IDatosList
            Get
                If l_tvDatos Then
                    Return _tvDatos
                Else
                    Throw MyBase.NoInicializado("tvDatos")
                End If
            End Get
            Set(value As IDatosList)
                l_tvDatos = True
                ' Replacing the list with a different instance notifies when that object's Equals
                ' reports a difference; changes inside the list itself raise nothing here.
                If _tvDatos IsNot Nothing Then
                    If Not _tvDatos.Equals(value) Then
                        _tvDatos = value
                        MyBase.OnPropertyChanged("tvDatos")
                    End If
                Else
                    If value IsNot Nothing Then
                        _tvDatos = value
                        MyBase.OnPropertyChanged("tvDatos")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Campo a disponer de la consulta para filtrar datos
        ''' </summary>
        Public Property CampoFiltroSubQuery As cAliasSQL
            Get
                If l_CampoFiltroSubQuery Then
                    Return _CampoFiltroSubQuery
                Else
                    Throw MyBase.NoInicializado("CampoFiltroSubQuery")
                End If
            End Get
            Set(value As cAliasSQL)
                l_CampoFiltroSubQuery = True
                ' Test for Nothing before calling Equals, because the stored cAliasSQL may not
                ' have been assigned yet.
                If _CampoFiltroSubQuery IsNot Nothing Then
                    If Not _CampoFiltroSubQuery.Equals(value) Then
                        _CampoFiltroSubQuery = value
                        MyBase.OnPropertyChanged("CampoFiltroSubQuery")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoFiltroSubQuery = value
                        MyBase.OnPropertyChanged("CampoFiltroSubQuery")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Campo de la tabla princiupal para filtrar los datos
        ''' </summary>
        Public Property CampoTablaPrincipal As cAliasSQL
            Get
                If l_CampoTablaPrincipal Then
                    Return _CampoTablaPrincipal
                Else
                    Throw MyBase.NoInicializado("CampoTablaPrincipal")
                End If
            End Get
            Set(value As cAliasSQL)
                l_CampoTablaPrincipal = True
                ' Mirrors CampoFiltroSubQuery: the two cAliasSQL fields are stored separately and
                ' neither setter touches the other.
                If _CampoTablaPrincipal IsNot Nothing Then
                    If Not _CampoTablaPrincipal.Equals(value) Then
                        _CampoTablaPrincipal = value
                        MyBase.OnPropertyChanged("CampoTablaPrincipal")
                    End If
                Else
                    If value IsNot Nothing Then
                        _CampoTablaPrincipal = value
                        MyBase.OnPropertyChanged("CampoTablaPrincipal")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' cDatosSQL-valued setting with the same Nothing-guarded Equals test and set-before-get
        ''' rule as the other object properties.
        ''' </summary>
        Public Property DatosSQL As cDatosSQL
            Get
                If l_DatosSQL Then
                    Return _DatosSQL
                Else
                    Throw MyBase.NoInicializado("DatosSQL")
                End If
            End Get
            Set(value As cDatosSQL)
                l_DatosSQL = True
                If _DatosSQL IsNot Nothing Then
                    If Not _DatosSQL.Equals(value) Then
                        _DatosSQL = value
                        MyBase.OnPropertyChanged("DatosSQL")
                    End If
                Else
                    ' Assigning Nothing while Nothing is stored raises no event but makes DatosSQL
                    ' readable as Nothing.
                    If value IsNot Nothing Then
                        _DatosSQL = value
                        MyBase.OnPropertyChanged("DatosSQL")
                    End If
                End If
            End Set
        End Property

    End Class
#End Region

#Region "Row Reglas de formato de Informes.Tablas"
    ''' <summary>
    ''' Named list of ReglasFormatoRow items with no members of its own.
    ''' </summary>
    Public Class ReglasFormatoList
        Inherits DatosList(Of ReglasFormatoRow)
    End Class
    ''' <summary>
    ''' One formatting entry: a name, a condition string, a data member string and a DevExpress
    ''' FormattingRule object.
    ''' </summary>
    Public Class ReglasFormatoRow
        Inherits cRowBase

        Protected _Nombre As String
        Protected _Condicion As String
        Protected _DataMember As String
        ''' <summary>
        ''' FormattingRule is the DevExpress.XtraReports.UI type imported above; the row only holds
        ''' the reference.
        ''' </summary>
        Protected _Regla As FormattingRule
        Protected l_Nombre As Boolean
        Protected l_Condicion As Boolean
        Protected l_DataMember As Boolean
        Protected l_Regla As Boolean

        ''' <summary>
        ''' Rule name; the setter accepts duplicates, so names are not checked for uniqueness here.
        ''' </summary>
        Public Property Nombre As String
            Get
                If l_Nombre Then
                    Return _Nombre
                Else
                    Throw MyBase.NoInicializado("Nombre")
                End If
            End Get
            Set(value As String)
                l_Nombre = True
                If _Nombre IsNot Nothing Then
                    If Not _Nombre.Equals(value) Then
                        _Nombre = value
                        MyBase.OnPropertyChanged("Nombre")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Nombre = value
                        MyBase.OnPropertyChanged("Nombre")
                    End If
                End If
            End Set
        End Property

        Public Property Condicion As String
            Get
                If l_Condicion Then
                    Return _Condicion
                Else
                    Throw MyBase.NoInicializado("Condicion")
                End If
            End Get
            Set(value As String)
                l_Condicion = True
                ' The condition is stored as plain text; whether it is valid is not checked by
                ' this setter.
                If _Condicion IsNot Nothing Then
                    If Not _Condicion.Equals(value) Then
                        _Condicion = value
                        MyBase.OnPropertyChanged("Condicion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Condicion = value
                        MyBase.OnPropertyChanged("Condicion")
                    End If
                End If
            End Set
        End Property

        Public Property DataMember As String
            Get
                If l_DataMember Then
                    Return _DataMember
                Else
                    Throw MyBase.NoInicializado("DataMember")
                End If
            End Get
            Set(value As String)
                l_DataMember = True
                ' Data member string, with the common rule that a first assignment of Nothing is
                ' ignored yet still marks it readable.
                If _DataMember IsNot Nothing Then
                    If Not _DataMember.Equals(value) Then
                        _DataMember = value
                        MyBase.OnPropertyChanged("DataMember")
                    End If
                Else
                    If value IsNot Nothing Then
                        _DataMember = value
                        MyBase.OnPropertyChanged("DataMember")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Holds the FormattingRule reference; change detection relies on FormattingRule's Equals,
        ''' not on comparing the rule's contents here.
        ''' </summary>
        Public Property Regla As FormattingRule
            Get
                If l_Regla Then
                    Return _Regla
                Else
                    Throw MyBase.NoInicializado("Regla")
                End If
            End Get
            Set(value As FormattingRule)
                l_Regla = True
                ' Assigning the same rule object again normally leaves Equals true, so no event
                ' fires.
                If _Regla IsNot Nothing Then
                    If Not _Regla.Equals(value) Then
                        _Regla = value
                        MyBase.OnPropertyChanged("Regla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Regla = value
                        MyBase.OnPropertyChanged("Regla")
                    End If
                End If
            End Set
        End Property


    End Class
#End Region

#Region "Clase Textos de informes"
    ''' <summary>
    ''' Named list of ElementosInformeTextoRow items with no members of its own.
    ''' </summary>
    Public Class ElementosInformeTextoList
        Inherits DatosList(Of ElementosInformeTextoRow)
    End Class
    ''' <summary>
    ''' A positioned piece of text with integer coordinates and width, four style flags and the text
    ''' itself.
    ''' </summary>
    Public Class ElementosInformeTextoRow
        Inherits cRowBase

        ''' <summary>
        ''' Positions and width are plain Integers with no range check, so negative or oversized
        ''' values are stored as given.
        ''' </summary>
        Protected _X As Integer
        Protected _Y As Integer
        Protected _Ancho As Integer
        Protected _Negrita As Boolean
        Protected _Cursiva As Boolean
        Protected _Rojo As Boolean
        Protected _DobleAncho As Boolean
        Protected _Texto As String
        Protected l_X As Boolean
        Protected l_Y As Boolean
        Protected l_Ancho As Boolean
        Protected l_Negrita As Boolean
        Protected l_Cursiva As Boolean
        Protected l_Rojo As Boolean
        Protected l_DobleAncho As Boolean
        Protected l_Texto As Boolean

        ''' <summary>
        ''' Coordenada X (en milímetros) de la cápsula que contiene los datos (el Borde_X es la pared izquerda)
        ''' </summary>
        Public Property X As Integer
            Get
                ' X reads as 0 on a new row only after it has been assigned; before that the
                ' getter throws.
                If l_X Then
                    Return _X
                Else
                    Throw MyBase.NoInicializado("X")
                End If
            End Get
            Set(value As Integer)
                l_X = True
                If _X <> value Then
                    _X = value
                    MyBase.OnPropertyChanged("X")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Coordenada Y (en milímetros) de la cápsula que contiene los datos (el Borde_Y es la pared superior)
        ''' </summary>
        Public Property Y As Integer
            Get
                If l_Y Then
                    Return _Y
                Else
                    Throw MyBase.NoInicializado("Y")
                End If
            End Get
            Set(value As Integer)
                l_Y = True
                ' Moving from Y = 10 to Y = 12 raises one event, while assigning 12 again raises
                ' none.
                If _Y <> value Then
                    _Y = value
                    MyBase.OnPropertyChanged("Y")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ancho (en milímetros) de la cápsula que contiene los datos
        ''' </summary>
        Public Property Ancho As Integer
            Get
                If l_Ancho Then
                    Return _Ancho
                Else
                    Throw MyBase.NoInicializado("Ancho")
                End If
            End Get
            Set(value As Integer)
                l_Ancho = True
                ' Width follows the same Integer pattern; assigning 0 to a fresh row makes it
                ' readable without a notification.
                If _Ancho <> value Then
                    _Ancho = value
                    MyBase.OnPropertyChanged("Ancho")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Style flag: like the other Booleans here, it starts unreadable, not False.
        ''' </summary>
        Public Property Negrita As Boolean
            Get
                If l_Negrita Then
                    Return _Negrita
                Else
                    Throw MyBase.NoInicializado("Negrita")
                End If
            End Get
            Set(value As Boolean)
                l_Negrita = True
                If _Negrita <> value Then
                    _Negrita = value
                    MyBase.OnPropertyChanged("Negrita")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Independent of Negrita; setting one style flag leaves the others unreadable until each
        ''' is assigned.
        ''' </summary>
        Public Property Cursiva As Boolean
            Get
                If l_Cursiva Then
                    Return _Cursiva
                Else
                    Throw MyBase.NoInicializado("Cursiva")
                End If
            End Get
            Set(value As Boolean)
                l_Cursiva = True
                If _Cursiva <> value Then
                    _Cursiva = value
                    MyBase.OnPropertyChanged("Cursiva")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Another independent style flag, stored and notified exactly like Negrita.
        ''' </summary>
        Public Property Rojo As Boolean
            Get
                If l_Rojo Then
                    Return _Rojo
                Else
                    Throw MyBase.NoInicializado("Rojo")
                End If
            End Get
            Set(value As Boolean)
                l_Rojo = True
                If _Rojo <> value Then
                    _Rojo = value
                    MyBase.OnPropertyChanged("Rojo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Width-related flag stored separately from Ancho; the setter does not change Ancho.
        ''' </summary>
        Public Property DobleAncho As Boolean
            Get
                If l_DobleAncho Then
                    Return _DobleAncho
                Else
                    Throw MyBase.NoInicializado("DobleAncho")
                End If
            End Get
            Set(value As Boolean)
                l_DobleAncho = True
                If _DobleAncho <> value Then
                    _DobleAncho = value
                    MyBase.OnPropertyChanged("DobleAncho")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text content; stored verbatim and compared by ordinal Equals, so a change of case alone
        ''' notifies listeners.
        ''' </summary>
        Public Property Texto As String
            Get
                If l_Texto Then
                    Return _Texto
                Else
                    Throw MyBase.NoInicializado("Texto")
                End If
            End Get
            Set(value As String)
                l_Texto = True
                If _Texto IsNot Nothing Then
                    ' With text stored, assigning Nothing differs under Equals and clears the text
                    ' with a notification.
                    If Not _Texto.Equals(value) Then
                        _Texto = value
                        MyBase.OnPropertyChanged("Texto")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Texto = value
                        MyBase.OnPropertyChanged("Texto")
                    End If
                End If
            End Set
        End Property
    End Class

#End Region

End Class
