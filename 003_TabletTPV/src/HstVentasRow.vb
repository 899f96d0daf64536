' Holds one record in memory as a row object with two kinds of property. Twelve value properties
' (ids, a date, price, discounts and unit counts) each pair a backing field with an l_ flag:
' reading before the first assignment throws the exception built by NoInicializado, and setting
' raises OnPropertyChanged only on a real change. Four reference properties hold rows of the types
' Clientes_O_Row, Clientes_NET_Row, Articulos_O_Row and ArticulosRow; they have no flag, read
' Nothing until set, and pass the old and new row to ChangeHandlers before replacing the field.
Imports ClasesBase
Imports EvnevioDatos


Public Class HstVentasRow
    Inherits cRowBase
    ''' <summary>
    ''' Flags start False and only the setters set them; until then each getter refuses to return
    ''' its zero default.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_ClienteOrigen As Boolean
    Protected l_ID_ArticuloOrigen As Boolean
    Protected l_ID_Documento As Boolean
    Protected l_ID_Procedencia As Boolean

    Protected _evnevioID As Integer
    Protected _ID_ClienteOrigen As Integer
    Protected _ID_ArticuloOrigen As Integer
    Protected _ID_Documento As Integer
    Protected _ID_Procedencia As Integer

    Protected l_Fecha As Boolean
    Protected _Fecha As Date

    Protected l_Precio As Boolean
    Protected l_DtoLinea As Boolean
    Protected l_DtoEurosXUd As Boolean
    Protected l_Uds As Boolean
    Protected l_UdsRegalo As Boolean
    Protected l_UdsAuxiliares As Boolean

    ''' <summary>
    ''' Price and discount values are kept as given; this row computes no net amount from Precio,
    ''' DtoLinea and DtoEurosXUd.
    ''' </summary>
    Protected _Precio As Decimal
    Protected _DtoLinea As Decimal
    Protected _DtoEurosXUd As Decimal
    Protected _Uds As Decimal
    Protected _UdsRegalo As Decimal
    Protected _UdsAuxiliares As Decimal


    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Fecha As Date
        Get
            If l_Fecha Then Return _Fecha Else Throw NoInicializado("Fecha")
        End Get
        Set(value As Date)
            l_Fecha = True
            If Not _Fecha.Equals(value) Then
                _Fecha = value
                OnPropertyChanged("Fecha")
            End If
        End Set
    End Property


    ''' <summary>
    ''' ID_ClienteOrigen and the Clientes_Origen object below are independent, as are
    ''' ID_ArticuloOrigen and Articulos_Origen: setting one neither updates nor checks the other.
    ''' </summary>
    Public Property ID_ClienteOrigen As Integer
        Get
            If l_ID_ClienteOrigen Then Return _ID_ClienteOrigen Else Throw NoInicializado("ID_ClienteOrigen")
        End Get
        Set(value As Integer)
            l_ID_ClienteOrigen = True
            If Not _ID_ClienteOrigen.Equals(value) Then
                _ID_ClienteOrigen = value
                OnPropertyChanged("ID_ClienteOrigen")
            End If
        End Set
    End Property

    Public Property ID_ArticuloOrigen As Integer
        Get
            If l_ID_ArticuloOrigen Then Return _ID_ArticuloOrigen Else Throw NoInicializado("ID_ArticuloOrigen")
        End Get
        Set(value As Integer)
            l_ID_ArticuloOrigen = True
            If Not _ID_ArticuloOrigen.Equals(value) Then
                _ID_ArticuloOrigen = value
                OnPropertyChanged("ID_ArticuloOrigen")
            End If
        End Set
    End Property

    Public Property ID_Documento As Integer
        Get
            If l_ID_Documento Then Return _ID_Documento Else Throw NoInicializado("ID_Documento")
        End Get
        Set(value As Integer)
            l_ID_Documento = True
            If Not _ID_Documento.Equals(value) Then
                _ID_Documento = value
                OnPropertyChanged("ID_Documento")
            End If
        End Set
    End Property


    Public Property ID_Procedencia As Integer
        Get
            If l_ID_Procedencia Then Return _ID_Procedencia Else Throw NoInicializado("ID_Procedencia")
        End Get
        Set(value As Integer)
            l_ID_Procedencia = True
            If Not _ID_Procedencia.Equals(value) Then
                _ID_Procedencia = value
                OnPropertyChanged("ID_Procedencia")
            End If
        End Set
    End Property
    Public Property Precio As Decimal
        Get
            If l_Precio Then Return _Precio Else Throw NoInicializado("Precio")
        End Get
        Set(value As Decimal)
            l_Precio = True
            If Not _Precio.Equals(value) Then
                _Precio = value
                OnPropertyChanged("Precio")
            End If
        End Set
    End Property

    Public Property DtoLinea As Decimal
        Get
            If l_DtoLinea Then Return _DtoLinea Else Throw NoInicializado("DtoLinea")
        End Get
        Set(value As Decimal)
            l_DtoLinea = True
            If Not _DtoLinea.Equals(value) Then
                _DtoLinea = value
                OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property


    Public Property DtoEurosXUd As Decimal
        Get
            If l_DtoEurosXUd Then Return _DtoEurosXUd Else Throw NoInicializado("DtoEurosXUd")
        End Get
        Set(value As Decimal)
            l_DtoEurosXUd = True
            If Not _DtoEurosXUd.Equals(value) Then
                _DtoEurosXUd = value
                OnPropertyChanged("DtoEurosXUd")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit counts are Decimal, so fractional quantities are kept exactly; as with every Decimal
    ''' setter here, 2 and 2.0 compare equal and the second assignment raises nothing.
    ''' </summary>
    Public Property Uds As Decimal
        Get
            If l_Uds Then Return _Uds Else Throw NoInicializado("Uds")
        End Get
        Set(value As Decimal)
            l_Uds = True
            If Not _Uds.Equals(value) Then
                _Uds = value
                OnPropertyChanged("Uds")
            End If
        End Set
    End Property

    Public Property UdsRegalo As Decimal
        Get
            If l_UdsRegalo Then Return _UdsRegalo Else Throw NoInicializado("UdsRegalo")
        End Get
        Set(value As Decimal)
            l_UdsRegalo = True
            If Not _UdsRegalo.Equals(value) Then
                _UdsRegalo = value
                OnPropertyChanged("UdsRegalo")
            End If
        End Set
    End Property

    Public Property UdsAuxiliares As Decimal
        Get
            If l_UdsAuxiliares Then Return _UdsAuxiliares Else Throw NoInicializado("UdsAuxiliares")
        End Get
        Set(value As Decimal)
            l_UdsAuxiliares = True
            If Not _UdsAuxiliares.Equals(value) Then
                _UdsAuxiliares = value
                OnPropertyChanged("UdsAuxiliares")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reference properties have no l_ flag, so the getter returns Nothing when unset instead of
    ''' throwing.
    ''' </summary>
    Protected _Clientes_Origen As Clientes_O_Row
    Public Property Clientes_Origen As Clientes_O_Row
        Get
            Return _Clientes_Origen
        End Get
        Set(value As Clientes_O_Row)
            ' ChangeHandlers is called while the field still holds the old row, so it receives
            ' both; assigning first would pass it the new row twice.
            ChangeHandlers(_Clientes_Origen, value)
            _Clientes_Origen = value
            ' Unlike the value setters, this raises OnPropertyChanged on every assignment, even
            ' when the same row object or Nothing is set again.
            OnPropertyChanged("Clientes_Origen")
        End Set
    End Property

    Protected _Clientes_OrigenNET As Clientes_NET_Row
    Public Property Clientes_OrigenNET As Clientes_NET_Row
        Get
            Return _Clientes_OrigenNET
        End Get
        Set(value As Clientes_NET_Row)
            ChangeHandlers(_Clientes_OrigenNET, value)
            _Clientes_OrigenNET = value
            OnPropertyChanged("Clientes_OrigenNET")
        End Set
    End Property


    Protected _Articulos_Origen As Articulos_O_Row
    Public Property Articulos_Origen As Articulos_O_Row
        Get
            Return _Articulos_Origen
        End Get
        Set(value As Articulos_O_Row)
            ChangeHandlers(_Articulos_Origen, value)
            _Articulos_Origen = value
            OnPropertyChanged("Articulos_Origen")
        End Set
    End Property

    Protected _Articulos_Local As ArticulosRow
    ''' <summary>
    ''' Same order for the local article row: the old and new row go to ChangeHandlers, then the
    ''' field is stored, then the change is announced whether or not the reference changed.
    ''' </summary>
    Public Property Articulos_Local As ArticulosRow
        Get
            Return _Articulos_Local
        End Get
        Set(value As ArticulosRow)
            ChangeHandlers(_Articulos_Local, value)
            _Articulos_Local = value
            OnPropertyChanged("Articulos_Local")
        End Set
    End Property
End Class
