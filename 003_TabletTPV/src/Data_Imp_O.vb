' Describes the Data_Imp table to the EvnevioDatos layer and defines the in-memory row that
' carries one of its records. Data_Imp_O_SQL declares a typed field per column and, on Init,
' records its table and alias; Data_Imp_O_List creates that description once and passes it to its
' DatosList base. Data_Imp_O_Row has a property for each of those columns, with the same name and
' type, each backed by a value field and an l_ flag. Reading a property before anything has set it
' throws the exception built by NoInicializado, and a setter calls OnPropertyChanged only when the
' new value differs from the stored one.
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' Column map for Data_Imp: 22 integer, 4 date, 3 string and 3 decimal fields, with evnevioID
''' handed to the base as the key.
''' </summary>
Public Class Data_Imp_O_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public TipoOrigen As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public TipoDocumento As cFieldSQL(Of Integer)
    Public NumeroRegistros As cFieldSQL(Of Integer)
    Public TipoEmisor As cFieldSQL(Of Integer)
    Public ID_Emisor As cFieldSQL(Of Integer)

    Public DocPro_Tipo As cFieldSQL(Of Integer)
    Public DocPro_TipoAlbaran As cFieldSQL(Of Integer)
    Public ID_Serie As cFieldSQL(Of Integer)
    Public ID_SubSerie As cFieldSQL(Of Integer)
    Public ID_Almacen As cFieldSQL(Of Integer)

    Public ID_AreaVenta As cFieldSQL(Of Integer)

    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_CuandoPago As cFieldSQL(Of Integer)
    Public Bultos As cFieldSQL(Of Integer)

    Public FlagsImp As cFieldSQL(Of Integer)
    Public ID_Usuario As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)

    Public ID_Destinatario As cFieldSQL(Of Integer)
    Public ID_TitularDoc As cFieldSQL(Of Integer)
    Public ID_TarifaArticulos As cFieldSQL(Of Integer)

    Public FechaOrigen As cFieldSQL(Of Date)
    Public FechaInicioValidez As cFieldSQL(Of Date)
    Public FechaFinValidez As cFieldSQL(Of Date)
    Public FechaProceso As cFieldSQL(Of Date)

    Public NombreEmisor As cFieldSQL(Of String)
    Public NumeroOrigen As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)

    Public Peso As cFieldSQL(Of Decimal)
    Public BaseImponible As cFieldSQL(Of Decimal)
    Public TotalImporte As cFieldSQL(Of Decimal)

    ''' <summary>
    ''' evnevioID is the key column. It is returned through the cAliasSQL type that the base class
    ''' expects.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property


    ''' <summary>
    ''' Base initialisation comes first, so the table constant and alias set after it are not
    ''' overwritten by anything MyBase.Init does.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Data_Imp
        AliasOriginal = "Data_Imp"
    End Sub

End Class

''' <summary>
''' List of Data_Imp_O_Row items; DatosList receives the table's column map through the SQLBase
''' override below.
''' </summary>
Public Class Data_Imp_O_List
    Inherits DatosList(Of Data_Imp_O_Row)

    Private _SQL As Data_Imp_O_SQL

    ''' <summary>
    ''' Built on first read and kept in _SQL, so through this property a list creates at most one
    ''' Data_Imp_O_SQL and every later read returns that same object.
    ''' </summary>
    Public ReadOnly Property SQL As Data_Imp_O_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Data_Imp_O_SQL
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Same object as SQL, widened to cDatosSQL for the base list.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

''' <summary>
''' One Data_Imp record held in memory; every property works through a pair made of an l_ flag and a
''' backing field of the property's type.
''' </summary>
Public Class Data_Imp_O_Row
    Inherits cRowBase
    ''' <summary>
    ''' One flag per property records whether that property has been assigned; the flags start
    ''' False, which is what makes every getter throw until its setter has run once, and nothing in
    ''' this class sets a flag back to False.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_TipoOrigen As Boolean
    Protected l_ID_Origen As Boolean
    Protected l_TipoDocumento As Boolean
    Protected l_NumeroRegistros As Boolean
    Protected l_TipoEmisor As Boolean
    Protected l_ID_Emisor As Boolean

    Protected l_DocPro_Tipo As Boolean
    Protected l_DocPro_TipoAlbaran As Boolean
    Protected l_ID_Serie As Boolean
    Protected l_ID_SubSerie As Boolean
    Protected l_ID_Almacen As Boolean

    Protected l_ID_AreaVenta As Boolean

    Protected l_ID_ComoPago As Boolean
    Protected l_ID_CuandoPago As Boolean
    Protected l_Bultos As Boolean

    Protected l_FlagsImp As Boolean
    Protected l_ID_Usuario As Boolean
    Protected l_ID_Puesto As Boolean

    Protected l_ID_Destinatario As Boolean
    Protected l_ID_TitularDoc As Boolean
    Protected l_ID_TarifaArticulos As Boolean

    ''' <summary>
    ''' Backing values start at 0, but that default is never returned on its own: each getter checks
    ''' the matching l_ flag first.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _TipoOrigen As Integer
    Protected _ID_Origen As Integer
    Protected _TipoDocumento As Integer
    Protected _NumeroRegistros As Integer
    Protected _TipoEmisor As Integer
    Protected _ID_Emisor As Integer

    Protected _DocPro_Tipo As Integer
    Protected _DocPro_TipoAlbaran As Integer
    Protected _ID_Serie As Integer
    Protected _ID_SubSerie As Integer
    Protected _ID_Almacen As Integer
    Protected _ID_AreaVenta As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_CuandoPago As Integer
    Protected _Bultos As Integer
    Protected _FlagsImp As Integer
    Protected _ID_Usuario As Integer
    Protected _ID_Puesto As Integer
    Protected _ID_Destinatario As Integer
    Protected _ID_TitularDoc As Integer
    Protected _ID_TarifaArticulos As Integer

    Protected l_FechaOrigen As Boolean
    Protected l_FechaInicioValidez As Boolean
    Protected l_FechaFinValidez As Boolean
    Protected l_FechaProceso As Boolean
    ''' <summary>
    ''' Unset dates hold Date.MinValue; like the other fields they stay unreadable until assigned.
    ''' </summary>
    Protected _FechaOrigen As Date
    Protected _FechaInicioValidez As Date
    Protected _FechaFinValidez As Date
    Protected _FechaProceso As Date

    Protected l_NombreEmisor As Boolean
    Protected l_NumeroOrigen As Boolean
    Protected l_Comentario As Boolean
    ''' <summary>
    ''' Unset strings are Nothing, which the string setters below treat separately from a
    ''' non-Nothing value.
    ''' </summary>
    Protected _NombreEmisor As String
    Protected _NumeroOrigen As String
    Protected _Comentario As String

    Protected l_Peso As Boolean
    Protected l_BaseImponible As Boolean
    Protected l_TotalImporte As Boolean
    ''' <summary>
    ''' Decimal backing fields; the equality test in their setters compares numeric value, not the
    ''' number of decimal places.
    ''' </summary>
    Protected _Peso As Decimal
    Protected _BaseImponible As Decimal
    Protected _TotalImporte As Decimal

    ''' <summary>
    ''' Key property of the row. Traced on a new row: setting 0 marks l_evnevioID True but raises
    ''' nothing, since _evnevioID already holds 0, and reading then returns 0; setting 15 next
    ''' stores 15 and calls OnPropertyChanged("evnevioID"); setting 15 again only re-marks the flag.
    ''' </summary>
    Public Property evnevioID As Integer
        Get
            ' Throws instead of returning the field's default, so code that reads a column the row
            ' was never filled with fails at that read rather than working with a silent 0.
            If l_evnevioID Then Return _evnevioID Else Throw NoInicializado("evnevioID")
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning a value equal to the default
            ' still makes the property readable even though no change is announced.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property FechaOrigen As Date
        Get
            ' Date.Equals compares ticks only, so a value with the same ticks but a different Kind
            ' counts as equal: the stored Kind stays as it was and no notification is raised.
            If l_FechaOrigen Then Return _FechaOrigen Else Throw NoInicializado("FechaOrigen")
        End Get
        Set(value As Date)
            l_FechaOrigen = True
            If Not _FechaOrigen.Equals(value) Then
                _FechaOrigen = value
                OnPropertyChanged("FechaOrigen")
            End If
        End Set
    End Property

    Public Property FechaInicioValidez As Date
        Get
            If l_FechaInicioValidez Then Return _FechaInicioValidez Else Throw NoInicializado("FechaInicioValidez")
        End Get
        Set(value As Date)
            l_FechaInicioValidez = True
            If Not _FechaInicioValidez.Equals(value) Then
                _FechaInicioValidez = value
                OnPropertyChanged("FechaInicioValidez")
            End If
        End Set
    End Property
    Public Property FechaFinValidez As Date
        Get
            If l_FechaFinValidez Then Return _FechaFinValidez Else Throw NoInicializado("FechaFinValidez")
        End Get
        Set(value As Date)
            l_FechaFinValidez = True
            If Not _FechaFinValidez.Equals(value) Then
                _FechaFinValidez = value
                OnPropertyChanged("FechaFinValidez")
            End If
        End Set
    End Property
    Public Property FechaProceso As Date
        Get
            If l_FechaProceso Then Return _FechaProceso Else Throw NoInicializado("FechaProceso")
        End Get
        Set(value As Date)
            l_FechaProceso = True
            If Not _FechaProceso.Equals(value) Then
                _FechaProceso = value
                OnPropertyChanged("FechaProceso")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer setters compare with Int32.Equals, plain value equality, so a notification is raised
    ''' only when a different number is stored.
    ''' </summary>
    Public Property TipoOrigen As Integer
        Get
            If l_TipoOrigen Then Return _TipoOrigen Else Throw NoInicializado("TipoOrigen")
        End Get
        Set(value As Integer)
            l_TipoOrigen = True
            If Not _TipoOrigen.Equals(value) Then
                _TipoOrigen = value
                OnPropertyChanged("TipoOrigen")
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

    Public Property TipoDocumento As Integer
        Get
            If l_TipoDocumento Then Return _TipoDocumento Else Throw NoInicializado("TipoDocumento")
        End Get
        Set(value As Integer)
            l_TipoDocumento = True
            If Not _TipoDocumento.Equals(value) Then
                _TipoDocumento = value
                OnPropertyChanged("TipoDocumento")
            End If
        End Set
    End Property

    Public Property NumeroRegistros As Integer
        Get
            If l_NumeroRegistros Then Return _NumeroRegistros Else Throw NoInicializado("NumeroRegistros")
        End Get
        Set(value As Integer)
            l_NumeroRegistros = True
            If Not _NumeroRegistros.Equals(value) Then
                _NumeroRegistros = value
                OnPropertyChanged("NumeroRegistros")
            End If
        End Set
    End Property

    Public Property TipoEmisor As Integer
        Get
            If l_TipoEmisor Then Return _TipoEmisor Else Throw NoInicializado("TipoEmisor")
        End Get
        Set(value As Integer)
            l_TipoEmisor = True
            If Not _TipoEmisor.Equals(value) Then
                _TipoEmisor = value
                OnPropertyChanged("TipoEmisor")
            End If
        End Set
    End Property

    Public Property ID_Emisor As Integer
        Get
            If l_ID_Emisor Then Return _ID_Emisor Else Throw NoInicializado("ID_Emisor")
        End Get
        Set(value As Integer)
            l_ID_Emisor = True
            If Not _ID_Emisor.Equals(value) Then
                _ID_Emisor = value
                OnPropertyChanged("ID_Emisor")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Strings need two branches because Equals cannot be called on a Nothing field. Traced: field
    ''' Nothing and value Nothing changes nothing; field Nothing and value "A" stores it and
    ''' notifies; field "A" and value Nothing makes "A".Equals(Nothing) False, so Nothing is stored
    ''' and notified.
    ''' </summary>
    Public Property NombreEmisor As String
        Get
            If l_NombreEmisor Then Return _NombreEmisor Else Throw NoInicializado("NombreEmisor")
        End Get
        Set(value As String)
            l_NombreEmisor = True
            If _NombreEmisor IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so replacing "abc" with "ABC"
                ' counts as a change and raises a notification.
                If Not _NombreEmisor.Equals(value) Then
                    _NombreEmisor = value
                    OnPropertyChanged("NombreEmisor")
                End If
            Else
                ' An empty string is not Nothing, so setting "" on a field that holds Nothing
                ' stores it and notifies.
                If value IsNot Nothing Then
                    _NombreEmisor = value
                    OnPropertyChanged("NombreEmisor")
                End If
            End If
        End Set
    End Property

    Public Property DocPro_Tipo As Integer
        Get
            If l_DocPro_Tipo Then Return _DocPro_Tipo Else Throw NoInicializado("DocPro_Tipo")
        End Get
        Set(value As Integer)
            l_DocPro_Tipo = True
            If Not _DocPro_Tipo.Equals(value) Then
                _DocPro_Tipo = value
                OnPropertyChanged("DocPro_Tipo")
            End If
        End Set
    End Property

    Public Property DocPro_TipoAlbaran As Integer
        Get
            If l_DocPro_TipoAlbaran Then Return _DocPro_TipoAlbaran Else Throw NoInicializado("DocPro_TipoAlbaran")
        End Get
        Set(value As Integer)
            l_DocPro_TipoAlbaran = True
            If Not _DocPro_TipoAlbaran.Equals(value) Then
                _DocPro_TipoAlbaran = value
                OnPropertyChanged("DocPro_TipoAlbaran")
            End If
        End Set
    End Property

    Public Property ID_Serie As Integer
        Get
            If l_ID_Serie Then Return _ID_Serie Else Throw NoInicializado("ID_Serie")
        End Get
        Set(value As Integer)
            l_ID_Serie = True
            If Not _ID_Serie.Equals(value) Then
                _ID_Serie = value
                OnPropertyChanged("ID_Serie")
            End If
        End Set
    End Property

    Public Property ID_SubSerie As Integer
        Get
            If l_ID_SubSerie Then Return _ID_SubSerie Else Throw NoInicializado("ID_SubSerie")
        End Get
        Set(value As Integer)
            l_ID_SubSerie = True
            If Not _ID_SubSerie.Equals(value) Then
                _ID_SubSerie = value
                OnPropertyChanged("ID_SubSerie")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing still sets l_NumeroOrigen, so after that the getter returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Public Property NumeroOrigen As String
        Get
            If l_NumeroOrigen Then Return _NumeroOrigen Else Throw NoInicializado("NumeroOrigen")
        End Get
        Set(value As String)
            l_NumeroOrigen = True
            If _NumeroOrigen IsNot Nothing Then
                If Not _NumeroOrigen.Equals(value) Then
                    _NumeroOrigen = value
                    OnPropertyChanged("NumeroOrigen")
                End If
            Else
                If value IsNot Nothing Then
                    _NumeroOrigen = value
                    OnPropertyChanged("NumeroOrigen")
                End If
            End If
        End Set
    End Property


    Public Property ID_Almacen As Integer
        Get
            If l_ID_Almacen Then Return _ID_Almacen Else Throw NoInicializado("ID_Almacen")
        End Get
        Set(value As Integer)
            l_ID_Almacen = True
            If Not _ID_Almacen.Equals(value) Then
                _ID_Almacen = value
                OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property

    Public Property ID_AreaVenta As Integer
        Get
            If l_ID_AreaVenta Then Return _ID_AreaVenta Else Throw NoInicializado("ID_AreaVenta")
        End Get
        Set(value As Integer)
            l_ID_AreaVenta = True
            If Not _ID_AreaVenta.Equals(value) Then
                _ID_AreaVenta = value
                OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property
    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then Return _ID_ComoPago Else Throw NoInicializado("ID_ComoPago")
        End Get
        Set(value As Integer)
            l_ID_ComoPago = True
            If Not _ID_ComoPago.Equals(value) Then
                _ID_ComoPago = value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property

    Public Property ID_CuandoPago As Integer
        Get
            If l_ID_CuandoPago Then Return _ID_CuandoPago Else Throw NoInicializado("ID_CuandoPago")
        End Get
        Set(value As Integer)
            l_ID_CuandoPago = True
            If Not _ID_CuandoPago.Equals(value) Then
                _ID_CuandoPago = value
                OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Decimal.Equals compares numeric value, so with _Peso at 1.0, setting 1.00 is treated as no
    ''' change: the field keeps 1.0 with its single decimal place and no notification is raised.
    ''' </summary>
    Public Property Peso As Decimal
        Get
            If l_Peso Then Return _Peso Else Throw NoInicializado("Peso")
        End Get
        Set(value As Decimal)
            l_Peso = True
            If Not _Peso.Equals(value) Then
                _Peso = value
                OnPropertyChanged("Peso")
            End If
        End Set
    End Property

    Public Property Bultos As Integer
        Get
            If l_Bultos Then Return _Bultos Else Throw NoInicializado("Bultos")
        End Get
        Set(value As Integer)
            l_Bultos = True
            If Not _Bultos.Equals(value) Then
                _Bultos = value
                OnPropertyChanged("Bultos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' BaseImponible and TotalImporte are stored as given; nothing in this row derives one from the
    ''' other or checks that they agree.
    ''' </summary>
    Public Property BaseImponible As Decimal
        Get
            If l_BaseImponible Then Return _BaseImponible Else Throw NoInicializado("BaseImponible")
        End Get
        Set(value As Decimal)
            l_BaseImponible = True
            If Not _BaseImponible.Equals(value) Then
                _BaseImponible = value
                OnPropertyChanged("BaseImponible")
            End If
        End Set
    End Property

    Public Property TotalImporte As Decimal
        Get
            If l_TotalImporte Then Return _TotalImporte Else Throw NoInicializado("TotalImporte")
        End Get
        Set(value As Decimal)
            l_TotalImporte = True
            If Not _TotalImporte.Equals(value) Then
                _TotalImporte = value
                OnPropertyChanged("TotalImporte")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same Nothing-aware handling as the other two string properties: only a real difference,
    ''' including a move to or from Nothing, calls OnPropertyChanged("Comentario").
    ''' </summary>
    Public Property Comentario As String
        Get
            If l_Comentario Then Return _Comentario Else Throw NoInicializado("Comentario")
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

    ''' <summary>
    ''' FlagsImp is stored and compared as one whole Integer; this row does not split it into
    ''' separate bits.
    ''' </summary>
    Public Property FlagsImp As Integer
        Get
            If l_FlagsImp Then Return _FlagsImp Else Throw NoInicializado("FlagsImp")
        End Get
        Set(value As Integer)
            l_FlagsImp = True
            If Not _FlagsImp.Equals(value) Then
                _FlagsImp = value
                OnPropertyChanged("FlagsImp")
            End If
        End Set
    End Property

    Public Property ID_Usuario As Integer
        Get
            If l_ID_Usuario Then Return _ID_Usuario Else Throw NoInicializado("ID_Usuario")
        End Get
        Set(value As Integer)
            l_ID_Usuario = True
            If Not _ID_Usuario.Equals(value) Then
                _ID_Usuario = value
                OnPropertyChanged("ID_Usuario")
            End If
        End Set
    End Property


    Public Property ID_Puesto As Integer
        Get
            If l_ID_Puesto Then Return _ID_Puesto Else Throw NoInicializado("ID_Puesto")
        End Get
        Set(value As Integer)
            l_ID_Puesto = True
            If Not _ID_Puesto.Equals(value) Then
                _ID_Puesto = value
                OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property

    Public Property ID_Destinatario As Integer
        Get
            If l_ID_Destinatario Then Return _ID_Destinatario Else Throw NoInicializado("ID_Destinatario")
        End Get
        Set(value As Integer)
            l_ID_Destinatario = True
            If Not _ID_Destinatario.Equals(value) Then
                _ID_Destinatario = value
                OnPropertyChanged("ID_Destinatario")
            End If
        End Set
    End Property

    Public Property ID_TitularDoc As Integer
        Get
            If l_ID_TitularDoc Then Return _ID_TitularDoc Else Throw NoInicializado("ID_TitularDoc")
        End Get
        Set(value As Integer)
            l_ID_TitularDoc = True
            If Not _ID_TitularDoc.Equals(value) Then
                _ID_TitularDoc = value
                OnPropertyChanged("ID_TitularDoc")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last of the column properties; a column added to Data_Imp_O_SQL is held by the row only once
    ''' it also has its own flag, backing field and property here following the same
    ''' flag-then-compare pattern.
    ''' </summary>
    Public Property ID_TarifaArticulos As Integer
        Get
            If l_ID_TarifaArticulos Then Return _ID_TarifaArticulos Else Throw NoInicializado("ID_TarifaArticulos")
        End Get
        Set(value As Integer)
            l_ID_TarifaArticulos = True
            If Not _ID_TarifaArticulos.Equals(value) Then
                _ID_TarifaArticulos = value
                OnPropertyChanged("ID_TarifaArticulos")
            End If
        End Set
    End Property


End Class
