''' <summary>
''' Row holding one branch's settings. Every value has a protected l_&lt;Name&gt; flag that stays
''' False until its setter runs, and reading before that throws NoInicializado instead of returning
''' the type's default. So a 0, an empty string or DateTime.MinValue read back was always assigned.
''' The Empresas reference and the two calendar hours under NoThrow are the exceptions.
''' </summary>
Public Class Delegaciones_NET_Row
    Inherits DatosPersonales_NET_Row

#Region " Declaraciones "

#Region " Propiedades "

    ''' <summary>
    ''' Numeric ids that tie each PropID attribute to its case in SetValue, so they must stay unique
    ''' and unchanged. Each member name is also turned into the change-notification name with
    ''' ToString. It must match its property's name exactly, or listeners that filter by property
    ''' name miss the event.
    ''' </summary>
    Public Enum Props
        ''' <summary>
        ''' Numbering starts at 1, so no member has the value 0, and SetValue(0, ...) reaches Case
        ''' Else with lSet set to False. Ids 1 to 110 each have a property and a SetValue case
        ''' below. Both are declared in the same order as these members, which makes it easy to
        ''' check that none is missing.
        ''' </summary>
        FechaAlta = 1
        FechaModificacion = 2
        ''' <summary>
        ''' The three date ids share one conversion path in SetValue. Each case passes xValue
        ''' straight to its DateTime property, with no CStr or other explicit conversion in between.
        ''' </summary>
        FechaCreacion = 3
        ''' <summary>
        ''' URL_Web opens the text ids. The number says nothing about the type. SetValue sends text
        ''' ids through CStr and hands the others to a run-time conversion, so a new id needs its
        ''' case written for the right target type.
        ''' </summary>
        URL_Web = 4
        Usuarios = 5
        ''' <summary>
        ''' ID_Empresa and the Empresas row at 111 are separate slots. The ID_Empresa setter never
        ''' touches _Empresas, and the Empresas setter does not assign _ID_Empresa in its own body.
        ''' Each is loaded, flagged and notified on its own.
        ''' </summary>
        ID_Empresa = 6
        ''' <summary>
        ''' ID_FichaPrincipal is a plain Integer id with no related-row partner among ids 111 to
        ''' 138. Only the id itself is held here.
        ''' </summary>
        ID_FichaPrincipal = 7
        ID_TarifaAux1 = 8
        ID_TarifaAux2 = 9
        ID_TarifaAux3 = 10
        ID_TarifaAux4 = 11
        ID_TarifaAux5 = 12
        ''' <summary>
        ''' SeriesPermitidas at 13 is text, not an id, so it has no Series_ partner. Only
        ''' ID_SerieDefecto at 14 pairs with Series_SerieDefecto at 118.
        ''' </summary>
        SeriesPermitidas = 13
        ID_SerieDefecto = 14
        ID_MetodoEfectivo = 15
        ID_AgenteDefecto = 16
        CopiarUbicacion = 17
        Opciones = 18
        ''' <summary>
        ''' Among ids 1 to 110, only 19 and 20 hold a reference type other than String. Their
        ''' setters therefore test change through EvnevioCtls.Hora.Equals rather than with &lt;&gt;
        ''' or String.Equals.
        ''' </summary>
        HoraInicioCalendario = 19
        HoraFinCalendario = 20
        SMS_Login = 21
        SMS_Password = 22
        SMS_Remitente = 23
        ConceptoEntregasCtaPersonal = 24
        ID_TransportistaDefecto = 25
        ID_CabeceraInformes = 26
        ID_PieInformes = 27
        ID_CabeceraDocA4 = 28
        ID_PieDocA4 = 29
        ID_CabeceraDocA5 = 30
        ID_PieDocA5 = 31
        OpcionesInformes = 32
        NumDecimalesUdsInformes = 33
        NumDecimalesPreciosInformes = 34
        ''' <summary>
        ''' ID_ClienteVarios at 35 sits just before the client block and pairs with
        ''' Clientes_ClienteVarios at 128.
        ''' </summary>
        ID_ClienteVarios = 35
        ''' <summary>
        ''' Ids 36 to 55 form the client-default block, twenty members that all start with Cli or
        ''' ID_Cli. Each keeps its own flag and its own SetValue case, and no setter in the block
        ''' reads another member of the block.
        ''' </summary>
        ID_CliMetodoCobroDefecto = 36
        ID_CliPeriodicidadDefecto = 37
        ID_CliTarifaArticulosDefecto = 38
        ID_CliTarifaExcepcionesDefecto = 39
        ID_CliTarifaHotelDefecto = 40
        ID_CliGrupoSeriesEntregasACta = 41
        ''' <summary>
        ''' CliRiesgoDefecto at 42 is one of only two Decimal ids in this class. The other is
        ''' Cent_Ganancia at 79, and both follow the same compare-then-store pattern.
        ''' </summary>
        CliRiesgoDefecto = 42
        CliTipoDefecto = 43
        CliTipoPortesDefecto = 44
        CliFacturasCopiasDefecto = 45
        CliAlbaranesCopiasDefecto = 46
        CliPresupuestosCopiasDefecto = 47
        CliTicketsCopiasDefecto = 48
        CliUsarDirFacturasDefecto = 49
        CliUsarDirAlbaranesDefecto = 50
        CliUsarDirPresupuestosDefecto = 51
        CliUsarDirTicketsDefecto = 52
        CliConceptoEntregasCta = 53
        CliOpciones = 54
        CliModoOCREvnevio = 55
        ''' <summary>
        ''' Ids 56 to 66 are the eleven supplier defaults. Values are written out explicitly, so a
        ''' member added at a new number at the end leaves every existing id, and every PropID that
        ''' uses it, unchanged.
        ''' </summary>
        ID_ProMetodoPagoDefecto = 56
        ID_ProPeriodicidadDefecto = 57
        ProDiaPago1 = 58
        ProDiaPago2 = 59
        ProTipoPortesDefecto = 60
        ProOpciones = 61
        ProAvisoPrecioPactado = 62
        ProUsarDirPedidosDefecto = 63
        ProUsarDirPresupuestosDefecto = 64
        ProUsarDirDevolucionesDefecto = 65
        ProConceptoEntregasCta = 66
        ''' <summary>
        ''' Ids 67 to 73 are the seven hotel settings, in this order: three texts, one Integer
        ''' counter, two enums and one more text.
        ''' </summary>
        Hotel_NombreFicheroPolicia = 67
        Hotel_RutaFicheroPolicia = 68
        Hotel_CodigoEstablecimiento = 69
        Hotel_NumeroFicheroPolicia = 70
        Hotel_TipoEstablecimientoINE = 71
        Hotel_CategoriaINE = 72
        Hotel_CodigoEstablecimientoINE = 73
        ''' <summary>
        ''' Ids 74 to 109 are the thirty-six switchboard settings. The first twelve mix enums,
        ''' texts, two Integers and a Decimal, and the remaining twenty-four are position and width
        ''' pairs.
        ''' </summary>
        Cent_TipoOrigen = 74
        Cent_RutaDatos = 75
        Cent_TipoCobro = 76
        ID_ArticuloCentralita = 77
        Cent_Opciones = 78
        Cent_Ganancia = 79
        Cent_SeparadorDecimal = 80
        Cent_InicioDelimitador = 81
        Cent_FinDelimitador = 82
        Cent_CaracterSeparacion = 83
        Cent_ExtensionesFacturables = 84
        Cent_ExtensionesNoFacturables = 85
        ''' <summary>
        ''' From 86 to 109 the ids come in twelve pairs. Each position has an even id and its width
        ''' has the next odd one, for example Cent_ImportePosicion at 106 and Cent_ImporteAncho at
        ''' 107.
        ''' </summary>
        Cent_ExtensionPosicion = 86
        Cent_ExtensionAncho = 87
        Cent_DiaPosicion = 88
        Cent_DiaAncho = 89
        Cent_MesPosicion = 90
        Cent_MesAncho = 91
        Cent_YearPosicion = 92
        Cent_YearAncho = 93
        Cent_HoraLlamadaPosicion = 94
        Cent_HoraLlamadaAncho = 95
        Cent_MinutoLlamadaPosicion = 96
        Cent_MinutoLlamadaAncho = 97
        Cent_HorasDuracionPosicion = 98
        Cent_HorasDuracionAncho = 99
        Cent_MinutosDuracionPosicion = 100
        Cent_MinutosDuracionAncho = 101
        Cent_SegundosDuracionPosicion = 102
        Cent_SegundosDuracionAncho = 103
        Cent_NumeroPasosPosicion = 104
        Cent_NumeroPasosAncho = 105
        Cent_ImportePosicion = 106
        Cent_ImporteAncho = 107
        Cent_NumeroMarcadoPosicion = 108
        Cent_NumeroMarcadoAncho = 109

        ''' <summary>
        ''' Comentario follows the switchboard block and keeps the sequence going at 110.
        ''' </summary>
        Comentario = 110

        ''' <summary>
        ''' These two ids name related rows rather than columns. Only Empresas has a property and a
        ''' SetValue case here.
        ''' </summary>
        Empresas = 111
        Delegaciones = 112

        ''' <summary>
        ''' Ids 113 to 137 pair a related table with the column that holds its id. For example,
        ''' Series_SerieDefecto goes with ID_SerieDefecto and Articulos_ArticuloCentralita with
        ''' ID_ArticuloCentralita.
        ''' </summary>
        TarifasArticulos_TarifaAux1 = 113
        ''' <summary>
        ''' The five TarifasArticulos_TarifaAux ids run in the same order as ID_TarifaAux1 to 5, so
        ''' the id for auxiliary rate n is 112 plus n. For rate 3 that gives 115.
        ''' </summary>
        TarifasArticulos_TarifaAux2 = 114
        TarifasArticulos_TarifaAux3 = 115
        TarifasArticulos_TarifaAux4 = 116
        TarifasArticulos_TarifaAux5 = 117
        ''' <summary>
        ''' No id from 113 to 137 appears in a PropID attribute or an OnPropertyChanged call in this
        ''' class. Here they exist only as enum members.
        ''' </summary>
        Series_SerieDefecto = 118
        MetodosPago_MetodoEfectivo = 119
        Comisionistas_AgenteDefecto = 120
        Transportistas_TransportistaDefecto = 121
        ''' <summary>
        ''' The six InformesCfg_ ids keep the order of ID_CabeceraInformes to ID_PieDocA5 and sit
        ''' exactly 96 above them. ID_CabeceraInformes at 26 pairs with 122, and ID_PieDocA5 at 31
        ''' pairs with 127.
        ''' </summary>
        InformesCfg_CabeceraInformes = 122
        InformesCfg_PieInformes = 123
        InformesCfg_CabeceraDocA4 = 124
        InformesCfg_PieDocA4 = 125
        InformesCfg_CabeceraDocA5 = 126
        InformesCfg_PieDocA5 = 127
        Clientes_ClienteVarios = 128
        ''' <summary>
        ''' The MetodosPago_ prefix appears three times, at 119, 129 and 135, once for each
        ''' payment-method id: ID_MetodoEfectivo, ID_CliMetodoCobroDefecto and
        ''' ID_ProMetodoPagoDefecto.
        ''' </summary>
        MetodosPago_CliMetodoCobroDefecto = 129
        ''' <summary>
        ''' PlazosPago_ likewise serves two columns, the client and supplier periodicity defaults,
        ''' at 130 and 136.
        ''' </summary>
        PlazosPago_CliPeriodicidadDefecto = 130
        ''' <summary>
        ''' TarifasArticulos_ is used seven times in all: the five auxiliary rates at 113 to 117 and
        ''' the two client rate defaults at 131 and 132.
        ''' </summary>
        TarifasArticulos_CliTarifaArticulosDefecto = 131
        TarifasArticulos_CliTarifaExcepcionesDefecto = 132
        TarifaHotel_CliTarifaHotelDefecto = 133
        GruposSeries_CliGrupoSeriesEntregasACta = 134
        MetodosPago_ProMetodoPagoDefecto = 135
        PlazosPago_ProPeriodicidadDefecto = 136
        ''' <summary>
        ''' Articulos_ArticuloCentralita closes the pairing block at 137 and goes with
        ''' ID_ArticuloCentralita at 77. The next value, 138, is taken by AppBlobs.
        ''' </summary>
        Articulos_ArticuloCentralita = 137

        ''' <summary>
        ''' AppBlobs has no property or SetValue case in this class either.
        ''' </summary>
        AppBlobs = 138
    End Enum

#End Region

#End Region

#Region " Propiedades "
    ''' <summary>
    ''' Leaves every l_ flag False. A new row therefore throws on every read until each value is
    ''' assigned directly or through SetValue.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The three date flags are declared together, but each still guards only its own property.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    ''' <summary>
    ''' The l_ flags are Protected, so a derived class can set or clear one directly. Clearing a
    ''' flag makes the getter throw again while the last value stays in the field. Setting one by
    ''' hand makes the field readable without any change event.
    ''' </summary>
    Protected l_FechaModificacion As Boolean
    Protected l_FechaCreacion As Boolean
    ''' <summary>
    ''' The setter compares with &lt;&gt;, so assigning the same DateTime only marks it loaded.
    ''' DateTime equality compares ticks and ignores Kind, so a Local and a Utc value with equal
    ''' ticks raise no change.
    ''' </summary>
    Protected _FechaAlta As DateTime
    ''' <summary>
    ''' PropID ties this property to id 1. The getter's literal, the event name taken from
    ''' Props.FechaAlta.ToString, this attribute and the SetValue case all name the same member. A
    ''' rename therefore has to reach the enum, the property, the string in the getter and the case
    ''' together.
    ''' </summary>
    <PropID(Props.FechaAlta)> _
        Public Property FechaAlta() As DateTime
        Get
            ' Only the flag decides, and the field is not inspected. A loaded DateTime.MinValue is
            ' returned like any other instant, while an unloaded row throws even though its field
            ' also holds MinValue.
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                ' The property name is passed to NoInicializado as a hand-written literal rather
                ' than taken from Props, and Throw raises whatever exception that call returns.
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' The flag is set before the comparison so a value equal to the field's default still
            ' counts as loaded. Assigning DateTime.MinValue to a new row makes it readable without
            ' raising a change.
            l_FechaAlta = True
            ' With equal ticks but a different Kind, this test is False and the field keeps its
            ' old Kind. Reading back can therefore show the Kind of an earlier assignment rather
            ' than the latest one.
            If _FechaAlta <> Value Then
                _FechaAlta = Value

                ' The field is written before the event, so a listener that reads FechaAlta inside
                ' its handler already sees the new value. Every setter in this class, Empresas
                ' included, keeps that order of store first and notify second.
                Me.OnPropertyChanged(Props.FechaAlta.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same shape as _FechaAlta. Nothing here compares the three dates with each other, so a
    ''' modification date earlier than the creation date is stored exactly as given.
    ''' </summary>
    Protected _FechaModificacion As DateTime
    <PropID(Props.FechaModificacion)> _
        Public Property FechaModificacion() As DateTime
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                ' The exception comes out of the getter itself. Code that reads the property
                ' before loading fails at the read, instead of carrying on with a default value.
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As DateTime)
            ' Worked case: loading DateTime.MinValue on a new row sets this flag, finds the field
            ' already equal and returns without an event. A later, different instant then stores
            ' and raises "FechaModificacion" once.
            l_FechaModificacion = True
            If _FechaModificacion <> Value Then
                _FechaModificacion = Value

                Me.OnPropertyChanged(Props.FechaModificacion.ToString)
            End If
        End Set
    End Property
    Protected _FechaCreacion As DateTime
    <PropID(Props.FechaCreacion)> _
        Public Property FechaCreacion() As DateTime
        Get
            If l_FechaCreacion Then
                Return _FechaCreacion
            Else
                Throw NoInicializado("FechaCreacion")
            End If
        End Get
        Set(ByVal Value As DateTime)
            l_FechaCreacion = True
            If _FechaCreacion <> Value Then
                _FechaCreacion = Value

                Me.OnPropertyChanged(Props.FechaCreacion.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String pattern used by every text property: Nothing is stored as "", so a loaded string
    ''' never reads back as Nothing. The field starts as Nothing, so the first assignment always
    ''' raises a change, even of "".
    ''' </summary>
    Protected l_URL_Web As Boolean
    ''' <summary>
    ''' Starts as Nothing. The setter maps Nothing to "" before storing, so after any assignment
    ''' through the property this field is never Nothing again. Only a derived class writing it
    ''' directly could put Nothing back.
    ''' </summary>
    Protected _URL_Web As String
    <PropID(Props.URL_Web)> _
        Public Property URL_Web() As String
        Get
            If l_URL_Web Then
                Return _URL_Web
            Else
                Throw NoInicializado("URL_Web")
            End If
        End Get
        Set(ByVal Value As String)
            l_URL_Web = True
            ' Normalising before the comparison makes later assignments of Nothing and "" the same
            ' value, so switching between them raises nothing.
            If Value Is Nothing Then Value = ""
            If _URL_Web IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive. Changing "abc" to "ABC" raises a
                ' change, and assigning identical text does not.
                If Not _URL_Web.Equals(Value) Then
                    ' Reached only when the text differs. When the text is equal, the old string
                    ' instance stays in the field, so the stored reference is not always the
                    ' caller's own object.
                    _URL_Web = Value

                    Me.OnPropertyChanged(Props.URL_Web.ToString)
                End If
            Else
                ' This branch runs on the first assignment only. Worked: on a new row, Nothing
                ' becomes "", is stored here and raises "URL_Web". A following "" meets the upper
                ' branch, compares equal and raises nothing.
                _URL_Web = Value

                Me.OnPropertyChanged(Props.URL_Web.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Usuarios is kept as one string. This class neither splits nor checks its content.
    ''' </summary>
    Protected l_Usuarios As Boolean
    ''' <summary>
    ''' Protected, so a derived class can read or write the string without the getter's flag test or
    ''' the setter's normalisation. Through the property, leading and trailing spaces are kept as
    ''' given.
    ''' </summary>
    Protected _Usuarios As String
    <PropID(Props.Usuarios)> _
        Public Property Usuarios() As String
        Get
            If l_Usuarios Then
                Return _Usuarios
            Else
                Throw NoInicializado("Usuarios")
            End If
        End Get
        Set(ByVal Value As String)
            l_Usuarios = True
            If Value Is Nothing Then Value = ""
            If _Usuarios IsNot Nothing Then
                ' The compare is ordinal, so "a" and "a " count as different values and raise
                ' "Usuarios". Reassigning identical text only keeps the flag set.
                If Not _Usuarios.Equals(Value) Then
                    _Usuarios = Value

                    Me.OnPropertyChanged(Props.Usuarios.ToString)
                End If
            Else
                _Usuarios = Value

                Me.OnPropertyChanged(Props.Usuarios.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer pattern used by every id and count: 0 is the field's default, but since the getter
    ''' throws before loading, a 0 read back was set on purpose. Assigning the number already held
    ''' marks it loaded without a change event.
    ''' </summary>
    Protected l_ID_Empresa As Boolean
    ''' <summary>
    ''' Declared Integer with default 0. The whole Int32 range is accepted, negatives included,
    ''' because the setter only compares and stores.
    ''' </summary>
    Protected _ID_Empresa As Integer
    <PropID(Props.ID_Empresa)> _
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
            ' Worked: on a new row the field is 0, so ID_Empresa = 0 just sets the flag.
            ' ID_Empresa = 7 then stores 7 and raises "ID_Empresa", and a second ID_Empresa = 7
            ' raises nothing.
            If _ID_Empresa <> Value Then
                _ID_Empresa = Value

                Me.OnPropertyChanged(Props.ID_Empresa.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each id here has its own flag. Loading one leaves the others unreadable until they are
    ''' assigned as well.
    ''' </summary>
    Protected l_ID_FichaPrincipal As Boolean
    Protected _ID_FichaPrincipal As Integer
    <PropID(Props.ID_FichaPrincipal)> _
        Public Property ID_FichaPrincipal() As Integer
        Get
            If l_ID_FichaPrincipal Then
                Return _ID_FichaPrincipal
            Else
                Throw NoInicializado("ID_FichaPrincipal")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set first and the compare comes second. If a loader's first value is 0,
            ' the row becomes readable and no event reports it, so listeners cannot learn from
            ' events alone which ids were loaded.
            l_ID_FichaPrincipal = True
            If _ID_FichaPrincipal <> Value Then
                _ID_FichaPrincipal = Value

                ' The event name comes from the enum member, so it reads "ID_FichaPrincipal" and
                ' never "7".
                Me.OnPropertyChanged(Props.ID_FichaPrincipal.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Five auxiliary rate ids, one flag each. Loading ID_TarifaAux1 does not make ID_TarifaAux2 to
    ''' 5 readable.
    ''' </summary>
    Protected l_ID_TarifaAux1 As Boolean
    Protected _ID_TarifaAux1 As Integer
    <PropID(Props.ID_TarifaAux1)> _
        Public Property ID_TarifaAux1() As Integer
        Get
            If l_ID_TarifaAux1 Then
                Return _ID_TarifaAux1
            Else
                Throw NoInicializado("ID_TarifaAux1")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaAux1 = True
            ' A change from 3 to 4 raises "ID_TarifaAux1" only. The other four auxiliary rate
            ' properties are neither touched nor notified.
            If _ID_TarifaAux1 <> Value Then
                _ID_TarifaAux1 = Value

                Me.OnPropertyChanged(Props.ID_TarifaAux1.ToString)
            End If
        End Set
    End Property
    Protected l_ID_TarifaAux2 As Boolean
    ''' <summary>
    ''' All five auxiliary fields start at 0. Once loaded, that 0 looks exactly like an unloaded
    ''' field, and only the matching l_ flag tells them apart.
    ''' </summary>
    Protected _ID_TarifaAux2 As Integer
    <PropID(Props.ID_TarifaAux2)> _
        Public Property ID_TarifaAux2() As Integer
        Get
            If l_ID_TarifaAux2 Then
                Return _ID_TarifaAux2
            Else
                Throw NoInicializado("ID_TarifaAux2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaAux2 = True
            If _ID_TarifaAux2 <> Value Then
                _ID_TarifaAux2 = Value

                Me.OnPropertyChanged(Props.ID_TarifaAux2.ToString)
            End If
        End Set
    End Property
    Protected l_ID_TarifaAux3 As Boolean
    Protected _ID_TarifaAux3 As Integer
    <PropID(Props.ID_TarifaAux3)> _
        Public Property ID_TarifaAux3() As Integer
        Get
            If l_ID_TarifaAux3 Then
                Return _ID_TarifaAux3
            Else
                Throw NoInicializado("ID_TarifaAux3")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaAux3 = True
            ' Worked: a loader that sends 0 for all five auxiliary rates on a new row marks each
            ' of them loaded. It raises no event, because every field already holds 0.
            If _ID_TarifaAux3 <> Value Then
                _ID_TarifaAux3 = Value

                Me.OnPropertyChanged(Props.ID_TarifaAux3.ToString)
            End If
        End Set
    End Property
    Protected l_ID_TarifaAux4 As Boolean
    Protected _ID_TarifaAux4 As Integer
    <PropID(Props.ID_TarifaAux4)> _
        Public Property ID_TarifaAux4() As Integer
        Get
            If l_ID_TarifaAux4 Then
                Return _ID_TarifaAux4
            Else
                Throw NoInicializado("ID_TarifaAux4")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaAux4 = True
            If _ID_TarifaAux4 <> Value Then
                _ID_TarifaAux4 = Value

                Me.OnPropertyChanged(Props.ID_TarifaAux4.ToString)
            End If
        End Set
    End Property
    Protected l_ID_TarifaAux5 As Boolean
    Protected _ID_TarifaAux5 As Integer
    <PropID(Props.ID_TarifaAux5)> _
        Public Property ID_TarifaAux5() As Integer
        Get
            If l_ID_TarifaAux5 Then
                Return _ID_TarifaAux5
            Else
                Throw NoInicializado("ID_TarifaAux5")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TarifaAux5 = True
            If _ID_TarifaAux5 <> Value Then
                _ID_TarifaAux5 = Value

                Me.OnPropertyChanged(Props.ID_TarifaAux5.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' SeriesPermitidas is held as a single string with the usual string rules. Nothing here checks
    ''' that ID_SerieDefecto is among the allowed series.
    ''' </summary>
    Protected l_SeriesPermitidas As Boolean
    Protected _SeriesPermitidas As String
    <PropID(Props.SeriesPermitidas)> _
        Public Property SeriesPermitidas() As String
        Get
            ' Returns the list exactly as stored. No splitting, trimming or reordering happens on
            ' the way out.
            If l_SeriesPermitidas Then
                Return _SeriesPermitidas
            Else
                Throw NoInicializado("SeriesPermitidas")
            End If
        End Get
        Set(ByVal Value As String)
            l_SeriesPermitidas = True
            If Value Is Nothing Then Value = ""
            If _SeriesPermitidas IsNot Nothing Then
                If Not _SeriesPermitidas.Equals(Value) Then
                    _SeriesPermitidas = Value

                    Me.OnPropertyChanged(Props.SeriesPermitidas.ToString)
                End If
            Else
                ' Worked: on a new row, assigning any text lands here and raises
                ' "SeriesPermitidas". Assigning the identical text next goes through the upper
                ' branch and stays silent.
                _SeriesPermitidas = Value

                Me.OnPropertyChanged(Props.SeriesPermitidas.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_SerieDefecto matches Series_SerieDefecto in Props. The related row itself is not loaded
    ''' by this property.
    ''' </summary>
    Protected l_ID_SerieDefecto As Boolean
    Protected _ID_SerieDefecto As Integer
    <PropID(Props.ID_SerieDefecto)> _
        Public Property ID_SerieDefecto() As Integer
        Get
            If l_ID_SerieDefecto Then
                Return _ID_SerieDefecto
            Else
                Throw NoInicializado("ID_SerieDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_SerieDefecto = True
            ' The event passes only the name "ID_SerieDefecto" to OnPropertyChanged. A listener
            ' that needs the new number must read the property, and the old number is not passed
            ' on at all.
            If _ID_SerieDefecto <> Value Then
                _ID_SerieDefecto = Value

                Me.OnPropertyChanged(Props.ID_SerieDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_MetodoEfectivo matches MetodosPago_MetodoEfectivo in Props.
    ''' </summary>
    Protected l_ID_MetodoEfectivo As Boolean
    Protected _ID_MetodoEfectivo As Integer
    <PropID(Props.ID_MetodoEfectivo)> _
        Public Property ID_MetodoEfectivo() As Integer
        Get
            If l_ID_MetodoEfectivo Then
                Return _ID_MetodoEfectivo
            Else
                Throw NoInicializado("ID_MetodoEfectivo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_MetodoEfectivo = True
            ' Worked: with the field at 2, SetValue with a boxed Integer 2 or the string "2"
            ' converts to 2 in both cases. Either way it only confirms the flag and raises
            ' nothing.
            If _ID_MetodoEfectivo <> Value Then
                _ID_MetodoEfectivo = Value

                Me.OnPropertyChanged(Props.ID_MetodoEfectivo.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_AgenteDefecto matches Comisionistas_AgenteDefecto in Props.
    ''' </summary>
    Protected l_ID_AgenteDefecto As Boolean
    Protected _ID_AgenteDefecto As Integer
    <PropID(Props.ID_AgenteDefecto)> _
        Public Property ID_AgenteDefecto() As Integer
        Get
            If l_ID_AgenteDefecto Then
                Return _ID_AgenteDefecto
            Else
                Throw NoInicializado("ID_AgenteDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_AgenteDefecto = True
            ' As with every Integer id in this class, a negative or zero value is stored
            ' unchanged. No lookup in a related table happens in this setter.
            If _ID_AgenteDefecto <> Value Then
                _ID_AgenteDefecto = Value

                Me.OnPropertyChanged(Props.ID_AgenteDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Enum pattern: the whole value is compared with &lt;&gt;. If the enum combines flags, a
    ''' change in any single bit raises the change event.
    ''' </summary>
    Protected l_CopiarUbicacion As Boolean
    ''' <summary>
    ''' Holds a cEnums.eDelegaciones_CopiarUbicacion value. Before loading, the field holds the
    ''' enum's numeric 0, whether or not a member is defined with that value.
    ''' </summary>
    Protected _CopiarUbicacion As cEnums.eDelegaciones_CopiarUbicacion
    <PropID(Props.CopiarUbicacion)> _
        Public Property CopiarUbicacion() As cEnums.eDelegaciones_CopiarUbicacion
        Get
            If l_CopiarUbicacion Then
                Return _CopiarUbicacion
            Else
                Throw NoInicializado("CopiarUbicacion")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_CopiarUbicacion)
            l_CopiarUbicacion = True
            ' Enum <> compares the underlying numbers. Two member names that share a number count
            ' as equal here and raise nothing.
            If _CopiarUbicacion <> Value Then
                _CopiarUbicacion = Value

                Me.OnPropertyChanged(Props.CopiarUbicacion.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Opciones is stored as one enum value. Reading or testing individual options is left to the
    ''' callers.
    ''' </summary>
    Protected l_Opciones As Boolean
    Protected _Opciones As cEnums.eDelegaciones_Opciones
    <PropID(Props.Opciones)> _
        Public Property Opciones() As cEnums.eDelegaciones_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Opciones)
            l_Opciones = True
            ' The whole value is compared at once. Switching one option on and another off in a
            ' single assignment raises one "Opciones" event, and the event does not say which bits
            ' moved.
            If _Opciones <> Value Then
                _Opciones = Value

                Me.OnPropertyChanged(Props.Opciones.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other properties, this getter also returns when NoThrow is True. In that mode a
    ''' caller can get Nothing for an hour that was never loaded, instead of an exception.
    ''' </summary>
    Protected l_HoraInicioCalendario As Boolean
    Protected _HoraInicioCalendario As EvnevioCtls.Hora
    <PropID(Props.HoraInicioCalendario)> _
        Public Property HoraInicioCalendario() As EvnevioCtls.Hora
        Get
            ' With the flag True the field is returned even when it is Nothing. After Nothing has
            ' been assigned to an empty field, this getter returns Nothing without needing
            ' NoThrow.
            If l_HoraInicioCalendario OrElse NoThrow Then
                Return _HoraInicioCalendario
            Else
                Throw NoInicializado("HoraInicioCalendario")
            End If
        End Get
        Set(ByVal Value As EvnevioCtls.Hora)
            ' This setter does not turn Nothing into a default. On an empty field, assigning
            ' Nothing marks the hour loaded, leaves it Nothing and raises no change.
            l_HoraInicioCalendario = True
            ' The field is tested first so Equals is never called on Nothing. Value itself may
            ' still be Nothing here and is passed to EvnevioCtls.Hora.Equals as is.
            If _HoraInicioCalendario IsNot Nothing Then
                If Not _HoraInicioCalendario.Equals(Value) Then
                    ' Reached only when Hora.Equals reports a difference. When it reports
                    ' equality, the old instance is kept and the caller's object is not stored, so
                    ' later changes to that object do not reach this row.
                    _HoraInicioCalendario = Value

                    Me.OnPropertyChanged(Props.HoraInicioCalendario.ToString)
                End If
            Else
                ' A Nothing value on an empty field is skipped, so the first real Hora is what
                ' raises the change event.
                If Value IsNot Nothing Then
                    ' The caller's Hora instance is stored as it is, with no copy made here, so
                    ' this row and the caller then refer to the same object.
                    _HoraInicioCalendario = Value

                    Me.OnPropertyChanged(Props.HoraInicioCalendario.ToString)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as HoraInicioCalendario: readable under NoThrow, no Nothing replacement, change
    ''' test through Hora.Equals. This class does not compare it with the start hour.
    ''' </summary>
    Protected l_HoraFinCalendario As Boolean
    ''' <summary>
    ''' Same field shape as _HoraInicioCalendario: it stays Nothing until a non-Nothing Hora is
    ''' assigned through the setter.
    ''' </summary>
    Protected _HoraFinCalendario As EvnevioCtls.Hora
    <PropID(Props.HoraFinCalendario)> _
        Public Property HoraFinCalendario() As EvnevioCtls.Hora
        Get
            If l_HoraFinCalendario OrElse NoThrow Then
                Return _HoraFinCalendario
            Else
                Throw NoInicializado("HoraFinCalendario")
            End If
        End Get
        Set(ByVal Value As EvnevioCtls.Hora)
            l_HoraFinCalendario = True
            If _HoraFinCalendario IsNot Nothing Then
                If Not _HoraFinCalendario.Equals(Value) Then
                    _HoraFinCalendario = Value

                    Me.OnPropertyChanged(Props.HoraFinCalendario.ToString)
                End If
            Else
                If Value IsNot Nothing Then
                    _HoraFinCalendario = Value

                    Me.OnPropertyChanged(Props.HoraFinCalendario.ToString)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The three SMS settings follow the string pattern. Nothing becomes "", and the first
    ''' assignment always raises a change.
    ''' </summary>
    Protected l_SMS_Login As Boolean
    Protected _SMS_Login As String
    <PropID(Props.SMS_Login)> _
        Public Property SMS_Login() As String
        Get
            If l_SMS_Login Then
                Return _SMS_Login
            Else
                Throw NoInicializado("SMS_Login")
            End If
        End Get
        Set(ByVal Value As String)
            l_SMS_Login = True
            If Value Is Nothing Then Value = ""
            ' Worked: the first SMS_Login = "" stores "" and raises "SMS_Login", because the field
            ' held Nothing. A later Nothing is mapped to "", matches, and raises no second event.
            If _SMS_Login IsNot Nothing Then
                If Not _SMS_Login.Equals(Value) Then
                    _SMS_Login = Value

                    Me.OnPropertyChanged(Props.SMS_Login.ToString)
                End If
            Else
                _SMS_Login = Value

                Me.OnPropertyChanged(Props.SMS_Login.ToString)
            End If
        End Set
    End Property
    Protected l_SMS_Password As Boolean
    ''' <summary>
    ''' Held as a plain String in a Protected field, readable through the getter and by derived
    ''' classes. This class applies no transformation beyond mapping Nothing to "".
    ''' </summary>
    Protected _SMS_Password As String
    <PropID(Props.SMS_Password)> _
        Public Property SMS_Password() As String
        Get
            If l_SMS_Password Then
                Return _SMS_Password
            Else
                Throw NoInicializado("SMS_Password")
            End If
        End Get
        Set(ByVal Value As String)
            l_SMS_Password = True
            If Value Is Nothing Then Value = ""
            If _SMS_Password IsNot Nothing Then
                If Not _SMS_Password.Equals(Value) Then
                    _SMS_Password = Value

                    ' Like every setter here, the call passes only the property name to
                    ' OnPropertyChanged. Neither the old text nor the new text goes with the
                    ' event.
                    Me.OnPropertyChanged(Props.SMS_Password.ToString)
                End If
            Else
                _SMS_Password = Value

                Me.OnPropertyChanged(Props.SMS_Password.ToString)
            End If
        End Set
    End Property
    Protected l_SMS_Remitente As Boolean
    Protected _SMS_Remitente As String
    <PropID(Props.SMS_Remitente)> _
        Public Property SMS_Remitente() As String
        Get
            If l_SMS_Remitente Then
                Return _SMS_Remitente
            Else
                Throw NoInicializado("SMS_Remitente")
            End If
        End Get
        Set(ByVal Value As String)
            l_SMS_Remitente = True
            If Value Is Nothing Then Value = ""
            If _SMS_Remitente IsNot Nothing Then
                If Not _SMS_Remitente.Equals(Value) Then
                    _SMS_Remitente = Value

                    Me.OnPropertyChanged(Props.SMS_Remitente.ToString)
                End If
            Else
                _SMS_Remitente = Value

                Me.OnPropertyChanged(Props.SMS_Remitente.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ConceptoEntregasCtaPersonal follows the string pattern. It is separate from
    ''' CliConceptoEntregasCta and ProConceptoEntregasCta, each with its own flag.
    ''' </summary>
    Protected l_ConceptoEntregasCtaPersonal As Boolean
    Protected _ConceptoEntregasCtaPersonal As String
    <PropID(Props.ConceptoEntregasCtaPersonal)> _
        Public Property ConceptoEntregasCtaPersonal() As String
        Get
            If l_ConceptoEntregasCtaPersonal Then
                Return _ConceptoEntregasCtaPersonal
            Else
                Throw NoInicializado("ConceptoEntregasCtaPersonal")
            End If
        End Get
        Set(ByVal Value As String)
            l_ConceptoEntregasCtaPersonal = True
            If Value Is Nothing Then Value = ""
            If _ConceptoEntregasCtaPersonal IsNot Nothing Then
                If Not _ConceptoEntregasCtaPersonal.Equals(Value) Then
                    _ConceptoEntregasCtaPersonal = Value

                    Me.OnPropertyChanged(Props.ConceptoEntregasCtaPersonal.ToString)
                End If
            Else
                _ConceptoEntregasCtaPersonal = Value

                Me.OnPropertyChanged(Props.ConceptoEntregasCtaPersonal.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_TransportistaDefecto matches Transportistas_TransportistaDefecto in Props.
    ''' </summary>
    Protected l_ID_TransportistaDefecto As Boolean
    Protected _ID_TransportistaDefecto As Integer
    <PropID(Props.ID_TransportistaDefecto)> _
        Public Property ID_TransportistaDefecto() As Integer
        Get
            If l_ID_TransportistaDefecto Then
                Return _ID_TransportistaDefecto
            Else
                Throw NoInicializado("ID_TransportistaDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_TransportistaDefecto = True
            ' Id 25 has a setter and a SetValue case, and its partner
            ' Transportistas_TransportistaDefecto at 121 has neither. A loader therefore fills the
            ' number only, and no carrier row is attached to this row.
            If _ID_TransportistaDefecto <> Value Then
                _ID_TransportistaDefecto = Value

                Me.OnPropertyChanged(Props.ID_TransportistaDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Six header and footer ids, for general reports and for A4 and A5 documents. Each is loaded
    ''' and checked on its own, and each matches an InformesCfg_ member in Props.
    ''' </summary>
    Protected l_ID_CabeceraInformes As Boolean
    Protected _ID_CabeceraInformes As Integer
    <PropID(Props.ID_CabeceraInformes)> _
        Public Property ID_CabeceraInformes() As Integer
        Get
            If l_ID_CabeceraInformes Then
                Return _ID_CabeceraInformes
            Else
                Throw NoInicializado("ID_CabeceraInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CabeceraInformes = True
            ' Each header and footer setter raises its own event name. A listener interested in
            ' any of the six must match all six names.
            If _ID_CabeceraInformes <> Value Then
                _ID_CabeceraInformes = Value

                Me.OnPropertyChanged(Props.ID_CabeceraInformes.ToString)
            End If
        End Set
    End Property
    Protected l_ID_PieInformes As Boolean
    Protected _ID_PieInformes As Integer
    <PropID(Props.ID_PieInformes)> _
        Public Property ID_PieInformes() As Integer
        Get
            If l_ID_PieInformes Then
                Return _ID_PieInformes
            Else
                Throw NoInicializado("ID_PieInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PieInformes = True
            ' Worked: ID_PieInformes and ID_CabeceraInformes may both hold 4. The six header and
            ' footer ids are never compared with each other.
            If _ID_PieInformes <> Value Then
                _ID_PieInformes = Value

                Me.OnPropertyChanged(Props.ID_PieInformes.ToString)
            End If
        End Set
    End Property
    Protected l_ID_CabeceraDocA4 As Boolean
    Protected _ID_CabeceraDocA4 As Integer
    <PropID(Props.ID_CabeceraDocA4)> _
        Public Property ID_CabeceraDocA4() As Integer
        Get
            If l_ID_CabeceraDocA4 Then
                Return _ID_CabeceraDocA4
            Else
                Throw NoInicializado("ID_CabeceraDocA4")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CabeceraDocA4 = True
            If _ID_CabeceraDocA4 <> Value Then
                _ID_CabeceraDocA4 = Value

                Me.OnPropertyChanged(Props.ID_CabeceraDocA4.ToString)
            End If
        End Set
    End Property
    Protected l_ID_PieDocA4 As Boolean
    Protected _ID_PieDocA4 As Integer
    <PropID(Props.ID_PieDocA4)> _
        Public Property ID_PieDocA4() As Integer
        Get
            If l_ID_PieDocA4 Then
                Return _ID_PieDocA4
            Else
                Throw NoInicializado("ID_PieDocA4")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PieDocA4 = True
            If _ID_PieDocA4 <> Value Then
                _ID_PieDocA4 = Value

                Me.OnPropertyChanged(Props.ID_PieDocA4.ToString)
            End If
        End Set
    End Property
    Protected l_ID_CabeceraDocA5 As Boolean
    Protected _ID_CabeceraDocA5 As Integer
    <PropID(Props.ID_CabeceraDocA5)> _
        Public Property ID_CabeceraDocA5() As Integer
        Get
            If l_ID_CabeceraDocA5 Then
                Return _ID_CabeceraDocA5
            Else
                Throw NoInicializado("ID_CabeceraDocA5")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CabeceraDocA5 = True
            If _ID_CabeceraDocA5 <> Value Then
                _ID_CabeceraDocA5 = Value

                Me.OnPropertyChanged(Props.ID_CabeceraDocA5.ToString)
            End If
        End Set
    End Property
    Protected l_ID_PieDocA5 As Boolean
    Protected _ID_PieDocA5 As Integer
    <PropID(Props.ID_PieDocA5)> _
        Public Property ID_PieDocA5() As Integer
        Get
            If l_ID_PieDocA5 Then
                Return _ID_PieDocA5
            Else
                Throw NoInicializado("ID_PieDocA5")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PieDocA5 = True
            If _ID_PieDocA5 <> Value Then
                _ID_PieDocA5 = Value

                Me.OnPropertyChanged(Props.ID_PieDocA5.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' OpcionesInformes follows the enum pattern. Every option bit travels in this one value.
    ''' </summary>
    Protected l_OpcionesInformes As Boolean
    Protected _OpcionesInformes As cEnums.eDelegaciones_OpcionesInformes
    <PropID(Props.OpcionesInformes)> _
        Public Property OpcionesInformes() As cEnums.eDelegaciones_OpcionesInformes
        Get
            If l_OpcionesInformes Then
                Return _OpcionesInformes
            Else
                Throw NoInicializado("OpcionesInformes")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_OpcionesInformes)
            l_OpcionesInformes = True
            ' SetValue hands the incoming number to this setter unchecked, so whatever bit
            ' combination arrives is stored, including bits that no member names.
            If _OpcionesInformes <> Value Then
                _OpcionesInformes = Value

                Me.OnPropertyChanged(Props.OpcionesInformes.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal places for report units and prices. The setter takes any Integer and applies no
    ''' range check, so a caller formatting with it must expect whatever was stored.
    ''' </summary>
    Protected l_NumDecimalesUdsInformes As Boolean
    Protected _NumDecimalesUdsInformes As Integer
    <PropID(Props.NumDecimalesUdsInformes)> _
        Public Property NumDecimalesUdsInformes() As Integer
        Get
            If l_NumDecimalesUdsInformes Then
                Return _NumDecimalesUdsInformes
            Else
                Throw NoInicializado("NumDecimalesUdsInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NumDecimalesUdsInformes = True
            ' Worked: assigning 2 and then 2 again raises "NumDecimalesUdsInformes" once.
            ' Assigning -1 is stored the same way, since no range is enforced.
            If _NumDecimalesUdsInformes <> Value Then
                _NumDecimalesUdsInformes = Value

                Me.OnPropertyChanged(Props.NumDecimalesUdsInformes.ToString)
            End If
        End Set
    End Property
    Protected l_NumDecimalesPreciosInformes As Boolean
    Protected _NumDecimalesPreciosInformes As Integer
    <PropID(Props.NumDecimalesPreciosInformes)> _
        Public Property NumDecimalesPreciosInformes() As Integer
        Get
            If l_NumDecimalesPreciosInformes Then
                Return _NumDecimalesPreciosInformes
            Else
                Throw NoInicializado("NumDecimalesPreciosInformes")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_NumDecimalesPreciosInformes = True
            ' Independent of NumDecimalesUdsInformes. Changing the price decimals never alters the
            ' units setting or raises an event for it.
            If _NumDecimalesPreciosInformes <> Value Then
                _NumDecimalesPreciosInformes = Value

                Me.OnPropertyChanged(Props.NumDecimalesPreciosInformes.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_ClienteVarios matches Clientes_ClienteVarios in Props.
    ''' </summary>
    Protected l_ID_ClienteVarios As Boolean
    Protected _ID_ClienteVarios As Integer
    <PropID(Props.ID_ClienteVarios)> _
        Public Property ID_ClienteVarios() As Integer
        Get
            If l_ID_ClienteVarios Then
                Return _ID_ClienteVarios
            Else
                Throw NoInicializado("ID_ClienteVarios")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ClienteVarios = True
            ' A loaded 0 reads back as 0 without an exception. Nothing in this class treats 0 as
            ' meaning that no client is set.
            If _ID_ClienteVarios <> Value Then
                _ID_ClienteVarios = Value

                Me.OnPropertyChanged(Props.ID_ClienteVarios.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Client defaults start here and run to CliModoOCREvnevio. Each id has its matching
    ''' Table_Field member in Props.
    ''' </summary>
    Protected l_ID_CliMetodoCobroDefecto As Boolean
    Protected _ID_CliMetodoCobroDefecto As Integer
    <PropID(Props.ID_CliMetodoCobroDefecto)> _
        Public Property ID_CliMetodoCobroDefecto() As Integer
        Get
            If l_ID_CliMetodoCobroDefecto Then
                Return _ID_CliMetodoCobroDefecto
            Else
                Throw NoInicializado("ID_CliMetodoCobroDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliMetodoCobroDefecto = True
            If _ID_CliMetodoCobroDefecto <> Value Then
                _ID_CliMetodoCobroDefecto = Value

                Me.OnPropertyChanged(Props.ID_CliMetodoCobroDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ID_CliPeriodicidadDefecto As Boolean
    Protected _ID_CliPeriodicidadDefecto As Integer
    <PropID(Props.ID_CliPeriodicidadDefecto)> _
        Public Property ID_CliPeriodicidadDefecto() As Integer
        Get
            If l_ID_CliPeriodicidadDefecto Then
                Return _ID_CliPeriodicidadDefecto
            Else
                Throw NoInicializado("ID_CliPeriodicidadDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliPeriodicidadDefecto = True
            ' The client periodicity at 37 and the supplier periodicity at 57 share the
            ' PlazosPago_ prefix in Props but are stored, flagged and notified apart.
            If _ID_CliPeriodicidadDefecto <> Value Then
                _ID_CliPeriodicidadDefecto = Value

                Me.OnPropertyChanged(Props.ID_CliPeriodicidadDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ID_CliTarifaArticulosDefecto As Boolean
    Protected _ID_CliTarifaArticulosDefecto As Integer
    <PropID(Props.ID_CliTarifaArticulosDefecto)> _
        Public Property ID_CliTarifaArticulosDefecto() As Integer
        Get
            If l_ID_CliTarifaArticulosDefecto Then
                Return _ID_CliTarifaArticulosDefecto
            Else
                Throw NoInicializado("ID_CliTarifaArticulosDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliTarifaArticulosDefecto = True
            If _ID_CliTarifaArticulosDefecto <> Value Then
                _ID_CliTarifaArticulosDefecto = Value

                Me.OnPropertyChanged(Props.ID_CliTarifaArticulosDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ID_CliTarifaExcepcionesDefecto As Boolean
    Protected _ID_CliTarifaExcepcionesDefecto As Integer
    <PropID(Props.ID_CliTarifaExcepcionesDefecto)> _
        Public Property ID_CliTarifaExcepcionesDefecto() As Integer
        Get
            If l_ID_CliTarifaExcepcionesDefecto Then
                Return _ID_CliTarifaExcepcionesDefecto
            Else
                Throw NoInicializado("ID_CliTarifaExcepcionesDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliTarifaExcepcionesDefecto = True
            ' The article rate at 38 and the exception rate at 39 may hold the same id. This
            ' setter compares only against its own field.
            If _ID_CliTarifaExcepcionesDefecto <> Value Then
                _ID_CliTarifaExcepcionesDefecto = Value

                Me.OnPropertyChanged(Props.ID_CliTarifaExcepcionesDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_CliTarifaHotelDefecto matches TarifaHotel_CliTarifaHotelDefecto in Props.
    ''' </summary>
    Protected l_ID_CliTarifaHotelDefecto As Boolean
    Protected _ID_CliTarifaHotelDefecto As Integer
    <PropID(Props.ID_CliTarifaHotelDefecto)> _
        Public Property ID_CliTarifaHotelDefecto() As Integer
        Get
            If l_ID_CliTarifaHotelDefecto Then
                Return _ID_CliTarifaHotelDefecto
            Else
                Throw NoInicializado("ID_CliTarifaHotelDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliTarifaHotelDefecto = True
            If _ID_CliTarifaHotelDefecto <> Value Then
                _ID_CliTarifaHotelDefecto = Value

                Me.OnPropertyChanged(Props.ID_CliTarifaHotelDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_CliGrupoSeriesEntregasACta matches GruposSeries_CliGrupoSeriesEntregasACta in Props.
    ''' </summary>
    Protected l_ID_CliGrupoSeriesEntregasACta As Boolean
    Protected _ID_CliGrupoSeriesEntregasACta As Integer
    <PropID(Props.ID_CliGrupoSeriesEntregasACta)> _
        Public Property ID_CliGrupoSeriesEntregasACta() As Integer
        Get
            If l_ID_CliGrupoSeriesEntregasACta Then
                Return _ID_CliGrupoSeriesEntregasACta
            Else
                Throw NoInicializado("ID_CliGrupoSeriesEntregasACta")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_CliGrupoSeriesEntregasACta = True
            If _ID_CliGrupoSeriesEntregasACta <> Value Then
                _ID_CliGrupoSeriesEntregasACta = Value

                Me.OnPropertyChanged(Props.ID_CliGrupoSeriesEntregasACta.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal &lt;&gt; ignores trailing zeros. Changing 1000.0 to 1000.00 marks the value loaded
    ''' but raises no change.
    ''' </summary>
    Protected l_CliRiesgoDefecto As Boolean
    ''' <summary>
    ''' Decimal keeps its scale, and the setter skips equal values, so the field keeps the scale of
    ''' the last assignment that differed. Worked: after 1000.0 and then 1000.00, reading returns
    ''' 1000.0.
    ''' </summary>
    Protected _CliRiesgoDefecto As Decimal
    <PropID(Props.CliRiesgoDefecto)> _
        Public Property CliRiesgoDefecto() As Decimal
        Get
            If l_CliRiesgoDefecto Then
                Return _CliRiesgoDefecto
            Else
                Throw NoInicializado("CliRiesgoDefecto")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_CliRiesgoDefecto = True
            If _CliRiesgoDefecto <> Value Then
                _CliRiesgoDefecto = Value

                Me.OnPropertyChanged(Props.CliRiesgoDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' CliTipoDefecto follows the enum pattern and holds a cEnums.eClientes_Tipo value for new
    ''' clients.
    ''' </summary>
    Protected l_CliTipoDefecto As Boolean
    Protected _CliTipoDefecto As cEnums.eClientes_Tipo
    <PropID(Props.CliTipoDefecto)> _
        Public Property CliTipoDefecto() As cEnums.eClientes_Tipo
        Get
            If l_CliTipoDefecto Then
                Return _CliTipoDefecto
            Else
                Throw NoInicializado("CliTipoDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eClientes_Tipo)
            l_CliTipoDefecto = True
            If _CliTipoDefecto <> Value Then
                _CliTipoDefecto = Value

                Me.OnPropertyChanged(Props.CliTipoDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The client and supplier carriage defaults share cEnums.eTipoPortes but are stored and
    ''' flagged separately.
    ''' </summary>
    Protected l_CliTipoPortesDefecto As Boolean
    Protected _CliTipoPortesDefecto As cEnums.eTipoPortes
    <PropID(Props.CliTipoPortesDefecto)> _
        Public Property CliTipoPortesDefecto() As cEnums.eTipoPortes
        Get
            If l_CliTipoPortesDefecto Then
                Return _CliTipoPortesDefecto
            Else
                Throw NoInicializado("CliTipoPortesDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eTipoPortes)
            l_CliTipoPortesDefecto = True
            ' Compared only with its own field. Assigning a member to ProTipoPortesDefecto neither
            ' changes nor notifies this client value.
            If _CliTipoPortesDefecto <> Value Then
                _CliTipoPortesDefecto = Value

                Me.OnPropertyChanged(Props.CliTipoPortesDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Copy counts for four document kinds. Any Integer is accepted, including 0 and negatives.
    ''' </summary>
    Protected l_CliFacturasCopiasDefecto As Boolean
    Protected _CliFacturasCopiasDefecto As Integer
    <PropID(Props.CliFacturasCopiasDefecto)> _
        Public Property CliFacturasCopiasDefecto() As Integer
        Get
            If l_CliFacturasCopiasDefecto Then
                Return _CliFacturasCopiasDefecto
            Else
                Throw NoInicializado("CliFacturasCopiasDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CliFacturasCopiasDefecto = True
            ' Worked: a loaded 0 reads back as 0, and a change from 1 to 3 raises
            ' "CliFacturasCopiasDefecto" once. Each of the four copy counts holds its own number.
            If _CliFacturasCopiasDefecto <> Value Then
                _CliFacturasCopiasDefecto = Value

                Me.OnPropertyChanged(Props.CliFacturasCopiasDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliAlbaranesCopiasDefecto As Boolean
    Protected _CliAlbaranesCopiasDefecto As Integer
    <PropID(Props.CliAlbaranesCopiasDefecto)> _
        Public Property CliAlbaranesCopiasDefecto() As Integer
        Get
            If l_CliAlbaranesCopiasDefecto Then
                Return _CliAlbaranesCopiasDefecto
            Else
                Throw NoInicializado("CliAlbaranesCopiasDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CliAlbaranesCopiasDefecto = True
            If _CliAlbaranesCopiasDefecto <> Value Then
                _CliAlbaranesCopiasDefecto = Value

                Me.OnPropertyChanged(Props.CliAlbaranesCopiasDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliPresupuestosCopiasDefecto As Boolean
    Protected _CliPresupuestosCopiasDefecto As Integer
    <PropID(Props.CliPresupuestosCopiasDefecto)> _
        Public Property CliPresupuestosCopiasDefecto() As Integer
        Get
            If l_CliPresupuestosCopiasDefecto Then
                Return _CliPresupuestosCopiasDefecto
            Else
                Throw NoInicializado("CliPresupuestosCopiasDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CliPresupuestosCopiasDefecto = True
            If _CliPresupuestosCopiasDefecto <> Value Then
                _CliPresupuestosCopiasDefecto = Value

                Me.OnPropertyChanged(Props.CliPresupuestosCopiasDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliTicketsCopiasDefecto As Boolean
    Protected _CliTicketsCopiasDefecto As Integer
    <PropID(Props.CliTicketsCopiasDefecto)> _
        Public Property CliTicketsCopiasDefecto() As Integer
        Get
            If l_CliTicketsCopiasDefecto Then
                Return _CliTicketsCopiasDefecto
            Else
                Throw NoInicializado("CliTicketsCopiasDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CliTicketsCopiasDefecto = True
            ' Tickets use the same Integer pattern as the other three copy counts. A loaded 0 is
            ' returned as 0 and is not replaced by any default.
            If _CliTicketsCopiasDefecto <> Value Then
                _CliTicketsCopiasDefecto = Value

                Me.OnPropertyChanged(Props.CliTicketsCopiasDefecto.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Four client address choices, one per document kind. They use the same cEnums.eDirecionesDocs
    ''' type as the supplier ones further down.
    ''' </summary>
    Protected l_CliUsarDirFacturasDefecto As Boolean
    Protected _CliUsarDirFacturasDefecto As cEnums.eDirecionesDocs
    <PropID(Props.CliUsarDirFacturasDefecto)> _
        Public Property CliUsarDirFacturasDefecto() As cEnums.eDirecionesDocs
        Get
            If l_CliUsarDirFacturasDefecto Then
                Return _CliUsarDirFacturasDefecto
            Else
                Throw NoInicializado("CliUsarDirFacturasDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_CliUsarDirFacturasDefecto = True
            ' The same cEnums.eDirecionesDocs member can be stored in all seven address choices,
            ' client and supplier. Each property does its own compare and raises its own event.
            If _CliUsarDirFacturasDefecto <> Value Then
                _CliUsarDirFacturasDefecto = Value

                Me.OnPropertyChanged(Props.CliUsarDirFacturasDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliUsarDirAlbaranesDefecto As Boolean
    Protected _CliUsarDirAlbaranesDefecto As cEnums.eDirecionesDocs
    <PropID(Props.CliUsarDirAlbaranesDefecto)> _
        Public Property CliUsarDirAlbaranesDefecto() As cEnums.eDirecionesDocs
        Get
            If l_CliUsarDirAlbaranesDefecto Then
                Return _CliUsarDirAlbaranesDefecto
            Else
                Throw NoInicializado("CliUsarDirAlbaranesDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_CliUsarDirAlbaranesDefecto = True
            If _CliUsarDirAlbaranesDefecto <> Value Then
                _CliUsarDirAlbaranesDefecto = Value

                Me.OnPropertyChanged(Props.CliUsarDirAlbaranesDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliUsarDirPresupuestosDefecto As Boolean
    Protected _CliUsarDirPresupuestosDefecto As cEnums.eDirecionesDocs
    <PropID(Props.CliUsarDirPresupuestosDefecto)> _
        Public Property CliUsarDirPresupuestosDefecto() As cEnums.eDirecionesDocs
        Get
            If l_CliUsarDirPresupuestosDefecto Then
                Return _CliUsarDirPresupuestosDefecto
            Else
                Throw NoInicializado("CliUsarDirPresupuestosDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_CliUsarDirPresupuestosDefecto = True
            If _CliUsarDirPresupuestosDefecto <> Value Then
                _CliUsarDirPresupuestosDefecto = Value

                Me.OnPropertyChanged(Props.CliUsarDirPresupuestosDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_CliUsarDirTicketsDefecto As Boolean
    Protected _CliUsarDirTicketsDefecto As cEnums.eDirecionesDocs
    <PropID(Props.CliUsarDirTicketsDefecto)> _
        Public Property CliUsarDirTicketsDefecto() As cEnums.eDirecionesDocs
        Get
            If l_CliUsarDirTicketsDefecto Then
                Return _CliUsarDirTicketsDefecto
            Else
                Throw NoInicializado("CliUsarDirTicketsDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_CliUsarDirTicketsDefecto = True
            If _CliUsarDirTicketsDefecto <> Value Then
                _CliUsarDirTicketsDefecto = Value

                Me.OnPropertyChanged(Props.CliUsarDirTicketsDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' CliConceptoEntregasCta follows the string pattern.
    ''' </summary>
    Protected l_CliConceptoEntregasCta As Boolean
    Protected _CliConceptoEntregasCta As String
    <PropID(Props.CliConceptoEntregasCta)> _
        Public Property CliConceptoEntregasCta() As String
        Get
            If l_CliConceptoEntregasCta Then
                Return _CliConceptoEntregasCta
            Else
                Throw NoInicializado("CliConceptoEntregasCta")
            End If
        End Get
        Set(ByVal Value As String)
            l_CliConceptoEntregasCta = True
            If Value Is Nothing Then Value = ""
            If _CliConceptoEntregasCta IsNot Nothing Then
                If Not _CliConceptoEntregasCta.Equals(Value) Then
                    _CliConceptoEntregasCta = Value

                    Me.OnPropertyChanged(Props.CliConceptoEntregasCta.ToString)
                End If
            Else
                _CliConceptoEntregasCta = Value

                Me.OnPropertyChanged(Props.CliConceptoEntregasCta.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' CliOpciones holds the client option bits in one value, compared as a whole.
    ''' </summary>
    Protected l_CliOpciones As Boolean
    Protected _CliOpciones As cEnums.eDelegaciones_CliOpciones
    <PropID(Props.CliOpciones)> _
        Public Property CliOpciones() As cEnums.eDelegaciones_CliOpciones
        Get
            If l_CliOpciones Then
                Return _CliOpciones
            Else
                Throw NoInicializado("CliOpciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_CliOpciones)
            l_CliOpciones = True
            If _CliOpciones <> Value Then
                _CliOpciones = Value

                Me.OnPropertyChanged(Props.CliOpciones.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' CliModoOCREvnevio follows the enum pattern. Its members are not shown here.
    ''' </summary>
    Protected l_CliModoOCREvnevio As Boolean
    Protected _CliModoOCREvnevio As cEnums.eDelegaciones_CliModoOCREvnevio
    <PropID(Props.CliModoOCREvnevio)> _
        Public Property CliModoOCREvnevio() As cEnums.eDelegaciones_CliModoOCREvnevio
        Get
            If l_CliModoOCREvnevio Then
                Return _CliModoOCREvnevio
            Else
                Throw NoInicializado("CliModoOCREvnevio")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_CliModoOCREvnevio)
            l_CliModoOCREvnevio = True
            ' Worked: if the stored mode already equals the incoming number, the call only sets
            ' l_CliModoOCREvnevio. A different number is stored and raises "CliModoOCREvnevio".
            If _CliModoOCREvnevio <> Value Then
                _CliModoOCREvnevio = Value

                Me.OnPropertyChanged(Props.CliModoOCREvnevio.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Supplier defaults start here and run to ProConceptoEntregasCta.
    ''' </summary>
    Protected l_ID_ProMetodoPagoDefecto As Boolean
    Protected _ID_ProMetodoPagoDefecto As Integer
    <PropID(Props.ID_ProMetodoPagoDefecto)> _
        Public Property ID_ProMetodoPagoDefecto() As Integer
        Get
            If l_ID_ProMetodoPagoDefecto Then
                Return _ID_ProMetodoPagoDefecto
            Else
                Throw NoInicializado("ID_ProMetodoPagoDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ProMetodoPagoDefecto = True
            ' Supplier and client payment defaults are separate slots. ID_ProMetodoPagoDefecto at
            ' 56 and ID_CliMetodoCobroDefecto at 36 never affect each other.
            If _ID_ProMetodoPagoDefecto <> Value Then
                _ID_ProMetodoPagoDefecto = Value

                Me.OnPropertyChanged(Props.ID_ProMetodoPagoDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ID_ProPeriodicidadDefecto As Boolean
    Protected _ID_ProPeriodicidadDefecto As Integer
    <PropID(Props.ID_ProPeriodicidadDefecto)> _
        Public Property ID_ProPeriodicidadDefecto() As Integer
        Get
            If l_ID_ProPeriodicidadDefecto Then
                Return _ID_ProPeriodicidadDefecto
            Else
                Throw NoInicializado("ID_ProPeriodicidadDefecto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ProPeriodicidadDefecto = True
            If _ID_ProPeriodicidadDefecto <> Value Then
                _ID_ProPeriodicidadDefecto = Value

                Me.OnPropertyChanged(Props.ID_ProPeriodicidadDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Two supplier payment days stored as plain Integers. No check against a day-of-month range is
    ''' made here.
    ''' </summary>
    Protected l_ProDiaPago1 As Boolean
    Protected _ProDiaPago1 As Integer
    <PropID(Props.ProDiaPago1)> _
        Public Property ProDiaPago1() As Integer
        Get
            If l_ProDiaPago1 Then
                Return _ProDiaPago1
            Else
                Throw NoInicializado("ProDiaPago1")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ProDiaPago1 = True
            ' Worked: 31 and 40 are both kept exactly as given. The setter raises "ProDiaPago1"
            ' only when the number differs from the one already held.
            If _ProDiaPago1 <> Value Then
                _ProDiaPago1 = Value

                Me.OnPropertyChanged(Props.ProDiaPago1.ToString)
            End If
        End Set
    End Property
    Protected l_ProDiaPago2 As Boolean
    Protected _ProDiaPago2 As Integer
    <PropID(Props.ProDiaPago2)> _
        Public Property ProDiaPago2() As Integer
        Get
            If l_ProDiaPago2 Then
                Return _ProDiaPago2
            Else
                Throw NoInicializado("ProDiaPago2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ProDiaPago2 = True
            ' ProDiaPago2 is not ordered against ProDiaPago1, so 20 and 5 may be stored in either
            ' property.
            If _ProDiaPago2 <> Value Then
                _ProDiaPago2 = Value

                Me.OnPropertyChanged(Props.ProDiaPago2.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ProTipoPortesDefecto is independent of CliTipoPortesDefecto despite the shared enum type.
    ''' </summary>
    Protected l_ProTipoPortesDefecto As Boolean
    Protected _ProTipoPortesDefecto As cEnums.eTipoPortes
    <PropID(Props.ProTipoPortesDefecto)> _
        Public Property ProTipoPortesDefecto() As cEnums.eTipoPortes
        Get
            If l_ProTipoPortesDefecto Then
                Return _ProTipoPortesDefecto
            Else
                Throw NoInicializado("ProTipoPortesDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eTipoPortes)
            l_ProTipoPortesDefecto = True
            If _ProTipoPortesDefecto <> Value Then
                _ProTipoPortesDefecto = Value

                Me.OnPropertyChanged(Props.ProTipoPortesDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ProOpciones holds the supplier option bits in one value.
    ''' </summary>
    Protected l_ProOpciones As Boolean
    Protected _ProOpciones As cEnums.eDelegaciones_ProOpciones
    <PropID(Props.ProOpciones)> _
        Public Property ProOpciones() As cEnums.eDelegaciones_ProOpciones
        Get
            If l_ProOpciones Then
                Return _ProOpciones
            Else
                Throw NoInicializado("ProOpciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_ProOpciones)
            l_ProOpciones = True
            ' The supplier options are a separate value from Opciones and CliOpciones. Changing
            ' one of the three never touches either of the others.
            If _ProOpciones <> Value Then
                _ProOpciones = Value

                Me.OnPropertyChanged(Props.ProOpciones.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ProAvisoPrecioPactado follows the enum pattern.
    ''' </summary>
    Protected l_ProAvisoPrecioPactado As Boolean
    Protected _ProAvisoPrecioPactado As cEnums.eDelegaciones_ProAvisoPrecioPactado
    <PropID(Props.ProAvisoPrecioPactado)> _
        Public Property ProAvisoPrecioPactado() As cEnums.eDelegaciones_ProAvisoPrecioPactado
        Get
            If l_ProAvisoPrecioPactado Then
                Return _ProAvisoPrecioPactado
            Else
                Throw NoInicializado("ProAvisoPrecioPactado")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_ProAvisoPrecioPactado)
            l_ProAvisoPrecioPactado = True
            If _ProAvisoPrecioPactado <> Value Then
                _ProAvisoPrecioPactado = Value

                Me.OnPropertyChanged(Props.ProAvisoPrecioPactado.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Three supplier address choices, one per document kind. They use cEnums.eDirecionesDocs like
    ''' the client ones.
    ''' </summary>
    Protected l_ProUsarDirPedidosDefecto As Boolean
    Protected _ProUsarDirPedidosDefecto As cEnums.eDirecionesDocs
    <PropID(Props.ProUsarDirPedidosDefecto)> _
        Public Property ProUsarDirPedidosDefecto() As cEnums.eDirecionesDocs
        Get
            If l_ProUsarDirPedidosDefecto Then
                Return _ProUsarDirPedidosDefecto
            Else
                Throw NoInicializado("ProUsarDirPedidosDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_ProUsarDirPedidosDefecto = True
            If _ProUsarDirPedidosDefecto <> Value Then
                _ProUsarDirPedidosDefecto = Value

                Me.OnPropertyChanged(Props.ProUsarDirPedidosDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ProUsarDirPresupuestosDefecto As Boolean
    Protected _ProUsarDirPresupuestosDefecto As cEnums.eDirecionesDocs
    <PropID(Props.ProUsarDirPresupuestosDefecto)> _
        Public Property ProUsarDirPresupuestosDefecto() As cEnums.eDirecionesDocs
        Get
            If l_ProUsarDirPresupuestosDefecto Then
                Return _ProUsarDirPresupuestosDefecto
            Else
                Throw NoInicializado("ProUsarDirPresupuestosDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_ProUsarDirPresupuestosDefecto = True
            If _ProUsarDirPresupuestosDefecto <> Value Then
                _ProUsarDirPresupuestosDefecto = Value

                Me.OnPropertyChanged(Props.ProUsarDirPresupuestosDefecto.ToString)
            End If
        End Set
    End Property
    Protected l_ProUsarDirDevolucionesDefecto As Boolean
    Protected _ProUsarDirDevolucionesDefecto As cEnums.eDirecionesDocs
    <PropID(Props.ProUsarDirDevolucionesDefecto)> _
        Public Property ProUsarDirDevolucionesDefecto() As cEnums.eDirecionesDocs
        Get
            If l_ProUsarDirDevolucionesDefecto Then
                Return _ProUsarDirDevolucionesDefecto
            Else
                Throw NoInicializado("ProUsarDirDevolucionesDefecto")
            End If
        End Get
        Set(ByVal Value As cEnums.eDirecionesDocs)
            l_ProUsarDirDevolucionesDefecto = True
            If _ProUsarDirDevolucionesDefecto <> Value Then
                _ProUsarDirDevolucionesDefecto = Value

                Me.OnPropertyChanged(Props.ProUsarDirDevolucionesDefecto.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ProConceptoEntregasCta follows the string pattern.
    ''' </summary>
    Protected l_ProConceptoEntregasCta As Boolean
    Protected _ProConceptoEntregasCta As String
    <PropID(Props.ProConceptoEntregasCta)> _
        Public Property ProConceptoEntregasCta() As String
        Get
            If l_ProConceptoEntregasCta Then
                Return _ProConceptoEntregasCta
            Else
                Throw NoInicializado("ProConceptoEntregasCta")
            End If
        End Get
        Set(ByVal Value As String)
            l_ProConceptoEntregasCta = True
            If Value Is Nothing Then Value = ""
            If _ProConceptoEntregasCta IsNot Nothing Then
                If Not _ProConceptoEntregasCta.Equals(Value) Then
                    _ProConceptoEntregasCta = Value

                    Me.OnPropertyChanged(Props.ProConceptoEntregasCta.ToString)
                End If
            Else
                _ProConceptoEntregasCta = Value

                Me.OnPropertyChanged(Props.ProConceptoEntregasCta.ToString)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Hotel settings for the police file start here. File name, path and establishment code follow
    ''' the string pattern.
    ''' </summary>
    Protected l_Hotel_NombreFicheroPolicia As Boolean
    Protected _Hotel_NombreFicheroPolicia As String
    <PropID(Props.Hotel_NombreFicheroPolicia)> _
        Public Property Hotel_NombreFicheroPolicia() As String
        Get
            If l_Hotel_NombreFicheroPolicia Then
                Return _Hotel_NombreFicheroPolicia
            Else
                Throw NoInicializado("Hotel_NombreFicheroPolicia")
            End If
        End Get
        Set(ByVal Value As String)
            l_Hotel_NombreFicheroPolicia = True
            If Value Is Nothing Then Value = ""
            If _Hotel_NombreFicheroPolicia IsNot Nothing Then
                If Not _Hotel_NombreFicheroPolicia.Equals(Value) Then
                    _Hotel_NombreFicheroPolicia = Value

                    Me.OnPropertyChanged(Props.Hotel_NombreFicheroPolicia.ToString)
                End If
            Else
                _Hotel_NombreFicheroPolicia = Value

                Me.OnPropertyChanged(Props.Hotel_NombreFicheroPolicia.ToString)
            End If
        End Set
    End Property
    Protected l_Hotel_RutaFicheroPolicia As Boolean
    Protected _Hotel_RutaFicheroPolicia As String
    <PropID(Props.Hotel_RutaFicheroPolicia)> _
        Public Property Hotel_RutaFicheroPolicia() As String
        Get
            If l_Hotel_RutaFicheroPolicia Then
                Return _Hotel_RutaFicheroPolicia
            Else
                Throw NoInicializado("Hotel_RutaFicheroPolicia")
            End If
        End Get
        Set(ByVal Value As String)
            ' The file path and the file name are stored separately and never joined here. No
            ' separator is added, removed or checked.
            l_Hotel_RutaFicheroPolicia = True
            If Value Is Nothing Then Value = ""
            If _Hotel_RutaFicheroPolicia IsNot Nothing Then
                If Not _Hotel_RutaFicheroPolicia.Equals(Value) Then
                    _Hotel_RutaFicheroPolicia = Value

                    Me.OnPropertyChanged(Props.Hotel_RutaFicheroPolicia.ToString)
                End If
            Else
                _Hotel_RutaFicheroPolicia = Value

                Me.OnPropertyChanged(Props.Hotel_RutaFicheroPolicia.ToString)
            End If
        End Set
    End Property
    Protected l_Hotel_CodigoEstablecimiento As Boolean
    Protected _Hotel_CodigoEstablecimiento As String
    <PropID(Props.Hotel_CodigoEstablecimiento)> _
        Public Property Hotel_CodigoEstablecimiento() As String
        Get
            If l_Hotel_CodigoEstablecimiento Then
                Return _Hotel_CodigoEstablecimiento
            Else
                Throw NoInicializado("Hotel_CodigoEstablecimiento")
            End If
        End Get
        Set(ByVal Value As String)
            l_Hotel_CodigoEstablecimiento = True
            If Value Is Nothing Then Value = ""
            ' Worked: assigning "12" and then "012" raises two events, because the text is
            ' compared ordinally rather than as a number.
            If _Hotel_CodigoEstablecimiento IsNot Nothing Then
                If Not _Hotel_CodigoEstablecimiento.Equals(Value) Then
                    _Hotel_CodigoEstablecimiento = Value

                    Me.OnPropertyChanged(Props.Hotel_CodigoEstablecimiento.ToString)
                End If
            Else
                _Hotel_CodigoEstablecimiento = Value

                Me.OnPropertyChanged(Props.Hotel_CodigoEstablecimiento.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hotel_NumeroFicheroPolicia is a plain stored Integer. This class does not advance it.
    ''' </summary>
    Protected l_Hotel_NumeroFicheroPolicia As Boolean
    Protected _Hotel_NumeroFicheroPolicia As Integer
    <PropID(Props.Hotel_NumeroFicheroPolicia)> _
        Public Property Hotel_NumeroFicheroPolicia() As Integer
        Get
            If l_Hotel_NumeroFicheroPolicia Then
                Return _Hotel_NumeroFicheroPolicia
            Else
                Throw NoInicializado("Hotel_NumeroFicheroPolicia")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Hotel_NumeroFicheroPolicia = True
            ' Worked: moving the counter from 41 to 42 raises "Hotel_NumeroFicheroPolicia", and
            ' assigning 42 again only keeps the flag set. Any step forward is computed by the
            ' caller and written back through this setter.
            If _Hotel_NumeroFicheroPolicia <> Value Then
                _Hotel_NumeroFicheroPolicia = Value

                Me.OnPropertyChanged(Props.Hotel_NumeroFicheroPolicia.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' INE establishment type and category follow the enum pattern.
    ''' </summary>
    Protected l_Hotel_TipoEstablecimientoINE As Boolean
    Protected _Hotel_TipoEstablecimientoINE As cEnums.eDelegaciones_Hotel_TipoEstablecimientoINE
    <PropID(Props.Hotel_TipoEstablecimientoINE)> _
        Public Property Hotel_TipoEstablecimientoINE() As cEnums.eDelegaciones_Hotel_TipoEstablecimientoINE
        Get
            If l_Hotel_TipoEstablecimientoINE Then
                Return _Hotel_TipoEstablecimientoINE
            Else
                Throw NoInicializado("Hotel_TipoEstablecimientoINE")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Hotel_TipoEstablecimientoINE)
            l_Hotel_TipoEstablecimientoINE = True
            If _Hotel_TipoEstablecimientoINE <> Value Then
                _Hotel_TipoEstablecimientoINE = Value

                Me.OnPropertyChanged(Props.Hotel_TipoEstablecimientoINE.ToString)
            End If
        End Set
    End Property
    Protected l_Hotel_CategoriaINE As Boolean
    Protected _Hotel_CategoriaINE As cEnums.eDelegaciones_Hotel_CategoriaINE
    <PropID(Props.Hotel_CategoriaINE)> _
        Public Property Hotel_CategoriaINE() As cEnums.eDelegaciones_Hotel_CategoriaINE
        Get
            If l_Hotel_CategoriaINE Then
                Return _Hotel_CategoriaINE
            Else
                Throw NoInicializado("Hotel_CategoriaINE")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Hotel_CategoriaINE)
            l_Hotel_CategoriaINE = True
            If _Hotel_CategoriaINE <> Value Then
                _Hotel_CategoriaINE = Value

                Me.OnPropertyChanged(Props.Hotel_CategoriaINE.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hotel_CodigoEstablecimientoINE is kept apart from Hotel_CodigoEstablecimiento, each with its
    ''' own flag.
    ''' </summary>
    Protected l_Hotel_CodigoEstablecimientoINE As Boolean
    Protected _Hotel_CodigoEstablecimientoINE As String
    <PropID(Props.Hotel_CodigoEstablecimientoINE)> _
        Public Property Hotel_CodigoEstablecimientoINE() As String
        Get
            If l_Hotel_CodigoEstablecimientoINE Then
                Return _Hotel_CodigoEstablecimientoINE
            Else
                Throw NoInicializado("Hotel_CodigoEstablecimientoINE")
            End If
        End Get
        Set(ByVal Value As String)
            l_Hotel_CodigoEstablecimientoINE = True
            If Value Is Nothing Then Value = ""
            If _Hotel_CodigoEstablecimientoINE IsNot Nothing Then
                If Not _Hotel_CodigoEstablecimientoINE.Equals(Value) Then
                    _Hotel_CodigoEstablecimientoINE = Value

                    Me.OnPropertyChanged(Props.Hotel_CodigoEstablecimientoINE.ToString)
                End If
            Else
                _Hotel_CodigoEstablecimientoINE = Value

                Me.OnPropertyChanged(Props.Hotel_CodigoEstablecimientoINE.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Switchboard call-record settings start here and run to Cent_NumeroMarcadoAncho.
    ''' </summary>
    Protected l_Cent_TipoOrigen As Boolean
    Protected _Cent_TipoOrigen As cEnums.eDelegaciones_Cent_TipoOrigen
    <PropID(Props.Cent_TipoOrigen)> _
        Public Property Cent_TipoOrigen() As cEnums.eDelegaciones_Cent_TipoOrigen
        Get
            If l_Cent_TipoOrigen Then
                Return _Cent_TipoOrigen
            Else
                Throw NoInicializado("Cent_TipoOrigen")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Cent_TipoOrigen)
            l_Cent_TipoOrigen = True
            If _Cent_TipoOrigen <> Value Then
                _Cent_TipoOrigen = Value

                Me.OnPropertyChanged(Props.Cent_TipoOrigen.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cent_RutaDatos follows the string pattern, so an unset path reads as "" once loaded.
    ''' </summary>
    Protected l_Cent_RutaDatos As Boolean
    Protected _Cent_RutaDatos As String
    <PropID(Props.Cent_RutaDatos)> _
        Public Property Cent_RutaDatos() As String
        Get
            If l_Cent_RutaDatos Then
                Return _Cent_RutaDatos
            Else
                Throw NoInicializado("Cent_RutaDatos")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_RutaDatos = True
            If Value Is Nothing Then Value = ""
            If _Cent_RutaDatos IsNot Nothing Then
                If Not _Cent_RutaDatos.Equals(Value) Then
                    _Cent_RutaDatos = Value

                    Me.OnPropertyChanged(Props.Cent_RutaDatos.ToString)
                End If
            Else
                _Cent_RutaDatos = Value

                Me.OnPropertyChanged(Props.Cent_RutaDatos.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cent_TipoCobro follows the enum pattern.
    ''' </summary>
    Protected l_Cent_TipoCobro As Boolean
    Protected _Cent_TipoCobro As cEnums.eDelegaciones_Cent_TipoCobro
    <PropID(Props.Cent_TipoCobro)> _
        Public Property Cent_TipoCobro() As cEnums.eDelegaciones_Cent_TipoCobro
        Get
            If l_Cent_TipoCobro Then
                Return _Cent_TipoCobro
            Else
                Throw NoInicializado("Cent_TipoCobro")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Cent_TipoCobro)
            l_Cent_TipoCobro = True
            If _Cent_TipoCobro <> Value Then
                _Cent_TipoCobro = Value

                Me.OnPropertyChanged(Props.Cent_TipoCobro.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_ArticuloCentralita matches Articulos_ArticuloCentralita in Props.
    ''' </summary>
    Protected l_ID_ArticuloCentralita As Boolean
    Protected _ID_ArticuloCentralita As Integer
    <PropID(Props.ID_ArticuloCentralita)> _
        Public Property ID_ArticuloCentralita() As Integer
        Get
            If l_ID_ArticuloCentralita Then
                Return _ID_ArticuloCentralita
            Else
                Throw NoInicializado("ID_ArticuloCentralita")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_ArticuloCentralita = True
            ' Id 77 is one of the two Integer values among the switchboard settings and the only
            ' id among them. Once the flag is set, a 0 here is a stored value like any other.
            If _ID_ArticuloCentralita <> Value Then
                _ID_ArticuloCentralita = Value

                Me.OnPropertyChanged(Props.ID_ArticuloCentralita.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_Opciones As Boolean
    Protected _Cent_Opciones As cEnums.eDelegaciones_Cent_Opciones
    <PropID(Props.Cent_Opciones)> _
        Public Property Cent_Opciones() As cEnums.eDelegaciones_Cent_Opciones
        Get
            If l_Cent_Opciones Then
                Return _Cent_Opciones
            Else
                Throw NoInicializado("Cent_Opciones")
            End If
        End Get
        Set(ByVal Value As cEnums.eDelegaciones_Cent_Opciones)
            l_Cent_Opciones = True
            If _Cent_Opciones <> Value Then
                _Cent_Opciones = Value

                Me.OnPropertyChanged(Props.Cent_Opciones.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cent_Ganancia is a Decimal. As with CliRiesgoDefecto, values differing only in trailing
    ''' zeros count as unchanged.
    ''' </summary>
    Protected l_Cent_Ganancia As Boolean
    Protected _Cent_Ganancia As Decimal
    <PropID(Props.Cent_Ganancia)> _
        Public Property Cent_Ganancia() As Decimal
        Get
            If l_Cent_Ganancia Then
                Return _Cent_Ganancia
            Else
                Throw NoInicializado("Cent_Ganancia")
            End If
        End Get
        Set(ByVal Value As Decimal)
            l_Cent_Ganancia = True
            If _Cent_Ganancia <> Value Then
                _Cent_Ganancia = Value

                Me.OnPropertyChanged(Props.Cent_Ganancia.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cent_SeparadorDecimal is an Integer, not a character. SetValue converts the incoming object
    ''' to Integer.
    ''' </summary>
    Protected l_Cent_SeparadorDecimal As Boolean
    Protected _Cent_SeparadorDecimal As Integer
    <PropID(Props.Cent_SeparadorDecimal)> _
        Public Property Cent_SeparadorDecimal() As Integer
        Get
            If l_Cent_SeparadorDecimal Then
                Return _Cent_SeparadorDecimal
            Else
                Throw NoInicializado("Cent_SeparadorDecimal")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_SeparadorDecimal = True
            ' Worked: SetValue with the string "2" stores 2. A string that does not parse as a
            ' number, such as ",", fails the run-time conversion, so the flag stays False.
            If _Cent_SeparadorDecimal <> Value Then
                _Cent_SeparadorDecimal = Value

                Me.OnPropertyChanged(Props.Cent_SeparadorDecimal.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The start and end delimiters and the separator are stored as strings with Nothing mapped to
    ''' "". After loading, an unset delimiter and an empty one read the same.
    ''' </summary>
    Protected l_Cent_InicioDelimitador As Boolean
    Protected _Cent_InicioDelimitador As String
    <PropID(Props.Cent_InicioDelimitador)> _
        Public Property Cent_InicioDelimitador() As String
        Get
            If l_Cent_InicioDelimitador Then
                Return _Cent_InicioDelimitador
            Else
                Throw NoInicializado("Cent_InicioDelimitador")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_InicioDelimitador = True
            If Value Is Nothing Then Value = ""
            If _Cent_InicioDelimitador IsNot Nothing Then
                If Not _Cent_InicioDelimitador.Equals(Value) Then
                    _Cent_InicioDelimitador = Value

                    Me.OnPropertyChanged(Props.Cent_InicioDelimitador.ToString)
                End If
            Else
                _Cent_InicioDelimitador = Value

                Me.OnPropertyChanged(Props.Cent_InicioDelimitador.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_FinDelimitador As Boolean
    Protected _Cent_FinDelimitador As String
    <PropID(Props.Cent_FinDelimitador)> _
        Public Property Cent_FinDelimitador() As String
        Get
            If l_Cent_FinDelimitador Then
                Return _Cent_FinDelimitador
            Else
                Throw NoInicializado("Cent_FinDelimitador")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_FinDelimitador = True
            If Value Is Nothing Then Value = ""
            If _Cent_FinDelimitador IsNot Nothing Then
                If Not _Cent_FinDelimitador.Equals(Value) Then
                    _Cent_FinDelimitador = Value

                    Me.OnPropertyChanged(Props.Cent_FinDelimitador.ToString)
                End If
            Else
                _Cent_FinDelimitador = Value

                Me.OnPropertyChanged(Props.Cent_FinDelimitador.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_CaracterSeparacion As Boolean
    Protected _Cent_CaracterSeparacion As String
    <PropID(Props.Cent_CaracterSeparacion)> _
        Public Property Cent_CaracterSeparacion() As String
        Get
            If l_Cent_CaracterSeparacion Then
                Return _Cent_CaracterSeparacion
            Else
                Throw NoInicializado("Cent_CaracterSeparacion")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_CaracterSeparacion = True
            ' A separator longer than one character is stored whole. Nothing here limits its
            ' length.
            If Value Is Nothing Then Value = ""
            If _Cent_CaracterSeparacion IsNot Nothing Then
                If Not _Cent_CaracterSeparacion.Equals(Value) Then
                    _Cent_CaracterSeparacion = Value

                    Me.OnPropertyChanged(Props.Cent_CaracterSeparacion.ToString)
                End If
            Else
                _Cent_CaracterSeparacion = Value

                Me.OnPropertyChanged(Props.Cent_CaracterSeparacion.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Billable and non-billable extension lists are each one string. This class does not parse
    ''' them or check that they do not overlap.
    ''' </summary>
    Protected l_Cent_ExtensionesFacturables As Boolean
    Protected _Cent_ExtensionesFacturables As String
    <PropID(Props.Cent_ExtensionesFacturables)> _
        Public Property Cent_ExtensionesFacturables() As String
        Get
            If l_Cent_ExtensionesFacturables Then
                Return _Cent_ExtensionesFacturables
            Else
                Throw NoInicializado("Cent_ExtensionesFacturables")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_ExtensionesFacturables = True
            ' The ordinal compare means that reordering the same extensions inside the string, for
            ' example "10,11" to "11,10", counts as a change and raises the event.
            If Value Is Nothing Then Value = ""
            If _Cent_ExtensionesFacturables IsNot Nothing Then
                If Not _Cent_ExtensionesFacturables.Equals(Value) Then
                    _Cent_ExtensionesFacturables = Value

                    Me.OnPropertyChanged(Props.Cent_ExtensionesFacturables.ToString)
                End If
            Else
                _Cent_ExtensionesFacturables = Value

                Me.OnPropertyChanged(Props.Cent_ExtensionesFacturables.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_ExtensionesNoFacturables As Boolean
    Protected _Cent_ExtensionesNoFacturables As String
    <PropID(Props.Cent_ExtensionesNoFacturables)> _
        Public Property Cent_ExtensionesNoFacturables() As String
        Get
            If l_Cent_ExtensionesNoFacturables Then
                Return _Cent_ExtensionesNoFacturables
            Else
                Throw NoInicializado("Cent_ExtensionesNoFacturables")
            End If
        End Get
        Set(ByVal Value As String)
            l_Cent_ExtensionesNoFacturables = True
            If Value Is Nothing Then Value = ""
            If _Cent_ExtensionesNoFacturables IsNot Nothing Then
                If Not _Cent_ExtensionesNoFacturables.Equals(Value) Then
                    _Cent_ExtensionesNoFacturables = Value

                    Me.OnPropertyChanged(Props.Cent_ExtensionesNoFacturables.ToString)
                End If
            Else
                _Cent_ExtensionesNoFacturables = Value

                Me.OnPropertyChanged(Props.Cent_ExtensionesNoFacturables.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position and width pairs, one per field of a call record: extension, day, month, year, call
    ''' hour and minute, duration hours, minutes and seconds, steps, amount and dialled number. Each
    ''' half has its own flag, so loading a position without its width leaves the width unreadable.
    ''' </summary>
    Protected l_Cent_ExtensionPosicion As Boolean
    Protected _Cent_ExtensionPosicion As Integer
    <PropID(Props.Cent_ExtensionPosicion)> _
        Public Property Cent_ExtensionPosicion() As Integer
        Get
            If l_Cent_ExtensionPosicion Then
                Return _Cent_ExtensionPosicion
            Else
                Throw NoInicializado("Cent_ExtensionPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_ExtensionPosicion = True
            ' Worked: changing the position from 10 to 12 raises "Cent_ExtensionPosicion" and
            ' leaves Cent_ExtensionAncho at its stored width. The two halves change only through
            ' separate assignments.
            If _Cent_ExtensionPosicion <> Value Then
                _Cent_ExtensionPosicion = Value

                Me.OnPropertyChanged(Props.Cent_ExtensionPosicion.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Widths accept any Integer. Nothing here checks that a pair fits in a record or does not
    ''' overlap another pair.
    ''' </summary>
    Protected l_Cent_ExtensionAncho As Boolean
    Protected _Cent_ExtensionAncho As Integer
    <PropID(Props.Cent_ExtensionAncho)> _
        Public Property Cent_ExtensionAncho() As Integer
        Get
            If l_Cent_ExtensionAncho Then
                Return _Cent_ExtensionAncho
            Else
                Throw NoInicializado("Cent_ExtensionAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_ExtensionAncho = True
            If _Cent_ExtensionAncho <> Value Then
                _Cent_ExtensionAncho = Value

                Me.OnPropertyChanged(Props.Cent_ExtensionAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_DiaPosicion As Boolean
    Protected _Cent_DiaPosicion As Integer
    <PropID(Props.Cent_DiaPosicion)> _
        Public Property Cent_DiaPosicion() As Integer
        Get
            If l_Cent_DiaPosicion Then
                Return _Cent_DiaPosicion
            Else
                Throw NoInicializado("Cent_DiaPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_DiaPosicion = True
            ' The position accepts any Integer, including 0 and negatives. Whether counting starts
            ' at 0 or at 1 is not decided in this class.
            If _Cent_DiaPosicion <> Value Then
                _Cent_DiaPosicion = Value

                Me.OnPropertyChanged(Props.Cent_DiaPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_DiaAncho As Boolean
    Protected _Cent_DiaAncho As Integer
    <PropID(Props.Cent_DiaAncho)> _
        Public Property Cent_DiaAncho() As Integer
        Get
            If l_Cent_DiaAncho Then
                Return _Cent_DiaAncho
            Else
                Throw NoInicializado("Cent_DiaAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_DiaAncho = True
            If _Cent_DiaAncho <> Value Then
                _Cent_DiaAncho = Value

                Me.OnPropertyChanged(Props.Cent_DiaAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MesPosicion As Boolean
    Protected _Cent_MesPosicion As Integer
    <PropID(Props.Cent_MesPosicion)> _
        Public Property Cent_MesPosicion() As Integer
        Get
            If l_Cent_MesPosicion Then
                Return _Cent_MesPosicion
            Else
                Throw NoInicializado("Cent_MesPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MesPosicion = True
            If _Cent_MesPosicion <> Value Then
                _Cent_MesPosicion = Value

                Me.OnPropertyChanged(Props.Cent_MesPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MesAncho As Boolean
    Protected _Cent_MesAncho As Integer
    <PropID(Props.Cent_MesAncho)> _
        Public Property Cent_MesAncho() As Integer
        Get
            If l_Cent_MesAncho Then
                Return _Cent_MesAncho
            Else
                Throw NoInicializado("Cent_MesAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MesAncho = True
            If _Cent_MesAncho <> Value Then
                _Cent_MesAncho = Value

                Me.OnPropertyChanged(Props.Cent_MesAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_YearPosicion As Boolean
    Protected _Cent_YearPosicion As Integer
    <PropID(Props.Cent_YearPosicion)> _
        Public Property Cent_YearPosicion() As Integer
        Get
            If l_Cent_YearPosicion Then
                Return _Cent_YearPosicion
            Else
                Throw NoInicializado("Cent_YearPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_YearPosicion = True
            If _Cent_YearPosicion <> Value Then
                _Cent_YearPosicion = Value

                Me.OnPropertyChanged(Props.Cent_YearPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_YearAncho As Boolean
    Protected _Cent_YearAncho As Integer
    <PropID(Props.Cent_YearAncho)> _
        Public Property Cent_YearAncho() As Integer
        Get
            If l_Cent_YearAncho Then
                Return _Cent_YearAncho
            Else
                Throw NoInicializado("Cent_YearAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_YearAncho = True
            If _Cent_YearAncho <> Value Then
                _Cent_YearAncho = Value

                Me.OnPropertyChanged(Props.Cent_YearAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_HoraLlamadaPosicion As Boolean
    Protected _Cent_HoraLlamadaPosicion As Integer
    <PropID(Props.Cent_HoraLlamadaPosicion)> _
        Public Property Cent_HoraLlamadaPosicion() As Integer
        Get
            If l_Cent_HoraLlamadaPosicion Then
                Return _Cent_HoraLlamadaPosicion
            Else
                Throw NoInicializado("Cent_HoraLlamadaPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_HoraLlamadaPosicion = True
            ' A handler watching both halves of the call-hour pair receives two separate events
            ' when both change, one for each name.
            If _Cent_HoraLlamadaPosicion <> Value Then
                _Cent_HoraLlamadaPosicion = Value

                Me.OnPropertyChanged(Props.Cent_HoraLlamadaPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_HoraLlamadaAncho As Boolean
    Protected _Cent_HoraLlamadaAncho As Integer
    <PropID(Props.Cent_HoraLlamadaAncho)> _
        Public Property Cent_HoraLlamadaAncho() As Integer
        Get
            If l_Cent_HoraLlamadaAncho Then
                Return _Cent_HoraLlamadaAncho
            Else
                Throw NoInicializado("Cent_HoraLlamadaAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_HoraLlamadaAncho = True
            If _Cent_HoraLlamadaAncho <> Value Then
                _Cent_HoraLlamadaAncho = Value

                Me.OnPropertyChanged(Props.Cent_HoraLlamadaAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MinutoLlamadaPosicion As Boolean
    Protected _Cent_MinutoLlamadaPosicion As Integer
    <PropID(Props.Cent_MinutoLlamadaPosicion)> _
        Public Property Cent_MinutoLlamadaPosicion() As Integer
        Get
            If l_Cent_MinutoLlamadaPosicion Then
                Return _Cent_MinutoLlamadaPosicion
            Else
                Throw NoInicializado("Cent_MinutoLlamadaPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MinutoLlamadaPosicion = True
            If _Cent_MinutoLlamadaPosicion <> Value Then
                _Cent_MinutoLlamadaPosicion = Value

                Me.OnPropertyChanged(Props.Cent_MinutoLlamadaPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MinutoLlamadaAncho As Boolean
    Protected _Cent_MinutoLlamadaAncho As Integer
    <PropID(Props.Cent_MinutoLlamadaAncho)> _
        Public Property Cent_MinutoLlamadaAncho() As Integer
        Get
            If l_Cent_MinutoLlamadaAncho Then
                Return _Cent_MinutoLlamadaAncho
            Else
                Throw NoInicializado("Cent_MinutoLlamadaAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MinutoLlamadaAncho = True
            If _Cent_MinutoLlamadaAncho <> Value Then
                _Cent_MinutoLlamadaAncho = Value

                Me.OnPropertyChanged(Props.Cent_MinutoLlamadaAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_HorasDuracionPosicion As Boolean
    Protected _Cent_HorasDuracionPosicion As Integer
    <PropID(Props.Cent_HorasDuracionPosicion)> _
        Public Property Cent_HorasDuracionPosicion() As Integer
        Get
            If l_Cent_HorasDuracionPosicion Then
                Return _Cent_HorasDuracionPosicion
            Else
                Throw NoInicializado("Cent_HorasDuracionPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_HorasDuracionPosicion = True
            ' Loading a layout through SetValue writes these twenty-four ids one call at a time.
            ' Between calls, listeners can see mixed states, such as a new position paired with
            ' the old width.
            If _Cent_HorasDuracionPosicion <> Value Then
                _Cent_HorasDuracionPosicion = Value

                Me.OnPropertyChanged(Props.Cent_HorasDuracionPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_HorasDuracionAncho As Boolean
    Protected _Cent_HorasDuracionAncho As Integer
    <PropID(Props.Cent_HorasDuracionAncho)> _
        Public Property Cent_HorasDuracionAncho() As Integer
        Get
            If l_Cent_HorasDuracionAncho Then
                Return _Cent_HorasDuracionAncho
            Else
                Throw NoInicializado("Cent_HorasDuracionAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_HorasDuracionAncho = True
            If _Cent_HorasDuracionAncho <> Value Then
                _Cent_HorasDuracionAncho = Value

                Me.OnPropertyChanged(Props.Cent_HorasDuracionAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MinutosDuracionPosicion As Boolean
    Protected _Cent_MinutosDuracionPosicion As Integer
    <PropID(Props.Cent_MinutosDuracionPosicion)> _
        Public Property Cent_MinutosDuracionPosicion() As Integer
        Get
            If l_Cent_MinutosDuracionPosicion Then
                Return _Cent_MinutosDuracionPosicion
            Else
                Throw NoInicializado("Cent_MinutosDuracionPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MinutosDuracionPosicion = True
            If _Cent_MinutosDuracionPosicion <> Value Then
                _Cent_MinutosDuracionPosicion = Value

                Me.OnPropertyChanged(Props.Cent_MinutosDuracionPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_MinutosDuracionAncho As Boolean
    Protected _Cent_MinutosDuracionAncho As Integer
    <PropID(Props.Cent_MinutosDuracionAncho)> _
        Public Property Cent_MinutosDuracionAncho() As Integer
        Get
            If l_Cent_MinutosDuracionAncho Then
                Return _Cent_MinutosDuracionAncho
            Else
                Throw NoInicializado("Cent_MinutosDuracionAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_MinutosDuracionAncho = True
            If _Cent_MinutosDuracionAncho <> Value Then
                _Cent_MinutosDuracionAncho = Value

                Me.OnPropertyChanged(Props.Cent_MinutosDuracionAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_SegundosDuracionPosicion As Boolean
    Protected _Cent_SegundosDuracionPosicion As Integer
    <PropID(Props.Cent_SegundosDuracionPosicion)> _
        Public Property Cent_SegundosDuracionPosicion() As Integer
        Get
            If l_Cent_SegundosDuracionPosicion Then
                Return _Cent_SegundosDuracionPosicion
            Else
                Throw NoInicializado("Cent_SegundosDuracionPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_SegundosDuracionPosicion = True
            If _Cent_SegundosDuracionPosicion <> Value Then
                _Cent_SegundosDuracionPosicion = Value

                Me.OnPropertyChanged(Props.Cent_SegundosDuracionPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_SegundosDuracionAncho As Boolean
    Protected _Cent_SegundosDuracionAncho As Integer
    <PropID(Props.Cent_SegundosDuracionAncho)> _
        Public Property Cent_SegundosDuracionAncho() As Integer
        Get
            If l_Cent_SegundosDuracionAncho Then
                Return _Cent_SegundosDuracionAncho
            Else
                Throw NoInicializado("Cent_SegundosDuracionAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_SegundosDuracionAncho = True
            If _Cent_SegundosDuracionAncho <> Value Then
                _Cent_SegundosDuracionAncho = Value

                Me.OnPropertyChanged(Props.Cent_SegundosDuracionAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_NumeroPasosPosicion As Boolean
    Protected _Cent_NumeroPasosPosicion As Integer
    <PropID(Props.Cent_NumeroPasosPosicion)> _
        Public Property Cent_NumeroPasosPosicion() As Integer
        Get
            If l_Cent_NumeroPasosPosicion Then
                Return _Cent_NumeroPasosPosicion
            Else
                Throw NoInicializado("Cent_NumeroPasosPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_NumeroPasosPosicion = True
            If _Cent_NumeroPasosPosicion <> Value Then
                _Cent_NumeroPasosPosicion = Value

                Me.OnPropertyChanged(Props.Cent_NumeroPasosPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_NumeroPasosAncho As Boolean
    Protected _Cent_NumeroPasosAncho As Integer
    <PropID(Props.Cent_NumeroPasosAncho)> _
        Public Property Cent_NumeroPasosAncho() As Integer
        Get
            If l_Cent_NumeroPasosAncho Then
                Return _Cent_NumeroPasosAncho
            Else
                Throw NoInicializado("Cent_NumeroPasosAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_NumeroPasosAncho = True
            If _Cent_NumeroPasosAncho <> Value Then
                _Cent_NumeroPasosAncho = Value

                Me.OnPropertyChanged(Props.Cent_NumeroPasosAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_ImportePosicion As Boolean
    Protected _Cent_ImportePosicion As Integer
    <PropID(Props.Cent_ImportePosicion)> _
        Public Property Cent_ImportePosicion() As Integer
        Get
            If l_Cent_ImportePosicion Then
                Return _Cent_ImportePosicion
            Else
                Throw NoInicializado("Cent_ImportePosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_ImportePosicion = True
            ' The amount's position and width are Integers. Only Cent_Ganancia and
            ' CliRiesgoDefecto hold Decimals in this class.
            If _Cent_ImportePosicion <> Value Then
                _Cent_ImportePosicion = Value

                Me.OnPropertyChanged(Props.Cent_ImportePosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_ImporteAncho As Boolean
    Protected _Cent_ImporteAncho As Integer
    <PropID(Props.Cent_ImporteAncho)> _
        Public Property Cent_ImporteAncho() As Integer
        Get
            If l_Cent_ImporteAncho Then
                Return _Cent_ImporteAncho
            Else
                Throw NoInicializado("Cent_ImporteAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_ImporteAncho = True
            If _Cent_ImporteAncho <> Value Then
                _Cent_ImporteAncho = Value

                Me.OnPropertyChanged(Props.Cent_ImporteAncho.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_NumeroMarcadoPosicion As Boolean
    Protected _Cent_NumeroMarcadoPosicion As Integer
    <PropID(Props.Cent_NumeroMarcadoPosicion)> _
        Public Property Cent_NumeroMarcadoPosicion() As Integer
        Get
            If l_Cent_NumeroMarcadoPosicion Then
                Return _Cent_NumeroMarcadoPosicion
            Else
                Throw NoInicializado("Cent_NumeroMarcadoPosicion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_NumeroMarcadoPosicion = True
            If _Cent_NumeroMarcadoPosicion <> Value Then
                _Cent_NumeroMarcadoPosicion = Value

                Me.OnPropertyChanged(Props.Cent_NumeroMarcadoPosicion.ToString)
            End If
        End Set
    End Property
    Protected l_Cent_NumeroMarcadoAncho As Boolean
    Protected _Cent_NumeroMarcadoAncho As Integer
    <PropID(Props.Cent_NumeroMarcadoAncho)> _
        Public Property Cent_NumeroMarcadoAncho() As Integer
        Get
            If l_Cent_NumeroMarcadoAncho Then
                Return _Cent_NumeroMarcadoAncho
            Else
                Throw NoInicializado("Cent_NumeroMarcadoAncho")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Cent_NumeroMarcadoAncho = True
            ' Last of the twelve position and width pairs. In SetValue's order its case comes just
            ' before Comentario.
            If _Cent_NumeroMarcadoAncho <> Value Then
                _Cent_NumeroMarcadoAncho = Value

                Me.OnPropertyChanged(Props.Cent_NumeroMarcadoAncho.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comentario follows the string pattern.
    ''' </summary>
    Protected l_Comentario As Boolean
    Protected _Comentario As String
    <PropID(Props.Comentario)> _
        Public Property Comentario() As String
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
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(Value) Then
                    _Comentario = Value

                    Me.OnPropertyChanged(Props.Comentario.ToString)
                End If
            Else
                ' Worked: on a new row, loading Nothing or "" gives the same stored "" and the
                ' same single "Comentario" event.
                _Comentario = Value

                Me.OnPropertyChanged(Props.Comentario.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empresas has no l_ flag. Its getter never throws and returns Nothing until a row is
    ''' assigned, so callers must test for Nothing rather than rely on NoInicializado.
    ''' </summary>
    Protected _Empresas As Empresas_NET_Row
    ''' <summary>
    ''' PropID gives Empresas the id 111 even though the property holds a row object rather than a
    ''' column value.
    ''' </summary>
    <PropID(Props.Empresas)> _
        Public Property Empresas() As Empresas_NET_Row
        Get
            ' Returns the field directly, so the result does not depend on NoThrow: it is Nothing
            ' or the last row assigned.
            Return _Empresas
        End Get
        Set(ByVal Value As Empresas_NET_Row)
            ' ChangeHandlers is given the old and the new row before the field is overwritten. If
            ' these two lines were swapped, it would receive the new row as both arguments.
            ChangeHandlers(_Empresas, Value)
            _Empresas = Value
            ' This setter raises the change event every time, even when the same row is assigned
            ' again. Every other setter in this class raises it only when the value differs.
            OnPropertyChanged(Props.Empresas.ToString)
        End Set
    End Property


#End Region


#Region " Overrides "

    ''' <summary>
    ''' Maps a Props id to its property so a loader can fill the row by number. lSet comes back True
    ''' only when a case ran to the end, and False for ids this class does not handle.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' The assignments below from Object compile only with Option Strict Off and convert at run
        ' time. If a value cannot be converted to the property's type, the exception leaves lSet
        ' as the caller passed it and the flag of that property unchanged.
        Select Case nID_Property
            Case Props.FechaAlta
                ' Conversion from Object: a boxed DateTime is used as is, a String is parsed with
                ' the current culture, and Nothing becomes DateTime.MinValue. On a new row,
                ' MinValue sets the flag and raises no event.
                Me.FechaAlta = xValue
            Case Props.FechaModificacion
                Me.FechaModificacion = xValue
            Case Props.FechaCreacion
                Me.FechaCreacion = xValue
            Case Props.URL_Web
                ' CStr is applied before the setter, which then stores Nothing as "". A
                ' DBNull.Value passed here is not turned into "" and throws from CStr.
                Me.URL_Web = CStr(xValue)
            Case Props.Usuarios
                ' CStr(Nothing) returns Nothing, which the setter then maps to "". A number such
                ' as 5 arrives as the text "5".
                Me.Usuarios = CStr(xValue)
            Case Props.ID_Empresa
                ' Run-time conversion to Integer: Nothing gives 0, "12" gives 12, and a Double 2.5
                ' gives 2 by banker's rounding. A Long above Int32.MaxValue throws
                ' OverflowException before the setter runs.
                Me.ID_Empresa = xValue
            Case Props.ID_FichaPrincipal
                Me.ID_FichaPrincipal = xValue
            Case Props.ID_TarifaAux1
                ' A Boolean True would arrive here as -1, following Visual Basic's conversion of
                ' True to Integer, and be stored as that number.
                Me.ID_TarifaAux1 = xValue
            Case Props.ID_TarifaAux2
                Me.ID_TarifaAux2 = xValue
            Case Props.ID_TarifaAux3
                Me.ID_TarifaAux3 = xValue
            Case Props.ID_TarifaAux4
                Me.ID_TarifaAux4 = xValue
            Case Props.ID_TarifaAux5
                Me.ID_TarifaAux5 = xValue
            Case Props.SeriesPermitidas
                Me.SeriesPermitidas = CStr(xValue)
            Case Props.ID_SerieDefecto
                Me.ID_SerieDefecto = xValue
            Case Props.ID_MetodoEfectivo
                Me.ID_MetodoEfectivo = xValue
            Case Props.ID_AgenteDefecto
                Me.ID_AgenteDefecto = xValue
            Case Props.CopiarUbicacion
                ' A number assigned to an enum property is converted without checking that it
                ' names a defined member, so an unknown code is stored as is.
                Me.CopiarUbicacion = xValue
            Case Props.Opciones
                ' A Nothing xValue converts to the enum's numeric 0 and still marks Opciones as
                ' loaded.
                Me.Opciones = xValue
            Case Props.HoraInicioCalendario
                ' No conversion is applied to the calendar hours. xValue must already be a
                ' EvnevioCtls.Hora or Nothing, and Nothing leaves an empty field empty.
                Me.HoraInicioCalendario = xValue
            Case Props.HoraFinCalendario
                Me.HoraFinCalendario = xValue
            Case Props.SMS_Login
                Me.SMS_Login = CStr(xValue)
            Case Props.SMS_Password
                Me.SMS_Password = CStr(xValue)
            Case Props.SMS_Remitente
                Me.SMS_Remitente = CStr(xValue)
            Case Props.ConceptoEntregasCtaPersonal
                Me.ConceptoEntregasCtaPersonal = CStr(xValue)
            Case Props.ID_TransportistaDefecto
                Me.ID_TransportistaDefecto = xValue
            Case Props.ID_CabeceraInformes
                Me.ID_CabeceraInformes = xValue
            Case Props.ID_PieInformes
                Me.ID_PieInformes = xValue
            Case Props.ID_CabeceraDocA4
                Me.ID_CabeceraDocA4 = xValue
            Case Props.ID_PieDocA4
                Me.ID_PieDocA4 = xValue
            Case Props.ID_CabeceraDocA5
                Me.ID_CabeceraDocA5 = xValue
            Case Props.ID_PieDocA5
                Me.ID_PieDocA5 = xValue
            Case Props.OpcionesInformes
                Me.OpcionesInformes = xValue
            Case Props.NumDecimalesUdsInformes
                ' Worked: a boxed Short 3 widens to 3. A string such as "x" cannot convert, and
                ' the InvalidCastException leaves NumDecimalesUdsInformes unloaded.
                Me.NumDecimalesUdsInformes = xValue
            Case Props.NumDecimalesPreciosInformes
                Me.NumDecimalesPreciosInformes = xValue
            Case Props.ID_ClienteVarios
                Me.ID_ClienteVarios = xValue
            Case Props.ID_CliMetodoCobroDefecto
                Me.ID_CliMetodoCobroDefecto = xValue
            Case Props.ID_CliPeriodicidadDefecto
                Me.ID_CliPeriodicidadDefecto = xValue
            Case Props.ID_CliTarifaArticulosDefecto
                Me.ID_CliTarifaArticulosDefecto = xValue
            Case Props.ID_CliTarifaExcepcionesDefecto
                Me.ID_CliTarifaExcepcionesDefecto = xValue
            Case Props.ID_CliTarifaHotelDefecto
                Me.ID_CliTarifaHotelDefecto = xValue
            Case Props.ID_CliGrupoSeriesEntregasACta
                Me.ID_CliGrupoSeriesEntregasACta = xValue
            Case Props.CliRiesgoDefecto
                ' Converted to Decimal at run time. A Double source is rounded by that conversion
                ' before the <> test in the setter.
                Me.CliRiesgoDefecto = xValue
            Case Props.CliTipoDefecto
                ' Enum cases convert the incoming number at run time. A String holding digits
                ' converts too, and the stored member is whatever number results.
                Me.CliTipoDefecto = xValue
            Case Props.CliTipoPortesDefecto
                Me.CliTipoPortesDefecto = xValue
            Case Props.CliFacturasCopiasDefecto
                Me.CliFacturasCopiasDefecto = xValue
            Case Props.CliAlbaranesCopiasDefecto
                Me.CliAlbaranesCopiasDefecto = xValue
            Case Props.CliPresupuestosCopiasDefecto
                Me.CliPresupuestosCopiasDefecto = xValue
            Case Props.CliTicketsCopiasDefecto
                Me.CliTicketsCopiasDefecto = xValue
            Case Props.CliUsarDirFacturasDefecto
                Me.CliUsarDirFacturasDefecto = xValue
            Case Props.CliUsarDirAlbaranesDefecto
                Me.CliUsarDirAlbaranesDefecto = xValue
            Case Props.CliUsarDirPresupuestosDefecto
                Me.CliUsarDirPresupuestosDefecto = xValue
            Case Props.CliUsarDirTicketsDefecto
                Me.CliUsarDirTicketsDefecto = xValue
            Case Props.CliConceptoEntregasCta
                Me.CliConceptoEntregasCta = CStr(xValue)
            Case Props.CliOpciones
                Me.CliOpciones = xValue
            Case Props.CliModoOCREvnevio
                Me.CliModoOCREvnevio = xValue
            Case Props.ID_ProMetodoPagoDefecto
                Me.ID_ProMetodoPagoDefecto = xValue
            Case Props.ID_ProPeriodicidadDefecto
                Me.ID_ProPeriodicidadDefecto = xValue
            Case Props.ProDiaPago1
                Me.ProDiaPago1 = xValue
            Case Props.ProDiaPago2
                Me.ProDiaPago2 = xValue
            Case Props.ProTipoPortesDefecto
                Me.ProTipoPortesDefecto = xValue
            Case Props.ProOpciones
                Me.ProOpciones = xValue
            Case Props.ProAvisoPrecioPactado
                Me.ProAvisoPrecioPactado = xValue
            Case Props.ProUsarDirPedidosDefecto
                Me.ProUsarDirPedidosDefecto = xValue
            Case Props.ProUsarDirPresupuestosDefecto
                Me.ProUsarDirPresupuestosDefecto = xValue
            Case Props.ProUsarDirDevolucionesDefecto
                Me.ProUsarDirDevolucionesDefecto = xValue
            Case Props.ProConceptoEntregasCta
                Me.ProConceptoEntregasCta = CStr(xValue)
            Case Props.Hotel_NombreFicheroPolicia
                Me.Hotel_NombreFicheroPolicia = CStr(xValue)
            Case Props.Hotel_RutaFicheroPolicia
                Me.Hotel_RutaFicheroPolicia = CStr(xValue)
            Case Props.Hotel_CodigoEstablecimiento
                Me.Hotel_CodigoEstablecimiento = CStr(xValue)
            Case Props.Hotel_NumeroFicheroPolicia
                Me.Hotel_NumeroFicheroPolicia = xValue
            Case Props.Hotel_TipoEstablecimientoINE
                Me.Hotel_TipoEstablecimientoINE = xValue
            Case Props.Hotel_CategoriaINE
                Me.Hotel_CategoriaINE = xValue
            Case Props.Hotel_CodigoEstablecimientoINE
                Me.Hotel_CodigoEstablecimientoINE = CStr(xValue)
            Case Props.Cent_TipoOrigen
                Me.Cent_TipoOrigen = xValue
            Case Props.Cent_RutaDatos
                Me.Cent_RutaDatos = CStr(xValue)
            Case Props.Cent_TipoCobro
                Me.Cent_TipoCobro = xValue
            Case Props.ID_ArticuloCentralita
                Me.ID_ArticuloCentralita = xValue
            Case Props.Cent_Opciones
                Me.Cent_Opciones = xValue
            Case Props.Cent_Ganancia
                ' Converted to Decimal like CliRiesgoDefecto. An Integer 5 becomes 5 with scale 0,
                ' so a later 5.0 from another source compares equal and raises nothing.
                Me.Cent_Ganancia = xValue
            Case Props.Cent_SeparadorDecimal
                Me.Cent_SeparadorDecimal = xValue
            Case Props.Cent_InicioDelimitador
                ' Delimiters go through CStr, so a Char value becomes a one-character String
                ' before the setter's ordinal compare.
                Me.Cent_InicioDelimitador = CStr(xValue)
            Case Props.Cent_FinDelimitador
                Me.Cent_FinDelimitador = CStr(xValue)
            Case Props.Cent_CaracterSeparacion
                Me.Cent_CaracterSeparacion = CStr(xValue)
            Case Props.Cent_ExtensionesFacturables
                Me.Cent_ExtensionesFacturables = CStr(xValue)
            Case Props.Cent_ExtensionesNoFacturables
                Me.Cent_ExtensionesNoFacturables = CStr(xValue)
            Case Props.Cent_ExtensionPosicion
                Me.Cent_ExtensionPosicion = xValue
            Case Props.Cent_ExtensionAncho
                Me.Cent_ExtensionAncho = xValue
            Case Props.Cent_DiaPosicion
                Me.Cent_DiaPosicion = xValue
            Case Props.Cent_DiaAncho
                Me.Cent_DiaAncho = xValue
            Case Props.Cent_MesPosicion
                Me.Cent_MesPosicion = xValue
            Case Props.Cent_MesAncho
                Me.Cent_MesAncho = xValue
            Case Props.Cent_YearPosicion
                Me.Cent_YearPosicion = xValue
            Case Props.Cent_YearAncho
                Me.Cent_YearAncho = xValue
            Case Props.Cent_HoraLlamadaPosicion
                Me.Cent_HoraLlamadaPosicion = xValue
            Case Props.Cent_HoraLlamadaAncho
                Me.Cent_HoraLlamadaAncho = xValue
            Case Props.Cent_MinutoLlamadaPosicion
                Me.Cent_MinutoLlamadaPosicion = xValue
            Case Props.Cent_MinutoLlamadaAncho
                Me.Cent_MinutoLlamadaAncho = xValue
            Case Props.Cent_HorasDuracionPosicion
                Me.Cent_HorasDuracionPosicion = xValue
            Case Props.Cent_HorasDuracionAncho
                Me.Cent_HorasDuracionAncho = xValue
            Case Props.Cent_MinutosDuracionPosicion
                Me.Cent_MinutosDuracionPosicion = xValue
            Case Props.Cent_MinutosDuracionAncho
                Me.Cent_MinutosDuracionAncho = xValue
            Case Props.Cent_SegundosDuracionPosicion
                Me.Cent_SegundosDuracionPosicion = xValue
            Case Props.Cent_SegundosDuracionAncho
                Me.Cent_SegundosDuracionAncho = xValue
            Case Props.Cent_NumeroPasosPosicion
                Me.Cent_NumeroPasosPosicion = xValue
            Case Props.Cent_NumeroPasosAncho
                Me.Cent_NumeroPasosAncho = xValue
            Case Props.Cent_ImportePosicion
                Me.Cent_ImportePosicion = xValue
            Case Props.Cent_ImporteAncho
                Me.Cent_ImporteAncho = xValue
            Case Props.Cent_NumeroMarcadoPosicion
                Me.Cent_NumeroMarcadoPosicion = xValue
            Case Props.Cent_NumeroMarcadoAncho
                Me.Cent_NumeroMarcadoAncho = xValue
            Case Props.Comentario
                Me.Comentario = CStr(xValue)

            ' Empresas is the only related-row id with a case. It uses CType, so an object that is
            ' not an Empresas_NET_Row raises InvalidCastException before the setter runs.
            Case Props.Empresas
                ' Nothing passes through CType and clears the link. It still goes through
                ' ChangeHandlers with the old row.
                Me.Empresas = CType(xValue, Empresas_NET_Row)

            ' Ids without a case, including Delegaciones, every Table_Field id from 113 to 137,
            ' AppBlobs and any unknown number, leave the row untouched and report lSet = False.
            Case Else
                ' lSet is ByRef, so False is written straight into the caller's variable. Nothing
                ' in this override calls MyBase.SetValue.
                lSet = False
                ' Exit Sub skips the lSet = True after End Select. Without it, every id that has
                ' no case would report success.
                Exit Sub
        End Select
        ' Reached only after the selected setter returned without throwing.
        lSet = True
    End Sub

#End Region


End Class
