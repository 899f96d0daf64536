' Describes three database tables (article codes, warehouses and trees) to a shared data layer,
' with classes of three kinds. The *_SQL classes list each column as a cFieldSQL tied to a Props
' id, name the table and alias in Init, report the identifier column, and build joins to related
' tables on first use. The *_List classes create their SQL object once and hand it to the
' DatosList base through SQLBase. The *_Row classes hold one record: each scalar property keeps a
' flag that records whether it was ever assigned, raises OnPropertyChanged only when the value
' really changes, and can be set by numeric id through SetValue.
Imports StructsEvnevio
Imports EvnevioDatos

''' <summary>
''' Query description for the article-code table. Its public fields are the columns a caller can
''' filter or select on, and Articulos adds a joined article table when first read.
''' </summary>
Public Class ArtCodigos_NET_SQL : Inherits cDatosSQL

    ''' <summary>
    ''' Each column is built from the matching ArtCodigos_NET_Row.Props value, so a column and the
    ''' row property that SetValue fills share one numeric id (evnevioID is 1, Codigo is 5).
    ''' </summary>
    Public evnevioID As New cFieldSQL(Of Integer)(ArtCodigos_NET_Row.Props.evnevioID)
    Public ID_Articulo As New cFieldSQL(Of Integer)(ArtCodigos_NET_Row.Props.ID_Articulo)
    Public ID_Proveedor As New cFieldSQL(Of Integer)(ArtCodigos_NET_Row.Props.ID_Proveedor)
    Public Tipo As New cFieldSQL(Of cEnums.eArtCodigos_Tipo)(ArtCodigos_NET_Row.Props.Tipo)
    Public Codigo As New cFieldSQL(Of String)(ArtCodigos_NET_Row.Props.Codigo)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            ' This field is the one reported as the table's identifier, and joins match foreign
            ' keys against it, as in ID_Articulo = Articulos.evnevioID.
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' MyBase.Init runs first, so the table and alias set after it are the values left in place,
    ''' whatever the base assigned.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        ' The table constant is ArtEANAlternativos while the alias is "ArtCodigos". The two are
        ' set independently, and code that looks up this table by constant must use
        ' ArtEANAlternativos.
        cTabla = xAppTablas.ArtEANAlternativos
        AliasOriginal = "ArtCodigos"
    End Sub

    ''' <summary>
    ''' Backing field for the lazily built join. It stays Nothing until Articulos is first read, so
    ''' a query that never touches articles carries no join.
    ''' </summary>
    Dim _Articulos As Articulos_NET_SQL
    Public ReadOnly Property Articulos As Articulos_NET_SQL
        Get
            If _Articulos Is Nothing Then
                _Articulos = New Articulos_NET_SQL
                ' The join ID_Articulo = Articulos.evnevioID is built once per ArtCodigos_NET_SQL
                ' instance. Repeated reads of Articulos return the same object, so the join is
                ' never added twice.
                _Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.verialID))
            End If
            Return _Articulos
        End Get
    End Property

End Class
''' <summary>
''' Collection of ArtCodigos_NET_Row records whose query is described by one ArtCodigos_NET_SQL
''' object owned by this list.
''' </summary>
Public Class ArtCodigos_NET_List : Inherits DatosList(Of ArtCodigos_NET_Row)

    Dim _SQL As ArtCodigos_NET_SQL
    Public ReadOnly Property SQL As ArtCodigos_NET_SQL
        Get
            ' The SQL object is created on first access and reused afterwards. Filters or joins
            ' added through SQL therefore stay on the same object that SQLBase returns to the base
            ' class.
            If _SQL Is Nothing Then
                _SQL = New ArtCodigos_NET_SQL
            End If
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Returns the same instance as SQL, typed as cDatosSQL, so DatosList can work with it without
    ''' knowing the concrete table.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
''' <summary>
''' One article-code record. Scalar values live in paired fields: a value field and an l_ flag that
''' is True once the property has been assigned by any path, including SetValue.
''' </summary>
Public Class ArtCodigos_NET_Row : Inherits cRowBase

    ''' <summary>
    ''' Numeric ids used by the PropID attributes, by the cFieldSQL columns of ArtCodigos_NET_SQL
    ''' and by SetValue. Changing a number breaks that mapping. Ids 6 and 7 name related tables
    ''' rather than columns.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        ID_Articulo = 2
        Tipo = 3
        ID_Proveedor = 4
        Codigo = 5
        Articulos = 6
        Proveedores = 7
    End Enum

    <PropID(Props.evnevioID)>
    Public Property evnevioID As Integer
        Get
            ' Reading before any assignment throws the exception built by NoInicializado instead
            ' of returning the default 0. This separates "never loaded" from a stored zero.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning the default value still marks
            ' the property as loaded. For example, a new row given evnevioID = 0 becomes readable
            ' but raises no change event, because _evnevioID is already 0.
            l_evnevioID = True
            ' Only a real change notifies. Setting 5 and then 5 again raises OnPropertyChanged
            ' once.
            If _evnevioID <> value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Protected so that derived row classes can read or reset the loaded state without going
    ''' through the throwing getter.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    <PropID(Props.ID_Articulo)>
    Public Property ID_Articulo As Integer
        Get
            If l_ID_Articulo Then Return _ID_Articulo Else Throw NoInicializado("ID_Articulo")
        End Get
        Set(value As Integer)
            l_ID_Articulo = True
            If _ID_Articulo <> value Then
                _ID_Articulo = value
                OnPropertyChanged("ID_Articulo")
            End If
        End Set
    End Property
    Protected l_ID_Articulo As Boolean
    Protected _ID_Articulo As Integer

    <PropID(Props.Tipo)>
    Public Property Tipo As cEnums.eArtCodigos_Tipo
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(value As cEnums.eArtCodigos_Tipo)
            l_Tipo = True
            If _Tipo <> value Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Tipo As Boolean
    Protected _Tipo As cEnums.eArtCodigos_Tipo

    <PropID(Props.ID_Proveedor)>
    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then Return _ID_Proveedor Else Throw NoInicializado("ID_Proveedor")
        End Get
        Set(value As Integer)
            l_ID_Proveedor = True
            If _ID_Proveedor <> value Then
                _ID_Proveedor = value
                OnPropertyChanged("ID_Proveedor")
            End If
        End Set
    End Property
    Protected l_ID_Proveedor As Boolean
    Protected _ID_Proveedor As Integer

    <PropID(Props.Codigo)>
    Public Property Codigo As String
        Get
            If l_Codigo Then Return _Codigo Else Throw NoInicializado("Codigo")
        End Get
        Set(value As String)
            l_Codigo = True
            ' A Nothing assignment is stored as an empty string, so after any set the getter never
            ' returns Nothing.
            If value Is Nothing Then value = ""
            ' The field starts as Nothing, so the first assignment always raises
            ' OnPropertyChanged, even when the value is "".
            If _Codigo IsNot Nothing Then
                ' String.Equals compares ordinally and is case-sensitive: changing "abc" to "ABC"
                ' counts as a change and notifies.
                If Not _Codigo.Equals(value) Then
                    _Codigo = value
                    OnPropertyChanged("Codigo")
                End If
            Else
                _Codigo = value
                OnPropertyChanged("Codigo")
            End If
        End Set
    End Property
    Protected l_Codigo As Boolean
    Protected _Codigo As String

    <PropID(Props.Articulos)>
    Public Property Articulos As Articulos_NET_Row
        Get
            ' Unlike the scalar properties, there is no loaded flag here. Reading before
            ' assignment returns Nothing instead of throwing.
            Return _Articulos
        End Get
        Set(value As Articulos_NET_Row)
            ' ChangeHandlers receives the old and the new object before the field is overwritten,
            ' while the previous reference is still available to it.
            ChangeHandlers(_Articulos, value)
            _Articulos = value
            ' Raised on every assignment, including assigning the same object again, because there
            ' is no equality check here.
            OnPropertyChanged("Articulos")
        End Set
    End Property
    Protected _Articulos As Articulos_NET_Row

    ''' <summary>
    ''' Assigns a property chosen by its Props id and reports through lSet whether the id was
    ''' recognised. This lets generic loading code fill a row without knowing its type.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            ' xValue is an Object converted at run time to the property's type. A value that
            ' cannot convert, such as DBNull for an Integer, throws an InvalidCastException from
            ' the conversion rather than leaving the property unset.
            Case Props.evnevioID : evnevioID = xValue
            Case Props.ID_Articulo : ID_Articulo = xValue
            Case Props.Tipo : Tipo = xValue
            Case Props.ID_Proveedor : ID_Proveedor = xValue
            Case Props.Codigo : Codigo = xValue

            ' The assigned object must be an Articulos_NET_Row or Nothing. It passes through the
            ' Articulos setter, so ChangeHandlers and the change event run as for a direct
            ' assignment.
            Case Props.Articulos : Articulos = xValue

            ' Any id not listed leaves the row untouched and returns with lSet False, so the
            ' caller can tell that nothing was assigned.
            Case Else : lSet = False
                Return
        End Select
        ' Reached only after one of the listed cases has assigned through its property setter.
        lSet = True
    End Sub
End Class
''' <summary>
''' Query description for the warehouse table. It declares columns, identifier, table and alias, but
''' no joins.
''' </summary>
Public Class Almacenes_NET_SQL : Inherits cDatosSQL

    Public evnevioID As New cFieldSQL(Of Integer)(Almacenes_NET_Row.Props.evnevioID)
    Public ID_Pais As New cFieldSQL(Of Integer)(Almacenes_NET_Row.Props.ID_Pais)
    Public ID_Provincia As New cFieldSQL(Of Integer)(Almacenes_NET_Row.Props.ID_Provincia)
    Public ID_Ubicacion As New cFieldSQL(Of Integer)(Almacenes_NET_Row.Props.ID_Ubicacion)
    Public ID_Delegacion As New cFieldSQL(Of Integer)(Almacenes_NET_Row.Props.ID_Delegacion)
    ''' <summary>
    ''' Typed as eDBStatus instead of Boolean, so filters on this column compare enum values.
    ''' </summary>
    Public Activo As New cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)(Almacenes_NET_Row.Props.Activo)
    Public FechaAlta As New cFieldSQL(Of Date)(Almacenes_NET_Row.Props.FechaAlta)
    Public FechaModificacion As New cFieldSQL(Of Date)(Almacenes_NET_Row.Props.FechaModificacion)
    Public Nombre As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Nombre)
    Public LocalidadAux As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.LocalidadAux)
    Public CPostal As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.CPostal)
    Public Direccion As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Direccion)
    Public Telefono1 As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Telefono1)
    Public Telefono2 As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Telefono2)
    Public Movil As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Movil)
    Public Fax As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Fax)
    Public Email1 As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Email1)
    Public Email2 As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Email2)
    Public Etiqueta As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Etiqueta)
    Public AlmacenesDependientes As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.AlmacenesDependientes)
    Public Comentario As New cFieldSQL(Of String)(Almacenes_NET_Row.Props.Comentario)
    ''' <summary>
    ''' The primary identifier column, used by other tables' joins when they match their foreign
    ''' keys against it.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' As in the other SQL classes, the table and alias are set after MyBase.Init so that these
    ''' assignments win.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Almacenes
        AliasOriginal = "Almacenes"
    End Sub

End Class
''' <summary>
''' Collection of warehouse rows that owns one lazily created Almacenes_NET_SQL and exposes it as
''' SQLBase.
''' </summary>
Public Class Almacenes_NET_List : Inherits DatosList(Of Almacenes_NET_Row)

    Dim _SQL As Almacenes_NET_SQL
    Public ReadOnly Property SQL As Almacenes_NET_SQL
        Get
            ' Created once per list. Later reads of SQL or SQLBase return this same object, so
            ' query settings made through either persist.
            If _SQL Is Nothing Then
                _SQL = New Almacenes_NET_SQL
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class
''' <summary>
''' One warehouse record. It follows the same loaded-flag and change-only notification rules as
''' ArtCodigos_NET_Row, across twenty-one column properties.
''' </summary>
Public Class Almacenes_NET_Row : Inherits cRowBase

    ''' <summary>
    ''' Ids 1 to 21 are columns that SetValue handles. Ids 22 to 25 name related tables and have no
    ''' case in SetValue, so passing them yields lSet False.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        ID_Pais = 6
        ID_Provincia = 7
        ID_Ubicacion = 8

        LocalidadAux = 9
        CPostal = 10
        Direccion = 11
        Telefono1 = 12
        Telefono2 = 13
        Movil = 14
        Fax = 15
        Email1 = 16
        Email2 = 17
        Etiqueta = 18

        AlmacenesDependientes = 19
        ID_Delegacion = 20
        Comentario = 21

        Paises = 22
        Provincias = 23
        Ubicaciones = 24
        Delegaciones = 25
    End Enum

    <PropID(Props.evnevioID)>
    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            l_evnevioID = True
            If _evnevioID <> value Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    <PropID(Props.Activo)>
    Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
        Get
            ' Throws until Activo has been assigned, so a row loaded without this column cannot be
            ' mistaken for one with the enum's default status.
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            ' Enum values compare by their underlying number, so only a different status raises
            ' the change event.
            If _Activo <> value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus

    <PropID(Props.FechaAlta)>
    Public Property FechaAlta As Date
        Get
            ' An unloaded date throws instead of returning Date's default value, which would
            ' otherwise look like a real date.
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(value As Date)
            l_FechaAlta = True
            ' Date inequality compares the stored instant, so setting an identical date and time
            ' again raises no event.
            If _FechaAlta <> value Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date

    <PropID(Props.FechaModificacion)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date

    <PropID(Props.Nombre)>
    Public Property Nombre As String
        Get
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre = True
            ' As with every string property here, Nothing is stored as "", which lets the Equals
            ' call below run without a null check on value.
            If value Is Nothing Then value = ""
            ' The first assignment always notifies, because the field is still Nothing before it.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    Protected l_Nombre As Boolean
    Protected _Nombre As String

    <PropID(Props.ID_Pais)>
    Public Property ID_Pais As Integer
        Get
            If l_ID_Pais Then Return _ID_Pais Else Throw NoInicializado("ID_Pais")
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            If _ID_Pais <> value Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    Protected l_ID_Pais As Boolean
    Protected _ID_Pais As Integer

    <PropID(Props.ID_Provincia)>
    Public Property ID_Provincia As Integer
        Get
            If l_ID_Provincia Then Return _ID_Provincia Else Throw NoInicializado("ID_Provincia")
        End Get
        Set(value As Integer)
            l_ID_Provincia = True
            If _ID_Provincia <> value Then
                _ID_Provincia = value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property
    Protected l_ID_Provincia As Boolean
    Protected _ID_Provincia As Integer

    <PropID(Props.ID_Ubicacion)>
    Public Property ID_Ubicacion As Integer
        Get
            If l_ID_Ubicacion Then Return _ID_Ubicacion Else Throw NoInicializado("ID_Ubicacion")
        End Get
        Set(value As Integer)
            l_ID_Ubicacion = True
            If _ID_Ubicacion <> value Then
                _ID_Ubicacion = value
                OnPropertyChanged("ID_Ubicacion")
            End If
        End Set
    End Property
    Protected l_ID_Ubicacion As Boolean
    Protected _ID_Ubicacion As Integer

    <PropID(Props.LocalidadAux)>
    Public Property LocalidadAux As String
        Get
            If l_LocalidadAux Then Return _LocalidadAux Else Throw NoInicializado("LocalidadAux")
        End Get
        Set(value As String)
            l_LocalidadAux = True
            If value Is Nothing Then value = ""
            If _LocalidadAux IsNot Nothing Then
                If Not _LocalidadAux.Equals(value) Then
                    _LocalidadAux = value
                    OnPropertyChanged("LocalidadAux")
                End If
            Else
                _LocalidadAux = value
                OnPropertyChanged("LocalidadAux")
            End If
        End Set
    End Property
    Protected l_LocalidadAux As Boolean
    Protected _LocalidadAux As String

    <PropID(Props.CPostal)>
    Public Property CPostal As String
        Get
            If l_CPostal Then Return _CPostal Else Throw NoInicializado("CPostal")
        End Get
        Set(value As String)
            l_CPostal = True
            If value Is Nothing Then value = ""
            If _CPostal IsNot Nothing Then
                If Not _CPostal.Equals(value) Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
                End If
            Else
                _CPostal = value
                OnPropertyChanged("CPostal")
            End If
        End Set
    End Property
    Protected l_CPostal As Boolean
    Protected _CPostal As String

    <PropID(Props.Direccion)>
    Public Property Direccion As String
        Get
            If l_Direccion Then Return _Direccion Else Throw NoInicializado("Direccion")
        End Get
        Set(value As String)
            l_Direccion = True
            If value Is Nothing Then value = ""
            If _Direccion IsNot Nothing Then
                If Not _Direccion.Equals(value) Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
                End If
            Else
                _Direccion = value
                OnPropertyChanged("Direccion")
            End If
        End Set
    End Property
    Protected l_Direccion As Boolean
    Protected _Direccion As String

    <PropID(Props.Telefono1)>
    Public Property Telefono1 As String
        Get
            If l_Telefono1 Then Return _Telefono1 Else Throw NoInicializado("Telefono1")
        End Get
        Set(value As String)
            l_Telefono1 = True
            If value Is Nothing Then value = ""
            If _Telefono1 IsNot Nothing Then
                If Not _Telefono1.Equals(value) Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
                End If
            Else
                _Telefono1 = value
                OnPropertyChanged("Telefono1")
            End If
        End Set
    End Property
    Protected l_Telefono1 As Boolean
    Protected _Telefono1 As String

    <PropID(Props.Telefono2)>
    Public Property Telefono2 As String
        Get
            If l_Telefono2 Then Return _Telefono2 Else Throw NoInicializado("Telefono2")
        End Get
        Set(value As String)
            l_Telefono2 = True
            If value Is Nothing Then value = ""
            If _Telefono2 IsNot Nothing Then
                If Not _Telefono2.Equals(value) Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
                End If
            Else
                _Telefono2 = value
                OnPropertyChanged("Telefono2")
            End If
        End Set
    End Property
    Protected l_Telefono2 As Boolean
    Protected _Telefono2 As String

    <PropID(Props.Movil)>
    Public Property Movil As String
        Get
            If l_Movil Then Return _Movil Else Throw NoInicializado("Movil")
        End Get
        Set(value As String)
            l_Movil = True
            If value Is Nothing Then value = ""
            If _Movil IsNot Nothing Then
                If Not _Movil.Equals(value) Then
                    _Movil = value
                    OnPropertyChanged("Movil")
                End If
            Else
                _Movil = value
                OnPropertyChanged("Movil")
            End If
        End Set
    End Property
    Protected l_Movil As Boolean
    Protected _Movil As String

    <PropID(Props.Fax)>
    Public Property Fax As String
        Get
            If l_Fax Then Return _Fax Else Throw NoInicializado("Fax")
        End Get
        Set(value As String)
            l_Fax = True
            If value Is Nothing Then value = ""
            If _Fax IsNot Nothing Then
                If Not _Fax.Equals(value) Then
                    _Fax = value
                    OnPropertyChanged("Fax")
                End If
            Else
                _Fax = value
                OnPropertyChanged("Fax")
            End If
        End Set
    End Property
    Protected l_Fax As Boolean
    Protected _Fax As String

    <PropID(Props.Email1)>
    Public Property Email1 As String
        Get
            If l_Email1 Then Return _Email1 Else Throw NoInicializado("Email1")
        End Get
        Set(value As String)
            l_Email1 = True
            If value Is Nothing Then value = ""
            If _Email1 IsNot Nothing Then
                If Not _Email1.Equals(value) Then
                    _Email1 = value
                    OnPropertyChanged("Email1")
                End If
            Else
                _Email1 = value
                OnPropertyChanged("Email1")
            End If
        End Set
    End Property
    Protected l_Email1 As Boolean
    Protected _Email1 As String

    <PropID(Props.Email2)>
    Public Property Email2 As String
        Get
            If l_Email2 Then Return _Email2 Else Throw NoInicializado("Email2")
        End Get
        Set(value As String)
            l_Email2 = True
            If value Is Nothing Then value = ""
            If _Email2 IsNot Nothing Then
                If Not _Email2.Equals(value) Then
                    _Email2 = value
                    OnPropertyChanged("Email2")
                End If
            Else
                _Email2 = value
                OnPropertyChanged("Email2")
            End If
        End Set
    End Property
    Protected l_Email2 As Boolean
    Protected _Email2 As String

    <PropID(Props.Etiqueta)>
    Public Property Etiqueta As String
        Get
            If l_Etiqueta Then Return _Etiqueta Else Throw NoInicializado("Etiqueta")
        End Get
        Set(value As String)
            l_Etiqueta = True
            If value Is Nothing Then value = ""
            If _Etiqueta IsNot Nothing Then
                If Not _Etiqueta.Equals(value) Then
                    _Etiqueta = value
                    OnPropertyChanged("Etiqueta")
                End If
            Else
                _Etiqueta = value
                OnPropertyChanged("Etiqueta")
            End If
        End Set
    End Property
    Protected l_Etiqueta As Boolean
    Protected _Etiqueta As String

    <PropID(Props.AlmacenesDependientes)>
    Public Property AlmacenesDependientes As String
        Get
            ' Held as a single string. This class stores and compares it as text and does not
            ' parse it.
            If l_AlmacenesDependientes Then Return _AlmacenesDependientes Else Throw NoInicializado("AlmacenesDependientes")
        End Get
        Set(value As String)
            l_AlmacenesDependientes = True
            If value Is Nothing Then value = ""
            If _AlmacenesDependientes IsNot Nothing Then
                If Not _AlmacenesDependientes.Equals(value) Then
                    _AlmacenesDependientes = value
                    OnPropertyChanged("AlmacenesDependientes")
                End If
            Else
                _AlmacenesDependientes = value
                OnPropertyChanged("AlmacenesDependientes")
            End If
        End Set
    End Property
    Protected l_AlmacenesDependientes As Boolean
    Protected _AlmacenesDependientes As String

    <PropID(Props.ID_Delegacion)>
    Public Property ID_Delegacion As Integer
        Get
            ' The foreign-key style Integer properties throw when unread, just like evnevioID, so
            ' a missing 0 is never mistaken for a real reference.
            If l_ID_Delegacion Then Return _ID_Delegacion Else Throw NoInicializado("ID_Delegacion")
        End Get
        Set(value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion <> value Then
                _ID_Delegacion = value
                OnPropertyChanged("ID_Delegacion")
            End If
        End Set
    End Property
    Protected l_ID_Delegacion As Boolean
    Protected _ID_Delegacion As Integer

    <PropID(Props.Comentario)>
    Public Property Comentario As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
        End Get
        Set(value As String)
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property
    Protected l_Comentario As Boolean
    Protected _Comentario As String

    ''' <summary>
    ''' Dispatcher from Props id to property for warehouse rows. Each case goes through the public
    ''' setter, so the loaded flag is set and change notification applies.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            ' Conversions from Object happen at run time. A string column given a non-string value
            ' is converted by the language's string conversion before reaching the setter's
            ' Nothing check.
            Case Props.evnevioID : evnevioID = xValue
            Case Props.Activo : Activo = xValue
            Case Props.FechaAlta : FechaAlta = xValue
            Case Props.FechaModificacion : FechaModificacion = xValue
            Case Props.Nombre : Nombre = xValue
            Case Props.ID_Pais : ID_Pais = xValue
            Case Props.ID_Provincia : ID_Provincia = xValue
            Case Props.ID_Ubicacion : ID_Ubicacion = xValue
            Case Props.LocalidadAux : LocalidadAux = xValue
            Case Props.CPostal : CPostal = xValue
            Case Props.Direccion : Direccion = xValue
            Case Props.Telefono1 : Telefono1 = xValue
            Case Props.Telefono2 : Telefono2 = xValue
            Case Props.Movil : Movil = xValue
            Case Props.Fax : Fax = xValue
            Case Props.Email1 : Email1 = xValue
            Case Props.Email2 : Email2 = xValue
            Case Props.Etiqueta : Etiqueta = xValue
            Case Props.AlmacenesDependientes : AlmacenesDependientes = xValue
            ' ID_Delegacion has id 20 although it is declared later in the enum than the string
            ' columns. Dispatch depends only on the number, not on the declaration order.
            Case Props.ID_Delegacion : ID_Delegacion = xValue
            Case Props.Comentario : Comentario = xValue

            ' Covers the relation ids 22 to 25 and any unknown number: nothing is assigned and
            ' lSet is False.
            Case Else : lSet = False
                Return
        End Select
        lSet = True
    End Sub
End Class
''' <summary>
''' Query description for the tree table, whose rows point to a parent row in the same table through
''' ID_Padre.
''' </summary>
Public Class Arboles_NET_SQL : Inherits cDatosSQL

    ''' <summary>
    ''' The identifier column, reported through IdentificadorTabla and used as the target of the
    ''' parent self-join.
    ''' </summary>
    Public evnevioID As New cFieldSQL(Of Integer)(Arboles_NET_Row.Props.verialID)
    ''' <summary>
    ''' Holds the evnevioID of another row of this same table. Arboles_Padre joins on it to reach
    ''' that parent.
    ''' </summary>
    Public ID_Padre As New cFieldSQL(Of Integer)(Arboles_NET_Row.Props.ID_Padre)
    Public Activo As New cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)(Arboles_NET_Row.Props.Activo)
    Public FechaAlta As New cFieldSQL(Of Date)(Arboles_NET_Row.Props.FechaAlta)
    Public FechaModificacion As New cFieldSQL(Of Date)(Arboles_NET_Row.Props.FechaModificacion)
    Public Tipo As New cFieldSQL(Of cEnums.eArboles_Tipo)(Arboles_NET_Row.Props.Tipo)
    Public Clave As New cFieldSQL(Of String)(Arboles_NET_Row.Props.Clave)
    Public Nombre As New cFieldSQL(Of String)(Arboles_NET_Row.Props.Nombre)
    Public RutaPadre As New cFieldSQL(Of String)(Arboles_NET_Row.Props.RutaPadre)
    Public CriterioHijos As New cFieldSQL(Of String)(Arboles_NET_Row.Props.CriterioHijos)
    Public Comentario As New cFieldSQL(Of String)(Arboles_NET_Row.Props.Comentario)
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' Sets the alias "Arboles" after MyBase.Init. The parent join below depends on this alias
    ''' differing from "Arboles_Padre".
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Arboles
        AliasOriginal = "Arboles"
    End Sub

    ''' <summary>
    ''' Cache for the parent-table join, created on first read of Arboles_Padre.
    ''' </summary>
    Dim _Arboles_Padre As Arboles_NET_SQL
    Public ReadOnly Property Arboles_Padre As Arboles_NET_SQL
        Get
            ' Building the join only once keeps repeated reads from adding a second copy of the
            ' parent table to the query.
            If _Arboles_Padre Is Nothing Then
                _Arboles_Padre = New Arboles_NET_SQL
                ' Both sides of this join are the Arboles table. The parent copy gets its own
                ' alias before JoinTabla so that ID_Padre and the parent's evnevioID refer to two
                ' separate instances of the table in one query.
                _Arboles_Padre.AliasOriginal = "Arboles_Padre"
                _Arboles_Padre.JoinTabla(Me, ID_Padre.IGUAL(_Arboles_Padre.evnevioID))
            End If
            ' Callers use the returned object's columns to filter or select on the parent row's
            ' values.
            Return _Arboles_Padre
        End Get
    End Property

End Class
''' <summary>
''' Collection of tree rows that owns one Arboles_NET_SQL, created on first access.
''' </summary>
Public Class Arboles_NET_List : Inherits DatosList(Of Arboles_NET_Row)

    Dim _SQL As Arboles_NET_SQL
    Public ReadOnly Property SQL As Arboles_NET_SQL
        Get
            ' Lazy creation means a list that never queries allocates no SQL object. Once created,
            ' the object is kept for the life of the list.
            If _SQL Is Nothing Then
                _SQL = New Arboles_NET_SQL
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            ' Returns the concrete Arboles_NET_SQL as its base type, so joins such as
            ' Arboles_Padre built through SQL are part of what the base class sees.
            Return SQL
        End Get
    End Property

End Class
