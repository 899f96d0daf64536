' Describes the ArtDelegaciones table at three levels: a column map used to build queries, a list
' whose query object is that map, and a row object holding one record's values. The list creates
' one ArtDelegaciones_NET_SQL on first use and gives that same instance to its base class through
' SQLBase, so any filter or join set through SQL is the one the base list works with. Rows are
' filled through SetValue, which routes a numeric Props id to the matching typed property. Each
' property records whether it was ever assigned and throws on a read until it has been.
Imports EvnevioDatos

''' <summary>
''' Column map for ArtDelegaciones. Every public cFieldSQL is a column, and evnevioID identifies
''' the row.
''' </summary>
Public Class ArtDelegaciones_NET_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Articulo As cFieldSQL(Of Integer)
    Public ID_Delegacion As cFieldSQL(Of Integer)
    Public ID_Proveedor As cFieldSQL(Of Integer)
    Public ID_Estado As cFieldSQL(Of Integer)
    Public Coste As cFieldSQL(Of Decimal)
    Public CosteUltimo As cFieldSQL(Of Decimal)
    Public CostePonderado As cFieldSQL(Of Decimal)
    Public Precio As cFieldSQL(Of Decimal)

    ''' <summary>
    ''' Gives evnevioID to the base class as this table's identifier column.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first, and then the table constant and AliasOriginal are set, so the
    ''' ArtDelegaciones values replace anything the base setup leaves in those members.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.ArtDelegaciones
        AliasOriginal = "ArtDelegaciones"
    End Sub

End Class

Public Class ArtDelegaciones_NET_List
    Inherits DatosList(Of ArtDelegaciones_NET_Row)

    Private _SQL As ArtDelegaciones_NET_SQL
    ''' <summary>
    ''' Created on the first read and then cached, so every read of SQL and of SQLBase returns the
    ''' same object for the life of the list.
    ''' </summary>
    Public ReadOnly Property SQL As ArtDelegaciones_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New ArtDelegaciones_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class ArtDelegaciones_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each column has a protected l_ flag that records whether its property was ever assigned. The
    ''' flag starts False and is only ever set to True, by the setter.
    ''' </summary>
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' These numbers are what PropID attributes and SetValue match on, so the values must not
    ''' change. Declaration order does not matter: ID_Proveedor and ID_Estado are 8 and 9 even
    ''' though they come earlier in the column map. Articulos through Grupos_Estado (10 to 13) have
    ''' no property in this class.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        ID_Articulo = 2
        ID_Delegacion = 3
        ' Campos del Enlace
        Coste = 4
        CosteUltimo = 5
        CostePonderado = 6
        Precio = 7
        ID_Proveedor = 8
        ID_Estado = 9
        ' Tablas relacionadas
        Articulos = 10
        Delegaciones = 11
        Proveedores = 12
        Grupos_Estado = 13
    End Enum

    Protected _evnevioID As Integer
    <PropID(Props.evnevioID)> Public Property evnevioID() As Integer
        Get
            ' Reading before any assignment throws the exception built by NoInicializado with the
            ' property name, which keeps an unloaded column apart from a stored 0.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The loaded flag is set before the equality check, so an equal value still marks the
            ' field as loaded. On a fresh row, setting 0 marks it loaded but raises no change,
            ' because the backing field already holds 0. Setting 5 then raises one change, and
            ' setting 5 again raises none.
            l_evnevioID = True
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    Protected l_ID_Articulo As Boolean
    Protected _ID_Articulo As Integer
    <PropID(Props.ID_Articulo)> Public Property ID_Articulo() As Integer
        Get
            If l_ID_Articulo Then
                Return _ID_Articulo
            Else
                Throw NoInicializado("ID_Articulo")
            End If
        End Get
        Set(value As Integer)
            l_ID_Articulo = True
            If _ID_Articulo = value Then Exit Property
            _ID_Articulo = value
            OnPropertyChanged("ID_Articulo")
        End Set
    End Property

    Protected l_ID_Delegacion As Boolean
    Protected _ID_Delegacion As Integer
    <PropID(Props.ID_Delegacion)> Public Property ID_Delegacion() As Integer
        Get
            If l_ID_Delegacion Then
                Return _ID_Delegacion
            Else
                Throw NoInicializado("ID_Delegacion")
            End If
        End Get
        Set(value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion = value Then Exit Property
            _ID_Delegacion = value
            OnPropertyChanged("ID_Delegacion")
        End Set
    End Property

    Protected l_Coste As Boolean
    Protected _Coste As Decimal
    <PropID(Props.Coste)> Public Property Coste() As Decimal
        Get
            If l_Coste Then
                Return _Coste
            Else
                Throw NoInicializado("Coste")
            End If
        End Get
        Set(value As Decimal)
            l_Coste = True
            If _Coste = value Then Exit Property
            _Coste = value
            OnPropertyChanged("Coste")
        End Set
    End Property

    Protected l_CosteUltimo As Boolean
    Protected _CosteUltimo As Decimal
    <PropID(Props.CosteUltimo)> Public Property CosteUltimo() As Decimal
        Get
            If l_CosteUltimo Then
                Return _CosteUltimo
            Else
                Throw NoInicializado("CosteUltimo")
            End If
        End Get
        Set(value As Decimal)
            l_CosteUltimo = True
            If _CosteUltimo = value Then Exit Property
            _CosteUltimo = value
            OnPropertyChanged("CosteUltimo")
        End Set
    End Property

    Protected l_CostePonderado As Boolean
    Protected _CostePonderado As Decimal
    <PropID(Props.CostePonderado)> Public Property CostePonderado() As Decimal
        Get
            If l_CostePonderado Then
                Return _CostePonderado
            Else
                Throw NoInicializado("CostePonderado")
            End If
        End Get
        Set(value As Decimal)
            l_CostePonderado = True
            If _CostePonderado = value Then Exit Property
            _CostePonderado = value
            OnPropertyChanged("CostePonderado")
        End Set
    End Property

    Protected l_Precio As Boolean
    Protected _Precio As Decimal
    <PropID(Props.Precio)> Public Property Precio() As Decimal
        Get
            If l_Precio Then
                Return _Precio
            Else
                Throw NoInicializado("Precio")
            End If
        End Get
        Set(value As Decimal)
            l_Precio = True
            If _Precio = value Then Exit Property
            _Precio = value
            OnPropertyChanged("Precio")
        End Set
    End Property

    Protected l_ID_Proveedor As Boolean
    Protected _ID_Proveedor As Integer
    <PropID(Props.ID_Proveedor)> Public Property ID_Proveedor() As Integer
        Get
            If l_ID_Proveedor Then
                Return _ID_Proveedor
            Else
                Throw NoInicializado("ID_Proveedor")
            End If
        End Get
        Set(value As Integer)
            l_ID_Proveedor = True
            If _ID_Proveedor = value Then Exit Property
            _ID_Proveedor = value
            OnPropertyChanged("ID_Proveedor")
        End Set
    End Property

    Protected l_ID_Estado As Boolean

    Protected _ID_Estado As Integer
    <PropID(Props.ID_Estado)> Public Property ID_Estado() As Integer
        Get
            If l_ID_Estado Then
                Return _ID_Estado
            Else
                Throw NoInicializado("ID_Estado")
            End If
        End Get
        Set(value As Integer)
            l_ID_Estado = True
            If _ID_Estado = value Then Exit Property
            _ID_Estado = value
            OnPropertyChanged("ID_Estado")
        End Set
    End Property

    ''' <summary>
    ''' Routes a Props id to its typed property. CType converts xValue, so a value that cannot
    ''' convert throws instead of returning lSet False, and Nothing becomes 0 and marks the field
    ''' loaded. lSet is True only when a case matched. Unknown ids, including 10 to 13, leave every
    ''' field untouched and return False.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property

            Case Props.evnevioID
                evnevioID = CType(xValue, Integer)
            Case Props.ID_Articulo
                ID_Articulo = CType(xValue, Integer)
            Case Props.ID_Delegacion
                ID_Delegacion = CType(xValue, Integer)
            Case Props.Coste
                Coste = CType(xValue, Decimal)
            Case Props.CosteUltimo
                CosteUltimo = CType(xValue, Decimal)
            Case Props.CostePonderado
                CostePonderado = CType(xValue, Decimal)
            Case Props.Precio
                Precio = CType(xValue, Decimal)
            Case Props.ID_Proveedor
                ID_Proveedor = CType(xValue, Integer)
            Case Props.ID_Estado
                ID_Estado = CType(xValue, Integer)

            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

End Class
