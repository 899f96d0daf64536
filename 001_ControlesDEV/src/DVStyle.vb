' A Style built in code: the constructor fixes TargetType, and AddSetter returns the same instance
' so setter calls chain.
Option Explicit On
Option Strict On

Imports System.Windows

Public Class DVStyle
    Inherits Windows.Style

    Public Sub New(oTargetType As Type)
        TargetType = oTargetType
    End Sub

    Public Function AddSetter(oProperty As DependencyProperty, oValue As Object) As DVStyle
        Setters.Add(New Windows.Setter(oProperty, oValue))
        Return Me
    End Function
End Class
