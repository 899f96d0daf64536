''' <summary>
''' Pairs a numeric ID with a type text and has no logic.
''' </summary>
Public Class TipoDoc

    Public Property ID As Integer

    Public Property Tipo As String

End Class
