' Holds one document header in memory on top of cRowBase. Each scalar column has a protected
' backing field and an l_ Boolean that records whether the column has been assigned. Reading a
' column whose flag is still False throws the exception built by the inherited NoInicializado, so
' a caller must assign or load a value before reading it. Each scalar setter turns the flag on and
' then stores the value and calls OnPropertyChanged only when the value differs. The related user,
' tariff group, customer, supplier and payment method rows are plain references handed to
' ChangeHandlers before they are replaced. The line and due-date lists are created on first
' access.
Option Explicit On
Option Strict On

Imports EvnevioCtls
Imports EvnevioDatos
''' <summary>
''' Every property below relies on three inherited members: NoInicializado builds the exception
''' thrown on early reads, OnPropertyChanged raises the change notice, and ChangeHandlers receives
''' the old and new related rows.
''' </summary>
Public Class DocsRow
    Inherits cRowBase

    ''' <summary>
    ''' There is one initialization flag per scalar column. Each is False on a new instance and is
    ''' set to True by the matching setter. No code in this class clears a flag, so once a column
    ''' has been assigned its getter no longer throws.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Tipo As Boolean
    Protected l_TipoAlbaran As Boolean
    Protected l_ID_SerieOrigen As Boolean
    Protected l_ID_SubSerieOrigen As Boolean
    Protected l_Numero As Boolean
    Protected l_ID_PuestoOrigen As Boolean
    Protected l_ID_UsuarioOrigen As Boolean
    Protected l_ID_TarifaOrigen As Boolean
    Protected l_ID_Cliente As Boolean
    Protected l_ID_Proveedor As Boolean
    Protected l_ID_DocDestino As Boolean
    Protected l_ID_ComoPago As Boolean
    Protected l_ID_TarifaExcepciones As Boolean


    ''' <summary>
    ''' Backing values start at 0. Only the l_ flags tell whether a column was assigned, so a stored
    ''' 0 is a legitimate value and not a sign of a missing one.
    ''' </summary>
    Protected _evnevioID As Integer
    Protected _Tipo As Integer
    Protected _TipoAlbaran As Integer
    Protected _ID_SerieOrigen As Integer
    Protected _ID_SubSerieOrigen As Integer
    Protected _Numero As Integer
    Protected _ID_PuestoOrigen As Integer
    Protected _ID_UsuarioOrigen As Integer
    Protected _ID_TarifaOrigen As Integer
    Protected _ID_Cliente As Integer
    Protected _ID_Proveedor As Integer
    Protected _ID_DocDestino As Integer
    Protected _ID_ComoPago As Integer
    Protected _ID_TarifaExcepciones As Integer

    Protected l_Fecha As Boolean
    Protected l_FechaEntrega As Boolean

    ''' <summary>
    ''' Dates start at Date.MinValue until a setter stores something else.
    ''' </summary>
    Protected _Fecha As Date
    Protected _FechaEntrega As Date

    Protected l_NumeroOrigen As Boolean
    ''' <summary>
    ''' This string starts as Nothing, which is why its setter tests for Nothing before calling
    ''' Equals on it.
    ''' </summary>
    Protected _NumeroOrigen As String

    Protected l_DtoDefecto As Boolean
    Protected l_Total As Boolean

    Protected _DtoDefecto As Decimal
    Protected _Total As Decimal

    Protected _Comentario As String
    Protected l_Comentario As Boolean

    Protected l_Flags As Boolean
    ''' <summary>
    ''' The stored value is typed as cEnums.eDocs_Flags, so the setter compares whole enum values.
    ''' </summary>
    Protected _Flags As cEnums.eDocs_Flags


    ''' <summary>
    ''' Derived, read-only text for the document type. It looks up a string for Tipo through
    ''' VarsGloblales.oStringsEnums.GetString and upper-cases the result. It reads the Tipo property
    ''' rather than the field, so it throws the NoInicializado exception while Tipo is unassigned.
    ''' It has no notification of its own.
    ''' </summary>
    Public ReadOnly Property V_TipoDocString As String
        Get
            Return VarsGloblales.oStringsEnums.GetString(1, Tipo).ToUpper()
        End Get
    End Property

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return Me._evnevioID
            Else
                ' The exception object comes from NoInicializado and is thrown here. The property
                ' name is passed so that the failure identifies which column was read too early.
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the column as initialized. Example: on a new row, evnevioID = 0 makes the getter
            ' return 0 from then on, but no PropertyChanged is raised because 0 equals the
            ' starting value.
            Me.l_evnevioID = True
            If Me._evnevioID <> value Then
                Me._evnevioID = value

                ' The notice goes out only after the field holds the new number, so handlers that
                ' read evnevioID see the updated value.
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    Public Property Fecha As Date
        Get
            If l_Fecha Then
                Return Me._Fecha
            Else
                Throw Me.NoInicializado("Fecha")
            End If
        End Get
        Set(ByVal value As Date)
            ' Dates are compared with Equals, so assigning Date.MinValue to a fresh row marks
            ' Fecha as initialized without raising any notice.
            Me.l_Fecha = True
            If Not (Me._Fecha.Equals(value)) Then
                Me._Fecha = value

                Me.OnPropertyChanged("Fecha")
            End If
        End Set
    End Property

    Public Property FechaEntrega As Date
        Get
            If l_FechaEntrega Then
                Return Me._FechaEntrega
            Else
                Throw Me.NoInicializado("FechaEntrega")
            End If
        End Get
        Set(ByVal value As Date)
            ' This follows the same rule as Fecha: the flag is always set, and a notice is raised
            ' only when the date actually changes.
            Me.l_FechaEntrega = True
            If Not (Me._FechaEntrega.Equals(value)) Then
                Me._FechaEntrega = value

                Me.OnPropertyChanged("FechaEntrega")
            End If
        End Set
    End Property

    Public Property NumeroOrigen As String
        Get
            If l_NumeroOrigen Then
                Return Me._NumeroOrigen
            Else
                Throw Me.NoInicializado("NumeroOrigen")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_NumeroOrigen = True
            ' The string setters branch on Nothing. When a string is stored, String.Equals
            ' decides, so replacing "A" with Nothing stores Nothing and notifies. When Nothing is
            ' stored, only a non-Nothing value is stored and notified. Going from Nothing to
            ' Nothing stays silent but still sets the flag.
            If Not (Me._NumeroOrigen Is Nothing) Then
                If Not (Me._NumeroOrigen.Equals(value)) Then
                    Me._NumeroOrigen = value

                    Me.OnPropertyChanged("NumeroOrigen")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._NumeroOrigen = value
                    Me.OnPropertyChanged("NumeroOrigen")
                End If
            End If

        End Set
    End Property

    Public Property Comentario As String
        Get
            If l_Comentario Then
                Return Me._Comentario
            Else
                Throw Me.NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Comentario = True
            ' This uses the same Nothing-aware comparison as NumeroOrigen. String.Equals is
            ' ordinal and case-sensitive, so changing only the letter case, for example "ok" to
            ' "OK", counts as a change and is notified.
            If Not (Me._Comentario Is Nothing) Then
                If Not (Me._Comentario.Equals(value)) Then
                    Me._Comentario = value

                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Comentario = value
                    Me.OnPropertyChanged("Comentario")
                End If
            End If

        End Set
    End Property


    Public Property Tipo As Integer
        Get
            If l_Tipo Then
                Return Me._Tipo
            Else
                Throw Me.NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Only the name "Tipo" is passed to OnPropertyChanged here, even though
            ' V_TipoDocString is computed from this value.
            Me.l_Tipo = True
            If Me._Tipo <> value Then
                Me._Tipo = value

                Me.OnPropertyChanged("Tipo")
            End If
        End Set
    End Property


    Public Property TipoAlbaran As Integer
        Get
            If l_TipoAlbaran Then
                Return Me._TipoAlbaran
            Else
                Throw Me.NoInicializado("TipoAlbaran")
            End If
        End Get
        Set(ByVal value As Integer)
            ' This is an integer compared with <>; any different number, including a negative one,
            ' is stored and notified.
            Me.l_TipoAlbaran = True
            If Me._TipoAlbaran <> value Then
                Me._TipoAlbaran = value

                Me.OnPropertyChanged("TipoAlbaran")
            End If
        End Set
    End Property


    Public Property ID_SerieOrigen As Integer
        Get
            If l_ID_SerieOrigen Then
                Return Me._ID_SerieOrigen
            Else
                Throw Me.NoInicializado("ID_SerieOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The series and subseries keys are independent columns, and no setter here checks one
            ' against the other.
            Me.l_ID_SerieOrigen = True
            If Me._ID_SerieOrigen <> value Then
                Me._ID_SerieOrigen = value

                Me.OnPropertyChanged("ID_SerieOrigen")
            End If
        End Set
    End Property


    Public Property ID_SubSerieOrigen As Integer
        Get
            If l_ID_SubSerieOrigen Then
                Return Me._ID_SubSerieOrigen
            Else
                Throw Me.NoInicializado("ID_SubSerieOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_SubSerieOrigen = True
            If Me._ID_SubSerieOrigen <> value Then
                Me._ID_SubSerieOrigen = value

                Me.OnPropertyChanged("ID_SubSerieOrigen")
            End If
        End Set
    End Property


    Public Property Numero As Integer
        Get
            If l_Numero Then
                Return Me._Numero
            Else
                Throw Me.NoInicializado("Numero")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Numero is stored as given. Nothing in this class generates or validates it.
            Me.l_Numero = True
            If Me._Numero <> value Then
                Me._Numero = value

                Me.OnPropertyChanged("Numero")
            End If
        End Set
    End Property

    Public Property Flags As cEnums.eDocs_Flags
        Get
            If l_Flags Then
                Return Me._Flags
            Else
                Throw Me.NoInicializado("Flags")
            End If
        End Get
        Set(ByVal value As cEnums.eDocs_Flags)
            Me.l_Flags = True
            ' Enum values are compared on their underlying value, so switching a single bit on or
            ' off counts as a change and raises "Flags".
            If Me._Flags <> value Then
                Me._Flags = value
                Me.OnPropertyChanged("Flags")
            End If
        End Set
    End Property

    Public Property ID_PuestoOrigen As Integer
        Get
            If l_ID_PuestoOrigen Then
                Return Me._ID_PuestoOrigen
            Else
                Throw Me.NoInicializado("ID_PuestoOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            ' This key is stored independently; it has no matching reference property in this
            ' class.
            Me.l_ID_PuestoOrigen = True
            If Me._ID_PuestoOrigen <> value Then
                Me._ID_PuestoOrigen = value

                Me.OnPropertyChanged("ID_PuestoOrigen")
            End If
        End Set
    End Property


    Public Property ID_UsuarioOrigen As Integer
        Get
            If l_ID_UsuarioOrigen Then
                Return Me._ID_UsuarioOrigen
            Else
                Throw Me.NoInicializado("ID_UsuarioOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_UsuarioOrigen = True
            If Me._ID_UsuarioOrigen <> value Then
                Me._ID_UsuarioOrigen = value

                Me.OnPropertyChanged("ID_UsuarioOrigen")
            End If
        End Set
    End Property

    Public Property ID_TarifaOrigen As Integer
        Get
            If l_ID_TarifaOrigen Then
                Return Me._ID_TarifaOrigen
            Else
                Throw Me.NoInicializado("ID_TarifaOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_TarifaOrigen = True
            ' ID_TarifaOrigen is an integer key. The Grupos_Tarifa reference is a separate
            ' property, and neither setter updates the other.
            If Me._ID_TarifaOrigen <> value Then
                Me._ID_TarifaOrigen = value

                Me.OnPropertyChanged("ID_TarifaOrigen")
            End If
        End Set
    End Property

    Public Property ID_TarifaExcepciones As Integer
        Get
            If l_ID_TarifaExcepciones Then
                Return Me._ID_TarifaExcepciones
            Else
                Throw Me.NoInicializado("ID_TarifaExcepciones")
            End If
        End Get
        Set(ByVal value As Integer)
            ' This key has no matching reference property here; it is only stored and notified.
            Me.l_ID_TarifaExcepciones = True
            If Me._ID_TarifaExcepciones <> value Then
                Me._ID_TarifaExcepciones = value

                Me.OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property

    Public Property DtoDefecto As Decimal
        Get
            If l_DtoDefecto Then
                Return Me._DtoDefecto
            Else
                Throw Me.NoInicializado("DtoDefecto")
            End If
        End Get
        Set(ByVal value As Decimal)
            ' Decimal.Equals compares numeric value, so 5 and 5.00 count as equal, and setting one
            ' after the other raises nothing.
            Me.l_DtoDefecto = True
            If Not (Me._DtoDefecto.Equals(value)) Then
                Me._DtoDefecto = value

                Me.OnPropertyChanged("DtoDefecto")
            End If
        End Set
    End Property

    Public Property ID_Cliente As Integer
        Get
            If l_ID_Cliente Then
                Return Me._ID_Cliente
            Else
                Throw Me.NoInicializado("ID_Cliente")
            End If
        End Get
        Set(ByVal value As Integer)
            ' ID_Cliente and the Clientes reference are independent. Setting one neither updates
            ' nor checks the other in this class.
            Me.l_ID_Cliente = True
            If Me._ID_Cliente <> value Then
                Me._ID_Cliente = value

                Me.OnPropertyChanged("ID_Cliente")
            End If
        End Set
    End Property

    Public Property ID_Proveedor As Integer
        Get
            If l_ID_Proveedor Then
                Return Me._ID_Proveedor
            Else
                Throw Me.NoInicializado("ID_Proveedor")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Like ID_Cliente, this key is kept separate from the Proveedores reference.
            Me.l_ID_Proveedor = True
            If Me._ID_Proveedor <> value Then
                Me._ID_Proveedor = value

                Me.OnPropertyChanged("ID_Proveedor")
            End If
        End Set
    End Property

    Public Property ID_DocDestino As Integer
        Get
            If l_ID_DocDestino Then
                Return Me._ID_DocDestino
            Else
                Throw Me.NoInicializado("ID_DocDestino")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_DocDestino = True
            ' This key is stored as an integer only; no related row reference is kept for it here.
            If Me._ID_DocDestino <> value Then
                Me._ID_DocDestino = value

                Me.OnPropertyChanged("ID_DocDestino")
            End If
        End Set
    End Property

    Public Property ID_ComoPago As Integer
        Get
            If l_ID_ComoPago Then
                Return Me._ID_ComoPago
            Else
                Throw Me.NoInicializado("ID_ComoPago")
            End If
        End Get
        Set(ByVal value As Integer)
            ' ID_ComoPago is not tied to the MetodosPago reference by this setter.
            Me.l_ID_ComoPago = True
            If Me._ID_ComoPago <> value Then
                Me._ID_ComoPago = value

                Me.OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property

    Public Property Total As Decimal
        Get
            If l_Total Then
                Return Me._Total
            Else
                Throw Me.NoInicializado("Total")
            End If
        End Get
        Set(ByVal value As Decimal)
            Me.l_Total = True
            ' Total is a stored value. This class never recomputes it from the lines in DocsX.
            If Not (Me._Total.Equals(value)) Then
                Me._Total = value

                Me.OnPropertyChanged("Total")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Usuario que generó el documento
    ''' </summary>

    Protected _Usuarios As UsuariosRow
    ''' <summary>
    ''' Reference properties have no initialization flag. The getter returns Nothing until a row is
    ''' assigned, instead of throwing.
    ''' </summary>
    Public Property Usuarios() As UsuariosRow
        Get
            Return Me._Usuarios

        End Get
        Set(ByVal value As UsuariosRow)
            ' ChangeHandlers receives the outgoing and the incoming reference before the field is
            ' overwritten. Swapping these two lines would pass the new row as both arguments.
            Me.ChangeHandlers(Me._Usuarios, value)
            Me._Usuarios = value
            ' There is no equality check, so reassigning the same row still calls ChangeHandlers
            ' and raises PropertyChanged.
            Me.OnPropertyChanged("Usuarios")
        End Set
    End Property
    ''' <summary>
    ''' Tarifa con la que fue generado
    ''' </summary>
    Protected _Grupos_Tarifa As GruposRow
    Public Property Grupos_Tarifa() As GruposRow
        Get
            Return Me._Grupos_Tarifa

        End Get
        Set(ByVal value As GruposRow)
            ' This uses the same order as Usuarios: handlers are switched first, then the field is
            ' replaced, then "Grupos_Tarifa" is announced.
            Me.ChangeHandlers(Me._Grupos_Tarifa, value)
            Me._Grupos_Tarifa = value
            Me.OnPropertyChanged("Grupos_Tarifa")
        End Set
    End Property

    Protected _Clientes As ClientesRow
    Public Property Clientes() As ClientesRow
        Get
            Return Me._Clientes

        End Get
        Set(ByVal value As ClientesRow)
            ' The notice is raised on every assignment, even when the same ClientesRow is set
            ' again.
            Me.ChangeHandlers(Me._Clientes, value)
            Me._Clientes = value
            Me.OnPropertyChanged("Clientes")
        End Set
    End Property

    Protected _Proveedores As ProveedoresRow
    Public Property Proveedores() As ProveedoresRow
        Get
            Return Me._Proveedores

        End Get
        Set(ByVal value As ProveedoresRow)
            ' The old supplier row is handed to ChangeHandlers while it is still held in the
            ' field.
            Me.ChangeHandlers(Me._Proveedores, value)
            Me._Proveedores = value
            Me.OnPropertyChanged("Proveedores")
        End Set
    End Property


    ''' <summary>
    ''' The line list is created on first read, so the getter never returns Nothing. There is no
    ''' setter, so callers fill or clear this same instance rather than replacing it.
    ''' </summary>
    Protected _DocsX As DocsXList
    Public ReadOnly Property DocsX() As DocsXList
        Get
            If _DocsX Is Nothing Then _DocsX = New DocsXList()
            Return Me._DocsX
        End Get
    End Property

    ''' <summary>
    ''' The due-date list is created lazily in the same way. It is a fixed instance for the life of
    ''' the row.
    ''' </summary>
    Protected _Vencimientos As VencimientosList
    Public ReadOnly Property Vencimientos() As VencimientosList
        Get
            If _Vencimientos Is Nothing Then _Vencimientos = New VencimientosList()
            Return Me._Vencimientos
        End Get
    End Property
    Protected _MetodosPago As MetodosPagoRow
    Public Property MetodosPago() As MetodosPagoRow
        Get
            Return Me._MetodosPago

        End Get
        Set(ByVal value As MetodosPagoRow)
            ' This uses the same swap order as the other references: ChangeHandlers first, then
            ' the assignment, then the notice.
            Me.ChangeHandlers(Me._MetodosPago, value)
            Me._MetodosPago = value
            Me.OnPropertyChanged("MetodosPago")
        End Set
    End Property


End Class
