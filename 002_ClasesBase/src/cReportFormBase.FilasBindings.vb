' Defines row and list types for report bindings, field configuration, event variables and stored
' filter values, all nested in cReportFormBase. Every row property follows one scheme: a backing
' field is paired with a Boolean flag. Reading before any assignment throws the exception returned
' by NoInicializado. Any assignment sets the flag, even when the value does not change.
' PropertyChanged is raised through OnPropertyChanged only when the stored value changes, so bound
' listeners see nothing when the same value is assigned again. The list classes are typed
' DatosList containers for these rows, and ValoresInformesCfg_G_List also supplies a lazily
' created SQL object through SQLBase.
Imports EvnevioDatos
Imports EvnevioCtls
Imports System.Data.SqlClient
Imports EvnevioGlobalResources
Imports DevExpress.Xpo
Imports DevExpress.Mvvm.Native
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraPrinting
Imports System.Linq.Expressions
Imports System.ComponentModel.DataAnnotations
Imports DevExpress.XtraReports.UI
Imports System.Windows.Controls
Imports DevExpress.Xpf.DXBinding
Imports DevExpress.XtraScheduler.Native
Imports System.Drawing.Printing
Imports System.Windows

Partial Public Class cReportFormBase
    Implements IDisposable


    Partial Public Class BindingControlsRow
        Inherits cRowBase

        ''' <summary>
        ''' Enum-typed property with value comparison: the setter compares with = and stores and
        ''' announces only a different member.
        ''' </summary>
        Public Property TipoBinding As eBindingRpt
            Get
                ' The getter refuses to hand out an unassigned default. Until the setter has run
                ' once, the flag is False and the exception built by NoInicializado is thrown,
                ' carrying the property name so the caller can see which value was never loaded.
                If l_TipoBinding Then Return _TipoBinding Else Throw Me.NoInicializado("TipoBinding")
            End Get
            Set(value As eBindingRpt)
                ' The flag is set before the comparison, so assigning a value equal to the current
                ' one still makes the property readable even though no change is reported.
                l_TipoBinding = True
                If Not (_TipoBinding = value) Then
                    _TipoBinding = value
                    Me.OnPropertyChanged("TipoBinding")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reference-typed property: change detection goes through the stored handler's Equals, so
        ''' what counts as a change depends on how ValidationHandler defines equality.
        ''' </summary>
        Public Property DAV As ValidationHandler
            Get
                If l_DAV Then Return _DAV Else Throw Me.NoInicializado("DAV")
            End Get
            Set(value As ValidationHandler)
                l_DAV = True
                ' When a handler is already stored, assigning Nothing asks it whether it equals
                ' Nothing. Under ordinary Equals semantics that is False, so the handler is
                ' replaced by Nothing and the event fires.
                If _DAV IsNot Nothing Then
                    If Not _DAV.Equals(value) Then
                        _DAV = value
                        Me.OnPropertyChanged("DAV")
                    End If
                Else
                    ' With nothing stored yet, a Nothing assignment changes only the flag set
                    ' above, so the getter then returns Nothing instead of throwing.
                    If value IsNot Nothing Then
                        _DAV = value
                        Me.OnPropertyChanged("DAV")
                    End If
                End If
            End Set
        End Property

        Public Property FiltroInicial As VCflt.eTipoFiltro
            Get
                If l_FiltroInicial Then Return _FiltroInicial Else Throw Me.NoInicializado("FiltroInicial")
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_FiltroInicial = True
                If Not (_FiltroInicial = value) Then
                    _FiltroInicial = value
                    Me.OnPropertyChanged("FiltroInicial")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The property shares its name with the enum type, so inside this class the type must be
        ''' written fully qualified as System.Data.SqlDbType; the bare name would resolve to the
        ''' property.
        ''' </summary>
        Public Property SqlDbType As System.Data.SqlDbType
            Get
                If l_SqlDbType Then Return _SqlDbType Else Throw Me.NoInicializado("SqlDbType")
            End Get
            Set(value As System.Data.SqlDbType)
                l_SqlDbType = True
                If Not (_SqlDbType = value) Then
                    _SqlDbType = value
                    Me.OnPropertyChanged("SqlDbType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like the other enum settings on this row, it needs no Nothing handling, because = on an
        ''' enum compares the underlying numbers.
        ''' </summary>
        Public Property ConfigureFlt As eConfigureFlt
            Get
                If l_ConfigureFlt Then Return _ConfigureFlt Else Throw Me.NoInicializado("ConfigureFlt")
            End Get
            Set(value As eConfigureFlt)
                l_ConfigureFlt = True
                If Not (_ConfigureFlt = value) Then
                    _ConfigureFlt = value
                    Me.OnPropertyChanged("ConfigureFlt")
                End If
            End Set
        End Property

        ''' <summary>
        ''' List(Of T) does not override Equals, so this setter compares references. Assigning a new
        ''' list with the same items counts as a change and raises PropertyChanged. Adding or
        ''' removing items in the list already stored raises nothing here, and neither does
        ''' assigning that same instance again afterwards.
        ''' </summary>
        Public Property lstCamposOr As List(Of cAliasSQL)
            Get
                If l_lstCamposOr Then Return _lstCamposOr Else Throw Me.NoInicializado("lstCamposOr")
            End Get
            Set(value As List(Of cAliasSQL))
                l_lstCamposOr = True
                If _lstCamposOr IsNot Nothing Then
                    If Not _lstCamposOr.Equals(value) Then
                        _lstCamposOr = value
                        Me.OnPropertyChanged("lstCamposOr")
                    End If
                Else
                    If value IsNot Nothing Then
                        _lstCamposOr = value
                        Me.OnPropertyChanged("lstCamposOr")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' TipoFiltroDateTime is independent of FiltroInicial in this code: setting one neither
        ''' changes nor checks the other.
        ''' </summary>
        Public Property TipoFiltroDateTime As eTipoFiltroDateTime
            Get
                If l_TipoFiltroDateTime Then Return _TipoFiltroDateTime Else Throw Me.NoInicializado("TipoFiltroDateTime")
            End Get
            Set(value As eTipoFiltroDateTime)
                l_TipoFiltroDateTime = True
                If Not (_TipoFiltroDateTime = value) Then
                    _TipoFiltroDateTime = value
                    Me.OnPropertyChanged("TipoFiltroDateTime")
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Typed collection of CamposCFGRow; all list behaviour comes from DatosList(Of T), and this
    ''' class adds no members.
    ''' </summary>
    Public Class CamposCFGList
        Inherits DatosList(Of CamposCFGRow)

    End Class

    ''' <summary>
    ''' Field configuration row with four string settings. Each property has a protected backing
    ''' field and a protected flag. Derived code that writes a backing field directly must also set
    ''' the matching flag, or the public getter keeps throwing.
    ''' </summary>
    Public Class CamposCFGRow
        Inherits cRowBase

        ''' <summary>
        ''' Backing values start as Nothing, which the setters treat specially (see Clave).
        ''' </summary>
        Protected _Clave As String
        Protected _Cabecera As String
        Protected _Descripcion As String
        Protected _Mascara As String

        ''' <summary>
        ''' Initialization flags stay False until the matching setter runs, and they are independent
        ''' of whether the stored value is Nothing.
        ''' </summary>
        Protected l_Clave As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Descripcion As Boolean
        Protected l_Mascara As Boolean

        ''' <summary>
        ''' Change detection uses String.Equals, an ordinal, case-sensitive comparison, so changing
        ''' "Abc" to "abc" raises PropertyChanged.
        ''' </summary>
        Public Property Clave As String
            Get
                If l_Clave Then Return _Clave Else Throw Me.NoInicializado("Clave")
            End Get
            Set(value As String)
                l_Clave = True
                ' Trace with "A" stored: assigning "A" is silent, and assigning "B" stores it and
                ' raises the event. Assigning Nothing evaluates "A".Equals(Nothing), which is
                ' False, so the value becomes Nothing and the event fires.
                If _Clave IsNot Nothing Then
                    If Not _Clave.Equals(value) Then
                        _Clave = value
                        Me.OnPropertyChanged("Clave")
                    End If
                Else
                    ' Trace with nothing stored: assigning Nothing leaves the field untouched and
                    ' raises nothing. The flag is already True, though, so Clave now reads back as
                    ' Nothing instead of throwing.
                    If value IsNot Nothing Then
                        _Clave = value
                        Me.OnPropertyChanged("Clave")
                    End If
                End If
            End Set
        End Property

        Public Property Cabecera As String
            Get
                If l_Cabecera Then Return _Cabecera Else Throw Me.NoInicializado("Cabecera")
            End Get
            Set(value As String)
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(value) Then
                        _Cabecera = value
                        Me.OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        Me.OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then Return _Descripcion Else Throw Me.NoInicializado("Descripcion")
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then Return _Mascara Else Throw Me.NoInicializado("Mascara")
            End Get
            Set(value As String)
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Typed collection of VariablesEventosRptRow that relies entirely on DatosList(Of T).
    ''' </summary>
    Public Class VariablesEventosRptList
        Inherits DatosList(Of VariablesEventosRptRow)

    End Class

    ''' <summary>
    ''' Row describing a variable with a name, mask, description, table, a loosely typed value and
    ''' two type descriptors: an eSystemType and a System.Type. No code here keeps TipoDato and
    ''' TipoDatoSystem consistent, so whoever sets one must also set the other.
    ''' </summary>
    Public Class VariablesEventosRptRow
        Inherits cRowBase

        Protected _Nombre As String
        Protected _Mascara As String
        Protected _Descripcion As String
        Protected _Tabla As String
        ''' <summary>
        ''' Valor is typed Object, so a value of any type can be stored, boxed if needed, and
        ''' equality follows the runtime type's Equals override.
        ''' </summary>
        Protected _Valor As Object
        Protected _TipoDato As eSystemType
        Protected _TipoDatoSystem As System.Type

        Protected l_Nombre As Boolean
        Protected l_Mascara As Boolean
        Protected l_Descripcion As Boolean
        Protected l_Tabla As Boolean
        Protected l_Valor As Boolean
        Protected l_TipoDato As Boolean
        Protected l_TipoDatoSystem As Boolean

        Public Property Nombre As String
            Get
                If l_Nombre Then Return _Nombre Else Throw Me.NoInicializado("Nombre")
            End Get
            Set(value As String)
                l_Nombre = True
                If _Nombre IsNot Nothing Then
                    If Not _Nombre.Equals(value) Then
                        _Nombre = value
                        Me.OnPropertyChanged("Nombre")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Nombre = value
                        Me.OnPropertyChanged("Nombre")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then Return _Mascara Else Throw Me.NoInicializado("Mascara")
            End Get
            Set(value As String)
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then Return _Descripcion Else Throw Me.NoInicializado("Descripcion")
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        Public Property Tabla As String
            Get
                If l_Tabla Then Return _Tabla Else Throw Me.NoInicializado("Tabla")
            End Get
            Set(value As String)
                l_Tabla = True
                If _Tabla IsNot Nothing Then
                    If Not _Tabla.Equals(value) Then
                        _Tabla = value
                        Me.OnPropertyChanged("Tabla")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Tabla = value
                        Me.OnPropertyChanged("Tabla")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Change detection uses the stored object's own Equals. A boxed Integer 5 followed by
        ''' another boxed Integer 5 is no change. Integer 5 followed by Long 5 is a change, because
        ''' Int32.Equals returns False for a boxed value of another type. A new instance of a class
        ''' without an Equals override always counts as a change.
        ''' </summary>
        Public Property Valor As Object
            Get
                If l_Valor Then Return _Valor Else Throw Me.NoInicializado("Valor")
            End Get
            Set(value As Object)
                l_Valor = True
                ' Once Valor holds something, assigning Nothing calls Equals(Nothing) on it. For
                ' the framework's value types and String that is False, so the value is cleared
                ' and the event fires.
                If _Valor IsNot Nothing Then
                    If Not _Valor.Equals(value) Then
                        _Valor = value
                        Me.OnPropertyChanged("Valor")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Valor = value
                        Me.OnPropertyChanged("Valor")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' _TipoDato has no initializer, so it starts at the enum's zero member; assigning that
        ''' member first only sets the flag and raises no event.
        ''' </summary>
        Public Property TipoDato As eSystemType
            Get
                If l_TipoDato Then Return _TipoDato Else Throw Me.NoInicializado("TipoDato")
            End Get
            Set(value As eSystemType)
                l_TipoDato = True
                If Not (_TipoDato = value) Then
                    _TipoDato = value
                    Me.OnPropertyChanged("TipoDato")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Type.Equals compares the underlying type, so assigning GetType(String) again is silent,
        ''' while switching to GetType(Integer) raises PropertyChanged.
        ''' </summary>
        Public Property TipoDatoSystem As System.Type
            Get
                If l_TipoDatoSystem Then Return _TipoDatoSystem Else Throw Me.NoInicializado("TipoDatoSystem")
            End Get
            Set(value As System.Type)
                l_TipoDatoSystem = True
                If _TipoDatoSystem IsNot Nothing Then
                    If Not _TipoDatoSystem.Equals(value) Then
                        _TipoDatoSystem = value
                        Me.OnPropertyChanged("TipoDatoSystem")
                    End If
                Else
                    If value IsNot Nothing Then
                        _TipoDatoSystem = value
                        Me.OnPropertyChanged("TipoDatoSystem")
                    End If
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Typed collection of BindingsReportRow with no members of its own.
    ''' </summary>
    Public Class BindingsReportList
        Inherits DatosList(Of BindingsReportRow)


    End Class

    ''' <summary>
    ''' Report binding row holding sixteen values, each paired with its own flag, so every one must
    ''' be assigned before it can be read.
    ''' </summary>
    Public Class BindingsReportRow
        Inherits cRowBase

        ''' <summary>
        ''' Backing fields carry no initializers: numbers and enums start at zero and references at
        ''' Nothing, and only the l_ flags below decide whether the getters answer.
        ''' </summary>
        Protected _MascaraBits As Integer
        Protected _Key As String
        Protected _Expresion As String
        Protected _Mascara As String
        Protected _AliasJoin As String
        Protected _ExpField As String
        Protected _MascaraInformes As String
        Protected _Cabecera As String
        Protected _Descripcion As String
        Protected _ValorInicial As Object
        Protected _ValorListaOpciones As Object
        Protected _Control As FrameworkElement
        Protected _SqlDbType As System.Data.SqlDbType
        Protected _TipoBinding As eBindingRpt
        Protected _DAV As ValidationHandler
        Protected _FiltroInicial As VCflt.eTipoFiltro

        ''' <summary>
        ''' Flags follow the fields above in the same order. Adding a property means adding both a
        ''' field and a flag and setting the flag in the setter.
        ''' </summary>
        Protected l_MascaraBits As Boolean
        Protected l_Key As Boolean
        Protected l_Expresion As Boolean
        Protected l_Mascara As Boolean
        Protected l_AliasJoin As Boolean
        Protected l_ExpField As Boolean
        Protected l_MascaraInformes As Boolean
        Protected l_Cabecera As Boolean
        Protected l_Descripcion As Boolean
        Protected l_ValorInicial As Boolean
        Protected l_ValorListaOpciones As Boolean
        Protected l_Control As Boolean
        Protected l_SqlDbType As Boolean
        Protected l_TipoBinding As Boolean
        Protected l_DAV As Boolean
        Protected l_FiltroInicial As Boolean

        ''' <summary>
        ''' Integer setter compared with =. Trace on a fresh row: _MascaraBits is 0, so MascaraBits
        ''' = 0 sets l_MascaraBits and raises nothing. MascaraBits = 6 then stores 6 and raises the
        ''' event, and MascaraBits = 6 again is silent.
        ''' </summary>
        Public Property MascaraBits As Integer
            Get
                If l_MascaraBits Then Return _MascaraBits Else Throw Me.NoInicializado("MascaraBits")
            End Get
            Set(value As Integer)
                l_MascaraBits = True
                If Not (_MascaraBits = value) Then
                    _MascaraBits = value
                    Me.OnPropertyChanged("MascaraBits")
                End If
            End Set
        End Property

        ''' <summary>
        ''' No code here checks that Key is unique within a BindingsReportList; duplicates are
        ''' stored as given.
        ''' </summary>
        Public Property Key As String
            Get
                If l_Key Then Return _Key Else Throw Me.NoInicializado("Key")
            End Get
            Set(value As String)
                l_Key = True
                If _Key IsNot Nothing Then
                    If Not _Key.Equals(value) Then
                        _Key = value
                        Me.OnPropertyChanged("Key")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Key = value
                        Me.OnPropertyChanged("Key")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Expresion and ExpField are separate strings with separate flags. Setting one does not
        ''' initialize the other, so reading the second still throws until it is assigned.
        ''' </summary>
        Public Property Expresion As String
            Get
                If l_Expresion Then Return _Expresion Else Throw Me.NoInicializado("Expresion")
            End Get
            Set(value As String)
                l_Expresion = True
                If _Expresion IsNot Nothing Then
                    If Not _Expresion.Equals(value) Then
                        _Expresion = value
                        Me.OnPropertyChanged("Expresion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Expresion = value
                        Me.OnPropertyChanged("Expresion")
                    End If
                End If
            End Set
        End Property

        Public Property Mascara As String
            Get
                If l_Mascara Then Return _Mascara Else Throw Me.NoInicializado("Mascara")
            End Get
            Set(value As String)
                l_Mascara = True
                If _Mascara IsNot Nothing Then
                    If Not _Mascara.Equals(value) Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Mascara = value
                        Me.OnPropertyChanged("Mascara")
                    End If
                End If
            End Set
        End Property

        Public Property AliasJoin As String
            Get
                If l_AliasJoin Then Return _AliasJoin Else Throw Me.NoInicializado("AliasJoin")
            End Get
            Set(value As String)
                l_AliasJoin = True
                If _AliasJoin IsNot Nothing Then
                    If Not _AliasJoin.Equals(value) Then
                        _AliasJoin = value
                        Me.OnPropertyChanged("AliasJoin")
                    End If
                Else
                    If value IsNot Nothing Then
                        _AliasJoin = value
                        Me.OnPropertyChanged("AliasJoin")
                    End If
                End If
            End Set
        End Property

        Public Property ExpField As String
            Get
                If l_ExpField Then Return _ExpField Else Throw Me.NoInicializado("ExpField")
            End Get
            Set(value As String)
                l_ExpField = True
                If _ExpField IsNot Nothing Then
                    If Not _ExpField.Equals(value) Then
                        _ExpField = value
                        Me.OnPropertyChanged("ExpField")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ExpField = value
                        Me.OnPropertyChanged("ExpField")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Mascara and MascaraInformes are independent values, and assigning one leaves the other's
        ''' flag untouched.
        ''' </summary>
        Public Property MascaraInformes As String
            Get
                If l_MascaraInformes Then Return _MascaraInformes Else Throw Me.NoInicializado("MascaraInformes")
            End Get
            Set(value As String)
                l_MascaraInformes = True
                If _MascaraInformes IsNot Nothing Then
                    If Not _MascaraInformes.Equals(value) Then
                        _MascaraInformes = value
                        Me.OnPropertyChanged("MascaraInformes")
                    End If
                Else
                    If value IsNot Nothing Then
                        _MascaraInformes = value
                        Me.OnPropertyChanged("MascaraInformes")
                    End If
                End If
            End Set
        End Property

        Public Property Cabecera As String
            Get
                If l_Cabecera Then Return _Cabecera Else Throw Me.NoInicializado("Cabecera")
            End Get
            Set(value As String)
                l_Cabecera = True
                If _Cabecera IsNot Nothing Then
                    If Not _Cabecera.Equals(value) Then
                        _Cabecera = value
                        Me.OnPropertyChanged("Cabecera")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Cabecera = value
                        Me.OnPropertyChanged("Cabecera")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion As String
            Get
                If l_Descripcion Then Return _Descripcion Else Throw Me.NoInicializado("Descripcion")
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' ValorInicial is an Object, so change detection uses the stored value's own Equals. An
        ''' equal boxed Date is silent, while the same date supplied as a String is a change because
        ''' Date.Equals rejects other types.
        ''' </summary>
        Public Property ValorInicial As Object
            Get
                If l_ValorInicial Then Return _ValorInicial Else Throw Me.NoInicializado("ValorInicial")
            End Get
            Set(value As Object)
                l_ValorInicial = True
                If _ValorInicial IsNot Nothing Then
                    If Not _ValorInicial.Equals(value) Then
                        _ValorInicial = value
                        Me.OnPropertyChanged("ValorInicial")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ValorInicial = value
                        Me.OnPropertyChanged("ValorInicial")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' If this holds a List(Of T) or an array, Equals compares references, so putting new
        ''' contents into the same instance and assigning it again raises no event.
        ''' </summary>
        Public Property ValorListaOpciones As Object
            Get
                If l_ValorListaOpciones Then Return _ValorListaOpciones Else Throw Me.NoInicializado("ValorListaOpciones")
            End Get
            Set(value As Object)
                l_ValorListaOpciones = True
                If _ValorListaOpciones IsNot Nothing Then
                    If Not _ValorListaOpciones.Equals(value) Then
                        _ValorListaOpciones = value
                        Me.OnPropertyChanged("ValorListaOpciones")
                    End If
                Else
                    If value IsNot Nothing Then
                        _ValorListaOpciones = value
                        Me.OnPropertyChanged("ValorListaOpciones")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' FrameworkElement derives from DependencyObject, whose Equals is sealed as reference
        ''' equality, so only assigning a different element instance raises PropertyChanged.
        ''' </summary>
        Public Property Control As FrameworkElement
            Get
                If l_Control Then Return _Control Else Throw Me.NoInicializado("Control")
            End Get
            Set(value As FrameworkElement)
                l_Control = True
                If _Control IsNot Nothing Then
                    If Not _Control.Equals(value) Then
                        _Control = value
                        Me.OnPropertyChanged("Control")
                    End If
                Else
                    If value IsNot Nothing Then
                        _Control = value
                        Me.OnPropertyChanged("Control")
                    End If
                End If
            End Set
        End Property

        Public Property SqlDbType As System.Data.SqlDbType
            Get
                If l_SqlDbType Then Return _SqlDbType Else Throw Me.NoInicializado("SqlDbType")
            End Get
            Set(value As System.Data.SqlDbType)
                l_SqlDbType = True
                If Not (_SqlDbType = value) Then
                    _SqlDbType = value
                    Me.OnPropertyChanged("SqlDbType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' TipoBinding, DAV, FiltroInicial and SqlDbType below have the same types and setter rules
        ''' as the matching properties on BindingControlsRow, so values copy between the two without
        ''' conversion.
        ''' </summary>
        Public Property TipoBinding As eBindingRpt
            Get
                If l_TipoBinding Then Return _TipoBinding Else Throw Me.NoInicializado("TipoBinding")
            End Get
            Set(value As eBindingRpt)
                l_TipoBinding = True
                If Not (_TipoBinding = value) Then
                    _TipoBinding = value
                    Me.OnPropertyChanged("TipoBinding")
                End If
            End Set
        End Property

        Public Property DAV As ValidationHandler
            Get
                If l_DAV Then Return _DAV Else Throw Me.NoInicializado("DAV")
            End Get
            Set(value As ValidationHandler)
                l_DAV = True
                If _DAV IsNot Nothing Then
                    If Not _DAV.Equals(value) Then
                        _DAV = value
                        Me.OnPropertyChanged("DAV")
                    End If
                Else
                    If value IsNot Nothing Then
                        _DAV = value
                        Me.OnPropertyChanged("DAV")
                    End If
                End If
            End Set
        End Property

        Public Property FiltroInicial As VCflt.eTipoFiltro
            Get
                If l_FiltroInicial Then Return _FiltroInicial Else Throw Me.NoInicializado("FiltroInicial")
            End Get
            Set(value As VCflt.eTipoFiltro)
                l_FiltroInicial = True
                If Not (_FiltroInicial = value) Then
                    _FiltroInicial = value
                    Me.OnPropertyChanged("FiltroInicial")
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Typed list of ValoresInformesCfg_G_Row that also exposes an InformesCfgX_G_SQL object, both
    ''' directly and through the SQLBase override.
    ''' </summary>
    Public Class ValoresInformesCfg_G_List
        Inherits DatosList(Of ValoresInformesCfg_G_Row)

        ''' <summary>
        ''' Stays Nothing until SQL or SQLBase is first read; the field carries the NoDispose
        ''' attribute.
        ''' </summary>
        <NoDispose> Private _SQL As InformesCfgX_G_SQL
        Public ReadOnly Property SQL As InformesCfgX_G_SQL
            Get
                ' The first read creates one InformesCfgX_G_SQL, and later reads return that same
                ' instance, so state set on it persists across calls on this list.
                If _SQL Is Nothing Then _SQL = New InformesCfgX_G_SQL
                Return _SQL
            End Get
        End Property

        ''' <summary>
        ''' Returns the same object as SQL, exposed as cDatosSQL for base-class callers. Both views
        ''' share one instance, and reading either one triggers the lazy creation.
        ''' </summary>
        Public Overrides ReadOnly Property SQLBase As cDatosSQL
            Get
                Return Me.SQL
            End Get
        End Property
    End Class


    Partial Public Class ValoresInformesCfg_G_Row
        Inherits InformesCfgX_G_Row

        ''' <summary>
        ''' Extra per-row state on top of InformesCfgX_G_Row: Integer values, Boolean switches,
        ''' strings for the current and the new-record variants, filter kinds, an eQueFrm and an
        ''' IEvnevioCtls object.
        ''' </summary>
        Protected _NumRow As Integer
        Protected _chkDato As Integer
        Protected _Activo As Integer
        Protected _GuardarPorDefecto As Integer
        Protected _TipoFechaNuevaFicha As Integer
        Protected _EsRangoNuevaFicha As Boolean
        Protected _Borrar As Boolean
        Protected _EsPresetSinControl As Boolean
        Protected _Descripcion As String
        Protected _ValorNuevaFicha As String
        Protected _ValorTextoGet As String
        Protected _ValorTextoGetNuevaFicha As String
        Protected _ValorGrid As String
        Protected _ValorHastaNuevaFicha As String
        Protected _TipoFiltroDescripcion As String
        Protected _TipoFiltroDescripcionNuevaFicha As String
        Protected _ValorDefectoNoMarcado As String
        Protected _TipoFiltroNuevaFicha As VCflt.eTipoFiltro
        Protected _TipoFiltroHastaNuevaFicha As VCflt.eTipoFiltro
        Protected _QueFrm As eQueFrm
        Protected _ControlObject As EvnevioCtls.IEvnevioCtls

        ''' <summary>
        ''' Flags matching the fields above. A field without a property in this class keeps its flag
        ''' False unless derived code sets both the field and the flag.
        ''' </summary>
        Protected l_NumRow As Boolean
        Protected l_chkDato As Boolean
        Protected l_Activo As Boolean
        Protected l_GuardarPorDefecto As Boolean
        Protected l_TipoFechaNuevaFicha As Boolean
        Protected l_EsRangoNuevaFicha As Boolean
        Protected l_Borrar As Boolean
        Protected l_EsPresetSinControl As Boolean
        Protected l_Descripcion As Boolean
        Protected l_ValorNuevaFicha As Boolean
        Protected l_ValorTextoGet As Boolean
        Protected l_ValorTextoGetNuevaFicha As Boolean
        Protected l_ValorGrid As Boolean
        Protected l_ValorHastaNuevaFicha As Boolean
        Protected l_TipoFiltroDescripcion As Boolean
        Protected l_TipoFiltroDescripcionNuevaFicha As Boolean
        Protected l_ValorDefectoNoMarcado As Boolean
        Protected l_TipoFiltroNuevaFicha As Boolean
        Protected l_TipoFiltroHastaNuevaFicha As Boolean
        Protected l_QueFrm As Boolean
        Protected l_ControlObject As Boolean

        ''' <summary>
        ''' NumRow and the three Integer properties after it compare with =, so the first assignment
        ''' of 0 on a fresh row only sets the flag and raises nothing.
        ''' </summary>
        Public Property NumRow As Integer
            Get
                If l_NumRow Then Return _NumRow Else Throw Me.NoInicializado("NumRow")
            End Get
            Set(value As Integer)
                l_NumRow = True
                If Not (_NumRow = value) Then
                    _NumRow = value
                    Me.OnPropertyChanged("NumRow")
                End If
            End Set
        End Property

        Public Property chkDato As Integer
            Get
                If l_chkDato Then Return _chkDato Else Throw Me.NoInicializado("chkDato")
            End Get
            Set(value As Integer)
                l_chkDato = True
                If Not (_chkDato = value) Then
                    _chkDato = value
                    Me.OnPropertyChanged("chkDato")
                End If
            End Set
        End Property

        Public Property Activo As Integer
            Get
                If l_Activo Then Return _Activo Else Throw Me.NoInicializado("Activo")
            End Get
            Set(value As Integer)
                l_Activo = True
                If Not (_Activo = value) Then
                    _Activo = value
                    Me.OnPropertyChanged("Activo")
                End If
            End Set
        End Property

        Public Property GuardarPorDefecto As Integer
            Get
                If l_GuardarPorDefecto Then Return _GuardarPorDefecto Else Throw Me.NoInicializado("GuardarPorDefecto")
            End Get
            Set(value As Integer)
                l_GuardarPorDefecto = True
                If Not (_GuardarPorDefecto = value) Then
                    _GuardarPorDefecto = value
                    Me.OnPropertyChanged("GuardarPorDefecto")
                End If
            End Set
        End Property

        Public Property TipoFechaNuevaFicha As Integer
            Get
                If l_TipoFechaNuevaFicha Then Return _TipoFechaNuevaFicha Else Throw Me.NoInicializado("TipoFechaNuevaFicha")
            End Get
            Set(value As Integer)
                l_TipoFechaNuevaFicha = True
                If Not (_TipoFechaNuevaFicha = value) Then
                    _TipoFechaNuevaFicha = value
                    Me.OnPropertyChanged("TipoFechaNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Boolean properties start False. Assigning False first sets the flag silently, while
        ''' assigning True raises PropertyChanged.
        ''' </summary>
        Public Property EsRangoNuevaFicha As Boolean
            Get
                If l_EsRangoNuevaFicha Then Return _EsRangoNuevaFicha Else Throw Me.NoInicializado("EsRangoNuevaFicha")
            End Get
            Set(value As Boolean)
                l_EsRangoNuevaFicha = True
                If Not (_EsRangoNuevaFicha = value) Then
                    _EsRangoNuevaFicha = value
                    Me.OnPropertyChanged("EsRangoNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Borrar and EsPresetSinControl are plain Booleans; this class does nothing when they
        ''' change beyond raising PropertyChanged.
        ''' </summary>
        Public Property Borrar As Boolean
            Get
                If l_Borrar Then Return _Borrar Else Throw Me.NoInicializado("Borrar")
            End Get
            Set(value As Boolean)
                l_Borrar = True
                If Not (_Borrar = value) Then
                    _Borrar = value
                    Me.OnPropertyChanged("Borrar")
                End If
            End Set
        End Property

        Public Property EsPresetSinControl As Boolean
            Get
                If l_EsPresetSinControl Then Return _EsPresetSinControl Else Throw Me.NoInicializado("EsPresetSinControl")
            End Get
            Set(value As Boolean)
                l_EsPresetSinControl = True
                If Not (_EsPresetSinControl = value) Then
                    _EsPresetSinControl = value
                    Me.OnPropertyChanged("EsPresetSinControl")
                End If
            End Set
        End Property

        ''' <summary>
        ''' String setters in this row differ from the other rows. Once a non-Nothing value is
        ''' stored, Nothing is coerced to "", so the property can never go back to Nothing. While
        ''' the field is still Nothing, any assignment, including Nothing itself, is stored and
        ''' announced.
        ''' </summary>
        Public Property Descripcion As String
            Get
                If l_Descripcion Then Return _Descripcion Else Throw Me.NoInicializado("Descripcion")
            End Get
            Set(value As String)
                l_Descripcion = True
                If _Descripcion IsNot Nothing Then
                    ' Trace with "X" stored: assigning Nothing becomes "", which differs from "X",
                    ' so "" is stored and the event fires. A second Nothing assignment then
                    ' compares "" with "" and is silent.
                    If value Is Nothing Then value = ""
                    If Not _Descripcion.Equals(value) Then
                        _Descripcion = value
                        Me.OnPropertyChanged("Descripcion")
                    End If
                Else
                    ' This branch makes no comparison, so assigning Nothing over Nothing still
                    ' raises PropertyChanged, and so does the first real value.
                    _Descripcion = value
                    Me.OnPropertyChanged("Descripcion")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ValorNuevaFicha and the string properties after it follow the same coercion rules as
        ''' Descripcion. Code that tests for Nothing instead of "" sees Nothing only before the
        ''' first non-Nothing value arrives.
        ''' </summary>
        Public Property ValorNuevaFicha As String
            Get
                If l_ValorNuevaFicha Then Return _ValorNuevaFicha Else Throw Me.NoInicializado("ValorNuevaFicha")
            End Get
            Set(value As String)
                l_ValorNuevaFicha = True
                If _ValorNuevaFicha IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ValorNuevaFicha.Equals(value) Then
                        _ValorNuevaFicha = value
                        Me.OnPropertyChanged("ValorNuevaFicha")
                    End If
                Else
                    _ValorNuevaFicha = value
                    Me.OnPropertyChanged("ValorNuevaFicha")
                End If
            End Set
        End Property

        Public Property ValorTextoGet As String
            Get
                If l_ValorTextoGet Then Return _ValorTextoGet Else Throw Me.NoInicializado("ValorTextoGet")
            End Get
            Set(value As String)
                l_ValorTextoGet = True
                If _ValorTextoGet IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ValorTextoGet.Equals(value) Then
                        _ValorTextoGet = value
                        Me.OnPropertyChanged("ValorTextoGet")
                    End If
                Else
                    _ValorTextoGet = value
                    Me.OnPropertyChanged("ValorTextoGet")
                End If
            End Set
        End Property

        Public Property ValorTextoGetNuevaFicha As String
            Get
                If l_ValorTextoGetNuevaFicha Then Return _ValorTextoGetNuevaFicha Else Throw Me.NoInicializado("ValorTextoGetNuevaFicha")
            End Get
            Set(value As String)
                l_ValorTextoGetNuevaFicha = True
                If _ValorTextoGetNuevaFicha IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ValorTextoGetNuevaFicha.Equals(value) Then
                        _ValorTextoGetNuevaFicha = value
                        Me.OnPropertyChanged("ValorTextoGetNuevaFicha")
                    End If
                Else
                    _ValorTextoGetNuevaFicha = value
                    Me.OnPropertyChanged("ValorTextoGetNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' After a clear, ValorGrid reads back "" instead of Nothing, following the same rule.
        ''' </summary>
        Public Property ValorGrid As String
            Get
                If l_ValorGrid Then Return _ValorGrid Else Throw Me.NoInicializado("ValorGrid")
            End Get
            Set(value As String)
                l_ValorGrid = True
                If _ValorGrid IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ValorGrid.Equals(value) Then
                        _ValorGrid = value
                        Me.OnPropertyChanged("ValorGrid")
                    End If
                Else
                    _ValorGrid = value
                    Me.OnPropertyChanged("ValorGrid")
                End If
            End Set
        End Property

        Public Property ValorHastaNuevaFicha As String
            Get
                If l_ValorHastaNuevaFicha Then Return _ValorHastaNuevaFicha Else Throw Me.NoInicializado("ValorHastaNuevaFicha")
            End Get
            Set(value As String)
                l_ValorHastaNuevaFicha = True
                If _ValorHastaNuevaFicha IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _ValorHastaNuevaFicha.Equals(value) Then
                        _ValorHastaNuevaFicha = value
                        Me.OnPropertyChanged("ValorHastaNuevaFicha")
                    End If
                Else
                    _ValorHastaNuevaFicha = value
                    Me.OnPropertyChanged("ValorHastaNuevaFicha")
                End If
            End Set
        End Property

        ''' <summary>
        ''' These setters touch only their own string. The related filter-kind fields
        ''' _TipoFiltroNuevaFicha and _TipoFiltroHastaNuevaFicha are neither read nor updated here.
        ''' </summary>
        Public Property TipoFiltroDescripcion As String
            Get
                If l_TipoFiltroDescripcion Then Return _TipoFiltroDescripcion Else Throw Me.NoInicializado("TipoFiltroDescripcion")
            End Get
            Set(value As String)
                l_TipoFiltroDescripcion = True
                If _TipoFiltroDescripcion IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _TipoFiltroDescripcion.Equals(value) Then
                        _TipoFiltroDescripcion = value
                        Me.OnPropertyChanged("TipoFiltroDescripcion")
                    End If
                Else
                    _TipoFiltroDescripcion = value
                    Me.OnPropertyChanged("TipoFiltroDescripcion")
                End If
            End Set
        End Property

        Public Property TipoFiltroDescripcionNuevaFicha As String
            Get
                If l_TipoFiltroDescripcionNuevaFicha Then Return _TipoFiltroDescripcionNuevaFicha Else Throw Me.NoInicializado("TipoFiltroDescripcionNuevaFicha")
            End Get
            Set(value As String)
                l_TipoFiltroDescripcionNuevaFicha = True
                If _TipoFiltroDescripcionNuevaFicha IsNot Nothing Then
                    If value Is Nothing Then value = ""
                    If Not _TipoFiltroDescripcionNuevaFicha.Equals(value) Then
                        _TipoFiltroDescripcionNuevaFicha = value
                        Me.OnPropertyChanged("TipoFiltroDescripcionNuevaFicha")
                    End If
                Else
                    _TipoFiltroDescripcionNuevaFicha = value
                    Me.OnPropertyChanged("TipoFiltroDescripcionNuevaFicha")
                End If
            End Set
        End Property

    End Class


End Class
