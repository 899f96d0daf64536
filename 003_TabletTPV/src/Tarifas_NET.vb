' Describes the Tarifas table through three cooperating classes. Tarifas_NET_SQL lists its typed
' columns and names verialID as the identifying field. Tarifas_NET_List holds Tarifas_NET_Row
' items and lazily creates one SQL description, which it exposes both as its own type and through
' SQLBase. Tarifas_NET_Row keeps one record's values, pairing each with an assigned flag so that
' reading a value never set throws; setters raise OnPropertyChanged only on a real change.
' SetValue lets generic code fill a row by the numeric Props identifier that each property also
' carries in its PropID attribute.
Imports EvnevioDatos

''' <summary>
''' Column description for the Tarifas table. Each public cFieldSQL field is typed like the row
''' property of the same name, for example Valor as Decimal and Como as the eTarifas_Como_NET
''' enumeration.
''' </summary>
Public Class Tarifas_NET_SQL
    Inherits cDatosSQL
    Public verialID As cFieldSQL(Of Integer)
    Public ID_Articulo As cFieldSQL(Of Integer)
    Public ID_Categoria As cFieldSQL(Of Integer)
    Public ID_CriterioTarifa As cFieldSQL(Of Integer)
    Public ID_Fabricante As cFieldSQL(Of Integer)
    Public ID_TarifaArticulos As cFieldSQL(Of Integer)
    Public ID_TarifaHotel As cFieldSQL(Of Integer)
    ''' <summary>
    ''' Uses the same enumeration type as the row's Como property.
    ''' </summary>
    Public Como As cFieldSQL(Of cEnums.eTarifas_Como_NET)
    Public Valor As cFieldSQL(Of Decimal)
    Public DtoAdicional As cFieldSQL(Of Decimal)
    Public UdsMin As cFieldSQL(Of Decimal)
    Public DtoEurosXUd As cFieldSQL(Of Decimal)
    Public FechaInicial As cFieldSQL(Of Date)
    Public FechaFinal As cFieldSQL(Of Date)
    ''' <summary>
    ''' Private aliases whose names match the row's ComoTexto, TipoTexto, Codigo and Nombre
    ''' properties; those four values have no cFieldSQL column in this class.
    ''' </summary>
    Private _ComoTexto As cAliasSQL
    Private _TipoTexto As cAliasSQL
    Private _Codigo As cAliasSQL
    Private _Nombre As cAliasSQL

    ''' <summary>
    ''' Returns the verialID column as the field that identifies a record in this table.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first, so the table and original alias assigned afterwards overwrite
    ''' whatever the base routine leaves in cTabla and AliasOriginal.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Tarifas
        AliasOriginal = "Tarifas"
    End Sub

End Class

''' <summary>
''' Collection of Tarifas_NET_Row items bound to a single Tarifas_NET_SQL description.
''' </summary>
Public Class Tarifas_NET_List
    Inherits DatosList(Of Tarifas_NET_Row)

    ''' <summary>
    ''' Created on first use of SQL and kept for the life of the list.
    ''' </summary>
    Private _SQL As Tarifas_NET_SQL

    Public ReadOnly Property SQL As Tarifas_NET_SQL
        Get
            ' Lazy creation: the first read of SQL or SQLBase builds the description, and every
            ' later read returns that same instance, so any state set on it persists.
            If (_SQL Is Nothing) Then
                _SQL = New Tarifas_NET_SQL
            End If
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Exposes the same lazily created object typed as cDatosSQL, so base-class code and callers of
    ''' SQL share one instance.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

''' <summary>
''' One Tarifas record as typed properties. Every value is guarded by an l_ flag, so the row can
''' tell a loaded zero or empty value from one never filled.
''' </summary>
Public Class Tarifas_NET_Row
    Inherits cRowBase
    ''' <summary>
    ''' The l_ flags start False and are only ever set True by the matching setter; no member here
    ''' resets them.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected l_ID_Articulo As Boolean
    Protected l_ID_Categoria As Boolean
    Protected l_ID_CriterioTarifa As Boolean
    Protected l_ID_Fabricante As Boolean
    Protected l_ID_TarifaArticulos As Boolean
    Protected l_ID_TarifaHotel As Boolean
    Protected _verialID As Integer
    Protected _ID_Articulo As Integer
    Protected _ID_Categoria As Integer
    Protected _ID_CriterioTarifa As Integer
    Protected _ID_Fabricante As Integer
    Protected _ID_TarifaArticulos As Integer
    Protected _ID_TarifaHotel As Integer
    Protected l_Como As Boolean
    Protected _Como As cEnums.eTarifas_Como_NET
    Protected l_Valor As Boolean
    Protected l_DtoAdicional As Boolean
    Protected l_UdsMin As Boolean
    Protected l_DtoEurosXUd As Boolean
    Protected _Valor As Decimal
    Protected _DtoAdicional As Decimal
    Protected _UdsMin As Decimal
    Protected _DtoEurosXUd As Decimal

    Protected l_FechaInicial As Boolean
    Protected l_FechaFinal As Boolean
    Protected _FechaInicial As Date
    Protected _FechaFinal As Date
    Protected l_ComoTexto As Boolean
    Protected l_TipoTexto As Boolean
    Protected _ComoTexto As String
    Protected _TipoTexto As String
    Protected l_Codigo As Boolean
    Protected _Codigo As String
    Protected l_Nombre As Boolean
    Protected _Nombre As String

    ''' <summary>
    ''' Identifiers shared by PropID and SetValue. Their order differs from the declaration order of
    ''' the properties (UdsMin is 13, after FechaFinal at 12), so refer to them by name.
    ''' </summary>
    Public Enum Props
        verialID = 1
        ID_Articulo = 2
        ID_Categoria = 3
        ID_CriterioTarifa = 4
        ID_Fabricante = 5
        ID_TarifaArticulos = 6
        ID_TarifaHotel = 7
        Como = 8
        Valor = 9
        DtoAdicional = 10
        FechaInicial = 11
        FechaFinal = 12
        UdsMin = 13
        DtoEurosXUd = 14
        ComoTexto = 15
        TipoTexto = 16
        Codigo = 17
        Nombre = 18

        ''' <summary>
        ''' Without explicit values these continue from Nombre = 18: Articulos = 19,
        ''' Arboles_Categoria = 20, and so on up to TarifaHotel = 24. None of them has a property,
        ''' so SetValue reports lSet = False for all six.
        ''' </summary>
        Articulos
        Arboles_Categoria
        Grupos_CriterioTarifa
        Fabricantes
        TarifasArticulos
        TarifaHotel


    End Enum

    <PropID(Props.verialID)>
    Public Property verialID() As Integer
        Get
            If l_verialID Then
                Return (_verialID)
            Else
                Throw NoInicializado("verialID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set first, then the value is compared. Assigning 0 to a new row marks
            ' verialID loaded without a notification, since the field already holds 0.
            l_verialID = True
            If (Not (_verialID = Value)) Then
                _verialID = Value
                OnPropertyChanged("verialID")
            End If
        End Set
    End Property

    <PropID(Props.ID_Articulo)>
    Public Property ID_Articulo() As Integer
        Get
            If (l_ID_Articulo) Then
                Return (_ID_Articulo)
            Else
                Throw NoInicializado("ID_Articulo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Articulo = True
            If (Not (_ID_Articulo = Value)) Then
                _ID_Articulo = Value
                OnPropertyChanged("ID_Articulo")
            End If
        End Set
    End Property

    <PropID(Props.ID_Categoria)>
    Public Property ID_Categoria() As Integer
        Get
            If (l_ID_Categoria) Then
                Return (_ID_Categoria)
            Else
                Throw NoInicializado("ID_Categoria")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Categoria = True
            If (Not (_ID_Categoria = Value)) Then
                _ID_Categoria = Value
                OnPropertyChanged("ID_Categoria")
            End If
        End Set
    End Property

    <PropID(Props.ID_CriterioTarifa)>
    Public Property ID_CriterioTarifa() As Integer
        Get
            If (l_ID_CriterioTarifa) Then
                Return (_ID_CriterioTarifa)
            Else
                Throw NoInicializado("ID_CriterioTarifa")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CriterioTarifa = True
            If (Not (_ID_CriterioTarifa = Value)) Then
                _ID_CriterioTarifa = Value
                OnPropertyChanged("ID_CriterioTarifa")
            End If
        End Set
    End Property

    <PropID(Props.ID_Fabricante)>
    Public Property ID_Fabricante() As Integer
        Get
            If (l_ID_Fabricante) Then
                Return (_ID_Fabricante)
            Else
                Throw NoInicializado("ID_Fabricante")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Fabricante = True
            If (Not (_ID_Fabricante = Value)) Then
                _ID_Fabricante = Value
                OnPropertyChanged("ID_Fabricante")
            End If
        End Set
    End Property

    <PropID(Props.ID_TarifaArticulos)>
    Public Property ID_TarifaArticulos() As Integer
        Get
            If (l_ID_TarifaArticulos) Then
                Return (_ID_TarifaArticulos)
            Else
                Throw NoInicializado("ID_TarifaArticulos")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaArticulos = True
            If (Not (_ID_TarifaArticulos = Value)) Then
                _ID_TarifaArticulos = Value
                OnPropertyChanged("ID_TarifaArticulos")
            End If
        End Set
    End Property

    <PropID(Props.ID_TarifaHotel)>
    Public Property ID_TarifaHotel() As Integer
        Get
            If (l_ID_TarifaHotel) Then
                Return (_ID_TarifaHotel)
            Else
                Throw NoInicializado("ID_TarifaHotel")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaHotel = True
            If (Not (_ID_TarifaHotel = Value)) Then
                _ID_TarifaHotel = Value
                OnPropertyChanged("ID_TarifaHotel")
            End If
        End Set
    End Property

    <PropID(Props.Como)>
    Public Property Como() As cEnums.eTarifas_Como_NET
        Get
            If (l_Como) Then
                Return (_Como)
            Else
                Throw NoInicializado("Como")
            End If
        End Get
        Set(ByVal Value As cEnums.eTarifas_Como_NET)
            ' Enumeration values are compared by number. Setting a value of 0 on a fresh row marks
            ' Como loaded but raises no notification.
            l_Como = True
            If (Not (_Como = Value)) Then
                _Como = Value
                OnPropertyChanged("Como")
            End If
        End Set
    End Property

    <PropID(Props.Valor)>
    Public Property Valor() As Decimal
        Get
            If (l_Valor) Then
                Return (_Valor)
            Else
                Throw NoInicializado("Valor")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Valor = True
            ' Decimal inequality compares numeric value, not scale. Changing 1.0 to 1.00 raises no
            ' notification and keeps the stored 1.0.
            If (_Valor <> Value) Then
                _Valor = Value
                OnPropertyChanged("Valor")
            End If
        End Set
    End Property


    <PropID(Props.DtoAdicional)>
    Public Property DtoAdicional() As Decimal
        Get
            If (l_DtoAdicional) Then
                Return (_DtoAdicional)
            Else
                Throw NoInicializado("DtoAdicional")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoAdicional = True
            If (_DtoAdicional <> Value) Then
                _DtoAdicional = Value
                OnPropertyChanged("DtoAdicional")
            End If
        End Set
    End Property

    <PropID(Props.FechaInicial)>
    Public Property FechaInicial() As Date
        Get
            If (l_FechaInicial) Then
                Return (_FechaInicial)
            Else
                Throw NoInicializado("FechaInicial")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaInicial = True
            If (_FechaInicial <> Value) Then
                _FechaInicial = Value
                OnPropertyChanged("FechaInicial")
            End If
        End Set
    End Property


    <PropID(Props.FechaFinal)>
    Public Property FechaFinal() As Date
        Get
            If (l_FechaFinal) Then
                Return (_FechaFinal)
            Else
                Throw NoInicializado("FechaFinal")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaFinal = True
            ' A fresh row holds the Date default, 1 January 0001, so assigning exactly that marks
            ' FechaFinal loaded without a notification.
            If (_FechaFinal <> Value) Then
                _FechaFinal = Value
                OnPropertyChanged("FechaFinal")
            End If
        End Set
    End Property

    <PropID(Props.UdsMin)>
    Public Property UdsMin() As Decimal
        Get
            If (l_UdsMin) Then
                Return (_UdsMin)
            Else
                Throw NoInicializado("UdsMin")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_UdsMin = True
            If (_UdsMin <> Value) Then
                _UdsMin = Value
                OnPropertyChanged("UdsMin")
            End If
        End Set
    End Property

    <PropID(Props.DtoEurosXUd)>
    Public Property DtoEurosXUd() As Decimal
        Get
            If (l_DtoEurosXUd) Then
                Return (_DtoEurosXUd)
            Else
                Throw NoInicializado("DtoEurosXUd")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoEurosXUd = True
            If (_DtoEurosXUd <> Value) Then
                _DtoEurosXUd = Value
                OnPropertyChanged("DtoEurosXUd")
            End If
        End Set
    End Property


    <PropID(Props.ComoTexto)>
    Public Property ComoTexto() As String
        Get
            If l_ComoTexto Then
                Return (_ComoTexto)
            Else
                Throw NoInicializado("ComoTexto")
            End If
        End Get
        Set(ByVal Value As String)
            l_ComoTexto = True
            ' Nothing becomes an empty string, so once assigned ComoTexto never returns Nothing.
            If (Value Is Nothing) Then
                Value = ""
            End If
            ' The field starts as Nothing, so the first assignment always notifies, even of "".
            ' Afterwards String.Equals compares ordinally and case-sensitively, so changing "pvp"
            ' to "PVP" notifies.
            If ((Not _ComoTexto Is Nothing)) Then
                If Not _ComoTexto.Equals(Value) Then
                    _ComoTexto = Value
                    OnPropertyChanged("ComoTexto")
                End If
            Else
                _ComoTexto = Value
                OnPropertyChanged("ComoTexto")
            End If
        End Set
    End Property

    <PropID(Props.TipoTexto)>
    Public Property TipoTexto() As String
        Get
            If l_TipoTexto Then
                Return (_TipoTexto)
            Else
                Throw NoInicializado("TipoTexto")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoTexto = True
            ' Same normalisation and first-assignment rule as ComoTexto.
            If (Value Is Nothing) Then
                Value = ""
            End If
            If ((Not _TipoTexto Is Nothing)) Then
                If Not _TipoTexto.Equals(Value) Then
                    _TipoTexto = Value
                    OnPropertyChanged("TipoTexto")
                End If
            Else
                _TipoTexto = Value
                OnPropertyChanged("TipoTexto")
            End If
        End Set
    End Property

    <PropID(Props.Codigo)>
    Public Property Codigo() As String
        Get
            If l_Codigo Then
                Return (_Codigo)
            Else
                Throw NoInicializado("Codigo")
            End If
        End Get
        Set(ByVal Value As String)
            l_Codigo = True
            ' Same normalisation and first-assignment rule as ComoTexto.
            If (Value Is Nothing) Then
                Value = ""
            End If
            If ((Not _Codigo Is Nothing)) Then
                If Not _Codigo.Equals(Value) Then
                    _Codigo = Value
                    OnPropertyChanged("Codigo")
                End If
            Else
                _Codigo = Value
                OnPropertyChanged("Codigo")
            End If
        End Set
    End Property

    <PropID(Props.Nombre)>
    Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return (_Nombre)
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal Value As String)
            l_Nombre = True
            ' Same normalisation and first-assignment rule as ComoTexto.
            If (Value Is Nothing) Then
                Value = ""
            End If
            If ((Not _Nombre Is Nothing)) Then
                If Not _Nombre.Equals(Value) Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = Value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Routes a loosely typed value to the setter for nID_Property, so flags and notifications
    ''' behave as in direct assignment. xValue is converted implicitly to the target type (Decimal,
    ''' Date, Integer, the enumeration or String), and a conversion failure throws before lSet is
    ''' written.
    ''' </summary>
    Public Overloads Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.verialID : Me.verialID = xValue
            Case Props.ID_Articulo : Me.ID_Articulo = xValue
            Case Props.ID_Categoria : Me.ID_Categoria = xValue
            Case Props.ID_CriterioTarifa : Me.ID_CriterioTarifa = xValue
            Case Props.ID_Fabricante : Me.ID_Fabricante = xValue
            Case Props.ID_TarifaArticulos : Me.ID_TarifaArticulos = xValue
            Case Props.ID_TarifaHotel : Me.ID_TarifaHotel = xValue
            ' The Object is converted to eTarifas_Como_NET by value, so an Integer outside the
            ' enumeration's named members is stored as is.
            Case Props.Como : Me.Como = xValue
            Case Props.Valor : Me.Valor = xValue
            Case Props.DtoAdicional : Me.DtoAdicional = xValue
            Case Props.FechaInicial : Me.FechaInicial = xValue
            Case Props.FechaFinal : Me.FechaFinal = xValue
            Case Props.UdsMin : Me.UdsMin = xValue
            Case Props.DtoEurosXUd : Me.DtoEurosXUd = xValue
            Case Props.ComoTexto : Me.ComoTexto = xValue
            Case Props.TipoTexto : Me.TipoTexto = xValue
            Case Props.Codigo : Me.Codigo = xValue
            Case Props.Nombre : Me.Nombre = xValue
            ' Identifiers without a property, such as 19 to 24, leave every field untouched and
            ' set lSet to False.
            Case Else : lSet = False : Exit Sub
        End Select
        ' Set only once a setter has completed without throwing.
        lSet = True
    End Sub

End Class
