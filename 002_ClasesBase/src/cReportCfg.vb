' Holds the settings for one print job, shows typed report data to DevExpress under readable
' names, tracks the data lists that can be emptied after a report runs, and maps the report
' configuration table for SQL queries. PrintOptions keeps a reference to its report window, so
' setting the printer also updates that window's status text. cReportDataSource treats its first
' item as the root object, and reaches nested lists through that item's properties.
' cDataListReport records each list added through its LiberaMemoria overloads, and LiberarMemoria
' later clears those lists. The configuration SQL class builds its header, footer and design
' self-joins lazily, and the list class creates and reuses a single SQL builder.
Imports EvnevioDatos
Imports EvnevioAppBase
Imports EvnevioCtls
Imports DevExpress.Xpf.Printing
Imports System.Drawing
Imports System.ComponentModel
Imports EvnevioGlobalResources
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Reporting

''' <summary>
''' Print settings for one report window. The constructor fills in defaults, and the values are read
''' and changed elsewhere.
''' </summary>
Public Class PrintOptions

    Enum eOpcionesPapel
        Impresora    'Se toma del informe, pero se pasa la definida para la impresora
        Informe      'Se toma las definidas en el informe
        Fijo         'Se imprime siempre con medidas DIN A4
    End Enum

    Enum eOpcionesMargenes
        Minimos     'La impresora no admite imprimir por debajo de unos márgenes
        Informe     'Las definidas en el informe
        Personalizados 'Especificadas por el usuario
    End Enum

    Enum eOpcionesPaginas
        Todas
        Impares
        Pares
        Rango
    End Enum

    Enum eOpcionesColor
        PorDefecto
        Si
        No
    End Enum

    Private _Impresora As String

    ''' <summary>
    ''' The setter stores the raw value, and the getter returns it unchanged, so an empty string
    ''' means "use the default printer". The window label shows the default printer's actual name
    ''' for an empty value.
    ''' </summary>
    Property Impresora As String
        Set(value As String)
            _Impresora = value
            If Not oFrm Is Nothing Then
                Dim cNomImpre As String
                If _Impresora = "" Then
                    ' A new PrinterSettings starts with the system default printer, so its
                    ' PrinterName is the name shown when no printer has been chosen.
                    Dim settings As New System.Drawing.Printing.PrinterSettings()
                    cNomImpre = settings.PrinterName
                Else
                    cNomImpre = _Impresora
                End If
                ' The label text uses the control's bold markup around the printer name.
                oFrm.Ctls.lblLowerPanel.Text = String.Format("Impresora seleccionada: <B>{0}</B>", cNomImpre)
            End If
        End Set
        Get
            Return _Impresora
        End Get
    End Property


    Property FuentePapel As String
    Property OpcionesPapel As eOpcionesPapel
    Property AnchoPapel As Decimal
    Property LargoPapel As Decimal

    Property Dispositivo_AnchoPapel As Decimal
    Property Dispositivo_LargoPapel As Decimal

    Property Margenes As System.Drawing.Printing.Margins
    Property NumeroCopias As Integer
    Property Collate As Boolean
    Property OpcionesMargenes As eOpcionesMargenes


    Property AutoEscalar As Boolean
    Property OpcionesPaginas As eOpcionesPaginas
    Property PaginaInicio As Integer
    Property PaginaFin As Integer

    Property OrdenInverso As Boolean
    Property Resolucion As System.Drawing.Printing.PrinterResolution
    Property ResolucionCadena As String
    Property Duplex As Boolean
    Property Color As eOpcionesColor
    Property Dispositivo_BlancoYNegro As Boolean

    Private oFrm As VWindowInformes

    Public Sub New(oFrmInformes As VWindowInformes)
        ' oFrm has to be set before Impresora is assigned on the next line, because the setter
        ' only updates the label when oFrm is not Nothing.
        oFrm = oFrmInformes
        Me.Impresora = ""
        Me.FuentePapel = ""

        Me.Duplex = False
        Me.Color = eOpcionesColor.PorDefecto
        Me.Collate = False
        Me.OpcionesPapel = eOpcionesPapel.Impresora
        Me.AnchoPapel = 0
        Me.LargoPapel = 0


        Me.NumeroCopias = 1
        ' This later assignment is the one that holds, so a new instance starts with Collate set
        ' to True.
        Me.Collate = True
        ' The parameterless Margins constructor gives 100 on each side, in hundredths of an inch.
        Me.Margenes = New System.Drawing.Printing.Margins()
        Me.OrdenInverso = False

        Me.Resolucion = Nothing
        Me.ResolucionCadena = ""

        'Opciones margenes
        Me.OpcionesMargenes = eOpcionesMargenes.Minimos

        'Opciones Escala
        Me.AutoEscalar = True
    End Sub

End Class

''' <summary>
''' A binding list that reports friendly names to the DevExpress designer. Item 0 is the root object
''' whose properties expose the nested data lists.
''' </summary>
Public Class cReportDataSource
    Inherits BindingList(Of Object)
    Implements DevExpress.Data.IDisplayNameProvider

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function GetDataSourceDisplayName() As String Implements DevExpress.Data.IDisplayNameProvider.GetDataSourceDisplayName
        Return "Datos Informe"
    End Function

    ''' <summary>
    ''' The first accessor is a property of item 0, and the remaining accessors are passed to the
    ''' list it returns. For example, {"Lineas","Importe"} reads Lineas from Me(0), casts it to
    ''' IList, and asks that list for the name of {"Importe"}. A single accessor such as {"Cliente"}
    ''' is returned as it is. A longer path needs at least one item, an existing property and a list
    ''' that implements IDisplayNameProvider.
    ''' </summary>
    Public Function GetFieldDisplayName(fieldAccessors() As String) As String Implements DevExpress.Data.IDisplayNameProvider.GetFieldDisplayName
        Dim lstFieldAccessors As New List(Of String)
        Dim oType As Type
        ' The loop starts at 1, so the head accessor is left out of the path passed down.
        For iPos As Integer = 1 To fieldAccessors.Count - 1
            lstFieldAccessors.Add(fieldAccessors(iPos))
        Next
        If lstFieldAccessors.Count = 0 Then
            Return fieldAccessors(0)
        Else
            oType = Me(0).GetType
            Return GetNames(CType(oType.GetProperty(fieldAccessors(0)).GetValue(Me.Item(0), Nothing), System.Collections.IList), lstFieldAccessors)
        End If
    End Function

    ''' <summary>
    ''' Passes the lookup to the nested list's own IDisplayNameProvider. With no accessors left, it
    ''' asks for the list's data source name. A Nothing list, or a Nothing or empty name, gives "".
    ''' </summary>
    Private Function GetNames(List As System.Collections.IList, lstFieldAccessors As List(Of String)) As String
        If List Is Nothing Then
            Return ""
        Else
            Dim cNombre As String
            If lstFieldAccessors.Count = 0 Then
                cNombre = CType(List, DevExpress.Data.IDisplayNameProvider).GetDataSourceDisplayName()
            Else
                cNombre = CType(List, DevExpress.Data.IDisplayNameProvider).GetFieldDisplayName(lstFieldAccessors.ToArray)
            End If
            If cNombre Is Nothing OrElse cNombre = "" Then
                Return ""
            Else
                Return cNombre
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up the named property on item 0 and returns its value as an IDatosList. The source
    ''' must hold at least one item, and the property must exist.
    ''' </summary>
    Public Function GetListByName(cName As String) As IDatosList
        Dim oType As Type
        oType = Me(0).GetType
        Return CType(oType.GetProperty(cName).GetValue(Me.Item(0), Nothing), IDatosList)
    End Function

End Class

''' <summary>
''' Data list that records the lists added through its LiberaMemoria overloads, so that
''' LiberarMemoria can clear them all together.
''' </summary>
Public Class cDataListReport
    Inherits cDataList

    Private ReadOnly lstDatosMemoria As List(Of IDatosList)

    Public Sub New()
        MyBase.New()
        lstDatosMemoria = New List(Of IDatosList)
    End Sub

    Public Overloads Sub AddSelectLiberaMemoria(oSQL As EvnevioDatos.cDatosSQL, oTablaReader As IDatosList, Optional cKey As String = "")
        ' The list is first registered with the base class and then recorded for the later clear.
        Me.AddSelect(oSQL, oTablaReader, cKey, False, False, Nothing)
        lstDatosMemoria.Add(oTablaReader)
    End Sub
    Public Overloads Sub AddSelectLiberaMemoria(cSQL As String, oTablaReader As IDatosList, Optional cKey As String = "")
        Me.AddSelect(cSQL, oTablaReader, cKey, False, False, Nothing)
        lstDatosMemoria.Add(oTablaReader)
    End Sub
    Public Overloads Sub AddDataLiberaMemoria(tvDatosCalculados As IDatosList, Optional cKey As String = "")
        Me.AddData(tvDatosCalculados, cKey)
        lstDatosMemoria.Add(tvDatosCalculados)
    End Sub

    ''' <summary>
    ''' Calls ClearStructure on every recorded list. The record itself is kept, so a second call
    ''' clears the same lists again. Lists added through the plain AddSelect or AddData are not
    ''' affected.
    ''' </summary>
    Public Sub LiberarMemoria()
        For Each oDataListMem As IDatosList In lstDatosMemoria
            oDataListMem.ClearStructure()
        Next
    End Sub
End Class


''' <summary>
''' Column map for the InformesCFG table. It can join back to its own table for the header, footer
''' and design configurations.
''' </summary>
Public Class InformesCfg_G_SQL
    Inherits cDatosSQL
    Public evnevioID As cFieldSQL(Of Integer)
    Public Proceso As cFieldSQL(Of Integer)
    Public ID_Puesto As cFieldSQL(Of Integer)
    Public Personalizado As cFieldSQL(Of Integer)
    Public Bloqueado As cFieldSQL(Of Integer)
    Public ID_CabeceraInforme As cFieldSQL(Of Integer)
    Public OpcionesCabecera As cFieldSQL(Of Integer)
    Public ID_PieInforme As cFieldSQL(Of Integer)
    Public OpcionesPie As cFieldSQL(Of Integer)
    Public ContadorUsos As cFieldSQL(Of Integer)
    Public Defecto As cFieldSQL(Of Integer)
    Public Scheduler As cFieldSQL(Of Integer)
    Public OrdenForzado As cFieldSQL(Of Integer)
    Public ModeloTicadora As cFieldSQL(Of Integer)

    Public ID_ModeloDesign As cFieldSQL(Of Integer)
    Public NumCopias As cFieldSQL(Of Integer)

    Public FechaAlta As cFieldSQL(Of Date)
    Public FechaModificacion As cFieldSQL(Of Date)
    Public UltimoUso As cFieldSQL(Of Date)

    Public FechaUltimaEdicion As cFieldSQL(Of Date)

    Public Nombre As cFieldSQL(Of String)
    Public Opciones As cFieldSQL(Of String)
    Public OpcionesOld As cFieldSQL(Of String)

    Public Ajustes As cFieldSQL(Of String)
    Public MarcaEspecial As cFieldSQL(Of String)
    Public AdapterConfig As cFieldSQL(Of String)

    Public TituloInforme As cFieldSQL(Of String)
    Public InfoAdicional As cFieldSQL(Of String)
    Public InfoOcultar As cFieldSQL(Of String)

    Public RutaExportacion As cFieldSQL(Of String)
    Public SubListExportacion As cFieldSQL(Of String)
    Public OrigenPapel As cFieldSQL(Of String)


    Public CalidadImpresion As cFieldSQL(Of String)

    Public TipoInforme As cFieldSQL(Of Integer)

    Public Tipo As cFieldSQL(Of cReportFormBase.eInformesCFG_Tipo)
    Public TipoDesign As cFieldSQL(Of cReportFormBase.eInformesCfg_TipoDesign)
    Public OpcionesExportacion As cFieldSQL(Of cReportFormBase.eInformesCfg_OpcionesExportacion)
    Public OpcionesImpresion As cFieldSQL(Of Integer)

    Public AnchoPapel As cFieldSQL(Of Decimal)
    Public LargoPapel As cFieldSQL(Of Decimal)

    Public MargenIzquierdo As cFieldSQL(Of Decimal)
    Public MargenDerecho As cFieldSQL(Of Decimal)
    Public MargenSuperior As cFieldSQL(Of Decimal)
    Public MargenInferior As cFieldSQL(Of Decimal)

    Public Design As cFieldSQL(Of Object)

    ''' <summary>
    ''' evnevioID is the key that the header, footer and design joins below match against.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentificadorTabla() As cAliasSQL
        Get
            Return evnevioID
        End Get
    End Property

    ''' <summary>
    ''' The base Init runs first, and then the table and the default alias are set.
    ''' </summary>
    Protected Overrides Sub Init()
        MyBase.Init()
        cTabla = xTablas.InformesCFG
        AliasOriginal = "InformesCfg"
    End Sub

    Private _InformesCfg_CabeceraInforme As InformesCfg_G_SQL
    ''' <summary>
    ''' The joined instance is created and joined on first access, and later calls return the cached
    ''' one. Its own alias lets the same table appear again in one query.
    ''' </summary>
    Public ReadOnly Property InformesCfg_CabeceraInforme() As InformesCfg_G_SQL
        Get
            If _InformesCfg_CabeceraInforme Is Nothing Then
                _InformesCfg_CabeceraInforme = New InformesCfg_G_SQL
                _InformesCfg_CabeceraInforme.AliasOriginal = "InformesCfg_CabeceraInforme"
                ' Self-join: this row's ID_CabeceraInforme must equal the evnevioID of the
                ' joined configuration.
                _InformesCfg_CabeceraInforme.JoinTabla(Me, ID_CabeceraInforme.IGUAL(_InformesCfg_CabeceraInforme.evnevioID))
            End If
            Return _InformesCfg_CabeceraInforme
        End Get
    End Property

    Private _InformesCfg_PieInforme As InformesCfg_G_SQL
    Public ReadOnly Property InformesCfg_PieInforme() As InformesCfg_G_SQL
        Get
            If _InformesCfg_PieInforme Is Nothing Then
                _InformesCfg_PieInforme = New InformesCfg_G_SQL
                _InformesCfg_PieInforme.AliasOriginal = "InformesCfg_PieInforme"
                ' Same pattern as the header join, matching ID_PieInforme against the joined row's
                ' evnevioID.
                _InformesCfg_PieInforme.JoinTabla(Me, ID_PieInforme.IGUAL(_InformesCfg_PieInforme.evnevioID))
            End If
            Return _InformesCfg_PieInforme
        End Get
    End Property


    Private _InformesCfg_ModeloDesign As InformesCfg_G_SQL
    Public ReadOnly Property InformesCfg_ModeloDesign() As InformesCfg_G_SQL
        Get
            If _InformesCfg_ModeloDesign Is Nothing Then
                _InformesCfg_ModeloDesign = New InformesCfg_G_SQL
                _InformesCfg_ModeloDesign.AliasOriginal = "InformesCfg_ModeloDesign"
                ' Same pattern, matching ID_ModeloDesign against the joined row's evnevioID.
                _InformesCfg_ModeloDesign.JoinTabla(Me, ID_ModeloDesign.IGUAL(_InformesCfg_ModeloDesign.evnevioID))
            End If
            Return _InformesCfg_ModeloDesign
        End Get
    End Property

End Class

''' <summary>
''' Row list for the configuration table. The SQL builder is created on first use, and both SQL and
''' SQLBase return that same instance, so changes made through either one are shared.
''' </summary>
Public Class InformesCfg_G_List
    Inherits DatosList(Of InformesCfg_G_Row)
    Private _SQL As InformesCfg_G_SQL
    Public ReadOnly Property SQL() As InformesCfg_G_SQL
        Get
            If _SQL Is Nothing Then
                _SQL = New InformesCfg_G_SQL()
            End If
            Return _SQL
        End Get
    End Property

    Public Overrides ReadOnly Property SQLBase() As cDatosSQL
        Get
            Return Me.SQL
        End Get
    End Property

End Class
