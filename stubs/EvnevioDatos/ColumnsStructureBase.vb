' Stand-in for the maker's data layer EvnevioDatos: the schema catalogue of a database (its tables' columns).
Imports System.Data

Namespace EvnevioDatos

    ''' <summary>One column of the catalogue: ID is "Tabla.Columna"; Column, Columna and Campo are the bare column name.</summary>
    Public Class ColumnStructureRow
        Inherits cRowBase

        Public Property ID As String = ""
        Public Property Tabla As String = ""
        Public Property Column As String = ""
        Public Property Type As SqlDbType
        ''' <summary>The size of a text column; -1 is varchar(max).</summary>
        Public Property Length As Integer
        Public Property Index As Boolean
        Public Property Sparse As Boolean

        Public ReadOnly Property Columna As String
            Get
                Return Column
            End Get
        End Property

        Public ReadOnly Property Campo As String
            Get
                Return Column
            End Get
        End Property
    End Class

    Public Class ColumnStructureList
        Inherits DatosList(Of ColumnStructureRow)
    End Class

    ''' <summary>
    ''' The columns of a database, table by table, in the order they are declared: a subclass declares them in
    ''' CreateStructureColumns, which the constructor calls.
    ''' </summary>
    Public Class ColumnsStructureBase
        Implements IDisposable

        Public ReadOnly Property tvCampos As New ColumnStructureList

        ''' <summary>The same list as tvCampos.</summary>
        Public ReadOnly Property Campos As ColumnStructureList
            Get
                Return tvCampos
            End Get
        End Property

        Public Sub New()
            CreateStructureColumns()
        End Sub

        Protected Overridable Sub CreateStructureColumns()
        End Sub

        ''' <summary>Declares a column. lIndex: it gets an index; lSparse: a SPARSE column; lZ: a flag of the callers, unused.</summary>
        Protected Sub AddColumnStructure(cTabla As String, cColumna As String, nTipo As SqlDbType, nLongitud As Integer,
                                         lIndex As Boolean, lSparse As Boolean, lZ As Boolean)
            tvCampos.Add(New ColumnStructureRow With {.ID = cTabla & "." & cColumna, .Tabla = cTabla, .Column = cColumna,
                                                      .Type = nTipo, .Length = nLongitud, .Index = lIndex, .Sparse = lSparse})
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tvCampos.Clear()
        End Sub
    End Class
End Namespace
