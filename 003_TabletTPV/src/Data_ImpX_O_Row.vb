''' <summary>
''' Holds one row of typed values in which every column pairs a backing field with a Boolean flag
''' recording whether that column has been assigned at least once. Reading a column whose flag is
''' still False throws the exception built by the inherited NoInicializado from the column's name,
''' so a caller learns which column was never filled instead of silently receiving a default.
''' Writing a column first sets its flag, then compares the new value with the stored one and calls
''' the inherited OnPropertyChanged with the column's name only when they differ. Integer, Decimal
''' and Date columns compare through the value type's Equals, while String columns add a Nothing
''' check before comparing. Nothing in the class resets a flag, so once written a column stays
''' readable for the life of the instance.
''' </summary>
Public Class Data_ImpX_O_Row
    Inherits EvnevioDatos.cRowBase


    ''' <summary>
    ''' Initialization flags for the Integer columns; each starts False, becomes True only inside
    ''' its own property's setter, and is the sole thing the matching getter tests before returning
    ''' the underscore field declared below.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Data_Imp As Boolean
    Protected l_TipoContenido As Boolean
    Protected l_TipoOrigen As Boolean
    Protected l_ID_Origen As Boolean
    Protected l_TipoFicha As Boolean
    Protected l_ID_CuentaEspecial As Boolean
    Protected l_ID_GrupoImpuesto As Boolean
    Protected l_ID_Familia As Boolean
    Protected l_ID_Categoria1 As Boolean
    Protected l_ID_PaisPublicacion As Boolean
    Protected l_ID_Fabricante As Boolean
    Protected l_Paginas As Boolean
    Protected l_Ancho As Boolean
    Protected l_Alto As Boolean
    Protected l_Grueso As Boolean
    Protected l_Fande_Encuadernacion As Boolean
    Protected l_Fande_IdiomaOriginal As Boolean
    Protected l_Fande_IdiomaPublicacion As Boolean
    Protected l_Fande_Estado As Boolean
    Protected l_Fande_TipoProducto As Boolean
    Protected l_Fande_Audiencia As Boolean
    Protected l_Fande_NivelLectura As Boolean
    Protected l_NivelTexto As Boolean
    Protected l_ID_Curso As Boolean
    Protected l_ID_Asignatura As Boolean
    Protected l_ComunidadAutonoma As Boolean
    Protected l_Volumenes As Boolean
    Protected l_NumIlustracionesColor As Boolean
    Protected l_Articulos_Opciones As Boolean
    Protected l_TipoPrecio As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_FlagsDocX As Boolean
    Protected l_TipoArbol As Boolean
    Protected l_ID_RamaOriginal As Boolean
    Protected l_ID_RamaPadreOriginal As Boolean
    Protected l_ComprarUdsAux As Boolean
    ''' <summary>
    ''' Backing values for the Integer columns; they start at zero, but that zero can only be read
    ''' once the matching flag is True, so a zero here does not by itself mean a caller assigned
    ''' zero.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _ID_Data_Imp As Integer
    Protected _TipoContenido As Integer
    Protected _TipoOrigen As Integer
    Protected _ID_Origen As Integer
    Protected _TipoFicha As Integer
    Protected _ID_CuentaEspecial As Integer
    Protected _ID_GrupoImpuesto As Integer
    Protected _ID_Familia As Integer
    Protected _ID_Categoria1 As Integer
    Protected _ID_PaisPublicacion As Integer
    Protected _ID_Fabricante As Integer
    Protected _Paginas As Integer
    Protected _Ancho As Integer
    Protected _Alto As Integer
    Protected _Grueso As Integer
    Protected _Fande_Encuadernacion As Integer
    Protected _Fande_IdiomaOriginal As Integer
    Protected _Fande_IdiomaPublicacion As Integer
    Protected _Fande_Estado As Integer
    Protected _Fande_TipoProducto As Integer
    Protected _Fande_Audiencia As Integer
    Protected _Fande_NivelLectura As Integer
    Protected _NivelTexto As Integer
    Protected _ID_Curso As Integer
    Protected _ID_Asignatura As Integer
    Protected _ComunidadAutonoma As Integer
    Protected _Volumenes As Integer
    Protected _NumIlustracionesColor As Integer
    Protected _Articulos_Opciones As Integer
    Protected _TipoPrecio As Integer
    Protected _ID_ComoPago As Integer
    Protected _FlagsDocX As Integer
    Protected _TipoArbol As Integer
    Protected _ID_RamaOriginal As Integer
    Protected _ID_RamaPadreOriginal As Integer
    Protected _ComprarUdsAux As Integer

    ''' <summary>
    ''' Flags for the String columns, with the same role as the Integer flags; a String column can
    ''' be initialized and still hold Nothing, because assigning Nothing sets the flag.
    ''' </summary>
    Protected l_Nombre As Boolean
    Protected l_Barras As Boolean
    Protected l_BarrasProveedor As Boolean
    Protected l_ObraCompleta As Boolean
    Protected l_Subtitulo As Boolean
    Protected l_Edicion As Boolean
    Protected l_PalabrasClave As Boolean
    Protected l_Coleccion As Boolean
    Protected l_NumeroColeccion As Boolean
    Protected l_NumeroVolumen As Boolean
    Protected l_DatosMedio As Boolean
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_Comentario As Boolean
    ''' <summary>
    ''' String backing values start as Nothing, which is why each String setter checks for Nothing
    ''' before calling Equals on the stored value.
    ''' </summary>
    Protected _Nombre As String
    Protected _Barras As String
    Protected _BarrasProveedor As String
    Protected _ObraCompleta As String
    Protected _Subtitulo As String
    Protected _Edicion As String
    Protected _PalabrasClave As String
    Protected _Coleccion As String
    Protected _NumeroColeccion As String
    Protected _NumeroVolumen As String
    Protected _DatosMedio As String
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _Comentario As String

    ''' <summary>
    ''' Flags for the Decimal columns; like the others they are only ever set, never cleared, by the
    ''' code in this class.
    ''' </summary>
    Protected l_PrecioVenta As Boolean
    Protected l_PrecioCoste As Boolean
    Protected l_DtoLinea As Boolean
    Protected l_Uds As Boolean
    Protected l_UdsAux As Boolean
    Protected l_UdsRegalo As Boolean
    Protected l_BaseImponible As Boolean
    Protected l_PorcentajeIVA As Boolean
    Protected l_PorcentajeRE As Boolean
    Protected l_ImporteIVA As Boolean
    Protected l_ImporteRE As Boolean
    Protected l_Peso As Boolean
    Protected l_ImportePago As Boolean
    ''' <summary>
    ''' Decimal backing values start at zero; because Decimal.Equals compares numeric value, a
    ''' stored 1.0 and a new 1.00 count as equal, so the setter keeps the old representation and
    ''' raises no change.
    ''' </summary>
    Protected _PrecioVenta As Decimal
    Protected _PrecioCoste As Decimal
    Protected _DtoLinea As Decimal
    Protected _Uds As Decimal
    Protected _UdsAux As Decimal
    Protected _UdsRegalo As Decimal
    Protected _BaseImponible As Decimal
    Protected _PorcentajeIVA As Decimal
    Protected _PorcentajeRE As Decimal
    Protected _ImporteIVA As Decimal
    Protected _ImporteRE As Decimal
    Protected _Peso As Decimal
    Protected _ImportePago As Decimal


    ''' <summary>
    ''' Flags for the Date columns, tested by each Date getter exactly as the numeric flags are.
    ''' </summary>
    Protected l_FechaInicioValidez As Boolean
    Protected l_FechaFinValidez As Boolean
    Protected l_FechaEdicion As Boolean
    Protected l_FechaDisponibilidad As Boolean
    ''' <summary>
    ''' Date backing values start at the Date type's default value, so a fresh row that assigns that
    ''' same default marks the column initialized without any change notification.
    ''' </summary>
    Protected _FechaInicioValidez As Date
    Protected _FechaFinValidez As Date
    Protected _FechaEdicion As Date
    Protected _FechaDisponibilidad As Date

    ''' <summary>
    ''' Leaves every flag False, so every getter throws until its setter has run; because the fields
    ''' are Protected, a derived class that writes an underscore field directly sets neither the
    ''' flag nor a notification.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Pattern shared by every Integer column: the getter guards on the flag, and the setter marks
    ''' the flag and notifies only when the stored value really changes.
    ''' </summary>
    Public Property evnevioID As Integer
        Get
            ' The flag is tested rather than the value, because zero is a legitimate stored value
            ' and cannot stand for missing.
            If l_evnevioID Then
                Return _evnevioID
            Else
                ' The column name is passed as a string literal; renaming the property without
                ' changing this literal makes the exception name a column that no longer exists.
                Throw NoInicializado("evnevioID")
            End If
        End Get

        Set(value As Integer)
            ' Set before the comparison so that assigning the current value still counts as
            ' initialization: on a new row, evnevioID = 0 sets the flag, finds 0 equal to 0, skips
            ' the notification, and later reads return 0.
            l_evnevioID = True

            ' Integer.Equals is plain value equality, so only a differing value reaches the
            ' assignment and the notification.
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                ' Runs after the field is updated and after the flag is set, so a listener that
                ' reads evnevioID back sees the new value and never reaches the throw.
                OnPropertyChanged("evnevioID")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same integer pattern as evnevioID.
    ''' </summary>
    Public Property ID_Data_Imp As Integer
        Get
            If l_ID_Data_Imp Then
                Return _ID_Data_Imp
            Else
                Throw NoInicializado("ID_Data_Imp")
            End If
        End Get

        Set(value As Integer)
            ' Assigning 5, 5 and then 7 to a fresh row notifies for 5 (zero to 5), skips the
            ' repeated 5, and notifies again for 7.
            l_ID_Data_Imp = True

            If Not _ID_Data_Imp.Equals(value) Then
                _ID_Data_Imp = value
                OnPropertyChanged("ID_Data_Imp")
            End If
        End Set

    End Property

    ''' <summary>
    ''' The setter does no range check, so negative or unexpected codes are stored and announced
    ''' exactly as given.
    ''' </summary>
    Public Property TipoContenido As Integer
        Get
            If l_TipoContenido Then
                Return _TipoContenido
            Else
                ' A row that was never given this column fails here on first read, even though the
                ' backing field holds zero.
                Throw NoInicializado("TipoContenido")
            End If
        End Get

        Set(value As Integer)
            l_TipoContenido = True

            If Not _TipoContenido.Equals(value) Then
                _TipoContenido = value
                OnPropertyChanged("TipoContenido")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Code that copies one row into another must assign this column before reading it back on the
    ''' target, or the read throws.
    ''' </summary>
    Public Property TipoOrigen As Integer
        Get
            If l_TipoOrigen Then
                Return _TipoOrigen
            Else
                Throw NoInicializado("TipoOrigen")
            End If
        End Get

        Set(value As Integer)
            l_TipoOrigen = True

            If Not _TipoOrigen.Equals(value) Then
                _TipoOrigen = value
                OnPropertyChanged("TipoOrigen")
            End If
        End Set

    End Property

    ''' <summary>
    ''' No arithmetic happens in the setter, so Integer.MaxValue or Integer.MinValue are stored
    ''' unchanged with no overflow.
    ''' </summary>
    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then
                Return _ID_Origen
            Else
                Throw NoInicializado("ID_Origen")
            End If
        End Get

        Set(value As Integer)
            l_ID_Origen = True

            If Not _ID_Origen.Equals(value) Then
                _ID_Origen = value
                OnPropertyChanged("ID_Origen")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Pattern shared by every String column: the same flag guard as the numeric columns, but the
    ''' setter branches on whether the stored string is Nothing.
    ''' </summary>
    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get

        Set(value As String)
            l_Nombre = True

            ' Calling Equals on a Nothing field would throw NullReferenceException, so the stored
            ' value is checked first and the comparison is always made from its non-null side.
            If _Nombre IsNot Nothing Then
                ' String.Equals here is ordinal and case-sensitive and returns False for Nothing:
                ' "abc" to "ABC" notifies, and "abc" to Nothing clears the field and notifies.
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' With the field already Nothing, assigning Nothing again changes only the flag;
                ' an empty string is not Nothing, so "" is stored and a notification fires.
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pattern shared by the Decimal columns: the same guard and change test as the Integer
    ''' columns, using Decimal value equality.
    ''' </summary>
    Public Property PrecioVenta As Decimal
        Get
            If l_PrecioVenta Then
                Return _PrecioVenta
            Else
                Throw NoInicializado("PrecioVenta")
            End If
        End Get

        Set(value As Decimal)
            l_PrecioVenta = True

            ' Stored 10.50 and new 10.5 compare equal, so no notification fires and the field
            ' keeps 10.50 with its two decimal places; code that formats by the stored scale still
            ' sees the old form.
            If Not _PrecioVenta.Equals(value) Then
                _PrecioVenta = value
                OnPropertyChanged("PrecioVenta")
            End If
        End Set

    End Property

    ''' <summary>
    ''' No sign or range check is made, so a negative value is stored and reported like any other
    ''' change.
    ''' </summary>
    Public Property PrecioCoste As Decimal
        Get
            If l_PrecioCoste Then
                Return _PrecioCoste
            Else
                Throw NoInicializado("PrecioCoste")
            End If
        End Get

        Set(value As Decimal)
            l_PrecioCoste = True

            If Not _PrecioCoste.Equals(value) Then
                _PrecioCoste = value
                OnPropertyChanged("PrecioCoste")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Stored as given; nothing in this class relates it to PrecioVenta or recomputes any total, so
    ''' callers must update dependent columns themselves.
    ''' </summary>
    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then
                Return _DtoLinea
            Else
                Throw NoInicializado("DtoLinea")
            End If
        End Get

        Set(value As Decimal)
            l_DtoLinea = True

            If Not _DtoLinea.Equals(value) Then
                _DtoLinea = value
                OnPropertyChanged("DtoLinea")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Decimal, so fractional quantities such as 0.5 are kept exactly; reading before any
    ''' assignment throws instead of returning zero.
    ''' </summary>
    Public Property Uds As Decimal
        Get
            If l_Uds Then
                Return _Uds
            Else
                Throw NoInicializado("Uds")
            End If
        End Get

        Set(value As Decimal)
            l_Uds = True

            If Not _Uds.Equals(value) Then
                _Uds = value
                OnPropertyChanged("Uds")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Independent of the Integer column ComprarUdsAux: setting one neither sets the other's flag
    ''' nor notifies for it.
    ''' </summary>
    Public Property UdsAux As Decimal
        Get
            If l_UdsAux Then
                Return _UdsAux
            Else
                Throw NoInicializado("UdsAux")
            End If
        End Get

        Set(value As Decimal)
            l_UdsAux = True

            If Not _UdsAux.Equals(value) Then
                _UdsAux = value
                OnPropertyChanged("UdsAux")
            End If
        End Set

    End Property

    Public Property UdsRegalo As Decimal
        Get
            If l_UdsRegalo Then
                Return _UdsRegalo
            Else
                Throw NoInicializado("UdsRegalo")
            End If
        End Get

        Set(value As Decimal)
            ' On a fresh row, assigning 0 initializes silently; assigning 2 and then 0 afterwards
            ' produces two notifications.
            l_UdsRegalo = True

            If Not _UdsRegalo.Equals(value) Then
                _UdsRegalo = value
                OnPropertyChanged("UdsRegalo")
            End If
        End Set

    End Property


    ''' <summary>
    ''' Pattern shared by the Date columns; Date.Equals compares ticks, so two values that differ
    ''' only by a fraction of a second are different and notify.
    ''' </summary>
    Public Property FechaInicioValidez As Date
        Get
            If l_FechaInicioValidez Then
                Return _FechaInicioValidez
            Else
                Throw NoInicializado("FechaInicioValidez")
            End If
        End Get
        Set(value As Date)
            l_FechaInicioValidez = True

            ' Date equality ignores the value's Kind: a Local and a Utc value with the same ticks
            ' count as equal, so changing only the Kind raises nothing and leaves the old Kind
            ' stored.
            If Not _FechaInicioValidez.Equals(value) Then
                _FechaInicioValidez = value
                OnPropertyChanged("FechaInicioValidez")
            End If
        End Set
    End Property
    ''' <summary>
    ''' No ordering check against FechaInicioValidez is made, so an end earlier than the start is
    ''' accepted and stored as given.
    ''' </summary>
    Public Property FechaFinValidez As Date
        Get
            If l_FechaFinValidez Then
                Return _FechaFinValidez
            Else
                Throw NoInicializado("FechaFinValidez")
            End If
        End Get
        Set(value As Date)
            l_FechaFinValidez = True

            If Not _FechaFinValidez.Equals(value) Then
                _FechaFinValidez = value
                OnPropertyChanged("FechaFinValidez")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Not derived from the price, discount or unit columns here; it holds whatever a caller last
    ''' assigned, and an unset read throws.
    ''' </summary>
    Public Property BaseImponible As Decimal
        Get
            If l_BaseImponible Then
                Return _BaseImponible
            Else
                Throw NoInicializado("BaseImponible")
            End If
        End Get

        Set(value As Decimal)
            l_BaseImponible = True

            If Not _BaseImponible.Equals(value) Then
                _BaseImponible = value
                OnPropertyChanged("BaseImponible")
            End If
        End Set

    End Property
    ''' <summary>
    ''' The setter imposes no scale, so whether a percentage is written as a whole number or a
    ''' fraction is up to the callers, which must agree on one convention.
    ''' </summary>
    Public Property PorcentajeIVA As Decimal
        Get
            If l_PorcentajeIVA Then
                Return _PorcentajeIVA
            Else
                Throw NoInicializado("PorcentajeIVA")
            End If
        End Get

        Set(value As Decimal)
            l_PorcentajeIVA = True

            If Not _PorcentajeIVA.Equals(value) Then
                _PorcentajeIVA = value
                OnPropertyChanged("PorcentajeIVA")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Has its own flag, separate from PorcentajeIVA, so assigning one leaves the other unreadable
    ''' until it too is set.
    ''' </summary>
    Public Property PorcentajeRE As Decimal
        Get
            If l_PorcentajeRE Then
                Return _PorcentajeRE
            Else
                Throw NoInicializado("PorcentajeRE")
            End If
        End Get

        Set(value As Decimal)
            l_PorcentajeRE = True

            If Not _PorcentajeRE.Equals(value) Then
                _PorcentajeRE = value
                OnPropertyChanged("PorcentajeRE")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Not recomputed from BaseImponible or PorcentajeIVA in this class; if those change, this
    ''' value stays as last assigned.
    ''' </summary>
    Public Property ImporteIVA As Decimal
        Get
            If l_ImporteIVA Then
                Return _ImporteIVA
            Else
                Throw NoInicializado("ImporteIVA")
            End If
        End Get

        Set(value As Decimal)
            l_ImporteIVA = True

            If Not _ImporteIVA.Equals(value) Then
                _ImporteIVA = value
                OnPropertyChanged("ImporteIVA")
            End If
        End Set

    End Property

    ''' <summary>
    ''' A zero assigned here is readable and distinct from never assigned, a difference carried only
    ''' by l_ImporteRE.
    ''' </summary>
    Public Property ImporteRE As Decimal
        Get
            If l_ImporteRE Then
                Return _ImporteRE
            Else
                Throw NoInicializado("ImporteRE")
            End If
        End Get

        Set(value As Decimal)
            l_ImporteRE = True

            If Not _ImporteRE.Equals(value) Then
                _ImporteRE = value
                OnPropertyChanged("ImporteRE")
            End If
        End Set

    End Property

    ''' <summary>
    ''' OnPropertyChanged receives the literal "TipoFicha"; it matches the property name, which
    ''' listeners keyed by name depend on.
    ''' </summary>
    Public Property TipoFicha As Integer
        Get
            If l_TipoFicha Then
                Return _TipoFicha
            Else
                Throw NoInicializado("TipoFicha")
            End If
        End Get

        Set(value As Integer)
            l_TipoFicha = True

            If Not _TipoFicha.Equals(value) Then
                _TipoFicha = value
                OnPropertyChanged("TipoFicha")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same Integer guard and change test; a row that never sets it cannot read it, whatever value
    ''' other columns hold.
    ''' </summary>
    Public Property ID_CuentaEspecial As Integer
        Get
            If l_ID_CuentaEspecial Then
                Return _ID_CuentaEspecial
            Else
                Throw NoInicializado("ID_CuentaEspecial")
            End If
        End Get

        Set(value As Integer)
            l_ID_CuentaEspecial = True

            If Not _ID_CuentaEspecial.Equals(value) Then
                _ID_CuentaEspecial = value
                OnPropertyChanged("ID_CuentaEspecial")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Repeated assignment of the same id marks the flag once and never notifies again until a
    ''' different id arrives.
    ''' </summary>
    Public Property ID_GrupoImpuesto As Integer
        Get
            If l_ID_GrupoImpuesto Then
                Return _ID_GrupoImpuesto
            Else
                Throw NoInicializado("ID_GrupoImpuesto")
            End If
        End Get

        Set(value As Integer)
            l_ID_GrupoImpuesto = True

            If Not _ID_GrupoImpuesto.Equals(value) Then
                _ID_GrupoImpuesto = value
                OnPropertyChanged("ID_GrupoImpuesto")
            End If
        End Set

    End Property

    ''' <summary>
    ''' An id of zero can be assigned and read like any other; only the flag distinguishes it from
    ''' unset.
    ''' </summary>
    Public Property ID_Familia As Integer
        Get
            If l_ID_Familia Then
                Return _ID_Familia
            Else
                Throw NoInicializado("ID_Familia")
            End If
        End Get

        Set(value As Integer)
            l_ID_Familia = True

            If Not _ID_Familia.Equals(value) Then
                _ID_Familia = value
                OnPropertyChanged("ID_Familia")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Each column notifies under its own name only, so changing this one raises nothing for the
    ''' other id columns.
    ''' </summary>
    Public Property ID_Categoria1 As Integer
        Get
            If l_ID_Categoria1 Then
                Return _ID_Categoria1
            Else
                Throw NoInicializado("ID_Categoria1")
            End If
        End Get

        Set(value As Integer)
            l_ID_Categoria1 = True

            If Not _ID_Categoria1.Equals(value) Then
                _ID_Categoria1 = value
                OnPropertyChanged("ID_Categoria1")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Kept as String, so a value such as "0012" keeps its leading zeros and is compared character
    ''' by character rather than numerically.
    ''' </summary>
    Public Property Barras As String
        Get
            If l_Barras Then
                Return _Barras
            Else
                Throw NoInicializado("Barras")
            End If
        End Get

        Set(value As String)
            l_Barras = True

            If _Barras IsNot Nothing Then
                If Not _Barras.Equals(value) Then
                    _Barras = value
                    OnPropertyChanged("Barras")
                End If
            Else
                If value IsNot Nothing Then
                    _Barras = value
                    OnPropertyChanged("Barras")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Separate from Barras: the two share no flag and no notification, and assigning one never
    ''' copies into the other.
    ''' </summary>
    Public Property BarrasProveedor As String
        Get
            If l_BarrasProveedor Then
                Return _BarrasProveedor
            Else
                Throw NoInicializado("BarrasProveedor")
            End If
        End Get

        Set(value As String)
            l_BarrasProveedor = True

            If _BarrasProveedor IsNot Nothing Then
                If Not _BarrasProveedor.Equals(value) Then
                    _BarrasProveedor = value
                    OnPropertyChanged("BarrasProveedor")
                End If
            Else
                If value IsNot Nothing Then
                    _BarrasProveedor = value
                    OnPropertyChanged("BarrasProveedor")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Nothing-safe String setter as Nombre; switching from Nothing to any non-Nothing string,
    ''' including "", notifies once.
    ''' </summary>
    Public Property ObraCompleta As String
        Get
            If l_ObraCompleta Then
                Return _ObraCompleta
            Else
                Throw NoInicializado("ObraCompleta")
            End If
        End Get

        Set(value As String)
            l_ObraCompleta = True

            If _ObraCompleta IsNot Nothing Then
                If Not _ObraCompleta.Equals(value) Then
                    _ObraCompleta = value
                    OnPropertyChanged("ObraCompleta")
                End If
            Else
                If value IsNot Nothing Then
                    _ObraCompleta = value
                    OnPropertyChanged("ObraCompleta")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trailing spaces count in the ordinal comparison, so "x " replacing "x" is a change and
    ''' notifies.
    ''' </summary>
    Public Property Subtitulo As String
        Get
            If l_Subtitulo Then
                Return _Subtitulo
            Else
                Throw NoInicializado("Subtitulo")
            End If
        End Get

        Set(value As String)
            l_Subtitulo = True

            If _Subtitulo IsNot Nothing Then
                If Not _Subtitulo.Equals(value) Then
                    _Subtitulo = value
                    OnPropertyChanged("Subtitulo")
                End If
            Else
                If value IsNot Nothing Then
                    _Subtitulo = value
                    OnPropertyChanged("Subtitulo")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer column; the stored value is never checked against any list of allowed ids
    ''' here.
    ''' </summary>
    Public Property ID_PaisPublicacion As Integer
        Get
            If l_ID_PaisPublicacion Then
                Return _ID_PaisPublicacion
            Else
                Throw NoInicializado("ID_PaisPublicacion")
            End If
        End Get

        Set(value As Integer)
            l_ID_PaisPublicacion = True

            If Not _ID_PaisPublicacion.Equals(value) Then
                _ID_PaisPublicacion = value
                OnPropertyChanged("ID_PaisPublicacion")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Setting it does not touch any other column, so related ids must be assigned separately.
    ''' </summary>
    Public Property ID_Fabricante As Integer
        Get
            If l_ID_Fabricante Then
                Return _ID_Fabricante
            Else
                Throw NoInicializado("ID_Fabricante")
            End If
        End Get

        Set(value As Integer)
            l_ID_Fabricante = True

            If Not _ID_Fabricante.Equals(value) Then
                _ID_Fabricante = value
                OnPropertyChanged("ID_Fabricante")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Text column, unrelated to the Date column FechaEdicion; each has its own flag.
    ''' </summary>
    Public Property Edicion As String
        Get
            If l_Edicion Then
                Return _Edicion
            Else
                Throw NoInicializado("Edicion")
            End If
        End Get

        Set(value As String)
            l_Edicion = True

            If _Edicion IsNot Nothing Then
                If Not _Edicion.Equals(value) Then
                    _Edicion = value
                    OnPropertyChanged("Edicion")
                End If
            Else
                If value IsNot Nothing Then
                    _Edicion = value
                    OnPropertyChanged("Edicion")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning the Date type's default value on a fresh row initializes the column without
    ''' notification, since the field already holds that value.
    ''' </summary>
    Public Property FechaEdicion As Date
        Get
            If l_FechaEdicion Then
                Return _FechaEdicion
            Else
                Throw NoInicializado("FechaEdicion")
            End If
        End Get
        Set(value As Date)
            l_FechaEdicion = True

            If Not _FechaEdicion.Equals(value) Then
                _FechaEdicion = value
                OnPropertyChanged("FechaEdicion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The stored Date is returned unchanged; no time-of-day truncation happens, so a value with a
    ''' time part compares unequal to the same day at midnight.
    ''' </summary>
    Public Property FechaDisponibilidad As Date
        Get
            If l_FechaDisponibilidad Then
                Return _FechaDisponibilidad
            Else
                Throw NoInicializado("FechaDisponibilidad")
            End If
        End Get
        Set(value As Date)
            l_FechaDisponibilidad = True

            If Not _FechaDisponibilidad.Equals(value) Then
                _FechaDisponibilidad = value
                OnPropertyChanged("FechaDisponibilidad")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer, so a whole number is required at assignment; the setter performs no validation of
    ''' sign.
    ''' </summary>
    Public Property Paginas As Integer
        Get
            If l_Paginas Then
                Return _Paginas
            Else
                Throw NoInicializado("Paginas")
            End If
        End Get

        Set(value As Integer)
            l_Paginas = True

            If Not _Paginas.Equals(value) Then
                _Paginas = value
                OnPropertyChanged("Paginas")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same Integer guard; zero is a valid readable value once assigned.
    ''' </summary>
    Public Property Ancho As Integer
        Get
            If l_Ancho Then
                Return _Ancho
            Else
                Throw NoInicializado("Ancho")
            End If
        End Get

        Set(value As Integer)
            l_Ancho = True

            If Not _Ancho.Equals(value) Then
                _Ancho = value
                OnPropertyChanged("Ancho")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Stored independently of Ancho and Grueso; no combined measure is derived here.
    ''' </summary>
    Public Property Alto As Integer
        Get
            If l_Alto Then
                Return _Alto
            Else
                Throw NoInicializado("Alto")
            End If
        End Get

        Set(value As Integer)
            l_Alto = True

            If Not _Alto.Equals(value) Then
                _Alto = value
                OnPropertyChanged("Alto")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Reading it before assignment throws, even if Ancho and Alto are already set.
    ''' </summary>
    Public Property Grueso As Integer
        Get
            If l_Grueso Then
                Return _Grueso
            Else
                Throw NoInicializado("Grueso")
            End If
        End Get

        Set(value As Integer)
            l_Grueso = True

            If Not _Grueso.Equals(value) Then
                _Grueso = value
                OnPropertyChanged("Grueso")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Stored as one string; the setter does not split, trim or normalise it, so " a" and "a"
    ''' differ and notify.
    ''' </summary>
    Public Property PalabrasClave As String
        Get
            If l_PalabrasClave Then
                Return _PalabrasClave
            Else
                Throw NoInicializado("PalabrasClave")
            End If
        End Get

        Set(value As String)
            l_PalabrasClave = True

            If _PalabrasClave IsNot Nothing Then
                If Not _PalabrasClave.Equals(value) Then
                    _PalabrasClave = value
                    OnPropertyChanged("PalabrasClave")
                End If
            Else
                If value IsNot Nothing Then
                    _PalabrasClave = value
                    OnPropertyChanged("PalabrasClave")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Fande_ columns are plain Integer columns with the standard guard; each has its own flag,
    ''' so setting one of the group leaves the others unreadable.
    ''' </summary>
    Public Property Fande_Encuadernacion As Integer
        Get
            If l_Fande_Encuadernacion Then
                Return _Fande_Encuadernacion
            Else
                Throw NoInicializado("Fande_Encuadernacion")
            End If
        End Get

        Set(value As Integer)
            l_Fande_Encuadernacion = True

            If Not _Fande_Encuadernacion.Equals(value) Then
                _Fande_Encuadernacion = value
                OnPropertyChanged("Fande_Encuadernacion")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Same pattern; a notification fires only when the new code differs from the stored one.
    ''' </summary>
    Public Property Fande_IdiomaOriginal As Integer
        Get
            If l_Fande_IdiomaOriginal Then
                Return _Fande_IdiomaOriginal
            Else
                Throw NoInicializado("Fande_IdiomaOriginal")
            End If
        End Get

        Set(value As Integer)
            l_Fande_IdiomaOriginal = True

            If Not _Fande_IdiomaOriginal.Equals(value) Then
                _Fande_IdiomaOriginal = value
                OnPropertyChanged("Fande_IdiomaOriginal")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Independent of Fande_IdiomaOriginal; equal values in both are stored separately and each
    ''' reports under its own name.
    ''' </summary>
    Public Property Fande_IdiomaPublicacion As Integer
        Get
            If l_Fande_IdiomaPublicacion Then
                Return _Fande_IdiomaPublicacion
            Else
                Throw NoInicializado("Fande_IdiomaPublicacion")
            End If
        End Get

        Set(value As Integer)
            l_Fande_IdiomaPublicacion = True

            If Not _Fande_IdiomaPublicacion.Equals(value) Then
                _Fande_IdiomaPublicacion = value
                OnPropertyChanged("Fande_IdiomaPublicacion")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Zero is a valid assigned code here; the flag alone marks whether it was set.
    ''' </summary>
    Public Property Fande_Estado As Integer
        Get
            If l_Fande_Estado Then
                Return _Fande_Estado
            Else
                Throw NoInicializado("Fande_Estado")
            End If
        End Get

        Set(value As Integer)
            l_Fande_Estado = True

            If Not _Fande_Estado.Equals(value) Then
                _Fande_Estado = value
                OnPropertyChanged("Fande_Estado")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same Integer guard and change test as the other Fande_ columns.
    ''' </summary>
    Public Property Fande_TipoProducto As Integer
        Get
            If l_Fande_TipoProducto Then
                Return _Fande_TipoProducto
            Else
                Throw NoInicializado("Fande_TipoProducto")
            End If
        End Get

        Set(value As Integer)
            l_Fande_TipoProducto = True

            If Not _Fande_TipoProducto.Equals(value) Then
                _Fande_TipoProducto = value
                OnPropertyChanged("Fande_TipoProducto")
            End If
        End Set

    End Property

    ''' <summary>
    ''' No range check, so any Integer code is stored as given.
    ''' </summary>
    Public Property Fande_Audiencia As Integer
        Get
            If l_Fande_Audiencia Then
                Return _Fande_Audiencia
            Else
                Throw NoInicializado("Fande_Audiencia")
            End If
        End Get

        Set(value As Integer)
            l_Fande_Audiencia = True

            If Not _Fande_Audiencia.Equals(value) Then
                _Fande_Audiencia = value
                OnPropertyChanged("Fande_Audiencia")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Separate from NivelTexto; the two columns share neither flag nor notification.
    ''' </summary>
    Public Property Fande_NivelLectura As Integer
        Get
            If l_Fande_NivelLectura Then
                Return _Fande_NivelLectura
            Else
                Throw NoInicializado("Fande_NivelLectura")
            End If
        End Get

        Set(value As Integer)
            l_Fande_NivelLectura = True

            If Not _Fande_NivelLectura.Equals(value) Then
                _Fande_NivelLectura = value
                OnPropertyChanged("Fande_NivelLectura")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Plain Integer column; first assignment of zero initializes it silently.
    ''' </summary>
    Public Property NivelTexto As Integer
        Get
            If l_NivelTexto Then
                Return _NivelTexto
            Else
                Throw NoInicializado("NivelTexto")
            End If
        End Get

        Set(value As Integer)
            l_NivelTexto = True

            If Not _NivelTexto.Equals(value) Then
                _NivelTexto = value
                OnPropertyChanged("NivelTexto")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same Integer pattern; an unset read throws with "ID_Curso" as the name.
    ''' </summary>
    Public Property ID_Curso As Integer
        Get
            If l_ID_Curso Then
                Return _ID_Curso
            Else
                Throw NoInicializado("ID_Curso")
            End If
        End Get

        Set(value As Integer)
            l_ID_Curso = True

            If Not _ID_Curso.Equals(value) Then
                _ID_Curso = value
                OnPropertyChanged("ID_Curso")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Independent of ID_Curso; assigning one does not make the other readable.
    ''' </summary>
    Public Property ID_Asignatura As Integer
        Get
            If l_ID_Asignatura Then
                Return _ID_Asignatura
            Else
                Throw NoInicializado("ID_Asignatura")
            End If
        End Get

        Set(value As Integer)
            l_ID_Asignatura = True

            If Not _ID_Asignatura.Equals(value) Then
                _ID_Asignatura = value
                OnPropertyChanged("ID_Asignatura")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Integer code column with the standard guard and no range check.
    ''' </summary>
    Public Property ComunidadAutonoma As Integer
        Get
            If l_ComunidadAutonoma Then
                Return _ComunidadAutonoma
            Else
                Throw NoInicializado("ComunidadAutonoma")
            End If
        End Get

        Set(value As Integer)
            l_ComunidadAutonoma = True

            If Not _ComunidadAutonoma.Equals(value) Then
                _ComunidadAutonoma = value
                OnPropertyChanged("ComunidadAutonoma")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Same Nothing-safe String setter; assigning Nothing to a column that holds text clears it and
    ''' notifies.
    ''' </summary>
    Public Property Coleccion As String
        Get
            If l_Coleccion Then
                Return _Coleccion
            Else
                Throw NoInicializado("Coleccion")
            End If
        End Get

        Set(value As String)
            l_Coleccion = True

            If _Coleccion IsNot Nothing Then
                If Not _Coleccion.Equals(value) Then
                    _Coleccion = value
                    OnPropertyChanged("Coleccion")
                End If
            Else
                If value IsNot Nothing Then
                    _Coleccion = value
                    OnPropertyChanged("Coleccion")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as String, so values such as "3 bis" are allowed and "03" and "3" are different values
    ''' that notify.
    ''' </summary>
    Public Property NumeroColeccion As String
        Get
            If l_NumeroColeccion Then
                Return _NumeroColeccion
            Else
                Throw NoInicializado("NumeroColeccion")
            End If
        End Get

        Set(value As String)
            l_NumeroColeccion = True

            If _NumeroColeccion IsNot Nothing Then
                If Not _NumeroColeccion.Equals(value) Then
                    _NumeroColeccion = value
                    OnPropertyChanged("NumeroColeccion")
                End If
            Else
                If value IsNot Nothing Then
                    _NumeroColeccion = value
                    OnPropertyChanged("NumeroColeccion")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer count, distinct from the String column NumeroVolumen below.
    ''' </summary>
    Public Property Volumenes As Integer
        Get
            If l_Volumenes Then
                Return _Volumenes
            Else
                Throw NoInicializado("Volumenes")
            End If
        End Get

        Set(value As Integer)
            l_Volumenes = True

            If Not _Volumenes.Equals(value) Then
                _Volumenes = value
                OnPropertyChanged("Volumenes")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Text, so it is compared ordinally and not as a number.
    ''' </summary>
    Public Property NumeroVolumen As String
        Get
            If l_NumeroVolumen Then
                Return _NumeroVolumen
            Else
                Throw NoInicializado("NumeroVolumen")
            End If
        End Get

        Set(value As String)
            l_NumeroVolumen = True

            If _NumeroVolumen IsNot Nothing Then
                If Not _NumeroVolumen.Equals(value) Then
                    _NumeroVolumen = value
                    OnPropertyChanged("NumeroVolumen")
                End If
            Else
                If value IsNot Nothing Then
                    _NumeroVolumen = value
                    OnPropertyChanged("NumeroVolumen")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Nothing-safe String pattern; a long text is compared in full on each assignment.
    ''' </summary>
    Public Property DatosMedio As String
        Get
            If l_DatosMedio Then
                Return _DatosMedio
            Else
                Throw NoInicializado("DatosMedio")
            End If
        End Get

        Set(value As String)
            l_DatosMedio = True

            If _DatosMedio IsNot Nothing Then
                If Not _DatosMedio.Equals(value) Then
                    _DatosMedio = value
                    OnPropertyChanged("DatosMedio")
                End If
            Else
                If value IsNot Nothing Then
                    _DatosMedio = value
                    OnPropertyChanged("DatosMedio")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer with no sign check; a negative count is accepted and stored.
    ''' </summary>
    Public Property NumIlustracionesColor As Integer
        Get
            If l_NumIlustracionesColor Then
                Return _NumIlustracionesColor
            Else
                Throw NoInicializado("NumIlustracionesColor")
            End If
        End Get

        Set(value As Integer)
            l_NumIlustracionesColor = True

            If Not _NumIlustracionesColor.Equals(value) Then
                _NumIlustracionesColor = value
                OnPropertyChanged("NumIlustracionesColor")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Decimal, so fractional values are kept; 2.0 replacing 2 is equal by value and raises
    ''' nothing.
    ''' </summary>
    Public Property Peso As Decimal
        Get
            If l_Peso Then
                Return _Peso
            Else
                Throw NoInicializado("Peso")
            End If
        End Get

        Set(value As Decimal)
            l_Peso = True

            If Not _Peso.Equals(value) Then
                _Peso = value
                OnPropertyChanged("Peso")
            End If
        End Set

    End Property

    ''' <summary>
    ''' A single Integer compared as a whole; any change in value produces one notification.
    ''' </summary>
    Public Property Articulos_Opciones As Integer
        Get
            If l_Articulos_Opciones Then
                Return _Articulos_Opciones
            Else
                Throw NoInicializado("Articulos_Opciones")
            End If
        End Get

        Set(value As Integer)
            l_Articulos_Opciones = True

            If Not _Articulos_Opciones.Equals(value) Then
                _Articulos_Opciones = value
                OnPropertyChanged("Articulos_Opciones")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Plain Integer code; unknown codes are stored without complaint.
    ''' </summary>
    Public Property TipoPrecio As Integer
        Get
            If l_TipoPrecio Then
                Return _TipoPrecio
            Else
                Throw NoInicializado("TipoPrecio")
            End If
        End Get

        Set(value As Integer)
            l_TipoPrecio = True

            If Not _TipoPrecio.Equals(value) Then
                _TipoPrecio = value
                OnPropertyChanged("TipoPrecio")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Paired by name with ImportePago, but the two are set and flagged independently.
    ''' </summary>
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then
                Return _ID_ComoPago
            Else
                Throw NoInicializado("ID_ComoPago")
            End If
        End Get

        Set(value As Integer)
            l_ID_ComoPago = True

            If Not _ID_ComoPago.Equals(value) Then
                _ID_ComoPago = value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Decimal amount, not derived from any other column in this class.
    ''' </summary>
    Public Property ImportePago As Decimal
        Get
            If l_ImportePago Then
                Return _ImportePago
            Else
                Throw NoInicializado("ImportePago")
            End If
        End Get

        Set(value As Decimal)
            l_ImportePago = True

            If Not _ImportePago.Equals(value) Then
                _ImportePago = value
                OnPropertyChanged("ImportePago")
            End If
        End Set

    End Property

    ''' <summary>
    ''' The whole Integer is compared as one value: changing any single bit makes it differ and
    ''' notifies once under "FlagsDocX", with no notification per bit.
    ''' </summary>
    Public Property FlagsDocX As Integer
        Get
            If l_FlagsDocX Then
                Return _FlagsDocX
            Else
                Throw NoInicializado("FlagsDocX")
            End If
        End Get

        Set(value As Integer)
            l_FlagsDocX = True

            If Not _FlagsDocX.Equals(value) Then
                _FlagsDocX = value
                OnPropertyChanged("FlagsDocX")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Standard Integer guard; zero is readable only after assignment.
    ''' </summary>
    Public Property TipoArbol As Integer
        Get
            If l_TipoArbol Then
                Return _TipoArbol
            Else
                Throw NoInicializado("TipoArbol")
            End If
        End Get

        Set(value As Integer)
            l_TipoArbol = True

            If Not _TipoArbol.Equals(value) Then
                _TipoArbol = value
                OnPropertyChanged("TipoArbol")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Independent of ID_RamaPadreOriginal; no parent–child consistency is checked here.
    ''' </summary>
    Public Property ID_RamaOriginal As Integer
        Get
            If l_ID_RamaOriginal Then
                Return _ID_RamaOriginal
            Else
                Throw NoInicializado("ID_RamaOriginal")
            End If
        End Get

        Set(value As Integer)
            l_ID_RamaOriginal = True

            If Not _ID_RamaOriginal.Equals(value) Then
                _ID_RamaOriginal = value
                OnPropertyChanged("ID_RamaOriginal")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Same Integer pattern; a branch may be given any parent id, including its own.
    ''' </summary>
    Public Property ID_RamaPadreOriginal As Integer
        Get
            If l_ID_RamaPadreOriginal Then
                Return _ID_RamaPadreOriginal
            Else
                Throw NoInicializado("ID_RamaPadreOriginal")
            End If
        End Get

        Set(value As Integer)
            l_ID_RamaPadreOriginal = True

            If Not _ID_RamaPadreOriginal.Equals(value) Then
                _ID_RamaPadreOriginal = value
                OnPropertyChanged("ID_RamaPadreOriginal")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Free text column with the Nothing-safe setter; reading it unset throws even though the field
    ''' is Nothing.
    ''' </summary>
    Public Property Aux1 As String
        Get
            If l_Aux1 Then
                Return _Aux1
            Else
                Throw NoInicializado("Aux1")
            End If
        End Get

        Set(value As String)
            l_Aux1 = True

            If _Aux1 IsNot Nothing Then
                If Not _Aux1.Equals(value) Then
                    _Aux1 = value
                    OnPropertyChanged("Aux1")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux1 = value
                    OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Aux1 with its own flag and notification name.
    ''' </summary>
    Public Property Aux2 As String
        Get
            If l_Aux2 Then
                Return _Aux2
            Else
                Throw NoInicializado("Aux2")
            End If
        End Get

        Set(value As String)
            l_Aux2 = True

            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(value) Then
                    _Aux2 = value
                    OnPropertyChanged("Aux2")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux2 = value
                    OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Independent of the other Aux columns; each reports only its own changes.
    ''' </summary>
    Public Property Aux3 As String
        Get
            If l_Aux3 Then
                Return _Aux3
            Else
                Throw NoInicializado("Aux3")
            End If
        End Get

        Set(value As String)
            l_Aux3 = True

            If _Aux3 IsNot Nothing Then
                If Not _Aux3.Equals(value) Then
                    _Aux3 = value
                    OnPropertyChanged("Aux3")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux3 = value
                    OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Ordinal comparison, so a change in letter case alone notifies.
    ''' </summary>
    Public Property Aux4 As String
        Get
            If l_Aux4 Then
                Return _Aux4
            Else
                Throw NoInicializado("Aux4")
            End If
        End Get

        Set(value As String)
            l_Aux4 = True

            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(value) Then
                    _Aux4 = value
                    OnPropertyChanged("Aux4")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux4 = value
                    OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning "" over Nothing stores the empty string and notifies once.
    ''' </summary>
    Public Property Aux5 As String
        Get
            If l_Aux5 Then
                Return _Aux5
            Else
                Throw NoInicializado("Aux5")
            End If
        End Get

        Set(value As String)
            l_Aux5 = True

            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(value) Then
                    _Aux5 = value
                    OnPropertyChanged("Aux5")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux5 = value
                    OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last of the Aux text columns; same setter rules as Aux1.
    ''' </summary>
    Public Property Aux6 As String
        Get
            If l_Aux6 Then
                Return _Aux6
            Else
                Throw NoInicializado("Aux6")
            End If
        End Get

        Set(value As String)
            l_Aux6 = True

            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(value) Then
                    _Aux6 = value
                    OnPropertyChanged("Aux6")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux6 = value
                    OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer, unlike the Decimal column UdsAux, so only whole values can be held.
    ''' </summary>
    Public Property ComprarUdsAux As Integer
        Get
            If l_ComprarUdsAux Then
                Return _ComprarUdsAux
            Else
                Throw NoInicializado("ComprarUdsAux")
            End If
        End Get

        Set(value As Integer)
            l_ComprarUdsAux = True

            If Not _ComprarUdsAux.Equals(value) Then
                _ComprarUdsAux = value
                OnPropertyChanged("ComprarUdsAux")
            End If
        End Set

    End Property
    ''' <summary>
    ''' Same Nothing-safe String setter; after assigning Nothing, reads return Nothing rather than
    ''' throwing.
    ''' </summary>
    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get

        Set(value As String)
            l_Comentario = True

            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    OnPropertyChanged("Comentario")
                End If
            Else
                If value IsNot Nothing Then
                    _Comentario = value
                    OnPropertyChanged("Comentario")
                End If
            End If
        End Set
    End Property
End Class
