Imports ClasesBase.cFichaDBBase.EDBStatus
''' <summary>
''' One row of the PDAs table. Every scalar column has a value field and an l_ flag recording
''' that it was assigned at least once. Reading a column whose flag is still False throws
''' instead of returning a default. Setters raise a change notice only when the stored value
''' actually changes. The two reference properties follow different rules, noted on them.
''' </summary>
Public Class PDAs_NET_Row
    Inherits EvnevioDatos.cRowBase

#Region " Properties "
    ''' <summary>
    ''' These numbers are the keys shared by the PropID attributes and the Case labels in
    ''' SetValue. Changing or reusing one breaks the link between a property and its Case.
    ''' Members 1 to 68 map to stored columns; 69 onward name references to other rows.
    ''' </summary>
    Public Enum Props
        ''' <summary>
        ''' Each value is written out with "= n", so moving or regrouping these lines leaves every
        ''' number the same. Only editing the number itself changes it. No member has the value 0,
        ''' so a SetValue call with 0 finds no Case and reports lSet = False.
        ''' </summary>
        evnevioID = 1
        ''' <summary>
        ''' Activo is the only column typed as an enum; every other column is Integer, Date or
        ''' String. Its number is 2, yet its flag and value fields are declared after all the
        ''' Integer fields, so field order does not follow Props order.
        ''' </summary>
        Activo = 2
        FechaAlta = 3
        FechaModificacion = 4

        ''' <summary>
        ''' Members 5 to 7 are String columns. So are 22, 30, 37, 38, 67 and 68, nine in all. These
        ''' are the Cases in SetValue that cast to String, and their setters replace Nothing with
        ''' "".
        ''' </summary>
        Nombre = 5
        Clave = 6
        DireccionIP = 7

        ''' <summary>
        ''' Members 8 to 15 hold plain Integer IDs. Only ID_Serie (11) and ID_AreaVenta (14) have a
        ''' reference property on this class; the other six are stored as numbers only.
        ''' </summary>
        ID_Puesto = 8
        ID_PuestoAlternativo = 9
        ID_Usuario = 10
        ID_Serie = 11
        ID_Almacen = 12
        ID_AlmacenPedidos = 13
        ID_AreaVenta = 14
        ID_AreaCompra = 15

        ''' <summary>
        ''' The three tariff slots are 16 to 18. Each has a reference entry further down (76, 77,
        ''' 78), and none of those entries has a property or a SetValue Case here.
        ''' </summary>
        ID_Tarifa = 16
        ID_Tarifa2 = 17
        ID_Tarifa3 = 18

        ''' <summary>
        ''' Members 19 to 21 are Integer flag columns. FlagsCabecera (38) shares the word but is a
        ''' String column, so it follows the string rules, not the Integer comparison.
        ''' </summary>
        Flags_Opciones = 19
        Flags_Procesos = 20
        Flags_Importacion = 21

        RutaExportacion = 22
        CampoBusqueda = 23
        ''' <summary>
        ''' Comisionistas (24) is a stored Integer column. Comisionistas_Agente1 and
        ''' Comisionistas_Agente2 (79, 80) are reference entries with no property, so passing 79 or
        ''' 80 to SetValue does not touch this column and reports lSet = False.
        ''' </summary>
        Comisionistas = 24

        ''' <summary>
        ''' ID_Agente1 and ID_Agente2 (25, 26) match by name the reference entries 79 and 80, and
        ''' ID_Transportista (27) matches 81. This class keeps only the numbers.
        ''' </summary>
        ID_Agente1 = 25
        ID_Agente2 = 26
        ID_Transportista = 27

        ''' <summary>
        ''' The printer columns are 28 to 31: three Integers and one String, ParametrosImpresora
        ''' (30).
        ''' </summary>
        TipoImpresora = 28
        PuertoImpresora = 29
        ParametrosImpresora = 30
        AnchoImpresora = 31

        ''' <summary>
        ''' The header layout columns are 32 to 38: five Integer counts followed by two String
        ''' columns, TextoCabecera and FlagsCabecera.
        ''' </summary>
        LineasCabecera = 32
        LineasAntesCabecera = 33
        LineasDespuesCabecera = 34
        LineasDespuesFinal = 35
        LineaCorte = 36
        TextoCabecera = 37
        FlagsCabecera = 38

        ''' <summary>
        ''' Each print layout block takes three consecutive numbers in the order line, column, size,
        ''' starting at 39. Counting Barras as block 0, block k starts at 39 + 3k. Total is block 7,
        ''' so it spans 60 to 62, which matches the members below.
        ''' </summary>
        CfgPrnLin_Barras = 39
        CfgPrnCol_Barras = 40
        CfgPrnSize_Barras = 41

        CfgPrnLin_Nombre = 42
        CfgPrnCol_Nombre = 43
        CfgPrnSize_Nombre = 44

        CfgPrnLin_Precio = 45
        CfgPrnCol_Precio = 46
        CfgPrnSize_Precio = 47

        CfgPrnLin_Uds = 48
        CfgPrnCol_Uds = 49
        CfgPrnSize_Uds = 50

        CfgPrnLin_Regalo = 51
        CfgPrnCol_Regalo = 52
        CfgPrnSize_Regalo = 53

        CfgPrnLin_Dto = 54
        CfgPrnCol_Dto = 55
        CfgPrnSize_Dto = 56

        CfgPrnLin_IVA = 57
        CfgPrnCol_IVA = 58
        CfgPrnSize_IVA = 59

        CfgPrnLin_Total = 60
        CfgPrnCol_Total = 61
        CfgPrnSize_Total = 62

        ''' <summary>
        ''' The decimal counts, 63 to 66, break the triple pattern. There are four of them, for
        ''' Precio, Uds, Dto and IVA only. The Barras, Nombre, Regalo and Total blocks have no
        ''' decimal column.
        ''' </summary>
        CfgPrnDecs_Precio = 63
        CfgPrnDecs_Uds = 64
        CfgPrnDecs_Dto = 65
        CfgPrnDecs_IVA = 66

        ''' <summary>
        ''' Comentario (67) and Zonas (68) are the last stored columns. 68 is the highest number
        ''' that has both a value field and an l_ flag.
        ''' </summary>
        Comentario = 67
        Zonas = 68

        ' Referencias:
        Puestos = 69
        ''' <summary>
        ''' Of the reference entries, only Series and AreasVenta have properties on this class.
        ''' Only Series is accepted by SetValue.
        ''' </summary>
        Puestos_PuestoAlternativo = 70
        ''' <summary>
        ''' Usuarios (71) appears only in this enum. It has no property and no SetValue Case, so an
        ''' ID of 71 reaches Case Else.
        ''' </summary>
        Usuarios = 71
        ''' <summary>
        ''' Series (72) is the one reference number SetValue accepts. That Case casts the value to
        ''' Series_NET_Row and runs the Series setter.
        ''' </summary>
        Series = 72
        Almacenes = 73
        ''' <summary>
        ''' AreasVenta (74) is used by the PropID attribute on the AreasVenta property but not by
        ''' SetValue. Assigning it by number reports lSet = False; assigning the property directly
        ''' works.
        ''' </summary>
        AreasVenta = 74
        AreasCompra = 75
        ''' <summary>
        ''' The reference entries 76 to 78 match by name the three tariff ID columns 16 to 18.
        ''' </summary>
        TarifasArticulos_Tarifa = 76
        TarifasArticulos_Tarifa2 = 77
        TarifasArticulos_Tarifa3 = 78
        Comisionistas_Agente1 = 79
        Comisionistas_Agente2 = 80
        ''' <summary>
        ''' Transportistas (81) is the highest member. Any nID_Property above 81 or below 1 has no
        ''' enum member and lands in Case Else.
        ''' </summary>
        Transportistas = 81
    End Enum

#End Region

#Region " Campos de la tabla "
    '  dtsTPV.PDAs:

    Protected l_evnevioID As Boolean
    ''' <summary>
    ''' All flags start False, so a new row throws on every scalar read until that column has
    ''' been loaded or assigned. The fields are Protected: code that writes them directly skips
    ''' both the flag and the change notice, so flag and value must be kept in step by hand.
    ''' </summary>
    Protected l_ID_Puesto As Boolean
    ''' <summary>
    ''' Each column has its own Boolean flag, and no flags are packed together. Setting one never
    ''' touches another, so a partly loaded row can hold any mix of True and False.
    ''' </summary>
    Protected l_ID_PuestoAlternativo As Boolean
    Protected l_ID_Usuario As Boolean
    Protected l_ID_Serie As Boolean
    Protected l_ID_Almacen As Boolean
    Protected l_ID_AlmacenPedidos As Boolean
    Protected l_ID_AreaVenta As Boolean
    Protected l_ID_AreaCompra As Boolean
    Protected l_ID_Tarifa As Boolean
    Protected l_ID_Tarifa2 As Boolean
    Protected l_ID_Tarifa3 As Boolean
    Protected l_Flags_Opciones As Boolean
    Protected l_Flags_Procesos As Boolean
    Protected l_Flags_Importacion As Boolean
    Protected l_CampoBusqueda As Boolean
    Protected l_Comisionistas As Boolean
    Protected l_ID_Agente1 As Boolean
    Protected l_ID_Agente2 As Boolean
    Protected l_ID_Transportista As Boolean
    Protected l_TipoImpresora As Boolean
    Protected l_PuertoImpresora As Boolean
    Protected l_AnchoImpresora As Boolean
    Protected l_LineasCabecera As Boolean
    Protected l_LineasAntesCabecera As Boolean
    Protected l_LineasDespuesCabecera As Boolean
    Protected l_LineasDespuesFinal As Boolean
    Protected l_LineaCorte As Boolean
    Protected l_CfgPrnLin_Barras As Boolean
    Protected l_CfgPrnCol_Barras As Boolean
    Protected l_CfgPrnSize_Barras As Boolean
    Protected l_CfgPrnLin_Nombre As Boolean
    Protected l_CfgPrnCol_Nombre As Boolean
    Protected l_CfgPrnSize_Nombre As Boolean
    Protected l_CfgPrnLin_Precio As Boolean
    Protected l_CfgPrnCol_Precio As Boolean
    Protected l_CfgPrnSize_Precio As Boolean
    Protected l_CfgPrnLin_Uds As Boolean
    Protected l_CfgPrnCol_Uds As Boolean
    Protected l_CfgPrnSize_Uds As Boolean
    Protected l_CfgPrnLin_Regalo As Boolean
    Protected l_CfgPrnCol_Regalo As Boolean
    Protected l_CfgPrnSize_Regalo As Boolean
    Protected l_CfgPrnLin_Dto As Boolean
    Protected l_CfgPrnCol_Dto As Boolean
    Protected l_CfgPrnSize_Dto As Boolean
    Protected l_CfgPrnLin_IVA As Boolean
    Protected l_CfgPrnCol_IVA As Boolean
    Protected l_CfgPrnSize_IVA As Boolean
    Protected l_CfgPrnLin_Total As Boolean
    Protected l_CfgPrnCol_Total As Boolean
    Protected l_CfgPrnSize_Total As Boolean
    Protected l_CfgPrnDecs_Precio As Boolean
    Protected l_CfgPrnDecs_Uds As Boolean
    Protected l_CfgPrnDecs_Dto As Boolean
    Protected l_CfgPrnDecs_IVA As Boolean
    ''' <summary>
    ''' From here the flags follow the order of the value fields: Integers first, then Activo, the
    ''' Dates and the Strings. This is not the Props order, where Activo is 2 and the Strings start
    ''' at 5.
    ''' </summary>
    Protected l_Activo As Boolean
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_Nombre As Boolean
    Protected l_Clave As Boolean
    Protected l_DireccionIP As Boolean
    Protected l_RutaExportacion As Boolean
    Protected l_ParametrosImpresora As Boolean
    Protected l_TextoCabecera As Boolean
    Protected l_FlagsCabecera As Boolean
    Protected l_Comentario As Boolean
    Protected l_Zonas As Boolean

    ''' <summary>
    ''' Value fields start at 0, Date.MinValue or Nothing. The setters compare against these, so
    ''' assigning 0 to a new Integer column marks it loaded but raises no change notice.
    ''' </summary>
    Protected _evnevioID As Integer
    ''' <summary>
    ''' Every Integer field starts at 0 and afterwards holds whatever the setter last stored.
    ''' Because 0 is both the starting value and a legal stored value, only the l_ flag shows
    ''' whether a 0 was actually loaded.
    ''' </summary>
    Protected _ID_Puesto As Integer
    Protected _ID_PuestoAlternativo As Integer
    Protected _ID_Usuario As Integer
    Protected _ID_Serie As Integer
    Protected _ID_Almacen As Integer
    Protected _ID_AlmacenPedidos As Integer
    Protected _ID_AreaVenta As Integer
    Protected _ID_AreaCompra As Integer
    Protected _ID_Tarifa As Integer
    Protected _ID_Tarifa2 As Integer
    Protected _ID_Tarifa3 As Integer
    Protected _Flags_Opciones As Integer
    Protected _Flags_Procesos As Integer
    Protected _Flags_Importacion As Integer
    Protected _CampoBusqueda As Integer
    Protected _Comisionistas As Integer
    Protected _ID_Agente1 As Integer
    Protected _ID_Agente2 As Integer
    Protected _ID_Transportista As Integer
    Protected _TipoImpresora As Integer
    Protected _PuertoImpresora As Integer
    Protected _AnchoImpresora As Integer
    Protected _LineasCabecera As Integer
    Protected _LineasAntesCabecera As Integer
    Protected _LineasDespuesCabecera As Integer
    Protected _LineasDespuesFinal As Integer
    Protected _LineaCorte As Integer
    Protected _CfgPrnLin_Barras As Integer
    Protected _CfgPrnCol_Barras As Integer
    Protected _CfgPrnSize_Barras As Integer
    Protected _CfgPrnLin_Nombre As Integer
    Protected _CfgPrnCol_Nombre As Integer
    Protected _CfgPrnSize_Nombre As Integer
    Protected _CfgPrnLin_Precio As Integer
    Protected _CfgPrnCol_Precio As Integer
    Protected _CfgPrnSize_Precio As Integer
    Protected _CfgPrnLin_Uds As Integer
    Protected _CfgPrnCol_Uds As Integer
    Protected _CfgPrnSize_Uds As Integer
    Protected _CfgPrnLin_Regalo As Integer
    Protected _CfgPrnCol_Regalo As Integer
    Protected _CfgPrnSize_Regalo As Integer
    Protected _CfgPrnLin_Dto As Integer
    Protected _CfgPrnCol_Dto As Integer
    Protected _CfgPrnSize_Dto As Integer
    Protected _CfgPrnLin_IVA As Integer
    Protected _CfgPrnCol_IVA As Integer
    Protected _CfgPrnSize_IVA As Integer
    Protected _CfgPrnLin_Total As Integer
    Protected _CfgPrnCol_Total As Integer
    Protected _CfgPrnSize_Total As Integer
    Protected _CfgPrnDecs_Precio As Integer
    Protected _CfgPrnDecs_Uds As Integer
    Protected _CfgPrnDecs_Dto As Integer
    Protected _CfgPrnDecs_IVA As Integer
    ''' <summary>
    ''' Holds the enum's zero value until Activo is assigned. The getter still throws until then
    ''' because l_Activo is False.
    ''' </summary>
    Protected _Activo As ClasesBase.cFichaDBBase.eDBStatus
    ''' <summary>
    ''' A new row's dates hold Date.MinValue. SetValue with Nothing also converts to Date.MinValue,
    ''' so that load marks FechaAlta as set but raises no change notice, because the stored value
    ''' does not change.
    ''' </summary>
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    ''' <summary>
    ''' Unlike the Integer and Date fields, the String fields start as Nothing, a value no setter
    ''' ever stores. A subclass that writes Nothing into one directly sends the next setter call
    ''' down the first-assignment branch, which stores and notifies without comparing.
    ''' </summary>
    Protected _Nombre As String
    Protected _Clave As String
    Protected _DireccionIP As String
    Protected _RutaExportacion As String
    Protected _ParametrosImpresora As String
    Protected _TextoCabecera As String
    Protected _FlagsCabecera As String
    Protected _Comentario As String
    Protected _Zonas As String

    ' Referencias:
    Protected _Series As Series_NET_Row
    ''' <summary>
    ''' In the code shown, the two reference fields are written only by their own setters, and each
    ''' setter calls ChangeHandlers before the write. Writing a reference field directly from a
    ''' subclass would skip that call and the notice.
    ''' </summary>
    Protected _AreasVenta As AreasVenta_NET_Row
#End Region

#Region " Propiedades "

    ''' <summary>
    ''' PropID ties this property to Props.evnevioID, and SetValue has a matching Case. A new
    ''' column needs all four: a Props member, a flag and value field, a property with this
    ''' attribute, and a Case in SetValue.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.evnevioID)>
    Public Property evnevioID() As Integer
        Get
            ' An unset column is an error, not 0. A partially loaded row therefore fails at
            ' the first read of a missing column rather than returning a silent default.
            If l_evnevioID Then
                Return _evnevioID
            Else
                ' The column name is passed as a string literal, and so is the name given to
                ' OnPropertyChanged below. Renaming the property updates neither literal, so both
                ' must be edited by hand along with the Props member and the SetValue Case.
                Throw NoInicializado("evnevioID")
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The flag is set before the comparison, so assigning the value already held (for
            ' example 0 on a new row) still marks the column as loaded.
            l_evnevioID = True
            ' With 5 stored, assigning 5 sets the flag and returns with no notice. Assigning 6
            ' stores 6 and raises one notice for "evnevioID". Every Integer setter below uses the
            ' same comparison.
            If _evnevioID <> Value Then
                _evnevioID = Value

                ' Raised after the field is updated, so a handler that reads evnevioID sees
                ' the new value. No notice is raised when the value is unchanged.
                Me.OnPropertyChanged("evnevioID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Imports at the top names EDBStatus. Visual Basic identifiers are case-insensitive, so
    ''' that is the same enum written here as eDBStatus. SetValue with Nothing gives the enum's zero
    ''' value, which equals the initial field, so Activo becomes loaded without a notice.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Activo)>
    Public Property Activo() As ClasesBase.cFichaDBBase.eDBStatus
        Get
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal Value As ClasesBase.cFichaDBBase.eDBStatus)
            l_Activo = True
            ' Enum values are compared by their underlying numbers. A value with no named
            ' member is stored as given.
            If _Activo <> Value Then
                _Activo = Value

                Me.OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.FechaAlta)>
    Public Property FechaAlta() As Date
        Get
            ' Once the flag is set, the getter returns the field unchanged. A FechaAlta loaded
            ' from Nothing therefore reads back as Date.MinValue instead of throwing, and a caller
            ' can tell it from a real date only by its value.
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaAlta = True
            ' Date equality compares ticks and ignores Kind. Assigning the same instant with a
            ' different Kind raises no notice and keeps the old Kind in the field.
            If _FechaAlta <> Value Then
                _FechaAlta = Value

                Me.OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FechaModificacion follows the same rules as FechaAlta. No setter in this class updates it,
    ''' so assigning any other column leaves it as it was.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.FechaModificacion)>
    Public Property FechaModificacion() As Date
        Get
            If l_FechaModificacion Then
                Return _FechaModificacion
            Else
                Throw NoInicializado("FechaModificacion")
            End If
        End Get
        Set(ByVal Value As Date)
            l_FechaModificacion = True
            If _FechaModificacion <> Value Then
                _FechaModificacion = Value

                Me.OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each String property stores the given reference after replacing Nothing with "". No
    ''' trimming, length limit or normalisation is applied, so the stored text is exactly what was
    ''' assigned.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Nombre)>
    Public Property Nombre() As String
        Get
            If l_Nombre Then
                Return _Nombre
            Else
                Throw NoInicializado("Nombre")
            End If
        End Get
        Set(ByVal Value As String)
            l_Nombre = True
            ' Nothing is stored as "", so after any assignment this getter never returns
            ' Nothing. Every String column below does the same.
            If Value Is Nothing Then Value = ""
            ' A column never assigned still holds Nothing. Its first assignment therefore
            ' always stores and notifies, even when the value is "".
            If _Nombre IsNot Nothing Then
                ' String.Equals is an ordinal, case-sensitive comparison. Changing "abc" to
                ' "ABC" counts as a change and raises the notice.
                If Not _Nombre.Equals(Value) Then
                    _Nombre = Value

                    Me.OnPropertyChanged("Nombre")
                End If
            Else
                _Nombre = Value

                Me.OnPropertyChanged("Nombre")
            End If
        End Set
    End Property

    ''' <summary>
    ''' On a new row, Clave = Nothing stores "" and notifies, because the field still held Nothing.
    ''' A second Clave = "" then compares equal and raises nothing.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Clave)>
    Public Property Clave() As String
        Get
            If l_Clave Then
                Return _Clave
            Else
                Throw NoInicializado("Clave")
            End If
        End Get
        Set(ByVal Value As String)
            l_Clave = True
            If Value Is Nothing Then Value = ""
            If _Clave IsNot Nothing Then
                If Not _Clave.Equals(Value) Then
                    _Clave = Value

                    Me.OnPropertyChanged("Clave")
                End If
            Else
                _Clave = Value

                Me.OnPropertyChanged("Clave")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any text is accepted with no format check. The comparison is exact, so a value that differs
    ''' only by a trailing space counts as a change and raises a notice.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.DireccionIP)>
    Public Property DireccionIP() As String
        Get
            If l_DireccionIP Then
                Return _DireccionIP
            Else
                Throw NoInicializado("DireccionIP")
            End If
        End Get
        Set(ByVal Value As String)
            l_DireccionIP = True
            If Value Is Nothing Then Value = ""
            If _DireccionIP IsNot Nothing Then
                If Not _DireccionIP.Equals(Value) Then
                    _DireccionIP = Value

                    Me.OnPropertyChanged("DireccionIP")
                End If
            Else
                _DireccionIP = Value

                Me.OnPropertyChanged("DireccionIP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID columns hold plain numbers. This class gives 0 no special meaning and does not check
    ''' that the ID exists.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_Puesto)>
    Public Property ID_Puesto() As Integer
        Get
            If l_ID_Puesto Then
                Return _ID_Puesto
            Else
                Throw NoInicializado("ID_Puesto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Puesto = True
            If _ID_Puesto <> Value Then
                _ID_Puesto = Value

                Me.OnPropertyChanged("ID_Puesto")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing links this column to ID_Puesto. Both may hold the same number, and setting one never
    ''' changes the other.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_PuestoAlternativo)>
    Public Property ID_PuestoAlternativo() As Integer
        Get
            If l_ID_PuestoAlternativo Then
                Return _ID_PuestoAlternativo
            Else
                Throw NoInicializado("ID_PuestoAlternativo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_PuestoAlternativo = True
            If _ID_PuestoAlternativo <> Value Then
                _ID_PuestoAlternativo = Value

                Me.OnPropertyChanged("ID_PuestoAlternativo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the number is kept. Props.Usuarios (71) has no property here, so there is no row object
    ''' to keep in step with this ID.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_Usuario)>
    Public Property ID_Usuario() As Integer
        Get
            If l_ID_Usuario Then
                Return _ID_Usuario
            Else
                Throw NoInicializado("ID_Usuario")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Usuario = True
            If _ID_Usuario <> Value Then
                _ID_Usuario = Value

                Me.OnPropertyChanged("ID_Usuario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Serie and the Series reference are independent. Setting one changes neither the
    ''' other's value nor raises its notice.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_Serie)>
    Public Property ID_Serie() As Integer
        Get
            If l_ID_Serie Then
                Return _ID_Serie
            Else
                Throw NoInicializado("ID_Serie")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Serie = True
            If _ID_Serie <> Value Then
                _ID_Serie = Value

                Me.OnPropertyChanged("ID_Serie")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_Almacen and ID_AlmacenPedidos are separate columns with separate flags. Setting one
    ''' neither copies nor defaults the other, so a row can have either one loaded without the
    ''' other.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_Almacen)>
    Public Property ID_Almacen() As Integer
        Get
            If l_ID_Almacen Then
                Return _ID_Almacen
            Else
                Throw NoInicializado("ID_Almacen")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Almacen = True
            If _ID_Almacen <> Value Then
                _ID_Almacen = Value

                Me.OnPropertyChanged("ID_Almacen")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_AlmacenPedidos)>
    Public Property ID_AlmacenPedidos() As Integer
        Get
            If l_ID_AlmacenPedidos Then
                Return _ID_AlmacenPedidos
            Else
                Throw NoInicializado("ID_AlmacenPedidos")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_AlmacenPedidos = True
            If _ID_AlmacenPedidos <> Value Then
                _ID_AlmacenPedidos = Value

                Me.OnPropertyChanged("ID_AlmacenPedidos")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ID_AreaVenta and the AreasVenta reference are independent in the same way. Each must be
    ''' set on its own.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_AreaVenta)>
    Public Property ID_AreaVenta() As Integer
        Get
            If l_ID_AreaVenta Then
                Return _ID_AreaVenta
            Else
                Throw NoInicializado("ID_AreaVenta")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_AreaVenta = True
            If _ID_AreaVenta <> Value Then
                _ID_AreaVenta = Value

                Me.OnPropertyChanged("ID_AreaVenta")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike ID_AreaVenta, this ID has no reference property. No property or SetValue Case in this
    ''' class uses Props.AreasCompra (75).
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_AreaCompra)>
    Public Property ID_AreaCompra() As Integer
        Get
            If l_ID_AreaCompra Then
                Return _ID_AreaCompra
            Else
                Throw NoInicializado("ID_AreaCompra")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_AreaCompra = True
            If _ID_AreaCompra <> Value Then
                _ID_AreaCompra = Value

                Me.OnPropertyChanged("ID_AreaCompra")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The three tariff IDs are independent slots. Neither order nor uniqueness among ID_Tarifa,
    ''' ID_Tarifa2 and ID_Tarifa3 is enforced, so all three may hold the same value.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ID_Tarifa)>
    Public Property ID_Tarifa() As Integer
        Get
            If l_ID_Tarifa Then
                Return _ID_Tarifa
            Else
                Throw NoInicializado("ID_Tarifa")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tarifa = True
            If _ID_Tarifa <> Value Then
                _ID_Tarifa = Value

                Me.OnPropertyChanged("ID_Tarifa")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_Tarifa2)>
    Public Property ID_Tarifa2() As Integer
        Get
            If l_ID_Tarifa2 Then
                Return _ID_Tarifa2
            Else
                Throw NoInicializado("ID_Tarifa2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tarifa2 = True
            If _ID_Tarifa2 <> Value Then
                _ID_Tarifa2 = Value

                Me.OnPropertyChanged("ID_Tarifa2")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_Tarifa3)>
    Public Property ID_Tarifa3() As Integer
        Get
            If l_ID_Tarifa3 Then
                Return _ID_Tarifa3
            Else
                Throw NoInicializado("ID_Tarifa3")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Tarifa3 = True
            If _ID_Tarifa3 <> Value Then
                _ID_Tarifa3 = Value

                Me.OnPropertyChanged("ID_Tarifa3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as one Integer. Any value, negatives included, is accepted as given, and no bit
    ''' is interpreted here.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Flags_Opciones)>
    Public Property Flags_Opciones() As Integer
        Get
            If l_Flags_Opciones Then
                Return _Flags_Opciones
            Else
                Throw NoInicializado("Flags_Opciones")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Flags_Opciones = True
            If _Flags_Opciones <> Value Then
                _Flags_Opciones = Value

                Me.OnPropertyChanged("Flags_Opciones")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter compares the whole Integer. Turning on one bit, for example going from 5 to 7,
    ''' counts as one change and raises one notice for the whole column, not for that bit.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Flags_Procesos)>
    Public Property Flags_Procesos() As Integer
        Get
            If l_Flags_Procesos Then
                Return _Flags_Procesos
            Else
                Throw NoInicializado("Flags_Procesos")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Flags_Procesos = True
            If _Flags_Procesos <> Value Then
                _Flags_Procesos = Value

                Me.OnPropertyChanged("Flags_Procesos")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.Flags_Importacion)>
    Public Property Flags_Importacion() As Integer
        Get
            If l_Flags_Importacion Then
                Return _Flags_Importacion
            Else
                Throw NoInicializado("Flags_Importacion")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Flags_Importacion = True
            If _Flags_Importacion <> Value Then
                _Flags_Importacion = Value

                Me.OnPropertyChanged("Flags_Importacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The path is stored as plain text, and the comparison is case-sensitive. Two spellings that
    ''' differ only in letter case therefore count as different values and raise a notice.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.RutaExportacion)>
    Public Property RutaExportacion() As String
        Get
            If l_RutaExportacion Then
                Return _RutaExportacion
            Else
                Throw NoInicializado("RutaExportacion")
            End If
        End Get
        Set(ByVal Value As String)
            l_RutaExportacion = True
            If Value Is Nothing Then Value = ""
            If _RutaExportacion IsNot Nothing Then
                If Not _RutaExportacion.Equals(Value) Then
                    _RutaExportacion = Value

                    Me.OnPropertyChanged("RutaExportacion")
                End If
            Else
                _RutaExportacion = Value

                Me.OnPropertyChanged("RutaExportacion")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CampoBusqueda is stored as a plain Integer. This class does not check it against any list of
    ''' columns or fields.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CampoBusqueda)>
    Public Property CampoBusqueda() As Integer
        Get
            If l_CampoBusqueda Then
                Return _CampoBusqueda
            Else
                Throw NoInicializado("CampoBusqueda")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CampoBusqueda = True
            If _CampoBusqueda <> Value Then
                _CampoBusqueda = Value

                Me.OnPropertyChanged("CampoBusqueda")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comisionistas is a stored Integer column separate from ID_Agente1 and ID_Agente2. Setting it
    ''' leaves both agent IDs unchanged.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Comisionistas)>
    Public Property Comisionistas() As Integer
        Get
            If l_Comisionistas Then
                Return _Comisionistas
            Else
                Throw NoInicializado("Comisionistas")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_Comisionistas = True
            If _Comisionistas <> Value Then
                _Comisionistas = Value

                Me.OnPropertyChanged("Comisionistas")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_Agente1)>
    Public Property ID_Agente1() As Integer
        Get
            If l_ID_Agente1 Then
                Return _ID_Agente1
            Else
                Throw NoInicializado("ID_Agente1")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente1 = True
            If _ID_Agente1 <> Value Then
                _ID_Agente1 = Value

                Me.OnPropertyChanged("ID_Agente1")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_Agente2)>
    Public Property ID_Agente2() As Integer
        Get
            If l_ID_Agente2 Then
                Return _ID_Agente2
            Else
                Throw NoInicializado("ID_Agente2")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Agente2 = True
            If _ID_Agente2 <> Value Then
                _ID_Agente2 = Value

                Me.OnPropertyChanged("ID_Agente2")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.ID_Transportista)>
    Public Property ID_Transportista() As Integer
        Get
            If l_ID_Transportista Then
                Return _ID_Transportista
            Else
                Throw NoInicializado("ID_Transportista")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_ID_Transportista = True
            If _ID_Transportista <> Value Then
                _ID_Transportista = Value

                Me.OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The printer type is a bare Integer, not an enum. Any number is stored, and there are no
    ''' named members to check it against.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.TipoImpresora)>
    Public Property TipoImpresora() As Integer
        Get
            If l_TipoImpresora Then
                Return _TipoImpresora
            Else
                Throw NoInicializado("TipoImpresora")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_TipoImpresora = True
            If _TipoImpresora <> Value Then
                _TipoImpresora = Value

                Me.OnPropertyChanged("TipoImpresora")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PuertoImpresora is an Integer, while the printer's free-form settings go in the String
    ''' ParametrosImpresora. The two columns are set independently and neither one checks the other.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.PuertoImpresora)>
    Public Property PuertoImpresora() As Integer
        Get
            If l_PuertoImpresora Then
                Return _PuertoImpresora
            Else
                Throw NoInicializado("PuertoImpresora")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_PuertoImpresora = True
            If _PuertoImpresora <> Value Then
                _PuertoImpresora = Value

                Me.OnPropertyChanged("PuertoImpresora")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text is not parsed here, whatever structure it has. It is compared only as a whole
    ''' string, so any difference in any character raises a notice for the whole column.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.ParametrosImpresora)>
    Public Property ParametrosImpresora() As String
        Get
            If l_ParametrosImpresora Then
                Return _ParametrosImpresora
            Else
                Throw NoInicializado("ParametrosImpresora")
            End If
        End Get
        Set(ByVal Value As String)
            l_ParametrosImpresora = True
            If Value Is Nothing Then Value = ""
            If _ParametrosImpresora IsNot Nothing Then
                If Not _ParametrosImpresora.Equals(Value) Then
                    _ParametrosImpresora = Value

                    Me.OnPropertyChanged("ParametrosImpresora")
                End If
            Else
                _ParametrosImpresora = Value

                Me.OnPropertyChanged("ParametrosImpresora")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range check: zero or negative values are stored like any other. Other columns are not
    ''' measured against this width here.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.AnchoImpresora)>
    Public Property AnchoImpresora() As Integer
        Get
            If l_AnchoImpresora Then
                Return _AnchoImpresora
            Else
                Throw NoInicializado("AnchoImpresora")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_AnchoImpresora = True
            If _AnchoImpresora <> Value Then
                _AnchoImpresora = Value

                Me.OnPropertyChanged("AnchoImpresora")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LineasCabecera and the three counts that follow it (before the header, after the header,
    ''' after the end) are separate Integers. No relation between them, such as a total, is computed
    ''' or checked here.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.LineasCabecera)>
    Public Property LineasCabecera() As Integer
        Get
            If l_LineasCabecera Then
                Return _LineasCabecera
            Else
                Throw NoInicializado("LineasCabecera")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_LineasCabecera = True
            If _LineasCabecera <> Value Then
                _LineasCabecera = Value

                Me.OnPropertyChanged("LineasCabecera")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.LineasAntesCabecera)>
    Public Property LineasAntesCabecera() As Integer
        Get
            If l_LineasAntesCabecera Then
                Return _LineasAntesCabecera
            Else
                Throw NoInicializado("LineasAntesCabecera")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_LineasAntesCabecera = True
            If _LineasAntesCabecera <> Value Then
                _LineasAntesCabecera = Value

                Me.OnPropertyChanged("LineasAntesCabecera")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.LineasDespuesCabecera)>
    Public Property LineasDespuesCabecera() As Integer
        Get
            If l_LineasDespuesCabecera Then
                Return _LineasDespuesCabecera
            Else
                Throw NoInicializado("LineasDespuesCabecera")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_LineasDespuesCabecera = True
            If _LineasDespuesCabecera <> Value Then
                _LineasDespuesCabecera = Value

                Me.OnPropertyChanged("LineasDespuesCabecera")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.LineasDespuesFinal)>
    Public Property LineasDespuesFinal() As Integer
        Get
            If l_LineasDespuesFinal Then
                Return _LineasDespuesFinal
            Else
                Throw NoInicializado("LineasDespuesFinal")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_LineasDespuesFinal = True
            If _LineasDespuesFinal <> Value Then
                _LineasDespuesFinal = Value

                Me.OnPropertyChanged("LineasDespuesFinal")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LineaCorte is stored like the line counts above. This class gives none of its values a
    ''' special meaning.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.LineaCorte)>
    Public Property LineaCorte() As Integer
        Get
            If l_LineaCorte Then
                Return _LineaCorte
            Else
                Throw NoInicializado("LineaCorte")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_LineaCorte = True
            If _LineaCorte <> Value Then
                _LineaCorte = Value

                Me.OnPropertyChanged("LineaCorte")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Length is not compared with AnchoImpresora here. Line breaks or other characters are
    ''' stored as given.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.TextoCabecera)>
    Public Property TextoCabecera() As String
        Get
            If l_TextoCabecera Then
                Return _TextoCabecera
            Else
                Throw NoInicializado("TextoCabecera")
            End If
        End Get
        Set(ByVal Value As String)
            l_TextoCabecera = True
            If Value Is Nothing Then Value = ""
            If _TextoCabecera IsNot Nothing Then
                If Not _TextoCabecera.Equals(Value) Then
                    _TextoCabecera = Value

                    Me.OnPropertyChanged("TextoCabecera")
                End If
            Else
                _TextoCabecera = Value

                Me.OnPropertyChanged("TextoCabecera")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the Integer Flags_ columns, this one is a String. It follows the string rules:
    ''' Nothing becomes "", and a change is detected case-sensitively.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.FlagsCabecera)>
    Public Property FlagsCabecera() As String
        Get
            If l_FlagsCabecera Then
                Return _FlagsCabecera
            Else
                Throw NoInicializado("FlagsCabecera")
            End If
        End Get
        Set(ByVal Value As String)
            l_FlagsCabecera = True
            If Value Is Nothing Then Value = ""
            If _FlagsCabecera IsNot Nothing Then
                If Not _FlagsCabecera.Equals(Value) Then
                    _FlagsCabecera = Value

                    Me.OnPropertyChanged("FlagsCabecera")
                End If
            Else
                _FlagsCabecera = Value

                Me.OnPropertyChanged("FlagsCabecera")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Print layout fields come in triples of line, column and size for Barras, Nombre, Precio,
    ''' Uds, Regalo, Dto, IVA and Total. Each is an independent column with its own l_ flag. A
    ''' layout with one member of a triple unset throws when that member is read.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Barras)>
    Public Property CfgPrnLin_Barras() As Integer
        Get
            If l_CfgPrnLin_Barras Then
                Return _CfgPrnLin_Barras
            Else
                Throw NoInicializado("CfgPrnLin_Barras")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Barras = True
            If _CfgPrnLin_Barras <> Value Then
                _CfgPrnLin_Barras = Value

                Me.OnPropertyChanged("CfgPrnLin_Barras")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each member of a triple has its own Props number, flag and notice name. Setting the line and
    ''' the column together raises two notices, one per property, in the order the assignments are
    ''' made.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Barras)>
    Public Property CfgPrnCol_Barras() As Integer
        Get
            If l_CfgPrnCol_Barras Then
                Return _CfgPrnCol_Barras
            Else
                Throw NoInicializado("CfgPrnCol_Barras")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Barras = True
            If _CfgPrnCol_Barras <> Value Then
                _CfgPrnCol_Barras = Value

                Me.OnPropertyChanged("CfgPrnCol_Barras")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The size is stored like the line and column, with no minimum. On a new row, a size of 0
    ''' marks the column loaded without a notice, because 0 is the field's starting value.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Barras)>
    Public Property CfgPrnSize_Barras() As Integer
        Get
            If l_CfgPrnSize_Barras Then
                Return _CfgPrnSize_Barras
            Else
                Throw NoInicializado("CfgPrnSize_Barras")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Barras = True
            If _CfgPrnSize_Barras <> Value Then
                _CfgPrnSize_Barras = Value

                Me.OnPropertyChanged("CfgPrnSize_Barras")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CfgPrnLin_Nombre is a print layout column. Apart from the shared word, it has no link to the
    ''' String column Nombre (5).
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Nombre)>
    Public Property CfgPrnLin_Nombre() As Integer
        Get
            If l_CfgPrnLin_Nombre Then
                Return _CfgPrnLin_Nombre
            Else
                Throw NoInicializado("CfgPrnLin_Nombre")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Nombre = True
            If _CfgPrnLin_Nombre <> Value Then
                _CfgPrnLin_Nombre = Value

                Me.OnPropertyChanged("CfgPrnLin_Nombre")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Nombre)>
    Public Property CfgPrnCol_Nombre() As Integer
        Get
            If l_CfgPrnCol_Nombre Then
                Return _CfgPrnCol_Nombre
            Else
                Throw NoInicializado("CfgPrnCol_Nombre")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Nombre = True
            If _CfgPrnCol_Nombre <> Value Then
                _CfgPrnCol_Nombre = Value

                Me.OnPropertyChanged("CfgPrnCol_Nombre")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Nombre)>
    Public Property CfgPrnSize_Nombre() As Integer
        Get
            If l_CfgPrnSize_Nombre Then
                Return _CfgPrnSize_Nombre
            Else
                Throw NoInicializado("CfgPrnSize_Nombre")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Nombre = True
            If _CfgPrnSize_Nombre <> Value Then
                _CfgPrnSize_Nombre = Value

                Me.OnPropertyChanged("CfgPrnSize_Nombre")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Precio)>
    Public Property CfgPrnLin_Precio() As Integer
        Get
            If l_CfgPrnLin_Precio Then
                Return _CfgPrnLin_Precio
            Else
                Throw NoInicializado("CfgPrnLin_Precio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Precio = True
            If _CfgPrnLin_Precio <> Value Then
                _CfgPrnLin_Precio = Value

                Me.OnPropertyChanged("CfgPrnLin_Precio")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Precio)>
    Public Property CfgPrnCol_Precio() As Integer
        Get
            If l_CfgPrnCol_Precio Then
                Return _CfgPrnCol_Precio
            Else
                Throw NoInicializado("CfgPrnCol_Precio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Precio = True
            If _CfgPrnCol_Precio <> Value Then
                _CfgPrnCol_Precio = Value

                Me.OnPropertyChanged("CfgPrnCol_Precio")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Precio)>
    Public Property CfgPrnSize_Precio() As Integer
        Get
            If l_CfgPrnSize_Precio Then
                Return _CfgPrnSize_Precio
            Else
                Throw NoInicializado("CfgPrnSize_Precio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Precio = True
            If _CfgPrnSize_Precio <> Value Then
                _CfgPrnSize_Precio = Value

                Me.OnPropertyChanged("CfgPrnSize_Precio")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Uds)>
    Public Property CfgPrnLin_Uds() As Integer
        Get
            If l_CfgPrnLin_Uds Then
                Return _CfgPrnLin_Uds
            Else
                Throw NoInicializado("CfgPrnLin_Uds")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Uds = True
            If _CfgPrnLin_Uds <> Value Then
                _CfgPrnLin_Uds = Value

                Me.OnPropertyChanged("CfgPrnLin_Uds")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Uds)>
    Public Property CfgPrnCol_Uds() As Integer
        Get
            If l_CfgPrnCol_Uds Then
                Return _CfgPrnCol_Uds
            Else
                Throw NoInicializado("CfgPrnCol_Uds")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Uds = True
            If _CfgPrnCol_Uds <> Value Then
                _CfgPrnCol_Uds = Value

                Me.OnPropertyChanged("CfgPrnCol_Uds")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Uds)>
    Public Property CfgPrnSize_Uds() As Integer
        Get
            If l_CfgPrnSize_Uds Then
                Return _CfgPrnSize_Uds
            Else
                Throw NoInicializado("CfgPrnSize_Uds")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Uds = True
            If _CfgPrnSize_Uds <> Value Then
                _CfgPrnSize_Uds = Value

                Me.OnPropertyChanged("CfgPrnSize_Uds")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Regalo)>
    Public Property CfgPrnLin_Regalo() As Integer
        Get
            If l_CfgPrnLin_Regalo Then
                Return _CfgPrnLin_Regalo
            Else
                Throw NoInicializado("CfgPrnLin_Regalo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Regalo = True
            If _CfgPrnLin_Regalo <> Value Then
                _CfgPrnLin_Regalo = Value

                Me.OnPropertyChanged("CfgPrnLin_Regalo")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Regalo)>
    Public Property CfgPrnCol_Regalo() As Integer
        Get
            If l_CfgPrnCol_Regalo Then
                Return _CfgPrnCol_Regalo
            Else
                Throw NoInicializado("CfgPrnCol_Regalo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Regalo = True
            If _CfgPrnCol_Regalo <> Value Then
                _CfgPrnCol_Regalo = Value

                Me.OnPropertyChanged("CfgPrnCol_Regalo")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Regalo)>
    Public Property CfgPrnSize_Regalo() As Integer
        Get
            If l_CfgPrnSize_Regalo Then
                Return _CfgPrnSize_Regalo
            Else
                Throw NoInicializado("CfgPrnSize_Regalo")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Regalo = True
            If _CfgPrnSize_Regalo <> Value Then
                _CfgPrnSize_Regalo = Value

                Me.OnPropertyChanged("CfgPrnSize_Regalo")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Dto)>
    Public Property CfgPrnLin_Dto() As Integer
        Get
            If l_CfgPrnLin_Dto Then
                Return _CfgPrnLin_Dto
            Else
                Throw NoInicializado("CfgPrnLin_Dto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Dto = True
            If _CfgPrnLin_Dto <> Value Then
                _CfgPrnLin_Dto = Value

                Me.OnPropertyChanged("CfgPrnLin_Dto")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Dto)>
    Public Property CfgPrnCol_Dto() As Integer
        Get
            If l_CfgPrnCol_Dto Then
                Return _CfgPrnCol_Dto
            Else
                Throw NoInicializado("CfgPrnCol_Dto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Dto = True
            If _CfgPrnCol_Dto <> Value Then
                _CfgPrnCol_Dto = Value

                Me.OnPropertyChanged("CfgPrnCol_Dto")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Dto)>
    Public Property CfgPrnSize_Dto() As Integer
        Get
            If l_CfgPrnSize_Dto Then
                Return _CfgPrnSize_Dto
            Else
                Throw NoInicializado("CfgPrnSize_Dto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Dto = True
            If _CfgPrnSize_Dto <> Value Then
                _CfgPrnSize_Dto = Value

                Me.OnPropertyChanged("CfgPrnSize_Dto")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_IVA)>
    Public Property CfgPrnLin_IVA() As Integer
        Get
            If l_CfgPrnLin_IVA Then
                Return _CfgPrnLin_IVA
            Else
                Throw NoInicializado("CfgPrnLin_IVA")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_IVA = True
            If _CfgPrnLin_IVA <> Value Then
                _CfgPrnLin_IVA = Value

                Me.OnPropertyChanged("CfgPrnLin_IVA")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_IVA)>
    Public Property CfgPrnCol_IVA() As Integer
        Get
            If l_CfgPrnCol_IVA Then
                Return _CfgPrnCol_IVA
            Else
                Throw NoInicializado("CfgPrnCol_IVA")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_IVA = True
            If _CfgPrnCol_IVA <> Value Then
                _CfgPrnCol_IVA = Value

                Me.OnPropertyChanged("CfgPrnCol_IVA")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_IVA)>
    Public Property CfgPrnSize_IVA() As Integer
        Get
            If l_CfgPrnSize_IVA Then
                Return _CfgPrnSize_IVA
            Else
                Throw NoInicializado("CfgPrnSize_IVA")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_IVA = True
            If _CfgPrnSize_IVA <> Value Then
                _CfgPrnSize_IVA = Value

                Me.OnPropertyChanged("CfgPrnSize_IVA")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnLin_Total)>
    Public Property CfgPrnLin_Total() As Integer
        Get
            If l_CfgPrnLin_Total Then
                Return _CfgPrnLin_Total
            Else
                Throw NoInicializado("CfgPrnLin_Total")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnLin_Total = True
            If _CfgPrnLin_Total <> Value Then
                _CfgPrnLin_Total = Value

                Me.OnPropertyChanged("CfgPrnLin_Total")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnCol_Total)>
    Public Property CfgPrnCol_Total() As Integer
        Get
            If l_CfgPrnCol_Total Then
                Return _CfgPrnCol_Total
            Else
                Throw NoInicializado("CfgPrnCol_Total")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnCol_Total = True
            If _CfgPrnCol_Total <> Value Then
                _CfgPrnCol_Total = Value

                Me.OnPropertyChanged("CfgPrnCol_Total")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnSize_Total)>
    Public Property CfgPrnSize_Total() As Integer
        Get
            If l_CfgPrnSize_Total Then
                Return _CfgPrnSize_Total
            Else
                Throw NoInicializado("CfgPrnSize_Total")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnSize_Total = True
            If _CfgPrnSize_Total <> Value Then
                _CfgPrnSize_Total = Value

                Me.OnPropertyChanged("CfgPrnSize_Total")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal counts exist only for Precio, Uds, Dto and IVA. Any Integer is stored, including
    ''' negatives.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnDecs_Precio)>
    Public Property CfgPrnDecs_Precio() As Integer
        Get
            If l_CfgPrnDecs_Precio Then
                Return _CfgPrnDecs_Precio
            Else
                Throw NoInicializado("CfgPrnDecs_Precio")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnDecs_Precio = True
            If _CfgPrnDecs_Precio <> Value Then
                _CfgPrnDecs_Precio = Value

                Me.OnPropertyChanged("CfgPrnDecs_Precio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each decimal count is independent of the triple with the same suffix. A row may have
    ''' CfgPrnDecs_Uds loaded while CfgPrnLin_Uds is not, and reading CfgPrnLin_Uds then throws.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnDecs_Uds)>
    Public Property CfgPrnDecs_Uds() As Integer
        Get
            If l_CfgPrnDecs_Uds Then
                Return _CfgPrnDecs_Uds
            Else
                Throw NoInicializado("CfgPrnDecs_Uds")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnDecs_Uds = True
            If _CfgPrnDecs_Uds <> Value Then
                _CfgPrnDecs_Uds = Value

                Me.OnPropertyChanged("CfgPrnDecs_Uds")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnDecs_Dto)>
    Public Property CfgPrnDecs_Dto() As Integer
        Get
            If l_CfgPrnDecs_Dto Then
                Return _CfgPrnDecs_Dto
            Else
                Throw NoInicializado("CfgPrnDecs_Dto")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnDecs_Dto = True
            If _CfgPrnDecs_Dto <> Value Then
                _CfgPrnDecs_Dto = Value

                Me.OnPropertyChanged("CfgPrnDecs_Dto")
            End If
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.CfgPrnDecs_IVA)>
    Public Property CfgPrnDecs_IVA() As Integer
        Get
            If l_CfgPrnDecs_IVA Then
                Return _CfgPrnDecs_IVA
            Else
                Throw NoInicializado("CfgPrnDecs_IVA")
            End If
        End Get
        Set(ByVal Value As Integer)
            l_CfgPrnDecs_IVA = True
            If _CfgPrnDecs_IVA <> Value Then
                _CfgPrnDecs_IVA = Value

                Me.OnPropertyChanged("CfgPrnDecs_IVA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comentario follows the string rules. No other property in this class reads it.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Comentario)>
    Public Property Comentario() As String
        Get
            If l_Comentario Then
                Return _Comentario
            Else
                Throw NoInicializado("Comentario")
            End If
        End Get
        Set(ByVal Value As String)
            l_Comentario = True
            If Value Is Nothing Then Value = ""
            If _Comentario IsNot Nothing Then
                If Not _Comentario.Equals(Value) Then
                    _Comentario = Value

                    Me.OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = Value

                Me.OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string with no format check. Nothing becomes "" as in the other String
    ''' columns.
    ''' </summary>
    <EvnevioDatos.cRowBase.PropID(Props.Zonas)>
    Public Property Zonas() As String
        Get
            If l_Zonas Then
                Return _Zonas
            Else
                Throw NoInicializado("Zonas")
            End If
        End Get
        Set(ByVal Value As String)
            l_Zonas = True
            If Value Is Nothing Then Value = ""
            If _Zonas IsNot Nothing Then
                If Not _Zonas.Equals(Value) Then
                    _Zonas = Value

                    Me.OnPropertyChanged("Zonas")
                End If
            Else
                _Zonas = Value

                Me.OnPropertyChanged("Zonas")
            End If
        End Set
    End Property

    ' Referencias:
    <EvnevioDatos.cRowBase.PropID(Props.Series)>
    Public Property Series() As Series_NET_Row
        Get
            ' References carry no l_ flag. Reading before any assignment returns Nothing
            ' instead of throwing NoInicializado, so callers must test for Nothing themselves.
            Return _Series
        End Get
        Set(ByVal Value As Series_NET_Row)
            ' ChangeHandlers gets the old reference and the new one before _Series is
            ' overwritten. If this call moved below the assignment, it would receive the new
            ' row twice and lose track of the previous one.
            Me.ChangeHandlers(_Series, Value)
            ' Nothing is compared before this assignment. Setting the same row again still calls
            ' ChangeHandlers above, with identical old and new arguments.
            _Series = Value
            ' This notice is raised on every assignment, even when the same row (or Nothing
            ' over Nothing) is set again. The scalar properties compare before notifying; the
            ' references do not.
            OnPropertyChanged("Series")
        End Set
    End Property

    <EvnevioDatos.cRowBase.PropID(Props.AreasVenta)>
    Public Property AreasVenta() As AreasVenta_NET_Row
        Get
            ' There is no flag, so a reference never assigned and a reference cleared with Nothing
            ' both read back as Nothing. The getter cannot tell the two apart.
            Return _AreasVenta
        End Get
        Set(ByVal Value As AreasVenta_NET_Row)
            ' Same order as in Series: old and new reference go to ChangeHandlers while
            ' _AreasVenta still holds the old one. The notice below is raised on every
            ' assignment.
            Me.ChangeHandlers(_AreasVenta, Value)
            ' On the first assignment, the old argument given to ChangeHandlers is Nothing,
            ' because _AreasVenta starts empty. SetValue has no Case for Props.AreasVenta, so this
            ' setter runs only when the property is assigned directly.
            _AreasVenta = Value
            OnPropertyChanged("AreasVenta")
        End Set
    End Property

#End Region

#Region " Procedimientos Generador "
    ''' <summary>
    ''' Assigns a property by its Props number. The value goes through the same setter as a
    ''' direct assignment, so the l_ flag is set and the same change-notice rules apply. Each
    ''' Case must name the same Props member as the PropID attribute on its property.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal nID_Property As Integer, ByVal xValue As Object, ByRef lSet As Boolean)
        ' Every Props member has a distinct number, so at most one Case can match and the order of
        ' the Cases does not matter. Each matching branch makes exactly one setter call.
        Select Case nID_Property

            Case Props.evnevioID
                ' CType from Object uses Visual Basic's runtime conversion. Nothing becomes 0
                ' and a numeric string such as "12" becomes 12. A Double is rounded to even,
                ' so 2.5 gives 2 and 3.5 gives 4. DBNull.Value or a non-numeric string throws
                ' InvalidCastException, and a value outside the Int32 range throws
                ' OverflowException. All the Int32 cases below follow these rules.
                evnevioID = CType(xValue, System.Int32)

            Case Props.Activo
                ' The cast converts the number without checking that it names a member of
                ' eDBStatus. Nothing becomes the enum's zero value.
                Activo = CType(xValue, ClasesBase.cFichaDBBase.eDBStatus)

            Case Props.FechaAlta
                ' A string is converted with Visual Basic's date rules under the current
                ' culture. Nothing becomes Date.MinValue, and DBNull.Value throws
                ' InvalidCastException.
                FechaAlta = CType(xValue, System.DateTime)

            Case Props.FechaModificacion
                ' The same date rules as FechaAlta apply. A DateTime passes through unchanged, a
                ' string is parsed, and Nothing gives Date.MinValue.
                FechaModificacion = CType(xValue, System.DateTime)

            Case Props.Nombre
                ' A Nothing in xValue passes through CType unchanged, and the setter then
                ' stores "". After loading, Nothing and an empty string look the same.
                ' DBNull.Value cannot be converted to String and throws InvalidCastException.
                Nombre = CType(xValue, System.String)

            Case Props.Clave
                ' CType to String also converts values that are not strings: a boxed Integer 12
                ' becomes "12", and a Boolean True becomes "True". The same applies to every
                ' String Case here.
                Clave = CType(xValue, System.String)

            Case Props.DireccionIP
                DireccionIP = CType(xValue, System.String)

            Case Props.ID_Puesto
                ' A boxed Boolean converts to Integer the way Visual Basic does: True becomes -1
                ' and False becomes 0. An ID column loaded from a Boolean True therefore holds -1,
                ' not 1.
                ID_Puesto = CType(xValue, System.Int32)

            Case Props.ID_PuestoAlternativo
                ID_PuestoAlternativo = CType(xValue, System.Int32)

            Case Props.ID_Usuario
                ID_Usuario = CType(xValue, System.Int32)

            Case Props.ID_Serie
                ' Assigning ID_Serie by number leaves the Series reference as it was. A caller
                ' that loads both must call SetValue twice, once with 11 and once with 72.
                ID_Serie = CType(xValue, System.Int32)

            Case Props.ID_Almacen
                ID_Almacen = CType(xValue, System.Int32)

            Case Props.ID_AlmacenPedidos
                ID_AlmacenPedidos = CType(xValue, System.Int32)

            Case Props.ID_AreaVenta
                ' There is no Case for Props.AreasVenta. ID_AreaVenta can be set by number here,
                ' but the AreasVenta reference can be set only through the property itself.
                ID_AreaVenta = CType(xValue, System.Int32)

            Case Props.ID_AreaCompra
                ID_AreaCompra = CType(xValue, System.Int32)

            Case Props.ID_Tarifa
                ID_Tarifa = CType(xValue, System.Int32)

            Case Props.ID_Tarifa2
                ID_Tarifa2 = CType(xValue, System.Int32)

            Case Props.ID_Tarifa3
                ID_Tarifa3 = CType(xValue, System.Int32)

            Case Props.Flags_Opciones
                ' A Long of 2147483648 throws OverflowException here, even though it would fit in
                ' 32 bits as an unsigned mask. Flag values must already lie in the Int32 range
                ' before they reach this cast.
                Flags_Opciones = CType(xValue, System.Int32)

            Case Props.Flags_Procesos
                Flags_Procesos = CType(xValue, System.Int32)

            Case Props.Flags_Importacion
                Flags_Importacion = CType(xValue, System.Int32)

            Case Props.RutaExportacion
                RutaExportacion = CType(xValue, System.String)

            Case Props.CampoBusqueda
                CampoBusqueda = CType(xValue, System.Int32)

            Case Props.Comisionistas
                Comisionistas = CType(xValue, System.Int32)

            Case Props.ID_Agente1
                ID_Agente1 = CType(xValue, System.Int32)

            Case Props.ID_Agente2
                ID_Agente2 = CType(xValue, System.Int32)

            Case Props.ID_Transportista
                ID_Transportista = CType(xValue, System.Int32)

            Case Props.TipoImpresora
                ' A boxed value of some other enum type converts through its underlying number, so
                ' any enum whose value fits in Int32 is accepted and stored as that number.
                TipoImpresora = CType(xValue, System.Int32)

            Case Props.PuertoImpresora
                PuertoImpresora = CType(xValue, System.Int32)

            Case Props.ParametrosImpresora
                ParametrosImpresora = CType(xValue, System.String)

            Case Props.AnchoImpresora
                ' A Decimal also converts with round-half-to-even: 40.5 gives 40 and 41.5 gives
                ' 42. A fractional width is stored only after that rounding, so the setter never
                ' sees the fraction.
                AnchoImpresora = CType(xValue, System.Int32)

            Case Props.LineasCabecera
                LineasCabecera = CType(xValue, System.Int32)

            Case Props.LineasAntesCabecera
                LineasAntesCabecera = CType(xValue, System.Int32)

            Case Props.LineasDespuesCabecera
                LineasDespuesCabecera = CType(xValue, System.Int32)

            Case Props.LineasDespuesFinal
                LineasDespuesFinal = CType(xValue, System.Int32)

            Case Props.LineaCorte
                LineaCorte = CType(xValue, System.Int32)

            Case Props.TextoCabecera
                TextoCabecera = CType(xValue, System.String)

            Case Props.FlagsCabecera
                FlagsCabecera = CType(xValue, System.String)

            Case Props.CfgPrnLin_Barras
                CfgPrnLin_Barras = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Barras
                CfgPrnCol_Barras = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Barras
                CfgPrnSize_Barras = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Nombre
                CfgPrnLin_Nombre = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Nombre
                CfgPrnCol_Nombre = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Nombre
                CfgPrnSize_Nombre = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Precio
                CfgPrnLin_Precio = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Precio
                CfgPrnCol_Precio = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Precio
                CfgPrnSize_Precio = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Uds
                CfgPrnLin_Uds = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Uds
                CfgPrnCol_Uds = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Uds
                CfgPrnSize_Uds = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Regalo
                CfgPrnLin_Regalo = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Regalo
                CfgPrnCol_Regalo = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Regalo
                CfgPrnSize_Regalo = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Dto
                CfgPrnLin_Dto = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Dto
                CfgPrnCol_Dto = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Dto
                CfgPrnSize_Dto = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_IVA
                CfgPrnLin_IVA = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_IVA
                CfgPrnCol_IVA = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_IVA
                CfgPrnSize_IVA = CType(xValue, System.Int32)

            Case Props.CfgPrnLin_Total
                CfgPrnLin_Total = CType(xValue, System.Int32)

            Case Props.CfgPrnCol_Total
                CfgPrnCol_Total = CType(xValue, System.Int32)

            Case Props.CfgPrnSize_Total
                CfgPrnSize_Total = CType(xValue, System.Int32)

            Case Props.CfgPrnDecs_Precio
                CfgPrnDecs_Precio = CType(xValue, System.Int32)

            Case Props.CfgPrnDecs_Uds
                CfgPrnDecs_Uds = CType(xValue, System.Int32)

            Case Props.CfgPrnDecs_Dto
                CfgPrnDecs_Dto = CType(xValue, System.Int32)

            Case Props.CfgPrnDecs_IVA
                CfgPrnDecs_IVA = CType(xValue, System.Int32)

            Case Props.Comentario
                Comentario = CType(xValue, System.String)

            Case Props.Zonas
                Zonas = CType(xValue, System.String)

            ' This Case calls the property setter, so a row passed here goes through the same
            ' ChangeHandlers call and notice as a direct assignment to Series.
            Case Props.Series
                ' Nothing is accepted and clears the reference through the setter, which still
                ' raises a notice. An object of any other type throws InvalidCastException
                ' before the setter runs.
                Series = CType(xValue, Series_NET_Row)

            ' Any ID not matched above leaves the row untouched and reports lSet = False. This
            ' includes every reference entry other than Series, AreasVenta among them. Exit
            ' Sub is needed so the final lSet = True is skipped.
            Case Else
                lSet = False
                Exit Sub
        End Select
        ' Reached only after a setter has run without throwing. If a cast or setter throws,
        ' lSet keeps whatever value the caller passed in, so the caller must not read it after
        ' an exception.
        lSet = True
    End Sub
#End Region

End Class
