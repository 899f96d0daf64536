' Stand-in for EvnevioDatos' cListaGet: a list of code/value pairs that a drop-down shows (FrmMenuMetro lists the origin servers in one).
Namespace EvnevioDatos
    ''' <summary>Code/value pairs for a drop-down; the drop-down shows ValorLista and gives CodigoLista.</summary>
    Public Class cListaGet
        ''' <summary>The pairs, in the order added.</summary>
        Public ReadOnly oDtLista As New CodigoValorList

        ''' <summary>The callers' two flags can't be named from their use; the list behaves the same for any.</summary>
        Public Sub New(lX1 As Boolean, lX2 As Boolean)
        End Sub

        ''' <summary>Adds a pair; the callers' last three arguments can't be named from their use.</summary>
        Public Sub AddRow(nCodigo As Integer, cValor As String, lX3 As Boolean, cX4 As String, lX5 As Boolean)
            oDtLista.AddCodigoValorLista(nCodigo, cValor)
        End Sub

        Public ReadOnly Property RowsCount As Integer
            Get
                Return oDtLista.Count
            End Get
        End Property

        ''' <summary>What a drop-down's ItemsSource takes: the rows themselves.</summary>
        Public ReadOnly Property DataSource As Object
            Get
                Return oDtLista
            End Get
        End Property
    End Class
End Namespace
