' Describes the Ubicaciones table in three parts. Ubicaciones_NET_SQL declares the typed columns
' and returns verialID as the identifying field. Ubicaciones_NET_List creates that description
' once on first use and shares it through SQL and SQLBase. Ubicaciones_NET_Row holds one record,
' whose values are readable only after their setter has run. Setters notify through
' OnPropertyChanged only when the value changes, and SetValue dispatches a numeric Props
' identifier to the matching setter.
Imports EvnevioDatos
Imports ClasesBase

''' <summary>
''' Column description for Ubicaciones. Each cFieldSQL field carries the same type as the row
''' property of the same name, with Activo using the eDBStatus enumeration.
''' </summary>
Public Class Ubicaciones_NET_SQL
    Inherits cDatosSQL

    Public verialID As cFieldSQL(Of Integer)
    Public ID_Provincia As cFieldSQL(Of Integer)
    Public ID_Pais As cFieldSQL(Of Integer)
    Public Opciones As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public CPostal As cFieldSQL(Of String)
    Public CodigoNUTS As cFieldSQL(Of String)

    ''' <summary>
    ''' verialID is the column that identifies a record of this table.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    ''' <summary>
    ''' Base initialisation runs first, so the Ubicaciones table and alias set afterwards take
    ''' precedence over anything the base leaves in cTabla and AliasOriginal.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = StructsEvnevio.xAppTablas.Ubicaciones
        AliasOriginal = "Ubicaciones"
    End Sub

End Class

Public Class Ubicaciones_NET_List
    Inherits DatosList(Of Ubicaciones_NET_Row)

    ''' <summary>
    ''' Nothing until SQL is first read; from then on the same Ubicaciones_NET_SQL instance is
    ''' returned.
    ''' </summary>
    Private _SQL As Ubicaciones_NET_SQL

    Public ReadOnly Property SQL As Ubicaciones_NET_SQL
        Get
            If (_SQL Is Nothing) Then
                _SQL = New Ubicaciones_NET_SQL
            End If
            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Same instance as SQL, typed as cDatosSQL so base-class code works with it.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class Ubicaciones_NET_Row
    Inherits cRowBase


    ''' <summary>
    ''' Each l_ flag is set only by its setter. The getters throw while it is False, even though the
    ''' backing field already holds 0, Nothing or the default Date.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected l_ID_Provincia As Boolean
    Protected l_ID_Pais As Boolean
    Protected l_Opciones As Boolean
    Protected _verialID As Integer
    Protected _ID_Provincia As Integer
    Protected _ID_Pais As Integer
    Protected _Opciones As Integer
    Protected l_Activo As Boolean
    Protected _Activo As cFichaDBBase.eDBStatus

    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected l_Nombre As Boolean
    Protected l_CPostal As Boolean
    Protected l_CodigoNUTS As Boolean
    Protected _Nombre As String
    Protected _CPostal As String
    Protected _CodigoNUTS As String

    ''' <summary>
    ''' Identifiers for PropID and SetValue. Provincias (11) and Paises (12) have no property, so
    ''' SetValue reports False for them.
    ''' </summary>
    Public Enum Props
        verialID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        ID_Provincia = 5
        ID_Pais = 6
        Nombre = 7
        CPostal = 8
        Opciones = 9
        CodigoNUTS = 10
        Provincias = 11
        Paises = 12
    End Enum

    <PropID(Props.verialID)> _
  Public Property verialID() As Integer
        Get
            If l_verialID Then
                Return (_verialID)
            Else
                Throw NoInicializado("verialID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before comparing, so giving a fresh row the value 0 marks verialID
            ' loaded but raises no notification.
            l_verialID = True
            If Not (_verialID = Value) Then
                _verialID = Value
                OnPropertyChanged("verialID")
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
            ' Comparison is on the enumeration's numeric value. The fresh field holds 0, so first
            ' setting a status whose value is 0 raises no notification.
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
            ' A fresh row holds the Date default, 1 January 0001; assigning exactly that marks
            ' FechaAlta loaded without a notification.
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


    <PropID(Props.ID_Provincia)>
    Public Property ID_Provincia() As Integer
        Get
            If (l_ID_Provincia) Then
                Return (_ID_Provincia)
            Else
                Throw NoInicializado("ID_Provincia")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Provincia = True
            If (Not (_ID_Provincia = Value)) Then
                _ID_Provincia = Value
                OnPropertyChanged("ID_Provincia")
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
            ' Nothing is normalised to "", so Nombre never returns Nothing once set.
            If (Value Is Nothing) Then
                Value = ""
            End If
            ' The first assignment always notifies because the field starts as Nothing. Later ones
            ' use ordinal, case-sensitive String.Equals, so changing "Centro" to "centro" counts
            ' as a change.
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

    <PropID(Props.CPostal)> _
    Public Property CPostal() As String
        Get
            If l_CPostal Then
                Return (_CPostal)
            Else
                Throw NoInicializado("CPostal")
            End If
        End Get
        Set(ByVal Value As String)
            l_CPostal = True
            ' Same rule as Nombre. The postal code is compared as text, so "08001" and "8001" are
            ' different values and leading zeros are kept.
            If (Value Is Nothing) Then
                Value = ""
            End If
            If ((Not _CPostal Is Nothing)) Then
                If Not _CPostal.Equals(Value) Then
                    _CPostal = Value
                    OnPropertyChanged("CPostal")
                End If
            Else
                _CPostal = Value
                OnPropertyChanged("CPostal")
            End If
        End Set
    End Property


    <PropID(Props.Opciones)>
    Public Property Opciones() As Integer
        Get
            If (l_Opciones) Then
                Return (_Opciones)
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal value As Integer)
            l_Opciones = True
            If (Not (_Opciones = value)) Then
                _Opciones = value
                OnPropertyChanged("Opciones")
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
    ''' Assigns the converted xValue through the setter named by nID_Property, so the flag and
    ''' notification rules apply. Nothing reaching a string property becomes "", while a value that
    ''' cannot be converted to the target type throws with lSet unchanged.
    ''' </summary>
    Public Overloads Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        Select Case nID_Property
            Case Props.verialID : Me.verialID = xValue
            Case Props.Activo : Me.Activo = xValue
            Case Props.FechaAlta : Me.FechaAlta = xValue
            Case Props.FechaModificacion : Me.FechaModificacion = xValue
            Case Props.ID_Provincia : Me.ID_Provincia = xValue
            Case Props.ID_Pais : Me.ID_Pais = xValue
            Case Props.Nombre : Me.Nombre = xValue
            Case Props.CPostal : Me.CPostal = xValue
            Case Props.Opciones : Me.Opciones = xValue
            Case Props.CodigoNUTS : Me.CodigoNUTS = xValue
            ' Unhandled identifiers set lSet to False and leave the row untouched.
            Case Else : lSet = False : Exit Sub
        End Select
        ' Reached only when a setter ran to completion.
        lSet = True
    End Sub


End Class
