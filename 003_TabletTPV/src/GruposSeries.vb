''' <summary>
''' Maps the series-group table in three pieces. GruposSeries_NET_SQL holds the typed field handles
''' used to build queries, GruposSeries_NET_List owns one lazily created builder, and
''' GruposSeries_NET_Row holds one loaded record. Row values arrive through SetValue, which routes a
''' numeric ID from the Props enum to the matching typed setter; the PropID attribute tags each
''' property with the same ID. Each scalar property pairs a backing field with an l_ flag, so
''' reading a value that was never assigned throws instead of returning a default. The builder's
''' Empresas property links each group to its company through ID_Empresa.
''' </summary>
Public Class GruposSeries_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)
    Public Imponible As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Empresa As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Delegacion As EvnevioDatos.cFieldSQL(Of Integer)

    Public Activo As EvnevioDatos.cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)

    Public Nombre As EvnevioDatos.cFieldSQL(Of String)
    Public NombreCorto As EvnevioDatos.cFieldSQL(Of String)
    Public Comentario As EvnevioDatos.cFieldSQL(Of String)

    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            Return Me.evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()

        ' This is assigned after MyBase.Init, so these two values are the ones in place once Init
        ' returns.
        Me.cTabla = StructsEvnevio.xAppTablas.Series
        Me.AliasOriginal = "GruposSeries"
    End Sub

    Private _Empresas As Empresas_NET_SQL
    Public ReadOnly Property Empresas As Empresas_NET_SQL
        Get
            ' The company builder is created and joined only on first access. This adds ID_Empresa
            ' = Empresas.evnevioID once per builder instance, and later reads reuse the same
            ' joined builder.
            If _Empresas Is Nothing Then
                _Empresas = New Empresas_NET_SQL
                _Empresas.JoinTabla(Me, Me.ID_Empresa.IGUAL(_Empresas.evnevioID))
            End If
            Return _Empresas
        End Get
    End Property
    
End Class

Public Class GruposSeries_NET_List
    Inherits EvnevioDatos.DatosList(Of GruposSeries_NET_Row)

    Private _SQL As GruposSeries_NET_SQL
    Public ReadOnly Property SQL As GruposSeries_NET_SQL
        Get
            ' There is one builder per list, shared by SQL and SQLBase.
            If _SQL Is Nothing Then _SQL = New GruposSeries_NET_SQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class

Public Class GruposSeries_NET_Row
    Inherits EvnevioDatos.cRowBase


    ''' <summary>
    ''' Each value is the numeric ID used by both the PropID attributes and the Select Case in
    ''' SetValue. Callers that pass raw numbers to SetValue depend on these values staying fixed.
    ''' Empresas = 13 tags the related-row property, which, unlike the scalar ones, has no l_ flag.
    ''' </summary>
    Public Enum Props
        evnevioID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        NombreCorto = 6
        Tipo = 7
        Imponible = 8
        Opciones = 9
        ID_Empresa = 10
        ID_Delegacion = 11
        Comentario = 12

        Empresas = 13
        Delegaciones = 14
    End Enum

    ''' <summary>
    ''' Only the setter sets this flag. It lets the getter tell a loaded 0 from a value that was
    ''' never supplied, which the backing field alone cannot do.
    ''' </summary>
    Protected l_evnevioID As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.evnevioID)> Public Property evnevioID As Integer
        Get
            If l_evnevioID = True Then
                Return _evnevioID
            Else
                ' The exception thrown is the one NoInicializado builds for this property name. As
                ' a result, a row filled without this column fails on the first read rather than
                ' yielding 0.
                Throw Me.NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal value As Integer)
            ' The flag is set before the comparison, so assigning the current value still marks
            ' the field as loaded. On a fresh row, evnevioID = 0 sets l_evnevioID but raises no
            ' change event, because _evnevioID is already 0.
            l_evnevioID = True
            If Me._evnevioID <> value Then
                Me._evnevioID = value
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property
    Protected _evnevioID As Integer

    Protected l_Activo As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.Activo)> Public Property Activo As ClasesBase.cFichaDBBase.eDBStatus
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
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.FechaAlta)> Public Property FechaAlta As Date
        Get
            If l_FechaAlta = True Then
                Return _FechaAlta
            Else
                Throw Me.NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            ' Date values compare by ticks, so two times that differ only in milliseconds still
            ' count as a change and raise the event.
            If Me._FechaAlta <> value Then
                Me._FechaAlta = value
                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected _FechaAlta As Date

    Protected l_FechaModificacion As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.FechaModificacion)> Public Property FechaModificacion As Date
        Get
            If l_FechaModificacion = True Then
                Return _FechaModificacion
            Else
                Throw Me.NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If Me._FechaModificacion <> value Then
                Me._FechaModificacion = value
                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected _FechaModificacion As Date

    Protected l_Nombre As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.Nombre)> Public Property Nombre As String
        Get
            If l_Nombre = True Then
                Return _Nombre
            Else
                Throw Me.NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            ' Nothing is stored as "", so after any assignment the getter never returns Nothing.
            If value Is Nothing Then value = ""
            ' On the first assignment the backing field is still Nothing, so the change event
            ' fires even for "". After that, String.Equals compares ordinally, so replacing "abc"
            ' with "ABC" counts as a change.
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

    Protected l_NombreCorto As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.NombreCorto)> Public Property NombreCorto As String
        Get
            If l_NombreCorto = True Then
                Return _NombreCorto
            Else
                Throw Me.NoInicializado("NombreCorto")
            End If
        End Get
        Set(ByVal value As String)
            l_NombreCorto = True
            ' This follows the same null-to-empty and first-assignment rules as Nombre.
            If value Is Nothing Then value = ""
            If Me._NombreCorto IsNot Nothing Then
                If Me._NombreCorto.Equals(value) = False Then
                    Me._NombreCorto = value
                    Me.OnPropertyChanged("NombreCorto")
                End If
            Else
                Me._NombreCorto = value
                Me.OnPropertyChanged("NombreCorto")
            End If
        End Set
    End Property
    Protected _NombreCorto As String

    Protected l_Tipo As Boolean


    Protected l_Imponible As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.Imponible)> Public Property Imponible As Integer
        Get
            If l_Imponible = True Then
                Return _Imponible
            Else
                Throw Me.NoInicializado("Imponible")
            End If
        End Get
        Set(ByVal value As Integer)
            l_Imponible = True
            If Me._Imponible <> value Then
                Me._Imponible = value
                Me.OnPropertyChanged("Imponible")
            End If
        End Set
    End Property
    Protected _Imponible As Integer

    Protected l_Opciones As Boolean


    Protected l_ID_Empresa As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.ID_Empresa)> Public Property ID_Empresa As Integer
        Get
            If l_ID_Empresa = True Then
                Return _ID_Empresa
            Else
                Throw Me.NoInicializado("ID_Empresa")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Empresa = True
            ' Only _ID_Empresa is updated here. The Empresas row property keeps whatever row it
            ' held, so the two can disagree until Empresas is assigned too.
            If Me._ID_Empresa <> value Then
                Me._ID_Empresa = value
                Me.OnPropertyChanged("ID_Empresa")
            End If
        End Set
    End Property
    Protected _ID_Empresa As Integer

    Protected l_ID_Delegacion As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.ID_Delegacion)> Public Property ID_Delegacion As Integer
        Get
            If l_ID_Delegacion = True Then
                Return _ID_Delegacion
            Else
                Throw Me.NoInicializado("ID_Delegacion")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Delegacion = True
            If Me._ID_Delegacion <> value Then
                Me._ID_Delegacion = value
                Me.OnPropertyChanged("ID_Delegacion")
            End If
        End Set
    End Property
    Protected _ID_Delegacion As Integer

    Protected l_Comentario As Boolean
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.Comentario)> Public Property Comentario As String
        Get
            If l_Comentario = True Then
                Return _Comentario
            Else
                Throw Me.NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal value As String)
            l_Comentario = True
            ' This uses the same rule as the other string setters: Nothing becomes "", and a
            ' case-only difference raises the event.
            If value Is Nothing Then value = ""
            If Me._Comentario IsNot Nothing Then
                If Me._Comentario.Equals(value) = False Then
                    Me._Comentario = value
                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                Me._Comentario = value
                Me.OnPropertyChanged("Comentario")
            End If
        End Set
    End Property
    Protected _Comentario As String


    Protected _Empresas As Empresas_NET_Row
    <EvnevioDatos.cRowBase.PropID(GruposSeries_NET_Row.Props.Empresas)> Public Property Empresas As Empresas_NET_Row
        Get
            ' With no l_ flag, an unassigned Empresas reads as Nothing instead of throwing.
            Return _Empresas
        End Get
        Set(value As Empresas_NET_Row)
            ' ChangeHandlers receives the outgoing row before the field is overwritten. The change
            ' event is then raised on every assignment, even when the same instance is assigned
            ' again.
            Me.ChangeHandlers(_Empresas, value)
            _Empresas = value
            Me.OnPropertyChanged("Empresas")
        End Set
    End Property

    ''' <summary>
    ''' Reports through lSet whether the ID was handled. It is True after any matched Case and False
    ''' for an ID with no Case here, such as 99. If a conversion throws, the exception leaves before
    ''' lSet is assigned, so the caller's value is untouched.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.evnevioID
                ' CInt rounds fractional input to the nearest even integer, so 2.5 becomes 2.
                ' Nothing converts to 0.
                Me.evnevioID = CInt(xValue)
            Case Props.Activo
                ' CType to the enum accepts any integer, including one that names no member of
                ' eDBStatus.
                Me.Activo = CType(xValue, ClasesBase.cFichaDBBase.eDBStatus)
            Case Props.FechaAlta
                Me.FechaAlta = CDate(xValue)
            Case Props.FechaModificacion
                Me.FechaModificacion = CDate(xValue)
            Case Props.Nombre
                ' CStr(Nothing) returns Nothing, which the Nombre setter then turns into "".
                Me.Nombre = CStr(xValue)
            Case Props.NombreCorto
                Me.NombreCorto = CStr(xValue)
            Case Props.Imponible
                Me.Imponible = CInt(xValue)
            Case Props.ID_Empresa
                Me.ID_Empresa = CInt(xValue)
            Case Props.ID_Delegacion
                Me.ID_Delegacion = CInt(xValue)
            Case Props.Comentario
                Me.Comentario = CStr(xValue)

            Case Props.Empresas
                ' DirectCast performs no conversion. xValue must already be an Empresas_NET_Row, a
                ' subclass of it, or Nothing; anything else throws InvalidCastException.
                Me.Empresas = DirectCast(xValue, Empresas_NET_Row)
            Case Else
                lSet = False
                Exit Sub
        End Select
        lSet = True
    End Sub

End Class
