' Stand-in for EvnevioCtls' VC_Trigger: a data trigger set from a property path, a value and an operator.
Imports System.Windows
Imports System.Windows.Data

Namespace EvnevioCtls
    Public Class VC_Trigger
        Inherits DataTrigger

        Public Enum eOperadores
            ''' <summary>The property equals the value.</summary>
            Igual
        End Enum

        Public Property Operador As eOperadores = eOperadores.Igual

        ''' <summary>The path (from the data context) of the property the trigger watches.</summary>
        Public Property Propiedad As String
            Get
                Return If(Binding Is Nothing, Nothing, DirectCast(Binding, Binding).Path.Path)
            End Get
            Set(value As String)
                Binding = New Binding(value)
            End Set
        End Property

        ''' <summary>The value the property is compared with.</summary>
        Public Property Valor As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property
    End Class
End Namespace
