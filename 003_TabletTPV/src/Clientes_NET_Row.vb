' Holds one client record as a set of typed properties. Each property is backed by a value field
' and a Boolean load flag. Reading a property before it has been assigned throws the exception
' that NoInicializado builds. A setter marks its column as loaded, stores the new value and calls
' OnPropertyChanged only when the value differs; string setters first turn Nothing into an empty
' string. SetValue is the generic entry point: it maps a Props number to the matching setter,
' converts the Object argument, and reports through lSet whether it handled the number. Related
' rows and the ClientesX list are held as plain references with no load flag.
Option Explicit On
Option Strict On

Imports EvnevioDatos
Imports EvnevioCtls
Imports ClasesBase
Imports EvnevioDatosUT
Imports ClasesBase.cTypeConvert

''' <summary>
''' Adds client-specific columns to DatosPersonales_NET_Row. OnPropertyChanged, NoInicializado,
''' ChangeHandlers and ControlarCambios are used here but declared higher in the inheritance chain;
''' this class only decides when they are called. Adding a column means keeping five things
''' consistent: an l_ flag, an underscore field, a property carrying a PropID attribute, a Props
''' entry and a SetValue case.
''' </summary>
Public Class Clientes_NET_Row
    Inherits DatosPersonales_NET_Row

    ''' <summary>
    ''' Load flag for Activo. It is False until the setter first runs, and the getter throws while
    ''' it is False. Every l_ field in this class plays the same role for its matching underscore
    ''' field.
    ''' </summary>
    Protected l_Activo As Boolean
    ''' <summary>
    ''' Backing value for Activo. As an enum it starts at its zero member, so assigning that member
    ''' to a fresh row marks the column loaded without raising a change notification.
    ''' </summary>
    Protected _Activo As cFichaDBBase.eDBStatus
    ''' <summary>
    ''' Load flags for the six Date columns. They are Protected, so a subclass that writes one of
    ''' the underscore Date fields directly must also set the matching flag; otherwise the getter
    ''' keeps throwing as if nothing had been loaded.
    ''' </summary>
    Protected l_FechaAlta, l_FechaModificacion, l_FechaNacimiento, l_CaducidadTCredito, l_FechaExpedicion, l_FechaUltimaVisita As Boolean
    ''' <summary>
    ''' Date values start at the default Date, midnight on 1 January of year 1. Setting exactly that
    ''' value on a fresh row marks the column loaded but raises no change, because the comparison
    ''' finds no difference.
    ''' </summary>
    Protected _FechaAlta, _FechaModificacion, _FechaNacimiento, _CaducidadTCredito, _FechaExpedicion, _FechaUltimaVisita As Date
    ''' <summary>
    ''' Load flags for the string columns. They are listed in the same order as the values on the
    ''' next line, so a flag can be paired with its value by position when adding or removing a
    ''' column.
    ''' </summary>
    Protected l_NIF, l_Referencia, l_Apellido1, l_Apellido2, l_AliasNombre, l_Cargo, l_Aux1, l_Aux2, l_Aux3, l_Aux4, l_Aux5, l_Aux6, l_EtiquetaFiscal, l_ComentarioVisita, l_EtiquetaEnvio, l_NombreFiscal, l_Horario, l_TarjetaCredito, l_CodigoTarjetaCliente, l_Aviso, l_BuzonFANDE, l_EMailFANDE, l_URL_Web, l_Cod_NuestraEmpresa, l_CodigoCentroEFactura, l_WebUser, l_WebPassword, l_LocalidadWeb, l_ProvinciaWeb, l_Comentario, l_Messenger_Telefono As Boolean
    ''' <summary>
    ''' String values start as Nothing, not as empty strings. For that reason the first assignment
    ''' to each of these columns always raises a change, even when the value assigned is an empty
    ''' string.
    ''' </summary>
    Protected _NIF, _Referencia, _Apellido1, _Apellido2, _AliasNombre, _Cargo, _Aux1, _Aux2, _Aux3, _Aux4, _Aux5, _Aux6, _EtiquetaFiscal, _ComentarioVisita, _EtiquetaEnvio, _NombreFiscal, _Horario, _TarjetaCredito, _CodigoTarjetaCliente, _Aviso, _BuzonFANDE, _EMailFANDE, _URL_Web, _Cod_NuestraEmpresa, _CodigoCentroEFactura, _WebUser, _WebPassword, _LocalidadWeb, _ProvinciaWeb, _Comentario, _Messenger_Telefono As String
    ''' <summary>
    ''' Load flag for Sexo, kept separate from the flags of its text forms SexoCadena and SexoLetra.
    ''' </summary>
    Protected l_Sexo As Boolean
    ''' <summary>
    ''' Enum-typed value. Any Integer cast to the enum is stored, including numbers that are not
    ''' declared members, because the setter only compares numerically.
    ''' </summary>
    Protected _Sexo As cEnums.eSexo
    ''' <summary>
    ''' Load flag for Tipo, whose property is marked below as a secondary value.
    ''' </summary>
    Protected l_Tipo As Boolean
    Protected _Tipo As cEnums.eClientes_Tipo
    ''' <summary>
    ''' Load flags for the Integer columns. Some of these columns read like switches
    ''' (NoReintentarEfectoRechazado, ActivoInternet), but they are stored and compared as plain
    ''' Integers.
    ''' </summary>
    Protected l_ID_FichaFiscal, l_ID_FichaVarios, l_ID_Grupo, l_ID_Zona, l_ID_Transportista, l_ID_ContactoExterno, l_ID_Agencia, l_ID_TipoContingente, l_ID_PaisNacionalidad, l_ID_GrupoINE, l_ID_Cuenta, l_ID_CuentaIngresos, l_ID_Retencion, l_Copias_Factura, l_Copias_Albaran, l_Copias_Presupuesto, l_Copias_Ticket, l_TipoClienteSCard, l_NumSCards, l_ID_Moneda, l_NoReintentarEfectoRechazado, l_ActivoInternet, l_ID_ReceptorEFactura, l_ID_PagadorEFactura, l_ID_ContableEFactura, l_ID_WebClient, l_ID_FormaEnvio, l_OrdenZona As Boolean
    ''' <summary>
    ''' Integer values start at 0. An ID set to 0 on a fresh row becomes loaded but stays silent;
    ''' setting it to 5 afterwards raises one change.
    ''' </summary>
    Protected _ID_FichaFiscal, _ID_FichaVarios, _ID_Grupo, _ID_Zona, _ID_Transportista, _ID_ContactoExterno, _ID_Agencia, _ID_TipoContingente, _ID_PaisNacionalidad, _ID_GrupoINE, _ID_Cuenta, _ID_CuentaIngresos, _ID_Retencion, _Copias_Factura, _Copias_Albaran, _Copias_Presupuesto, _Copias_Ticket, _TipoClienteSCard, _NumSCards, _ID_Moneda, _NoReintentarEfectoRechazado, _ActivoInternet, _ID_ReceptorEFactura, _ID_PagadorEFactura, _ID_ContableEFactura, _ID_WebClient, _ID_FormaEnvio, _OrdenZona As Integer
    ''' <summary>
    ''' Load flag for RegFiscal. It is independent of the flag for its text form RegFiscalCadena.
    ''' </summary>
    Protected l_RegFiscal As Boolean
    Protected _RegFiscal As cEnums.eRegFiscal
    ''' <summary>
    ''' Load flag for TipoPortes. TipoPortesCadena has its own flag, so either can be loaded without
    ''' the other.
    ''' </summary>
    Protected l_TipoPortes As Boolean
    Protected _TipoPortes As cEnums.eTipoPortes
    ''' <summary>
    ''' Load flags for the four Decimal amounts declared on the next line.
    ''' </summary>
    Protected l_Riesgo, l_Cuota, l_PedidoMinimo, l_PorcReduccionComisiones As Boolean
    ''' <summary>
    ''' Decimal comparison in these setters is by value and ignores scale. With _Riesgo holding 1.0,
    ''' assigning 1.00 counts as equal: no change is raised and the stored value keeps its original
    ''' scale of one decimal place.
    ''' </summary>
    Protected _Riesgo, _Cuota, _PedidoMinimo, _PorcReduccionComisiones As Decimal
    ''' <summary>
    ''' NumDocsRiesgo is declared apart from the other Integer columns, but its flag and setter
    ''' behave exactly like theirs.
    ''' </summary>
    Protected l_NumDocsRiesgo As Boolean
    Protected _NumDocsRiesgo As Integer
    ''' <summary>
    ''' Load flag for DistribucionCargos. Its text form DistribucionCargosCadena is loaded
    ''' separately.
    ''' </summary>
    Protected l_DistribucionCargos As Boolean
    Protected _DistribucionCargos As cEnums.eClientes_DistribucionCargos
    ''' <summary>
    ''' Load flag for TipoINE. It is unrelated to the Integer ID_GrupoINE.
    ''' </summary>
    Protected l_TipoINE As Boolean
    Protected _TipoINE As cEnums.eTipoINE
    ''' <summary>
    ''' Load flag for TipoIdentificacion. Its text forms TipoIdentificacionCadena and
    ''' TipoIdentificacionLetra carry their own flags.
    ''' </summary>
    Protected l_TipoIdentificacion As Boolean
    Protected _TipoIdentificacion As cEnums.eTipoIdentificacion
    ''' <summary>
    ''' Four independent flags, one for each document address choice. Loading one of them says
    ''' nothing about the other three.
    ''' </summary>
    Protected l_UsarDirFacturas, l_UsarDirAlbaranes, l_UsarDirPresupuestos, l_UsarDirTickets As Boolean
    ''' <summary>
    ''' All four fields share the type eDirecionesDocs, but each has its own storage. Setting
    ''' UsarDirFacturas does not change the choice stored for albaranes, presupuestos or tickets.
    ''' </summary>
    Protected _UsarDirFacturas, _UsarDirAlbaranes, _UsarDirPresupuestos, _UsarDirTickets As cEnums.eDirecionesDocs
    ''' <summary>
    ''' Load flag for OpcionesDoc, separate from the flag for Opciones.
    ''' </summary>
    Protected l_OpcionesDoc As Boolean
    Protected _OpcionesDoc As cEnums.eClientes_OpcionesDoc
    Protected l_Opciones As Boolean
    Protected _Opciones As cEnums.eClientes_Opciones
    ''' <summary>
    ''' Load flag for Messenger_Opciones. Messenger_Telefono is loaded separately.
    ''' </summary>
    Protected l_Messenger_Opciones As Boolean
    Protected _Messenger_Opciones As cEnums.eMessenger_Opciones
    ''' <summary>
    ''' Load flag for Saldo. The amount is only ever stored here; nothing in this class computes it
    ''' from other columns.
    ''' </summary>
    Protected l_Saldo As Boolean
    Protected _Saldo As Decimal
    ''' <summary>
    ''' From here to ID_CuentaReal the fields hold text or derived forms of other columns. Each has
    ''' its own flag, and no setter in this class fills them from their source columns.
    ''' </summary>
    Protected l_SexoCadena As Boolean
    Protected _SexoCadena As String
    ''' <summary>
    ''' SexoLetra is loaded independently of SexoCadena; one can be read while the other still
    ''' throws.
    ''' </summary>
    Protected l_SexoLetra As Boolean
    Protected _SexoLetra As String
    ''' <summary>
    ''' Text form of RegFiscal. It is only set through its own property or SetValue.
    ''' </summary>
    Protected l_RegFiscalCadena As Boolean
    Protected _RegFiscalCadena As String
    Protected l_TipoPortesCadena As Boolean
    Protected _TipoPortesCadena As String
    ''' <summary>
    ''' Text form of DistribucionCargos, with the same independence from its enum column.
    ''' </summary>
    Protected l_DistribucionCargosCadena As Boolean
    Protected _DistribucionCargosCadena As String
    ''' <summary>
    ''' NombreTipo and TipoCadena below both relate to Tipo by name, but each is stored on its own.
    ''' </summary>
    Protected l_NombreTipo As Boolean
    Protected _NombreTipo As String
    Protected l_TipoCadena As Boolean
    Protected _TipoCadena As String
    ''' <summary>
    ''' NIFSinParentesis is stored separately from NIF; assigning NIF leaves it unchanged.
    ''' </summary>
    Protected l_NIFSinParentesis As Boolean
    Protected _NIFSinParentesis As String
    Protected l_TipoIdentificacionCadena As Boolean
    Protected _TipoIdentificacionCadena As String
    ''' <summary>
    ''' Load flag for TipoIdentificacionLetra, independent of TipoIdentificacionCadena.
    ''' </summary>
    Protected l_TipoIdentificacionLetra As Boolean
    Protected _TipoIdentificacionLetra As String
    ''' <summary>
    ''' Load flag for NombreFiscalReal. It is not linked to NombreFiscal.
    ''' </summary>
    Protected l_NombreFiscalReal As Boolean
    Protected _NombreFiscalReal As String
    ''' <summary>
    ''' Load flag for ID_CuentaReal. It is independent of ID_Cuenta, and neither setter updates the
    ''' other column.
    ''' </summary>
    Protected l_ID_CuentaReal As Boolean
    Protected _ID_CuentaReal As Integer

    ''' <summary>
    ''' Model for every non-string value property. The getter returns the field only after a set;
    ''' otherwise it throws what NoInicializado builds for the name passed. The setter marks the
    ''' column loaded before comparing, so even an assignment of the current value clears the
    ''' not-loaded state.
    ''' </summary>
    <PropID(Props.Activo)>
    Property Activo As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                ' This is Throw, not Return, because NoInicializado only builds the exception
                ' object. The name is a string literal the compiler does not check, so it must be
                ' edited by hand if the property is renamed.
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal Value As cFichaDBBase.eDBStatus)
            ' The flag is set before the comparison, so a value equal to the field's current
            ' content still counts as a load.
            l_Activo = True
            ' Only a real difference reaches OnPropertyChanged, so assigning the same status
            ' repeatedly produces no notifications.
            If _Activo <> Value Then
                _Activo = Value
                ' The property name is passed as a literal that must match the property exactly; a
                ' rename done by a refactoring tool will not update it.
                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The &lt;&gt; comparison on Date includes the time of day. 10:00 and 10:01 on the same date
    ''' therefore count as a change and raise a notification.
    ''' </summary>
    <PropID(Props.FechaAlta)>
    Property FechaAlta As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            If _FechaAlta <> Value Then
                _FechaAlta = Value
                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same mechanics as FechaAlta. Nothing in this class sets this date when other columns change;
    ''' it moves only through this setter or SetValue.
    ''' </summary>
    <PropID(Props.FechaModificacion)>
    Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> Value Then
                _FechaModificacion = Value
                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Model for every string property. On a fresh row, NIF = Nothing sets l_NIF, turns Value into
    ''' an empty string, finds _NIF still Nothing, and so stores the empty string and raises a
    ''' change. A second NIF = "" then finds Equals true and stays silent.
    ''' </summary>
    <PropID(Props.NIF)>
    Property NIF As String
        Get
            If l_NIF Then
                Return _NIF
            Else
                Throw NoInicializado("NIF")
            End If
        End Get
        Set(ByVal Value As String)
            l_NIF = True
            ' Because Nothing is normalised to an empty string, the getter never returns Nothing
            ' once the column is loaded.
            If Value Is Nothing Then Value = ""
            ' The Nothing test keeps Equals from being called on a Nothing field. This else branch
            ' can only run before the first assignment, because afterwards the field is at least
            ' an empty string.
            If Not _NIF Is Nothing Then
                ' String.Equals here is ordinal and case-sensitive. Changing "b12" to "B12" counts
                ' as a change and is stored and notified.
                If Not _NIF.Equals(Value) Then
                    _NIF = Value
                    Me.OnPropertyChanged("NIF")
                End If
            Else
                _NIF = Value
                Me.OnPropertyChanged("NIF")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whitespace is kept exactly as given. " A1" and "A1" are different values, and switching
    ''' between them raises a change.
    ''' </summary>
    <PropID(Props.Referencia)>
    Property Referencia As String
        Get
            If l_Referencia Then
                Return _Referencia
            Else
                Throw NoInicializado("Referencia")
            End If
        End Get
        Set(ByVal Value As String)
            l_Referencia = True
            If Value Is Nothing Then Value = ""
            If Not _Referencia Is Nothing Then
                If Not _Referencia.Equals(Value) Then
                    _Referencia = Value
                    Me.OnPropertyChanged("Referencia")
                End If
            Else
                _Referencia = Value
                Me.OnPropertyChanged("Referencia")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Apellido1 is independent of Apellidos and NombreApellidos further down. Setting a surname
    ''' here does not rebuild either combined string.
    ''' </summary>
    <PropID(Props.Apellido1)>
    Property Apellido1 As String
        Get
            If l_Apellido1 Then
                Return _Apellido1
            Else
                Throw NoInicializado("Apellido1")
            End If
        End Get
        Set(ByVal Value As String)
            l_Apellido1 = True
            If Value Is Nothing Then Value = ""
            If Not _Apellido1 Is Nothing Then
                If Not _Apellido1.Equals(Value) Then
                    _Apellido1 = Value
                    Me.OnPropertyChanged("Apellido1")
                End If
            Else
                _Apellido1 = Value
                Me.OnPropertyChanged("Apellido1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second surname, with the same string rules. An empty string is a valid loaded value,
    ''' distinct from the not-loaded state.
    ''' </summary>
    <PropID(Props.Apellido2)>
    Property Apellido2 As String
        Get
            If l_Apellido2 Then
                Return _Apellido2
            Else
                Throw NoInicializado("Apellido2")
            End If
        End Get
        Set(ByVal Value As String)
            l_Apellido2 = True
            If Value Is Nothing Then Value = ""
            If Not _Apellido2 Is Nothing Then
                If Not _Apellido2.Equals(Value) Then
                    _Apellido2 = Value
                    Me.OnPropertyChanged("Apellido2")
                End If
            Else
                _Apellido2 = Value
                Me.OnPropertyChanged("Apellido2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AliasNombre follows the string pattern and does not feed any other column in this class.
    ''' </summary>
    <PropID(Props.AliasNombre)>
    Property AliasNombre As String
        Get
            If l_AliasNombre Then
                Return _AliasNombre
            Else
                Throw NoInicializado("AliasNombre")
            End If
        End Get
        Set(ByVal Value As String)
            l_AliasNombre = True
            If Value Is Nothing Then Value = ""
            If Not _AliasNombre Is Nothing Then
                If Not _AliasNombre.Equals(Value) Then
                    _AliasNombre = Value
                    Me.OnPropertyChanged("AliasNombre")
                End If
            Else
                _AliasNombre = Value
                Me.OnPropertyChanged("AliasNombre")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cargo is free text with no length or content check in the setter.
    ''' </summary>
    <PropID(Props.Cargo)>
    Property Cargo As String
        Get
            If l_Cargo Then
                Return _Cargo
            Else
                Throw NoInicializado("Cargo")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cargo = True
            If Value Is Nothing Then Value = ""
            If Not _Cargo Is Nothing Then
                If Not _Cargo.Equals(Value) Then
                    _Cargo = Value
                    Me.OnPropertyChanged("Cargo")
                End If
            Else
                _Cargo = Value
                Me.OnPropertyChanged("Cargo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no range check on this date. Future dates and the default Date are both accepted
    ''' and mark the column loaded.
    ''' </summary>
    <PropID(Props.FechaNacimiento)>
    Property FechaNacimiento As Date
        Get
            If l_FechaNacimiento Then
                Return _FechaNacimiento
            Else
                Throw NoInicializado("FechaNacimiento")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaNacimiento = True
            If _FechaNacimiento <> Value Then
                _FechaNacimiento = Value
                Me.OnPropertyChanged("FechaNacimiento")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts and compares the enum numerically. SexoCadena and SexoLetra are separate
    ''' columns and are not refreshed from here.
    ''' </summary>
    <PropID(Props.Sexo)>
    Property Sexo As cEnums.eSexo
        Get
            If l_Sexo Then
                Return _Sexo
            Else
                Throw NoInicializado("Sexo")
            End If
        End Get
        Set(ByVal Value As cEnums.eSexo)
            l_Sexo = True
            If _Sexo <> Value Then
                _Sexo = Value
                Me.OnPropertyChanged("Sexo")
            End If
        End Set
    End Property

    'Es un valor secundario
    <PropID(Props.Tipo)>
    Property Tipo As cEnums.eClientes_Tipo
        Get
            ' Tipo is stored independently of TipoCadena and NombreTipo. Changing it leaves those
            ' strings as they were.
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_Tipo)
            l_Tipo = True
            If _Tipo <> Value Then
                _Tipo = Value
                Me.OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property holds only the key. The related row lives in Clientes_FichaFiscal, and setting
    ''' one neither sets nor checks the other.
    ''' </summary>
    <PropID(Props.ID_FichaFiscal)>
    Property ID_FichaFiscal As Integer
        Get
            If l_ID_FichaFiscal Then
                Return _ID_FichaFiscal
            Else
                Throw NoInicializado("ID_FichaFiscal")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FichaFiscal = True
            If _ID_FichaFiscal <> Value Then
                _ID_FichaFiscal = Value
                Me.OnPropertyChanged("ID_FichaFiscal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SetValue treats Props number 103 as unhandled, so this integer key is the only link to that
    ''' record that the class stores.
    ''' </summary>
    <PropID(Props.ID_FichaVarios)>
    Property ID_FichaVarios As Integer
        Get
            If l_ID_FichaVarios Then
                Return _ID_FichaVarios
            Else
                Throw NoInicializado("ID_FichaVarios")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FichaVarios = True
            If _ID_FichaVarios <> Value Then
                _ID_FichaVarios = Value
                Me.OnPropertyChanged("ID_FichaVarios")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Zero and negative numbers are accepted like any other integer; the setter does no range or
    ''' existence check.
    ''' </summary>
    <PropID(Props.ID_Grupo)>
    Property ID_Grupo As Integer
        Get
            If l_ID_Grupo Then
                Return _ID_Grupo
            Else
                Throw NoInicializado("ID_Grupo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Grupo = True
            If _ID_Grupo <> Value Then
                _ID_Grupo = Value
                Me.OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aux1 to Aux6 are six independent free-text columns with identical setter logic; none is
    ''' derived from another.
    ''' </summary>
    <PropID(Props.Aux1)>
    Property Aux1 As String
        Get
            If l_Aux1 Then
                Return _Aux1
            Else
                Throw NoInicializado("Aux1")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux1 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux1 Is Nothing Then
                If Not _Aux1.Equals(Value) Then
                    _Aux1 = Value
                    Me.OnPropertyChanged("Aux1")
                End If
            Else
                _Aux1 = Value
                Me.OnPropertyChanged("Aux1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aux2 follows the same rules. A Nothing assigned through SetValue ends up stored as an empty
    ''' string.
    ''' </summary>
    <PropID(Props.Aux2)>
    Property Aux2 As String
        Get
            If l_Aux2 Then
                Return _Aux2
            Else
                Throw NoInicializado("Aux2")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux2 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux2 Is Nothing Then
                If Not _Aux2.Equals(Value) Then
                    _Aux2 = Value
                    Me.OnPropertyChanged("Aux2")
                End If
            Else
                _Aux2 = Value
                Me.OnPropertyChanged("Aux2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aux3 uses the same string pattern as the other auxiliary columns.
    ''' </summary>
    <PropID(Props.Aux3)>
    Property Aux3 As String
        Get
            If l_Aux3 Then
                Return _Aux3
            Else
                Throw NoInicializado("Aux3")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux3 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux3 Is Nothing Then
                If Not _Aux3.Equals(Value) Then
                    _Aux3 = Value
                    Me.OnPropertyChanged("Aux3")
                End If
            Else
                _Aux3 = Value
                Me.OnPropertyChanged("Aux3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aux4 uses the same string pattern as the other auxiliary columns.
    ''' </summary>
    <PropID(Props.Aux4)>
    Property Aux4 As String
        Get
            If l_Aux4 Then
                Return _Aux4
            Else
                Throw NoInicializado("Aux4")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux4 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux4 Is Nothing Then
                If Not _Aux4.Equals(Value) Then
                    _Aux4 = Value
                    Me.OnPropertyChanged("Aux4")
                End If
            Else
                _Aux4 = Value
                Me.OnPropertyChanged("Aux4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aux5 uses the same string pattern as the other auxiliary columns.
    ''' </summary>
    <PropID(Props.Aux5)>
    Property Aux5 As String
        Get
            If l_Aux5 Then
                Return _Aux5
            Else
                Throw NoInicializado("Aux5")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux5 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux5 Is Nothing Then
                If Not _Aux5.Equals(Value) Then
                    _Aux5 = Value
                    Me.OnPropertyChanged("Aux5")
                End If
            Else
                _Aux5 = Value
                Me.OnPropertyChanged("Aux5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The last of the six auxiliary columns. Loading it does not load Aux1 to Aux5.
    ''' </summary>
    <PropID(Props.Aux6)>
    Property Aux6 As String
        Get
            If l_Aux6 Then
                Return _Aux6
            Else
                Throw NoInicializado("Aux6")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aux6 = True
            If Value Is Nothing Then Value = ""
            If Not _Aux6 Is Nothing Then
                If Not _Aux6.Equals(Value) Then
                    _Aux6 = Value
                    Me.OnPropertyChanged("Aux6")
                End If
            Else
                _Aux6 = Value
                Me.OnPropertyChanged("Aux6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EtiquetaFiscal is stored as given. Line breaks inside the text are kept, and Equals compares
    ''' them too.
    ''' </summary>
    <PropID(Props.EtiquetaFiscal)>
    Property EtiquetaFiscal As String
        Get
            If l_EtiquetaFiscal Then
                Return _EtiquetaFiscal
            Else
                Throw NoInicializado("EtiquetaFiscal")
            End If
        End Get
        Set(ByVal Value As String)
            l_EtiquetaFiscal = True
            If Value Is Nothing Then Value = ""
            If Not _EtiquetaFiscal Is Nothing Then
                If Not _EtiquetaFiscal.Equals(Value) Then
                    _EtiquetaFiscal = Value
                    Me.OnPropertyChanged("EtiquetaFiscal")
                End If
            Else
                _EtiquetaFiscal = Value
                Me.OnPropertyChanged("EtiquetaFiscal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ComentarioVisita is independent of FechaUltimaVisita. Changing the comment does not touch
    ''' the date.
    ''' </summary>
    <PropID(Props.ComentarioVisita)>
    Property ComentarioVisita As String
        Get
            If l_ComentarioVisita Then
                Return _ComentarioVisita
            Else
                Throw NoInicializado("ComentarioVisita")
            End If
        End Get
        Set(ByVal Value As String)
            l_ComentarioVisita = True
            If Value Is Nothing Then Value = ""
            If Not _ComentarioVisita Is Nothing Then
                If Not _ComentarioVisita.Equals(Value) Then
                    _ComentarioVisita = Value
                    Me.OnPropertyChanged("ComentarioVisita")
                End If
            Else
                _ComentarioVisita = Value
                Me.OnPropertyChanged("ComentarioVisita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EtiquetaEnvio follows the string pattern, with no format checking.
    ''' </summary>
    <PropID(Props.EtiquetaEnvio)>
    Property EtiquetaEnvio As String
        Get
            If l_EtiquetaEnvio Then
                Return _EtiquetaEnvio
            Else
                Throw NoInicializado("EtiquetaEnvio")
            End If
        End Get
        Set(ByVal Value As String)
            l_EtiquetaEnvio = True
            If Value Is Nothing Then Value = ""
            If Not _EtiquetaEnvio Is Nothing Then
                If Not _EtiquetaEnvio.Equals(Value) Then
                    _EtiquetaEnvio = Value
                    Me.OnPropertyChanged("EtiquetaEnvio")
                End If
            Else
                _EtiquetaEnvio = Value
                Me.OnPropertyChanged("EtiquetaEnvio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreFiscalReal is a separate column; assigning NombreFiscal does not update it.
    ''' </summary>
    <PropID(Props.NombreFiscal)>
    Property NombreFiscal As String
        Get
            If l_NombreFiscal Then
                Return _NombreFiscal
            Else
                Throw NoInicializado("NombreFiscal")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreFiscal = True
            If Value Is Nothing Then Value = ""
            If Not _NombreFiscal Is Nothing Then
                If Not _NombreFiscal.Equals(Value) Then
                    _NombreFiscal = Value
                    Me.OnPropertyChanged("NombreFiscal")
                End If
            Else
                _NombreFiscal = Value
                Me.OnPropertyChanged("NombreFiscal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' RegFiscalCadena is not kept in step with this enum. Callers that need both must set both.
    ''' </summary>
    <PropID(Props.RegFiscal)>
    Property RegFiscal As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw NoInicializado("RegFiscal")
            End If
        End Get
        Set(ByVal Value As cEnums.eRegFiscal)
            l_RegFiscal = True
            If _RegFiscal <> Value Then
                _RegFiscal = Value
                Me.OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Zona holds only the zone key. The position within the zone is the separate OrdenZona
    ''' column.
    ''' </summary>
    <PropID(Props.ID_Zona)>
    Property ID_Zona As Integer
        Get
            If l_ID_Zona Then
                Return _ID_Zona
            Else
                Throw NoInicializado("ID_Zona")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Zona = True
            If _ID_Zona <> Value Then
                _ID_Zona = Value
                Me.OnPropertyChanged("ID_Zona")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Transportista is an integer key with no check that a matching record exists.
    ''' </summary>
    <PropID(Props.ID_Transportista)>
    Property ID_Transportista As Integer
        Get
            If l_ID_Transportista Then
                Return _ID_Transportista
            Else
                Throw NoInicializado("ID_Transportista")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Transportista = True
            If _ID_Transportista <> Value Then
                _ID_Transportista = Value
                Me.OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ContactoExterno is an integer key with the same silent first set at 0.
    ''' </summary>
    <PropID(Props.ID_ContactoExterno)>
    Property ID_ContactoExterno As Integer
        Get
            If l_ID_ContactoExterno Then
                Return _ID_ContactoExterno
            Else
                Throw NoInicializado("ID_ContactoExterno")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ContactoExterno = True
            If _ID_ContactoExterno <> Value Then
                _ID_ContactoExterno = Value
                Me.OnPropertyChanged("ID_ContactoExterno")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoPortesCadena is stored separately and is not derived from this enum.
    ''' </summary>
    <PropID(Props.TipoPortes)>
    Property TipoPortes As cEnums.eTipoPortes
        Get
            If l_TipoPortes Then
                Return _TipoPortes
            Else
                Throw NoInicializado("TipoPortes")
            End If
        End Get
        Set(ByVal Value As cEnums.eTipoPortes)
            l_TipoPortes = True
            If _TipoPortes <> Value Then
                _TipoPortes = Value
                Me.OnPropertyChanged("TipoPortes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Horario is free text. The setter does not parse or validate it as a schedule.
    ''' </summary>
    <PropID(Props.Horario)>
    Property Horario As String
        Get
            If l_Horario Then
                Return _Horario
            Else
                Throw NoInicializado("Horario")
            End If
        End Get
        Set(ByVal Value As String)
            l_Horario = True
            If Value Is Nothing Then Value = ""
            If Not _Horario Is Nothing Then
                If Not _Horario.Equals(Value) Then
                    _Horario = Value
                    Me.OnPropertyChanged("Horario")
                End If
            Else
                _Horario = Value
                Me.OnPropertyChanged("Horario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is stored exactly as given, only normalised from Nothing, and the getter returns
    ''' it unchanged. Its expiry date is the separate CaducidadTCredito column.
    ''' </summary>
    <PropID(Props.TarjetaCredito)>
    Property TarjetaCredito As String
        Get
            If l_TarjetaCredito Then
                Return _TarjetaCredito
            Else
                Throw NoInicializado("TarjetaCredito")
            End If
        End Get
        Set(ByVal Value As String)
            l_TarjetaCredito = True
            If Value Is Nothing Then Value = ""
            If Not _TarjetaCredito Is Nothing Then
                If Not _TarjetaCredito.Equals(Value) Then
                    _TarjetaCredito = Value
                    Me.OnPropertyChanged("TarjetaCredito")
                End If
            Else
                _TarjetaCredito = Value
                Me.OnPropertyChanged("TarjetaCredito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CaducidadTCredito is compared as a full Date, so a different time on the same day is a
    ''' change.
    ''' </summary>
    <PropID(Props.CaducidadTCredito)>
    Property CaducidadTCredito As Date
        Get
            If l_CaducidadTCredito Then
                Return _CaducidadTCredito
            Else
                Throw NoInicializado("CaducidadTCredito")
            End If
        End Get
        Set(ByVal Value As Date)
            l_CaducidadTCredito = True
            If _CaducidadTCredito <> Value Then
                _CaducidadTCredito = Value
                Me.OnPropertyChanged("CaducidadTCredito")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CodigoTarjetaCliente is a string, so leading zeros survive. "007" and "7" are different
    ''' values.
    ''' </summary>
    <PropID(Props.CodigoTarjetaCliente)>
    Property CodigoTarjetaCliente As String
        Get
            If l_CodigoTarjetaCliente Then
                Return _CodigoTarjetaCliente
            Else
                Throw NoInicializado("CodigoTarjetaCliente")
            End If
        End Get
        Set(ByVal Value As String)
            l_CodigoTarjetaCliente = True
            If Value Is Nothing Then Value = ""
            If Not _CodigoTarjetaCliente Is Nothing Then
                If Not _CodigoTarjetaCliente.Equals(Value) Then
                    _CodigoTarjetaCliente = Value
                    Me.OnPropertyChanged("CodigoTarjetaCliente")
                End If
            Else
                _CodigoTarjetaCliente = Value
                Me.OnPropertyChanged("CodigoTarjetaCliente")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Riesgo accepts negative amounts and zero; the setter only compares the new value with the
    ''' stored one.
    ''' </summary>
    <PropID(Props.Riesgo)>
    Property Riesgo As Decimal
        Get
            If l_Riesgo Then
                Return _Riesgo
            Else
                Throw NoInicializado("Riesgo")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Riesgo = True
            If _Riesgo <> Value Then
                _Riesgo = Value
                Me.OnPropertyChanged("Riesgo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumDocsRiesgo is stored and compared like the other Integer columns, with no lower bound.
    ''' </summary>
    <PropID(Props.NumDocsRiesgo)>
    Property NumDocsRiesgo As Integer
        Get
            If l_NumDocsRiesgo Then
                Return _NumDocsRiesgo
            Else
                Throw NoInicializado("NumDocsRiesgo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NumDocsRiesgo = True
            If _NumDocsRiesgo <> Value Then
                _NumDocsRiesgo = Value
                Me.OnPropertyChanged("NumDocsRiesgo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cuota is a Decimal amount with the same scale-insensitive comparison as Riesgo.
    ''' </summary>
    <PropID(Props.Cuota)>
    Property Cuota As Decimal
        Get
            If l_Cuota Then
                Return _Cuota
            Else
                Throw NoInicializado("Cuota")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Cuota = True
            If _Cuota <> Value Then
                _Cuota = Value
                Me.OnPropertyChanged("Cuota")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aviso is free text with the string pattern; an empty string is a loaded value.
    ''' </summary>
    <PropID(Props.Aviso)>
    Property Aviso As String
        Get
            If l_Aviso Then
                Return _Aviso
            Else
                Throw NoInicializado("Aviso")
            End If
        End Get
        Set(ByVal Value As String)
            l_Aviso = True
            If Value Is Nothing Then Value = ""
            If Not _Aviso Is Nothing Then
                If Not _Aviso.Equals(Value) Then
                    _Aviso = Value
                    Me.OnPropertyChanged("Aviso")
                End If
            Else
                _Aviso = Value
                Me.OnPropertyChanged("Aviso")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Agencia is an integer key. The Props entry Clientes_Agencia (111) has no matching row
    ''' property here.
    ''' </summary>
    <PropID(Props.ID_Agencia)>
    Property ID_Agencia As Integer
        Get
            If l_ID_Agencia Then
                Return _ID_Agencia
            Else
                Throw NoInicializado("ID_Agencia")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agencia = True
            If _ID_Agencia <> Value Then
                _ID_Agencia = Value
                Me.OnPropertyChanged("ID_Agencia")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_TipoContingente is an integer key with no existence check.
    ''' </summary>
    <PropID(Props.ID_TipoContingente)>
    Property ID_TipoContingente As Integer
        Get
            If l_ID_TipoContingente Then
                Return _ID_TipoContingente
            Else
                Throw NoInicializado("ID_TipoContingente")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TipoContingente = True
            If _ID_TipoContingente <> Value Then
                _ID_TipoContingente = Value
                Me.OnPropertyChanged("ID_TipoContingente")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DistribucionCargos is compared numerically; its text form DistribucionCargosCadena is set
    ''' independently.
    ''' </summary>
    <PropID(Props.DistribucionCargos)>
    Property DistribucionCargos As cEnums.eClientes_DistribucionCargos
        Get
            If l_DistribucionCargos Then
                Return _DistribucionCargos
            Else
                Throw NoInicializado("DistribucionCargos")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_DistribucionCargos)
            l_DistribucionCargos = True
            If _DistribucionCargos <> Value Then
                _DistribucionCargos = Value
                Me.OnPropertyChanged("DistribucionCargos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_PaisNacionalidad is an integer key. Zero on a fresh row loads it silently.
    ''' </summary>
    <PropID(Props.ID_PaisNacionalidad)>
    Property ID_PaisNacionalidad As Integer
        Get
            If l_ID_PaisNacionalidad Then
                Return _ID_PaisNacionalidad
            Else
                Throw NoInicializado("ID_PaisNacionalidad")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PaisNacionalidad = True
            If _ID_PaisNacionalidad <> Value Then
                _ID_PaisNacionalidad = Value
                Me.OnPropertyChanged("ID_PaisNacionalidad")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_GrupoINE is an integer key, unrelated in code to the TipoINE enum.
    ''' </summary>
    <PropID(Props.ID_GrupoINE)>
    Property ID_GrupoINE As Integer
        Get
            If l_ID_GrupoINE Then
                Return _ID_GrupoINE
            Else
                Throw NoInicializado("ID_GrupoINE")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_GrupoINE = True
            If _ID_GrupoINE <> Value Then
                _ID_GrupoINE = Value
                Me.OnPropertyChanged("ID_GrupoINE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaExpedicion uses the same full date-and-time comparison as the other dates.
    ''' </summary>
    <PropID(Props.FechaExpedicion)>
    Property FechaExpedicion As Date
        Get
            If l_FechaExpedicion Then
                Return _FechaExpedicion
            Else
                Throw NoInicializado("FechaExpedicion")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaExpedicion = True
            If _FechaExpedicion <> Value Then
                _FechaExpedicion = Value
                Me.OnPropertyChanged("FechaExpedicion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaUltimaVisita is not updated by any other setter, including ComentarioVisita.
    ''' </summary>
    <PropID(Props.FechaUltimaVisita)>
    Property FechaUltimaVisita As Date
        Get
            If l_FechaUltimaVisita Then
                Return _FechaUltimaVisita
            Else
                Throw NoInicializado("FechaUltimaVisita")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaUltimaVisita = True
            If _FechaUltimaVisita <> Value Then
                _FechaUltimaVisita = Value
                Me.OnPropertyChanged("FechaUltimaVisita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoINE is an enum compared numerically, with no link to ID_GrupoINE.
    ''' </summary>
    <PropID(Props.TipoINE)>
    Property TipoINE As cEnums.eTipoINE
        Get
            If l_TipoINE Then
                Return _TipoINE
            Else
                Throw NoInicializado("TipoINE")
            End If
        End Get
        Set(ByVal Value As cEnums.eTipoINE)
            l_TipoINE = True
            If _TipoINE <> Value Then
                _TipoINE = Value
                Me.OnPropertyChanged("TipoINE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the identification type does not touch NIF or the two text forms of the type.
    ''' </summary>
    <PropID(Props.TipoIdentificacion)>
    Property TipoIdentificacion As cEnums.eTipoIdentificacion
        Get
            If l_TipoIdentificacion Then
                Return _TipoIdentificacion
            Else
                Throw NoInicializado("TipoIdentificacion")
            End If
        End Get
        Set(ByVal Value As cEnums.eTipoIdentificacion)
            l_TipoIdentificacion = True
            If _TipoIdentificacion <> Value Then
                _TipoIdentificacion = Value
                Me.OnPropertyChanged("TipoIdentificacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Cuenta is a key of its own; ID_CuentaReal is stored separately and not derived from it.
    ''' </summary>
    <PropID(Props.ID_Cuenta)>
    Property ID_Cuenta As Integer
        Get
            If l_ID_Cuenta Then
                Return _ID_Cuenta
            Else
                Throw NoInicializado("ID_Cuenta")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Cuenta = True
            If _ID_Cuenta <> Value Then
                _ID_Cuenta = Value
                Me.OnPropertyChanged("ID_Cuenta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four UsarDir properties share the enum type eDirecionesDocs but have separate fields and
    ''' flags. Setting facturas to a value leaves albaranes, presupuestos and tickets untouched.
    ''' </summary>
    <PropID(Props.UsarDirFacturas)>
    Property UsarDirFacturas As cEnums.eDirecionesDocs
        Get
            If l_UsarDirFacturas Then
                Return _UsarDirFacturas
            Else
                Throw NoInicializado("UsarDirFacturas")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_UsarDirFacturas = True
            If _UsarDirFacturas <> Value Then
                _UsarDirFacturas = Value
                Me.OnPropertyChanged("UsarDirFacturas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Address choice for albaranes. It is independent of the other three document choices.
    ''' </summary>
    <PropID(Props.UsarDirAlbaranes)>
    Property UsarDirAlbaranes As cEnums.eDirecionesDocs
        Get
            If l_UsarDirAlbaranes Then
                Return _UsarDirAlbaranes
            Else
                Throw NoInicializado("UsarDirAlbaranes")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_UsarDirAlbaranes = True
            If _UsarDirAlbaranes <> Value Then
                _UsarDirAlbaranes = Value
                Me.OnPropertyChanged("UsarDirAlbaranes")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Address choice for presupuestos. It is loaded on its own flag.
    ''' </summary>
    <PropID(Props.UsarDirPresupuestos)>
    Property UsarDirPresupuestos As cEnums.eDirecionesDocs
        Get
            If l_UsarDirPresupuestos Then
                Return _UsarDirPresupuestos
            Else
                Throw NoInicializado("UsarDirPresupuestos")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_UsarDirPresupuestos = True
            If _UsarDirPresupuestos <> Value Then
                _UsarDirPresupuestos = Value
                Me.OnPropertyChanged("UsarDirPresupuestos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Address choice for tickets. Reading it before assignment throws even when the other three
    ''' are loaded.
    ''' </summary>
    <PropID(Props.UsarDirTickets)>
    Property UsarDirTickets As cEnums.eDirecionesDocs
        Get
            If l_UsarDirTickets Then
                Return _UsarDirTickets
            Else
                Throw NoInicializado("UsarDirTickets")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_UsarDirTickets = True
            If _UsarDirTickets <> Value Then
                _UsarDirTickets = Value
                Me.OnPropertyChanged("UsarDirTickets")
            End If
        End Set
    End Property


    ''' <summary>
    ''' ID_CuentaIngresos is independent of ID_Cuenta and of ID_CuentaReal.
    ''' </summary>
    <PropID(Props.ID_CuentaIngresos)>
    Property ID_CuentaIngresos As Integer
        Get
            If l_ID_CuentaIngresos Then
                Return _ID_CuentaIngresos
            Else
                Throw NoInicializado("ID_CuentaIngresos")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CuentaIngresos = True
            If _ID_CuentaIngresos <> Value Then
                _ID_CuentaIngresos = Value
                Me.OnPropertyChanged("ID_CuentaIngresos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Retencion is an integer key; 0 is accepted.
    ''' </summary>
    <PropID(Props.ID_Retencion)>
    Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then
                Return _ID_Retencion
            Else
                Throw NoInicializado("ID_Retencion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Retencion = True
            If _ID_Retencion <> Value Then
                _ID_Retencion = Value
                Me.OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' BuzonFANDE is stored as text with no format check.
    ''' </summary>
    <PropID(Props.BuzonFANDE)>
    Property BuzonFANDE As String
        Get
            If l_BuzonFANDE Then
                Return _BuzonFANDE
            Else
                Throw NoInicializado("BuzonFANDE")
            End If
        End Get
        Set(ByVal Value As String)
            l_BuzonFANDE = True
            If Value Is Nothing Then Value = ""
            If Not _BuzonFANDE Is Nothing Then
                If Not _BuzonFANDE.Equals(Value) Then
                    _BuzonFANDE = Value
                    Me.OnPropertyChanged("BuzonFANDE")
                End If
            Else
                _BuzonFANDE = Value
                Me.OnPropertyChanged("BuzonFANDE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No address-format validation is done here; any string, including an empty one, is accepted.
    ''' </summary>
    <PropID(Props.EMailFANDE)>
    Property EMailFANDE As String
        Get
            If l_EMailFANDE Then
                Return _EMailFANDE
            Else
                Throw NoInicializado("EMailFANDE")
            End If
        End Get
        Set(ByVal Value As String)
            l_EMailFANDE = True
            If Value Is Nothing Then Value = ""
            If Not _EMailFANDE Is Nothing Then
                If Not _EMailFANDE.Equals(Value) Then
                    _EMailFANDE = Value
                    Me.OnPropertyChanged("EMailFANDE")
                End If
            Else
                _EMailFANDE = Value
                Me.OnPropertyChanged("EMailFANDE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whatever member or combination is assigned is compared as one number, so any difference
    ''' raises a single change for OpcionesDoc.
    ''' </summary>
    <PropID(Props.OpcionesDoc)>
    Property OpcionesDoc As cEnums.eClientes_OpcionesDoc
        Get
            If l_OpcionesDoc Then
                Return _OpcionesDoc
            Else
                Throw NoInicializado("OpcionesDoc")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_OpcionesDoc)
            l_OpcionesDoc = True
            If _OpcionesDoc <> Value Then
                _OpcionesDoc = Value
                Me.OnPropertyChanged("OpcionesDoc")
            End If
        End Set
    End Property

    ''' <summary>
    ''' URL_Web is stored as given, with no parsing or normalisation beyond Nothing to empty.
    ''' </summary>
    <PropID(Props.URL_Web)>
    Property URL_Web As String
        Get
            If l_URL_Web Then
                Return _URL_Web
            Else
                Throw NoInicializado("URL_Web")
            End If
        End Get
        Set(ByVal Value As String)
            l_URL_Web = True
            If Value Is Nothing Then Value = ""
            If Not _URL_Web Is Nothing Then
                If Not _URL_Web.Equals(Value) Then
                    _URL_Web = Value
                    Me.OnPropertyChanged("URL_Web")
                End If
            Else
                _URL_Web = Value
                Me.OnPropertyChanged("URL_Web")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Opciones is compared as a whole enum value, independently of OpcionesDoc.
    ''' </summary>
    <PropID(Props.Opciones)>
    Property Opciones As cEnums.eClientes_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_Opciones)
            l_Opciones = True
            If _Opciones <> Value Then
                _Opciones = Value
                Me.OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no lower bound on copy counts; 0 and negative numbers are stored like any other
    ''' integer.
    ''' </summary>
    <PropID(Props.Copias_Factura)>
    Property Copias_Factura As Integer
        Get
            If l_Copias_Factura Then
                Return _Copias_Factura
            Else
                Throw NoInicializado("Copias_Factura")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Copias_Factura = True
            If _Copias_Factura <> Value Then
                _Copias_Factura = Value
                Me.OnPropertyChanged("Copias_Factura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copias_Albaran has the same unchecked Integer storage as Copias_Factura.
    ''' </summary>
    <PropID(Props.Copias_Albaran)>
    Property Copias_Albaran As Integer
        Get
            If l_Copias_Albaran Then
                Return _Copias_Albaran
            Else
                Throw NoInicializado("Copias_Albaran")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Copias_Albaran = True
            If _Copias_Albaran <> Value Then
                _Copias_Albaran = Value
                Me.OnPropertyChanged("Copias_Albaran")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copias_Presupuesto is stored independently of the other copy counts.
    ''' </summary>
    <PropID(Props.Copias_Presupuesto)>
    Property Copias_Presupuesto As Integer
        Get
            If l_Copias_Presupuesto Then
                Return _Copias_Presupuesto
            Else
                Throw NoInicializado("Copias_Presupuesto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Copias_Presupuesto = True
            If _Copias_Presupuesto <> Value Then
                _Copias_Presupuesto = Value
                Me.OnPropertyChanged("Copias_Presupuesto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copias_Ticket is the last copy count. Each count is loaded on its own flag.
    ''' </summary>
    <PropID(Props.Copias_Ticket)>
    Property Copias_Ticket As Integer
        Get
            If l_Copias_Ticket Then
                Return _Copias_Ticket
            Else
                Throw NoInicializado("Copias_Ticket")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Copias_Ticket = True
            If _Copias_Ticket <> Value Then
                _Copias_Ticket = Value
                Me.OnPropertyChanged("Copias_Ticket")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cod_NuestraEmpresa is text, so leading zeros and case are significant in the comparison.
    ''' </summary>
    <PropID(Props.Cod_NuestraEmpresa)>
    Property Cod_NuestraEmpresa As String
        Get
            If l_Cod_NuestraEmpresa Then
                Return _Cod_NuestraEmpresa
            Else
                Throw NoInicializado("Cod_NuestraEmpresa")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cod_NuestraEmpresa = True
            If Value Is Nothing Then Value = ""
            If Not _Cod_NuestraEmpresa Is Nothing Then
                If Not _Cod_NuestraEmpresa.Equals(Value) Then
                    _Cod_NuestraEmpresa = Value
                    Me.OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            Else
                _Cod_NuestraEmpresa = Value
                Me.OnPropertyChanged("Cod_NuestraEmpresa")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PedidoMinimo is a Decimal amount; negative values are not rejected.
    ''' </summary>
    <PropID(Props.PedidoMinimo)>
    Property PedidoMinimo As Decimal
        Get
            If l_PedidoMinimo Then
                Return _PedidoMinimo
            Else
                Throw NoInicializado("PedidoMinimo")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_PedidoMinimo = True
            If _PedidoMinimo <> Value Then
                _PedidoMinimo = Value
                Me.OnPropertyChanged("PedidoMinimo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoClienteSCard is a plain Integer, not an enum, so any number is accepted.
    ''' </summary>
    <PropID(Props.TipoClienteSCard)>
    Property TipoClienteSCard As Integer
        Get
            If l_TipoClienteSCard Then
                Return _TipoClienteSCard
            Else
                Throw NoInicializado("TipoClienteSCard")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_TipoClienteSCard = True
            If _TipoClienteSCard <> Value Then
                _TipoClienteSCard = Value
                Me.OnPropertyChanged("TipoClienteSCard")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumSCards is an unchecked Integer count.
    ''' </summary>
    <PropID(Props.NumSCards)>
    Property NumSCards As Integer
        Get
            If l_NumSCards Then
                Return _NumSCards
            Else
                Throw NoInicializado("NumSCards")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NumSCards = True
            If _NumSCards <> Value Then
                _NumSCards = Value
                Me.OnPropertyChanged("NumSCards")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Moneda is an integer key with a silent first set at 0.
    ''' </summary>
    <PropID(Props.ID_Moneda)>
    Property ID_Moneda As Integer
        Get
            If l_ID_Moneda Then
                Return _ID_Moneda
            Else
                Throw NoInicializado("ID_Moneda")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Moneda = True
            If _ID_Moneda <> Value Then
                _ID_Moneda = Value
                Me.OnPropertyChanged("ID_Moneda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The percentage is stored as given with no 0 to 100 check. 150 is accepted, and a change from
    ''' 10 to 10.0 is not notified.
    ''' </summary>
    <PropID(Props.PorcReduccionComisiones)>
    Property PorcReduccionComisiones As Decimal
        Get
            If l_PorcReduccionComisiones Then
                Return _PorcReduccionComisiones
            Else
                Throw NoInicializado("PorcReduccionComisiones")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_PorcReduccionComisiones = True
            If _PorcReduccionComisiones <> Value Then
                _PorcReduccionComisiones = Value
                Me.OnPropertyChanged("PorcReduccionComisiones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer, so values other than 0 and 1 are kept as they are.
    ''' </summary>
    <PropID(Props.NoReintentarEfectoRechazado)>
    Property NoReintentarEfectoRechazado As Integer
        Get
            If l_NoReintentarEfectoRechazado Then
                Return _NoReintentarEfectoRechazado
            Else
                Throw NoInicializado("NoReintentarEfectoRechazado")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NoReintentarEfectoRechazado = True
            If _NoReintentarEfectoRechazado <> Value Then
                _NoReintentarEfectoRechazado = Value
                Me.OnPropertyChanged("NoReintentarEfectoRechazado")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ActivoInternet is an Integer, not a Boolean or the eDBStatus type used by Activo. The two
    ''' columns are set separately.
    ''' </summary>
    <PropID(Props.ActivoInternet)>
    Property ActivoInternet As Integer
        Get
            If l_ActivoInternet Then
                Return _ActivoInternet
            Else
                Throw NoInicializado("ActivoInternet")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ActivoInternet = True
            If _ActivoInternet <> Value Then
                _ActivoInternet = Value
                Me.OnPropertyChanged("ActivoInternet")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CodigoCentroEFactura is stored as text with the usual Nothing handling.
    ''' </summary>
    <PropID(Props.CodigoCentroEFactura)>
    Property CodigoCentroEFactura As String
        Get
            If l_CodigoCentroEFactura Then
                Return _CodigoCentroEFactura
            Else
                Throw NoInicializado("CodigoCentroEFactura")
            End If
        End Get
        Set(ByVal Value As String)
            l_CodigoCentroEFactura = True
            If Value Is Nothing Then Value = ""
            If Not _CodigoCentroEFactura Is Nothing Then
                If Not _CodigoCentroEFactura.Equals(Value) Then
                    _CodigoCentroEFactura = Value
                    Me.OnPropertyChanged("CodigoCentroEFactura")
                End If
            Else
                _CodigoCentroEFactura = Value
                Me.OnPropertyChanged("CodigoCentroEFactura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ReceptorEFactura, ID_PagadorEFactura and ID_ContableEFactura keep only keys; SetValue
    ''' treats the related Props numbers 119 to 121 as unhandled.
    ''' </summary>
    <PropID(Props.ID_ReceptorEFactura)>
    Property ID_ReceptorEFactura As Integer
        Get
            If l_ID_ReceptorEFactura Then
                Return _ID_ReceptorEFactura
            Else
                Throw NoInicializado("ID_ReceptorEFactura")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ReceptorEFactura = True
            If _ID_ReceptorEFactura <> Value Then
                _ID_ReceptorEFactura = Value
                Me.OnPropertyChanged("ID_ReceptorEFactura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_PagadorEFactura is an integer key, independent of the receiver and accounting keys.
    ''' </summary>
    <PropID(Props.ID_PagadorEFactura)>
    Property ID_PagadorEFactura As Integer
        Get
            If l_ID_PagadorEFactura Then
                Return _ID_PagadorEFactura
            Else
                Throw NoInicializado("ID_PagadorEFactura")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PagadorEFactura = True
            If _ID_PagadorEFactura <> Value Then
                _ID_PagadorEFactura = Value
                Me.OnPropertyChanged("ID_PagadorEFactura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_ContableEFactura is an integer key with the same unchecked storage.
    ''' </summary>
    <PropID(Props.ID_ContableEFactura)>
    Property ID_ContableEFactura As Integer
        Get
            If l_ID_ContableEFactura Then
                Return _ID_ContableEFactura
            Else
                Throw NoInicializado("ID_ContableEFactura")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ContableEFactura = True
            If _ID_ContableEFactura <> Value Then
                _ID_ContableEFactura = Value
                Me.OnPropertyChanged("ID_ContableEFactura")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_WebClient is an integer key; the WebClients Props entry (122) has no row property here.
    ''' </summary>
    <PropID(Props.ID_WebClient)>
    Property ID_WebClient As Integer
        Get
            If l_ID_WebClient Then
                Return _ID_WebClient
            Else
                Throw NoInicializado("ID_WebClient")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_WebClient = True
            If _ID_WebClient <> Value Then
                _ID_WebClient = Value
                Me.OnPropertyChanged("ID_WebClient")
            End If
        End Set
    End Property

    ''' <summary>
    ''' WebUser follows the string pattern, with case-sensitive comparison.
    ''' </summary>
    <PropID(Props.WebUser)>
    Property WebUser As String
        Get
            If l_WebUser Then
                Return _WebUser
            Else
                Throw NoInicializado("WebUser")
            End If
        End Get
        Set(ByVal Value As String)
            l_WebUser = True
            If Value Is Nothing Then Value = ""
            If Not _WebUser Is Nothing Then
                If Not _WebUser.Equals(Value) Then
                    _WebUser = Value
                    Me.OnPropertyChanged("WebUser")
                End If
            Else
                _WebUser = Value
                Me.OnPropertyChanged("WebUser")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is kept and compared exactly as given; the getter returns the same string that was
    ''' stored.
    ''' </summary>
    <PropID(Props.WebPassword)>
    Property WebPassword As String
        Get
            If l_WebPassword Then
                Return _WebPassword
            Else
                Throw NoInicializado("WebPassword")
            End If
        End Get
        Set(ByVal Value As String)
            l_WebPassword = True
            If Value Is Nothing Then Value = ""
            If Not _WebPassword Is Nothing Then
                If Not _WebPassword.Equals(Value) Then
                    _WebPassword = Value
                    Me.OnPropertyChanged("WebPassword")
                End If
            Else
                _WebPassword = Value
                Me.OnPropertyChanged("WebPassword")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LocalidadWeb is independent of any address columns held by the base class.
    ''' </summary>
    <PropID(Props.LocalidadWeb)>
    Property LocalidadWeb As String
        Get
            If l_LocalidadWeb Then
                Return _LocalidadWeb
            Else
                Throw NoInicializado("LocalidadWeb")
            End If
        End Get
        Set(ByVal Value As String)
            l_LocalidadWeb = True
            If Value Is Nothing Then Value = ""
            If Not _LocalidadWeb Is Nothing Then
                If Not _LocalidadWeb.Equals(Value) Then
                    _LocalidadWeb = Value
                    Me.OnPropertyChanged("LocalidadWeb")
                End If
            Else
                _LocalidadWeb = Value
                Me.OnPropertyChanged("LocalidadWeb")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ProvinciaWeb is stored as plain text.
    ''' </summary>
    <PropID(Props.ProvinciaWeb)>
    Property ProvinciaWeb As String
        Get
            If l_ProvinciaWeb Then
                Return _ProvinciaWeb
            Else
                Throw NoInicializado("ProvinciaWeb")
            End If
        End Get
        Set(ByVal Value As String)
            l_ProvinciaWeb = True
            If Value Is Nothing Then Value = ""
            If Not _ProvinciaWeb Is Nothing Then
                If Not _ProvinciaWeb.Equals(Value) Then
                    _ProvinciaWeb = Value
                    Me.OnPropertyChanged("ProvinciaWeb")
                End If
            Else
                _ProvinciaWeb = Value
                Me.OnPropertyChanged("ProvinciaWeb")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_FormaEnvio is an integer key; the Logi_Formas Props entry (123) has no row property here.
    ''' </summary>
    <PropID(Props.ID_FormaEnvio)>
    Property ID_FormaEnvio As Integer
        Get
            If l_ID_FormaEnvio Then
                Return _ID_FormaEnvio
            Else
                Throw NoInicializado("ID_FormaEnvio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_FormaEnvio = True
            If _ID_FormaEnvio <> Value Then
                _ID_FormaEnvio = Value
                Me.OnPropertyChanged("ID_FormaEnvio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OrdenZona is an integer position, not validated against ID_Zona.
    ''' </summary>
    <PropID(Props.OrdenZona)>
    Property OrdenZona As Integer
        Get
            If l_OrdenZona Then
                Return _OrdenZona
            Else
                Throw NoInicializado("OrdenZona")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_OrdenZona = True
            If _OrdenZona <> Value Then
                _OrdenZona = Value
                Me.OnPropertyChanged("OrdenZona")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comentario is free text and is separate from ComentarioVisita.
    ''' </summary>
    <PropID(Props.Comentario)>
    Property Comentario As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal Value As String)
            l_Comentario = True
            If Value Is Nothing Then Value = ""
            If Not _Comentario Is Nothing Then
                If Not _Comentario.Equals(Value) Then
                    _Comentario = Value
                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = Value
                Me.OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Messenger_Opciones is compared numerically as one value.
    ''' </summary>
    <PropID(Props.Messenger_Opciones)>
    Property Messenger_Opciones As cEnums.eMessenger_Opciones
        Get
            If l_Messenger_Opciones Then
                Return _Messenger_Opciones
            Else
                Throw NoInicializado("Messenger_Opciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eMessenger_Opciones)
            l_Messenger_Opciones = True
            If _Messenger_Opciones <> Value Then
                _Messenger_Opciones = Value
                Me.OnPropertyChanged("Messenger_Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Messenger_Telefono is text, so formatting characters such as spaces are part of the compared
    ''' value.
    ''' </summary>
    <PropID(Props.Messenger_Telefono)>
    Property Messenger_Telefono As String
        Get
            If l_Messenger_Telefono Then
                Return _Messenger_Telefono
            Else
                Throw NoInicializado("Messenger_Telefono")
            End If
        End Get
        Set(ByVal Value As String)
            l_Messenger_Telefono = True
            If Value Is Nothing Then Value = ""
            If Not _Messenger_Telefono Is Nothing Then
                If Not _Messenger_Telefono.Equals(Value) Then
                    _Messenger_Telefono = Value
                    Me.OnPropertyChanged("Messenger_Telefono")
                End If
            Else
                _Messenger_Telefono = Value
                Me.OnPropertyChanged("Messenger_Telefono")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saldo is only stored here. Like the other Decimals, 5.0 and 5.00 compare equal and do not
    ''' raise a change.
    ''' </summary>
    <PropID(Props.Saldo)>
    Property Saldo As Decimal
        Get
            If l_Saldo Then
                Return _Saldo
            Else
                Throw NoInicializado("Saldo")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Saldo = True
            If _Saldo <> Value Then
                _Saldo = Value
                Me.OnPropertyChanged("Saldo")
            End If
        End Set
    End Property

#Region "Cadenas"

    ''' <summary>
    ''' The Cadenas region holds display or derived text that is filled through its own setters;
    ''' none of these setters reads the columns the text describes.
    ''' </summary>
    <PropID(Props.SexoCadena)>
    Property SexoCadena As String
        Get
            If l_SexoCadena Then
                Return _SexoCadena
            Else
                Throw NoInicializado("SexoCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_SexoCadena = True
            If Value Is Nothing Then Value = ""
            If Not _SexoCadena Is Nothing Then
                If Not _SexoCadena.Equals(Value) Then
                    _SexoCadena = Value
                    Me.OnPropertyChanged("SexoCadena")
                End If
            Else
                _SexoCadena = Value
                Me.OnPropertyChanged("SexoCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SexoLetra is stored independently of SexoCadena and of the Sexo enum.
    ''' </summary>
    <PropID(Props.SexoLetra)>
    Property SexoLetra As String
        Get
            If l_SexoLetra Then
                Return _SexoLetra
            Else
                Throw NoInicializado("SexoLetra")
            End If
        End Get
        Set(ByVal Value As String)
            l_SexoLetra = True
            If Value Is Nothing Then Value = ""
            If Not _SexoLetra Is Nothing Then
                If Not _SexoLetra.Equals(Value) Then
                    _SexoLetra = Value
                    Me.OnPropertyChanged("SexoLetra")
                End If
            Else
                _SexoLetra = Value
                Me.OnPropertyChanged("SexoLetra")
            End If
        End Set
    End Property

    ''' <summary>
    ''' RegFiscalCadena is text that can drift from RegFiscal if only one of them is set.
    ''' </summary>
    <PropID(Props.RegFiscalCadena)>
    Property RegFiscalCadena As String
        Get
            If l_RegFiscalCadena Then
                Return _RegFiscalCadena
            Else
                Throw NoInicializado("RegFiscalCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_RegFiscalCadena = True
            If Value Is Nothing Then Value = ""
            If Not _RegFiscalCadena Is Nothing Then
                If Not _RegFiscalCadena.Equals(Value) Then
                    _RegFiscalCadena = Value
                    Me.OnPropertyChanged("RegFiscalCadena")
                End If
            Else
                _RegFiscalCadena = Value
                Me.OnPropertyChanged("RegFiscalCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoPortesCadena has the same independence from TipoPortes.
    ''' </summary>
    <PropID(Props.TipoPortesCadena)>
    Property TipoPortesCadena As String
        Get
            If l_TipoPortesCadena Then
                Return _TipoPortesCadena
            Else
                Throw NoInicializado("TipoPortesCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoPortesCadena = True
            If Value Is Nothing Then Value = ""
            If Not _TipoPortesCadena Is Nothing Then
                If Not _TipoPortesCadena.Equals(Value) Then
                    _TipoPortesCadena = Value
                    Me.OnPropertyChanged("TipoPortesCadena")
                End If
            Else
                _TipoPortesCadena = Value
                Me.OnPropertyChanged("TipoPortesCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DistribucionCargosCadena is text for DistribucionCargos, set separately.
    ''' </summary>
    <PropID(Props.DistribucionCargosCadena)>
    Property DistribucionCargosCadena As String
        Get
            If l_DistribucionCargosCadena Then
                Return _DistribucionCargosCadena
            Else
                Throw NoInicializado("DistribucionCargosCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_DistribucionCargosCadena = True
            If Value Is Nothing Then Value = ""
            If Not _DistribucionCargosCadena Is Nothing Then
                If Not _DistribucionCargosCadena.Equals(Value) Then
                    _DistribucionCargosCadena = Value
                    Me.OnPropertyChanged("DistribucionCargosCadena")
                End If
            Else
                _DistribucionCargosCadena = Value
                Me.OnPropertyChanged("DistribucionCargosCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NombreTipo is loaded on its own flag; Tipo does not fill it.
    ''' </summary>
    <PropID(Props.NombreTipo)>
    Property NombreTipo As String
        Get
            If l_NombreTipo Then
                Return _NombreTipo
            Else
                Throw NoInicializado("NombreTipo")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreTipo = True
            If Value Is Nothing Then Value = ""
            If Not _NombreTipo Is Nothing Then
                If Not _NombreTipo.Equals(Value) Then
                    _NombreTipo = Value
                    Me.OnPropertyChanged("NombreTipo")
                End If
            Else
                _NombreTipo = Value
                Me.OnPropertyChanged("NombreTipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoCadena is separate from NombreTipo even though both relate to Tipo by name.
    ''' </summary>
    <PropID(Props.TipoCadena)>
    Property TipoCadena As String
        Get
            If l_TipoCadena Then
                Return _TipoCadena
            Else
                Throw NoInicializado("TipoCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoCadena = True
            If Value Is Nothing Then Value = ""
            If Not _TipoCadena Is Nothing Then
                If Not _TipoCadena.Equals(Value) Then
                    _TipoCadena = Value
                    Me.OnPropertyChanged("TipoCadena")
                End If
            Else
                _TipoCadena = Value
                Me.OnPropertyChanged("TipoCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NIFSinParentesis is filled only through this setter; it does no stripping of its own.
    ''' </summary>
    <PropID(Props.NIFSinParentesis)>
    Property NIFSinParentesis As String
        Get
            If l_NIFSinParentesis Then
                Return _NIFSinParentesis
            Else
                Throw NoInicializado("NIFSinParentesis")
            End If
        End Get
        Set(ByVal Value As String)
            l_NIFSinParentesis = True
            If Value Is Nothing Then Value = ""
            If Not _NIFSinParentesis Is Nothing Then
                If Not _NIFSinParentesis.Equals(Value) Then
                    _NIFSinParentesis = Value
                    Me.OnPropertyChanged("NIFSinParentesis")
                End If
            Else
                _NIFSinParentesis = Value
                Me.OnPropertyChanged("NIFSinParentesis")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoIdentificacionCadena is text stored independently of the enum.
    ''' </summary>
    <PropID(Props.TipoIdentificacionCadena)>
    Property TipoIdentificacionCadena As String
        Get
            If l_TipoIdentificacionCadena Then
                Return _TipoIdentificacionCadena
            Else
                Throw NoInicializado("TipoIdentificacionCadena")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoIdentificacionCadena = True
            If Value Is Nothing Then Value = ""
            If Not _TipoIdentificacionCadena Is Nothing Then
                If Not _TipoIdentificacionCadena.Equals(Value) Then
                    _TipoIdentificacionCadena = Value
                    Me.OnPropertyChanged("TipoIdentificacionCadena")
                End If
            Else
                _TipoIdentificacionCadena = Value
                Me.OnPropertyChanged("TipoIdentificacionCadena")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TipoIdentificacionLetra is the letter form, loaded separately from the Cadena form.
    ''' </summary>
    <PropID(Props.TipoIdentificacionLetra)>
    Property TipoIdentificacionLetra As String
        Get
            If l_TipoIdentificacionLetra Then
                Return _TipoIdentificacionLetra
            Else
                Throw NoInicializado("TipoIdentificacionLetra")
            End If
        End Get
        Set(ByVal Value As String)
            l_TipoIdentificacionLetra = True
            If Value Is Nothing Then Value = ""
            If Not _TipoIdentificacionLetra Is Nothing Then
                If Not _TipoIdentificacionLetra.Equals(Value) Then
                    _TipoIdentificacionLetra = Value
                    Me.OnPropertyChanged("TipoIdentificacionLetra")
                End If
            Else
                _TipoIdentificacionLetra = Value
                Me.OnPropertyChanged("TipoIdentificacionLetra")
            End If
        End Set
    End Property


    ''' <summary>
    ''' NombreFiscalReal is not derived from NombreFiscal in this class.
    ''' </summary>
    <PropID(Props.NombreFiscalReal)>
    Property NombreFiscalReal As String
        Get
            If l_NombreFiscalReal Then
                Return _NombreFiscalReal
            Else
                Throw NoInicializado("NombreFiscalReal")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreFiscalReal = True
            If Value Is Nothing Then Value = ""
            If Not _NombreFiscalReal Is Nothing Then
                If Not _NombreFiscalReal.Equals(Value) Then
                    _NombreFiscalReal = Value
                    Me.OnPropertyChanged("NombreFiscalReal")
                End If
            Else
                _NombreFiscalReal = Value
                Me.OnPropertyChanged("NombreFiscalReal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_CuentaReal is an Integer stored like the other keys; it is not computed from ID_Cuenta.
    ''' </summary>
    <PropID(Props.ID_CuentaReal)>
    Property ID_CuentaReal As Integer
        Get
            If l_ID_CuentaReal Then
                Return _ID_CuentaReal
            Else
                Throw NoInicializado("ID_CuentaReal")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CuentaReal = True
            If _ID_CuentaReal <> Value Then
                _ID_CuentaReal = Value
                Me.OnPropertyChanged("ID_CuentaReal")
            End If
        End Set
    End Property

#End Region 'Cadenas

    ''' <summary>
    ''' Reference to a related row of the same class. It has no load flag, so it simply starts as
    ''' Nothing.
    ''' </summary>
    Protected _Clientes_FichaFiscal As Clientes_NET_Row

    ''' <summary>
    ''' The getter returns Nothing until something is assigned, instead of throwing. The setter
    ''' raises a change on every assignment, even when the same row is assigned again, because there
    ''' is no comparison.
    ''' </summary>
    <PropID(Props.Clientes_FichaFiscal)> _
    Property Clientes_FichaFiscal() As Clientes_NET_Row
        Get
            Return _Clientes_FichaFiscal
        End Get
        Set(ByVal Value As Clientes_NET_Row)
            ' ChangeHandlers is called before the field is overwritten, so it still receives the
            ' outgoing row. Swapping this line with the next would pass the new row as both
            ' arguments.
            ChangeHandlers(_Clientes_FichaFiscal, Value)
            _Clientes_FichaFiscal = Value
            Me.OnPropertyChanged("Clientes_FichaFiscal")
        End Set
    End Property


#Region "Leer de PersonalEvnevio"

    ''' <summary>
    ''' Load flag for NombreApellidos, the combined name column. It is independent of Apellido1 and
    ''' Apellido2.
    ''' </summary>
    Protected l_NombreApellidos As Boolean
    Protected _NombreApellidos As String
    ''' <summary>
    ''' NombreApellidos is a combined name that this class only stores; assigning the surnames does
    ''' not rebuild it.
    ''' </summary>
    <PropID(Props.NombreApellidos)>
    Property NombreApellidos As String
        Get
            If l_NombreApellidos Then
                Return _NombreApellidos
            Else
                Throw NoInicializado("NombreApellidos")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreApellidos = True
            If Value Is Nothing Then Value = ""
            If Not _NombreApellidos Is Nothing Then
                If Not _NombreApellidos.Equals(Value) Then
                    _NombreApellidos = Value
                    Me.OnPropertyChanged("NombreApellidos")
                End If
            Else
                _NombreApellidos = Value
                Me.OnPropertyChanged("NombreApellidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Load flag for Apellidos, separate from the flags of the two individual surnames.
    ''' </summary>
    Protected l_Apellidos As Boolean
    Protected _Apellidos As String
    ''' <summary>
    ''' Apellidos holds both surnames as one string, set independently of Apellido1 and Apellido2.
    ''' </summary>
    <PropID(Props.Apellidos)>
    Property Apellidos As String
        Get
            If l_Apellidos Then
                Return _Apellidos
            Else
                Throw NoInicializado("Apellidos")
            End If
        End Get
        Set(ByVal Value As String)
            l_Apellidos = True
            If Value Is Nothing Then Value = ""
            If Not _Apellidos Is Nothing Then
                If Not _Apellidos.Equals(Value) Then
                    _Apellidos = Value
                    Me.OnPropertyChanged("Apellidos")
                End If
            Else
                _Apellidos = Value
                Me.OnPropertyChanged("Apellidos")
            End If
        End Set
    End Property

#End Region 'Leer de PersonalEvnevio

#Region "Tabla ClientesX"

    ''' <summary>
    ''' Reference to the related ClientesX row. It starts as Nothing and has no load flag.
    ''' </summary>
    Protected _ClientesX As ClientesX_NET_Row

    ''' <summary>
    ''' The same reference pattern as Clientes_FichaFiscal: no equality check, and every set raises
    ''' a change.
    ''' </summary>
    <PropID(Props.ClientesX)> _
    Public Property ClientesX As ClientesX_NET_Row
        Get
            Return _ClientesX
        End Get
        Set(value As ClientesX_NET_Row)
            ' ChangeHandlers receives the old row before it is replaced, keeping the same ordering
            ' rule as the other row references.
            ChangeHandlers(_ClientesX, value)
            _ClientesX = value
            Me.OnPropertyChanged("ClientesX")
        End Set
    End Property

#End Region 'Tabla ClientesX

#Region "Lista ClientesX"

    ''' <summary>
    ''' Backing field for the ClientesX list. It is created on first access by the property below.
    ''' </summary>
    Protected _ClientesXList As ClientesX_NET_List
    ''' <summary>
    ''' Lazily creates the list, so reading it never returns Nothing. The list has no setter, so
    ''' callers fill the instance they get back.
    ''' </summary>
    Public ReadOnly Property ClientesXList As ClientesX_NET_List
        Get
            ' The list is created only once per row; after that the same instance is returned on
            ' every call.
            If _ClientesXList Is Nothing Then
                _ClientesXList = New ClientesX_NET_List
                ' ControlarCambios is copied once, at creation. Changing the row's
                ' ControlarCambios afterwards does not update an already created list through this
                ' getter.
                _ClientesXList.ControlarCambios = ControlarCambios
            End If
            Return _ClientesXList
        End Get
    End Property

#End Region 'Lista ClientesX

#Region "Vinculo a ClientesPub"

    ''' <summary>
    ''' Reference to a ClientesRow, a different row type from this class.
    ''' </summary>
    Protected _ClientesLocal As ClientesRow
    ''' <summary>
    ''' There is no PropID attribute and no SetValue case, so this link can only be set through the
    ''' property itself. Each set calls ChangeHandlers with the old value and raises a change.
    ''' </summary>
    Public Property ClientesLocal As ClientesRow
        Get
            Return _ClientesLocal
        End Get
        Set(ByVal Value As ClientesRow)
            ChangeHandlers(_ClientesLocal, Value)
            _ClientesLocal = Value
            Me.OnPropertyChanged("ClientesLocal")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Load flag for DiasSemana, declared here rather than with the other fields.
    ''' </summary>
    Protected l_DiasSemana As Boolean
    Protected _DiasSemana As eDiasSemanaBitMask
    ''' <summary>
    ''' A bitmask compared as one number. Replacing one day bit with another changes the number, so
    ''' a single change is raised for the whole property.
    ''' </summary>
    <PropID(Props.DiasSemana)>
    Property DiasSemana As eDiasSemanaBitMask
        Get
            If l_DiasSemana Then
                Return _DiasSemana
            Else
                Throw NoInicializado("DiasSemana")
            End If
        End Get
        Set(ByVal Value As eDiasSemanaBitMask)
            l_DiasSemana = True
            If _DiasSemana <> Value Then
                _DiasSemana = Value
                Me.OnPropertyChanged("DiasSemana")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Generic setter keyed by Props number. The matching property setter runs, so load flags,
    ''' Nothing handling and change notifications all apply. lSet comes back True when the number
    ''' was handled and False otherwise. A failed conversion throws before any setter runs, leaving
    ''' lSet as the caller passed it.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' Option Strict On forbids implicit narrowing from Object, so every case converts
        ' explicitly to the property's type.
        Select Case nID_Property
            Case Props.Activo
                ' The enum conversion takes the boxed value as given; a number with no declared
                ' member is still stored.
                Activo = CType(xValue, cFichaDBBase.eDBStatus)
            Case Props.FechaAlta
                ' CDate parses a string argument with the current culture, so the same text can
                ' give different dates on differently configured machines.
                FechaAlta = CDate(xValue)
            Case Props.FechaModificacion
                FechaModificacion = CDate(xValue)
            Case Props.NIF
                ' If CStr returns Nothing, the NIF setter still stores an empty string, so the
                ' column ends up loaded and non-Nothing.
                NIF = CStr(xValue)
            Case Props.Referencia
                Referencia = CStr(xValue)
            Case Props.Apellido1
                Apellido1 = CStr(xValue)
            Case Props.Apellido2
                Apellido2 = CStr(xValue)
            Case Props.AliasNombre
                AliasNombre = CStr(xValue)
            Case Props.Cargo
                Cargo = CStr(xValue)
            Case Props.FechaNacimiento
                FechaNacimiento = CDate(xValue)
            Case Props.Sexo
                Sexo = CType(xValue, cEnums.eSexo)
            Case Props.Tipo
                Tipo = CType(xValue, cEnums.eClientes_Tipo)
            Case Props.ID_FichaFiscal
                ' CInt rounds fractional input to the nearest integer and breaks ties to even: 2.5
                ' becomes 2 and 3.5 becomes 4. Out-of-range values throw an overflow exception.
                ID_FichaFiscal = CInt(xValue)
            Case Props.ID_FichaVarios
                ID_FichaVarios = CInt(xValue)
            Case Props.ID_Grupo
                ID_Grupo = CInt(xValue)
            Case Props.Aux1
                Aux1 = CStr(xValue)
            Case Props.Aux2
                Aux2 = CStr(xValue)
            Case Props.Aux3
                Aux3 = CStr(xValue)
            Case Props.Aux4
                Aux4 = CStr(xValue)
            Case Props.Aux5
                Aux5 = CStr(xValue)
            Case Props.Aux6
                Aux6 = CStr(xValue)
            Case Props.EtiquetaFiscal
                EtiquetaFiscal = CStr(xValue)
            Case Props.ComentarioVisita
                ComentarioVisita = CStr(xValue)
            Case Props.EtiquetaEnvio
                EtiquetaEnvio = CStr(xValue)
            Case Props.NombreFiscal
                NombreFiscal = CStr(xValue)
            Case Props.RegFiscal
                RegFiscal = CType(xValue, cEnums.eRegFiscal)
            Case Props.ID_Zona
                ID_Zona = CInt(xValue)
            Case Props.ID_Transportista
                ID_Transportista = CInt(xValue)
            Case Props.ID_ContactoExterno
                ID_ContactoExterno = CInt(xValue)
            Case Props.TipoPortes
                TipoPortes = CType(xValue, cEnums.eTipoPortes)
            Case Props.Horario
                Horario = CStr(xValue)
            Case Props.TarjetaCredito
                TarjetaCredito = CStr(xValue)
            Case Props.CaducidadTCredito
                CaducidadTCredito = CDate(xValue)
            Case Props.CodigoTarjetaCliente
                CodigoTarjetaCliente = CStr(xValue)
            Case Props.Riesgo
                ' CDec also follows the current culture when the argument is a string, which
                ' affects the decimal separator.
                Riesgo = CDec(xValue)
            Case Props.NumDocsRiesgo
                NumDocsRiesgo = CInt(xValue)
            Case Props.Cuota
                Cuota = CDec(xValue)
            Case Props.Aviso
                Aviso = CStr(xValue)
            Case Props.ID_Agencia
                ID_Agencia = CInt(xValue)
            Case Props.ID_TipoContingente
                ID_TipoContingente = CInt(xValue)
            Case Props.DistribucionCargos
                DistribucionCargos = CType(xValue, cEnums.eClientes_DistribucionCargos)
            Case Props.ID_PaisNacionalidad
                ID_PaisNacionalidad = CInt(xValue)
            Case Props.ID_GrupoINE
                ID_GrupoINE = CInt(xValue)
            Case Props.FechaExpedicion
                FechaExpedicion = CDate(xValue)
            Case Props.FechaUltimaVisita
                FechaUltimaVisita = CDate(xValue)
            Case Props.TipoINE
                TipoINE = CType(xValue, cEnums.eTipoINE)
            Case Props.TipoIdentificacion
                TipoIdentificacion = CType(xValue, cEnums.eTipoIdentificacion)
            Case Props.ID_Cuenta
                ID_Cuenta = CInt(xValue)
            Case Props.UsarDirFacturas
                UsarDirFacturas = CType(xValue, cEnums.eDirecionesDocs)
            Case Props.UsarDirAlbaranes
                UsarDirAlbaranes = CType(xValue, cEnums.eDirecionesDocs)
            Case Props.UsarDirPresupuestos
                UsarDirPresupuestos = CType(xValue, cEnums.eDirecionesDocs)
            Case Props.UsarDirTickets
                UsarDirTickets = CType(xValue, cEnums.eDirecionesDocs)
            Case Props.ID_CuentaIngresos
                ID_CuentaIngresos = CInt(xValue)
            Case Props.ID_Retencion
                ID_Retencion = CInt(xValue)
            Case Props.BuzonFANDE
                BuzonFANDE = CStr(xValue)
            Case Props.EMailFANDE
                EMailFANDE = CStr(xValue)
            Case Props.OpcionesDoc
                OpcionesDoc = CType(xValue, cEnums.eClientes_OpcionesDoc)
            Case Props.URL_Web
                URL_Web = CStr(xValue)
            Case Props.Opciones
                Opciones = CType(xValue, cEnums.eClientes_Opciones)
            Case Props.Copias_Factura
                Copias_Factura = CInt(xValue)
            Case Props.Copias_Albaran
                Copias_Albaran = CInt(xValue)
            Case Props.Copias_Presupuesto
                Copias_Presupuesto = CInt(xValue)
            Case Props.Copias_Ticket
                Copias_Ticket = CInt(xValue)
            Case Props.Cod_NuestraEmpresa
                Cod_NuestraEmpresa = CStr(xValue)
            Case Props.PedidoMinimo
                PedidoMinimo = CDec(xValue)
            Case Props.TipoClienteSCard
                TipoClienteSCard = CInt(xValue)
            Case Props.NumSCards
                NumSCards = CInt(xValue)
            Case Props.ID_Moneda
                ID_Moneda = CInt(xValue)
            Case Props.PorcReduccionComisiones
                PorcReduccionComisiones = CDec(xValue)
            Case Props.NoReintentarEfectoRechazado
                NoReintentarEfectoRechazado = CInt(xValue)
            Case Props.ActivoInternet
                ActivoInternet = CInt(xValue)
            Case Props.CodigoCentroEFactura
                CodigoCentroEFactura = CStr(xValue)
            Case Props.ID_ReceptorEFactura
                ID_ReceptorEFactura = CInt(xValue)
            Case Props.ID_PagadorEFactura
                ID_PagadorEFactura = CInt(xValue)
            Case Props.ID_ContableEFactura
                ID_ContableEFactura = CInt(xValue)
            Case Props.ID_WebClient
                ID_WebClient = CInt(xValue)
            Case Props.WebUser
                WebUser = CStr(xValue)
            Case Props.WebPassword
                WebPassword = CStr(xValue)
            Case Props.LocalidadWeb
                LocalidadWeb = CStr(xValue)
            Case Props.ProvinciaWeb
                ProvinciaWeb = CStr(xValue)
            Case Props.ID_FormaEnvio
                ID_FormaEnvio = CInt(xValue)
            Case Props.OrdenZona
                OrdenZona = CInt(xValue)
            Case Props.Comentario
                Comentario = CStr(xValue)
            Case Props.Messenger_Opciones
                Messenger_Opciones = CType(xValue, cEnums.eMessenger_Opciones)
            Case Props.Messenger_Telefono
                Messenger_Telefono = CStr(xValue)
            ' The DiasSemana case is placed in Props order, between Messenger_Telefono and Saldo.
            Case Props.DiasSemana
                DiasSemana = CType(xValue, eDiasSemanaBitMask)
            Case Props.Saldo
                Saldo = CDec(xValue)
            Case Props.SexoCadena
                SexoCadena = CStr(xValue)
            Case Props.SexoLetra
                SexoLetra = CStr(xValue)
            Case Props.RegFiscalCadena
                RegFiscalCadena = CStr(xValue)
            Case Props.TipoPortesCadena
                TipoPortesCadena = CStr(xValue)
            Case Props.DistribucionCargosCadena
                DistribucionCargosCadena = CStr(xValue)
            Case Props.NombreTipo
                NombreTipo = CStr(xValue)
            Case Props.TipoCadena
                TipoCadena = CStr(xValue)
            Case Props.NIFSinParentesis
                NIFSinParentesis = CStr(xValue)
            Case Props.TipoIdentificacionCadena
                TipoIdentificacionCadena = CStr(xValue)
            Case Props.TipoIdentificacionLetra
                TipoIdentificacionLetra = CStr(xValue)
            Case Props.NombreFiscalReal
                NombreFiscalReal = CStr(xValue)
            Case Props.ID_CuentaReal
                ID_CuentaReal = CInt(xValue)
            Case Props.NombreApellidos
                NombreApellidos = CStr(xValue)
            Case Props.Apellidos
                Apellidos = CStr(xValue)
            ' CType passes Nothing through, so SetValue can clear the related row; the setter
            ' still calls ChangeHandlers and raises a change.
            Case Props.Clientes_FichaFiscal
                Clientes_FichaFiscal = CType(xValue, Clientes_NET_Row)
            Case Props.ClientesX
                ClientesX = CType(xValue, ClientesX_NET_Row)
            ' Numbers 103 to 127 and any number outside Props end up here.
            Case Else
                ' lSet is set to False and the method exits at once, so the True assignment after
                ' End Select cannot overwrite it.
                lSet = False
                Exit Sub
        End Select
        ' This line is reached only when one of the cases above ran without throwing.
        lSet = True
    End Sub


    ''' <summary>
    ''' The numbers are explicit, and the PropID attributes and SetValue cases refer to them by
    ''' name. Renaming a member is therefore consistent within this class, but changing a number
    ''' affects any caller that passes raw integers to SetValue.
    ''' </summary>
    Public Enum Props
        Activo = 1
        FechaAlta = 2 'Fecha de alta
        FechaModificacion = 3 'Fecha de modificación
        NIF = 4
        Referencia = 5
        Apellido1 = 6
        Apellido2 = 7
        AliasNombre = 8
        Cargo = 9
        FechaNacimiento = 10
        Sexo = 11 'Masculino/Femenino
        Tipo = 12
        ID_FichaFiscal = 13
        ID_FichaVarios = 14
        ID_Grupo = 15
        Aux1 = 16
        Aux2 = 17
        Aux3 = 18
        Aux4 = 19
        Aux5 = 20
        Aux6 = 21
        EtiquetaFiscal = 22
        ComentarioVisita = 23
        EtiquetaEnvio = 24
        NombreFiscal = 25
        RegFiscal = 26
        ID_Zona = 27
        ID_Transportista = 28
        ID_ContactoExterno = 29
        TipoPortes = 30
        Horario = 31
        TarjetaCredito = 32
        CaducidadTCredito = 33
        CodigoTarjetaCliente = 34
        Riesgo = 35
        NumDocsRiesgo = 36
        Cuota = 37
        Aviso = 38
        ID_Agencia = 39
        ID_TipoContingente = 40
        DistribucionCargos = 41
        ID_PaisNacionalidad = 42
        ID_GrupoINE = 43
        FechaExpedicion = 44
        FechaUltimaVisita = 45
        TipoINE = 46
        TipoIdentificacion = 47
        ID_Cuenta = 48
        UsarDirFacturas = 49
        UsarDirAlbaranes = 50
        UsarDirPresupuestos = 51
        UsarDirTickets = 52
        ID_CuentaIngresos = 53
        ID_Retencion = 54
        BuzonFANDE = 55
        EMailFANDE = 56
        OpcionesDoc = 57
        URL_Web = 58
        Opciones = 59
        Copias_Factura = 60
        Copias_Albaran = 61
        Copias_Presupuesto = 62
        Copias_Ticket = 63
        Cod_NuestraEmpresa = 64
        PedidoMinimo = 65
        TipoClienteSCard = 66
        NumSCards = 67
        ID_Moneda = 68
        PorcReduccionComisiones = 69
        NoReintentarEfectoRechazado = 70
        ActivoInternet = 71 'Si está activo el cliente en sincronización internet
        CodigoCentroEFactura = 72
        ID_ReceptorEFactura = 73
        ID_PagadorEFactura = 74
        ID_ContableEFactura = 75
        ID_WebClient = 76
        WebUser = 77
        WebPassword = 78
        LocalidadWeb = 79
        ProvinciaWeb = 80
        ID_FormaEnvio = 81
        OrdenZona = 82
        Comentario = 83
        Messenger_Opciones = 84
        Messenger_Telefono = 85
        ''' <summary>
        ''' DiasSemana is the only member whose property type, eDiasSemanaBitMask, is referenced
        ''' without the cEnums qualifier.
        ''' </summary>
        DiasSemana = 86
        Saldo = 87
        SexoCadena = 88
        SexoLetra = 89
        RegFiscalCadena = 90
        TipoPortesCadena = 91
        DistribucionCargosCadena = 92
        NombreTipo = 93
        TipoCadena = 94
        NIFSinParentesis = 95
        TipoIdentificacionCadena = 96
        TipoIdentificacionLetra = 97
        NombreFiscalReal = 98
        ID_CuentaReal = 99 'Cuenta contable real (con la 4301 de clientes para consolidado de grupo
        NombreApellidos = 100
        Apellidos = 101
        ''' <summary>
        ''' From here on the members mostly name related records. Only Clientes_FichaFiscal and
        ''' ClientesX are handled by SetValue.
        ''' </summary>
        Clientes_FichaFiscal = 102
        Clientes_FichaVarios = 103
        Arboles_Grupo = 104
        Comisionistas_Agente1 = 105
        Comisionistas_Agente2 = 106
        Comisionistas_Agente3 = 107
        Zonas = 108
        Transportistas = 109
        ContactosExternos = 110
        Clientes_Agencia = 111
        Arboles_TipoContingente = 112
        Paises_PaisNacionalidad = 113
        Grupos_GrupoINE = 114
        Cuentas = 115
        Cuentas_CuentaIngresos = 116
        Retenciones = 117
        Monedas = 118
        Clientes_ReceptorEFactura = 119
        Clientes_PagadorEFactura = 120
        Clientes_ContableEFactura = 121
        WebClients = 122
        Logi_Formas = 123
        CamposAuxiliares = 124
        CamposAuxiliares_FichaMedica = 125
        ''' <summary>
        ''' ID_CtaBancariaDefecto and ID_MandatoDefecto are named like ID columns but have no
        ''' property or SetValue case in this class.
        ''' </summary>
        ID_CtaBancariaDefecto = 126
        ID_MandatoDefecto = 127
        ''' <summary>
        ''' ClientesX is the highest number and the last member handled by SetValue.
        ''' </summary>
        ClientesX = 128
    End Enum

End Class
