' Holds grid columns observably and looks one up by name, ignoring case, through the default
' string indexer.
Imports System.Collections.ObjectModel

Public Class DVGridColumnList
  Inherits ObservableCollection(Of DVGridColumn)
  Public Default ReadOnly Property Item(ByVal cNombre As String) As DVGridColumn

    Get
      cNombre = cNombre.ToUpper()
      For Each oCampo As DVGridColumn In Me.Items
        If oCampo.ColumnKey.ToUpper() = cNombre Then
          Return oCampo
        ElseIf oCampo.ColumnKey.ToUpper() = "" AndAlso oCampo.Binding.ToUpper() = cNombre Then
          Return oCampo
        End If
      Next
      Return Nothing
    End Get
  End Property
End Class
