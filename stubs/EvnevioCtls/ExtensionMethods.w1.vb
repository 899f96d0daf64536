' Stand-in for EvnevioCtls' ExtensionMethods: InList of a number against an array of enum members given whole, the form cDlgPago calls (Como.InList({eMetodos_Como.Talon, ...})), which the two ParamArray forms leave ambiguous.
Imports System.Linq
Imports System.Runtime.CompilerServices

Namespace EvnevioCtls
    Partial Public Module ExtensionMethods
        ''' <summary>True when the number equals one of the array's values (an enum member by its value).</summary>
        <Extension>
        Public Function InList(Of T)(nValor As Integer, aLista As T()) As Boolean
            Return aLista IsNot Nothing AndAlso aLista.Any(Function(x) Iguales(nValor, x))
        End Function
    End Module
End Namespace
