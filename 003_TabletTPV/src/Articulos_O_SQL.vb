Imports EvnevioDatos

''' <summary>
''' Column map for the Articulos table. Each public field is one column for building queries, and
''' the three properties at the end add joins to related tables only when they are first read.
''' </summary>
Public Class Articulos_O_SQL
    Inherits cDatosSQL

'Integer
    Public verialID As cFieldSQL(Of Integer)                          'ID
    Public Activo As cFieldSQL(Of Integer)                          ' Lógico
    Public Opciones As cFieldSQL(Of Integer)                          ' Bitset
    Public OpcionesInternet As cFieldSQL(Of Integer)                         ' Bitset
    Public tipocompuesto As cFieldSQL(Of Integer)                               ' Enumerado

    Public Fande_Estado As cFieldSQL(Of Integer)                         ' FANDE


    Public GestionBarras As cFieldSQL(Of Integer)                      ' Enumerado


    Public id_Agrupado As cFieldSQL(Of Integer)
    Public TipoFicha As cFieldSQL(Of Integer)                           ' Enumerado			

'Integer
    Public id_familia As cFieldSQL(Of Integer)						' Referencia a Familia de Artículos
    Public ID_CuentaEspecial As cFieldSQL(Of Integer)					' Referencia a Cuentas Especiales
    Public ID_GrupoImpuesto As cFieldSQL(Of Integer)					' Referencia a Grupos de Impuestos
    Public id_proveedor As cFieldSQL(Of Integer)
    Public id_fabricante As cFieldSQL(Of Integer)
    Public id_categoria1 As cFieldSQL(Of Integer)
    Public ID_CriterioTarifa As cFieldSQL(Of Integer)                          ' Referencia a Criterio de Precios
    Public ID_CriterioComision As cFieldSQL(Of Integer)                          ' Referencia a Criterio de Comisiones
    Public ID_GrupoArticulosDoc As cFieldSQL(Of Integer)               ' Referencia a Grupos de Articulos en Docs

'Numeric
    Public VenderUdsAux As cFieldSQL(Of Integer)
    Public ComprarUdsAux As cFieldSQL(Of Integer)
    Public NumDimensiones As cFieldSQL(Of Integer)						' Número de Dimensiones de la Familia. Viene dado por la familia

    Public ID_CajasBase As cFieldSQL(Of Integer)                               ' Repositorio de Cajas Asociadas
    Public ID_CajasComponente As cFieldSQL(Of Integer)                               ' Repositorio de Cajas Asociadas
    Public ID_ArticuloStock As cFieldSQL(Of Integer)                       ' Muestra Artículo asociado como posible stock

    Public CopiasEtiquetasArticulo As cFieldSQL(Of Integer)
    Public CopiasEtiquetasEstanteria As cFieldSQL(Of Integer)
    Public CopiasReceta As cFieldSQL(Of Integer)
    Public MascaraTipoHosteleria As cFieldSQL(Of Integer)    ' Enumerado
    Public OrdenImpresion As cFieldSQL(Of Integer)
    Public RegimenDefecto As cFieldSQL(Of Integer)             ' Tipo Lógico (Sí / No)
    Public ID_AreaVenta As cFieldSQL(Of Integer)                    ' Referencia a Areas de Venta

    Public Ancho As cFieldSQL(Of Integer)         ' Valores Dimesionales
    Public Alto As cFieldSQL(Of Integer)		'cm
    Public Grueso As cFieldSQL(Of Integer)

    Public ID_Pais As cFieldSQL(Of Integer)						' Referencia a Paises
    Public Paginas As cFieldSQL(Of Integer)							' Número de Páginas
    Public Volumenes As cFieldSQL(Of Integer)
    Public ID_Coleccion As cFieldSQL(Of Integer)
    Public Fande_Audiencia As cFieldSQL(Of Integer)
    Public Fande_NivelLectura As cFieldSQL(Of Integer)
    Public NivelTexto As cFieldSQL(Of Integer)
    Public ID_Curso As cFieldSQL(Of Integer)						' Referencia a Curso
    Public ID_Asignatura As cFieldSQL(Of Integer)					' Referencia a Asignatura
    Public ComunidadAutonoma As cFieldSQL(Of Integer)					' Referencia Comunidad autonoma
    Public Fande_IdiomaOriginal As cFieldSQL(Of Integer)					' FANDE Id. de idioma original de una traducción
    Public Fande_IdiomaPublicacion As cFieldSQL(Of Integer)				' FANDE Id. de idioma de publicación
    Public Fande_Encuadernacion As cFieldSQL(Of Integer)					' FANDE Id. de encuadernacion	
    Public NumIlustracionesColor As cFieldSQL(Of Integer)					' Numero de ilustraciones a color
    Public Fande_TipoProducto As cFieldSQL(Of Integer)


    Public GestionStock As cFieldSQL(Of Integer)              ' enumerado
    Public Cod_InfoTarifa As cFieldSQL(Of Integer)                ' Referencia a InfoTarifa
    Public AutoStk As cFieldSQL(Of Integer)            ' Logico

    Public id_descripcion As cFieldSQL(Of Integer)						' Referencia a Comentarios
    Public id_comentario As cFieldSQL(Of Integer)      ' Referencia a Comentarios

'Date

    Public FechaAlta As cFieldSQL(Of DateTime)					' Fecha de Alta en el sistema
    Public FechaModificacion As cFieldSQL(Of DateTime)					' Fecha de última modificacion en el sistema
    Public FechaEdicion As cFieldSQL(Of DateTime)					' FANDE Fecha de edición
    Public FechaDeCambio As cFieldSQL(Of DateTime)                ' Fecha y hora de Cambio de Cuerpo/Pack de Producto Hotelero
    Public FechaDisponibilidad As cFieldSQL(Of DateTime)


'STRING/Alfanumérico

    Public Barras As cFieldSQL(Of String)                                 ' Alfanumérico

    Public Nombre As cFieldSQL(Of String)                                 ' Alfanumérico
    Public NombreCorto As cFieldSQL(Of String)								' Nombre Comercial abreviado 			

    Public Aux1 As cFieldSQL(Of String)
    Public Aux2 As cFieldSQL(Of String)
    Public Aux3 As cFieldSQL(Of String)
    Public Aux4 As cFieldSQL(Of String)
    Public Aux5 As cFieldSQL(Of String)
    Public Aux6 As cFieldSQL(Of String)

    Public Ubicacion As cFieldSQL(Of String)                            ' Campo de Ubicación/Zona para Impresión Packer (Evolución Papeleta Distribución)

    Public NombreUds As cFieldSQL(Of String)
    Public NombreUdsAux As cFieldSQL(Of String)
    Public NombreUdsOCU As cFieldSQL(Of String)
    Public Garantia As cFieldSQL(Of String)

    Public ObraCompleta As cFieldSQL(Of String)					' FANDE Nombre completo de un Artículo en caso de momografía

    Public Subtitulo As cFieldSQL(Of String)					' Descripcion complementaria al titulo de una publicación

    Public Menciones As cFieldSQL(Of String)					' FANDE Equipo de personas que han colaborado en la creación
    Public PalabrasClave As cFieldSQL(Of String)					' Palabras que definen temas, conceptos, etc.. incluidos
    Public Edicion As cFieldSQL(Of String)					' FANDE
    Public NumeroVolumen As cFieldSQL(Of String)					' FANDE
    Public NumeroColeccion As cFieldSQL(Of String)					' FANDE
    Public DatosCubierta As cFieldSQL(Of String)					' FANDE
    Public DatosIlustraciones As cFieldSQL(Of String)					' FANDE
    Public DatosMedio As cFieldSQL(Of String)					' FANDE
    Public Lista_PDAs As cFieldSQL(Of String)            ' Array (Alfanumérico)
    Public Nexo As cFieldSQL(Of String)            ' Array (Alfanumérico)
    Public URL_Web As cFieldSQL(Of String)

    Public StkMin As cFieldSQL(Of Decimal)        ' Stock Mínimo. 
    Public StkMax As cFieldSQL(Of Decimal)        ' Stock Máximo. 

    Public Coste As cFieldSQL(Of Decimal)            ' Importe de Valor Coste.
    Public CosteUltimo As cFieldSQL(Of Decimal)
    Public CostePonderado As cFieldSQL(Of Decimal)            ' Importe de Valor Coste Medio 

    Public Precio As cFieldSQL(Of Decimal)        ' Valor de la Tarifa Base	
    Public PrecioFijoComponente As cFieldSQL(Of Decimal)
    Public RelacionUdsAux As cFieldSQL(Of Decimal)               ' Relación de Unidades entre Aux y Principales
    Public Peso As cFieldSQL(Of Decimal)                               ' Peso en Kgs del Artículo
    Public RelacionUdsOCU As cFieldSQL(Of Decimal)
    Public CajasUds As cFieldSQL(Of Decimal)               ' Relación N Cajas/Palets
    Public UdsArticuloStock As cFieldSQL(Of Decimal)
    Public ProximoPrecio As cFieldSQL(Of Decimal)                           ' Precio calculado al crear futuro
    Public PorcentajePuntos As cFieldSQL(Of Decimal)

    ''' <summary>
    ''' These hold the joined tables. Each stays Nothing until its property is first read, so a
    ''' query that never reads one carries no join for it.
    ''' </summary>
    Private _Familias As Familias_O_SQL
    Private _Comentarios_Descripcion As Comentarios_O_SQL

    Private _ArticulosLocal As ArticulosSQL

    ''' <summary>
    ''' verialID is the identity column that the base class uses to identify rows of this table.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return verialID
        End Get
    End Property

    Protected Overrides Sub Init()
        ' The base setup runs first, so the table and alias set below are not overwritten by it.
        MyBase.Init()
        Me.cTabla = StructsEvnevio.xAppTablas.Articulos
        ' This alias is distinct from the ones given to the joined tables, including the
        ' ArticulosLocal copy of the article table.
        AliasOriginal = "Articulos"
    End Sub


    ''' <summary>
    ''' The first read creates the family table and registers its join with this query. Later reads
    ''' return the same instance, so the join is never added twice.
    ''' </summary>
    Public ReadOnly Property Familias() As Familias_O_SQL
        Get
            If _Familias Is Nothing Then
                _Familias = New Familias_O_SQL
                ' Each article points to its family by id_familia, matched against the family's
                ' verialID.
                _Familias.JoinTabla(Me, id_familia.IGUAL(_Familias.verialID))
            End If
            Return _Familias
        End Get
    End Property

    ''' <summary>
    ''' This is the Comentarios table reached through id_descripcion. id_comentario also points to
    ''' Comentarios, so this join gets its own alias to keep the two roles apart.
    ''' </summary>
    Public ReadOnly Property Comentarios_Descripcion() As Comentarios_O_SQL
        Get
            If _Comentarios_Descripcion Is Nothing Then
                _Comentarios_Descripcion = New Comentarios_O_SQL
                ' The alias is assigned before JoinTabla, so the join is registered under the new
                ' name and not the default one.
                _Comentarios_Descripcion.AliasOriginal = "Comentarios_Descripcion"
                _Comentarios_Descripcion.JoinTabla(Me, id_descripcion.IGUAL(_Comentarios_Descripcion.evnevioID))
            End If
            Return _Comentarios_Descripcion
        End Get
    End Property

    ''' <summary>
    ''' This is a second instance of the article table, joined in the opposite direction. Here the
    ''' local row's ID_Origen holds this article's verialID.
    ''' </summary>
    Public ReadOnly Property ArticulosLocal() As ArticulosSQL
        Get
            If _ArticulosLocal Is Nothing Then
                _ArticulosLocal = New ArticulosSQL
                ' Two copies of the article table share one query, so this copy needs a different
                ' alias from "Articulos".
                _ArticulosLocal.AliasOriginal = "ArticulosLocal"
                _ArticulosLocal.JoinTabla(Me, verialID.IGUAL(_ArticulosLocal.ID_Origen))
            End If
            Return _ArticulosLocal
        End Get
    End Property
End Class
