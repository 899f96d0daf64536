' Maps three kinds of records, supplier prices for articles, per-warehouse article stock, and
' suppliers, onto row objects and SQL table descriptors. The Row classes hold one record each;
' they are filled through SetValue using the numeric ids in their Props enums. Each data property
' keeps a flag so that reading a value never assigned throws NoInicializado. The SQL classes
' declare typed columns and build joined tables lazily, the first time each is read. Each List
' class creates its SQL descriptor on demand and exposes that same instance through SQLBase.
Imports EvnevioDatos
Imports ClasesBase
''' <summary>
''' Row for one article/supplier price record; each data property has a matching Props id so generic
''' loading code can set it by number.
''' </summary>
Public Class ArtProveedor_NET_Row
    Inherits cRowBase
    ''' <summary>
    ''' Each id is also attached to its property through PropID, so the enum value, the attribute
    ''' and the case in SetValue must stay in step when a field is added or renumbered.
    ''' </summary>
    Enum Props
        evnevioID = 1
        ID_Articulo = 2
        ID_Proveedor = 3
        Precio = 4
        Dto = 5
        Fecha = 6
        Pactado = 7
        ID_Delegacion = 8


        ''' <summary>
        ''' Ids from 9 up name joined tables, not columns of this record; SetValue handles only 9
        ''' (Articulos), so 10 and 11 are reported back as not set.
        ''' </summary>
        Articulos = 9
        Proveedores = 10
        Delegaciones = 11
    End Enum
    ''' <summary>
    ''' Dispatches on the numeric property id and assigns xValue through the public setter, so the
    ''' initialised flag and change notification apply exactly as for a direct assignment; lSet
    ''' tells the caller whether the id was recognised.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        If nID_Property = 1 Then
            ' xValue is an Object, so this relies on a late-bound conversion to Integer; a value
            ' that cannot convert throws here rather than returning lSet False.
            evnevioID = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 2 Then
            ID_Articulo = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 3 Then
            ID_Proveedor = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 4 Then
            Precio = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 5 Then
            Dto = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 6 Then
            Fecha = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 7 Then
            Pactado = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 8 Then
            ID_Delegacion = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 9 Then
            Articulos = xValue
            lSet = True
            Exit Sub
        End If
        ' Reached for any id not matched above, for example 10 (Proveedores) or 11 (Delegaciones),
        ' leaving the row unchanged.
        lSet = False

    End Sub


#Region "Propiedades de Datos"
    ''' <summary>
    ''' One flag per data property records whether it has ever been assigned; getters consult it so
    ''' that a default 0 or empty date is not mistaken for loaded data.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Articulo As Boolean
    Protected l_ID_Proveedor As Boolean
    Protected l_Pactado As Boolean
    Protected l_ID_Delegacion As Boolean

    Protected _evnevioID As Integer
    <PropID(ArtProveedor_NET_Row.Props.evnevioID)>
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID
            Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the equality test, so assigning the default is still
            ' recorded: on a new row, evnevioID = 0 sets l_evnevioID, finds 0 = 0 and exits
            ' without raising PropertyChanged, and a later read returns 0 instead of throwing.
            l_evnevioID = True
            If _evnevioID = Value Then Exit Property
            _evnevioID = Value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    Protected _ID_Articulo As Integer
    <PropID(ArtProveedor_NET_Row.Props.ID_Articulo)>
    Public Property ID_Articulo As Integer
        Get
            If l_ID_Articulo Then Return _ID_Articulo
            Throw NoInicializado("ID_Articulo")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Articulo = True
            If _ID_Articulo = Value Then Exit Property
            _ID_Articulo = Value
            OnPropertyChanged("ID_Articulo")
        End Set
    End Property

    Protected _ID_Proveedor As Integer
    <PropID(ArtProveedor_NET_Row.Props.ID_Proveedor)>
    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then Return _ID_Proveedor
            Throw NoInicializado("ID_Proveedor")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Proveedor = True
            If _ID_Proveedor = Value Then Exit Property
            _ID_Proveedor = Value
            OnPropertyChanged("ID_Proveedor")
        End Set
    End Property

    Protected l_Precio As Boolean
    Protected _Precio As Decimal
    <PropID(ArtProveedor_NET_Row.Props.Precio)>
    Public Property Precio As Decimal
        Get
            If l_Precio Then Return _Precio
            Throw NoInicializado("Precio")
        End Get
        Set(ByVal Value As Decimal)
            l_Precio = True
            If _Precio = Value Then Exit Property
            _Precio = Value
            OnPropertyChanged("Precio")
        End Set
    End Property

    Protected l_Dto As Boolean
    Protected _Dto As Decimal
    <PropID(ArtProveedor_NET_Row.Props.Dto)>
    Public Property Dto As Decimal
        Get
            If l_Dto Then Return _Dto
            Throw NoInicializado("Dto")
        End Get
        Set(ByVal Value As Decimal)
            l_Dto = True
            If _Dto = Value Then Exit Property
            _Dto = Value
            OnPropertyChanged("Dto")
        End Set
    End Property

    Protected l_Fecha As Boolean
    Protected _Fecha As Date
    <PropID(ArtProveedor_NET_Row.Props.Fecha)>
    Public Property Fecha As Date
        Get
            If l_Fecha Then Return _Fecha
            Throw NoInicializado("Fecha")
        End Get
        Set(ByVal Value As Date)
            l_Fecha = True
            If _Fecha = Value Then Exit Property
            _Fecha = Value
            OnPropertyChanged("Fecha")
        End Set
    End Property

    Protected _Pactado As Integer
    <PropID(ArtProveedor_NET_Row.Props.Pactado)>
    Public Property Pactado As Integer
        Get
            If l_Pactado Then Return _Pactado
            Throw NoInicializado("Pactado")
        End Get
        Set(ByVal Value As Integer)
            l_Pactado = True
            If _Pactado = Value Then Exit Property
            _Pactado = Value
            OnPropertyChanged("Pactado")
        End Set
    End Property

    Protected _ID_Delegacion As Integer
    <PropID(ArtProveedor_NET_Row.Props.ID_Delegacion)>
    Public Property ID_Delegacion As Integer
        Get
            If l_ID_Delegacion Then Return _ID_Delegacion
            Throw NoInicializado("ID_Delegacion")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion = Value Then Exit Property
            _ID_Delegacion = Value
            OnPropertyChanged("ID_Delegacion")
        End Set
    End Property
#End Region

#Region "Propiedades de Tablas Adicionales"
    ''' <summary>
    ''' Reference to the joined article row; unlike the data properties it has no initialised flag,
    ''' so reading it before it is assigned returns Nothing instead of throwing.
    ''' </summary>
    Protected _Articulos As Articulos_NET_Row
    <PropID(ArtProveedor_NET_Row.Props.Articulos)>
    Public Property Articulos As Articulos_NET_Row
        Get
            Return _Articulos
        End Get
        Set(ByVal Value As Articulos_NET_Row)
            ' ChangeHandlers receives the old and new rows before the field is replaced, so it
            ' still sees the previous instance; PropertyChanged is raised even when the same row
            ' is assigned again.
            ChangeHandlers(_Articulos, Value)
            _Articulos = Value
            OnPropertyChanged("Articulos")
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Describes the article stock table for query building: each public field is a typed column, and
''' the Articulos and Almacenes properties add joined tables on demand.
''' </summary>
Public Class ArtStocks_NET_SQL
    Inherits cDatosSQL
    ''' <summary>
    ''' Typed column handles; the generic argument fixes the type in which the column's values are
    ''' handled, for example TipoOrigen as an enum rather than a raw integer.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Articulo As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Caducidad As cFieldSQL(Of Date)
    Public Lote As cFieldSQL(Of String)
    Public TipoOrigen As cFieldSQL(Of cEnums.eArtStocks_TipoOrigen)
    Public Stock As cFieldSQL(Of Decimal)
    Public StockAux As cFieldSQL(Of Decimal)
    Public Coste As cFieldSQL(Of Decimal)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            ' evnevioID is the column used as this table's identifier.
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' Base initialisation runs first and the table id and alias are set afterwards, so these two
    ''' values take effect after whatever MyBase.Init has done.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        ' Ties this descriptor to the application's ArtStocks table entry; AliasOriginal gives the
        ' name under which the table is referred to.
        cTabla = StructsEvnevio.xAppTablas.ArtStocks

        AliasOriginal = "ArtStocks"
    End Sub
    Private _Articulos As Articulos_NET_SQL
    Public ReadOnly Property Articulos As Articulos_NET_SQL
        Get
            ' The join is created once, on first access, and the same instance is returned
            ' afterwards, so reading Articulos several times registers only one join.
            If _Articulos Is Nothing Then
                _Articulos = New Articulos_NET_SQL()
                ' Each stock row joins the article whose evnevioID equals its ID_Articulo.
                _Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.verialID))
            End If
            Return _Articulos
        End Get
    End Property
    Private _Almacenes As Almacenes_NET_SQL
    Public ReadOnly Property Almacenes As Almacenes_NET_SQL
        Get
            ' Same lazy, single-join pattern as Articulos, matching ID_Almacen to the warehouse
            ' table's evnevioID.
            If _Almacenes Is Nothing Then
                _Almacenes = New Almacenes_NET_SQL()
                ' Each stock row joins the warehouse whose evnevioID equals its ID_Almacen.
                _Almacenes.JoinTabla(Me, ID_Almacen.IGUAL(_Almacenes.evnevioID))
            End If
            Return _Almacenes
        End Get
    End Property
End Class
''' <summary>
''' List of stock rows whose queries are described by a single ArtStocks_NET_SQL instance.
''' </summary>
Public Class ArtStocks_NET_List
    Inherits DatosList(Of ArtStocks_NET_Row)
    Private _SQL As ArtStocks_NET_SQL
    Public ReadOnly Property SQL As ArtStocks_NET_SQL
        Get
            ' Created on first use and then kept, so conditions a caller adds through SQL are the
            ' ones the base class sees through SQLBase.
            If _SQL Is Nothing Then _SQL = New ArtStocks_NET_SQL
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Exposes the typed descriptor to the base list as a plain cDatosSQL; it returns the same
    ''' object as SQL and never a new one.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
''' <summary>
''' Row for one stock record of an article in a warehouse, with the same flag-guarded properties and
''' numeric ids as the supplier price row.
''' </summary>
Public Class ArtStocks_NET_Row
    Inherits cRowBase
    Enum Props
        evnevioID = 1
        FechaAlta = 2
        FechaModificacion = 3
        ID_Articulo = 4
        ID_Almacen = 5
        Lote = 6
        Caducidad = 7
        TipoOrigen = 8
        ID_Origen = 9
        Stock = 10
        StockAux = 11
        Coste = 12

        ''' <summary>
        ''' Ids 13 and 14 are joined rows handled by SetValue; 15 (DocPro) and 16 (ArtSerieRow) have
        ''' no case there and no property in this class, so SetValue reports them as not set.
        ''' </summary>
        Articulos = 13
        Almacenes = 14
        DocPro = 15
        ArtSerieRow = 16

    End Enum
    ''' <summary>
    ''' Works like the price row's SetValue: ids 1 to 14 go through the public setters, and anything
    ''' else leaves lSet False.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        If nID_Property = 1 Then
            evnevioID = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 2 Then
            FechaAlta = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 3 Then
            FechaModificacion = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 4 Then
            ID_Articulo = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 5 Then
            ID_Almacen = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 6 Then
            Lote = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 7 Then
            Caducidad = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 8 Then
            ' TipoOrigen is an enum property, so xValue must convert to
            ' cEnums.eArtStocks_TipoOrigen; a stored integer is converted by late binding here.
            TipoOrigen = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 9 Then
            ID_Origen = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 10 Then
            Stock = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 11 Then
            StockAux = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 12 Then
            Coste = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 13 Then
            Articulos = xValue
            lSet = True
            Exit Sub
        End If
        If nID_Property = 14 Then
            Almacenes = xValue
            lSet = True
            Exit Sub
        End If
        lSet = False

    End Sub


#Region "Propiedades de Datos"
    ''' <summary>
    ''' Flags for the integer columns are declared together here, while the other columns declare
    ''' theirs next to their backing fields; each still guards exactly one property.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Articulo As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_ID_Origen As Boolean

    Protected _evnevioID As Integer
    <PropID(ArtStocks_NET_Row.Props.evnevioID)>
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID
            Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal Value As Integer)
            l_evnevioID = True
            If _evnevioID = Value Then Exit Property
            _evnevioID = Value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date
    <PropID(ArtStocks_NET_Row.Props.FechaAlta)>
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta
            Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            If _FechaAlta = Value Then Exit Property
            _FechaAlta = Value
            OnPropertyChanged("FechaAlta")
        End Set
    End Property

    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date
    <PropID(ArtStocks_NET_Row.Props.FechaModificacion)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion
            Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If _FechaModificacion = Value Then Exit Property
            _FechaModificacion = Value
            OnPropertyChanged("FechaModificacion")
        End Set
    End Property

    Protected _ID_Articulo As Integer
    <PropID(ArtStocks_NET_Row.Props.ID_Articulo)>
    Public Property ID_Articulo As Integer
        Get
            If l_ID_Articulo Then Return _ID_Articulo
            Throw NoInicializado("ID_Articulo")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Articulo = True
            If _ID_Articulo = Value Then Exit Property
            _ID_Articulo = Value
            OnPropertyChanged("ID_Articulo")
        End Set
    End Property

    Protected _ID_Almacen As Integer
    <PropID(ArtStocks_NET_Row.Props.ID_Almacen)>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen
            Throw NoInicializado("ID_Almacen")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Almacen = True
            If _ID_Almacen = Value Then Exit Property
            _ID_Almacen = Value
            OnPropertyChanged("ID_Almacen")
        End Set
    End Property

    Protected l_Lote As Boolean
    Protected _Lote As String
    <PropID(ArtStocks_NET_Row.Props.Lote)>
    Public Property Lote As String
        Get
            If l_Lote Then Return _Lote
            Throw NoInicializado("Lote")
        End Get
        Set(ByVal Value As String)
            ' Nothing is turned into an empty string before comparing, so the property never holds
            ' Nothing once it has been set.
            l_Lote = True
            If Value Is Nothing Then Value = ""
            ' The first assignment always raises PropertyChanged, even for "": with _Lote still
            ' Nothing, setting Lote = Nothing stores "" and notifies; a second Lote = "" then
            ' matches and exits silently.
            If _Lote IsNot Nothing Then
                ' String.Equals is an ordinal, case-sensitive comparison, so changing "a1" to "A1"
                ' counts as a change and raises PropertyChanged.
                If _Lote.Equals(Value) Then Exit Property
                _Lote = Value
                OnPropertyChanged("Lote")
            Else
                _Lote = Value
                OnPropertyChanged("Lote")
            End If
        End Set
    End Property

    Protected l_Caducidad As Boolean
    Protected _Caducidad As Date
    <PropID(ArtStocks_NET_Row.Props.Caducidad)>
    Public Property Caducidad As Date
        Get
            If l_Caducidad Then Return _Caducidad
            Throw NoInicializado("Caducidad")
        End Get
        Set(ByVal Value As Date)
            l_Caducidad = True
            If _Caducidad = Value Then Exit Property
            _Caducidad = Value
            OnPropertyChanged("Caducidad")
        End Set
    End Property

    Protected l_TipoOrigen As Boolean
    Protected _TipoOrigen As cEnums.eArtStocks_TipoOrigen
    <PropID(ArtStocks_NET_Row.Props.TipoOrigen)>
    Public Property TipoOrigen As cEnums.eArtStocks_TipoOrigen
        Get
            If l_TipoOrigen Then Return _TipoOrigen
            Throw NoInicializado("TipoOrigen")
        End Get
        Set(ByVal Value As cEnums.eArtStocks_TipoOrigen)
            l_TipoOrigen = True
            If _TipoOrigen = Value Then Exit Property
            _TipoOrigen = Value
            OnPropertyChanged("TipoOrigen")
        End Set
    End Property

    Protected _ID_Origen As Integer
    <PropID(ArtStocks_NET_Row.Props.ID_Origen)>
    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then Return _ID_Origen
            Throw NoInicializado("ID_Origen")
        End Get
        Set(ByVal Value As Integer)
            l_ID_Origen = True
            If _ID_Origen = Value Then Exit Property
            _ID_Origen = Value
            OnPropertyChanged("ID_Origen")
        End Set
    End Property

    Protected l_Stock As Boolean
    Protected _Stock As Decimal
    <PropID(ArtStocks_NET_Row.Props.Stock)>
    Public Property Stock As Decimal
        Get
            If l_Stock Then Return _Stock
            Throw NoInicializado("Stock")
        End Get
        Set(ByVal Value As Decimal)
            l_Stock = True
            If _Stock = Value Then Exit Property
            _Stock = Value
            OnPropertyChanged("Stock")
        End Set
    End Property

    Protected l_StockAux As Boolean
    Protected _StockAux As Decimal
    <PropID(ArtStocks_NET_Row.Props.StockAux)>
    Public Property StockAux As Decimal
        Get
            If l_StockAux Then Return _StockAux
            Throw NoInicializado("StockAux")
        End Get
        Set(ByVal Value As Decimal)
            l_StockAux = True
            If _StockAux = Value Then Exit Property
            _StockAux = Value
            OnPropertyChanged("StockAux")
        End Set
    End Property

    Protected l_Coste As Boolean
    Protected _Coste As Decimal
    <PropID(ArtStocks_NET_Row.Props.Coste)>
    Public Property Coste As Decimal
        Get
            If l_Coste Then Return _Coste
            Throw NoInicializado("Coste")
        End Get
        Set(ByVal Value As Decimal)
            l_Coste = True
            If _Coste = Value Then Exit Property
            _Coste = Value
            OnPropertyChanged("Coste")
        End Set
    End Property
#End Region

#Region "Propiedades de Tablas Adicionales"
    ''' <summary>
    ''' Joined article row; no initialised flag, so it returns Nothing until SetValue id 13 or a
    ''' direct assignment supplies it.
    ''' </summary>
    Protected _Articulos As Articulos_NET_Row
    <PropID(ArtStocks_NET_Row.Props.Articulos)>
    Public Property Articulos As Articulos_NET_Row
        Get
            Return _Articulos
        End Get
        Set(ByVal Value As Articulos_NET_Row)
            ' The previous row is passed to ChangeHandlers before being overwritten, as in the
            ' other joined-row properties.
            ChangeHandlers(_Articulos, Value)
            _Articulos = Value
            OnPropertyChanged("Articulos")
        End Set
    End Property
    ''' <summary>
    ''' Joined warehouse row, filled through SetValue id 14; like Articulos it returns Nothing when
    ''' unset.
    ''' </summary>
    Protected _Almacenes As Almacenes_NET_Row
    <PropID(ArtStocks_NET_Row.Props.Almacenes)>
    Public Property Almacenes As Almacenes_NET_Row
        Get
            Return _Almacenes
        End Get
        Set(ByVal Value As Almacenes_NET_Row)
            ChangeHandlers(_Almacenes, Value)
            _Almacenes = Value
            OnPropertyChanged("Almacenes")
        End Set
    End Property
#End Region

End Class
''' <summary>
''' Describes the supplier table; it adds supplier columns to those it inherits from
''' DatosPersonales_NET_SQL, where evnevioID and Nombre come from, since this class uses them
''' without declaring them.
''' </summary>
Public Class Proveedores_NET_SQL
    Inherits DatosPersonales_NET_SQL
    ''' <summary>
    ''' Activo is typed with the base record status enum, so filters on it compare against eDBStatus
    ''' values rather than bare numbers.
    ''' </summary>
    Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public FechaNacimiento As cFieldSQL(Of Date)
    Public NIF As cFieldSQL(Of String)
    Public Referencia As cFieldSQL(Of String)
    Public Apellido1 As cFieldSQL(Of String)
    Public Apellido2 As cFieldSQL(Of String)
    Public AliasNombre As cFieldSQL(Of String)
    Public Cargo As cFieldSQL(Of String)
    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)
    Public EtiquetaFiscal As cFieldSQL(Of String)
    Public EtiquetaEnvio As cFieldSQL(Of String)
    Public NombreFiscal As cFieldSQL(Of String)
    Public Horario As cFieldSQL(Of String)
    Public Aviso As cFieldSQL(Of String)
    Public BuzonFANDE As cFieldSQL(Of String)
    Public BuzonFANDE2 As cFieldSQL(Of String)
    Public BuzonFANDE3 As cFieldSQL(Of String)
    Public EMailFANDE As cFieldSQL(Of String)
    Public URL_Web As cFieldSQL(Of String)
    Public Cod_NuestraEmpresa As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)
    Public Messenger_Telefono As cFieldSQL(Of String)
    Public CodigoCentroEFactura As cFieldSQL(Of String)
    Public Tipo As cFieldSQL(Of cEnums.eProveedores_Tipo)
    Public ID_FichaFiscal As cFieldSQL(Of Integer)
    Public ID_FichaVarios As cFieldSQL(Of Integer)
    Public ID_Grupo As cFieldSQL(Of Integer)
    Public ID_Transportista As cFieldSQL(Of Integer)
    Public ID_Cuenta As cFieldSQL(Of Integer)
    Public ID_CuentaGastos As cFieldSQL(Of Integer)
    Public ID_Retencion As cFieldSQL(Of Integer)
    Public SINLI_Flags As cFieldSQL(Of Integer)
    Public TipoGasto As cFieldSQL(Of Integer)
    Public RegFiscal As cFieldSQL(Of cEnums.eRegFiscal)
    Public TipoPortes As cFieldSQL(Of cEnums.eTipoPortes)
    Public Riesgo As cFieldSQL(Of Decimal)
    Public PorcentajeIVADefecto As cFieldSQL(Of Decimal)
    Public PedidoMinimo As cFieldSQL(Of Decimal)
    Public PorcIVANoDeducible As cFieldSQL(Of Decimal)
    Public UsarDirPedidos As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public UsarDirPresupuestos As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public UsarDirDevoluciones As cFieldSQL(Of cEnums.eDirecionesDocs)
    Public OpcionesDoc As cFieldSQL(Of cEnums.eProveedores_OpcionesDoc)
    Public Opciones As cFieldSQL(Of cEnums.eProveedores_Opciones)
    Public Messenger_Opciones As cFieldSQL(Of cEnums.eMessenger_Opciones)

    ''' <summary>
    ''' Suppliers are identified by the inherited evnevioID column.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' As in the stock descriptor, the table id and alias are set after base initialisation.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Proveedores

        AliasOriginal = "Proveedores"
    End Sub
    Private _RegFiscalCadena As cAliasSQL
    Private _TipoPortesCadena As cAliasSQL
    Private _NIFSinParentesis As cAliasSQL
    Private _NombreFiscalReal As cAliasSQL
    Private _ID_CuentaReal As cAliasSQL
    Private _ProveedoresLocal As ProveedoresSQL
    ''' <summary>
    ''' Lazily joins a ProveedoresSQL table into this query; the join is built once, on first read.
    ''' </summary>
    Public ReadOnly Property ProveedoresLocal As ProveedoresSQL
        Get
            If _ProveedoresLocal Is Nothing Then
                _ProveedoresLocal = New ProveedoresSQL
                ' The alias is set before JoinTabla, so the joined instance is already named
                ' ProveedoresLocal when the join is registered and is told apart from this table.
                _ProveedoresLocal.AliasOriginal = "ProveedoresLocal"
                ' Joins on the local table's ID_Origen pointing back to this supplier's
                ' evnevioID, not the other way round.
                _ProveedoresLocal.JoinTabla(Me, Me.evnevioID.IGUAL(_ProveedoresLocal.ID_Origen))
            End If
            Return _ProveedoresLocal
        End Get
    End Property

    Private _NombreApellidos As cAliasSQL
    ''' <summary>
    ''' Computed column, built once, that joins name and both surnames with single spaces and trims
    ''' the right end.
    ''' </summary>
    Public ReadOnly Property NombreApellidos As cAliasSQL
        Get
            If _NombreApellidos Is Nothing Then
                ' RTRIM removes only trailing spaces: Nombre "X", Apellido1 "Y" and an empty
                ' Apellido2 give "X Y " and then "X Y", but an empty Apellido1 still leaves a
                ' double space inside, "X  Z".
                _NombreApellidos = New cAliasSQL(CONCAT(Nombre, " ", Apellido1, " ", Apellido2).RTRIM, "NombreApellidos", Me, False)
            End If
            Return _NombreApellidos
        End Get
    End Property


    Private _Apellidos As cAliasSQL
    Public ReadOnly Property Apellidos As cAliasSQL
        Get
            If _Apellidos Is Nothing Then
                ' Same idea for the two surnames alone: "Y" and "" give "Y " and then "Y".
                _Apellidos = New cAliasSQL(CONCAT(Apellido1, " ", Apellido2).RTRIM, "Apellidos", Me, False)
            End If
            Return _Apellidos
        End Get
    End Property

    ''' <summary>
    ''' Two separate descriptors of the same table: ProveedoresX joins one company's record,
    ''' ProveedoresXList joins the supplier's records for every company.
    ''' </summary>
    Private _ProveedoresX As ProveedoresX_NET_SQL
    Private _ProveedoresXList As ProveedoresX_NET_SQL
    ''' <summary>
    ''' Optional column supplying the company to match in the ProveedoresX join; when it is Nothing,
    ''' ID_EmpresaActualProveedoresX is used instead.
    ''' </summary>
    Private FieldEmpresaProveedoresX As cAliasSQL
    ''' <summary>
    ''' Must be called before ProveedoresX is first read; the join condition is built only once, so
    ''' a later call has no effect on it.
    ''' </summary>
    Public Sub SetFieldEmpresaProveedoresX(oCampo As cAliasSQL)
        FieldEmpresaProveedoresX = oCampo
    End Sub
    ''' <summary>
    ''' Fixed company id used in the ProveedoresX join when no company column has been set; it is
    ''' read once, when that join is first built.
    ''' </summary>
    Public Property ID_EmpresaActualProveedoresX As Integer

    ''' <summary>
    ''' Joins the ProveedoresX record that belongs to this supplier and to the chosen company.
    ''' </summary>
    Public ReadOnly Property ProveedoresX As ProveedoresX_NET_SQL
        Get
            If _ProveedoresX Is Nothing Then
                _ProveedoresX = New ProveedoresX_NET_SQL
                _ProveedoresX.AliasOriginal = "ProveedoresX"
                ' The company side of the join is either the given column's expression or the
                ' fixed id wrapped by SENTENCIA, whichever is set at this first access; the
                ' supplier side matches ID_Proveedor to this table's evnevioID.
                _ProveedoresX.JoinTabla(Me, _ProveedoresX.ID_Proveedor.IGUAL(Me.evnevioID), _ProveedoresX.ID_Empresa.IGUAL(If(FieldEmpresaProveedoresX Is Nothing, SENTENCIA(ID_EmpresaActualProveedoresX), FieldEmpresaProveedoresX.Sentencia)))
            End If
            Return _ProveedoresX
        End Get
    End Property
    ''' <summary>
    ''' Joins on supplier only, so a supplier with records in several companies can appear once per
    ''' matching record.
    ''' </summary>
    Public ReadOnly Property ProveedoresXList As ProveedoresX_NET_SQL
        Get
            If _ProveedoresXList Is Nothing Then
                _ProveedoresXList = New ProveedoresX_NET_SQL
                ' This join is marked as not orderable, unlike the single-company ProveedoresX
                ' join, which keeps its default.
                _ProveedoresXList.Ordenable = False
                _ProveedoresXList.AliasOriginal = "ProveedoresXList"
                _ProveedoresXList.JoinTabla(Me, _ProveedoresXList.ID_Proveedor.IGUAL(Me.evnevioID))
            End If
            Return _ProveedoresXList
        End Get
    End Property
End Class
''' <summary>
''' List of supplier rows backed by a single Proveedores_NET_SQL descriptor.
''' </summary>
Public Class Proveedores_NET_List
    Inherits DatosList(Of Proveedores_NET_Row)
    Private _SQL As Proveedores_NET_SQL
    Public ReadOnly Property SQL As Proveedores_NET_SQL
        Get
            ' Created on first access and reused, so joins and company settings applied through
            ' SQL persist for the base class to use via SQLBase.
            If _SQL Is Nothing Then _SQL = New Proveedores_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
