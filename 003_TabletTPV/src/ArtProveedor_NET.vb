''' <summary>
''' Query definition for supplier prices per article. evnevioID is returned as
''' IdentificadorTabla.
''' </summary>
Public Class ArtProveedor_NET_SQL
  Inherits EvnevioDatos.cDatosSQL


  Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_Articulo As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_Proveedor As EvnevioDatos.cFieldSQL(Of Integer)
  Public Pactado As EvnevioDatos.cFieldSQL(Of Integer)
  Public ID_Delegacion As EvnevioDatos.cFieldSQL(Of Integer)
  Public Precio As EvnevioDatos.cFieldSQL(Of Decimal)
  Public Dto As EvnevioDatos.cFieldSQL(Of Decimal)
  Public Fecha As EvnevioDatos.cFieldSQL(Of DateTime)


  Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
    Get
      Return evnevioID
    End Get
  End Property

  Protected Overrides Sub Init()
    MyBase.Init()
    cTabla = StructsEvnevio.xAppTablas.ArtProveedor
    AliasOriginal = "ArtProveedor"
  End Sub

  Private _Articulos As Articulos_NET_SQL
  ''' <summary>
  ''' The first read creates the article query and joins it on ID_Articulo = Articulos.evnevioID.
  ''' Later reads reuse that query, so JoinTabla runs only once per instance.
  ''' </summary>
  Public ReadOnly Property Articulos As Articulos_NET_SQL
    Get
      If _Articulos Is Nothing Then
        _Articulos = New Articulos_NET_SQL()
        _Articulos.JoinTabla(Me, EvnevioDatos.cSentencia.IGUAL(ID_Articulo, _Articulos.verialID))
      End If

      Return _Articulos
    End Get
  End Property

End Class

Public Class ArtProveedor_NET_List
  Inherits EvnevioDatos.DatosList(Of ArtProveedor_NET_Row)

  Private _SQL As ArtProveedor_NET_SQL
  Public ReadOnly Property SQL As ArtProveedor_NET_SQL
    Get
      ' The query is built on first use and shared with SQLBase.
      If _SQL Is Nothing Then
        _SQL = New ArtProveedor_NET_SQL()
      End If
      Return _SQL
    End Get
  End Property

  Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
    Get
      Return SQL
    End Get
  End Property

End Class
