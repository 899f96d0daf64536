' Defines the typed pieces the data layer uses for several downloaded tables: query classes that
' declare one cFieldSQL per column and set their table id and alias in Init, list classes that
' lazily own one query and give it to their DatosList base, and row classes that hold the loaded
' values. Each row value is paired with a Boolean flag. Reading a value before it was ever
' assigned throws the exception built by NoInicializado. Writing sets the flag and raises
' OnPropertyChanged only when the value really differs. Joins are registered only on first access
' of a query property: warehouses to Nombres, and tree nodes to a parent node of the same table
' under its own alias.
Imports EvnevioDatos
Imports StructsEvnevio

#Region "Tablas Datos Descargados"

''' <summary>
''' Holds one record of this table as 15 Integer, 2 DateTime, 3 String and 4 Decimal properties, all
''' guarded by the same flag-then-compare pattern, so which values count as a change depends on how
''' each type implements Equals.
''' </summary>
Public Class MetodosPago_O_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag records whether its matching value has been assigned; it starts False, the
    ''' setter turns it True, and no code in this class sets it back.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_Como As Boolean
    Protected l_ID_CtaBancaria As Boolean
    Protected l_ID_Cuenta As Boolean
    Protected l_ID_AltCuenta As Boolean
    Protected l_Opciones As Boolean
    Protected l_ID_CtaGastos As Boolean
    Protected l_TipoGastosCobro As Boolean
    Protected l_TipoGastosPago As Boolean
    Protected l_CodigoFox As Boolean
    Protected l_ID_Filial As Boolean
    Protected l_ID_Comentario As Boolean
    Protected l_ID_NotaCliente As Boolean
    Protected l_ID_NotaProveedor As Boolean


    ''' <summary>
    ''' Backing values start at the type default, 0 here, so the field alone cannot tell a loaded 0
    ''' from a value that was never set; only the l_ flag makes that distinction.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _Como As Integer
    Protected _ID_CtaBancaria As Integer
    Protected _ID_Cuenta As Integer
    Protected _ID_AltCuenta As Integer
    Protected _Opciones As Integer
    Protected _ID_CtaGastos As Integer
    Protected _TipoGastosCobro As Integer
    Protected _TipoGastosPago As Integer
    Protected _CodigoFox As Integer
    Protected _ID_Filial As Integer
    Protected _ID_Comentario As Integer
    Protected _ID_NotaCliente As Integer
    Protected _ID_NotaProveedor As Integer

    ''' <summary>
    ''' Both DateTime fields start at DateTime.MinValue, which is also the value a first assignment
    ''' must differ from to raise a change notification.
    ''' </summary>
    Protected l_FechaModificacion As Boolean
    Protected l_FechaSincronizacion As Boolean
    Protected _FechaModificacion As DateTime
    Protected _FechaSincronizacion As DateTime

    ''' <summary>
    ''' String backing fields start as Nothing, so the string setters below branch on null before
    ''' calling Equals.
    ''' </summary>
    Protected l_Nombre As Boolean
    Protected l_NombreDoc As Boolean
    Protected l_NombreTPVExt As Boolean
    Protected _Nombre As String
    Protected _NombreDoc As String
    Protected _NombreTPVExt As String

    ''' <summary>
    ''' Decimal fields start at 0D; Decimal equality ignores scale, which affects what the setters
    ''' store.
    ''' </summary>
    Protected l_PorcentajeCCobro As Boolean
    Protected l_PorcentajeCPago As Boolean
    Protected l_ImporteCCobro As Boolean
    Protected l_ImporteCPago As Boolean
    Protected _PorcentajeCCobro As Decimal
    Protected _PorcentajeCPago As Decimal
    Protected _ImporteCCobro As Decimal
    Protected _ImporteCPago As Decimal


    Public Property evnevioID As Integer
        Get
            ' The guard makes an unset value fail loudly instead of being read as the default 0.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before the comparison, so assigning 0 to a fresh row marks the value
            ' loaded while raising no OnPropertyChanged, because the stored 0 already equals it.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                ' The name passed must match the property name exactly, since listeners get only
                ' this string to know which property changed.
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            ' Same pattern as evnevioID: a repeated assignment of the current value still marks it
            ' loaded but raises no event.
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Public Property FechaModificacion As DateTime
        Get
            ' Reading the date before any assignment throws rather than returning
            ' DateTime.MinValue.
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As DateTime)
            l_FechaModificacion = True
            ' DateTime.Equals compares ticks only and ignores Kind, so a Utc value with the same
            ' ticks as a stored Local value counts as unchanged: neither the new value nor its
            ' Kind is stored.
            If Not _FechaModificacion.Equals(value) Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Public Property FechaSincronizacion As DateTime
        Get
            If l_FechaSincronizacion Then
                Return _FechaSincronizacion
            Else
                Throw NoInicializado("FechaSincronizacion")
            End If
        End Get
        Set(value As DateTime)
            ' Assigning DateTime.MinValue to a fresh row marks the date loaded and raises nothing,
            ' because the default already matches.
            l_FechaSincronizacion = True
            If Not _FechaSincronizacion.Equals(value) Then
                _FechaSincronizacion = value
                OnPropertyChanged("FechaSincronizacion")
            End If
        End Set
    End Property
    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            ' The flag is set even when the assignment is Nothing, so an explicit Nothing counts
            ' as loaded and the getter then returns Nothing instead of throwing.
            l_Nombre = True
            ' The null check comes first because calling Equals on a Nothing field would throw.
            ' Trace: stored Nothing with new Nothing changes nothing, and stored Nothing with new
            ' "A" takes the ElseIf branch.
            If _Nombre IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so "caja" to "Caja" raises a
                ' change. A non-null value replaced by Nothing also counts, since Equals(Nothing)
                ' is False.
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            ElseIf value IsNot Nothing Then
                ' Reached only when the stored value is Nothing and the new one is not, which is
                ' the usual first load of a string column.
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    Public Property NombreDoc As String
        Get
            If l_NombreDoc Then
                Return _NombreDoc
            Else
                Throw NoInicializado("NombreDoc")
            End If
        End Get
        Set(value As String)
            ' Same null-aware comparison as Nombre, including the case where an explicit Nothing
            ' marks the value loaded.
            l_NombreDoc = True
            If _NombreDoc IsNot Nothing Then
                If Not _NombreDoc.Equals(value) Then
                    _NombreDoc = value
                    OnPropertyChanged("NombreDoc")
                End If
            ElseIf value IsNot Nothing Then
                _NombreDoc = value
                OnPropertyChanged("NombreDoc")
            End If
        End Set
    End Property
    Public Property NombreTPVExt As String
        Get
            If l_NombreTPVExt Then
                Return _NombreTPVExt
            Else
                Throw NoInicializado("NombreTPVExt")
            End If
        End Get
        Set(value As String)
            ' Same null-aware pattern as Nombre; ordinal comparison means a case-only difference
            ' is reported as a change.
            l_NombreTPVExt = True
            If _NombreTPVExt IsNot Nothing Then
                If Not _NombreTPVExt.Equals(value) Then
                    _NombreTPVExt = value
                    OnPropertyChanged("NombreTPVExt")
                End If
            ElseIf value IsNot Nothing Then
                _NombreTPVExt = value
                OnPropertyChanged("NombreTPVExt")
            End If
        End Set
    End Property
    Public Property Como As Integer
        Get
            ' Like every guarded getter here, this throws until the setter has run at least once
            ' for this row instance.
            If l_Como Then
                Return _Como
            Else
                Throw NoInicializado("Como")
            End If
        End Get
        Set(value As Integer)
            ' An Integer field; any value, including negatives and 0, is stored as given, with no
            ' range check here.
            l_Como = True
            If Not _Como.Equals(value) Then
                _Como = value
                OnPropertyChanged("Como")
            End If
        End Set
    End Property
    Public Property ID_CtaBancaria As Integer
        Get
            If l_ID_CtaBancaria Then
                Return _ID_CtaBancaria
            Else
                Throw NoInicializado("ID_CtaBancaria")
            End If
        End Get
        Set(value As Integer)
            l_ID_CtaBancaria = True
            ' Only a real difference raises OnPropertyChanged, so rewriting a loaded row with
            ' identical data produces no change events.
            If Not _ID_CtaBancaria.Equals(value) Then
                _ID_CtaBancaria = value
                OnPropertyChanged("ID_CtaBancaria")
            End If
        End Set
    End Property
    Public Property ID_Cuenta As Integer
        Get
            If l_ID_Cuenta Then
                Return _ID_Cuenta
            Else
                Throw NoInicializado("ID_Cuenta")
            End If
        End Get
        Set(value As Integer)
            ' Same flag-then-compare pattern; the flag records that the value was assigned, not
            ' that it differs from 0.
            l_ID_Cuenta = True
            If Not _ID_Cuenta.Equals(value) Then
                _ID_Cuenta = value
                OnPropertyChanged("ID_Cuenta")
            End If
        End Set
    End Property
    Public Property ID_AltCuenta As Integer
        Get
            If l_ID_AltCuenta Then
                Return _ID_AltCuenta
            Else
                Throw NoInicializado("ID_AltCuenta")
            End If
        End Get
        Set(value As Integer)
            ' Same pattern as ID_Cuenta.
            l_ID_AltCuenta = True
            If Not _ID_AltCuenta.Equals(value) Then
                _ID_AltCuenta = value
                OnPropertyChanged("ID_AltCuenta")
            End If
        End Set
    End Property
    Public Property Opciones As Integer
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(value As Integer)
            ' Stored as a plain Integer; this class gives its bits no meaning and only compares
            ' the whole number.
            l_Opciones = True
            If Not _Opciones.Equals(value) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    Public Property ID_CtaGastos As Integer
        Get
            If l_ID_CtaGastos Then
                Return _ID_CtaGastos
            Else
                Throw NoInicializado("ID_CtaGastos")
            End If
        End Get
        Set(value As Integer)
            ' Same flag-then-compare pattern as the other Integer properties.
            l_ID_CtaGastos = True
            If Not _ID_CtaGastos.Equals(value) Then
                _ID_CtaGastos = value
                OnPropertyChanged("ID_CtaGastos")
            End If
        End Set
    End Property
    Public Property TipoGastosCobro As Integer
        Get
            If l_TipoGastosCobro Then
                Return _TipoGastosCobro
            Else
                Throw NoInicializado("TipoGastosCobro")
            End If
        End Get
        Set(value As Integer)
            ' Same pattern; 0 on a fresh row marks the value loaded without notification.
            l_TipoGastosCobro = True
            If Not _TipoGastosCobro.Equals(value) Then
                _TipoGastosCobro = value
                OnPropertyChanged("TipoGastosCobro")
            End If
        End Set
    End Property
    Public Property TipoGastosPago As Integer
        Get
            If l_TipoGastosPago Then
                Return _TipoGastosPago
            Else
                Throw NoInicializado("TipoGastosPago")
            End If
        End Get
        Set(value As Integer)
            ' Mirrors TipoGastosCobro exactly.
            l_TipoGastosPago = True
            If Not _TipoGastosPago.Equals(value) Then
                _TipoGastosPago = value
                OnPropertyChanged("TipoGastosPago")
            End If
        End Set
    End Property
    Public Property PorcentajeCCobro As Decimal
        Get
            If l_PorcentajeCCobro Then
                Return _PorcentajeCCobro
            Else
                Throw NoInicializado("PorcentajeCCobro")
            End If
        End Get
        Set(value As Decimal)
            l_PorcentajeCCobro = True
            ' Decimal.Equals compares numeric value, so assigning 5.00 over a stored 5.0 counts as
            ' equal: no event is raised and the stored value keeps the scale 5.0.
            If Not _PorcentajeCCobro.Equals(value) Then
                _PorcentajeCCobro = value
                OnPropertyChanged("PorcentajeCCobro")
            End If
        End Set
    End Property
    Public Property PorcentajeCPago As Decimal
        Get
            If l_PorcentajeCPago Then
                Return _PorcentajeCPago
            Else
                Throw NoInicializado("PorcentajeCPago")
            End If
        End Get
        Set(value As Decimal)
            l_PorcentajeCPago = True
            ' Same value-based Decimal comparison as PorcentajeCCobro.
            If Not _PorcentajeCPago.Equals(value) Then
                _PorcentajeCPago = value
                OnPropertyChanged("PorcentajeCPago")
            End If
        End Set
    End Property
    Public Property ImporteCCobro As Decimal
        Get
            If l_ImporteCCobro Then
                Return _ImporteCCobro
            Else
                Throw NoInicializado("ImporteCCobro")
            End If
        End Get
        Set(value As Decimal)
            l_ImporteCCobro = True
            ' Same value-based comparison; assigning 0D to a fresh row marks it loaded without an
            ' event.
            If Not _ImporteCCobro.Equals(value) Then
                _ImporteCCobro = value
                OnPropertyChanged("ImporteCCobro")
            End If
        End Set
    End Property
    Public Property ImporteCPago As Decimal
        Get
            If l_ImporteCPago Then
                Return _ImporteCPago
            Else
                Throw NoInicializado("ImporteCPago")
            End If
        End Get
        Set(value As Decimal)
            l_ImporteCPago = True
            ' Same value-based comparison; a scale-only difference is not stored.
            If Not _ImporteCPago.Equals(value) Then
                _ImporteCPago = value
                OnPropertyChanged("ImporteCPago")
            End If
        End Set
    End Property
    Public Property CodigoFox As Integer
        Get
            If l_CodigoFox Then
                Return _CodigoFox
            Else
                Throw NoInicializado("CodigoFox")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_CodigoFox = True
            If Not _CodigoFox.Equals(value) Then
                _CodigoFox = value
                OnPropertyChanged("CodigoFox")
            End If
        End Set
    End Property
    Public Property ID_Filial As Integer
        Get
            If l_ID_Filial Then
                Return _ID_Filial
            Else
                Throw NoInicializado("ID_Filial")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_ID_Filial = True
            If Not _ID_Filial.Equals(value) Then
                _ID_Filial = value
                OnPropertyChanged("ID_Filial")
            End If
        End Set
    End Property
    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then
                Return _ID_Comentario
            Else
                Throw NoInicializado("ID_Comentario")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property
    Public Property ID_NotaCliente As Integer
        Get
            If l_ID_NotaCliente Then
                Return _ID_NotaCliente
            Else
                Throw NoInicializado("ID_NotaCliente")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_ID_NotaCliente = True
            If Not _ID_NotaCliente.Equals(value) Then
                _ID_NotaCliente = value
                OnPropertyChanged("ID_NotaCliente")
            End If
        End Set
    End Property
    Public Property ID_NotaProveedor As Integer
        Get
            If l_ID_NotaProveedor Then
                Return _ID_NotaProveedor
            Else
                Throw NoInicializado("ID_NotaProveedor")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns; this is the last property of the row.
            l_ID_NotaProveedor = True
            If Not _ID_NotaProveedor.Equals(value) Then
                _ID_NotaProveedor = value
                OnPropertyChanged("ID_NotaProveedor")
            End If
        End Set
    End Property

End Class


''' <summary>
''' This is the query definition for the country table: one cFieldSQL per downloaded column,
''' keyed by evnevioID.
''' </summary>
Public Class Paises_O_SQL

    Inherits cDatosSQL

    ''' <summary>
    ''' The field names match the properties of Paises_O_Row one-for-one. No field is assigned in
    ''' this class, so whatever fills them is outside this code.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public ID_EstadisticaPais As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_Moneda As cFieldSQL(Of Integer)
    Public Nombre As cFieldSQL(Of String)
    Public NombreCorto As cFieldSQL(Of String)
    Public NombrePolicia As cFieldSQL(Of String)
    Public PrefijoVAT As cFieldSQL(Of String)

    ''' <summary>
    ''' evnevioID is the column that identifies a row of this table for the base query class.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base setup runs first. cTabla and AliasOriginal are assigned after it, so these two
    ''' values stand for this class whatever the base Init sets.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        ' cTabla picks the table identifier from xAppTablas, which the base class can use to tell
        ' which table this query reads.
        cTabla = xAppTablas.Paises
        ' The table's own name serves as the alias. Only a query made for a second copy of a
        ' table, as Arboles_Padre does, replaces it.
        AliasOriginal = "Paises"
    End Sub

End Class


''' <summary>
''' Pairs the country row type with its query. Callers use the typed SQL property, and the DatosList
''' base reaches the same object through SQLBase.
''' </summary>
Public Class Paises_O_List
    Inherits DatosList(Of Paises_O_Row)

    Private _SQL As Paises_O_SQL

    Public ReadOnly Property SQL As Paises_O_SQL
        Get
            ' Created on first access and then cached, so every later call, and SQLBase, returns
            ' the same instance for the life of this list.
            If _SQL Is Nothing Then
                _SQL = New Paises_O_SQL()
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            ' Returns through the SQL property, not the _SQL field, so the lazy creation also runs
            ' when the base class asks first.
            Return SQL
        End Get
    End Property

End Class


''' <summary>
''' Holds one country record as 5 Integer and 4 String properties, with the same flag-guarded
''' getters and change-only notifications as the other rows.
''' </summary>
Public Class Paises_O_Row
    Inherits cRowBase

    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_EstadisticaPais As Boolean
    Protected l_Tipo As Boolean
    Protected l_ID_Moneda As Boolean

    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_EstadisticaPais As Integer
    Protected _Tipo As Integer
    Protected _ID_Moneda As Integer

    Protected l_Nombre As Boolean
    Protected l_NombreCorto As Boolean
    Protected l_NombrePolicia As Boolean
    Protected l_PrefijoVAT As Boolean
    Protected _Nombre As String
    Protected _NombreCorto As String
    Protected _NombrePolicia As String
    Protected _PrefijoVAT As String

    Public Property evnevioID As Integer
        Get
            ' Throws until evnevioID is assigned, so a row built without its key is caught at the
            ' first read.
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Marks the key loaded even when the assigned id equals the default 0.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            ' Repeating the current value raises no event.
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            ' Flag first, then the null-aware comparison shared by every String property in this
            ' file.
            l_Nombre = True
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            ElseIf value IsNot Nothing Then
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    Public Property NombreCorto As String
        Get
            If l_NombreCorto Then
                Return _NombreCorto
            Else
                Throw NoInicializado("NombreCorto")
            End If
        End Get
        Set(value As String)
            l_NombreCorto = True
            ' Same null-aware comparison; a case-only difference counts as a change.
            If _NombreCorto IsNot Nothing Then
                If Not _NombreCorto.Equals(value) Then
                    _NombreCorto = value
                    OnPropertyChanged("NombreCorto")
                End If
            ElseIf value IsNot Nothing Then
                _NombreCorto = value
                OnPropertyChanged("NombreCorto")
            End If
        End Set
    End Property

    Public Property NombrePolicia As String
        Get
            If l_NombrePolicia Then
                Return _NombrePolicia
            Else
                Throw NoInicializado("NombrePolicia")
            End If
        End Get
        Set(value As String)
            l_NombrePolicia = True
            ' Same null-aware comparison as Nombre.
            If _NombrePolicia IsNot Nothing Then
                If Not _NombrePolicia.Equals(value) Then
                    _NombrePolicia = value
                    OnPropertyChanged("NombrePolicia")
                End If
            ElseIf value IsNot Nothing Then
                _NombrePolicia = value
                OnPropertyChanged("NombrePolicia")
            End If
        End Set
    End Property

    Public Property ID_EstadisticaPais As Integer
        Get
            If l_ID_EstadisticaPais Then
                Return _ID_EstadisticaPais
            Else
                Throw NoInicializado("ID_EstadisticaPais")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_ID_EstadisticaPais = True
            If Not _ID_EstadisticaPais.Equals(value) Then
                _ID_EstadisticaPais = value
                OnPropertyChanged("ID_EstadisticaPais")
            End If
        End Set
    End Property

    Public Property PrefijoVAT As String
        Get
            If l_PrefijoVAT Then
                Return _PrefijoVAT
            Else
                Throw NoInicializado("PrefijoVAT")
            End If
        End Get
        Set(value As String)
            ' Same null-aware comparison; replacing a value with Nothing raises a change, while
            ' Nothing over Nothing does not.
            l_PrefijoVAT = True
            If _PrefijoVAT IsNot Nothing Then
                If Not _PrefijoVAT.Equals(value) Then
                    _PrefijoVAT = value
                    OnPropertyChanged("PrefijoVAT")
                End If
            ElseIf value IsNot Nothing Then
                _PrefijoVAT = value
                OnPropertyChanged("PrefijoVAT")
            End If
        End Set
    End Property

    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_Tipo = True
            If Not _Tipo.Equals(value) Then
                _Tipo = value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    Public Property ID_Moneda As Integer
        Get
            If l_ID_Moneda Then
                Return _ID_Moneda
            Else
                Throw NoInicializado("ID_Moneda")
            End If
        End Get
        Set(value As Integer)
            ' Same Integer pattern as the other columns.
            l_ID_Moneda = True
            If Not _ID_Moneda.Equals(value) Then
                _ID_Moneda = value
                OnPropertyChanged("ID_Moneda")
            End If
        End Set
    End Property

End Class


''' <summary>
''' This is the query definition for the province table, keyed by evnevioID. ID_Pais holds the
''' country id, but no join to countries is declared here.
''' </summary>
Public Class Provincias_O_SQL

    Inherits cDatosSQL

    ''' <summary>
    ''' The field names match the properties of Provincias_O_Row one-for-one.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public ID_Grupo As cFieldSQL(Of Integer)
    Public ID_Region As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public Nombre As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Same ordering as the country query: base setup first, then this table's id and alias.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Provincias
        AliasOriginal = "Provincias"
    End Sub

End Class


''' <summary>
''' Same lazy, single-instance query ownership as Paises_O_List.
''' </summary>
Public Class Provincias_O_List
    Inherits DatosList(Of Provincias_O_Row)

    Private _SQL As Provincias_O_SQL

    Public ReadOnly Property SQL As Provincias_O_SQL
        Get
            ' Built once; later reads return the cached query.
            If _SQL Is Nothing Then
                _SQL = New Provincias_O_SQL()
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class


''' <summary>
''' Holds one province record as 5 Integer properties and one String, guarded by the same flags.
''' </summary>
Public Class Provincias_O_Row
    Inherits cRowBase

    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_Grupo As Boolean
    Protected l_ID_Region As Boolean
    Protected l_ID_Pais As Boolean

    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_Grupo As Integer
    Protected _ID_Region As Integer
    Protected _ID_Pais As Integer

    Protected l_Nombre As Boolean
    Protected _Nombre As String

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Marks the key loaded even when the id equals the default 0.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Public Property Nombre As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            l_Nombre = True
            ' Null-aware comparison, as in the other String properties.
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            ElseIf value IsNot Nothing Then
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    Public Property ID_Grupo As Integer
        Get
            If l_ID_Grupo Then
                Return _ID_Grupo
            Else
                Throw NoInicializado("ID_Grupo")
            End If
        End Get
        Set(value As Integer)
            l_ID_Grupo = True
            If Not _ID_Grupo.Equals(value) Then
                _ID_Grupo = value
                OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property
    Public Property ID_Region As Integer
        Get
            If l_ID_Region Then
                Return _ID_Region
            Else
                Throw NoInicializado("ID_Region")
            End If
        End Get
        Set(value As Integer)
            l_ID_Region = True
            If Not _ID_Region.Equals(value) Then
                _ID_Region = value
                OnPropertyChanged("ID_Region")
            End If
        End Set
    End Property

    Public Property ID_Pais As Integer
        Get
            If l_ID_Pais Then
                Return _ID_Pais
            Else
                Throw NoInicializado("ID_Pais")
            End If
        End Get
        Set(value As Integer)
            ' ID_Pais is stored as a plain number; nothing in this row checks it against any
            ' country row.
            l_ID_Pais = True
            If Not _ID_Pais.Equals(value) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property

End Class


''' <summary>
''' This is the query definition for warehouses, keyed by evnevioID. A warehouse's name is
''' reached through ID_Nombre and the optional Nombres join.
''' </summary>
Public Class Almacenes_O_SQL

    Inherits cDatosSQL

    ''' <summary>
    ''' Matches Almacenes_O_Row's Integer properties one-for-one. The name itself is not a column
    ''' here and is reached only through the Nombres join.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public ID_Nombre As cFieldSQL(Of Integer)
    Public ID_Comentario As cFieldSQL(Of Integer)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Base setup first, then this table's id and alias.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Almacenes
        AliasOriginal = "Almacenes"
    End Sub

    ''' <summary>
    ''' Stays Nothing until Nombres is first read, so a warehouse query whose Nombres is never
    ''' touched makes no JoinTabla call.
    ''' </summary>
    Private _Nombres As Nombres_O_SQL

    Public ReadOnly Property Nombres() As Nombres_O_SQL
        Get
            If _Nombres Is Nothing Then
                _Nombres = New Nombres_O_SQL()
                ' The join is registered once, when the Nombres query is first built. It links
                ' this warehouse's ID_Nombre to the evnevioID of the Nombres query, and the
                ' warehouse query is passed as the table it joins onto.
                _Nombres.JoinTabla(Me, ID_Nombre.IGUAL(_Nombres.evnevioID))
            End If
            ' Later reads return the same joined query, so the join is never registered twice for
            ' this warehouse query.
            Return _Nombres
        End Get
    End Property

End Class


''' <summary>
''' Same lazy, single-instance query ownership as the other list classes.
''' </summary>
Public Class Almacenes_O_List
    Inherits DatosList(Of Almacenes_O_Row)

    Private _SQL As Almacenes_O_SQL

    Public ReadOnly Property SQL As Almacenes_O_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New Almacenes_O_SQL()
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class


''' <summary>
''' Holds one warehouse record: 4 flag-guarded Integer properties plus a Nombres row object that has
''' no flag.
''' </summary>
Public Class Almacenes_O_Row
    Inherits cRowBase

    Protected l_evnevioID As Boolean
    Protected l_Activo As Boolean
    Protected l_ID_Nombre As Boolean
    Protected l_ID_Comentario As Boolean

    Protected _evnevioID As Integer
    Protected _Activo As Integer
    Protected _ID_Nombre As Integer
    Protected _ID_Comentario As Integer

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' Marks the key loaded even when the id equals the default 0.
            l_evnevioID = True
            If Not _evnevioID.Equals(value) Then
                _evnevioID = value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Activo As Integer
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As Integer)
            l_Activo = True
            If Not _Activo.Equals(value) Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    Public Property ID_Nombre As Integer
        Get
            If l_ID_Nombre Then
                Return _ID_Nombre
            Else
                Throw NoInicializado("ID_Nombre")
            End If
        End Get
        Set(value As Integer)
            ' Holds the id that the query's Nombres join compares with Nombres.evnevioID; the row
            ' itself never checks it against the Nombres row.
            l_ID_Nombre = True
            If Not _ID_Nombre.Equals(value) Then
                _ID_Nombre = value
                OnPropertyChanged("ID_Nombre")
            End If
        End Set
    End Property

    Public Property ID_Comentario As Integer
        Get
            If l_ID_Comentario Then
                Return _ID_Comentario
            Else
                Throw NoInicializado("ID_Comentario")
            End If
        End Get
        Set(value As Integer)
            l_ID_Comentario = True
            If Not _ID_Comentario.Equals(value) Then
                _ID_Comentario = value
                OnPropertyChanged("ID_Comentario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the scalar values, this reference has no l_ flag, so an unset value reads as Nothing
    ''' instead of throwing.
    ''' </summary>
    Protected _Nombres As Nombres_O_Row

    ''' <summary>
    ''' Declared with Overloads. The getter simply returns the stored row.
    ''' </summary>
    Public Overloads Property Nombres As Nombres_O_Row
        Get
            Return _Nombres
        End Get
        Set(value As Nombres_O_Row)
            ' ChangeHandlers receives the old and the new row before the field is overwritten.
            ' After the assignment the old reference would be lost.
            ChangeHandlers(_Nombres, value)
            _Nombres = value
            ' Raised on every set with no equality check, so assigning the same row again, or
            ' Nothing over Nothing, still notifies listeners.
            OnPropertyChanged("Nombres")
        End Set
    End Property

End Class


''' <summary>
''' This is the query definition for the tree table, keyed by evnevioID. ID_Padre points to
''' another node of the same table, which is reached through Arboles_Padre.
''' </summary>
Public Class Arboles_O_SQL

    Inherits cDatosSQL

    ''' <summary>
    ''' Eight Integer and eleven String columns. ID_Padre refers to another node of this same table.
    ''' </summary>
    Public evnevioID As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_Padre As cFieldSQL(Of Integer)
    Public Opciones As cFieldSQL(Of Integer)
    Public CodigoExterno As cFieldSQL(Of Integer)
    Public NivelExterno As cFieldSQL(Of Integer)
    Public ID_Comentario As cFieldSQL(Of Integer)
    Public Clave As cFieldSQL(Of String)
    Public Nombre As cFieldSQL(Of String)
    Public RutaPadre As cFieldSQL(Of String)
    Public CriterioHijos As cFieldSQL(Of String)
    Public NomAux1 As cFieldSQL(Of String)
    Public NomAux2 As cFieldSQL(Of String)
    Public NomAux3 As cFieldSQL(Of String)
    Public NomAux4 As cFieldSQL(Of String)
    Public NomAux5 As cFieldSQL(Of String)
    Public NomAux6 As cFieldSQL(Of String)
    Public UsoAux As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Base setup first, then this table's id and the default alias "Arboles", which the parent
    ''' copy replaces after construction.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xAppTablas.Arboles
        AliasOriginal = "Arboles"
    End Sub

    ''' <summary>
    ''' Created only on first access. Because the parent is itself an Arboles_O_SQL with its own
    ''' lazy Arboles_Padre, building a node query does not walk up the tree; each level is built
    ''' only when it is asked for.
    ''' </summary>
    Private _Arboles_Padre As Arboles_O_SQL

    Public ReadOnly Property Arboles_Padre() As Arboles_O_SQL
        Get
            If _Arboles_Padre Is Nothing Then
                _Arboles_Padre = New Arboles_O_SQL()
                ' The parent copy of the same table gets its own alias before JoinTabla runs.
                ' Without it, child and parent columns in one query would share a name and
                ' could not be told apart. The join matches this node's ID_Padre to the
                ' parent's evnevioID.
                _Arboles_Padre.AliasOriginal = "Arboles_Padre"
                _Arboles_Padre.JoinTabla(Me, ID_Padre.IGUAL(_Arboles_Padre.evnevioID))
            End If
            ' Later reads return the same parent query, so the alias and join are set only once
            ' per node query.
            Return _Arboles_Padre
        End Get
    End Property
End Class


''' <summary>
''' Same lazy, single-instance query ownership as the other list classes, for tree rows.
''' </summary>
Public Class Arboles_O_List
    Inherits DatosList(Of Arboles_O_Row)

    Private _SQL As Arboles_O_SQL

    Public ReadOnly Property SQL As Arboles_O_SQL
        Get
            If _SQL Is Nothing Then
                ' Built once per list. A parent join added through SQL.Arboles_Padre therefore
                ' lives on the same query the base sees through SQLBase.
                _SQL = New Arboles_O_SQL()
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

#End Region
