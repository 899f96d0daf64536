' Maps the ClientesX table into three cooperating types. ClientesX_NET_SQL declares one typed
' cFieldSQL column per field and names its table and alias in Init. ClientesX_NET_List creates
' that SQL description on first use and hands it to its DatosList base through SQLBase.
' ClientesX_NET_Row holds one record, and values reach it through SetValue, which routes an
' integer ID from the Props enum to the matching typed property. Each property keeps a value field
' and an l_ flag, so reading a property that was never assigned throws instead of returning a
' default, and only a real change raises OnPropertyChanged.
Imports EvnevioDatos
Imports EvnevioDatos.cFieldSQL
Imports ClasesBase

''' <summary>
''' Column description for ClientesX: each public cFieldSQL field is one column, and its generic
''' type matches the type of the property of the same name on ClientesX_NET_Row (Integer IDs and
''' days, Decimal discounts, an enum for the TPV conditions).
''' </summary>
Public Class ClientesX_NET_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' verialID is the field IdentificadorTabla hands to the base class, so renaming or retyping it
    ''' also changes what that override returns.
    ''' </summary>
    Public verialID As cFieldSQL(Of Integer)
    Public ID_Cliente As cFieldSQL(Of Integer)
    Public ID_Empresa As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_CuandoPago As cFieldSQL(Of Integer)
    Public ID_Tarifa As cFieldSQL(Of Integer)
    Public ID_TarifaExcepciones As cFieldSQL(Of Integer)
    Public ID_TarifaHotel As cFieldSQL(Of Integer)
    Public DiaPago1 As cFieldSQL(Of Integer)
    Public DiaPago2 As cFieldSQL(Of Integer)
    Public ID_Serie As cFieldSQL(Of Integer)
    Public ID_Agente1 As cFieldSQL(Of Integer)
    Public ID_Agente2 As cFieldSQL(Of Integer)
    Public ID_Agente3 As cFieldSQL(Of Integer)

    ''' <summary>
    ''' The four discount columns are Decimal, matching the Decimal properties DtoLinea to
    ''' DtoEnvases on the row type, so values keep their exact decimal digits.
    ''' </summary>
    Public DtoLinea As cFieldSQL(Of Decimal)
    Public DtoPPago As cFieldSQL(Of Decimal)
    Public DtoTPVTactil As cFieldSQL(Of Decimal)
    Public DtoEnvases As cFieldSQL(Of Decimal)
    ''' <summary>
    ''' Uses the same eClientes_CondicionesTPVTactil enum as the row property, so a value read for
    ''' this column converts directly in SetValue.
    ''' </summary>
    Public CondicionesTPVTactil As cFieldSQL(Of eClientes_CondicionesTPVTactil)

    ''' <summary>
    ''' Supplies verialID as the table identifier; the field is declared in this class, so the
    ''' override and that declaration must change together.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Init runs first and cTabla and AliasOriginal are assigned after it, so these two
    ''' values are the ones in place when Init returns, whatever the base call assigns.
    ''' </summary>
    Protected Overrides Sub Init()

        MyBase.Init()

        cTabla = xAppTablas.ClientesX
        AliasOriginal = "ClientesX"

    End Sub

End Class

''' <summary>
''' Typed list of ClientesX_NET_Row records whose SQL description is a single ClientesX_NET_SQL
''' instance kept for the life of the list.
''' </summary>
Public Class ClientesX_NET_List
    Inherits DatosList(Of ClientesX_NET_Row)

    ''' <summary>
    ''' Read-only from outside: callers can change the fields of the returned object, but the list
    ''' never replaces it.
    ''' </summary>
    Public ReadOnly Property SQL() As ClientesX_NET_SQL
        Get
            ' Created lazily on the first read of SQL or SQLBase; every later read returns the
            ' same instance, so settings made on its fields persist between calls.
            If _SQL Is Nothing Then _SQL = New ClientesX_NET_SQL
            Return _SQL
        End Get
    End Property
    Private _SQL As ClientesX_NET_SQL

    ''' <summary>
    ''' Returns the same lazily created instance typed as cDatosSQL, so the DatosList base and
    ''' callers of SQL work on one shared object.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property

End Class

''' <summary>
''' One ClientesX record. Each property pairs a Protected backing field with an l_ flag that records
''' whether any value has been assigned since the row was created.
''' </summary>
Public Class ClientesX_NET_Row
    Inherits cRowBase

    ''' <summary>
    ''' IDs used both by the PropID attributes and by the Case labels in SetValue; a number must
    ''' stay the same in both places. Values 20 to 27 have no property or SetValue case in this
    ''' class, so SetValue answers lSet False for them.
    ''' </summary>
    Public Enum Props

        verialID = 1

        ID_Cliente = 2
        ID_Empresa = 3
        ID_ComoPago = 4
        ID_CuandoPago = 5
        ID_Tarifa = 6
        ID_TarifaExcepciones = 7
        ID_TarifaHotel = 8

        DtoLinea = 9
        DtoPPago = 10
        DtoTPVTactil = 11
        DtoEnvases = 12
        CondicionesTPVTactil = 13

        ''' <summary>
        ''' DiaPago1 to ID_Agente3 take 14 to 19 although their SQL fields are declared right after
        ''' ID_TarifaHotel; the ID, not the declaration position, links a property to its case.
        ''' </summary>
        DiaPago1 = 14
        DiaPago2 = 15
        ID_Serie = 16
        ID_Agente1 = 17
        ID_Agente2 = 18
        ID_Agente3 = 19

        Clientes = 20
        Empresas = 21
        MetodosPago = 22
        PlazosPago = 23
        TarifasArticulos_Tarifa = 24
        TarifasArticulos_TarifaExcepciones = 25
        TarifaHotel = 26
        Series = 27

    End Enum

#Region "Declaraciones"

    ''' <summary>
    ''' Pattern shared by every property below: the getter returns the backing value only when its
    ''' l_ flag is set and otherwise throws what NoInicializado returns for that name. The setter
    ''' sets the flag before comparing, so assigning the default still marks the property loaded.
    ''' Example: on a new row, verialID = 0 sets l_verialID to True, but _verialID is already 0, so
    ''' no OnPropertyChanged is raised; a later verialID = 5 raises it once.
    ''' </summary>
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
    ''' <summary>
    ''' Separates an unassigned ID from one explicitly set to 0; being Protected, derived rows can
    ''' read or reset it without going through the property.
    ''' </summary>
    Protected l_verialID As Boolean
    Protected _verialID As Integer

    <PropID(Props.ID_Cliente)> _
    Public Property ID_Cliente() As Integer
        Get
            If l_ID_Cliente Then
                Return _ID_Cliente
            Else
                Throw NoInicializado("ID_Cliente")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Cliente = True
            If _ID_Cliente <> value Then
                _ID_Cliente = value
                OnPropertyChanged("ID_Cliente")
            End If
        End Set
    End Property
    Protected l_ID_Cliente As Boolean
    Protected _ID_Cliente As Integer

    <PropID(Props.ID_Empresa)> _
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

    <PropID(Props.ID_ComoPago)> _
    Public Property ID_ComoPago() As Integer
        Get
            If l_ID_ComoPago Then
                Return _ID_ComoPago
            Else
                Throw NoInicializado("ID_ComoPago")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_ComoPago = True
            If _ID_ComoPago <> value Then
                _ID_ComoPago = value
                OnPropertyChanged("ID_ComoPago")
            End If
        End Set
    End Property
    Protected l_ID_ComoPago As Boolean
    Protected _ID_ComoPago As Integer

    <PropID(Props.ID_CuandoPago)> _
    Public Property ID_CuandoPago() As Integer
        Get
            If l_ID_CuandoPago Then
                Return _ID_CuandoPago
            Else
                Throw NoInicializado("ID_CuandoPago")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_CuandoPago = True
            If _ID_CuandoPago <> value Then
                _ID_CuandoPago = value
                OnPropertyChanged("ID_CuandoPago")
            End If
        End Set
    End Property
    Protected l_ID_CuandoPago As Boolean
    Protected _ID_CuandoPago As Integer

    <PropID(Props.ID_Tarifa)> _
    Public Property ID_Tarifa() As Integer
        Get
            If l_ID_Tarifa Then
                Return _ID_Tarifa
            Else
                Throw NoInicializado("ID_Tarifa")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Tarifa = True
            If _ID_Tarifa <> value Then
                _ID_Tarifa = value
                OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property
    Protected l_ID_Tarifa As Boolean
    Protected _ID_Tarifa As Integer

    <PropID(Props.ID_TarifaExcepciones)> _
    Public Property ID_TarifaExcepciones() As Integer
        Get
            If l_ID_TarifaExcepciones Then
                Return _ID_TarifaExcepciones
            Else
                Throw NoInicializado("ID_TarifaExcepciones")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaExcepciones = True
            If _ID_TarifaExcepciones <> value Then
                _ID_TarifaExcepciones = value
                OnPropertyChanged("ID_TarifaExcepciones")
            End If
        End Set
    End Property
    Protected l_ID_TarifaExcepciones As Boolean
    Protected _ID_TarifaExcepciones As Integer

    <PropID(Props.ID_TarifaHotel)> _
    Public Property ID_TarifaHotel() As Integer
        Get
            If l_ID_TarifaHotel Then
                Return _ID_TarifaHotel
            Else
                Throw NoInicializado("ID_TarifaHotel")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_TarifaHotel = True
            If _ID_TarifaHotel <> value Then
                _ID_TarifaHotel = value
                OnPropertyChanged("ID_TarifaHotel")
            End If
        End Set
    End Property
    Protected l_ID_TarifaHotel As Boolean
    Protected _ID_TarifaHotel As Integer

    ''' <summary>
    ''' The &lt;&gt; test on Decimal compares numeric value, so reassigning 5.00 over 5.0 is not a
    ''' change and raises no event.
    ''' </summary>
    <PropID(Props.DtoLinea)> _
    Public Property DtoLinea() As Decimal
        Get
            If l_DtoLinea Then
                Return _DtoLinea
            Else
                Throw NoInicializado("DtoLinea")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_DtoLinea = True
            If _DtoLinea <> value Then
                _DtoLinea = value
                OnPropertyChanged("DtoLinea")
            End If
        End Set
    End Property
    Protected l_DtoLinea As Boolean
    Protected _DtoLinea As Decimal

    <PropID(Props.DtoPPago)> _
    Public Property DtoPPago() As Decimal
        Get
            If l_DtoPPago Then
                Return _DtoPPago
            Else
                Throw NoInicializado("DtoPPago")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_DtoPPago = True
            If _DtoPPago <> value Then
                _DtoPPago = value
                OnPropertyChanged("DtoPPago")
            End If
        End Set
    End Property
    Protected l_DtoPPago As Boolean
    Protected _DtoPPago As Decimal

    <PropID(Props.DtoTPVTactil)> _
    Public Property DtoTPVTactil() As Decimal
        Get
            If l_DtoTPVTactil Then
                Return _DtoTPVTactil
            Else
                Throw NoInicializado("DtoTPVTactil")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_DtoTPVTactil = True
            If _DtoTPVTactil <> value Then
                _DtoTPVTactil = value
                OnPropertyChanged("DtoTPVTactil")
            End If
        End Set
    End Property
    Protected l_DtoTPVTactil As Boolean
    Protected _DtoTPVTactil As Decimal

    <PropID(Props.DtoEnvases)> _
    Public Property DtoEnvases() As Decimal
        Get
            If l_DtoEnvases Then
                Return _DtoEnvases
            Else
                Throw NoInicializado("DtoEnvases")
            End If
        End Get
        Set(ByVal value As Decimal)
            l_DtoEnvases = True
            If _DtoEnvases <> value Then
                _DtoEnvases = value
                OnPropertyChanged("DtoEnvases")
            End If
        End Set
    End Property
    Protected l_DtoEnvases As Boolean
    Protected _DtoEnvases As Decimal

    ''' <summary>
    ''' The enum is compared by its underlying number; an integer converted into it with no named
    ''' member is stored and compared the same way.
    ''' </summary>
    <PropID(Props.CondicionesTPVTactil)> _
    Public Property CondicionesTPVTactil() As eClientes_CondicionesTPVTactil
        Get
            If l_CondicionesTPVTactil Then
                Return _CondicionesTPVTactil
            Else
                Throw NoInicializado("CondicionesTPVTactil")
            End If
        End Get
        Set(ByVal value As eClientes_CondicionesTPVTactil)
            l_CondicionesTPVTactil = True
            If _CondicionesTPVTactil <> value Then
                _CondicionesTPVTactil = value
                OnPropertyChanged("CondicionesTPVTactil")
            End If
        End Set
    End Property
    Protected l_CondicionesTPVTactil As Boolean
    Protected _CondicionesTPVTactil As eClientes_CondicionesTPVTactil

    ''' <summary>
    ''' DiaPago1 and DiaPago2 accept any Integer; no range is checked here, so a value such as 0 or
    ''' 40 is stored as given.
    ''' </summary>
    <PropID(Props.DiaPago1)> _
    Public Property DiaPago1() As Integer
        Get
            If l_DiaPago1 Then
                Return _DiaPago1
            Else
                Throw NoInicializado("DiaPago1")
            End If
        End Get
        Set(ByVal value As Integer)
            l_DiaPago1 = True
            If _DiaPago1 <> value Then
                _DiaPago1 = value
                OnPropertyChanged("DiaPago1")
            End If
        End Set
    End Property
    Protected l_DiaPago1 As Boolean
    Protected _DiaPago1 As Integer

    <PropID(Props.DiaPago2)> _
    Public Property DiaPago2() As Integer
        Get
            If l_DiaPago2 Then
                Return _DiaPago2
            Else
                Throw NoInicializado("DiaPago2")
            End If
        End Get
        Set(ByVal value As Integer)
            l_DiaPago2 = True
            If _DiaPago2 <> value Then
                _DiaPago2 = value
                OnPropertyChanged("DiaPago2")
            End If
        End Set
    End Property
    Protected l_DiaPago2 As Boolean
    Protected _DiaPago2 As Integer

    <PropID(Props.ID_Serie)> _
    Public Property ID_Serie() As Integer
        Get
            If l_ID_Serie Then
                Return _ID_Serie
            Else
                Throw NoInicializado("ID_Serie")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Serie = True
            If _ID_Serie <> value Then
                _ID_Serie = value
                OnPropertyChanged("ID_Serie")
            End If
        End Set
    End Property
    Protected l_ID_Serie As Boolean
    Protected _ID_Serie As Integer

    <PropID(Props.ID_Agente1)> _
    Public Property ID_Agente1() As Integer
        Get
            If l_ID_Agente1 Then
                Return _ID_Agente1
            Else
                Throw NoInicializado("ID_Agente1")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Agente1 = True
            If _ID_Agente1 <> value Then
                _ID_Agente1 = value
                OnPropertyChanged("ID_Agente1")
            End If
        End Set
    End Property
    Protected l_ID_Agente1 As Boolean
    Protected _ID_Agente1 As Integer

    <PropID(Props.ID_Agente2)> _
    Public Property ID_Agente2() As Integer
        Get
            If l_ID_Agente2 Then
                Return _ID_Agente2
            Else
                Throw NoInicializado("ID_Agente2")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Agente2 = True
            If _ID_Agente2 <> value Then
                _ID_Agente2 = value
                OnPropertyChanged("ID_Agente2")
            End If
        End Set
    End Property
    Protected l_ID_Agente2 As Boolean
    Protected _ID_Agente2 As Integer

    <PropID(Props.ID_Agente3)> _
    Public Property ID_Agente3() As Integer
        Get
            If l_ID_Agente3 Then
                Return _ID_Agente3
            Else
                Throw NoInicializado("ID_Agente3")
            End If
        End Get
        Set(ByVal value As Integer)
            l_ID_Agente3 = True
            If _ID_Agente3 <> value Then
                _ID_Agente3 = value
                OnPropertyChanged("ID_Agente3")
            End If
        End Set
    End Property
    Protected l_ID_Agente3 As Boolean
    Protected _ID_Agente3 As Integer

#End Region

    ''' <summary>
    ''' Assigns xValue to the property whose Props ID equals nID_Property and reports through lSet
    ''' whether the ID was handled. Each assignment from Object relies on Visual Basic implicit
    ''' conversion, so a boxed Long in range or a numeric string becomes an Integer. A value that
    ''' cannot convert throws, and the method then exits leaving lSet as the caller passed it.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)

        Select Case nID_Property
            Case Props.verialID
                ' A Nothing xValue converts to 0 here, as in every Integer and Decimal case, and
                ' that still marks the property as loaded.
                verialID = xValue

                ' Clientes
            Case Props.ID_Cliente
                ID_Cliente = xValue

            Case Props.ID_Empresa
                ID_Empresa = xValue

            Case Props.ID_ComoPago
                ID_ComoPago = xValue

            Case Props.ID_CuandoPago
                ID_CuandoPago = xValue

            Case Props.ID_Tarifa
                ID_Tarifa = xValue

            Case Props.ID_TarifaExcepciones
                ID_TarifaExcepciones = xValue

            Case Props.ID_TarifaHotel
                ID_TarifaHotel = xValue

                ' ClientesX
            Case Props.DtoLinea
                DtoLinea = xValue

            Case Props.DtoPPago
                DtoPPago = xValue

            Case Props.DtoTPVTactil
                DtoTPVTactil = xValue

            Case Props.DtoEnvases
                DtoEnvases = xValue

            Case Props.CondicionesTPVTactil
                ' The Object is converted to the enum type before the setter runs, so a boxed
                ' Integer 2 is stored as the enum value with number 2.
                CondicionesTPVTactil = xValue

                ' Ampliación de Clientes
            Case Props.DiaPago1
                DiaPago1 = xValue

            Case Props.DiaPago2
                DiaPago2 = xValue

            Case Props.ID_Serie
                ID_Serie = xValue

            Case Props.ID_Agente1
                ID_Agente1 = xValue

            Case Props.ID_Agente2
                ID_Agente2 = xValue

            Case Props.ID_Agente3
                ID_Agente3 = xValue

            ' Unknown IDs leave every property untouched and return early with lSet False.
            Case Else
                lSet = False
                Exit Sub
        End Select

        ' Reached only after a successful assignment; a setter that found the value unchanged
        ' still counts as set.
        lSet = True

    End Sub

End Class
