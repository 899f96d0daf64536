' Stand-in for DevExpress 19.1's DevExpress.Xpf.Core.Native: LayoutHelper's search by type, which the report viewer uses.
' (Partial part beside CoreNative.vb.)
Imports System.Windows

Namespace DevExpress.Xpf.Core.Native
    Partial Public Class LayoutHelper
        ''' <summary>The first element of the given type (or derived), oRaiz itself or below it in the visual tree; Nothing if none.</summary>
        Public Shared Function FindElementByType(oRaiz As FrameworkElement, oTipo As Type) As FrameworkElement
            Return FindElement(oRaiz, Function(e) oTipo.IsInstanceOfType(e))
        End Function
    End Class
End Namespace
