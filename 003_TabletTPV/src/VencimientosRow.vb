' Holds one due-amount entry of a document on top of cRowBase. It stores an amount and a paid
' amount, a payment-method key and reference, origin data and a link to a customer reference.
' Scalar columns follow the same assign-before-read rule: the setter turns on an l_ flag, the
' getter throws the NoInicializado exception while that flag is off, and notices are raised only
' on real changes. The Docs, MetodosPago and ClientesQuien references have no flags and go through
' ChangeHandlers when they are replaced. V_MetodoPagoNombre reads the payment method's name
' through the MetodosPago reference.
Imports EvnevioDatos
''' <summary>
''' This row carries its own ID_Docs key and a Docs reference, and the two are set independently.
''' </summary>
Public Class VencimientosRow
    Inherits cRowBase


    ''' <summary>
    ''' Flags and values are declared in pairs. Each flag is False until the matching setter runs.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected _evnevioID As Integer

    Protected l_Tipo As Boolean
    Protected _Tipo As Integer

    Protected l_ID_Docs As Boolean
    Protected _ID_Docs As Integer

    Protected l_ID_ComoPago As Boolean
    Protected _ID_ComoPago As Integer

    Protected l_Importe As Boolean
    Protected l_Pagado As Boolean

    Protected _Importe As Decimal
    ''' <summary>
    ''' Importe and Pagado are stored independently. Nothing here keeps Pagado within Importe or
    ''' computes what remains.
    ''' </summary>
    Protected _Pagado As Decimal

    Protected l_ID_Origen As Boolean
    Protected _ID_Origen As Integer

    Protected l_ID_Quien As Boolean
    Protected _ID_Quien As Integer

    Protected l_Concepto As Boolean
    Protected _Concepto As String


    Protected l_ID_DocOrigen As Boolean
    Protected _ID_DocOrigen As Integer

    Protected l_TipoDocOrigen As Boolean
    Protected _TipoDocOrigen As Integer
    ''' <summary>
    ''' NombreDoc is read straight from the MetodosPago reference, which has no initialization flag
    ''' and starts as Nothing. MetodosPago must therefore be assigned first, or reading this
    ''' property fails with a null reference error rather than the NoInicializado exception.
    ''' </summary>
    Public ReadOnly Property V_MetodoPagoNombre As String
        Get
            Return MetodosPago.NombreDoc
        End Get
    End Property

    Public Property evnevioID As Integer
        Get
            If l_evnevioID Then
                Return Me._evnevioID
            Else
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Assigning 0 to a new row marks the key as initialized without raising a notice,
            ' because 0 is the starting value.
            Me.l_evnevioID = True
            If Me._evnevioID <> value Then
                Me._evnevioID = value

                Me.OnPropertyChanged("evnevioID")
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
            ' Tipo here is a plain integer, stored and notified on change only.
            Me.l_Tipo = True
            If Me._Tipo <> value Then
                Me._Tipo = value

                Me.OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    Public Property ID_Docs As Integer
        Get
            If l_ID_Docs Then
                Return Me._ID_Docs
            Else
                Throw Me.NoInicializado("ID_Docs")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Docs = True
            If Me._ID_Docs <> value Then
                Me._ID_Docs = value

                Me.OnPropertyChanged("ID_Docs")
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
            Me.l_ID_ComoPago = True
            ' ID_ComoPago is independent of the MetodosPago reference, so V_MetodoPagoNombre does
            ' not follow changes made here.
            If Me._ID_ComoPago <> value Then
                Me._ID_ComoPago = value

                Me.OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property

    Public Property Importe As Decimal
        Get
            If l_Importe Then
                Return Me._Importe
            Else
                Throw Me.NoInicializado("Importe")
            End If
        End Get
        Set(ByVal value As Decimal)
            Me.l_Importe = True
            If Not (Me._Importe.Equals(value)) Then
                Me._Importe = value

                Me.OnPropertyChanged("Importe")
            End If
        End Set
    End Property

    Public Property Pagado As Decimal
        Get
            If l_Pagado Then
                Return Me._Pagado
            Else
                Throw Me.NoInicializado("Pagado")
            End If
        End Get
        Set(ByVal value As Decimal)
            Me.l_Pagado = True
            ' Decimal.Equals compares numeric value, so 10 and 10.00 count as the same amount and
            ' raise nothing.
            If Not (Me._Pagado.Equals(value)) Then
                Me._Pagado = value

                Me.OnPropertyChanged("Pagado")
            End If
        End Set
    End Property

    Public Property ID_Origen As Integer
        Get
            If l_ID_Origen Then
                Return Me._ID_Origen
            Else
                Throw Me.NoInicializado("ID_Origen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_Origen = True
            If Me._ID_Origen <> value Then
                Me._ID_Origen = value

                Me.OnPropertyChanged("ID_Origen")
            End If
        End Set
    End Property


    Public Property ID_Quien As Integer
        Get
            If l_ID_Quien Then
                Return Me._ID_Quien
            Else
                Throw Me.NoInicializado("ID_Quien")
            End If
        End Get
        Set(ByVal value As Integer)
            ' ID_Quien is an integer only. The ClientesQuien reference is a separate property.
            Me.l_ID_Quien = True
            If Me._ID_Quien <> value Then
                Me._ID_Quien = value

                Me.OnPropertyChanged("ID_Quien")
            End If
        End Set
    End Property

    Public Property ID_DocOrigen As Integer
        Get
            If l_ID_DocOrigen Then
                Return Me._ID_DocOrigen
            Else
                Throw Me.NoInicializado("ID_DocOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            Me.l_ID_DocOrigen = True
            If Me._ID_DocOrigen <> value Then
                Me._ID_DocOrigen = value

                Me.OnPropertyChanged("ID_DocOrigen")
            End If
        End Set
    End Property


    Public Property TipoDocOrigen As Integer
        Get
            If l_TipoDocOrigen Then
                Return Me._TipoDocOrigen
            Else
                Throw Me.NoInicializado("TipoDocOrigen")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The document type and number of the origin are separate columns with no link to each
            ' other here.
            Me.l_TipoDocOrigen = True
            If Me._TipoDocOrigen <> value Then
                Me._TipoDocOrigen = value

                Me.OnPropertyChanged("TipoDocOrigen")
            End If
        End Set
    End Property

    Public Property Concepto As String
        Get
            If l_Concepto Then
                Return Me._Concepto
            Else
                Throw Me.NoInicializado("Concepto")
            End If
        End Get
        Set(ByVal value As String)
            Me.l_Concepto = True
            ' Going from a stored string to Nothing stores Nothing and notifies. Going from
            ' Nothing to Nothing only sets the flag.
            If Not (Me._Concepto Is Nothing) Then
                If Not (Me._Concepto.Equals(value)) Then
                    Me._Concepto = value

                    Me.OnPropertyChanged("Concepto")
                End If
            Else
                If Not (value Is Nothing) Then
                    Me._Concepto = value
                    Me.OnPropertyChanged("Concepto")
                End If
            End If

        End Set
    End Property
    Protected l_Fecha As Boolean
    Protected _Fecha As Date
    Public Property Fecha As Date
        Get
            If l_Fecha Then
                Return Me._Fecha
            Else
                Throw Me.NoInicializado("Fecha")
            End If
        End Get
        Set(ByVal value As Date)
            Me.l_Fecha = True
            ' Uses the Date <> operator instead of Equals. Both compare the tick value, so the
            ' result matches the other date setters.
            If Me._Fecha <> value Then
                Me._Fecha = value
                Me.OnPropertyChanged("Fecha")
            End If
        End Set
    End Property
    Protected l_FechaDocOrigen As Boolean
    Protected _FechaDocOrigen As Date
    Public Property FechaDocOrigen As Date
        Get
            If l_FechaDocOrigen Then
                Return Me._FechaDocOrigen
            Else
                Throw Me.NoInicializado("FechaDocOrigen")
            End If
        End Get
        Set(ByVal value As Date)
            Me.l_FechaDocOrigen = True
            ' Same as Fecha: the flag is always set, and a notice is raised only when the date
            ' changes.
            If Me._FechaDocOrigen <> value Then
                Me._FechaDocOrigen = value
                Me.OnPropertyChanged("FechaDocOrigen")
            End If
        End Set
    End Property
    Protected l_Flags As Boolean
    Protected _Flags As cEnums.eVencimientos_Flags
    Public Property Flags As cEnums.eVencimientos_Flags
        Get
            If l_Flags Then
                Return Me._Flags
            Else
                Throw Me.NoInicializado("Flags")
            End If
        End Get
        Set(ByVal value As cEnums.eVencimientos_Flags)
            Me.l_Flags = True
            ' Comparing the whole enum means that toggling any single bit raises "Flags".
            If Me._Flags <> value Then
                Me._Flags = value
                Me.OnPropertyChanged("Flags")
            End If
        End Set
    End Property

    Protected _Docs As DocsRow
    Public Property Docs As DocsRow
        Get
            Return _Docs
        End Get
        Set(ByVal value As DocsRow)
            ' The old header is given to ChangeHandlers before the field is replaced. Every
            ' assignment notifies, even one that sets the same row again.
            ChangeHandlers(Me._Docs, value)
            _Docs = value
            OnPropertyChanged("Docs")
        End Set
    End Property

    Protected _MetodosPago As MetodosPagoRow
    Public Property MetodosPago As MetodosPagoRow
        Get
            Return _MetodosPago
        End Get
        Set(ByVal value As MetodosPagoRow)
            ' Assigning here is what makes V_MetodoPagoNombre readable.
            ChangeHandlers(Me._MetodosPago, value)
            _MetodosPago = value
            OnPropertyChanged("MetodosPago")
        End Set
    End Property

    Protected _ClientesQuien As ClientesRow
    Public Property ClientesQuien As ClientesRow
        Get
            Return _ClientesQuien
        End Get
        Set(ByVal value As ClientesRow)
            ' ClientesQuien uses the same swap order as the other references: ChangeHandlers
            ' first, then the assignment, then the notice.
            ChangeHandlers(Me._ClientesQuien, value)
            _ClientesQuien = value
            OnPropertyChanged("ClientesQuien")
        End Set
    End Property

End Class
