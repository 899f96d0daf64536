' Stand-in for the maker's data layer EvnevioDatos: the texts of enum-like options (cStringsEnumsBase).
Namespace EvnevioDatos
    ''' <summary>
    ''' Texts of option values grouped by type (an enum member or its number): a subclass registers them in
    ''' AddStrings with AddLiteral, and callers read one text with GetString or a whole group as a code/value
    ''' list with GetCodigoValorListByTipo.
    ''' </summary>
    Public Class cStringsEnumsBase

        ''' <summary>How GetString returns the text: Normal, as registered.</summary>
        Public Enum eModoRecuperar
            Normal = 0
        End Enum

        ' Per type, its options in the order they were registered.
        Private ReadOnly dicTipos As New Dictionary(Of Integer, List(Of KeyValuePair(Of Integer, String)))

        Public Sub New()
            AddStrings()
        End Sub

        ''' <summary>Registers the texts; called once by the constructor. A subclass calls MyBase.AddStrings first.</summary>
        Protected Overridable Sub AddStrings()
        End Sub

        ''' <summary>Registers the text of option nOpcion of type nTipo, replacing an earlier text of that option.</summary>
        Protected Sub AddLiteral(nTipo As Integer, nOpcion As Integer, cTexto As String)
            Dim lstOpciones As List(Of KeyValuePair(Of Integer, String)) = Nothing
            If Not dicTipos.TryGetValue(nTipo, lstOpciones) Then
                lstOpciones = New List(Of KeyValuePair(Of Integer, String))
                dicTipos.Add(nTipo, lstOpciones)
            End If
            Dim nPos As Integer = lstOpciones.FindIndex(Function(p) p.Key = nOpcion)
            If nPos >= 0 Then
                lstOpciones(nPos) = New KeyValuePair(Of Integer, String)(nOpcion, cTexto)
            Else
                lstOpciones.Add(New KeyValuePair(Of Integer, String)(nOpcion, cTexto))
            End If
        End Sub

        ''' <summary>
        ''' The text of option nOpcion of type nTipo; "" when it was not registered, or an ArgumentException
        ''' with lErrorSiNoExiste.
        ''' </summary>
        Public Function GetString(nTipo As Integer, nOpcion As Integer, Optional nModo As eModoRecuperar = eModoRecuperar.Normal, Optional lErrorSiNoExiste As Boolean = False) As String
            Dim lstOpciones As List(Of KeyValuePair(Of Integer, String)) = Nothing
            If dicTipos.TryGetValue(nTipo, lstOpciones) Then
                For Each p In lstOpciones
                    If p.Key = nOpcion Then Return p.Value
                Next
            End If
            If lErrorSiNoExiste Then Throw New ArgumentException(String.Format("No hay texto para la opción {0} del tipo {1}", nOpcion, nTipo))
            Return ""
        End Function

        ''' <summary>The options of type nTipo as a code/value list, in the order they were registered (empty when none).</summary>
        Public Function GetCodigoValorListByTipo(nTipo As Integer) As CodigoValorList
            Dim tvLista As New CodigoValorList
            Dim lstOpciones As List(Of KeyValuePair(Of Integer, String)) = Nothing
            If dicTipos.TryGetValue(nTipo, lstOpciones) Then
                For Each p In lstOpciones
                    tvLista.AddCodigoValorLista(p.Key, p.Value)
                Next
            End If
            Return tvLista
        End Function

    End Class
End Namespace
