Imports EvnevioDatos

''' <summary>
''' Clase autogenerada para la tabla 'Proveedores'.
''' </summary>
Public Class ProveedoresRow
    Inherits cRowBase

    ''' <summary>
    ''' Each column has an l_ flag that is set only by its setter. Until the setter has run once,
    ''' the getter throws the exception built by NoInicializado, even when the field still holds its
    ''' default. For example, reading Activo on a row whose Activo was never assigned throws instead
    ''' of returning 0.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_Tipo As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_ID_Provincia As Boolean
    Protected l_RegFiscal As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_Origen As Boolean
    ''' <summary>
    ''' The Integer backing fields start at 0. Because the getters test the l_ flags rather than
    ''' these values, a stored 0 and a column that was never assigned read differently: the first
    ''' returns 0, the second throws.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _Tipo As Integer
    Protected _ID_Pais As Integer
    Protected _ID_Provincia As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_Origen As Integer
    ''' <summary>
    ''' _RegFiscal starts as the eRegFiscal value whose underlying number is 0, whether or not a
    ''' named member has that number. Only l_RegFiscal, not this field, tells whether the column was
    ''' loaded.
    ''' </summary>
    Protected _RegFiscal As cEnums.eRegFiscal

    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    ''' <summary>
    ''' Both dates start at DateTime.MinValue. Assigning DateTime.MinValue to a new row therefore
    ''' sets the flag but raises no change event, just as assigning 0 does for an Integer column.
    ''' </summary>
    Protected _FechaAlta As DateTime
    Protected _FechaModificacion As DateTime

    Protected l_Nombre As Boolean
    Protected l_Apellidos As Boolean
    Protected l_NIF As Boolean
    Protected l_CPostal As Boolean
    Protected l_Direccion As Boolean
    Protected l_Telefono1 As Boolean
    Protected l_Telefono2 As Boolean
    Protected l_Movil As Boolean
    Protected l_Fax As Boolean
    Protected l_Localidad As Boolean
    ''' <summary>
    ''' The String fields start as Nothing, not as an empty string. Assigning "" to a new row counts
    ''' as a change: the setter takes the Nothing branch, stores "" and raises the event.
    ''' </summary>
    Protected _Nombre As String
    Protected _Apellidos As String
    Protected _NIF As String
    Protected _CPostal As String
    Protected _Direccion As String
    Protected _Telefono1 As String
    Protected _Telefono2 As String
    Protected _Movil As String
    Protected _Fax As String
    Protected _Localidad As String

    Protected l_DtoPPago As Boolean
    Protected l_DtoLinea As Boolean
    ''' <summary>
    ''' The Decimal fields start at 0. No setter here checks a range, so negative values or values
    ''' above 100 are stored as given.
    ''' </summary>
    Protected _DtoPPago As Decimal
    Protected _DtoLinea As Decimal

    ''' <summary>
    ''' Related rows are plain references with no l_ flag, so their getters return Nothing when
    ''' unset instead of throwing.
    ''' </summary>
    Protected _MetodosPago As MetodosPagoRow
    Protected _Proveedores_Origen As Proveedores_O_Row
    Protected _Proveedores_OrigenNET As Proveedores_NET_Row
    Protected _Paises As PaisesRow
    Protected _Provincias As ProvinciasRow

    Public Property evnevioID As Integer
        Get
            ' No code in this class ever sets an l_ flag back to False. Once a column has been
            ' assigned, its getter never throws again for the life of the row, even if the value
            ' was later set to 0 or Nothing.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison. Assigning 0 to a new row marks evnevioID as
            ' loaded, but raises no change event, because 0 equals the field's initial value.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                ' The name passed to OnPropertyChanged is a literal that matches the property
                ' name. If the property is renamed without changing the literal, the event reports
                ' a name that no longer exists on the class.
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property Activo As Integer
        Get
            ' Activo is an Integer, not a Boolean, and the setter accepts any value. Nothing here
            ' limits it to 0 and 1.
            If l_Activo Then Return _Activo Else Throw NoInicializado("Activo")
        End Get
        Set(value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property FechaAlta As DateTime
        Get
            If l_FechaAlta Then Return _FechaAlta Else Throw NoInicializado("FechaAlta")
        End Get
        Set(value As DateTime)
            ' DateTime.Equals compares ticks only. A value with the same ticks but a different
            ' Kind is neither stored nor announced, so the old Kind stays.
            l_FechaAlta = True
            If Not _FechaAlta.Equals(value) Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Public Property FechaModificacion As DateTime
        Get
            ' No other setter in this class touches FechaModificacion. Editing Nombre or any other
            ' column leaves this date unchanged until the caller assigns it.
            If l_FechaModificacion Then Return _FechaModificacion Else Throw NoInicializado("FechaModificacion")
        End Get
        Set(value As DateTime)
            l_FechaModificacion = True
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Public Property Nombre As String
        Get
            ' Nombre, Apellidos and NombreApellidos are stored separately. Setting Nombre does not
            ' rebuild NombreApellidos, whose flag stays False until its own setter runs.
            If l_Nombre Then Return _Nombre Else Throw NoInicializado("Nombre")
        End Get
        Set(value As String)
            l_Nombre = True
            ' When the current value is Nothing, only a non-Nothing value is stored; Nothing to
            ' Nothing raises no event. When the current value is set, assigning Nothing stores
            ' Nothing and raises the event, because Equals(Nothing) is False. The comparison is
            ' ordinal and case-sensitive, so "Ana" to "ANA" counts as a change.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                If value IsNot Nothing Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            End If
        End Set
    End Property
    Public Property Apellidos As String
        Get
            If l_Apellidos Then Return _Apellidos Else Throw NoInicializado("Apellidos")
        End Get
        Set(value As String)
            l_Apellidos = True
            If _Apellidos IsNot Nothing Then
                If Not _Apellidos.Equals(value) Then
                    _Apellidos = value
                    OnPropertyChanged("Apellidos")
                End If
            Else
                If value IsNot Nothing Then
                    _Apellidos = value
                    OnPropertyChanged("Apellidos")
                End If
            End If
        End Set
    End Property
    Public Property Tipo As Integer
        Get
            If l_Tipo Then Return _Tipo Else Throw NoInicializado("Tipo")
        End Get
        Set(value As Integer)
            l_Tipo = True
            ' Tipo takes any Integer with no range check. Every assignment sets l_Tipo, even when
            ' the value is unchanged and no event is raised.
            If Not _Tipo.Equals(value) Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Public Property NIF As String
        Get
            If l_NIF Then Return _NIF Else Throw NoInicializado("NIF")
        End Get
        Set(value As String)
            l_NIF = True
            ' The value is not trimmed or case-folded here. " A1" and "A1" are different values,
            ' and replacing one with the other stores the new text and raises the event.
            If _NIF IsNot Nothing Then
                If Not _NIF.Equals(value) Then
                    _NIF = value
                    OnPropertyChanged("NIF")
                End If
            Else
                If value IsNot Nothing Then
                    _NIF = value
                    OnPropertyChanged("NIF")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' ID_Pais and the Paises reference are set independently, and neither setter touches the
    ''' other. After ID_Pais is set to 5, Paises still holds whatever row it held before, or
    ''' Nothing.
    ''' </summary>
    Public Property ID_Pais As Integer
        Get
            If l_ID_Pais Then Return _ID_Pais Else Throw NoInicializado("ID_Pais")
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            If Not _ID_Pais.Equals(value) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property
    Public Property ID_Provincia As Integer
        Get
            If l_ID_Provincia Then Return _ID_Provincia Else Throw NoInicializado("ID_Provincia")
        End Get
        Set(value As Integer)
            l_ID_Provincia = True
            ' The same holds for ID_Provincia and Provincias. Changing the number does not load,
            ' replace or clear the related row.
            If Not _ID_Provincia.Equals(value) Then
                _ID_Provincia = value
                OnPropertyChanged("ID_Provincia")
            End If
        End Set
    End Property
    Public Property CPostal As String
        Get
            If l_CPostal Then Return _CPostal Else Throw NoInicializado("CPostal")
        End Get
        Set(value As String)
            l_CPostal = True
            ' CPostal is kept as text, so leading zeros survive. "08001" is stored exactly as
            ' written, not as the number 8001.
            If _CPostal IsNot Nothing Then
                If Not _CPostal.Equals(value) Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
                End If
            Else
                If value IsNot Nothing Then
                    _CPostal = value
                    OnPropertyChanged("CPostal")
                End If
            End If
        End Set
    End Property
    Public Property Direccion As String
        Get
            If l_Direccion Then Return _Direccion Else Throw NoInicializado("Direccion")
        End Get
        Set(value As String)
            l_Direccion = True
            If _Direccion IsNot Nothing Then
                If Not _Direccion.Equals(value) Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
                End If
            Else
                If value IsNot Nothing Then
                    _Direccion = value
                    OnPropertyChanged("Direccion")
                End If
            End If
        End Set
    End Property
    Public Property Telefono1 As String
        Get
            If l_Telefono1 Then Return _Telefono1 Else Throw NoInicializado("Telefono1")
        End Get
        Set(value As String)
            l_Telefono1 = True
            ' Telefono1, Telefono2, Movil and Fax are stored exactly as given, with no format or
            ' length check.
            If _Telefono1 IsNot Nothing Then
                If Not _Telefono1.Equals(value) Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
                End If
            Else
                If value IsNot Nothing Then
                    _Telefono1 = value
                    OnPropertyChanged("Telefono1")
                End If
            End If
        End Set
    End Property
    Public Property Telefono2 As String
        Get
            If l_Telefono2 Then Return _Telefono2 Else Throw NoInicializado("Telefono2")
        End Get
        Set(value As String)
            l_Telefono2 = True
            If _Telefono2 IsNot Nothing Then
                If Not _Telefono2.Equals(value) Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
                End If
            Else
                If value IsNot Nothing Then
                    _Telefono2 = value
                    OnPropertyChanged("Telefono2")
                End If
            End If
        End Set
    End Property
    Public Property Movil As String
        Get
            If l_Movil Then Return _Movil Else Throw NoInicializado("Movil")
        End Get
        Set(value As String)
            l_Movil = True
            If _Movil IsNot Nothing Then
                If Not _Movil.Equals(value) Then
                    _Movil = value
                    OnPropertyChanged("Movil")
                End If
            Else
                If value IsNot Nothing Then
                    _Movil = value
                    OnPropertyChanged("Movil")
                End If
            End If
        End Set
    End Property
    Public Property Fax As String
        Get
            If l_Fax Then Return _Fax Else Throw NoInicializado("Fax")
        End Get
        Set(value As String)
            l_Fax = True
            If _Fax IsNot Nothing Then
                If Not _Fax.Equals(value) Then
                    _Fax = value
                    OnPropertyChanged("Fax")
                End If
            Else
                If value IsNot Nothing Then
                    _Fax = value
                    OnPropertyChanged("Fax")
                End If
            End If
        End Set
    End Property
    Public Property RegFiscal As cEnums.eRegFiscal
        Get
            If l_RegFiscal Then Return _RegFiscal Else Throw NoInicializado("RegFiscal")
        End Get
        Set(value As cEnums.eRegFiscal)
            ' Any eRegFiscal value is accepted, including a number cast to the enum that matches
            ' no named member. The setter does not test it against the enum's defined values.
            l_RegFiscal = True
            ' Enum values compare by their underlying value, so reassigning the same member raises
            ' no event.
            If Not _RegFiscal.Equals(value) Then
                _RegFiscal = value
                OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property
    Public Property DtoPPago As Decimal
        Get
            If l_DtoPPago Then Return _DtoPPago Else Throw NoInicializado("DtoPPago")
        End Get
        Set(value As Decimal)
            l_DtoPPago = True
            ' Decimal.Equals ignores scale. Replacing 5.0 with 5.00 is not a change, and the field
            ' keeps 5.0 with its original scale.
            If Not _DtoPPago.Equals(value) Then
                _DtoPPago = value
                OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property
    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then Return _DtoLinea Else Throw NoInicializado("DtoLinea")
        End Get
        Set(value As Decimal)
            l_DtoLinea = True
            ' As in DtoPPago, the comparison is by numeric value. Going from the initial 0 to 0.00
            ' on a new row sets l_DtoLinea but raises no event and keeps the scale of 0.
            If Not _DtoLinea.Equals(value) Then
                _DtoLinea = value
                OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then Return _ID_ComoPago Else Throw NoInicializado("ID_ComoPago")
        End Get
        Set(value As Integer)
            l_ID_ComoPago = True
            ' Assigning 0 to ID_ComoPago or ID_Origen on a new row marks the column as loaded but
            ' raises no event. A listener therefore sees nothing, although the getter stops
            ' throwing.
            If Not _ID_ComoPago.Equals(value) Then
                _ID_ComoPago = value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then Return _ID_Origen Else Throw NoInicializado("ID_Origen")
        End Get
        Set(value As Integer)
            l_ID_Origen = True
            If Not _ID_Origen.Equals(value) Then
                _ID_Origen = value
                OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property
    Public Property Localidad As String
        Get
            If l_Localidad Then Return _Localidad Else Throw NoInicializado("Localidad")
        End Get
        Set(value As String)
            l_Localidad = True
            If _Localidad IsNot Nothing Then
                ' String.Equals returns False when its argument is Nothing rather than throwing.
                ' That is why this branch needs no separate check on value.
                If Not _Localidad.Equals(value) Then
                    _Localidad = value
                    OnPropertyChanged("Localidad")
                End If
            Else
                If value IsNot Nothing Then
                    _Localidad = value
                    OnPropertyChanged("Localidad")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' These fields are public. Code that writes _NombreApellidos directly skips both the flag and
    ''' the event, and the getter keeps throwing while l_NombreApellidos is False.
    ''' </summary>
    Public Dim l_NombreApellidos As Boolean
    Public Dim _NombreApellidos As String
    ''' <summary>
    ''' Trace on a new row: setting "abc" finds _NombreApellidos is Nothing and the value is not, so
    ''' it stores "abc" and raises the event. Setting Nothing afterwards fails Equals, stores
    ''' Nothing and raises again. The getter then returns Nothing instead of throwing, because the
    ''' flag stays True.
    ''' </summary>
    Public Property NombreApellidos As String
        Get
            If l_NombreApellidos Then Return _NombreApellidos Else Throw NoInicializado("NombreApellidos")
        End Get
        Set(value As String)
            l_NombreApellidos = True
            If _NombreApellidos IsNot Nothing Then
                If Not _NombreApellidos.Equals(value) Then
                    _NombreApellidos = value
                    OnPropertyChanged("NombreApellidos")
                End If
            Else
                If value IsNot Nothing Then
                    _NombreApellidos = value
                    OnPropertyChanged("NombreApellidos")
                End If
            End If
        End Set
    End Property

    Public Property MetodosPago As MetodosPagoRow
        Get
            ' With no flag, this getter cannot tell a link that was never set from one that was
            ' set to Nothing; both return Nothing.
            Return _MetodosPago
        End Get
        Set(value As MetodosPagoRow)
            ' ChangeHandlers gets the old reference before it is overwritten. Assigning first
            ' would pass the new value as both arguments. The event is raised on every set, even
            ' for the same instance or Nothing to Nothing.
            ChangeHandlers(_MetodosPago, value)
            _MetodosPago = value
            OnPropertyChanged("MetodosPago")
        End Set
    End Property
    Public Property Proveedores_Origen As Proveedores_O_Row
        Get
            Return _Proveedores_Origen
        End Get
        Set(value As Proveedores_O_Row)
            ' Setting Proveedores_Origen leaves ID_Origen as it was, and the ID_Origen setter
            ' never touches this reference.
            ChangeHandlers(_Proveedores_Origen, value)
            _Proveedores_Origen = value
            OnPropertyChanged("Proveedores_Origen")
        End Set
    End Property
    Public Property Proveedores_OrigenNET As Proveedores_NET_Row
        Get
            Return _Proveedores_OrigenNET
        End Get
        Set(value As Proveedores_NET_Row)
            ' Proveedores_Origen and Proveedores_OrigenNET are separate fields of different types.
            ' Setting one neither clears nor replaces the other, so both can be set at once.
            ChangeHandlers(_Proveedores_OrigenNET, value)
            _Proveedores_OrigenNET = value
            OnPropertyChanged("Proveedores_OrigenNET")
        End Set
    End Property
    Public Property Provincias As ProvinciasRow
        Get
            Return _Provincias
        End Get
        Set(value As ProvinciasRow)
            ' Keep the same order as in MetodosPago: hand the old reference to ChangeHandlers,
            ' then store the new one, then raise the event. ID_Provincia is not updated from the
            ' new row.
            ChangeHandlers(_Provincias, value)
            _Provincias = value
            OnPropertyChanged("Provincias")
        End Set
    End Property
    Public Property Paises As PaisesRow
        Get
            Return _Paises
        End Get
        Set(value As PaisesRow)
            ' Assigning the same PaisesRow twice raises the change event twice. The value columns
            ' above behave differently and stay silent when the new value is equal.
            ChangeHandlers(_Paises, value)
            _Paises = value
            OnPropertyChanged("Paises")
        End Set
    End Property
End Class
