''' <summary>
''' Registers display labels for several numbered option lists and looks them up, keyed by a list
''' enum plus an integer option. It also defines a row type describing a relation between tables,
''' and a typed list of those rows. Each row property pairs a backing field with an "l_" flag: the
''' setter raises the flag and the getter refuses to read until it is raised. The PDAs SQL
''' description holds column descriptors and creates two joined tables only on first access. The
''' PDAs list creates one SQL description on first use and hands that same object to the base class.
''' </summary>
Public Class cStringsEnums
    Inherits EvnevioDatos.cStringsEnumsBase


    ''' <summary>
    ''' Only None is given a value; the rest number on implicitly. DocCli_TipoDoc is 1 and
    ''' CobrosPendientes_TipoMostrar is 6. Reordering or inserting members therefore changes the
    ''' keys used by AddStrings and by any stored value.
    ''' </summary>
    Enum eTipoStrings
        None = 0
        DocCli_TipoDoc
        Report_Modelo
        Dev_Themes
        DocPro_TipoDoc
        UltimasVentas_Modo
        CobrosPendientes_TipoMostrar
    End Enum

    ''' <summary>
    ''' The base list is filled first, and the entries below are added after it. Each call pairs a
    ''' list, an option number and its label, so a label is found by both keys together.
    ''' </summary>
    Protected Overrides Sub AddStrings()
        MyBase.AddStrings()


        ' Option 0 has an empty label, so a document with no type shows blank text.
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 0, "")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 1, "Factura")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 2, "Resumen tickets")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 3, "Albarán")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 4, "Factura simplificada")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 5, "Pedido")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 6, "Presupuesto")
        AddLiteral(eTipoStrings.DocCli_TipoDoc, 7, "Devolución")

        AddLiteral(eTipoStrings.Report_Modelo, 0, "Modelo A4")
        AddLiteral(eTipoStrings.Report_Modelo, 1, "Modelo A5")
        AddLiteral(eTipoStrings.Report_Modelo, 2, "Modelo ticadora (8cm)")
        AddLiteral(eTipoStrings.Report_Modelo, 3, "Modelo ticadora (11cm)")

        AddLiteral(eTipoStrings.Dev_Themes, 0, "Colores oscuros")
        AddLiteral(eTipoStrings.Dev_Themes, 1, "Colores claros")

        ' Supplier numbering differs from the customer list above. For example, option 2 is
        ' "Albarán" here but "Resumen tickets" for DocCli_TipoDoc. A stored number must therefore
        ' always be read with its own list.
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 0, "")
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 1, "Factura")
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 2, "Albarán")
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 3, "Pedido")
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 4, "Presupuesto")
        AddLiteral(eTipoStrings.DocPro_TipoDoc, 5, "Devolución")

        AddLiteral(eTipoStrings.UltimasVentas_Modo, 0, "Agrupado por fecha y ficha del documento")
        AddLiteral(eTipoStrings.UltimasVentas_Modo, 1, "Agrupado por artículo y fecha")
        AddLiteral(eTipoStrings.UltimasVentas_Modo, 2, "Sólo la última venta de cada artículo")

        AddLiteral(eTipoStrings.CobrosPendientes_TipoMostrar, 0, "Todos")
        AddLiteral(eTipoStrings.CobrosPendientes_TipoMostrar, 1, "Sólo los pertenecientes a facturas y facturas simplificadas")
        AddLiteral(eTipoStrings.CobrosPendientes_TipoMostrar, 2, "Sólo los pertenecientes a albaranes")

    End Sub


    ''' <summary>
    ''' The key is upper-cased before the Select Case, so the match ignores case. No Case maps a key
    ''' yet, so tTipo stays None for every cClave and the base lookup runs with None and nOpcion.
    ''' Any exception, including the one ToUpper throws when cClave is Nothing, is swallowed and ""
    ''' is returned.
    ''' </summary>
    Public Function GetStringEnums(cClave As String, nOpcion As Integer, Optional nModo As eModoRecuperar = eModoRecuperar.Normal) As String
        Dim tTipo As eTipoStrings = eTipoStrings.None
        Try

            Dim cSubClave As String
            cSubClave = cClave.ToUpper


            Select Case cSubClave
                Case Else
            End Select

            Return MyBase.GetString(tTipo, nOpcion, nModo, False)
        Catch ex As Exception
            ' Callers cannot tell a failed lookup from a label that is really empty, such as
            ' option 0 of the document-type lists.
            Return ""
        End Try
    End Function
End Class


''' <summary>
''' Typed list of relation rows; it adds nothing to the base list beyond fixing the element type.
''' </summary>
Public Class RelacionesList

    Inherits EvnevioDatos.DatosList(Of RelacionesRow)

    Public Sub New()
        MyBase.New()
    End Sub


End Class

''' <summary>
''' Every property follows one pattern: the setter sets its l_ flag and the getter throws
''' NoInicializado(name) while the flag is false. Reading a property that was never assigned
''' therefore fails, even though the backing field holds a default value.
''' </summary>
Public Class RelacionesRow
    Inherits EvnevioDatos.cRowBase

    Protected _SettingFamilia As Int32
    Public Property SettingFamilia() As Int32
        Get
            If l_SettingFamilia Then
                Return _SettingFamilia
            Else
                Throw NoInicializado("SettingFamilia")
            End If
        End Get
        Set(ByVal Value As Int32)
            ' The flag is raised before the comparison, so assigning the current value still
            ' counts as initialization. For example, on a new row SettingFamilia = 0 marks the
            ' property set but raises no change event, because the field is already 0. The getter
            ' then returns 0.
            l_SettingFamilia = True
            If _SettingFamilia <> Value Then
                _SettingFamilia = Value
                OnPropertyChanged("SettingFamilia")
            End If
        End Set
    End Property

    Protected _SettingOpcion As Int32
    Public Property SettingOpcion() As Int32
        Get
            If l_SettingOpcion Then
                Return _SettingOpcion
            Else
                Throw NoInicializado("SettingOpcion")
            End If
        End Get
        Set(ByVal Value As Int32)
            l_SettingOpcion = True
            If _SettingOpcion <> Value Then
                _SettingOpcion = Value
                OnPropertyChanged("SettingOpcion")
            End If
        End Set
    End Property

    Protected _CanBeDeleteManual As Boolean
    Public Property CanBeDeleteManual() As Boolean
        Get
            If l_CanBeDeleteManual Then
                Return _CanBeDeleteManual
            Else
                Throw NoInicializado("CanBeDeleteManual")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_CanBeDeleteManual = True
            If _CanBeDeleteManual <> Value Then
                _CanBeDeleteManual = Value
                OnPropertyChanged("CanBeDeleteManual")
            End If
        End Set
    End Property

    Protected _EmpresasGrupo As Boolean
    Public Property EmpresasGrupo() As Boolean
        Get
            If l_EmpresasGrupo Then
                Return _EmpresasGrupo
            Else
                Throw NoInicializado("EmpresasGrupo")
            End If
        End Get
        Set(ByVal Value As Boolean)
            l_EmpresasGrupo = True
            If _EmpresasGrupo <> Value Then
                _EmpresasGrupo = Value
                OnPropertyChanged("EmpresasGrupo")
            End If
        End Set
    End Property

    Protected _TablaID As String
    Public Property TablaID() As String
        Get
            If l_TablaID Then
                Return _TablaID
            Else
                Throw NoInicializado("TablaID")
            End If
        End Get
        Set(ByVal Value As String)
            l_TablaID = True
            ' Null-aware comparison: Nothing to Nothing raises nothing, and Nothing to "X" stores
            ' and notifies. "X" to Nothing also notifies, because "X".Equals(Nothing) is False.
            ' String.Equals is ordinal, so "a" to "A" counts as a change.
            If _TablaID IsNot Nothing Then
                If Not _TablaID.Equals(Value) Then
                    _TablaID = Value
                    OnPropertyChanged("TablaID")
                End If
            Else
                If Value IsNot Nothing Then
                    _TablaID = Value
                    OnPropertyChanged("TablaID")
                End If
            End If
        End Set
    End Property

    Protected _Tabla As String
    Public Property Tabla() As String
        Get
            If l_Tabla Then
                Return _Tabla
            Else
                Throw NoInicializado("Tabla")
            End If
        End Get
        Set(ByVal Value As String)
            l_Tabla = True
            ' Same null-aware, case-sensitive change check as TablaID; the event fires only when
            ' the stored reference or text actually differs.
            If _Tabla IsNot Nothing Then
                If Not _Tabla.Equals(Value) Then
                    _Tabla = Value
                    OnPropertyChanged("Tabla")
                End If
            Else
                If Value IsNot Nothing Then
                    _Tabla = Value
                    OnPropertyChanged("Tabla")
                End If
            End If
        End Set
    End Property

    Protected _TablaRel As String
    Public Property TablaRel() As String
        Get
            If l_TablaRel Then
                Return _TablaRel
            Else
                Throw NoInicializado("TablaRel")
            End If
        End Get
        Set(ByVal Value As String)
            l_TablaRel = True
            If _TablaRel IsNot Nothing Then
                If Not _TablaRel.Equals(Value) Then
                    _TablaRel = Value
                    OnPropertyChanged("TablaRel")
                End If
            Else
                If Value IsNot Nothing Then
                    _TablaRel = Value
                    OnPropertyChanged("TablaRel")
                End If
            End If
        End Set
    End Property

    Protected _CampoID As String
    Public Property CampoID() As String
        Get
            If l_CampoID Then
                Return _CampoID
            Else
                Throw NoInicializado("CampoID")
            End If
        End Get
        Set(ByVal Value As String)
            l_CampoID = True
            If _CampoID IsNot Nothing Then
                If Not _CampoID.Equals(Value) Then
                    _CampoID = Value
                    OnPropertyChanged("CampoID")
                End If
            Else
                If Value IsNot Nothing Then
                    _CampoID = Value
                    OnPropertyChanged("CampoID")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same guarded pattern. Its string is kept exactly as assigned, and nothing here parses or
    ''' validates it.
    ''' </summary>
    Protected _CamposSelectCanBeDelete As String
    Public Property CamposSelectCanBeDelete() As String
        Get
            If l_CamposSelectCanBeDelete Then
                Return _CamposSelectCanBeDelete
            Else
                Throw NoInicializado("CamposSelectCanBeDelete")
            End If
        End Get
        Set(ByVal Value As String)
            l_CamposSelectCanBeDelete = True
            If _CamposSelectCanBeDelete IsNot Nothing Then
                If Not _CamposSelectCanBeDelete.Equals(Value) Then
                    _CamposSelectCanBeDelete = Value
                    OnPropertyChanged("CamposSelectCanBeDelete")
                End If
            Else
                If Value IsNot Nothing Then
                    _CamposSelectCanBeDelete = Value
                    OnPropertyChanged("CamposSelectCanBeDelete")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other string properties, a new row starts with Nothing here, and reading it throws
    ''' until a setter runs.
    ''' </summary>
    Protected _Join As String
    Public Property Join() As String
        Get
            If l_Join Then
                Return _Join
            Else
                Throw NoInicializado("Join")
            End If
        End Get
        Set(ByVal Value As String)
            l_Join = True
            If _Join IsNot Nothing Then
                If Not _Join.Equals(Value) Then
                    _Join = Value
                    OnPropertyChanged("Join")
                End If
            Else
                If Value IsNot Nothing Then
                    _Join = Value
                    OnPropertyChanged("Join")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing before any other value sets the flag without an event, and the getter then
    ''' returns Nothing instead of throwing.
    ''' </summary>
    Protected _FiltroWhere As String
    Public Property FiltroWhere() As String
        Get
            If l_FiltroWhere Then
                Return _FiltroWhere
            Else
                Throw NoInicializado("FiltroWhere")
            End If
        End Get
        Set(ByVal Value As String)
            l_FiltroWhere = True
            If _FiltroWhere IsNot Nothing Then
                If Not _FiltroWhere.Equals(Value) Then
                    _FiltroWhere = Value
                    OnPropertyChanged("FiltroWhere")
                End If
            Else
                If Value IsNot Nothing Then
                    _FiltroWhere = Value
                    OnPropertyChanged("FiltroWhere")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' All flags start False, so every property of a new row is uninitialized. Nothing here clears
    ''' a flag once set.
    ''' </summary>
    Protected l_SettingFamilia, l_SettingOpcion, l_CanBeDeleteManual,
            l_EmpresasGrupo, l_TablaID, l_Tabla, l_TablaRel, l_CampoID, l_CamposSelectCanBeDelete,
            l_Join, l_FiltroWhere As Boolean


End Class

#Region "Terminales Portatiles (PC Portátil)"
''' <summary>
''' Column descriptors for the PDAs table, each typed to its column's value type. Activo uses the
''' eDBStatus enum, so its values must come from that enum. The CfgPrn fields come in Lin/Col/Size
''' sets for Barras, Nombre, Precio, Uds, Regalo, Dto, IVA and Total, plus Decs fields for Precio,
''' Uds, Dto and IVA. They add no logic of their own.
''' </summary>
Public Class PDAs_NET_SQL
    Inherits EvnevioDatos.cDatosSQL

    Public evnevioID As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Puesto As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_PuestoAlternativo As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Usuario As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Serie As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Almacen As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_AlmacenPedidos As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_AreaVenta As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_AreaCompra As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Tarifa As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Tarifa2 As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Tarifa3 As EvnevioDatos.cFieldSQL(Of Integer)
    Public Flags_Opciones As EvnevioDatos.cFieldSQL(Of Integer)
    Public Flags_Procesos As EvnevioDatos.cFieldSQL(Of Integer)
    Public Flags_Importacion As EvnevioDatos.cFieldSQL(Of Integer)
    Public CampoBusqueda As EvnevioDatos.cFieldSQL(Of Integer)
    Public Comisionistas As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Agente1 As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Agente2 As EvnevioDatos.cFieldSQL(Of Integer)
    Public ID_Transportista As EvnevioDatos.cFieldSQL(Of Integer)
    Public TipoImpresora As EvnevioDatos.cFieldSQL(Of Integer)
    Public PuertoImpresora As EvnevioDatos.cFieldSQL(Of Integer)
    Public AnchoImpresora As EvnevioDatos.cFieldSQL(Of Integer)
    Public LineasCabecera As EvnevioDatos.cFieldSQL(Of Integer)
    Public LineasAntesCabecera As EvnevioDatos.cFieldSQL(Of Integer)
    Public LineasDespuesCabecera As EvnevioDatos.cFieldSQL(Of Integer)
    Public LineasDespuesFinal As EvnevioDatos.cFieldSQL(Of Integer)
    Public LineaCorte As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Barras As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Barras As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Barras As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Nombre As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Nombre As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Nombre As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Precio As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Precio As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Precio As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Uds As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Uds As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Uds As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Regalo As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Regalo As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Regalo As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Dto As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Dto As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Dto As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_IVA As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_IVA As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_IVA As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnLin_Total As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnCol_Total As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnSize_Total As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnDecs_Precio As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnDecs_Uds As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnDecs_Dto As EvnevioDatos.cFieldSQL(Of Integer)
    Public CfgPrnDecs_IVA As EvnevioDatos.cFieldSQL(Of Integer)
    Public Activo As EvnevioDatos.cFieldSQL(Of ClasesBase.cFichaDBBase.eDBStatus)
    Public FechaAlta As EvnevioDatos.cFieldSQL(Of Date)
    Public FechaModificacion As EvnevioDatos.cFieldSQL(Of Date)
    Public Nombre As EvnevioDatos.cFieldSQL(Of String)
    Public Clave As EvnevioDatos.cFieldSQL(Of String)
    Public DireccionIP As EvnevioDatos.cFieldSQL(Of String)
    Public RutaExportacion As EvnevioDatos.cFieldSQL(Of String)
    Public ParametrosImpresora As EvnevioDatos.cFieldSQL(Of String)
    Public TextoCabecera As EvnevioDatos.cFieldSQL(Of String)
    Public FlagsCabecera As EvnevioDatos.cFieldSQL(Of String)
    Public Comentario As EvnevioDatos.cFieldSQL(Of String)
    Public Zonas As EvnevioDatos.cFieldSQL(Of String)

    ''' <summary>
    ''' Created and joined on first read only. Later reads return the cached instance, so the join
    ''' to the series table is registered once however often the property is used.
    ''' </summary>
    Public ReadOnly Property Series() As Series_NET_SQL
        Get
            If _Series Is Nothing Then
                _Series = New Series_NET_SQL
                ' Joins on ID_Serie = series evnevioID.
                _Series.JoinTabla(Me, ID_Serie.IGUAL(_Series.evnevioID))
            End If

            Return _Series
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until Series is first read; only the property should assign it.
    ''' </summary>
    Private _Series As Series_NET_SQL


    ''' <summary>
    ''' Same lazy pattern as Series: the first read creates the sales-area table and joins it on
    ''' ID_AreaVenta equal to its evnevioID, and later reads reuse it.
    ''' </summary>
    Public ReadOnly Property AreasVenta() As AreasVenta_NET_SQL
        Get
            If _AreasVenta Is Nothing Then
                _AreasVenta = New AreasVenta_NET_SQL
                _AreasVenta.JoinTabla(Me, ID_AreaVenta.IGUAL(_AreasVenta.evnevioID))
            End If

            Return _AreasVenta
        End Get
    End Property

    ''' <summary>
    ''' Cache for AreasVenta; Nothing until first read, so an unread property adds no join.
    ''' </summary>
    Private _AreasVenta As AreasVenta_NET_SQL

    ''' <summary>
    ''' evnevioID is the column used to identify a row of this table.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla As EvnevioDatos.cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base initialization runs first. The table and alias set after it are therefore the
    ''' values that remain, even where the base assigns these members too.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.PDAs
        Me.AliasOriginal = "PDAs"
    End Sub

End Class

''' <summary>
''' Typed list of PDAs rows that owns one SQL description for querying them.
''' </summary>
Public Class PDAs_NET_List
    Inherits EvnevioDatos.DatosList(Of PDAs_NET_Row)

    ''' <summary>
    ''' Created on first access and cached, so every caller of SQL gets the same object and sees any
    ''' joins added through it.
    ''' </summary>
    Public ReadOnly Property SQL() As PDAs_NET_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New PDAs_NET_SQL
            End If

            Return _SQL
        End Get
    End Property

    ''' <summary>
    ''' Returns the same cached instance as SQL, not a new one. Base-class code and callers of SQL
    ''' therefore share one description, including the joins created through Series or AreasVenta.
    ''' </summary>
    Public Overrides ReadOnly Property SQLBase As EvnevioDatos.cDatosSQL
        Get
            Return SQL
        End Get
    End Property

    ''' <summary>
    ''' Nothing until SQL or SQLBase is first read.
    ''' </summary>
    Private _SQL As PDAs_NET_SQL

End Class

#End Region
