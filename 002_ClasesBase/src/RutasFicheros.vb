' Describes file paths attached to records. RutasFicherosSQL names the RutasFicheros table and its
' column descriptors, and RutasFicherosList hands that one descriptor to its DatosList base
' through SQLBase. RutasFicherosRow holds one row's values. Each row property keeps a flag telling
' whether it was ever assigned, and reading an unassigned one throws, so Ruta and Modo must be set
' before V_Archivo or V_ModoCadena are read. Setters raise a change notification only when the
' stored value really changes, and the two enums give the kind of record (TipoFicha) and how the
' file is kept (Modo).
Imports System.IO
Imports EvnevioCtls
Imports EvnevioDatos

''' <summary>
''' clase para guardar rutas a ficheros (evnevio en persistencia, pero guarda la ruio en RutasFicheroscon referencia en ficha)
''' </summary>
''' <remarks></remarks>
Public Class RutasFicheros
    ''' <summary>
    ''' Column descriptors for the RutasFicheros table; evnevioID is the column reported as the
    ''' table's identifier.
    ''' </summary>
    Public Class RutasFicherosSQL
        Inherits cDatosSQL
        Public evnevioID As cFieldSQL(Of Integer)
        Public ID_Ficha As cFieldSQL(Of Integer)
        Public Comprimido As cFieldSQL(Of Integer)
        Public TipoFicha As cFieldSQL(Of eRutasFicheros_TipoFicha)
        Public Ruta As cFieldSQL(Of String)
        Public Descripcion As cFieldSQL(Of String)
        Public Modo As cFieldSQL(Of eRutasFicheros_Modo)

        ''' <summary>
        ''' Reports evnevioID as the table's identifier column, so ID_Ficha is an ordinary column as
        ''' far as the base class is concerned.
        ''' </summary>
        Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
            Get
                Return Me.evnevioID
            End Get
        End Property


        ''' <summary>
        ''' MyBase.Init runs before cTabla is assigned, so if the base sets a table name during
        ''' initialisation, the name set here replaces it.
        ''' </summary>
        Protected Overrides Sub Init()
            MyBase.Init()
            Me.cTabla = "RutasFicheros"
        End Sub
    End Class

    ''' <summary>
    ''' Members take the values 0, 1, 2… in declaration order, so Ninguna is the default 0, and
    ''' inserting or reordering members changes the number each kind maps to.
    ''' </summary>
    Public Enum eRutasFicheros_TipoFicha
        Ninguna
        Articulos
        Aparatos
        Clientes
        Proveedores
        Personal
        Fabricantes
        Tecnicos
        DocCli
        DocPro
        DocHotel
        OrdenesTrabajo
        Conocimientos
    End Enum

    Public Class RutasFicherosList
        Inherits DatosList(Of RutasFicherosRow)
        ''' <summary>
        ''' Created on the first read of SQL and then reused, so SQL and SQLBase always hand out the
        ''' same descriptor object.
        ''' </summary>
        Private _SQL As RutasFicherosSQL
        Public ReadOnly Property SQL() As RutasFicherosSQL
            Get
                If Me._SQL Is Nothing Then
                    Me._SQL = New RutasFicherosSQL
                End If
                Return Me._SQL
            End Get
        End Property

        Public Overrides ReadOnly Property SQLBase() As cDatosSQL
            Get
                Return Me.SQL
            End Get
        End Property


        
    End Class

    ''' <summary>
    ''' Ruta = 0, BaseDatos = 1, InstalacionServidor = 2; V_ModoCadena maps each to its display
    ''' text.
    ''' </summary>
    Public Enum eRutasFicheros_Modo
        Ruta
        BaseDatos
        InstalacionServidor
    End Enum

    Public Class RutasFicherosRow
        Inherits cRowBase

        ''' <summary>
        ''' Each l_ flag records that the matching property has been assigned at least once; nothing
        ''' in this class clears it again.
        ''' </summary>
        Protected l_evnevioID As Boolean
        Protected l_ID_Ficha As Boolean
        Protected l_Orden As Boolean
        Protected l_Comprimido As Boolean
        Protected _evnevioID As Integer
        Protected _ID_Ficha As Integer
        Protected _Orden As Integer
        Protected _Comprimido As Integer
        Public Property evnevioID() As Integer
            Get
                If l_evnevioID Then
                    Return _evnevioID
                Else
                    ' Reading before any assignment throws the exception built by NoInicializado,
                    ' named after the property.
                    Throw Me.NoInicializado("evnevioID")
                End If
            End Get
            Set(ByVal Value As Integer)
                ' The flag is set before the comparison, so assigning 0 to a new row marks the
                ' property as initialised without raising OnPropertyChanged, because the backing
                ' field already holds 0.
                l_evnevioID = True
                If _evnevioID <> Value Then
                    _evnevioID = Value
                    OnPropertyChanged("evnevioID")
                End If
            End Set
        End Property

        Protected l_TipoFicha As Boolean
        Protected _TipoFicha As eRutasFicheros_TipoFicha

        Public Property TipoFicha() As eRutasFicheros_TipoFicha
            Get
                If l_TipoFicha Then
                    Return _TipoFicha
                Else
                    Throw Me.NoInicializado("TipoFicha")
                End If
            End Get
            Set(ByVal Value As eRutasFicheros_TipoFicha)
                l_TipoFicha = True
                If _TipoFicha <> Value Then
                    _TipoFicha = Value
                    OnPropertyChanged("TipoFicha")
                End If
            End Set
        End Property


        Public Property ID_Ficha() As Integer
            Get
                If l_ID_Ficha Then
                    Return _ID_Ficha
                Else
                    Throw Me.NoInicializado("ID_Ficha")
                End If
            End Get
            Set(ByVal Value As Integer)
                l_ID_Ficha = True
                If _ID_Ficha <> Value Then
                    _ID_Ficha = Value
                    OnPropertyChanged("ID_Ficha")
                End If
            End Set
        End Property


        Public Property Orden() As Integer
            Get
                If l_Orden Then
                    Return _Orden
                Else
                    Throw Me.NoInicializado("Orden")
                End If
            End Get
            Set(ByVal Value As Integer)
                l_Orden = True
                If _Orden <> Value Then
                    _Orden = Value
                    OnPropertyChanged("Orden")
                End If
            End Set
        End Property


        Public Property Comprimido() As Integer
            Get
                If l_Comprimido Then
                    Return _Comprimido
                Else
                    Throw Me.NoInicializado("Comprimido")
                End If
            End Get
            Set(ByVal Value As Integer)
                l_Comprimido = True
                If _Comprimido <> Value Then
                    _Comprimido = Value
                    OnPropertyChanged("Comprimido")
                End If
            End Set
        End Property


        Protected l_Ruta As Boolean
        Protected l_Descripcion As Boolean
        Protected _Ruta As String
        Protected _Descripcion As String

        Public Property Ruta() As String
            Get
                If l_Ruta Then
                    Return _Ruta
                Else
                    Throw Me.NoInicializado("Ruta")
                End If
            End Get
            Set(ByVal Value As String)
                l_Ruta = True
                ' Assigning Nothing over Nothing raises nothing, while going from a value to
                ' Nothing does, since Equals(Nothing) is False. String.Equals is ordinal and
                ' case-sensitive, so "a.PDF" to "a.pdf" counts as a change.
                If Me._Ruta IsNot Nothing Then
                    If Not Me._Ruta.Equals(Value) Then
                        Me._Ruta = Value
                        OnPropertyChanged("Ruta")
                    End If
                Else
                    If Value IsNot Nothing Then
                        Me._Ruta = Value
                        OnPropertyChanged("Ruta")
                    End If
                End If
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                If l_Descripcion Then
                    Return _Descripcion
                Else
                    Throw Me.NoInicializado("Descripcion")
                End If
            End Get
            Set(ByVal Value As String)
                l_Descripcion = True
                ' Same Nothing handling and comparison rules as Ruta.
                If Me._Descripcion IsNot Nothing Then
                    If Not Me._Descripcion.Equals(Value) Then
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


		Protected l_Modo As Boolean
        Protected _Modo As eRutasFicheros_Modo

        Public Property Modo() As eRutasFicheros_Modo
            Get
                If l_Modo Then
                    Return _Modo
                Else
                    Throw Me.NoInicializado("Modo")
                End If
            End Get
            Set(ByVal Value As eRutasFicheros_Modo)
                l_Modo = True
                If _Modo <> Value Then
                    _Modo = Value
                    OnPropertyChanged("Modo")
                End If
            End Set
        End Property


        Protected l_ModoCadena As Boolean
        Protected _ModoCadena As String

        Public Property ModoCadena() As String
            Get
                If l_ModoCadena Then
                    Return _ModoCadena
                Else
                    Throw Me.NoInicializado("ModoCadena")
                End If
            End Get
            Set(ByVal Value As String)

                l_ModoCadena = True
                ' Nothing is stored as "", so after any assignment the getter never returns
                ' Nothing. The first assignment always notifies, even of "", because the backing
                ' field starts as Nothing.
                If Value Is Nothing Then Value = ""
                If Me._ModoCadena IsNot Nothing Then
                    If Not Me._ModoCadena.Equals(Value) Then
                        Me._ModoCadena = Value
                        OnPropertyChanged("ModoCadena")
                    End If
                Else

                    Me._ModoCadena = Value
                    OnPropertyChanged("ModoCadena")
                End If
            End Set
        End Property

        Public ReadOnly Property V_Archivo As String
            Get
                ' Reading Ruta here throws if it was never assigned. Example: Ruta "C:\docs\a.pdf"
                ' gives "a.pdf".
                If RutTexto.IsNullOrEmpty(Me.Ruta) Then Return ""
                Return Path.GetFileName(Me.Ruta)
            End Get
        End Property

        ''' <summary>
        ''' The Ruta setter does not notify V_Archivo, so path changes that must refresh the shown
        ''' file name go through here. V_Archivo is notified even when Ruta did not change.
        ''' </summary>
        Public Sub SetRuta(ByVal cRuta As String)
            Me.Ruta = cRuta
            Me.OnPropertyChanged("V_Archivo")
        End Sub

        Public ReadOnly Property V_ModoCadena As String
            Get
                ' Reads Modo, so this throws if Modo was never assigned; a value outside the three
                ' members, such as one cast from an integer, gives an empty string.
                Select Case Me.Modo
                    Case eRutasFicheros_Modo.Ruta
                        Return "Ruta del fichero"
                    Case eRutasFicheros_Modo.BaseDatos
                        Return "Base de datos"
                    Case eRutasFicheros_Modo.InstalacionServidor
                        Return "Copia en servidor"

                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        Protected l_Recurso As Boolean
        Protected _Recurso As Object
        Public Property Recurso() As Object
            Get
                If l_Recurso Then
                    Return _Recurso
                Else
                    Throw Me.NoInicializado("Recurso")
                End If
            End Get
            Set(ByVal Value As Object)

                l_Recurso = True
                ' Change detection uses the stored object's own Equals: reference identity unless
                ' its type overrides it, value comparison for boxed numbers. An equal replacement
                ' object is therefore not stored and raises no notification.
                If Me._Recurso IsNot Nothing Then
                    If Not Me._Recurso.Equals(Value) Then
                        Me._Recurso = Value
                        OnPropertyChanged("Recurso")
                    End If
                Else

                    If Value IsNot Nothing Then
                        Me._Recurso = Value
                        OnPropertyChanged("Recurso")
                    End If
                End If
            End Set
        End Property


    End Class
End Class
