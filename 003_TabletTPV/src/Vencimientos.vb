' Describes the Vencimientos table for the EvnevioDatos layer. VencimientosSQL holds typed column
' objects, names the table in Init and builds three joins on demand, while VencimientosList owns
' one VencimientosSQL that it also hands to its DatosList base as SQLBase. Each join object is
' created and registered with JoinTabla only on its first read.
Imports EvnevioDatos

''' <summary>
''' Clase autogenerada para la tabla 'Vencimientos'.
''' </summary>
Public Class VencimientosSQL
    Inherits cDatosSQL

    Public evnevioID As cFieldSQL(Of Integer)
    Public Tipo As cFieldSQL(Of Integer)
    Public ID_Docs As cFieldSQL(Of Integer)
    Public ID_ComoPago As cFieldSQL(Of Integer)
    Public ID_Origen As cFieldSQL(Of Integer)
    Public ID_Quien As cFieldSQL(Of Integer)
    Public ID_DocOrigen As cFieldSQL(Of Integer)
    Public TipoDocOrigen As cFieldSQL(Of Integer)
    Public Importe As cFieldSQL(Of Decimal)
    Public Pagado As cFieldSQL(Of Decimal)
    Public Concepto As cFieldSQL(Of String)
    Public Fecha As cFieldSQL(Of DateTime)
    Public FechaDocOrigen As cFieldSQL(Of DateTime)
    ''' <summary>
    ''' Flags is typed with the cEnums.eVencimientos_Flags enumeration rather than Integer, so
    ''' conditions on it take values of that enumeration.
    ''' </summary>
    Public Flags As cFieldSQL(Of cEnums.eVencimientos_Flags)

    Private _Docs As DocsSQL
    Private _MetodosPago As MetodosPagoSQL
    Private _ClientesQuien As ClientesSQL

    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = "Vencimientos"
    End Sub

    ''' <summary>
    ''' Docs and MetodosPago set no AliasOriginal, unlike ClientesQuien. Docs matches ID_Docs and
    ''' MetodosPago matches ID_ComoPago against the joined table's evnevioID.
    ''' </summary>
    Public ReadOnly Property Docs As DocsSQL
        Get
            If _Docs Is Nothing Then
                _Docs = New DocsSQL
                _Docs.JoinTabla(Me, ID_Docs.IGUAL(_Docs.evnevioID))
            End If
            Return _Docs
        End Get
    End Property

    Public ReadOnly Property MetodosPago As MetodosPagoSQL
        Get
            If _MetodosPago Is Nothing Then
                _MetodosPago = New MetodosPagoSQL
                _MetodosPago.JoinTabla(Me, ID_ComoPago.IGUAL(_MetodosPago.evnevioID))
            End If
            Return _MetodosPago
        End Get
    End Property

    Public ReadOnly Property ClientesQuien As ClientesSQL
        Get
            If _ClientesQuien Is Nothing Then
                _ClientesQuien = New ClientesSQL
                _ClientesQuien.AliasOriginal = "ClientesQuien"
                ' ID_Quien is matched against the customer's ID_Origen, not its evnevioID. Tipo =
                ' Clientes (the collection's TipoQuien) is passed as an extra join condition.
                _ClientesQuien.JoinTabla(Me, ID_Quien.IGUAL(_ClientesQuien.ID_Origen), Tipo.IGUAL(cEnums.eEfectos_TipoQuien.Clientes))
            End If
            Return _ClientesQuien
        End Get
    End Property

End Class
''' <summary>
''' Clase autogenerada para la tabla 'Vencimientos'.
''' </summary>
Public Class VencimientosList
    Inherits DatosList(Of VencimientosRow)

    ''' <summary>
    ''' Created on the first read and then reused, so SQL and SQLBase return the same instance.
    ''' </summary>
    Private _SQL As VencimientosSQL
    Public ReadOnly Property SQL As VencimientosSQL
        Get
            If _SQL Is Nothing Then _SQL = New VencimientosSQL
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
