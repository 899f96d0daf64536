' Stand-in for EvnevioCtls.Data's DataSourceBase and DataSourceColumnInfo: the rows a list field or a grid shows (a list of objects or a DataTable), read by column name.
Imports System.ComponentModel
Imports System.Data

Namespace EvnevioCtls.Data
    ''' <summary>A column of a data source.</summary>
    Public Class DataSourceColumnInfo
        Public Sub New(cNombre As String, oTipo As Type)
            Name = cNombre
            DataType = oTipo
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property DataType As Type
    End Class

    ''' <summary>
    ''' The rows of a list field or a grid: a list of objects (their properties are the columns) or a DataTable.
    ''' The code and text of a list entry are read from the first column named as a code (CodigoLista, Codigo,
    ''' Code, evnevioID, verialID, ID) and as a text (ValorLista, Valor, Nombre, Value, Name).
    ''' </summary>
    Public Class DataSourceBase
        Implements IDisposable

        Private Shared ReadOnly aNombresCodigo As String() = {"CODIGOLISTA", "CODIGO", "CODE", "EVNEVIOID", "VERIALID", "ID"}
        Private Shared ReadOnly aNombresValor As String() = {"VALORLISTA", "VALOR", "NOMBRE", "VALUE", "NAME"}

        Public Sub New(oDatos As Object)
            NativeData = oDatos
        End Sub

        ''' <summary>The rows as given (the list or the DataTable).</summary>
        Public ReadOnly Property NativeData As Object

        Public ReadOnly Property NativeData_List As IList
            Get
                Return If(TypeOf NativeData Is DataTable, Nothing, TryCast(NativeData, IList))
            End Get
        End Property

        Public ReadOnly Property NativeData_DataTable As DataTable
            Get
                Return TryCast(NativeData, DataTable)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If NativeData_DataTable IsNot Nothing Then Return NativeData_DataTable.Rows.Count
                Return If(NativeData_List Is Nothing, 0, NativeData_List.Count)
            End Get
        End Property

        Public ReadOnly Property Columns As List(Of DataSourceColumnInfo)
            Get
                Dim lst As New List(Of DataSourceColumnInfo)
                If NativeData_DataTable IsNot Nothing Then
                    For Each oCol As DataColumn In NativeData_DataTable.Columns
                        lst.Add(New DataSourceColumnInfo(oCol.ColumnName, oCol.DataType))
                    Next
                Else
                    For Each oProp As PropertyDescriptor In Propiedades()
                        lst.Add(New DataSourceColumnInfo(oProp.Name, oProp.PropertyType))
                    Next
                End If
                Return lst
            End Get
        End Property

        ''' <summary>The value of a column in a row (0-based).</summary>
        Default Public Property Item(cColumna As String, nFila As Integer) As Object
            Get
                If NativeData_DataTable IsNot Nothing Then Return NativeData_DataTable.Rows(nFila)(cColumna)
                Dim oProp = Propiedades.Find(cColumna, True)
                Return If(oProp Is Nothing, Nothing, oProp.GetValue(NativeData_List(nFila)))
            End Get
            Set(value As Object)
                If NativeData_DataTable IsNot Nothing Then
                    NativeData_DataTable.Rows(nFila)(cColumna) = If(value, DBNull.Value)
                Else
                    Propiedades.Find(cColumna, True)?.SetValue(NativeData_List(nFila), value)
                End If
            End Set
        End Property

        ''' <summary>The column that holds the code of an entry ("" when none is named as one).</summary>
        Public ReadOnly Property CodeColumn As String
            Get
                Return BuscarColumna(aNombresCodigo)
            End Get
        End Property

        ''' <summary>The column that holds the text of an entry ("" when none is named as one).</summary>
        Public ReadOnly Property ValueColumn As String
            Get
                Return BuscarColumna(aNombresValor)
            End Get
        End Property

        ''' <summary>The row whose code is nCodigo, or -1.</summary>
        Public Function IndexOfCodigo(nCodigo As Integer) As Integer
            Dim cColumna = CodeColumn
            If cColumna = "" Then Return -1
            For nFila = 0 To Count - 1
                Dim xCodigo = Item(cColumna, nFila)
                If xCodigo IsNot Nothing AndAlso Not IsDBNull(xCodigo) AndAlso Convert.ToInt64(xCodigo) = nCodigo Then Return nFila
            Next
            Return -1
        End Function

        ''' <summary>The text of the entry in a row ("" when the source names no text column).</summary>
        Public Function Valor(nFila As Integer) As Object
            Dim cColumna = ValueColumn
            Return If(cColumna = "", "", Item(cColumna, nFila))
        End Function

        Private Function BuscarColumna(aNombres As String()) As String
            Dim lstColumnas = Columns
            For Each cNombre In aNombres
                Dim oCol = lstColumnas.FirstOrDefault(Function(c) c.Name.ToUpperInvariant = cNombre)
                If oCol IsNot Nothing Then Return oCol.Name
            Next
            Return ""
        End Function

        ''' <summary>The columns of a list: those it declares (ITypedList), else the properties of its rows' type.</summary>
        Private Function Propiedades() As PropertyDescriptorCollection
            Dim oLista = NativeData_List
            If oLista Is Nothing Then Return PropertyDescriptorCollection.Empty
            If TypeOf oLista Is ITypedList Then Return DirectCast(oLista, ITypedList).GetItemProperties(Nothing)
            Dim oTipoFila = oLista.GetType.GetInterfaces.Where(Function(t) t.IsGenericType AndAlso t.GetGenericTypeDefinition Is GetType(IList(Of ))).Select(Function(t) t.GetGenericArguments(0)).FirstOrDefault
            If oTipoFila IsNot Nothing AndAlso oTipoFila IsNot GetType(Object) Then Return TypeDescriptor.GetProperties(oTipoFila)
            Return If(oLista.Count = 0, PropertyDescriptorCollection.Empty, TypeDescriptor.GetProperties(oLista(0)))
        End Function

        ''' <summary>Disposes the rows when they are disposable.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If TypeOf NativeData Is IDisposable Then DirectCast(NativeData, IDisposable).Dispose()
        End Sub
    End Class
End Namespace
