' Defines the data-access classes for users, countries, provinces, locations, tax rates and sales
' history, built on the EvnevioDatos base types. A table can have up to three classes. A cDatosSQL
' subclass describes the query: one cFieldSQL per column, the key column returned by
' IdentificadorTabla, and join properties. A DatosList subclass creates one query object on first
' use and reuses it. A cRowBase subclass holds a row's values, each paired with a flag so that
' reading a field that was never assigned throws NoInicializado. Joins are built on first read and
' chain from parent to child, as in Ubicaciones to Provincias to Paises, with each level
' registered through JoinTabla against the query above it.
Imports EvnevioDatos

''' <summary>
''' Holds one user's key, name and Clave, each stored beside a Boolean flag that records whether the
''' setter has run, not whether the value differs from its default.
''' </summary>
Public Class UsuariosRow
    Inherits EvnevioDatos.cRowBase
    '#Campo(Nombre=evnevioID)
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Int32
    '/Campo
    '#Campo(Nombre=Nombre)
    Protected l_Nombre As Boolean
    Protected _Nombre As String
    '/Campo
    '#Campo(Nombre=Clave)
    Protected l_Clave As Boolean
    Protected _Clave As String
    '/Campo

'@@#End
#Region "Propiedades"



    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property evnevioID() As Int32
        Get
            ' The flag decides the outcome, not the value, because an Int32 that was never
            ' assigned already holds 0 and could not otherwise be told apart from a real 0.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Int32)
            ' The flag is raised before the equality test. On a fresh row, setting evnevioID = 0
            ' makes the getter return 0 from then on, even though the early exit below raises no
            ' notification.
            l_evnevioID = True
            ' When the value is unchanged, the field is left alone and OnPropertyChanged is
            ' skipped, so listeners only hear about real changes.
            If _evnevioID.Equals(value) Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property
    ''' <summary>
    ''' Nombre completo del comercial
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property Nombre() As [String]
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As [String])
            l_Nombre = True
            ' This branch avoids calling Equals on Nothing. Nothing to Nothing exits silently.
            ' Nothing to "Ana" stores and notifies. "Ana" to Nothing fails Equals, so the field
            ' becomes Nothing and notifies. "Ana" to "ana" also notifies, because String.Equals is
            ' ordinal and case-sensitive.
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _Nombre = value
            OnPropertyChanged("Nombre")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property Clave() As [String]
        Get
            If l_Clave Then
                Return _Clave
            Else
                ' Throwing here, instead of returning Nothing, lets callers tell a Clave that was
                ' never assigned apart from one set to Nothing. After Clave = Nothing on a fresh
                ' row, the flag is True and the getter returns Nothing.
                Throw NoInicializado("Clave")
            End If
        End Get
        Set(ByVal value As [String])
            ' The flag is set even when the early exits below fire, so any assignment, including
            ' Nothing, counts as initialising Clave.
            l_Clave = True
            If _Clave IsNot Nothing Then
                If _Clave.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _Clave = value
            OnPropertyChanged("Clave")
        End Set
    End Property

#End Region
End Class


''' <summary>
''' Query description of the Paises table. Its key field is evnevioID, which is the column other
''' queries join to, as ProvinciasSQL.Paises does.
''' </summary>
Public Class PaisesSQL
    Inherits EvnevioDatos.cDatosSQL
    Public evnevioID As cFieldSQL(Of Int32)
    Public Nombre As cFieldSQL(Of [String])
    Public NombreCorto As cFieldSQL(Of [String])
    Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' The table name is assigned after MyBase.Init returns, so cTabla ends up as "Paises" whatever
    ''' the base initialisation put there.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Paises"
    End Sub

End Class

''' <summary>
''' Lists PaisesRow items; its query object is created on first access and shared by both query
''' accessors.
''' </summary>
Public Class PaisesList
    Inherits EvnevioDatos.DatosList(Of PaisesRow)
    Private _SQL As PaisesSQL
    ''' <summary>
    ''' Consulta SQL Base del catalogo
    ''' </summary>
    ''' <value>
    ''' </value>
    Public ReadOnly Property SQL() As PaisesSQL
        Get
            ' The PaisesSQL is created on the first read only. Every later read, including reads
            ' made through SQLBase, returns the same instance, so conditions or joins added
            ' through SQL belong to the object SQLBase returns.
            If _SQL Is Nothing Then
                _SQL = New PaisesSQL()
            End If
            Return _SQL
        End Get
    End Property
    ''' <summary>
    ''' Exposes the typed SQL instance as the base cDatosSQL. Delegating to SQL, rather than
    ''' creating a new object, keeps both accessors on one PaisesSQL.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' Country row: key, full name and short name, each with its own assigned flag and the same setter
''' rules as the user row.
''' </summary>
Public Class PaisesRow
    Inherits EvnevioDatos.cRowBase
    '#Campo(Nombre=evnevioID)
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Int32
    '/Campo
    '#Campo(Nombre=Nombre)
    Protected l_Nombre As Boolean
    Protected _Nombre As String
    '/Campo
    '#Campo(Nombre=NombreCorto)
    Protected l_NombreCorto As Boolean
    Protected _NombreCorto As String
    '/Campo

'@@#End
#Region "Propiedades"



    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property evnevioID() As Int32
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Int32)
            ' As in the other Int32 setters, the flag is raised first, so setting 0 on a fresh row
            ' marks evnevioID as set without a notification.
            l_evnevioID = True
            If _evnevioID.Equals(value) Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property Nombre() As [String]
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As [String])
            ' Assigning Nothing to a fresh row sets the flag and exits. The getter then returns
            ' Nothing instead of throwing.
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _Nombre = value
            OnPropertyChanged("Nombre")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property NombreCorto() As [String]
        Get
            If l_NombreCorto Then
                Return _NombreCorto
            Else
                Throw NoInicializado("NombreCorto")
            End If
        End Get
        Set(ByVal value As [String])
            ' NombreCorto follows the same null-aware comparison as Nombre. Each of the two
            ' strings is tracked and notified separately.
            l_NombreCorto = True
            If _NombreCorto IsNot Nothing Then
                If _NombreCorto.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _NombreCorto = value
            OnPropertyChanged("NombreCorto")
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Describes the Provincias table. Besides its own columns, it carries the foreign key ID_Pais used
''' by the Paises join below.
''' </summary>
Public Class ProvinciasSQL
    Inherits EvnevioDatos.cDatosSQL
    Public evnevioID As cFieldSQL(Of Int32)
    ''' <summary>
    ''' Paises calls IGUAL on this field, so ID_Pais must already hold a cFieldSQL when Paises is
    ''' first read. Otherwise that call fails on Nothing.
    ''' </summary>
    Public ID_Pais As cFieldSQL(Of Int32)
    Public Nombre As cFieldSQL(Of [String])
    Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    ''' <summary>
    ''' Same order as the other Init overrides: base setup first, then this table's name.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Provincias"
    End Sub

    ''' <summary>
    ''' Caches the joined countries query. It stays Nothing until Paises is read, so a query that
    ''' never touches Paises carries no join.
    ''' </summary>
    Dim _Paises As PaisesSQL
    Public ReadOnly Property Paises() As PaisesSQL
        Get
            ' The join is built on the first read only. Later reads return the same PaisesSQL
            ' without calling JoinTabla again, so this join is registered at most once per query.
            ' The condition is Provincias.ID_Pais = Paises.evnevioID.
            If _Paises Is Nothing Then
                _Paises = New PaisesSQL
                ' The new PaisesSQL is the object that calls JoinTabla, with Me passed as the
                ' query it attaches to. Each ProvinciasSQL instance keeps its own cached child, so
                ' two instances never share one PaisesSQL.
                _Paises.JoinTabla(Me, ID_Pais.IGUAL(_Paises.evnevioID))
            End If
            Return _Paises
        End Get
    End Property
End Class


''' <summary>
''' Lists ProvinciasRow items over a single ProvinciasSQL created on first access.
''' </summary>
Public Class ProvinciasList
    Inherits EvnevioDatos.DatosList(Of ProvinciasRow)
    Private _SQL As ProvinciasSQL
    ''' <summary>
    ''' Consulta SQL Base del catalogo
    ''' </summary>
    ''' <value>
    ''' </value>
    Public ReadOnly Property SQL() As ProvinciasSQL
        Get
            ' Joins added by reading SQL.Paises persist on this cached instance for the lifetime
            ' of the list, because the object is never replaced.
            If _SQL Is Nothing Then
                _SQL = New ProvinciasSQL()
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' Province row: key, name and country foreign key, each behind a flag, plus an optional reference
''' to a PaisesRow that has no flag.
''' </summary>
Public Class ProvinciasRow
    Inherits EvnevioDatos.cRowBase
    '#Campo(Nombre=evnevioID)
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' This is its own flag even though it sits in the evnevioID block. ID_Pais throws until it is
    ''' assigned.
    ''' </summary>
    Protected l_ID_Pais As Boolean
    Protected _evnevioID As Int32
    Protected _ID_Pais As Int32
    '/Campo
    '#Campo(Nombre=Nombre)
    Protected l_Nombre As Boolean
    Protected _Nombre As String
    '/Campo

    '#Relation(Nombre=Paises,PK=evnevioID,FK=ID_Pais,Tabla=PaisesRow)
    Protected _Paises As PaisesRow
'@@#End
#Region "Propiedades"



    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property evnevioID() As Int32
        Get
            ' Reading the key before any assignment throws NoInicializado instead of returning 0.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Int32)
            l_evnevioID = True
            If _evnevioID.Equals(value) Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property Nombre() As [String]
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As [String])
            ' Assigning a name equal under ordinal comparison to the current one raises no
            ' notification.
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _Nombre = value
            OnPropertyChanged("Nombre")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property ID_Pais() As Int32
        Get
            ' ID_Pais and the Paises reference are stored separately. In this class, setting one
            ' never updates the other, so they can disagree.
            If l_ID_Pais Then
                Return _ID_Pais
            Else
                Throw NoInicializado("ID_Pais")
            End If
        End Get
        Set(ByVal value As Int32)
            ' Setting ID_Pais = 0 on a fresh row marks it assigned without raising a notification,
            ' because the stored default is already 0.
            l_ID_Pais = True
            If _ID_Pais.Equals(value) Then Exit Property
            _ID_Pais = value
            OnPropertyChanged("ID_Pais")
        End Set
    End Property


    ''' <summary>
    ''' Unlike the column properties, this getter has no flag check and returns Nothing when no
    ''' country row has been attached, instead of throwing.
    ''' </summary>
    Public Shadows Property Paises() As PaisesRow
        Get
            Return _Paises
        End Get
        Set(ByVal value As PaisesRow)
            ' ChangeHandlers receives the outgoing and incoming rows before the field is
            ' overwritten. This is the last point where the old reference is still held; after the
            ' assignment, both arguments would be the new row.
            ChangeHandlers(_Paises, value)
            _Paises = value
            ' There is no equality test, so assigning the same PaisesRow again still calls
            ' ChangeHandlers with identical arguments and raises the notification.
            OnPropertyChanged("Paises")
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Describes the Ubicaciones table, whose ID_Provincia column links to Provincias.
''' </summary>
Public Class UbicacionesSQL
    Inherits EvnevioDatos.cDatosSQL
    Public evnevioID As cFieldSQL(Of Int32)
    ''' <summary>
    ''' Provincias calls IGUAL on this field, so it must hold a cFieldSQL before that join is first
    ''' read.
    ''' </summary>
    Public ID_Provincia As cFieldSQL(Of Int32)
    Public Nombre As cFieldSQL(Of [String])
    Public CPostal As cFieldSQL(Of [String])
    Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Ubicaciones"
    End Sub

    ''' <summary>
    ''' Stays Nothing until Provincias is read, so a query over Ubicaciones alone carries no join.
    ''' </summary>
    Dim _Provincias As ProvinciasSQL
    Public ReadOnly Property Provincias() As ProvinciasSQL
        Get
            ' The join is registered once, on first read, with the condition
            ' Ubicaciones.ID_Provincia = Provincias.evnevioID. Joins can be chained through the
            ' returned object's Paises, each level built lazily.
            If _Provincias Is Nothing Then
                _Provincias = New ProvinciasSQL
                ' Trace: on a fresh UbicacionesSQL, reading Provincias.Paises runs this block
                ' once, then the Paises block in ProvinciasSQL once, registering Ubicaciones to
                ' Provincias and then Provincias to Paises. Repeating the same read registers
                ' nothing further.
                _Provincias.JoinTabla(Me, ID_Provincia.IGUAL(_Provincias.evnevioID))
            End If
            Return _Provincias
        End Get
    End Property
End Class

''' <summary>
''' Lists UbicacionesRow items over one cached UbicacionesSQL.
''' </summary>
Public Class UbicacionesList
    Inherits EvnevioDatos.DatosList(Of UbicacionesRow)
    Private _SQL As UbicacionesSQL
    ''' <summary>
    ''' Consulta SQL Base del catalogo
    ''' </summary>
    ''' <value>
    ''' </value>
    Public ReadOnly Property SQL() As UbicacionesSQL
        Get
            ' Created once per list. SQLBase below returns this same object.
            If _SQL Is Nothing Then
                _SQL = New UbicacionesSQL()
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' Location row: key, name, postal code and province foreign key, each with its own flag, plus an
''' optional ProvinciasRow reference.
''' </summary>
Public Class UbicacionesRow
    Inherits EvnevioDatos.cRowBase
    '#Campo(Nombre=evnevioID)
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' Each column has its own flag even where several share one block, so assigning evnevioID
    ''' leaves ID_Provincia unassigned.
    ''' </summary>
    Protected l_ID_Provincia As Boolean
    Protected _evnevioID As Int32
    Protected _ID_Provincia As Int32
    '/Campo
    '#Campo(Nombre=Nombre)
    Protected l_Nombre As Boolean
    Protected l_CPostal As Boolean
    Protected _Nombre As String
    Protected _CPostal As String
    '/Campo

    '#Relation(Nombre=Provincias,PK=evnevioID,FK=ID_Provincia,Tabla=ProvinciasRow)
    Protected _Provincias As ProvinciasRow
'@@#End
#Region "Propiedades"


    '/Relation

    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property evnevioID() As Int32
        Get
            ' A row filled with only some columns throws here if evnevioID was not among them.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Int32)
            l_evnevioID = True
            If _evnevioID.Equals(value) Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property Nombre() As [String]
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As [String])
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _Nombre = value
            OnPropertyChanged("Nombre")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.String
    ''' </summary>
    ''' <value>System.String</value>
    Public Property CPostal() As [String]
        Get
            If l_CPostal Then
                Return _CPostal
            Else
                Throw NoInicializado("CPostal")
            End If
        End Get
        Set(ByVal value As [String])
            ' CPostal is a String, so "08001" and "8001" are different values, and assigning one
            ' over the other raises a change.
            l_CPostal = True
            If _CPostal IsNot Nothing Then
                If _CPostal.Equals(value) Then Exit Property
            Else
                If value Is Nothing Then Exit Property
            End If
            _CPostal = value
            OnPropertyChanged("CPostal")
        End Set
    End Property
    ''' <summary>
    ''' Id de la provincia Corresponde a la identificación utilizada por el codigo postal
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property ID_Provincia() As Int32
        Get
            ' Independent of the Provincias reference below. Assigning a ProvinciasRow does not
            ' fill ID_Provincia.
            If l_ID_Provincia Then
                Return _ID_Provincia
            Else
                Throw NoInicializado("ID_Provincia")
            End If
        End Get
        Set(ByVal value As Int32)
            l_ID_Provincia = True
            If _ID_Provincia.Equals(value) Then Exit Property
            _ID_Provincia = value
            OnPropertyChanged("ID_Provincia")
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing when no province row has been attached. No NoInicializado check applies to
    ''' references.
    ''' </summary>
    Public Shadows Property Provincias() As ProvinciasRow
        Get
            Return _Provincias
        End Get
        Set(ByVal value As ProvinciasRow)
            ' ChangeHandlers runs with the old and new province rows before the field is replaced,
            ' for the same reason as in ProvinciasRow.
            ChangeHandlers(_Provincias, value)
            _Provincias = value
            ' This raises the notification on every assignment, including reassignment of the same
            ' row, because there is no equality test.
            OnPropertyChanged("Provincias")
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Describes the Impuestos table: status integers, a start date, eight purchase and eight sales
''' rates with their RE and IGIC counterparts, and a link to Grupos.
''' </summary>
Public Class ImpuestosSQL
    Inherits EvnevioDatos.cDatosSQL
    Public evnevioID As cFieldSQL(Of Int32)
    ''' <summary>
    ''' Activo and Bloqueada are Int32 columns, not Boolean, so filters on them compare numbers.
    ''' </summary>
    Public Activo As cFieldSQL(Of Int32)
    Public ID_GrupoImpuesto As cFieldSQL(Of Int32)
    Public Bloqueada As cFieldSQL(Of Int32)
    Public ID_Comentario As cFieldSQL(Of Int32)
    Public FechaInicial As cFieldSQL(Of DateTime)
    Public IVACompra1 As cFieldSQL(Of Decimal)
    Public IVACompra2 As cFieldSQL(Of Decimal)
    Public IVACompra3 As cFieldSQL(Of Decimal)
    Public IVACompra4 As cFieldSQL(Of Decimal)
    Public IVACompra5 As cFieldSQL(Of Decimal)
    Public IVACompra6 As cFieldSQL(Of Decimal)
    Public IVACompra7 As cFieldSQL(Of Decimal)
    Public IVACompra8 As cFieldSQL(Of Decimal)
    Public RECompra2 As cFieldSQL(Of Decimal)
    Public IVAVenta1 As cFieldSQL(Of Decimal)
    Public IVAVenta2 As cFieldSQL(Of Decimal)
    Public IVAVenta3 As cFieldSQL(Of Decimal)
    Public IVAVenta4 As cFieldSQL(Of Decimal)
    Public IVAVenta5 As cFieldSQL(Of Decimal)
    Public IVAVenta6 As cFieldSQL(Of Decimal)
    Public IVAVenta7 As cFieldSQL(Of Decimal)
    Public IVAVenta8 As cFieldSQL(Of Decimal)
    Public REVenta2 As cFieldSQL(Of Decimal)
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public IGIC_Minorista As cFieldSQL(Of Decimal)
    Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Impuestos"
    End Sub

    ''' <summary>
    ''' Caches the joined Grupos query. It is Nothing until Grupos_GrupoImpuesto is first read.
    ''' </summary>
    Dim _Grupos_GrupoImpuesto As GruposSQL
    Public ReadOnly Property Grupos_GrupoImpuesto() As GruposSQL
        Get
            If _Grupos_GrupoImpuesto Is Nothing Then
                _Grupos_GrupoImpuesto = New GruposSQL
                ' The alias is assigned before JoinTabla runs, so it is already in place when the
                ' join is registered. Assigning it after the first read would come too late for
                ' that registration.
                _Grupos_GrupoImpuesto.AliasOriginal = "Grupos_GrupoImpuesto"
                ' Condition: Impuestos.ID_GrupoImpuesto = Grupos.evnevioID. GruposSQL's evnevioID
                ' must be populated by the time it is constructed for this call to work.
                _Grupos_GrupoImpuesto.JoinTabla(Me, ID_GrupoImpuesto.IGUAL(_Grupos_GrupoImpuesto.evnevioID))
            End If
            Return _Grupos_GrupoImpuesto
        End Get
    End Property
End Class


''' <summary>
''' Lists ImpuestosRow items over one ImpuestosSQL created on first access.
''' </summary>
Public Class ImpuestosList
    Inherits EvnevioDatos.DatosList(Of ImpuestosRow)
    Private _SQL As ImpuestosSQL
    ''' <summary>
    ''' Consulta SQL Base del catalogo
    ''' </summary>
    ''' <value>
    ''' </value>
    Public ReadOnly Property SQL() As ImpuestosSQL
        Get
            ' Any join to Grupos added through this instance stays on it, because the list never
            ' creates a second ImpuestosSQL.
            If _SQL Is Nothing Then
                _SQL = New ImpuestosSQL()
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class

''' <summary>
''' Tax-rate row: each of its many columns has its own flag, plus an optional GruposRow reference.
''' </summary>
Public Class ImpuestosRow
    Inherits EvnevioDatos.cRowBase
    '#Campo(Nombre=evnevioID)
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' The flags for Activo, ID_GrupoImpuesto, Bloqueada and ID_Comentario are separate, so a row
    ''' can have some of these readable and others still throwing.
    ''' </summary>
    Protected l_Activo As Boolean
    Protected l_ID_GrupoImpuesto As Boolean
    Protected l_Bloqueada As Boolean
    Protected l_ID_Comentario As Boolean
    Protected _evnevioID As Int32
    Protected _Activo As Int32
    Protected _ID_GrupoImpuesto As Int32
    Protected _Bloqueada As Int32
    Protected _ID_Comentario As Int32
    '/Campo
    '#Campo(Nombre=FechaInicial)
    Protected l_FechaInicial As Boolean
    Protected _FechaInicial As DateTime
    '/Campo
    '#Campo(Nombre=IVACompra1)
    Protected l_IVACompra1 As Boolean
    ''' <summary>
    ''' Every rate has its own flag, so loading only IVACompra1 leaves IVACompra2 through IVACompra8
    ''' throwing NoInicializado.
    ''' </summary>
    Protected l_IVACompra2 As Boolean
    Protected l_IVACompra3 As Boolean
    Protected l_IVACompra4 As Boolean
    Protected l_IVACompra5 As Boolean
    Protected l_IVACompra6 As Boolean
    Protected l_IVACompra7 As Boolean
    Protected l_IVACompra8 As Boolean
    Protected l_RECompra2 As Boolean
    Protected l_IVAVenta1 As Boolean
    Protected l_IVAVenta2 As Boolean
    Protected l_IVAVenta3 As Boolean
    Protected l_IVAVenta4 As Boolean
    Protected l_IVAVenta5 As Boolean
    Protected l_IVAVenta6 As Boolean
    Protected l_IVAVenta7 As Boolean
    Protected l_IVAVenta8 As Boolean
    Protected l_REVenta2 As Boolean
    Protected l_IGIC_Minorista As Boolean
    Protected _IVACompra1 As Decimal
    Protected _IVACompra2 As Decimal
    Protected _IVACompra3 As Decimal
    Protected _IVACompra4 As Decimal
    Protected _IVACompra5 As Decimal
    Protected _IVACompra6 As Decimal
    Protected _IVACompra7 As Decimal
    Protected _IVACompra8 As Decimal
    Protected _RECompra2 As Decimal
    Protected _IVAVenta1 As Decimal
    Protected _IVAVenta2 As Decimal
    Protected _IVAVenta3 As Decimal
    Protected _IVAVenta4 As Decimal
    Protected _IVAVenta5 As Decimal
    Protected _IVAVenta6 As Decimal
    Protected _IVAVenta7 As Decimal
    Protected _IVAVenta8 As Decimal
    Protected _REVenta2 As Decimal
    Protected _IGIC_Minorista As Decimal
    '/Campo

    '#Relation(Nombre=Grupos_GrupoImpuesto,PK=evnevioID,FK=ID_GrupoImpuesto,Tabla=GruposRow)
    Protected _Grupos_GrupoImpuesto As GruposRow
'@@#End
#Region "Propiedades"

    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property evnevioID() As Int32
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Int32)
            l_evnevioID = True
            If _evnevioID.Equals(value) Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property Activo() As Int32
        Get
            ' Activo is an Int32, so any integer is accepted, and there is no range check before
            ' storing.
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal value As Int32)
            l_Activo = True
            If _Activo.Equals(value) Then Exit Property
            _Activo = value
            OnPropertyChanged("Activo")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property ID_GrupoImpuesto() As Int32
        Get
            If l_ID_GrupoImpuesto Then
                Return _ID_GrupoImpuesto
            Else
                Throw NoInicializado("ID_GrupoImpuesto")
            End If
        End Get
        Set(ByVal value As Int32)
            l_ID_GrupoImpuesto = True
            If _ID_GrupoImpuesto.Equals(value) Then Exit Property
            _ID_GrupoImpuesto = value
            OnPropertyChanged("ID_GrupoImpuesto")
        End Set
    End Property
    ''' <summary>
    ''' Fecha a partir de la cual se usa este tipo de impuesto
    ''' Tipo: System.DateTime
    ''' </summary>
    ''' <value>System.DateTime</value>
    Public Property FechaInicial() As DateTime
        Get
            ' A fresh row holds DateTime.MinValue here, but the getter still throws until
            ' FechaInicial is assigned.
            If l_FechaInicial Then
                Return _FechaInicial
            Else
                Throw NoInicializado("FechaInicial")
            End If
        End Get
        Set(ByVal value As DateTime)
            l_FechaInicial = True
            ' DateTime.Equals compares ticks only. A value at the same instant with a different
            ' Kind counts as equal, exits here and leaves the stored Kind unchanged.
            If _FechaInicial.Equals(value) Then Exit Property
            _FechaInicial = value
            OnPropertyChanged("FechaInicial")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra1() As Decimal
        Get
            If l_IVACompra1 Then
                Return _IVACompra1
            Else
                Throw NoInicializado("IVACompra1")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra1 = True
            ' Decimal.Equals compares numeric value, not scale. With 21.0 stored, assigning 21.00
            ' exits here, so the field keeps 21.0 and no notification is raised.
            If _IVACompra1.Equals(value) Then Exit Property
            _IVACompra1 = value
            OnPropertyChanged("IVACompra1")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra2() As Decimal
        Get
            If l_IVACompra2 Then
                Return _IVACompra2
            Else
                Throw NoInicializado("IVACompra2")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra2 = True
            If _IVACompra2.Equals(value) Then Exit Property
            _IVACompra2 = value
            OnPropertyChanged("IVACompra2")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra3() As Decimal
        Get
            If l_IVACompra3 Then
                Return _IVACompra3
            Else
                Throw NoInicializado("IVACompra3")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra3 = True
            If _IVACompra3.Equals(value) Then Exit Property
            _IVACompra3 = value
            OnPropertyChanged("IVACompra3")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra4() As Decimal
        Get
            If l_IVACompra4 Then
                Return _IVACompra4
            Else
                Throw NoInicializado("IVACompra4")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra4 = True
            If _IVACompra4.Equals(value) Then Exit Property
            _IVACompra4 = value
            OnPropertyChanged("IVACompra4")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra5() As Decimal
        Get
            If l_IVACompra5 Then
                Return _IVACompra5
            Else
                Throw NoInicializado("IVACompra5")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra5 = True
            If _IVACompra5.Equals(value) Then Exit Property
            _IVACompra5 = value
            OnPropertyChanged("IVACompra5")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra6() As Decimal
        Get
            If l_IVACompra6 Then
                Return _IVACompra6
            Else
                Throw NoInicializado("IVACompra6")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra6 = True
            If _IVACompra6.Equals(value) Then Exit Property
            _IVACompra6 = value
            OnPropertyChanged("IVACompra6")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra7() As Decimal
        Get
            If l_IVACompra7 Then
                Return _IVACompra7
            Else
                Throw NoInicializado("IVACompra7")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra7 = True
            If _IVACompra7.Equals(value) Then Exit Property
            _IVACompra7 = value
            OnPropertyChanged("IVACompra7")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVACompra8() As Decimal
        Get
            If l_IVACompra8 Then
                Return _IVACompra8
            Else
                Throw NoInicializado("IVACompra8")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVACompra8 = True
            If _IVACompra8.Equals(value) Then Exit Property
            _IVACompra8 = value
            OnPropertyChanged("IVACompra8")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property RECompra2() As Decimal
        Get
            If l_RECompra2 Then
                Return _RECompra2
            Else
                Throw NoInicializado("RECompra2")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_RECompra2 = True
            If _RECompra2.Equals(value) Then Exit Property
            _RECompra2 = value
            OnPropertyChanged("RECompra2")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta1() As Decimal
        Get
            If l_IVAVenta1 Then
                Return _IVAVenta1
            Else
                Throw NoInicializado("IVAVenta1")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Setting IVAVenta1 = 0 on a fresh row marks the rate as assigned with no
            ' notification, because 0 is already the stored Decimal default.
            l_IVAVenta1 = True
            If _IVAVenta1.Equals(value) Then Exit Property
            _IVAVenta1 = value
            OnPropertyChanged("IVAVenta1")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta2() As Decimal
        Get
            If l_IVAVenta2 Then
                Return _IVAVenta2
            Else
                Throw NoInicializado("IVAVenta2")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta2 = True
            If _IVAVenta2.Equals(value) Then Exit Property
            _IVAVenta2 = value
            OnPropertyChanged("IVAVenta2")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta3() As Decimal
        Get
            If l_IVAVenta3 Then
                Return _IVAVenta3
            Else
                Throw NoInicializado("IVAVenta3")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta3 = True
            If _IVAVenta3.Equals(value) Then Exit Property
            _IVAVenta3 = value
            OnPropertyChanged("IVAVenta3")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta4() As Decimal
        Get
            If l_IVAVenta4 Then
                Return _IVAVenta4
            Else
                Throw NoInicializado("IVAVenta4")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta4 = True
            If _IVAVenta4.Equals(value) Then Exit Property
            _IVAVenta4 = value
            OnPropertyChanged("IVAVenta4")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta5() As Decimal
        Get
            If l_IVAVenta5 Then
                Return _IVAVenta5
            Else
                Throw NoInicializado("IVAVenta5")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta5 = True
            If _IVAVenta5.Equals(value) Then Exit Property
            _IVAVenta5 = value
            OnPropertyChanged("IVAVenta5")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta6() As Decimal
        Get
            If l_IVAVenta6 Then
                Return _IVAVenta6
            Else
                Throw NoInicializado("IVAVenta6")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta6 = True
            If _IVAVenta6.Equals(value) Then Exit Property
            _IVAVenta6 = value
            OnPropertyChanged("IVAVenta6")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta7() As Decimal
        Get
            If l_IVAVenta7 Then
                Return _IVAVenta7
            Else
                Throw NoInicializado("IVAVenta7")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta7 = True
            If _IVAVenta7.Equals(value) Then Exit Property
            _IVAVenta7 = value
            OnPropertyChanged("IVAVenta7")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IVAVenta8() As Decimal
        Get
            If l_IVAVenta8 Then
                Return _IVAVenta8
            Else
                Throw NoInicializado("IVAVenta8")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IVAVenta8 = True
            If _IVAVenta8.Equals(value) Then Exit Property
            _IVAVenta8 = value
            OnPropertyChanged("IVAVenta8")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property REVenta2() As Decimal
        Get
            If l_REVenta2 Then
                Return _REVenta2
            Else
                Throw NoInicializado("REVenta2")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_REVenta2 = True
            If _REVenta2.Equals(value) Then Exit Property
            _REVenta2 = value
            OnPropertyChanged("REVenta2")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Decimal
    ''' </summary>
    ''' <value>System.Decimal</value>
    Public Property IGIC_Minorista() As Decimal
        Get
            ' Like the other rates, IGIC_Minorista is read-guarded by its own flag and has no link
            ' to the IVA fields.
            If l_IGIC_Minorista Then
                Return _IGIC_Minorista
            Else
                Throw NoInicializado("IGIC_Minorista")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_IGIC_Minorista = True
            If _IGIC_Minorista.Equals(value) Then Exit Property
            _IGIC_Minorista = value
            OnPropertyChanged("IGIC_Minorista")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property Bloqueada() As Int32
        Get
            ' Bloqueada holds an Int32 and is compared by value. Setting the same number twice
            ' raises only one notification.
            If l_Bloqueada Then
                Return _Bloqueada
            Else
                Throw NoInicializado("Bloqueada")
            End If
        End Get
        Set(ByVal value As Int32)
            l_Bloqueada = True
            If _Bloqueada.Equals(value) Then Exit Property
            _Bloqueada = value
            OnPropertyChanged("Bloqueada")
        End Set
    End Property
    ''' <summary>
    ''' Tipo: System.Int32
    ''' </summary>
    ''' <value>System.Int32</value>
    Public Property ID_Comentario() As Int32
        Get
            ' ID_Comentario is a plain number here. Nothing in this class joins or loads a comment
            ' row from it.
            If l_ID_Comentario Then
                Return _ID_Comentario
            Else
                Throw NoInicializado("ID_Comentario")
            End If
        End Get
        Set(ByVal value As Int32)
            l_ID_Comentario = True
            If _ID_Comentario.Equals(value) Then Exit Property
            _ID_Comentario = value
            OnPropertyChanged("ID_Comentario")
        End Set
    End Property


    ''' <summary>
    ''' Returns the attached group row or Nothing. The getter does not look at ID_GrupoImpuesto.
    ''' </summary>
    Public Shadows Property Grupos_GrupoImpuesto() As GruposRow
        Get
            Return _Grupos_GrupoImpuesto
        End Get
        Set(ByVal value As GruposRow)
            ' ChangeHandlers gets the previous group row and the new one before the field is
            ' overwritten, and it runs even when both are the same object.
            ChangeHandlers(_Grupos_GrupoImpuesto, value)
            _Grupos_GrupoImpuesto = value
            OnPropertyChanged("Grupos_GrupoImpuesto")
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Describes the HstVentas sales-history table. Its four join properties each set their own alias,
''' and more than one of them starts from the same foreign key column.
''' </summary>
Public Class HstVentasSQL
    Inherits EvnevioDatos.cDatosSQL
    Public evnevioID As cFieldSQL(Of Int32)
    ''' <summary>
    ''' ID_ClienteOrigen is the left side of both client joins, and ID_ArticuloOrigen is the left
    ''' side of both article joins.
    ''' </summary>
    Public ID_ClienteOrigen As cFieldSQL(Of Int32)
    Public ID_ArticuloOrigen As cFieldSQL(Of Int32)
    Public ID_Documento As cFieldSQL(Of Int32)
    Public ID_Procedencia As cFieldSQL(Of Int32)
    Public Fecha As cFieldSQL(Of DateTime)
    Public Precio As cFieldSQL(Of [Decimal])
    Public DtoLinea As cFieldSQL(Of [Decimal])
    Public DtoEurosXUd As cFieldSQL(Of [Decimal])
    Public Uds As cFieldSQL(Of [Decimal])
    Public UdsRegalo As cFieldSQL(Of [Decimal])
    Public UdsAuxiliares As cFieldSQL(Of [Decimal])
    Protected Overrides ReadOnly Property IdentificadorTabla() As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "HstVentas"
    End Sub

    Dim _Clientes_Origen As Clientes_O_SQL
    Public ReadOnly Property Clientes_Origen() As Clientes_O_SQL
        Get
            If _Clientes_Origen Is Nothing Then
                _Clientes_Origen = New Clientes_O_SQL
                ' The alias is set before JoinTabla and differs from the one used in
                ' Clientes_OrigenNET, which joins from the same column.
                _Clientes_Origen.AliasOriginal = "Clientes_Origen"
                ' Condition: HstVentas.ID_ClienteOrigen = Clientes_O_SQL.evnevioID.
                _Clientes_Origen.JoinTabla(Me, ID_ClienteOrigen.IGUAL(_Clientes_Origen.evnevioID))
            End If
            Return _Clientes_Origen
        End Get
    End Property

    Dim _Clientes_OrigenNET As Clientes_NET_SQL
    Public ReadOnly Property Clientes_OrigenNET() As Clientes_NET_SQL
        Get
            If _Clientes_OrigenNET Is Nothing Then
                _Clientes_OrigenNET = New Clientes_NET_SQL
                _Clientes_OrigenNET.AliasOriginal = "Clientes_OrigenNET"
                ' This uses the same left column as Clientes_Origen but joins a Clientes_NET_SQL,
                ' so reading both properties registers two separate joins from one column.
                _Clientes_OrigenNET.JoinTabla(Me, ID_ClienteOrigen.IGUAL(_Clientes_OrigenNET.evnevioID))
            End If
            Return _Clientes_OrigenNET
        End Get
    End Property

    Dim _Articulos_Origen As Articulos_O_SQL
    Public ReadOnly Property Articulos_Origen() As Articulos_O_SQL
        Get
            ' This joins the origin article by its key, with the condition ID_ArticuloOrigen =
            ' evnevioID.
            If _Articulos_Origen Is Nothing Then
                _Articulos_Origen = New Articulos_O_SQL
                _Articulos_Origen.AliasOriginal = "Articulos_Origen"
                ' The right-hand column is Articulos_O_SQL.verialID, so a sales row with
                ' ID_ArticuloOrigen 42 matches the origin article whose verialID is 42.
                _Articulos_Origen.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_Articulos_Origen.verialID))
            End If
            Return _Articulos_Origen
        End Get
    End Property

    Dim _Articulos_Local As ArticulosSQL
    Public ReadOnly Property Articulos_Local() As ArticulosSQL
        Get
            If _Articulos_Local Is Nothing Then
                _Articulos_Local = New ArticulosSQL
                _Articulos_Local.AliasOriginal = "Articulos_Local"
                ' Here the same ID_ArticuloOrigen is matched to ArticulosSQL.ID_Origen, not to a
                ' key. With ID_ArticuloOrigen 42, every local article whose ID_Origen is 42
                ' matches, and several matches give one result row each.
                _Articulos_Local.JoinTabla(Me, ID_ArticuloOrigen.IGUAL(_Articulos_Local.ID_Origen))
            End If
            Return _Articulos_Local
        End Get
    End Property
End Class


''' <summary>
''' Lists HstVentasRow items over one HstVentasSQL created on first access.
''' </summary>
Public Class HstVentasList
    Inherits EvnevioDatos.DatosList(Of HstVentasRow)
    Private _SQL As HstVentasSQL
    ''' <summary>
    ''' Consulta SQL Base del catalogo
    ''' </summary>
    ''' <value>
    ''' </value>
    Public ReadOnly Property SQL() As HstVentasSQL
        Get
            ' Joins reached through SQL, such as Articulos_Local, are registered on this cached
            ' instance and therefore are also present in the object SQLBase returns.
            If _SQL Is Nothing Then
                _SQL = New HstVentasSQL()
            End If
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            ' Returns the typed query as cDatosSQL without creating a second instance.
            Return SQL
        End Get
    End Property
End Class
