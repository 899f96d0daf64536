' Stand-in for EvnevioCtls' FrameworkElementDictionary: the elements under a root, found by walking its logical tree, named ones by name.
Imports System.Windows

Namespace EvnevioCtls
    Public Class FrameworkElementDictionary
        Implements IEnumerable(Of FrameworkElement)

        Private ReadOnly lstElementos As New List(Of FrameworkElement)

        ''' <summary>The named elements by their name in capitals.</summary>
        Public ReadOnly Property InternalDictionary As New Dictionary(Of String, FrameworkElement)

        ''' <summary>Collects every FrameworkElement under oRaiz (oRaiz itself left out), walking its logical tree.</summary>
        Public Sub New(oRaiz As DependencyObject)
            If oRaiz IsNot Nothing Then Recorrer(oRaiz)
        End Sub

        Private Sub Recorrer(oPadre As DependencyObject)
            For Each oHijo In LogicalTreeHelper.GetChildren(oPadre)
                Dim oElemento = TryCast(oHijo, FrameworkElement)
                If oElemento IsNot Nothing Then
                    lstElementos.Add(oElemento)
                    If oElemento.Name <> "" AndAlso Not InternalDictionary.ContainsKey(oElemento.Name.ToUpper) Then InternalDictionary.Add(oElemento.Name.ToUpper, oElemento)
                End If
                If TypeOf oHijo Is DependencyObject Then Recorrer(DirectCast(oHijo, DependencyObject))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstElementos.Count
            End Get
        End Property

        ''' <summary>The element of that name (any case), or Nothing.</summary>
        Default Public ReadOnly Property Item(cNombre As String) As FrameworkElement
            Get
                Dim oElemento As FrameworkElement = Nothing
                If cNombre <> "" Then InternalDictionary.TryGetValue(cNombre.ToUpper, oElemento)
                Return oElemento
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of FrameworkElement) Implements IEnumerable(Of FrameworkElement).GetEnumerator
            Return lstElementos.GetEnumerator
        End Function

        Private Function GetEnumeratorNoGenerico() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
End Namespace
