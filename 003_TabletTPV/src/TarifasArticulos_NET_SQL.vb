' Describes the TarifasArticulos table in three types. TarifasArticulos_NET_SQL lists its typed
' columns and sets the table and alias in Init. TarifasArticulos_NET_List creates that description
' on first use and exposes it to its DatosList base through SQLBase. TarifasArticulos_NET_Row
' holds one record filled through SetValue by numeric Props ID. Its properties throw if read
' before assignment, record a loaded flag on every set, and raise OnPropertyChanged only when the
' value changes.
Imports EvnevioDatos
Imports EvnevioDatos.cFieldSQL
Imports ClasesBase

''' <summary>
''' Column set for TarifasArticulos; each field's type matches the row property of the same name,
''' including the eTarifasArticulos_Opciones enum for Opciones.
''' </summary>
Public Class TarifasArticulos_NET_SQL
    Inherits cDatosSQL

    Public verialID As cFieldSQL(Of Integer)
    Public ID_TarifaPrecioBase As cFieldSQL(Of Integer)
    Public ID_Empresa As cFieldSQL(Of Integer)
    Public ID_Delegacion As cFieldSQL(Of Integer)
    ''' <summary>
    ''' Declared through the imported ClasesBase namespace as cFichaDBBase.eDBStatus, the same type
    ''' that Grupos_NET_SQL writes with its full name.
    ''' </summary>
    Public Activo As cFieldSQL(Of cFichaDBBase.eDBStatus)
    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public Nombre As cFieldSQL(Of String)
    Public Opciones As cFieldSQL(Of eTarifasArticulos_Opciones)

    ''' <summary>
    ''' verialID is handed to the base class as the table identifier.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    ''' <summary>
    ''' The base Init runs first, then the table and alias are set, so these values are the ones in
    ''' effect once Init returns.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        cTabla = xAppTablas.TarifasArticulos
        AliasOriginal = "TarifasArticulos"

    End Sub

End Class

Public Class TarifasArticulos_NET_List
    Inherits DatosList(Of TarifasArticulos_NET_Row)

    Public ReadOnly Property SQL() As TarifasArticulos_NET_SQL
        Get
            ' Lazily created on the first read and reused, so every caller of SQL or SQLBase
            ' shares one description.
            If _SQL Is Nothing Then _SQL = New TarifasArticulos_NET_SQL
            Return _SQL
        End Get
    End Property
    Private _SQL As TarifasArticulos_NET_SQL

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

Public Class TarifasArticulos_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' Props 10 to 13 have no property or SetValue case in this row type, so SetValue returns lSet
    ''' False for them. IDs 1 to 9 must match both the PropID attributes and the Case labels.
    ''' </summary>
    Public Enum Props

        verialID = 1
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4
        Nombre = 5

        ID_TarifaPrecioBase = 6
        ID_Empresa = 7
        ID_Delegacion = 8
        Opciones = 9

        TarifasArticulos_TarifaPrecioBase = 10
        Empresas = 11
        Delegaciones = 12
        EsTarifaAuxiliar = 13

    End Enum

#Region "Declaraciones"

    ''' <summary>
    ''' Follows the shared pattern: the getter throws until the l_ flag is set, and the setter marks
    ''' the property loaded even when the value is unchanged, raising OnPropertyChanged only on a
    ''' difference.
    ''' </summary>
    <PropID(Props.verialID)>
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

    <PropID(Props.Activo)>
    Public Property Activo() As cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal value As cFichaDBBase.eDBStatus)
            l_Activo = True
            If _Activo <> value Then
                _Activo = value
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property
    Protected l_Activo As Boolean
    Protected _Activo As cFichaDBBase.eDBStatus

    <PropID(Props.FechaAlta)>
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

    <PropID(Props.FechaModificacion)>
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
    ''' Nothing becomes an empty string. The first assignment always raises OnPropertyChanged
    ''' because _Nombre starts as Nothing; later ones raise it only on an ordinal, case-sensitive
    ''' difference.
    ''' </summary>
    <PropID(Props.Nombre)>
    Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal value As String)
            l_Nombre = True
            If value Is Nothing Then value = ""
            If _Nombre IsNot Nothing Then
                If Not _Nombre.Equals(value) Then
                    _Nombre = value
                    OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = value
                OnPropertyChanged("Nombre")
            End If
        End Set
    End Property
    Protected l_Nombre As Boolean
    Protected _Nombre As String

    ''' <summary>
    ''' Stored as any Integer; this setter does not compare it with verialID or any other row.
    ''' </summary>
    <PropID(Props.ID_TarifaPrecioBase)>
    Public Property ID_TarifaPrecioBase() As Integer
        Get
            If l_ID_TarifaPrecioBase Then
                Return _ID_TarifaPrecioBase
            Else
                Throw NoInicializado("ID_TarifaPrecioBase")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaPrecioBase = True
            If _ID_TarifaPrecioBase <> value Then
                _ID_TarifaPrecioBase = value
                OnPropertyChanged("ID_TarifaPrecioBase")
            End If
        End Set
    End Property
    Protected l_ID_TarifaPrecioBase As Boolean
    Protected _ID_TarifaPrecioBase As Integer

    <PropID(Props.ID_Empresa)>
    Public Property ID_Empresa() As Integer
        Get
            If l_ID_Empresa Then
                Return _ID_Empresa
            Else
                Throw NoInicializado("ID_Empresa")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Empresa = True
            If _ID_Empresa <> value Then
                _ID_Empresa = value
                OnPropertyChanged("ID_Empresa")
            End If
        End Set
    End Property
    Protected l_ID_Empresa As Boolean
    Protected _ID_Empresa As Integer

    <PropID(Props.ID_Delegacion)>
    Public Property ID_Delegacion() As Integer
        Get
            If l_ID_Delegacion Then
                Return _ID_Delegacion
            Else
                Throw NoInicializado("ID_Delegacion")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Delegacion = True
            If _ID_Delegacion <> value Then
                _ID_Delegacion = value
                OnPropertyChanged("ID_Delegacion")
            End If
        End Set
    End Property
    Protected l_ID_Delegacion As Boolean
    Protected _ID_Delegacion As Integer

    ''' <summary>
    ''' Opciones holds a single eTarifasArticulos_Opciones value; any change to its underlying
    ''' number makes &lt;&gt; true and raises one OnPropertyChanged for the whole value.
    ''' </summary>
    <PropID(Props.Opciones)>
    Public Property Opciones() As eTarifasArticulos_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get
        Set(ByVal value As eTarifasArticulos_Opciones)
            l_Opciones = True
            If _Opciones <> value Then
                _Opciones = value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
    Protected l_Opciones As Boolean
    Protected _Opciones As eTarifasArticulos_Opciones

#End Region

    ''' <summary>
    ''' Routes xValue to the property for nID_Property using implicit conversion from Object.
    ''' Nothing becomes 0, the default Date, or an empty string for Nombre. A value that cannot be
    ''' converted throws and leaves lSet as passed in.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            Case Props.verialID
                verialID = xValue

            Case Props.Activo
                Activo = xValue

            Case Props.FechaAlta
                FechaAlta = xValue

            Case Props.FechaModificacion
                FechaModificacion = xValue

            Case Props.Nombre
                Nombre = xValue

            Case Props.ID_TarifaPrecioBase
                ID_TarifaPrecioBase = xValue

            Case Props.ID_Empresa
                ID_Empresa = xValue

            Case Props.ID_Delegacion
                ID_Delegacion = xValue

            Case Props.Opciones
                Opciones = xValue

            ' IDs not handled above, including 10 to 13, return with lSet False and no property
            ' changed.
            Case Else
                lSet = False
                Exit Sub
        End Select

        ' Reached only after a successful assignment, so True means the value reached a setter,
        ' changed or not.
        lSet = True

    End Sub

End Class
