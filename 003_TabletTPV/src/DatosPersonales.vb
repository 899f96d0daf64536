' Holds the typed values of one Empresas row and describes the SQL shape of a personal-data table
' with its lookup joins. Each property in Empresas_NET_Row pairs a backing field with a loaded
' flag. The setter marks the field loaded and raises OnPropertyChanged only when the value really
' changes; the getter throws NoInicializado until the setter has run. SetValue lets generic
' loading code fill properties by the numeric Props ID that each PropID attribute carries, so the
' enum, the attributes and the Select Case must stay in step. DatosPersonales_NET_SQL exposes
' column fields and builds its Paises, Provincias and Ubicaciones join objects on first access.
Imports System.Data.SqlClient
Imports EvnevioDatos
Imports EvnevioCtls
Imports DevExpress.Utils

''' <summary>
''' Adds its own columns on top of DatosPersonales_NET_Row. NoInicializado and OnPropertyChanged are
''' reached through MyBase, and the SetValue override below handles only the IDs listed in Props.
''' </summary>
Public Class Empresas_NET_Row
    Inherits DatosPersonales_NET_Row
    ''' <summary>
    ''' These numbers are the keys that SetValue switches on and that the PropID attributes carry.
    ''' Renumbering an entry in one place but not the other would send loaded values to the wrong
    ''' property. GruposSeries_GrupoSeriesDefecto (30) and AppBlobs (31) have no property and no
    ''' case in this class, so SetValue reports them as not set.
    ''' </summary>
    Public Enum Props
        FechaAlta = 1
        FechaModificacion = 2
        NIF = 3
        Apellido1 = 4
        Apellido2 = 5
        FechaCreacion = 6
        URL_Web = 7
        RegFiscal = 8
        NumPuestos = 9
        OpcionesPrivacidad = 10
        Mascara_IBAN = 11
        DigitosVisiblesIBANextranjero = 12
        TextoProteccionDatos = 13
        TextoRegMercantil = 14
        TextoInversionSP = 15
        EjerciciosSaldo = 16
        NecesitaActualizarCierre = 17
        NombreDto3 = 18
        NombreDto4 = 19
        NombreDto5 = 20
        NombreDto6 = 21

        PorcentajeIVADefecto = 22
        ID_GrupoSeriesDefecto = 23
        Opciones = 24
        PermitirCambiarFechaDocs = 25

        Comentario = 26

        NIFSinParentesis = 27

        NombreApellidos = 28
        Apellidos = 29

        GruposSeries_GrupoSeriesDefecto = 30
        AppBlobs = 31
    End Enum

    ''' <summary>
    ''' Each l_ flag records whether its twin backing field has been assigned at least once. Only
    ''' the matching setter turns it on, and nothing in this class turns it off.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaCreacion As Boolean
    ''' <summary>
    ''' The Date fields start at the Date default value, and the getters never expose it before a
    ''' setter has run.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaCreacion As Date
    Protected l_NIF As Boolean
    Protected l_Apellido1 As Boolean
    Protected l_Apellido2 As Boolean
    Protected l_URL_Web As Boolean
    Protected l_Mascara_IBAN As Boolean
    Protected l_TextoProteccionDatos As Boolean
    Protected l_TextoRegMercantil As Boolean
    Protected l_TextoInversionSP As Boolean
    Protected l_NombreDto3 As Boolean
    Protected l_NombreDto4 As Boolean
    Protected l_NombreDto5 As Boolean
    Protected l_NombreDto6 As Boolean
    Protected l_Comentario As Boolean
    ''' <summary>
    ''' The string fields start as Nothing. After their first setter call they can never be Nothing
    ''' again, because each setter maps Nothing to "".
    ''' </summary>
    Protected _NIF As String
    Protected _Apellido1 As String
    Protected _Apellido2 As String
    Protected _URL_Web As String
    Protected _Mascara_IBAN As String
    Protected _TextoProteccionDatos As String
    Protected _TextoRegMercantil As String
    Protected _TextoInversionSP As String
    Protected _NombreDto3 As String
    Protected _NombreDto4 As String
    Protected _NombreDto5 As String
    Protected _NombreDto6 As String
    Protected _Comentario As String
    Protected l_RegFiscal As Boolean
    ''' <summary>
    ''' The enum, Integer and Decimal fields below follow the same flag-plus-value pattern and start
    ''' at zero, or at their enum's zero value.
    ''' </summary>
    Protected _RegFiscal As cEnums.eRegFiscal
    Protected l_NumPuestos As Boolean
    Protected l_OpcionesPrivacidad As Boolean
    Protected l_DigitosVisiblesIBANextranjero As Boolean
    Protected l_NecesitaActualizarCierre As Boolean
    Protected l_ID_GrupoSeriesDefecto As Boolean
    Protected _NumPuestos As Integer
    Protected _OpcionesPrivacidad As Integer
    Protected _DigitosVisiblesIBANextranjero As Integer
    Protected _NecesitaActualizarCierre As Integer
    Protected _ID_GrupoSeriesDefecto As Integer
    Protected l_EjerciciosSaldo As Boolean
    Protected _EjerciciosSaldo As cEnums.eEmpresas_EjerciciosSaldo
    Protected l_PorcentajeIVADefecto As Boolean
    Protected _PorcentajeIVADefecto As Decimal
    Protected l_Opciones As Boolean
    Protected _Opciones As cEnums.eEmpresas_Opciones
    Protected l_PermitirCambiarFechaDocs As Boolean
    Protected _PermitirCambiarFechaDocs As cEnums.eEmpresas_PermitirCambiarFechaDocs
    Protected l_NIFSinParentesis As Boolean
    Protected _NIFSinParentesis As String
    Protected l_NombreApellidos As Boolean
    Protected _NombreApellidos As String
    Protected l_Apellidos As Boolean
    Protected _Apellidos As String

    ''' <summary>
    ''' The PropID attribute ties this property to Props.FechaAlta (1), the same number SetValue
    ''' uses to route a loaded value here.
    ''' </summary>
    <cRowBase.PropID(Props.FechaAlta)>
    Public Property FechaAlta As Date
        Get
            ' Throwing instead of returning the default lets callers tell a column that was never
            ' loaded from one that was loaded with the default Date.
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw MyBase.NoInicializado("FechaAlta")
            End If
        End Get
        Set(value As Date)
            ' The flag is set before the comparison, so assigning a value equal to the current one
            ' still marks the property as loaded.
            l_FechaAlta = True
            ' Worked case: on a fresh row, assigning the default Date leaves _FechaAlta unchanged,
            ' so no OnPropertyChanged fires even though l_FechaAlta turns True.
            If _FechaAlta <> value Then
                _FechaAlta = value
                MyBase.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.FechaModificacion)>
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw MyBase.NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                MyBase.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NIF)>
    Public Property NIF As String
        Get
            ' Reading NIF after assigning Nothing returns "", not Nothing.
            If l_NIF Then
                Return _NIF
            Else
                Throw MyBase.NoInicializado("NIF")
            End If
        End Get
        Set(value As String)
            l_NIF = True
            ' Normalising Nothing to "" keeps every later Equals call on a non-null string.
            If value Is Nothing Then value = ""
            ' _NIF is Nothing only before the first assignment, and that is the branch that always
            ' notifies.
            If _NIF IsNot Nothing Then
                ' String.Equals compares ordinally and is case-sensitive, so changing "b12" to
                ' "B12" counts as a change and raises the event.
                If Not _NIF.Equals(value) Then
                    _NIF = value
                    MyBase.OnPropertyChanged("NIF")
                End If
            Else
                ' Unlike the Date and number properties, the first string assignment always
                ' notifies, even when the value is "".
                _NIF = value
                MyBase.OnPropertyChanged("NIF")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.Apellido1)>
    Public Property Apellido1 As String
        Get
            If l_Apellido1 Then
                Return _Apellido1
            Else
                Throw MyBase.NoInicializado("Apellido1")
            End If
        End Get
        Set(value As String)
            l_Apellido1 = True
            ' Apellido1 keeps its own value and is not combined here with Apellido2 or Apellidos;
            ' each of the three is set separately.
            If value Is Nothing Then value = ""
            If _Apellido1 IsNot Nothing Then
                If Not _Apellido1.Equals(value) Then
                    _Apellido1 = value
                    MyBase.OnPropertyChanged("Apellido1")
                End If
            Else
                _Apellido1 = value
                MyBase.OnPropertyChanged("Apellido1")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.Apellido2)>
    Public Property Apellido2 As String
        Get
            If l_Apellido2 Then
                Return _Apellido2
            Else
                Throw MyBase.NoInicializado("Apellido2")
            End If
        End Get
        Set(value As String)
            l_Apellido2 = True
            If value Is Nothing Then value = ""
            ' The same first-time branch applies: a fresh row raises the event for Apellido2 even
            ' when it is loaded with "".
            If _Apellido2 IsNot Nothing Then
                If Not _Apellido2.Equals(value) Then
                    _Apellido2 = value
                    MyBase.OnPropertyChanged("Apellido2")
                End If
            Else
                _Apellido2 = value
                MyBase.OnPropertyChanged("Apellido2")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.FechaCreacion)>
    Public Property FechaCreacion As Date
        Get
            ' FechaCreacion is independent of FechaAlta and FechaModificacion; setting one leaves
            ' the others unloaded.
            If l_FechaCreacion Then
                Return _FechaCreacion
            Else
                Throw MyBase.NoInicializado("FechaCreacion")
            End If
        End Get
        Set(value As Date)
            l_FechaCreacion = True
            ' Date inequality compares the full value including the time of day, so two values on
            ' the same day but at different times count as a change.
            If _FechaCreacion <> value Then
                _FechaCreacion = value
                MyBase.OnPropertyChanged("FechaCreacion")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.URL_Web)>
    Public Property URL_Web As String
        Get
            If l_URL_Web Then
                Return _URL_Web
            Else
                Throw MyBase.NoInicializado("URL_Web")
            End If
        End Get
        Set(value As String)
            l_URL_Web = True
            ' The text is stored as given, with no trimming or format check; "  " and "" are
            ' different values.
            If value Is Nothing Then value = ""
            If _URL_Web IsNot Nothing Then
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value
                    MyBase.OnPropertyChanged("URL_Web")
                End If
            Else
                _URL_Web = value
                MyBase.OnPropertyChanged("URL_Web")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.RegFiscal)>
    Public Property RegFiscal As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw MyBase.NoInicializado("RegFiscal")
            End If
        End Get
        Set(value As cEnums.eRegFiscal)
            l_RegFiscal = True
            ' Enum equality compares the underlying numbers, so any value cast to eRegFiscal is
            ' accepted, including one with no named member.
            If Not (_RegFiscal = value) Then
                _RegFiscal = value
                MyBase.OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NumPuestos)>
    Public Property NumPuestos As Integer
        Get
            If l_NumPuestos Then
                Return _NumPuestos
            Else
                Throw MyBase.NoInicializado("NumPuestos")
            End If
        End Get
        Set(value As Integer)
            l_NumPuestos = True
            ' No range check is made; 0 or a negative count is stored and reported like any other
            ' change.
            If Not (_NumPuestos = value) Then
                _NumPuestos = value
                MyBase.OnPropertyChanged("NumPuestos")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.OpcionesPrivacidad)>
    Public Property OpcionesPrivacidad As Integer
        Get
            If l_OpcionesPrivacidad Then
                Return _OpcionesPrivacidad
            Else
                Throw MyBase.NoInicializado("OpcionesPrivacidad")
            End If
        End Get
        Set(value As Integer)
            l_OpcionesPrivacidad = True
            ' On a fresh row, setting 0 marks the property loaded but raises no event, because the
            ' field already holds 0.
            If Not (_OpcionesPrivacidad = value) Then
                _OpcionesPrivacidad = value
                MyBase.OnPropertyChanged("OpcionesPrivacidad")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.Mascara_IBAN)>
    Public Property Mascara_IBAN As String
        Get
            If l_Mascara_IBAN Then
                Return _Mascara_IBAN
            Else
                Throw MyBase.NoInicializado("Mascara_IBAN")
            End If
        End Get
        Set(value As String)
            l_Mascara_IBAN = True
            ' Stored verbatim; any masking that uses this text happens outside this class.
            If value Is Nothing Then value = ""
            If _Mascara_IBAN IsNot Nothing Then
                If Not _Mascara_IBAN.Equals(value) Then
                    _Mascara_IBAN = value
                    MyBase.OnPropertyChanged("Mascara_IBAN")
                End If
            Else
                _Mascara_IBAN = value
                MyBase.OnPropertyChanged("Mascara_IBAN")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.DigitosVisiblesIBANextranjero)>
    Public Property DigitosVisiblesIBANextranjero As Integer
        Get
            If l_DigitosVisiblesIBANextranjero Then
                Return _DigitosVisiblesIBANextranjero
            Else
                Throw MyBase.NoInicializado("DigitosVisiblesIBANextranjero")
            End If
        End Get
        Set(value As Integer)
            l_DigitosVisiblesIBANextranjero = True
            ' Like NumPuestos, this accepts any Integer without a bounds check.
            If Not (_DigitosVisiblesIBANextranjero = value) Then
                _DigitosVisiblesIBANextranjero = value
                MyBase.OnPropertyChanged("DigitosVisiblesIBANextranjero")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.TextoProteccionDatos)>
    Public Property TextoProteccionDatos As String
        Get
            If l_TextoProteccionDatos Then
                Return _TextoProteccionDatos
            Else
                Throw MyBase.NoInicializado("TextoProteccionDatos")
            End If
        End Get
        Set(value As String)
            ' Long texts go through the same ordinal comparison, so a single changed character
            ' anywhere raises the event.
            l_TextoProteccionDatos = True
            If value Is Nothing Then value = ""
            If _TextoProteccionDatos IsNot Nothing Then
                If Not _TextoProteccionDatos.Equals(value) Then
                    _TextoProteccionDatos = value
                    MyBase.OnPropertyChanged("TextoProteccionDatos")
                End If
            Else
                _TextoProteccionDatos = value
                MyBase.OnPropertyChanged("TextoProteccionDatos")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.TextoRegMercantil)>
    Public Property TextoRegMercantil As String
        Get
            If l_TextoRegMercantil Then
                Return _TextoRegMercantil
            Else
                Throw MyBase.NoInicializado("TextoRegMercantil")
            End If
        End Get
        Set(value As String)
            l_TextoRegMercantil = True
            If value Is Nothing Then value = ""
            If _TextoRegMercantil IsNot Nothing Then
                ' The comparison is exact, so a trailing space or a different line ending counts
                ' as a change.
                If Not _TextoRegMercantil.Equals(value) Then
                    _TextoRegMercantil = value
                    MyBase.OnPropertyChanged("TextoRegMercantil")
                End If
            Else
                _TextoRegMercantil = value
                MyBase.OnPropertyChanged("TextoRegMercantil")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.TextoInversionSP)>
    Public Property TextoInversionSP As String
        Get
            If l_TextoInversionSP Then
                Return _TextoInversionSP
            Else
                Throw MyBase.NoInicializado("TextoInversionSP")
            End If
        End Get
        Set(value As String)
            l_TextoInversionSP = True
            ' Nothing normalises to "", so clearing with Nothing and clearing with "" both end
            ' with "" stored.
            If value Is Nothing Then value = ""
            If _TextoInversionSP IsNot Nothing Then
                If Not _TextoInversionSP.Equals(value) Then
                    _TextoInversionSP = value
                    MyBase.OnPropertyChanged("TextoInversionSP")
                End If
            Else
                _TextoInversionSP = value
                MyBase.OnPropertyChanged("TextoInversionSP")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.EjerciciosSaldo)>
    Public Property EjerciciosSaldo As cEnums.eEmpresas_EjerciciosSaldo
        Get
            If l_EjerciciosSaldo Then
                Return _EjerciciosSaldo
            Else
                Throw MyBase.NoInicializado("EjerciciosSaldo")
            End If
        End Get
        Set(value As cEnums.eEmpresas_EjerciciosSaldo)
            l_EjerciciosSaldo = True
            ' Only a value that differs from the current one raises the event; reloading the same
            ' value is silent after the flag is set.
            If Not (_EjerciciosSaldo = value) Then
                _EjerciciosSaldo = value
                MyBase.OnPropertyChanged("EjerciciosSaldo")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NecesitaActualizarCierre)>
    Public Property NecesitaActualizarCierre As Integer
        Get
            If l_NecesitaActualizarCierre Then
                Return _NecesitaActualizarCierre
            Else
                Throw MyBase.NoInicializado("NecesitaActualizarCierre")
            End If
        End Get
        Set(value As Integer)
            l_NecesitaActualizarCierre = True
            ' Typed as Integer rather than Boolean, so any non-zero number is stored as given.
            If Not (_NecesitaActualizarCierre = value) Then
                _NecesitaActualizarCierre = value
                MyBase.OnPropertyChanged("NecesitaActualizarCierre")
            End If
        End Set
    End Property

    <cRowBase.PropID(Props.NombreDto3)>
    Public Property NombreDto3 As String
        Get
            If l_NombreDto3 Then
                Return _NombreDto3
            Else
                Throw MyBase.NoInicializado("NombreDto3")
            End If
        End Get
        Set(value As String)
            l_NombreDto3 = True
            ' NombreDto3 through NombreDto6 are four separate properties with identical logic;
            ' each has its own flag, so loading one leaves the others unreadable.
            If value Is Nothing Then value = ""
            If _NombreDto3 IsNot Nothing Then
                If Not _NombreDto3.Equals(value) Then
                    _NombreDto3 = value
                    MyBase.OnPropertyChanged("NombreDto3")
                End If
            Else
                _NombreDto3 = value
                MyBase.OnPropertyChanged("NombreDto3")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NombreDto4)>
    Public Property NombreDto4 As String
        Get
            If l_NombreDto4 Then
                Return _NombreDto4
            Else
                Throw MyBase.NoInicializado("NombreDto4")
            End If
        End Get
        Set(value As String)
            l_NombreDto4 = True
            If value Is Nothing Then value = ""
            ' A fresh row holding Nothing notifies on the first load of NombreDto4, even with "".
            If _NombreDto4 IsNot Nothing Then
                If Not _NombreDto4.Equals(value) Then
                    _NombreDto4 = value
                    MyBase.OnPropertyChanged("NombreDto4")
                End If
            Else
                _NombreDto4 = value
                MyBase.OnPropertyChanged("NombreDto4")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NombreDto5)>
    Public Property NombreDto5 As String
        Get
            If l_NombreDto5 Then
                Return _NombreDto5
            Else
                Throw MyBase.NoInicializado("NombreDto5")
            End If
        End Get
        Set(value As String)
            l_NombreDto5 = True
            If value Is Nothing Then value = ""
            ' Case matters here as well: "Dto" and "DTO" differ.
            If _NombreDto5 IsNot Nothing Then
                If Not _NombreDto5.Equals(value) Then
                    _NombreDto5 = value
                    MyBase.OnPropertyChanged("NombreDto5")
                End If
            Else
                _NombreDto5 = value
                MyBase.OnPropertyChanged("NombreDto5")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.NombreDto6)>
    Public Property NombreDto6 As String
        Get
            If l_NombreDto6 Then
                Return _NombreDto6
            Else
                Throw MyBase.NoInicializado("NombreDto6")
            End If
        End Get
        Set(value As String)
            l_NombreDto6 = True
            If value Is Nothing Then value = ""
            ' After the first load, _NombreDto6 is never Nothing, so later sets always take the
            ' Equals branch.
            If _NombreDto6 IsNot Nothing Then
                If Not _NombreDto6.Equals(value) Then
                    _NombreDto6 = value
                    MyBase.OnPropertyChanged("NombreDto6")
                End If
            Else
                _NombreDto6 = value
                MyBase.OnPropertyChanged("NombreDto6")
            End If
        End Set
    End Property

    <cRowBase.PropID(Props.PorcentajeIVADefecto)>
    Public Property PorcentajeIVADefecto As Decimal
        Get
            If l_PorcentajeIVADefecto Then
                Return _PorcentajeIVADefecto
            Else
                Throw MyBase.NoInicializado("PorcentajeIVADefecto")
            End If
        End Get
        Set(value As Decimal)
            l_PorcentajeIVADefecto = True
            ' Decimal equality ignores trailing zeros, so changing 21.0 to 21.00 raises no event
            ' and the stored scale stays as it was.
            If _PorcentajeIVADefecto <> value Then
                _PorcentajeIVADefecto = value
                MyBase.OnPropertyChanged("PorcentajeIVADefecto")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.ID_GrupoSeriesDefecto)>
    Public Property ID_GrupoSeriesDefecto As Integer
        Get
            If l_ID_GrupoSeriesDefecto Then
                Return _ID_GrupoSeriesDefecto
            Else
                Throw MyBase.NoInicializado("ID_GrupoSeriesDefecto")
            End If
        End Get
        Set(value As Integer)
            l_ID_GrupoSeriesDefecto = True
            ' The stored ID is not checked against any series group; 0 is accepted and on a fresh
            ' row raises no event.
            If Not (_ID_GrupoSeriesDefecto = value) Then
                _ID_GrupoSeriesDefecto = value
                MyBase.OnPropertyChanged("ID_GrupoSeriesDefecto")
            End If
        End Set
    End Property

    <cRowBase.PropID(Props.Opciones)>
    Public Property Opciones As cEnums.eEmpresas_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw MyBase.NoInicializado("Opciones")
            End If
        End Get
        Set(value As cEnums.eEmpresas_Opciones)
            l_Opciones = True
            ' The whole enum value is compared at once, so changing any part of it counts as one
            ' change to Opciones.
            If Not (_Opciones = value) Then
                _Opciones = value
                MyBase.OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.PermitirCambiarFechaDocs)>
    Public Property PermitirCambiarFechaDocs As cEnums.eEmpresas_PermitirCambiarFechaDocs
        Get
            If l_PermitirCambiarFechaDocs Then
                Return _PermitirCambiarFechaDocs
            Else
                Throw MyBase.NoInicializado("PermitirCambiarFechaDocs")
            End If
        End Get
        Set(value As cEnums.eEmpresas_PermitirCambiarFechaDocs)
            l_PermitirCambiarFechaDocs = True
            ' As with the other enums, the value is stored without checking that it is a defined
            ' member.
            If Not (_PermitirCambiarFechaDocs = value) Then
                _PermitirCambiarFechaDocs = value
                MyBase.OnPropertyChanged("PermitirCambiarFechaDocs")
            End If
        End Set
    End Property

    <cRowBase.PropID(Props.Comentario)>
    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw MyBase.NoInicializado("Comentario")
            End If
        End Get
        Set(value As String)
            l_Comentario = True
            ' A comment cleared with Nothing reads back as "".
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(value) Then
                    _Comentario = value
                    MyBase.OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = value
                MyBase.OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    <cRowBase.PropID(Props.NIFSinParentesis)>
    Public Property NIFSinParentesis As String
        Get
            If l_NIFSinParentesis Then
                Return _NIFSinParentesis
            Else
                Throw MyBase.NoInicializado("NIFSinParentesis")
            End If
        End Get
        Set(value As String)
            ' NIFSinParentesis is stored separately; setting NIF does not update it, and this
            ' setter does not touch NIF.
            l_NIFSinParentesis = True
            If value Is Nothing Then value = ""
            If _NIFSinParentesis IsNot Nothing Then
                If Not _NIFSinParentesis.Equals(value) Then
                    _NIFSinParentesis = value
                    MyBase.OnPropertyChanged("NIFSinParentesis")
                End If
            Else
                _NIFSinParentesis = value
                MyBase.OnPropertyChanged("NIFSinParentesis")
            End If
        End Set
    End Property


    <cRowBase.PropID(Props.NombreApellidos)>
    Public Property NombreApellidos As String
        Get
            If l_NombreApellidos Then
                Return _NombreApellidos
            Else
                Throw MyBase.NoInicializado("NombreApellidos")
            End If
        End Get
        Set(value As String)
            ' Separate from Apellido1, Apellido2 and Apellidos; changing any of those leaves this
            ' value as it was.
            l_NombreApellidos = True
            If value Is Nothing Then value = ""
            If _NombreApellidos IsNot Nothing Then
                If Not _NombreApellidos.Equals(value) Then
                    _NombreApellidos = value
                    MyBase.OnPropertyChanged("NombreApellidos")
                End If
            Else
                _NombreApellidos = value
                MyBase.OnPropertyChanged("NombreApellidos")
            End If
        End Set
    End Property
    <cRowBase.PropID(Props.Apellidos)>
    Public Property Apellidos As String
        Get
            If l_Apellidos Then
                Return _Apellidos
            Else
                Throw MyBase.NoInicializado("Apellidos")
            End If
        End Get
        Set(value As String)
            ' Apellidos has its own flag, so loading Apellido1 and Apellido2 does not make
            ' Apellidos readable.
            l_Apellidos = True
            If value Is Nothing Then value = ""
            If _Apellidos IsNot Nothing Then
                If Not _Apellidos.Equals(value) Then
                    _Apellidos = value
                    MyBase.OnPropertyChanged("Apellidos")
                End If
            Else
                _Apellidos = value
                MyBase.OnPropertyChanged("Apellidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Routes a value keyed by its Props number to the matching typed setter, so the setter's flag
    ''' and change event run as they would for a direct assignment. lSet reports whether the ID was
    ''' recognised. A failed conversion throws before the setter runs, and in that case lSet is left
    ''' as the caller passed it.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            ' CDate converts a String using the current culture, so the same text can produce
            ' different dates on different machines; text it cannot convert throws
            ' InvalidCastException.
            Case Props.FechaAlta : Me.FechaAlta = CDate(xValue)
            Case Props.FechaModificacion : Me.FechaModificacion = CDate(xValue)
            ' CStr(Nothing) returns Nothing, which the setter then turns into "".
            Case Props.NIF : Me.NIF = CStr(xValue)
            Case Props.Apellido1 : Me.Apellido1 = CStr(xValue)
            Case Props.Apellido2 : Me.Apellido2 = CStr(xValue)
            Case Props.FechaCreacion : Me.FechaCreacion = CDate(xValue)
            Case Props.URL_Web : Me.URL_Web = CStr(xValue)
            ' Enum and Integer targets without an explicit cast rely on runtime conversion; an
            ' Integer 2 becomes eRegFiscal member 2, and non-numeric text throws.
            Case Props.RegFiscal : Me.RegFiscal = xValue
            Case Props.NumPuestos : Me.NumPuestos = xValue
            Case Props.OpcionesPrivacidad : Me.OpcionesPrivacidad = xValue
            ' Here the string is assigned without CStr; for String input the result is the same as
            ' the CStr cases above.
            Case Props.Mascara_IBAN : Me.Mascara_IBAN = xValue
            Case Props.DigitosVisiblesIBANextranjero : Me.DigitosVisiblesIBANextranjero = xValue
            Case Props.TextoProteccionDatos : Me.TextoProteccionDatos = CStr(xValue)
            Case Props.TextoRegMercantil : Me.TextoRegMercantil = CStr(xValue)
            Case Props.TextoInversionSP : Me.TextoInversionSP = CStr(xValue)
            Case Props.EjerciciosSaldo : Me.EjerciciosSaldo = xValue
            Case Props.NecesitaActualizarCierre : Me.NecesitaActualizarCierre = xValue
            ' NombreDto3 to NombreDto6 are also assigned without CStr, and a Nothing input still
            ' ends as "" through the setter.
            Case Props.NombreDto3 : Me.NombreDto3 = xValue
            Case Props.NombreDto4 : Me.NombreDto4 = xValue
            Case Props.NombreDto5 : Me.NombreDto5 = xValue
            Case Props.NombreDto6 : Me.NombreDto6 = xValue
            ' CDec accepts numeric types and numeric text; "21,5" or "21.5" is parsed according to
            ' the current culture.
            Case Props.PorcentajeIVADefecto : Me.PorcentajeIVADefecto = CDec(xValue)
            ' CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
            Case Props.ID_GrupoSeriesDefecto : Me.ID_GrupoSeriesDefecto = CInt(xValue)
            Case Props.Opciones : Me.Opciones = xValue
            Case Props.PermitirCambiarFechaDocs : Me.PermitirCambiarFechaDocs = xValue
            Case Props.Comentario : Me.Comentario = CStr(xValue)
            Case Props.NIFSinParentesis : Me.NIFSinParentesis = CStr(xValue)
            Case Props.NombreApellidos : Me.NombreApellidos = CStr(xValue)
            Case Props.Apellidos : Me.Apellidos = CStr(xValue)
            ' Any ID not listed, including 30 and 31, clears lSet and leaves without touching any
            ' property.
            Case Else : lSet = False : Exit Sub
        End Select
        ' Reached only after a listed case has assigned its property.
        lSet = True
    End Sub
End Class

''' <summary>
''' Describes a query source for the personal-data table: typed column fields plus join tables that
''' are created only when first used.
''' </summary>
Public Class DatosPersonales_NET_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' The members have the implicit values Defecto = 0 and Hotel = 1.
    ''' </summary>
    Public Enum eTipoProceso
        Defecto
        Hotel
    End Enum

    ''' <summary>
    ''' evnevioID is what IdentificadorTabla returns, and the Paises and Provincias joins match
    ''' against the same field on their own tables.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public ID_Ubicacion As cFieldSQL(Of Integer)

    ''' <summary>
    ''' The String column fields; like the Integer fields above, they are declared here and not
    ''' assigned in this class.
    ''' </summary>
    Public Nombre As cFieldSQL(Of String)
    Public LocalidadAux As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)
    Public Direccion As cFieldSQL(Of String)
    Public Telefono1 As cFieldSQL(Of String)
    Public Telefono2 As cFieldSQL(Of String)
    Public Movil As cFieldSQL(Of String)
    Public Fax As cFieldSQL(Of String)
    Public Email1 As cFieldSQL(Of String)
    Public Email2 As cFieldSQL(Of String)
    Public Etiqueta As cFieldSQL(Of String)

    ''' <summary>
    ''' These caches stay Nothing until the matching property is read; after that, the same join
    ''' object is reused.
    ''' </summary>
    Private _Paises As Paises_NET_SQL
    Private _Provincias As Provincias_NET_SQL
    Private _Ubicaciones As Ubicaciones_NET_SQL

    ''' <summary>
    ''' The table is identified by evnevioID, the same field the joined tables expose for their
    ''' join conditions.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The Paises join is built only on first access, so a query that never touches Paises never
    ''' creates that table object.
    ''' </summary>
    Public ReadOnly Property Paises As Paises_NET_SQL
        Get
            If _Paises Is Nothing Then
                _Paises = New Paises_NET_SQL
                ' AliasOriginal is set before JoinTabla runs, so the alias is already in place
                ' when the join is registered.
                _Paises.AliasOriginal = "Paises"
                ' Join condition: this table's ID_Pais equals the evnevioID of Paises.
                _Paises.JoinTabla(Me, ID_Pais.IGUAL(_Paises.evnevioID))
            End If
            Return _Paises
        End Get
    End Property

    Public ReadOnly Property Provincias As Provincias_NET_SQL
        Get
            ' Same lazy pattern as Paises: the first read creates and joins the table, and later
            ' reads return the cached instance.
            If _Provincias Is Nothing Then
                _Provincias = New Provincias_NET_SQL
                _Provincias.AliasOriginal = "Provincias"
                ' ID_Provincia on this table is matched to evnevioID on Provincias.
                _Provincias.JoinTabla(Me, ID_Provincia.IGUAL(_Provincias.evnevioID))
            End If
            Return _Provincias
        End Get
    End Property

    Public ReadOnly Property Ubicaciones As Ubicaciones_NET_SQL
        Get
            ' Only the first read creates and joins Ubicaciones; repeated reads do not register
            ' the join again.
            If _Ubicaciones Is Nothing Then
                _Ubicaciones = New Ubicaciones_NET_SQL
                _Ubicaciones.AliasOriginal = "Ubicaciones"
                ' Unlike the other two joins, the condition here uses the verialID field of
                ' Ubicaciones.
                _Ubicaciones.JoinTabla(Me, ID_Ubicacion.IGUAL(_Ubicaciones.verialID))
            End If
            ' Every call returns the same instance, so conditions added through it all apply to
            ' one joined table.
            Return _Ubicaciones
        End Get
    End Property


End Class
