' Maps the PDAs_Sincronizaciones table for the EvnevioDatos layer through three classes. The query
' class declares typed column fields and attaches the PDAs table on demand. The list class builds
' that query once and hands it to the DatosList base. The row class holds one record. Each row
' column keeps a flag recording whether it was ever assigned, so reading an unloaded column throws
' rather than returning a default. SetValue lets generic code fill a row by numeric property id,
' and those ids match the PropID attributes and the Props enum.
Imports EvnevioDatos

Public Class PDAs_Sincronizaciones_NET_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public ID_PDA As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public Fecha As cFieldSQL(Of Date)
    Public Detalles As cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
            Get
                 Return evnevioID
              End Get
        End Property
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.PDAs_Sincronizaciones
        AliasOriginal = "PDAs_Sincronizaciones"
    End Sub
    Private _PDAs As PDAs_NET_SQL

    Public ReadOnly Property PDAs As PDAs_NET_SQL
        Get
            ' Built on first read only. Reading PDAs passes this query and the condition ID_PDA
            ' equal to the device table's evnevioID to JoinTabla. Later reads return the same
            ' object, so the condition is passed once per query object.
            If _PDAs Is Nothing Then
                _PDAs = New PDAs_NET_SQL
                _PDAs.JoinTabla(Me, ID_PDA.IGUAL(_PDAs.evnevioID))
            End If
            Return _PDAs
        End Get
    End Property
End Class

Public Class PDAs_Sincronizaciones_NET_List
    Inherits EvnevioDatos.DatosList(Of PDAs_Sincronizaciones_NET_Row)

    Private _SQL As PDAs_Sincronizaciones_NET_SQL
    Public ReadOnly Property SQL As PDAs_Sincronizaciones_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New PDAs_Sincronizaciones_NET_SQL
            Return _SQL
        End Get
    End Property
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            ' Returns the same lazily built object as SQL, so base-class code reading SQLBase and
            ' callers of SQL work on one query.
            Return SQL
        End Get
    End Property
End Class
Public Class PDAs_Sincronizaciones_NET_Row
    Inherits EvnevioDatos.cRowBase
    ''' <summary>
    ''' Every column property follows one pattern. Each assignment sets its l_ flag, even when the
    ''' value is unchanged, and the getter throws NoInicializado until then. For example, setting
    ''' Tipo to 0 on a new row marks it assigned but raises no change event, because _Tipo already
    ''' held 0.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_ID_PDA As Boolean
    Protected l_Tipo As Boolean
    Protected _evnevioID As Integer
    Protected _ID_PDA As Integer
    Protected _Tipo As Integer

    <PropID(1)> Public Property evnevioID() As Integer
        Get
            If l_evnevioID Then
                Return _evnevioID
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_evnevioID = True
            If _evnevioID <> Value Then
                _evnevioID = Value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    <PropID(2)> Public Property ID_PDA() As Integer
        Get
            If l_ID_PDA Then
                Return _ID_PDA
            Else
                Throw NoInicializado("ID_PDA")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PDA = True
            If _ID_PDA <> Value Then
                _ID_PDA = Value
                OnPropertyChanged("ID_PDA")
            End If
        End Set
    End Property
    <PropID(3)> Public Property Tipo() As Integer
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Tipo = True
            If _Tipo <> Value Then
                _Tipo = Value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property
    Protected l_Fecha As Boolean
    Protected _Fecha As Date
    <PropID(4)> Public Property Fecha() As Date
        Get
            If l_Fecha Then
                Return _Fecha
            Else
                Throw NoInicializado("Fecha")
            End If
        End Get
        Set(ByVal Value As Date)
            l_Fecha = True
            If _Fecha <> Value Then
                _Fecha = Value
                OnPropertyChanged("Fecha")
            End If
        End Set
    End Property
    Protected l_Detalles As Boolean
    Protected _Detalles As String
    <PropID(5)> Public Property Detalles() As String
        Get
            If l_Detalles Then
                Return _Detalles
            Else
                Throw NoInicializado("Detalles")
            End If
        End Get
        Set(ByVal Value As String)
            l_Detalles = True
            ' Nothing is stored as an empty string. The first assignment always raises the event,
            ' since _Detalles starts as Nothing. After setting "" once, setting Nothing again
            ' compares "" with "" and raises nothing.
            If Value Is Nothing Then Value = ""
            If _Detalles IsNot Nothing Then
                If _Detalles.Equals(Value) = False Then
                    _Detalles = Value
                    OnPropertyChanged("Detalles")
                End If
            Else
                _Detalles = Value
                OnPropertyChanged("Detalles")
            End If
        End Set
    End Property

    Protected _PDAs As PDAs_NET_Row
    ''' <summary>
    ''' Unlike the column properties, PDAs has no assigned flag and reads Nothing until set. It
    ''' raises PropertyChanged on every assignment, even of the same row. ChangeHandlers receives
    ''' the old and new rows before the field is replaced.
    ''' </summary>
    <PropID(6)> Public Property PDAs As PDAs_NET_Row
        Get
            Return _PDAs
        End Get
        Set(value As PDAs_NET_Row)
            ChangeHandlers(_PDAs, value)
            _PDAs = value
            OnPropertyChanged("PDAs")
        End Set
    End Property

    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        ' A known id assigns through the property setter, so the flags and change events above
        ' apply, and lSet becomes True. An unknown id leaves the row untouched and reports False.
        ' xValue is converted at run time, so a value that can't convert throws before lSet is
        ' written.
        Select Case nID_Property
            Case [Props].evnevioID
                evnevioID = xValue
            Case [Props].ID_PDA
                ID_PDA = xValue
            Case [Props].Tipo
                Tipo = xValue
            Case [Props].Fecha
                Fecha = xValue
            Case [Props].Detalles
                Detalles = xValue
            Case [Props].PDAs
                PDAs = xValue
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

    ''' <summary>
    ''' Only the first member has an explicit value, so the members run 1 to 6 in the order of the
    ''' PropID attributes. Inserting a member shifts every later id away from its attribute.
    ''' </summary>
    Public Enum [Props]
        evnevioID = 1
        ID_PDA
        Tipo
        Fecha
        Detalles
        PDAs
    End Enum
End Class
