Imports System
Imports EvnevioDatos

Partial Public Class ArticulosRow
    Inherits EvnevioDatos.cRowBase
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_Opciones As Boolean
    Protected l_TipoFicha As Boolean
    Protected l_ID_Familia As Boolean
    Protected l_ID_GrupoImpuesto As Boolean
    Protected l_ID_Categoria1 As Boolean
    Protected l_ID_CriterioTarifa As Boolean
    Protected l_ID_CuentaEspecial As Boolean
    Protected l_Paginas As Boolean
    Protected l_Volumenes As Boolean
    Protected l_ID_Coleccion As Boolean
    Protected l_ID_Origen As Boolean
    Protected l_ID_ProveedorOrigen As Boolean
    Protected l_ID_FabricanteOrigen As Boolean
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _Opciones As Integer
    Protected _TipoFicha As Integer
    Protected _ID_Familia As Integer
    Protected _ID_GrupoImpuesto As Integer
    Protected _ID_Categoria1 As Integer
    Protected _ID_CriterioTarifa As Integer
    Protected _ID_CuentaEspecial As Integer
    Protected _Paginas As Integer
    Protected _Volumenes As Integer
    Protected _ID_Coleccion As Integer
    Protected _ID_Origen As Integer
    Protected _ID_ProveedorOrigen As Integer
    Protected _ID_FabricanteOrigen As Integer
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaEdicion As Boolean
    Protected l_FechaStock As Boolean
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaEdicion As Date
    Protected _FechaStock As Date
    Protected l_Barras As Boolean
    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_Edicion As Boolean
    Protected l_NumeroVolumen As Boolean
    Protected l_NumeroColeccion As Boolean
    Protected l_DatosMedio As Boolean
    Protected l_Descripcion As Boolean
    Protected _Barras As String
    Protected _Nombre As String
    Protected _NombreCorto As String
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _Edicion As String
    Protected _NumeroVolumen As String
    Protected _NumeroColeccion As String
    Protected _DatosMedio As String
    Protected _Descripcion As String
    Protected l_Coste As Boolean
    Protected l_Precio As Boolean
    Protected l_StockAlmacen As Boolean
    Protected l_StockTotal As Boolean
    Protected l_RelacionUdsAux As Boolean
    Protected _Coste As Decimal
    Protected _Precio As Decimal
    Protected _StockAlmacen As Decimal
    Protected _StockTotal As Decimal
    Protected _RelacionUdsAux As Decimal
    Protected l_ID_ArticuloEnvase As Boolean
    Protected l_VenderUdsAux As Boolean
    Protected _ID_ArticuloEnvase As Integer
    Protected _VenderUdsAux As Integer
    Protected _Familias As FamiliasRow
    Protected _Grupos_GrupoImpuesto As GruposRow
    Protected _Arboles As ArbolesRow
    Protected _Grupos_CriterioTarifa As GruposRow
    Protected _Grupos_Coleccion As GruposRow
    Protected _Articulos_Origen As Articulos_O_Row
    Protected _Proveedores_ProveedorOrigen As Proveedores_O_Row
    Protected _Fabricantes_FabricanteOrigen As Fabricantes_O_Row

    Public Sub New()
    End Sub

    Public Property evnevioID As Integer
        Get
            If Not l_evnevioID Then
                Throw NoInicializado("evnevioID")
            Else
                Return (_evnevioID)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_evnevioID = True
            If (_evnevioID.Equals(Value) = False) Then
                _evnevioID = Value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Activo As Integer
        Get
            If Not l_Activo Then
                Throw NoInicializado("Activo")
            Else
                Return (_Activo)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Activo = True
            If (_Activo.Equals(Value) = False) Then
                _Activo = Value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Public Property ID_ArticuloEnvase As Integer
        Get
            If Not l_ID_ArticuloEnvase Then
                Throw NoInicializado("ID_ArticuloEnvase")
            Else
                Return (_ID_ArticuloEnvase)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ArticuloEnvase = True
            If (_ID_ArticuloEnvase = Value) = False Then
                _ID_ArticuloEnvase = Value
                OnPropertyChanged("ID_ArticuloEnvase")
            End If
        End Set
    End Property

    Public Property VenderUdsAux As Integer
        Get
            If Not l_VenderUdsAux Then
                Throw NoInicializado("VenderUdsAux")
            Else
                Return (_VenderUdsAux)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_VenderUdsAux = True
            If (_VenderUdsAux = Value) = False Then
                _VenderUdsAux = Value
                OnPropertyChanged("VenderUdsAux")
            End If
        End Set
    End Property

    Public Property FechaAlta As Date
        Get
            If Not l_FechaAlta Then
                Throw NoInicializado("FechaAlta")
            Else
                Return (_FechaAlta)
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            If (_FechaAlta.Equals(Value) = False) Then
                _FechaAlta = Value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    Public Property FechaModificacion As Date
        Get
            If Not l_FechaModificacion Then
                Throw NoInicializado("FechaModificacion")
            Else
                Return (_FechaModificacion)
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If (_FechaModificacion.Equals(Value) = False) Then
                _FechaModificacion = Value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property Opciones As Integer
        Get
            If Not l_Opciones Then
                Throw NoInicializado("Opciones")
            Else
                Return (_Opciones)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Opciones = True
            If (_Opciones.Equals(Value) = False) Then
                _Opciones = Value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    Public Property Barras As String
        Get
            If Not l_Barras Then
                Throw NoInicializado("Barras")
            Else
                Return (_Barras)
            End If
        End Get
        Set(ByVal Value As String)
            l_Barras = True
            If _Barras IsNot Nothing Then
                If (_Barras.Equals(Value) = False) Then
                    _Barras = Value
                    OnPropertyChanged("Barras")
                End If
            Else
                If Value IsNot Nothing Then
                    _Barras = Value
                    OnPropertyChanged("Barras")
                End If
            End If
        End Set
    End Property

    Public Property Nombre As String
        Get
            If Not l_Nombre Then
                Throw NoInicializado("Nombre")
            Else
                Return (_Nombre)
            End If
        End Get
        Set(ByVal Value As String)
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If (_Nombre.Equals(Value) = False) Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            Else
                If Value IsNot Nothing Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property

    Public Property NombreCorto As String
        Get
            If Not l_NombreCorto Then
                Throw NoInicializado("NombreCorto")
            Else
                Return (_NombreCorto)
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreCorto = True
            If _NombreCorto IsNot Nothing Then
                If (_NombreCorto.Equals(Value) = False) Then
                    _NombreCorto = Value
                    OnPropertyChanged("NombreCorto")
                End If
            Else
                If Value IsNot Nothing Then
                    _NombreCorto = Value
                    OnPropertyChanged("NombreCorto")
                End If
            End If
        End Set
    End Property

    Public Property TipoFicha As Integer
        Get
            If Not l_TipoFicha Then
                Throw NoInicializado("TipoFicha")
            Else
                Return (_TipoFicha)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_TipoFicha = True
            If (_TipoFicha.Equals(Value) = False) Then
                _TipoFicha = Value
                OnPropertyChanged("TipoFicha")
            End If
        End Set
    End Property

    Public Property ID_Familia As Integer
        Get
            If Not l_ID_Familia Then
                Throw NoInicializado("ID_Familia")
            Else
                Return (_ID_Familia)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Familia = True
            If (_ID_Familia.Equals(Value) = False) Then
                _ID_Familia = Value
                OnPropertyChanged("ID_Familia")
            End If
        End Set
    End Property

    Public Property ID_GrupoImpuesto As Integer
        Get
            If Not l_ID_GrupoImpuesto Then
                Throw NoInicializado("ID_GrupoImpuesto")
            Else
                Return (_ID_GrupoImpuesto)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_GrupoImpuesto = True
            If (_ID_GrupoImpuesto.Equals(Value) = False) Then
                _ID_GrupoImpuesto = Value
                OnPropertyChanged("ID_GrupoImpuesto")
            End If
        End Set
    End Property

    Public Property ID_Categoria1 As Integer
        Get
            If Not l_ID_Categoria1 Then
                Throw NoInicializado("ID_Categoria1")
            Else
                Return (_ID_Categoria1)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Categoria1 = True
            If (_ID_Categoria1.Equals(Value) = False) Then
                _ID_Categoria1 = Value
                OnPropertyChanged("ID_Categoria1")
            End If
        End Set
    End Property

    Public Property ID_CriterioTarifa As Integer
        Get
            If Not l_ID_CriterioTarifa Then
                Throw NoInicializado("ID_CriterioTarifa")
            Else
                Return (_ID_CriterioTarifa)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CriterioTarifa = True
            If (_ID_CriterioTarifa.Equals(Value) = False) Then
                _ID_CriterioTarifa = Value
                OnPropertyChanged("ID_CriterioTarifa")
            End If
        End Set
    End Property

    Public Property ID_CuentaEspecial As Integer
        Get
            If Not l_ID_CuentaEspecial Then
                Throw NoInicializado("ID_CuentaEspecial")
            Else
                Return (_ID_CuentaEspecial)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CuentaEspecial = True
            If (_ID_CuentaEspecial.Equals(Value) = False) Then
                _ID_CuentaEspecial = Value
                OnPropertyChanged("ID_CuentaEspecial")
            End If
        End Set
    End Property

    Public Property Aux1 As String
        Get
            If Not l_Aux1 Then
                Throw NoInicializado("Aux1")
            Else
                Return (_Aux1)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux1 = True
            If _Aux1 IsNot Nothing Then
                If (_Aux1.Equals(Value) = False) Then
                    _Aux1 = Value
                    OnPropertyChanged("Aux1")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux1 = Value
                    OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property

    Public Property Aux2 As String
        Get
            If Not l_Aux2 Then
                Throw NoInicializado("Aux2")
            Else
                Return (_Aux2)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux2 = True
            If _Aux2 IsNot Nothing Then
                If (_Aux2.Equals(Value) = False) Then
                    _Aux2 = Value
                    OnPropertyChanged("Aux2")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux2 = Value
                    OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property

    Public Property Aux3 As String
        Get
            If Not l_Aux3 Then
                Throw NoInicializado("Aux3")
            Else
                Return (_Aux3)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux3 = True
            If _Aux3 IsNot Nothing Then
                If (_Aux3.Equals(Value) = False) Then
                    _Aux3 = Value
                    OnPropertyChanged("Aux3")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux3 = Value
                    OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property

    Public Property Aux4 As String
        Get
            If Not l_Aux4 Then
                Throw NoInicializado("Aux4")
            Else
                Return (_Aux4)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux4 = True
            If _Aux4 IsNot Nothing Then
                If (_Aux4.Equals(Value) = False) Then
                    _Aux4 = Value
                    OnPropertyChanged("Aux4")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux4 = Value
                    OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property

    Public Property Aux5 As String
        Get
            If Not l_Aux5 Then
                Throw NoInicializado("Aux5")
            Else
                Return (_Aux5)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux5 = True
            If _Aux5 IsNot Nothing Then
                If (_Aux5.Equals(Value) = False) Then
                    _Aux5 = Value
                    OnPropertyChanged("Aux5")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux5 = Value
                    OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property

    Public Property Aux6 As String
        Get
            If Not l_Aux6 Then
                Throw NoInicializado("Aux6")
            Else
                Return (_Aux6)
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux6 = True
            If _Aux6 IsNot Nothing Then
                If (_Aux6.Equals(Value) = False) Then
                    _Aux6 = Value
                    OnPropertyChanged("Aux6")
                End If
            Else
                If Value IsNot Nothing Then
                    _Aux6 = Value
                    OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property

    Public Property Coste As Decimal
        Get
            If Not l_Coste Then
                Throw NoInicializado("Coste")
            Else
                Return (_Coste)
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Coste = True
            If (_Coste.Equals(Value) = False) Then
                _Coste = Value
                OnPropertyChanged("Coste")
            End If
        End Set
    End Property

    Public Property Precio As Decimal
        Get
            If Not l_Precio Then
                Throw NoInicializado("Precio")
            Else
                Return (_Precio)
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Precio = True
            If (_Precio.Equals(Value) = False) Then
                _Precio = Value
                OnPropertyChanged("Precio")
            End If
        End Set
    End Property

    Public Property StockAlmacen As Decimal
        Get
            If Not l_StockAlmacen Then
                Throw NoInicializado("StockAlmacen")
            Else
                Return (_StockAlmacen)
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_StockAlmacen = True
            If (_StockAlmacen.Equals(Value) = False) Then
                _StockAlmacen = Value
                OnPropertyChanged("StockAlmacen")
            End If
        End Set
    End Property

    Public Property StockTotal As Decimal
        Get
            If Not l_StockTotal Then
                Throw NoInicializado("StockTotal")
            Else
                Return (_StockTotal)
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_StockTotal = True
            If (_StockTotal.Equals(Value) = False) Then
                _StockTotal = Value
                OnPropertyChanged("StockTotal")
            End If
        End Set
    End Property

    Public Property RelacionUdsAux As Decimal
        Get
            If Not l_RelacionUdsAux Then
                Throw NoInicializado("RelacionUdsAux")
            Else
                Return (_RelacionUdsAux)
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_RelacionUdsAux = True
            If (_RelacionUdsAux.Equals(Value) = False) Then
                _RelacionUdsAux = Value
                OnPropertyChanged("RelacionUdsAux")
            End If
        End Set
    End Property

    Public Property Edicion As String
        Get
            If Not l_Edicion Then
                Throw NoInicializado("Edicion")
            Else
                Return (_Edicion)
            End If
        End Get
        Set(ByVal Value As String)
            l_Edicion = True
            If _Edicion IsNot Nothing Then
                If (_Edicion.Equals(Value) = False) Then
                    _Edicion = Value
                    OnPropertyChanged("Edicion")
                End If
            Else
                If Value IsNot Nothing Then
                    _Edicion = Value
                    OnPropertyChanged("Edicion")
                End If
            End If
        End Set
    End Property

    Public Property FechaEdicion As Date
        Get
            If Not l_FechaEdicion Then
                Throw NoInicializado("FechaEdicion")
            Else
                Return (_FechaEdicion)
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaEdicion = True
            If (_FechaEdicion.Equals(Value) = False) Then
                _FechaEdicion = Value
                OnPropertyChanged("FechaEdicion")
            End If
        End Set
    End Property

    Public Property FechaStock As Date
        Get
            If Not l_FechaStock Then
                Throw NoInicializado("FechaStock")
            Else
                Return (_FechaStock)
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaStock = True
            If (_FechaStock.Equals(Value) = False) Then
                _FechaStock = Value
                OnPropertyChanged("FechaStock")
            End If
        End Set
    End Property

    Public Property Paginas As Integer
        Get
            If Not l_Paginas Then
                Throw NoInicializado("Paginas")
            Else
                Return (_Paginas)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Paginas = True
            If (_Paginas.Equals(Value) = False) Then
                _Paginas = Value
                OnPropertyChanged("Paginas")
            End If
        End Set
    End Property

    Public Property Volumenes As Integer
        Get
            If Not l_Volumenes Then
                Throw NoInicializado("Volumenes")
            Else
                Return (_Volumenes)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Volumenes = True
            If (_Volumenes.Equals(Value) = False) Then
                _Volumenes = Value
                OnPropertyChanged("Volumenes")
            End If
        End Set
    End Property

    Public Property NumeroVolumen As String
        Get
            If Not l_NumeroVolumen Then
                Throw NoInicializado("NumeroVolumen")
            Else
                Return (_NumeroVolumen)
            End If
        End Get
        Set(ByVal Value As String)
            l_NumeroVolumen = True
            If _NumeroVolumen IsNot Nothing Then
                If (_NumeroVolumen.Equals(Value) = False) Then
                    _NumeroVolumen = Value
                    OnPropertyChanged("NumeroVolumen")
                End If
            Else
                If Value IsNot Nothing Then
                    _NumeroVolumen = Value
                    OnPropertyChanged("NumeroVolumen")
                End If
            End If
        End Set
    End Property

    Public Property ID_Coleccion As Integer
        Get
            If Not l_ID_Coleccion Then
                Throw NoInicializado("ID_Coleccion")
            Else
                Return (_ID_Coleccion)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Coleccion = True
            If (_ID_Coleccion.Equals(Value) = False) Then
                _ID_Coleccion = Value
                OnPropertyChanged("ID_Coleccion")
            End If
        End Set
    End Property

    Public Property NumeroColeccion As String
        Get
            If Not l_NumeroColeccion Then
                Throw NoInicializado("NumeroColeccion")
            Else
                Return (_NumeroColeccion)
            End If
        End Get
        Set(ByVal Value As String)
            l_NumeroColeccion = True
            If _NumeroColeccion IsNot Nothing Then
                If (_NumeroColeccion.Equals(Value) = False) Then
                    _NumeroColeccion = Value
                    OnPropertyChanged("NumeroColeccion")
                End If
            Else
                If Value IsNot Nothing Then
                    _NumeroColeccion = Value
                    OnPropertyChanged("NumeroColeccion")
                End If
            End If
        End Set
    End Property

    Public Property DatosMedio As String
        Get
            If Not l_DatosMedio Then
                Throw NoInicializado("DatosMedio")
            Else
                Return (_DatosMedio)
            End If
        End Get
        Set(ByVal Value As String)
            l_DatosMedio = True
            If _DatosMedio IsNot Nothing Then
                If (_DatosMedio.Equals(Value) = False) Then
                    _DatosMedio = Value
                    OnPropertyChanged("DatosMedio")
                End If
            Else
                If Value IsNot Nothing Then
                    _DatosMedio = Value
                    OnPropertyChanged("DatosMedio")
                End If
            End If
        End Set
    End Property

    Public Property ID_Origen As Integer
        Get
            If Not l_ID_Origen Then
                Throw NoInicializado("ID_Origen")
            Else
                Return (_ID_Origen)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Origen = True
            If (_ID_Origen.Equals(Value) = False) Then
                _ID_Origen = Value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property

    Public Property ID_ProveedorOrigen As Integer
        Get
            If Not l_ID_ProveedorOrigen Then
                Throw NoInicializado("ID_ProveedorOrigen")
            Else
                Return (_ID_ProveedorOrigen)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ProveedorOrigen = True
            If (_ID_ProveedorOrigen.Equals(Value) = False) Then
                _ID_ProveedorOrigen = Value
                OnPropertyChanged("ID_ProveedorOrigen")
            End If
        End Set
    End Property

    Public Property ID_FabricanteOrigen As Integer
        Get
            If Not l_ID_FabricanteOrigen Then
                Throw NoInicializado("ID_FabricanteOrigen")
            Else
                Return (_ID_FabricanteOrigen)
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FabricanteOrigen = True
            If (_ID_FabricanteOrigen.Equals(Value) = False) Then
                _ID_FabricanteOrigen = Value
                OnPropertyChanged("ID_FabricanteOrigen")
            End If
        End Set
    End Property

    Public Property Descripcion As String
        Get
            If Not l_Descripcion Then
                Throw NoInicializado("Descripcion")
            Else
                Return (_Descripcion)
            End If
        End Get
        Set(ByVal Value As String)
            l_Descripcion = True
            If _Descripcion IsNot Nothing Then
                If (_Descripcion.Equals(Value) = False) Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            Else
                If Value IsNot Nothing Then
                    _Descripcion = Value
                    OnPropertyChanged("Descripcion")
                End If
            End If
        End Set
    End Property

    Public Property Familias As FamiliasRow
        Get
            Return (_Familias)
        End Get
        Set(ByVal Value As FamiliasRow)
            ChangeHandlers(_Familias, Value)
            _Familias = Value
            OnPropertyChanged("Familias")
        End Set
    End Property

    Public Property Grupos_GrupoImpuesto As GruposRow
        Get
            Return (_Grupos_GrupoImpuesto)
        End Get
        Set(ByVal Value As GruposRow)
            ChangeHandlers(_Grupos_GrupoImpuesto, Value)
            _Grupos_GrupoImpuesto = Value
            OnPropertyChanged("Grupos_GrupoImpuesto")
        End Set
    End Property

    Public Property Arboles As ArbolesRow
        Get
            Return (_Arboles)
        End Get
        Set(ByVal Value As ArbolesRow)
            ChangeHandlers(_Arboles, Value)
            _Arboles = Value
            OnPropertyChanged("Arboles")
        End Set
    End Property

    Public Property Grupos_CriterioTarifa As GruposRow
        Get
            Return (_Grupos_CriterioTarifa)
        End Get
        Set(ByVal Value As GruposRow)
            ChangeHandlers(_Grupos_CriterioTarifa, Value)
            _Grupos_CriterioTarifa = Value
            OnPropertyChanged("Grupos_CriterioTarifa")
        End Set
    End Property

    Public Property Grupos_Coleccion As GruposRow
        Get
            Return (_Grupos_Coleccion)
        End Get
        Set(ByVal Value As GruposRow)
            ChangeHandlers(_Grupos_Coleccion, Value)
            _Grupos_Coleccion = Value
            OnPropertyChanged("Grupos_Coleccion")
        End Set
    End Property

    Public Property Articulos_Origen As Articulos_O_Row
        Get
            Return (_Articulos_Origen)
        End Get
        Set(ByVal Value As Articulos_O_Row)
            ChangeHandlers(_Articulos_Origen, Value)
            _Articulos_Origen = Value
            OnPropertyChanged("Articulos_Origen")
        End Set
    End Property

    Public Property Proveedores_ProveedorOrigen As Proveedores_O_Row
        Get
            Return (_Proveedores_ProveedorOrigen)
        End Get
        Set(ByVal Value As Proveedores_O_Row)
            ChangeHandlers(_Proveedores_ProveedorOrigen, Value)
            _Proveedores_ProveedorOrigen = Value
            OnPropertyChanged("Proveedores_ProveedorOrigen")
        End Set
    End Property

    Public Property Fabricantes_FabricanteOrigen As Fabricantes_O_Row
        Get
            Return (_Fabricantes_FabricanteOrigen)
        End Get
        Set(ByVal Value As Fabricantes_O_Row)
            ChangeHandlers(_Fabricantes_FabricanteOrigen, Value)
            _Fabricantes_FabricanteOrigen = Value
            OnPropertyChanged("Fabricantes_FabricanteOrigen")
        End Set
    End Property


End Class
