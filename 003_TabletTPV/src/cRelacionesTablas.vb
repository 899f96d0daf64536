Imports System.Data.SqlClient
Imports System.Linq
Imports ClasesBase
Imports EvnevioDatos
Imports EvnevioCtls

''' <summary>
''' Each row records that TablaRel.CampoID holds a evnevioID of Tabla, so a Tabla record still
''' found there is in use.
''' </summary>
Public Class cRelacionesTablas
    Implements IDisposable

    Private lDisposed As Boolean = False

    Public odtRelaciones As RelacionesList


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Members are disposed only on the first call that comes through Dispose(). Later calls do
    ''' nothing, and lDisposed is set either way.
    ''' </summary>
    Protected Overridable Sub Dispose(lDisposing As Boolean)
        If Not lDisposed Then
            If lDisposing Then
                EvnevioCtls.Sistema.DisposeAllMembersOfClass(Me)
            End If
        End If
        lDisposed = True
    End Sub

    Public Sub New()
        odtRelaciones = New RelacionesList
        odtRelaciones.AddAllColumns()

        Init()
    End Sub

    Private Sub Init()
        Dim cJoin As String = ""


        ' Grupos appears several times against the same table, one row for each column that
        ' can hold a Grupos id.
        AddRelation("Grupos", "Articulos", "ID_Coleccion")             ' evnevioIDS ok
        AddRelation("Grupos", "Articulos", "ID_CriterioTarifa")        ' evnevioIDS ok
        AddRelation("Grupos", "Articulos", "ID_GrupoImpuesto")         ' evnevioIDS ok

        AddRelation("Grupos", "Clientes", "ID_Tarifa")         ' evnevioIDS ok

        AddRelation("Grupos", "Docs", "ID_TarifaOrigen")         ' evnevioIDS ok

        AddRelation("Grupos", "Tarifas", "ID_GrupoClientes")         ' evnevioIDS ok
        AddRelation("Grupos", "Tarifas", "ID_CriterioTarifa")         ' evnevioIDS ok


        AddRelation("Familias", "Articulos", "ID_Familia")            ' evnevioIDS ok

        AddRelation("Arboles", "Articulos", "ID_Categoria1")           ' evnevioIDS ok
        AddRelation("Arboles", "Tarifas", "ID_Categoria")           ' evnevioIDS ok
        ' Self reference: a tree node that is another node's ID_Padre counts as referenced.
        AddRelation("Arboles", "Arboles", "ID_Padre")


        AddRelation("Paises", "Clientes", "ID_Pais")           ' evnevioIDS ok
        AddRelation("Provincias", "Clientes", "ID_Provincia")           ' evnevioIDS ok
        AddRelation("MetodosPago", "Proveedores", "ID_ComoPago")           ' evnevioIDS ok


        ' CanBeDeleteManual rows are skipped by CheckRelations.
        AddRelation("Docs", "DocsX", "ID_Docs", , , , True)
        AddRelation("Usuarios", "Docs", "ID_Usuario")           ' evnevioIDS ok

        AddRelation("Clientes", "Docs", "ID_Cliente")           ' evnevioIDS ok
        AddRelation("Proveedores", "Docs", "ID_Proveedor")           ' evnevioIDS ok

        AddRelation("Articulos", "DocsX", "ID_Articulo")           ' evnevioIDS ok

        AddRelation("Articulos", "AppBlobs", "ID_Origen")
        AddRelation("Docs", "Vencimientos", "ID_Docs")             ' evnevioIDS ok
        AddRelation("MetodosPago", "Vencimientos", "ID_ComoPago")           ' evnevioIDS ok
        AddRelation("MetodosPago", "Docs", "ID_ComoPago")           ' evnevioIDS ok

    End Sub

    ''' <summary>
    ''' Rows with SettingFamilia above 0 point at xSettings, carry no CampoID and are skipped by
    ''' CheckRelations.
    ''' </summary>
    Private Sub AddRelationSetting(cTablaID As String, nFamilia As Integer, nOpcion As Integer)
        Dim cTabla As String = RutTexto.LeftChar(cTablaID, "_G", False)
        With odtRelaciones.AddNew()
            .TablaID = cTablaID
            .Tabla = cTabla
            .TablaRel = "xSettings"

            .SettingFamilia = nFamilia
            .SettingOpcion = nOpcion
        End With
    End Sub

    ''' <summary>
    ''' CamposSelectCanBeDelete defaults to evnevioID, the column the existence query selects.
    ''' </summary>
    Private Sub AddRelation(cTablaID As String, cTablaRel As String, cCampoID As String, Optional cCamposSelectCanBeDelete As String = "evnevioID", Optional cFiltro As String = "", Optional cJoin As String = "", Optional lCanBeDeleteManual As Boolean = False)
        Dim cTabla As String = RutTexto.LeftChar(cTablaID, "_G", False)

        With odtRelaciones.AddNew()
            .TablaID = cTablaID
            .Tabla = cTabla
            .TablaRel = cTablaRel
            .CampoID = cCampoID
            .CamposSelectCanBeDelete = cCamposSelectCanBeDelete
            .Join = cJoin
            .FiltroWhere = cFiltro
            .CanBeDeleteManual = lCanBeDeleteManual
            .SettingFamilia = 0
            .SettingOpcion = 0
            ' EmpresasGrupo is True only for a TablaID containing _G when TablaRel has no dot.
            ' No relation in Init uses _G, so every row here is False.
            If cTablaID.Contains("_G") And Not cTablaRel.Contains(".") Then
                .EmpresasGrupo = True
            Else
                .EmpresasGrupo = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs each plain relation's query with id 1. It then collects each
    ''' TablaRel-&gt;CampoID-&gt;Tabla whose Tabla has no EvnevioID column in oAplicacionCols.
    ''' </summary>
    Private Sub CheckRelations()
        Dim lExiste As Boolean
        Dim alSQLS As New ArrayList
        Dim cSQLS As String = ""
        Dim cSQL As String

        For Each oRow In odtRelaciones
            With oRow
                If .SettingFamilia > 0 Then
                    ' no se chequean aún los Settings
                Else
                    If .CanBeDeleteManual Then Continue For
                    cSQL = GetComprobacionBasica(1, .TablaRel, .CampoID, .CamposSelectCanBeDelete, .Join, .FiltroWhere)
                    ClasesBase.PublicGlobalInstances.oADO.ExecuteCommand(cSQL, False, False)
                    lExiste = VarsGloblales.oAplicacionCols.tvCampos.Any(Function(x) x.Column = .Tabla & ".EvnevioID")
                    ' The key string keeps a pair listed more than once from being collected
                    ' twice.
                    If lExiste = False And Not alSQLS.Contains(.TablaRel & "->" & .CampoID & "->" & .Tabla) Then
                        alSQLS.Add(.TablaRel & "->" & .CampoID & "->" & .Tabla)
                    End If
                End If
            End With
        Next
        For i As Integer = 0 To alSQLS.Count - 1
            cSQLS &= alSQLS(i) & ControlChars.NewLine
        Next

    End Sub

    ''' <summary>
    ''' Builds an existence query for one id. With nID 5, cTabla Docs, cFieldID ID_Cliente and
    ''' the other arguments left at their defaults, it gives "SELECT TOP 1 Docs.evnevioID FROM
    ''' Docs  WHERE Docs.ID_Cliente=5". Fields containing a dot are used as given, so columns of
    ''' joined tables can be selected; other fields are prefixed with cTabla.
    ''' </summary>
    Private Shared Function GetComprobacionBasica(nID As Integer, cTabla As String, cFieldID As String, Optional cFieldSelect As String = "evnevioID", Optional cJoin As String = "", Optional cFiltro As String = "") As String
        Dim cSQL As String
        Dim cCampos As String = ""

        ' A filter is ANDed after the id condition.
        If cFiltro <> "" Then cFiltro = " AND " & cFiltro

        For Each cCampo In cFieldSelect.Split(","c)
            If cCampo.Contains(".") Then
                cCampos &= ", " & cCampo.Trim
            Else
                cCampos &= ", " & cTabla & "." & cCampo.Trim
            End If
        Next
        ' Drops the ", " in front of the first field.
        cCampos = cCampos.Substring(2).Trim

        cSQL = "SELECT TOP 1 " & cCampos & " FROM " & cTabla & " " & cJoin & " WHERE " & cTabla & "." & cFieldID & "=" & nID
        Return cSQL
    End Function

End Class
