' Stand-in for EvnevioDatos' cListaGet: a list of code/value pairs built in code, for a drop-down list to show.
Namespace EvnevioDatos
    Public Class cListaGet
        ''' <summary>The meaning of the two switches can't be told from the one caller; the list keeps them.</summary>
        Public Sub New(Optional lX1 As Boolean = False, Optional lX2 As Boolean = False)
        End Sub

        ''' <summary>The pairs.</summary>
        Public ReadOnly Property oDtLista As New CodigoValorList

        Public ReadOnly Property RowsCount As Integer
            Get
                Return oDtLista.Count
            End Get
        End Property

        ''' <summary>What a list control takes as ItemsSource: the rows themselves.</summary>
        Public ReadOnly Property DataSource As CodigoValorList
            Get
                Return oDtLista
            End Get
        End Property

        ''' <summary>Adds a pair (the last three arguments as CodigoValorList.AddCodigoValorLista takes them).</summary>
        Public Function AddRow(nCodigo As Integer, cValor As String, Optional lX3 As Boolean = False, Optional cX4 As String = "", Optional lX5 As Boolean = True) As CodigoValorRow
            Return oDtLista.AddCodigoValorLista(nCodigo, cValor)
        End Function
    End Class
End Namespace
