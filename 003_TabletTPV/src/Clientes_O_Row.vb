' Holds one client record as a row object in which each scalar column can be loaded or not yet
' loaded. Every scalar column pairs a Protected Boolean flag with a backing field. The setter
' raises the flag, stores the value and notifies through the base class only when the value
' differs. The getter throws the exception built by NoInicializado while the flag is still False.
' Six related-row properties work differently: they have no flag, return Nothing until assigned,
' pass the old and new row to ChangeHandlers before storing, and notify on every assignment.
' Callers must therefore assign a column before reading it.
Imports EvnevioDatos

''' <summary>
''' The three base members used here are NoInicializado, OnPropertyChanged and ChangeHandlers, all
''' inherited from cRowBase. This class only decides when each one is called, keyed by the property
''' name it passes as a string literal.
''' </summary>
Public Class Clientes_O_Row
    Inherits EvnevioDatos.cRowBase

    ''' <summary>
    ''' Load flags, one per scalar column. Each starts False and is set True by the matching setter
    ''' on any assignment. Nothing in this class sets a flag back to False, so once a column is
    ''' loaded it stays readable for the life of the object. The flags are Protected, so a derived
    ''' class that sets one directly makes the getter return whatever the field holds, and no
    ''' notification is raised.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_Central As Boolean
    Protected l_Tipo As Boolean
    Protected l_ID_FichaFiscal As Boolean
    Protected l_ID_FichaVarios As Boolean
    Protected l_ID_Grupo As Boolean
    Protected l_ID_Nombre As Boolean
    Protected l_ID_EtiquetaFiscal As Boolean
    Protected l_ID_EtiquetaEnvio As Boolean
    Protected l_RegFiscal As Boolean
    Protected l_ID_Agente As Boolean
    Protected l_ID_Transportista As Boolean
    Protected l_TipoPortes As Boolean
    Protected l_ID_Horario As Boolean
    Protected l_ID_Tarifa As Boolean
    Protected l_ID_TarifaExcepciones As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_CuandoPago As Boolean
    Protected l_ID_Aviso As Boolean
    Protected l_ID_Agencia As Boolean
    Protected l_ID_TarifaHotel As Boolean
    Protected l_DistribucionCargos As Boolean
    Protected l_ID_PaisNacionalidad As Boolean
    Protected l_TipoIdentificacion As Boolean
    Protected l_ID_Cuenta As Boolean
    Protected l_ID_CuentaIngresos As Boolean
    Protected l_ID_Retencion As Boolean
    Protected l_CodigoFOX As Boolean
    Protected l_Opciones As Boolean
    Protected l_Copias_Factura As Boolean
    Protected l_Copias_Albaran As Boolean
    Protected l_Copias_Presupuesto As Boolean
    Protected l_Copias_Ticket As Boolean
    Protected l_TipoClienteSCard As Boolean
    Protected l_NumSCards As Boolean
    Protected l_DiaPago1 As Boolean
    Protected l_DiaPago2 As Boolean
    Protected l_ID_Comentario As Boolean

    ''' <summary>
    ''' Integer backing fields start at 0. A field holding 0 could mean "never loaded" or "loaded as
    ''' 0", and the getters tell these apart by the flag, not the value. A derived class that writes
    ''' one of these fields directly skips both the flag and the change notification.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_Central As Integer
    Protected _Tipo As Integer
    Protected _ID_FichaFiscal As Integer
    Protected _ID_FichaVarios As Integer
    Protected _ID_Grupo As Integer
    Protected _ID_Nombre As Integer
    Protected _ID_EtiquetaFiscal As Integer
    Protected _ID_EtiquetaEnvio As Integer
    Protected _RegFiscal As Integer
    Protected _ID_Agente As Integer
    Protected _ID_Transportista As Integer
    Protected _TipoPortes As Integer
    Protected _ID_Horario As Integer
    Protected _ID_Tarifa As Integer
    Protected _ID_TarifaExcepciones As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_CuandoPago As Integer
    Protected _ID_Aviso As Integer
    Protected _ID_Agencia As Integer
    Protected _ID_TarifaHotel As Integer
    Protected _DistribucionCargos As Integer
    Protected _ID_PaisNacionalidad As Integer
    Protected _TipoIdentificacion As Integer
    Protected _ID_Cuenta As Integer
    Protected _ID_CuentaIngresos As Integer
    Protected _ID_Retencion As Integer
    Protected _CodigoFOX As Integer
    Protected _Opciones As Integer
    Protected _Copias_Factura As Integer
    Protected _Copias_Albaran As Integer
    Protected _Copias_Presupuesto As Integer
    Protected _Copias_Ticket As Integer
    Protected _TipoClienteSCard As Integer
    Protected _NumSCards As Integer
    Protected _DiaPago1 As Integer
    Protected _DiaPago2 As Integer
    Protected _ID_Comentario As Integer

    ''' <summary>
    ''' Flags for the five DateTime columns. They follow the same lifecycle as the integer flags:
    ''' False until the setter first runs, then True for good.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaSincronizacion As Boolean
    Protected l_CaducidadTCredito As Boolean
    Protected l_FechaExpedicion As Boolean

    ''' <summary>
    ''' Unset DateTime fields hold DateTime.MinValue. Loading MinValue into a fresh row marks the
    ''' column loaded but raises no notification, because the comparison in the setter finds no
    ''' change.
    ''' </summary>
    Protected _FechaAlta As DateTime
    Protected _FechaModificacion As DateTime
    Protected _FechaSincronizacion As DateTime
    Protected _CaducidadTCredito As DateTime
    Protected _FechaExpedicion As DateTime

    ''' <summary>
    ''' Flags for the string columns. The setter raises them even when both the stored value and the
    ''' incoming value are Nothing.
    ''' </summary>
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_NombreFiscal As Boolean
    Protected l_TarjetaCredito As Boolean
    Protected l_CodigoTarjetaCliente As Boolean
    Protected l_Padre As Boolean
    Protected l_Madre As Boolean
    Protected l_LocalidadNac As Boolean
    Protected l_ProvinciaNac As Boolean
    Protected l_UsarDireccion As Boolean
    Protected l_BuzonFANDE As Boolean
    Protected l_EMailFANDE As Boolean
    Protected l_URL_Web As Boolean
    Protected l_Lista_PDAs As Boolean
    Protected l_Cod_NuestraEmpresa As Boolean

    ''' <summary>
    ''' String fields start as Nothing. Their setters test for Nothing before calling Equals,
    ''' because calling Equals on a Nothing field would raise NullReferenceException.
    ''' </summary>
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _NombreFiscal As String
    Protected _TarjetaCredito As String
    Protected _CodigoTarjetaCliente As String
    Protected _Padre As String
    Protected _Madre As String
    Protected _LocalidadNac As String
    Protected _ProvinciaNac As String
    Protected _UsarDireccion As String
    Protected _BuzonFANDE As String
    Protected _EMailFANDE As String
    Protected _URL_Web As String
    Protected _Lista_PDAs As String
    Protected _Cod_NuestraEmpresa As String

    ''' <summary>
    ''' Decimal columns follow the same flag-then-compare pattern. Decimal.Equals compares the
    ''' numeric value and ignores scale, which the DtoLinea setter shows with numbers.
    ''' </summary>
    Protected l_DtoLinea As Boolean
    Protected l_DtoPPago As Boolean
    Protected l_Riesgo As Boolean
    Protected l_Cuota As Boolean
    Protected l_PedidoMinimo As Boolean
    Protected _DtoLinea As Decimal
    Protected _DtoPPago As Decimal
    Protected _Riesgo As Decimal
    Protected _Cuota As Decimal
    Protected _PedidoMinimo As Decimal

    ''' <summary>
    ''' Related rows referenced by this client. Unlike the scalar columns they carry no load flag,
    ''' so their getters return Nothing instead of throwing when nothing has been assigned.
    ''' </summary>
    Protected _Clientes_FichaFiscal As ClientesRow
    Protected _Clientes_FichaVarios As ClientesRow
    ''' <summary>
    ''' No property in this class wraps this field, so only this class or a derived class can assign
    ''' it. Such an assignment goes through neither ChangeHandlers nor OnPropertyChanged.
    ''' </summary>
    Protected _Arboles_Grupo As ArbolesRow
    Protected _Nombres As Nombres_O_Row
    Protected _MetodosPago As MetodosPagoRow
    Protected _Clientes_Agencia As ClientesRow
    Protected _ClientesLocal As ClientesRow

    Public Property evnevioID As Integer
        Get
            ' Reading before the setter has run throws instead of returning 0. NoInicializado is
            ' passed the property name, so the exception is built for this specific column.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw MyBase.NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison and whatever its result. A value equal to what
            ' the field already holds still marks the property as loaded. On a fresh row, loading
            ' 0 leaves _evnevioID at 0 and raises no notification, but the getter now returns 0
            ' instead of throwing. If this line moved inside the If, any property loaded with its
            ' default value would stay unreadable.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                MyBase.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Activo is an Integer, and the setter accepts any value without a range check. Trace on a
    ''' fresh row: setting 1 raises the flag, finds 0 differs from 1, stores 1 and notifies. Setting
    ''' 1 again leaves the flag True, finds no change and raises nothing.
    ''' </summary>
    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw MyBase.NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                MyBase.OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Public Property FechaAlta As DateTime
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw MyBase.NoInicializado("FechaAlta")
            End If
        End Get
        Set(value As DateTime)
            l_FechaAlta = True
            ' DateTime.Equals compares ticks only and ignores Kind. If the field holds a Local
            ' value and a value with the same ticks arrives tagged Utc, Equals returns True. The
            ' field keeps its Local Kind and no notification is raised.
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                MyBase.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting this column does not touch FechaAlta or any other date. Each date column is loaded
    ''' and notified on its own, so a caller that needs both must assign both.
    ''' </summary>
    Public Property FechaModificacion As DateTime
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw MyBase.NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As DateTime)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                MyBase.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    Public Property FechaSincronizacion As DateTime
        Get
            If l_FechaSincronizacion Then
                Return _FechaSincronizacion
            Else
                Throw MyBase.NoInicializado("FechaSincronizacion")
            End If
        End Get
        Set(value As DateTime)
            l_FechaSincronizacion = True
            ' The time of day is part of the comparison. 10:00:00 and 10:00:01 on the same date
            ' differ by ten million ticks, so the setter stores the new value and notifies.
            If Not _FechaSincronizacion.Equals(value) Then
                _FechaSincronizacion = value
                MyBase.OnPropertyChanged("FechaSincronizacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The literal "ID_Central" appears in both the getter and the setter. If the property is
    ''' renamed without updating both, the name handed to NoInicializado and OnPropertyChanged no
    ''' longer matches the property.
    ''' </summary>
    Public Property ID_Central As Integer
        Get
            If l_ID_Central Then
                Return _ID_Central
            Else
                Throw MyBase.NoInicializado("ID_Central")
            End If
        End Get
        Set(value As Integer)
            l_ID_Central = True
            If Not _ID_Central.Equals(value) Then
                _ID_Central = value
                MyBase.OnPropertyChanged("ID_Central")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is stored as given. This class neither interprets nor validates the code.
    ''' </summary>
    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw MyBase.NoInicializado("Tipo")
            End If
        End Get
        Set(value As Integer)
            l_Tipo = True
            If Not _Tipo.Equals(value) Then
                _Tipo = value
                MyBase.OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This integer and the Clientes_FichaFiscal reference are separate members. Setting one leaves
    ''' the other unchanged, so a caller that changes the linked row must also update this value
    ''' itself.
    ''' </summary>
    Public Property ID_FichaFiscal As Integer
        Get
            If l_ID_FichaFiscal Then
                Return _ID_FichaFiscal
            Else
                Throw MyBase.NoInicializado("ID_FichaFiscal")
            End If
        End Get
        Set(value As Integer)
            l_ID_FichaFiscal = True
            If Not _ID_FichaFiscal.Equals(value) Then
                _ID_FichaFiscal = value
                MyBase.OnPropertyChanged("ID_FichaFiscal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning Clientes_FichaVarios does not update this integer, and assigning this integer does
    ''' not update Clientes_FichaVarios. Keeping the two consistent is left to the caller.
    ''' </summary>
    Public Property ID_FichaVarios As Integer
        Get
            If l_ID_FichaVarios Then
                Return _ID_FichaVarios
            Else
                Throw MyBase.NoInicializado("ID_FichaVarios")
            End If
        End Get
        Set(value As Integer)
            l_ID_FichaVarios = True
            If Not _ID_FichaVarios.Equals(value) Then
                _ID_FichaVarios = value
                MyBase.OnPropertyChanged("ID_FichaVarios")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning this integer does not change _Arboles_Grupo, and assigning _Arboles_Grupo does not
    ''' change this integer.
    ''' </summary>
    Public Property ID_Grupo As Integer
        Get
            If l_ID_Grupo Then
                Return _ID_Grupo
            Else
                Throw MyBase.NoInicializado("ID_Grupo")
            End If
        End Get
        Set(value As Integer)
            l_ID_Grupo = True
            If Not _ID_Grupo.Equals(value) Then
                _ID_Grupo = value
                MyBase.OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property

    Public Property Aux1 As String
        Get
            If l_Aux1 Then
                Return _Aux1
            Else
                Throw MyBase.NoInicializado("Aux1")
            End If
        End Get
        Set(value As String)
            l_Aux1 = True
            ' This branch runs when the field already holds a string, so calling Equals on it
            ' cannot fail.
            If _Aux1 IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive. Trace: the field holds "abc".
                ' Setting "abc" finds no change. Setting "ABC" replaces the value and notifies,
                ' because the two strings differ by case.
                If Not _Aux1.Equals(value) Then
                    _Aux1 = value
                    MyBase.OnPropertyChanged("Aux1")
                End If
            Else
                ' Nothing to Nothing assigns nothing and notifies nothing. Only the flag above
                ' changes, so the column becomes readable and returns Nothing.
                If value IsNot Nothing Then
                    _Aux1 = value
                    MyBase.OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property

    Public Property Aux2 As String
        Get
            If l_Aux2 Then
                Return _Aux2
            Else
                Throw MyBase.NoInicializado("Aux2")
            End If
        End Get
        Set(value As String)
            ' Because the flag goes up before either branch, a column explicitly loaded as Nothing
            ' reads back as Nothing instead of throwing. This is how a loaded empty column differs
            ' from one that was never set.
            l_Aux2 = True
            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(value) Then
                    _Aux2 = value
                    MyBase.OnPropertyChanged("Aux2")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux2 = value
                    MyBase.OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property

    Public Property Aux3 As String
        Get
            If l_Aux3 Then
                Return _Aux3
            Else
                Throw MyBase.NoInicializado("Aux3")
            End If
        End Get
        Set(value As String)
            l_Aux3 = True
            If _Aux3 IsNot Nothing Then
                If Not _Aux3.Equals(value) Then
                    _Aux3 = value
                    MyBase.OnPropertyChanged("Aux3")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux3 = value
                    MyBase.OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property

    Public Property Aux4 As String
        Get
            If l_Aux4 Then
                Return _Aux4
            Else
                Throw MyBase.NoInicializado("Aux4")
            End If
        End Get
        Set(value As String)
            l_Aux4 = True
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(value) Then
                    _Aux4 = value
                    MyBase.OnPropertyChanged("Aux4")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux4 = value
                    MyBase.OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property

    Public Property Aux5 As String
        Get
            If l_Aux5 Then
                Return _Aux5
            Else
                Throw MyBase.NoInicializado("Aux5")
            End If
        End Get
        Set(value As String)
            l_Aux5 = True
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(value) Then
                    _Aux5 = value
                    MyBase.OnPropertyChanged("Aux5")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux5 = value
                    MyBase.OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property

    Public Property Aux6 As String
        Get
            If l_Aux6 Then
                Return _Aux6
            Else
                Throw MyBase.NoInicializado("Aux6")
            End If
        End Get
        Set(value As String)
            l_Aux6 = True
            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(value) Then
                    _Aux6 = value
                    MyBase.OnPropertyChanged("Aux6")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux6 = value
                    MyBase.OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This integer and the Nombres reference are independent. Setting Nombres to a row does not
    ''' copy any identifier into this field.
    ''' </summary>
    Public Property ID_Nombre As Integer
        Get
            If l_ID_Nombre Then
                Return _ID_Nombre
            Else
                Throw MyBase.NoInicializado("ID_Nombre")
            End If
        End Get
        Set(value As Integer)
            l_ID_Nombre = True
            If Not _ID_Nombre.Equals(value) Then
                _ID_Nombre = value
                MyBase.OnPropertyChanged("ID_Nombre")
            End If
        End Set
    End Property

    Public Property ID_EtiquetaFiscal As Integer
        Get
            If l_ID_EtiquetaFiscal Then
                Return _ID_EtiquetaFiscal
            Else
                Throw MyBase.NoInicializado("ID_EtiquetaFiscal")
            End If
        End Get
        Set(value As Integer)
            l_ID_EtiquetaFiscal = True
            If Not _ID_EtiquetaFiscal.Equals(value) Then
                _ID_EtiquetaFiscal = value
                MyBase.OnPropertyChanged("ID_EtiquetaFiscal")
            End If
        End Set
    End Property

    Public Property ID_EtiquetaEnvio As Integer
        Get
            If l_ID_EtiquetaEnvio Then
                Return _ID_EtiquetaEnvio
            Else
                Throw MyBase.NoInicializado("ID_EtiquetaEnvio")
            End If
        End Get
        Set(value As Integer)
            l_ID_EtiquetaEnvio = True
            If Not _ID_EtiquetaEnvio.Equals(value) Then
                _ID_EtiquetaEnvio = value
                MyBase.OnPropertyChanged("ID_EtiquetaEnvio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comparison is exact to the character. Trace: the field holds "Ana" and the value is "Ana "
    ''' with a trailing space, so Equals is False, the spaced text is stored and a notification is
    ''' raised. No trimming happens here.
    ''' </summary>
    Public Property NombreFiscal As String
        Get
            If l_NombreFiscal Then
                Return _NombreFiscal
            Else
                Throw MyBase.NoInicializado("NombreFiscal")
            End If
        End Get
        Set(value As String)
            l_NombreFiscal = True
            If _NombreFiscal IsNot Nothing Then
                If Not _NombreFiscal.Equals(value) Then
                    _NombreFiscal = value
                    MyBase.OnPropertyChanged("NombreFiscal")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreFiscal = value
                    MyBase.OnPropertyChanged("NombreFiscal")
                End If
            End If
        End Set
    End Property

    Public Property RegFiscal As Integer
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw MyBase.NoInicializado("RegFiscal")
            End If
        End Get
        Set(value As Integer)
            l_RegFiscal = True
            If Not _RegFiscal.Equals(value) Then
                _RegFiscal = value
                MyBase.OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property

    Public Property ID_Agente As Integer
        Get
            If l_ID_Agente Then
                Return _ID_Agente
            Else
                Throw MyBase.NoInicializado("ID_Agente")
            End If
        End Get
        Set(value As Integer)
            l_ID_Agente = True
            If Not _ID_Agente.Equals(value) Then
                _ID_Agente = value
                MyBase.OnPropertyChanged("ID_Agente")
            End If
        End Set
    End Property

    Public Property ID_Transportista As Integer
        Get
            If l_ID_Transportista Then
                Return _ID_Transportista
            Else
                Throw MyBase.NoInicializado("ID_Transportista")
            End If
        End Get
        Set(value As Integer)
            l_ID_Transportista = True
            If Not _ID_Transportista.Equals(value) Then
                _ID_Transportista = value
                MyBase.OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property

    Public Property TipoPortes As Integer
        Get
            If l_TipoPortes Then
                Return _TipoPortes
            Else
                Throw MyBase.NoInicializado("TipoPortes")
            End If
        End Get
        Set(value As Integer)
            l_TipoPortes = True
            If Not _TipoPortes.Equals(value) Then
                _TipoPortes = value
                MyBase.OnPropertyChanged("TipoPortes")
            End If
        End Set
    End Property

    Public Property ID_Horario As Integer
        Get
            If l_ID_Horario Then
                Return _ID_Horario
            Else
                Throw MyBase.NoInicializado("ID_Horario")
            End If
        End Get
        Set(value As Integer)
            l_ID_Horario = True
            If Not _ID_Horario.Equals(value) Then
                _ID_Horario = value
                MyBase.OnPropertyChanged("ID_Horario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The decimal is stored as given, with no range check and no rounding.
    ''' </summary>
    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then
                Return _DtoLinea
            Else
                Throw MyBase.NoInicializado("DtoLinea")
            End If
        End Get
        Set(value As Decimal)
            l_DtoLinea = True
            ' Decimal.Equals compares value and ignores scale. Trace: the field holds 5.0 and the
            ' value is 5.00, so Equals returns True. Nothing is assigned, no notification is
            ' raised, and the field keeps the scale of 5.0.
            If Not _DtoLinea.Equals(value) Then
                _DtoLinea = value
                MyBase.OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No bound is applied. A negative value or one above 100 is stored and notified like any
    ''' other.
    ''' </summary>
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then
                Return _DtoPPago
            Else
                Throw MyBase.NoInicializado("DtoPPago")
            End If
        End Get
        Set(value As Decimal)
            l_DtoPPago = True
            If Not _DtoPPago.Equals(value) Then
                _DtoPPago = value
                MyBase.OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each tariff-related column here and below has its own flag. Loading ID_Tarifa leaves
    ''' ID_TarifaExcepciones and ID_TarifaHotel unreadable until each is assigned.
    ''' </summary>
    Public Property ID_Tarifa As Integer
        Get
            If l_ID_Tarifa Then
                Return _ID_Tarifa
            Else
                Throw MyBase.NoInicializado("ID_Tarifa")
            End If
        End Get
        Set(value As Integer)
            l_ID_Tarifa = True
            If Not _ID_Tarifa.Equals(value) Then
                _ID_Tarifa = value
                MyBase.OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property

    Public Property ID_TarifaExcepciones As Integer
        Get
            If l_ID_TarifaExcepciones Then
                Return _ID_TarifaExcepciones
            Else
                Throw MyBase.NoInicializado("ID_TarifaExcepciones")
            End If
        End Get
        Set(value As Integer)
            l_ID_TarifaExcepciones = True
            If Not _ID_TarifaExcepciones.Equals(value) Then
                _ID_TarifaExcepciones = value
                MyBase.OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property

    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then
                Return _ID_ComoPago
            Else
                Throw MyBase.NoInicializado("ID_ComoPago")
            End If
        End Get
        Set(value As Integer)
            l_ID_ComoPago = True
            If Not _ID_ComoPago.Equals(value) Then
                _ID_ComoPago = value
                MyBase.OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property

    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then
                Return _ID_CuandoPago
            Else
                Throw MyBase.NoInicializado("ID_CuandoPago")
            End If
        End Get
        Set(value As Integer)
            l_ID_CuandoPago = True
            If Not _ID_CuandoPago.Equals(value) Then
                _ID_CuandoPago = value
                MyBase.OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text is stored exactly as received. This setter applies no formatting, trimming or
    ''' masking.
    ''' </summary>
    Public Property TarjetaCredito As String
        Get
            If l_TarjetaCredito Then
                Return _TarjetaCredito
            Else
                Throw MyBase.NoInicializado("TarjetaCredito")
            End If
        End Get
        Set(value As String)
            l_TarjetaCredito = True
            If _TarjetaCredito IsNot Nothing Then
                If Not _TarjetaCredito.Equals(value) Then
                    _TarjetaCredito = value
                    MyBase.OnPropertyChanged("TarjetaCredito")
                End If
            Else
                If value IsNot Nothing Then
                    _TarjetaCredito = value
                    MyBase.OnPropertyChanged("TarjetaCredito")
                End If
            End If
        End Set
    End Property

    Public Property CaducidadTCredito As DateTime
        Get
            If l_CaducidadTCredito Then
                Return _CaducidadTCredito
            Else
                Throw MyBase.NoInicializado("CaducidadTCredito")
            End If
        End Get
        Set(value As DateTime)
            l_CaducidadTCredito = True
            ' The whole DateTime is compared, including the time portion. Two values on the same
            ' calendar day but at different times count as a change and are stored.
            If Not _CaducidadTCredito.Equals(value) Then
                _CaducidadTCredito = value
                MyBase.OnPropertyChanged("CaducidadTCredito")
            End If
        End Set
    End Property

    Public Property CodigoTarjetaCliente As String
        Get
            If l_CodigoTarjetaCliente Then
                Return _CodigoTarjetaCliente
            Else
                Throw MyBase.NoInicializado("CodigoTarjetaCliente")
            End If
        End Get
        Set(value As String)
            l_CodigoTarjetaCliente = True
            If _CodigoTarjetaCliente IsNot Nothing Then
                If Not _CodigoTarjetaCliente.Equals(value) Then
                    _CodigoTarjetaCliente = value
                    MyBase.OnPropertyChanged("CodigoTarjetaCliente")
                End If
            Else
                If value IsNot Nothing Then
                    _CodigoTarjetaCliente = value
                    MyBase.OnPropertyChanged("CodigoTarjetaCliente")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal comparison is exact. Going from 1000.00 to 1000.01 is detected as a change, and no
    ''' tolerance is applied the way a floating-point check might.
    ''' </summary>
    Public Property Riesgo As Decimal
        Get
            If l_Riesgo Then
                Return _Riesgo
            Else
                Throw MyBase.NoInicializado("Riesgo")
            End If
        End Get
        Set(value As Decimal)
            l_Riesgo = True
            If Not _Riesgo.Equals(value) Then
                _Riesgo = value
                MyBase.OnPropertyChanged("Riesgo")
            End If
        End Set
    End Property

    Public Property Cuota As Decimal
        Get
            If l_Cuota Then
                Return _Cuota
            Else
                Throw MyBase.NoInicializado("Cuota")
            End If
        End Get
        Set(value As Decimal)
            l_Cuota = True
            If Not _Cuota.Equals(value) Then
                _Cuota = value
                MyBase.OnPropertyChanged("Cuota")
            End If
        End Set
    End Property

    Public Property ID_Aviso As Integer
        Get
            If l_ID_Aviso Then
                Return _ID_Aviso
            Else
                Throw MyBase.NoInicializado("ID_Aviso")
            End If
        End Get
        Set(value As Integer)
            l_ID_Aviso = True
            If Not _ID_Aviso.Equals(value) Then
                _ID_Aviso = value
                MyBase.OnPropertyChanged("ID_Aviso")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Clientes_Agencia reference is set separately and is not derived from this integer.
    ''' </summary>
    Public Property ID_Agencia As Integer
        Get
            If l_ID_Agencia Then
                Return _ID_Agencia
            Else
                Throw MyBase.NoInicializado("ID_Agencia")
            End If
        End Get
        Set(value As Integer)
            l_ID_Agencia = True
            If Not _ID_Agencia.Equals(value) Then
                _ID_Agencia = value
                MyBase.OnPropertyChanged("ID_Agencia")
            End If
        End Set
    End Property

    Public Property ID_TarifaHotel As Integer
        Get
            If l_ID_TarifaHotel Then
                Return _ID_TarifaHotel
            Else
                Throw MyBase.NoInicializado("ID_TarifaHotel")
            End If
        End Get
        Set(value As Integer)
            l_ID_TarifaHotel = True
            If Not _ID_TarifaHotel.Equals(value) Then
                _ID_TarifaHotel = value
                MyBase.OnPropertyChanged("ID_TarifaHotel")
            End If
        End Set
    End Property

    Public Property DistribucionCargos As Integer
        Get
            If l_DistribucionCargos Then
                Return _DistribucionCargos
            Else
                Throw MyBase.NoInicializado("DistribucionCargos")
            End If
        End Get
        Set(value As Integer)
            l_DistribucionCargos = True
            If Not _DistribucionCargos.Equals(value) Then
                _DistribucionCargos = value
                MyBase.OnPropertyChanged("DistribucionCargos")
            End If
        End Set
    End Property

    Public Property Padre As String
        Get
            If l_Padre Then
                Return _Padre
            Else
                Throw MyBase.NoInicializado("Padre")
            End If
        End Get
        Set(value As String)
            l_Padre = True
            If _Padre IsNot Nothing Then
                ' A non-Nothing field compared with Nothing gives False from Equals. Trace: the
                ' field holds "X", and setting Nothing stores Nothing and notifies. Clearing a
                ' loaded string is therefore a change.
                If Not _Padre.Equals(value) Then
                    _Padre = value
                    MyBase.OnPropertyChanged("Padre")
                End If
            Else
                If value IsNot Nothing Then
                    _Padre = value
                    MyBase.OnPropertyChanged("Padre")
                End If
            End If
        End Set
    End Property

    Public Property Madre As String
        Get
            If l_Madre Then
                Return _Madre
            Else
                Throw MyBase.NoInicializado("Madre")
            End If
        End Get
        Set(value As String)
            l_Madre = True
            If _Madre IsNot Nothing Then
                If Not _Madre.Equals(value) Then
                    _Madre = value
                    MyBase.OnPropertyChanged("Madre")
                End If
            Else
                If value IsNot Nothing Then
                    _Madre = value
                    MyBase.OnPropertyChanged("Madre")
                End If
            End If
        End Set
    End Property

    Public Property LocalidadNac As String
        Get
            If l_LocalidadNac Then
                Return _LocalidadNac
            Else
                Throw MyBase.NoInicializado("LocalidadNac")
            End If
        End Get
        Set(value As String)
            l_LocalidadNac = True
            If _LocalidadNac IsNot Nothing Then
                If Not _LocalidadNac.Equals(value) Then
                    _LocalidadNac = value
                    MyBase.OnPropertyChanged("LocalidadNac")
                End If
            Else
                If value IsNot Nothing Then
                    _LocalidadNac = value
                    MyBase.OnPropertyChanged("LocalidadNac")
                End If
            End If
        End Set
    End Property

    Public Property ProvinciaNac As String
        Get
            If l_ProvinciaNac Then
                Return _ProvinciaNac
            Else
                Throw MyBase.NoInicializado("ProvinciaNac")
            End If
        End Get
        Set(value As String)
            l_ProvinciaNac = True
            If _ProvinciaNac IsNot Nothing Then
                If Not _ProvinciaNac.Equals(value) Then
                    _ProvinciaNac = value
                    MyBase.OnPropertyChanged("ProvinciaNac")
                End If
            Else
                If value IsNot Nothing Then
                    _ProvinciaNac = value
                    MyBase.OnPropertyChanged("ProvinciaNac")
                End If
            End If
        End Set
    End Property

    Public Property ID_PaisNacionalidad As Integer
        Get
            If l_ID_PaisNacionalidad Then
                Return _ID_PaisNacionalidad
            Else
                Throw MyBase.NoInicializado("ID_PaisNacionalidad")
            End If
        End Get
        Set(value As Integer)
            l_ID_PaisNacionalidad = True
            If Not _ID_PaisNacionalidad.Equals(value) Then
                _ID_PaisNacionalidad = value
                MyBase.OnPropertyChanged("ID_PaisNacionalidad")
            End If
        End Set
    End Property

    Public Property FechaExpedicion As DateTime
        Get
            If l_FechaExpedicion Then
                Return _FechaExpedicion
            Else
                Throw MyBase.NoInicializado("FechaExpedicion")
            End If
        End Get
        Set(value As DateTime)
            l_FechaExpedicion = True
            If Not _FechaExpedicion.Equals(value) Then
                _FechaExpedicion = value
                MyBase.OnPropertyChanged("FechaExpedicion")
            End If
        End Set
    End Property

    Public Property TipoIdentificacion As Integer
        Get
            If l_TipoIdentificacion Then
                Return _TipoIdentificacion
            Else
                Throw MyBase.NoInicializado("TipoIdentificacion")
            End If
        End Get
        Set(value As Integer)
            l_TipoIdentificacion = True
            If Not _TipoIdentificacion.Equals(value) Then
                _TipoIdentificacion = value
                MyBase.OnPropertyChanged("TipoIdentificacion")
            End If
        End Set
    End Property

    Public Property ID_Cuenta As Integer
        Get
            If l_ID_Cuenta Then
                Return _ID_Cuenta
            Else
                Throw MyBase.NoInicializado("ID_Cuenta")
            End If
        End Get
        Set(value As Integer)
            l_ID_Cuenta = True
            If Not _ID_Cuenta.Equals(value) Then
                _ID_Cuenta = value
                MyBase.OnPropertyChanged("ID_Cuenta")
            End If
        End Set
    End Property

    Public Property ID_CuentaIngresos As Integer
        Get
            If l_ID_CuentaIngresos Then
                Return _ID_CuentaIngresos
            Else
                Throw MyBase.NoInicializado("ID_CuentaIngresos")
            End If
        End Get
        Set(value As Integer)
            l_ID_CuentaIngresos = True
            If Not _ID_CuentaIngresos.Equals(value) Then
                _ID_CuentaIngresos = value
                MyBase.OnPropertyChanged("ID_CuentaIngresos")
            End If
        End Set
    End Property

    Public Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then
                Return _ID_Retencion
            Else
                Throw MyBase.NoInicializado("ID_Retencion")
            End If
        End Get
        Set(value As Integer)
            l_ID_Retencion = True
            If Not _ID_Retencion.Equals(value) Then
                _ID_Retencion = value
                MyBase.OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a String, not a Boolean. Values are kept verbatim and compared ordinally, so "S" and
    ''' "s" count as different values.
    ''' </summary>
    Public Property UsarDireccion As String
        Get
            If l_UsarDireccion Then
                Return _UsarDireccion
            Else
                Throw MyBase.NoInicializado("UsarDireccion")
            End If
        End Get
        Set(value As String)
            l_UsarDireccion = True
            If _UsarDireccion IsNot Nothing Then
                If Not _UsarDireccion.Equals(value) Then
                    _UsarDireccion = value
                    MyBase.OnPropertyChanged("UsarDireccion")
                End If
            Else
                If value IsNot Nothing Then
                    _UsarDireccion = value
                    MyBase.OnPropertyChanged("UsarDireccion")
                End If
            End If
        End Set
    End Property

    Public Property CodigoFOX As Integer
        Get
            If l_CodigoFOX Then
                Return _CodigoFOX
            Else
                Throw MyBase.NoInicializado("CodigoFOX")
            End If
        End Get
        Set(value As Integer)
            l_CodigoFOX = True
            If Not _CodigoFOX.Equals(value) Then
                _CodigoFOX = value
                MyBase.OnPropertyChanged("CodigoFOX")
            End If
        End Set
    End Property

    Public Property BuzonFANDE As String
        Get
            If l_BuzonFANDE Then
                Return _BuzonFANDE
            Else
                Throw MyBase.NoInicializado("BuzonFANDE")
            End If
        End Get
        Set(value As String)
            l_BuzonFANDE = True
            If _BuzonFANDE IsNot Nothing Then
                If Not _BuzonFANDE.Equals(value) Then
                    _BuzonFANDE = value
                    MyBase.OnPropertyChanged("BuzonFANDE")
                End If
            Else
                If value IsNot Nothing Then
                    _BuzonFANDE = value
                    MyBase.OnPropertyChanged("BuzonFANDE")
                End If
            End If
        End Set
    End Property

    Public Property EMailFANDE As String
        Get
            If l_EMailFANDE Then
                Return _EMailFANDE
            Else
                Throw MyBase.NoInicializado("EMailFANDE")
            End If
        End Get
        Set(value As String)
            l_EMailFANDE = True
            If _EMailFANDE IsNot Nothing Then
                If Not _EMailFANDE.Equals(value) Then
                    _EMailFANDE = value
                    MyBase.OnPropertyChanged("EMailFANDE")
                End If
            Else
                If value IsNot Nothing Then
                    _EMailFANDE = value
                    MyBase.OnPropertyChanged("EMailFANDE")
                End If
            End If
        End Set
    End Property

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
            If _URL_Web IsNot Nothing Then
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value
                    MyBase.OnPropertyChanged("URL_Web")
                End If
            Else
                If value IsNot Nothing Then
                    _URL_Web = value
                    MyBase.OnPropertyChanged("URL_Web")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter treats Opciones as a plain Integer. Any interpretation of its bits or values
    ''' happens outside this class.
    ''' </summary>
    Public Property Opciones As Integer
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw MyBase.NoInicializado("Opciones")
            End If
        End Get
        Set(value As Integer)
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                MyBase.OnPropertyChanged("Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This copy count and the three below are loaded independently. None is range-checked, so 0 or
    ''' a negative number is stored as given.
    ''' </summary>
    Public Property Copias_Factura As Integer
        Get
            If l_Copias_Factura Then
                Return _Copias_Factura
            Else
                Throw MyBase.NoInicializado("Copias_Factura")
            End If
        End Get
        Set(value As Integer)
            l_Copias_Factura = True
            If Not _Copias_Factura.Equals(value) Then
                _Copias_Factura = value
                MyBase.OnPropertyChanged("Copias_Factura")
            End If
        End Set
    End Property

    Public Property Copias_Albaran As Integer
        Get
            If l_Copias_Albaran Then
                Return _Copias_Albaran
            Else
                Throw MyBase.NoInicializado("Copias_Albaran")
            End If
        End Get
        Set(value As Integer)
            l_Copias_Albaran = True
            If Not _Copias_Albaran.Equals(value) Then
                _Copias_Albaran = value
                MyBase.OnPropertyChanged("Copias_Albaran")
            End If
        End Set
    End Property

    Public Property Copias_Presupuesto As Integer
        Get
            If l_Copias_Presupuesto Then
                Return _Copias_Presupuesto
            Else
                Throw MyBase.NoInicializado("Copias_Presupuesto")
            End If
        End Get
        Set(value As Integer)
            l_Copias_Presupuesto = True
            If Not _Copias_Presupuesto.Equals(value) Then
                _Copias_Presupuesto = value
                MyBase.OnPropertyChanged("Copias_Presupuesto")
            End If
        End Set
    End Property

    Public Property Copias_Ticket As Integer
        Get
            If l_Copias_Ticket Then
                Return _Copias_Ticket
            Else
                Throw MyBase.NoInicializado("Copias_Ticket")
            End If
        End Get
        Set(value As Integer)
            l_Copias_Ticket = True
            If Not _Copias_Ticket.Equals(value) Then
                _Copias_Ticket = value
                MyBase.OnPropertyChanged("Copias_Ticket")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The list is held as one string. This class does not split, parse or validate its contents.
    ''' </summary>
    Public Property Lista_PDAs As String
        Get
            If l_Lista_PDAs Then
                Return _Lista_PDAs
            Else
                Throw MyBase.NoInicializado("Lista_PDAs")
            End If
        End Get
        Set(value As String)
            l_Lista_PDAs = True
            If _Lista_PDAs IsNot Nothing Then
                If Not _Lista_PDAs.Equals(value) Then
                    _Lista_PDAs = value
                    MyBase.OnPropertyChanged("Lista_PDAs")
                End If
            Else
                If value IsNot Nothing Then
                    _Lista_PDAs = value
                    MyBase.OnPropertyChanged("Lista_PDAs")
                End If
            End If
        End Set
    End Property

    Public Property Cod_NuestraEmpresa As String
        Get
            If l_Cod_NuestraEmpresa Then
                Return _Cod_NuestraEmpresa
            Else
                Throw MyBase.NoInicializado("Cod_NuestraEmpresa")
            End If
        End Get
        Set(value As String)
            l_Cod_NuestraEmpresa = True
            If _Cod_NuestraEmpresa IsNot Nothing Then
                If Not _Cod_NuestraEmpresa.Equals(value) Then
                    _Cod_NuestraEmpresa = value
                    MyBase.OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            Else
                If value IsNot Nothing Then
                    _Cod_NuestraEmpresa = value
                    MyBase.OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This decimal follows the same value comparison as the other decimal columns. 50 and 50.00
    ''' count as equal and raise no notification.
    ''' </summary>
    Public Property PedidoMinimo As Decimal
        Get
            If l_PedidoMinimo Then
                Return _PedidoMinimo
            Else
                Throw MyBase.NoInicializado("PedidoMinimo")
            End If
        End Get
        Set(value As Decimal)
            l_PedidoMinimo = True
            If Not _PedidoMinimo.Equals(value) Then
                _PedidoMinimo = value
                MyBase.OnPropertyChanged("PedidoMinimo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column and NumSCards are independent. Nothing here checks one against the other.
    ''' </summary>
    Public Property TipoClienteSCard As Integer
        Get
            If l_TipoClienteSCard Then
                Return _TipoClienteSCard
            Else
                Throw MyBase.NoInicializado("TipoClienteSCard")
            End If
        End Get
        Set(value As Integer)
            l_TipoClienteSCard = True
            If Not _TipoClienteSCard.Equals(value) Then
                _TipoClienteSCard = value
                MyBase.OnPropertyChanged("TipoClienteSCard")
            End If
        End Set
    End Property

    Public Property NumSCards As Integer
        Get
            If l_NumSCards Then
                Return _NumSCards
            Else
                Throw MyBase.NoInicializado("NumSCards")
            End If
        End Get
        Set(value As Integer)
            l_NumSCards = True
            If Not _NumSCards.Equals(value) Then
                _NumSCards = value
                MyBase.OnPropertyChanged("NumSCards")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No day-of-month check is made. Values such as 0 or 40 are stored as given, and the same
    ''' holds for DiaPago2.
    ''' </summary>
    Public Property DiaPago1 As Integer
        Get
            If l_DiaPago1 Then
                Return _DiaPago1
            Else
                Throw MyBase.NoInicializado("DiaPago1")
            End If
        End Get
        Set(value As Integer)
            l_DiaPago1 = True
            If Not _DiaPago1.Equals(value) Then
                _DiaPago1 = value
                MyBase.OnPropertyChanged("DiaPago1")
            End If
        End Set
    End Property

    Public Property DiaPago2 As Integer
        Get
            If l_DiaPago2 Then
                Return _DiaPago2
            Else
                Throw MyBase.NoInicializado("DiaPago2")
            End If
        End Get
        Set(value As Integer)
            l_DiaPago2 = True
            If Not _DiaPago2.Equals(value) Then
                _DiaPago2 = value
                MyBase.OnPropertyChanged("DiaPago2")
            End If
        End Set
    End Property

    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then
                Return _ID_Comentario
            Else
                Throw MyBase.NoInicializado("ID_Comentario")
            End If
        End Get
        Set(value As Integer)
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                MyBase.OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property

    Public Property Clientes_FichaFiscal As ClientesRow
        Get
            ' There is no load flag, so this returns Nothing until a row is assigned and never
            ' throws.
            Return _Clientes_FichaFiscal
        End Get
        Set(value As ClientesRow)
            ' ChangeHandlers runs before the assignment so that it receives the outgoing row as
            ' its first argument. Swapping these two lines would pass the incoming row twice.
            MyBase.ChangeHandlers(_Clientes_FichaFiscal, value)
            _Clientes_FichaFiscal = value
            ' The notification is unconditional. Assigning the same row again, or Nothing over
            ' Nothing, still raises it, unlike the scalar setters.
            MyBase.OnPropertyChanged("Clientes_FichaFiscal")
        End Set
    End Property

    Public Property Clientes_FichaVarios As ClientesRow
        Get
            Return _Clientes_FichaVarios
        End Get
        Set(value As ClientesRow)
            MyBase.ChangeHandlers(_Clientes_FichaVarios, value)
            _Clientes_FichaVarios = value
            MyBase.OnPropertyChanged("Clientes_FichaVarios")
        End Set
    End Property

    ''' <summary>
    ''' This is the only reference typed as Nombres_O_Row. The others are ClientesRow or
    ''' MetodosPagoRow, but all follow the same handler-then-assign-then-notify order.
    ''' </summary>
    Public Property Nombres As Nombres_O_Row
        Get
            Return _Nombres
        End Get
        Set(value As Nombres_O_Row)
            MyBase.ChangeHandlers(_Nombres, value)
            _Nombres = value
            MyBase.OnPropertyChanged("Nombres")
        End Set
    End Property

    Public Property MetodosPago As MetodosPagoRow
        Get
            Return _MetodosPago
        End Get
        Set(value As MetodosPagoRow)
            ' When the row is first set, the field is Nothing, so ChangeHandlers receives Nothing
            ' as the outgoing row. When the property is cleared, it receives Nothing as the
            ' incoming row.
            MyBase.ChangeHandlers(_MetodosPago, value)
            _MetodosPago = value
            MyBase.OnPropertyChanged("MetodosPago")
        End Set
    End Property

    Public Property Clientes_Agencia As ClientesRow
        Get
            Return _Clientes_Agencia
        End Get
        Set(value As ClientesRow)
            ' The setter performs no check that the new row matches ID_Agencia. The reference and
            ' the integer can point at different records.
            MyBase.ChangeHandlers(_Clientes_Agencia, value)
            _Clientes_Agencia = value
            MyBase.OnPropertyChanged("Clientes_Agencia")
        End Set
    End Property

    Public Property ClientesLocal As ClientesRow
        Get
            Return _ClientesLocal
        End Get
        Set(value As ClientesRow)
            ' The same ordering rule applies here: pass the old and new rows to ChangeHandlers
            ' first, store the new row, then notify.
            MyBase.ChangeHandlers(_ClientesLocal, value)
            _ClientesLocal = value
            MyBase.OnPropertyChanged("ClientesLocal")
        End Set
    End Property

End Class
