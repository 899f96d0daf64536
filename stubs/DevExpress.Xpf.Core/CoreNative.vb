' Stand-in for DevExpress 19.1's DevExpress.Xpf.Core.Native: LayoutHelper's search of the visual tree.
Imports System.Windows
Imports System.Windows.Media

Namespace DevExpress.Xpf.Core.Native
    Public NotInheritable Class LayoutHelper
        ''' <summary>The first element, oRaiz itself or below it in the visual tree (depth first), that fulfils bCumple; Nothing if none.</summary>
        Public Shared Function FindElement(oRaiz As FrameworkElement, bCumple As Predicate(Of FrameworkElement)) As FrameworkElement
            If oRaiz Is Nothing Then Return Nothing
            If bCumple(oRaiz) Then Return oRaiz
            For nHijo = 0 To VisualTreeHelper.GetChildrenCount(oRaiz) - 1
                Dim oEncontrado = FindElement(TryCast(VisualTreeHelper.GetChild(oRaiz, nHijo), FrameworkElement), bCumple)
                If oEncontrado IsNot Nothing Then Return oEncontrado
            Next
            Return Nothing
        End Function

        ''' <summary>The first element named cNombre, oRaiz itself or below it in the visual tree; Nothing if none.</summary>
        Public Shared Function FindElementByName(oRaiz As FrameworkElement, cNombre As String) As FrameworkElement
            Return FindElement(oRaiz, Function(e) e.Name = cNombre)
        End Function
    End Class
End Namespace
