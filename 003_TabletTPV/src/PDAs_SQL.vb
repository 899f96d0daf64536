' Describes the PDAs table for queries. PDAs_O_SQL derives from cDatosSQL, declares one typed
' cFieldSQL per column, names the table in Init and reports evnevioID as its identifier.
' PDAs_O_List creates that descriptor lazily and returns the same instance from SQL and SQLBase.
' Two further properties, Series and SubSeries, each build a related descriptor on first read.
' They then call JoinTabla on it with this descriptor and a condition matching ID_Serie or
' ID_SubSerie against the related evnevioID.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports EvnevioDatos

Public Class PDAs_O_SQL
    Inherits cDatosSQL

    ''' <summary>
    ''' Shadows hides same-named base members only for callers holding a PDAs_O_SQL reference;
    ''' through cDatosSQL those names reach the base.
    ''' </summary>
    Public Shadows evnevioID As cFieldSQL(Of Int32)
    Public Shadows Activo As cFieldSQL(Of Int32)
    Public Shadows ID_Puesto As cFieldSQL(Of Int32)
    Public Shadows ID_PuestoAlternativo As cFieldSQL(Of Int32)
    Public Shadows ID_Usuario As cFieldSQL(Of Int32)
    Public Shadows ID_Serie As cFieldSQL(Of Int32)
    Public Shadows ID_SubSerie As cFieldSQL(Of Int32)
    Public Shadows ID_Almacen As cFieldSQL(Of Int32)
    Public Shadows ID_AreaVenta As cFieldSQL(Of Int32)
    Public Shadows ID_Tarifa As cFieldSQL(Of Int32)
    Public Shadows ID_Tarifa2 As cFieldSQL(Of Int32)
    Public Shadows ID_Tarifa3 As cFieldSQL(Of Int32)
    Public Shadows Flags_Opciones As cFieldSQL(Of Int32)
    Public Shadows Flags_Procesos As cFieldSQL(Of Int32)
    Public Shadows Flags_Importacion As cFieldSQL(Of Int32)
    Public Shadows CampoBusqueda As cFieldSQL(Of Int32)
    Public Shadows Comisionistas As cFieldSQL(Of Int32)
    Public Shadows ID_Agente As cFieldSQL(Of Int32)
    Public Shadows ID_Repartidor As cFieldSQL(Of Int32)
    Public Shadows TipoImpresora As cFieldSQL(Of Int32)
    Public Shadows AnchoImpresora As cFieldSQL(Of Int32)
    Public Shadows LineasCabecera As cFieldSQL(Of Int32)
    Public Shadows LineasAntesCabecera As cFieldSQL(Of Int32)
    Public Shadows LineasDespuesCabecera As cFieldSQL(Of Int32)
    Public Shadows LineasDespuesFinal As cFieldSQL(Of Int32)
    Public Shadows LineaCorte As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Barras As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Barras As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Barras As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Nombre As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Nombre As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Nombre As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Precio As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Precio As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Precio As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Uds As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Uds As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Uds As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Regalo As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Regalo As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Regalo As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Dto As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Dto As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Dto As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_IVA As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_IVA As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_IVA As cFieldSQL(Of Int32)
    Public Shadows CfgPrnLin_Total As cFieldSQL(Of Int32)
    Public Shadows CfgPrnCol_Total As cFieldSQL(Of Int32)
    Public Shadows CfgPrnSize_Total As cFieldSQL(Of Int32)
    Public Shadows CfgPrnDecs_Precio As cFieldSQL(Of Int32)
    Public Shadows CfgPrnDecs_Uds As cFieldSQL(Of Int32)
    Public Shadows CfgPrnDecs_Dto As cFieldSQL(Of Int32)
    Public Shadows CfgPrnDecs_IVA As cFieldSQL(Of Int32)
    Public Shadows ID_Comentario As cFieldSQL(Of Int32)
    Public Shadows Nombre As cFieldSQL(Of String)
    Public Shadows Clave As cFieldSQL(Of String)
    Public Shadows DireccionIP As cFieldSQL(Of String)
    Public Shadows RutaExportacion As cFieldSQL(Of String)
    Public Shadows PuertoImpresora As cFieldSQL(Of String)
    Public Shadows ParametrosImpresora As cFieldSQL(Of String)
    Public Shadows TextoCabecera As cFieldSQL(Of String)
    Public Shadows FlagsCabecera As cFieldSQL(Of String)

    Private _Series As Series_O_SQL
    ''' <summary>
    ''' Built and joined only on the first read; later reads return the same object without calling
    ''' JoinTabla again, so a PDAs_O_SQL whose Series is never read never calls JoinTabla for it.
    ''' </summary>
    Public ReadOnly Property Series As Series_O_SQL
        Get
            If _Series Is Nothing Then
                _Series = New Series_O_SQL()

                ' Join condition: this table's ID_Serie equals the Series key evnevioID.
                ' ID_Serie is read at this moment, not later.
                _Series.JoinTabla(Me, ID_Serie.IGUAL(_Series.evnevioID))
            End If

            Return _Series
        End Get
    End Property

    Private _SubSeries As SubSeries_O_SQL
    Public ReadOnly Property SubSeries As SubSeries_O_SQL
        Get
            If _SubSeries Is Nothing Then
                _SubSeries = New SubSeries_O_SQL()

                ' Same lazy pattern as Series, pairing ID_SubSerie with the SubSeries key
                ' evnevioID; the two related descriptors are created independently, so reading one
                ' does not create the other.
                _SubSeries.JoinTabla(Me, ID_SubSerie.IGUAL(_SubSeries.evnevioID))
            End If

            Return _SubSeries
        End Get
    End Property

    ''' <summary>
    ''' Gives cDatosSQL evnevioID as the identifying column; Series and SubSeries match their own
    ''' evnevioID against this table's ID_Serie and ID_SubSerie.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' Base Init runs first, then cTabla and AliasOriginal are set, so these values replace
    ''' anything the base put there.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()

        cTabla = StructsEvnevio.xAppTablas.PDAs

        AliasOriginal = "PDAs"
    End Sub
End Class

Public Class PDAs_O_List
    Inherits DatosList(Of PDAs_O_Row)

    Private _SQL As PDAs_O_SQL

    Public Overloads ReadOnly Property SQL As PDAs_O_SQL
        Get
            ' Created on first read and reused afterwards; SQLBase goes through this property, so
            ' base code and typed callers share one descriptor.
            If _SQL Is Nothing Then _SQL = New PDAs_O_SQL()

            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase As cDatosSQL
        Get
            Return SQL
        End Get
    End Property
End Class
