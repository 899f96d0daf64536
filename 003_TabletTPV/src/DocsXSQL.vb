' Describes the DocsX table as cFieldSQL members bound to their columns, with evnevioID as the
' table identifier and Init naming the table. Read-only properties lazily build and join the
' header, article and stock tables, each once per instance. Header and article are matched through
' this table's key columns, while stock rows point back here through their own ID_DocsX.
Imports EvnevioDatos

Public Class DocsXSQL
    Inherits cDatosSQL


    ''' <summary>
    ''' The key evnevioID is bound to column evnevioID; the member ID_DocsX below, to column
    ''' ID_DocsX.
    ''' </summary>
    Public evnevioID As New cFieldSQL(Of Integer)("evnevioID")
    Public ID_Docs As New cFieldSQL(Of Integer)("ID_Docs")
    ''' <summary>
    ''' This is not the line key: it reads column ID_DocsX.
    ''' </summary>
    Public ID_DocsX As New cFieldSQL(Of Integer)("ID_DocsX")
    Public ID_Articulo As New cFieldSQL(Of Integer)("ID_Articulo")
    Public EsComentario As New cFieldSQL(Of Integer)("EsComentario")
    Public Barras As New cFieldSQL(Of String)("Barras")
    Public Nombre As New cFieldSQL(Of String)("Nombre")
    Public Descripcion As New cFieldSQL(Of String)("Descripcion")
    Public Comentario As New cFieldSQL(Of String)("Comentario")
    Public Coste As New cFieldSQL(Of Decimal)("Coste")
    Public Precio As New cFieldSQL(Of Decimal)("Precio")
    Public DtoLinea As New cFieldSQL(Of Decimal)("DtoLinea")
    Public DtoEurosXUd As New cFieldSQL(Of Decimal)("DtoEurosXUd")
    Public Uds As New cFieldSQL(Of Decimal)("Uds")
    Public UdsRegalo As New cFieldSQL(Of Decimal)("UdsRegalo")
    Public UdsDepositarias As New cFieldSQL(Of Decimal)("UdsDepositarias")
    Public UdsAuxiliares As New cFieldSQL(Of Decimal)("UdsAuxiliares")
    Public PorcentajeIVA As New cFieldSQL(Of Decimal)("PorcentajeIVA")
    Public PorcentajeRE As New cFieldSQL(Of Decimal)("PorcentajeRE")
    ''' <summary>
    ''' Declared with the cEnums.eDocsX_Flags enum type, separate from the header's eDocs_Flags.
    ''' </summary>
    Public Flags As New cFieldSQL(Of cEnums.eDocsX_Flags)("Flags")


    Protected Overrides ReadOnly Property IdentificadorTabla As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    Protected Overrides Sub Init()
        ' Base initialization runs before the table name is assigned.
        MyBase.Init()
        cTabla = "DocsX"
    End Sub


    Private _Docs As DocsSQL
    Public ReadOnly Property Docs As DocsSQL
        Get
            If _Docs Is Nothing Then
                _Docs = New DocsSQL
                ' This builds a fresh DocsSQL, whose lazy joins are separate from any DocsSQL that
                ' reached this object through DocsSQL.DocsX.
                _Docs.JoinTabla(Me, ID_Docs.IGUAL(_Docs.evnevioID))
            End If
            Return _Docs
        End Get
    End Property


    Private _Articulos As ArticulosSQL
    Public ReadOnly Property Articulos As ArticulosSQL
        Get
            If _Articulos Is Nothing Then
                _Articulos = New ArticulosSQL
                ' The condition is DocsX.ID_Articulo = Articulos.evnevioID.
                _Articulos.JoinTabla(Me, ID_Articulo.IGUAL(_Articulos.evnevioID))
            End If
            Return _Articulos
        End Get
    End Property

    Private _DocsXStock As DocsXStockSQL
    Public ReadOnly Property DocsXStock As DocsXStockSQL
        Get
            If _DocsXStock Is Nothing Then
                _DocsXStock = New DocsXStockSQL
                ' Matches DocsXStock rows whose ID_DocsX equals this line's evnevioID, not the
                ' ID_DocsX column declared above.
                _DocsXStock.JoinTabla(Me, evnevioID.IGUAL(_DocsXStock.ID_DocsX))
            End If
            Return _DocsXStock
        End Get
    End Property


End Class
