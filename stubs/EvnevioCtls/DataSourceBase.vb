' Stand-in for EvnevioCtls.Data's DataSourceBase: the data a grid or look-up list shows (a DataTable or a list of rows), read and written by field and row.
Imports System.ComponentModel
Imports System.Reflection

Namespace EvnevioCtls.Data
    ''' <summary>A field of the data: its name and type.</summary>
    Public Class DataSourceColumnInfo
        Public Sub New(cNombre As String, tTipo As Type)
            Name = cNombre
            Type = tTipo
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As Type
    End Class

    Public Class DataSourceBase
        ''' <summary>Data as a table: a DataTable, or the table behind a DataView.</summary>
        Public Sub New(oTabla As DataTable)
            NativeData = oTabla
            NativeData_DataTable = oTabla
        End Sub

        ''' <summary>Data as a list of row objects (their properties are the fields); oOrigen is what the list came from.</summary>
        Public Sub New(oLista As IList, Optional oOrigen As Object = Nothing)
            NativeData = If(oOrigen, oLista)
            NativeData_List = oLista
        End Sub

        ''' <summary>What the data was made from (the list or table as the caller gave it).</summary>
        Public ReadOnly Property NativeData As Object
        ''' <summary>The table, when the data is a table; else Nothing.</summary>
        Public ReadOnly Property NativeData_DataTable As DataTable
        ''' <summary>The list of rows, when the data is a list; else Nothing.</summary>
        Public ReadOnly Property NativeData_List As IList

        ''' <summary>A data source for the list or table (a DataView gives its rows in view order), or Nothing.</summary>
        Public Shared Function Crear(oDatos As Object) As DataSourceBase
            If oDatos Is Nothing Then Return Nothing
            If TypeOf oDatos Is DataSourceBase Then Return DirectCast(oDatos, DataSourceBase)
            If TypeOf oDatos Is DataTable Then Return New DataSourceBase(DirectCast(oDatos, DataTable))
            If TypeOf oDatos Is IList Then Return New DataSourceBase(DirectCast(oDatos, IList))
            If TypeOf oDatos Is IListSource Then Return New DataSourceBase(DirectCast(oDatos, IListSource).GetList, oDatos)
            Throw New ArgumentException("Origen de datos no admitido: " & oDatos.GetType.Name, NameOf(oDatos))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                If NativeData_DataTable IsNot Nothing Then Return NativeData_DataTable.Rows.Count
                Return NativeData_List.Count
            End Get
        End Property

        ''' <summary>The row object at nRow (a DataRow for a table).</summary>
        Public ReadOnly Property Row(nRow As Integer) As Object
            Get
                If NativeData_DataTable IsNot Nothing Then Return NativeData_DataTable.Rows(nRow)
                Return NativeData_List(nRow)
            End Get
        End Property

        ''' <summary>The fields: the table's columns, or the public properties of the list's rows.</summary>
        Public ReadOnly Property Columns As List(Of DataSourceColumnInfo)
            Get
                If NativeData_DataTable IsNot Nothing Then
                    Return NativeData_DataTable.Columns.Cast(Of DataColumn).Select(Function(c) New DataSourceColumnInfo(c.ColumnName, c.DataType)).ToList
                End If
                Dim tFila = TipoDeFila()
                If tFila Is Nothing Then Return New List(Of DataSourceColumnInfo)
                Return tFila.GetProperties(BindingFlags.Public Or BindingFlags.Instance).
                    Where(Function(p) p.CanRead AndAlso p.GetIndexParameters.Length = 0).
                    Select(Function(p) New DataSourceColumnInfo(p.Name, p.PropertyType)).ToList
            End Get
        End Property

        Private Function TipoDeFila() As Type
            Dim tLista = NativeData_List.GetType
            For Each tInterfaz In tLista.GetInterfaces
                If tInterfaz.IsGenericType AndAlso tInterfaz.GetGenericTypeDefinition Is GetType(IList(Of )) Then Return tInterfaz.GetGenericArguments(0)
            Next
            Return If(NativeData_List.Count > 0, NativeData_List(0)?.GetType, Nothing)
        End Function

        ''' <summary>The value of field cCampo (any case) in row nRow; writing it sets the field.</summary>
        Default Public Property Item(cCampo As String, nRow As Integer) As Object
            Get
                Dim oFila = Row(nRow)
                If TypeOf oFila Is DataRow Then Return DirectCast(oFila, DataRow)(cCampo)
                Return LeerCampo(oFila, cCampo)
            End Get
            Set(value As Object)
                Dim oFila = Row(nRow)
                If TypeOf oFila Is DataRow Then
                    DirectCast(oFila, DataRow)(cCampo) = If(value, DBNull.Value)
                Else
                    EscribirCampo(oFila, cCampo, value)
                End If
            End Set
        End Property

        ''' <summary>A field of a row object: a DataRowView's column, a property (any case), or the row's own GetItem.</summary>
        Public Shared Function LeerCampo(oFila As Object, cCampo As String) As Object
            If oFila Is Nothing Then Return Nothing
            If TypeOf oFila Is DataRowView Then Return DirectCast(oFila, DataRowView)(cCampo)
            If TypeOf oFila Is DataRow Then Return DirectCast(oFila, DataRow)(cCampo)
            Dim oPropiedad = Propiedad(oFila, cCampo)
            If oPropiedad IsNot Nothing Then Return oPropiedad.GetValue(oFila, Nothing)
            Return CallByName(oFila, "GetItem", CallType.Method, cCampo)
        End Function

        ''' <summary>Sets a field of a row object, as LeerCampo reads it.</summary>
        Public Shared Sub EscribirCampo(oFila As Object, cCampo As String, xValor As Object)
            If TypeOf oFila Is DataRowView Then
                DirectCast(oFila, DataRowView)(cCampo) = If(xValor, DBNull.Value)
                Return
            End If
            Dim oPropiedad = Propiedad(oFila, cCampo)
            If oPropiedad IsNot Nothing AndAlso oPropiedad.CanWrite Then
                oPropiedad.SetValue(oFila, xValor, Nothing)
            Else
                CallByName(oFila, "SetItem", CallType.Method, cCampo, xValor)
            End If
        End Sub

        Private Shared Function Propiedad(oFila As Object, cCampo As String) As PropertyInfo
            Return oFila.GetType.GetProperty(cCampo, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        End Function
    End Class
End Namespace
