' Stand-in for the maker's data layer EvnevioDatos: the lists of rows (DatosList, IDatosList, CodigoValorList).
Imports System.Collections.ObjectModel
Imports System.Reflection

Namespace EvnevioDatos

    ''' <summary>Holder of the non-generic name (files import EvnevioDatos.DatosList).</summary>
    Public NotInheritable Class DatosList
        Private Sub New()
        End Sub
    End Class

    ''' <summary>A list of rows seen without its row type.</summary>
    Public Interface IDatosList
        Inherits IList
        ReadOnly Property SQLBase As cDatosSQL
        ReadOnly Property RowType As Type
        Function Execute(Optional lOcultarError As Boolean = False, Optional lX As Boolean = False, Optional oADO As cADO = Nothing) As Boolean
        Function Init(cSQL As String, Optional lOcultarError As Boolean = False, Optional lX As Boolean = False, Optional oADO As cADO = Nothing, Optional oX1 As Object = Nothing, Optional oX2 As Object = Nothing, Optional oX3 As Object = Nothing) As Boolean
        Function AddNew() As cRowBase
        Function InsertNew(nIndice As Integer) As cRowBase
        Sub AddAllColumns()
        Sub ClearStructure()
        Overloads Sub Clear(lLimpiarEstructura As Boolean)
        Function SelectRow(oCondicion As Func(Of Object, Boolean), Optional oX1 As Object = Nothing, Optional oClaveMayor As Object = Nothing) As cRowBase
        Function SelectRows(oCondicion As Func(Of cRowBase, Boolean), Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional lX3 As Boolean = False, Optional oOrden As Func(Of cRowBase, Object) = Nothing) As DatosList(Of cRowBase)
        Function Clone(Optional lCopiarFilas As Boolean = False) As IDatosList
        ReadOnly Property VistaDEV As IList
        ReadOnly Property VistaGrid As IList
        Property FilterGrid As Predicate(Of cRowBase)
        Sub ReponerFilterGrid(Optional lX1 As Boolean = True, Optional lX2 As Boolean = False)
        Sub SetSort(oClaves As IEnumerable(Of Func(Of cRowBase, Object)), eOrdenes As IEnumerable(Of eOrden))
        Sub SetSortGrid(oClaves As IEnumerable(Of Func(Of cRowBase, Object)), eOrdenes As IEnumerable(Of eOrden))
        Function GetPropertiesUsed(Optional cX1 As String = "", Optional oX2 As Object = Nothing, Optional lX3 As Boolean = True, Optional lX4 As Boolean = True) As Dictionary(Of String, Type)
        Sub BeginAddColumnsExcel()
        Sub AddCampoListExcel(cPropiedadLista As String)
        Sub AddColumnExcel(cCampo As String, Optional cCabecera As String = "")
        Function GenerarExcel(cFichero As String, Optional cHoja As String = "Hoja1", Optional lAbrir As Boolean = False, Optional lX4 As Boolean = False, Optional lX5 As Boolean = True, Optional lCabeceras As Boolean = True, Optional lX7 As Boolean = False, Optional lXlsx As Boolean = True, Optional lX9 As Boolean = False, Optional cX10 As String = "") As Boolean
        Function ToXml(Optional lX1 As Boolean = True, Optional lX2 As Boolean = False, Optional oX3 As Object = Nothing) As String
    End Interface

    ''' <summary>
    ''' A list of rows of type T, loaded from its builder (SQLBase) or from SQL text. Column aliases fill the
    ''' properties of the rows (key&lt;Join&gt;__Col fills nested rows and child lists).
    ''' </summary>
    Partial Public Class DatosList(Of T As cRowBase)
        Inherits ObservableCollection(Of T)
        Implements IDatosList, IListaCargable

        Private lstColumnas As New List(Of String)
        Private lTodasColumnas As Boolean
        Private fOrden As Comparison(Of T)
        Private _ControlarCambios As Boolean

        Public Sub New()
        End Sub

        ''' <summary>The builder of the list's query; subclasses return their own.</summary>
        Public Overridable ReadOnly Property SQLBase As cDatosSQL Implements IDatosList.SQLBase
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property SQL As cDatosSQL
            Get
                Return SQLBase
            End Get
        End Property

        Public ReadOnly Property RowType As Type Implements IDatosList.RowType
            Get
                Return GetType(T)
            End Get
        End Property

        Private ReadOnly Property TipoFila As Type Implements IListaCargable.TipoFila
            Get
                Return GetType(T)
            End Get
        End Property

        Public Property ControlarCambios As Boolean
            Get
                Return _ControlarCambios
            End Get
            Set(value As Boolean)
                _ControlarCambios = value
                For Each r In Me
                    r.ControlarCambios = value
                Next
            End Set
        End Property

        ''' <summary>The current rows and values become the ones HaCambiado compares with.</summary>
        Public Sub AceptarCambios()
            lFilasCambiadas = False
            For Each r In Me
                r.AceptarCambios()
            Next
        End Sub

#Region "Loading"
        ''' <summary>Runs the builder's pending query (consuming it) and replaces the rows.</summary>
        Public Function Execute(Optional lOcultarError As Boolean = False, Optional lX As Boolean = False, Optional oADO As cADO = Nothing) As Boolean Implements IDatosList.Execute
            Dim oTexto = SQLBase.Consumir(False)
            Dim oDS = cDatosSQL.Ejecutar(oTexto, oADO, lOcultarError)
            If oDS Is Nothing Then Return False
            Cargar(If(oDS.Tables.Count > 0, oDS.Tables(0), Nothing))
            Return True
        End Function

        ''' <summary>Runs the SQL text (values already in it) and replaces the rows.</summary>
        Public Function Init(cSQL As String, Optional lOcultarError As Boolean = False, Optional lX As Boolean = False, Optional oADO As cADO = Nothing, Optional oX1 As Object = Nothing, Optional oX2 As Object = Nothing, Optional oX3 As Object = Nothing) As Boolean Implements IDatosList.Init
            Dim oDS = cDatosSQL.Ejecutar(New cTextoSQL(cSQL), oADO, lOcultarError)
            If oDS Is Nothing Then Return False
            Cargar(If(oDS.Tables.Count > 0, oDS.Tables(0), Nothing))
            Return True
        End Function

        ''' <summary>Replaces the rows with those of a DataTable.</summary>
        Public Sub InitDataTable(dt As DataTable, Optional lX As Boolean = False)
            Cargar(dt)
        End Sub

        ''' <summary>Replaces the rows with those of the result; its columns become the list's columns.</summary>
        Friend Sub Cargar(dt As DataTable) Implements IListaCargable.Cargar
            ' A load is not a change (ControlarCambios), and the views are refreshed once at the end.
            lCargando = True
            BeginUpdate()
            Try
                Clear()
                If dt Is Nothing Then Return
                lstColumnas = dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList
                cCargador.Mapa(GetType(T), dt).Cargar(dt, Me)
            Finally
                lCargando = False
                EndUpdate()
            End Try
        End Sub

        Private Sub AgregarCargada(oFila As cRowBase) Implements IListaCargable.AgregarCargada
            oFila.ControlarCambios = _ControlarCambios
            ' A row of a load is not a change (ControlarCambios).
            Dim lAntes = lCargando
            lCargando = True
            Add(DirectCast(oFila, T))
            lCargando = lAntes
        End Sub

        Private Sub TerminarCarga() Implements IListaCargable.TerminarCarga
            Ordenar()
        End Sub
#End Region

#Region "Rows"
        ''' <summary>Adds a new row whose columns are all initialised.</summary>
        Public Function AddNew() As T
            Dim o = NuevaFila()
            Add(o)
            Return o
        End Function

        Public Function InsertNew(nIndice As Integer) As T
            Dim o = NuevaFila()
            Insert(nIndice, o)
            Return o
        End Function

        Private Function NuevaFila() As T
            Dim o = DirectCast(cCargador.NuevaFila(GetType(T)), T)
            o.Init()
            ' Columns of joined tables (Join.Col) get their nested rows.
            For Each c In lstColumnas
                Dim lstRuta = RutaColumna(c)
                Dim oFila As cRowBase = o
                For i = 0 To lstRuta.Count - 2
                    Dim p = cCargador.Propiedad(oFila.GetType, lstRuta(i))
                    If p Is Nothing OrElse Not GetType(cRowBase).IsAssignableFrom(p.PropertyType) Then Exit For
                    Dim oHijo = TryCast(p.GetValue(oFila), cRowBase)
                    If oHijo Is Nothing Then
                        oHijo = cCargador.NuevaFila(p.PropertyType)
                        oHijo.Init()
                        If p.CanWrite Then p.SetValue(oFila, oHijo)
                    End If
                    oFila = oHijo
                Next
            Next
            o.ControlarCambios = _ControlarCambios
            Return o
        End Function

        Private Shared Function RutaColumna(c As String) As List(Of String)
            Return If(cCargador.RutaAlias(c), c.Split("."c).ToList)
        End Function

        Private Function AddNewI() As cRowBase Implements IDatosList.AddNew
            Return AddNew()
        End Function

        Private Function InsertNewI(nIndice As Integer) As cRowBase Implements IDatosList.InsertNew
            Return InsertNew(nIndice)
        End Function

        ''' <summary>Declares every property of the rows as a column.</summary>
        Public Sub AddAllColumns() Implements IDatosList.AddAllColumns
            lTodasColumnas = True
        End Sub

        ''' <summary>Declares columns: names ("Join.Col") or fields of the builder and its joins.</summary>
        Public Sub AddColumn(ParamArray oColumnas() As Object)
            For Each o In cSentencia.Aplanar(oColumnas)
                Dim cNombre As String
                Dim oA = TryCast(o, cAlias)
                If oA IsNot Nothing Then
                    cNombre = oA.NombreColumna(SQLBase)
                Else
                    cNombre = CStr(o)
                End If
                If cNombre <> "" AndAlso Not lstColumnas.Contains(cNombre) Then lstColumnas.Add(cNombre)
            Next
        End Sub

        Public Sub ClearStructure() Implements IDatosList.ClearStructure
            lstColumnas.Clear()
            lTodasColumnas = False
        End Sub

        Public Overloads Sub Clear(lLimpiarEstructura As Boolean) Implements IDatosList.Clear
            Clear()
            If lLimpiarEstructura Then ClearStructure()
        End Sub

        ''' <summary>A new empty list of the same type with the same columns.</summary>
        Public Function CloneEstructura() As DatosList(Of T)
            Dim o = DirectCast(Activator.CreateInstance(Me.GetType), DatosList(Of T))
            o.lstColumnas = New List(Of String)(lstColumnas)
            o.lTodasColumnas = lTodasColumnas
            o._ControlarCambios = _ControlarCambios
            Return o
        End Function

        ''' <summary>A list of the same type with the same rows (lCopiarFilas: copies of them).</summary>
        Public Function Clone(Optional lCopiarFilas As Boolean = False) As DatosList(Of T)
            Dim o = CloneEstructura()
            For Each r In Me
                o.Add(If(lCopiarFilas, DirectCast(r.Clone, T), r))
            Next
            Return o
        End Function

        Private Function CloneI(Optional lCopiarFilas As Boolean = False) As IDatosList Implements IDatosList.Clone
            Return Clone(lCopiarFilas)
        End Function

        ''' <summary>Adds a copy of a row.</summary>
        Public Function ImportRow(oFila As T) As T
            Dim o = DirectCast(oFila.Clone, T)
            Add(o)
            Return o
        End Function

        Public Overloads Sub AddRange(oFilas As IEnumerable(Of T), Optional lCopiar As Boolean = False)
            For Each r In oFilas.ToList
                Add(If(lCopiar, DirectCast(r.Clone, T), r))
            Next
        End Sub

        ''' <summary>
        ''' The first row that meets the condition; given a key (oClaveMayor, a function of the row), the one of greatest key
        ''' (cApoyo.BuscaImpuestoVB6: the rate of latest FechaInicial in force).
        ''' </summary>
        Public Function SelectRow(oCondicion As Func(Of T, Boolean), Optional oX1 As Object = Nothing, Optional oClaveMayor As Object = Nothing) As T
            Dim oClave = TryCast(oClaveMayor, [Delegate])
            If oClave IsNot Nothing Then
                Return Me.Where(oCondicion).OrderByDescending(Function(r) CType(oClave.DynamicInvoke(r), IComparable)).FirstOrDefault
            End If
            For Each r In Me
                If oCondicion(r) Then Return r
            Next
            Return Nothing
        End Function

        ''' <summary>The same with a condition built as another delegate type (a Predicate(Of T)): it is called with each row and answers True or False.</summary>
        Public Function SelectRow(oCondicion As [Delegate], Optional oX1 As Object = Nothing, Optional oClaveMayor As Object = Nothing) As T
            Return SelectRow(Function(r As T) CBool(oCondicion.DynamicInvoke(r)), oX1, oClaveMayor)
        End Function

        Private Function SelectRowI(oCondicion As Func(Of Object, Boolean), Optional oX1 As Object = Nothing, Optional oClaveMayor As Object = Nothing) As cRowBase Implements IDatosList.SelectRow
            Return SelectRow(Function(r) oCondicion(r))
        End Function

        Public Function SelectIndexRow(oCondicion As Func(Of T, Boolean), Optional oX1 As Object = Nothing, Optional oX2 As Object = Nothing) As Integer
            For i = 0 To Count - 1
                If oCondicion(Me(i)) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The rows that meet the condition, in a list of the same type (optionally sorted by a key).</summary>
        Public Function SelectRows(oCondicion As Func(Of T, Boolean), Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional lX3 As Boolean = False, Optional oOrden As Func(Of T, Object) = Nothing) As DatosList(Of T)
            Dim o = CloneEstructura()
            Dim lst As IEnumerable(Of T) = Me.Where(oCondicion)
            If oOrden IsNot Nothing Then lst = lst.OrderBy(oOrden)
            For Each r In lst
                o.Add(r)
            Next
            Return o
        End Function

        ''' <summary>The rows that meet the condition, in a list of plain rows (optionally sorted by a key).</summary>
        Private Function SelectRowsI(oCondicion As Func(Of cRowBase, Boolean), Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional lX3 As Boolean = False, Optional oOrden As Func(Of cRowBase, Object) = Nothing) As DatosList(Of cRowBase) Implements IDatosList.SelectRows
            Dim o As New DatosList(Of cRowBase)
            o.lstColumnas = New List(Of String)(lstColumnas)
            o.lTodasColumnas = lTodasColumnas
            Dim lst As IEnumerable(Of T) = Me.Where(Function(r) oCondicion(r))
            If oOrden IsNot Nothing Then lst = lst.OrderBy(Function(r) oOrden(r))
            For Each r In lst
                o.Add(r)
            Next
            Return o
        End Function

        Public Sub DeleteRows(oCondicion As Func(Of T, Boolean), Optional lX As Boolean = False)
            For Each r In Me.Where(oCondicion).ToList
                Remove(r)
            Next
        End Sub

        ''' <summary>
        ''' Links rows of another list to each row in memory. cRutaPropiedad ("Row.List") names the property: a list
        ''' gets the matching rows, a row property the first match. The last flag of the callers can't be named from its use.
        ''' </summary>
        Public Sub SetRelation(Of TChild As cRowBase)(oHijos As DatosList(Of TChild), oRelacion As Func(Of T, TChild, Boolean), cRutaPropiedad As String, Optional lX As Boolean = False)
            Dim lstRuta = cRutaPropiedad.Split("."c)
            For Each r In Me
                Dim o As Object = r
                Dim oPadre As Object = Nothing
                Dim p As Reflection.PropertyInfo = Nothing
                For Each cNombre In lstRuta
                    If o Is Nothing Then Exit For
                    oPadre = o
                    p = cCargador.Propiedad(o.GetType, cNombre)
                    o = If(p Is Nothing, Nothing, p.GetValue(o))
                Next
                If p Is Nothing OrElse oPadre Is Nothing Then Continue For
                Dim oLista = TryCast(o, IList)
                If oLista Is Nothing Then
                    ' A row property: the first matching row.
                    If p.CanWrite AndAlso GetType(cRowBase).IsAssignableFrom(p.PropertyType) Then p.SetValue(oPadre, oHijos.FirstOrDefault(Function(h) oRelacion(r, h)))
                    Continue For
                End If
                oLista.Clear()
                For Each h In oHijos
                    If oRelacion(r, h) Then oLista.Add(h)
                Next
                Dim oCargable = TryCast(o, IListaCargable)
                If oCargable IsNot Nothing Then
                    oCargable.AnotarColumnas(oHijos.lstColumnas)
                    oCargable.TerminarCarga()
                End If
            Next
        End Sub

        ''' <summary>SetRelation into the property that receives the rows of a joined table (its join key from the top table).</summary>
        Public Sub SetRelation(Of TChild As cRowBase)(oHijos As DatosList(Of TChild), oRelacion As Func(Of T, TChild, Boolean), oTabla As cDatosSQL, Optional lX As Boolean = False)
            SetRelation(oHijos, oRelacion, String.Join(".", oTabla.RutaDesde(Nothing)), lX)
        End Sub
#End Region

#Region "Helpers"
        ''' <summary>Applies the lasting sort (SetSortAsc, SetSort, SetFullSortDesc).</summary>
        Private Sub Ordenar()
            Reordenar(fOrden)
        End Sub

        ''' <summary>Aggregates over the rows.</summary>
        Public ReadOnly Property Fn As cFunciones
            Get
                Return New cFunciones(Me)
            End Get
        End Property

        Public Class cFunciones
            Private ReadOnly oLista As DatosList(Of T)
            Friend Sub New(o As DatosList(Of T))
                oLista = o
            End Sub
            Public Function Sum(oValor As Func(Of T, Decimal), Optional oCondicion As Func(Of T, Boolean) = Nothing) As Decimal
                Return oLista.Where(If(oCondicion, Function(r) True)).Sum(oValor)
            End Function
            ''' <summary>The greatest value, or xVacio when no row meets the condition.</summary>
            Public Function Max(Of K)(oValor As Func(Of T, K), Optional xVacio As K = Nothing, Optional oCondicion As Func(Of T, Boolean) = Nothing) As K
                Dim lst = oLista.Where(If(oCondicion, Function(r) True)).ToList
                If lst.Count = 0 Then Return xVacio
                Return lst.Max(oValor)
            End Function
            Public Function DistinctValues(Of K)(oValor As Func(Of T, K)) As IEnumerable(Of K)
                Return oLista.Select(oValor).Distinct.ToList
            End Function
        End Class
#End Region

    End Class

    ''' <summary>A list of code/value pairs.</summary>
    Public Class CodigoValorList
        Inherits DatosList(Of CodigoValorRow)

        ''' <summary>Adds a pair. The callers' last three arguments can't be named from their use; the row keeps code and value.</summary>
        Public Function AddCodigoValorLista(nCodigo As Integer, cValor As String, Optional cX3 As String = "", Optional lX4 As Boolean = True, Optional lX5 As Boolean = False) As CodigoValorRow
            Dim o = AddNew()
            o.CodigoLista = nCodigo
            o.ValorLista = cValor
            Return o
        End Function

        ''' <summary>The value of a code ("" when absent).</summary>
        Public Function GetValorByCodigo(nCodigo As Integer) As String
            Dim o = SelectRow(Function(r) r.CodigoLista = nCodigo)
            Return If(o Is Nothing, "", o.ValorLista)
        End Function
    End Class

End Namespace
