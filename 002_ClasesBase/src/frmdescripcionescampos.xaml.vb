''' <summary>
''' Dialog class that declares no members in this part.
''' </summary>
Public Class FieldDescriptionsDialog

End Class
