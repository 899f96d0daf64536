' Keeps the values of one Provincias record in typed properties, each paired with a flag that
' records whether it has ever been assigned, so reading an unassigned value throws instead of
' returning a default. Values arrive either through the setters directly or through SetValue,
' which maps a numeric Props identifier to the matching setter and reports through lSet whether
' the identifier was handled. Setters call OnPropertyChanged only when the stored value actually
' changes, and the PropID attributes tie each property to the same numbers SetValue switches on.
Imports EvnevioDatos
Imports ClasesBase

Public Class Provincias_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Each l_ flag is set only by its matching setter and never cleared in this class. The getter
    ''' checks it, so a row whose value was never filled throws rather than yielding the field's
    ''' default 0.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected l_ID_Grupo As Boolean
    Protected l_ID_Region As Boolean
    Protected l_ID_Pais As Boolean
    Protected _verialID As Integer
    Protected _ID_Grupo As Integer
    Protected _ID_Region As Integer
    Protected _ID_Pais As Integer
    Protected l_Activo As Boolean
    Protected _Activo As cFichaDBBase.eDBStatus

    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected l_Nombre As Boolean
    Protected l_CodigoNUTS As Boolean
    Protected _Nombre As String
    Protected _CodigoNUTS As String

    ''' <summary>
    ''' Numeric identifiers used by PropID and SetValue. Grupos, Grupos_Region and Paises (10 to 12)
    ''' have no property in this class, so SetValue returns lSet = False for them.
    ''' </summary>
    Public Enum Props
        verialID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5
        ID_Grupo = 6
        ID_Region = 7
        ID_Pais = 8
        CodigoNUTS = 9
        Grupos = 10
        Grupos_Region = 11
        Paises = 12
    End Enum

    ''' <summary>
    ''' The property is named evnevioID but stores into _verialID under Props.verialID, and it
    ''' raises its change notification with the name "evnevioID". Code matching on the name must use
    ''' that string.
    ''' </summary>
    <PropID(Props.verialID)> _
  Public Property evnevioID() As Integer
        Get
            If l_verialID Then
                Return (_verialID)
            Else
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the comparison. Assigning 0 to a fresh row marks the value as
            ' loaded without raising OnPropertyChanged, because the field already holds 0.
            l_verialID = True
            If Not (_verialID = Value) Then
                _verialID = Value
                OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    <PropID(Props.Activo)> _
  Public Property Activo() As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return (_Activo)
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal Value As cFichaDBBase.eDBStatus)
            l_Activo = True
            If Not (_Activo = Value) Then
                _Activo = Value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property


    <PropID(Props.FechaAlta)> _
    Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then
                Return (_FechaAlta)
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            If (_FechaAlta <> Value) Then
                _FechaAlta = Value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    <PropID(Props.FechaModificacion)> _
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return (_FechaModificacion)
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If (_FechaModificacion <> Value) Then
                _FechaModificacion = Value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    <PropID(Props.Nombre)> _
    Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return (_Nombre)
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal Value As String)
            l_Nombre = True
            ' Nothing is stored as an empty string, so after any assignment Nombre never returns
            ' Nothing.
            If (Value Is Nothing) Then
                Value = ""
            End If
            ' The first assignment always notifies, even of "", because the field starts as
            ' Nothing. Later assignments compare with String.Equals, which is ordinal and
            ' case-sensitive, so changing "Norte" to "NORTE" counts as a change.
            If ((Not _Nombre Is Nothing)) Then
                If Not _Nombre.Equals(Value) Then
                    _Nombre = Value
                    OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = Value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    <PropID(Props.ID_Grupo)>
    Public Property ID_Grupo() As Integer
        Get
            If (l_ID_Grupo) Then
                Return (_ID_Grupo)
            Else
                Throw NoInicializado("ID_Grupo")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Grupo = True
            If (Not (_ID_Grupo = value)) Then
                _ID_Grupo = value
                OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property

    <PropID(Props.ID_Region)>
    Public Property ID_Region() As Integer
        Get
            If (l_ID_Region) Then
                Return (_ID_Region)
            Else
                Throw NoInicializado("ID_Region")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Region = True
            If (Not (_ID_Region = value)) Then
                _ID_Region = value
                OnPropertyChanged("ID_Region")
            End If
        End Set
    End Property

    <PropID(Props.ID_Pais)>
    Public Property ID_Pais() As Integer
        Get
            If (l_ID_Pais) Then
                Return (_ID_Pais)
            Else
                Throw NoInicializado("ID_Pais")
            End If
        End Get
        Set(value As Integer)
            l_ID_Pais = True
            If (Not (_ID_Pais = value)) Then
                _ID_Pais = value
                OnPropertyChanged("ID_Pais")
            End If
        End Set
    End Property

    <PropID(Props.CodigoNUTS)> _
    Public Property CodigoNUTS() As String
        Get
            If l_CodigoNUTS Then
                Return (_CodigoNUTS)
            Else
                Throw NoInicializado("CodigoNUTS")
            End If
        End Get
        Set(ByVal Value As String)
            l_CodigoNUTS = True
            ' Same normalisation and first-assignment rule as Nombre.
            If (Value Is Nothing) Then
                Value = ""
            End If
            If ((Not _CodigoNUTS Is Nothing)) Then
                If Not _CodigoNUTS.Equals(Value) Then
                    _CodigoNUTS = Value
                    OnPropertyChanged("CodigoNUTS")
                End If
            Else
                _CodigoNUTS = Value
                OnPropertyChanged("CodigoNUTS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigns xValue through the setter chosen by nID_Property, so the same flag and notification
    ''' rules apply as for direct assignment. The Object is converted implicitly to the property
    ''' type; a value that cannot be converted throws and leaves lSet untouched.
    ''' </summary>
    Public Overloads Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.verialID : Me.evnevioID = xValue
            Case Props.Activo : Me.Activo = xValue
            Case Props.FechaAlta : Me.FechaAlta = xValue
            Case Props.FechaModificacion : Me.FechaModificacion = xValue
            Case Props.Nombre : Me.Nombre = xValue
            Case Props.ID_Grupo : Me.ID_Grupo = xValue
            Case Props.ID_Region : Me.ID_Region = xValue
            Case Props.ID_Pais : Me.ID_Pais = xValue
            Case Props.CodigoNUTS : Me.CodigoNUTS = xValue
            ' Unknown identifiers, including 10 to 12, set lSet to False and return without
            ' touching any field.
            Case Else : lSet = False : Exit Sub
        End Select
        ' Reached only after a matching setter completed without throwing.
        lSet = True
    End Sub

End Class
