' Holds one Proveedores record as typed properties, each backed by a protected value field and a
' protected Boolean flag that records whether the property has ever been assigned. Reading a
' property before its first assignment throws the exception returned by NoInicializado instead of
' yielding a default. SetValue lets generic code assign a column by its Props number and routes
' the value through the matching public setter, so the same null handling and change notification
' apply either way. The Props numbers 1 to 60 and 70 equal the PropID attribute numbers on the
' properties, and each setter calls OnPropertyChanged only when the stored value really differs.
Imports EvnevioDatos
Imports ClasesBase
Imports cEnums

''' <summary>
''' Every column property below follows one pattern. The setter first marks its l_ flag True, turns
''' Nothing into "" for strings, and raises OnPropertyChanged only on a real change. The getter
''' refuses to answer until the flag is set. Because both the flag and the value field are
''' Protected, a subclass that writes them directly skips both the check and the notification.
''' </summary>
Public Class Proveedores_NET_Row
    Inherits DatosPersonales_NET_Row
    'DEX----------------------------------------
    'DEX TABLE_NAME="Proveedores" DEFTABLE_VERSION="3.33" DEFPROP_VERSION="3.3"
    'Proveedores:
    'FI  Falta Fichero
    'LP  Falta Clase padre
    'LHR Falta Clase de Historico Reg.
    'FD  Falta Define
    'ER  Error de relaciones
    'NI  No Implementado New
    'NP  No toda la funcionalidad
    'Con (*3) los campos de la clase Documentos_NET_Row
    'Con (+) los campos no serializables (información adicional)
    'No existe en la versión:
    'Con (1) Horario
    'Con (2) PedidoMinimo
    'Con (3) PorcIvaNoDeducible / PorcIvaNoDeducibleArticulos
    'Con (4) Activo lista de referencias
    '-------------------------------------------
    'DEX FILTRO_ACTIVO FECHAALTA FECHAMODIFICACION
    '-------------------------------------------
#Region " - Propiedades públicas -------------------------------------------------------------"
    ''' <summary>
    ''' Assigns xValue to the property whose Props number is nID_Property and reports through lSet
    ''' whether that number was recognised. The value goes through the public setter rather than the
    ''' backing field, so the l_ flag is set, a string Nothing becomes "", and OnPropertyChanged
    ''' fires when the value differs. The Object is converted to the property's type by Visual
    ''' Basic's implicit conversion. If that conversion throws, the exception propagates and lSet
    ''' keeps whatever the caller passed in.
    ''' </summary>
    Public Overrides Sub SetValue(nID_Property As Integer, xValue As Object, ByRef lSet As Boolean)
        ' Cases are matched against this class's nested Props enum, whose values are listed below.
        ' For example, nID_Property = 4 selects NIF, nID_Property = 20 selects Aux6, and
        ' nID_Property = 70 selects ProveedoresX.
        Select Case nID_Property
            'DEX ACTIVE
            Case Props.Activo
                ' Activo is an eDBStatus enum, so a numeric xValue is stored as that enum value
                ' without any check that it names a defined member.
                Activo = xValue
            Case Props.FechaAlta
                ' A Nothing xValue converts to the default Date here. Because a new row's field
                ' already holds that default, the assignment marks FechaAlta as set without
                ' raising OnPropertyChanged.
                FechaAlta = xValue
            Case Props.FechaModificacion
                FechaModificacion = xValue

            Case Props.NIF
                NIF = xValue
            Case Props.Referencia
                Referencia = xValue
            Case Props.Apellido1
                Apellido1 = xValue
            Case Props.Apellido2
                Apellido2 = xValue
            Case Props.AliasNombre
                AliasNombre = xValue
            Case Props.Cargo
                Cargo = xValue
            Case Props.FechaNacimiento
                ' A String xValue is converted to Date by Visual Basic's conversion rules. An
                ' unparseable string throws InvalidCastException before anything is stored,
                ' leaving both the flag and the field untouched.
                FechaNacimiento = xValue
            Case Props.Tipo
                Tipo = xValue
            Case Props.ID_FichaFiscal
                ' The id properties are Integer. A Double xValue is rounded to the nearest even
                ' number by the implicit conversion, so 2.5 stores 2 and 3.5 stores 4.
                ID_FichaFiscal = xValue
            Case Props.ID_FichaVarios
                ID_FichaVarios = xValue
            Case Props.ID_Grupo
                ID_Grupo = xValue
            Case Props.Aux1
                ' Aux1 to Aux6 take the consecutive ids 15 to 20. For example, SetValue(17,
                ' Nothing, ok) reaches the Aux3 setter with Nothing, which stores "" and leaves ok
                ' True.
                Aux1 = xValue
            Case Props.Aux2
                Aux2 = xValue
            Case Props.Aux3
                Aux3 = xValue
            Case Props.Aux4
                Aux4 = xValue
            Case Props.Aux5
                Aux5 = xValue
            Case Props.Aux6
                Aux6 = xValue
            Case Props.EtiquetaFiscal
                EtiquetaFiscal = xValue
            Case Props.EtiquetaEnvio
                EtiquetaEnvio = xValue
            Case Props.NombreFiscal
                NombreFiscal = xValue
            Case Props.RegFiscal
                RegFiscal = xValue
            Case Props.ID_Transportista
                ID_Transportista = xValue
            Case Props.TipoPortes
                TipoPortes = xValue
            Case Props.Horario
                Horario = xValue
            Case Props.Riesgo
                ' Riesgo is Decimal, so a Double xValue such as 0.1 is converted to the Decimal
                ' 0.1 by the implicit conversion, which rounds to 15 significant digits.
                Riesgo = xValue
            Case Props.ID_Cuenta
                ID_Cuenta = xValue
            Case Props.ID_CuentaGastos
                ID_CuentaGastos = xValue
            Case Props.ID_Retencion
                ID_Retencion = xValue
            Case Props.UsarDirPedidos
                UsarDirPedidos = xValue
            Case Props.UsarDirPresupuestos
                UsarDirPresupuestos = xValue
            Case Props.UsarDirDevoluciones
                UsarDirDevoluciones = xValue
            Case Props.PorcentajeIVADefecto
                ' PorcentajeIVADefecto accepts any Decimal the conversion produces. No range is
                ' applied, so a percentage such as 121 or -5 is stored as given.
                PorcentajeIVADefecto = xValue

            Case Props.Aviso
                Aviso = xValue
            Case Props.BuzonFANDE
                BuzonFANDE = xValue
            Case Props.BuzonFANDE2
                BuzonFANDE2 = xValue
            Case Props.BuzonFANDE3
                BuzonFANDE3 = xValue
            Case Props.EMailFANDE
                EMailFANDE = xValue
            Case Props.SINLI_Flags
                SINLI_Flags = xValue
            Case Props.URL_Web
                URL_Web = xValue

            Case Props.OpcionesDoc
                OpcionesDoc = xValue
            Case Props.Opciones
                Opciones = xValue

            Case Props.Cod_NuestraEmpresa
                Cod_NuestraEmpresa = xValue

            Case Props.PedidoMinimo
                PedidoMinimo = xValue

            Case Props.PorcIVANoDeducible
                PorcIVANoDeducible = xValue

            Case Props.TipoGasto
                TipoGasto = xValue
            Case Props.Comentario
                Comentario = xValue
            Case Props.Messenger_Opciones
                Messenger_Opciones = xValue

            Case Props.Messenger_Telefono
                Messenger_Telefono = xValue
            Case Props.CodigoCentroEFactura
                CodigoCentroEFactura = xValue

            Case Props.Saldo
                ' Saldo is assigned like every other column. Nothing in this class computes it
                ' from other values, so whatever arrives here is what the getter later returns.
                Saldo = xValue

            Case Props.RegFiscalCadena
                ' The text columns RegFiscalCadena and TipoPortesCadena are set independently of
                ' RegFiscal and TipoPortes. Passing one id never updates the paired property.
                RegFiscalCadena = xValue

            Case Props.TipoPortesCadena
                TipoPortesCadena = xValue
            Case Props.NIFSinParentesis
                NIFSinParentesis = xValue

            Case Props.NombreFiscalReal
                NombreFiscalReal = xValue

            Case Props.ID_CuentaReal
                ID_CuentaReal = xValue

            Case Props.NombreApellidos
                NombreApellidos = xValue

            Case Props.Apellidos
                Apellidos = xValue

            Case Props.ProveedoresX
                ' xValue is cast to ProveedoresX_NET_Row on its way to the property setter. An
                ' object of any other type throws InvalidCastException, while Nothing clears the
                ' reference and still runs ChangeHandlers and the notification.
                Me.ProveedoresX = xValue

            Case Else
                ' Any unknown number ends here with lSet False and no assignment. This includes
                ' the Props members 61 to 69, which have no property in this class. The immediate
                ' exit skips the final lSet = True.
                lSet = False
                Exit Sub
        End Select
        ' Reached for every recognised id, even when the setter found the value unchanged and
        ' raised no notification. So lSet True means the id was handled, not that the row changed.
        lSet = True
    End Sub
    ''' <summary>
    ''' Members are numbered by position. Activo is fixed at 1 and each later member is one more
    ''' than the previous one, giving NIF 4, Apellidos 60 and ProveedoresX 70. Inserting or removing
    ''' a member shifts every later number away from its PropID attribute, so a caller passing the
    ''' attribute number to SetValue would reach a different property.
    ''' </summary>
    Public Enum Props
        'DEX PROPIEDADES_BASE_EX 0
        'DEX TABLE_HEADER_EX 0

        'DEX ACTIVE 0
        Activo = 1
        'DEX FECHAALTA 0
        FechaAlta
        'DEX FECHAMODIFICACION 0
        FechaModificacion

        ''' <summary>
        ''' NIF takes 4, after Activo, FechaAlta and FechaModificacion take 1 to 3. This matches
        ''' PropID(4) on the NIF property.
        ''' </summary>
        NIF
        Referencia
        Apellido1
        Apellido2
        AliasNombre
        Cargo
        FechaNacimiento
        ''' <summary>
        ''' Tipo is 11, and the three ids that follow (12 to 14) belong to the Integer properties
        ''' ID_FichaFiscal, ID_FichaVarios and ID_Grupo.
        ''' </summary>
        Tipo
        'DEX TABLE_RELATION_L "Proveedores_FichaFiscal" "tProveedores_FichaFiscal" "tProveedores_FichaFiscal.AliasNombre" "0"
        ID_FichaFiscal 'LocalRow( Row_FichaFiscal)
        'DEX TABLE_RELATION_L "Proveedores_FichaVarios" "tProveedores_FichaVarios" "tProveedores_FichaVarios.AliasNombre" "0"
        ID_FichaVarios 'LocalRow( Row_FichaVarios)
        'DEX TABLE_RELATION_L "Arboles_Grupo" "tArboles" "tArboles.AliasNombre" "0"
        ID_Grupo 'LocalRow( Row_Grupo)
        'DEX PICKLIST 0 "CamposAuxiliares" "18" "" "" "1"
            Aux1
            ''' <summary>
            ''' The Aux members continue the count, so Aux2 is 16 and Aux6 is 20, each matching its
            ''' property's PropID.
            ''' </summary>
            Aux2
            Aux3
            Aux4
            Aux5
            Aux6
        EtiquetaFiscal
        EtiquetaEnvio
        NombreFiscal
        'DEX FILTRO_IDFILTRO RegFiscal
        RegFiscal
        'DEX TABLE_RELATION_L "Transportistas" "tProveedores" "tProveedores.AliasNombre" "StdNotNull"
        ID_Transportista
        'DEX FILTRO_IDFILTRO TipoPortes
        TipoPortes
        ''' <summary>
        ''' Horario is 27 and Riesgo is 28, matching the PropID attributes on those properties.
        ''' </summary>
        Horario 'CSC(1)
        Riesgo
        'DEX TABLE_RELATION_L "Cuentas" "tProveedores" "tProveedores.AliasNombre" "BBDDNotNull"
        ID_Cuenta
        'DEX TABLE_RELATION_L "Cuentas_CuentaGastos" "tProveedores" "tProveedores.AliasNombre" "0"
        ID_CuentaGastos
        'DEX TABLE_RELATION_L "Retenciones" "tProveedores" "tProveedores.AliasNombre" "0"
        ID_Retencion
        'DEX FILTRO_IDFILTRO UsarDirPedidos
        UsarDirPedidos
        'DEX FILTRO_IDFILTRO UsarDirPresupuestos
        UsarDirPresupuestos
        'DEX FILTRO_IDFILTRO UsarDirDevoluciones
        UsarDirDevoluciones
        ''' <summary>
        ''' PorcentajeIVADefecto is 35 and Aviso is 36, both matching their properties' PropID
        ''' numbers.
        ''' </summary>
        PorcentajeIVADefecto
        Aviso
        'DEX IDIOMA BuzonFANDE
        BuzonFANDE
        BuzonFANDE2
        BuzonFANDE3
        EMailFANDE 'DEX IDIOMA
        'DEX IDIOMA SINLI_Flags
        SINLI_Flags
        'DEX IDIOMA URL_Web
        URL_Web
        OpcionesDoc
        Opciones
        ''' <summary>
        ''' Cod_NuestraEmpresa is 45, followed by PedidoMinimo 46 and PorcIVANoDeducible 47.
        ''' </summary>
        Cod_NuestraEmpresa
        PedidoMinimo
        PorcIVANoDeducible 'CSC( 3 )
        'DEX TABLE_RELATION_L "TipoGastos" "tProveedores" "tProveedores.AliasNombre" "0" "" "2"
        TipoGasto
        Comentario
        Messenger_Opciones
        Messenger_Telefono
        CodigoCentroEFactura
        ''' <summary>
        ''' Saldo is 53. The following Cadena and derived-looking names keep counting up to
        ''' Apellidos at 60.
        ''' </summary>
        Saldo
        RegFiscalCadena
        TipoPortesCadena
        ''' <summary>
        ''' NIFSinParentesis (56) through Apellidos (60) all have properties with matching PropID
        ''' numbers and cases in SetValue, just like the columns before them.
        ''' </summary>
        NIFSinParentesis '(+)
        NombreFiscalReal '(+)
        ID_CuentaReal '(+)
        NombreApellidos '(+)
        Apellidos '(+)

        'DEX FOREIGNER Proveedores_FichaFiscal Proveedores_FichaFiscal Corba( PROPERTY( "Proveedores_FichaFiscal" ) )
        Proveedores_FichaFiscal
        'DEX FOREIGNER Proveedores_FichaVarios Proveedores_FichaVarios Corba( PROPERTY( "Proveedores_FichaVarios" ) )
        Proveedores_FichaVarios
        'DEX FOREIGNER Arboles_Grupo Arboles_Grupo Corba( PROPERTY( "Arboles_Grupo" ) )
        Arboles_Grupo
        'DEX FOREIGNER Transportistas Transportistas Corba( PROPERTY( "Transportistas" ) )
        Transportistas
        'DEX FOREIGNER Cuentas Cuentas_Banco Corba( PROPERTY( "Cuentas" ) )
        Cuentas 'DEX IDIOMA(1)
        'DEX FOREIGNER Cuentas_CuentaGastos Cuentas_CuentaGastos Corba( PROPERTY( "Cuentas_CuentaGastos" ) )
        Cuentas_CuentaGastos
        'DEX FOREIGNER Retenciones Retenciones Corba( PROPERTY( "Retenciones" ) )
        Retenciones
        ''' <summary>
        ''' CamposAuxiliares is 68. No property in this class carries PropID(68) and SetValue has no
        ''' case for it, so SetValue(68, ...) sets lSet False. The same holds for 61 to 67 above.
        ''' </summary>
        CamposAuxiliares

        ''' <summary>
        ''' ID_CtaBancariaDefecto is 69 and, like 61 to 68, has neither a property nor a SetValue
        ''' case in this class. That leaves ProveedoresX at 70.
        ''' </summary>
        ID_CtaBancariaDefecto
        'DEX TABLE_RELATION_L "ProveedoresX" "tProveedores" "tProveedoresX.ID_Proveedor" "0" "" "0" "OverWriteParent"
        ProveedoresX

    End Enum

    'DEX FILTRO ACTIVO

    'DEX PROPERTY_STRING NIF 0 "" "30"
    Protected l_Activo As Boolean
    ''' <summary>
    ''' Each backing field pairs with the l_ flag of the same name. The field alone cannot tell
    ''' "never set" from a real value, because a new row already holds 0, Nothing or the default
    ''' Date there.
    ''' </summary>
    Protected _Activo As cFichaDBBase.eDBStatus
    ''' <summary>
    ''' Date fields start at the default Date. Setting that exact date as the first assignment
    ''' therefore marks the flag without raising OnPropertyChanged.
    ''' </summary>
    Protected l_FechaAlta As Boolean
    Protected l_FechaModificacion As Boolean
    Protected l_FechaNacimiento As Boolean
    Protected _FechaAlta As Date
    Protected _FechaModificacion As Date
    Protected _FechaNacimiento As Date
    ''' <summary>
    ''' String flags start False. A string setter sets its flag even when it turns Nothing into "",
    ''' so after NIF = Nothing the getter returns "" instead of throwing.
    ''' </summary>
    Protected l_NIF As Boolean
    Protected l_Referencia As Boolean
    Protected l_Apellido1 As Boolean
    Protected l_Apellido2 As Boolean
    Protected l_AliasNombre As Boolean
    Protected l_Cargo As Boolean
    Protected l_Aux1 As Boolean
    Protected l_Aux2 As Boolean
    Protected l_Aux3 As Boolean
    Protected l_Aux4 As Boolean
    Protected l_Aux5 As Boolean
    Protected l_Aux6 As Boolean
    Protected l_EtiquetaFiscal As Boolean
    Protected l_EtiquetaEnvio As Boolean
    Protected l_NombreFiscal As Boolean
    Protected l_Horario As Boolean
    Protected l_Aviso As Boolean
    Protected l_BuzonFANDE As Boolean
    Protected l_BuzonFANDE2 As Boolean
    Protected l_BuzonFANDE3 As Boolean
    Protected l_EMailFANDE As Boolean
    Protected l_URL_Web As Boolean
    Protected l_Cod_NuestraEmpresa As Boolean
    Protected l_Comentario As Boolean
    Protected l_Messenger_Telefono As Boolean
    Protected l_CodigoCentroEFactura As Boolean
    ''' <summary>
    ''' String backing fields start as Nothing, which makes the first assignment always notify. On a
    ''' new row, even NIF = "" raises OnPropertyChanged, while a second NIF = "" does not.
    ''' </summary>
    Protected _NIF As String
    Protected _Referencia As String
    Protected _Apellido1 As String
    Protected _Apellido2 As String
    Protected _AliasNombre As String
    Protected _Cargo As String
    Protected _Aux1 As String
    Protected _Aux2 As String
    Protected _Aux3 As String
    Protected _Aux4 As String
    Protected _Aux5 As String
    Protected _Aux6 As String
    Protected _EtiquetaFiscal As String
    Protected _EtiquetaEnvio As String
    Protected _NombreFiscal As String
    Protected _Horario As String
    Protected _Aviso As String
    Protected _BuzonFANDE As String
    Protected _BuzonFANDE2 As String
    Protected _BuzonFANDE3 As String
    Protected _EMailFANDE As String
    Protected _URL_Web As String
    Protected _Cod_NuestraEmpresa As String
    Protected _Comentario As String
    Protected _Messenger_Telefono As String
    Protected _CodigoCentroEFactura As String

    'DEX PROPERTY_ENUM Tipo 0 cEnums.eProveedores_Tipo
    'DEX PROPERTY_INTEGER ID_FichaFiscal 0
    'DEX PROPERTY_INTEGER ID_FichaVarios 0
    'DEX PROPERTY_INTEGER ID_Grupo 0

    'DEX PROPERTY_ENUM RegFiscal 0 cEnums.eRegFiscal

    'DEX PROPERTY_INTEGER ID_Transportista 0
    'DEX PROPERTY_ENUM TipoPortes 0 cEnums.eTipoPortes

    'DEX PROPERTY_FIXED Riesgo 0
    'DEX PROPERTY_INTEGER ID_Cuenta 0
    'DEX PROPERTY_INTEGER ID_CuentaGastos 0
    'DEX PROPERTY_INTEGER ID_Retencion 0

    'DEX PROPERTY_ENUM UsarDirPedidos 0 eDirecionesDocs
    'DEX PROPERTY_ENUM UsarDirPresupuestos 0 eDirecionesDocs
    'DEX PROPERTY_ENUM UsarDirDevoluciones 0 eDirecionesDocs

    'DEX PROPERTY_FLOAT PorcentajeIVADefecto 0
    'DEX PROPERTY_INTEGER SINLI_Flags 0

    'ENUM Operaciones Realizadas por el envio
    'DEX PROPERTY_ENUM OpcionesDoc 0 cEnums.eProveedores_OpcionesDoc
    'DEX PROPERTY_ENUM Opciones 0 cEnums.eProveedores_Opciones

    'DEX PROPERTY_FLOAT PedidoMinimo 0
    'DEX PROPERTY_FLOAT PorcIVANoDeducible 0

    'DEX PROPERTY_INTEGER TipoGasto 0

    'DEX PROPERTY_ENUM Messenger_Opciones 0 cEnums.eMessenger_Opciones

    'DEX PROPERTY_FLOAT Saldo 0

    Protected l_RegFiscal As Boolean
    ''' <summary>
    ''' l_RegFiscal and l_TipoPortes are declared here, but their value fields _RegFiscal and
    ''' _TipoPortes are declared further down, next to their properties.
    ''' </summary>
    Protected l_TipoPortes As Boolean
    Protected l_Riesgo As Boolean
    Protected l_PorcentajeIVADefecto As Boolean
    Protected l_PedidoMinimo As Boolean
    Protected l_PorcIVANoDeducible As Boolean

    ''' <summary>
    ''' Decimal fields compare by value regardless of scale. For example, 1.0 and 1.00 are equal, so
    ''' the setter keeps whichever form was stored first.
    ''' </summary>
    Protected _Riesgo As Decimal
    Protected _PorcentajeIVADefecto As Decimal
    Protected _PedidoMinimo As Decimal
    Protected _PorcIVANoDeducible As Decimal

    Protected l_UsarDirPedidos As Boolean
    Protected l_UsarDirPresupuestos As Boolean
    Protected l_UsarDirDevoluciones As Boolean

    ''' <summary>
    ''' The three UsarDir fields share the eDirecionesDocs type but are set, compared and flagged
    ''' independently. Changing one never touches the others.
    ''' </summary>
    Protected _UsarDirPedidos As eDirecionesDocs
    Protected _UsarDirPresupuestos As eDirecionesDocs
    Protected _UsarDirDevoluciones As eDirecionesDocs

    Protected l_OpcionesDoc As Boolean
    Protected l_Opciones As Boolean
    Protected l_Messenger_Opciones As Boolean

    ''' <summary>
    ''' These fields hold enum values and compare on the whole underlying integer, so any change of
    ''' member or combination counts as a change.
    ''' </summary>
    Protected _OpcionesDoc As cEnums.eProveedores_OpcionesDoc
    Protected _Opciones As cEnums.eProveedores_Opciones
    Protected _Messenger_Opciones As cEnums.eMessenger_Opciones

    ''' <summary>
    ''' Saldo has its own flag and starts at 0 with that flag False, so reading it on a new row
    ''' throws rather than returning 0.
    ''' </summary>
    Protected l_Saldo As Boolean
    Protected _Saldo As Decimal

    ''' <summary>
    ''' These text fields are stored separately from RegFiscal and TipoPortes. Setting either enum
    ''' property does not refresh its text counterpart, and setting the text does not change the
    ''' enum.
    ''' </summary>
    Protected l_RegFiscalCadena As Boolean
    Protected _RegFiscalCadena As String
    Protected l_TipoPortesCadena As Boolean
    Protected _TipoPortesCadena As String

    ''' <summary>
    ''' These are ordinary settable columns. Nothing in this class derives NIFSinParentesis from
    ''' NIF, NombreFiscalReal from NombreFiscal, ID_CuentaReal from ID_Cuenta, or NombreApellidos
    ''' and Apellidos from the name fields.
    ''' </summary>
    Protected l_NIFSinParentesis As Boolean
    Protected _NIFSinParentesis As String
    Protected l_NombreFiscalReal As Boolean
    Protected _NombreFiscalReal As String
    Protected l_ID_CuentaReal As Boolean
    Protected _ID_CuentaReal As Integer
    Protected l_NombreApellidos As Boolean
    Protected _NombreApellidos As String
    Protected l_Apellidos As Boolean
    Protected _Apellidos As String

    'DEX COLUMNS_START
    'DEX PROPERTY_RECORD_DEFINED Activo 1 "" 1.000000
    'DEX PROPERTY_DATE FechaAlta 2
    'DEX PROPERTY_DATE FechaModificacion 3
    'DEX PROPERTY_STRING NIF 4 "" "30"
    'DEX PROPERTY_STRING Referencia 5 "" "30"
    'DEX PROPERTY_STRING Apellido1 6 "" "60" "" "1"
    'DEX PROPERTY_STRING Apellido2 7 "" "60" "" "1"
    'DEX PROPERTY_STRING AliasNombre 8 "" "60" "" "1"
    'DEX PROPERTY_STRING Cargo 9 "" "60" "" "1"
    'DEX PROPERTY_DATE FechaNacimiento 10
    'DEX PROPERTY_ENUM Tipo 11 cEnums.eProveedores_Tipo
    'DEX PROPERTY_INTEGER ID_FichaFiscal 12
    'DEX PROPERTY_INTEGER ID_FichaVarios 13
    'DEX PROPERTY_INTEGER ID_Grupo 14
    'DEX PROPERTY_STRING Aux1 15 "" "20" "Aux1_1" "1"
    'DEX PROPERTY_STRING Aux2 16 "" "20" "Aux2_1" "1"
    'DEX PROPERTY_STRING Aux3 17 "" "20" "Aux3_1" "1"
    'DEX PROPERTY_STRING Aux4 18 "" "20" "Aux4_1" "1"
    'DEX PROPERTY_STRING Aux5 19 "" "20" "Aux5_1" "1"
    'DEX PROPERTY_STRING Aux6 20 "" "20" "Aux6_1" "1"
    'DEX PROPERTY_STRING EtiquetaFiscal 21 "" "60"
    'DEX PROPERTY_STRING EtiquetaEnvio 22 "" "60"
    'DEX PROPERTY_STRING NombreFiscal 23 "" "60"
    'DEX PROPERTY_ENUM RegFiscal 24 cEnums.eRegFiscal
    'DEX PROPERTY_INTEGER ID_Transportista 25
    'DEX PROPERTY_ENUM TipoPortes 26 cEnums.eTipoPortes
    'DEX PROPERTY_STRING Horario 27
    'DEX PROPERTY_FIXED Riesgo 28
    'DEX PROPERTY_INTEGER ID_Cuenta 29
    'DEX PROPERTY_INTEGER ID_CuentaGastos 30
    'DEX PROPERTY_INTEGER ID_Retencion 31
    'DEX PROPERTY_ENUM UsarDirPedidos 32 eDirecionesDocs
    'DEX PROPERTY_ENUM UsarDirPresupuestos 33 eDirecionesDocs
    'DEX PROPERTY_ENUM UsarDirDevoluciones 34 eDirecionesDocs
    'DEX PROPERTY_FLOAT PorcentajeIVADefecto 35
    'DEX PROPERTY_STRING Aviso 36
    'DEX PROPERTY_STRING BuzonFANDE 37 "" "0" "BuzonFANDE" "1"
    'DEX PROPERTY_STRING BuzonFANDE2 38 "" "0" "BuzonFANDE2" "1"
    'DEX PROPERTY_STRING BuzonFANDE3 39 "" "0" "BuzonFANDE3" "1"
    'DEX PROPERTY_STRING EMailFANDE 40 "" "0" "EMailFANDE" "1"
    'DEX PROPERTY_INTEGER SINLI_Flags 41 "" "" "SINLI_Flags" "1"
    'DEX PROPERTY_STRING URL_Web 42 "" "100" "URL_Web" "1"
    'DEX PROPERTY_ENUM OpcionesDoc 43 cEnums.eProveedores_OpcionesDoc
    'DEX PROPERTY_ENUM Opciones 44 cEnums.eProveedores_Opciones
    'DEX PROPERTY_STRING Cod_NuestraEmpresa 45 "" "30"
    'DEX PROPERTY_FLOAT PedidoMinimo 46
    'DEX PROPERTY_FLOAT PorcIVANoDeducible 47
    'DEX PROPERTY_INTEGER TipoGasto 48
    'DEX PROPERTY_STRING Comentario 49
    'DEX PROPERTY_ENUM Messenger_Opciones 50 cEnums.eMessenger_Opciones
    'DEX PROPERTY_STRING Messenger_Telefono 51
    'DEX PROPERTY_STRING CodigoCentroEFactura 52 "" "30" "" "1"
    'DEX PROPERTY_FLOAT Saldo 53
    'DEX PROPERTY_STRING RegFiscalCadena 54 "" "30"
    'DEX PROPERTY_STRING TipoPortesCadena 55 "" "30"
    'DEX PROPERTY_STRING NIFSinParentesis 56 "" "30"
    'DEX PROPERTY_STRING NombreFiscalReal 57 "" "60"
    'DEX PROPERTY_INTEGER ID_CuentaReal 58
    'DEX PROPERTY_STRING NombreApellidos 59 "" "120"
    'DEX PROPERTY_STRING Apellidos 60 "" "120"
    'DEX COLUMNS_END

    <cRowBase.PropID(1)>
    Public Property Activo As cFichaDBBase.eDBStatus
        Get
            ' The flag, not the stored value, decides whether a read succeeds. A new row throws
            ' here even though _Activo already holds the enum's zero value.
            If l_Activo Then
                Return _Activo
            Else
                Throw NoInicializado("Activo")
            End If
        End Get
        Set(ByVal Value As cFichaDBBase.eDBStatus)
            ' The flag is set before the comparison, so assigning the value already held still
            ' counts as initialisation. For example, the first assignment of the enum's zero value
            ' on a new row enables the getter but raises no OnPropertyChanged.
            l_Activo = True
            If _Activo <> Value Then
                _Activo = Value
                ' The property name is passed as a literal string, so renaming the property does
                ' not update what listeners receive.
                OnPropertyChanged("Activo")
            End If
        End Set
    End Property

    <cRowBase.PropID(2)>
    Public Property FechaAlta() As Date
        Get
            ' Throws on a new row until FechaAlta is assigned, either directly or through SetValue
            ' with Props.FechaAlta (2).
            If l_FechaAlta Then
                Return _FechaAlta
            Else
                Throw NoInicializado("FechaAlta")
            End If
        End Get

        Set(ByVal Value As Date)
            l_FechaAlta = True
            ' Date equality compares ticks and ignores DateTimeKind. The same tick count given
            ' first as Local and then as Utc is treated as unchanged, and the Kind of the first
            ' value is kept.
            If _FechaAlta <> Value Then
                _FechaAlta = Value
                OnPropertyChanged("FechaAlta")
            End If
        End Set
    End Property

    <cRowBase.PropID(3)>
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
            ' Any difference in ticks counts as a change. A timestamp one millisecond later than
            ' the stored one raises OnPropertyChanged.
            If _FechaModificacion <> Value Then
                _FechaModificacion = Value
                OnPropertyChanged("FechaModificacion")
            End If
        End Set
    End Property

    <cRowBase.PropID(4)>
    Public Property NIF() As String
        Get
            ' After any assignment this returns a non-Nothing string, because the setter below
            ' never stores Nothing.
            If l_NIF Then
                Return _NIF
            Else
                Throw NoInicializado("NIF")
            End If
        End Get

        Set(ByVal Value As String)
            l_NIF = True
            ' Nothing is turned into "" before the comparison, so NIF = Nothing and NIF = "" are
            ' the same assignment.
            If Value Is Nothing Then Value = ""
            If _NIF IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive. Changing "abc" to "ABC", or adding
                ' a trailing space, counts as a difference and notifies.
                If _NIF.Equals(Value) = False Then
                    _NIF = Value
                    OnPropertyChanged("NIF")
                End If
            Else
                ' Reached only while _NIF is still Nothing, that is, on the first assignment since
                ' construction. It always notifies.
                _NIF = Value
                OnPropertyChanged("NIF")
            End If
        End Set
    End Property

    <cRowBase.PropID(5)>
    Public Property Referencia() As String
        Get
            If l_Referencia Then
                Return _Referencia
            Else
                Throw NoInicializado("Referencia")
            End If
        End Get

        Set(ByVal Value As String)
            ' Referencia follows the NIF pattern exactly. After Referencia = Nothing, the getter
            ' returns "" and the flag stays True for the life of the row.
            l_Referencia = True
            If Value Is Nothing Then Value = ""
            If _Referencia IsNot Nothing Then
                If _Referencia.Equals(Value) = False Then
                    _Referencia = Value
                    OnPropertyChanged("Referencia")
                End If
            Else
                _Referencia = Value
                OnPropertyChanged("Referencia")
            End If
        End Set
    End Property

    <cRowBase.PropID(6)>
    Public Property Apellido1() As String
        Get
            If l_Apellido1 Then
                Return _Apellido1
            Else
                Throw NoInicializado("Apellido1")
            End If
        End Get

        Set(ByVal Value As String)
            ' Apellido1 has its own flag, so setting it leaves Apellido2 and Apellidos still
            ' unreadable until each is assigned in its own right.
            l_Apellido1 = True
            If Value Is Nothing Then Value = ""
            If _Apellido1 IsNot Nothing Then
                If _Apellido1.Equals(Value) = False Then
                    _Apellido1 = Value
                    OnPropertyChanged("Apellido1")
                End If
            Else
                _Apellido1 = Value
                OnPropertyChanged("Apellido1")
            End If
        End Set
    End Property

    <cRowBase.PropID(7)>
    Public Property Apellido2() As String
        Get
            If l_Apellido2 Then
                Return _Apellido2
            Else
                Throw NoInicializado("Apellido2")
            End If
        End Get

        Set(ByVal Value As String)
            l_Apellido2 = True
            If Value Is Nothing Then Value = ""
            If _Apellido2 IsNot Nothing Then
                If _Apellido2.Equals(Value) = False Then
                    _Apellido2 = Value
                    OnPropertyChanged("Apellido2")
                End If
            Else
                _Apellido2 = Value
                OnPropertyChanged("Apellido2")
            End If
        End Set
    End Property

    <cRowBase.PropID(8)>
    Public Property AliasNombre() As String
        Get
            If l_AliasNombre Then
                Return _AliasNombre
            Else
                Throw NoInicializado("AliasNombre")
            End If
        End Get

        Set(ByVal Value As String)
            l_AliasNombre = True
            If Value Is Nothing Then Value = ""
            If _AliasNombre IsNot Nothing Then
                If _AliasNombre.Equals(Value) = False Then
                    _AliasNombre = Value
                    OnPropertyChanged("AliasNombre")
                End If
            Else
                _AliasNombre = Value
                OnPropertyChanged("AliasNombre")
            End If
        End Set
    End Property

    <cRowBase.PropID(9)>
    Public Property Cargo() As String
        Get
            If l_Cargo Then
                Return _Cargo
            Else
                Throw NoInicializado("Cargo")
            End If
        End Get

        Set(ByVal Value As String)
            l_Cargo = True
            If Value Is Nothing Then Value = ""
            If _Cargo IsNot Nothing Then
                If _Cargo.Equals(Value) = False Then
                    _Cargo = Value
                    OnPropertyChanged("Cargo")
                End If
            Else
                _Cargo = Value
                OnPropertyChanged("Cargo")
            End If
        End Set
    End Property

    <cRowBase.PropID(10)>
    Public Property FechaNacimiento() As Date
        Get
            ' Any path that builds the row without assigning FechaNacimiento leaves this getter
            ' throwing, even though a Date field can never hold Nothing.
            If l_FechaNacimiento Then
                Return _FechaNacimiento
            Else
                Throw NoInicializado("FechaNacimiento")
            End If
        End Get

        Set(ByVal Value As Date)
            l_FechaNacimiento = True
            If _FechaNacimiento <> Value Then
                _FechaNacimiento = Value
                OnPropertyChanged("FechaNacimiento")
            End If
        End Set
    End Property

    '-------------------------------------------
    Protected l_Tipo As Boolean
    ''' <summary>
    ''' The flag and field for Tipo are declared here next to the property, unlike the grouped
    ''' declarations near the top of the class.
    ''' </summary>
    Protected _Tipo As eProveedores_Tipo
    <cRowBase.PropID(11)>
    Public Property Tipo() As eProveedores_Tipo
        Get
            If l_Tipo Then
                Return _Tipo
            Else
                Throw NoInicializado("Tipo")
            End If
        End Get

        Set(ByVal Value As eProveedores_Tipo)
            l_Tipo = True

            ' Enum comparison is on the underlying integer. An undefined numeric value passed
            ' through SetValue is stored and compared like any defined member.
            If _Tipo <> Value Then
                _Tipo = Value
                OnPropertyChanged("Tipo")
            End If
        End Set
    End Property

    Protected l_ID_FichaFiscal As Boolean
    Protected _ID_FichaFiscal As Integer
    <cRowBase.PropID(12)>
    Public Property ID_FichaFiscal() As Integer
        Get
            ' Returns the stored id as given. No lookup or existence check is done here.
            If l_ID_FichaFiscal Then
                Return _ID_FichaFiscal
            Else
                Throw NoInicializado("ID_FichaFiscal")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_FichaFiscal = True

            ' Zero is an ordinary stored value. On a new row, ID_FichaFiscal = 0 sets the flag
            ' without notifying, because the field already holds 0, while a later ID_FichaFiscal =
            ' 7 notifies.
            If _ID_FichaFiscal <> Value Then
                _ID_FichaFiscal = Value
                OnPropertyChanged("ID_FichaFiscal")
            End If
        End Set
    End Property

    Protected l_ID_FichaVarios As Boolean
    Protected _ID_FichaVarios As Integer
    <cRowBase.PropID(13)>
    Public Property ID_FichaVarios() As Integer
        Get
            If l_ID_FichaVarios Then
                Return _ID_FichaVarios
            Else
                Throw NoInicializado("ID_FichaVarios")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_FichaVarios = True

            If _ID_FichaVarios <> Value Then
                ' ID_FichaVarios changes independently of ID_FichaFiscal. Each has its own flag
                ' and its own notification name.
                _ID_FichaVarios = Value
                OnPropertyChanged("ID_FichaVarios")
            End If
        End Set
    End Property

    Protected l_ID_Grupo As Boolean
    Protected _ID_Grupo As Integer
    <cRowBase.PropID(14)>
    Public Property ID_Grupo() As Integer
        Get
            If l_ID_Grupo Then
                Return _ID_Grupo
            Else
                Throw NoInicializado("ID_Grupo")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_Grupo = True

            If _ID_Grupo <> Value Then
                ' ID_Grupo notifies only when the integer differs. Assigning the same id twice
                ' produces a single notification.
                _ID_Grupo = Value
                OnPropertyChanged("ID_Grupo")
            End If
        End Set
    End Property

    <cRowBase.PropID(15)>
    Public Property Aux1() As String
        Get
            ' Aux1 to Aux6 each have their own flag, so assigning Aux1 leaves Aux2 to Aux6
            ' unreadable until they are set.
            If l_Aux1 Then
                Return _Aux1
            Else
                Throw NoInicializado("Aux1")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux1 = True
            If Value Is Nothing Then Value = ""
            If _Aux1 IsNot Nothing Then
                If _Aux1.Equals(Value) = False Then
                    _Aux1 = Value
                    OnPropertyChanged("Aux1")
                End If
            Else
                _Aux1 = Value
                OnPropertyChanged("Aux1")
            End If
        End Set
    End Property

    <cRowBase.PropID(16)>
    Public Property Aux2() As String
        Get
            If l_Aux2 Then
                Return _Aux2
            Else
                Throw NoInicializado("Aux2")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux2 = True
            If Value Is Nothing Then Value = ""
            If _Aux2 IsNot Nothing Then
                If _Aux2.Equals(Value) = False Then
                    _Aux2 = Value
                    OnPropertyChanged("Aux2")
                End If
            Else
                _Aux2 = Value
                OnPropertyChanged("Aux2")
            End If
        End Set
    End Property

    <cRowBase.PropID(17)>
    Public Property Aux3() As String
        Get
            If l_Aux3 Then
                Return _Aux3
            Else
                Throw NoInicializado("Aux3")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux3 = True
            If Value Is Nothing Then Value = ""
            If _Aux3 IsNot Nothing Then
                If _Aux3.Equals(Value) = False Then
                    _Aux3 = Value
                    OnPropertyChanged("Aux3")
                End If
            Else
                _Aux3 = Value
                OnPropertyChanged("Aux3")
            End If
        End Set
    End Property

    <cRowBase.PropID(18)>
    Public Property Aux4() As String
        Get
            If l_Aux4 Then
                Return _Aux4
            Else
                Throw NoInicializado("Aux4")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux4 = True
            If Value Is Nothing Then Value = ""
            If _Aux4 IsNot Nothing Then
                If _Aux4.Equals(Value) = False Then
                    _Aux4 = Value
                    OnPropertyChanged("Aux4")
                End If
            Else
                _Aux4 = Value
                OnPropertyChanged("Aux4")
            End If
        End Set
    End Property

    <cRowBase.PropID(19)>
    Public Property Aux5() As String
        Get
            If l_Aux5 Then
                Return _Aux5
            Else
                Throw NoInicializado("Aux5")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux5 = True
            If Value Is Nothing Then Value = ""
            If _Aux5 IsNot Nothing Then
                If _Aux5.Equals(Value) = False Then
                    _Aux5 = Value
                    OnPropertyChanged("Aux5")
                End If
            Else
                _Aux5 = Value
                OnPropertyChanged("Aux5")
            End If
        End Set
    End Property

    <cRowBase.PropID(20)>
    Public Property Aux6() As String
        Get
            If l_Aux6 Then
                Return _Aux6
            Else
                Throw NoInicializado("Aux6")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aux6 = True
            If Value Is Nothing Then Value = ""
            If _Aux6 IsNot Nothing Then
                If _Aux6.Equals(Value) = False Then
                    _Aux6 = Value
                    OnPropertyChanged("Aux6")
                End If
            Else
                _Aux6 = Value
                OnPropertyChanged("Aux6")
            End If
        End Set
    End Property

    <cRowBase.PropID(21)>
    Public Property EtiquetaFiscal() As String
        Get
            ' EtiquetaFiscal and EtiquetaEnvio are unrelated strings. Reading one succeeds or
            ' throws based only on its own flag.
            If l_EtiquetaFiscal Then
                Return _EtiquetaFiscal
            Else
                Throw NoInicializado("EtiquetaFiscal")
            End If
        End Get

        Set(ByVal Value As String)
            l_EtiquetaFiscal = True
            If Value Is Nothing Then Value = ""
            If _EtiquetaFiscal IsNot Nothing Then
                If _EtiquetaFiscal.Equals(Value) = False Then
                    _EtiquetaFiscal = Value
                    OnPropertyChanged("EtiquetaFiscal")
                End If
            Else
                _EtiquetaFiscal = Value
                OnPropertyChanged("EtiquetaFiscal")
            End If
        End Set
    End Property

    <cRowBase.PropID(22)>
    Public Property EtiquetaEnvio() As String
        Get
            If l_EtiquetaEnvio Then
                Return _EtiquetaEnvio
            Else
                Throw NoInicializado("EtiquetaEnvio")
            End If
        End Get

        Set(ByVal Value As String)
            l_EtiquetaEnvio = True
            If Value Is Nothing Then Value = ""
            If _EtiquetaEnvio IsNot Nothing Then
                If _EtiquetaEnvio.Equals(Value) = False Then
                    _EtiquetaEnvio = Value
                    OnPropertyChanged("EtiquetaEnvio")
                End If
            Else
                _EtiquetaEnvio = Value
                OnPropertyChanged("EtiquetaEnvio")
            End If
        End Set
    End Property

    <cRowBase.PropID(23)>
    Public Property NombreFiscal() As String
        Get
            ' NombreFiscal and NombreFiscalReal have separate flags and fields. Setting one never
            ' changes the other.
            If l_NombreFiscal Then
                Return _NombreFiscal
            Else
                Throw NoInicializado("NombreFiscal")
            End If
        End Get

        Set(ByVal Value As String)
            l_NombreFiscal = True
            If Value Is Nothing Then Value = ""
            If _NombreFiscal IsNot Nothing Then
                If _NombreFiscal.Equals(Value) = False Then
                    _NombreFiscal = Value
                    OnPropertyChanged("NombreFiscal")
                End If
            Else
                _NombreFiscal = Value
                OnPropertyChanged("NombreFiscal")
            End If
        End Set
    End Property

    '-------------------------------------------
    Protected _RegFiscal As eRegFiscal
    ''' <summary>
    ''' The getter depends on l_RegFiscal, which is declared near the top with the other enum flags,
    ''' while _RegFiscal is declared just above.
    ''' </summary>
    <cRowBase.PropID(24)>
    Public Property RegFiscal() As eRegFiscal
        Get
            If l_RegFiscal Then
                Return _RegFiscal
            Else
                Throw NoInicializado("RegFiscal")
            End If
        End Get

        Set(ByVal Value As eRegFiscal)
            l_RegFiscal = True

            ' An integer outside the defined eRegFiscal members can arrive through SetValue. It is
            ' stored and compared like any other value.
            If _RegFiscal <> Value Then
                _RegFiscal = Value
                OnPropertyChanged("RegFiscal")
            End If
        End Set
    End Property

    Protected l_ID_Transportista As Boolean
    Protected _ID_Transportista As Integer
    <cRowBase.PropID(25)>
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

            ' A change of ID_Transportista notifies under "ID_Transportista" only. TipoPortes and
            ' its text column stay as they were.
            If _ID_Transportista <> Value Then
                _ID_Transportista = Value
                OnPropertyChanged("ID_Transportista")
            End If
        End Set
    End Property

    ''' <summary>
    ''' _TipoPortes pairs with l_TipoPortes, which is declared near the top of the class.
    ''' </summary>
    Protected _TipoPortes As eTipoPortes

    <cRowBase.PropID(26)>
    Public Property TipoPortes() As eTipoPortes
        Get
            If l_TipoPortes Then
                Return _TipoPortes
            Else
                Throw NoInicializado("TipoPortes")
            End If
        End Get

        Set(ByVal Value As eTipoPortes)
            l_TipoPortes = True

            If _TipoPortes <> Value Then
                _TipoPortes = Value
                OnPropertyChanged("TipoPortes")
            End If
        End Set
    End Property

    <cRowBase.PropID(27)>
    Public Property Horario() As String
        Get
            If l_Horario Then
                Return _Horario
            Else
                Throw NoInicializado("Horario")
            End If
        End Get

        Set(ByVal Value As String)
            l_Horario = True
            ' Horario accepts any string, including "". Nothing is turned into "" here, so the
            ' getter never returns Nothing once set.
            If Value Is Nothing Then Value = ""
            If _Horario IsNot Nothing Then
                If _Horario.Equals(Value) = False Then
                    _Horario = Value
                    OnPropertyChanged("Horario")
                End If
            Else
                _Horario = Value
                OnPropertyChanged("Horario")
            End If
        End Set
    End Property

    <cRowBase.PropID(28)>
    Public Property Riesgo() As Decimal
        Get
            If l_Riesgo Then
                Return _Riesgo
            Else
                Throw NoInicializado("Riesgo")
            End If
        End Get

        Set(ByVal Value As Decimal)
            l_Riesgo = True

            ' Setting Riesgo from 1500.0 to 1500.00 is not a change, because Decimal equality
            ' ignores trailing zeros. No notification is raised and the earlier scale is kept.
            If _Riesgo <> Value Then
                _Riesgo = Value
                OnPropertyChanged("Riesgo")
            End If
        End Set
    End Property

    '---------------------------------------------
    Protected l_ID_Cuenta As Boolean
    Protected _ID_Cuenta As Integer
    <cRowBase.PropID(29)>
    Public Property ID_Cuenta() As Integer
        Get
            If l_ID_Cuenta Then
                Return _ID_Cuenta
            Else
                Throw NoInicializado("ID_Cuenta")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_Cuenta = True

            ' Changing ID_Cuenta does not touch ID_CuentaReal or ID_CuentaGastos. Each of the
            ' three integers has its own flag and notification.
            If _ID_Cuenta <> Value Then
                _ID_Cuenta = Value
                OnPropertyChanged("ID_Cuenta")
            End If
        End Set
    End Property

    Protected l_ID_CuentaGastos As Boolean
    Protected _ID_CuentaGastos As Integer
    <cRowBase.PropID(30)>
    Public Property ID_CuentaGastos() As Integer
        Get
            If l_ID_CuentaGastos Then
                Return _ID_CuentaGastos
            Else
                Throw NoInicializado("ID_CuentaGastos")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_CuentaGastos = True

            If _ID_CuentaGastos <> Value Then
                ' ID_CuentaGastos = 0 on a new row marks it as set silently. It then reads back 0
                ' rather than throwing.
                _ID_CuentaGastos = Value
                OnPropertyChanged("ID_CuentaGastos")
            End If
        End Set
    End Property

    Protected l_ID_Retencion As Boolean
    Protected _ID_Retencion As Integer
    <cRowBase.PropID(31)>
    Public Property ID_Retencion() As Integer
        Get
            If l_ID_Retencion Then
                Return _ID_Retencion
            Else
                Throw NoInicializado("ID_Retencion")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_Retencion = True

            If _ID_Retencion <> Value Then
                ' ID_Retencion follows the same integer pattern. Only a different id raises
                ' OnPropertyChanged("ID_Retencion").
                _ID_Retencion = Value
                OnPropertyChanged("ID_Retencion")
            End If
        End Set
    End Property

    <cRowBase.PropID(32)>
    Public Property UsarDirPedidos() As eDirecionesDocs
        Get
            If l_UsarDirPedidos Then
                Return _UsarDirPedidos
            Else
                Throw NoInicializado("UsarDirPedidos")
            End If
        End Get

        Set(ByVal Value As eDirecionesDocs)
            ' The flag is set even when the value equals the enum's default, so the getter works
            ' after any assignment.
            l_UsarDirPedidos = True
            If _UsarDirPedidos <> Value Then
                _UsarDirPedidos = Value
                OnPropertyChanged("UsarDirPedidos")
            End If
        End Set
    End Property

    <cRowBase.PropID(33)>
    Public Property UsarDirPresupuestos() As eDirecionesDocs
        Get
            If l_UsarDirPresupuestos Then
                Return _UsarDirPresupuestos
            Else
                Throw NoInicializado("UsarDirPresupuestos")
            End If
        End Get

        Set(ByVal Value As eDirecionesDocs)
            l_UsarDirPresupuestos = True
            ' UsarDirPresupuestos is compared on its own. Giving all three UsarDir properties the
            ' same value still raises one notification per property that changed.
            If _UsarDirPresupuestos <> Value Then
                _UsarDirPresupuestos = Value
                OnPropertyChanged("UsarDirPresupuestos")
            End If
        End Set
    End Property

    <cRowBase.PropID(34)>
    Public Property UsarDirDevoluciones() As eDirecionesDocs
        Get
            If l_UsarDirDevoluciones Then
                Return _UsarDirDevoluciones
            Else
                Throw NoInicializado("UsarDirDevoluciones")
            End If
        End Get

        Set(ByVal Value As eDirecionesDocs)
            l_UsarDirDevoluciones = True
            If _UsarDirDevoluciones <> Value Then
                _UsarDirDevoluciones = Value
                OnPropertyChanged("UsarDirDevoluciones")
            End If
        End Set
    End Property

    <cRowBase.PropID(35)>
    Public Property PorcentajeIVADefecto() As Decimal
        Get
            If l_PorcentajeIVADefecto Then
                ' Returns the Decimal exactly as stored. No range or rounding is applied on read
                ' or write.
                Return _PorcentajeIVADefecto
            Else
                Throw NoInicializado("PorcentajeIVADefecto")
            End If
        End Get

        Set(ByVal Value As Decimal)
            l_PorcentajeIVADefecto = True

            If _PorcentajeIVADefecto <> Value Then
                _PorcentajeIVADefecto = Value
                OnPropertyChanged("PorcentajeIVADefecto")
            End If
        End Set
    End Property

    <cRowBase.PropID(36)>
    Public Property Aviso() As String
        Get
            If l_Aviso Then
                Return _Aviso
            Else
                Throw NoInicializado("Aviso")
            End If
        End Get

        Set(ByVal Value As String)
            l_Aviso = True
            If Value Is Nothing Then Value = ""
            ' On the first assignment _Aviso is Nothing, so that path notifies even for "". Later
            ' assignments notify only when the text differs.
            If _Aviso IsNot Nothing Then
                If _Aviso.Equals(Value) = False Then
                    _Aviso = Value
                    OnPropertyChanged("Aviso")
                End If
            Else
                _Aviso = Value
                OnPropertyChanged("Aviso")
            End If
        End Set
    End Property

    <cRowBase.PropID(37)>
    Public Property BuzonFANDE() As String
        Get
            If l_BuzonFANDE Then
                Return _BuzonFANDE
            Else
                Throw NoInicializado("BuzonFANDE")
            End If
        End Get

        Set(ByVal Value As String)
            ' BuzonFANDE, BuzonFANDE2 and BuzonFANDE3 are independent strings with ids 37, 38 and
            ' 39. None falls back to another when empty.
            l_BuzonFANDE = True
            If Value Is Nothing Then Value = ""
            If _BuzonFANDE IsNot Nothing Then
                If _BuzonFANDE.Equals(Value) = False Then
                    _BuzonFANDE = Value
                    OnPropertyChanged("BuzonFANDE")
                End If
            Else
                _BuzonFANDE = Value
                OnPropertyChanged("BuzonFANDE")
            End If
        End Set
    End Property

    <cRowBase.PropID(38)>
    Public Property BuzonFANDE2() As String
        Get
            If l_BuzonFANDE2 Then
                Return _BuzonFANDE2
            Else
                Throw NoInicializado("BuzonFANDE2")
            End If
        End Get

        Set(ByVal Value As String)
            l_BuzonFANDE2 = True
            If Value Is Nothing Then Value = ""
            If _BuzonFANDE2 IsNot Nothing Then
                If _BuzonFANDE2.Equals(Value) = False Then
                    _BuzonFANDE2 = Value
                    OnPropertyChanged("BuzonFANDE2")
                End If
            Else
                _BuzonFANDE2 = Value
                OnPropertyChanged("BuzonFANDE2")
            End If
        End Set
    End Property

    <cRowBase.PropID(39)>
    Public Property BuzonFANDE3() As String
        Get
            If l_BuzonFANDE3 Then
                Return _BuzonFANDE3
            Else
                Throw NoInicializado("BuzonFANDE3")
            End If
        End Get

        Set(ByVal Value As String)
            l_BuzonFANDE3 = True
            If Value Is Nothing Then Value = ""
            If _BuzonFANDE3 IsNot Nothing Then
                If _BuzonFANDE3.Equals(Value) = False Then
                    _BuzonFANDE3 = Value
                    OnPropertyChanged("BuzonFANDE3")
                End If
            Else
                _BuzonFANDE3 = Value
                OnPropertyChanged("BuzonFANDE3")
            End If
        End Set
    End Property

    <cRowBase.PropID(40)>
    Public Property EMailFANDE() As String
        Get
            If l_EMailFANDE Then
                Return _EMailFANDE
            Else
                Throw NoInicializado("EMailFANDE")
            End If
        End Get

        Set(ByVal Value As String)
            l_EMailFANDE = True
            If Value Is Nothing Then Value = ""
            ' EMailFANDE is compared ordinally, so an address differing only in letter case counts
            ' as a change.
            If _EMailFANDE IsNot Nothing Then
                If _EMailFANDE.Equals(Value) = False Then
                    _EMailFANDE = Value
                    OnPropertyChanged("EMailFANDE")
                End If
            Else
                _EMailFANDE = Value
                OnPropertyChanged("EMailFANDE")
            End If
        End Set
    End Property

    '-------------------------------------------
    Protected l_SINLI_Flags As Boolean
    Protected _SINLI_Flags As Integer
    <cRowBase.PropID(41)>
    Public Property SINLI_Flags() As Integer
        Get
            If l_SINLI_Flags Then
                Return _SINLI_Flags
            Else
                Throw NoInicializado("SINLI_Flags")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_SINLI_Flags = True

            ' _SINLI_Flags is a plain Integer compared as one number. Flipping a single bit raises
            ' exactly one notification.
            If _SINLI_Flags <> Value Then
                _SINLI_Flags = Value
                OnPropertyChanged("SINLI_Flags")
            End If
        End Set
    End Property

    '-------------------------------------------

    <cRowBase.PropID(42)>
    Public Property URL_Web() As String
        Get
            If l_URL_Web Then
                Return _URL_Web
            Else
                Throw NoInicializado("URL_Web")
            End If
        End Get

        Set(ByVal Value As String)
            ' URL_Web is not parsed or checked here. Any string, including "", is accepted once
            ' Nothing has been turned into "".
            l_URL_Web = True
            If Value Is Nothing Then Value = ""
            If _URL_Web IsNot Nothing Then
                If _URL_Web.Equals(Value) = False Then
                    _URL_Web = Value
                    OnPropertyChanged("URL_Web")
                End If
            Else
                _URL_Web = Value
                OnPropertyChanged("URL_Web")
            End If
        End Set
    End Property

#Region "Opciones"
    <cRowBase.PropID(43)>
    Public Property OpcionesDoc() As cEnums.eProveedores_OpcionesDoc
        Get
            If l_OpcionesDoc Then
                Return _OpcionesDoc
            Else
                Throw NoInicializado("OpcionesDoc")
            End If
        End Get

        Set(ByVal Value As cEnums.eProveedores_OpcionesDoc)
            l_OpcionesDoc = True

            ' The comparison covers the whole enum value, so adding or removing any one option
            ' changes the integer and notifies.
            If _OpcionesDoc <> Value Then
                _OpcionesDoc = Value
                OnPropertyChanged("OpcionesDoc")
            End If
        End Set
    End Property

    <cRowBase.PropID(44)>
    Public Property Opciones() As cEnums.eProveedores_Opciones
        Get
            If l_Opciones Then
                Return _Opciones
            Else
                Throw NoInicializado("Opciones")
            End If
        End Get

        Set(ByVal Value As cEnums.eProveedores_Opciones)
            l_Opciones = True

            ' Opciones is separate from OpcionesDoc. Each keeps its own flag and its own value.
            If _Opciones <> Value Then
                _Opciones = Value
                OnPropertyChanged("Opciones")
            End If
        End Set
    End Property
#End Region

#Region "Cod_NuestraEmpresa"
    <cRowBase.PropID(45)>
    Public Property Cod_NuestraEmpresa() As String
        Get
            If l_Cod_NuestraEmpresa Then
                Return _Cod_NuestraEmpresa
            Else
                Throw NoInicializado("Cod_NuestraEmpresa")
            End If
        End Get

        Set(ByVal Value As String)
            ' Cod_NuestraEmpresa uses the same ordinal string comparison as the other text
            ' columns.
            l_Cod_NuestraEmpresa = True
            If Value Is Nothing Then Value = ""
            If _Cod_NuestraEmpresa IsNot Nothing Then
                If _Cod_NuestraEmpresa.Equals(Value) = False Then
                    _Cod_NuestraEmpresa = Value
                    OnPropertyChanged("Cod_NuestraEmpresa")
                End If
            Else
                _Cod_NuestraEmpresa = Value
                OnPropertyChanged("Cod_NuestraEmpresa")
            End If
        End Set
    End Property

#End Region
#Region "PedidoMinimo"
    '------------------------------------------------------------
    <cRowBase.PropID(46)>
    Public Property PedidoMinimo() As Decimal
        Get
            If l_PedidoMinimo Then
                Return _PedidoMinimo
            Else
                Throw NoInicializado("PedidoMinimo")
            End If
        End Get

        Set(ByVal Value As Decimal)
            l_PedidoMinimo = True

            ' PedidoMinimo = 0 on a new row enables the getter silently, because the Decimal field
            ' already holds 0. A later PedidoMinimo = 50 then notifies.
            If _PedidoMinimo <> Value Then
                _PedidoMinimo = Value
                OnPropertyChanged("PedidoMinimo")
            End If
        End Set
    End Property



    '------------------------------------------------------------
    <cRowBase.PropID(47)>
    Public Property PorcIVANoDeducible() As Decimal
        Get
            If l_PorcIVANoDeducible Then
                Return _PorcIVANoDeducible
            Else
                Throw NoInicializado("PorcIVANoDeducible")
            End If
        End Get

        Set(ByVal Value As Decimal)
            l_PorcIVANoDeducible = True

            ' PorcIVANoDeducible is separate from PorcentajeIVADefecto. Changing one leaves the
            ' other, and its flag, untouched.
            If _PorcIVANoDeducible <> Value Then
                _PorcIVANoDeducible = Value
                OnPropertyChanged("PorcIVANoDeducible")
            End If
        End Set
    End Property
#End Region

    Protected l_TipoGasto As Boolean
    Protected _TipoGasto As Integer
    <cRowBase.PropID(48)>
    Public Property TipoGasto() As Integer
        Get
            If l_TipoGasto Then
                Return _TipoGasto
            Else
                Throw NoInicializado("TipoGasto")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_TipoGasto = True

            ' TipoGasto is a plain Integer, not an enum, so any integer is accepted and compared
            ' numerically.
            If _TipoGasto <> Value Then
                _TipoGasto = Value
                OnPropertyChanged("TipoGasto")
            End If
        End Set
    End Property

    <cRowBase.PropID(49)>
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
            ' Comentario may hold any length of text. The only normalisation is Nothing to "".
            If Value Is Nothing Then Value = ""
            If _Comentario IsNot Nothing Then
                If _Comentario.Equals(Value) = False Then
                    _Comentario = Value
                    OnPropertyChanged("Comentario")
                End If
            Else
                _Comentario = Value
                OnPropertyChanged("Comentario")
            End If
        End Set
    End Property

    <cRowBase.PropID(50)>
    Public Property Messenger_Opciones() As cEnums.eMessenger_Opciones
        Get
            If l_Messenger_Opciones Then
                Return _Messenger_Opciones
            Else
                Throw NoInicializado("Messenger_Opciones")
            End If
        End Get

        Set(ByVal Value As cEnums.eMessenger_Opciones)
            l_Messenger_Opciones = True

            ' Messenger_Opciones and Messenger_Telefono are independent. Setting the options never
            ' assigns the phone text.
            If _Messenger_Opciones <> Value Then
                _Messenger_Opciones = Value
                OnPropertyChanged("Messenger_Opciones")
            End If
        End Set
    End Property

    <cRowBase.PropID(51)>
    Public Property Messenger_Telefono() As String
        Get
            If l_Messenger_Telefono Then
                Return _Messenger_Telefono
            Else
                Throw NoInicializado("Messenger_Telefono")
            End If
        End Get

        Set(ByVal Value As String)
            l_Messenger_Telefono = True
            ' The phone value is stored as text without any formatting, so "600 000 000" and
            ' "600000000" count as different values.
            If Value Is Nothing Then Value = ""
            If _Messenger_Telefono IsNot Nothing Then
                If _Messenger_Telefono.Equals(Value) = False Then
                    _Messenger_Telefono = Value
                    OnPropertyChanged("Messenger_Telefono")
                End If
            Else
                _Messenger_Telefono = Value
                OnPropertyChanged("Messenger_Telefono")
            End If
        End Set
    End Property

    <cRowBase.PropID(52)>
    Public Property CodigoCentroEFactura() As String
        Get
            If l_CodigoCentroEFactura Then
                Return _CodigoCentroEFactura
            Else
                Throw NoInicializado("CodigoCentroEFactura")
            End If
        End Get

        Set(ByVal Value As String)
            l_CodigoCentroEFactura = True
            ' CodigoCentroEFactura follows the same string rules as the other text columns,
            ' including notifying on the first assignment even for "".
            If Value Is Nothing Then Value = ""
            If _CodigoCentroEFactura IsNot Nothing Then
                If _CodigoCentroEFactura.Equals(Value) = False Then
                    _CodigoCentroEFactura = Value
                    OnPropertyChanged("CodigoCentroEFactura")
                End If
            Else
                _CodigoCentroEFactura = Value
                OnPropertyChanged("CodigoCentroEFactura")
            End If
        End Set
    End Property


    <cRowBase.PropID(53)>
    Public Property Saldo() As Decimal
        Get
            ' Saldo throws until assigned, like the other columns.
            If l_Saldo Then
                Return _Saldo
            Else
                Throw NoInicializado("Saldo")
            End If
        End Get

        Set(ByVal Value As Decimal)
            l_Saldo = True

            ' A change in Saldo, however small, notifies: 10.00 to 10.01 raises OnPropertyChanged,
            ' while 10.0 to 10.00 does not.
            If _Saldo <> Value Then
                _Saldo = Value
                OnPropertyChanged("Saldo")
            End If
        End Set
    End Property


    <cRowBase.PropID(54)>
    Public Property RegFiscalCadena() As String
        Get
            If l_RegFiscalCadena Then
                Return _RegFiscalCadena
            Else
                Throw NoInicializado("RegFiscalCadena")
            End If
        End Get

        Set(ByVal Value As String)
            ' Setting RegFiscalCadena does not alter RegFiscal. The two must be kept in step by
            ' whoever assigns them.
            l_RegFiscalCadena = True
            If Value Is Nothing Then Value = ""
            If _RegFiscalCadena IsNot Nothing Then
                If _RegFiscalCadena.Equals(Value) = False Then
                    _RegFiscalCadena = Value
                    OnPropertyChanged("RegFiscalCadena")
                End If
            Else
                _RegFiscalCadena = Value
                OnPropertyChanged("RegFiscalCadena")
            End If
        End Set
    End Property

    <cRowBase.PropID(55)>
    Public Property TipoPortesCadena() As String
        Get
            If l_TipoPortesCadena Then
                Return _TipoPortesCadena
            Else
                Throw NoInicializado("TipoPortesCadena")
            End If
        End Get

        Set(ByVal Value As String)
            ' TipoPortesCadena follows the same rule relative to TipoPortes: neither updates the
            ' other.
            l_TipoPortesCadena = True
            If Value Is Nothing Then Value = ""
            If _TipoPortesCadena IsNot Nothing Then
                If _TipoPortesCadena.Equals(Value) = False Then
                    _TipoPortesCadena = Value
                    OnPropertyChanged("TipoPortesCadena")
                End If
            Else
                _TipoPortesCadena = Value
                OnPropertyChanged("TipoPortesCadena")
            End If
        End Set
    End Property

    <cRowBase.PropID(56)>
    Public Property NIFSinParentesis() As String
        Get
            If l_NIFSinParentesis Then
                Return _NIFSinParentesis
            Else
                Throw NoInicializado("NIFSinParentesis")
            End If
        End Get

        Set(ByVal Value As String)
            ' NIFSinParentesis is stored as given. This setter does not strip or check any
            ' characters of NIF.
            l_NIFSinParentesis = True
            If Value Is Nothing Then Value = ""
            If _NIFSinParentesis IsNot Nothing Then
                If _NIFSinParentesis.Equals(Value) = False Then
                    _NIFSinParentesis = Value
                    OnPropertyChanged("NIFSinParentesis")
                End If
            Else
                _NIFSinParentesis = Value
                OnPropertyChanged("NIFSinParentesis")
            End If
        End Set
    End Property

    <cRowBase.PropID(57)>
    Public Property NombreFiscalReal() As String
        Get
            If l_NombreFiscalReal Then
                Return _NombreFiscalReal
            Else
                Throw NoInicializado("NombreFiscalReal")
            End If
        End Get

        Set(ByVal Value As String)
            ' NombreFiscalReal is an independent string column with its own flag.
            l_NombreFiscalReal = True
            If Value Is Nothing Then Value = ""
            If _NombreFiscalReal IsNot Nothing Then
                If _NombreFiscalReal.Equals(Value) = False Then
                    _NombreFiscalReal = Value
                    OnPropertyChanged("NombreFiscalReal")
                End If
            Else
                _NombreFiscalReal = Value
                OnPropertyChanged("NombreFiscalReal")
            End If
        End Set
    End Property

    <cRowBase.PropID(58)>
    Public Property ID_CuentaReal() As Integer
        Get
            If l_ID_CuentaReal Then
                Return _ID_CuentaReal
            Else
                Throw NoInicializado("ID_CuentaReal")
            End If
        End Get

        Set(ByVal Value As Integer)
            l_ID_CuentaReal = True

            ' ID_CuentaReal notifies only on a different integer and is not tied to ID_Cuenta
            ' here.
            If _ID_CuentaReal <> Value Then
                _ID_CuentaReal = Value
                OnPropertyChanged("ID_CuentaReal")
            End If
        End Set
    End Property

    <cRowBase.PropID(59)>
    Public Property NombreApellidos() As String
        Get
            If l_NombreApellidos Then
                Return _NombreApellidos
            Else
                Throw NoInicializado("NombreApellidos")
            End If
        End Get

        Set(ByVal Value As String)
            ' NombreApellidos is assigned directly. It is not rebuilt when AliasNombre, Apellido1
            ' or Apellido2 change.
            l_NombreApellidos = True
            If Value Is Nothing Then Value = ""
            If _NombreApellidos IsNot Nothing Then
                If _NombreApellidos.Equals(Value) = False Then
                    _NombreApellidos = Value
                    OnPropertyChanged("NombreApellidos")
                End If
            Else
                _NombreApellidos = Value
                OnPropertyChanged("NombreApellidos")
            End If
        End Set
    End Property

    <cRowBase.PropID(60)>
    Public Property Apellidos() As String
        Get
            If l_Apellidos Then
                Return _Apellidos
            Else
                Throw NoInicializado("Apellidos")
            End If
        End Get

        Set(ByVal Value As String)
            ' Apellidos is likewise a plain stored string. Setting Apellido1 or Apellido2 leaves
            ' it unchanged.
            l_Apellidos = True
            If Value Is Nothing Then Value = ""
            If _Apellidos IsNot Nothing Then
                If _Apellidos.Equals(Value) = False Then
                    _Apellidos = Value
                    OnPropertyChanged("Apellidos")
                End If
            Else
                _Apellidos = Value
                OnPropertyChanged("Apellidos")
            End If
        End Set
    End Property
#End Region

#Region "Relación con otras tablas"

    'DEX RELATION_FIELD ProveedoresX 0 ID_Proveedor Proveedores ID_Proveedor 
    '  NO forma parte
    '  de la clave
    'DEX TABLE_RELATION_1_1 "ProveedoresX" "tProveedores" "tProveedoresX.ID_Proveedor" "0" "" "0" "OverWriteParent"
    Protected _ProveedoresX As ProveedoresX_NET_Row
    'DEX PROPERTY_OBJECT ProveedoresX 70 "ProveedoresX" "ProveedoresX"
    <cRowBase.PropID(70)>
    Public Property ProveedoresX() As ProveedoresX_NET_Row
        Get
            ' Unlike the column properties, this getter has no flag and never throws. It returns
            ' Nothing until a row is assigned.
            Return _ProveedoresX
        End Get
        Set(ByVal Value As ProveedoresX_NET_Row)
            ' ChangeHandlers is given the old and new rows before the field is overwritten, which
            ' is the only point at which the old reference is still reachable from this row.
            ChangeHandlers(_ProveedoresX, Value)
            _ProveedoresX = Value
            ' Notifies on every assignment, even when Value is the same object or both are
            ' Nothing, since no comparison is made here.
            OnPropertyChanged("ProveedoresX")
        End Set
    End Property

    'DEX REFERENCE_ROW_LIST ProveedoresX ProveedoresX_NET_List Proveedores_NET_Row
    Protected _ProveedoresXList As ProveedoresX_NET_List
    ''' <summary>
    ''' Gives this row a ProveedoresX_NET_List that is separate from the single ProveedoresX
    ''' reference above. Adding to one does not set the other.
    ''' </summary>
    Public ReadOnly Property ProveedoresXList() As ProveedoresX_NET_List
        Get
            ' The list is built on first read, so a row that is never asked for it holds no list
            ' object.
            If _ProveedoresXList Is Nothing Then
                _ProveedoresXList = New ProveedoresX_NET_List
                ' ControlarCambios is copied once, at creation. Changing this row's
                ' ControlarCambios later does not reach a list that already exists.
                _ProveedoresXList.ControlarCambios = ControlarCambios
            End If
            Return _ProveedoresXList
        End Get
    End Property
    'DEX REFERENCE_ROW_LINK ProveedoresX Proveedores_NET_Row Proveedores_NET_Row Proveedores_NET_Row true
    'ProveedoresX.ID_Proveedor->Proveedores_NET_Row.Properties.ID_Proveedor

#Region "Tablas locales"
    ''' <summary>
    ''' _ProveedoresLocal has no PropID and no Props member, so SetValue cannot assign it. Only this
    ''' property's setter can.
    ''' </summary>
    Protected _ProveedoresLocal As ProveedoresRow
    'DEX PROPERTY_ROW_LOCAL Proveedores 1 ID_Proveedor "Proveedores" ""
    Public Property ProveedoresLocal() As ProveedoresRow
        Get
            ' There is no flag check here. The getter returns Nothing until a ProveedoresRow is
            ' assigned.
            Return _ProveedoresLocal
        End Get
        Set(ByVal Value As ProveedoresRow)
            ' As with ProveedoresX, the old and new rows go to ChangeHandlers before the field
            ' changes. OnPropertyChanged then fires on every assignment, including repeats of the
            ' same object.
            ChangeHandlers(_ProveedoresLocal, Value)
            _ProveedoresLocal = Value
            OnPropertyChanged("ProveedoresLocal")
        End Set
    End Property
#End Region
#End Region

End Class
