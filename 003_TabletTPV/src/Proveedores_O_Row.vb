''' <summary>
''' Holds one record of this table as a row object. Its scalar values (integers, dates, decimals and
''' strings) each sit behind a property that throws on read until it has been assigned, and the
''' class also carries four references to related row objects. Scalar setters mark the value as
''' loaded and raise OnPropertyChanged only when the new value differs from the stored one. The
''' reference setters pass the old and new object to ChangeHandlers and raise a change on every
''' assignment. The integer ID_ values and the references are kept apart, so assigning one never
''' updates the other, and the identifier is stored in the verialID fields but published as
''' evnevioID.
''' </summary>
Public Class Proveedores_O_Row
    Inherits EvnevioDatos.cRowBase
    ''' <summary>
    ''' Loaded flags for the integer values on the next line; each pairs with the field of the same
    ''' name minus the l_ prefix and stays False until that property's setter has run once. Being
    ''' Protected, they can be set or cleared directly by a derived class.
    ''' </summary>
    Protected l_verialID, l_Activo, l_ID_Central, l_Tipo, l_ID_FichaFiscal, l_ID_FichaVarios, l_ID_Grupo, l_ID_Nombre As Boolean, l_ID_EtiquetaFiscal, l_ID_EtiquetaEnvio As Boolean
    ''' <summary>
    ''' Integer fields default to 0, so only the matching flag tells a stored 0 apart from a value
    ''' never assigned.
    ''' </summary>
    Protected _verialID, _Activo, _ID_Central, _Tipo, _ID_FichaFiscal, _ID_FichaVarios, _ID_Grupo, _ID_Nombre As Integer, _ID_EtiquetaFiscal, _ID_EtiquetaEnvio As Integer
    Protected l_RegFiscal, l_ID_Transportista, l_TipoPortes, l_ID_Horario As Boolean
    Protected _RegFiscal, _ID_Transportista, _TipoPortes, _ID_Horario As Integer
    Protected l_ID_ComoPago, l_ID_CuandoPago, l_ID_Cuenta, l_ID_CuentaGastos, l_ID_Retencion As Boolean
    Protected _ID_ComoPago, _ID_CuandoPago, _ID_Cuenta, _ID_CuentaGastos, _ID_Retencion As Integer
    Protected l_CodigoFOX, l_ID_Aviso, l_SINLI_Flags, l_Opciones, l_Cod_InfoTarifa, l_DiaPago1, l_DiaPago2, l_ID_Comentario As Boolean
    Protected _CodigoFOX, _ID_Aviso, _SINLI_Flags, _Opciones, _Cod_InfoTarifa, _DiaPago1, _DiaPago2, _ID_Comentario As Integer
    ''' <summary>
    ''' This line mixes the three date flags with the six Aux string flags; the values they guard
    ''' are declared on the next two lines, dates first.
    ''' </summary>
    Protected l_FechaAlta, l_FechaModificacion, l_FechaSincronizacion, l_Aux1, l_Aux2, l_Aux3, l_Aux4, l_Aux5, l_Aux6 As Boolean
    Protected _FechaAlta, _FechaModificacion, _FechaSincronizacion As Date
    ''' <summary>
    ''' String fields start as Nothing, which the string setters below test for before calling
    ''' Equals.
    ''' </summary>
    Protected _Aux1, _Aux2, _Aux3, _Aux4, _Aux5, _Aux6, _NombreFiscal, _UsarDireccion, _BuzonFANDE, _BuzonFANDE2, _BuzonFANDE3, _EMailFANDE, _URL_Web, _Cod_NuestraEmpresa As String
    Protected l_NombreFiscal, l_UsarDireccion, l_BuzonFANDE, l_BuzonFANDE2, l_BuzonFANDE3, l_EMailFANDE, l_URL_Web, l_Cod_NuestraEmpresa As Boolean
    ''' <summary>
    ''' Decimals compare by numeric value in their setters, so 2.5 and 2.50 are equal and replacing
    ''' one with the other raises nothing.
    ''' </summary>
    Protected _DtoPPago, _DtoLinea, _Riesgo, _PorcentajeIVADefecto, _PedidoMinimo As Decimal
    Protected l_DtoPPago, l_DtoLinea, l_Riesgo, l_PorcentajeIVADefecto, l_PedidoMinimo As Boolean

    ''' <summary>
    ''' Reads and writes _verialID and l_verialID but uses the name evnevioID for both the change
    ''' notice and the not-loaded error, so listeners and error text see evnevioID while the backing
    ''' fields keep the verialID names.
    ''' </summary>
    Public Property evnevioID As Integer
        Get
            If l_verialID Then Return _verialID Else Throw NoInicializado("evnevioID")
        End Get
        Set(ByVal value As Integer)
            ' Marked loaded even when nothing changes: setting 0 on a fresh row lets later reads
            ' succeed but raises no change, since 0 equals the default.
            l_verialID = True
            If Not _verialID.Equals(value) Then
                _verialID = value : OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property Activo As Integer
        Get
            ' Reading before any assignment throws what NoInicializado builds for this name; the
            ' default 0 is never returned.
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(ByVal value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value : OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property FechaAlta As Date
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            ' Date.Equals compares ticks only, so the same instant assigned again with a different
            ' Kind counts as unchanged and raises nothing.
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value : OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(ByVal value As Date)
            ' Nothing in this class stamps this date; it changes only when a caller assigns it.
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value : OnPropertyChanged("FechaModificacion")
            End If
            End Set
    End Property
    Public Property FechaSincronizacion As Date
        Get
            ' Until assigned, reads throw rather than returning the default Date value.
            If l_FechaSincronizacion Then Return _FechaSincronizacion Else Throw NoInicializado("FechaSincronizacion")
        End Get
        Set(ByVal value As Date)
            l_FechaSincronizacion = True
            If Not _FechaSincronizacion.Equals(value) Then
                _FechaSincronizacion = value : OnPropertyChanged("FechaSincronizacion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted, negatives included; the setter checks only whether the value
    ''' changed.
    ''' </summary>
    Public Property ID_Central As Integer
        Get
            If l_ID_Central Then Return _ID_Central Else Throw NoInicializado("ID_Central")
        End Get
        Set(ByVal value As Integer)
            l_ID_Central = True
            If Not _ID_Central.Equals(value) Then
                _ID_Central = value : OnPropertyChanged("ID_Central")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as given; no set of allowed values is checked here.
    ''' </summary>
    Public Property Tipo As Integer
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(ByVal value As Integer)
            l_Tipo = True
            If Not _Tipo.Equals(value) Then
                _Tipo = value : OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from the Proveedores_FichaFiscal reference further down: assigning this ID leaves
    ''' that object as it is, and assigning the object leaves this ID unchanged.
    ''' </summary>
    Public Property ID_FichaFiscal As Integer
        Get
            If l_ID_FichaFiscal Then Return _ID_FichaFiscal Else Throw NoInicializado("ID_FichaFiscal")
        End Get
        Set(ByVal value As Integer)
            l_ID_FichaFiscal = True
            If Not _ID_FichaFiscal.Equals(value) Then
                _ID_FichaFiscal = value : OnPropertyChanged("ID_FichaFiscal")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Likewise independent of the Proveedores_FichaVarios reference; neither setter touches the
    ''' other.
    ''' </summary>
    Public Property ID_FichaVarios As Integer
        Get
            If l_ID_FichaVarios Then Return _ID_FichaVarios Else Throw NoInicializado("ID_FichaVarios")
        End Get
        Set(ByVal value As Integer)
            l_ID_FichaVarios = True
            If Not _ID_FichaVarios.Equals(value) Then
                _ID_FichaVarios = value : OnPropertyChanged("ID_FichaVarios")
            End If
        End Set
    End Property
    Public Property ID_Grupo As Integer
        Get
            If l_ID_Grupo Then Return _ID_Grupo Else Throw NoInicializado("ID_Grupo")
        End Get
        Set(ByVal value As Integer)
            l_ID_Grupo = True
            If Not _ID_Grupo.Equals(value) Then
                _ID_Grupo = value : OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property
    Public Property Aux1 As String
        Get
            If l_Aux1 Then Return _Aux1 Else Throw NoInicializado("Aux1")
        End Get
        Set(ByVal value As String)
            l_Aux1 = True
            ' Equals is called only on a non-null stored value: Nothing to "x" goes to the Else
            ' branch and raises a change, "x" to Nothing raises one here because
            ' "x".Equals(Nothing) is False, and Nothing to Nothing raises none.
            If _Aux1 IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so going from "abc" to "ABC" counts
                ' as a change.
                If Not _Aux1.Equals(value) Then
                    _Aux1 = value : OnPropertyChanged("Aux1")
                End If
            Else
                ' An empty string is not Nothing, so going from Nothing to "" raises a change.
                If value IsNot Nothing Then
                    _Aux1 = value : OnPropertyChanged("Aux1")
                End If
            End If
        End Set
    End Property
    Public Property Aux2 As String
        Get
            If l_Aux2 Then Return _Aux2 Else Throw NoInicializado("Aux2")
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing to a fresh row marks Aux2 loaded without raising a change, so
            ' later reads return Nothing instead of throwing.
            l_Aux2 = True
            If _Aux2 IsNot Nothing Then
                If Not _Aux2.Equals(value) Then
                    _Aux2 = value : OnPropertyChanged("Aux2")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux2 = value : OnPropertyChanged("Aux2")
                End If
            End If
        End Set
    End Property
    Public Property Aux3 As String
        Get
            If l_Aux3 Then Return _Aux3 Else Throw NoInicializado("Aux3")
        End Get
        Set(ByVal value As String)
            l_Aux3 = True
            ' Same null-safe comparison as Aux1; no trimming or case folding is applied before the
            ' value is stored.
            If _Aux3 IsNot Nothing Then
                If Not _Aux3.Equals(value) Then
                    _Aux3 = value : OnPropertyChanged("Aux3")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux3 = value : OnPropertyChanged("Aux3")
                End If
            End If
        End Set
    End Property
    Public Property Aux4 As String
        Get
            If l_Aux4 Then Return _Aux4 Else Throw NoInicializado("Aux4")
        End Get
        Set(ByVal value As String)
            l_Aux4 = True
            If _Aux4 IsNot Nothing Then
                If Not _Aux4.Equals(value) Then
                    _Aux4 = value : OnPropertyChanged("Aux4")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux4 = value : OnPropertyChanged("Aux4")
                End If
            End If
        End Set
    End Property
    Public Property Aux5 As String
        Get
            If l_Aux5 Then Return _Aux5 Else Throw NoInicializado("Aux5")
        End Get
        Set(ByVal value As String)
            l_Aux5 = True
            ' Whitespace counts: "A " and "A" differ under Equals, so adding or removing a
            ' trailing space raises a change.
            If _Aux5 IsNot Nothing Then
                If Not _Aux5.Equals(value) Then
                    _Aux5 = value : OnPropertyChanged("Aux5")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux5 = value : OnPropertyChanged("Aux5")
                End If
            End If
        End Set
    End Property
    Public Property Aux6 As String
        Get
            If l_Aux6 Then Return _Aux6 Else Throw NoInicializado("Aux6")
        End Get
        Set(ByVal value As String)
            l_Aux6 = True
            If _Aux6 IsNot Nothing Then
                If Not _Aux6.Equals(value) Then
                    _Aux6 = value : OnPropertyChanged("Aux6")
                End If
            Else
                If value IsNot Nothing Then
                    _Aux6 = value : OnPropertyChanged("Aux6")
                End If
            End If
        End Set
    End Property
    Public Property ID_Nombre As Integer
        Get
            ' Independent of the Nombres reference at the end of the class; changing this ID
            ' neither reloads nor clears that object.
            If l_ID_Nombre Then Return _ID_Nombre Else Throw NoInicializado("ID_Nombre")
        End Get
        Set(ByVal value As Integer)
            l_ID_Nombre = True
            If Not _ID_Nombre.Equals(value) Then
                _ID_Nombre = value : OnPropertyChanged("ID_Nombre")
            End If
        End Set
    End Property
    Public Property ID_EtiquetaFiscal As Integer
        Get
            If l_ID_EtiquetaFiscal Then Return _ID_EtiquetaFiscal Else Throw NoInicializado("ID_EtiquetaFiscal")
        End Get
        Set(ByVal value As Integer)
            l_ID_EtiquetaFiscal = True
            If Not _ID_EtiquetaFiscal.Equals(value) Then
                _ID_EtiquetaFiscal = value : OnPropertyChanged("ID_EtiquetaFiscal")
            End If
        End Set
    End Property
    Public Property ID_EtiquetaEnvio As Integer
        Get
            If l_ID_EtiquetaEnvio Then Return _ID_EtiquetaEnvio Else Throw NoInicializado("ID_EtiquetaEnvio")
        End Get
        Set(ByVal value As Integer)
            l_ID_EtiquetaEnvio = True
            If Not _ID_EtiquetaEnvio.Equals(value) Then
                _ID_EtiquetaEnvio = value : OnPropertyChanged("ID_EtiquetaEnvio")
            End If
        End Set
    End Property
    Public Property NombreFiscal As String
        Get
            If l_NombreFiscal Then Return _NombreFiscal Else Throw NoInicializado("NombreFiscal")
        End Get
        Set(ByVal value As String)
            l_NombreFiscal = True
            If _NombreFiscal IsNot Nothing Then
                If Not _NombreFiscal.Equals(value) Then
                    _NombreFiscal = value : OnPropertyChanged("NombreFiscal")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreFiscal = value : OnPropertyChanged("NombreFiscal")
                End If
            End If
        End Set
    End Property
    Public Property RegFiscal As Integer
        Get
            If l_RegFiscal Then Return _RegFiscal Else Throw NoInicializado("RegFiscal")
        End Get
        Set(ByVal value As Integer)
            l_RegFiscal = True
            If Not _RegFiscal.Equals(value) Then
                _RegFiscal = value : OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    Public Property ID_Transportista As Integer
        Get
            If l_ID_Transportista Then Return _ID_Transportista Else Throw NoInicializado("ID_Transportista")
        End Get
        Set(ByVal value As Integer)
            l_ID_Transportista = True
            ' 0 is handled like any other number here: assigning it after a non-zero value raises
            ' a change, and assigning it to a fresh row raises none.
            If Not _ID_Transportista.Equals(value) Then
                _ID_Transportista = value : OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property
    Public Property TipoPortes As Integer
        Get
            If l_TipoPortes Then Return _TipoPortes Else Throw NoInicializado("TipoPortes")
        End Get
        Set(ByVal value As Integer)
            l_TipoPortes = True
            If Not _TipoPortes.Equals(value) Then
                _TipoPortes = value : OnPropertyChanged("TipoPortes")
            End If
        End Set
    End Property
    Public Property ID_Horario As Integer
        Get
            If l_ID_Horario Then Return _ID_Horario Else Throw NoInicializado("ID_Horario")
        End Get
        Set(ByVal value As Integer)
            l_ID_Horario = True
            If Not _ID_Horario.Equals(value) Then
                _ID_Horario = value : OnPropertyChanged("ID_Horario")
            End If
        End Set
    End Property
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then Return _DtoPPago Else Throw NoInicializado("DtoPPago")
        End Get
        Set(ByVal value As Decimal)
            l_DtoPPago = True
            ' Decimal equality ignores scale: after 5.0, assigning 5.00 raises no change and
            ' leaves 5.0 stored, so the kept scale is that of whichever equal value came first.
            If Not _DtoPPago.Equals(value) Then
                _DtoPPago = value : OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property
    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then Return _DtoLinea Else Throw NoInicializado("DtoLinea")
        End Get
        Set(ByVal value As Decimal)
            l_DtoLinea = True
            If Not _DtoLinea.Equals(value) Then
                _DtoLinea = value : OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored separately from ID_CuandoPago; neither setter reads or adjusts the other.
    ''' </summary>
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then Return _ID_ComoPago Else Throw NoInicializado("ID_ComoPago")
        End Get
        Set(ByVal value As Integer)
            l_ID_ComoPago = True
            If Not _ID_ComoPago.Equals(value) Then
                _ID_ComoPago = value : OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then Return _ID_CuandoPago Else Throw NoInicializado("ID_CuandoPago")
        End Get
        Set(ByVal value As Integer)
            l_ID_CuandoPago = True
            If Not _ID_CuandoPago.Equals(value) Then
                _ID_CuandoPago = value : OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property
    Public Property Riesgo As Decimal
        Get
            ' No range check: zero and negative amounts are stored as given.
            If l_Riesgo Then Return _Riesgo Else Throw NoInicializado("Riesgo")
        End Get
        Set(ByVal value As Decimal)
            l_Riesgo = True
            If Not _Riesgo.Equals(value) Then
                _Riesgo = value : OnPropertyChanged("Riesgo")
            End If
        End Set
    End Property
    Public Property ID_Cuenta As Integer
        Get
            If l_ID_Cuenta Then Return _ID_Cuenta Else Throw NoInicializado("ID_Cuenta")
        End Get
        Set(ByVal value As Integer)
            l_ID_Cuenta = True
            If Not _ID_Cuenta.Equals(value) Then
                _ID_Cuenta = value : OnPropertyChanged("ID_Cuenta")
            End If
        End Set
    End Property
    Public Property ID_CuentaGastos As Integer
        Get
            If l_ID_CuentaGastos Then Return _ID_CuentaGastos Else Throw NoInicializado("ID_CuentaGastos")
        End Get
        Set(ByVal value As Integer)
            l_ID_CuentaGastos = True
            If Not _ID_CuentaGastos.Equals(value) Then
                _ID_CuentaGastos = value : OnPropertyChanged("ID_CuentaGastos")
            End If
        End Set
    End Property
    Public Property ID_Retencion As Integer
        Get
            If l_ID_Retencion Then Return _ID_Retencion Else Throw NoInicializado("ID_Retencion")
        End Get
        Set(ByVal value As Integer)
            l_ID_Retencion = True
            If Not _ID_Retencion.Equals(value) Then
                _ID_Retencion = value : OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Held as a String, so any text is kept, and only a string that differs under case-sensitive
    ''' comparison raises a change.
    ''' </summary>
    Public Property UsarDireccion As String
        Get
            If l_UsarDireccion Then Return _UsarDireccion Else Throw NoInicializado("UsarDireccion")
        End Get
        Set(ByVal value As String)
            l_UsarDireccion = True
            If _UsarDireccion IsNot Nothing Then
                If Not _UsarDireccion.Equals(value) Then
                    _UsarDireccion = value : OnPropertyChanged("UsarDireccion")
                End If
            Else
                If value IsNot Nothing Then
                    _UsarDireccion = value : OnPropertyChanged("UsarDireccion")
                End If
            End If
        End Set
    End Property
    Public Property PorcentajeIVADefecto As Decimal
        Get
            If l_PorcentajeIVADefecto Then Return _PorcentajeIVADefecto Else Throw NoInicializado("PorcentajeIVADefecto")
        End Get
        Set(ByVal value As Decimal)
            l_PorcentajeIVADefecto = True
            ' Stored exactly as assigned with no rounding; 21 and 21.00 count as the same value
            ' here.
            If Not _PorcentajeIVADefecto.Equals(value) Then
                _PorcentajeIVADefecto = value : OnPropertyChanged("PorcentajeIVADefecto")
            End If
        End Set
    End Property
    Public Property CodigoFOX As Integer
        Get
            If l_CodigoFOX Then Return _CodigoFOX Else Throw NoInicializado("CodigoFOX")
        End Get
        Set(ByVal value As Integer)
            l_CodigoFOX = True
            If Not _CodigoFOX.Equals(value) Then
                _CodigoFOX = value : OnPropertyChanged("CodigoFOX")
            End If
        End Set
    End Property
    Public Property ID_Aviso As Integer
        Get
            If l_ID_Aviso Then Return _ID_Aviso Else Throw NoInicializado("ID_Aviso")
        End Get
        Set(ByVal value As Integer)
            l_ID_Aviso = True
            If Not _ID_Aviso.Equals(value) Then
                _ID_Aviso = value : OnPropertyChanged("ID_Aviso")
            End If
        End Set
    End Property
    Public Property BuzonFANDE As String
        Get
            If l_BuzonFANDE Then Return _BuzonFANDE Else Throw NoInicializado("BuzonFANDE")
        End Get
        Set(ByVal value As String)
            l_BuzonFANDE = True
            ' The three Buzon values and EMailFANDE are separate strings; none is filled from
            ' another in this class.
            If _BuzonFANDE IsNot Nothing Then
                If Not _BuzonFANDE.Equals(value) Then
                    _BuzonFANDE = value : OnPropertyChanged("BuzonFANDE")
                End If
            Else
                If value IsNot Nothing Then
                    _BuzonFANDE = value : OnPropertyChanged("BuzonFANDE")
                End If
            End If
        End Set
    End Property
    Public Property BuzonFANDE2 As String
        Get
            If l_BuzonFANDE2 Then Return _BuzonFANDE2 Else Throw NoInicializado("BuzonFANDE2")
        End Get
        Set(ByVal value As String)
            l_BuzonFANDE2 = True
            If _BuzonFANDE2 IsNot Nothing Then
                If Not _BuzonFANDE2.Equals(value) Then
                    _BuzonFANDE2 = value : OnPropertyChanged("BuzonFANDE2")
                End If
            Else
                If value IsNot Nothing Then
                    _BuzonFANDE2 = value : OnPropertyChanged("BuzonFANDE2")
                End If
            End If
        End Set
    End Property
    Public Property BuzonFANDE3 As String
        Get
            If l_BuzonFANDE3 Then Return _BuzonFANDE3 Else Throw NoInicializado("BuzonFANDE3")
        End Get
        Set(ByVal value As String)
            l_BuzonFANDE3 = True
            If _BuzonFANDE3 IsNot Nothing Then
                If Not _BuzonFANDE3.Equals(value) Then
                    _BuzonFANDE3 = value : OnPropertyChanged("BuzonFANDE3")
                End If
            Else
                If value IsNot Nothing Then
                    _BuzonFANDE3 = value : OnPropertyChanged("BuzonFANDE3")
                End If
            End If
        End Set
    End Property
    Public Property EMailFANDE As String
        Get
            If l_EMailFANDE Then Return _EMailFANDE Else Throw NoInicializado("EMailFANDE")
        End Get
        Set(ByVal value As String)
            l_EMailFANDE = True
            ' No format check is made: any text, including "", is stored and compared as it is.
            If _EMailFANDE IsNot Nothing Then
                If Not _EMailFANDE.Equals(value) Then
                    _EMailFANDE = value : OnPropertyChanged("EMailFANDE")
                End If
            Else
                If value IsNot Nothing Then
                    _EMailFANDE = value : OnPropertyChanged("EMailFANDE")
                End If
            End If
        End Set
    End Property
    Public Property SINLI_Flags As Integer
        Get
            If l_SINLI_Flags Then Return _SINLI_Flags Else Throw NoInicializado("SINLI_Flags")
        End Get
        Set(ByVal value As Integer)
            l_SINLI_Flags = True
            If Not _SINLI_Flags.Equals(value) Then
                _SINLI_Flags = value : OnPropertyChanged("SINLI_Flags")
            End If
        End Set
    End Property
    Public Property URL_Web As String
        Get
            If l_URL_Web Then Return _URL_Web Else Throw NoInicializado("URL_Web")
        End Get
        Set(ByVal value As String)
            l_URL_Web = True
            ' Stored as plain text; nothing here parses or validates it.
            If _URL_Web IsNot Nothing Then
                If Not _URL_Web.Equals(value) Then
                    _URL_Web = value : OnPropertyChanged("URL_Web")
                End If
            Else
                If value IsNot Nothing Then
                    _URL_Web = value : OnPropertyChanged("URL_Web")
                End If
            End If
        End Set
    End Property
    Public Property Opciones As Integer
        Get
            If l_Opciones Then Return _Opciones Else Throw NoInicializado("Opciones")
        End Get
        Set(ByVal value As Integer)
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value : OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    ''' <summary>
    ''' An Integer, while Cod_NuestraEmpresa below is a String; the first is compared by numeric
    ''' value and the second by ordinal string equality.
    ''' </summary>
    Public Property Cod_InfoTarifa As Integer
        Get
            If l_Cod_InfoTarifa Then Return _Cod_InfoTarifa Else Throw NoInicializado("Cod_InfoTarifa")
        End Get
        Set(ByVal value As Integer)
            l_Cod_InfoTarifa = True
            If Not _Cod_InfoTarifa.Equals(value) Then
                _Cod_InfoTarifa = value : OnPropertyChanged("Cod_InfoTarifa")
            End If
        End Set
    End Property
    Public Property Cod_NuestraEmpresa As String
        Get
            If l_Cod_NuestraEmpresa Then Return _Cod_NuestraEmpresa Else Throw NoInicializado("Cod_NuestraEmpresa")
        End Get
        Set(ByVal value As String)
            l_Cod_NuestraEmpresa = True
            If _Cod_NuestraEmpresa IsNot Nothing Then
                If Not _Cod_NuestraEmpresa.Equals(value) Then
                    _Cod_NuestraEmpresa = value : OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            Else
                If value IsNot Nothing Then
                    _Cod_NuestraEmpresa = value : OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            End If
        End Set
    End Property
    Public Property PedidoMinimo As Decimal
        Get
            If l_PedidoMinimo Then Return _PedidoMinimo Else Throw NoInicializado("PedidoMinimo")
        End Get
        Set(ByVal value As Decimal)
            ' Like Riesgo, any Decimal is kept, including zero and negatives.
            l_PedidoMinimo = True
            If Not _PedidoMinimo.Equals(value) Then
                _PedidoMinimo = value : OnPropertyChanged("PedidoMinimo")
            End If
        End Set
    End Property
    Public Property DiaPago1 As Integer
        Get
            If l_DiaPago1 Then Return _DiaPago1 Else Throw NoInicializado("DiaPago1")
        End Get
        Set(ByVal value As Integer)
            ' Not checked against DiaPago2 or against any range; each setter sees only its own
            ' value.
            l_DiaPago1 = True
            If Not _DiaPago1.Equals(value) Then
                _DiaPago1 = value : OnPropertyChanged("DiaPago1")
            End If
        End Set
    End Property
    Public Property DiaPago2 As Integer
        Get
            If l_DiaPago2 Then Return _DiaPago2 Else Throw NoInicializado("DiaPago2")
        End Get
        Set(ByVal value As Integer)
            l_DiaPago2 = True
            If Not _DiaPago2.Equals(value) Then
                _DiaPago2 = value : OnPropertyChanged("DiaPago2")
            End If
        End Set
    End Property
    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then Return _ID_Comentario Else Throw NoInicializado("ID_Comentario")
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same number again marks the value loaded but raises nothing.
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value : OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The four reference properties have no loaded flag: reading one before assignment returns
    ''' Nothing instead of throwing.
    ''' </summary>
    Protected _Proveedores_FichaFiscal As Proveedores_O_Row
    ''' <summary>
    ''' Typed as this same class, so a row can point to another row of its own kind.
    ''' </summary>
    Public Property Proveedores_FichaFiscal As Proveedores_O_Row
        Get
            Return _Proveedores_FichaFiscal
        End Get
        Set(ByVal value As Proveedores_O_Row)
            ' ChangeHandlers receives the outgoing object before the field is overwritten; if this
            ' call came after the assignment, it would get the new object twice and the old one
            ' would be lost.
            ChangeHandlers(_Proveedores_FichaFiscal, value)
            _Proveedores_FichaFiscal = value
            ' Raised on every assignment, even when the same object or Nothing is assigned again,
            ' unlike the scalar setters.
            OnPropertyChanged("Proveedores_FichaFiscal")
        End Set
    End Property
    Protected _Proveedores_FichaVarios As Proveedores_O_Row
    Public Property Proveedores_FichaVarios As Proveedores_O_Row
        Get
            Return _Proveedores_FichaVarios
        End Get
        Set(ByVal value As Proveedores_O_Row)
            ChangeHandlers(_Proveedores_FichaVarios, value)
            _Proveedores_FichaVarios = value
            OnPropertyChanged("Proveedores_FichaVarios")
        End Set
    End Property
    Protected _ProveedoresLocal As ProveedoresRow
    Public Property ProveedoresLocal As ProveedoresRow
        Get
            Return _ProveedoresLocal
        End Get
        Set(ByVal value As ProveedoresRow)
            ' The only reference typed ProveedoresRow; it follows the same handler-then-assign
            ' order as the others.
            ChangeHandlers(_ProveedoresLocal, value)
            _ProveedoresLocal = value
            OnPropertyChanged("ProveedoresLocal")
        End Set
    End Property
    Protected _Nombres As Nombres_O_Row
    Public Property Nombres As Nombres_O_Row
        Get
            Return _Nombres
        End Get
        Set(ByVal value As Nombres_O_Row)
            ' Assigning a Nombres_O_Row here does not set ID_Nombre, and the object is not checked
            ' against that ID.
            ChangeHandlers(_Nombres, value)
            _Nombres = value
            OnPropertyChanged("Nombres")
        End Set
    End Property
End Class
