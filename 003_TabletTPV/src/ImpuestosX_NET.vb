' Maps the ImpuestosX table, whose rows hold decimal values together with a starting date and
' point to a parent Impuestos row through ID_Impuesto. The SQL class can join back to Impuestos
' under its own alias, built once on first read. The list owns one SQL instance and passes it to
' its base class. The row class stores each column with a loaded flag, so reads before assignment
' throw. Column values arrive through SetValue by Props number. The parent row can also be
' attached through Impuestos_Impuesto, which, unlike the columns, has no loaded flag.
Imports EvnevioDatos

Public Class ImpuestosX_NET_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_Impuesto As cFieldSQL(Of Integer)
    Public FechaInicial As cFieldSQL(Of Date)
    Public IVA As cFieldSQL(Of Decimal)
    Public IVA_REAGP As cFieldSQL(Of Decimal)
    Public RE As cFieldSQL(Of Decimal)
    Public IGIC As cFieldSQL(Of Decimal)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base setup runs first, and then the table constant and alias are set, overriding
    ''' whatever the base left in place.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.ImpuestosX
        AliasOriginal = "ImpuestosX"
    End Sub
    Private _Impuestos_Impuesto As Impuestos_NET_SQL
    ''' <summary>
    ''' Cached after the first read, so the join is added once. The alias is assigned before
    ''' JoinTabla, so the join is made with the renamed table.
    ''' </summary>
    Public ReadOnly Property Impuestos_Impuesto As Impuestos_NET_SQL
        Get
            If _Impuestos_Impuesto Is Nothing Then
                _Impuestos_Impuesto = New Impuestos_NET_SQL
                _Impuestos_Impuesto.AliasOriginal = "Impuestos_Impuesto"
                ' Reverse of Impuestos.ImpuestosX: this table's ID_Impuesto = the joined
                ' Impuestos.evnevioID. The alias Impuestos_Impuesto names this join instead of
                ' Impuestos.
                _Impuestos_Impuesto.JoinTabla(Me, ID_Impuesto.IGUAL(_Impuestos_Impuesto.evnevioID))
            End If
            Return _Impuestos_Impuesto
        End Get
    End Property

End Class

Public Class ImpuestosX_NET_List
    Inherits DatosList(Of ImpuestosX_NET_Row)

    Private _SQL As ImpuestosX_NET_SQL
    ''' <summary>
    ''' Created on first use, and the same instance is returned by SQL and by SQLBase.
    ''' </summary>
    Public ReadOnly Property SQL As ImpuestosX_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New ImpuestosX_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class ImpuestosX_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Loaded flags are declared in groups ahead of their fields. Each flag stays False until its
    ''' setter runs, and no shown code sets one back to False.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_Impuesto As Boolean
    ''' <summary>
    ''' Impuestos_Impuesto (8) refers to a related row object, not a column. SetValue accepts it
    ''' through the same numbering.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        ID_Impuesto = 2
        FechaInicial = 3
        IVA = 4
        IVA_REAGP = 5
        RE = 6
        IGIC = 7
        Impuestos_Impuesto = 8
    End Enum

    Protected _evnevioID As Integer
    <PropID(Props.evnevioID)> Public Property evnevioID() As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(value As Integer)
            ' The flag is set before comparing, so assigning the current value still marks the
            ' field as loaded. The change event fires only when the stored value differs.
            l_evnevioID = True
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    Protected _ID_Impuesto As Integer
    <PropID(Props.ID_Impuesto)>
    Public Property ID_Impuesto() As Integer
        Get
            If l_ID_Impuesto Then
                Return _ID_Impuesto
            Else
                Throw NoInicializado("ID_Impuesto")
            End If
        End Get
        Set(value As Integer)
            l_ID_Impuesto = True
            If _ID_Impuesto = value Then Exit Property
            _ID_Impuesto = value
            OnPropertyChanged("ID_Impuesto")
        End Set
    End Property

    Protected l_FechaInicial As Boolean
    Protected _FechaInicial As Date
    <PropID(Props.FechaInicial)> Public Property FechaInicial() As Date
        Get
            If l_FechaInicial Then
                Return _FechaInicial
            Else
                Throw NoInicializado("FechaInicial")
            End If
        End Get
        Set(value As Date)
            ' Date equality compares the full value down to the tick, so two values that differ
            ' only in time of day count as a change and raise OnPropertyChanged.
            l_FechaInicial = True
            If _FechaInicial = value Then Exit Property
            _FechaInicial = value
            OnPropertyChanged("FechaInicial")
        End Set
    End Property

    Protected l_IVA As Boolean
    Protected l_IVA_REAGP As Boolean
    Protected l_RE As Boolean
    Protected l_IGIC As Boolean
    Protected _IVA As Decimal
    <PropID(Props.IVA)> Public Property IVA() As Decimal
        Get
            If l_IVA Then
                Return _IVA
            Else
                Throw NoInicializado("IVA")
            End If
        End Get
        Set(value As Decimal)
            ' Decimal comparison is numeric, so 21 and 21.00 are equal. Setting one after the
            ' other marks the field loaded but raises no change and keeps the first value's scale.
            l_IVA = True
            If _IVA = value Then Exit Property
            _IVA = value
            OnPropertyChanged("IVA")
        End Set
    End Property

    Protected _IVA_REAGP As Decimal
    <PropID(Props.IVA_REAGP)> Public Property IVA_REAGP() As Decimal
        Get
            If l_IVA_REAGP Then
                Return _IVA_REAGP
            Else
                Throw NoInicializado("IVA_REAGP")
            End If
        End Get
        Set(value As Decimal)
            l_IVA_REAGP = True
            If _IVA_REAGP = value Then Exit Property
            _IVA_REAGP = value
            OnPropertyChanged("IVA_REAGP")
        End Set
    End Property

    Protected _RE As Decimal
    <PropID(Props.RE)> Public Property RE() As Decimal
        Get
            If l_RE Then
                Return _RE
            Else
                Throw NoInicializado("RE")
            End If
        End Get
        Set(value As Decimal)
            l_RE = True
            If _RE = value Then Exit Property
            _RE = value
            OnPropertyChanged("RE")
        End Set
    End Property

    Protected _IGIC As Decimal
    <PropID(Props.IGIC)> Public Property IGIC() As Decimal
        Get
            If l_IGIC Then
                Return _IGIC
            Else
                Throw NoInicializado("IGIC")
            End If
        End Get
        Set(value As Decimal)
            l_IGIC = True
            If _IGIC = value Then Exit Property
            _IGIC = value
            OnPropertyChanged("IGIC")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the column properties, this has no loaded flag. It reads Nothing until assigned, and
    ''' the setter raises a change on every assignment, even when it is given the same row again.
    ''' </summary>
    Protected _Impuestos_Impuesto As Impuestos_NET_Row

    <PropID(Props.Impuestos_Impuesto)> Public Property Impuestos_Impuesto As Impuestos_NET_Row
        Get
            Return _Impuestos_Impuesto
        End Get
        Set(value As Impuestos_NET_Row)
            ' ChangeHandlers receives the previous row and the new row before the field is
            ' overwritten, so it can still reach the old one.
            ChangeHandlers(_Impuestos_Impuesto, value)
            _Impuestos_Impuesto = value
            OnPropertyChanged("Impuestos_Impuesto")
        End Set
    End Property

    ''' <summary>
    ''' DateTime and Date are the same type in Visual Basic, so the FechaInicial case matches its
    ''' property. A Nothing value becomes 0 for the numeric cases and clears the link for
    ''' Impuestos_Impuesto. An object of another row type throws on the cast.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property

            Case Props.evnevioID
                evnevioID = CType(xValue, Integer)
            Case Props.ID_Impuesto
                ID_Impuesto = CType(xValue, Integer)
            Case Props.FechaInicial
                FechaInicial = CType(xValue, DateTime)
            Case Props.IVA
                IVA = CType(xValue, Decimal)
            Case Props.IVA_REAGP
                IVA_REAGP = CType(xValue, Decimal)
            Case Props.RE
                RE = CType(xValue, Decimal)
            Case Props.IGIC
                IGIC = CType(xValue, Decimal)
            Case Props.Impuestos_Impuesto
                Impuestos_Impuesto = CType(xValue, Impuestos_NET_Row)
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

End Class
