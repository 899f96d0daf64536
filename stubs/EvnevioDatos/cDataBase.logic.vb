' Stand-in for the maker's data layer EvnevioDatos: the DDL that changes a column's type (the updater's UpdateFieldType in TabletTPV calls it).
Imports System.Data

Namespace EvnevioDatos
    Partial Public Class cDataBase
        ''' <summary>ALTER TABLE ... ALTER COLUMN to the given type, nullable; the sizes as in CreateColumnStr.</summary>
        Public Function AlterColumnStr(cTabla As String, cColumna As String, nTipo As SqlDbType, nAncho As Integer, nDecimales As Integer, lSparse As Boolean) As String
            Return "ALTER TABLE " & Corchetes(cTabla) & " ALTER COLUMN " & Corchetes(cColumna) & " " & TipoSQL(nTipo, nAncho, nDecimales) & If(lSparse, " SPARSE", "") & " NULL"
        End Function
    End Class
End Namespace
