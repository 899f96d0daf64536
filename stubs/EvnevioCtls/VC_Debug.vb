' Stand-in for EvnevioCtls' VC_Debug: switches off, for a while, the trace of one kind of WPF binding error.
Imports System.Diagnostics
Imports System.Windows

Namespace EvnevioCtls
    Public NotInheritable Class VC_Debug
        Private Sub New()
        End Sub

        ''' <summary>A binding error switched off; RestoreBindingError switches it on again.</summary>
        Public NotInheritable Class DisabledBindingError
            Friend ReadOnly Property Anteriores As New Dictionary(Of TraceListener, TraceFilter)
        End Class

        ''' <summary>Lets through every trace event but the one switched off.</summary>
        Private NotInheritable Class FiltroBinding
            Inherits TraceFilter

            Public Property Anterior As TraceFilter
            Public Property Tipo As TraceEventType
            Public Property Id As Integer
            Public Property Contiene As String

            Public Overrides Function ShouldTrace(cache As TraceEventCache, source As String, eventType As TraceEventType, nId As Integer, formatOrMessage As String, args() As Object, data1 As Object, data() As Object) As Boolean
                If eventType = Tipo AndAlso nId = Id AndAlso (Contiene Is Nothing OrElse If(formatOrMessage, "").Contains(Contiene)) Then Return False
                Return Anterior Is Nothing OrElse Anterior.ShouldTrace(cache, source, eventType, nId, formatOrMessage, args, data1, data)
            End Function
        End Class

        ''' <summary>
        ''' Stops tracing the binding errors of type nTipo and number nId (40: a path not found) whose message holds
        ''' cContiene (Nothing: any), in every listener of WPF's binding trace (lTodos) or in the first one only.
        ''' </summary>
        Public Shared Function DisableBindingError(Optional nTipo As TraceEventType = TraceEventType.Error, Optional nId As Integer = 40,
                                                   Optional cContiene As String = Nothing, Optional lTodos As Boolean = True) As DisabledBindingError
            Dim oDesactivado As New DisabledBindingError
            For Each oListener As TraceListener In PresentationTraceSources.DataBindingSource.Listeners
                oDesactivado.Anteriores(oListener) = oListener.Filter
                oListener.Filter = New FiltroBinding With {.Anterior = oListener.Filter, .Tipo = nTipo, .Id = nId, .Contiene = cContiene}
                If Not lTodos Then Exit For
            Next
            Return oDesactivado
        End Function

        ''' <summary>Traces again the binding errors DisableBindingError switched off.</summary>
        Public Shared Sub RestoreBindingError(oDesactivado As DisabledBindingError)
            If oDesactivado Is Nothing Then Return
            For Each kvp In oDesactivado.Anteriores
                kvp.Key.Filter = kvp.Value
            Next
            oDesactivado.Anteriores.Clear()
        End Sub
    End Class
End Namespace
