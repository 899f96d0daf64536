' Stand-in for DevExpress 19.1's data library: sort orders and the filter criteria (CriteriaOperator and its operators), with their evaluation over a row.
Imports System.Text.RegularExpressions

Namespace DevExpress.Data
    ''' <summary>
    ''' Holds sort and summary kinds and filter criteria built as a tree of operands and operators,
    ''' each of which evaluates itself for one row through a function that reads a field by name.
    ''' Fit counts a missing criteria as a match and turns any other result into a Boolean through
    ''' Cierto, where Nothing and DBNull are False. Every comparison goes through Comparar: nulls
    ''' sort first, two numbers of any types are compared as Decimal, and text is compared without
    ''' case. Equal and NotEqual let nulls take part, while the four ordering operators give False
    ''' whenever either side is null. GroupOperator and FunctionOperator hold their operands in a
    ''' CriteriaOperatorCollection that their constructors fill.
    ''' </summary>
    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum

    Public Enum SummaryItemType
        Sum
        None
    End Enum
End Namespace

Namespace DevExpress.Data.Filtering
    Public Enum BinaryOperatorType
        Equal
        NotEqual
        Greater
        Less
        LessOrEqual
        GreaterOrEqual
        [Like]
    End Enum

    Public Enum UnaryOperatorType
        BitwiseNot
        Plus
        Minus
        [Not]
        IsNull
    End Enum

    Public Enum GroupOperatorType
        [And]
        [Or]
    End Enum

    Public Enum FunctionOperatorType
        None
        IsNullOrEmpty
        Trim
        Len
        Upper
        Lower
        StartsWith
        EndsWith
        Contains
    End Enum

    ''' <summary>How a lookup's typed text matches its items.</summary>
    Public Enum FilterCondition
        [Default]
        StartsWith
    End Enum

    ''' <summary>A filter expression. Evaluate gives its value for one row, reading fields through the getter.</summary>
    Public MustInherit Class CriteriaOperator
        Friend MustOverride Function Evaluate(oCampo As Func(Of String, Object)) As Object

        ''' <summary>True when the criteria is Nothing or evaluates to True for the row.</summary>
        Friend Shared Function Fit(oCriteria As CriteriaOperator, oCampo As Func(Of String, Object)) As Boolean
            If oCriteria Is Nothing Then Return True
            Return Cierto(oCriteria.Evaluate(oCampo))
        End Function

        Friend Shared Function Cierto(x As Object) As Boolean
            If EsNulo(x) Then Return False
            If TypeOf x Is Boolean Then Return DirectCast(x, Boolean)
            Return Convert.ToBoolean(x)
        End Function

        Friend Shared Function EsNulo(x As Object) As Boolean
            Return x Is Nothing OrElse TypeOf x Is DBNull
        End Function

        Friend Shared Function Texto(x As Object) As String
            Return If(EsNulo(x), "", Convert.ToString(x))
        End Function

        ''' <summary>Orders two values: nulls first, numbers as numbers, text without case.</summary>
        Friend Shared Function Comparar(a As Object, b As Object) As Integer
            If EsNulo(a) Then Return If(EsNulo(b), 0, -1)
            If EsNulo(b) Then Return 1
            If EsNumero(a) AndAlso EsNumero(b) Then Return Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(b))
            If TypeOf a Is String OrElse TypeOf b Is String Then Return String.Compare(Texto(a), Texto(b), StringComparison.CurrentCultureIgnoreCase)
            If a.GetType Is b.GetType AndAlso TypeOf a Is IComparable Then Return DirectCast(a, IComparable).CompareTo(b)
            Return String.Compare(Texto(a), Texto(b), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private Shared Function EsNumero(x As Object) As Boolean
            Select Case Type.GetTypeCode(x.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        Public Shared Widening Operator CType(nValor As Integer) As CriteriaOperator
            Return New OperandValue(nValor)
        End Operator
    End Class

    Public Class CriteriaOperatorCollection
        Inherits List(Of CriteriaOperator)
    End Class

    Public Class OperandProperty
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(cPropertyName As String)
            PropertyName = cPropertyName
        End Sub
        Public Property PropertyName As String
        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            Return oCampo(PropertyName)
        End Function
    End Class

    Public Class OperandValue
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(oValue As Object)
            Value = oValue
        End Sub
        Public Property Value As Object
        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            Return Value
        End Function
    End Class

    Public Class BinaryOperator
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(oLeft As CriteriaOperator, oRight As CriteriaOperator, nType As BinaryOperatorType)
            LeftOperand = oLeft
            RightOperand = oRight
            OperatorType = nType
        End Sub
        Public Sub New(cPropertyName As String, oValue As Object, Optional nType As BinaryOperatorType = BinaryOperatorType.Equal)
            Me.New(New OperandProperty(cPropertyName), New OperandValue(oValue), nType)
        End Sub
        Public Property LeftOperand As CriteriaOperator
        Public Property RightOperand As CriteriaOperator
        Public Property OperatorType As BinaryOperatorType

        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            Dim a = LeftOperand?.Evaluate(oCampo)
            Dim b = RightOperand?.Evaluate(oCampo)
            Select Case OperatorType
                Case BinaryOperatorType.Like
                    ' SQL pattern: % is any run of characters, _ one character.
                    Dim cPatron = "^" & Regex.Escape(Texto(b)).Replace("%", ".*").Replace("_", ".") & "$"
                    Return Regex.IsMatch(Texto(a), cPatron, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Case BinaryOperatorType.Equal
                    Return Comparar(a, b) = 0
                Case BinaryOperatorType.NotEqual
                    Return Comparar(a, b) <> 0
            End Select
            If EsNulo(a) OrElse EsNulo(b) Then Return False
            Dim n = Comparar(a, b)
            Select Case OperatorType
                Case BinaryOperatorType.Greater : Return n > 0
                Case BinaryOperatorType.Less : Return n < 0
                Case BinaryOperatorType.GreaterOrEqual : Return n >= 0
                Case Else : Return n <= 0
            End Select
        End Function
    End Class

    Public Class UnaryOperator
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(nType As UnaryOperatorType, oOperand As CriteriaOperator)
            OperatorType = nType
            Operand = oOperand
        End Sub
        Public Property OperatorType As UnaryOperatorType
        Public Property Operand As CriteriaOperator

        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            Dim x = Operand?.Evaluate(oCampo)
            Select Case OperatorType
                Case UnaryOperatorType.IsNull : Return EsNulo(x)
                Case UnaryOperatorType.Not : Return Not Cierto(x)
                Case UnaryOperatorType.Minus : Return If(EsNulo(x), x, -Convert.ToDecimal(x))
                Case UnaryOperatorType.BitwiseNot : Return If(EsNulo(x), x, Not Convert.ToInt64(x))
                Case Else : Return x
            End Select
        End Function
    End Class

    Public Class FunctionOperator
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(nType As FunctionOperatorType, ParamArray oOperands As CriteriaOperator())
            OperatorType = nType
            Operands.AddRange(oOperands)
        End Sub
        Public Sub New(nType As FunctionOperatorType, oOperands As IEnumerable(Of CriteriaOperator))
            Me.New(nType, oOperands.ToArray)
        End Sub
        Public Property OperatorType As FunctionOperatorType
        Public ReadOnly Property Operands As New CriteriaOperatorCollection

        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            Dim x = Operands.Select(Function(o) o?.Evaluate(oCampo)).ToArray
            Dim a = If(x.Length > 0, x(0), Nothing)
            Dim cB = If(x.Length > 1, Texto(x(1)), "")
            Select Case OperatorType
                Case FunctionOperatorType.IsNullOrEmpty : Return Texto(a) = ""
                Case FunctionOperatorType.Trim : Return If(EsNulo(a), a, Texto(a).Trim)
                Case FunctionOperatorType.Len : Return If(EsNulo(a), a, CObj(Texto(a).Length))
                Case FunctionOperatorType.Upper : Return If(EsNulo(a), a, Texto(a).ToUpper)
                Case FunctionOperatorType.Lower : Return If(EsNulo(a), a, Texto(a).ToLower)
                Case FunctionOperatorType.StartsWith : Return Texto(a).StartsWith(cB, StringComparison.CurrentCultureIgnoreCase)
                Case FunctionOperatorType.EndsWith : Return Texto(a).EndsWith(cB, StringComparison.CurrentCultureIgnoreCase)
                Case FunctionOperatorType.Contains : Return Texto(a).IndexOf(cB, StringComparison.CurrentCultureIgnoreCase) >= 0
                Case Else : Return Nothing
            End Select
        End Function
    End Class

    Public Class GroupOperator
        Inherits CriteriaOperator
        Public Sub New()
        End Sub
        Public Sub New(nType As GroupOperatorType, ParamArray oOperands As CriteriaOperator())
            OperatorType = nType
            Operands.AddRange(oOperands)
        End Sub
        Public Property OperatorType As GroupOperatorType
        Public ReadOnly Property Operands As New CriteriaOperatorCollection

        Friend Overrides Function Evaluate(oCampo As Func(Of String, Object)) As Object
            If OperatorType = GroupOperatorType.And Then Return Operands.All(Function(o) Fit(o, oCampo))
            Return Operands.Any(Function(o) Fit(o, oCampo))
        End Function
    End Class
End Namespace
