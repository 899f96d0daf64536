' Holds one configuration record as typed properties that share a two-state scheme: each value
' sits in a protected backing field beside a protected Boolean flag that its setter turns on.
' Reading a property before its setter has run throws the exception that NoInicializado builds for
' that property's name, so a caller must assign every value it will later read, for example when
' loading the record. Setters raise OnPropertyChanged only when the stored value really changes,
' so a binding is told of edits but not of reassignments with an equal value.
Imports EvnevioDatos

''' <summary>
''' NoInicializado and OnPropertyChanged are not declared in this class. Each property below calls
''' them in the same order: flag first, then comparison, then store and notify.
''' </summary>
Public Class ConfigRow
    Inherits cRowBase


    'evnevioID
    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' The backing fields and flags are Protected. Writing _evnevioID directly skips both the
    ''' loaded flag and the change notification.
    ''' </summary>
    Protected _evnevioID As Integer
    ''' <summary>
    ''' This value is stored like any other setting. Nothing in this class reads it back or treats
    ''' it differently from the properties that follow.
    ''' </summary>
    Public Property evnevioID As Integer
        Get
            ' The flag decides whether a read succeeds, not the field value. A loaded 0 is
            ' returned, while an unloaded 0 throws.
            If l_evnevioID Then Return _evnevioID
            ' NoInicializado returns the exception object and Throw raises it. NameOf keeps the
            ' reported name correct if the property is renamed.
            Throw NoInicializado(NameOf(evnevioID))
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so assigning the default still counts as a
            ' load. On a fresh row _evnevioID is 0: setting 0 marks it loaded and raises nothing,
            ' and a later assignment of 7 stores 7 and raises one notification.
            l_evnevioID = True
            ' Integer.Equals compares values, so this test gives the same result as the <> used by
            ' a few later setters.
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged(NameOf(evnevioID))
            End If
        End Set
    End Property


    'ID_Puesto
    Protected l_ID_Puesto As Boolean
    Protected _ID_Puesto As Integer
    ''' <summary>
    ''' Assigning the same number twice, say 3 and then 3, raises the notification only for the
    ''' first assignment. The second only confirms the flag.
    ''' </summary>
    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then Return _ID_Puesto
            Throw NoInicializado(NameOf(ID_Puesto))
        End Get
        Set(ByVal value As Integer)
            l_ID_Puesto = True
            If Not _ID_Puesto.Equals(value) Then
                _ID_Puesto = value
                OnPropertyChanged(NameOf(ID_Puesto))
            End If
        End Set
    End Property

    'ID_Usuario
    Protected l_ID_Usuario As Boolean
    Protected _ID_Usuario As Integer
    ''' <summary>
    ''' Follows the same load-then-compare order as the identifiers above.
    ''' </summary>
    Public Property ID_Usuario As Integer
        Get
            If l_ID_Usuario Then Return _ID_Usuario
            Throw NoInicializado(NameOf(ID_Usuario))
        End Get
        Set(ByVal value As Integer)
            l_ID_Usuario = True
            If Not _ID_Usuario.Equals(value) Then
                _ID_Usuario = value
                OnPropertyChanged(NameOf(ID_Usuario))
            End If
        End Set
    End Property

    'ID_Almacen
    Protected l_ID_Almacen As Boolean
    Protected _ID_Almacen As Integer
    ''' <summary>
    ''' No range check is made, so 0 or a negative number is stored and counts as loaded like any
    ''' other value.
    ''' </summary>
    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen
            Throw NoInicializado(NameOf(ID_Almacen))
        End Get
        Set(ByVal value As Integer)
            l_ID_Almacen = True
            If Not _ID_Almacen.Equals(value) Then
                _ID_Almacen = value
                OnPropertyChanged(NameOf(ID_Almacen))
            End If
        End Set
    End Property

    'ID_Serie
    Protected l_ID_Serie As Boolean
    Protected _ID_Serie As Integer
    ''' <summary>
    ''' ID_Serie and ClaveSerie are independent properties. Setting one neither loads nor changes
    ''' the other.
    ''' </summary>
    Public Property ID_Serie As Integer
        Get
            If l_ID_Serie Then Return _ID_Serie
            Throw NoInicializado(NameOf(ID_Serie))
        End Get
        Set(ByVal value As Integer)
            l_ID_Serie = True
            If Not _ID_Serie.Equals(value) Then
                _ID_Serie = value
                OnPropertyChanged(NameOf(ID_Serie))
            End If
        End Set
    End Property

    'ID_SubSerie
    Protected l_ID_SubSerie As Boolean
    Protected _ID_SubSerie As Integer
    ''' <summary>
    ''' ID_SubSerie is likewise separate from ClaveSubSerie and from ID_Serie.
    ''' </summary>
    Public Property ID_SubSerie As Integer
        Get
            If l_ID_SubSerie Then Return _ID_SubSerie
            Throw NoInicializado(NameOf(ID_SubSerie))
        End Get
        Set(ByVal value As Integer)
            l_ID_SubSerie = True
            If Not _ID_SubSerie.Equals(value) Then
                _ID_SubSerie = value
                OnPropertyChanged(NameOf(ID_SubSerie))
            End If
        End Set
    End Property

    'ClaveSerie
    Protected l_ClaveSerie As Boolean
    Protected _ClaveSerie As String
    ''' <summary>
    ''' String setters branch on whether the current field is Nothing, because calling Equals on a
    ''' Nothing field would throw NullReferenceException.
    ''' </summary>
    Public Property ClaveSerie As String
        Get
            ' A loaded value may itself be Nothing, so a successful read does not guarantee a
            ' non-null string.
            If l_ClaveSerie Then Return _ClaveSerie
            Throw NoInicializado(NameOf(ClaveSerie))
        End Get
        Set(ByVal value As String)
            l_ClaveSerie = True
            If _ClaveSerie IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive. Going from "A" to "a" notifies, and
                ' going from "A" to Nothing also notifies and stores Nothing.
                If Not _ClaveSerie.Equals(value) Then
                    _ClaveSerie = value
                    OnPropertyChanged(NameOf(ClaveSerie))
                End If
            Else
                ' Starting from Nothing, assigning Nothing changes nothing but still marks the
                ' value loaded. Assigning an empty string counts as a change and notifies.
                If value IsNot Nothing Then
                    _ClaveSerie = value
                    OnPropertyChanged(NameOf(ClaveSerie))
                End If
            End If
        End Set
    End Property

    'ClaveSubSerie
    Protected l_ClaveSubSerie As Boolean
    Protected _ClaveSubSerie As String
    ''' <summary>
    ''' Follows the same null and case rules as ClaveSerie.
    ''' </summary>
    Public Property ClaveSubSerie As String
        Get
            If l_ClaveSubSerie Then Return _ClaveSubSerie
            Throw NoInicializado(NameOf(ClaveSubSerie))
        End Get
        Set(ByVal value As String)
            l_ClaveSubSerie = True
            If _ClaveSubSerie IsNot Nothing Then
                If Not _ClaveSubSerie.Equals(value) Then
                    _ClaveSubSerie = value
                    OnPropertyChanged(NameOf(ClaveSubSerie))
                End If
            Else
                If value IsNot Nothing Then
                    _ClaveSubSerie = value
                    OnPropertyChanged(NameOf(ClaveSubSerie))
                End If
            End If
        End Set
    End Property


    'NumFacturaSiguiente
    Protected l_NumFacturaSiguiente As Boolean
    Protected _NumFacturaSiguiente As Integer
    ''' <summary>
    ''' Nothing in this class advances this number. It changes only through this setter or by a
    ''' direct write to the protected field.
    ''' </summary>
    Public Property NumFacturaSiguiente As Integer
        Get
            If l_NumFacturaSiguiente Then Return _NumFacturaSiguiente
            Throw NoInicializado(NameOf(NumFacturaSiguiente))
        End Get
        Set(ByVal value As Integer)
            l_NumFacturaSiguiente = True
            If Not _NumFacturaSiguiente.Equals(value) Then
                _NumFacturaSiguiente = value
                OnPropertyChanged(NameOf(NumFacturaSiguiente))
            End If
        End Set
    End Property

    'NumAlbaranSiguiente
    Protected l_NumAlbaranSiguiente As Boolean
    Protected _NumAlbaranSiguiente As Integer
    ''' <summary>
    ''' Same plain stored Integer as NumFacturaSiguiente, with no link between the two counters.
    ''' </summary>
    Public Property NumAlbaranSiguiente As Integer
        Get
            If l_NumAlbaranSiguiente Then Return _NumAlbaranSiguiente
            Throw NoInicializado(NameOf(NumAlbaranSiguiente))
        End Get
        Set(ByVal value As Integer)
            l_NumAlbaranSiguiente = True
            If Not _NumAlbaranSiguiente.Equals(value) Then
                _NumAlbaranSiguiente = value
                OnPropertyChanged(NameOf(NumAlbaranSiguiente))
            End If
        End Set
    End Property

    'NumPedidoSiguiente
    Protected l_NumPedidoSiguiente As Boolean
    Protected _NumPedidoSiguiente As Integer
    ''' <summary>
    ''' Also independent of the invoice and delivery-note counters above it.
    ''' </summary>
    Public Property NumPedidoSiguiente As Integer
        Get
            If l_NumPedidoSiguiente Then Return _NumPedidoSiguiente
            Throw NoInicializado(NameOf(NumPedidoSiguiente))
        End Get
        Set(ByVal value As Integer)
            l_NumPedidoSiguiente = True
            If Not _NumPedidoSiguiente.Equals(value) Then
                _NumPedidoSiguiente = value
                OnPropertyChanged(NameOf(NumPedidoSiguiente))
            End If
        End Set
    End Property


    'RegFiscalEmpresa
    Protected l_RegFiscalEmpresa As Boolean
    Protected _RegFiscalEmpresa As Integer
    ''' <summary>
    ''' Kept as a raw Integer with no range check. Any value, including 0, is accepted and counts as
    ''' loaded.
    ''' </summary>
    Public Property RegFiscalEmpresa As Integer
        Get
            If l_RegFiscalEmpresa Then Return _RegFiscalEmpresa
            Throw NoInicializado(NameOf(RegFiscalEmpresa))
        End Get
        Set(ByVal value As Integer)
            l_RegFiscalEmpresa = True
            If Not _RegFiscalEmpresa.Equals(value) Then
                _RegFiscalEmpresa = value
                OnPropertyChanged(NameOf(RegFiscalEmpresa))
            End If
        End Set
    End Property

    'Servidor
    Protected l_Servidor As Boolean
    Protected _Servidor As String
    ''' <summary>
    ''' Stored exactly as given, with no trimming. "srv" and "srv " differ, so assigning one after
    ''' the other notifies.
    ''' </summary>
    Public Property Servidor As String
        Get
            If l_Servidor Then Return _Servidor
            Throw NoInicializado(NameOf(Servidor))
        End Get
        Set(ByVal value As String)
            l_Servidor = True
            If _Servidor IsNot Nothing Then
                If Not _Servidor.Equals(value) Then
                    _Servidor = value
                    OnPropertyChanged(NameOf(Servidor))
                End If
            Else
                If value IsNot Nothing Then
                    _Servidor = value
                    OnPropertyChanged(NameOf(Servidor))
                End If
            End If
        End Set
    End Property

    'IP_Publica
    Protected l_IP_Publica As Boolean
    Protected _IP_Publica As String
    ''' <summary>
    ''' No format check is made, so any string, or Nothing, is accepted.
    ''' </summary>
    Public Property IP_Publica As String
        Get
            If l_IP_Publica Then Return _IP_Publica
            Throw NoInicializado(NameOf(IP_Publica))
        End Get
        Set(ByVal value As String)
            l_IP_Publica = True
            If _IP_Publica IsNot Nothing Then
                If Not _IP_Publica.Equals(value) Then
                    _IP_Publica = value
                    OnPropertyChanged(NameOf(IP_Publica))
                End If
            Else
                If value IsNot Nothing Then
                    _IP_Publica = value
                    OnPropertyChanged(NameOf(IP_Publica))
                End If
            End If
        End Set
    End Property

    'NombreUdsAux
    Protected l_NombreUdsAux As Boolean
    Protected _NombreUdsAux As String
    ''' <summary>
    ''' Same null-aware, case-sensitive comparison as the other string settings.
    ''' </summary>
    Public Property NombreUdsAux As String
        Get
            If l_NombreUdsAux Then Return _NombreUdsAux
            Throw NoInicializado(NameOf(NombreUdsAux))
        End Get
        Set(ByVal value As String)
            l_NombreUdsAux = True
            If _NombreUdsAux IsNot Nothing Then
                If Not _NombreUdsAux.Equals(value) Then
                    _NombreUdsAux = value
                    OnPropertyChanged(NameOf(NombreUdsAux))
                End If
            Else
                If value IsNot Nothing Then
                    _NombreUdsAux = value
                    OnPropertyChanged(NameOf(NombreUdsAux))
                End If
            End If
        End Set
    End Property

    'ZonasClientes
    Protected l_ZonasClientes As Boolean
    Protected _ZonasClientes As String
    ''' <summary>
    ''' Kept as one string; nothing here splits or parses it.
    ''' </summary>
    Public Property ZonasClientes As String
        Get
            If l_ZonasClientes Then Return _ZonasClientes
            Throw NoInicializado(NameOf(ZonasClientes))
        End Get
        Set(ByVal value As String)
            l_ZonasClientes = True
            If _ZonasClientes IsNot Nothing Then
                If Not _ZonasClientes.Equals(value) Then
                    _ZonasClientes = value
                    OnPropertyChanged(NameOf(ZonasClientes))
                End If
            Else
                If value IsNot Nothing Then
                    _ZonasClientes = value
                    OnPropertyChanged(NameOf(ZonasClientes))
                End If
            End If
        End Set
    End Property

    'BaseDatos
    Protected l_BaseDatos As Boolean
    Protected _BaseDatos As String
    ''' <summary>
    ''' Stored as given and compared ordinally, like Servidor.
    ''' </summary>
    Public Property BaseDatos As String
        Get
            If l_BaseDatos Then Return _BaseDatos
            Throw NoInicializado(NameOf(BaseDatos))
        End Get
        Set(ByVal value As String)
            l_BaseDatos = True
            If _BaseDatos IsNot Nothing Then
                If Not _BaseDatos.Equals(value) Then
                    _BaseDatos = value
                    OnPropertyChanged(NameOf(BaseDatos))
                End If
            Else
                If value IsNot Nothing Then
                    _BaseDatos = value
                    OnPropertyChanged(NameOf(BaseDatos))
                End If
            End If
        End Set
    End Property

    'RutaDocVisitas
    Protected l_RutaDocVisitas As Boolean
    Protected _RutaDocVisitas As String
    ''' <summary>
    ''' No check is made that the path exists. Only the text is stored and compared.
    ''' </summary>
    Public Property RutaDocVisitas As String
        Get
            If l_RutaDocVisitas Then Return _RutaDocVisitas
            Throw NoInicializado(NameOf(RutaDocVisitas))
        End Get
        Set(ByVal value As String)
            l_RutaDocVisitas = True
            If _RutaDocVisitas IsNot Nothing Then
                If Not _RutaDocVisitas.Equals(value) Then
                    _RutaDocVisitas = value
                    OnPropertyChanged(NameOf(RutaDocVisitas))
                End If
            Else
                If value IsNot Nothing Then
                    _RutaDocVisitas = value
                    OnPropertyChanged(NameOf(RutaDocVisitas))
                End If
            End If
        End Set
    End Property


    'Flags_Opciones
    Protected l_Flags_Opciones As Boolean
    Protected _Flags_Opciones As Integer
    ''' <summary>
    ''' The whole Integer is compared, so changing a single bit, say from 4 to 6, raises one
    ''' notification for Flags_Opciones rather than one per bit.
    ''' </summary>
    Public Property Flags_Opciones As Integer
        Get
            If l_Flags_Opciones Then Return _Flags_Opciones
            Throw NoInicializado(NameOf(Flags_Opciones))
        End Get
        Set(ByVal value As Integer)
            l_Flags_Opciones = True
            If Not _Flags_Opciones.Equals(value) Then
                _Flags_Opciones = value
                OnPropertyChanged(NameOf(Flags_Opciones))
            End If
        End Set
    End Property

    'Flags_Procesos
    Protected l_Flags_Procesos As Boolean
    Protected _Flags_Procesos As Integer
    ''' <summary>
    ''' Uses the same whole-value comparison as Flags_Opciones.
    ''' </summary>
    Public Property Flags_Procesos As Integer
        Get
            If l_Flags_Procesos Then Return _Flags_Procesos
            Throw NoInicializado(NameOf(Flags_Procesos))
        End Get
        Set(ByVal value As Integer)
            l_Flags_Procesos = True
            If Not _Flags_Procesos.Equals(value) Then
                _Flags_Procesos = value
                OnPropertyChanged(NameOf(Flags_Procesos))
            End If
        End Set
    End Property


    'Flags_Importacion
    Protected l_Flags_Importacion As Boolean
    Protected _Flags_Importacion As Integer
    ''' <summary>
    ''' Also compared as a whole Integer, independently of the other two flag values.
    ''' </summary>
    Public Property Flags_Importacion As Integer
        Get
            If l_Flags_Importacion Then Return _Flags_Importacion
            Throw NoInicializado(NameOf(Flags_Importacion))
        End Get
        Set(ByVal value As Integer)
            l_Flags_Importacion = True
            If Not _Flags_Importacion.Equals(value) Then
                _Flags_Importacion = value
                OnPropertyChanged(NameOf(Flags_Importacion))
            End If
        End Set
    End Property

    'YearNumber
    Protected l_YearNumber As Boolean
    Protected _YearNumber As Integer
    ''' <summary>
    ''' Compares with &lt;&gt; instead of Equals. For Integer both give the same result, so the
    ''' behaviour matches the other setters.
    ''' </summary>
    Public Property YearNumber As Integer
        Get
            If l_YearNumber Then Return _YearNumber
            Throw NoInicializado(NameOf(YearNumber))
        End Get
        Set(ByVal value As Integer)
            l_YearNumber = True
            If _YearNumber <> value Then
                _YearNumber = value
                OnPropertyChanged(NameOf(YearNumber))
            End If
        End Set
    End Property

    'ID_Empresa
    Protected l_ID_Empresa As Boolean
    Protected _ID_Empresa As Integer
    ''' <summary>
    ''' An unassigned company value reads as an error, not as 0.
    ''' </summary>
    Public Property ID_Empresa As Integer
        Get
            If l_ID_Empresa Then Return _ID_Empresa
            Throw NoInicializado(NameOf(ID_Empresa))
        End Get
        Set(ByVal value As Integer)
            l_ID_Empresa = True
            If Not _ID_Empresa.Equals(value) Then
                _ID_Empresa = value
                OnPropertyChanged(NameOf(ID_Empresa))
            End If
        End Set
    End Property

    'ID_Delegacion
    Protected l_ID_Delegacion As Boolean
    Protected _ID_Delegacion As Integer
    ''' <summary>
    ''' Same load and notify rules as ID_Empresa.
    ''' </summary>
    Public Property ID_Delegacion As Integer
        Get
            If l_ID_Delegacion Then Return _ID_Delegacion
            Throw NoInicializado(NameOf(ID_Delegacion))
        End Get
        Set(ByVal value As Integer)
            l_ID_Delegacion = True
            If Not _ID_Delegacion.Equals(value) Then
                _ID_Delegacion = value
                OnPropertyChanged(NameOf(ID_Delegacion))
            End If
        End Set
    End Property

    'ID_Agente1
    Protected l_ID_Agente1 As Boolean
    Protected _ID_Agente1 As Integer
    ''' <summary>
    ''' Uses the same &lt;&gt; comparison as YearNumber. ID_Agente1 and ID_Agente2 are stored
    ''' separately, so both may hold the same number.
    ''' </summary>
    Public Property ID_Agente1 As Integer
        Get
            If l_ID_Agente1 Then Return _ID_Agente1
            Throw NoInicializado(NameOf(ID_Agente1))
        End Get
        Set(ByVal value As Integer)
            l_ID_Agente1 = True
            If _ID_Agente1 <> value Then
                _ID_Agente1 = value
                OnPropertyChanged(NameOf(ID_Agente1))
            End If
        End Set
    End Property

    'ID_Agente2
    Protected l_ID_Agente2 As Boolean
    Protected _ID_Agente2 As Integer
    Public Property ID_Agente2 As Integer
        Get
            If l_ID_Agente2 Then Return _ID_Agente2
            Throw NoInicializado(NameOf(ID_Agente2))
        End Get
        Set(ByVal value As Integer)
            l_ID_Agente2 = True
            If _ID_Agente2 <> value Then
                _ID_Agente2 = value
                OnPropertyChanged(NameOf(ID_Agente2))
            End If
        End Set
    End Property

    'ID_AreaVenta
    Protected l_ID_AreaVenta As Boolean
    Protected _ID_AreaVenta As Integer
    ''' <summary>
    ''' Plain Integer with the usual flag and change test.
    ''' </summary>
    Public Property ID_AreaVenta As Integer
        Get
            If l_ID_AreaVenta Then Return _ID_AreaVenta
            Throw NoInicializado(NameOf(ID_AreaVenta))
        End Get
        Set(ByVal value As Integer)
            l_ID_AreaVenta = True
            If Not _ID_AreaVenta.Equals(value) Then
                _ID_AreaVenta = value
                OnPropertyChanged(NameOf(ID_AreaVenta))
            End If
        End Set
    End Property

    'Opciones_Perfil
    Protected l_Opciones_Perfil As Boolean
    Protected _Opciones_Perfil As cEnums.eOpciones_Perfil
    ''' <summary>
    ''' Compares the enum's underlying values with &lt;&gt;. Since nothing calls Enum.IsDefined, a
    ''' number outside the declared members is stored and notified like any other.
    ''' </summary>
    Public Property Opciones_Perfil As cEnums.eOpciones_Perfil
        Get
            If l_Opciones_Perfil Then Return _Opciones_Perfil
            Throw NoInicializado(NameOf(Opciones_Perfil))
        End Get
        Set(ByVal value As cEnums.eOpciones_Perfil)
            l_Opciones_Perfil = True
            If _Opciones_Perfil <> value Then
                _Opciones_Perfil = value
                OnPropertyChanged(NameOf(Opciones_Perfil))
            End If
        End Set
    End Property

End Class
