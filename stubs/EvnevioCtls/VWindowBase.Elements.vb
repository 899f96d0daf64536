' Stand-in for EvnevioCtls' VWindowBase: the window's named elements, found by name and handed to a class's fields.
Imports System.Reflection
Imports System.Windows

Namespace EvnevioCtls
    Partial Public Class VWindowBase
        Private oElementos As FrameworkElementDictionary

        ''' <summary>The window's elements (taken when first asked for, or by EnumerarControles).</summary>
        Public ReadOnly Property FrameworkElements As FrameworkElementDictionary
            Get
                If oElementos Is Nothing Then EnumerarControles()
                Return oElementos
            End Get
        End Property

        ''' <summary>Takes the window's elements anew (after content was added in code).</summary>
        Public Sub EnumerarControles()
            oElementos = New FrameworkElementDictionary(Me)
        End Sub

        ''' <summary>The element of that name (any case): the window's name scope first, then its elements taken anew; Nothing if none.</summary>
        Public Function GetElementByName(cNombre As String) As FrameworkElement
            If String.IsNullOrEmpty(cNombre) Then Return Nothing
            Dim oElemento = TryCast(FindName(cNombre), FrameworkElement)
            If oElemento Is Nothing Then oElemento = FrameworkElements(cNombre)
            If oElemento Is Nothing Then
                EnumerarControles()
                oElemento = oElementos(cNombre)
            End If
            Return oElemento
        End Function

        ''' <summary>The element of that name when it is a T, else Nothing.</summary>
        Public Function GetElementByName(Of T As Class)(cNombre As String) As T
            Return TryCast(GetElementByName(cNombre), T)
        End Function

        ''' <summary>
        ''' Assigns to each field or writable property of oClase (found with nFlags) the window's element of the same
        ''' name, when that element fits its type. With lExigirTodos, a member of an element type left without one
        ''' is an error.
        ''' </summary>
        Public Sub SetControlsToClassFields(oClase As Object, Optional lExigirTodos As Boolean = False,
                                            Optional nFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
            If oClase Is Nothing Then Return
            EnumerarControles()
            Dim tClase = oClase.GetType
            For Each oMiembro In tClase.GetMembers(nFlags And Not BindingFlags.IgnoreCase)
                Dim tMiembro As Type
                If TypeOf oMiembro Is FieldInfo Then
                    Dim oCampo = DirectCast(oMiembro, FieldInfo)
                    If oCampo.IsInitOnly OrElse oCampo.IsLiteral Then Continue For
                    tMiembro = oCampo.FieldType
                ElseIf TypeOf oMiembro Is PropertyInfo Then
                    Dim oPropiedad = DirectCast(oMiembro, PropertyInfo)
                    If Not oPropiedad.CanWrite OrElse oPropiedad.GetIndexParameters.Length > 0 Then Continue For
                    tMiembro = oPropiedad.PropertyType
                Else
                    Continue For
                End If
                If Not GetType(FrameworkElement).IsAssignableFrom(tMiembro) Then Continue For
                Dim cNombre = oMiembro.Name
                Dim oElemento = If((nFlags And BindingFlags.IgnoreCase) <> 0, oElementos(cNombre), BuscarExacto(cNombre))
                If oElemento Is Nothing OrElse Not tMiembro.IsInstanceOfType(oElemento) Then
                    If lExigirTodos AndAlso Not cNombre.StartsWith("_") Then Throw New MissingMemberException(Name, cNombre)
                    Continue For
                End If
                If TypeOf oMiembro Is FieldInfo Then
                    DirectCast(oMiembro, FieldInfo).SetValue(oClase, oElemento)
                Else
                    DirectCast(oMiembro, PropertyInfo).SetValue(oClase, oElemento, Nothing)
                End If
            Next
        End Sub

        Private Function BuscarExacto(cNombre As String) As FrameworkElement
            Dim oElemento = oElementos(cNombre)
            Return If(oElemento IsNot Nothing AndAlso oElemento.Name = cNombre, oElemento, Nothing)
        End Function
    End Class
End Namespace
