' Holds one customer record as typed properties, each backed by a protected value field and a
' protected Boolean flag that records whether the value has been assigned. Reading a flagged
' property before its setter has run throws the exception built by NoInicializado with that
' property's name, so whatever fills the row must assign every field a caller will later read.
' Setters mark the flag first, then store the value and call OnPropertyChanged only when it
' differs from the stored one. Related row objects and the receivables list carry no flag and are
' stored apart from the scalar ID fields, and nothing here keeps the two in step.
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' Every flagged property below follows the same contract, so adding a field means declaring both
''' an l_ flag and a _ backing field and copying the getter's throw and the setter's
''' flag-then-compare order. Forgetting the flag assignment in a new setter would make its getter
''' throw even after a value was set.
''' </summary>
Public Class ClientesRow
    Inherits cRowBase
    ''' <summary>
    ''' One flag per numeric or enum field. Each starts False, so every getter that checks it throws
    ''' until the matching setter runs at least once, whatever value it is given.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_ID_Provincia As Boolean
    Protected l_ID_Ubicacion As Boolean
    Protected l_RegFiscal As Boolean
    Protected l_ID_Tarifa As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_Origen As Boolean
    Protected l_ID_TarifaExcepciones As Boolean
    Protected l_ID_Agente1 As Boolean
    Protected l_ID_Agente2 As Boolean
    Protected l_ID_Agente3 As Boolean
    Protected l_ID_Empresa As Boolean
    Protected l_ID_Zona As Boolean
    Protected l_OrdenZona As Boolean
    Protected l_NumDocsRiesgo As Boolean

    ''' <summary>
    ''' Backing fields for the flagged Integer properties. They start at 0, so a first assignment of
    ''' 0 raises no change notice, though the flag still becomes True.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_Pais As Integer
    Protected _ID_Provincia As Integer
    Protected _ID_Ubicacion As Integer
    Protected _ID_Tarifa As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_Origen As Integer
    Protected _ID_TarifaExcepciones As Integer
    Protected _ID_Agente1 As Integer
    Protected _ID_Agente2 As Integer
    Protected _ID_Agente3 As Integer
    Protected _ID_Empresa As Integer
    Protected _ID_Zona As Integer
    Protected _OrdenZona As Integer
    Protected _NumDocsRiesgo As Integer
    ''' <summary>
    ''' Starts at the enum's zero value. A first assignment of that same value sets l_RegFiscal but
    ''' raises no notice, as with the Integer fields.
    ''' </summary>
    Protected _RegFiscal As cEnums.eRegFiscal

    Public Property evnevioID() As Integer
        Get
            ' Guard shared by every flagged getter: an unassigned field surfaces as an exception
            ' naming the property, never as a silent default of 0.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the comparison. On a new row _evnevioID is already 0, so
            ' assigning 0 raises no notice, but the getter must still return 0 from then on
            ' instead of throwing.
            l_evnevioID = True
            If Not _evnevioID.Equals(Value) Then
                _evnevioID = Value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stado de un cliente
    ''' </summary>
    Public Property Activo() As Integer
        Get
            ' Same guard as evnevioID; a row that never had Activo assigned throws here rather
            ' than reporting 0.
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Activo = True
            ' Equals on two Integer values compares them numerically, so reassigning the current
            ' value changes nothing and raises no notice.
            If Not _Activo.Equals(Value) Then
                _Activo = Value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flags for the three Date fields, declared apart from the others but following the same rule.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaUltimaVisita As Boolean

    ''' <summary>
    ''' Date backing fields start at Date.MinValue, so assigning that value to a fresh row sets the
    ''' flag without a notice.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaUltimaVisita As Date

    ''' <summary>
    ''' Throws until assigned; once assigned, returns the stored Date unchanged.
    ''' </summary>
    Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            ' DateTime.Equals compares tick counts only, so a new value with the same ticks but a
            ' different Kind counts as equal: it is neither stored nor announced, and the old Kind
            ' stays.
            If Not _FechaAlta.Equals(Value) Then
                _FechaAlta = Value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same flag-then-compare pattern as FechaAlta; an unassigned value throws on read.
    ''' </summary>
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(Value) Then
                _FechaModificacion = Value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern again; the Date.MinValue default is hidden behind the throw until a setter
    ''' runs.
    ''' </summary>
    Public Property FechaUltimaVisita() As Date
        Get
            If l_FechaUltimaVisita Then
                Return _FechaUltimaVisita
            Else
                Throw NoInicializado("FechaUltimaVisita")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaUltimaVisita = True
            If Not _FechaUltimaVisita.Equals(Value) Then
                _FechaUltimaVisita = Value
                OnPropertyChanged("FechaUltimaVisita")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Flags for the first group of String fields. The backing strings start as Nothing, so the
    ''' setters below must handle a null current value.
    ''' </summary>
    Protected l_Nombre As Boolean
    Protected l_NombreFiscal As Boolean
    Protected l_Apellidos As Boolean
    Protected l_NIF As Boolean

    ''' <summary>
    ''' Campos Texto de la clase
    ''' </summary>
    Protected _Nombre As String
    ''' <summary>
    ''' String backing fields; Nothing until assigned and may be set back to Nothing.
    ''' </summary>
    Protected _NombreFiscal As String
    Protected _Apellidos As String
    Protected _NIF As String


    ''' <summary>
    ''' Returns whatever string was last stored, including Nothing if Nothing was assigned; only a
    ''' never-assigned field throws.
    ''' </summary>
    Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal Value As String)
            l_Nombre = True
            ' The null test comes first because calling Equals on a Nothing field would throw.
            ' Trace: stored "Ana", new Nothing gives "Ana".Equals(Nothing) = False, so the field
            ' becomes Nothing and a notice is raised. Stored Nothing and new Nothing leaves the
            ' field unchanged with no notice, but the flag is now True and the getter returns
            ' Nothing.
            If Not _Nombre Is Nothing Then
                ' String.Equals is ordinal and case-sensitive: replacing "ana" with "Ana" counts
                ' as a change and raises a notice.
                If Not _Nombre.Equals(Value) Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            Else
                ' With no current value, only a non-null value is stored and announced; an empty
                ' string "" is non-null, so it is stored and raises a notice.
                If Not Value Is Nothing Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same null-aware String setter as Nombre, so Nothing and case-only changes behave the same
    ''' way.
    ''' </summary>
    Public Property NombreFiscal() As String
        Get
            If l_NombreFiscal Then
                Return _NombreFiscal
            Else
                Throw NoInicializado("NombreFiscal")
            End If
        End Get
        Set(ByVal Value As String)
            l_NombreFiscal = True
            If Not _NombreFiscal Is Nothing Then
                If Not _NombreFiscal.Equals(Value) Then
                    _NombreFiscal = Value
                    OnPropertyChanged("NombreFiscal")
                End If
            Else
                If Not Value Is Nothing Then
                    _NombreFiscal = Value
                    OnPropertyChanged("NombreFiscal")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Nombre. Setting Apellidos does not touch NombreApellidos, which has its own
    ''' field and flag further down.
    ''' </summary>
    Public Property Apellidos() As String
        Get
            If l_Apellidos Then
                Return _Apellidos
            Else
                Throw NoInicializado("Apellidos")
            End If
        End Get
        Set(ByVal Value As String)
            l_Apellidos = True
            If Not _Apellidos Is Nothing Then
                If Not _Apellidos.Equals(Value) Then
                    _Apellidos = Value
                    OnPropertyChanged("Apellidos")
                End If
            Else
                If Not Value Is Nothing Then
                    _Apellidos = Value
                    OnPropertyChanged("Apellidos")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null-aware pattern. The value is stored exactly as given; no trimming or format check
    ''' is applied.
    ''' </summary>
    Public Property NIF() As String
        Get

            If l_NIF Then
                Return _NIF
            Else
                Throw NoInicializado("NIF")
            End If

        End Get
        Set(ByVal Value As String)
            l_NIF = True
            If Not _NIF Is Nothing Then
                If Not _NIF.Equals(Value) Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            Else
                If Not Value Is Nothing Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Pais
    ''' </summary>
    Public Property ID_Pais() As Integer
        Get
            ' Holds only the numeric key. Assigning the Paises row object does not change it, and
            ' assigning this does not load or clear Paises.
            If l_ID_Pais Then
                Return _ID_Pais
            Else
                Throw NoInicializado("ID_Pais")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set even when Value equals the stored key, so assigning 0 to a new row
            ' makes the getter return 0 instead of throwing.
            l_ID_Pais = True
            If Not _ID_Pais.Equals(Value) Then
                _ID_Pais = Value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Provincia donde esta el cliente
    ''' </summary>
    Public Property ID_Provincia() As Integer
        Get
            ' Same scalar-key pattern; independent of the Provincias row object.
            If l_ID_Provincia Then
                Return _ID_Provincia
            Else
                Throw NoInicializado("ID_Provincia")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Provincia = True
            If Not _ID_Provincia.Equals(Value) Then
                _ID_Provincia = Value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ubicacion del cliente
    ''' </summary>
    Public Property ID_Ubicacion() As Integer
        Get
            ' Same scalar-key pattern; independent of the Ubicaciones row object.
            If l_ID_Ubicacion Then
                Return _ID_Ubicacion
            Else
                Throw NoInicializado("ID_Ubicacion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Ubicacion = True
            If Not _ID_Ubicacion.Equals(Value) Then
                _ID_Ubicacion = Value
                OnPropertyChanged("ID_Ubicacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the same flag guard as the other keys.
    ''' </summary>
    Public Property ID_TarifaExcepciones() As Integer
        Get
            If l_ID_TarifaExcepciones Then
                Return _ID_TarifaExcepciones
            Else
                Throw NoInicializado("ID_TarifaExcepciones")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaExcepciones = True
            ' Comparison uses = instead of Equals; for Integer both give the same result, so the
            ' notice rule matches the other properties.
            If Not _ID_TarifaExcepciones = Value Then
                _ID_TarifaExcepciones = Value
                OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The three agent keys are independent fields; setting one never changes the others.
    ''' </summary>
    Public Property ID_Agente1() As Integer
        Get
            If l_ID_Agente1 Then
                Return _ID_Agente1
            Else
                Throw NoInicializado("ID_Agente1")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente1 = True
            If Not _ID_Agente1 = Value Then
                _ID_Agente1 = Value
                OnPropertyChanged("ID_Agente1")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same as ID_Agente1, with its own flag.
    ''' </summary>
    Public Property ID_Agente2() As Integer
        Get
            If l_ID_Agente2 Then
                Return _ID_Agente2
            Else
                Throw NoInicializado("ID_Agente2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente2 = True
            If Not _ID_Agente2 = Value Then
                _ID_Agente2 = Value
                OnPropertyChanged("ID_Agente2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same as ID_Agente1, with its own flag.
    ''' </summary>
    Public Property ID_Agente3() As Integer
        Get
            If l_ID_Agente3 Then
                Return _ID_Agente3
            Else
                Throw NoInicializado("ID_Agente3")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente3 = True
            If Not _ID_Agente3 = Value Then
                _ID_Agente3 = Value
                OnPropertyChanged("ID_Agente3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same scalar-key pattern; the = comparison behaves like Equals here.
    ''' </summary>
    Public Property ID_Empresa() As Integer
        Get
            If l_ID_Empresa Then
                Return _ID_Empresa
            Else
                Throw NoInicializado("ID_Empresa")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Empresa = True
            If Not _ID_Empresa = Value Then
                _ID_Empresa = Value
                OnPropertyChanged("ID_Empresa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flags for the second String group. l_Localidad is declared here although its property sits
    ''' later in the file.
    ''' </summary>
    Protected l_CPostal As Boolean
    Protected l_Direccion As Boolean
    Protected l_Telefono1 As Boolean
    Protected l_Telefono2 As Boolean
    Protected l_Movil As Boolean
    Protected l_Fax As Boolean
    Protected l_Localidad As Boolean
    Protected l_InfoUdsDepositarias As Boolean
    Protected l_ComentarioVisita As Boolean


    ''' <summary>
    ''' All start as Nothing; each setter below uses the null check before Equals.
    ''' </summary>
    Protected _CPostal As String
    Protected _Direccion As String
    Protected _Telefono1 As String
    Protected _Telefono2 As String
    Protected _Movil As String
    Protected _Fax As String
    Protected _Localidad As String
    Protected _InfoUdsDepositarias As String
    Protected _ComentarioVisita As String

    ''' <summary>
    ''' Stored as text, so leading zeros such as "08001" are kept exactly as assigned.
    ''' </summary>
    Public Property CPostal() As String
        Get

            If l_CPostal Then
                Return _CPostal
            Else
                Throw NoInicializado("CPostal")
            End If

        End Get
        Set(ByVal Value As String)
            l_CPostal = True
            If Not _CPostal Is Nothing Then
                ' Ordinal comparison: "08001" and "8001" differ, and so do values that differ only
                ' by surrounding spaces.
                If Not _CPostal.Equals(Value) Then
                    _CPostal = Value
                    OnPropertyChanged("CPostal")
                End If
            Else
                If Not Value Is Nothing Then
                    _CPostal = Value
                    OnPropertyChanged("CPostal")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same null-aware String setter; an unassigned address throws on read rather than returning
    ''' Nothing.
    ''' </summary>
    Public Property Direccion() As String
        Get

            If l_Direccion Then
                Return _Direccion
            Else
                Throw NoInicializado("Direccion")
            End If

        End Get
        Set(ByVal Value As String)
            l_Direccion = True
            If Not _Direccion Is Nothing Then
                If Not _Direccion.Equals(Value) Then
                    _Direccion = Value
                    OnPropertyChanged("Direccion")
                End If
            Else
                If Not Value Is Nothing Then
                    _Direccion = Value
                    OnPropertyChanged("Direccion")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern; the number is kept as free text with no format applied.
    ''' </summary>
    Public Property Telefono1() As String
        Get

            If l_Telefono1 Then
                Return _Telefono1
            Else
                Throw NoInicializado("Telefono1")
            End If

        End Get
        Set(ByVal Value As String)
            l_Telefono1 = True
            If Not _Telefono1 Is Nothing Then
                If Not _Telefono1.Equals(Value) Then
                    _Telefono1 = Value
                    OnPropertyChanged("Telefono1")
                End If
            Else
                If Not Value Is Nothing Then
                    _Telefono1 = Value
                    OnPropertyChanged("Telefono1")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same as Telefono1, with its own flag and field.
    ''' </summary>
    Public Property Telefono2() As String
        Get

            If l_Telefono2 Then
                Return _Telefono2
            Else
                Throw NoInicializado("Telefono2")
            End If

        End Get
        Set(ByVal Value As String)
            l_Telefono2 = True
            If Not _Telefono2 Is Nothing Then
                If Not _Telefono2.Equals(Value) Then
                    _Telefono2 = Value
                    OnPropertyChanged("Telefono2")
                End If
            Else
                If Not Value Is Nothing Then
                    _Telefono2 = Value
                    OnPropertyChanged("Telefono2")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same null-aware pattern as the other phone fields.
    ''' </summary>
    Public Property Movil() As String
        Get

            If l_Movil Then
                Return _Movil
            Else
                Throw NoInicializado("Movil")
            End If

        End Get
        Set(ByVal Value As String)
            l_Movil = True
            If Not _Movil Is Nothing Then
                If Not _Movil.Equals(Value) Then
                    _Movil = Value
                    OnPropertyChanged("Movil")
                End If
            Else
                If Not Value Is Nothing Then
                    _Movil = Value
                    OnPropertyChanged("Movil")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same null-aware String pattern; the text is stored exactly as given.
    ''' </summary>
    Public Property InfoUdsDepositarias() As String
        Get

            If l_InfoUdsDepositarias Then
                Return _InfoUdsDepositarias
            Else
                Throw NoInicializado("InfoUdsDepositarias")
            End If

        End Get
        Set(ByVal Value As String)
            l_InfoUdsDepositarias = True
            If Not _InfoUdsDepositarias Is Nothing Then
                If Not _InfoUdsDepositarias.Equals(Value) Then
                    _InfoUdsDepositarias = Value
                    OnPropertyChanged("InfoUdsDepositarias")
                End If
            Else
                If Not Value Is Nothing Then
                    _InfoUdsDepositarias = Value
                    OnPropertyChanged("InfoUdsDepositarias")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern; assigning Nothing over existing text clears it and raises a notice.
    ''' </summary>
    Public Property ComentarioVisita() As String
        Get

            If l_ComentarioVisita Then
                Return _ComentarioVisita
            Else
                Throw NoInicializado("ComentarioVisita")
            End If

        End Get
        Set(ByVal Value As String)
            l_ComentarioVisita = True
            If Not _ComentarioVisita Is Nothing Then
                If Not _ComentarioVisita.Equals(Value) Then
                    _ComentarioVisita = Value
                    OnPropertyChanged("ComentarioVisita")
                End If
            Else
                If Not Value Is Nothing Then
                    _ComentarioVisita = Value
                    OnPropertyChanged("ComentarioVisita")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same null-aware String pattern as the phone fields.
    ''' </summary>
    Public Property Fax() As String
        Get

            If l_Fax Then
                Return _Fax
            Else
                Throw NoInicializado("Fax")
            End If

        End Get
        Set(ByVal Value As String)
            l_Fax = True
            If Not _Fax Is Nothing Then
                If Not _Fax.Equals(Value) Then
                    _Fax = Value
                    OnPropertyChanged("Fax")
                End If
            Else
                If Not Value Is Nothing Then
                    _Fax = Value
                    OnPropertyChanged("Fax")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Enum property with the usual guard. Equals on the enum compares the underlying values, so
    ''' only a different member raises a notice.
    ''' </summary>
    Public Property RegFiscal() As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw NoInicializado("RegFiscal")
            End If
        End Get
        Set(ByVal Value As cEnums.eRegFiscal)
            l_RegFiscal = True
            If Not _RegFiscal.Equals(Value) Then
                _RegFiscal = Value
                OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flags for the three discount fields.
    ''' </summary>
    Protected l_DtoLinea As Boolean
    Protected l_DtoPPago As Boolean
    Protected l_DtoEnvases As Boolean

    ''' <summary>
    ''' Flags for the two amount fields; declared apart but used the same way.
    ''' </summary>
    Protected l_Riesgo As Boolean
    Protected l_ImportePendiente As Boolean

    ''' <summary>
    ''' Decimal backing fields start at 0D.
    ''' </summary>
    Protected _DtoLinea As Decimal
    Protected _DtoPPago As Decimal
    Protected _DtoEnvases As Decimal

    Protected _Riesgo As Decimal
    Protected _ImportePendiente As Decimal

    ''' <summary>
    ''' Throws until assigned, then returns the stored Decimal with the scale it was given.
    ''' </summary>
    Public Property DtoLinea() As Decimal
        Get
            If l_DtoLinea Then
                Return _DtoLinea
            Else
                Throw NoInicializado("DtoLinea")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoLinea = True
            ' Decimal.Equals compares numeric value, not scale. Trace: stored 5.0, new 5.00 gives
            ' Equals True, so the field keeps 5.0 and no notice is raised.
            If Not _DtoLinea.Equals(Value) Then
                _DtoLinea = Value
                OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same Decimal pattern as DtoLinea, including the scale behaviour.
    ''' </summary>
    Public Property DtoPPago() As Decimal
        Get
            If l_DtoPPago Then
                Return _DtoPPago
            Else
                Throw NoInicializado("DtoPPago")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoPPago = True
            If Not _DtoPPago.Equals(Value) Then
                _DtoPPago = Value
                OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same Decimal pattern as DtoLinea.
    ''' </summary>
    Public Property DtoEnvases() As Decimal
        Get
            If l_DtoEnvases Then
                Return _DtoEnvases
            Else
                Throw NoInicializado("DtoEnvases")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_DtoEnvases = True
            If Not _DtoEnvases.Equals(Value) Then
                _DtoEnvases = Value
                OnPropertyChanged("DtoEnvases")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here recomputes it from CobrosPendientes, so the two can disagree
    ''' until a caller sets this value again.
    ''' </summary>
    Public Property ImportePendiente() As Decimal
        Get
            If l_ImportePendiente Then
                Return _ImportePendiente
            Else
                Throw NoInicializado("ImportePendiente")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_ImportePendiente = True
            If Not _ImportePendiente.Equals(Value) Then
                _ImportePendiente = Value
                OnPropertyChanged("ImportePendiente")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Decimal pattern; no comparison against ImportePendiente is made in this class.
    ''' </summary>
    Public Property Riesgo() As Decimal
        Get
            If l_Riesgo Then
                Return _Riesgo
            Else
                Throw NoInicializado("Riesgo")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Riesgo = True
            If Not _Riesgo.Equals(Value) Then
                _Riesgo = Value
                OnPropertyChanged("Riesgo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer counter with the same guard; it is not derived from CobrosPendientes either.
    ''' </summary>
    Public Property NumDocsRiesgo() As Integer
        Get
            If l_NumDocsRiesgo Then
                Return _NumDocsRiesgo
            Else
                Throw NoInicializado("NumDocsRiesgo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NumDocsRiesgo = True
            If Not _NumDocsRiesgo.Equals(Value) Then
                _NumDocsRiesgo = Value
                OnPropertyChanged("NumDocsRiesgo")
            End If
        End Set
    End Property

#Region " Definición de Relaciones "

#Region "Foreign Keys"

    ''' <summary>
    ''' Tarifa del cliente
    ''' </summary>
    Public Property ID_Tarifa() As Integer
        Get
            ' Scalar key for the rate; the related Grupos_Tarifa row is a separate property and is
            ' not kept in step.
            If l_ID_Tarifa Then
                Return _ID_Tarifa
            Else
                Throw NoInicializado("ID_Tarifa")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tarifa = True
            If Not _ID_Tarifa.Equals(Value) Then
                _ID_Tarifa = Value
                OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Scalar key; independent of the MetodosPago row object.
    ''' </summary>
    Public Property ID_ComoPago() As Integer
        Get
            If l_ID_ComoPago Then
                Return _ID_ComoPago
            Else
                Throw NoInicializado("ID_ComoPago")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ComoPago = True
            If Not _ID_ComoPago.Equals(Value) Then
                _ID_ComoPago = Value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scalar key; independent of the Zonas row object.
    ''' </summary>
    Public Property ID_Zona() As Integer
        Get
            If l_ID_Zona Then
                Return _ID_Zona
            Else
                Throw NoInicializado("ID_Zona")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Zona = True
            If Not _ID_Zona.Equals(Value) Then
                _ID_Zona = Value
                OnPropertyChanged("ID_Zona")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain Integer with the usual guard; no range or uniqueness within a zone is enforced here.
    ''' </summary>
    Public Property OrdenZona() As Integer
        Get
            If l_OrdenZona Then
                Return _OrdenZona
            Else
                Throw NoInicializado("OrdenZona")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_OrdenZona = True
            If Not _OrdenZona.Equals(Value) Then
                _OrdenZona = Value
                OnPropertyChanged("OrdenZona")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scalar key; neither Clientes_Origen nor Clientes_OrigenNET is updated when it changes.
    ''' </summary>
    Public Property ID_Origen() As Integer
        Get
            If l_ID_Origen Then
                Return _ID_Origen
            Else
                Throw NoInicializado("ID_Origen")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Origen = True
            If Not _ID_Origen.Equals(Value) Then
                _ID_Origen = Value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property

#End Region

#Region "Campos no persistentes"

    ''' <summary>
    ''' Bitmask value combining several days; it starts at the enum's zero value.
    ''' </summary>
    Protected _DiasSemana As eDiasSemanaBitMask
    Protected l_DiasSemana As Boolean
    Public Property DiasSemana() As eDiasSemanaBitMask
        Get
            If l_DiasSemana Then
                Return _DiasSemana
            Else
                Throw NoInicializado("DiasSemana")
            End If
        End Get
        Set(ByVal Value As eDiasSemanaBitMask)
            l_DiasSemana = True
            ' The whole combined value is compared, so adding or removing any single day makes the
            ' values differ and raises one notice for DiasSemana.
            If Not _DiasSemana = Value Then
                _DiasSemana = Value
                OnPropertyChanged("DiasSemana")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flag and field for EtiquetaFiscal, declared just above Localidad but used by the later
    ''' property.
    ''' </summary>
    Protected l_EtiquetaFiscal As Boolean
    Protected _EtiquetaFiscal As String
    ''' <summary>
    ''' Same null-aware String pattern; its flag l_Localidad is declared with the address fields
    ''' above.
    ''' </summary>
    Public Property Localidad() As String
        Get

            If l_Localidad Then
                Return _Localidad
            Else
                Throw NoInicializado("Localidad")
            End If

        End Get
        Set(ByVal Value As String)
            l_Localidad = True
            If Not _Localidad Is Nothing Then
                If Not _Localidad.Equals(Value) Then
                    _Localidad = Value
                    OnPropertyChanged("Localidad")
                End If
            Else
                If Not Value Is Nothing Then
                    _Localidad = Value
                    OnPropertyChanged("Localidad")
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same pattern; the label is stored as given and not built from NombreFiscal or RegFiscal.
    ''' </summary>
    Public Property EtiquetaFiscal() As String
        Get

            If l_EtiquetaFiscal Then
                Return _EtiquetaFiscal
            Else
                Throw NoInicializado("EtiquetaFiscal")
            End If

        End Get
        Set(ByVal Value As String)
            l_EtiquetaFiscal = True
            If Not _EtiquetaFiscal Is Nothing Then
                If Not _EtiquetaFiscal.Equals(Value) Then
                    _EtiquetaFiscal = Value
                    OnPropertyChanged("EtiquetaFiscal")
                End If
            Else
                If Not Value Is Nothing Then
                    _EtiquetaFiscal = Value
                    OnPropertyChanged("EtiquetaFiscal")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Own field and flag, so Nombre and Apellidos never fill this value; a caller must set it
    ''' explicitly or the getter throws.
    ''' </summary>
    Protected _NombreApellidos As String
    Protected l_NombreApellidos As Boolean
    ''' <summary>
    ''' Returns the stored combined text; changing Nombre or Apellidos afterwards leaves it stale.
    ''' </summary>
    Public Property NombreApellidos() As String
        Get

            If l_NombreApellidos Then
                Return _NombreApellidos
            Else
                Throw NoInicializado("NombreApellidos")
            End If

        End Get
        Set(ByVal Value As String)
            l_NombreApellidos = True
            If Not _NombreApellidos Is Nothing Then
                If Not _NombreApellidos.Equals(Value) Then
                    _NombreApellidos = Value
                    OnPropertyChanged("NombreApellidos")
                End If
            Else
                If Not Value Is Nothing Then
                    _NombreApellidos = Value
                    OnPropertyChanged("NombreApellidos")
                End If
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' No flag: returns Nothing until a row is assigned instead of throwing.
    ''' </summary>
    Public Property Grupos_Tarifa() As GruposRow
        Get
            Return _Grupos_Tarifa
        End Get
        Set(ByVal Value As GruposRow)
            ' ChangeHandlers receives the old row before the field is overwritten; after the
            ' assignment that reference would be gone. The notice is raised on every set, even
            ' when the same row is assigned again.
            ChangeHandlers(_Grupos_Tarifa, Value)
            _Grupos_Tarifa = Value
            OnPropertyChanged("Grupos_Tarifa")
        End Set
    End Property
    ''' <summary>
    ''' Same handler-then-assign order as Grupos_Tarifa; returns Nothing when unset.
    ''' </summary>
    Public Property MetodosPago() As MetodosPagoRow
        Get
            Return _MetodosPago
        End Get
        Set(ByVal Value As MetodosPagoRow)
            ChangeHandlers(_MetodosPago, Value)
            _MetodosPago = Value
            OnPropertyChanged("MetodosPago")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern; its backing field _Zonas is declared at the end of the class.
    ''' </summary>
    Public Property Zonas() As ZonasRow
        Get
            Return _Zonas
        End Get
        Set(ByVal Value As ZonasRow)
            ChangeHandlers(_Zonas, Value)
            _Zonas = Value
            OnPropertyChanged("Zonas")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern; assigning this does not change ID_Origen.
    ''' </summary>
    Public Property Clientes_Origen() As Clientes_O_Row
        Get
            Return _Clientes_Origen
        End Get
        Set(ByVal Value As Clientes_O_Row)
            ChangeHandlers(_Clientes_Origen, Value)
            _Clientes_Origen = Value
            OnPropertyChanged("Clientes_Origen")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Clientes_Origen, with a separate row type and field.
    ''' </summary>
    Public Property Clientes_OrigenNET() As Clientes_NET_Row
        Get
            Return _Clientes_OrigenNET
        End Get
        Set(ByVal Value As Clientes_NET_Row)
            ChangeHandlers(_Clientes_OrigenNET, Value)
            _Clientes_OrigenNET = Value
            OnPropertyChanged("Clientes_OrigenNET")
        End Set
    End Property

    ''' <summary>
    ''' Same pattern; assigning this does not change ID_Provincia.
    ''' </summary>
    Public Property Provincias() As ProvinciasRow
        Get
            Return _Provincias
        End Get
        Set(ByVal Value As ProvinciasRow)
            ChangeHandlers(_Provincias, Value)
            _Provincias = Value
            OnPropertyChanged("Provincias")
        End Set
    End Property

    ''' <summary>
    ''' Same pattern; assigning this does not change ID_Ubicacion.
    ''' </summary>
    Public Property Ubicaciones() As UbicacionesRow
        Get
            Return _Ubicaciones
        End Get
        Set(ByVal Value As UbicacionesRow)
            ChangeHandlers(_Ubicaciones, Value)
            _Ubicaciones = Value
            OnPropertyChanged("Ubicaciones")
        End Set
    End Property

    ''' <summary>
    ''' Same pattern; assigning this does not change ID_Pais.
    ''' </summary>
    Public Property Paises() As PaisesRow
        Get
            Return _Paises
        End Get
        Set(ByVal Value As PaisesRow)
            ChangeHandlers(_Paises, Value)
            _Paises = Value
            OnPropertyChanged("Paises")
        End Set
    End Property
    ''' <summary>
    ''' Related-row backing fields start as Nothing; each is read through its property with no flag
    ''' check.
    ''' </summary>
    Protected _Paises As PaisesRow
    Protected _Provincias As ProvinciasRow
    Protected _Ubicaciones As UbicacionesRow

    Protected _Grupos_Tarifa As GruposRow
    Protected _MetodosPago As MetodosPagoRow
    Protected _Clientes_Origen As Clientes_O_Row
    Protected _Clientes_OrigenNET As Clientes_NET_Row

#End Region

#Region " ListDependencies"
    ''' <summary>
    ''' Starts as Nothing and is created on first read.
    ''' </summary>
    Protected _CobrosPendientes As VencimientosList
    ''' <summary>
    ''' Never returns Nothing: the getter creates an empty list when the field is Nothing.
    ''' </summary>
    Public Property CobrosPendientes() As VencimientosList
        Get
            ' Lazy creation means assigning Nothing through the setter does not stick for readers;
            ' the next read replaces it with a new empty list and raises no notice.
            If _CobrosPendientes Is Nothing Then _CobrosPendientes = New VencimientosList
            Return _CobrosPendientes
        End Get
        Set(ByVal Value As VencimientosList)
            ' No ChangeHandlers call and no comparison: every assignment replaces the list and
            ' raises a notice, even when the same list is assigned again.
            _CobrosPendientes = Value
            OnPropertyChanged("CobrosPendientes")
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Flags de configuraciones de cliente para el programa
    ''' </summary>
    Protected _Opciones As cEnums.eClientes_Opciones
    ''' <summary>
    ''' Flag for Opciones, set by the first assignment of any value.
    ''' </summary>
    Protected l_Opciones As Boolean
    ''' <summary>
    ''' Flags enum read as a whole value; throws until assigned like the scalar fields.
    ''' </summary>
    Public Property Opciones() As cEnums.eClientes_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_Opciones)
            l_Opciones = True
            ' The combined flags are compared as one value, so turning any single option on or off
            ' raises one notice for Opciones.
            If Not _Opciones = Value Then
                _Opciones = Value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the Zonas property; Nothing until a row is assigned.
    ''' </summary>
    Protected _Zonas As ZonasRow

End Class
