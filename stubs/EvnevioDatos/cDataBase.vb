' Stand-in for the maker's data layer EvnevioDatos: the DDL helper that creates a database, its tables, columns and indexes, and changes a column's type.
Imports System.Data

Namespace EvnevioDatos
    ''' <summary>
    ''' Writes the T-SQL DDL of one database (the connection translates it for MariaDB when it runs).
    ''' Every table is created with its identity key evnevioID, the name the schema catalogue declares.
    ''' </summary>
    Public Class cDataBase
        Implements IDisposable

        Public Const cClave As String = "evnevioID"

        Private oADO As cADO
        Private ReadOnly cNombreDB As String

        Public Sub New(oADO As cADO, cNombreDB As String)
            Me.oADO = oADO
            Me.cNombreDB = cNombreDB
        End Sub

        ''' <summary>Creates the database on the connection; the outcome is in oADO.nLastError.</summary>
        Public Function CreateDataBase(Optional lOcultarError As Boolean = False) As Boolean
            oADO.ExecuteCommand("CREATE DATABASE " & Corchetes(cNombreDB), lOcultarError)
            Return Not oADO.HasErrors
        End Function

        ''' <summary>CREATE TABLE with only the key column evnevioID (an IDENTITY unless lIdentidad is False).</summary>
        Public Function CreateTableStr(cTabla As String, Optional lIdentidad As Boolean = True) As String
            Return "CREATE TABLE " & Corchetes(cTabla) & " (" & Corchetes(cClave) & " int" & If(lIdentidad, " IDENTITY(1,1)", "") & " NOT NULL PRIMARY KEY)"
        End Function

        ''' <summary>ALTER TABLE ... ADD for one nullable column; nAncho -1 is varchar(max), nDecimales counts for decimal only.</summary>
        Public Function CreateColumnStr(cTabla As String, cColumna As String, nTipo As SqlDbType, nAncho As Integer, nDecimales As Integer, lSparse As Boolean) As String
            Return ColumnaStr(cTabla, " ADD ", cColumna, nTipo, nAncho, nDecimales, lSparse)
        End Function

        ''' <summary>ALTER TABLE ... ALTER COLUMN to the given type, nullable; the sizes as in CreateColumnStr (the updater's UpdateFieldType in TabletTPV calls it).</summary>
        Public Function AlterColumnStr(cTabla As String, cColumna As String, nTipo As SqlDbType, nAncho As Integer, nDecimales As Integer, lSparse As Boolean) As String
            Return ColumnaStr(cTabla, " ALTER COLUMN ", cColumna, nTipo, nAncho, nDecimales, lSparse)
        End Function

        Private Shared Function ColumnaStr(cTabla As String, cAccion As String, cColumna As String, nTipo As SqlDbType, nAncho As Integer, nDecimales As Integer, lSparse As Boolean) As String
            Return "ALTER TABLE " & Corchetes(cTabla) & cAccion & Corchetes(cColumna) & " " & TipoSQL(nTipo, nAncho, nDecimales) & If(lSparse, " SPARSE", "") & " NULL"
        End Function

        ''' <summary>CREATE INDEX IX_Tabla_Columna on one column. lSparse, lX: flags of the callers; unused.</summary>
        Public Function CreateIndexStr(cTabla As String, cColumna As String, lSparse As Boolean, Optional lX As Boolean = False) As String
            Return "CREATE NONCLUSTERED INDEX " & Corchetes("IX_" & cTabla & "_" & cColumna) & " ON " & Corchetes(cTabla) & " (" & Corchetes(cColumna) & ")"
        End Function

        Private Shared Function TipoSQL(nTipo As SqlDbType, nAncho As Integer, nDecimales As Integer) As String
            Dim cAncho = If(nAncho = -1, "max", CStr(Math.Max(1, nAncho)))
            Select Case nTipo
                Case SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.Char, SqlDbType.NChar, SqlDbType.VarBinary, SqlDbType.Binary
                    Return nTipo.ToString.ToLowerInvariant & "(" & cAncho & ")"
                Case SqlDbType.Decimal
                    Return "decimal(" & If(nAncho > 0, nAncho, 18) & "," & nDecimales & ")"
                Case Else
                    Return nTipo.ToString.ToLowerInvariant   ' int, smallint, tinyint, bit, money, smallmoney, datetime, date, image…
            End Select
        End Function

        Private Shared Function Corchetes(cNombre As String) As String
            Return "[" & cNombre.Replace("]", "]]") & "]"
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            oADO = Nothing
        End Sub
    End Class
End Namespace
