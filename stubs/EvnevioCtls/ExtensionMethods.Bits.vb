' Stand-in for EvnevioCtls' ExtensionMethods: Max beside core's Min, the flag helpers SetBits/ClearBits and VisibleIf (ClasesBase's windows call them).
Imports System.Runtime.CompilerServices
Imports System.Windows

Namespace EvnevioCtls
    Partial Public Module ExtensionMethods
        ''' <summary>The larger of two values (also called as a method of the first).</summary>
        <Extension>
        Public Function Max(Of T As IComparable)(x As T, y As T) As T
            Return If(x.CompareTo(y) >= 0, x, y)
        End Function

        ''' <summary>The value with the bits of nBits set (flags held in a number or an enum).</summary>
        <Extension>
        Public Function SetBits(Of T As Structure)(nValor As T, nBits As T) As T
            Return ComoTipo(Of T)(Convert.ToInt64(nValor) Or Convert.ToInt64(nBits))
        End Function

        ''' <summary>The value with the bits of nBits cleared.</summary>
        <Extension>
        Public Function ClearBits(Of T As Structure)(nValor As T, nBits As T) As T
            Return ComoTipo(Of T)(Convert.ToInt64(nValor) And Not Convert.ToInt64(nBits))
        End Function

        Private Function ComoTipo(Of T As Structure)(nBits As Long) As T
            Return CType(If(GetType(T).IsEnum, [Enum].ToObject(GetType(T), nBits), Convert.ChangeType(nBits, GetType(T))), T)
        End Function

        ''' <summary>Shows the element when lVisible, else hides it (lColapsar: it takes no room; otherwise it keeps its room).</summary>
        <Extension>
        Public Sub VisibleIf(oElemento As UIElement, lVisible As Boolean, lColapsar As Boolean)
            oElemento.Visibility = If(lVisible, Visibility.Visible, If(lColapsar, Visibility.Collapsed, Visibility.Hidden))
        End Sub
    End Module
End Namespace
