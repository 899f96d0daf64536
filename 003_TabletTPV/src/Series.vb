''' <summary>
''' Maps the series table with the same three-part pattern: a query builder with typed field
''' handles, a list that owns one builder, and a row whose flag-guarded properties are filled
''' through SetValue. Each series points to its group through ID_GrupoSeries. The builder's
''' GruposSeries property joins that table, and because the group builder exposes its own Empresas
''' join, reading GruposSeries.Empresas.NIF from a series builder reaches the company through two
''' joins. On the row side, GruposSeries holds an already built group row, assigned directly or
''' through SetValue with ID 10.
''' </summary>
Public Class Series_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_GrupoSeries As EvnevioDatos.cFieldSQL(Of Integer)

    Public Activo As EvnevioDatos.cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)

    Public Nombre As EvnevioDatos.cFieldSQL(Of String)
    Public Clave As EvnevioDatos.cFieldSQL(Of String)
    Public NombreDocFactura As EvnevioDatos.cFieldSQL(Of String)
    Public Opciones As EvnevioDatos.cFieldSQL(Of cEnums.eSeries_Opciones)

    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            ' Joins from other builders match their foreign keys against this field, as the
            ' GruposSeries join below does with the group's evnevioID.
            Return Me.evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()

        ' This builder uses xAppTablas.SubSeries, while GruposSeries_NET_SQL uses
        ' xAppTablas.Series, so the two constants must not be swapped between the two Init
        ' methods.
        Me.cTabla = StructsEvnevio.xAppTablas.SubSeries
        Me.AliasOriginal = "Series"
    End Sub

    Private _GruposSeries As GruposSeries_NET_SQL
    Public ReadOnly Property GruposSeries As GruposSeries_NET_SQL
        Get
            ' The group builder is created and joined only on first access. Later reads reuse it,
            ' so the join ID_GrupoSeries = GruposSeries.evnevioID is added once per
            ' Series_NET_SQL instance.
            If _GruposSeries Is Nothing Then
                _GruposSeries = New GruposSeries_NET_SQL
                _GruposSeries.JoinTabla(Me, Me.ID_GrupoSeries.IGUAL(_GruposSeries.evnevioID))
            End If
            Return _GruposSeries
        End Get
    End Property

End Class

Public Class Series_NET_List
    Inherits EvnevioDatos.DatosList(Of Series_NET_Row)

    Private _SQL As Series_NET_SQL
    Public ReadOnly Property SQL As Series_NET_SQL
        Get
            ' The builder is created on first read and then shared by SQL and SQLBase.
            If _SQL Is Nothing Then _SQL = New Series_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class

Public Class Series_NET_Row
    Inherits EvnevioDatos.cRowBase


    ''' <summary>
    ''' These IDs are used by the PropID attributes and by SetValue. GruposSeries (10) is the
    ''' related group row rather than a scalar value.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        ID_GrupoSeries = 5
        Nombre = 6
        Clave = 7
        Opciones = 8
        NombreDocFactura = 9

        GruposSeries = 10
    End Enum

    ''' <summary>
    ''' This flag stays False until a value is assigned, whether by code or through SetValue;
    ''' reading before that throws.
    ''' </summary>
    Protected l_evnevioID As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.evnevioID)> Public Property evnevioID As Integer
        Get
            If l_evnevioID = True Then
                Return _evnevioID
            Else
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' Assigning the value already held still marks the field as loaded without a change
            ' event. For example, evnevioID = 0 on a new row only sets the flag.
            l_evnevioID = True
            If Me._evnevioID <> value Then
                Me._evnevioID = value
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected _evnevioID As Integer

    Protected l_Activo As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.Activo)> Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
        Get
            If l_Activo = True Then
                Return _Activo
            Else
                Throw Me.NoInicializado("Activo")
            End If
        End Get
        Set(ByVal value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            If Me._Activo <> value Then
                Me._Activo = value
                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus

    Protected l_FechaAlta As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.FechaAlta)> Public Property FechaAlta As Date
        Get
            If l_FechaAlta = True Then
                Return _FechaAlta
            Else
                Throw Me.NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            If Me._FechaAlta <> value Then
                Me._FechaAlta = value
                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected _FechaAlta As Date

    Protected l_FechaModificacion As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.FechaModificacion)> Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion = True Then
                Return _FechaModificacion
            Else
                Throw Me.NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            ' Date values compare by ticks, so any sub-second difference raises the event.
            If Me._FechaModificacion <> value Then
                Me._FechaModificacion = value
                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected _FechaModificacion As Date

    Protected l_ID_GrupoSeries As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.ID_GrupoSeries)> Public Property ID_GrupoSeries As Integer
        Get
            If l_ID_GrupoSeries = True Then
                Return _ID_GrupoSeries
            Else
                Throw Me.NoInicializado("ID_GrupoSeries")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_GrupoSeries = True
            ' Only the key is updated here. The GruposSeries row property is left as it was.
            If Me._ID_GrupoSeries <> value Then
                Me._ID_GrupoSeries = value
                Me.OnPropertyChanged("ID_GrupoSeries")
            End If
        End Set
    End Property
    Protected _ID_GrupoSeries As Integer

    Protected l_Nombre As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.Nombre)> Public Property Nombre As String
        Get
            If l_Nombre = True Then
                Return _Nombre
            Else
                Throw Me.NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' Nothing becomes "". The first assignment raises the change event even for "",
            ' because the backing field starts as Nothing.
            If value Is Nothing Then value = ""
            If Me._Nombre IsNot Nothing Then
                If Me._Nombre.Equals(value) = False Then
                    Me._Nombre = value
                    Me.OnPropertyChanged("Nombre")
                End If
            Else
                Me._Nombre = value
                Me.OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    Protected _Nombre As String

    Protected l_Clave As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.Clave)> Public Property Clave As String
        Get
            If l_Clave = True Then
                Return _Clave
            Else
                Throw Me.NoInicializado("Clave")
            End If
        End Get
        Set(ByVal value As String)
            l_Clave = True
            If value Is Nothing Then value = ""
            If Me._Clave IsNot Nothing Then
                ' The comparison is ordinal, so a change of case alone, such as "A1" to "a1",
                ' replaces the value and raises the event.
                If Me._Clave.Equals(value) = False Then
                    Me._Clave = value
                    Me.OnPropertyChanged("Clave")
                End If
            Else
                Me._Clave = value
                Me.OnPropertyChanged("Clave")
            End If
        End Set
    End Property
    Protected _Clave As String

    Protected l_Opciones As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.Opciones)> Public Property Opciones As cEnums.eSeries_Opciones
        Get
            If l_Opciones = True Then
                Return _Opciones
            Else
                Throw Me.NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal value As cEnums.eSeries_Opciones)
            l_Opciones = True
            ' Enum values compare by their underlying number. Assigning the current options raises
            ' nothing but still sets l_Opciones.
            If Me._Opciones <> value Then
                Me._Opciones = value
                Me.OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    Protected _Opciones As cEnums.eSeries_Opciones


    Protected l_NombreDocFactura As Boolean
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.NombreDocFactura)> Public Property NombreDocFactura As String
        Get
            If l_NombreDocFactura = True Then
                Return _NombreDocFactura
            Else
                Throw Me.NoInicializado("NombreDocFactura")
            End If
        End Get
        Set(ByVal value As String)
            l_NombreDocFactura = True
            ' This follows the same null-to-empty and first-assignment rules as Nombre and Clave.
            If value Is Nothing Then value = ""
            If Me._NombreDocFactura IsNot Nothing Then
                If Me._NombreDocFactura.Equals(value) = False Then
                    Me._NombreDocFactura = value
                    Me.OnPropertyChanged("NombreDocFactura")
                End If
            Else
                Me._NombreDocFactura = value
                Me.OnPropertyChanged("NombreDocFactura")
            End If
        End Set
    End Property
    Protected _NombreDocFactura As String


    Protected _GruposSeries As GruposSeries_NET_Row
    <EvnevioDatos.cRowBase.PropID(Series_NET_Row.Props.GruposSeries)> Public Property GruposSeries As GruposSeries_NET_Row
        Get
            ' Reads as Nothing until assigned; unlike the scalar properties, there is no flag here
            ' that throws.
            Return _GruposSeries
        End Get
        Set(value As GruposSeries_NET_Row)
            ' ChangeHandlers gets the old and new rows before the field changes. The event fires
            ' even when the same row is assigned again.
            Me.ChangeHandlers(_GruposSeries, value)
            _GruposSeries = value
            Me.OnPropertyChanged("GruposSeries")
        End Set
    End Property

    ''' <summary>
    ''' lSet reports whether the ID was recognized: True after any matching Case and False
    ''' otherwise, for example for 0 or 11.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.evnevioID
                Me.evnevioID = CInt(xValue)
            Case Props.Activo
                ' CType to the enum does not check that the number names a member of eDBStatus.
                Me.Activo = CType(xValue, ClasesBase.cFichaDBBase.eDBStatus)
            Case Props.FechaAlta
                ' CDate parses a string with the current culture's date rules, while a Date value
                ' passes straight through.
                Me.FechaAlta = CDate(xValue)
            Case Props.FechaModificacion
                Me.FechaModificacion = CDate(xValue)
            Case Props.ID_GrupoSeries
                ' CInt uses banker's rounding, so 3.5 becomes 4 and 2.5 becomes 2.
                Me.ID_GrupoSeries = CInt(xValue)
            Case Props.Nombre
                Me.Nombre = CStr(xValue)
            Case Props.Clave
                Me.Clave = CStr(xValue)
            Case Props.Opciones
                ' This is the same unchecked enum conversion as for Activo, this time to
                ' eSeries_Opciones.
                Me.Opciones = CType(xValue, cEnums.eSeries_Opciones)
            Case Props.NombreDocFactura
                Me.NombreDocFactura = CStr(xValue)

            Case Props.GruposSeries
                ' DirectCast requires xValue to already be a GruposSeries_NET_Row, a subclass of
                ' it, or Nothing. Anything else throws InvalidCastException, and lSet keeps the
                ' value the caller passed in.
                Me.GruposSeries = DirectCast(xValue, GruposSeries_NET_Row)
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

End Class
