' Stand-in for the maker's data layer EvnevioDatos: readers of DataRow and DataTable values (RutDB).
Imports System.Data
Imports System.Runtime.CompilerServices

Namespace EvnevioDatos
    Public Module RutDB

        ''' <summary>The value of column cCampo, or xDefecto when there is no row, no such column or the value is NULL.</summary>
        Public Function RowObj(dr As DataRow, cCampo As String, Optional xDefecto As Object = Nothing) As Object
            If dr Is Nothing OrElse Not dr.Table.Columns.Contains(cCampo) Then Return xDefecto
            Dim xValor As Object = dr(cCampo)
            If xValor Is Nothing OrElse TypeOf xValor Is DBNull Then Return xDefecto
            Return xValor
        End Function

        Public Function RowInt(dr As DataRow, cCampo As String, Optional nDefecto As Integer = 0) As Integer
            Return Convert.ToInt32(RowObj(dr, cCampo, nDefecto))
        End Function

        Public Function RowStr(dr As DataRow, cCampo As String, Optional cDefecto As String = "") As String
            Return Convert.ToString(RowObj(dr, cCampo, cDefecto))
        End Function

        Public Function RowDate(dr As DataRow, cCampo As String, Optional dDefecto As Date = #1/1/1753#) As Date
            Return Convert.ToDateTime(RowObj(dr, cCampo, dDefecto))
        End Function

        ' The Field* readers are also called as methods of the table (dt.FieldInt("ID", n)).

        ''' <summary>Row nFila of the table, or Nothing when the table is missing or shorter.</summary>
        Private Function Fila(dt As DataTable, nFila As Integer) As DataRow
            If dt Is Nothing OrElse nFila < 0 OrElse nFila >= dt.Rows.Count Then Return Nothing
            Return dt.Rows(nFila)
        End Function

        <Extension>
        Public Function FieldStr(dt As DataTable, cCampo As String, Optional nFila As Integer = 0, Optional cDefecto As String = "") As String
            Return RowStr(Fila(dt, nFila), cCampo, cDefecto)
        End Function

        <Extension>
        Public Function FieldInt(dt As DataTable, cCampo As String, Optional nFila As Integer = 0, Optional nDefecto As Integer = 0) As Integer
            Return RowInt(Fila(dt, nFila), cCampo, nDefecto)
        End Function

        <Extension>
        Public Function FieldDec(dt As DataTable, cCampo As String, Optional nFila As Integer = 0, Optional nDefecto As Decimal = 0D) As Decimal
            Return Convert.ToDecimal(RowObj(Fila(dt, nFila), cCampo, nDefecto))
        End Function

        <Extension>
        Public Function FieldDate(dt As DataTable, cCampo As String, Optional nFila As Integer = 0, Optional dDefecto As Date = #1/1/1753#) As Date
            Return RowDate(Fila(dt, nFila), cCampo, dDefecto)
        End Function

    End Module
End Namespace
