' Maps the Impuestos table and its rows. Impuestos_NET_SQL declares the columns and can join the
' child ImpuestosX table, built once on first access. Impuestos_NET_List owns one such map and
' exposes it to its base class. Impuestos_NET_Row holds one record with a loaded flag per column
' and stores Nothing strings as empty strings. It also keeps a child ImpuestosX_NET_List, created
' on first read, which takes the row's ControlarCambios setting at that moment. SetValue fills
' columns by Props number; the child list has no Props entry, so it is never set through SetValue.
Imports EvnevioDatos
Imports ClasesBase

Public Class Impuestos_NET_SQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Bloqueada As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public Comentario As cFieldSQL(Of String)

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
        Me.cTabla = StructsEvnevio.xAppTablas.Impuestos
        AliasOriginal = "Impuestos"
    End Sub


    Private _ImpuestosX As ImpuestosX_NET_SQL
    ''' <summary>
    ''' Ordering is turned off and the alias set before JoinTabla, as in the other joins. This join
    ''' runs in the opposite direction to ImpuestosX_NET_SQL.Impuestos_Impuesto.
    ''' </summary>
    Public ReadOnly Property ImpuestosX As ImpuestosX_NET_SQL
        Get
            If _ImpuestosX Is Nothing Then
                _ImpuestosX = New ImpuestosX_NET_SQL
                _ImpuestosX.Ordenable = False
                _ImpuestosX.AliasOriginal = "ImpuestosX"
                ' One tax to many dated rate rows, matched on ImpuestosX.ID_Impuesto = this
                ' table's evnevioID.
                _ImpuestosX.JoinTabla(Me _
                    , _ImpuestosX.ID_Impuesto.IGUAL(evnevioID)
                    )
            End If
            Return _ImpuestosX
        End Get
    End Property

End Class

Public Class Impuestos_NET_List
    Inherits DatosList(Of Impuestos_NET_Row)

    Private _SQL As Impuestos_NET_SQL
    ''' <summary>
    ''' Created on first use and shared by SQL and SQLBase, so a join added through SQL.ImpuestosX
    ''' is part of the query the base list uses.
    ''' </summary>
    Public ReadOnly Property SQL As Impuestos_NET_SQL
        Get
            If _SQL Is Nothing Then _SQL = New Impuestos_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class Impuestos_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' The loaded flags start False and are set only by their setters, so every column must be
    ''' assigned, usually through SetValue, before it can be read.
    ''' </summary>
    Protected l_evnevioID As Boolean
    Protected l_Bloqueada As Boolean
    ''' <summary>
    ''' The numbering does not follow the column map's order: Bloqueada is 6 here but second in the
    ''' map. PropID and SetValue match only on these numeric values, so the values must not change.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        Bloqueada = 6
        Comentario = 7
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
            l_evnevioID = True
            If _evnevioID = value Then Exit Property
            _evnevioID = value
            OnPropertyChanged("evnevioID")
        End Set
    End Property

    Protected l_Activo As Boolean
    Protected _Activo As cFichaDBBase.eDBStatus
    ''' <summary>
    ''' Uses the eDBStatus enum from cFichaDBBase, so SetValue converts the incoming value to that
    ''' enum rather than to Integer.
    ''' </summary>
    <PropID(Props.Activo)> Public Property Activo() As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(value As cFichaDBBase.eDBStatus)
            l_Activo = True
            If _Activo = value Then Exit Property
            _Activo = value
            OnPropertyChanged("Activo")
        End Set
    End Property

    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date
    <PropID(Props.FechaAlta)> Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(value As Date)
            l_FechaAlta = True
            If _FechaAlta = value Then Exit Property
            _FechaAlta = value
            OnPropertyChanged("FechaAlta")
        End Set
    End Property

    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date
    <PropID(Props.FechaModificacion)> Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(value As Date)
            l_FechaModificacion = True
            If _FechaModificacion = value Then Exit Property
            _FechaModificacion = value
            OnPropertyChanged("FechaModificacion")
        End Set
    End Property

    Protected l_Nombre As Boolean
    Protected _Nombre As String
    <PropID(Props.Nombre)> Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(value As String)
            ' A Nothing value is stored as "", so after any assignment the getter never returns
            ' Nothing. On a fresh row the backing field is Nothing, so the first assignment always
            ' raises a change, even of "". After that, Equals compares ordinally and
            ' case-sensitively, so "IVA" followed by "iva" raises a change.
            l_Nombre = True
            If value Is Nothing Then value = ""
            If _Nombre IsNot Nothing Then
                If _Nombre.Equals(value) Then Exit Property
                _Nombre = value
                OnPropertyChanged("Nombre")
            Else
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    Protected _Bloqueada As Integer
    <PropID(Props.Bloqueada)>
    Public Property Bloqueada() As Integer
        Get
            If l_Bloqueada Then
                Return _Bloqueada
            Else
                Throw NoInicializado("Bloqueada")
            End If
        End Get
        Set(value As Integer)
            l_Bloqueada = True
            If _Bloqueada = value Then Exit Property
            _Bloqueada = value
            OnPropertyChanged("Bloqueada")
        End Set
    End Property

    Protected l_Comentario As Boolean
    Protected _Comentario As String
    <PropID(Props.Comentario)> Public Property Comentario() As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(value As String)
            ' Same handling as Nombre. For example, assigning Nothing and then "" raises one
            ' change, on the first assignment only, because both store "".
            l_Comentario = True
            If value Is Nothing Then value = ""
            If _Comentario IsNot Nothing Then
                If _Comentario.Equals(value) Then Exit Property
                _Comentario = value
                OnPropertyChanged("Comentario")
            Else
                _Comentario = value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    Protected _ImpuestosX As ImpuestosX_NET_List
    Public ReadOnly Property ImpuestosX As ImpuestosX_NET_List
        Get
            ' Created on first read. ControlarCambios is copied at that moment only, so changing
            ' the row's setting later does not reach a list that already exists.
            If _ImpuestosX Is Nothing Then
                _ImpuestosX = New ImpuestosX_NET_List
                _ImpuestosX.ControlarCambios = ControlarCambios
            End If
            Return _ImpuestosX
        End Get
    End Property

    ''' <summary>
    ''' CType(xValue, String) on Nothing passes Nothing to the setter, which stores "". Integer and
    ''' enum conversions of Nothing give 0 and mark the field as loaded. Ids outside 1 to 7 return
    ''' lSet False and leave the row untouched.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property

            Case Props.evnevioID
                evnevioID = CType(xValue, Integer)
            Case Props.Activo
                Activo = CType(xValue, cFichaDBBase.eDBStatus)
            Case Props.FechaAlta
                FechaAlta = CType(xValue, DateTime)
            Case Props.FechaModificacion
                FechaModificacion = CType(xValue, DateTime)
            Case Props.Nombre
                Nombre = CType(xValue, String)
            Case Props.Bloqueada
                Bloqueada = CType(xValue, Integer)
            Case Props.Comentario
                Comentario = CType(xValue, String)
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

End Class
