' Stand-in for EvnevioCtls' HerramientasStandar: attached settings XAML puts on plain elements (the icon a button shows).
Imports System.Windows

Namespace EvnevioCtls
    Public NotInheritable Class HerramientasStandar
        Private Sub New()
        End Sub

        ''' <summary>The name of the stock icon the element shows ("actualizar", "left"...).</summary>
        Public Shared ReadOnly VIconoProperty As DependencyProperty = DependencyProperty.RegisterAttached("VIcono", GetType(String), GetType(HerramientasStandar), New PropertyMetadata(Nothing))

        Public Shared Function GetVIcono(o As DependencyObject) As String
            Return CStr(o.GetValue(VIconoProperty))
        End Function

        Public Shared Sub SetVIcono(o As DependencyObject, value As String)
            o.SetValue(VIconoProperty, value)
        End Sub
    End Class
End Namespace
