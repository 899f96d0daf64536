' Stand-in for EvnevioCtls' HelperIEvnevioCtls: searches down the element tree (ExtensionMethods.TryFindParent searches up).
Imports System.Windows
Imports System.Windows.Media

Namespace EvnevioCtls
    Public Module HelperIEvnevioCtls
        ''' <summary>The first descendant of type T (named cNombre when given, and passing oFiltro when given), or Nothing.</summary>
        Public Function TryFindChild(Of T As DependencyObject)(oPadre As DependencyObject, Optional cNombre As String = Nothing, Optional oFiltro As Func(Of T, Boolean) = Nothing) As T
            If oPadre Is Nothing Then Return Nothing
            For Each oHijo In HijosDe(oPadre)
                If TypeOf oHijo Is T AndAlso (String.IsNullOrEmpty(cNombre) OrElse (TypeOf oHijo Is FrameworkElement AndAlso DirectCast(oHijo, FrameworkElement).Name = cNombre)) AndAlso
                   (oFiltro Is Nothing OrElse oFiltro(DirectCast(oHijo, T))) Then Return DirectCast(oHijo, T)
                Dim oEncontrado = TryFindChild(oHijo, cNombre, oFiltro)
                If oEncontrado IsNot Nothing Then Return oEncontrado
            Next
            Return Nothing
        End Function

        ''' <summary>The visual children, or the logical ones where there are none (a window not yet shown has no visual tree).</summary>
        Private Function HijosDe(o As DependencyObject) As IEnumerable(Of DependencyObject)
            Dim lst As New List(Of DependencyObject)
            If TypeOf o Is Visual Then
                For i = 0 To VisualTreeHelper.GetChildrenCount(o) - 1
                    lst.Add(VisualTreeHelper.GetChild(o, i))
                Next
            End If
            If lst.Count = 0 Then lst.AddRange(LogicalTreeHelper.GetChildren(o).OfType(Of DependencyObject))
            Return lst
        End Function
    End Module
End Namespace
