' Stand-in for the maker's data layer EvnevioDatos: a batch of selects and changes run in one round trip (cDataList).
Imports System.Text

Namespace EvnevioDatos

    ''' <summary>
    ''' Queued statements run as ONE batch by Execute, in order (later statements may use T-SQL variables of
    ''' earlier ones). The text of a builder is taken when it is queued, and the builder cleared. Each select
    ''' takes the next result set: lists are filled, scalars, columns and pairs are kept by key.
    ''' </summary>
    Public Class cDataList

        Private Enum eTipoItem
            Cambio
            Lista
            Fila
            Valor
            Columna
            Diccionario
        End Enum

        Private Class cItem
            Friend Tipo As eTipoItem
            Friend Texto As cTextoSQL
            Friend Clave As String = ""
            Friend Lista As IDatosList
            Friend Fila As cRowBase
        End Class

        Private ReadOnly lstItems As New List(Of cItem)
        Private ReadOnly dicResultados As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly dicListas As New Dictionary(Of String, IDatosList)(StringComparer.OrdinalIgnoreCase)
        Private _ADOactual As cADO

        Public Sub New()
        End Sub

        Public Sub New(oADO As cADO)
            _ADOactual = oADO
        End Sub

        ''' <summary>The connection the batch runs on (the principal one unless set).</summary>
        Public Property ADOactual As cADO
            Get
                Return If(_ADOactual, cADO.Principal)
            End Get
            Set(value As cADO)
                _ADOactual = value
            End Set
        End Property

        Private Sub Agregar(eTipo As eTipoItem, oTexto As cTextoSQL, Optional cClave As String = "", Optional oLista As IDatosList = Nothing, Optional oFila As cRowBase = Nothing)
            lstItems.Add(New cItem With {.Tipo = eTipo, .Texto = oTexto, .Clave = If(cClave, ""), .Lista = oLista, .Fila = oFila})
            If oLista IsNot Nothing AndAlso cClave <> "" Then dicListas(cClave) = oLista
        End Sub

#Region "Queue"
        ''' <summary>Fills the list from its builder's pending query (taken now).</summary>
        Public Sub AddSelect(oLista As IDatosList, Optional cNombre As String = "", Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional oX As Object = Nothing)
            Agregar(eTipoItem.Lista, oLista.SQLBase.Consumir(True), cNombre, oLista)
        End Sub

        ''' <summary>Fills the list from SQL text.</summary>
        Public Sub AddSelect(cSQL As String, oLista As IDatosList, Optional cNombre As String = "", Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional oX As Object = Nothing)
            Agregar(eTipoItem.Lista, New cTextoSQL(cSQL), cNombre, oLista)
        End Sub

        ''' <summary>Fills the list from another builder's pending query.</summary>
        Public Sub AddSelect(oSQL As cDatosSQL, oLista As IDatosList, Optional cNombre As String = "", Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional oX As Object = Nothing)
            Agregar(eTipoItem.Lista, oSQL.Consumir(True), cNombre, oLista)
        End Sub

        ''' <summary>Fills one row from the first row of the builder's query (GetRow).</summary>
        Public Sub AddSelect(oSQL As cDatosSQL, oFila As cRowBase, Optional cNombre As String = "", Optional lX1 As Boolean = False, Optional lX2 As Boolean = False, Optional oX As Object = Nothing)
            Agregar(eTipoItem.Fila, oSQL.Consumir(True), cNombre, Nothing, oFila)
        End Sub

        ''' <summary>A scalar (first column of the first row) kept under the key.</summary>
        Public Sub AddSelectObject(cClave As String, cSQL As String)
            Agregar(eTipoItem.Valor, New cTextoSQL(cSQL), cClave)
        End Sub

        Public Sub AddSelectObject(cClave As String, oSQL As cDatosSQL)
            Agregar(eTipoItem.Valor, oSQL.Consumir(True), cClave)
        End Sub

        ''' <summary>The first column of every row kept under the key.</summary>
        Public Sub AddSelectList(cClave As String, cSQL As String)
            Agregar(eTipoItem.Columna, New cTextoSQL(cSQL), cClave)
        End Sub

        Public Sub AddSelectList(cClave As String, oSQL As cDatosSQL)
            Agregar(eTipoItem.Columna, oSQL.Consumir(True), cClave)
        End Sub

        ''' <summary>The first two columns kept under the key as a dictionary.</summary>
        Public Sub AddSelectDic(cClave As String, cSQL As String)
            Agregar(eTipoItem.Diccionario, New cTextoSQL(cSQL), cClave)
        End Sub

        Public Sub AddSelectDic(cClave As String, oSQL As cDatosSQL)
            Agregar(eTipoItem.Diccionario, oSQL.Consumir(True), cClave)
        End Sub

        ''' <summary>A statement without results run in the batch.</summary>
        Public Sub AddSelectSinDatos(cSQL As String)
            Agregar(eTipoItem.Cambio, New cTextoSQL(cSQL))
        End Sub

        ''' <summary>A change (or any statement) of the builder, its text taken now and the builder cleared.</summary>
        Public Sub AddUpdate(oSQL As cDatosSQL)
            Agregar(eTipoItem.Cambio, oSQL.Consumir(True))
        End Sub

        Public Sub AddUpdate(cSQL As String)
            Agregar(eTipoItem.Cambio, New cTextoSQL(cSQL))
        End Sub

        ''' <summary>Registers a list already loaded under a key (GetDatosList).</summary>
        Public Sub AddData(oLista As IDatosList, Optional cClave As String = "")
            dicListas(If(cClave, "")) = oLista
        End Sub

        Public Function GetDatosList(cClave As String) As IDatosList
            Dim o As IDatosList = Nothing
            dicListas.TryGetValue(If(cClave, ""), o)
            Return o
        End Function

        ''' <summary>Empties the queue and the results.</summary>
        Public Sub Clear()
            lstItems.Clear()
            dicResultados.Clear()
            dicListas.Clear()
        End Sub
#End Region

#Region "Execution"
        ''' <summary>
        ''' Runs every queued statement in ONE batch and reads back the results. On error returns False and
        ''' puts the message in macroTexto (shown unless lOcultarError). The queue is emptied.
        ''' </summary>
        Public Function Execute(Optional lOcultarError As Boolean = False, Optional lX2 As Boolean = False, Optional lX3 As Boolean = False, Optional lX4 As Boolean = False, Optional oX5 As Object = Nothing, Optional ByRef macroTexto As String = "", Optional cX7 As String = "", Optional OnlyReadedFields As Boolean = False) As Boolean
            Dim lstEjecutar = lstItems.ToList
            lstItems.Clear()
            If lstEjecutar.Count = 0 Then Return True
            Dim oParams As New Dictionary(Of String, Object)
            Dim oContador As New cContadorParametros
            Dim sb As New StringBuilder
            For Each it In lstEjecutar
                Dim cTexto = it.Texto.Materializar(oParams, oContador).Trim
                If cTexto = "" Then Continue For
                sb.Append(cTexto)
                If Not cTexto.EndsWith(";") Then sb.Append(";")
                sb.Append(vbCrLf)
            Next
            Dim oADO = ADOactual
            Dim oDS = oADO.EjecutarLote(sb.ToString, oParams, lOcultarError)
            If oDS Is Nothing Then
                macroTexto = oADO.cLastMsgError
                Return False
            End If
            Dim nTabla = 0
            For Each it In lstEjecutar
                If it.Tipo = eTipoItem.Cambio Then Continue For
                Dim dt As DataTable = If(nTabla < oDS.Tables.Count, oDS.Tables(nTabla), Nothing)
                nTabla += 1
                Select Case it.Tipo
                    Case eTipoItem.Lista
                        DirectCast(it.Lista, IListaCargable).Cargar(dt)
                    Case eTipoItem.Fila
                        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then it.Fila.Init(dt.Rows(0))
                        dicResultados(it.Clave) = it.Fila
                    Case eTipoItem.Valor
                        dicResultados(it.Clave) = If(dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Columns.Count = 0, Nothing, dt.Rows(0)(0))
                    Case eTipoItem.Columna
                        Dim lst As New List(Of Object)
                        If dt IsNot Nothing AndAlso dt.Columns.Count > 0 Then
                            For Each dr As DataRow In dt.Rows
                                lst.Add(dr(0))
                            Next
                        End If
                        dicResultados(it.Clave) = lst
                    Case eTipoItem.Diccionario
                        Dim lst As New List(Of KeyValuePair(Of Object, Object))
                        If dt IsNot Nothing AndAlso dt.Columns.Count > 1 Then
                            For Each dr As DataRow In dt.Rows
                                lst.Add(New KeyValuePair(Of Object, Object)(dr(0), dr(1)))
                            Next
                        End If
                        dicResultados(it.Clave) = lst
                End Select
            Next
            Return True
        End Function
#End Region

#Region "Results"
        Private Function Resultado(cClave As String) As Object
            Dim o As Object = Nothing
            dicResultados.TryGetValue(If(cClave, ""), o)
            If TypeOf o Is DBNull Then Return Nothing
            Return o
        End Function

        Public Function GetInt32(cClave As String) As Integer
            Dim o = Resultado(cClave)
            Return If(o Is Nothing, 0, Convert.ToInt32(o))
        End Function

        Public Function GetStr(cClave As String) As String
            Dim o = Resultado(cClave)
            Return If(o Is Nothing, "", Convert.ToString(o))
        End Function

        Public Function GetDate(cClave As String) As Date
            Dim o = Resultado(cClave)
            Return If(o Is Nothing, Nothing, CDate(o))
        End Function

        Public Function GetRow(cClave As String) As cRowBase
            Return TryCast(Resultado(cClave), cRowBase)
        End Function

        Private Function Columna(cClave As String) As List(Of Object)
            Return If(TryCast(Resultado(cClave), List(Of Object)), New List(Of Object))
        End Function

        Public Function GetLstInt32(cClave As String) As IList(Of Integer)
            Return Columna(cClave).Where(Function(x) x IsNot Nothing AndAlso Not TypeOf x Is DBNull).Select(Function(x) Convert.ToInt32(x)).ToList
        End Function

        Public Function GetLstStr(cClave As String) As IList(Of String)
            Return Columna(cClave).Select(Function(x) If(TypeOf x Is DBNull, "", Convert.ToString(x))).ToList
        End Function

        Public Function GetDicIntInt(cClave As String) As IDictionary(Of Integer, Integer)
            Dim dic As New Dictionary(Of Integer, Integer)
            Dim lst = TryCast(Resultado(cClave), List(Of KeyValuePair(Of Object, Object)))
            If lst IsNot Nothing Then
                For Each kv In lst
                    If TypeOf kv.Key Is DBNull Then Continue For
                    dic(Convert.ToInt32(kv.Key)) = If(TypeOf kv.Value Is DBNull, 0, Convert.ToInt32(kv.Value))
                Next
            End If
            Return dic
        End Function
#End Region

    End Class

End Namespace
