' Describes the Grupos table as key/value records ordered by a number. Grupos_NET_SQL lists the
' typed columns and names the table and alias in Init, and Grupos_NET_List lazily builds that
' description for its DatosList base. Grupos_NET_Row carries one record whose values arrive
' through SetValue by numeric property ID. Its properties throw when read before assignment, and
' its string properties store Nothing as an empty string.
Imports EvnevioDatos
Imports EvnevioDatos.cFieldSQL
Imports ClasesBase

''' <summary>
''' Column set for Grupos; each field's type matches the row property of the same name, with Activo
''' typed as the cFichaDBBase.eDBStatus enum.
''' </summary>
Public Class Grupos_NET_SQL
    Inherits cDatosSQL

    Public verialID As cFieldSQL(Of Integer)
    Public Orden As cFieldSQL(Of Integer)
    Public Activo As cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Clave As cFieldSQL(Of String)
    Public Valor As cFieldSQL(Of String)

    ''' <summary>
    ''' Supplies verialID as the identifying column, the same arrangement as in ClientesX_NET_SQL.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    ''' <summary>
    ''' Base initialisation runs before the table and alias are assigned, so these two assignments
    ''' are the values left after Init.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        cTabla = xAppTablas.Grupos
        AliasOriginal = "Grupos"

    End Sub

End Class

Public Class Grupos_NET_List
    Inherits DatosList(Of Grupos_NET_Row)

    Public ReadOnly Property SQL() As Grupos_NET_SQL
        Get
            ' Built once on first access and reused afterwards, so SQL and SQLBase always return
            ' the same object.
            If _SQL Is Nothing Then _SQL = New Grupos_NET_SQL
            Return _SQL
        End Get
    End Property
    Private _SQL As Grupos_NET_SQL

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class Grupos_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' IDs link the PropID attributes to the SetValue cases. Orden is 7 although its column is the
    ''' second field of Grupos_NET_SQL, so match entries by name, not by position.
    ''' </summary>
    Public Enum Props

        verialID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Clave = 5
        Valor = 6
        Orden = 7


    End Enum

#Region "Declaraciones"

    <PropID(Props.verialID)> _
   Public Property verialID() As Integer
        Get
            If l_verialID Then
                Return _verialID
            Else
                Throw NoInicializado("verialID")
            End If
        End Get
        Set(ByVal value As Integer)
            l_verialID = True
            If _verialID <> value Then
                _verialID = value
                OnPropertyChanged("verialID")
            End If
        End Set
    End Property
    Protected l_verialID As Boolean
    Protected _verialID As Integer

    <PropID(Props.Activo)> _
    Public Property Activo() As ClasesBase.cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            If _Activo <> value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus

    <PropID(Props.FechaAlta)> _
    Public Property FechaAlta() As Date
        Get
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaAlta = True
            If _FechaAlta <> value Then
                _FechaAlta = value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property
    Protected l_FechaAlta As Boolean
    Protected _FechaAlta As Date

    <PropID(Props.FechaModificacion)> _
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> value Then
                _FechaModificacion = value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property
    Protected l_FechaModificacion As Boolean
    Protected _FechaModificacion As Date

    ''' <summary>
    ''' Nothing is stored as an empty string, so the getter never returns Nothing once loaded. The
    ''' first assignment always raises OnPropertyChanged, even for an empty string, because the
    ''' backing field starts as Nothing. Later assignments raise it only when String.Equals, an
    ''' ordinal case-sensitive comparison, finds a difference, so changing "abc" to "ABC" counts as
    ''' a change.
    ''' </summary>
    <PropID(Props.Clave)> _
    Public Property Clave() As String
        Get
            If l_Clave Then
                Return _Clave
            Else
                Throw NoInicializado("Clave")
            End If
        End Get
        Set(ByVal value As String)
            l_Clave = True
            If value Is Nothing Then value = ""
            If _Clave IsNot Nothing Then
                If Not _Clave.Equals(value) Then
                    _Clave = value
                    OnPropertyChanged("Clave")
                End If
            Else
                _Clave = value
                OnPropertyChanged("Clave")
            End If
        End Set
    End Property
    Protected l_Clave As Boolean
    Protected _Clave As String


    ''' <summary>
    ''' Same Nothing-to-empty rule and first-assignment event as Clave.
    ''' </summary>
    <PropID(Props.Valor)> _
    Public Property Valor() As String
        Get
            If l_Valor Then
                Return _Valor
            Else
                Throw NoInicializado("Valor")
            End If
        End Get
        Set(ByVal value As String)
            l_Valor = True
            If value Is Nothing Then value = ""
            If _Valor IsNot Nothing Then
                If Not _Valor.Equals(value) Then
                    _Valor = value
                    OnPropertyChanged("Valor")
                End If
            Else
                _Valor = value
                OnPropertyChanged("Valor")
            End If
        End Set
    End Property
    Protected l_Valor As Boolean
    Protected _Valor As String

    <PropID(Props.Orden)> _
    Public Property Orden() As Integer
        Get
            If l_Orden Then
                Return _Orden
            Else
                Throw NoInicializado("Orden")
            End If
        End Get
        Set(ByVal value As Integer)
            l_Orden = True
            If _Orden <> value Then
                _Orden = value
                OnPropertyChanged("Orden")
            End If
        End Set
    End Property
    Protected l_Orden As Boolean
    Protected _Orden As Integer

#End Region

    ''' <summary>
    ''' Routes xValue by Props ID. Clave and Valor accept Nothing, which their setters turn into an
    ''' empty string. A value that cannot be converted to the property's type throws before lSet is
    ''' assigned.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            Case Props.verialID
                verialID = xValue


            Case Props.Activo
                Activo = xValue

            Case Props.FechaAlta
                ' A Nothing xValue converts to the default Date value and still marks FechaAlta as
                ' loaded; the same holds for FechaModificacion.
                FechaAlta = xValue

            Case Props.FechaModificacion
                FechaModificacion = xValue

            Case Props.Clave
                Clave = xValue

            Case Props.Valor
                Valor = xValue

            Case Props.Orden
                Orden = xValue

            ' IDs outside 1 to 7 change nothing and report lSet False.
            Case Else
                lSet = False
                Exit Sub
        End Select

        ' Set only after the matching setter returns, including when it found the value unchanged.
        lSet = True

    End Sub

End Class
